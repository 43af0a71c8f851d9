' Runs a four-page wizard that collects the ODBC settings for a SQL Server connection and saves
' them in an encrypted user config file. On load it lists the SQL Server ODBC drivers found in the
' registry. It then decrypts the config document into cnf and fills the fields from the element
' named by GetRDBMSName. Next and Return move between Panel1 to Panel4 through Pvis and validate
' each page. The third page can test the connection by running sp_databases. Finish rebuilds the
' RDBMS element in cnf through CreateConfig and encrypts the document back to the same file.
Imports System.Data
Imports System.Data.Odbc
Imports plugin
Imports dbr_Common

Public Class frmConfig_MSSQLServer
    Implements IPluginHost

    Private Const cOdbcAddSysDSN As Integer = 4
    Private Const cOdbcRemoveSysDSN As Integer = 6

    Public Declare Unicode Function SQLConfigDataSourceW Lib "ODBCCP32.dll" (ByVal hwndParent As Integer, ByVal fRequest As Integer, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Integer

    Private Enum enmFile
        Encryption
        Decryption
    End Enum

#Region "変数"

    ''' <summary>
    ''' Holds the connection string that was built most recently. ConnectODBC and CreateConfig
    ''' overwrite it, and CreateConfig stores the version that includes DATABASE.
    ''' </summary>
    Private m_ConnectionString As String = ""

#End Region

    ''' <summary>
    ''' para must hold at least three items in this order: user name, user password, config
    ''' password. Each item is converted to String when it is assigned.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_UserName = para(0)
        m_UserPass = para(1)
        m_ConfigPass = para(2)

    End Sub

    Friend m_UserName As String
    Friend m_UserPass As String
    ''' <summary>
    ''' Key used to decrypt and encrypt the config file. If it is empty at Finish, the text of the
    ''' password box is used as the key instead.
    ''' </summary>
    Friend m_ConfigPass As String

    ''' <summary>
    ''' A new connection is created on every ConnectODBC call and is used for a single query.
    ''' </summary>
    Private _con As OdbcConnection = Nothing
    Private _trn As OdbcTransaction = Nothing

    'フォームロード時
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'アプリケーションアイコン設定
        Me.Icon = dbr_Common.CommonModules.ApplicationIcon()

        '表示
        Pvis(Panel1)

        'ボタン無効化
        Btn_Return.Enabled = False
        Btn_Finish.Enabled = False

        'ドライバ名を取得
        GetDriver()

        ' If this returns Nothing, the Else branch below starts a new empty document, so
        ' CreateConfig can still find the config root.
        cnf = dbr_Common.CommonModules.DecodeUsrFile(dbr_Common.CommonModules.cConfigFileName(), m_ConfigPass)

        If Not cnf Is Nothing Then

            '設定用XML読込
            Dim xMdb As XElement = cnf.Element("config").Element(dbr_Common.CommonModules.GetRDBMSName())

            ' There is no saved element for this RDBMS, so the fields start blank and Windows
            ' authentication is selected.
            If xMdb Is Nothing Then

                ' When exactly one driver is installed it is chosen automatically and focus moves
                ' past the driver page.
                If Cmb_Driver.Items.Count = 1 Then
                    'ODBCドライバが一つしかない場合
                    Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                    Txt_DataSourceName.Select()
                Else
                    Cmb_Driver.Select()
                End If

                Txt_DataSourceName.Text = ""
                Txt_Description.Text = ""
                Txt_ServerName.Text = ""
                ComboBox1.Text = ""
                Txt_UserName.Text = ""
                Txt_Password.Text = ""
                rdTrusted.Checked = True

            Else

                '表示
                Cmb_Driver.Text = xMdb.Element("driver").Value
                Txt_DataSourceName.Text = xMdb.Element("dsn").Value
                Txt_Description.Text = xMdb.Element("description").Value
                Txt_ServerName.Text = xMdb.Element("server").Value
                ComboBox1.Text = xMdb.Element("database").Value

                ' CreateConfig writes uid and pwd only for user/password logins and
                ' trusted_connection only for Windows logins, so any of these elements may be
                ' missing.
                Dim uid As XElement = xMdb.Element("uid")
                Dim pwd As XElement = xMdb.Element("pwd")
                Dim Trusted_Connection As XElement = xMdb.Element("trusted_connection")

                If Not uid Is Nothing Then
                    Txt_UserName.Text = uid.Value
                Else
                    Txt_UserName.Text = ""
                End If

                If Not pwd Is Nothing Then
                    Txt_Password.Text = pwd.Value
                Else
                    Txt_Password.Text = ""
                End If

                ' A saved value of "yes" in any letter case selects Windows authentication. Any
                ' other value, or a missing element, selects user/password.
                If Not Trusted_Connection Is Nothing Then
                    If Trusted_Connection.Value.ToLower = "yes" Then
                        rdTrusted.Checked = True
                    Else
                        rdUserAndPass.Checked = True
                    End If
                Else
                    rdUserAndPass.Checked = True
                End If

                ' This runs after the saved values are restored, so with a single installed driver
                ' that driver replaces the saved driver name.
                If Cmb_Driver.Items.Count = 1 Then
                    'ODBCドライバが一つしかない場合
                    Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                    Txt_DataSourceName.Select()
                Else
                    Cmb_Driver.Select()
                End If

            End If

        Else

            ' Gives CreateConfig an existing config root to add the RDBMS element to.
            cnf = New XDocument(New XDeclaration("1.0", "utf-8", "true"), New XElement("config", ""))

            If Cmb_Driver.Items.Count = 1 Then
                'ODBCドライバが一つしかない場合
                Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                Txt_DataSourceName.Select()
            Else
                Cmb_Driver.Select()
            End If

            rdTrusted.Checked = True

        End If


    End Sub
  
#Region "Buttonイベント"

    '次へボタンクリック
    Private Sub Btn_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Next.Click

        ' The current page is the visible panel; Pvis keeps exactly one of the four panels
        ' visible.
        If Panel1.Visible = True Then

            If Cmb_Driver.Text.Trim = "" Then
                MessageBox.Show("ODBCドライバを選択して下さい。", "ドライバ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cmb_Driver.Select()
                Exit Sub
            End If

            '表示
            Pvis(Panel2)
            Txt_ServerName.Select()
            Btn_Return.Enabled = True

        ElseIf Panel2.Visible = True Then

            ' Checks run in order: server, then user name and password only for user/password
            ' logins, then database. Text that is only spaces counts as empty.
            If Txt_ServerName.Text.Trim = "" Then
                MessageBox.Show("サーバー名を入力して下さい。", "サーバー名", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_ServerName.Select()
                Exit Sub

            ElseIf Txt_UserName.Text.Trim = "" AndAlso rdUserAndPass.Checked = True Then
                MessageBox.Show("ユーザー名を入力して下さい。", "ユーザー名", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_UserName.Select()
                Exit Sub

            ElseIf Txt_Password.Text.Trim = "" AndAlso rdUserAndPass.Checked = True Then
                MessageBox.Show("パスワードを入力して下さい。", "パスワード", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_Password.Select()
                Exit Sub
            ElseIf ComboBox1.Text.Trim = "" Then
                MessageBox.Show("データベースを選択してください。", "データベース", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ComboBox1.Select()
                Exit Sub
            Else
                '表示
                Pvis(Panel3)
                Btn_Finish.Enabled = True
            End If

        ElseIf Panel3.Visible = True Then

            ' Third page: optional connection test, after which the wizard moves to the result
            ' page.
            Dim f As New FrmWait

            Try

                If RBtn_No.Checked Then
                    Lbl_Result.Text = "接続テストは行いませんでした。"
                Else
                    f.Txt_Wait.Text = "しばらくお待ち下さい..."
                    f.Show()
                    f.Txt_Wait.Refresh()
                    ' The test passes True, so the chosen database is part of the connection. Any
                    ' failure in ConnectODBC returns Nothing, which leaves the failure text in
                    ' place. Success also needs an sp_databases row whose first column equals the
                    ' text in ComboBox1.
                    Dim dt As DataTable = Me.ConnectODBC(True)
                    f.Close()
                    f.Dispose()
                    Lbl_Result.Text = "接続出来ません、設定を確認して下さい。"
                    If Not dt Is Nothing Then
                        For i As Integer = 0 To dt.Rows.Count - 1
                            If dt.Rows(i)(0).ToString = ComboBox1.Text Then
                                Lbl_Result.Text = "正常に接続出来ました。"
                                Exit For
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
                ' Closes the wait form if an exception escaped the test, and shows the exception
                ' message as the result.
                f.Close()
                f.Dispose()
                Lbl_Result.Text = ex.Message

            End Try

            '表示
            Pvis(Panel4)
            ' Disabling Next makes Panel4 the last page; Return turns Next back on.
            Panel4.Visible = True
            Btn_Next.Enabled = False

        End If

    End Sub

    'パネルの表示設定
    Private Sub Pvis(ByVal p As Panel)

        ' Shows the panel passed in and hides the other three. A panel that is not in this list
        ' would leave all four hidden.
        For Each c As Panel In {Panel1, Panel2, Panel3, Panel4}
            c.Visible = (c Is p)
        Next

    End Sub

    '戻るボタンクリック
    Private Sub Btn_Return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Return.Click

        ' Return is disabled on the first page. Finish is disabled when leaving the third page.
        ' Next is enabled again when leaving the result page.
        If Panel2.Visible = True Then

            '表示
            Pvis(Panel1)
            Cmb_Driver.Focus()
            Btn_Return.Enabled = False
        ElseIf Panel3.Visible = True Then

            '表示
            Pvis(Panel2)
            Txt_ServerName.Focus()

            'ボタン設定
            Btn_Finish.Enabled = False

        ElseIf Panel4.Visible = True Then

            '表示
            Pvis(Panel3)
            Btn_Next.Enabled = True

        End If

    End Sub

    '完了ボタンクリック
    Private Sub Btn_Finish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Finish.Click

        '設定埋め込み
        CreateConfig()
        'パスワードが設定されていないならば
        If m_ConfigPass = "" Then
            ' For Windows logins this takes whatever text is left in the password box.
            m_ConfigPass = Txt_Password.Text
        End If
        '設定保存
        dbr_Common.CommonModules.EncodeUsrFile(cnf, dbr_Common.CommonModules.cConfigFileName(), m_ConfigPass)
        ' The dialog closes only after the config has been written.
        Me.Close()
        Me.Dispose()

    End Sub

    'キャンセルボタンクリック
    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

#End Region

#Region "ODBC"

    'ODBCドライバを取得する
    Private Sub GetDriver()

        ' Each value name under this key is the name of an installed ODBC driver.
        Dim key As String = "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers"
        Dim Drivers As Microsoft.Win32.RegistryKey

        Try
            Drivers = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
            For Each name As String In Drivers.GetValueNames
                ' Case-insensitive substring match, so both "SQL Server" and "ODBC Driver for SQL
                ' Server" are listed.
                If name.IndexOf("SQL SERVER", System.StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                    Me.Cmb_Driver.Items.Add(name)
                End If
            Next
            Drivers.Close()

        Catch ex As System.NullReferenceException
            ' OpenSubKey returns Nothing when the key does not exist, so GetValueNames throws. The
            ' exception is wrapped and rethrown out of Form Load.
            Throw New System.Exception("Nullエラー", ex)
        Catch ex As System.Exception
            Throw New System.Exception("システムエラー", ex)
        End Try

    End Sub

    '設定をCreate
    Private Sub CreateConfig()

        '前回の設定があれば削除
        Dim xConfig_Mdb As XElement = cnf.Element("config").Element(dbr_Common.CommonModules.GetRDBMSName())

        ' Removes the earlier element so the config keeps only one element per RDBMS name.
        If Not xConfig_Mdb Is Nothing Then
            xConfig_Mdb.Remove()
        End If

        ' The stored connection string always includes DATABASE.
        m_ConnectionString = CreateConnectionString(True)

        If rdTrusted.Checked Then
            cnf.Element("config").Add( _
                                New XElement(dbr_Common.CommonModules.GetRDBMSName(), _
                                New XElement("driver", Cmb_Driver.Text), _
                                New XElement("dsn", Txt_DataSourceName.Text), _
                                New XElement("description", Txt_Description.Text), _
                                New XElement("server", Txt_ServerName.Text), _
                                New XElement("trusted_connection", "Yes"), _
                                New XElement("database", ComboBox1.Text), _
                                New XElement("connectionstring", m_ConnectionString)))
        Else
            cnf.Element("config").Add( _
                                New XElement(dbr_Common.CommonModules.GetRDBMSName(), _
                                New XElement("driver", Cmb_Driver.Text), _
                                New XElement("dsn", Txt_DataSourceName.Text), _
                                New XElement("description", Txt_Description.Text), _
                                New XElement("server", Txt_ServerName.Text), _
                                New XElement("uid", Txt_UserName.Text), _
                                New XElement("pwd", Txt_Password.Text), _
                                New XElement("database", ComboBox1.Text), _
                                New XElement("connectionstring", m_ConnectionString)))
        End If

    End Sub

    'ODBC接続
    Private Function ConnectODBC(ByVal useDBName As Boolean) As DataTable

        ' On success the connection is closed again before returning. Any exception, from opening
        ' or from the query, is turned into Nothing.
        _con = New OdbcConnection()

        m_ConnectionString = CreateConnectionString(useDBName)

        Try
            _con.ConnectionString = m_ConnectionString
            _con.Open()
            ' sp_databases returns one row per database, with the name in the first column. Both
            ' callers read only that column.
            Dim dt As DataTable = Me.ExecuteSQL("exec sp_databases")
            _con.Close()
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    '接続文字列作成
    Private Function CreateConnectionString(ByVal useDBName As Boolean) As String

        ' Builds key/value pairs joined by semicolons. For example, Windows login with useDBName
        ' True gives DRIVER, SERVER, DATABASE and Trusted_Connection=Yes. The builder quotes
        ' values where needed.
        Dim csb As OdbcConnectionStringBuilder = New OdbcConnectionStringBuilder()

        '接続文字列設定
        csb.Add("DRIVER", Me.Cmb_Driver.Text)
        csb.Add("SERVER", Me.Txt_ServerName.Text)

        ' ComboBox1_Enter passes False because no database has been chosen yet when the list is
        ' fetched.
        If useDBName Then
            csb.Add("DATABASE", Me.ComboBox1.Text)
        End If

        If rdTrusted.Checked Then
            csb.Add("Trusted_Connection", "Yes")
        Else
            csb.Add("UID", Me.Txt_UserName.Text)
            csb.Add("PWD", Me.Txt_Password.Text)
        End If

        Return csb.ConnectionString

    End Function

    'コンボ選択時にデータベース一覧の取得処理の発生
    Private Sub ComboBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.Enter

        ' The list is cleared and fetched again each time the combo gets focus. On failure it
        ' stays empty, but any text already typed remains.
        Try
            Cursor = Cursors.WaitCursor
            Me.ComboBox1.Items.Clear()
            Dim dt As DataTable = Me.ConnectODBC(False)

            If Not dt Is Nothing Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    ComboBox1.Items.Add(dt.Rows(i)(0).ToString)
                Next
            End If
        Catch ex As Exception

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    'SQL実行
    Private Function ExecuteSQL(ByVal Sql As String) As DataTable
        ' Needs _con to be open; ConnectODBC opens it before calling this.
        Dim dt As New DataTable()
        Dim cmd As OdbcCommand = New OdbcCommand(Sql, _con)
        Dim da As OdbcDataAdapter = New OdbcDataAdapter(cmd)
        da.Fill(dt)
        da.Dispose()
        cmd.Dispose()
        Return dt
    End Function

#End Region

    'チェック変更
    Private Sub rdTrusted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdTrusted.CheckedChanged, rdUserAndPass.CheckedChanged
        ' Both radio buttons share this handler, for both checking and unchecking. GroupBox1 is
        ' enabled only when the event came from rdUserAndPass.
        If sender Is Me.rdUserAndPass Then
            Me.GroupBox1.Enabled = True
        Else
            Me.GroupBox1.Enabled = False
        End If
    End Sub

    'テキストボックスにカーソルが入ったら
    Private Sub Txt_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_UserName.Enter, Txt_ServerName.Enter, Txt_Password.Enter, Txt_Description.Enter, Txt_DataSourceName.Enter
        ' Selects the whole text on entry so typing replaces the old value.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

#Region "IPluginHost"

    ''' <summary>
    ''' MainForm returns this form. Every other IPluginHost property returns Nothing and ignores
    ''' values assigned to it.
    ''' </summary>
    Public Overloads ReadOnly Property MainForm() As System.Windows.Forms.Form Implements IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    Public Property TreeView() As System.Windows.Forms.TreeView Implements IPluginHost.TreeView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)

        End Set
    End Property

    Public Property ListView() As System.Windows.Forms.ListView Implements IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)

        End Set
    End Property

    Public Property ToolStrip() As System.Windows.Forms.ToolStrip Implements IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)

        End Set
    End Property

    Public Property StatusStrip() As System.Windows.Forms.StatusStrip Implements IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)

        End Set
    End Property

    Public Property DataTable() As System.Data.DataTable Implements IPluginHost.DataTable
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Data.DataTable)

        End Set
    End Property

#End Region

End Class
