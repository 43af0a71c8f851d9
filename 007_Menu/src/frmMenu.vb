' Runs a menu form that hosts plugins and lists the database objects stored in per-account XML
' user documents. The tree's root node stands for all accounts; under it is one child per account,
' with the login user first and then each decodable account from its PassList. Each child's Tag
' holds that account's decoded XDocument. Selecting a node builds the list from the "menu"
' elements. Rename, cut, copy, paste, drag, delete and the two dialogs change those elements and
' write each changed document back with EncodeUsrFile. The constructor decodes the login user's
' file, Load sets up buttons, images and layout, Shown builds the tree, and FormClosing saves
' layout into that document and encodes it.
Imports dbr_Common
Imports dbr_Common.CommonModules
Imports plugin

Public Class frmMenu
    Implements plugin.IPluginHost

    ''' <summary>
    ''' Plugins reach the form itself through this host property.
    ''' </summary>
    Public ReadOnly Property MainForm() As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Gives plugins direct access to the tree. Its setter replaces the field that every handler
    ''' here reads.
    ''' </summary>
    Public Property TreeView() As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return TreeView1
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)
            TreeView1 = value
        End Set
    End Property

    ''' <summary>
    ''' The host exposes no list view: the getter returns Nothing and the setter discards its value.
    ''' </summary>
    Public Property ListView() As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)

        End Set
    End Property

    ''' <summary>
    ''' Plugins get the shared toolbar held by CommonModules, not one of this form's strips, and the
    ''' setter ignores assignments.
    ''' </summary>
    Public Property ToolStrip() As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return CommonModules.ToolWindow
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)

        End Set
    End Property

    ''' <summary>
    ''' The host exposes no status strip, so plugins get Nothing and assignments are dropped.
    ''' </summary>
    Public Property StatusStrip() As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)

        End Set
    End Property

    ''' <summary>
    ''' The backing table starts empty, so plugins never read Nothing unless one of them assigns it.
    ''' </summary>
    Private _datatable As New System.Data.DataTable
    Public Property DataTable() As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return _datatable
        End Get
        Set(ByVal value As System.Data.DataTable)
            _datatable = value
        End Set
    End Property

    Private plugins As plugin.IPlugin()
    Public NewLoginName As String = ""
    Public NewLoginPass As String = ""

    ''' <summary>
    ''' Login name, login password and configuration password from the constructor's list. They are
    ''' passed on to plugins and dialogs, and the first two are replaced when the User plugin
    ''' reports a change.
    ''' </summary>
    Private m_LoginUser As String
    Private m_LoginPass As String
    Private m_ConfigPass As String
    ''' <summary>
    ''' The login user's decoded document. RefreshTree reloads it from disk and FormClosing encodes
    ''' it back, so in-memory edits to it last only until the next reload.
    ''' </summary>
    Friend m_usr As XDocument
    ''' <summary>
    ''' An off-screen list holding clones of the cut or copied items. Each clone is marked Selected,
    ''' so ItemCopyToUsr and DeleteFromUsr, which by default act on selected items only, process
    ''' every clone.
    ''' </summary>
    Private m_fakeClipBoard As New ListView
    ''' <summary>
    ''' 0 means the clipboard is empty, 1 means a copy and 2 means a cut. Paste reads it to decide
    ''' whether the source must be removed.
    ''' </summary>
    Private m_fakeClipStatus As Integer = 0
    ''' <summary>
    ''' The tree node that was selected when the items were cut or copied. Paste compares it with
    ''' the target node and removes cut items from it.
    ''' </summary>
    Private m_fakeClipSource As TreeNode
    Private m_op As plugin.IPlugin
    Private m_pw As dbr_Common.ProgressWindow

    ''' <summary>
    ''' Holds the left-button press point in the list while a drag may start, and Point.Empty
    ''' otherwise. AfterSelect also checks it to tell drag-driven selection from ordinary selection.
    ''' </summary>
    Private m_MouseDownPoint As Point = Point.Empty
    ''' <summary>
    ''' Number of original icons per image list. Adding it to an ImageIndex switches an item to the
    ''' icon derived by makeUsuiImage, which is how cut items are marked.
    ''' </summary>
    Private m_UsuiOffset As Integer = 0

    ''' <summary>
    ''' The list must hold the login name, login password and configuration password at indexes 0, 1
    ''' and 2. The login user's file is decoded with the login password.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.m_LoginUser = para(0)
        Me.m_LoginPass = para(1)
        Me.m_ConfigPass = para(2)
        Me.m_usr = CommonModules.DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)

    End Sub

    Private Sub frmMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each button in Panel1 whose Tag names a plugin is enabled only when CallPlugin answers 1
        ' to "IsExists". Buttons without a Tag are always enabled.
        Me.Icon = ApplicationIcon()

        For Each cl As Control In Panel1.Controls
            ' ボタンでプラグインがない場合は使用可能にする
            If cl.Tag Is Nothing OrElse CStr(cl.Tag) = "" Then
                cl.Enabled = True
            Else
                ' バージョン依存を解消するためプラグインの存在チエック
                cl.Enabled = (CallPlugin(Me, cl.Tag, "IsExists") = 1)
            End If
        Next

        ' Toolbar position and list view mode are restored from the user document, which the
        ' constructor must already have decoded. FormClosing writes them back under the same form
        ' name.
        LoadToolStripFloatingToolbarPosition(m_usr, ToolStripContainer1.TopToolStripPanel, Me.Name)
        LoadListViewView(m_usr, tsf_View, Me.Name)

        SetConfigColor()
        SetupImageList()

        ' Paste stays disabled until a cut or copy fills the clipboard.
        Me.ToolSt_Btn_ItemPaste.Enabled = False

        ' The progress window is created here, so any handler that shows it depends on Load having
        ' run.
        m_pw = New ProgressWindow(Me)

    End Sub

    Private Sub frmMenu_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The static flag blocks re-entry while the tree is rebuilt. RefreshTree calls DoEvents,
        ' and Btn_User_Click calls this handler directly.
        Static bInProc As Boolean = False
        If bInProc Then Exit Sub
        bInProc = True
        Me.Refresh()

        'データの更新
        Me.m_pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)
        Call RefreshTree()

        'ツリーの1番目を選択して詳細表示
        Me.TreeView1.Nodes(0).ExpandAll()
        Me.TreeView1.Nodes(0).EnsureVisible()
        Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)

        Me.m_pw.HideMessage()
        bInProc = False
    End Sub

    ''' <summary>
    ''' Applies colours read through DbrIni: form colours to the form and toolbar panel, document
    ''' colours to Panel1.
    ''' </summary>
    Sub SetConfigColor()
        Dim ini As New DbrIni
        Me.BackColor = ini.form.backgroundcolor
        Me.Panel1.BackColor = ini.doc.backgroundcolor
        Me.Panel1.ForeColor = ini.doc.fontcolor
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = ini.form.backgroundcolor
    End Sub

    Private Sub SetupImageList()
        Dim treeImages As New System.Windows.Forms.ImageList
        Dim smallImages As New System.Windows.Forms.ImageList
        Dim largeImages As New System.Windows.Forms.ImageList

        treeImages.ImageSize = New Size(16, 16)
        smallImages.ImageSize = New Size(16, 16)
        ' treeImages and smallImages hold 16x16 images for the tree and the small list icons;
        ' largeImages holds the 32x32 images for LargeIcon view.
        largeImages.ImageSize = New Size(32, 32)

        Dim imgType As String()
        ' The order of this array fixes the icon indexes: 0 user group, 1 user, then the object
        ' types. The tree nodes use 0 and 1, and list items use typeS2N of their type as the
        ' index.
        imgType = {"Usergroup", "User", "Table", "View", "Synonym", "Script"}

        For Each tn As String In imgType
            treeImages.Images.Add(My.Resources.ResourceManager.GetObject("img_16x16_" & tn))
            smallImages.Images.Add(My.Resources.ResourceManager.GetObject("img_16x16_" & tn))
            largeImages.Images.Add(My.Resources.ResourceManager.GetObject("img_32x32_" & tn))
        Next

        ' Here six names give an offset of 6. A Table icon at index 2 therefore becomes 8 when cut
        ' and returns to 2 when ClearFakeClipBoard runs.
        m_UsuiOffset = treeImages.Images.Count

        ' Derived images are appended after all originals, so index i + m_UsuiOffset always pairs
        ' with original i. Each list uses its own control's back colour.
        For ix As Integer = 0 To m_UsuiOffset - 1
            treeImages.Images.Add(makeUsuiImage(treeImages.Images(ix), Me.TreeView1.BackColor, 60))
            smallImages.Images.Add(makeUsuiImage(smallImages.Images(ix), Me.ListView1.BackColor, 60))
            largeImages.Images.Add(makeUsuiImage(largeImages.Images(ix), Me.ListView1.BackColor, 60))
        Next

        TreeView1.ImageList = treeImages
        ListView1.SmallImageList = smallImages
        ListView1.LargeImageList = largeImages

    End Sub

    ''' <summary>
    ''' Layout is stored into m_usr before it is encoded to the login user's file, so the saved file
    ''' includes the toolbar position and view mode.
    ''' </summary>
    Private Sub frmMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveToolStripFloatingToolbarPosition(m_usr, ToolStripContainer1.TopToolStripPanel, Me.Name)
        SaveListViewView(m_usr, tsf_View, Me.Name)
        EncodeUsrFile(m_usr, GetUserFileName(m_LoginUser), "")
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from disk and tries to keep the current account selected. Edits are
    ''' written to disk before this runs, so nothing is lost by re-decoding.
    ''' </summary>
    Private Function RefreshTree() As Integer
        Dim pAccount As String

        TreeView1.BeginUpdate()

        ' No selection, or the root selected, means the root is selected again after the rebuild.
        ' Otherwise the selected document's login account is remembered.
        If Me.TreeView1.SelectedNode Is Nothing Then
            pAccount = ""
        Else
            If Me.TreeView1.SelectedNode.Parent Is Nothing Then
                pAccount = ""
            Else
                pAccount = GetLoginInfo(TreeView1.SelectedNode.Tag, "account")
            End If
        End If

        TreeView1.Nodes.Clear()

        ' The login user's document is re-read so its PassList reflects any account changes saved
        ' by plugins or dialogs.
        m_usr = DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)

        TreeView1.Nodes.Add("", "ユーザー", 0, 0)

        ' Child nodes are keyed by user ID. Lookups such as Nodes(pAccount) and the lookup in the
        ' edit dialog handler depend on that key.
        TreeView1.Nodes(0).Nodes.Add(m_LoginUser, GetLoginInfo(m_usr, "name"), 1, 1).Tag = m_usr

        Dim userFile As String
        Dim userPass As String
        Dim userObj As XDocument
        Dim userPtr As XElement
        Dim userID As String

        ' Each PassList account other than the login user is decoded with its own stored password.
        ' Accounts whose file fails to decode (Nothing) get no node.
        For Each userPtr In m_usr.Element("user").Element("PassList").Elements("Account")
            ' DoEvents keeps the window responsive during the loop but lets other events run in
            ' the middle of the rebuild.
            System.Windows.Forms.Application.DoEvents()
            userID = userPtr.Element("User").Value
            userPass = userPtr.Element("Pass").Value
            If userID = m_LoginUser Then
                '何もしない
            Else
                userFile = GetUserFileName(userID)
                userObj = DecodeUsrFile(userFile, userPass)
                If Not userObj Is Nothing Then
                    TreeView1.Nodes(0).Nodes.Add(userID, GetLoginInfo(userObj, "name"), 1, 1).Tag = userObj
                End If
            End If
        Next

        Me.TreeView1.EndUpdate()

        If pAccount = "" Then
            Me.TreeView1.SelectedNode = TreeView1.Nodes(0)
        Else
            ' Restores the account found before the rebuild by its node key. Selecting raises
            ' AfterSelect, which rebuilds the list.
            Me.TreeView1.SelectedNode = TreeView1.Nodes(0).Nodes(pAccount)
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Reads user/login/Key. A missing element along the path raises an exception instead of
    ''' returning an empty string.
    ''' </summary>
    Private Function GetLoginInfo(ByVal xd As XDocument, ByVal Key As String) As String
        Return xd.Element("user").Element("login").Element(Key).Value
    End Function

    Private Sub Btn_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Help.Click
        System.Diagnostics.Process.Start(CommonModules.cHelpFileName)
    End Sub

    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

    Private Sub Btn_Config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Config.Click
        ' The button's Tag names the plugin, which is run with all three credentials.
        CallPlugin(Me, CType(sender, Button).Tag, "Run", Me.m_LoginUser, Me.m_LoginPass, Me.m_ConfigPass)
    End Sub

    ''' <summary>
    ''' The User plugin may rewrite the list it is given. A result of 1 means it did, and the new
    ''' name and password become this form's login. They are also exposed publicly for the code that
    ''' created the form.
    ''' </summary>
    Private Sub Btn_User_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_User.Click
        Dim para As ArrayList = New ArrayList
        Dim result As Integer
        para.Add(m_LoginUser)
        para.Add(m_LoginPass)
        para.Add(m_ConfigPass)
        result = CommonModules.m_plugins("User").Run(para)
        If result = 1 Then
            m_LoginUser = para(0)
            m_LoginPass = para(1)
            Me.NewLoginName = para(0)
            Me.NewLoginPass = para(1)
        End If
        ' The tree is rebuilt through the Shown handler so any account changes are picked up. The
        ' handler's re-entry flag also guards this call.
        frmMenu_Shown(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the list for the selected node: one account's menu entries, or those of all
    ''' accounts when the root is selected.
    ''' </summary>
    Private Sub MakeListView()
        Me.ListView1.BeginUpdate()

        ' The sorter is removed so items keep insertion order while being added. Clear also drops
        ' the columns, which is why they are recreated each time.
        Me.ListView1.ListViewItemSorter = Nothing
        Me.ListView1.Clear()

        Me.ListView1.Columns.Add("名前", 200)
        Me.ListView1.Columns.Add("オブジェクト名", 150)
        Me.ListView1.Columns.Add("タイプ", 70)
        Me.ListView1.Columns.Add("お知らせ", 500)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True

        ' The view mode follows whichever toolbar display button is checked. If several were
        ' checked, the last test here would win.
        If Me.ToolSt_Btn_IconDisplay.Checked Then Me.ListView1.View = View.LargeIcon
        If Me.ToolSt_Btn_DetailsDisplay.Checked Then Me.ListView1.View = View.Details
        If Me.ToolSt_Btn_ListDisplay.Checked Then Me.ListView1.View = View.List

        If Not Me.TreeView1.SelectedNode.Parent Is Nothing Then
            ' 親ノードが取得できた時は、カレントノード以下全てを表示する
            For Each pEle As XElement In CType(Me.TreeView1.SelectedNode.Tag, XDocument).Element("user").Elements("menu")
                System.Windows.Forms.Application.DoEvents()
                AddList(pEle)
            Next

        Else
            ' ノードが取得できなかった時は、すべての子ノードの格納しているオブジェクトを表示する
            For Each Tn As TreeNode In Me.TreeView1.Nodes(0).Nodes
                For Each pEle As XElement In CType(Tn.Tag, XDocument).Element("user").Elements("menu")
                    System.Windows.Forms.Application.DoEvents()
                    AddList(pEle)
                Next
            Next
        End If

        Me.ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Adds one menu element to the list if it passes the search and type filters. ROOT and FOLDER
    ''' entries are never listed.
    ''' </summary>
    Private Sub AddList(ByVal pEle As XElement)
        Dim pType As String
        Dim pName As String
        Dim pObjectName As String
        Dim pInfo As String
        Dim pKeyword As String

        pType = pEle.Element("type").Value
        pObjectName = pEle.Element("object").Value
        pName = pEle.Element("name").Value
        pInfo = pEle.Element("info").Value
        ' The keyword applies only while the Search button is checked. For example, with "emp" an
        ' item is kept if its object name, name or info contains "emp" in any letter case.
        pKeyword = Me.ToolSt_Txt_Search.Text

        If pType = "ROOT" Then
            ' do nothing
        ElseIf pType = "FOLDER" Then
            ' do nothing
        ElseIf pKeyword <> "" AndAlso Me.ToolSt_Btn_Search.Checked _
                AndAlso pObjectName.IndexOf(pKeyword, System.StringComparison.CurrentCultureIgnoreCase) < 0 _
                AndAlso pName.IndexOf(pKeyword, System.StringComparison.CurrentCultureIgnoreCase) < 0 _
                AndAlso pInfo.IndexOf(pKeyword, System.StringComparison.CurrentCultureIgnoreCase) < 0 Then
            ' do nothing
        ElseIf (pType = "TABLE" AndAlso (isFilterAllOff() OrElse Me.ToolSt_Btn_TableFilter.Checked)) _
                OrElse (pType = "VIEW" AndAlso (isFilterAllOff() OrElse Me.ToolSt_Btn_QueryFilter.Checked)) _
                OrElse (pType = "SYNONYM" AndAlso (isFilterAllOff() OrElse Me.ToolSt_Btn_SynonymFilter.Checked)) _
                OrElse (pType = "SCRIPT" AndAlso (isFilterAllOff() OrElse Me.ToolSt_Btn_ScriptFilter.Checked)) Then
            ' Items are keyed by object name, so duplicates are skipped. The image index is the
            ' numeric type, and the type column shows typeN2K of that number.
            If Not Me.ListView1.Items.ContainsKey(pObjectName) Then
                With Me.ListView1.Items.Add(pObjectName, pName, CommonModules.typeS2N(pType))
                    .SubItems.Add(pObjectName)
                    .SubItems.Add(CommonModules.typeN2K(CommonModules.typeS2N(pType)))
                    .SubItems.Add(pInfo)
                End With
            End If
        Else
            ' do nothing
        End If

    End Sub

    ''' <summary>
    ''' When no type filter button is checked, all four types are shown. When, say, only Table is
    ''' checked, VIEW, SYNONYM and SCRIPT items are dropped.
    ''' </summary>
    Private Function isFilterAllOff() As Boolean
        If Me.ToolSt_Btn_TableFilter.Checked _
                OrElse Me.ToolSt_Btn_QueryFilter.Checked _
                OrElse Me.ToolSt_Btn_SynonymFilter.Checked _
                OrElse Me.ToolSt_Btn_ScriptFilter.Checked Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Makes the three display buttons act as a group: all are unchecked, the view is set from the
    ''' sender, and only the sender is checked again.
    ''' </summary>
    Private Sub ToolSt_Btn_xDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles ToolSt_Btn_IconDisplay.Click, ToolSt_Btn_ListDisplay.Click, ToolSt_Btn_DetailsDisplay.Click
        Me.ToolSt_Btn_IconDisplay.Checked = False
        Me.ToolSt_Btn_ListDisplay.Checked = False
        Me.ToolSt_Btn_DetailsDisplay.Checked = False
        If sender Is ToolSt_Btn_IconDisplay Then Me.ListView1.View = View.LargeIcon
        If sender Is ToolSt_Btn_ListDisplay Then Me.ListView1.View = View.List
        If sender Is ToolSt_Btn_DetailsDisplay Then Me.ListView1.View = View.Details
        CType(sender, ToolStripButton).Checked = True
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        ' DragOver changes the selected node while a drag is in progress. A non-empty press point
        ' marks that case, so the list is not rebuilt for every hovered node.
        If Me.m_MouseDownPoint = Point.Empty Then
            ' 通常のノード選択
            Me.m_pw.ShowMessage(ProgressWindow.LockType.None)
            Call MakeListView()
            Me.m_pw.HideMessage()
        Else
            ' drag&drop　によるノード選択は、処理しない
        End If

    End Sub

    Private Sub ToolSt_Btn_TableFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles ToolSt_Btn_TableFilter.Click, ToolSt_Btn_QueryFilter.Click, ToolSt_Btn_SynonymFilter.Click, ToolSt_Btn_Search.Click, ToolSt_Btn_ScriptFilter.Click

        Me.m_pw.ShowMessage(ProgressWindow.LockType.None)
        Call MakeListView()
        Me.m_pw.HideMessage()
    End Sub

    ''' <summary>
    ''' Enter turns Search on whatever its state was and rebuilds the list. Any other key returns at
    ''' once.
    ''' </summary>
    Private Sub ToolSt_Txt_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolSt_Txt_Search.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ToolSt_Btn_Search.Checked = False
            Me.ToolSt_Btn_Search.Checked = True
        Else
            Exit Sub
        End If

        Me.m_pw.ShowMessage(ProgressWindow.LockType.None)
        Call MakeListView()
        Me.m_pw.HideMessage()

        ' The text is selected so the next typed keyword replaces it.
        Me.ToolSt_Txt_Search.SelectAll()
    End Sub

    ''' <summary>
    ''' Select All and its context item select every list item, and All Release clears the
    ''' selection.
    ''' </summary>
    Private Sub ToolSt_Btn_AllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_AllSelect.Click, ToolSt_Btn_AllRelease.Click, ci_SelectAll.Click
        Dim flg As Boolean
        If (sender Is Me.ToolSt_Btn_AllSelect OrElse sender Is Me.ci_SelectAll) Then
            flg = True
        Else
            flg = False
        End If
        For Each it As ListViewItem In Me.ListView1.Items
            it.Selected = flg
        Next
    End Sub

    Private Sub ToolSt_Btn_ItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemEdit.Click, ci_Edit.Click
        ' Editing applies to exactly one selected item. Label editing is turned on only for this
        ' edit, and AfterLabelEdit turns it off again.
        If Me.ListView1.SelectedItems.Count <> 1 Then Return
        Me.ListView1.LabelEdit = True
        Me.ListView1.SelectedItems(0).BeginEdit()
    End Sub

    Private Sub ListView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView1.AfterLabelEdit

        Me.ListView1.LabelEdit = False

        ' A Nothing label means the edit produced no new text, so nothing is saved.
        If e.Label Is Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If

        Me.m_pw.ShowMessage(ProgressWindow.LockType.None)

        ' The new name goes to every menu element with a matching object name, and each changed
        ' account is saved to its file.
        If Not Me.TreeView1.SelectedNode.Parent Is Nothing Then
            'ノードが選択されている時は、カレントノード以下全てを表示する
            For Each pEle As XElement In CType(Me.TreeView1.SelectedNode.Tag, XDocument).Element("user").Elements("menu")
                System.Windows.Forms.Application.DoEvents()
                ' The match uses the object-name column of the selected item, so every menu
                ' element for that object gets the new name, not just the displayed one.
                If pEle.Element("object").Value = Me.ListView1.SelectedItems(0).SubItems(1).Text Then
                    pEle.Element("name").Value = e.Label
                End If
            Next
            ' The document is saved to the file named from its login account.
            Call EncodeUsrFile(CType(Me.TreeView1.SelectedNode.Tag, XDocument), GetUserFileName(GetLoginInfo(Me.TreeView1.SelectedNode.Tag, "account")), "")

        Else
            ' ノードが選択されていない時は、すべて表示する
            For Each Tn As TreeNode In Me.TreeView1.Nodes(0).Nodes
                For Each pEle As XElement In CType(Tn.Tag, XDocument).Element("user").Elements("menu")
                    System.Windows.Forms.Application.DoEvents()
                    If pEle.Element("object").Value = Me.ListView1.SelectedItems(0).SubItems(1).Text Then
                        pEle.Element("name").Value = e.Label
                    End If
                Next
                ' Each account's document is saved, whether or not it contained the object.
                Call EncodeUsrFile(CType(Tn.Tag, XDocument), GetUserFileName(GetLoginInfo(Tn.Tag, "account")), "")
            Next

        End If

        Me.m_pw.HideMessage()

    End Sub
    ''' <summary>
    ''' Copy clones the selected items into the clipboard and remembers the source node. The
    ''' original items are left as they are.
    ''' </summary>
    Private Sub ToolSt_Btn_ItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemCopy.Click, ci_Copy.Click
        m_fakeClipBoard.Clear()
        For Each it As ListViewItem In Me.ListView1.SelectedItems
            m_fakeClipBoard.Items.Add(CType(it.Clone, ListViewItem)).Selected = True
        Next
        m_fakeClipStatus = 1
        m_fakeClipSource = Me.TreeView1.SelectedNode
        Me.ToolSt_Btn_ItemPaste.Enabled = True
    End Sub

    Private Sub ToolSt_Btn_ItemCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemCut.Click, ci_Cut.Click
        m_fakeClipBoard.Clear()
        For Each it As ListViewItem In Me.ListView1.SelectedItems
            m_fakeClipBoard.Items.Add(CType(it.Clone, ListViewItem)).Selected = True
            ' Cut items switch to their derived icon as a visual mark. The check stops an item
            ' that is already marked from being shifted twice.
            If it.ImageIndex < m_UsuiOffset Then it.ImageIndex += m_UsuiOffset
        Next
        m_fakeClipStatus = 2
        m_fakeClipSource = Me.TreeView1.SelectedNode
        Me.ToolSt_Btn_ItemPaste.Enabled = True
    End Sub

    ''' <summary>
    ''' Pastes clipboard items into the selected account, or into every account when the root is
    ''' selected, saves each changed document, then rebuilds the list.
    ''' </summary>
    Private Sub ToolSt_Btn_ItemPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemPaste.Click, ci_Paste.Click
        If m_fakeClipStatus = 0 Then Exit Sub

        ' Cutting and pasting onto the same node would remove what was just added, so the
        ' clipboard is only cleared.
        If m_fakeClipStatus = 2 And m_fakeClipSource.Equals(Me.TreeView1.SelectedNode) Then
            ClearFakeClipBoard()
            Exit Sub
        Else
            If Not Me.TreeView1.SelectedNode.Parent Is Nothing Then
                Call ItemCopyToUsr(Me.TreeView1.SelectedNode, m_fakeClipBoard)
                Call EncodeUsrFile(CType(Me.TreeView1.SelectedNode.Tag, XDocument), GetUserFileName(GetLoginInfo(TreeView1.SelectedNode.Tag, "account")), "")
                ' For a cut, the source is removed and saved after the copy, and the clipboard
                ' is cleared. A cut from the root is removed from every other account. A copy
                ' stays on the clipboard and can be pasted again.
                If m_fakeClipStatus = 2 AndAlso m_fakeClipSource.Parent Is Nothing Then
                    ' The target account keeps its new copy, and every other account loses the cut
                    ' objects.
                    For Each Tn As TreeNode In Me.TreeView1.Nodes(0).Nodes
                        If Tn IsNot Me.TreeView1.SelectedNode Then
                            Call DeleteFromUsr(Tn, m_fakeClipBoard)
                            Call EncodeUsrFile(CType(Tn.Tag, XDocument), GetUserFileName(GetLoginInfo(Tn.Tag, "account")), "")
                        End If
                    Next
                    Call ClearFakeClipBoard()
                ElseIf m_fakeClipStatus = 2 Then
                    Call DeleteFromUsr(m_fakeClipSource, m_fakeClipBoard)
                    Call EncodeUsrFile(CType(m_fakeClipSource.Tag, XDocument), GetUserFileName(GetLoginInfo(m_fakeClipSource.Tag, "account")), "")
                    Call ClearFakeClipBoard()
                End If
            Else
                ' Pasting on the root copies into every account, then removes cut items from their
                ' source node.
                For Each Tn As TreeNode In Me.TreeView1.Nodes(0).Nodes
                    Call ItemCopyToUsr(Tn, m_fakeClipBoard)
                    Call EncodeUsrFile(CType(Tn.Tag, XDocument), GetUserFileName(GetLoginInfo(Tn.Tag, "account")), "")
                Next
                If m_fakeClipStatus = 2 Then
                    Call DeleteFromUsr(m_fakeClipSource, m_fakeClipBoard)
                    Call EncodeUsrFile(CType(m_fakeClipSource.Tag, XDocument), GetUserFileName(GetLoginInfo(m_fakeClipSource.Tag, "account")), "")
                    Call ClearFakeClipBoard()
                End If

            End If


        End If
        ' Calls the selection handler directly so the list shows the saved changes.
        Call TreeView1_AfterSelect(Me.TreeView1, New TreeViewEventArgs(Me.TreeView1.SelectedNode))
    End Sub

    ''' <summary>
    ''' Appends list items to a node's document as new menu elements under parent id 1. It skips
    ''' unselected items by default and skips objects already listed at that level.
    ''' </summary>
    Private Sub ItemCopyToUsr(ByVal pNode As TreeNode, ByVal pListView As ListView, Optional ByVal isSelectedOnly As Boolean = True)
        Dim maxID As Integer = -1
        Dim newID As Integer
        Dim hs As New Hashtable

        For Each pEle As XElement In CType(pNode.Tag, XDocument).Element("user").Elements("menu")
            Dim pID As Integer = pEle.Element("id").Value
            Dim pParentID As String
            Dim pObject As String
            Dim pType As String = pEle.Element("type").Value

            pObject = pEle.Element("object").Value
            pParentID = pEle.Element("parent_id").Value

            ' Only TABLE, VIEW and SYNONYM entries whose parent_id is "1" are recorded, so only
            ' those object names block an incoming item.
            If pType = "TABLE" OrElse pType = "VIEW" OrElse pType = "SYNONYM" Then
                If hs.ContainsKey(pObject) Then
                    ' do nothing
                ElseIf pParentID = "1" Then
                    hs.Add(pObject, pID)
                Else
                    ' do nothing
                End If
            End If
            If maxID < pID Then maxID = pID
        Next

        ' New ids continue after the highest existing id. With ids 1, 3 and 7, added items get 8,
        ' 9 and so on; an empty document starts at 0.
        newID = maxID + 1

        For Each it As ListViewItem In pListView.Items
            If isSelectedOnly AndAlso Not it.Selected Then
                ' do nothing
            ElseIf hs.ContainsKey(it.SubItems(1).Text) Then
                ' do nothing
            Else
                CType(pNode.Tag, XDocument).Element("user").Add(
                        New XElement("menu",
                                New XElement("id", newID),
                                New XElement("parent_id", "1"),
                                New XElement("name", it.SubItems(0).Text),
                                New XElement("object", it.SubItems(1).Text),
                                New XElement("type", CommonModules.typeN2S(CommonModules.typeS2N(it.SubItems(2).Text))),
                                New XElement("info", it.SubItems(3).Text)
                        )
                )
                newID += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes from a node's document every menu element whose object matches a list item's
    ''' object-name column.
    ''' </summary>
    Private Sub DeleteFromUsr(ByVal pNode As TreeNode, ByVal pListView As ListView, Optional ByVal isSelectedOnly As Boolean = True)
        Dim isNext As Boolean
        Dim pObject As String

        For ix As Integer = 0 To pListView.Items.Count - 1
            If isSelectedOnly AndAlso Not pListView.Items(ix).Selected Then Continue For
            isNext = False
            ' After each removal the scan restarts. The element sequence is read lazily, and
            ' removing from it mid-walk would disturb the enumeration. The loop ends when a full
            ' pass finds no match.
            Do
                isNext = False
                For Each pEle As XElement In CType(pNode.Tag, XDocument).Element("user").Elements("menu")
                    pObject = pEle.Element("object").Value
                    If pObject = pListView.Items(ix).SubItems(1).Text Then
                        isNext = True
                        pEle.Remove()
                        Exit For
                    End If
                Next
            Loop Until Not isNext

        Next
    End Sub
    ''' <summary>
    ''' Empties the clipboard, returns cut icons to their originals by subtracting the offset, and
    ''' disables Paste.
    ''' </summary>
    Private Sub ClearFakeClipBoard()
        Me.m_fakeClipBoard.Clear()
        Me.m_fakeClipStatus = 0
        Me.m_fakeClipSource = Nothing
        For Each it As ListViewItem In Me.ListView1.Items
            If it.ImageIndex >= m_UsuiOffset Then
                it.ImageIndex -= m_UsuiOffset
            End If
        Next
        Me.ToolSt_Btn_ItemPaste.Enabled = False
    End Sub

    Private Sub ToolSt_Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_Delete.Click, ci_Delete.Click

        ' Nothing is deleted unless the user answers Yes.
        If AskMsg(My.Resources.AskDelete) <> MsgBoxResult.Yes Then Exit Sub

        If Not Me.TreeView1.SelectedNode.Parent Is Nothing Then
            'ノードが選択されている時は、カレントノードから削除する
            Call DeleteFromUsr(Me.TreeView1.SelectedNode, Me.ListView1, True)
            ' Only selected list items are removed from the account's document, which is then
            ' saved.
            Call EncodeUsrFile(CType(Me.TreeView1.SelectedNode.Tag, XDocument), GetUserFileName(GetLoginInfo(Me.TreeView1.SelectedNode.Tag, "account")))
        Else
            ' ノードが選択されていない時は、すべてのノードから削除する
            For Each Tn As TreeNode In TreeView.Nodes(0).Nodes
                Call DeleteFromUsr(Tn, Me.ListView1, True)
                Call EncodeUsrFile(CType(Tn.Tag, XDocument), GetUserFileName(GetLoginInfo(Tn.Tag, "account")))
            Next
        End If

        ' The list is rebuilt so deleted items disappear.
        Call TreeView1_AfterSelect(Me.TreeView1, New TreeViewEventArgs(Me.TreeView1.SelectedNode))
    End Sub

    '' ListView から TreeView へのドラッグアンドドロップ
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        ' Only a left-button press can start a drag. Any other button clears the press point.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.m_MouseDownPoint = e.Location
        Else
            Me.m_MouseDownPoint = Point.Empty
        End If
    End Sub
    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove
        If Me.m_MouseDownPoint <> Point.Empty Then
            ' A drag starts once the mouse leaves a DragSize box centred on the press point. For
            ' example, a press at (100,50) with a 4×4 size gives a box from (98,48); moving to x
            ' 103 leaves it.
            Dim r As New Rectangle(
                        CInt(Me.m_MouseDownPoint.X - (SystemInformation.DragSize.Width / 2)),
                        CInt(Me.m_MouseDownPoint.Y - (SystemInformation.DragSize.Height / 2)),
                        SystemInformation.DragSize.Width,
                        SystemInformation.DragSize.Height
                )
            If Not r.Contains(e.X, e.Y) Then
                ' DoDragDrop returns only after the drop or cancel, so clearing the point
                ' afterwards restores normal selection handling.
                Me.ListView1.DoDragDrop(Me.ListView1.SelectedItems, DragDropEffects.All)
                Me.m_MouseDownPoint = Point.Empty
            End If
        End If
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        Me.m_MouseDownPoint = Point.Empty
    End Sub

    Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        Dim tv As TreeView = CType(sender, TreeView)
        Dim pt As Point = New Point(e.X, e.Y)
        ' Screen coordinates from the event are converted to tree coordinates to find the node
        ' under the cursor.
        Dim Node As TreeNode = tv.GetNodeAt(tv.PointToClient(pt))

        e.Effect = DragDropEffects.None
        If Node Is Nothing Then
            ' do nothing
        Else
            e.Effect = DragDropEffects.Copy
            ' The hovered node becomes the selection. DragDrop later saves through SelectedNode,
            ' so it matches the drop target.
            TreeView1.SelectedNode = Node
        End If
    End Sub

    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Dim tv As TreeView = CType(sender, TreeView)
        Dim pt As Point = New Point(e.X, e.Y)
        Dim Node As TreeNode = tv.GetNodeAt(tv.PointToClient(pt))

        ' The press point is cleared first, so the explicit AfterSelect call below rebuilds the
        ' list.
        m_MouseDownPoint = Point.Empty

        If Node Is Nothing Then
            ' do nothing
        Else
            If Not Node.Parent Is Nothing Then
                ' The selected list items are copied into the drop account. Dropping on the root
                ' copies them into every account.
                Call ItemCopyToUsr(Node, Me.ListView1)
                Call EncodeUsrFile(CType(Me.TreeView1.SelectedNode.Tag, XDocument), GetUserFileName(GetLoginInfo(Me.TreeView1.SelectedNode.Tag, "account")), "")
            Else
                For Each Tn As TreeNode In Me.TreeView1.Nodes(0).Nodes
                    Call ItemCopyToUsr(Tn, Me.ListView1)
                    Call EncodeUsrFile(CType(Tn.Tag, XDocument), GetUserFileName(GetLoginInfo(Tn.Tag, "account")), "")
                Next
            End If

            Call TreeView1_AfterSelect(Me.TreeView1, New TreeViewEventArgs(Me.TreeView1.SelectedNode))
        End If
    End Sub

    Private Sub TreeView1_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles TreeView1.QueryContinueDrag, ListView1.QueryContinueDrag
        ' Escape, or a set &H2 bit in KeyState, cancels the drag.
        If (e.EscapePressed = True) Or (e.KeyState And &H2) <> &H0 Then
            e.Action = DragAction.Cancel
        End If
    End Sub

    ''' <summary>
    ''' データベースの追加と削除
    ''' </summary>
    Private Sub AddRemoveOne(ByVal n As TreeNode, ByVal f As frmAddRemove)
        ' Applies the add/remove dialog's marks to one account: state 2 is skipped, 1 adds and 0
        ' removes. The document is then stored back on the node and saved.
        Dim xd As XDocument = n.Tag
        Dim pObject As String
        Dim pInfo As String

        Dim pTypeN As Integer

        For Each li As ListViewItem In f.ListViewX.Items
            pObject = li.SubItems(0).Text
            pTypeN = CommonModules.typeS2N(li.SubItems(1).Text)
            ' The dialog's list uses column 0 for the object, column 1 for the type and column 5
            ' for the text that becomes the new element's name.
            pInfo = li.SubItems(5).Text

            If li.StateImageIndex = 2 Then
                ' 移行中は処理しない

            ElseIf li.StateImageIndex = 1 Then
                ' 追加
                Dim bFound As Boolean = False
                Dim MaxID As Integer = -1
                For Each pEle As XElement In xd.Element("user").Elements("menu")
                    Dim pID As Integer
                    Dim pParentID As Integer
                    Dim eName As String
                    Dim eObject As String
                    Dim eTypeS As String
                    Dim eInfo As String

                    pID = CInt(pEle.Element("id").Value)
                    pParentID = CInt(pEle.Element("parent_id").Value)
                    eName = pEle.Element("name").Value
                    eObject = pEle.Element("object").Value
                    eTypeS = CommonModules.typeS2N(pEle.Element("type").Value)
                    eInfo = pEle.Element("info").Value
                    If MaxID < pID Then MaxID = pID
                    ' ダブリ処理
                    If eObject = pObject Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    MaxID += 1
                    xd.Element("user").Add(
                            New XElement("menu",
                                    New XElement("id", MaxID),
                                    New XElement("parent_id", "1"),
                                    New XElement("name", pInfo),
                                    New XElement("object", pObject),
                                    New XElement("type", CommonModules.typeN2S(pTypeN)),
                                    New XElement("info", "")
                            )
                    )
                End If

            ElseIf li.StateImageIndex = 0 Then
                ' 削除
                Dim dList As New ArrayList
                Dim pID As Integer
                Dim pParentID As Integer
                Dim eName As String
                Dim eObject As String
                Dim eTypeS As String
                Dim eInfo As String

                For Each pEle As XElement In xd.Element("user").Elements("menu")

                    pID = CInt(pEle.Element("id").Value)
                    pParentID = CInt(pEle.Element("parent_id").Value)
                    eName = pEle.Element("name").Value
                    eObject = pEle.Element("object").Value
                    eTypeS = CommonModules.typeS2N(pEle.Element("type").Value)
                    eInfo = pEle.Element("info").Value

                    ' 削除処理
                    If eObject = pObject Then
                        ' Matches are collected first and removed after the scan, so the sequence
                        ' is not changed while it is being enumerated.
                        dList.Add(pEle)
                    End If
                Next

                For Each xe As XElement In dList
                    xe.Remove()
                Next

            End If
        Next

        n.Tag = xd
        Call EncodeUsrFile(xd, GetUserFileName(GetLoginInfo(xd, "account")), "")

    End Sub

    Private Sub ToolSt_Btn_AddOrRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_AddOrRemove.Click
        Dim AddRemoveForm As New frmAddRemove(m_LoginUser, m_LoginPass, m_ConfigPass, Me)
        ' Changes are applied only when the dialog closes with OK.
        Dim result As System.Windows.Forms.DialogResult = AddRemoveForm.ShowDialog(Me)

        If result = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            Me.m_pw.ShowMessage(ProgressWindow.LockType.None)

            ' With an account selected only that account is changed. With the root selected every
            ' account is changed.
            If Not Me.TreeView1.SelectedNode.Parent Is Nothing Then
                ' ノードが選択されている場合
                Call AddRemoveOne(Me.TreeView1.SelectedNode, AddRemoveForm)
            Else
                ' ノードが選択されていない場合
                For Each Tn As TreeNode In Me.TreeView1.Nodes(0).Nodes
                    Call AddRemoveOne(Tn, AddRemoveForm)
                Next

            End If

            'データの更新
            Call RefreshTree()
            Me.m_pw.HideMessage()
        End If

    End Sub

    ''' <summary>
    ''' オブジェクトの編集と反映
    ''' </summary>
    Private Sub ToolSt_Btn_EditAndAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_EditAndAccept.Click
        Dim f As New frmEditAccept(m_LoginUser, m_LoginPass, m_ConfigPass, Me)
        Dim result As System.Windows.Forms.DialogResult = f.ShowDialog(Me)

        If result = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            Me.m_pw.ShowMessage(ProgressWindow.LockType.None)

            For Each Tn As TreeNode In f.TreeView1.Nodes(0).Nodes
                ' Only accounts marked with state 1 in the dialog's tree are updated. Name and
                ' info come from the dialog list's columns 0 and 3, matched by object-name key.
                If Tn.StateImageIndex = 1 Then
                    Dim xd As XDocument = Tn.Tag
                    For Each pEle As XElement In xd.Element("user").Elements("menu")
                        Dim pObject As String = pEle.Element("object").Value
                        Dim pName As String
                        Dim pInfo As String
                        If f.ListView1.Items.ContainsKey(pObject) Then
                            pName = f.ListView1.Items(pObject).SubItems(0).Text
                            pInfo = f.ListView1.Items(pObject).SubItems(3).Text
                            pEle.Element("name").Value = pName
                            pEle.Element("info").Value = pInfo
                        End If
                    Next

                    ' The edited document replaces the Tag of this form's node with the same
                    ' account key and is saved.
                    Dim tn2 As TreeNode = Me.TreeView1.Nodes(0).Nodes(GetLoginInfo(xd, "account"))
                    tn2.Tag = xd
                    Call EncodeUsrFile(xd, CommonModules.GetUserFileName(GetLoginInfo(xd, "account")), "")
                Else
                    ' scip 
                End If
            Next

            'データの更新
            Call RefreshTree()
            Me.m_pw.HideMessage()
        End If

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' The comparer is kept between clicks. MakeListView clears the list's sorter, so a new
        ' comparer is made after each rebuild; otherwise the column is updated and the list
        ' re-sorted.
        Static lvwColumnSorter As ListViewItemComparer = Nothing
        Dim lv As ListView = CType(sender, ListView)

        If lv.ListViewItemSorter Is Nothing Then
            lvwColumnSorter = New dbr_Common.ListViewItemComparer(lv)
            lv.ListViewItemSorter = lvwColumnSorter
        End If

        lvwColumnSorter.Col = e.Column
        lv.Sort()

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts shared by tree and list. Plain Escape, Delete and F2 clear the clipboard,
    ''' delete and rename. Ctrl with A, X, C or V selects all, cuts, copies or pastes by calling the
    ''' button handlers.
    ''' </summary>
    Private Sub TreeOrList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown, ListView1.KeyDown
        If e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Return
                    ' do nothing

                Case Keys.Escape
                    Call ClearFakeClipBoard()
                    e.Handled = True

                Case Keys.Delete
                    Call ToolSt_Btn_Delete_Click(Me.ToolSt_Btn_Delete, Nothing)
                    e.Handled = True

                Case Keys.F2
                    Call ToolSt_Btn_ItemEdit_Click(Me.ToolSt_Btn_ItemEdit, Nothing)
                    e.Handled = True

                Case Else
                    ' do nothing

            End Select
        End If
        If e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    Call ToolSt_Btn_AllSelect_Click(Me.ToolSt_Btn_AllSelect, Nothing)
                    e.Handled = True

                Case Keys.X
                    Call ToolSt_Btn_ItemCut_Click(Me.ToolSt_Btn_ItemCut, Nothing)
                    e.Handled = True

                Case Keys.C
                    Call ToolSt_Btn_ItemCopy_Click(Me.ToolSt_Btn_ItemCopy, Nothing)
                    e.Handled = True

                Case Keys.V
                    Call ToolSt_Btn_ItemPaste_Click(Me.ToolSt_Btn_ItemPaste, Nothing)
                    e.Handled = True

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Every character keypress in the tree is marked handled, so typed characters do nothing there
    ''' beyond the KeyDown shortcuts.
    ''' </summary>
    Private Sub KeyPress_HandledAll(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TreeView1.KeyPress
        e.Handled = True
    End Sub
    Private Sub KeyPress_HandledSome(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolSt_Txt_Search.KeyPress
        ' Enter and Escape characters are kept from the search box. Enter has already run the
        ' search in KeyDown.
        If (e.KeyChar = ChrW(Keys.Return)) OrElse (e.KeyChar = ChrW(Keys.Escape)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Btn_Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Menu.Click

    End Sub
End Class
