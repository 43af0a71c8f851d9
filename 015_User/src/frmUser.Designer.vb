<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUser))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Btn_Input = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Btn_Output = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Update = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Insert = New System.Windows.Forms.ToolStripButton()
        Me.ToolSt_Clear = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ToolSt_Label1 = New System.Windows.Forms.ToolStrip()
        Me.ToolSt_Lbl_User = New System.Windows.Forms.ToolStripLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Txt_Name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Txt_RePassword = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.NUpDown_Notification = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RBtn_Notification_Count = New System.Windows.Forms.RadioButton()
        Me.RBtn_Notification_NoCount = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NUpDown_Period = New System.Windows.Forms.NumericUpDown()
        Me.RBtn_Period_Count = New System.Windows.Forms.RadioButton()
        Me.RBtn_Period_NoCount = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RBtn_Mng_No = New System.Windows.Forms.RadioButton()
        Me.RBtn_Mng_Yes = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Password = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txt_Account = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolSt_Label1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.NUpDown_Notification, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.NUpDown_Period, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Btn_Input, Me.ToolSt_Btn_Output, Me.ToolSt_Delete, Me.ToolSt_Update, Me.ToolSt_Insert, Me.ToolSt_Clear})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(598, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolSt_Btn_Input
        '
        Me.ToolSt_Btn_Input.Image = CType(resources.GetObject("ToolSt_Btn_Input.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_Input.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_Input.Name = "ToolSt_Btn_Input"
        Me.ToolSt_Btn_Input.Size = New System.Drawing.Size(66, 22)
        Me.ToolSt_Btn_Input.Text = "取込(&M)"
        Me.ToolSt_Btn_Input.ToolTipText = "取込"
        '
        'ToolSt_Btn_Output
        '
        Me.ToolSt_Btn_Output.Image = CType(resources.GetObject("ToolSt_Btn_Output.Image"), System.Drawing.Image)
        Me.ToolSt_Btn_Output.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Btn_Output.Name = "ToolSt_Btn_Output"
        Me.ToolSt_Btn_Output.Size = New System.Drawing.Size(64, 22)
        Me.ToolSt_Btn_Output.Text = "出力(&X)"
        Me.ToolSt_Btn_Output.ToolTipText = "出力"
        '
        'ToolSt_Delete
        '
        Me.ToolSt_Delete.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolSt_Delete.Image = CType(resources.GetObject("ToolSt_Delete.Image"), System.Drawing.Image)
        Me.ToolSt_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Delete.Name = "ToolSt_Delete"
        Me.ToolSt_Delete.Size = New System.Drawing.Size(65, 22)
        Me.ToolSt_Delete.Text = "削除(&D)"
        Me.ToolSt_Delete.ToolTipText = "削除"
        '
        'ToolSt_Update
        '
        Me.ToolSt_Update.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolSt_Update.Image = CType(resources.GetObject("ToolSt_Update.Image"), System.Drawing.Image)
        Me.ToolSt_Update.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Update.Name = "ToolSt_Update"
        Me.ToolSt_Update.Size = New System.Drawing.Size(65, 22)
        Me.ToolSt_Update.Text = "更新(&U)"
        Me.ToolSt_Update.ToolTipText = "更新"
        '
        'ToolSt_Insert
        '
        Me.ToolSt_Insert.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolSt_Insert.Image = CType(resources.GetObject("ToolSt_Insert.Image"), System.Drawing.Image)
        Me.ToolSt_Insert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Insert.Name = "ToolSt_Insert"
        Me.ToolSt_Insert.Size = New System.Drawing.Size(60, 22)
        Me.ToolSt_Insert.Text = "登録(&I)"
        Me.ToolSt_Insert.ToolTipText = "登録"
        '
        'ToolSt_Clear
        '
        Me.ToolSt_Clear.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolSt_Clear.Image = CType(resources.GetObject("ToolSt_Clear.Image"), System.Drawing.Image)
        Me.ToolSt_Clear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSt_Clear.Name = "ToolSt_Clear"
        Me.ToolSt_Clear.Size = New System.Drawing.Size(65, 22)
        Me.ToolSt_Clear.Text = "クリア(&C)"
        Me.ToolSt_Clear.ToolTipText = "クリア"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolSt_Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(598, 427)
        Me.SplitContainer1.SplitterDistance = 198
        Me.SplitContainer1.TabIndex = 3
        Me.SplitContainer1.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 25)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(198, 402)
        Me.TreeView1.TabIndex = 2
        '
        'ToolSt_Label1
        '
        Me.ToolSt_Label1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolSt_Label1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolSt_Label1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Lbl_User})
        Me.ToolSt_Label1.Location = New System.Drawing.Point(0, 0)
        Me.ToolSt_Label1.Name = "ToolSt_Label1"
        Me.ToolSt_Label1.Size = New System.Drawing.Size(198, 25)
        Me.ToolSt_Label1.TabIndex = 0
        Me.ToolSt_Label1.Text = "ToolStrip2"
        '
        'ToolSt_Lbl_User
        '
        Me.ToolSt_Lbl_User.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolSt_Lbl_User.Name = "ToolSt_Lbl_User"
        Me.ToolSt_Lbl_User.Size = New System.Drawing.Size(45, 22)
        Me.ToolSt_Lbl_User.Text = "ユーザー"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Txt_Name)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Txt_RePassword)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Txt_Password)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Txt_Account)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(396, 427)
        Me.Panel1.TabIndex = 1
        '
        'Txt_Name
        '
        Me.Txt_Name.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Txt_Name.Location = New System.Drawing.Point(128, 101)
        Me.Txt_Name.Name = "Txt_Name"
        Me.Txt_Name.Size = New System.Drawing.Size(100, 19)
        Me.Txt_Name.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(93, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "名前："
        '
        'Txt_RePassword
        '
        Me.Txt_RePassword.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_RePassword.Location = New System.Drawing.Point(128, 222)
        Me.Txt_RePassword.Name = "Txt_RePassword"
        Me.Txt_RePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_RePassword.Size = New System.Drawing.Size(100, 19)
        Me.Txt_RePassword.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(46, 225)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 12)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "確認パスワード："
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.NUpDown_Notification)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.RBtn_Notification_Count)
        Me.Panel4.Controls.Add(Me.RBtn_Notification_NoCount)
        Me.Panel4.Location = New System.Drawing.Point(83, 361)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(225, 48)
        Me.Panel4.TabIndex = 10
        '
        'NUpDown_Notification
        '
        Me.NUpDown_Notification.Enabled = False
        Me.NUpDown_Notification.Location = New System.Drawing.Point(79, 4)
        Me.NUpDown_Notification.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NUpDown_Notification.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUpDown_Notification.Name = "NUpDown_Notification"
        Me.NUpDown_Notification.Size = New System.Drawing.Size(50, 19)
        Me.NUpDown_Notification.TabIndex = 2
        Me.NUpDown_Notification.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUpDown_Notification.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(133, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 12)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "日前に通知する"
        '
        'RBtn_Notification_Count
        '
        Me.RBtn_Notification_Count.AutoSize = True
        Me.RBtn_Notification_Count.Location = New System.Drawing.Point(5, 5)
        Me.RBtn_Notification_Count.Name = "RBtn_Notification_Count"
        Me.RBtn_Notification_Count.Size = New System.Drawing.Size(66, 16)
        Me.RBtn_Notification_Count.TabIndex = 1
        Me.RBtn_Notification_Count.Text = "通知する"
        Me.RBtn_Notification_Count.UseVisualStyleBackColor = True
        '
        'RBtn_Notification_NoCount
        '
        Me.RBtn_Notification_NoCount.AutoSize = True
        Me.RBtn_Notification_NoCount.Checked = True
        Me.RBtn_Notification_NoCount.Location = New System.Drawing.Point(5, 27)
        Me.RBtn_Notification_NoCount.Name = "RBtn_Notification_NoCount"
        Me.RBtn_Notification_NoCount.Size = New System.Drawing.Size(76, 16)
        Me.RBtn_Notification_NoCount.TabIndex = 3
        Me.RBtn_Notification_NoCount.TabStop = True
        Me.RBtn_Notification_NoCount.Text = "通知しない"
        Me.RBtn_Notification_NoCount.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.NUpDown_Period)
        Me.Panel3.Controls.Add(Me.RBtn_Period_Count)
        Me.Panel3.Controls.Add(Me.RBtn_Period_NoCount)
        Me.Panel3.Location = New System.Drawing.Point(86, 280)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(171, 44)
        Me.Panel3.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(129, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "日"
        '
        'NUpDown_Period
        '
        Me.NUpDown_Period.Enabled = False
        Me.NUpDown_Period.Location = New System.Drawing.Point(76, 4)
        Me.NUpDown_Period.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NUpDown_Period.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUpDown_Period.Name = "NUpDown_Period"
        Me.NUpDown_Period.Size = New System.Drawing.Size(50, 19)
        Me.NUpDown_Period.TabIndex = 2
        Me.NUpDown_Period.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUpDown_Period.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'RBtn_Period_Count
        '
        Me.RBtn_Period_Count.AutoSize = True
        Me.RBtn_Period_Count.Location = New System.Drawing.Point(4, 4)
        Me.RBtn_Period_Count.Name = "RBtn_Period_Count"
        Me.RBtn_Period_Count.Size = New System.Drawing.Size(71, 16)
        Me.RBtn_Period_Count.TabIndex = 1
        Me.RBtn_Period_Count.Text = "有効期間"
        Me.RBtn_Period_Count.UseVisualStyleBackColor = True
        '
        'RBtn_Period_NoCount
        '
        Me.RBtn_Period_NoCount.AutoSize = True
        Me.RBtn_Period_NoCount.Checked = True
        Me.RBtn_Period_NoCount.Location = New System.Drawing.Point(4, 24)
        Me.RBtn_Period_NoCount.Name = "RBtn_Period_NoCount"
        Me.RBtn_Period_NoCount.Size = New System.Drawing.Size(59, 16)
        Me.RBtn_Period_NoCount.TabIndex = 3
        Me.RBtn_Period_NoCount.TabStop = True
        Me.RBtn_Period_NoCount.Text = "無期限"
        Me.RBtn_Period_NoCount.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RBtn_Mng_No)
        Me.Panel2.Controls.Add(Me.RBtn_Mng_Yes)
        Me.Panel2.Location = New System.Drawing.Point(83, 38)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(116, 23)
        Me.Panel2.TabIndex = 4
        '
        'RBtn_Mng_No
        '
        Me.RBtn_Mng_No.AutoSize = True
        Me.RBtn_Mng_No.Checked = True
        Me.RBtn_Mng_No.Location = New System.Drawing.Point(61, 3)
        Me.RBtn_Mng_No.Name = "RBtn_Mng_No"
        Me.RBtn_Mng_No.Size = New System.Drawing.Size(52, 16)
        Me.RBtn_Mng_No.TabIndex = 2
        Me.RBtn_Mng_No.TabStop = True
        Me.RBtn_Mng_No.Text = "いいえ"
        Me.RBtn_Mng_No.UseVisualStyleBackColor = True
        '
        'RBtn_Mng_Yes
        '
        Me.RBtn_Mng_Yes.AutoSize = True
        Me.RBtn_Mng_Yes.Location = New System.Drawing.Point(4, 3)
        Me.RBtn_Mng_Yes.Name = "RBtn_Mng_Yes"
        Me.RBtn_Mng_Yes.Size = New System.Drawing.Size(43, 16)
        Me.RBtn_Mng_Yes.TabIndex = 1
        Me.RBtn_Mng_Yes.Text = "はい"
        Me.RBtn_Mng_Yes.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 346)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 12)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "パスワードの有効期間が切れる前に通知する"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(24, 262)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(162, 12)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "パスワードの有効期間を設定する"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 12)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "ユーザー情報を入力します。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(217, 12)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "DBReflectorへのログオン情報を入力します。"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(159, 12)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "ユーザーを管理者として設定する"
        '
        'Txt_Password
        '
        Me.Txt_Password.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_Password.Location = New System.Drawing.Point(128, 197)
        Me.Txt_Password.Name = "Txt_Password"
        Me.Txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_Password.Size = New System.Drawing.Size(100, 19)
        Me.Txt_Password.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(70, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 12)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "パスワード："
        '
        'Txt_Account
        '
        Me.Txt_Account.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_Account.Location = New System.Drawing.Point(128, 163)
        Me.Txt_Account.Name = "Txt_Account"
        Me.Txt_Account.Size = New System.Drawing.Size(100, 19)
        Me.Txt_Account.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(73, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 12)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "アカウント："
        '
        'frmUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 452)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmUser"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DBReflector - [ユーザーエディタ]"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolSt_Label1.ResumeLayout(False)
        Me.ToolSt_Label1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.NUpDown_Notification, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.NUpDown_Period, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Btn_Input As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Btn_Output As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Update As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Insert As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSt_Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolSt_Label1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSt_Lbl_User As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Txt_RePassword As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents NUpDown_Notification As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RBtn_Notification_Count As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Notification_NoCount As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NUpDown_Period As System.Windows.Forms.NumericUpDown
    Friend WithEvents RBtn_Period_Count As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Period_NoCount As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RBtn_Mng_No As System.Windows.Forms.RadioButton
    Friend WithEvents RBtn_Mng_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Txt_Account As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
