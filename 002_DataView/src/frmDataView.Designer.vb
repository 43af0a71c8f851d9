<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataView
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataView))
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
		Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.tsb_Description = New System.Windows.Forms.ToolStripButton
		Me.tsb_Export = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.tsb_Sort = New System.Windows.Forms.ToolStripButton
		Me.tsb_Group = New System.Windows.Forms.ToolStripButton
		Me.tsb_Filtering = New System.Windows.Forms.ToolStripButton
		Me.ToolCloseWindow = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
		Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
		Me.tsb_Autosize = New System.Windows.Forms.ToolStripButton
		Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
		Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.C1FlexGrid2 = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.ToolStrip1.SuspendLayout()
		CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.C1FlexGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ToolStrip1
		'
		Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripSeparator1, Me.tsb_Description, Me.tsb_Export, Me.ToolStripSeparator2, Me.tsb_Sort, Me.tsb_Group, Me.tsb_Filtering, Me.ToolCloseWindow, Me.ToolStripSeparator3, Me.ToolStripButton2, Me.tsb_Autosize, Me.ToolStripButton3})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(861, 25)
		Me.ToolStrip1.TabIndex = 2
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'ToolStripButton1
		'
		Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
		Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButton1.Name = "ToolStripButton1"
		Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButton1.Text = "お気に入りに登録"
		Me.ToolStripButton1.Visible = False
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		Me.ToolStripSeparator1.Visible = False
		'
		'tsb_Description
		'
		Me.tsb_Description.Image = CType(resources.GetObject("tsb_Description.Image"), System.Drawing.Image)
		Me.tsb_Description.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsb_Description.Name = "tsb_Description"
		Me.tsb_Description.Size = New System.Drawing.Size(89, 22)
		Me.tsb_Description.Text = "定義情報(&D)"
		'
		'tsb_Export
		'
		Me.tsb_Export.Image = CType(resources.GetObject("tsb_Export.Image"), System.Drawing.Image)
		Me.tsb_Export.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsb_Export.Name = "tsb_Export"
		Me.tsb_Export.Size = New System.Drawing.Size(92, 22)
		Me.tsb_Export.Text = "データ出力(&X)"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'tsb_Sort
		'
		Me.tsb_Sort.Image = CType(resources.GetObject("tsb_Sort.Image"), System.Drawing.Image)
		Me.tsb_Sort.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsb_Sort.Name = "tsb_Sort"
		Me.tsb_Sort.Size = New System.Drawing.Size(83, 22)
		Me.tsb_Sort.Text = "並び替え(&S)"
		'
		'tsb_Group
		'
		Me.tsb_Group.CheckOnClick = True
		Me.tsb_Group.Image = CType(resources.GetObject("tsb_Group.Image"), System.Drawing.Image)
		Me.tsb_Group.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsb_Group.Name = "tsb_Group"
		Me.tsb_Group.Size = New System.Drawing.Size(91, 22)
		Me.tsb_Group.Text = "グループ化(&G)"
		'
		'tsb_Filtering
		'
		Me.tsb_Filtering.Image = CType(resources.GetObject("tsb_Filtering.Image"), System.Drawing.Image)
		Me.tsb_Filtering.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsb_Filtering.Name = "tsb_Filtering"
		Me.tsb_Filtering.Size = New System.Drawing.Size(98, 22)
		Me.tsb_Filtering.Text = "フィルタリング(&F)"
		'
		'ToolCloseWindow
		'
		Me.ToolCloseWindow.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.ToolCloseWindow.BackColor = System.Drawing.Color.Transparent
		Me.ToolCloseWindow.Image = CType(resources.GetObject("ToolCloseWindow.Image"), System.Drawing.Image)
		Me.ToolCloseWindow.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolCloseWindow.Name = "ToolCloseWindow"
		Me.ToolCloseWindow.Size = New System.Drawing.Size(71, 22)
		Me.ToolCloseWindow.Text = "閉じる(&C)"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
		'
		'ToolStripButton2
		'
		Me.ToolStripButton2.CheckOnClick = True
		Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
		Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButton2.Name = "ToolStripButton2"
		Me.ToolStripButton2.Size = New System.Drawing.Size(126, 22)
		Me.ToolStripButton2.Text = "行と列の入れ替え(&T)"
		'
		'tsb_Autosize
		'
		Me.tsb_Autosize.Image = CType(resources.GetObject("tsb_Autosize.Image"), System.Drawing.Image)
		Me.tsb_Autosize.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsb_Autosize.Name = "tsb_Autosize"
		Me.tsb_Autosize.Size = New System.Drawing.Size(98, 22)
		Me.tsb_Autosize.Text = "幅をそろえる(&A)"
		'
		'ToolStripButton3
		'
		Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
		Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButton3.Name = "ToolStripButton3"
		Me.ToolStripButton3.Size = New System.Drawing.Size(77, 22)
		Me.ToolStripButton3.Text = "再表示(&R)"
		Me.ToolStripButton3.Visible = False
		'
		'C1FlexGrid1
		'
		Me.C1FlexGrid1.AllowEditing = False
		Me.C1FlexGrid1.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
		Me.C1FlexGrid1.ColumnInfo = "10,1,0,0,0,105,Columns:"
		Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.C1FlexGrid1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 25)
		Me.C1FlexGrid1.Name = "C1FlexGrid1"
		Me.C1FlexGrid1.Rows.DefaultSize = 21
		Me.C1FlexGrid1.Size = New System.Drawing.Size(861, 535)
		Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
		Me.C1FlexGrid1.TabIndex = 3
		'
		'C1FlexGrid2
		'
		Me.C1FlexGrid2.AllowEditing = False
		Me.C1FlexGrid2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
		Me.C1FlexGrid2.ColumnInfo = "10,1,0,0,0,90,Columns:"
		Me.C1FlexGrid2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.C1FlexGrid2.Location = New System.Drawing.Point(0, 25)
		Me.C1FlexGrid2.Name = "C1FlexGrid2"
		Me.C1FlexGrid2.Rows.DefaultSize = 18
		Me.C1FlexGrid2.Size = New System.Drawing.Size(861, 535)
		Me.C1FlexGrid2.TabIndex = 4
		Me.C1FlexGrid2.Visible = False
		'
		'frmDataView
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(861, 560)
		Me.Controls.Add(Me.C1FlexGrid2)
		Me.Controls.Add(Me.C1FlexGrid1)
		Me.Controls.Add(Me.ToolStrip1)
		Me.Name = "frmDataView"
		Me.ShowInTaskbar = False
		Me.Text = "データビュー"
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.C1FlexGrid2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tsb_Description As System.Windows.Forms.ToolStripButton
	Friend WithEvents tsb_Export As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tsb_Sort As System.Windows.Forms.ToolStripButton
	Friend WithEvents tsb_Group As System.Windows.Forms.ToolStripButton
	Friend WithEvents tsb_Filtering As System.Windows.Forms.ToolStripButton
	Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tsb_Autosize As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolCloseWindow As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
	Friend WithEvents C1FlexGrid2 As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
End Class
