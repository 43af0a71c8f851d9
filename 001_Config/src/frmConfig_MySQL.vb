' Runs a four-step wizard that collects MySQL ODBC connection settings, can test them against the
' server, and saves them into the cnf XML document. On load, GetDriver fills the driver list from
' the registry, and DecodeUsrFile reads the config file with m_ConfigPass. The fields are then
' filled from the element named by GetRDBMSName. Btn_Next checks each panel before moving on; the
' test step goes through ConnectODBC and ExecuteSQL, which share the _con connection. Btn_Finish
' rebuilds the element through CreateConfig and hands cnf to EncodeUsrFile. IPluginHost is
' implemented so that only MainForm returns a value.
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Data.Odbc

Imports plugin

Public Class frmConfig_MySQL
    Implements IPluginHost

    Private Enum enmFile
        Encryption = 0
        Decryption = 1
    End Enum

#Region "API Function"
    ''' <summary>
    ''' Unicode ODBC installer call; fRequest takes a request code such as the constants below, and
    ''' lpszAttributes holds the DSN attributes.
    ''' </summary>
    <DllImport("ODBCCP32.dll", EntryPoint:="SQLConfigDataSourceW",
    CharSet:=CharSet.Unicode, SetLastError:=True)>
    Public Shared Function SQLConfigDataSourceW(ByVal hwndParent As Integer,
                                                ByVal fRequest As Integer,
                                                ByVal lpszDriver As String,
                                                ByVal lpszAttributes As String) As Integer
    End Function
#End Region

