' Runs a four-step wizard that collects PostgreSQL ODBC connection settings, can test them, and
' saves them into an encrypted XML configuration document. On load it fills the driver list from
' the registry and reads any existing settings from the shared cnf document. Next and Back move
' between Panel1 and Panel4 through Pvis, and Next checks each step's fields before it moves on.
' CreateConnectionString builds the connection string from the current field values, both for the
' test connection and for the saved entry. Finish rewrites this RDBMS's element in cnf and passes
' the document to EncodeUsrFile, while Cancel closes without saving.
Imports dbr_Common.CommonModules
Imports plugin
Imports System.Data.Odbc
Imports Microsoft.Win32


''' <summary>
''' Implements the plug-in host interface so the form can be handed to plug-in code; only MainForm
''' returns anything.
''' </summary>
Public Class frmConfig_Postgres
    Implements plugin.IPluginHost

    ''' <summary>
    ''' fRequest takes cOdbcAddSysDSN (4) or cOdbcRemoveSysDSN (6), the ODBC installer request codes
    ''' that add or remove a system DSN; lpszAttributes is a list of key=value pairs, each ending in
    ''' a null character.
    ''' </summary>
    Public Declare Unicode Function SQLConfigDataSourceW Lib "ODBCCP32.dll" (ByVal hwndParent As Integer, ByVal fRequest As Integer, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Integer
    Private Const cOdbcAddSysDSN = 4
    Private Const cOdbcRemoveSysDSN = 6

#Region "定数，変数，列挙定義"

    Private Enum enmFile
        Encryption
        Decryption
    End Enum

    ''' <summary>
    ''' Built from the fields by the connection test, and again by CreateConfig for saving.
    ''' </summary>
    Private m_ConnectionString As String = ""

    ''' <summary>
    ''' Kept as a field, not a local, so ExecuteSQL can reuse the connection object that ConnectODBC
    ''' created and configured.
    ''' </summary>
    Private _con As OdbcConnection = Nothing
    Private _trn As OdbcTransaction = Nothing

    ''' <summary>
    ''' Set from the constructor's list. m_ConfigPass is the key used to decrypt and encrypt the
    ''' config file, and Finish may replace it.
    ''' </summary>
    Friend m_UserName As String
    Friend m_UserPass As String
    Friend m_ConfigPass As String
#End Region

