' Reads the application's ini file once, in the constructor, into seven nested holders: app days
' and config path, colors for form, doc, toolbar and status bar, and font settings for dataview
' and script. The holders are exposed through properties, and Save writes all of them back. Both
' directions use the Win32 profile-string functions with the path from cIniFileName. Colors are
' stored as integer strings and font styles as Japanese marker words, and Save writes the forms
' the constructor parses. Changes made through the properties stay in memory until Save runs.
Option Explicit On

Imports System.Text
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' DbrTreeView.ini ファイル操作クラス
''' </summary>
Public Class DbrIni
#Region "Windows API"
    Private Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" _
        (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, _
         <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
         <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
         <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Copies the value for a section and key into the StringBuilder, cut to nSize characters, or
    ''' copies the default when the key is absent; callers here ignore the returned count.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" _
        (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, _
         <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
         <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, _
         ByVal lpReturnedString As StringBuilder, _
         ByVal nSize As Integer, _
         <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
#End Region

#Region "構造体"
    Private m_app As New iniApp
    Private m_form As New iniForm
    Private m_doc As New iniDoc
    Private m_toolbar As New iniToolbar
    Private m_statusbar As New iniStatusbar
    Private m_dataview As New iniDataview
    Private m_script As New iniScript

    ''' <summary>
    ''' iniApp, iniForm, iniStatusbar and iniScript are classes, so members changed on the returned
    ''' object are seen by Save.
    ''' </summary>
    Property app() As iniApp
        Get
            Return m_app
        End Get
        Set(ByVal value As iniApp)
            m_app = value
        End Set
    End Property
    Property form() As iniForm
        Get
            Return m_form
        End Get
        Set(ByVal value As iniForm)
            m_form = value
        End Set
    End Property
    ''' <summary>
    ''' iniDoc, iniToolbar and iniDataview are structures, so their getters return a copy: a changed
    ''' member must be assigned back as a whole value through the setter before Save.
    ''' </summary>
    Property doc() As iniDoc
        Get
            Return m_doc
        End Get
        Set(ByVal value As iniDoc)
            m_doc = value
        End Set
    End Property
    Property toolbar() As iniToolbar
        Get
            Return m_toolbar
        End Get
        Set(ByVal value As iniToolbar)
            m_toolbar = value
        End Set
    End Property
    Property statusbar() As iniStatusbar
        Get
            Return m_statusbar
        End Get
        Set(ByVal value As iniStatusbar)
            m_statusbar = value
        End Set
    End Property
    Property dataview() As iniDataview
        Get
            Return m_dataview
        End Get
        Set(ByVal value As iniDataview)
            m_dataview = value
        End Set
    End Property
    Property script() As iniScript
        Get
            Return m_script
        End Get
        Set(ByVal value As iniScript)
            m_script = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Missing keys yield DefaultValue; values longer than the 1024-character buffer come back cut
    ''' short.
    ''' </summary>
    Private Function GetStringFromIni(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        Dim tmp As New StringBuilder(1024)
        GetPrivateProfileString(Section, Key, DefaultValue, tmp, tmp.Capacity, cIniFileName())
        Return tmp.ToString
    End Function

    ''' <summary>
    ''' Uses "*" as the lookup default because it cannot be a stored number, so getting it back
    ''' means the key is absent. A present value goes through CInt and FromOle, the integer form
    ''' written by WriteToIniColor; non-numeric text makes CInt throw out of the constructor.
    ''' </summary>
    Private Function GetColorFromIni(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Color) As Color
        Dim tmp As New StringBuilder(1024)
        GetPrivateProfileString(Section, Key, "*", tmp, tmp.Capacity, cIniFileName())
        If tmp.ToString = "*" Then
            Return DefaultValue
        Else
            Return ColorTranslator.FromOle(CInt(tmp.ToString))
        End If
    End Function

    Private Function WriteToIni(ByVal section As String, ByVal key As String, ByVal Value As String) As Integer
        WriteToIni = WritePrivateProfileString(section, key, Value, cIniFileName())
    End Function
    Private Sub WriteToIniColor(ByVal section As String, ByVal key As String, ByVal Value As Color)
        ' ToWin32 drops alpha and stores the color as a decimal integer with red in the lowest
        ' byte, so pure red is written as 255.
        Dim w As String = ColorTranslator.ToWin32(Value).ToString
        WriteToIni(section, key, w)
    End Sub
    ''' <summary>
    ''' DbrTreeView.ini　読込コンストラクタ
    ''' </summary>
    ''' <remarks>
    ''' 作成時実行　iniFile読込
    ''' </remarks>
    Public Sub New()
        ' Missing app keys become empty strings; configpath passes through the iniApp setter,
        ' which adds a trailing backslash to non-empty values.
        m_app.start_day = GetStringFromIni("app", "start_day", "")
        m_app.end_day = GetStringFromIni("app", "end_day", "")
        m_app.configpath = GetStringFromIni("app", "configpath", "")

        ' Missing color keys fall back to the current system Control and ControlText colors.
        m_form.backgroundcolor = GetColorFromIni("form", "backgroundcolor", SystemColors.Control)

        m_doc.backgroundcolor = GetColorFromIni("doc", "backgroundcolor", SystemColors.Control)
        m_doc.fontcolor = GetColorFromIni("doc", "fontcolor", SystemColors.ControlText)

        m_toolbar.backgroundcolor = GetColorFromIni("toolbar", "backgroundcolor", SystemColors.Control)
        m_toolbar.fontcolor = GetColorFromIni("toolbar", "fontcolor", SystemColors.ControlText)

        m_statusbar.backgroundcolor = GetColorFromIni("statusbar", "backgroundcolor", SystemColors.Control)
        m_statusbar.fontcolor = GetColorFromIni("statusbar", "fontcolor", SystemColors.ControlText)

        m_dataview.fontname = GetStringFromIni("dataview", "font", "ＭＳ Ｐゴシック")
        Dim ws As String = GetStringFromIni("dataview", "fontsize", "12")
        ' The property is passed ByRef, so VB copies the parsed value back through the setter;
        ' unparsable text leaves the size at 0, while a missing key gives the default "12".
        Single.TryParse(ws, m_dataview.fontsize)
        Dim w As String = GetStringFromIni("dataview", "fontstyle", "")
        ' Starts from Regular and adds a flag for each marker found anywhere in the text, so
        ' "太字・斜体" gives Bold Or Italic, and "標準" or an empty value gives Regular.
        m_dataview.fontstyle = FontStyle.Regular
        If w.IndexOf("太字") >= 0 Then
            m_dataview.fontstyle = m_dataview.fontstyle Or FontStyle.Bold
        End If
        If w.IndexOf("斜体") >= 0 Then
            m_dataview.fontstyle = m_dataview.fontstyle Or FontStyle.Italic
        End If

        ' Same parsing as the dataview block with its own default font; the marker words must stay
        ' in step with Save.
        m_script.fontname = GetStringFromIni("script", "font", "ＭＳ ゴシック")
        Dim ws1 As String = GetStringFromIni("script", "fontsize", "12")
        Single.TryParse(ws1, m_script.fontsize)
        Dim w1 As String = GetStringFromIni("script", "fontstyle", "")
        m_script.fontstyle = FontStyle.Regular
        If w1.IndexOf("太字") >= 0 Then
            m_script.fontstyle = m_script.fontstyle Or FontStyle.Bold
        End If
        If w1.IndexOf("斜体") >= 0 Then
            m_script.fontstyle = m_script.fontstyle Or FontStyle.Italic
        End If

    End Sub

    ''' <summary>
    ''' Writes every setting back under the sections and keys the constructor reads. It returns True
    ''' whatever the individual writes returned.
    ''' </summary>
    Public Function Save() As Boolean
        WriteToIni("app", "start_day", m_app.start_day)
        WriteToIni("app", "end_day", m_app.end_day)
        WriteToIni("app", "configpath", m_app.configpath)

        WriteToIniColor("form", "backgroundcolor", m_form.backgroundcolor)

        WriteToIniColor("doc", "backgroundcolor", m_doc.backgroundcolor)
        WriteToIniColor("doc", "fontcolor", m_doc.fontcolor)

        WriteToIniColor("toolbar", "backgroundcolor", m_toolbar.backgroundcolor)
        WriteToIniColor("toolbar", "fontcolor", m_toolbar.fontcolor)

        WriteToIniColor("statusbar", "backgroundcolor", m_statusbar.backgroundcolor)
        WriteToIniColor("statusbar", "fontcolor", m_statusbar.fontcolor)

        WriteToIni("dataview", "font", m_dataview.fontname)
        ' The Single size is converted to text for the API and read back with Single.TryParse.
        WriteToIni("dataview", "fontsize", m_dataview.fontsize)
        ' Joins markers with "・": Bold plus Italic gives "・太字・斜体", and Substring(1) trims it to
        ' "太字・斜体"; no flags give "標準". Underline and Strikeout are not recorded.
        Dim w As String = ""
        If (m_dataview.fontstyle And FontStyle.Bold) > 0 Then
            w &= "・太字"
        End If
        If (m_dataview.fontstyle And FontStyle.Italic) > 0 Then
            w &= "・斜体"
        End If
        If w = "" Then
            w = "標準"
        Else
            w = w.Substring(1)
        End If
        WriteToIni("dataview", "fontstyle", w)

        WriteToIni("script", "font", m_script.fontname)
        WriteToIni("script", "fontsize", m_script.fontsize)
        ' Resetting w keeps the dataview markers out of the script value.
        w = ""
        If (m_script.fontstyle And FontStyle.Bold) > 0 Then
            w &= "・太字"
        End If
        If (m_script.fontstyle And FontStyle.Italic) > 0 Then
            w &= "・斜体"
        End If
        If w = "" Then
            w = "標準"
        Else
            w = w.Substring(1)
        End If
        WriteToIni("script", "fontstyle", w)

        Return True
    End Function

    ''' <summary>
    ''' EditorBrowsable Never hides these nested types from IntelliSense; they stay public because
    ''' the outer properties return them.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Class iniApp
        Private _start_day As String
        Private _end_day As String
        Private _configpath As String
        Property start_day() As String
            Get
                Return _start_day
            End Get
            Set(ByVal value As String)
                _start_day = value
            End Set
        End Property

        Property end_day() As String
            Get
                Return _end_day
            End Get
            Set(ByVal value As String)
                _end_day = value
            End Set
        End Property

        Property configpath() As String
            Get
                Return _configpath
            End Get
            Set(ByVal value As String)
                ' Adds a trailing backslash so file names can be appended directly: "conf" becomes
                ' "conf\", while an empty value or one already ending in "\" is unchanged.
                _configpath = value
                If _configpath <> "" AndAlso Right(_configpath, 1) <> "\" Then
                    _configpath &= "\"
                End If
            End Set
        End Property
    End Class

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Class iniForm
        Private _backgroundcolor As Color

        Property backgroundcolor() As Color
            Get
                Return _backgroundcolor
            End Get
            Set(ByVal value As Color)
                _backgroundcolor = value
            End Set
        End Property
    End Class

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Structure iniToolbar
        Private _backgroundcolor As Color
        Private _fontcolor As Color

        Property backgroundcolor() As Color
            Get
                Return _backgroundcolor
            End Get
            Set(ByVal value As Color)
                _backgroundcolor = value
            End Set
        End Property

        Property fontcolor() As Color
            Get
                Return _fontcolor
            End Get
            Set(ByVal value As Color)
                _fontcolor = value
            End Set
        End Property
    End Structure

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Class iniStatusbar
        Private _backgroundcolor As Color
        Private _fontcolor As Color
        Property backgroundcolor() As Color
            Get
                Return _backgroundcolor
            End Get
            Set(ByVal value As Color)
                _backgroundcolor = value
            End Set
        End Property

        Property fontcolor() As Color
            Get
                Return _fontcolor
            End Get
            Set(ByVal value As Color)
                _fontcolor = value
            End Set
        End Property
    End Class

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Structure iniDataview
        Private _fontname As String
        Property fontname() As String
            Get
                Return _fontname
            End Get
            Set(ByVal value As String)
                _fontname = value
            End Set
        End Property
        Private _fontsize As Single
        Property fontsize() As Single
            Get
                Return _fontsize
            End Get
            Set(ByVal value As Single)
                _fontsize = value
            End Set
        End Property
        Private _fontstyle As FontStyle
        Property fontstyle() As FontStyle
            Get
                Return _fontstyle
            End Get
            Set(ByVal value As FontStyle)
                _fontstyle = value
            End Set
        End Property
    End Structure

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Class iniScript
        Private _fontname As String
        Property fontname() As String
            Get
                Return _fontname
            End Get
            Set(ByVal value As String)
                _fontname = value
            End Set
        End Property

        Private _fontsize As Single
        Property fontsize() As Single
            Get
                Return _fontsize
            End Get
            Set(ByVal value As Single)
                _fontsize = value
            End Set
        End Property

        Private _fontstyle As FontStyle
        Property fontstyle() As FontStyle
            Get
                Return _fontstyle
            End Get
            Set(ByVal value As FontStyle)
                _fontstyle = value
            End Set
        End Property
    End Class
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Structure iniDoc
        Dim backgroundcolor As Color
        Dim fontcolor As Color
    End Structure

End Class
