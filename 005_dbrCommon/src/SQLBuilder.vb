Option Explicit On
Imports System.Text

''' <summary>
''' SQL文字列を組み立てるクラス
''' </summary>
Public Class SQLBuilder

    Private m_sql As System.Text.StringBuilder
    Private _separator As String = ControlChars.CrLf

    Sub New()
        '空のSQLBuilderオブジェクトを作成します.
        'Separatorプロパティの初期値 はCrLf
        m_sql = New System.Text.StringBuilder()
        _separator = ControlChars.CrLf

    End Sub

    ''' <summary>
    ''' SQL文字列を追加します.書式指定が可能です.
    ''' </summary>
    ''' <param name="format">string.Format形式の書式指定文字列 </param>
    ''' <param name="args">書式指定の変換元となる引数</param>
    ''' <remarks>
    ''' 追加した文字列の後にSeparatorを付加します.
    ''' </remarks>
    ''' <example>
    ''' Dim sql As New dbr_Common.SQLBuilder
    ''' sql.Append("SELECT * FROM 売上 WHERE 顧客コード='{0}' ", "A001")
    ''' </example>
    Public Overloads Sub Append(ByVal format As String, ByVal ParamArray args() As Object)
        ' Literal braces in the SQL must be written as {{ and }}, because the text always goes
        ' through AppendFormat, even when no args are given.
        m_sql.AppendFormat(format, args)
        ' Every call ends with the separator, so Append("SELECT *") then Append("FROM t") yields
        ' "SELECT *", CrLf, "FROM t", CrLf.
        m_sql.Append(_separator)

    End Sub

    ''' <summary>
    ''' 空にする.
    ''' </summary>
    Public Sub Clear()
        m_sql.Clear()
    End Sub

    ''' <summary>
    ''' 文字列に変換する.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return m_sql.ToString()

    End Function

    ''' <summary>
    ''' 改行するタイミングの文字列
    ''' 初期セパレータはCrLf
    ''' </summary>
    Property Separator() As String
        Get
            Return _separator
        End Get
        Set(ByVal value As String)
            Me._separator = value
        End Set
    End Property

End Class
