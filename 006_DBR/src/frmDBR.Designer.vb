<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBR
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBR))
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Btn_Bookmark = New System.Windows.Forms.Button()
        Me.Btn_Option_Read = New System.Windows.Forms.Button()
        Me.Btn_Help_Read = New System.Windows.Forms.Button()
        Me.Btn_About_Read = New System.Windows.Forms.Button()
        Me.Btn_Exit_Read = New System.Windows.Forms.Button()
        Me.Btn_Session = New System.Windows.Forms.Button()
        Me.Btn_Database = New System.Windows.Forms.Button()
        Me.Btn_Resume = New System.Windows.Forms.Button()
        Me.Btn_Home = New System.Windows.Forms.Button()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Btn_Script = New System.Windows.Forms.Button()
        Me.Btn_Menu = New System.Windows.Forms.Button()
        Me.Btn_User = New System.Windows.Forms.Button()
        Me.Btn_Config = New System.Windows.Forms.Button()
        Me.Btn_Option_Mng = New System.Windows.Forms.Button()
        Me.Btn_Help_Mng = New System.Windows.Forms.Button()
        Me.Btn_About_Mng = New System.Windows.Forms.Button()
        Me.Btn_Exit_Mng = New System.Windows.Forms.Button()
        Me.C1DockingTabPage3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Btn_Report = New System.Windows.Forms.Button()
        Me.Btn_Mente = New System.Windows.Forms.Button()
        Me.Btn_Option_Tool = New System.Windows.Forms.Button()
        Me.Btn_Help_Tool = New System.Windows.Forms.Button()
        Me.Btn_About_Tool = New System.Windows.Forms.Button()
        Me.Btn_Exit_Tool = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusEdition = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolWindow = New System.Windows.Forms.ToolStrip()
        Me.ToolSp_Btn_Align = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolSt_Item_Arrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSt_Item_Cascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSt_Item_TileHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSt_Item_TileVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolSt_Label = New System.Windows.Forms.ToolStrip()
        Me.ToolCloseWindow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.C1DockingTabPage2.SuspendLayout()
        Me.C1DockingTabPage3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolWindow.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolSt_Label.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage2)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage3)
        Me.C1DockingTab1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1DockingTab1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.C1DockingTab1.Location = New System.Drawing.Point(0, 0)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.Size = New System.Drawing.Size(1002, 88)
        Me.C1DockingTab1.TabIndex = 1
        Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.C1DockingTab1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Windows7
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Bookmark)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Option_Read)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Help_Read)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_About_Read)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Exit_Read)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Session)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Database)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Resume)
        Me.C1DockingTabPage1.Controls.Add(Me.Btn_Home)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 27)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(1000, 60)
        Me.C1DockingTabPage1.TabForeColor = System.Drawing.Color.Gray
        Me.C1DockingTabPage1.TabForeColorSelected = System.Drawing.Color.Black
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "閲覧"
        '
        'Btn_Bookmark
        '
        Me.Btn_Bookmark.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Bookmark.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Bookmark.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Bookmark.Image = CType(resources.GetObject("Btn_Bookmark.Image"), System.Drawing.Image)
        Me.Btn_Bookmark.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Bookmark.Location = New System.Drawing.Point(240, 0)
        Me.Btn_Bookmark.Name = "Btn_Bookmark"
        Me.Btn_Bookmark.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Bookmark.TabIndex = 9
        Me.Btn_Bookmark.Tag = "Bookmark"
        Me.Btn_Bookmark.Text = "お気に入り"
        Me.Btn_Bookmark.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Bookmark.UseVisualStyleBackColor = False
        Me.Btn_Bookmark.Visible = False
        '
        'Btn_Option_Read
        '
        Me.Btn_Option_Read.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Option_Read.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Option_Read.Image = CType(resources.GetObject("Btn_Option_Read.Image"), System.Drawing.Image)
        Me.Btn_Option_Read.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Option_Read.Location = New System.Drawing.Point(760, 0)
        Me.Btn_Option_Read.Name = "Btn_Option_Read"
        Me.Btn_Option_Read.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Option_Read.TabIndex = 6
        Me.Btn_Option_Read.Tag = "Option"
        Me.Btn_Option_Read.Text = "オプション"
        Me.Btn_Option_Read.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Option_Read.UseVisualStyleBackColor = True
        '
        'Btn_Help_Read
        '
        Me.Btn_Help_Read.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Help_Read.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Help_Read.Image = CType(resources.GetObject("Btn_Help_Read.Image"), System.Drawing.Image)
        Me.Btn_Help_Read.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Help_Read.Location = New System.Drawing.Point(820, 0)
        Me.Btn_Help_Read.Name = "Btn_Help_Read"
        Me.Btn_Help_Read.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Help_Read.TabIndex = 8
        Me.Btn_Help_Read.Tag = ""
        Me.Btn_Help_Read.Text = "ヘルプ"
        Me.Btn_Help_Read.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Help_Read.UseVisualStyleBackColor = True
        '
        'Btn_About_Read
        '
        Me.Btn_About_Read.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_About_Read.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_About_Read.Image = CType(resources.GetObject("Btn_About_Read.Image"), System.Drawing.Image)
        Me.Btn_About_Read.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_About_Read.Location = New System.Drawing.Point(880, 0)
        Me.Btn_About_Read.Name = "Btn_About_Read"
        Me.Btn_About_Read.Size = New System.Drawing.Size(60, 60)
        Me.Btn_About_Read.TabIndex = 7
        Me.Btn_About_Read.Tag = ""
        Me.Btn_About_Read.Text = "バージョン情報"
        Me.Btn_About_Read.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_About_Read.UseVisualStyleBackColor = True
        '
        'Btn_Exit_Read
        '
        Me.Btn_Exit_Read.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Exit_Read.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit_Read.Image = CType(resources.GetObject("Btn_Exit_Read.Image"), System.Drawing.Image)
        Me.Btn_Exit_Read.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Exit_Read.Location = New System.Drawing.Point(940, 0)
        Me.Btn_Exit_Read.Name = "Btn_Exit_Read"
        Me.Btn_Exit_Read.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Exit_Read.TabIndex = 9
        Me.Btn_Exit_Read.Text = "終了"
        Me.Btn_Exit_Read.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Exit_Read.UseVisualStyleBackColor = True
        '
        'Btn_Session
        '
        Me.Btn_Session.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Session.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Session.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Session.Image = CType(resources.GetObject("Btn_Session.Image"), System.Drawing.Image)
        Me.Btn_Session.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Session.Location = New System.Drawing.Point(180, 0)
        Me.Btn_Session.Name = "Btn_Session"
        Me.Btn_Session.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Session.TabIndex = 5
        Me.Btn_Session.Tag = "session"
        Me.Btn_Session.Text = "セッション"
        Me.Btn_Session.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Session.UseVisualStyleBackColor = False
        '
        'Btn_Database
        '
        Me.Btn_Database.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Database.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Database.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Database.Image = CType(resources.GetObject("Btn_Database.Image"), System.Drawing.Image)
        Me.Btn_Database.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Database.Location = New System.Drawing.Point(120, 0)
        Me.Btn_Database.Name = "Btn_Database"
        Me.Btn_Database.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Database.TabIndex = 4
        Me.Btn_Database.Tag = "database"
        Me.Btn_Database.Text = "DB情報"
        Me.Btn_Database.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Database.UseVisualStyleBackColor = False
        '
        'Btn_Resume
        '
        Me.Btn_Resume.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Resume.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Resume.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Resume.Image = CType(resources.GetObject("Btn_Resume.Image"), System.Drawing.Image)
        Me.Btn_Resume.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Resume.Location = New System.Drawing.Point(60, 0)
        Me.Btn_Resume.Name = "Btn_Resume"
        Me.Btn_Resume.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Resume.TabIndex = 2
        Me.Btn_Resume.Tag = ""
        Me.Btn_Resume.Text = "履歴"
        Me.Btn_Resume.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Resume.UseVisualStyleBackColor = False
        '
        'Btn_Home
        '
        Me.Btn_Home.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Home.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Home.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Home.Image = CType(resources.GetObject("Btn_Home.Image"), System.Drawing.Image)
        Me.Btn_Home.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Home.Location = New System.Drawing.Point(0, 0)
        Me.Btn_Home.Name = "Btn_Home"
        Me.Btn_Home.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Home.TabIndex = 1
        Me.Btn_Home.Tag = "Home"
        Me.Btn_Home.Text = "ホーム"
        Me.Btn_Home.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Home.UseVisualStyleBackColor = False
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_Script)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_Menu)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_User)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_Config)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_Option_Mng)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_Help_Mng)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_About_Mng)
        Me.C1DockingTabPage2.Controls.Add(Me.Btn_Exit_Mng)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(1, 27)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(1000, 60)
        Me.C1DockingTabPage2.TabForeColor = System.Drawing.Color.Gray
        Me.C1DockingTabPage2.TabForeColorSelected = System.Drawing.Color.Black
        Me.C1DockingTabPage2.TabIndex = 9
        Me.C1DockingTabPage2.Text = "管理"
        '
        'Btn_Script
        '
        Me.Btn_Script.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Script.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Script.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Script.Image = CType(resources.GetObject("Btn_Script.Image"), System.Drawing.Image)
        Me.Btn_Script.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Script.Location = New System.Drawing.Point(180, 0)
        Me.Btn_Script.Name = "Btn_Script"
        Me.Btn_Script.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Script.TabIndex = 33
        Me.Btn_Script.Tag = "Script"
        Me.Btn_Script.Text = "スクリプト"
        Me.Btn_Script.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Script.UseVisualStyleBackColor = False
        '
        'Btn_Menu
        '
        Me.Btn_Menu.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Menu.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Menu.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Menu.Image = CType(resources.GetObject("Btn_Menu.Image"), System.Drawing.Image)
        Me.Btn_Menu.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Menu.Location = New System.Drawing.Point(120, 0)
        Me.Btn_Menu.Name = "Btn_Menu"
        Me.Btn_Menu.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Menu.TabIndex = 11
        Me.Btn_Menu.Tag = "Menu"
        Me.Btn_Menu.Text = "メニュー"
        Me.Btn_Menu.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Menu.UseVisualStyleBackColor = False
        '
        'Btn_User
        '
        Me.Btn_User.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_User.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_User.Image = CType(resources.GetObject("Btn_User.Image"), System.Drawing.Image)
        Me.Btn_User.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_User.Location = New System.Drawing.Point(60, 0)
        Me.Btn_User.Name = "Btn_User"
        Me.Btn_User.Size = New System.Drawing.Size(60, 60)
        Me.Btn_User.TabIndex = 10
        Me.Btn_User.Tag = "User"
        Me.Btn_User.Text = "ユーザー"
        Me.Btn_User.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_User.UseVisualStyleBackColor = True
        '
        'Btn_Config
        '
        Me.Btn_Config.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Config.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Config.Image = CType(resources.GetObject("Btn_Config.Image"), System.Drawing.Image)
        Me.Btn_Config.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Config.Location = New System.Drawing.Point(0, 0)
        Me.Btn_Config.Name = "Btn_Config"
        Me.Btn_Config.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Config.TabIndex = 31
        Me.Btn_Config.Tag = "Config"
        Me.Btn_Config.Text = "コンフィグ"
        Me.Btn_Config.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Config.UseVisualStyleBackColor = True
        '
        'Btn_Option_Mng
        '
        Me.Btn_Option_Mng.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Option_Mng.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Option_Mng.Image = CType(resources.GetObject("Btn_Option_Mng.Image"), System.Drawing.Image)
        Me.Btn_Option_Mng.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Option_Mng.Location = New System.Drawing.Point(760, 0)
        Me.Btn_Option_Mng.Name = "Btn_Option_Mng"
        Me.Btn_Option_Mng.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Option_Mng.TabIndex = 12
        Me.Btn_Option_Mng.Tag = "Option"
        Me.Btn_Option_Mng.Text = "オプション"
        Me.Btn_Option_Mng.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Option_Mng.UseVisualStyleBackColor = True
        '
        'Btn_Help_Mng
        '
        Me.Btn_Help_Mng.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Help_Mng.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Help_Mng.Image = CType(resources.GetObject("Btn_Help_Mng.Image"), System.Drawing.Image)
        Me.Btn_Help_Mng.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Help_Mng.Location = New System.Drawing.Point(820, 0)
        Me.Btn_Help_Mng.Name = "Btn_Help_Mng"
        Me.Btn_Help_Mng.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Help_Mng.TabIndex = 13
        Me.Btn_Help_Mng.Tag = ""
        Me.Btn_Help_Mng.Text = "ヘルプ"
        Me.Btn_Help_Mng.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Help_Mng.UseVisualStyleBackColor = True
        '
        'Btn_About_Mng
        '
        Me.Btn_About_Mng.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_About_Mng.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_About_Mng.Image = CType(resources.GetObject("Btn_About_Mng.Image"), System.Drawing.Image)
        Me.Btn_About_Mng.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_About_Mng.Location = New System.Drawing.Point(880, 0)
        Me.Btn_About_Mng.Name = "Btn_About_Mng"
        Me.Btn_About_Mng.Size = New System.Drawing.Size(60, 60)
        Me.Btn_About_Mng.TabIndex = 32
        Me.Btn_About_Mng.Tag = ""
        Me.Btn_About_Mng.Text = "バージョン情報"
        Me.Btn_About_Mng.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_About_Mng.UseVisualStyleBackColor = True
        '
        'Btn_Exit_Mng
        '
        Me.Btn_Exit_Mng.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Exit_Mng.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit_Mng.Image = CType(resources.GetObject("Btn_Exit_Mng.Image"), System.Drawing.Image)
        Me.Btn_Exit_Mng.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Exit_Mng.Location = New System.Drawing.Point(940, 0)
        Me.Btn_Exit_Mng.Name = "Btn_Exit_Mng"
        Me.Btn_Exit_Mng.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Exit_Mng.TabIndex = 14
        Me.Btn_Exit_Mng.Text = "終了"
        Me.Btn_Exit_Mng.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Exit_Mng.UseVisualStyleBackColor = True
        '
        'C1DockingTabPage3
        '
        Me.C1DockingTabPage3.Controls.Add(Me.Btn_Report)
        Me.C1DockingTabPage3.Controls.Add(Me.Btn_Mente)
        Me.C1DockingTabPage3.Controls.Add(Me.Btn_Option_Tool)
        Me.C1DockingTabPage3.Controls.Add(Me.Btn_Help_Tool)
        Me.C1DockingTabPage3.Controls.Add(Me.Btn_About_Tool)
        Me.C1DockingTabPage3.Controls.Add(Me.Btn_Exit_Tool)
        Me.C1DockingTabPage3.Location = New System.Drawing.Point(1, 27)
        Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
        Me.C1DockingTabPage3.Size = New System.Drawing.Size(1000, 60)
        Me.C1DockingTabPage3.TabForeColor = System.Drawing.Color.Gray
        Me.C1DockingTabPage3.TabForeColorSelected = System.Drawing.Color.Black
        Me.C1DockingTabPage3.TabIndex = 15
        Me.C1DockingTabPage3.Text = "ツール"
        '
        'Btn_Report
        '
        Me.Btn_Report.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Report.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Report.Image = CType(resources.GetObject("Btn_Report.Image"), System.Drawing.Image)
        Me.Btn_Report.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Report.Location = New System.Drawing.Point(60, 0)
        Me.Btn_Report.Name = "Btn_Report"
        Me.Btn_Report.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Report.TabIndex = 16
        Me.Btn_Report.Tag = "Report"
        Me.Btn_Report.Text = "レポート"
        Me.Btn_Report.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Report.UseVisualStyleBackColor = True
        '
        'Btn_Mente
        '
        Me.Btn_Mente.Dock = System.Windows.Forms.DockStyle.Left
        Me.Btn_Mente.Font = New System.Drawing.Font("MS UI Gothic", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Mente.Image = CType(resources.GetObject("Btn_Mente.Image"), System.Drawing.Image)
        Me.Btn_Mente.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Mente.Location = New System.Drawing.Point(0, 0)
        Me.Btn_Mente.Name = "Btn_Mente"
        Me.Btn_Mente.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Mente.TabIndex = 31
        Me.Btn_Mente.Tag = "Maintenance"
        Me.Btn_Mente.Text = "メンテナンス"
        Me.Btn_Mente.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Mente.UseVisualStyleBackColor = True
        '
        'Btn_Option_Tool
        '
        Me.Btn_Option_Tool.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Option_Tool.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Option_Tool.Image = CType(resources.GetObject("Btn_Option_Tool.Image"), System.Drawing.Image)
        Me.Btn_Option_Tool.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Option_Tool.Location = New System.Drawing.Point(760, 0)
        Me.Btn_Option_Tool.Name = "Btn_Option_Tool"
        Me.Btn_Option_Tool.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Option_Tool.TabIndex = 17
        Me.Btn_Option_Tool.Tag = "Option"
        Me.Btn_Option_Tool.Text = "オプション"
        Me.Btn_Option_Tool.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Option_Tool.UseVisualStyleBackColor = True
        '
        'Btn_Help_Tool
        '
        Me.Btn_Help_Tool.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Help_Tool.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Help_Tool.Image = CType(resources.GetObject("Btn_Help_Tool.Image"), System.Drawing.Image)
        Me.Btn_Help_Tool.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Help_Tool.Location = New System.Drawing.Point(820, 0)
        Me.Btn_Help_Tool.Name = "Btn_Help_Tool"
        Me.Btn_Help_Tool.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Help_Tool.TabIndex = 18
        Me.Btn_Help_Tool.Tag = ""
        Me.Btn_Help_Tool.Text = "ヘルプ"
        Me.Btn_Help_Tool.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Help_Tool.UseVisualStyleBackColor = True
        '
        'Btn_About_Tool
        '
        Me.Btn_About_Tool.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_About_Tool.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_About_Tool.Image = CType(resources.GetObject("Btn_About_Tool.Image"), System.Drawing.Image)
        Me.Btn_About_Tool.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_About_Tool.Location = New System.Drawing.Point(880, 0)
        Me.Btn_About_Tool.Name = "Btn_About_Tool"
        Me.Btn_About_Tool.Size = New System.Drawing.Size(60, 60)
        Me.Btn_About_Tool.TabIndex = 32
        Me.Btn_About_Tool.Tag = ""
        Me.Btn_About_Tool.Text = "バージョン情報"
        Me.Btn_About_Tool.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_About_Tool.UseVisualStyleBackColor = True
        '
        'Btn_Exit_Tool
        '
        Me.Btn_Exit_Tool.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Exit_Tool.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit_Tool.Image = CType(resources.GetObject("Btn_Exit_Tool.Image"), System.Drawing.Image)
        Me.Btn_Exit_Tool.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Exit_Tool.Location = New System.Drawing.Point(940, 0)
        Me.Btn_Exit_Tool.Name = "Btn_Exit_Tool"
        Me.Btn_Exit_Tool.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Exit_Tool.TabIndex = 19
        Me.Btn_Exit_Tool.Text = "終了"
        Me.Btn_Exit_Tool.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_Exit_Tool.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusEdition})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 692)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1002, 28)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel1.BackgroundImage = CType(resources.GetObject("ToolStripStatusLabel1.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusLabel1.Image = CType(resources.GetObject("ToolStripStatusLabel1.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(83, 23)
        Me.ToolStripStatusLabel1.Tag = "                         "
        '
        'tsStatusEdition
        '
        Me.tsStatusEdition.Name = "tsStatusEdition"
        Me.tsStatusEdition.Size = New System.Drawing.Size(904, 23)
        Me.tsStatusEdition.Spring = True
        Me.tsStatusEdition.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolWindow
        '
        Me.ToolWindow.BackColor = System.Drawing.SystemColors.Control
        Me.ToolWindow.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolWindow.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolWindow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSp_Btn_Align})
        Me.ToolWindow.Location = New System.Drawing.Point(0, 667)
        Me.ToolWindow.Name = "ToolWindow"
        Me.ToolWindow.Size = New System.Drawing.Size(1002, 25)
        Me.ToolWindow.TabIndex = 3
        Me.ToolWindow.Text = "ToolStrip1"
        '
        'ToolSp_Btn_Align
        '
        Me.ToolSp_Btn_Align.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolSp_Btn_Align.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSt_Item_Arrange, Me.ToolSt_Item_Cascade, Me.ToolSt_Item_TileHorizontal, Me.ToolSt_Item_TileVertical})
        Me.ToolSp_Btn_Align.Image = CType(resources.GetObject("ToolSp_Btn_Align.Image"), System.Drawing.Image)
        Me.ToolSp_Btn_Align.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSp_Btn_Align.Name = "ToolSp_Btn_Align"
        Me.ToolSp_Btn_Align.Size = New System.Drawing.Size(45, 22)
        Me.ToolSp_Btn_Align.Text = "整列"
        '
        'ToolSt_Item_Arrange
        '
        Me.ToolSt_Item_Arrange.Name = "ToolSt_Item_Arrange"
        Me.ToolSt_Item_Arrange.Size = New System.Drawing.Size(158, 22)
        Me.ToolSt_Item_Arrange.Text = "並べて表示"
        '
        'ToolSt_Item_Cascade
        '
        Me.ToolSt_Item_Cascade.Name = "ToolSt_Item_Cascade"
        Me.ToolSt_Item_Cascade.Size = New System.Drawing.Size(158, 22)
        Me.ToolSt_Item_Cascade.Text = "重ねて表示"
        '
        'ToolSt_Item_TileHorizontal
        '
        Me.ToolSt_Item_TileHorizontal.Name = "ToolSt_Item_TileHorizontal"
        Me.ToolSt_Item_TileHorizontal.Size = New System.Drawing.Size(158, 22)
        Me.ToolSt_Item_TileHorizontal.Text = "上下に並べて表示"
        '
        'ToolSt_Item_TileVertical
        '
        Me.ToolSt_Item_TileVertical.Name = "ToolSt_Item_TileVertical"
        Me.ToolSt_Item_TileVertical.Size = New System.Drawing.Size(158, 22)
        Me.ToolSt_Item_TileVertical.Text = "左右に並べて表示"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Controls.Add(Me.ToolSt_Label)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 88)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 579)
        Me.Panel1.TabIndex = 5
        Me.Panel1.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 25)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(200, 554)
        Me.TreeView1.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolSt_Label
        '
        Me.ToolSt_Label.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ToolSt_Label.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolSt_Label.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolCloseWindow, Me.ToolStripLabel1})
        Me.ToolSt_Label.Location = New System.Drawing.Point(0, 0)
        Me.ToolSt_Label.Name = "ToolSt_Label"
        Me.ToolSt_Label.Size = New System.Drawing.Size(200, 25)
        Me.ToolSt_Label.TabIndex = 0
        Me.ToolSt_Label.Text = "ToolStrip2"
        '
        'ToolCloseWindow
        '
        Me.ToolCloseWindow.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolCloseWindow.BackColor = System.Drawing.Color.Transparent
        Me.ToolCloseWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolCloseWindow.Image = CType(resources.GetObject("ToolCloseWindow.Image"), System.Drawing.Image)
        Me.ToolCloseWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolCloseWindow.Name = "ToolCloseWindow"
        Me.ToolCloseWindow.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripLabel1.Text = "履歴"
        '
        'frmDBR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 720)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolWindow)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.C1DockingTab1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmDBR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DBReflector"
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTab1.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.C1DockingTabPage2.ResumeLayout(False)
        Me.C1DockingTabPage3.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolWindow.ResumeLayout(False)
        Me.ToolWindow.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolSt_Label.ResumeLayout(False)
        Me.ToolSt_Label.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolWindow As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolSt_Label As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolCloseWindow As System.Windows.Forms.ToolStripButton
    Friend WithEvents Btn_Option_Read As System.Windows.Forms.Button
    Friend WithEvents Btn_Help_Read As System.Windows.Forms.Button
    Friend WithEvents Btn_Exit_Read As System.Windows.Forms.Button
    Friend WithEvents Btn_Session As System.Windows.Forms.Button
    Friend WithEvents Btn_Database As System.Windows.Forms.Button
    Friend WithEvents Btn_Resume As System.Windows.Forms.Button
    Friend WithEvents Btn_Home As System.Windows.Forms.Button
    Friend WithEvents ToolSp_Btn_Align As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolSt_Item_Arrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSt_Item_Cascade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSt_Item_TileHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSt_Item_TileVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btn_Menu As System.Windows.Forms.Button
    Friend WithEvents Btn_User As System.Windows.Forms.Button
    Friend WithEvents Btn_Config As System.Windows.Forms.Button
    Friend WithEvents Btn_Option_Mng As System.Windows.Forms.Button
    Friend WithEvents Btn_Help_Mng As System.Windows.Forms.Button
    Friend WithEvents Btn_Exit_Mng As System.Windows.Forms.Button
    Friend WithEvents Btn_Report As System.Windows.Forms.Button
    Friend WithEvents Btn_Option_Tool As System.Windows.Forms.Button
    Friend WithEvents Btn_Help_Tool As System.Windows.Forms.Button
    Friend WithEvents Btn_Exit_Tool As System.Windows.Forms.Button
    Friend WithEvents Btn_Mente As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Btn_Bookmark As System.Windows.Forms.Button
    Friend WithEvents tsStatusEdition As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Btn_About_Read As System.Windows.Forms.Button
    Friend WithEvents Btn_About_Mng As System.Windows.Forms.Button
    Friend WithEvents Btn_About_Tool As System.Windows.Forms.Button
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Script As System.Windows.Forms.Button
End Class
