' Runs a four-step wizard that collects Oracle ODBC connection settings and saves them as one
' record in the encrypted configuration document. Load reads that document into cnf and fills the
' controls. Each Next click validates the visible panel and copies its values into the mstr
' fields. The third step can open a test connection on a background worker while the UI keeps
' pumping messages. Finish rebuilds the record from the mstr fields, so those fields must have
' been filled by the earlier Next clicks before CreateConfig runs.
Imports System.Data.Odbc
Imports dbr_Common

Public Class frmConfig_Oracle
    Implements plugin.IPluginHost

    Private Const cOdbcAddSysDSN As Integer = 4
    Private Const cOdbcRemoveSysDSN As Integer = 6

    Declare Unicode Function SQLConfigDataSourceW Lib "ODBCCP32.dll" (ByVal hwndParent As Integer, ByVal fRequest As Integer, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Integer

    Private mstrDriver As String = ""
    Private mstrDSN As String = ""
    Private mstrDescription As String = ""
    Private mstrService As String = ""
    Private mstrUID As String = ""
    Private mstrPWD As String = ""
    Private mstrConnectionString As String = ""

    Friend m_UserName As String '処理者ID
    Friend m_UserPass As String '処理者パスワード
    Friend m_ConfigPass As String 'config.xmlのパスワード

    Private _con As OdbcConnection = Nothing
    Private _trn As OdbcTransaction = Nothing

    ''' <summary>
    ''' The form itself is the host window; the tree, list, strip and table slots below always
    ''' return Nothing and discard any value assigned to them.
    ''' </summary>
    Public ReadOnly Property MainForm As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    Public Property TreeView As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return Nothing
        End Get
        Set(value As System.Windows.Forms.TreeView)
        End Set
    End Property

    Public Property ListView As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(value As System.Windows.Forms.ListView)
        End Set
    End Property

    Public Property ToolStrip As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(value As System.Windows.Forms.ToolStrip)
        End Set
    End Property

    Public Property StatusStrip As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(value As System.Windows.Forms.StatusStrip)
        End Set
    End Property

    Public Property DataTable As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return Nothing
        End Get
        Set(value As System.Data.DataTable)
        End Set
    End Property

    ''' <summary>
    ''' para must hold at least three items, in order: user ID, user password and config password;
    ''' each Object item is converted to String on assignment.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_UserName = para.Item(0)
        m_UserPass = para.Item(1)
        m_ConfigPass = para.Item(2)
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = dbr_Common.ApplicationIcon()

        ' Start on the first panel with Back and Finish disabled, because neither has a meaning
        ' before the first Next.
        Pvis(Panel1)

        Btn_Return.Enabled = False
        Btn_Finish.Enabled = False

        ' ODBCドライバの一覧を表示
        GetDriver()

        'Config.xmlを読む
        cnf = DecodeUsrFile(cConfigFileName, m_ConfigPass)

        If cnf IsNot Nothing Then
            Dim orarec = cnf.Element("config").Element(GetRDBMSName)

            If orarec Is Nothing Then
                ' With exactly one installed driver it is chosen automatically and focus skips
                ' ahead to the data source name.
                If Cmb_Driver.Items.Count = 1 Then
                    Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                    Txt_DataSourceName.Select()
                Else
                    Cmb_Driver.Select()
                End If
            Else
                Cmb_Driver.Text = orarec.Element("driver").Value
                Txt_DataSourceName.Text = orarec.Element("dsn").Value
                Txt_Description.Text = orarec.Element("description").Value
                Txt_ServiceName.Text = orarec.Element("service").Value
                Txt_UserName.Text = orarec.Element("uid").Value
                Txt_Password.Text = orarec.Element("pwd").Value
                Txt_RePassword.Text = orarec.Element("pwd").Value

                ' Runs after the stored values are loaded, so a lone installed driver replaces the
                ' stored driver name, e.g. a saved driver "X" with one installed driver "Y" shows
                ' "Y".
                If Cmb_Driver.Items.Count = 1 Then
                    Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                    Txt_DataSourceName.Select()
                Else
                    Cmb_Driver.Select()
                End If
            End If
        Else
            cnf = New XDocument(New XDeclaration("1.0", "utf-8", "true"),
                               New XElement("config", ""))
            If Cmb_Driver.Items.Count = 1 Then
                Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                Txt_DataSourceName.Select()
            Else
                Cmb_Driver.Select()
            End If
        End If

    End Sub

    Private Sub Btn_Next_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Next.Click
        If Panel1.Visible Then
            If Cmb_Driver.Text.Trim = "" Then
                MessageBox.Show("ODBCドライバを入力して下さい。", "ドライバ", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cmb_Driver.Select()
                Return
            End If
            If Txt_DataSourceName.Text.Trim = "" Then
                MessageBox.Show("データソース名を入力して下さい。", "名前", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_DataSourceName.Select()
                Return
            End If
            ' The driver is stored untrimmed, while DSN and description are trimmed.
            mstrDriver = Cmb_Driver.Text
            mstrDSN = Txt_DataSourceName.Text.Trim
            mstrDescription = Txt_Description.Text.Trim

            Pvis(Panel2)
            Txt_ServiceName.Select()
            Btn_Return.Enabled = True

        ElseIf Panel2.Visible Then
            If Txt_ServiceName.Text.Trim = "" Then
                MessageBox.Show("サービス名を入力して下さい。", "サービス名", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_ServiceName.Select()
                Return
            ElseIf Txt_UserName.Text.Trim = "" Then
                MessageBox.Show("ユーザー名を入力して下さい。", "ユーザー名", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_UserName.Select()
                Return
            ElseIf Txt_Password.Text.Trim = "" Then
                MessageBox.Show("パスワードを入力して下さい。", "パスワード", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_Password.Select()
                Return
            End If
            mstrService = Txt_ServiceName.Text.Trim
            mstrUID = Txt_UserName.Text.Trim
            ' Both boxes are compared after trimming, so a trailing space typed in only one of
            ' them still counts as a match.
            If Not Txt_Password.Text.Trim.Equals(Txt_RePassword.Text.Trim) Then
                MessageBox.Show("確認用パスワードが違います。", "確認", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            mstrPWD = Txt_Password.Text.Trim
            ' The builder uses the raw control text rather than the trimmed fields, so the stored
            ' connection string can keep spaces that the service, uid and pwd elements lose.
            Dim ocb As New OdbcConnectionStringBuilder
            ocb.Add("DRIVER", Cmb_Driver.Text)
            ocb.Add("DBQ", Txt_ServiceName.Text)
            ocb.Add("UID", Txt_UserName.Text)
            ocb.Add("PWD", Txt_Password.Text)

            mstrConnectionString = ocb.ConnectionString

            Pvis(Panel3)
            ' Finish becomes available only from the third step, after both earlier panels have
            ' passed validation.
            Btn_Finish.Enabled = True

        ElseIf Panel3.Visible Then
            Dim pw As New ProgressWindow(Me)
            Try
                If RBtn_No.Checked Then
                    Lbl_Result.Text = "接続テストは行いませんでした。"
                    ' Exit Try still runs Finally, so HideMessage is called even though
                    ' ShowMessage was skipped; the wizard then moves to the result panel either
                    ' way.
                    Exit Try
                End If

                pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)

                If ConnectODBC() Then
                    Lbl_Result.Text = "正常に接続出来ました。"
                Else
                    Lbl_Result.Text = "接続出来ません、設定を確認して下さい。"
                End If

            Catch ex As Exception
                Lbl_Result.Text = ex.Message
            Finally
                pw.HideMessage()
            End Try

            Pvis(Panel4)
            Panel4.Visible = True
            Btn_Next.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows only the given panel and hides the other three, e.g. Pvis(Panel3) leaves Panel3
    ''' visible and Panel1, Panel2 and Panel4 hidden.
    ''' </summary>
    Private Sub Pvis(ByVal p As Panel)
        For Each pl As Panel In {Panel1, Panel2, Panel3, Panel4}
            pl.Visible = (pl Is p)
        Next
    End Sub

    Private Sub Btn_Return_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Return.Click
        If Panel2.Visible Then
            Pvis(Panel1)
            Cmb_Driver.Focus()
            Btn_Return.Enabled = False

        ElseIf Panel3.Visible Then
            Pvis(Panel2)
            Txt_ServiceName.Focus()
            ' Leaving the third step withdraws Finish, so a record cannot be saved after the
            ' second panel's values are edited but not revalidated by Next.
            Btn_Finish.Enabled = False

        ElseIf Panel4.Visible Then
            Pvis(Panel3)
            Btn_Next.Enabled = True
        End If
    End Sub

    Private Sub Btn_Finish_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Finish.Click
        CreateConfig()

        ' With no config password supplied, the Oracle password becomes the file's encryption key,
        ' e.g. an empty m_ConfigPass and a password of "abc" encrypt the file with "abc".
        If m_ConfigPass = "" Then
            m_ConfigPass = Txt_Password.Text
        End If

        EncodeUsrFile(cnf, cConfigFileName, m_ConfigPass)

        Close()
        Dispose()
    End Sub

    Private Sub Btn_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cancel.Click
        Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Fills the driver list from the machine-wide ODBC driver registry values whose names contain
    ''' "Oracle in"; the match is case-sensitive.
    ''' </summary>
    Private Sub GetDriver()
        Const registPath As String = _
            "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers"

        Try
            ' OpenSubKey returns Nothing when the key is absent, so GetValueNames then raises the
            ' NullReferenceException that is rewrapped below.
            Dim regKey As Microsoft.Win32.RegistryKey = _
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey(registPath)

            'キー内にある値（Name property）を取得する
            For Each valName As String In regKey.GetValueNames
                If valName.IndexOf("Oracle in") <> -1 Then
                    Cmb_Driver.Items.Add(valName)
                End If
            Next

            '閉じる
            regKey.Close()

        Catch ex As System.NullReferenceException
            Throw New Exception("Nullエラー", ex)
        Catch ex As Exception
            Throw New Exception("システムエラー", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Removes any existing record for this database type before adding the new one, so the config
    ''' holds at most one such record and saving again replaces it.
    ''' </summary>
    Private Sub CreateConfig()
        Dim crec = cnf.Element("config").Element(GetRDBMSName)
        If crec IsNot Nothing Then
            crec.Remove()
        End If

        cnf.Element("config").Add(
            New XElement(
                GetRDBMSName,
                New XElement("driver", mstrDriver),
                New XElement("dsn", mstrDSN),
                New XElement("description", mstrDescription),
                New XElement("service", mstrService),
                New XElement("uid", mstrUID),
                New XElement("pwd", mstrPWD),
                New XElement("connectionstring", mstrConnectionString)))
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; it only opens and closes the connection, reporting success as a
    ''' Nothing result and failure as the caught exception.
    ''' </summary>
    Private Sub ocStart(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim dt As New DataTable

        _con = New OdbcConnection()

        Try
            _con.ConnectionString = mstrConnectionString
            _con.Open()
            _con.Close()
            e.Result = Nothing
        Catch ex As Exception
            WriteTraceLogE(ex)
            e.Result = ex
        End Try
    End Sub

    Private OdbcResult As Boolean
    ''' <summary>
    ''' Turns the worker's result into the flag ConnectODBC returns: True only when ocStart stored
    ''' Nothing.
    ''' </summary>
    Private Sub ocEnd(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        OdbcResult = (e.Result Is Nothing)
    End Sub

    ''' <summary>
    ''' Blocks the caller until the test finishes while pumping window messages every 100 ms, so the
    ''' form repaints and the worker's completion event, which is delivered through the message
    ''' queue, can run ocEnd.
    ''' </summary>
    Private Function ConnectODBC() As Boolean
        Dim wk As New System.ComponentModel.BackgroundWorker
        AddHandler wk.DoWork, AddressOf ocStart

        AddHandler wk.RunWorkerCompleted, AddressOf ocEnd

        wk.RunWorkerAsync()

        Do
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Loop While wk.IsBusy

        RemoveHandler wk.DoWork, AddressOf ocStart
        RemoveHandler wk.RunWorkerCompleted, AddressOf ocEnd

        ' OdbcResult was set by ocEnd while the loop pumped messages.
        Return OdbcResult
    End Function

    'プラグインの生成
    Private Function CreateInstance(ByVal path As String, ByVal name As String, _
                                    ByVal host As plugin.IPluginHost) As plugin.IPlugin

        ' Any failure, such as a missing file, a type that does not implement IPlugin, or a class
        ' not found so that pl is Nothing, is swallowed and yields Nothing.
        Try
            'DLLファイルをロードする
            Dim asm As System.Reflection.Assembly = _
                System.Reflection.Assembly.LoadFrom(path)

            'クラスのインスタンスを作成
            Dim pl As plugin.IPlugin = _
                DirectCast(asm.CreateInstance(name), plugin.IPlugin)

            pl.Host = host

            Return pl

        Catch
        End Try

        Return Nothing

    End Function

    Private Enum enmFile
        Encryption
        Decryption
    End Enum

    ''' <summary>
    ''' Selects the whole text on entry so typing replaces the old value instead of appending to it.
    ''' </summary>
    Private Sub Txt_Enter(sender As System.Object, e As System.EventArgs) Handles Txt_DataSourceName.Enter, Txt_Description.Enter, Txt_ServiceName.Enter, Txt_UserName.Enter, Txt_Password.Enter, Txt_RePassword.Enter
        Dim tb As TextBox = DirectCast(sender, TextBox)
        tb.SelectAll()
    End Sub
End Class