#Region "定数"
    ''' <summary>
    ''' Request codes for SQLConfigDataSourceW: add a system DSN (4) or remove one (6).
    ''' </summary>
    Private Const cOdbcAddSysDSN As Integer = 4
    Private Const cOdbcRemoveSysDSN As Integer = 6
#End Region

#Region "変数"
    ''' <summary>
    ''' Last connection string built; ConnectODBC and CreateConfig each overwrite it, and only the
    ''' CreateConfig one, which includes DATABASE, is saved.
    ''' </summary>
    Private m_ConnectionString As String = ""
#End Region

#Region "パブリック変数"
    Friend m_UserName As String

    Friend m_UserPass As String

    ''' <summary>
    ''' Password passed to DecodeUsrFile and EncodeUsrFile for the config file; if it is empty,
    ''' Btn_Finish replaces it with the entered database password.
    ''' </summary>
    Friend m_ConfigPass As String

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Replaced by a new connection on every ConnectODBC call; ExecuteSQL needs it already open.
    ''' </summary>
    Private _con As OdbcConnection = Nothing
    Private _trn As OdbcTransaction = Nothing
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' para must hold at least three items, in this order: user name, user password, config
    ''' password; a shorter list throws on indexing.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)
        InitializeComponent()
        m_UserName = CType(para(0), String)
        m_UserPass = CType(para(1), String)
        m_ConfigPass = CType(para(2), String)
    End Sub
#End Region

#Region "イベントハンドラ"
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = dbr_Common.CommonModules.ApplicationIcon()
        ' Starts on the first panel with Back and Finish disabled, because there is no earlier
        ' step and nothing is validated yet.
        Pvis(Panel1)
        Btn_Return.Enabled = False
        Btn_Finish.Enabled = False

        '*** 起動時にドライバ名を取得 ***
        GetDriver()

        '***configファイルがある場合の動作
        cnf = dbr_Common.CommonModules.DecodeUsrFile(dbr_Common.CommonModules.cConfigFileName(), m_ConfigPass)
        If cnf IsNot Nothing Then
            ' The decoded document needs a root "config" element, or this chained lookup throws
            ' NullReferenceException.
            Dim el As System.Xml.Linq.XElement = cnf.Element("config").Element(dbr_Common.CommonModules.GetRDBMSName())
            If el Is Nothing Then
                'config 無し
                If Cmb_Driver.Items.Count = 1 Then
                    Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                    Txt_DataSourceName.Select()
                Else
                    Cmb_Driver.Select()
                End If
                Txt_DataSourceName.Text = ""
                Txt_Description.Text = ""
                Txt_ServerName.Text = ""
                ' A new setup starts with the MySQL default port.
                Txt_PortNo.Text = "3306"
                ComboBox1.Text = ""
                Txt_UserName.Text = ""
                Txt_Password.Text = ""
            Else
                'config 有り
                Cmb_Driver.Text = el.Element("driver").Value
                Txt_DataSourceName.Text = el.Element("dsn").Value
                Txt_Description.Text = el.Element("description").Value
                Txt_ServerName.Text = el.Element("server").Value
                Txt_PortNo.Text = el.Element("port").Value
                ComboBox1.Text = el.Element("database").Value
                Txt_UserName.Text = el.Element("uid").Value
                Txt_Password.Text = el.Element("pwd").Value

                ' When exactly one driver is installed, it replaces the saved driver name, so a
                ' saved driver that is no longer listed is not shown.
                If Cmb_Driver.Items.Count = 1 Then
                    Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                    Txt_DataSourceName.Select()
                Else
                    Cmb_Driver.Select()
                End If
            End If
        Else
            Dim decl As System.Xml.Linq.XDeclaration
            decl = New System.Xml.Linq.XDeclaration("1.0", "utf-8", "true")
            ' An empty "config" root lets CreateConfig later find cnf.Element("config") even when
            ' no file could be decoded.
            cnf = New System.Xml.Linq.XDocument(decl, New System.Xml.Linq.XElement("config", ""))

            If Cmb_Driver.Items.Count = 1 Then
                Cmb_Driver.Text = Cmb_Driver.Items(0).ToString
                Txt_DataSourceName.Select()
            Else
                Cmb_Driver.Select()
            End If
        End If

    End Sub
#End Region

#Region "イベントハンドラ（ボタン）"
    ''' <summary>
    ''' Each click checks the visible panel and moves one step forward; panel 1 needs a driver, and
    ''' panel 2 needs server, port, user, password and database.
    ''' </summary>
    Private Sub Btn_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Next.Click

        'Panel1 の場合
        If Panel1.Visible Then
            'このとき入力されてなければだめ
            If Cmb_Driver.Text.Trim = "" Then
                MessageBox.Show("ODBCドライバを選択して下さい。", "ドライバ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cmb_Driver.Select()
                Exit Sub
            End If

            Pvis(Panel2)
            Txt_ServerName.Select()
            Btn_Return.Enabled = True
        ElseIf (Panel2.Visible) Then

            'このとき入力されてなければだめ
            If Txt_ServerName.Text.Trim = "" Then
                ' Fields are checked in order, and the first blank one stops the step; Trim makes
                ' whitespace-only input count as blank. The DSN and description are never
                ' required.
                MessageBox.Show("サーバー名を入力して下さい。", "サーバー名", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_ServerName.Select()
                Exit Sub
            End If

            'ポート番号
            If Txt_PortNo.Text.Trim = "" Then
                MessageBox.Show("ポート番号を入力して下さい。", "ポート番号", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_PortNo.Select()
                Exit Sub
            End If

            'ユーザー名
            If Txt_UserName.Text.Trim = "" Then
                MessageBox.Show("ユーザー名を入力して下さい。", "ユーザー名", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_UserName.Select()
                Exit Sub
            End If

            If Txt_Password.Text.Trim = "" Then
                MessageBox.Show("パスワードを入力して下さい。", "パスワード", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Txt_Password.Select()
                Exit Sub
            End If

            'データベース
            If ComboBox1.Text.Trim = "" Then
                MessageBox.Show("データベースを選択してください。", "データベース", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ComboBox1.Select()
                Exit Sub
            End If

            Pvis(Panel3)
            Btn_Finish.Enabled = True
        ElseIf (Panel3.Visible) Then

            ' The test runs unless RBtn_No is checked; Finish was already enabled on reaching this
            ' panel.
            Dim oFormWait As FrmWait
            oFormWait = New FrmWait
            Try
                If RBtn_No.Checked Then
                    Lbl_Result.Text = "接続テストは行いませんでした。"
                Else
                    '待機用ダイアログ表示
                    oFormWait.Txt_Wait.Text = "しばらくお待ち下さい..."
                    oFormWait.Show()
                    oFormWait.Txt_Wait.Refresh()

                    Dim oDataTable As DataTable

                    'データ取得
                    oDataTable = ConnectODBC(True)

                    'ダイアログを閉じる。
                    oFormWait.Close()
                    oFormWait.Dispose()

                    ' The failure text is set first and replaced only when the listed databases
                    ' contain ComboBox1.Text exactly, case included. For example, with databases
                    ' "shop" and "test", typing "Shop" leaves the failure message.
                    Lbl_Result.Text = "接続出来ません、設定を確認して下さい。"

                    If oDataTable IsNot Nothing Then
                        For i As Integer = 0 To oDataTable.Rows.Count - 1
                            If oDataTable.Rows(i)(0).ToString = Me.ComboBox1.Text Then
                                Lbl_Result.Text = "正常に接続出来ました。"
                                Exit For
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
                ' Closes the wait dialog on failure too, so it never stays on screen after an
                ' exception.
                oFormWait.Close()
                oFormWait.Dispose()
                Lbl_Result.Text = ex.Message
            End Try
            ' Moves to the result panel whatever the outcome; Next is disabled because this is the
            ' last step.
            Pvis(Panel4)
            Panel4.Visible = True
            Btn_Next.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows only panel p and hides the other three; a panel not in the list hides all four.
    ''' </summary>
    Private Sub Pvis(ByVal p As Panel)
        For Each pn As Panel In New Panel() {Panel1, Panel2, Panel3, Panel4}
            pn.Visible = pn Is p
        Next
    End Sub

    ''' <summary>
    ''' Steps back exactly one panel. Going back to panel 2 disables Finish so the values are
    ''' checked again, and leaving panel 4 re-enables Next.
    ''' </summary>
    Private Sub Btn_Return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Return.Click
        If Panel2.Visible Then
            Pvis(Panel1)
            Cmb_Driver.Focus()
            Btn_Return.Enabled = False
            Exit Sub
        End If
        If Panel3.Visible Then
            Pvis(Panel2)
            Txt_ServerName.Focus()
            Btn_Finish.Enabled = False
            Exit Sub
        End If
        If Panel4.Visible Then
            Pvis(Panel3)
            Btn_Next.Enabled = True
            Exit Sub
        End If
    End Sub

    Private Sub Btn_Finish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Finish.Click
        ' CreateConfig must run before encoding, so that cnf holds the current field values.
        CreateConfig()
        If m_ConfigPass = "" Then
            ' With no config password given, the database password is used to encode the file, so
            ' later decoding needs that same value.
            m_ConfigPass = Me.Txt_Password.Text
        End If

        '*** cnfを設定ファイルに書き込む ***
        dbr_Common.CommonModules.EncodeUsrFile(cnf, dbr_Common.CommonModules.cConfigFileName(), m_ConfigPass)
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()
        Me.Dispose()
    End Sub
