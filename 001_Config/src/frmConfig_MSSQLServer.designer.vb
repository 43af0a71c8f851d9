<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig_MSSQLServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig_MSSQLServer))
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_Finish = New System.Windows.Forms.Button()
        Me.Btn_Next = New System.Windows.Forms.Button()
        Me.Btn_Return = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rdUserAndPass = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Txt_UserName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Txt_Password = New System.Windows.Forms.TextBox()
        Me.rdTrusted = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Txt_ServerName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Lbl_Result = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Txt_Description = New System.Windows.Forms.TextBox()
        Me.Txt_DataSourceName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cmb_Driver = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RBtn_No = New System.Windows.Forms.RadioButton()
        Me.RBtn_Yes = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButtons.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(200, 400)
        Me.PictureBox4.TabIndex = 13
        Me.PictureBox4.TabStop = False
        '
        'PanelButtons
        '
        Me.PanelButtons.BackColor = System.Drawing.SystemColors.Control
        Me.PanelButtons.Controls.Add(Me.Btn_Cancel)
        Me.PanelButtons.Controls.Add(Me.Btn_Finish)
        Me.PanelButtons.Controls.Add(Me.Btn_Next)
        Me.PanelButtons.Controls.Add(Me.Btn_Return)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(0, 400)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Size = New System.Drawing.Size(632, 46)
        Me.PanelButtons.TabIndex = 14
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(540, 13)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Cancel.TabIndex = 12
        Me.Btn_Cancel.Text = "キャンセル"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Btn_Finish
        '
        Me.Btn_Finish.Location = New System.Drawing.Point(459, 13)
        Me.Btn_Finish.Name = "Btn_Finish"
        Me.Btn_Finish.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Finish.TabIndex = 11
        Me.Btn_Finish.Text = "完了(&F)"
        Me.Btn_Finish.UseVisualStyleBackColor = True
        '
        'Btn_Next
        '
        Me.Btn_Next.Location = New System.Drawing.Point(365, 13)
        Me.Btn_Next.Name = "Btn_Next"
        Me.Btn_Next.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Next.TabIndex = 10
        Me.Btn_Next.Text = "次へ(&N)"
        Me.Btn_Next.UseVisualStyleBackColor = True
        '
        'Btn_Return
        '
        Me.Btn_Return.Location = New System.Drawing.Point(283, 13)
        Me.Btn_Return.Name = "Btn_Return"
        Me.Btn_Return.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Return.TabIndex = 9
        Me.Btn_Return.Text = "戻る(&B)"
        Me.Btn_Return.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.rdUserAndPass)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.rdTrusted)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Txt_ServerName)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(200, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(432, 400)
        Me.Panel2.TabIndex = 16
        '
        'rdUserAndPass
        '
        Me.rdUserAndPass.AutoSize = True
        Me.rdUserAndPass.Location = New System.Drawing.Point(43, 182)
        Me.rdUserAndPass.Name = "rdUserAndPass"
        Me.rdUserAndPass.Size = New System.Drawing.Size(109, 16)
        Me.rdUserAndPass.TabIndex = 3
        Me.rdUserAndPass.TabStop = True
        Me.rdUserAndPass.Text = "SQL Server 認証"
        Me.rdUserAndPass.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Txt_UserName)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Txt_Password)
        Me.GroupBox1.Location = New System.Drawing.Point(37, 185)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 78)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'Txt_UserName
        '
        Me.Txt_UserName.Location = New System.Drawing.Point(101, 18)
        Me.Txt_UserName.Name = "Txt_UserName"
        Me.Txt_UserName.Size = New System.Drawing.Size(200, 19)
        Me.Txt_UserName.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(32, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 12)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "ユーザー名："
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(37, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 12)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "パスワード："
        '
        'Txt_Password
        '
        Me.Txt_Password.Location = New System.Drawing.Point(101, 43)
        Me.Txt_Password.Name = "Txt_Password"
        Me.Txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_Password.Size = New System.Drawing.Size(200, 19)
        Me.Txt_Password.TabIndex = 6
        '
        'rdTrusted
        '
        Me.rdTrusted.AutoSize = True
        Me.rdTrusted.Location = New System.Drawing.Point(43, 163)
        Me.rdTrusted.Name = "rdTrusted"
        Me.rdTrusted.Size = New System.Drawing.Size(95, 16)
        Me.rdTrusted.TabIndex = 2
        Me.rdTrusted.TabStop = True
        Me.rdTrusted.Text = "Windows 認証"
        Me.rdTrusted.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(20, 145)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(145, 12)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "認証方法を選択してください。"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(64, 316)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(68, 12)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "データベース："
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(138, 313)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(147, 20)
        Me.ComboBox1.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(20, 298)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(146, 12)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "データベースを選択してください"
        '
        'Txt_ServerName
        '
        Me.Txt_ServerName.Location = New System.Drawing.Point(138, 99)
        Me.Txt_ServerName.Name = "Txt_ServerName"
        Me.Txt_ServerName.Size = New System.Drawing.Size(200, 19)
        Me.Txt_ServerName.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(72, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 12)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "サーバー名："
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(320, 12)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "サーバー名を入力してください。（または、サーバー名\インスタンス名）"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(337, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "このページは Microsoft SQL Server のサーバー名などを入力します。"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.Lbl_Result)
        Me.Panel4.Location = New System.Drawing.Point(200, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(432, 400)
        Me.Panel4.TabIndex = 16
        '
        'Lbl_Result
        '
        Me.Lbl_Result.AutoSize = True
        Me.Lbl_Result.Location = New System.Drawing.Point(20, 30)
        Me.Lbl_Result.Name = "Lbl_Result"
        Me.Lbl_Result.Size = New System.Drawing.Size(116, 12)
        Me.Lbl_Result.TabIndex = 0
        Me.Lbl_Result.Text = "正常に接続できました。"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Txt_Description)
        Me.Panel1.Controls.Add(Me.Txt_DataSourceName)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Cmb_Driver)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 400)
        Me.Panel1.TabIndex = 17
        '
        'Txt_Description
        '
        Me.Txt_Description.Location = New System.Drawing.Point(135, 209)
        Me.Txt_Description.Name = "Txt_Description"
        Me.Txt_Description.Size = New System.Drawing.Size(200, 19)
        Me.Txt_Description.TabIndex = 3
        '
        'Txt_DataSourceName
        '
        Me.Txt_DataSourceName.Location = New System.Drawing.Point(135, 145)
        Me.Txt_DataSourceName.Name = "Txt_DataSourceName"
        Me.Txt_DataSourceName.Size = New System.Drawing.Size(200, 19)
        Me.Txt_DataSourceName.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(86, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "ドライバ："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(213, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "データソースについての説明を入力して下さい"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(98, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "名前："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "新しいデータソース名を入力して下さい。"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(415, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "このウィザードでは Microsoft SQL Server に接続するODBCデータソースを作成します。"
        '
        'Cmb_Driver
        '
        Me.Cmb_Driver.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Driver.FormattingEnabled = True
        Me.Cmb_Driver.Location = New System.Drawing.Point(135, 86)
        Me.Cmb_Driver.Name = "Cmb_Driver"
        Me.Cmb_Driver.Size = New System.Drawing.Size(200, 20)
        Me.Cmb_Driver.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(14, 65)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(265, 12)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "セットアップするデータソースのドライバを選択して下さい。"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(98, 212)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 12)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "説明："
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.RBtn_No)
        Me.Panel3.Controls.Add(Me.RBtn_Yes)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(432, 400)
        Me.Panel3.TabIndex = 18
        '
        'RBtn_No
        '
        Me.RBtn_No.AutoSize = True
        Me.RBtn_No.Location = New System.Drawing.Point(37, 86)
        Me.RBtn_No.Name = "RBtn_No"
        Me.RBtn_No.Size = New System.Drawing.Size(52, 16)
        Me.RBtn_No.TabIndex = 8
        Me.RBtn_No.Text = "いいえ"
        Me.RBtn_No.UseVisualStyleBackColor = True
        '
        'RBtn_Yes
        '
        Me.RBtn_Yes.AutoSize = True
        Me.RBtn_Yes.Checked = True
        Me.RBtn_Yes.Location = New System.Drawing.Point(37, 57)
        Me.RBtn_Yes.Name = "RBtn_Yes"
        Me.RBtn_Yes.Size = New System.Drawing.Size(43, 16)
        Me.RBtn_Yes.TabIndex = 7
        Me.RBtn_Yes.TabStop = True
        Me.RBtn_Yes.Text = "はい"
        Me.RBtn_Yes.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(20, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 12)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "接続を確認しますか？"
        '
        'frmConfig_MSSQLServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig_MSSQLServer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Microsoft SQL Server に接続する為の新規データソースを作る"
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButtons.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_Finish As System.Windows.Forms.Button
    Friend WithEvents Btn_Next As System.Windows.Forms.Button
    Friend WithEvents Btn_Return As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Txt_UserName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_ServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Result As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Txt_Description As System.Windows.Forms.TextBox
    Friend WithEvents Txt_DataSourceName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Driver As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RBtn_No As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdUserAndPass As System.Windows.Forms.RadioButton
    Friend WithEvents rdTrusted As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
End Class