#Region "    Load() : 初期処理"
    '***********************************************************************
    '* Name :Load
    '* Function : 初期処理
    '* Arguments : なし
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/07
    '***********************************************************************
    Public Sub New(para As ArrayList)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        MyBase.New()
        InitializeComponent()
        ' para must hold at least three items in this order: user name, user password, config
        ' password. A shorter list makes ArrayList indexing throw before the form loads.
        m_UserName = para(0)
        m_UserPass = para(1)
        m_ConfigPass = para(2)


    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        Me.Icon = ApplicationIcon()

        ' The wizard always starts on the driver step, so Back and Finish are disabled until later
        ' steps enable them.
        Call Pvis(Panel1)

        Me.Btn_Return.Enabled = False
        Me.Btn_Finish.Enabled = False

        'インストールされているODBCドライバを取得する
        Call GetDriver()

        '設定ファイルの存在確認
        cnf = DecodeUsrFile(cConfigFileName(), m_ConfigPass)
        ' GetDriver has already filled Cmb_Driver by this point, and each branch below relies on
        ' Items.Count. A Nothing result means no readable config, so the Else branch starts a new
        ' document.
        If Not cnf Is Nothing Then

            'RDBMS用の項目を取得
            Dim node As XElement = cnf.Element("config").Element(GetRDBMSName)

            ' A config exists but has no entry for this RDBMS, so the fields get defaults.
            If node Is Nothing Then
                '一覧から選択するコントロールが１件ならテキストを設定,２件以上なら未選択状態とする
                If Me.Cmb_Driver.Items.Count = 1 Then
                    Me.Cmb_Driver.Text = Me.Cmb_Driver.Items(0).ToString
                    Me.Txt_DataSourceName.Select()
                Else
                    Me.Cmb_Driver.Select()
                End If

                Me.Txt_DataSourceName.Text = ""

                Me.Txt_Description.Text = ""

                Me.Txt_ServerName.Text = ""
                ' 5432 is PostgreSQL's standard listening port.
                Me.Txt_PortNo.Text = "5432"
                Me.Txt_DatabaseName.Text = ""
                Me.Txt_UserName.Text = ""
                Me.Txt_Password.Text = ""
            Else
                'あったら値読み込み
                Me.Cmb_Driver.Text = node.Element("driver").Value

                ' Each .Value call throws if its child element is missing. CreateConfig always
                ' writes all nine children, so entries saved by this form load cleanly.
                Me.Txt_DataSourceName.Text = node.Element("dsn").Value

                Me.Txt_Description.Text = node.Element("description").Value

                Me.Txt_ServerName.Text = node.Element("server").Value
                Me.Txt_PortNo.Text = node.Element("port").Value

                Me.Txt_DatabaseName.Text = node.Element("database").Value

                Me.Txt_UserName.Text = node.Element("uid").Value
                Me.Txt_Password.Text = node.Element("pwd").Value

                '一覧から選択するコントロールが１件ならテキストを設定,２件以上なら未選択状態とする
                If Me.Cmb_Driver.Items.Count = 1 Then
                    ' With exactly one installed driver, its name replaces the saved driver text,
                    ' so a saved driver that is no longer installed is not kept.
                    Me.Cmb_Driver.Text = Me.Cmb_Driver.Items(0).ToString
                    Me.Txt_DataSourceName.Select()
                Else
                    Me.Cmb_Driver.Select()
                End If
            End If
        Else
            Dim root As XElement

            '設定情報の作成
            Dim dec As New XDeclaration("1.0", "utf-8", "true")

            ' Assigning the new document to the shared cnf lets CreateConfig find the "config"
            ' root at Finish even when no file existed.
            root = New XElement("config", "")

            cnf = New XDocument(dec, root)

            If Me.Cmb_Driver.Items.Count = 1 Then
                Me.Cmb_Driver.Text = Me.Cmb_Driver.Items(0).ToString
                Me.Txt_DataSourceName.Select()
            Else
                Me.Cmb_Driver.Select()
            End If
        End If
    End Sub
#End Region

