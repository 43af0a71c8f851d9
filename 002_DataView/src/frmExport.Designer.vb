<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.optCsv = New System.Windows.Forms.RadioButton()
        Me.optText = New System.Windows.Forms.RadioButton()
        Me.optExcel = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optBook = New System.Windows.Forms.RadioButton()
        Me.optSheet = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'optCsv
        '
        Me.optCsv.Location = New System.Drawing.Point(16, 12)
        Me.optCsv.Name = "optCsv"
        Me.optCsv.Size = New System.Drawing.Size(200, 22)
        Me.optCsv.TabIndex = 0
        Me.optCsv.Text = "CSV ファイル"
        '
        'optText
        '
        Me.optText.Location = New System.Drawing.Point(16, 38)
        Me.optText.Name = "optText"
        Me.optText.Size = New System.Drawing.Size(200, 22)
        Me.optText.TabIndex = 1
        Me.optText.Text = "テキストファイル"
        '
        'optExcel
        '
        Me.optExcel.Location = New System.Drawing.Point(16, 64)
        Me.optExcel.Name = "optExcel"
        Me.optExcel.Size = New System.Drawing.Size(200, 22)
        Me.optExcel.TabIndex = 2
        Me.optExcel.Text = "Excel ファイル"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optBook)
        Me.GroupBox1.Controls.Add(Me.optSheet)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 90)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 130)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "出力先"
        '
        'optBook
        '
        Me.optBook.Location = New System.Drawing.Point(12, 20)
        Me.optBook.Name = "optBook"
        Me.optBook.Size = New System.Drawing.Size(230, 22)
        Me.optBook.TabIndex = 0
        Me.optBook.Text = "新しいブック"
        '
        'optSheet
        '
        Me.optSheet.Location = New System.Drawing.Point(12, 46)
        Me.optSheet.Name = "optSheet"
        Me.optSheet.Size = New System.Drawing.Size(230, 22)
        Me.optSheet.TabIndex = 1
        Me.optSheet.Text = "既存のブックにシートを追加"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 72)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 48)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "シート名"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 20)
        Me.Label1.Text = "オブジェクト名"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(136, 234)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(217, 234)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        '
        'frmExport
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(308, 271)
        Me.Controls.Add(Me.optCsv)
        Me.Controls.Add(Me.optText)
        Me.Controls.Add(Me.optExcel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データ出力"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optCsv As System.Windows.Forms.RadioButton
    Friend WithEvents optText As System.Windows.Forms.RadioButton
    Friend WithEvents optExcel As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optBook As System.Windows.Forms.RadioButton
    Friend WithEvents optSheet As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
