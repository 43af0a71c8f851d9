' A four-step wizard form that collects DB2 ODBC connection settings, can test them, and saves
' them into the encrypted user config file. On load it fills the driver list from registered ODBC
' drivers whose names contain "DB2" and prefills the fields from the config element named by
' GetRDBMSName, or starts a fresh config document. Next and Back move between Panel1 to Panel4
' through Pvis and check each step's inputs. The connection test runs on a BackgroundWorker while
' the UI thread pumps messages. Finish rebuilds that element with CreateConfig and writes cnf
' encoded with the config password.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports dbr_Common
Imports plugin

Public Class frmConfig_DB2
    Implements IPluginHost
    Private Enum enmFile
        Encryption = 0
        Decryption = 1
    End Enum

    Private Const cOdbcAddSysDSN = 4
    Private Const cOdbcRemoveSysDSN = 6
    ''' <summary>
    ''' Set to the built connection string by CreateConfig and ConnectODBC_0.
    ''' </summary>
    Private m_ConnectionString As String = ""
    ''' <summary>
    ''' The three values below come from the constructor's argument list, in order: user name, user
    ''' password, config password.
    ''' </summary>
    Friend m_UserName As String
    Friend m_UserPass As String
    Friend m_ConfigPass As String

    ''' <summary>
    ''' Replaced by a new connection on each connection test.
    ''' </summary>
    Private _con As Odbc.OdbcConnection = Nothing
    Private _trn As Odbc.OdbcTransaction = Nothing
    ''' <summary>
    ''' Written by ocEnd when the worker finishes and read back by ConnectODBC as its return value.
    ''' </summary>
    Private OdbcResult As Boolean

    ''' <summary>
    ''' Binds the Unicode entry point, so the driver and attribute strings are passed as UTF-16.
    ''' </summary>
    <DllImport("ODBCCP32.dll", EntryPoint:="SQLConfigDataSourceW", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Public Shared Function SQLConfigDataSourceW(ByVal hwndParent As Integer, ByVal fRequest As Integer, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Integer
    End Function

    ''' <summary>
    ''' Only MainForm returns a real object; the other host members below return Nothing and ignore
    ''' any value set.
    ''' </summary>
    Public ReadOnly Property MainForm() As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property
    Public Property TreeView() As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)

        End Set
    End Property
    Public Property ListView() As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)

        End Set
    End Property

    Public Property ToolStrip() As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)

        End Set
    End Property
    Public Property StatusStrip() As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)

        End Set
    End Property
    Public Property DataTable() As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Data.DataTable)

        End Set
    End Property
    Public Sub New(ByVal para As ArrayList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.m_UserName = CStr(para(0))
        ' The ArrayList must hold at least three items, or the indexer throws; CStr of a Nothing
        ' item gives a Nothing string.
        Me.m_UserPass = CStr(para(1))
        Me.m_ConfigPass = CStr(para(2))
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = CommonModules.ApplicationIcon

        ' Start on the driver step with Back and Finish disabled until later steps.
        Me.Pvis(Me.Panel1)

        Me.Btn_Return.Enabled = False
        Me.Btn_Finish.Enabled = False

        Me.GetDriver()

        ' 設定ファイルを読み込み
        cnf = CommonModules.DecodeUsrFile(CommonModules.cConfigFileName, Me.m_ConfigPass)

        ' 設定ファイルが存在するとき
        If cnf IsNot Nothing Then

            ' DB初等構成情報取得
            Dim DbEl As XElement = cnf.Element("config").Element(CommonModules.GetRDBMSName)

            ' With no saved element for this RDBMS, every field is cleared and the port defaults
            ' to 50000.
            If DbEl Is Nothing Then
                ' When exactly one DB2 driver is installed it is picked for the user and focus
                ' skips to the data source name.
                If Me.Cmb_Driver.Items.Count = 1 Then
                    Me.Cmb_Driver.Text = Me.Cmb_Driver.Items(0).ToString
                    Me.Txt_DataSourceName.Select()
                Else
                    Me.Cmb_Driver.Select()
                End If
                Me.Txt_DataSourceName.Text = ""
                Me.Txt_Description.Text = ""
                Me.Txt_ServerName.Text = ""
                Me.Txt_PortNo.Text = "50000"
                Me.Txt_DatabaseName.Text = ""
                Me.txt_SchemaName.Text = ""
                Me.Txt_UserName.Text = ""
                Me.Txt_Password.Text = ""
            Else
                ' Each child element read here must exist in the saved element, since .Value on a
                ' missing one throws.
                Me.Cmb_Driver.Text = DbEl.Element("driver").Value
                Me.Txt_DataSourceName.Text = DbEl.Element("dsn").Value
                Me.Txt_Description.Text = DbEl.Element("description").Value
                Me.Txt_ServerName.Text = DbEl.Element("server").Value
                Me.Txt_PortNo.Text = DbEl.Element("port").Value
                Me.Txt_DatabaseName.Text = DbEl.Element("database").Value
                Me.txt_SchemaName.Text = DbEl.Element("schema").Value
                Me.Txt_UserName.Text = DbEl.Element("uid").Value
                Me.Txt_Password.Text = DbEl.Element("pwd").Value
                ' With a single installed driver, this replaces the saved driver name with that
                ' driver.
                If Me.Cmb_Driver.Items.Count = 1 Then
                    Me.Cmb_Driver.Text = Me.Cmb_Driver.Items(0).ToString
                    Me.Txt_DataSourceName.Select()
                Else
                    Me.Cmb_Driver.Select()
                End If
            End If
        Else
            ' 設定ファイルが存在しないのとき
            cnf = New XDocument(New XDeclaration("1.0", "utf-8", "true"), New XElement("config", ""))
            ' Same driver preselection as above for a brand-new config document.
            If Me.Cmb_Driver.Items.Count = 1 Then
                Me.Cmb_Driver.Text = Me.Cmb_Driver.Items(0).ToString
                Me.Txt_DataSourceName.Select()
            Else
                Me.Cmb_Driver.Select()
            End If
        End If
    End Sub


    ' 次へクリック
    Private Sub Btn_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Next.Click

        ' パネル１のとき
        If Me.Panel1.Visible = True Then

            ' チェック
            If Me.Cmb_Driver.Text.Trim = "" Then
                MessageBox.Show("ODBCドライバを選択して下さい。", "ドライバ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Cmb_Driver.Select()
                Exit Sub
            End If

            ' パネル２に変更
            Pvis(Me.Panel2)
            ' Moving to the server step enables Back so the driver can be changed again.
            Me.Txt_ServerName.Select()

            Me.Btn_Return.Enabled = True

        ElseIf Me.Panel2.Visible = True Then

            'チェック
            If Me.Txt_ServerName.Text.Trim = "" Then
                ' Fields are checked in screen order and the first blank one stops the step; data
                ' source name, description and schema may stay blank.
                MessageBox.Show("サーバー名を入力して下さい。", "サーバー名", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Txt_ServerName.Select()
                Exit Sub
            End If
            If Me.Txt_PortNo.Text.Trim = "" Then
                MessageBox.Show("ポート番号を入力して下さい。", "ポート番号", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Txt_PortNo.Select()
                Exit Sub
            End If
            If Me.Txt_UserName.Text.Trim = "" Then
                MessageBox.Show("ユーザー名を入力して下さい。", "ユーザー名", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Txt_UserName.Select()
                Exit Sub
            End If
            If Me.Txt_Password.Text.Trim = "" Then
                MessageBox.Show("パスワードを入力して下さい。", "パスワード", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Txt_Password.Select()
                Exit Sub
            End If
            If Me.Txt_DatabaseName.Text.Trim = "" Then
                MessageBox.Show("データベース名を入力してください。", "データベース", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Txt_DatabaseName.Select()
                Exit Sub
            End If

            ' Finish becomes available from the test step, so settings can be saved whether or not
            ' a test is run.
            Me.Pvis(Me.Panel3)
            Me.Btn_Finish.Enabled = True
        ElseIf Me.Panel3.Visible Then

            '接続テスト
            Dim progress As New ProgressWindow(Me)
            Try
                ' Choosing not to test skips the connection entirely and just reports that no test
                ' was done.
                If Me.RBtn_No.Checked = True Then

                    Me.Lbl_Result.Text = "接続テストは行いませんでした。"
                Else
                    ' The progress window is shown only when a test actually runs; HideMessage in
                    ' Finally is still called either way.
                    progress.ShowMessage(ProgressWindow.LockType.None)
                    If Me.ConnectODBC Then
                        Me.Lbl_Result.Text = "正常に接続出来ました。"
                    Else
                        Me.Lbl_Result.Text = "接続出来ません、設定を確認して下さい。"
                    End If
                End If
            Catch ex As Exception
                ' Any exception outside the worker is shown as the result text instead of ending
                ' the wizard.
                Me.Lbl_Result.Text = ex.Message
            Finally
                progress.HideMessage()
            End Try
            ' The result panel is the last step, so Next is turned off; going Back re-enables it.
            Pvis(Me.Panel4)
            Me.Panel4.Visible = True
            Me.Btn_Next.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Shows exactly one of the four panels and hides the rest; a panel outside the four leaves all
    ''' of them hidden.
    ''' </summary>
    Private Sub Pvis(ByVal p As Panel)

        For Each pa As Panel In New Panel() {Panel1, Panel2, Panel3, Panel4}

            pa.Visible = (pa Is p)

        Next
    End Sub

    ' 戻るクリック
    Private Sub Btn_Return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Return.Click


        ' パネル２のとき
        If Me.Panel2.Visible = True Then

            ' Each Back step restores the buttons the earlier step expects: no Back on the first
            ' panel, no Finish before the test panel.
            Me.Pvis(Me.Panel1)
            Me.Cmb_Driver.Focus()
            Me.Btn_Return.Enabled = False
        ElseIf Me.Panel3.Visible = True Then

            Me.Pvis(Me.Panel2)
            Me.Txt_ServerName.Focus()
            Me.Btn_Finish.Enabled = False
        ElseIf Me.Panel4.Visible = True Then

            Me.Pvis(Me.Panel3)
            Me.Btn_Next.Enabled = True
        End If

    End Sub

    ' 完了クリック
    Private Sub Btn_Finish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Finish.Click

        ' CreateConfig must run first because it replaces the RDBMS element in cnf that is then
        ' encoded and written.
        Me.CreateConfig()

        ' A blank config password, or a Nothing one since VB compares Nothing equal to "", falls
        ' back to the database password typed in the wizard.
        If Me.m_ConfigPass = "" Then
            Me.m_ConfigPass = Me.Txt_Password.Text
        End If

        ' 設定ファイルに書き込み
        CommonModules.EncodeUsrFile(cnf, CommonModules.cConfigFileName, Me.m_ConfigPass)

        Me.Close()
        Me.Dispose()
    End Sub

    ' キャンセルクリック
    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ' ドライバコンボボックスの作成
    Private Sub GetDriver()

        ' Each value name under this HKLM key is an installed ODBC driver name.
        Const DRIVERS_KEY As String = "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers"
        Dim regKey As RegistryKey
        Dim Key As String
        Dim ns As NullReferenceException
        Dim ex As Exception
        Try
            ' If the key is absent, OpenSubKey returns Nothing and the loop below raises
            ' NullReferenceException, which is rewrapped as "Nullエラー".
            regKey = Registry.LocalMachine.OpenSubKey(DRIVERS_KEY)
            '値の名前を配列で取得し、
            'すべての値について継続
            For Each Key In regKey.GetValueNames()
                'DB2 のドライバを追加
                If Key.IndexOf("DB2", StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                    ' Matching is a case-insensitive substring test, so a driver named "xyz db2
                    ' Driver" is listed as well as "DB2 ODBC".
                    Me.Cmb_Driver.Items.Add(Key)
                End If
            Next Key
            regKey.Close()

        Catch ns
            Throw New Exception("Nullエラー", ns)
        Catch ex
            Throw New Exception("システムエラー", ex)
        End Try

    End Sub


    ' 設定ファイル作成
    Private Sub CreateConfig()

        ' 既存のデータソースエレメントを削除
        Dim el As XElement = cnf.Element("config").Element(CommonModules.GetRDBMSName)
        ' Removing the old element first keeps a single element per RDBMS name in the config.
        If el IsNot Nothing Then
            el.Remove()
        End If

        ' ODBC接続用文字列作成
        Me.m_ConnectionString = Me.CreateConnectionString

        ' The children are looked up by name on load, so their order here does not matter; the
        ' built connection string is stored too.
        cnf.Element("config").Add(
            New XElement(CommonModules.GetRDBMSName,
                         New XElement("driver", Me.Cmb_Driver.Text),
                         New XElement("dsn", Me.Txt_DataSourceName.Text),
                         New XElement("description", Me.Txt_Description.Text),
                         New XElement("server", Me.Txt_ServerName.Text),
                         New XElement("port", Me.Txt_PortNo.Text),
                         New XElement("uid", Me.Txt_UserName.Text),
                         New XElement("pwd", Me.Txt_Password.Text),
                         New XElement("database", Me.Txt_DatabaseName.Text),
                         New XElement("schema", Me.txt_SchemaName.Text),
                         New XElement("connectionstring", Me.m_ConnectionString)
                        )
        )
    End Sub

    Private Function ConnectODBC() As Boolean
        ' The test runs on a worker thread so a slow or hanging Open does not freeze painting of
        ' the form.
        Dim Worker As New BackgroundWorker
        AddHandler Worker.DoWork, AddressOf ocStart
        AddHandler Worker.RunWorkerCompleted, AddressOf ocEnd

        ' The connection string is built here, on the UI thread that owns the fields.
        Worker.RunWorkerAsync(Me.CreateConnectionString)

        ' Blocks the caller while pumping UI messages every 100 ms, so the method still returns a
        ' plain Boolean after the worker ends.
        Do
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Loop While Worker.IsBusy

        ' Handlers are detached so the worker's delegates no longer point at this form.
        RemoveHandler Worker.DoWork, AddressOf ocStart
        RemoveHandler Worker.RunWorkerCompleted, AddressOf ocEnd

        ' The result is whatever ocEnd stored from the worker's outcome.
        ConnectODBC = Me.OdbcResult
    End Function

    ''' <summary>
    ''' Runs on the worker thread and only uses the connection string passed in, not the form's
    ''' controls.
    ''' </summary>
    Private Sub ocStart(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim dt As New System.Data.DataTable
        Me._con = New Odbc.OdbcConnection


        Try

            ' ODBC接続
            Me._con.ConnectionString = CStr(e.Argument)
            ' Opening and closing at once proves the settings reach the server without holding a
            ' connection.
            Me._con.Open()
            Me._con.Close()

            e.Result = Nothing
        Catch ex As Exception
            CommonModules.WriteTraceLogE(ex)
            ' A failure is passed back as the exception object, so any non-Nothing result means
            ' the test failed.
            e.Result = ex
        End Try
    End Sub

    Private Sub ocEnd(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Runs on the UI thread after the worker; Nothing from ocStart means the connection
        ' opened.
        Me.OdbcResult = (e.Result Is Nothing)
    End Sub

    ''' <summary>
    ''' Synchronous variant: returns True unless Open throws, opens only when the Yes option is
    ''' checked, and leaves the connection open on success.
    ''' </summary>
    Private Function ConnectODBC_0() As Boolean

        Me._con = New Odbc.OdbcConnection

        ' ODBC接続用文字列作成
        Me.m_ConnectionString = Me.CreateConnectionString
        Try

            Me._con.ConnectionString = Me.m_ConnectionString

            ' テスト接続
            If Me.RBtn_Yes.Checked = True Then

                Me._con.Open()
            End If
            ConnectODBC_0 = True
        Catch ex As Exception
            ConnectODBC_0 = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the DB2 keyword string from the step-two fields with fixed server authentication over
    ''' TCP/IP; DSN, description and schema are not included.
    ''' </summary>
    Private Function CreateConnectionString() As String

        Dim OdbcBld As New System.Data.Odbc.OdbcConnectionStringBuilder

        OdbcBld.Add("DRIVER", Me.Cmb_Driver.Text)
        OdbcBld.Add("HOSTNAME", Me.Txt_ServerName.Text)
        OdbcBld.Add("DATABASE", Me.Txt_DatabaseName.Text)
        OdbcBld.Add("PORT", Me.Txt_PortNo.Text)
        OdbcBld.Add("UID", Me.Txt_UserName.Text)
        OdbcBld.Add("PWD", Me.Txt_Password.Text)
        OdbcBld.Add("AUTHENTICATION", "SERVER")
        OdbcBld.Add("PROTOCOL", "TCPIP")

        ' The builder joins the pairs with semicolons and quotes any value that would otherwise
        ' break the string.
        Return OdbcBld.ToString
    End Function

    ''' <summary>
    ''' Runs the query against whatever connection was last assigned to _con; the adapter opens and
    ''' closes it itself when it is closed.
    ''' </summary>
    Private Function ExecuteSQL(ByVal Sql As String) As System.Data.DataTable

        Dim dt As New System.Data.DataTable
        Dim cmd As New Odbc.OdbcCommand(Sql, Me._con)
        Dim da As New Odbc.OdbcDataAdapter(cmd)
        da.Fill(dt)

        da.Dispose()
        cmd.Dispose()

        Return dt
    End Function

    ''' <summary>
    ''' Selects existing text on entry so typing replaces it; the database and schema boxes are not
    ''' wired to this handler.
    ''' </summary>
    Private Sub Txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_ServerName.Enter, Txt_UserName.Enter, Txt_Password.Enter, Txt_PortNo.Enter, Txt_DataSourceName.Enter, Txt_Description.Enter
        CType(sender, TextBox).SelectAll()
    End Sub
End Class