#Region "    Btn_Next_Click() : 次へ"
    '***********************************************************************
    '* Name : Btn_Next_Click
    '* Function : 次へボタン
    '* Arguments : sender, e
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/08
    '***********************************************************************
    Private Sub Btn_Next_Click(sender As Object, e As EventArgs) _
        Handles Btn_Next.Click
        'FrmWait
        Dim frmw As FrmWait

        ' The visible panel identifies the current step. Each check below that fails shows a
        ' message, focuses the field and exits, so the wizard stays on the same step.
        If Me.Panel1.Visible Then
            'DSN 選択の画面（ドライバコンボ）が表示されているとき
            '入力チェック
            If Me.Cmb_Driver.Text.Trim = "" Then
                '未選択
                Call MessageBox.Show("ODBCドライバを選択して下さい。", _
                    "ドライバ", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.Cmb_Driver.Select()
                Exit Sub
            End If
            ' Leaving the first step is the point where Back becomes usable.
            Call Pvis(Panel2)
            Me.Txt_ServerName.Select()

            Me.Btn_Return.Enabled = True
        ElseIf Me.Panel2.Visible Then
            '認証設定の画面が表示されているとき

            '入力チェック
            '未入力だったら戻す
            If Me.Txt_ServerName.Text.Trim = "" Then
                Call MessageBox.Show("サーバー名を入力して下さい。", _
                    "サーバー名", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.Txt_ServerName.Select()
                Exit Sub
            End If

            If Me.Txt_PortNo.Text.Trim = "" Then
                Call MessageBox.Show("ポート番号を入力して下さい。", _
                    "ポート番号", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.Txt_PortNo.Select()
                Exit Sub
            End If

            If Me.Txt_UserName.Text.Trim = "" Then
                Call MessageBox.Show("ユーザー名を入力して下さい。", _
                    "ユーザー名", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.Txt_UserName.Select()
                Exit Sub
            End If

            If Me.Txt_Password.Text.Trim = "" Then
                Call MessageBox.Show("パスワードを入力して下さい。", _
                    "パスワード", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.Txt_Password.Select()
                Exit Sub
            End If

            If Me.Txt_DatabaseName.Text.Trim = "" Then
                Call MessageBox.Show("データベース名を選択してください。", _
                    "データベース", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.Txt_DatabaseName.Select()
                Exit Sub
            End If
            Call Pvis(Panel3)

            ' Finish is enabled once every server field passes, so settings can be saved from the
            ' next step without running the connection test.
            Me.Btn_Finish.Enabled = True
        ElseIf Me.Panel3.Visible Then
            '認証確認の画面が表示されているとき
            frmw = New FrmWait

            Try

                ' Choosing not to test skips ConnectODBC entirely, and the result page only says
                ' that no test was done.
                If Me.RBtn_No.Checked Then
                    '接続確認しない時
                    Me.Lbl_Result.Text = "接続テストは行いませんでした。"
                Else

                    ' Refresh paints the wait text right away, because the blocking Open call
                    ' inside ConnectODBC would otherwise hold up the repaint.
                    frmw.Txt_Wait.Text = "しばらくお待ち下さい..."

                    frmw.Show()
                    frmw.Txt_Wait.Refresh()

                    ' The failure text is set first and replaced only when ConnectODBC returns
                    ' True, so a False result leaves this message showing.
                    Me.Lbl_Result.Text = "接続出来ません、設定を確認して下さい。"

                    If ConnectODBC() Then
                        Me.Lbl_Result.Text = "正常に接続出来ました。"
                    End If
                    frmw.Close()
                    frmw.Dispose()

                End If

            Catch ex As Exception
                ' ConnectODBC catches its own errors, so this path covers exceptions raised around
                ' it, such as those from the wait form, and shows their message as the result.
                frmw.Close()
                frmw.Dispose()

                Me.Lbl_Result.Text = ex.Message
            End Try

            ' Every path from the test step ends on the result page. Next is disabled because this
            ' is the last step, and Back from here enables it again.
            Call Pvis(Panel4)
            Me.Panel4.Visible = True
            Me.Btn_Next.Enabled = False
        End If

    End Sub
#End Region

#Region "    Pvis() : パネル表示切替"
    '***********************************************************************
    '* Name : Pvis
    '* Function : パネル表示切替
    '* Arguments : p
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/09
    '***********************************************************************
    Private Sub Pvis(ByVal p As Panel)
        Dim pnl As Panel

        ' Exactly one panel ends up visible: the one that is reference-equal to p. Passing any
        ' other panel hides all four.
        For Each pnl In New Panel() {Panel1, Panel2, Panel3, Panel4}
            pnl.Visible = pnl Is p
        Next
    End Sub
#End Region


#Region "    Btn_Return_Click() : 戻る"
    '***********************************************************************
    '* Name : Btn_Return_Click
    '* Function : 戻るボタン
    '* Arguments : sender, e
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/08
    '***********************************************************************
    Private Sub Btn_Return_Click(sender As Object, e As EventArgs) _
        Handles Btn_Return.Click

        ' Back undoes what Next enabled. Leaving Panel2 disables Back, and leaving Panel3 disables
        ' Finish, but stepping back from Panel4 leaves Finish enabled.
        If Me.Panel2.Visible Then
            '認証設定の画面が表示されているとき
            Call Pvis(Panel1)
            Me.Cmb_Driver.Focus()

            Me.Btn_Return.Enabled = False

        ElseIf Me.Panel3.Visible Then
            '認証確認の画面が表示されているとき
            Call Pvis(Panel2)
            Me.Txt_ServerName.Focus()

            Me.Btn_Finish.Enabled = False

        ElseIf Me.Panel4.Visible Then
            Call Pvis(Panel3)
            Me.Btn_Next.Enabled = True
        End If
    End Sub
#End Region

#Region "    Btn_Finish_Click() : End"
    '***********************************************************************
    '* Name : Btn_Finish_Click
    '* Function : 完了ボタン
    '* Arguments : sender, e
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/09
    '***********************************************************************
    Private Sub Btn_Finish_Click(sender As Object, e As EventArgs) _
        Handles Btn_Finish.Click

        'XMLファイルの生成
        Call CreateConfig()


        '設定ファイルを暗号化付きで保存する
        If m_ConfigPass = "" Then
            ' With no config password supplied, the database password becomes the encryption key.
            ' Later decryption then needs that same value passed in as m_ConfigPass.
            m_ConfigPass = Me.Txt_Password.Text
        End If

        ' Writes the whole cnf document, including entries for other RDBMS names, back to the
        ' config file.
        EncodeUsrFile(cnf, cConfigFileName, m_ConfigPass)

        Me.Close()
        Me.Dispose()
    End Sub
#End Region

#Region "    Btn_Cancel_Click() : キャンセル"
    '***********************************************************************
    '* Name : Btn_Cancel_Click
    '* Function : キャンセルボタン
    '* Arguments : sender, e
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/10
    '***********************************************************************
    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) _
        Handles Btn_Cancel.Click

        Me.Close()
        Me.Dispose()
    End Sub
#End Region


#Region "    インストールされているODBCドライバの取得"
    ''' <summary>
    ''' インストールされているODBCドライバの取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetDriver()

        ' Each value name under this key is the name of an installed ODBC driver.
        Dim subKey As String = "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers"
        Dim rkey As Microsoft.Win32.RegistryKey

        Try

            rkey = Registry.LocalMachine.OpenSubKey(subKey)

            Dim key As String
            For Each key In rkey.GetValueNames()
                ' Case-insensitive substring match, so a name such as "PostgreSQL Unicode(x64)" is
                ' listed while other drivers are left out.
                If key.IndexOf("PostgreSQL", StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                    Cmb_Driver.Items.Add(key)
                End If
            Next

            rkey.Close()

        Catch ex As NullReferenceException
            ' If the registry key is absent, OpenSubKey returns Nothing and GetValueNames raises
            ' this exception. It is rewrapped and propagates out of Form1_Load.
            Throw New Exception("Nullエラー", ex)
        Catch ex As Exception
            Throw New Exception("システムエラー", ex)
        End Try

    End Sub
#End Region


#Region "    設定情報の作成"
    ''' <summary>
    ''' 設定情報の作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateConfig()
        Dim node As XElement
        '全体ノードの取得（ファイルの読み込みはcnfモジュールグローバル変数をロード中に行う) 

        'RDBMS用の項目を削除
        node = cnf.Element("config").Element(dbr_Common.CommonModules.GetRDBMSName)
        ' Removing any existing entry and then adding a new one keeps at most one element per
        ' RDBMS name. The rewritten element moves to the end of "config".
        If Not node Is Nothing Then
            node.Remove()
        End If

        ' ODBC接続用文字列作成
        m_ConnectionString = CreateConnectionString()

        'RDBMS用の項目を追加
        cnf.Element("config").Add(New XElement(GetRDBMSName, New XElement("driver", Me.Cmb_Driver.Text), New XElement("dsn", Me.Txt_DataSourceName.Text), New XElement("description", Me.Txt_Description.Text), New XElement("server", Me.Txt_ServerName.Text), New XElement("port", Me.Txt_PortNo.Text), New XElement("uid", Me.Txt_UserName.Text), New XElement("pwd", Me.Txt_Password.Text), New XElement("database", Me.Txt_DatabaseName.Text), New XElement("connectionstring", m_ConnectionString)))

    End Sub

#End Region

#Region "    ODBC接続処理"
    ''' <summary>
    ''' ODBC接続処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ConnectODBC() As Boolean

        'ODBCへ接続
        _con = New OdbcConnection

        ' Rebuilt from the fields on every test, so the result always reflects the current input
        ' rather than an earlier attempt.
        m_ConnectionString = CreateConnectionString()

        'The connection is not open.のエラー対策
        Try
            _con.ConnectionString = m_ConnectionString

            ' Opened and closed at once: the test only proves that the server accepts these
            ' credentials. Any exception gives False, and its message is not kept.
            _con.Open()
            _con.Close()
            ConnectODBC = True
        Catch ex As Exception
            ConnectODBC = False
        End Try

    End Function

    ''' <summary>
    ''' ODBC接続文字列の作成
    ''' </summary>
    Private Function CreateConnectionString() As String
        Dim cs As OdbcConnectionStringBuilder

        ' The builder escapes values that contain separators, so a password such as a;b is wrapped
        ' in braces and does not break the string.
        cs = New OdbcConnectionStringBuilder

        ' Both the test connection and the saved "connectionstring" element come from this same
        ' method, so they always match for the same field values.
        cs.Add("DRIVER", Me.Cmb_Driver.Text)
        cs.Add("SERVER", Me.Txt_ServerName.Text)
        cs.Add("DATABASE", Me.Txt_DatabaseName.Text)
        cs.Add("PORT", Me.Txt_PortNo.Text)
        cs.Add("UID", Me.Txt_UserName.Text)
        cs.Add("PWD", Me.Txt_Password.Text)

        Return cs.ConnectionString
    End Function
#End Region


#Region "ODBC"
    ''' <summary>
    ''' SQL送信処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ExecuteSQL(ByVal Sql As String) As DataTable
        Dim dt As New DataTable
        ' Uses the connection set up by ConnectODBC (Fill opens and closes it). Call this only after
        ' ConnectODBC has returned True.
        Dim cmd As New OdbcCommand(Sql, _con)
        Dim da As New OdbcDataAdapter(cmd)
        ' Fill loads the rows of the first result set into dt and raises on SQL or connection
        ' errors, which then pass to the caller.
        da.Fill(dt)
        da.Dispose()
        cmd.Dispose()

        Return dt
    End Function


#End Region

#Region "    Txt_Enter() : テキストエリアに入った時に選択する"
    '***********************************************************************
    '* Name : Txt_Enter
    '* Function : テキストエリアに入った時に選択する
    '* Arguments : sender, e
    '* Returns : なし
    '* Comment : Nothing
    '* date : 2006/04/10
    '***********************************************************************
    Private Sub Txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_UserName.Enter, Txt_ServerName.Enter, Txt_Password.Enter, Txt_PortNo.Enter, Txt_DataSourceName.Enter, Txt_Description.Enter

        ' Selecting the whole text on entry lets typing replace a field's value instead of adding
        ' to it.
        DirectCast(sender, TextBox).SelectAll()

    End Sub
#End Region

#Region "    MainForm"
    Public ReadOnly Property MainForm() As Form Implements IPluginHost.MainForm
        Get
            ' The form itself serves as the host's main window for plug-ins.
            Return Me
        End Get
    End Property
#End Region

#Region "    TreeView"
    ''' <summary>
    ''' The getter returns Nothing and the setter discards its value; ListView, ToolStrip,
    ''' StatusStrip and DataTable below behave the same way.
    ''' </summary>
    Public Property TreeView() As System.Windows.Forms.TreeView Implements IPluginHost.TreeView
        Get

        End Get
        Set(ByVal Value As System.Windows.Forms.TreeView)

        End Set
    End Property
#End Region

#Region "    ListView"
    Public Property ListView() As System.Windows.Forms.ListView Implements IPluginHost.ListView
        Get

        End Get

        Set(ByVal Value As System.Windows.Forms.ListView)

        End Set
    End Property
#End Region

#Region "ToolStrip"
    Public Property ToolStrip As System.Windows.Forms.ToolStrip Implements IPluginHost.ToolStrip
        Get

        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)

        End Set
    End Property
#End Region

#Region "StatusStrip"
    Public Property StatusStrip As System.Windows.Forms.StatusStrip Implements IPluginHost.StatusStrip
        Get

        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)

        End Set
    End Property
#End Region

#Region "    DataTable"
    Public Property DataTable() As DataTable Implements IPluginHost.DataTable
        Get

        End Get

        Set(ByVal Value As DataTable)

        End Set
    End Property
#End Region

End Class
