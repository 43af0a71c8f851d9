<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Me.ts_Exec = New System.Windows.Forms.ToolStrip
        Me.tsb_Export = New System.Windows.Forms.ToolStripButton
        Me.tsb_Description = New System.Windows.Forms.ToolStripButton
        Me.tsb_SelectAll = New System.Windows.Forms.ToolStripButton
        Me.tsb_DeSelectAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.tsf_Search = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.tsx_Search = New System.Windows.Forms.ToolStripTextBox
        Me.tsb_Search = New System.Windows.Forms.ToolStripButton
        Me.tsf_Filter = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.tsb_Table = New System.Windows.Forms.ToolStripButton
        Me.tsb_Query = New System.Windows.Forms.ToolStripButton
        Me.tsb_Synonym = New System.Windows.Forms.ToolStripButton
        Me.ts_Exec.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tsf_Search.SuspendLayout()
        Me.tsf_Filter.SuspendLayout()
        Me.SuspendLayout()
        '
        'ts_Exec
        '
        Me.ts_Exec.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts_Exec.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_Export, Me.tsb_Description, Me.tsb_SelectAll, Me.tsb_DeSelectAll})
        Me.ts_Exec.Location = New System.Drawing.Point(0, 0)
        Me.ts_Exec.Name = "ts_Exec"
        Me.ts_Exec.Size = New System.Drawing.Size(712, 25)
        Me.ts_Exec.TabIndex = 1
        Me.ts_Exec.Text = "ToolStrip1"
        '
        'tsb_Export
        '
        Me.tsb_Export.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_Export.Image = CType(resources.GetObject("tsb_Export.Image"), System.Drawing.Image)
        Me.tsb_Export.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Export.Name = "tsb_Export"
        Me.tsb_Export.Size = New System.Drawing.Size(92, 22)
        Me.tsb_Export.Text = "データ出力(&X)"
        '
        'tsb_Description
        '
        Me.tsb_Description.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_Description.Image = CType(resources.GetObject("tsb_Description.Image"), System.Drawing.Image)
        Me.tsb_Description.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Description.Name = "tsb_Description"
        Me.tsb_Description.Size = New System.Drawing.Size(89, 22)
        Me.tsb_Description.Text = "定義情報(&D)"
        '
        'tsb_SelectAll
        '
        Me.tsb_SelectAll.Image = CType(resources.GetObject("tsb_SelectAll.Image"), System.Drawing.Image)
        Me.tsb_SelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_SelectAll.Name = "tsb_SelectAll"
        Me.tsb_SelectAll.Size = New System.Drawing.Size(77, 22)
        Me.tsb_SelectAll.Text = "全選択(&A)"
        '
        'tsb_DeSelectAll
        '
        Me.tsb_DeSelectAll.Image = CType(resources.GetObject("tsb_DeSelectAll.Image"), System.Drawing.Image)
        Me.tsb_DeSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_DeSelectAll.Name = "tsb_DeSelectAll"
        Me.tsb_DeSelectAll.Size = New System.Drawing.Size(61, 22)
        Me.tsb_DeSelectAll.Text = "全解除"
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListView1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(712, 239)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(712, 289)
        Me.ToolStripContainer1.TabIndex = 5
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
        Me.ListView1.Size = New System.Drawing.Size(712, 239)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'tsf_Search
        '
        Me.tsf_Search.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Search.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.tsx_Search, Me.tsb_Search})
        Me.tsf_Search.Location = New System.Drawing.Point(3, 0)
        Me.tsf_Search.Name = "tsf_Search"
        Me.tsf_Search.Size = New System.Drawing.Size(246, 25)
        Me.tsf_Search.TabIndex = 3
        Me.tsf_Search.Text = "ToolStrip4"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(59, 22)
        Me.ToolStripLabel3.Text = "フィルタ(&F)："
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
        Me.tsb_Search.Text = "検索"
        '
        'tsf_Filter
        '
        Me.tsf_Filter.Dock = System.Windows.Forms.DockStyle.None
        Me.tsf_Filter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.tsb_Table, Me.tsb_Query, Me.tsb_Synonym})
        Me.tsf_Filter.Location = New System.Drawing.Point(3, 25)
        Me.tsf_Filter.Name = "tsf_Filter"
        Me.tsf_Filter.Size = New System.Drawing.Size(286, 25)
        Me.tsf_Filter.TabIndex = 2
        Me.tsf_Filter.Text = "ToolStrip3"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripLabel2.Text = "絞り込み："
        '
        'tsb_Table
        '
        Me.tsb_Table.CheckOnClick = True
        Me.tsb_Table.Image = CType(resources.GetObject("tsb_Table.Image"), System.Drawing.Image)
        Me.tsb_Table.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Table.Name = "tsb_Table"
        Me.tsb_Table.Size = New System.Drawing.Size(78, 22)
        Me.tsb_Table.Text = "テーブル(&T)"
        '
        'tsb_Query
        '
        Me.tsb_Query.CheckOnClick = True
        Me.tsb_Query.Image = CType(resources.GetObject("tsb_Query.Image"), System.Drawing.Image)
        Me.tsb_Query.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Query.Name = "tsb_Query"
        Me.tsb_Query.Size = New System.Drawing.Size(65, 22)
        Me.tsb_Query.Text = "クエリ(&Q)"
        '
        'tsb_Synonym
        '
        Me.tsb_Synonym.CheckOnClick = True
        Me.tsb_Synonym.Image = CType(resources.GetObject("tsb_Synonym.Image"), System.Drawing.Image)
        Me.tsb_Synonym.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Synonym.Name = "tsb_Synonym"
        Me.tsb_Synonym.Size = New System.Drawing.Size(77, 22)
        Me.tsb_Synonym.Text = "シノニム(&S)"
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 314)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.ts_Exec)
        Me.Name = "frmReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DBRefrector - [レポート]"
        Me.ts_Exec.ResumeLayout(False)
        Me.ts_Exec.PerformLayout()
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
    Friend WithEvents ts_Exec As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_Export As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_Description As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents tsf_Search As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsx_Search As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsb_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsf_Filter As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_Table As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_Query As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_Synonym As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_SelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_DeSelectAll As System.Windows.Forms.ToolStripButton
End Class
