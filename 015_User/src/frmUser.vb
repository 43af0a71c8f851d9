' A plugin-host form for managing user accounts, each kept in its own encoded user file named by
' GetUserFileName. BatchDecoding2 decodes the login user's file with the login password. If that
' user's management value is "-1", it also decodes every account in the file's PassList with the
' password stored there, and it keeps all of them in m_USFs keyed by account. RefreshTreeView2
' builds the tree from m_USFs, and the edit fields are filled from the selected node's document.
' Insert, update and delete change the login user's PassList and the target file, re-encode them,
' then rebuild m_USFs and the tree from disk in that order. Import and export copy .usf files
' between the user-file folder and a chosen place, asking before overwriting.
Imports System.Xml.Linq
Imports dbr_Common.CommonModules
Imports System.IO

Public Class frmUser

    Implements plugin.IPluginHost

    ''' <summary>
    ''' The host's main form is this form itself.
    ''' </summary>
    Public ReadOnly Property [MainForm]() As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The host's tree view is the form's own TreeView1; setting it replaces the control this
    ''' form's handlers and refresh code use.
    ''' </summary>
    Public Property [TreeView]() As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return TreeView1
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)
            TreeView1 = value
        End Set
    End Property

    ''' <summary>
    ''' This host offers no list view: the getter always gives Nothing and the setter discards its
    ''' value, as do the ToolStrip and StatusStrip properties below.
    ''' </summary>
    Public Property [ListView]() As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)
            'Nothing
        End Set
    End Property

    Public Property [ToolStrip]() As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)
            'Nothing
        End Set
    End Property

    Public Property [StatusStrip]() As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)
            'Nothing
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty table; the setter swaps it for the caller's table, and nothing else in
    ''' this form reads or fills it.
    ''' </summary>
    Private _DataTable As New System.Data.DataTable
    Public Property [DataTable]() As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return _DataTable
        End Get
        Set(ByVal value As System.Data.DataTable)
            _DataTable = value
        End Set
    End Property

    ''' <summary>
    ''' Set from the constructor list. m_LoginPass decodes the login user's file, and m_ConfigPass
    ''' is written into the config element of every file CreateNewUserFile makes.
    ''' </summary>
    Private m_LoginUser As String
    Private m_LoginPass As String
    Private m_ConfigPass As String

    Private mstrSelectAccount As String
    ''' <summary>
    ''' Maps an account name to its decoded XDocument. BatchDecoding2 clears and refills it; after
    ''' it succeeds the login user's entry is always present, and the other keys are the User values
    ''' from that user's PassList.
    ''' </summary>
    Private m_USFs As Hashtable
    ''' <summary>
    ''' Set once on load from the login user's management value being nonzero; the radio handlers
    ''' below act only when it is True.
    ''' </summary>
    Private bAdmin As Boolean

    ''' <summary>
    ''' Stay empty unless an update edits the login user's own account; they then hold the new
    ''' account name and password, for whoever holds this form to read.
    ''' </summary>
    Public NewLoginName As String = ""
    Public NewLoginPass As String = ""

    ''' <summary>
    ''' para must hold at least three items: login account, login password and config password, in
    ''' that order; each is converted with CStr.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call InitializeComponent()

        m_LoginUser = CStr(para(0))
        m_LoginPass = CStr(para(1))
        m_ConfigPass = CStr(para(2))
        m_USFs = New Hashtable

    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Load order matters: images first, then decoding, then the tree. If the login user's file
    ''' cannot be decoded, the form closes before any tree is built.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim xdoc As XDocument

        Me.Icon = dbr_Common.CommonModules.ApplicationIcon()

        NewLoginName = ""
        NewLoginPass = ""

        Call ImageRoad()
        ' BatchDecoding2 must run before RefreshTreeView2, which reads m_USFs(m_LoginUser) to make
        ' the first user node.
        If BatchDecoding2() = False Then
            Me.Close()
            Exit Sub
        End If
        Call RefreshTreeView2()

        ' Nodes(0) is the single root node RefreshTreeView2 creates; all account nodes sit under
        ' it.
        Dim tmpNode As TreeNode = TreeView1.Nodes(0)
        tmpNode.ExpandAll()
        tmpNode.EnsureVisible()
        tmpNode = Nothing

        ' The admin flag is read from a fresh decode of the login user's file, not from m_USFs.
        xdoc = DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)

        ' Stored as "-1" or "0"; CDbl then <>0 makes any nonzero number an admin (for example "-1"
        ' gives -1.0 and True), while non-numeric text makes CDbl throw.
        bAdmin = CDbl(GetLoginInfo(xdoc, "management")) <> 0

        ' Only the account, name, manager and period/notification choices are locked for
        ' non-admins; the two password boxes stay enabled.
        Txt_Account.Enabled = bAdmin
        Txt_Name.Enabled = bAdmin
        RBtn_Mng_No.Enabled = bAdmin
        RBtn_Mng_Yes.Enabled = bAdmin

        RBtn_Notification_Count.Enabled = bAdmin
        RBtn_Notification_NoCount.Enabled = bAdmin
        RBtn_Period_Count.Enabled = bAdmin
        RBtn_Period_NoCount.Enabled = bAdmin

        ' Outside the advance edition both panels stay disabled; the period handler only
        ' re-enables Panel4 in that edition.
        If isEditionAdvance() = False Then
            Panel3.Enabled = False
            Panel4.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Selecting the root clears the fields and disables Update. Selecting an account node loads
    ''' that account's login values from m_USFs into the fields and enables Update.
    ''' </summary>
    Private Sub TreeView1_AfterSelect2(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim _Account As String
        Dim _Name As String
        Dim _Password As String
        Dim _Management As Integer
        Dim _Period As Integer
        Dim _Notification As Integer
        Dim USF As XDocument

        If e.Node.Parent Is Nothing Then
            Call ToolSt_Clear_Click(Nothing, Nothing)
            ToolSt_Update.Enabled = False
            Exit Sub
        End If

        ' The node Name is the file's account element, looked up here as an m_USFs key, so this
        ' finds the document only when that element matches the key the file was loaded under.
        USF = CType(m_USFs(e.Node.Name), XDocument)

        ' The numeric values go through CInt, so non-numeric text in the file throws here.
        _Management = CInt(GetLoginInfo(USF, "management"))
        _Name = GetLoginInfo(USF, "name")
        _Account = GetLoginInfo(USF, "account")
        _Password = GetLoginInfo(USF, "password")
        _Period = CInt(GetLoginInfo(USF, "period"))
        _Notification = CInt(GetLoginInfo(USF, "notification"))

        If _Management = 0 Then
            RBtn_Mng_No.Checked = True
        Else
            RBtn_Mng_Yes.Checked = True
        End If

        Txt_Name.Text = _Name
        Txt_Account.Text = _Account
        Txt_Password.Text = _Password
        Txt_RePassword.Text = _Password

        ' A period of 0 means no count and leaves the spinner at its current value. Any other
        ' value, such as 90, checks Count and shows 90, which must lie within the spinner's
        ' Minimum..Maximum or setting Value throws.
        If _Period = 0 Then
            RBtn_Period_NoCount.Checked = True
        Else
            RBtn_Period_Count.Checked = True
            NUpDown_Period.Value = _Period
        End If

        If _Notification = 0 Then
            RBtn_Notification_NoCount.Checked = True
        Else
            RBtn_Notification_Count.Checked = True
            NUpDown_Notification.Value = _Notification
        End If

        ToolSt_Update.Enabled = True

    End Sub

    ''' <summary>
    ''' Unchecks both radios of each pair, so no choice is selected, and puts the spinners back to
    ''' 90 and 7. AfterSelect also calls it when the root is picked.
    ''' </summary>
    Private Sub ToolSt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Clear.Click
        RBtn_Mng_Yes.Checked = False
        RBtn_Mng_No.Checked = False
        Txt_Name.Text = ""
        Txt_Account.Text = ""
        Txt_Password.Text = ""
        Txt_RePassword.Text = ""
        RBtn_Period_Count.Checked = False
        RBtn_Period_NoCount.Checked = False
        NUpDown_Period.Value = 90
        RBtn_Notification_Count.Checked = False
        RBtn_Notification_NoCount.Checked = False
        NUpDown_Notification.Value = 7
    End Sub

    ''' <summary>
    ''' Filled by ToolSt_Insert_Click just before CreateNewUserFile, which reads them to build the
    ''' new file, so they must be set first.
    ''' </summary>
    Dim intManagementFlg As Integer
    Dim strName As String
    Dim strAccount As String
    Dim strPassword As String
    Dim intPeriod As Integer
    Dim intNotification As Integer

    ''' <summary>
    ''' Checks run in order: edition limit, form values, login user is admin, account not empty,
    ''' passwords match. Then the existing-file case decides whether to link an existing file or
    ''' write a new one, and finally m_USFs and the tree are rebuilt.
    ''' </summary>
    Private Sub ToolSt_Insert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Insert.Click
        Dim LoginAccountXDoc As XDocument
        Dim strNewAccount As String = Txt_Account.Text


        ' The count is the root's children, including the login user's own node; for example, in
        ' the free edition the login user plus two others makes 3, which blocks a fourth.
        If isEditionFree() AndAlso TreeView1.Nodes(0).Nodes.Count >= 3 Then
            ErrMsg(My.Resources.ErrTooManyUsers)
            Exit Sub
        End If

        If isEditionBasic() AndAlso TreeView1.Nodes(0).Nodes.Count >= 10 Then
            ErrMsg(My.Resources.ErrTooManyUsers)
            Exit Sub
        End If

        ' The manager flag is stored as -1 or 0, matching the "-1" that BatchDecoding2 looks for.
        If RBtn_Mng_Yes.Checked = True Then
            intManagementFlg = -1
        Else
            intManagementFlg = 0
        End If

        strName = Txt_Name.Text
        strAccount = Txt_Account.Text
        ' The password is taken from the retype box; the mismatch check below ensures both boxes
        ' agree before anything is written.
        strPassword = Txt_RePassword.Text

        If RBtn_Period_Count.Checked = True Then
            intPeriod = NUpDown_Period.Value
        Else
            intPeriod = 0
        End If

        If RBtn_Notification_Count.Checked = True Then
            intNotification = NUpDown_Notification.Value
        Else
            intNotification = 0
        End If

        LoginAccountXDoc = CType(m_USFs(m_LoginUser), XDocument)

        ' Uses the in-memory login document, which BatchDecoding2 put in m_USFs.
        If CDbl(GetLoginInfo(LoginAccountXDoc, "management")) = 0 Then
            ErrMsg(My.Resources.ErrCantInsertNotAdmin)
            Exit Sub
        End If

        If strNewAccount = "" Then
            ErrMsg(My.Resources.ErrEmptyAccount)
            Txt_Account.Focus()
            Exit Sub
        End If

        If Txt_Password.Text <> Txt_RePassword.Text Then
            ErrMsg(My.Resources.ErrPasswordNotEqual)
            Txt_Password.Focus()
            Exit Sub
        End If

        Dim xd As XDocument

        ' If a file already exists for the name: an account already in the tree is refused. If the
        ' typed password decodes the file, that account is only added to the login user's
        ' PassList. Otherwise the user may choose to have a fresh document encoded to that same
        ' path.
        If File.Exists(GetUserFileName(strNewAccount)) = True Then
            Dim TN As TreeNode
            For Each TN In TreeView1.Nodes(0).Nodes
                If TN.Name = strNewAccount Then
                    ErrMsg(My.Resources.ErrAlreadyManaged)
                    Exit Sub
                End If
            Next

            xd = DecodeUsrFile(GetUserFileName(strNewAccount), Txt_Password.Text)

            If xd IsNot Nothing Then
                If AskMsg(My.Resources.AskAddManage) = MsgBoxResult.Yes Then
                    Call AddExistedUserFile()
                Else
                    Exit Sub
                End If
            Else
                If AskMsg(My.Resources.AskAddNewAccount) = MsgBoxResult.Yes Then
                    Call CreateNewUserFile()
                Else
                    Exit Sub
                End If
            End If
        Else
            If AskMsg(My.Resources.InsertAsk) = MsgBoxResult.Yes Then
                Call CreateNewUserFile()
            Else
                Exit Sub
            End If
        End If

        ' Rebuilds m_USFs from disk so the new account is decoded through the updated PassList;
        ' its result is not checked here.
        BatchDecoding2()
        Call RefreshTreeView2()

        Dim tmpNode As TreeNode = TreeView1.Nodes(0)
        tmpNode.ExpandAll()
        tmpNode.EnsureVisible()
        tmpNode = Nothing

        ' Selecting the root raises AfterSelect, which clears the fields and disables Update.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.Focus()

        InfMsg(My.Resources.InsertOK)

    End Sub

    ''' <summary>
    ''' Gives the login user access to an account whose file already exists. It drops that account's
    ''' first PassList entry, if any, appends one with the typed password, and re-encodes the login
    ''' user's file.
    ''' </summary>
    Private Sub AddExistedUserFile()
        Dim LoginAccountXDoc As XDocument
        Dim XE_PassList As XElement

        LoginAccountXDoc = CType(m_USFs(m_LoginUser), XDocument)

        ' Exit For follows Remove at once, so only the first match is removed and the loop does
        ' not go on over the changed element sequence.
        For Each XE_PassList In LoginAccountXDoc.Element("user").Element("PassList").Elements("Account")
            If XE_PassList.Element("User").Value = Txt_Account.Text Then
                XE_PassList.Remove()
                Exit For
            End If
        Next

        LoginAccountXDoc.Element("user").Element("PassList").Add(New XElement("Account", New XElement("User", Txt_Account.Text), New XElement("Pass", Txt_Password.Text)))

        Call EncodeUsrFile(LoginAccountXDoc, GetUserFileName(m_LoginUser), "")

    End Sub

    ''' <summary>
    ''' First records the new account and password in the login user's PassList and saves that file,
    ''' then builds and encodes the new account's own file from the fields ToolSt_Insert_Click
    ''' filled.
    ''' </summary>
    Private Sub CreateNewUserFile()
        Dim LoginAccountXDoc As XDocument
        Dim UserAccountXDoc As XDocument
        Dim XE_PassList As XElement

        LoginAccountXDoc = CType(m_USFs(m_LoginUser), XDocument)
        For Each XE_PassList In LoginAccountXDoc.Element("user").Element("PassList").Elements("Account")
            If XE_PassList.Element("User").Value = Txt_Account.Text Then
                XE_PassList.Remove()
                Exit For
            End If
        Next

        LoginAccountXDoc.Element("user").Element("PassList").Add(New XElement("Account", New XElement("User", Txt_Account.Text), New XElement("Pass", Txt_Password.Text)))

        Call EncodeUsrFile(LoginAccountXDoc, GetUserFileName(m_LoginUser), "")

        Dim Declaration As New XDeclaration("1.0", "utf-8", "true")
        ' The new file holds a login block from the form values, with passwordstart as today's
        ' date in yyyyMMdd form. It also holds a menu with a single ROOT entry (id 1, parent 0)
        ' named after the user.
        UserAccountXDoc = New XDocument(Declaration, _
                                         New Object() {New XElement("user", _
                                                                     New Object() {New XElement("login", _
                                                                                                 New XElement("management", intManagementFlg), _
                                                                                                 New XElement("name", strName), _
                                                                                                 New XElement("account", strAccount), _
                                                                                                 New XElement("password", strPassword), _
                                                                                                 New XElement("period", intPeriod), _
                                                                                                 New XElement("notification", intNotification), _
                                                                                                 New XElement("config", m_ConfigPass), _
                                                                                                 New XElement("passwordstart", DateTime.Now.Date.ToString("yyyyMMdd"))), _
                                                                   New XElement("menu", _
                                                                               New Object() {New XElement("id", "1"), _
                                                                                             New XElement("parent_id", "0"), _
                                                                                             New XElement("name", strName), _
                                                                                             New XElement("object", ""), _
                                                                                             New XElement("type", "ROOT"), _
                                                                                             New XElement("info", ""), _
                                                                                             New XElement("img", "0")})})})

        ' The new user's PassList lists itself. When that file is later loaded, BatchDecoding2
        ' skips that entry because the account is already a key in m_USFs.
        UserAccountXDoc.Element("user").Add(New XElement("PassList"))
        UserAccountXDoc.Element("user").Element("PassList").Add(New XElement("Account", New XElement("User", Txt_Account.Text), New XElement("Pass", Txt_Password.Text)))

        Call EncodeUsrFile(UserAccountXDoc, GetUserFileName(Txt_Account.Text), "")

    End Sub

    ''' <summary>
    ''' Updates the selected account, possibly renaming it, and writes its file under the new name.
    ''' The old file is kept as .bak until the write succeeds, and m_USFs and the tree are then
    ''' rebuilt from disk.
    ''' </summary>
    Private Sub ToolSt_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Update.Click
        Dim strUpdateID As String
        Dim LoginAccountXDoc As XDocument
        Dim UpdateAccountXDoc As XDocument

        ' With no selection or the root selected, nothing happens and no message is shown.
        If TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Parent Is Nothing Then
            Exit Sub
        End If
        strUpdateID = TreeView1.SelectedNode.Name

        If Txt_Account.Text = "" Then
            ErrMsg(My.Resources.ErrEmptyAccount)
            Txt_Account.Focus()
            Exit Sub
        End If
        If Txt_Password.Text <> Txt_RePassword.Text Then
            ErrMsg(My.Resources.ErrPasswordNotEqual)
            Exit Sub
        End If
        ' A rename onto another account's file would overwrite it (a change of case alone names the
        ' same file on Windows).
        If String.Compare(Txt_Account.Text, strUpdateID, True) <> 0 AndAlso File.Exists(GetUserFileName(Txt_Account.Text)) Then
            ErrMsg(My.Resources.CantInsertAlreadyExists)
            Exit Sub
        End If

        ' When the selected account is the login user, both variables refer to the same document,
        ' so PassList edits and login edits land in one document and one encoded file.
        LoginAccountXDoc = CType(m_USFs(m_LoginUser), XDocument)
        UpdateAccountXDoc = CType(m_USFs(strUpdateID), XDocument)

        ' The admin branch adds a last-admin guard. The other branch does the same steps without
        ' it; there m_USFs holds only the login user's document, because BatchDecoding2 loads
        ' other accounts only for "-1".
        If CDbl(GetLoginInfo(LoginAccountXDoc, "management")) <> 0 Then
            If RBtn_Mng_No.Checked = True Then
                Dim i As Integer = 0
                Dim WorkKey As String
                Dim WorkVal As XDocument

                ' Counts admins other than the account being edited; for example, if the login
                ' user is the only admin and sets themselves to No, the count is 0 and the change
                ' is refused.
                For Each entry As DictionaryEntry In m_USFs
                    WorkKey = CType(entry.Key, String)
                    WorkVal = CType(entry.Value, XDocument)
                    If WorkKey <> strUpdateID Then
                        If CDbl(GetLoginInfo(WorkVal, "management")) <> 0 Then
                            i += 1
                        End If
                    End If
                Next

                If i = 0 Then
                    ErrMsg(My.Resources.ErrNoAdminExists)
                    Exit Sub
                End If
            End If
            ' Taken before any rename, while strUpdateID still names the login user.
            Dim isLoginUserUpdated As Boolean = (strUpdateID = m_LoginUser)

            ' Swaps the PassList entry keyed by the old name for one with the new name and
            ' password, so later decoding finds the renamed file.
            For Each XE_PassList In LoginAccountXDoc.Element("user").Element("PassList").Elements("Account")
                If XE_PassList.Element("User").Value = strUpdateID Then
                    XE_PassList.Remove()
                    Exit For
                End If
            Next

            LoginAccountXDoc.Element("user").Element("PassList").Add(New XElement("Account", New XElement("User", Txt_Account.Text), New XElement("Pass", Txt_Password.Text)))

            Dim isPasswordUpdated As Boolean = False
            UpdateAccountXDoc = CType(m_USFs(strUpdateID), XDocument)
            ' Only a changed password resets passwordstart; saving with the same password keeps
            ' the old start date.
            isPasswordUpdated = Not (GetLoginInfo(UpdateAccountXDoc, "password") = Txt_Password.Text)

            Dim LOGIN As XElement = UpdateAccountXDoc.Element("user").Element("login")
            With LOGIN
                ' IIf returns Object, which is converted to text for Value; a spinner value of 90
                ' is stored as "90".
                .Element("management").Value = IIf(RBtn_Mng_Yes.Checked = True, "-1", "0")
                .Element("name").Value = Txt_Name.Text
                .Element("account").Value = Txt_Account.Text
                If isPasswordUpdated Then
                    .Element("password").Value = Txt_Password.Text
                    .Element("passwordstart").Value = DateTime.Now.ToString("yyyyMMdd")
                End If
                .Element("period").Value = IIf(RBtn_Period_NoCount.Checked = True, "0", NUpDown_Period.Value)
                .Element("notification").Value = IIf(RBtn_Notification_NoCount.Checked = True, "0", NUpDown_Notification.Value)
            End With

            ' The entry leaves m_USFs and the old file is renamed to .bak before the write, so the
            ' new-name file is written with no old file in place, even when the name is unchanged.
            m_USFs.Remove(strUpdateID)
            File.Move(GetUserFileName(strUpdateID), GetUserFileName(strUpdateID) + ".bak")
            ' On a failed write the .bak is renamed back, and everything is decoded again from
            ' disk. This also discards the unsaved in-memory PassList change.
            If Not EncodeUsrFile(UpdateAccountXDoc, GetUserFileName(Txt_Account.Text), "") Then
                ' revert
                File.Move(GetUserFileName(strUpdateID) + ".bak", GetUserFileName(strUpdateID))
                ErrMsg(My.Resources.ErrorUpdateUserFile)
                ' rebatch decode
                Call BatchDecoding2()
                Call RefreshTreeView2()

                Dim tmpRootNode As TreeNode = TreeView1.Nodes(0)
                tmpRootNode.ExpandAll()
                tmpRootNode.EnsureVisible()
                tmpRootNode = Nothing

                TreeView1.SelectedNode = TreeView1.Nodes(0)
                TreeView1.Focus()
                Exit Sub
            End If
            File.Delete(GetUserFileName(strUpdateID) + ".bak")
            ' Re-added under the new name, since the key was removed above.
            m_USFs.Add(Txt_Account.Text, UpdateAccountXDoc)
            ' When users edit themselves, the new name and password replace the login values, so
            ' the next BatchDecoding2 decodes the renamed file with the new password. The PassList
            ' change was already saved with the same document.
            If isLoginUserUpdated Then
                NewLoginName = Txt_Account.Text
                NewLoginPass = Txt_Password.Text
                m_LoginUser = NewLoginName
                m_LoginPass = NewLoginPass
            Else
                ' Otherwise the login user's file is re-encoded to save the PassList entry changed
                ' above.
                EncodeUsrFile(CType(m_USFs(m_LoginUser), XDocument), GetUserFileName(m_LoginUser), "")
            End If

        Else

            ' Same steps as the admin branch, with no last-admin check.
            Dim isLoginUserUpdated As Boolean = (strUpdateID = m_LoginUser)

            For Each XE_PassList In LoginAccountXDoc.Element("user").Element("PassList").Elements("Account")
                If XE_PassList.Element("User").Value = strUpdateID Then
                    XE_PassList.Remove()
                    Exit For
                End If
            Next

            LoginAccountXDoc.Element("user").Element("PassList").Add(New XElement("Account", New XElement("User", Txt_Account.Text), New XElement("Pass", Txt_Password.Text)))

            Dim isPasswordUpdated As Boolean = False
            UpdateAccountXDoc = CType(m_USFs(strUpdateID), XDocument)
            isPasswordUpdated = Not (GetLoginInfo(UpdateAccountXDoc, "password") = Txt_Password.Text)

            Dim LOGIN As XElement = UpdateAccountXDoc.Element("user").Element("login")
            With LOGIN
                .Element("management").Value = IIf(RBtn_Mng_Yes.Checked = True, "-1", "0")
                .Element("name").Value = Txt_Name.Text
                .Element("account").Value = Txt_Account.Text
                If isPasswordUpdated Then
                    .Element("password").Value = Txt_Password.Text
                    .Element("passwordstart").Value = DateTime.Now.ToString("yyyyMMdd")
                End If
                .Element("period").Value = IIf(RBtn_Period_NoCount.Checked = True, "0", NUpDown_Period.Value)
                .Element("notification").Value = IIf(RBtn_Notification_NoCount.Checked = True, "0", NUpDown_Notification.Value)
            End With

            m_USFs.Remove(strUpdateID)
            File.Move(GetUserFileName(strUpdateID), GetUserFileName(strUpdateID) + ".bak")
            If Not EncodeUsrFile(UpdateAccountXDoc, GetUserFileName(Txt_Account.Text), "") Then
                ' revert
                File.Move(GetUserFileName(strUpdateID) + ".bak", GetUserFileName(strUpdateID))
                ErrMsg(My.Resources.ErrorUpdateUserFile)
                ' rebatch decode
                Call BatchDecoding2()
                Call RefreshTreeView2()

                Dim tmpRootNode As TreeNode = TreeView1.Nodes(0)
                tmpRootNode.ExpandAll()
                tmpRootNode.EnsureVisible()
                tmpRootNode = Nothing

                TreeView1.SelectedNode = TreeView1.Nodes(0)
                TreeView1.Focus()
                Exit Sub
            End If
            File.Delete(GetUserFileName(strUpdateID) + ".bak")
            m_USFs.Add(Txt_Account.Text, UpdateAccountXDoc)
            If isLoginUserUpdated Then
                NewLoginName = Txt_Account.Text
                NewLoginPass = Txt_Password.Text
                m_LoginUser = NewLoginName
                m_LoginPass = NewLoginPass
            Else
                EncodeUsrFile(CType(m_USFs(m_LoginUser), XDocument), GetUserFileName(m_LoginUser), "")
            End If
        End If

        ' Reloads from disk so the tree shows the saved names, and reselects the root, which
        ' clears the fields.
        Call BatchDecoding2()
        Call RefreshTreeView2()

        Dim tmpNode As TreeNode = TreeView1.Nodes(0)
        tmpNode.ExpandAll()
        tmpNode.EnsureVisible()
        tmpNode = Nothing

        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.Focus()

        InfMsg(My.Resources.UpdateOK)

    End Sub

    ''' <summary>
    ''' Refuses the root and the login user's own account, asks for confirmation, deletes the
    ''' account's file, then removes its first PassList entry and re-encodes the login user's file.
    ''' </summary>
    Private Sub ToolSt_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Delete.Click

        Dim strDeleteID As String
        Dim LoginAccountXDoc As XDocument

        If TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Parent Is Nothing Then
            ErrMsg(My.Resources.CantDeleteNotSelected)
            Exit Sub
        End If
        strDeleteID = TreeView1.SelectedNode.Name

        If strDeleteID = m_LoginUser Then
            ErrMsg(My.Resources.CantDeleteMyself)
            Exit Sub
        End If
        ' TreeView is this form's property and returns TreeView1; the node text and account are
        ' passed into the confirmation message.
        If AskMsg(My.Resources.DeleteAsk, TreeView.SelectedNode.Text, strDeleteID) = MsgBoxResult.No Then Exit Sub

        ' File.Delete raises no error when the file is already gone.
        Call File.Delete(GetUserFileName(strDeleteID))

        LoginAccountXDoc = CType(m_USFs(m_LoginUser), XDocument)
        For Each XE_PassList In LoginAccountXDoc.Element("user").Element("PassList").Elements("Account")
            If XE_PassList.Element("User").Value = strDeleteID Then
                XE_PassList.Remove()
                Exit For
            End If
        Next

        Call EncodeUsrFile(LoginAccountXDoc, GetUserFileName(m_LoginUser), "")

        Call BatchDecoding2()
        Call RefreshTreeView2()

        Dim tmpNode As TreeNode = TreeView1.Nodes(0)
        tmpNode.ExpandAll()
        tmpNode.EnsureVisible()
        tmpNode = Nothing

        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.Focus()

        InfMsg(My.Resources.DeleteOK)
    End Sub

    ''' <summary>
    ''' Index 0 is the group image used by the root node and index 1 the user image used by account
    ''' nodes; RefreshTreeView2 depends on this order.
    ''' </summary>
    Private Sub ImageRoad()

        Dim tempImageList As New ImageList '利用ユーザー一覧でTreeviewで使用しているﾘｽﾄ
        Dim tempBmp As Bitmap

        tempBmp = New Bitmap(My.Resources.img_16x16_group)
        tempImageList.Images.Add(tempBmp)

        tempBmp = New Bitmap(My.Resources.img_16x16_user)
        tempImageList.Images.Add(tempBmp)


        Me.TreeView1.ImageList = tempImageList


    End Sub

    ''' <summary>
    ''' Returns False only when the login user's own file cannot be decoded. Accounts from the
    ''' PassList that fail to decode are skipped and leave no entry in m_USFs.
    ''' </summary>
    Private Function BatchDecoding2() As Boolean
        Dim U As String
        Dim P As String
        Dim USF As XDocument

        m_USFs.Clear()

        USF = DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)
        If USF Is Nothing Then Return False

        m_USFs.Add(m_LoginUser, USF)

        ' Exact text "-1" is required here, while Load treats any nonzero value as admin; with "1"
        ' the fields would be enabled but no other accounts loaded.
        If GetLoginInfo(USF, "management") = "-1" Then

            For Each Account In USF.Element("user").Element("PassList").Elements("Account")

                U = Account.Element("User").Value
                P = Account.Element("Pass").Value

                ' Skips names already present, such as the login user's own PassList entry or a
                ' repeated entry, which would make Hashtable.Add throw.
                If Not m_USFs.ContainsKey(U) Then
                    USF = DecodeUsrFile(GetUserFileName(U), P)
                    If USF IsNot Nothing Then
                        m_USFs.Add(U, USF)
                    End If
                End If

            Next

        End If

        Return True

    End Function

    ''' <summary>
    ''' Raised by both radios of the pair. For admins the period spinner follows the Count choice,
    ''' and in the advance edition Panel4 does too.
    ''' </summary>
    Private Sub RBtn_Period_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Period_Count.CheckedChanged, RBtn_Period_NoCount.CheckedChanged
        If bAdmin Then
            NUpDown_Period.Enabled = RBtn_Period_Count.Checked

            If isEditionAdvance() Then
                Panel4.Enabled = RBtn_Period_Count.Checked
            End If

        End If
    End Sub

    ''' <summary>
    ''' For admins only, the notification spinner is usable only while Count is chosen.
    ''' </summary>
    Private Sub RBtn_Notification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtn_Notification_NoCount.CheckedChanged, RBtn_Notification_Count.CheckedChanged
        If bAdmin Then
            NUpDown_Notification.Enabled = RBtn_Notification_Count.Checked
        End If
    End Sub


    ''' <summary>
    ''' Builds one root node with an empty key, adds the login user's node first, then every other
    ''' m_USFs entry in Hashtable order, which is not sorted. Each node's Name is the account
    ''' element and its Text the name element.
    ''' </summary>
    Private Sub RefreshTreeView2()
        Dim tmpNode_Manager As TreeNode
        Dim tmpNode_User As TreeNode
        Dim entry As DictionaryEntry
        Dim WorkKey As String
        Dim WorkVal As XDocument

        TreeView1.Nodes.Clear()

        tmpNode_Manager = TreeView1.Nodes.Add("", "ユーザー", 0, 0)
        tmpNode_User = tmpNode_Manager.Nodes.Add(GetLoginInfo(CType(m_USFs(m_LoginUser), XDocument), "account"), GetLoginInfo(CType(m_USFs(m_LoginUser), XDocument), "name"), 1, 1)

        For Each entry In m_USFs
            WorkKey = CType(entry.Key, String)
            WorkVal = CType(entry.Value, XDocument)
            If WorkKey <> m_LoginUser Then
                tmpNode_User = tmpNode_Manager.Nodes.Add(GetLoginInfo(WorkVal, "account"), GetLoginInfo(WorkVal, "name"), 1, 1)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Reads the text of the named element under user/login; a document lacking user or login makes
    ''' this throw.
    ''' </summary>
    Private Function GetLoginInfo(ByVal xd As XDocument, ByVal Key As String) As String

        Return CStr(xd.Element("user").Element("login").Element(Key))

    End Function

    ''' <summary>
    ''' Copies each chosen file into the user-file folder under the same file name. Files already
    ''' there are prompted for, a failed copy only shows a message and moves on, and m_USFs and the
    ''' tree are not reloaded here.
    ''' </summary>
    Private Sub ToolSt_Btn_Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_Input.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "ユーザーファイル (*.usf)|*.usf|すべてのファイル (*.*)|*.*"
        dlg.FilterIndex = 1
        dlg.Multiselect = True
        dlg.InitialDirectory = Microsoft.VisualBasic.FileIO.SpecialDirectories.Desktop

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            bAllYes = False
            bCalcelled = False

            For Each f In dlg.FileNames
                ' The folder path is joined by plain concatenation, so cUserFilePath must end with
                ' a separator.
                Dim f2 As String = cUserFilePath() + IO.Path.GetFileName(f)
                If IO.File.Exists(f2) Then
                    If bAllYes = False Then
                        ' An answer other than Yes skips this file, and after Cancel the loop
                        ' stops.
                        If AskOverWrite(f, f2, My.Resources.img_32x32_Import) <> Windows.Forms.DialogResult.Yes Then
                            If bCalcelled = True Then Exit For
                            Continue For
                        End If
                    End If
                End If

                Try
                    IO.File.Copy(f, f2, True)
                Catch ex As Exception
                    ErrMsg("コピーに失敗しました")
                End Try

                If bCalcelled = True Then
                    Exit For
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Copies every .usf file in the user-file folder to the chosen folder, with the same overwrite
    ''' prompts as import.
    ''' </summary>
    Private Sub ToolSt_Btn_Output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_Output.Click
        Dim dlg As New FolderBrowserDialog
        dlg.SelectedPath = Microsoft.VisualBasic.FileIO.SpecialDirectories.Desktop
        dlg.Description = "出力先フォルダを選択してください"

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            bAllYes = False
            bCalcelled = False


            For Each f In IO.Directory.GetFiles(cUserFilePath(), "*.usf")
                ' A separator is added only when missing, so a drive root such as "D:\" is not
                ' doubled.
                Dim f2 As String = dlg.SelectedPath + IIf(dlg.SelectedPath.EndsWith("\"), "", "\") + IO.Path.GetFileName(f)
                If IO.File.Exists(f2) Then
                    If bAllYes = False Then
                        If AskOverWrite(f, f2, My.Resources.img_32x32_Export) <> Windows.Forms.DialogResult.Yes Then
                            If bCalcelled = True Then Exit For
                            Continue For
                        End If
                    End If
                End If

                Try
                    IO.File.Copy(f, f2, True)
                Catch ex As Exception
                    ErrMsg("コピーに失敗しました")
                End Try

                If bCalcelled = True Then
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Shared by the import and export loops and AskOverWrite; each batch resets both before its
    ''' first file.
    ''' </summary>
    Private bAllYes As Boolean = False
    Private bCalcelled As Boolean = False

    ''' <summary>
    ''' The caller resets both flags before each batch. Ignore sets bAllYes and returns Yes, so this
    ''' file is copied and later existing files are not asked about. Cancel sets bCalcelled.
    ''' </summary>
    Private Function AskOverWrite(ByVal src As String, ByVal dst As String, ByVal img As Image) As System.Windows.Forms.DialogResult
        ' The dialog is disposed as soon as its answer is read.
        Dim dlg As New frmOverWrite(src, dst, img)

        Dim ans As System.Windows.Forms.DialogResult = dlg.ShowDialog(Me)
        dlg.Dispose()

        If ans = Windows.Forms.DialogResult.Ignore Then
            bAllYes = True
            ans = Windows.Forms.DialogResult.Yes
        End If

        If ans = Windows.Forms.DialogResult.Cancel Then
            bCalcelled = True
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Selects the whole text on entry, so typing replaces the old value.
    ''' </summary>
    Private Sub Txt_Name_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_Account.Enter, Txt_Name.Enter, Txt_Password.Enter, Txt_RePassword.Enter
        Dim obj As TextBox = CType(sender, TextBox)
        obj.SelectAll()
    End Sub

    Private Sub NUpDown_Period_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUpDown_Period.Enter, NUpDown_Notification.Enter
        Dim obj As NumericUpDown = CType(sender, NumericUpDown)
        ' Selects the digits of the current value; for 90 that is characters 0 to 2.
        obj.Select(0, obj.Value.ToString.Length)
    End Sub

End Class
