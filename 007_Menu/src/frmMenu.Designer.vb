<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Btn_Menu = New System.Windows.Forms.Button
        Me.Btn_User = New System.Windows.Forms.Button
        Me.Btn_Config = New System.Windows.Forms.Button
        Me.Btn_Help = New System.Windows.Forms.Button
        Me.Btn_Exit = New System.Windows.Forms.Button
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ToolSt_Label1 = New System.Windows.Forms.ToolStrip
        Me.ToolSt_Lbl_User = New System.Windows.Forms.ToolStripLabel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ci_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ci_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ci_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ci_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.ci_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.ci_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolSt_Lbl_Database = New System.Windows.Forms.ToolStripLabel
        Me.ToolSt_Btn_AddOrRemove = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_EditAndAccept = New System.Windows.Forms.ToolStripButton
        Me.tsf_View = New System.Windows.Forms.ToolStrip
        Me.ToolSt_Lbl_Display = New System.Windows.Forms.ToolStripLabel
        Me.ToolSt_Btn_IconDisplay = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_ListDisplay = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_DetailsDisplay = New System.Windows.Forms.ToolStripButton
        Me.tsf_Filter = New System.Windows.Forms.ToolStrip
        Me.ToolSt_Lbl_Filter = New System.Windows.Forms.ToolStripLabel
        Me.ToolSt_Btn_TableFilter = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_QueryFilter = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_SynonymFilter = New System.Windows.Forms.ToolStripButton
        Me.tsf_Select = New System.Windows.Forms.ToolStrip
        Me.ToolSt_Btn_AllSelect = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_AllRelease = New System.Windows.Forms.ToolStripButton
        Me.tsf_ClipBoard = New System.Windows.Forms.ToolStrip
        Me.ToolSt_Btn_ItemEdit = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_ItemCopy = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_ItemCut = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_ItemPaste = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Btn_Delete = New System.Windows.Forms.ToolStripButton
        Me.tsf_Search = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolSt_Btn_Search = New System.Windows.Forms.ToolStripButton
        Me.ToolSt_Txt_Search = New System.Windows.Forms.ToolStripTextBox
        Me.ToolSt_Btn_ScriptFilter = New System.Windows.Forms.ToolStripButton
        Me.Panel1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolSt_Label1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tsf_View.SuspendLayout()
        Me.tsf_Filter.SuspendLayout()
        Me.tsf_Select.SuspendLayout()
        Me.tsf_ClipBoard.SuspendLayout()
        Me.tsf_Search.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.Btn_Menu)
        Me.Panel1.Controls.Add(Me.Btn_User)
        Me.Panel1.Controls.Add(Me.Btn_Config)
        Me.Panel1.Controls.Add(Me.Btn_Help)
        Me.Panel1.Controls.Add(Me.Btn_Exit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(974, 60)
        Me.Panel1.TabIndex = 0
        '
        'Btn_Menu
        '
        Me.Btn_Menu.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Menu.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Menu.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Menu.Image = CType(resources.GetObject("Btn_Menu.Image"), System.Drawing.Image)
        Me.Btn_Menu.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Menu.Location = New System.Drawing.Point(120, 0)
        Me.Btn_Menu.Name = "Btn_Menu"
        Me.Btn_Menu.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Menu.TabIndex = 33
        Me.Btn_Menu.TabStop = False
        Me.Btn_Menu.Tag = "Menu"
        Me.Btn_Menu.Text = "メニュー"
        Me.Btn_Menu.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Menu.UseVisualStyleBackColor = False
        Me.Btn_Menu.Visible = False
        '
        'Btn_User
        '
        Me.Btn_User.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_User.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_User.Image = CType(resources.GetObject("Btn_User.Image"), System.Drawing.Image)
        Me.Btn_User.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_User.Location = New System.Drawing.Point(60, 0)
        Me.Btn_User.Name = "Btn_User"
        Me.Btn_User.Size = New System.Drawing.Size(60, 60)
        Me.Btn_User.TabIndex = 32
        Me.Btn_User.TabStop = False
        Me.Btn_User.Tag = "User"
        Me.Btn_User.Text = "ユーザー"
        Me.Btn_User.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_User.UseVisualStyleBackColor = True
        '
        'Btn_Config
        '
        Me.Btn_Config.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Config.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Config.Image = CType(resources.GetObject("Btn_Config.Image"), System.Drawing.Image)
        Me.Btn_Config.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Config.Location = New System.Drawing.Point(0, 0)
        Me.Btn_Config.Name = "Btn_Config"
        Me.Btn_Config.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Config.TabIndex = 31
        Me.Btn_Config.TabStop = False
        Me.Btn_Config.Tag = "Config"
        Me.Btn_Config.Text = "コンフィグ"
        Me.Btn_Config.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Config.UseVisualStyleBackColor = True
        '
        'Btn_Help
        '
        Me.Btn_Help.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Help.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Help.Image = CType(resources.GetObject("Btn_Help.Image"), System.Drawing.Image)
        Me.Btn_Help.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Help.Location = New System.Drawing.Point(854, 0)
        Me.Btn_Help.Name = "Btn_Help"
        Me.Btn_Help.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Help.TabIndex = 29
        Me.Btn_Help.TabStop = False
        Me.Btn_Help.Text = "ヘルプ"
        Me.Btn_Help.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Help.UseVisualStyleBackColor = True
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Exit.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit.Image = CType(resources.GetObject("Btn_Exit.Image"), System.Drawing.Image)
        Me.Btn_Exit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Exit.Location = New System.Drawing.Point(914, 0)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Exit.TabIndex = 28
        Me.Btn_Exit.TabStop = False
        Me.Btn_Exit.Text = "終了"
        Me.Btn_Exit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Exit.UseVisualStyleBackColor = True
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(974, 507)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 60)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(974, 632)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_View)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Filter)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Select)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_ClipBoard)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Search)
        Me.ToolStripContainer1.TopToolStripPanel.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolSt_Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Size = New System.Drawing.Size(974, 507)
        Me.SplitContainer1.SplitterDistance = 200
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 25)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(200, 482)
        Me.TreeView1.TabIndex = 2
        '
        'ToolSt_Label1
        '
        Me.ToolSt_Label1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolSt_Label1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolSt_Label1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_User})
        Me.ToolSt_Label1.Location = New System.Drawing.Point(0, 0)
        Me.ToolSt_Label1.Name = "ToolSt_Label1"
        Me.ToolSt_Label1.Size = New System.Drawing.Size(200, 25)
        Me.ToolSt_Label1.TabIndex = 1
        Me.ToolSt_Label1.Text = "ToolStrip1"
        '
        'ToolSt_Lbl_User
        '
        Me.ToolSt_Lbl_User.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Lbl_User.Name = "ToolSt_Lbl_User"
        Me.ToolSt_Lbl_User.Size = New System.Drawing.Size(45, 22)
        Me.ToolSt_Lbl_User.Text = "ユーザー"
        '
        'ListView1
        '
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 25)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(770, 482)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ci_Edit, Me.ci_SelectAll, Me.ci_Copy, Me.ci_Cut, Me.ci_Paste, Me.ci_Delete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(151, 136)
        '
        'ci_Edit
        '
        Me.ci_Edit.Image = CType(resources.GetObject("ci_Edit.Image"), System.Drawing.Image)
        Me.ci_Edit.Name = "ci_Edit"
        Me.ci_Edit.ShortcutKeyDisplayString = "F2"
        Me.ci_Edit.Size = New System.Drawing.Size(150, 22)
        Me.ci_Edit.Text = "編集"
        '
        'ci_SelectAll
        '
        Me.ci_SelectAll.Image = CType(resources.GetObject("ci_SelectAll.Image"), System.Drawing.Image)
        Me.ci_SelectAll.Name = "ci_SelectAll"
        Me.ci_SelectAll.ShortcutKeyDisplayString = "Ctrl+A"
        Me.ci_SelectAll.Size = New System.Drawing.Size(150, 22)
        Me.ci_SelectAll.Text = "全選択"
        '
        'ci_Copy
        '
        Me.ci_Copy.Image = CType(resources.GetObject("ci_Copy.Image"), System.Drawing.Image)
        Me.ci_Copy.Name = "ci_Copy"
        Me.ci_Copy.ShortcutKeyDisplayString = "Ctrl+C"
        Me.ci_Copy.Size = New System.Drawing.Size(150, 22)
        Me.ci_Copy.Text = "コピー"
        '
        'ci_Cut
        '
        Me.ci_Cut.Image = CType(resources.GetObject("ci_Cut.Image"), System.Drawing.Image)
        Me.ci_Cut.Name = "ci_Cut"
        Me.ci_Cut.ShortcutKeyDisplayString = "Ctrl+X"
        Me.ci_Cut.Size = New System.Drawing.Size(150, 22)
        Me.ci_Cut.Text = "切り取り"
        '
        'ci_Paste
        '
        Me.ci_Paste.Image = CType(resources.GetObject("ci_Paste.Image"), System.Drawing.Image)
        Me.ci_Paste.Name = "ci_Paste"
        Me.ci_Paste.ShortcutKeyDisplayString = "Ctrl+V"
        Me.ci_Paste.Size = New System.Drawing.Size(150, 22)
        Me.ci_Paste.Text = "貼り付け"
        '
        'ci_Delete
        '
        Me.ci_Delete.Image = CType(resources.GetObject("ci_Delete.Image"), System.Drawing.Image)
        Me.ci_Delete.Name = "ci_Delete"
        Me.ci_Delete.ShortcutKeyDisplayString = "Del"
        Me.ci_Delete.Size = New System.Drawing.Size(150, 22)
        Me.ci_Delete.Text = "削除"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_Database, Me.ToolSt_Btn_AddOrRemove, Me.ToolSt_Btn_EditAndAccept})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(770, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolSt_Lbl_Database
        '
        Me.ToolSt_Lbl_Database.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Lbl_Database.Name = "ToolSt_Lbl_Database"
        Me.ToolSt_Lbl_Database.Size = New System.Drawing.Size(68, 22)
        Me.ToolSt_Lbl_Database.Text = "データベース："
        '
        'ToolSt_Btn_AddOrRemove
        '
        Me.ToolSt_Btn_AddOrRemove.Image = CType(resources.GetObject("ToolSt_Btn_AddOrRemove.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_AddOrRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_AddOrRemove.Name = "ToolSt_Btn_AddOrRemove"
        Me.ToolSt_Btn_AddOrRemove.Size = New System.Drawing.Size(156, 22)
        Me.ToolSt_Btn_AddOrRemove.Text = "オブジェクトの追加と削除(&1)"
        '
        'ToolSt_Btn_EditAndAccept
        '
        Me.ToolSt_Btn_EditAndAccept.Image = CType(resources.GetObject("ToolSt_Btn_EditAndAccept.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_EditAndAccept.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_EditAndAccept.Name = "ToolSt_Btn_EditAndAccept"
        Me.ToolSt_Btn_EditAndAccept.Size = New System.Drawing.Size(156, 22)
        Me.ToolSt_Btn_EditAndAccept.Text = "オブジェクトの編集と反映(&2)"
        '
        'tsf_View
        '
        Me.tsf_View.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_View.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_Display, Me.ToolSt_Btn_IconDisplay, Me.ToolSt_Btn_ListDisplay, Me.ToolSt_Btn_DetailsDisplay})
        Me.tsf_View.Location = New System.Drawing.Point(3, 0)
        Me.tsf_View.Name = "tsf_View"
        Me.tsf_View.Size = New System.Drawing.Size(296, 25)
        Me.tsf_View.TabIndex = 11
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
        Me.ToolSt_Btn_IconDisplay.Text = "アイコン(&I)"
        '
        'ToolSt_Btn_ListDisplay
        '
        Me.ToolSt_Btn_ListDisplay.CheckOnClick = True
        Me.ToolSt_Btn_ListDisplay.Image = CType(resources.GetObject("ToolSt_Btn_ListDisplay.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ListDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ListDisplay.Name = "ToolSt_Btn_ListDisplay"
        Me.ToolSt_Btn_ListDisplay.Size = New System.Drawing.Size(63, 22)
        Me.ToolSt_Btn_ListDisplay.Text = "一覧(&L)"
        '
        'ToolSt_Btn_DetailsDisplay
        '
        Me.ToolSt_Btn_DetailsDisplay.CheckOnClick = True
        Me.ToolSt_Btn_DetailsDisplay.Image = CType(resources.GetObject("ToolSt_Btn_DetailsDisplay.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_DetailsDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_DetailsDisplay.Name = "ToolSt_Btn_DetailsDisplay"
        Me.ToolSt_Btn_DetailsDisplay.Size = New System.Drawing.Size(65, 22)
        Me.ToolSt_Btn_DetailsDisplay.Text = "詳細(&D)"
        '
        'tsf_Filter
        '
        Me.tsf_Filter.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Filter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_Filter, Me.ToolSt_Btn_TableFilter, Me.ToolSt_Btn_QueryFilter, Me.ToolSt_Btn_SynonymFilter, Me.ToolSt_Btn_ScriptFilter})
        Me.tsf_Filter.Location = New System.Drawing.Point(3, 25)
        Me.tsf_Filter.Name = "tsf_Filter"
        Me.tsf_Filter.Size = New System.Drawing.Size(403, 25)
        Me.tsf_Filter.TabIndex = 13
        Me.tsf_Filter.Text = "更新"
        '
        'ToolSt_Lbl_Filter
        '
        Me.ToolSt_Lbl_Filter.Name = "ToolSt_Lbl_Filter"
        Me.ToolSt_Lbl_Filter.Size = New System.Drawing.Size(54, 22)
        Me.ToolSt_Lbl_Filter.Text = "絞り込み："
        '
        'ToolSt_Btn_TableFilter
        '
        Me.ToolSt_Btn_TableFilter.CheckOnClick = True
        Me.ToolSt_Btn_TableFilter.Image = CType(resources.GetObject("ToolSt_Btn_TableFilter.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_TableFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_TableFilter.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Btn_TableFilter.Name = "ToolSt_Btn_TableFilter"
        Me.ToolSt_Btn_TableFilter.Size = New System.Drawing.Size(78, 22)
        Me.ToolSt_Btn_TableFilter.Text = "テーブル(&T)"
        '
        'ToolSt_Btn_QueryFilter
        '
        Me.ToolSt_Btn_QueryFilter.CheckOnClick = True
        Me.ToolSt_Btn_QueryFilter.Image = CType(resources.GetObject("ToolSt_Btn_QueryFilter.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_QueryFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_QueryFilter.Name = "ToolSt_Btn_QueryFilter"
        Me.ToolSt_Btn_QueryFilter.Size = New System.Drawing.Size(65, 22)
        Me.ToolSt_Btn_QueryFilter.Text = "クエリ(&Q)"
        '
        'ToolSt_Btn_SynonymFilter
        '
        Me.ToolSt_Btn_SynonymFilter.CheckOnClick = True
        Me.ToolSt_Btn_SynonymFilter.Image = CType(resources.GetObject("ToolSt_Btn_SynonymFilter.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_SynonymFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_SynonymFilter.Name = "ToolSt_Btn_SynonymFilter"
        Me.ToolSt_Btn_SynonymFilter.Size = New System.Drawing.Size(77, 22)
        Me.ToolSt_Btn_SynonymFilter.Text = "シノニム(&Y)"
        '
        'tsf_Select
        '
        Me.tsf_Select.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Select.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Btn_AllSelect, Me.ToolSt_Btn_AllRelease})
        Me.tsf_Select.Location = New System.Drawing.Point(3, 50)
        Me.tsf_Select.Name = "tsf_Select"
        Me.tsf_Select.Size = New System.Drawing.Size(155, 25)
        Me.tsf_Select.TabIndex = 12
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
        'ToolSt_Btn_AllRelease
        '
        Me.ToolSt_Btn_AllRelease.Image = CType(resources.GetObject("ToolSt_Btn_AllRelease.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_AllRelease.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_AllRelease.Name = "ToolSt_Btn_AllRelease"
        Me.ToolSt_Btn_AllRelease.Size = New System.Drawing.Size(61, 22)
        Me.ToolSt_Btn_AllRelease.Text = "全解除"
        '
        'tsf_ClipBoard
        '
        Me.tsf_ClipBoard.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_ClipBoard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Btn_ItemEdit, Me.ToolSt_Btn_ItemCopy, Me.ToolSt_Btn_ItemCut, Me.ToolSt_Btn_ItemPaste, Me.ToolSt_Btn_Delete})
        Me.tsf_ClipBoard.Location = New System.Drawing.Point(3, 75)
        Me.tsf_ClipBoard.Name = "tsf_ClipBoard"
        Me.tsf_ClipBoard.Size = New System.Drawing.Size(355, 25)
        Me.tsf_ClipBoard.TabIndex = 13
        Me.tsf_ClipBoard.Text = "ToolStrip3"
        '
        'ToolSt_Btn_ItemEdit
        '
        Me.ToolSt_Btn_ItemEdit.Image = CType(resources.GetObject("ToolSt_Btn_ItemEdit.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_ItemEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ItemEdit.Name = "ToolSt_Btn_ItemEdit"
        Me.ToolSt_Btn_ItemEdit.Size = New System.Drawing.Size(64, 22)
        Me.ToolSt_Btn_ItemEdit.Text = "編集(&E)"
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
        Me.tsf_Search.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolSt_Btn_Search, Me.ToolSt_Txt_Search})
        Me.tsf_Search.Location = New System.Drawing.Point(3, 100)
        Me.tsf_Search.Name = "tsf_Search"
        Me.tsf_Search.Size = New System.Drawing.Size(294, 25)
        Me.tsf_Search.TabIndex = 12
        Me.tsf_Search.TabStop = True
        Me.tsf_Search.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel1.Text = "フィルタ(&F)"
        '
        'ToolSt_Btn_Search
        '
        Me.ToolSt_Btn_Search.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolSt_Btn_Search.CheckOnClick = True
        Me.ToolSt_Btn_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolSt_Btn_Search.Image = CType(resources.GetObject("ToolSt_Btn_Search.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_Search.Name = "ToolSt_Btn_Search"
        Me.ToolSt_Btn_Search.Size = New System.Drawing.Size(23, 22)
        Me.ToolSt_Btn_Search.Text = "ToolStripLabel2"
        '
        'ToolSt_Txt_Search
        '
        Me.ToolSt_Txt_Search.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ToolSt_Txt_Search.Margin = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolSt_Txt_Search.Name = "ToolSt_Txt_Search"
        Me.ToolSt_Txt_Search.Size = New System.Drawing.Size(200, 25)
        '
        'ToolSt_Btn_ScriptFilter
        '
        Me.ToolSt_Btn_ScriptFilter.CheckOnClick = True
        Me.ToolSt_Btn_ScriptFilter.Image = Global.Menu.My.Resources.Resources.img_16x16_Script
        Me.ToolSt_Btn_ScriptFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_ScriptFilter.Name = "ToolSt_Btn_ScriptFilter"
        Me.ToolSt_Btn_ScriptFilter.Size = New System.Drawing.Size(81, 22)
        Me.ToolSt_Btn_ScriptFilter.Text = "スクリプト(&S)"
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(974, 692)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmMenu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DBReflector - [メニューエディタ]"
        Me.Panel1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolSt_Label1.ResumeLayout(False)
        Me.ToolSt_Label1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tsf_View.ResumeLayout(False)
        Me.tsf_View.PerformLayout()
        Me.tsf_Filter.ResumeLayout(False)
        Me.tsf_Filter.PerformLayout()
        Me.tsf_Select.ResumeLayout(False)
        Me.tsf_Select.PerformLayout()
        Me.tsf_ClipBoard.ResumeLayout(False)
        Me.tsf_ClipBoard.PerformLayout()
        Me.tsf_Search.ResumeLayout(False)
        Me.tsf_Search.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_Menu As System.Windows.Forms.Button
    Friend WithEvents Btn_User As System.Windows.Forms.Button
    Friend WithEvents Btn_Config As System.Windows.Forms.Button
    Friend WithEvents Btn_Help As System.Windows.Forms.Button
    Friend WithEvents Btn_Exit As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsf_View As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_Display As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolSt_Btn_IconDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ListDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_DetailsDisplay As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Select As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Btn_AllSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_AllRelease As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_ClipBoard As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Btn_ItemEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_ItemPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Search As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Txt_Search As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolSt_Label1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_User As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_Database As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolSt_Btn_AddOrRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_EditAndAccept As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Filter As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_Filter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolSt_Btn_TableFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_QueryFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_SynonymFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ci_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ci_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSt_Btn_ScriptFilter As System.Windows.Forms.ToolStripButton

End Class
