<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHome
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHome))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.cms_Clipboard = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ci_Create = New System.Windows.Forms.ToolStripMenuItem()
        Me.ci_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ci_SelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ci_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ci_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ci_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ci_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSt_Label1 = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Lbl_Menu = New System.Windows.Forms.ToolStripLabel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ToolSt_Label2 = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Lbl_Info = New System.Windows.Forms.ToolStripLabel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.tsf_View = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Lbl_Display = New System.Windows.Forms.ToolStripLabel()
        Me.ToolSt_Btn_IconDisplay = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_ListDisplay = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_DetailsDisplay = New System.Windows.Forms.ToolStripButton()
        Me.tsf_Select = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Btn_AllSelect = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_AｌｌRelease = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.tsf_ClipBoard = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Btn_ItemCreate = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_ItemEdit = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_ItemCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_ItemCut = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_ItemPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.tsf_Search = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolSt_Txt_Search = New System.Windows.Forms.ToolStripTextBox()
        Me.Toolst_btn_Search = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.cms_Clipboard.SuspendLayout()
        Me.ToolSt_Label1.SuspendLayout()
        Me.ToolSt_Label2.SuspendLayout()
        Me.tsf_View.SuspendLayout()
        Me.tsf_Select.SuspendLayout()
        Me.tsf_ClipBoard.SuspendLayout()
        Me.tsf_Search.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(780, 454)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(780, 554)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_View)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Select)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_ClipBoard)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Search)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(780, 454)
        Me.SplitContainer1.SplitterDistance = 201
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolSt_Label1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.RichTextBox1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolSt_Label2)
        Me.SplitContainer2.Size = New System.Drawing.Size(201, 454)
        Me.SplitContainer2.SplitterDistance = 226
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.TreeView1.ContextMenuStrip = Me.cms_Clipboard
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 25)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(201, 201)
        Me.TreeView1.TabIndex = 1
        '
        'cms_Clipboard
        '
        Me.cms_Clipboard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ci_Create, Me.ci_Edit, Me.ci_SelectAll, Me.ci_Copy, Me.ci_Cut, Me.ci_Paste, Me.ci_Delete})
        Me.cms_Clipboard.Name = "ContextMenuStrip1"
        Me.cms_Clipboard.Size = New System.Drawing.Size(202, 158)
        '
        'ci_Create
        '
        Me.ci_Create.Image = CType(resources.GetObject("ci_Create.Image"), System.Drawing.Image)
        Me.ci_Create.Name = "ci_Create"
        Me.ci_Create.ShortcutKeyDisplayString = "Ctrl+N"
        Me.ci_Create.Size = New System.Drawing.Size(201, 22)
        Me.ci_Create.Text = "フォルダの新規作成"
        '
        'ci_Edit
        '
        Me.ci_Edit.Image = CType(resources.GetObject("ci_Edit.Image"), System.Drawing.Image)
        Me.ci_Edit.Name = "ci_Edit"
        Me.ci_Edit.ShortcutKeyDisplayString = "F2"
        Me.ci_Edit.Size = New System.Drawing.Size(201, 22)
        Me.ci_Edit.Text = "名前の変更"
        '
        'ci_SelectAll
        '
        Me.ci_SelectAll.Image = CType(resources.GetObject("ci_SelectAll.Image"), System.Drawing.Image)
        Me.ci_SelectAll.Name = "ci_SelectAll"
        Me.ci_SelectAll.ShortcutKeyDisplayString = "Ctrl+A"
        Me.ci_SelectAll.Size = New System.Drawing.Size(201, 22)
        Me.ci_SelectAll.Text = "全選択"
        '
        'ci_Copy
        '
        Me.ci_Copy.Image = CType(resources.GetObject("ci_Copy.Image"), System.Drawing.Image)
        Me.ci_Copy.Name = "ci_Copy"
        Me.ci_Copy.ShortcutKeyDisplayString = "Ctrl+C"
        Me.ci_Copy.Size = New System.Drawing.Size(201, 22)
        Me.ci_Copy.Text = "コピー"
        '
        'ci_Cut
        '
        Me.ci_Cut.Image = CType(resources.GetObject("ci_Cut.Image"), System.Drawing.Image)
        Me.ci_Cut.Name = "ci_Cut"
        Me.ci_Cut.ShortcutKeyDisplayString = "Ctrl+X"
        Me.ci_Cut.Size = New System.Drawing.Size(201, 22)
        Me.ci_Cut.Text = "切り取り"
        '
        'ci_Paste
        '
        Me.ci_Paste.Image = CType(resources.GetObject("ci_Paste.Image"), System.Drawing.Image)
        Me.ci_Paste.Name = "ci_Paste"
        Me.ci_Paste.ShortcutKeyDisplayString = "Ctrl+V"
        Me.ci_Paste.Size = New System.Drawing.Size(201, 22)
        Me.ci_Paste.Text = "貼り付け"
        '
        'ci_Delete
        '
        Me.ci_Delete.Image = CType(resources.GetObject("ci_Delete.Image"), System.Drawing.Image)
        Me.ci_Delete.Name = "ci_Delete"
        Me.ci_Delete.ShortcutKeyDisplayString = "Del"
        Me.ci_Delete.Size = New System.Drawing.Size(201, 22)
        Me.ci_Delete.Text = "削除"
        '
        'ToolSt_Label1
        '
        Me.ToolSt_Label1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolSt_Label1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolSt_Label1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_Menu})
        Me.ToolSt_Label1.Location = New System.Drawing.Point(0, 0)
        Me.ToolSt_Label1.Name = "ToolSt_Label1"
        Me.ToolSt_Label1.Size = New System.Drawing.Size(201, 25)
        Me.ToolSt_Label1.TabIndex = 0
        Me.ToolSt_Label1.Text = "ToolStrip1"
        '
        'ToolSt_Lbl_Menu
        '
        Me.ToolSt_Lbl_Menu.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Lbl_Menu.Name = "ToolSt_Lbl_Menu"
        Me.ToolSt_Lbl_Menu.Size = New System.Drawing.Size(40, 22)
        Me.ToolSt_Lbl_Menu.Text = "メニュー"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 25)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(201, 199)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.TabStop = False
        Me.RichTextBox1.Text = ""
        '
        'ToolSt_Label2
        '
        Me.ToolSt_Label2.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolSt_Label2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolSt_Label2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_Info})
        Me.ToolSt_Label2.Location = New System.Drawing.Point(0, 0)
        Me.ToolSt_Label2.Name = "ToolSt_Label2"
        Me.ToolSt_Label2.Size = New System.Drawing.Size(201, 25)
        Me.ToolSt_Label2.TabIndex = 0
        Me.ToolSt_Label2.Text = "ToolStrip1"
        '
        'ToolSt_Lbl_Info
        '
        Me.ToolSt_Lbl_Info.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Lbl_Info.Name = "ToolSt_Lbl_Info"
        Me.ToolSt_Lbl_Info.Size = New System.Drawing.Size(45, 22)
        Me.ToolSt_Lbl_Info.Text = "お知らせ"
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.ContextMenuStrip = Me.cms_Clipboard
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(575, 454)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'tsf_View
        '
        Me.tsf_View.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_View.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_Display, Me.ToolSt_Btn_IconDisplay, Me.ToolSt_Btn_ListDisplay, Me.ToolSt_Btn_DetailsDisplay})
        Me.tsf_View.Location = New System.Drawing.Point(3, 0)
        Me.tsf_View.Name = "tsf_View"
        Me.tsf_View.Size = New System.Drawing.Size(296, 25)
        Me.tsf_View.TabIndex = 10
        Me.tsf_View.Text = "更新"
        '
        'ToolSt_Lbl_Display
        '
        Me.ToolSt_Lbl_Display.Name = "ToolSt_Lbl_Display"
        Me.ToolSt_Lbl_Display.Size = New System.Drawing.Size(85, 22)
        Me.ToolSt_Lbl_Display.Text = "ビュー表示切替："
        '
        'ToolSt_Btn_IconDisplay
        '
        Me.ToolSt_Btn_IconDisplay.Image = CType(resources.GetObject("ToolSt_Btn_IconDisplay.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_IconDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_IconDisplay.Name = "ToolSt_Btn_IconDisplay"
        Me.ToolSt_Btn_IconDisplay.Size = New System.Drawing.Size(71, 22)
        Me.ToolSt_Btn_IconDisplay.Tag = System.Windows.Forms.View.LargeIcon
        Me.ToolSt_Btn_IconDisplay.Text = "アイコン(&I)"
        '
        'ToolSt_Btn_ListDisplay
        '
        Me.ToolSt_Btn_ListDisplay.Image = CType(resources.GetObject("ToolSt_Btn_ListDisplay.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ListDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ListDisplay.Name = "ToolSt_Btn_ListDisplay"
        Me.ToolSt_Btn_ListDisplay.Size = New System.Drawing.Size(63, 22)
        Me.ToolSt_Btn_ListDisplay.Tag = System.Windows.Forms.View.List
        Me.ToolSt_Btn_ListDisplay.Text = "一覧(&L)"
        '
        'ToolSt_Btn_DetailsDisplay
        '
        Me.ToolSt_Btn_DetailsDisplay.Image = CType(resources.GetObject("ToolSt_Btn_DetailsDisplay.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_DetailsDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_DetailsDisplay.Name = "ToolSt_Btn_DetailsDisplay"
        Me.ToolSt_Btn_DetailsDisplay.Size = New System.Drawing.Size(65, 22)
        Me.ToolSt_Btn_DetailsDisplay.Tag = System.Windows.Forms.View.Details
        Me.ToolSt_Btn_DetailsDisplay.Text = "詳細(&D)"
        '
        'tsf_Select
        '
        Me.tsf_Select.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Select.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Btn_AllSelect, Me.ToolSt_Btn_AｌｌRelease, Me.ToolSt_Btn_Refresh})
        Me.tsf_Select.Location = New System.Drawing.Point(3, 25)
        Me.tsf_Select.Name = "tsf_Select"
        Me.tsf_Select.Size = New System.Drawing.Size(232, 25)
        Me.tsf_Select.TabIndex = 11
        Me.tsf_Select.Text = "更新"
        '
        'ToolSt_Btn_AllSelect
        '
        Me.ToolSt_Btn_AllSelect.Image = CType(resources.GetObject("ToolSt_Btn_AllSelect.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_AllSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_AllSelect.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Btn_AllSelect.Name = "ToolSt_Btn_AllSelect"
        Me.ToolSt_Btn_AllSelect.Size = New System.Drawing.Size(77, 22)
        Me.ToolSt_Btn_AllSelect.Text = "全選択(&A)"
        '
        'ToolSt_Btn_AｌｌRelease
        '
        Me.ToolSt_Btn_AｌｌRelease.Image = CType(resources.GetObject("ToolSt_Btn_AｌｌRelease.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_AｌｌRelease.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_AｌｌRelease.Name = "ToolSt_Btn_AｌｌRelease"
        Me.ToolSt_Btn_AｌｌRelease.Size = New System.Drawing.Size(61, 22)
        Me.ToolSt_Btn_AｌｌRelease.Text = "全解除"
        '
        'ToolSt_Btn_Refresh
        '
        Me.ToolSt_Btn_Refresh.Image = CType(resources.GetObject("ToolSt_Btn_Refresh.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_Refresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_Refresh.Name = "ToolSt_Btn_Refresh"
        Me.ToolSt_Btn_Refresh.Size = New System.Drawing.Size(77, 22)
        Me.ToolSt_Btn_Refresh.Text = "再表示(&R)"
        '
        'tsf_ClipBoard
        '
        Me.tsf_ClipBoard.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_ClipBoard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Btn_ItemCreate, Me.ToolSt_Btn_ItemEdit, Me.ToolSt_Btn_ItemCopy, Me.ToolSt_Btn_ItemCut, Me.ToolSt_Btn_ItemPaste, Me.ToolSt_Btn_Delete})
        Me.tsf_ClipBoard.Location = New System.Drawing.Point(3, 50)
        Me.tsf_ClipBoard.Name = "tsf_ClipBoard"
        Me.tsf_ClipBoard.Size = New System.Drawing.Size(554, 25)
        Me.tsf_ClipBoard.TabIndex = 12
        Me.tsf_ClipBoard.Text = "ToolStrip3"
        '
        'ToolSt_Btn_ItemCreate
        '
        Me.ToolSt_Btn_ItemCreate.Image = CType(resources.GetObject("ToolSt_Btn_ItemCreate.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ItemCreate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ItemCreate.Name = "ToolSt_Btn_ItemCreate"
        Me.ToolSt_Btn_ItemCreate.Size = New System.Drawing.Size(134, 22)
        Me.ToolSt_Btn_ItemCreate.Text = "フォルダの新規作成(&N)"
        '
        'ToolSt_Btn_ItemEdit
        '
        Me.ToolSt_Btn_ItemEdit.Image = CType(resources.GetObject("ToolSt_Btn_ItemEdit.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ItemEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ItemEdit.Name = "ToolSt_Btn_ItemEdit"
        Me.ToolSt_Btn_ItemEdit.Size = New System.Drawing.Size(98, 22)
        Me.ToolSt_Btn_ItemEdit.Text = "名前の変更(&E)"
        '
        'ToolSt_Btn_ItemCopy
        '
        Me.ToolSt_Btn_ItemCopy.Image = CType(resources.GetObject("ToolSt_Btn_ItemCopy.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ItemCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ItemCopy.Name = "ToolSt_Btn_ItemCopy"
        Me.ToolSt_Btn_ItemCopy.Size = New System.Drawing.Size(68, 22)
        Me.ToolSt_Btn_ItemCopy.Text = "コピー(&C)"
        '
        'ToolSt_Btn_ItemCut
        '
        Me.ToolSt_Btn_ItemCut.Image = CType(resources.GetObject("ToolSt_Btn_ItemCut.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ItemCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ItemCut.Name = "ToolSt_Btn_ItemCut"
        Me.ToolSt_Btn_ItemCut.Size = New System.Drawing.Size(80, 22)
        Me.ToolSt_Btn_ItemCut.Text = "切り取り(&X)"
        '
        'ToolSt_Btn_ItemPaste
        '
        Me.ToolSt_Btn_ItemPaste.Image = CType(resources.GetObject("ToolSt_Btn_ItemPaste.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ItemPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ItemPaste.Name = "ToolSt_Btn_ItemPaste"
        Me.ToolSt_Btn_ItemPaste.Size = New System.Drawing.Size(82, 22)
        Me.ToolSt_Btn_ItemPaste.Text = "貼り付け(&P)"
        '
        'ToolSt_Btn_Delete
        '
        Me.ToolSt_Btn_Delete.Image = CType(resources.GetObject("ToolSt_Btn_Delete.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_Delete.Name = "ToolSt_Btn_Delete"
        Me.ToolSt_Btn_Delete.Size = New System.Drawing.Size(49, 22)
        Me.ToolSt_Btn_Delete.Text = "削除"
        '
        'tsf_Search
        '
        Me.tsf_Search.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Search.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolSt_Txt_Search, Me.Toolst_btn_Search})
        Me.tsf_Search.Location = New System.Drawing.Point(3, 75)
        Me.tsf_Search.Name = "tsf_Search"
        Me.tsf_Search.Size = New System.Drawing.Size(294, 25)
        Me.tsf_Search.TabIndex = 11
        Me.tsf_Search.TabStop = True
        Me.tsf_Search.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel1.Text = "フィルタ(&F)"
        '
        'ToolSt_Txt_Search
        '
        Me.ToolSt_Txt_Search.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ToolSt_Txt_Search.Margin = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolSt_Txt_Search.Name = "ToolSt_Txt_Search"
        Me.ToolSt_Txt_Search.Size = New System.Drawing.Size(200, 25)
        '
        'Toolst_btn_Search
        '
        Me.Toolst_btn_Search.CheckOnClick = True
        Me.Toolst_btn_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolst_btn_Search.Image = CType(resources.GetObject("Toolst_btn_Search.Image"), System.Drawing.Image)
        Me.Toolst_btn_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolst_btn_Search.Name = "Toolst_btn_Search"
        Me.Toolst_btn_Search.Size = New System.Drawing.Size(23, 22)
        Me.Toolst_btn_Search.Text = "検索"
        '
        'frmHome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 554)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmHome"
        Me.ShowInTaskbar = False
        Me.Text = "ホーム"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.cms_Clipboard.ResumeLayout(False)
        Me.ToolSt_Label1.ResumeLayout(False)
        Me.ToolSt_Label1.PerformLayout()
        Me.ToolSt_Label2.ResumeLayout(False)
        Me.ToolSt_Label2.PerformLayout()
        Me.tsf_View.ResumeLayout(False)
        Me.tsf_View.PerformLayout()
        Me.tsf_Select.ResumeLayout(False)
        Me.tsf_Select.PerformLayout()
        Me.tsf_ClipBoard.ResumeLayout(False)
        Me.tsf_ClipBoard.PerformLayout()
        Me.tsf_Search.ResumeLayout(False)
        Me.tsf_Search.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsf_View As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_Display As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolSt_Btn_IconDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ListDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_DetailsDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Select As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Btn_AllSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_AｌｌRelease As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Search As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Txt_Search As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsf_ClipBoard As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Btn_ItemCreate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolSt_Label1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_Menu As System.Windows.Forms.ToolStripLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolSt_Label2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_Info As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Toolst_btn_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cms_Clipboard As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ci_Create As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_SelectAll As System.Windows.Forms.ToolStripMenuItem

End Class
