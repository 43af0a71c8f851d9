Imports System.Reflection
Imports System.Runtime.InteropServices
Imports plugin
Imports System.Xml.Linq
Imports dbr_Common.CommonModules

' 一般のプラグインとして作るときのひな形
Public Class Security
    Implements IPlugin

    ' ===== 必須 IPlugin ============
    Private _host As IPluginHost  ' ホスト
    Private _UserId As String   ' ユーザーID
    Private _UserPassword As String   ' ユーザーパスワード
    Private _ConfigPassword As String 'システム管理パスワード
    Private _Tag As Object   ' タグ
    Private _Refresh As Boolean
    Private _LockScreen As Boolean

    ''' <summary>
    ''' Set by Run from the caller's list; the user name locates the user file and the password is
    ''' handed to SecurityForm for the old-password check.
    ''' </summary>
    Friend m_LoginUser As String
    Friend m_LoginPass As String
    ''' <summary>
    ''' User file contents decoded in Run; GetLogin reads the user/login elements from it, and
    ''' NewPassword writes the new password and start date back before re-encoding.
    ''' </summary>
    Friend m_usr As XDocument
    ' ----- name
    Public ReadOnly Property Name() As String Implements plugin.IPlugin.Name
        Get
            Return "Security"
        End Get
    End Property
    Public ReadOnly Property Description() As String Implements plugin.IPlugin.Description
        Get
            Return "セキュリティ"
        End Get
    End Property
    ' ----- Host
    Public Property Host() As plugin.IPluginHost Implements plugin.IPlugin.Host
        Get
            Return _host
        End Get
        Set(ByVal Value As plugin.IPluginHost)
            _host = Value
        End Set
    End Property
    ' ----- version
    Public ReadOnly Property Version() As String Implements plugin.IPlugin.Version
        Get
            Dim asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim ver As Version = asm.GetName().Version
            Return ver.ToString
        End Get
    End Property
    ' ----- UserID
    Public Property UserId() As String Implements plugin.IPlugin.UserId
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserId = value
        End Set
    End Property
    ' ----- UserPassword
    Public Property UserPassword() As String Implements plugin.IPlugin.UserPassword
        Get
            Return _UserPassword
        End Get
        Set(ByVal value As String)
            _UserPassword = value
        End Set
    End Property
    ' ----- ConfigPassword
    Public Property ConfigPassword() As String Implements plugin.IPlugin.ConfigPassword
        Get
            Return _ConfigPassword
        End Get
        Set(ByVal value As String)
            _ConfigPassword = value
        End Set
    End Property
    ' ----- Tag
    Public Property Tag() As Object Implements plugin.IPlugin.Tag
        Get
            Return _Tag
        End Get
        Set(ByVal value As Object)
            _Tag = value
        End Set
    End Property
    ' ----- Refresh
    Public Property Refresh() As Boolean Implements plugin.IPlugin.Refresh
        Get
            Return _Refresh
        End Get
        Set(ByVal value As Boolean)
            _Refresh = value
        End Set
    End Property
    ' ----- LockScreen
    Public Property LockScreen() As Boolean Implements plugin.IPlugin.LockScreen
        Get
            Return _LockScreen
        End Get
        Set(ByVal value As Boolean)
            _LockScreen = value
        End Set
    End Property

    ' ===== 独自追加 ===============

    Private Function GetLogin(Name As String) As String
        Dim sr As String
        Try
            ' A missing user, login or named element, or m_usr being Nothing, throws here and
            ' yields an empty string, which Run then treats as invalid data.
            sr = m_usr.Element("user").Element("login").Element(Name).Value
        Catch ex As Exception
            sr = ""
        End Try
        Return sr
    End Function

    ''' <summary>
    ''' Expects para(0) as user name and para(1) as password; returns 0 to refuse login or on a
    ''' cancelled change, 1 to continue unchanged, 2 after a change with para(1) holding the new
    ''' password, 3 when the warning is answered No.
    ''' </summary>
    Public Function Run(ByRef para As ArrayList) As Integer Implements plugin.IPlugin.Run
        m_LoginUser = para(0)
        m_LoginPass = para(1)

        ' Decoded from the file name derived from the user name, together with the entered
        ' password; every check below reads this document.
        m_usr = DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)

        Dim period, notification As Integer
        Dim passwordstart As New DateTime
        Dim startdate, enddate As DateTime

        period = -1
        notification = -1
        ' A value that is not a number stays -1: TryParse would leave 0 (no expiry).
        If Not Integer.TryParse(GetLogin("period"), period) Then period = -1
        If Not Integer.TryParse(GetLogin("notification"), notification) Then notification = -1
        Try
            Dim pwst = GetLogin("passwordstart")
            ' Expects eight digits as yyyyMMdd, the format NewPassword writes; a shorter string or
            ' an impossible month or day throws and leaves passwordstart as Nothing.
            passwordstart = New DateTime(pwst.Substring(0, 4), pwst.Substring(4, 2), pwst.Substring(6, 2))
        Catch
            passwordstart = Nothing
        End Try

        ' Nothing for a DateTime is its minimum value, so this test catches the failed parse
        ' above.
        If period = -1 Or notification = -1 Or passwordstart = Nothing Then
            ErrMsg("ユーザーファイルに不正なデータがあります。ログインできません。" & vbCrLf & _
                   "管理者に依頼して、ユーザーファイルを再作成してください。")
            Return 0
        End If

        'アドバンス版でない
        If isEditionAdvance() = False Then Return 1

        ' 無期限
        If period = 0 Then Return 1

        ' パスワードの有効期限が切れていない
        If Date.Now.Date <= passwordstart.AddDays(period) Then
            ' A notification of 0 means no advance warning while the password is still valid.
            If notification = 0 Then Return 1

            ' パスワード期限切れ通知開始日にいない
            enddate = passwordstart.AddDays(period)
            ' Example: period 90 and notification 7 put the end 90 days after the start and open
            ' the warning window 83 days after it; the message shows (enddate - today).Days + 1,
            ' so three days before the end it reads 4.
            startdate = enddate.AddDays(-notification)
            ' Date.Now carries the time of day, so the warning appears from midnight of startdate
            ' on.
            If Date.Now < startdate Then Return 1

            ' あと{d}日でパスワードの有効期限が切れます。今すぐ変更しますか？ (Y/N)
            If CInt(MsgBoxResult.No) = AskMsg("あと{0}日でパスワードの有効期限が切れます。今すぐ変更しますか？", _
                                  (enddate - Date.Now.Date).Days + 1) Then Return 3
        Else
            ' パスワードの有効期限が切れているときは強制的に変更させる
            ErrMsg("パスワードの有効期限が切れています。パスワードの更新が必要です")
        End If

        ' Reached when the password has expired or the warning was not answered No; the dialog's
        ' outcome decides the return code.
        Return NewPassword(para)
    End Function
    Private Function NewPassword(ByRef para As ArrayList) As Integer
        Dim m = New SecurityForm

        m.m_LoginPass = m_LoginPass
        If m.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The caller's list receives the new password.
            para(1) = m.TextBox2.Text
            m_usr.Element("user").Element("login").Element("password").Value = para(1)
            ' Stores today as the new start in the format Run parses, restarting the period.
            m_usr.Element("user").Element("login").Element("passwordstart").Value = Date.Now.Date.ToString("yyyyMMdd")
            EncodeUsrFile(m_usr, GetUserFileName(m_LoginUser), "")

            InfMsg("パスワードが変更されました")

            Return 2
        End If

        ' Cancelling returns 0 even inside the warning window, the same code as a refused login.
        Return 0
    End Function
    Public Function Act(type As Integer, ByRef para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Act
        Return 0
    End Function
    Public Function [End]() As Integer Implements plugin.IPlugin.End
        Return 0
    End Function

    ' Notify
    Public Event Notify As plugin.IPlugin.NotifyEventHandler Implements plugin.IPlugin.Notify

End Class