#End Region

#Region "プライベート メソッド"
    ''' <summary>
    ''' Lists the value names under the machine's ODBC Drivers key and keeps those containing
    ''' "MySQL", ignoring case. For example, "MySQL ODBC Unicode Driver" is added and "SQL Server"
    ''' is skipped. If the key is absent, OpenSubKey returns Nothing, and the loop's
    ''' NullReferenceException is rethrown wrapped, out of the Load handler.
    ''' </summary>
    Private Sub GetDriver()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim subKey As String = "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers"
        Dim Value As String

        Try
            'レジストリキーを開く
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subKey)

            For Each Value In regKey.GetValueNames
                If Value.IndexOf("MySQL", _
                          StringComparison.CurrentCultureIgnoreCase) <> -1 Then

                    Cmb_Driver.Items.Add(Value)
                End If
            Next
            regKey.Close()

        Catch nullExc As NullReferenceException
            Throw New Exception("Nullエラー", nullExc)
        Catch exp As Exception
            Throw New Exception("システムエラー", exp)
        End Try
    End Sub

    Private Sub CreateConfig()
        Dim el As System.Xml.Linq.XElement = cnf.Element("config").Element(dbr_Common.CommonModules.GetRDBMSName())
        ' Removing the old element first keeps at most one element per RDBMS name under config.
        If el IsNot Nothing Then el.Remove()
        m_ConnectionString = CreateConnectionString(True)
        ' Child order differs from the order Load reads them in, which is harmless because Load
        ' looks each one up by name.
        cnf.Element("config").Add(New System.Xml.Linq.XElement(dbr_Common.CommonModules.GetRDBMSName(),
                                                               New System.Xml.Linq.XElement("driver", Cmb_Driver.Text),
                                                               New System.Xml.Linq.XElement("dsn", Txt_DataSourceName.Text),
                                                               New System.Xml.Linq.XElement("description", Txt_Description.Text),
                                                               New System.Xml.Linq.XElement("server", Txt_ServerName.Text),
                                                               New System.Xml.Linq.XElement("port", Txt_PortNo.Text),
                                                               New System.Xml.Linq.XElement("uid", Txt_UserName.Text),
                                                               New System.Xml.Linq.XElement("pwd", Txt_Password.Text),
                                                               New System.Xml.Linq.XElement("database", ComboBox1.Text),
                                                               New System.Xml.Linq.XElement("connectionstring", m_ConnectionString)))
    End Sub

    ''' <summary>
    ''' Opens a fresh connection and returns the SHOW DATABASES result, whose first column holds
    ''' each database name the user can see. Any failure, whether in the driver, login, an unknown
    ''' DATABASE or the query, returns Nothing, so callers cannot tell one cause from another.
    ''' </summary>
    Private Function ConnectODBC(ByVal useDBName As Boolean) As DataTable
        _con = New OdbcConnection
        m_ConnectionString = CreateConnectionString(useDBName)

        Try
            _con.ConnectionString = m_ConnectionString
            _con.Open()
            Dim dt As DataTable = ExecuteSQL("SHOW DATABASES")
            _con.Close()
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The builder escapes values containing separators such as ';'. useDBName False leaves out
    ''' DATABASE so the server can be queried before a database is chosen.
    ''' </summary>
    Private Function CreateConnectionString(ByVal useDBName As Boolean) As String
        Dim sb As Odbc.OdbcConnectionStringBuilder = New Odbc.OdbcConnectionStringBuilder

        sb.Add("DRIVER", Cmb_Driver.Text)
        sb.Add("SERVER", Txt_ServerName.Text)

        If useDBName Then
            sb.Add("DATABASE", Me.ComboBox1.Text)
        End If
        sb.Add("PORT", Txt_PortNo.Text)
        sb.Add("UID", Txt_UserName.Text)
        sb.Add("PWD", Txt_Password.Text)

        Return sb.ConnectionString
    End Function

    ''' <summary>
    ''' Refills the list from the server each time the combo gets focus, using the server and
    ''' credentials currently entered. If the connection fails, the list stays empty.
    ''' </summary>
    Private Sub ComboBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Enter
        Dim i As Integer
        ' The wait cursor covers the blocking connect-and-query call.
        Me.Cursor = Cursors.WaitCursor
        Me.ComboBox1.Items.Clear()

        Dim Table As DataTable = ConnectODBC(False)
        If Table IsNot Nothing Then
            For i = 0 To Table.Rows.Count - 1
                Me.ComboBox1.Items.Add(Table.Rows(i)(0).ToString)
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "プライベートメソッド"
    ''' <summary>
    ''' Runs Sql on _con, which must already be open; Fill leaves an open connection open, so
    ''' ConnectODBC closes it afterwards.
    ''' </summary>
    Private Function ExecuteSQL(ByVal Sql As String) As DataTable

        Dim Table As DataTable = New DataTable()
        'コマンド実行
        Dim Command As OdbcCommand = New OdbcCommand(Sql, _con)
        'コマンドの実行結果を読み込む
        Dim DataAdapter As OdbcDataAdapter = New OdbcDataAdapter(Command)
        'テーブルに結果を詰め込む
        DataAdapter.Fill(Table)
        DataAdapter.Dispose()
        Command.Dispose()
        Return Table
    End Function

    Private Sub Txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Description.Enter, Txt_DataSourceName.Enter, Txt_UserName.Enter, _
                                                  Txt_ServerName.Enter, Txt_PortNo.Enter, Txt_Password.Enter
        ' Selecting all text on entry means typing replaces the whole old value.
        CType(sender, TextBox).SelectAll()
    End Sub

#End Region

    ''' <summary>
    ''' Returns this form; the other IPluginHost properties below return Nothing and ignore any
    ''' value assigned to them.
    ''' </summary>
    Public ReadOnly Property MainForm() As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    Public Property TreeView As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)

        End Set
    End Property

    Public Property ListView As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)

        End Set
    End Property

    Public Property ToolStrip As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)

        End Set
    End Property

    Public Property StatusStrip As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)

        End Set
    End Property

    Public Property DataTable As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return Nothing
        End Get
        Set(value As System.Data.DataTable)

        End Set
    End Property
End Class
