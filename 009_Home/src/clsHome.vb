' Hosts a home screen as an MDI child form inside a plugin host, and passes the host's commands on
' to that form. Run must come first: it stores the logon user, password and config password in the
' shared m_LogonUser, m_LogonPass and m_ConfigPass variables, then creates and shows frmHome. Act
' then handles numeric command codes against that form: re-logon, recolour, save, reload the usr
' file, or close. Codes 1, 3 and 4 read or write the user's usr file using the user name and
' password stored earlier.
Imports System.Windows.Forms
Imports plugin
Imports System.Xml.Linq
Imports dbr_Common.CommonModules

Public Class clsHome
	Implements IPlugin
    Private _host As IPluginHost
    ''' <summary>
    ''' Stays Nothing until Run runs, so any Act call before Run throws a NullReferenceException.
    ''' </summary>
    Private _mainForm As frmHome

    ''' <summary>
    ''' These six fields are only stored and returned by their properties; nothing else in this
    ''' class reads them.
    ''' </summary>
    Private _UserId As String
    Private _UserPassword As String
    Private _ConfigPassword As String
    Private _Tag As Object
    Private _Refresh As Boolean
    Private _LockScreen As Boolean

    '========================================================
    '   プロパティ
    '========================================================

    ' プラグインの名前
    Public ReadOnly Property Name() As String Implements IPlugin.Name
        Get
            Return "Home"
        End Get
    End Property

    ' プラグインの説明
    Public ReadOnly Property Description() As String Implements IPlugin.Description
        Get
            Return "ホームの起動"
        End Get
    End Property

    ' プラグインの所有者
    Public Property Host() As IPluginHost Implements IPlugin.Host
        Get
            Return _host
        End Get
        Set(ByVal Value As IPluginHost)
            _host = Value
        End Set
    End Property

    ' プラグインのバージョン
    Public ReadOnly Property Version() As String Implements IPlugin.Version
        Get
            Dim asm As System.Reflection.Assembly = _
               System.Reflection.Assembly.GetExecutingAssembly()
            Dim ver As Version = asm.GetName().Version
            Return ver.ToString()
        End Get
    End Property

    Public Property UserId() As String Implements IPlugin.UserId
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserId = value
        End Set
    End Property

    Public Property UserPassword() As String Implements IPlugin.UserPassword
        Get
            Return _UserPassword
        End Get
        Set(ByVal value As String)
            _UserPassword = value
        End Set
    End Property

    Public Property ConfigPassword() As String Implements IPlugin.ConfigPassword
        Get
            Return _ConfigPassword
        End Get
        Set(ByVal value As String)
            _ConfigPassword = value
        End Set
    End Property

    Public Property Tag() As Object Implements IPlugin.Tag
        Get
            Return _Tag
        End Get
        Set(ByVal value As Object)
            _Tag = value
        End Set
    End Property

    Public Property Refresh() As Boolean Implements IPlugin.Refresh
        Get
            Return _Refresh
        End Get
        Set(ByVal value As Boolean)
            _Refresh = value
        End Set
    End Property

    ' 画面を使用するか使用しないか
    Public Property LockScreen() As Boolean Implements IPlugin.LockScreen
        Get
            Return _LockScreen
        End Get
        Set(ByVal value As Boolean)
            _LockScreen = value
        End Set
    End Property
    '========================================================
    '   関数
    '========================================================

    ' プラグインの終了
    Public Function [End]() As Integer Implements IPlugin.End
        ' Always returns 0 and does not close the form; closing goes through Act type 5.
        Return 0
    End Function

    ' 通知(プラグインで発生したイベントを受け取ります)
    ' (IPluginHostを継承してイベントを発生するクラスで使用してください)
    Public Event Notify As IPlugin.NotifyEventHandler Implements IPlugin.Notify

    ' プラグインの実行
    Public Function Run(ByRef para As System.Collections.ArrayList) As Integer Implements IPlugin.Run
        ' This shared setting turns off cross-thread checks for every control in the process, not
        ' only this form.
        Control.CheckForIllegalCrossThreadCalls = False

        ' paraはメニュー等に指定したパラメータ;ユーザ名,パスワード,環境パスワード
        m_LogonUser = CType(para(0), String)
        m_LogonPass = CType(para(1), String)
        m_ConfigPass = CType(para(2), String)

        ' 表示
        _mainForm = new frmHome(para, _host.MainForm, _host.ToolStrip, _host.StatusStrip)
        _mainForm.MdiParent = _host.MainForm
        _mainForm.Show()

        ' The return value is the shown form's window handle, converted to Integer.
        Return CInt(_mainForm.Handle)
    End Function

    ' プラグインへの操作
    Public Function Act(ByVal type As Integer, ByRef para As System.Collections.ArrayList) As Integer Implements IPlugin.Act
        ' 1:ログオン処理
        If type = 1 Then
            ' Re-logon replaces the user and password but keeps the config password from Run. If
            ' any of the user, login or name elements is missing, the next line throws.
            m_LogonUser = CType(para(0), String)
            m_LogonPass = CType(para(1), String)
            _mainForm.m_usr = DecodeUsrFile(GetUserFileName(m_LogonUser), m_LogonPass)
            _mainForm.TreeView1.Nodes(0).Text = _mainForm.m_usr.Element("user").Element("login").Element("name").Value
        End If

        ' 2:環境パスワードの再設定
        If type = 2 Then
            _mainForm.SetConfigColor()
        End If

        ' 3:UserInfoの保存(ユーザー情報の編集時)
        If type = 3 Then
            ' RefreshUser runs before EncodeUsrFile, so the file holds m_usr as RefreshUser leaves
            ' it. Both views stay frozen until the tree has been rebuilt.
            _mainForm.ListView1.BeginUpdate()
            _mainForm.TreeView1.BeginUpdate()
            _mainForm.RefreshUser()
            EncodeUsrFile(_mainForm.m_usr, GetUserFileName(m_LogonUser), m_LogonPass)
            _mainForm.RefreshTreeView()
            _mainForm.ListView1.EndUpdate()
            _mainForm.TreeView1.EndUpdate()
        End If

        ' 4:usrファイルの再読み込み
        If type = 4 Then
            ' Reloading drops any unsaved changes in m_usr and rebuilds the tree, but leaves the
            ' root node's text as it was.
            _mainForm.m_usr = DecodeUsrFile(GetUserFileName(m_LogonUser), m_LogonPass)
            _mainForm.RefreshTreeView()
        End If


		If type = 5 Then
			_mainForm.MyClosing()
		End If

		' Unknown type codes do nothing. Every call returns 0, whatever the type.
		Return 0
	End Function

End Class
