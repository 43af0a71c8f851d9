' A form for reviewing and editing the menu entries kept in decoded user files, both the logged-in
' user's and those of every account in that user's PassList. On Load it builds the image lists and
' switches the tree to owner drawing, then RefreshTree loads each user file into a node's Tag.
' Selecting a node raises AfterSelect, which rebuilds the list through MakeListView and AddList,
' filtered by type and search text. Checkbox states live in StateImageIndex: DrawNode paints them
' and MouseDown changes them, and both must agree on the same pixel layout. Accept closes with
' DialogResult OK after a confirmation prompt.
Imports dbr_Common
Imports dbr_Common.ProgressWindow
Imports dbr_Common.DbrIni
Imports dbr_Common.CommonModules

Public Class frmEditAccept
    Implements plugin.IPluginHost
    ''' <summary>
    ''' Backing fields for the IPluginHost properties; this form's own methods never assign them,
    ''' only the property setters do.
    ''' </summary>
    Private _dt As System.Data.DataTable
    Private _lv As System.Windows.Forms.ListView
    Private _ss As System.Windows.Forms.StatusStrip
    Private _ts As System.Windows.Forms.ToolStrip
    Private _tv As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Used both as the key for finding the user file and as the tree key of the logged-in user's
    ''' node.
    ''' </summary>
    Private m_LoginUser As String
    Private m_LoginPass As String
    Private m_ConfigPass As String
    ''' <summary>
    ''' Supplies the shared settings document m_usr, the menu tree whose selection sets the initial
    ''' check states, and the window bounds copied on Load.
    ''' </summary>
    Private m_Parent As frmMenu
    ''' <summary>
    ''' Count of base images; the faded copies start at this index in both image lists.
    ''' </summary>
    Private m_UsuiOffset As Integer
    Private m_progress As ProgressWindow

    Public Property DataTable As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return _dt
        End Get
        Set(ByVal value As System.Data.DataTable)
            _dt = value
        End Set
    End Property

    Public Property ListView As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return _lv
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)
            _lv = value
        End Set
    End Property

    ''' <summary>メインフォーム</summary>
    Public ReadOnly Property MainForm As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            ' The host's main form is this dialog itself, not the parent menu.
            Return Me
        End Get
    End Property

    Public Property StatusStrip As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return _ss
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)
            _ss = value
        End Set
    End Property

    Public Property ToolStrip As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return _ts
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)
            _ts = value
        End Set
    End Property

    Public Property TreeView As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return _tv
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)
            _tv = value
        End Set
    End Property

    Public Sub New(ByVal LogonUser As String, ByVal LogonPass As String, ByVal ConfigPass As String, ByVal Parent As frmMenu)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_LoginUser = LogonUser
        m_LoginPass = LogonPass
        m_ConfigPass = ConfigPass
        m_Parent = Parent
        ' One progress window is shared by Load and MakeListView, so each ShowMessage must be
        ' matched by a HideMessage.
        m_progress = New ProgressWindow(Me)

    End Sub

    Private Sub frmEditAccept_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()
        Me.Hide()
        m_progress.ShowMessage(LockType.useSetRedraw)

        ' Layout is restored from m_Parent.m_usr under this form's Name, and FormClosing saves it
        ' back under the same key.
        LoadToolStripFloatingToolbarPosition(m_Parent.m_usr, ToolStripContainer1.TopToolStripPanel, Me.Name)
        LoadListViewView(m_Parent.m_usr, tsf_View, Me.Name)

        ' This must come before RefreshTree, because it clears the tree and installs the image
        ' lists and the DrawNode handler that the nodes need.
        SetupImageList()
        SetConfigColor()

        ' The form opens over the menu window with the same size, position and window state.
        Me.Size = m_Parent.RestoreBounds.Size
        Me.Location = m_Parent.RestoreBounds.Location
        Me.WindowState = m_Parent.WindowState

        ' RefreshTree sets SelectedNode, which raises AfterSelect, so the first list is built and
        ' the progress message hidden from inside this call.
        RefreshTree()
        TreeView1.Nodes(0).ExpandAll()
        TreeView1.Nodes(0).EnsureVisible()
    End Sub

    Public Sub SetConfigColor()

        Dim ini As New DbrIni

        Me.BackColor = ini.form.backgroundcolor
        ToolStripContainer1.TopToolStripPanel.BackColor = ini.form.backgroundcolor

    End Sub
    Private Sub SetupImageList()
        Dim ImageList16x16 As New ImageList
        Dim ImageList32x32 As New ImageList

        Dim ImageName As String()

        ImageList16x16.ImageSize = New Size(16, 16)
        ImageList32x32.ImageSize = New Size(32, 32)

        ' The order of these names fixes the image indexes: 0 Usergroup, 1 User, 2 Table, 3 View,
        ' 4 Synonym, 5 Script; RefreshTree and AddList depend on those indexes.
        ImageName = New String() {"Usergroup", _
                                  "User", _
                                  "Table", _
                                  "View", _
                                  "Synonym", _
                                  "Script"}

        For Each strName As String In ImageName
            ImageList16x16.Images.Add(CType(My.Resources.ResourceManager.GetObject("img_16x16_" & strName), Image))
            ImageList32x32.Images.Add(CType(My.Resources.ResourceManager.GetObject("img_32x32_" & strName), Image))
        Next

        Dim I As Integer

        m_UsuiOffset = ImageList16x16.Images.Count

        For I = 0 To m_UsuiOffset - 1
            ImageList16x16.Images.Add(makeUsuiImage(ImageList16x16.Images(I), ListView1.BackColor, 60))
            ImageList32x32.Images.Add(makeUsuiImage(ImageList32x32.Images(I), ListView1.BackColor, 60))
        Next

        ListView1.SmallImageList = ImageList16x16
        ListView1.LargeImageList = ImageList32x32

        TreeView1.Nodes.Clear()

        ' CheckBoxes is turned on, but the boxes seen on screen are the state images drawn by
        ' DrawNode; the meaning of each index comes from MouseDown.
        TreeView1.CheckBoxes = True

        TreeView1.ImageList = ImageList16x16
        TreeView1.StateImageList = TriStateCheckBoxImageList(3)

        ' With OwnerDrawAll nothing is drawn by the control itself, so DrawNode must paint the
        ' text, expand glyph, lines, check image and icon.
        TreeView1.DrawMode = TreeViewDrawMode.OwnerDrawAll

        AddHandler TreeView1.DrawNode, AddressOf DrawNode

    End Sub

    Private Function RefreshTree() As Integer
        Dim xdTree As XDocument = m_Parent.m_usr
        Dim nodeTree As TreeNode
        Dim xdchild As XDocument
        Dim nodeUser As TreeNode

        Dim xe As XElement
        Dim UserName As String
        Dim PassWord As String

        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()

        ' The login user's file is decoded with the login password; its PassList then gives the
        ' user names and passwords for the other files.
        xdTree = DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)
        TreeView1.Nodes.Add("", "ユーザー", 0, 0)

        ' Node keys are account names, so later lookups by key (such as the parent's selected
        ' account) find these nodes; each Tag holds the node's decoded document.
        TreeView1.Nodes(0).Nodes.Add(m_LoginUser, GetLoginInfo(xdTree, "name"), 1, 1).Tag = xdTree

        For Each xe In xdTree.Element("user").Element("PassList").Elements("Account")
            ' DoEvents keeps the window responsive while each user file is decoded.
            Application.DoEvents()
            UserName = xe.Element("User").Value
            PassWord = xe.Element("Pass").Value

            ' The login user already has a node, so the loop skips that account to avoid a
            ' duplicate.
            If UserName = m_LoginUser Then Continue For

            xdchild = DecodeUsrFile(GetUserFileName(UserName), PassWord)

            ' A file that decodes to Nothing gets no node and so drops out of both the tree and
            ' the combined list.
            If Not xdchild Is Nothing Then
                nodeTree = TreeView1.Nodes(0).Nodes.Add(UserName, GetLoginInfo(xdchild, "name"), 1, 1)
                nodeTree.Tag = xdchild
            End If
        Next

        ' If a user node is selected in the menu tree, only that account starts checked and the
        ' root shows state 2 (mixed); if the root is selected, every node starts checked. The
        ' account must be one of the child keys, or nodeUser is Nothing.
        If Not m_Parent.TreeView1.SelectedNode.Parent Is Nothing Then
            nodeUser = TreeView1.Nodes(0).Nodes(GetLoginInfo(m_Parent.TreeView1.SelectedNode.Tag, "account"))
            nodeUser.StateImageIndex = 1
            TreeView1.Nodes(0).StateImageIndex = 2
            TreeView1.SelectedNode = nodeUser
        Else
            TreeView1.Nodes(0).StateImageIndex = 1

            For Each tn As TreeNode In TreeView1.Nodes(0).Nodes
                tn.StateImageIndex = 1
            Next

            TreeView1.SelectedNode = TreeView1.Nodes(0)

        End If
        TreeView1.EndUpdate()

    End Function

    Private Sub frmEditAccept_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Mirror of the loads in frmEditAccept_Load; it writes into the parent's settings document
        ' under this form's Name.
        SaveToolStripFloatingToolbarPosition(m_Parent.m_usr, ToolStripContainer1.TopToolStripPanel, Me.Name)
        SaveListViewView(m_Parent.m_usr, tsf_View, Me.Name)

    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        MakeListView()

    End Sub

    Private Sub MakeListView()

        m_progress.ShowMessage(LockType.useSetRedraw)
        Me.Refresh()

        ' The sorter is removed before Clear so that adding items does not sort them, and so the
        ' next ColumnClick starts a fresh comparer.
        ListView1.ListViewItemSorter = Nothing
        ' Clear also drops the columns, so they are added again on every rebuild.
        ListView1.Clear()

        ListView1.Columns.Add("名前", 150)
        ListView1.Columns.Add("オブジェクト名", 120)
        ListView1.Columns.Add("タイプ", 50)
        ListView1.Columns.Add("お知らせ", 250)

        ListView1.BeginUpdate()

        ' The view is read back from the toolbar buttons, so a rebuild keeps the style the user
        ' picked.
        ListView1.View = GetViewStyle()

        ListView1.HideSelection = False
        ListView1.GridLines = True
        ListView1.FullRowSelect = True

        ' A user node lists only its own menus; the root lists the menus of every user node in
        ' tree order. Check states play no part in what is listed.
        If Not TreeView1.SelectedNode.Parent Is Nothing Then
            For Each xe As XElement In CType(TreeView1.SelectedNode.Tag, XDocument).Element("user").Elements("menu")
                Application.DoEvents()
                AddList(xe)
            Next
        Else
            For Each tn As TreeNode In TreeView1.Nodes(0).Nodes
                For Each xe As XElement In CType(tn.Tag, XDocument).Element("user").Elements("menu")
                    Application.DoEvents()
                    AddList(xe)
                Next
            Next
        End If

        ListView1.EndUpdate()
        m_progress.HideMessage()

    End Sub

    ''' <summary>
    ''' Adds one menu element as a list item if it passes the type filter and the search filter,
    ''' reading the name, object, type and info children, which must all exist.
    ''' </summary>
    Private Sub AddList(ByVal xe As XElement)
        Dim iconIndex As Integer
        Dim info As String

        Dim Name As String
        Dim RealName As String

        Name = xe.Element("name").Value
        RealName = xe.Element("object").Value
        iconIndex = typeS2N(xe.Element("type").Value)
        info = xe.Element("info").Value

        ' Type numbers 0 and 1 add nothing; every other type goes through the filters.
        Select Case iconIndex
            Case 0, 1
            Case Else
                ' If no filter button is checked, every type passes; otherwise only the checked
                ' types do. For example, with only Table checked, a View entry is dropped.
                If FilterAllOff() OrElse _
                    (tsb_FilterTable.Checked AndAlso iconIndex = typeN.Table) OrElse _
                    (tsb_FilterQuery.Checked AndAlso iconIndex = typeN.View) OrElse _
                    (tsb_FilterSynonym.Checked AndAlso iconIndex = typeN.Synonym) Then
                    ' Search applies only when the text is not empty and tsb_Search is checked; an
                    ' entry is kept if the text appears, ignoring case, in the name, the object
                    ' name or the info.
                    If tsx_Search.Text <> "" Then

                        Select Case tsb_Search.Checked
                            Case True
                                If Name.IndexOf(tsx_Search.Text, StringComparison.CurrentCultureIgnoreCase) < 0 AndAlso _
                                    RealName.IndexOf(tsx_Search.Text, StringComparison.CurrentCultureIgnoreCase) < 0 AndAlso _
                                    info.IndexOf(tsx_Search.Text, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                                    Exit Sub
                                End If
                        End Select
                    End If

                    ' Items are keyed by object name, so when the root lists all users an object
                    ' in several menus shows once, with the name and info of the first user in
                    ' tree order.
                    If Not ListView1.Items.ContainsKey(RealName) Then
                        With ListView1.Items.Add(RealName, Name, iconIndex)
                            .SubItems.Add(RealName)
                            .SubItems.Add(typeN2K(iconIndex))
                            .SubItems.Add(info)
                        End With
                    End If
                End If
        End Select
    End Sub

    Private Function FilterAllOff() As Boolean
        If tsb_FilterTable.Checked = True OrElse _
           tsb_FilterQuery.Checked = True OrElse _
           tsb_FilterSynonym.Checked = True Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs)
        Dim NodeRect As Rectangle
        Dim BackRect As Rectangle
        Dim EraseBrush As SolidBrush
        Dim FocusRect As Rectangle
        Dim FocusBrush As SolidBrush
        Dim FillBrush As SolidBrush
        Dim TextBrush As SolidBrush
        Dim TextRect As Rectangle
        Dim UnfocusBrush As SolidBrush
        Dim TreeFont As Font
        Dim FocusPen As Pen
        Dim UnfocusPen As Pen
        Dim ButtonRect As Rectangle
        Dim ExpandButtonRect As Rectangle
        Dim ExpandSignRect As Rectangle
        Dim ExpandMarkRect As Rectangle
        Dim g As Graphics

        Dim TextSize As SizeF

        NodeRect = e.Node.Bounds
        ' BackRect starts where the check image goes, left of both images. If both image lists are
        ' 16 pixels wide and Bounds.Left is 60, it starts at 60 - 16 - 16 - 4 = 24; the text then
        ' starts at 24 + 36 = 60.
        BackRect = New Rectangle(NodeRect.Left - e.Node.TreeView.ImageList.ImageSize.Width - _
                           e.Node.TreeView.StateImageList.ImageSize.Width - 4, _
                           e.Node.Bounds.Top, _
                           e.Node.Bounds.Width, _
                           e.Node.Bounds.Height)
        FocusBrush = New SolidBrush(Color.FromKnownColor(KnownColor.Highlight))
        TextBrush = New SolidBrush(Color.FromKnownColor(KnownColor.WindowText))
        UnfocusBrush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        FillBrush = New SolidBrush(Color.FromKnownColor(KnownColor.GrayText))
        EraseBrush = New SolidBrush(CType(sender, TreeView).BackColor)
        g = e.Graphics
        TextSize = g.MeasureString(e.Node.Text, e.Node.TreeView.Font)
        ' The offset of 2 + 34 must match GetTextRect, or clicks on the text would miss the
        ' painted text.
        TextRect = New Rectangle(BackRect.Left + 2 + 34, _
                               BackRect.Top + 2, _
                               TextSize.Width + 1, _
                               TextSize.Height + 2)

        ButtonRect = New Rectangle(BackRect.Left + 0 + 34, _
                               BackRect.Top + 0, _
                               TextSize.Width + 2, _
                               TextSize.Height + 3)
        FocusRect = New Rectangle(BackRect.Left + 0 + 34, _
                               BackRect.Top + 0, _
                               TextSize.Width + 2, _
                               TextSize.Height + 3)
        TreeFont = e.Node.TreeView.Font
        FocusPen = New Pen(Color.FromKnownColor(KnownColor.WindowText))
        UnfocusPen = New Pen(Color.FromKnownColor(KnownColor.GrayText))

        ' The glyph box sits 18 pixels left of the check image; the fallback plus or minus box is
        ' 8 by 8 inside it, with a 4 by 4 area for the cross.
        ExpandSignRect = New Rectangle(BackRect.Left - 18, _
                                       BackRect.Top, _
                                       15, 15)
        ExpandButtonRect = New Rectangle(ExpandSignRect.Left + 2, _
                                         ExpandSignRect.Top + 4, _
                                         8, 8)
        ExpandMarkRect = New Rectangle(ExpandSignRect.Left + 4, _
                                  ExpandSignRect.Top + 6, _
                                  4, 4)
        ' A selected node gets a highlight and focus rectangle while the tree has focus, a gray
        ' fill when unfocused and HideSelection is off, and a plain background otherwise.
        If e.Node.IsSelected Then
            If e.Node.TreeView.Focused Then
                e.Graphics.FillRectangle(FocusBrush, ButtonRect)
                ControlPaint.DrawFocusRectangle(e.Graphics, FocusRect)
                e.Graphics.DrawString(e.Node.Text, TreeFont, UnfocusBrush, TextRect)
            Else
                If Not e.Node.TreeView.HideSelection Then
                    e.Graphics.FillRectangle(FillBrush, ButtonRect)
                    e.Graphics.DrawString(e.Node.Text, TreeFont, TextBrush, TextRect)
                Else
                    e.Graphics.FillRectangle(EraseBrush, ButtonRect)
                    e.Graphics.DrawString(e.Node.Text, TreeFont, TextBrush, TextRect)
                End If
            End If
        Else
            e.Graphics.DrawString(e.Node.Text, TreeFont, TextBrush, TextRect)
        End If

        ' Nodes with children get an expand glyph: the visual style glyphs when both are defined,
        ' otherwise a drawn box with a minus, plus a vertical bar for collapsed.
        If e.Node.Nodes.Count Then
            If Application.RenderWithVisualStyles AndAlso _
                Windows.Forms.VisualStyles.VisualStyleRenderer.IsElementDefined(Windows.Forms.VisualStyles.VisualStyleElement.TreeView.Glyph.Opened) AndAlso _
                Windows.Forms.VisualStyles.VisualStyleRenderer.IsElementDefined(Windows.Forms.VisualStyles.VisualStyleElement.TreeView.Glyph.Closed) Then
                Dim rndr As Windows.Forms.VisualStyles.VisualStyleRenderer
                If e.Node.IsExpanded Then
                    rndr = New Windows.Forms.VisualStyles.VisualStyleRenderer(Windows.Forms.VisualStyles.VisualStyleElement.TreeView.Glyph.Opened)
                Else
                    rndr = New Windows.Forms.VisualStyles.VisualStyleRenderer(Windows.Forms.VisualStyles.VisualStyleElement.TreeView.Glyph.Closed)
                End If
                rndr.DrawBackground(e.Graphics, ExpandSignRect)
            Else
                If e.Node.IsExpanded Then
                    e.Graphics.DrawRectangle(UnfocusPen, ExpandButtonRect)
                    e.Graphics.DrawLine(FocusPen, ExpandMarkRect.Left, _
                        ExpandMarkRect.Top + 2, _
                        ExpandMarkRect.Right, _
                        ExpandMarkRect.Top + 2)
                Else
                    e.Graphics.DrawRectangle(UnfocusPen, ExpandButtonRect)
                    e.Graphics.DrawLine(FocusPen, ExpandMarkRect.Left, _
                        ExpandMarkRect.Top + 2, _
                        ExpandMarkRect.Right, _
                        ExpandMarkRect.Top + 2)
                    e.Graphics.DrawLine(FocusPen, ExpandMarkRect.Left + 2, _
                        ExpandMarkRect.Top, _
                        ExpandMarkRect.Left + 2, _
                        ExpandMarkRect.Bottom)
                End If
            End If
        Else
            ' Leaves get dotted connectors 10 pixels left of BackRect: the last sibling draws an L
            ' ending at mid-height, the others a full-height line with a branch.
            UnfocusPen.DashStyle = Drawing2D.DashStyle.Dot
            If e.Node.NextNode Is Nothing Then
                e.Graphics.DrawLine(UnfocusPen, BackRect.X - 10, _
                    BackRect.Top, _
                    BackRect.X - 10, _
                    BackRect.Top + 8)
                e.Graphics.DrawLine(UnfocusPen, BackRect.X - 10, _
                    BackRect.Top + 8, _
                    BackRect.X, _
                    BackRect.Top + 8)
            Else
                e.Graphics.DrawLine(UnfocusPen, BackRect.X - 10, _
                    BackRect.Top, _
                    BackRect.X - 10, _
                    BackRect.Bottom)
                e.Graphics.DrawLine(UnfocusPen, BackRect.X - 10, _
                    BackRect.Top + 8, _
                    BackRect.X, _
                    BackRect.Top + 8)
            End If
        End If
        ' A node with no state set is treated as index 0 and keeps that value afterwards.
        If e.Node.StateImageIndex < 0 Then e.Node.StateImageIndex = 0
        e.Graphics.DrawImage(e.Node.TreeView.StateImageList.Images(e.Node.StateImageIndex), New Point(BackRect.X, BackRect.Y))
        ' The icon is drawn 17 pixels right of the check image only when its index exists in the
        ' image list.
        If e.Node.ImageIndex < e.Node.TreeView.ImageList.Images.Count Then
            e.Graphics.DrawImage(e.Node.TreeView.ImageList.Images(e.Node.ImageIndex), New Point(BackRect.X + 1 + 16, BackRect.Y))
        End If

        ' The brushes and pens are made for this one node.
        For Each d As IDisposable In New IDisposable() {FocusBrush, TextBrush, UnfocusBrush, FillBrush, EraseBrush, FocusPen, UnfocusPen}
            d.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' A click on the text selects the node; a single click on the check area cycles its state,
    ''' with 0 and 2 going to 1 and 1 going back to 0.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown

        Dim node As TreeNode

        node = CType(sender, TreeView).GetNodeAt(e.X, e.Y)
        If node Is Nothing Then
            Exit Sub
        End If
        If GetTextRect(node).Contains(e.X, e.Y) Then
            CType(sender, TreeView).SelectedNode = node
        Else
            If getCheckBoxRect(node).Contains(e.X, e.Y) And e.Clicks = 1 Then
                ' A root click copies its new state to every child, so the whole group turns
                ' checked or unchecked together.
                If node.Parent Is Nothing Then
                    Select Case node.StateImageIndex
                        Case 0, 2
                            node.StateImageIndex = 1
                        Case 1
                            node.StateImageIndex = 0
                    End Select
                    For Each n As TreeNode In node.Nodes
                        n.StateImageIndex = node.StateImageIndex
                    Next
                    TreeView1.Refresh()
                Else

                    Select Case node.StateImageIndex
                        Case 0, 2
                            node.StateImageIndex = 1
                        Case 1
                            node.StateImageIndex = 0
                    End Select

                    ' After a child changes, the root takes the common state if all siblings
                    ' agree, otherwise 2. For example, one of three users checked gives the root
                    ' state 2.
                    Dim allSame As Boolean = True
                    For Each n As TreeNode In node.Parent.Nodes
                        If node.StateImageIndex <> n.StateImageIndex Then
                            allSame = False
                            Exit For
                        End If
                    Next

                    If allSame Then
                        node.Parent.StateImageIndex = node.StateImageIndex
                    Else
                        node.Parent.StateImageIndex = 2
                    End If

                    TreeView1.Refresh()

                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns a 16 by 16 hit area 2 pixels right of where DrawNode puts the check image; it
    ''' returns Empty for Nothing, and Empty contains no point.
    ''' </summary>
    Private Function getCheckBoxRect(ByVal n As TreeNode) As Rectangle
        Dim r As Rectangle
        Dim wcb As Integer
        Dim wni As Integer

        If n Is Nothing Then
            Return Rectangle.Empty
        End If
        r = n.Bounds
        wni = n.TreeView.ImageList.ImageSize.Width
        wcb = n.TreeView.StateImageList.ImageSize.Width
        r = New Rectangle(n.Bounds.Left - wni - wcb - 2, n.Bounds.Top, 16, 16)
        Return r
    End Function

    Private Function GetTextRect(ByVal n As TreeNode) As Rectangle
        Dim sz As SizeF
        Dim r As Rectangle
        Dim wni As Integer
        Dim wcb As Integer
        Dim wmargin As Integer

        If n Is Nothing Then
            Return Rectangle.Empty
        End If

        Using g As Graphics = n.TreeView.CreateGraphics
            sz = g.MeasureString(n.Text, n.TreeView.Font)
        End Using
        wmargin = 2
        wni = n.TreeView.ImageList.ImageSize.Width
        wcb = n.TreeView.StateImageList.ImageSize.Width
        ' Works out to BackRect.Left + 36 as in DrawNode, so this must change together with the
        ' TextRect there.
        r = New Rectangle(n.Bounds.Left - wni - wcb - 4 + 2 + 34, n.Bounds.Top + 2, sz.Width + 0, sz.Height + wmargin)

        Return r

    End Function

    Private Function GetLoginInfo(ByVal xd As XDocument, ByVal Key As String) As String

        ' Reads user/login/Key from a decoded user file; "name" gives the node text and "account"
        ' gives the node key, and each element must exist.
        Return xd.Element("user").Element("login").Element(Key).Value

    End Function

    ''' <summary>
    ''' Edits only the list item texts; the node documents that MakeListView rebuilds from are not
    ''' updated here, so a rebuild shows the stored values again.
    ''' </summary>
    Private Sub EditProperty()
        Dim fp As New frmProperty
        Dim li As ListViewItem

        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        ' With one item, both name and info can be edited and are written back when the dialog
        ' returns OK.
        If ListView1.SelectedItems.Count = 1 Then
            li = ListView1.SelectedItems(0)
            fp.Text = li.SubItems(1).Text & " のプロパティ"
            fp.txt_Name.Text = li.SubItems(0).Text
            fp.txt_Name.Enabled = True
            fp.txt_Info.Text = li.SubItems(3).Text

            If fp.ShowDialog = DialogResult.OK Then
                li.SubItems(0).Text = fp.txt_Name.Text
                li.SubItems(3).Text = fp.txt_Info.Text
            End If
        Else
            ' With several items only info can be edited; it is prefilled when all selected items
            ' share it and left blank otherwise, and OK writes the same value to every selected
            ' item, even when blank.
            fp.Text = "複数オブジェクトのプロパティ"
            fp.txt_Name.Text = "（複数オブジェクト）"
            fp.txt_Name.Enabled = False
            fp.txt_Info.Text = ListView1.SelectedItems(0).SubItems(3).Text

            For Each li In ListView1.SelectedItems
                If li.SubItems(3).Text <> fp.txt_Info.Text Then
                    fp.txt_Info.Text = ""
                    Exit For
                End If
            Next

            If fp.ShowDialog = DialogResult.OK Then
                For Each li In ListView1.SelectedItems
                    li.SubItems(3).Text = fp.txt_Info.Text
                Next
            End If

        End If
        fp.Dispose()
    End Sub


    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        EditProperty()
    End Sub

    Private Sub tsb_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Edit.Click
        EditProperty()
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        Dim lv As ListView = CType(sender, ListView)
        ' The comparer persists between clicks, but a new one is made whenever the sorter has been
        ' reset, as MakeListView does on every rebuild.
        Static colComp As ListViewItemComparer = Nothing

        If lv.ListViewItemSorter Is Nothing Then
            colComp = New ListViewItemComparer(lv)
            lv.ListViewItemSorter = colComp
        End If

        colComp.Col = e.Column

        lv.Sort()
    End Sub

    Private Sub tsb_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_SelectAll.Click, tsb_DeselectAll.Click
        ' Select All and Deselect All share this handler; the sender decides which.
        Dim f As Boolean = sender Is tsb_SelectAll

        For Each li As ListViewItem In ListView1.Items
            li.Selected = f
        Next
    End Sub

    Private Sub tsb_View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_ViewDetail.Click, tsb_ViewIcon.Click, tsb_ViewList.Click
        ' The three view buttons act as one exclusive group, which GetViewStyle relies on.
        If sender Is tsb_ViewDetail Then
            ListView1.View = View.Details
            tsb_ViewDetail.Checked = True
            tsb_ViewIcon.Checked = False
            tsb_ViewList.Checked = False
        End If
        If sender Is tsb_ViewIcon Then
            ListView1.View = View.LargeIcon
            tsb_ViewDetail.Checked = False
            tsb_ViewIcon.Checked = True
            tsb_ViewList.Checked = False
        End If
        If sender Is tsb_ViewList Then
            ListView1.View = View.List
            tsb_ViewDetail.Checked = False
            tsb_ViewIcon.Checked = False
            tsb_ViewList.Checked = True
        End If
    End Sub

    Private Function GetViewStyle() As View
        If tsb_ViewDetail.Checked Then Return View.Details
        If tsb_ViewIcon.Checked Then Return View.LargeIcon
        ' List is the fallback when neither of the other two buttons is checked.
        Return View.List
    End Function

    Private Sub tsb_FilterTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_FilterQuery.Click, tsb_FilterSynonym.Click, tsb_FilterTable.Click
        MakeListView()
    End Sub

    Private Sub tsb_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Search.Click
        MakeListView()
    End Sub

    Private Sub tsx_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tsx_Search.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Unchecking and then checking leaves the search button checked, so the text just
            ' entered is applied by the rebuild.
            tsb_Search.Checked = False
            tsb_Search.Checked = True
            MakeListView()
            tsx_Search.SelectAll()
        End If
    End Sub

    Private Sub tsb_Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Accept.Click
        ' Nothing changes unless the user answers Yes; closing then runs FormClosing, which saves
        ' the layout.
        If AskMsg(My.Resources.AskExecute) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub TreeOrList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown, ListView1.KeyDown
        If e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter opens the editor for the list selection, even when the tree has focus.
                    tsb_Edit_Click(tsb_Edit, Nothing)
            End Select
        End If
        If e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    tsb_SelectAll_Click(tsb_SelectAll, Nothing)
                    ' Handled stops the control's own handling of Ctrl+A.
                    e.Handled = True
            End Select
        End If
    End Sub
End Class
