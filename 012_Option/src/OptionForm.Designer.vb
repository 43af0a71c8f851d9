<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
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
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lbl_FontName = New System.Windows.Forms.Label()
        Me.lbl_FontStyle = New System.Windows.Forms.Label()
        Me.lbl_FontSize = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btn_statusbar_fontcolor = New System.Windows.Forms.Button()
        Me.lbl_form_backgroundcolor = New System.Windows.Forms.Label()
        Me.lbl_statusbar_fontcolor = New System.Windows.Forms.Label()
        Me.btn_form_backgroundcolor = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_statusbar_backgroundcolor = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbl_statusbar_backgroundcolor = New System.Windows.Forms.Label()
        Me.lbl_doc_backgroundcolor = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btn_doc_backgroundcolor = New System.Windows.Forms.Button()
        Me.btn_toolbar_fontcolor = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lbl_toolbar_fontcolor = New System.Windows.Forms.Label()
        Me.lbl_doc_fontcolor = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btn_doc_fontcolor = New System.Windows.Forms.Button()
        Me.btn_toolbar_backgroundcolor = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_toolbar_backgroundcolor = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "データビュー"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(292, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 23)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "フォント選択..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lbl_FontName
        '
        Me.lbl_FontName.AutoSize = True
        Me.lbl_FontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_FontName.Location = New System.Drawing.Point(77, 15)
        Me.lbl_FontName.Name = "lbl_FontName"
        Me.lbl_FontName.Size = New System.Drawing.Size(40, 14)
        Me.lbl_FontName.TabIndex = 15
        Me.lbl_FontName.Text = "Label7"
        ' Mono's TextRenderer measures Japanese text too low for these bordered auto-sized labels,
        ' which then show no text; GDI+ measures it right.
        Me.lbl_FontName.UseCompatibleTextRendering = True
        '
        'lbl_FontStyle
        '
        Me.lbl_FontStyle.AutoSize = True
        Me.lbl_FontStyle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_FontStyle.Location = New System.Drawing.Point(123, 15)
        Me.lbl_FontStyle.Name = "lbl_FontStyle"
        Me.lbl_FontStyle.Size = New System.Drawing.Size(40, 14)
        Me.lbl_FontStyle.TabIndex = 16
        Me.lbl_FontStyle.Text = "Label7"
        Me.lbl_FontStyle.UseCompatibleTextRendering = True
        '
        'lbl_FontSize
        '
        Me.lbl_FontSize.AutoSize = True
        Me.lbl_FontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_FontSize.Location = New System.Drawing.Point(169, 15)
        Me.lbl_FontSize.Name = "lbl_FontSize"
        Me.lbl_FontSize.Size = New System.Drawing.Size(40, 14)
        Me.lbl_FontSize.TabIndex = 17
        Me.lbl_FontSize.Text = "Label7"
        Me.lbl_FontSize.UseCompatibleTextRendering = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(274, 330)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(61, 21)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Location = New System.Drawing.Point(344, 330)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(61, 21)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "キャンセル"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(331, 34)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(46, 21)
        Me.Button4.TabIndex = 32
        Me.Button4.Text = "参照..."
        Me.Button4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.btn_statusbar_fontcolor)
        Me.GroupBox1.Controls.Add(Me.lbl_form_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.lbl_statusbar_fontcolor)
        Me.GroupBox1.Controls.Add(Me.btn_form_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btn_statusbar_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lbl_statusbar_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.lbl_doc_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.btn_doc_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.btn_toolbar_fontcolor)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lbl_toolbar_fontcolor)
        Me.GroupBox1.Controls.Add(Me.lbl_doc_fontcolor)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.btn_doc_fontcolor)
        Me.GroupBox1.Controls.Add(Me.btn_toolbar_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lbl_toolbar_backgroundcolor)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 177)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "配色"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "フォーム"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(30, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "背景色"
        '
        'btn_statusbar_fontcolor
        '
        Me.btn_statusbar_fontcolor.Location = New System.Drawing.Point(325, 144)
        Me.btn_statusbar_fontcolor.Name = "btn_statusbar_fontcolor"
        Me.btn_statusbar_fontcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_statusbar_fontcolor.TabIndex = 31
        Me.btn_statusbar_fontcolor.Text = "Color"
        Me.btn_statusbar_fontcolor.UseVisualStyleBackColor = True
        '
        'lbl_form_backgroundcolor
        '
        Me.lbl_form_backgroundcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_form_backgroundcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_form_backgroundcolor.Location = New System.Drawing.Point(77, 32)
        Me.lbl_form_backgroundcolor.Name = "lbl_form_backgroundcolor"
        Me.lbl_form_backgroundcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_form_backgroundcolor.TabIndex = 6
        Me.lbl_form_backgroundcolor.Text = "　　　"
        '
        'lbl_statusbar_fontcolor
        '
        Me.lbl_statusbar_fontcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_statusbar_fontcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_statusbar_fontcolor.Location = New System.Drawing.Point(274, 144)
        Me.lbl_statusbar_fontcolor.Name = "lbl_statusbar_fontcolor"
        Me.lbl_statusbar_fontcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_statusbar_fontcolor.TabIndex = 30
        Me.lbl_statusbar_fontcolor.Text = "　　　"
        '
        'btn_form_backgroundcolor
        '
        Me.btn_form_backgroundcolor.Location = New System.Drawing.Point(128, 32)
        Me.btn_form_backgroundcolor.Name = "btn_form_backgroundcolor"
        Me.btn_form_backgroundcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_form_backgroundcolor.TabIndex = 7
        Me.btn_form_backgroundcolor.Text = "Color"
        Me.btn_form_backgroundcolor.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(227, 148)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "文字色"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(203, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "アプリケーションメニュー"
        '
        'btn_statusbar_backgroundcolor
        '
        Me.btn_statusbar_backgroundcolor.Location = New System.Drawing.Point(325, 120)
        Me.btn_statusbar_backgroundcolor.Name = "btn_statusbar_backgroundcolor"
        Me.btn_statusbar_backgroundcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_statusbar_backgroundcolor.TabIndex = 28
        Me.btn_statusbar_backgroundcolor.Text = "Color"
        Me.btn_statusbar_backgroundcolor.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(227, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "背景色"
        '
        'lbl_statusbar_backgroundcolor
        '
        Me.lbl_statusbar_backgroundcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_statusbar_backgroundcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_statusbar_backgroundcolor.Location = New System.Drawing.Point(274, 120)
        Me.lbl_statusbar_backgroundcolor.Name = "lbl_statusbar_backgroundcolor"
        Me.lbl_statusbar_backgroundcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_statusbar_backgroundcolor.TabIndex = 27
        '
        'lbl_doc_backgroundcolor
        '
        Me.lbl_doc_backgroundcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_doc_backgroundcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_doc_backgroundcolor.Location = New System.Drawing.Point(274, 34)
        Me.lbl_doc_backgroundcolor.Name = "lbl_doc_backgroundcolor"
        Me.lbl_doc_backgroundcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_doc_backgroundcolor.TabIndex = 9
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(227, 124)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "背景色"
        '
        'btn_doc_backgroundcolor
        '
        Me.btn_doc_backgroundcolor.Location = New System.Drawing.Point(325, 34)
        Me.btn_doc_backgroundcolor.Name = "btn_doc_backgroundcolor"
        Me.btn_doc_backgroundcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_doc_backgroundcolor.TabIndex = 10
        Me.btn_doc_backgroundcolor.Text = "Color"
        Me.btn_doc_backgroundcolor.UseVisualStyleBackColor = True
        '
        'btn_toolbar_fontcolor
        '
        Me.btn_toolbar_fontcolor.Location = New System.Drawing.Point(128, 145)
        Me.btn_toolbar_fontcolor.Name = "btn_toolbar_fontcolor"
        Me.btn_toolbar_fontcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_toolbar_fontcolor.TabIndex = 25
        Me.btn_toolbar_fontcolor.Text = "Color"
        Me.btn_toolbar_fontcolor.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(227, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "文字色"
        '
        'lbl_toolbar_fontcolor
        '
        Me.lbl_toolbar_fontcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_toolbar_fontcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_toolbar_fontcolor.Location = New System.Drawing.Point(77, 145)
        Me.lbl_toolbar_fontcolor.Name = "lbl_toolbar_fontcolor"
        Me.lbl_toolbar_fontcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_toolbar_fontcolor.TabIndex = 24
        Me.lbl_toolbar_fontcolor.Text = "　　　"
        '
        'lbl_doc_fontcolor
        '
        Me.lbl_doc_fontcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_doc_fontcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_doc_fontcolor.Location = New System.Drawing.Point(274, 58)
        Me.lbl_doc_fontcolor.Name = "lbl_doc_fontcolor"
        Me.lbl_doc_fontcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_doc_fontcolor.TabIndex = 12
        Me.lbl_doc_fontcolor.Text = "　　　"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(30, 149)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "文字色"
        '
        'btn_doc_fontcolor
        '
        Me.btn_doc_fontcolor.Location = New System.Drawing.Point(325, 58)
        Me.btn_doc_fontcolor.Name = "btn_doc_fontcolor"
        Me.btn_doc_fontcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_doc_fontcolor.TabIndex = 13
        Me.btn_doc_fontcolor.Text = "Color"
        Me.btn_doc_fontcolor.UseVisualStyleBackColor = True
        '
        'btn_toolbar_backgroundcolor
        '
        Me.btn_toolbar_backgroundcolor.Location = New System.Drawing.Point(128, 121)
        Me.btn_toolbar_backgroundcolor.Name = "btn_toolbar_backgroundcolor"
        Me.btn_toolbar_backgroundcolor.Size = New System.Drawing.Size(56, 20)
        Me.btn_toolbar_backgroundcolor.TabIndex = 22
        Me.btn_toolbar_backgroundcolor.Text = "Color"
        Me.btn_toolbar_backgroundcolor.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(203, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "ステータスバー"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "ツールメニュー"
        '
        'lbl_toolbar_backgroundcolor
        '
        Me.lbl_toolbar_backgroundcolor.BackColor = System.Drawing.Color.Gold
        Me.lbl_toolbar_backgroundcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_toolbar_backgroundcolor.Location = New System.Drawing.Point(77, 121)
        Me.lbl_toolbar_backgroundcolor.Name = "lbl_toolbar_backgroundcolor"
        Me.lbl_toolbar_backgroundcolor.Size = New System.Drawing.Size(45, 20)
        Me.lbl_toolbar_backgroundcolor.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(30, 125)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "背景色"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lbl_FontName)
        Me.GroupBox2.Controls.Add(Me.lbl_FontStyle)
        Me.GroupBox2.Controls.Add(Me.lbl_FontSize)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 195)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 60)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "フォント"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 261)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 62)
        Me.GroupBox3.TabIndex = 35
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "システムフォルダ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(223, 12)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "dbr.cnf の存在するフォルダを指定してください。"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(4, 35)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(321, 19)
        Me.TextBox1.TabIndex = 33
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OptionForm
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(410, 357)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DBRefrector - [オプション]"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbl_FontName As System.Windows.Forms.Label
    Friend WithEvents lbl_FontStyle As System.Windows.Forms.Label
    Friend WithEvents lbl_FontSize As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btn_statusbar_fontcolor As System.Windows.Forms.Button
    Friend WithEvents lbl_form_backgroundcolor As System.Windows.Forms.Label
    Friend WithEvents lbl_statusbar_fontcolor As System.Windows.Forms.Label
    Friend WithEvents btn_form_backgroundcolor As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_statusbar_backgroundcolor As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbl_statusbar_backgroundcolor As System.Windows.Forms.Label
    Friend WithEvents lbl_doc_backgroundcolor As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btn_doc_backgroundcolor As System.Windows.Forms.Button
    Friend WithEvents btn_toolbar_fontcolor As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lbl_toolbar_fontcolor As System.Windows.Forms.Label
    Friend WithEvents lbl_doc_fontcolor As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btn_doc_fontcolor As System.Windows.Forms.Button
    Friend WithEvents btn_toolbar_backgroundcolor As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_toolbar_backgroundcolor As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
