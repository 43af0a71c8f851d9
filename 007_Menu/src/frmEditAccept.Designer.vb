<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditAccept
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditAccept))
        Me.tsSelect = New System.Windows.Forms.ToolStrip()
        Me.tsb_SelectAll = New System.Windows.Forms.ToolStripButton()
        Me.tsb_DeselectAll = New System.Windows.Forms.ToolStripButton()
        Me.tsb_Accept = New System.Windows.Forms.ToolStripButton()
        Me.tsb_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.tsf_Search = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.tsx_Search = New System.Windows.Forms.ToolStripTextBox()
        Me.tsb_Search = New System.Windows.Forms.ToolStripButton()
        Me.tsf_Filter = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_FilterTable = New System.Windows.Forms.ToolStripButton()
        Me.tsb_FilterQuery = New System.Windows.Forms.ToolStripButton()
        Me.tsb_FilterSynonym = New System.Windows.Forms.ToolStripButton()
        Me.tsf_View = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_ViewIcon = New System.Windows.Forms.ToolStripButton()
        Me.tsb_ViewList = New System.Windows.Forms.ToolStripButton()
        Me.tsb_ViewDetail = New System.Windows.Forms.ToolStripButton()
        Me.tsSelect.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.tsf_Search.SuspendLayout()
        Me.tsf_Filter.SuspendLayout()
        Me.tsf_View.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsSelect
        '
        Me.tsSelect.BackColor = System.Drawing.SystemColors.Control
        Me.tsSelect.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_SelectAll, Me.tsb_DeselectAll, Me.tsb_Accept, Me.tsb_Edit})
        Me.tsSelect.Location = New System.Drawing.Point(0, 0)
        Me.tsSelect.Name = "tsSelect"
        Me.tsSelect.Size = New System.Drawing.Size(757, 25)
        Me.tsSelect.TabIndex = 0
        Me.tsSelect.Text = "ToolStrip1"
        '
        'tsb_SelectAll
        '
        Me.tsb_SelectAll.Image = CType(resources.GetObject("tsb_SelectAll.Image"), System.Drawing.Image)
        Me.tsb_SelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_SelectAll.Name = "tsb_SelectAll"
        Me.tsb_SelectAll.Size = New System.Drawing.Size(77, 22)
        Me.tsb_SelectAll.Text = "全選択(&A)"
        '
        'tsb_DeselectAll
        '
        Me.tsb_DeselectAll.Image = CType(resources.GetObject("tsb_DeselectAll.Image"), System.Drawing.Image)
        Me.tsb_DeselectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_DeselectAll.Name = "tsb_DeselectAll"
        Me.tsb_DeselectAll.Size = New System.Drawing.Size(61, 22)
        Me.tsb_DeselectAll.Text = "全解除"
        '
        'tsb_Accept
        '
        Me.tsb_Accept.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_Accept.Image = CType(resources.GetObject("tsb_Accept.Image"), System.Drawing.Image)
        Me.tsb_Accept.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Accept.Name = "tsb_Accept"
        Me.tsb_Accept.Size = New System.Drawing.Size(65, 22)
        Me.tsb_Accept.Text = "実行(&R)"
        '
        'tsb_Edit
        '
        Me.tsb_Edit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_Edit.Image = CType(resources.GetObject("tsb_Edit.Image"), System.Drawing.Image)
        Me.tsb_Edit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Edit.Name = "tsb_Edit"
        Me.tsb_Edit.Size = New System.Drawing.Size(64, 22)
        Me.tsb_Edit.Text = "編集(&E)"
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(757, 243)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(757, 318)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Search)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Filter)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_View)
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(757, 243)
        Me.SplitContainer1.SplitterDistance = 231
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 25)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(231, 218)
        Me.TreeView1.TabIndex = 1
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(231, 25)
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(69, 22)
        Me.ToolStripLabel1.Text = "編集ユーザー"
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(522, 243)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'tsf_Search
        '
        Me.tsf_Search.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Search.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.tsx_Search, Me.tsb_Search})
        Me.tsf_Search.Location = New System.Drawing.Point(3, 0)
        Me.tsf_Search.Name = "tsf_Search"
        Me.tsf_Search.Size = New System.Drawing.Size(290, 25)
        Me.tsf_Search.TabIndex = 2
        Me.tsf_Search.TabStop = True
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel4.Text = "フィルタ(&F)"
        '
        'tsx_Search
        '
        Me.tsx_Search.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tsx_Search.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.tsx_Search.Name = "tsx_Search"
        Me.tsx_Search.Size = New System.Drawing.Size(200, 25)
        '
        'tsb_Search
        '
        Me.tsb_Search.CheckOnClick = True
        Me.tsb_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_Search.Image = CType(resources.GetObject("tsb_Search.Image"), System.Drawing.Image)
        Me.tsb_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Search.Name = "tsb_Search"
        Me.tsb_Search.Size = New System.Drawing.Size(23, 22)
        Me.tsb_Search.Text = "ToolStripButton11"
        '
        'tsf_Filter
        '
        Me.tsf_Filter.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Filter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.tsb_FilterTable, Me.tsb_FilterQuery, Me.tsb_FilterSynonym})
        Me.tsf_Filter.Location = New System.Drawing.Point(3, 25)
        Me.tsf_Filter.Name = "tsf_Filter"
        Me.tsf_Filter.Size = New System.Drawing.Size(286, 25)
        Me.tsf_Filter.TabIndex = 1
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripLabel3.Text = "絞り込み："
        '
        'tsb_FilterTable
        '
        Me.tsb_FilterTable.CheckOnClick = True
        Me.tsb_FilterTable.Image = CType(resources.GetObject("tsb_FilterTable.Image"), System.Drawing.Image)
        Me.tsb_FilterTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_FilterTable.Name = "tsb_FilterTable"
        Me.tsb_FilterTable.Size = New System.Drawing.Size(78, 22)
        Me.tsb_FilterTable.Text = "テーブル(&T)"
        '
        'tsb_FilterQuery
        '
        Me.tsb_FilterQuery.CheckOnClick = True
        Me.tsb_FilterQuery.Image = CType(resources.GetObject("tsb_FilterQuery.Image"), System.Drawing.Image)
        Me.tsb_FilterQuery.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_FilterQuery.Name = "tsb_FilterQuery"
        Me.tsb_FilterQuery.Size = New System.Drawing.Size(65, 22)
        Me.tsb_FilterQuery.Text = "クエリ(&Q)"
        '
        'tsb_FilterSynonym
        '
        Me.tsb_FilterSynonym.CheckOnClick = True
        Me.tsb_FilterSynonym.Image = CType(resources.GetObject("tsb_FilterSynonym.Image"), System.Drawing.Image)
        Me.tsb_FilterSynonym.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_FilterSynonym.Name = "tsb_FilterSynonym"
        Me.tsb_FilterSynonym.Size = New System.Drawing.Size(77, 22)
        Me.tsb_FilterSynonym.Text = "シノニム(&S)"
        '
        'tsf_View
        '
        Me.tsf_View.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_View.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.tsb_ViewIcon, Me.tsb_ViewList, Me.tsb_ViewDetail})
        Me.tsf_View.Location = New System.Drawing.Point(3, 50)
        Me.tsf_View.Name = "tsf_View"
        Me.tsf_View.Size = New System.Drawing.Size(270, 25)
        Me.tsf_View.TabIndex = 0
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(59, 22)
        Me.ToolStripLabel2.Text = "表示切替："
        '
        'tsb_ViewIcon
        '
        Me.tsb_ViewIcon.CheckOnClick = True
        Me.tsb_ViewIcon.Image = CType(resources.GetObject("tsb_ViewIcon.Image"), System.Drawing.Image)
        Me.tsb_ViewIcon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_ViewIcon.Name = "tsb_ViewIcon"
        Me.tsb_ViewIcon.Size = New System.Drawing.Size(71, 22)
        Me.tsb_ViewIcon.Text = "アイコン(&I)"
        '
        'tsb_ViewList
        '
        Me.tsb_ViewList.CheckOnClick = True
        Me.tsb_ViewList.Image = CType(resources.GetObject("tsb_ViewList.Image"), System.Drawing.Image)
        Me.tsb_ViewList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_ViewList.Name = "tsb_ViewList"
        Me.tsb_ViewList.Size = New System.Drawing.Size(63, 22)
        Me.tsb_ViewList.Text = "一覧(&L)"
        '
        'tsb_ViewDetail
        '
        Me.tsb_ViewDetail.CheckOnClick = True
        Me.tsb_ViewDetail.Image = CType(resources.GetObject("tsb_ViewDetail.Image"), System.Drawing.Image)
        Me.tsb_ViewDetail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_ViewDetail.Name = "tsb_ViewDetail"
        Me.tsb_ViewDetail.Size = New System.Drawing.Size(65, 22)
        Me.tsb_ViewDetail.Text = "詳細(&D)"
        '
        'frmEditAccept
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(757, 343)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.tsSelect)
        Me.Name = "frmEditAccept"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オブジェクトの編集と反映"
        Me.tsSelect.ResumeLayout(False)
        Me.tsSelect.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.tsf_Search.ResumeLayout(False)
        Me.tsf_Search.PerformLayout()
        Me.tsf_Filter.ResumeLayout(False)
        Me.tsf_Filter.PerformLayout()
        Me.tsf_View.ResumeLayout(False)
        Me.tsf_View.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tsSelect As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsf_View As System.Windows.Forms.ToolStrip
    Friend WithEvents tsf_Filter As System.Windows.Forms.ToolStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents tsb_SelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_DeselectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_Accept As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_ViewIcon As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_ViewList As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_ViewDetail As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_FilterTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_FilterQuery As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_FilterSynonym As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Search As System.Windows.Forms.ToolStrip
    Friend WithEvents tsx_Search As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsb_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
End Class
