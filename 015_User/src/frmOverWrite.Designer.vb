<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOverWrite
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Lbl_Destination = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lbl_Source = New System.Windows.Forms.Label()
        Me.Btn_Yes = New System.Windows.Forms.Button()
        Me.Btn_AllYes = New System.Windows.Forms.Button()
        Me.Btn_No = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(56, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(245, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "同じ名前のファイルが既にあります。上書きしますか？"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(56, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "上書きするファイル："
        '
        'Lbl_Destination
        '
        Me.Lbl_Destination.AutoEllipsis = True
        Me.Lbl_Destination.Location = New System.Drawing.Point(68, 56)
        Me.Lbl_Destination.Name = "Lbl_Destination"
        Me.Lbl_Destination.Size = New System.Drawing.Size(380, 12)
        Me.Lbl_Destination.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(56, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "コピー元："
        '
        'Lbl_Source
        '
        Me.Lbl_Source.AutoEllipsis = True
        Me.Lbl_Source.Location = New System.Drawing.Point(68, 96)
        Me.Lbl_Source.Name = "Lbl_Source"
        Me.Lbl_Source.Size = New System.Drawing.Size(380, 12)
        Me.Lbl_Source.TabIndex = 5
        '
        'Btn_Yes
        '
        Me.Btn_Yes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Btn_Yes.Location = New System.Drawing.Point(120, 124)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Yes.TabIndex = 6
        Me.Btn_Yes.Text = "はい(&Y)"
        Me.Btn_Yes.UseVisualStyleBackColor = True
        '
        'Btn_AllYes
        '
        Me.Btn_AllYes.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.Btn_AllYes.Location = New System.Drawing.Point(206, 124)
        Me.Btn_AllYes.Name = "Btn_AllYes"
        Me.Btn_AllYes.Size = New System.Drawing.Size(80, 23)
        Me.Btn_AllYes.TabIndex = 7
        Me.Btn_AllYes.Text = "すべてはい(&A)"
        Me.Btn_AllYes.UseVisualStyleBackColor = True
        '
        'Btn_No
        '
        Me.Btn_No.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Btn_No.Location = New System.Drawing.Point(292, 124)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(80, 23)
        Me.Btn_No.TabIndex = 8
        Me.Btn_No.Text = "いいえ(&N)"
        Me.Btn_No.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(378, 124)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Cancel.TabIndex = 9
        Me.Btn_Cancel.Text = "キャンセル"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'frmOverWrite
        '
        Me.AcceptButton = Me.Btn_Yes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(470, 159)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_No)
        Me.Controls.Add(Me.Btn_AllYes)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Lbl_Source)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Lbl_Destination)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOverWrite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DBReflector - [ファイルの上書き確認]"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Destination As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Source As System.Windows.Forms.Label
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Btn_AllYes As System.Windows.Forms.Button
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button

End Class
