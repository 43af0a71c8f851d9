<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddRemove
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddRemove))
        Me.ts_Select = New System.Windows.Forms.ToolStrip()
        Me.tsb_SelectAll = New System.Windows.Forms.ToolStripButton()
        Me.tsb_DeselectAll = New System.Windows.Forms.ToolStripButton()
        Me.tsb_Execute = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListViewX = New System.Windows.Forms.ListView()
        Me.tsf_Search = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tsx_Search = New System.Windows.Forms.ToolStripTextBox()
        Me.tsb_Search = New System.Windows.Forms.ToolStripButton()
        Me.tsf_Filter = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_FilterTable = New System.Windows.Forms.ToolStripButton()
        Me.tsb_FilterQuery = New System.Windows.Forms.ToolStripButton()
        Me.tsb_FilterSynonym = New System.Windows.Forms.ToolStripButton()
        Me.tsb_FilterScript = New System.Windows.Forms.ToolStripButton()
        Me.ts_Select.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tsf_Search.SuspendLayout()
        Me.tsf_Filter.SuspendLayout()
        Me.SuspendLayout()
        '
        'ts_Select
        '
        Me.ts_Select.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts_Select.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_SelectAll, Me.tsb_DeselectAll, Me.tsb_Execute})
        Me.ts_Select.Location = New System.Drawing.Point(0, 0)
        Me.ts_Select.Name = "ts_Select"
        Me.ts_Select.Size = New System.Drawing.Size(504, 25)
        Me.ts_Select.TabIndex = 0
        Me.ts_Select.Text = "ToolStrip1"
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
        'tsb_Execute
        '
        Me.tsb_Execute.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_Execute.Image = CType(resources.GetObject("tsb_Execute.Image"), System.Drawing.Image)
        Me.tsb_Execute.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Execute.Name = "tsb_Execute"
        Me.tsb_Execute.Size = New System.Drawing.Size(65, 22)
        Me.tsb_Execute.Text = "実行(&R)"
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListView1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListViewX)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(504, 381)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(504, 431)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Search)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsf_Filter)
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(504, 381)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ListViewX
        '
        Me.ListViewX.Location = New System.Drawing.Point(149, 94)
        Me.ListViewX.Name = "ListViewX"
        Me.ListViewX.Size = New System.Drawing.Size(331, 262)
        Me.ListViewX.TabIndex = 1
        Me.ListViewX.UseCompatibleStateImageBehavior = False
        '
        'tsf_Search
        '
        Me.tsf_Search.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Search.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.tsx_Search, Me.tsb_Search})
        Me.tsf_Search.Location = New System.Drawing.Point(3, 0)
        Me.tsf_Search.Name = "tsf_Search"
        Me.tsf_Search.Size = New System.Drawing.Size(240, 25)
        Me.tsf_Search.TabIndex = 1
        Me.tsf_Search.TabStop = True
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel2.Text = "フィルタ(&F)"
        '
        'tsx_Search
        '
        Me.tsx_Search.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tsx_Search.Name = "tsx_Search"
        Me.tsx_Search.Size = New System.Drawing.Size(150, 25)
        '
        'tsb_Search
        '
        Me.tsb_Search.CheckOnClick = True
        Me.tsb_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_Search.Image = CType(resources.GetObject("tsb_Search.Image"), System.Drawing.Image)
        Me.tsb_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Search.Name = "tsb_Search"
        Me.tsb_Search.Size = New System.Drawing.Size(23, 22)
        Me.tsb_Search.Text = "ToolStripButton7"
        '
        'tsf_Filter
        '
        Me.tsf_Filter.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Filter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tsb_FilterTable, Me.tsb_FilterQuery, Me.tsb_FilterSynonym, Me.tsb_FilterScript})
        Me.tsf_Filter.Location = New System.Drawing.Point(3, 25)
        Me.tsf_Filter.Name = "tsf_Filter"
        Me.tsf_Filter.Size = New System.Drawing.Size(399, 25)
        Me.tsf_Filter.TabIndex = 0
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripLabel1.Text = "絞り込み："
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
        'tsb_FilterScript
        '
        Me.tsb_FilterScript.CheckOnClick = True
        Me.tsb_FilterScript.Image = My.Resources.img_16x16_Script
        Me.tsb_FilterScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_FilterScript.Name = "tsb_FilterScript"
        Me.tsb_FilterScript.Size = New System.Drawing.Size(82, 22)
        Me.tsb_FilterScript.Text = "スクリプト(&C)"
        '
        'frmAddRemove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 456)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.ts_Select)
        Me.Name = "frmAddRemove"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オブジェクトの追加と削除"
        Me.ts_Select.ResumeLayout(False)
        Me.ts_Select.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tsf_Search.ResumeLayout(False)
        Me.tsf_Search.PerformLayout()
        Me.tsf_Filter.ResumeLayout(False)
        Me.tsf_Filter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ts_Select As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsf_Filter As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_SelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_DeselectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_Execute As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_FilterTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_FilterQuery As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_FilterSynonym As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Search As System.Windows.Forms.ToolStrip
    Friend WithEvents tsx_Search As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsb_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ListViewX As System.Windows.Forms.ListView
    Friend WithEvents tsb_FilterScript As System.Windows.Forms.ToolStripButton
End Class
