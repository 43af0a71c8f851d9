<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSort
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optAsc1 = New System.Windows.Forms.RadioButton
        Me.optDesc1 = New System.Windows.Forms.RadioButton
        Me.cmbCols1 = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optAsc2 = New System.Windows.Forms.RadioButton
        Me.optDesc2 = New System.Windows.Forms.RadioButton
        Me.cmbCols2 = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.optAsc3 = New System.Windows.Forms.RadioButton
        Me.optDesc3 = New System.Windows.Forms.RadioButton
        Me.cmbCols3 = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(159, 227)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "実行"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(239, 227)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.optAsc1)
        Me.GroupBox1.Controls.Add(Me.optDesc1)
        Me.GroupBox1.Controls.Add(Me.cmbCols1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 64)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "No.1"
        '
        'optAsc1
        '
        Me.optAsc1.AutoSize = True
        Me.optAsc1.Location = New System.Drawing.Point(232, 16)
        Me.optAsc1.Name = "optAsc1"
        Me.optAsc1.Size = New System.Drawing.Size(47, 16)
        Me.optAsc1.TabIndex = 3
        Me.optAsc1.TabStop = True
        Me.optAsc1.Text = "昇順"
        Me.optAsc1.UseVisualStyleBackColor = True
        '
        'optDesc1
        '
        Me.optDesc1.AutoSize = True
        Me.optDesc1.Location = New System.Drawing.Point(232, 40)
        Me.optDesc1.Name = "optDesc1"
        Me.optDesc1.Size = New System.Drawing.Size(47, 16)
        Me.optDesc1.TabIndex = 4
        Me.optDesc1.TabStop = True
        Me.optDesc1.Text = "降順"
        Me.optDesc1.UseVisualStyleBackColor = True
        '
        'cmbCols1
        '
        Me.cmbCols1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCols1.FormattingEnabled = True
        Me.cmbCols1.Location = New System.Drawing.Point(16, 24)
        Me.cmbCols1.Name = "cmbCols1"
        Me.cmbCols1.Size = New System.Drawing.Size(200, 20)
        Me.cmbCols1.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.optAsc2)
        Me.GroupBox2.Controls.Add(Me.optDesc2)
        Me.GroupBox2.Controls.Add(Me.cmbCols2)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(303, 64)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "No.2"
        '
        'optAsc2
        '
        Me.optAsc2.AutoSize = True
        Me.optAsc2.Location = New System.Drawing.Point(232, 16)
        Me.optAsc2.Name = "optAsc2"
        Me.optAsc2.Size = New System.Drawing.Size(47, 16)
        Me.optAsc2.TabIndex = 7
        Me.optAsc2.TabStop = True
        Me.optAsc2.Text = "昇順"
        Me.optAsc2.UseVisualStyleBackColor = True
        '
        'optDesc2
        '
        Me.optDesc2.AutoSize = True
        Me.optDesc2.Location = New System.Drawing.Point(232, 40)
        Me.optDesc2.Name = "optDesc2"
        Me.optDesc2.Size = New System.Drawing.Size(47, 16)
        Me.optDesc2.TabIndex = 8
        Me.optDesc2.TabStop = True
        Me.optDesc2.Text = "降順"
        Me.optDesc2.UseVisualStyleBackColor = True
        '
        'cmbCols2
        '
        Me.cmbCols2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCols2.FormattingEnabled = True
        Me.cmbCols2.Location = New System.Drawing.Point(16, 24)
        Me.cmbCols2.Name = "cmbCols2"
        Me.cmbCols2.Size = New System.Drawing.Size(200, 20)
        Me.cmbCols2.TabIndex = 6
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.optAsc3)
        Me.GroupBox3.Controls.Add(Me.optDesc3)
        Me.GroupBox3.Controls.Add(Me.cmbCols3)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(303, 64)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "No.3"
        '
        'optAsc3
        '
        Me.optAsc3.AutoSize = True
        Me.optAsc3.Location = New System.Drawing.Point(232, 16)
        Me.optAsc3.Name = "optAsc3"
        Me.optAsc3.Size = New System.Drawing.Size(47, 16)
        Me.optAsc3.TabIndex = 11
        Me.optAsc3.TabStop = True
        Me.optAsc3.Text = "昇順"
        Me.optAsc3.UseVisualStyleBackColor = True
        '
        'optDesc3
        '
        Me.optDesc3.AutoSize = True
        Me.optDesc3.Location = New System.Drawing.Point(232, 40)
        Me.optDesc3.Name = "optDesc3"
        Me.optDesc3.Size = New System.Drawing.Size(47, 16)
        Me.optDesc3.TabIndex = 12
        Me.optDesc3.TabStop = True
        Me.optDesc3.Text = "降順"
        Me.optDesc3.UseVisualStyleBackColor = True
        '
        'cmbCols3
        '
        Me.cmbCols3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCols3.FormattingEnabled = True
        Me.cmbCols3.Location = New System.Drawing.Point(16, 24)
        Me.cmbCols3.Name = "cmbCols3"
        Me.cmbCols3.Size = New System.Drawing.Size(200, 20)
        Me.cmbCols3.TabIndex = 10
        '
        'frmSort
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(323, 260)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSort"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "並び替え"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optAsc1 As System.Windows.Forms.RadioButton
    Friend WithEvents optDesc1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbCols1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optAsc2 As System.Windows.Forms.RadioButton
    Friend WithEvents optDesc2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbCols2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optAsc3 As System.Windows.Forms.RadioButton
    Friend WithEvents optDesc3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbCols3 As System.Windows.Forms.ComboBox
End Class
