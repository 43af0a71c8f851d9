<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroup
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbCols1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbCols2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmbCols3 = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optCount = New System.Windows.Forms.RadioButton()
        Me.optMin = New System.Windows.Forms.RadioButton()
        Me.optMax = New System.Windows.Forms.RadioButton()
        Me.optAvg = New System.Windows.Forms.RadioButton()
        Me.optSum = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(175, 203)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "実行"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(259, 204)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbCols1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 48)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "No.1"
        '
        'cmbCols1
        '
        Me.cmbCols1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCols1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCols1.FormattingEnabled = True
        Me.cmbCols1.Location = New System.Drawing.Point(16, 16)
        Me.cmbCols1.Name = "cmbCols1"
        Me.cmbCols1.Size = New System.Drawing.Size(184, 20)
        Me.cmbCols1.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbCols2)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(216, 48)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "No.2"
        '
        'cmbCols2
        '
        Me.cmbCols2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCols2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCols2.FormattingEnabled = True
        Me.cmbCols2.Location = New System.Drawing.Point(16, 16)
        Me.cmbCols2.Name = "cmbCols2"
        Me.cmbCols2.Size = New System.Drawing.Size(184, 20)
        Me.cmbCols2.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbCols3)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 144)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 48)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "No.3"
        '
        'cmbCols3
        '
        Me.cmbCols3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCols3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCols3.FormattingEnabled = True
        Me.cmbCols3.Location = New System.Drawing.Point(16, 16)
        Me.cmbCols3.Name = "cmbCols3"
        Me.cmbCols3.Size = New System.Drawing.Size(184, 20)
        Me.cmbCols3.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optCount)
        Me.GroupBox4.Controls.Add(Me.optMin)
        Me.GroupBox4.Controls.Add(Me.optMax)
        Me.GroupBox4.Controls.Add(Me.optAvg)
        Me.GroupBox4.Controls.Add(Me.optSum)
        Me.GroupBox4.Location = New System.Drawing.Point(248, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(80, 176)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "集計方法"
        '
        'optCount
        '
        Me.optCount.AutoSize = True
        Me.optCount.Location = New System.Drawing.Point(16, 152)
        Me.optCount.Name = "optCount"
        Me.optCount.Size = New System.Drawing.Size(47, 16)
        Me.optCount.TabIndex = 4
        Me.optCount.TabStop = True
        Me.optCount.Text = "件数"
        Me.optCount.UseVisualStyleBackColor = True
        '
        'optMin
        '
        Me.optMin.AutoSize = True
        Me.optMin.Location = New System.Drawing.Point(16, 120)
        Me.optMin.Name = "optMin"
        Me.optMin.Size = New System.Drawing.Size(47, 16)
        Me.optMin.TabIndex = 3
        Me.optMin.TabStop = True
        Me.optMin.Text = "最小"
        Me.optMin.UseVisualStyleBackColor = True
        '
        'optMax
        '
        Me.optMax.AutoSize = True
        Me.optMax.Location = New System.Drawing.Point(16, 88)
        Me.optMax.Name = "optMax"
        Me.optMax.Size = New System.Drawing.Size(47, 16)
        Me.optMax.TabIndex = 2
        Me.optMax.TabStop = True
        Me.optMax.Text = "最大"
        Me.optMax.UseVisualStyleBackColor = True
        '
        'optAvg
        '
        Me.optAvg.AutoSize = True
        Me.optAvg.Location = New System.Drawing.Point(16, 56)
        Me.optAvg.Name = "optAvg"
        Me.optAvg.Size = New System.Drawing.Size(47, 16)
        Me.optAvg.TabIndex = 1
        Me.optAvg.TabStop = True
        Me.optAvg.Text = "平均"
        Me.optAvg.UseVisualStyleBackColor = True
        '
        'optSum
        '
        Me.optSum.AutoSize = True
        Me.optSum.Location = New System.Drawing.Point(16, 24)
        Me.optSum.Name = "optSum"
        Me.optSum.Size = New System.Drawing.Size(47, 16)
        Me.optSum.TabIndex = 0
        Me.optSum.TabStop = True
        Me.optSum.Text = "合計"
        Me.optSum.UseVisualStyleBackColor = True
        '
        'frmGroup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(338, 239)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "グループ化"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCols1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCols2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCols3 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optCount As System.Windows.Forms.RadioButton
    Friend WithEvents optMin As System.Windows.Forms.RadioButton
    Friend WithEvents optMax As System.Windows.Forms.RadioButton
    Friend WithEvents optAvg As System.Windows.Forms.RadioButton
    Friend WithEvents optSum As System.Windows.Forms.RadioButton
End Class
