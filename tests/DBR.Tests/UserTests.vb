Imports System.Reflection
Imports dbr_Common

''' <summary>
''' The user editor (ユーザー button, plug-in "User"): the accounts of the admin's PassList, each in
''' its own user file of the config folder.
''' </summary>
Public Class UserTests

    ''' <summary>
    ''' tanaka is in the admin's PassList with period 30 and notification 5, and stranger has a user
    ''' file but is not listed, so the editor must show only the admin and Tanaka.
    ''' </summary>
    <Fact>
    Public Sub AdminSeesItsPassListAndANonAdminOnlyItself()
        Using conf As New SampleConf()
            AddUser(conf, "tanaka", "pw", period:=30, notification:=5)
            AddUser(conf, "stranger", "pw", managed:=False)
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim shown As String() = Nothing, details As Object() = Nothing
                Using d As New Dialogs(Sub(f)
                                           Dim u As User.frmUser = DirectCast(f, User.frmUser)
                                           shown = Users(u)
                                           SelectUser(u, "tanaka")
                                           ' For tanaka the editor reads management 0 as not
                                           ' admin, shows name, account and password, and selects
                                           ' the count options with 30 and 5; the numeric boxes
                                           ' give Decimal values, hence 30D and 5D.
                                           details = {u.RBtn_Mng_No.Checked, u.Txt_Name.Text, u.Txt_Account.Text, u.Txt_Password.Text,
                                                      u.RBtn_Period_Count.Checked, u.NUpDown_Period.Value, u.RBtn_Notification_Count.Checked, u.NUpDown_Notification.Value}
                                           f.Close()
                                       End Sub)
                    ' The User button's tab page is brought to front so the button is visible when
                    ' it is clicked.
                    main.C1DockingTab1.SelectedTab = DirectCast(main.Btn_User.Parent, TabPage)
                    main.Btn_User.PerformClick()
                    Assert.Empty(d.Messages)
                End Using
                Assert.Equal({"管理者", "Tanaka"}, shown)
                Assert.Equal(New Object() {True, "Tanaka", "tanaka", "pw", True, 30D, True, 5D}, details)
                ' Only viewing users leaves the logged-in account unchanged.
                Assert.Equal("admin", DBR.Program.m_LoginUser)
            Finally
                Ui.Close(main)
            End Try

            ' Run as non-admin tanaka, the editor lists tanaka alone, keeps its account box
            ' disabled and returns 0.
            Assert.Equal(0, RunEditor(Para("tanaka", "pw"), Sub(u, d)
                                                                Assert.Equal({"Tanaka"}, Users(u))
                                                                Assert.False(u.Txt_Account.Enabled)
                                                            End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub InsertWritesAnEncryptedUserFileAndAddsItToThePassList()
        Using conf As New SampleConf()
            RunEditor(Para(), Sub(u, d)
                                  ' Marked as admin and confirmed with Yes, the new user gets a
                                  ' confirmation and a done message and appears after the admin in
                                  ' the tree.
                                  u.RBtn_Mng_Yes.Checked = True
                                  Fill(u, "田中", "tanaka", "pw")
                                  d.Answers.Enqueue(DialogResult.Yes)
                                  u.ToolSt_Insert.PerformClick()
                                  Assert.Equal({"ユーザーを登録しますか？", "ユーザーを登録しました。"}, d.Messages)
                                  Assert.Equal({"管理者", "田中"}, Users(u))
                              End Sub)

            Dim login As XElement = conf.UserFile("tanaka", "pw").Element("user").Element("login")
            ' The new file's login elements in order: admin flag -1, name, account, password,
            ' period 0, notification 0, the config password and today's date as yyyyMMdd; it opens
            ' with the typed password.
            Assert.Equal({"-1", "田中", "tanaka", "pw", "0", "0", SampleConf.ConfigPassword, Date.Today.ToString("yyyyMMdd")},
                         login.Elements().Select(Function(e) e.Value))
            Assert.Equal("ROOT", conf.UserFile("tanaka", "pw").Element("user").Element("menu").Element("type").Value)
            ' The admin's PassList gains tanaka:pw after its own entry.
            Assert.Equal({"admin:dbradmin", "tanaka:pw"}, PassList(conf))
        End Using
    End Sub

    <Fact>
    Public Sub InsertRefusesBadInputANonAdminAndAFourthUserOfTheFreeEdition()
        Using conf As New SampleConf()
            AddUser(conf, "tanaka", "pw")
            ' Each Yes is taken by the first message box of its click: the three refusals use
            ' theirs, suzuki's confirmation uses its own while the done message gets OK, and
            ' kato's Yes goes to the limit message.
            RunEditor(Para(), Sub(u, d)
                                  ' name|account|password|again
                                  For Each typed As String() In {"||a|a", "X|x|a|b", "T|tanaka|pw|pw", "S|suzuki|pw|pw", "K|kato|pw|pw"}.Select(Function(t) t.Split("|"c))
                                      ' Row one is refused for the account even though the name is
                                      ' empty too; tanaka is refused as already managed; kato
                                      ' would be the fourth user after admin, tanaka and suzuki.
                                      Fill(u, typed(0), typed(1), typed(2), typed(3))
                                      d.Answers.Enqueue(DialogResult.Yes)
                                      u.ToolSt_Insert.PerformClick()
                                  Next
                                  Assert.Equal({"アカウントを入力してください。", "パスワードと確認パスワードが一致しません。",
                                                "このアカウントのユーザーは既に管理されています。",
                                                "ユーザーを登録しますか？", "ユーザーを登録しました。",
                                                "このエディションで登録できるユーザー数の上限に達しています。"}, d.Messages)
                              End Sub)
            ' Only suzuki got a file; the refused kato did not.
            Assert.True(File.Exists(CommonModules.GetUserFileName("suzuki")))
            Assert.False(File.Exists(CommonModules.GetUserFileName("kato")))

            ' A non-admin login is refused with a single message, so no Yes is queued and kato
            ' still has no file.
            RunEditor(Para("tanaka", "pw"), Sub(u, d)
                                                Fill(u, "K", "kato", "pw")
                                                u.ToolSt_Insert.PerformClick()
                                                Assert.Equal({"管理者以外はユーザーを登録できません。"}, d.Messages)
                                            End Sub)
            Assert.False(File.Exists(CommonModules.GetUserFileName("kato")))
        End Using
    End Sub

    <Fact>
    Public Sub InsertTakesOverAFileThatOpensWithTheTypedPasswordAndReplacesOneThatDoesNot()
        Using conf As New SampleConf()
            ' sato and kato have files under password pw but are not in the PassList.
            AddUser(conf, "sato", "pw", managed:=False)
            AddUser(conf, "kato", "pw", managed:=False)
            RunEditor(Para(), Sub(u, d)
                                  ' The same password opens sato's file, so after Yes it is taken
                                  ' over as it is: its name stays Sato, not the typed one.
                                  Fill(u, "別名", "sato", "pw")
                                  d.Answers.Enqueue(DialogResult.Yes)
                                  u.ToolSt_Insert.PerformClick()
                                  ' A different password cannot open kato's file, so after Yes it
                                  ' is written again with the typed name and password new.
                                  Fill(u, "加藤", "kato", "new")
                                  d.Answers.Enqueue(DialogResult.Yes)
                                  u.ToolSt_Insert.PerformClick()
                                  Assert.Equal({"このアカウントのユーザーファイルは既に存在し、入力されたパスワードで開けました。このユーザーを管理対象に追加しますか？",
                                                "ユーザーを登録しました。",
                                                "このアカウントのユーザーファイルは既に存在しますが、入力されたパスワードでは開けません。新しいユーザーとして作成し直しますか？",
                                                "ユーザーを登録しました。"}, d.Messages)
                              End Sub)
            Assert.Equal("Sato", Login(conf, "sato", "pw", "name"))
            Assert.Equal("加藤", Login(conf, "kato", "new", "name"))
            ' Both accounts are appended in the order added, each with the password its file now
            ' opens with.
            Assert.Equal({"admin:dbradmin", "sato:pw", "kato:new"}, PassList(conf))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRewritesAnotherUserAndRenamesItsFile()
        Using conf As New SampleConf()
            AddUser(conf, "tanaka", "pw")
            Assert.Equal(0, RunEditor(Para(), Sub(u, d)
                                                  ' Nothing selected yet: nothing to update.
                                                  u.ToolSt_Update.PerformClick()
                                                  ' tanaka is renamed to tanaka2 with password new and
                                                  ' made admin; only the update message appears, so
                                                  ' the click with nothing selected showed none.
                                                  SelectUser(u, "tanaka")
                                                  Fill(u, "田中", "tanaka2", "new")
                                                  u.RBtn_Mng_Yes.Checked = True
                                                  ' The expiry settings are the Advance edition's: set behind its check.
                                                  u.RBtn_Period_Count.Checked = True
                                                  u.NUpDown_Period.Value = 30
                                                  u.RBtn_Notification_Count.Checked = True
                                                  u.NUpDown_Notification.Value = 5
                                                  u.ToolSt_Update.PerformClick()
                                                  Assert.Equal({"ユーザー情報を更新しました。"}, d.Messages)
                                                  Assert.Equal({"管理者", "田中"}, Users(u))
                                              End Sub))

            ' The old file is deleted, and the new one records period 30, notification 5 and a
            ' passwordstart reset to today.
            Assert.False(File.Exists(CommonModules.GetUserFileName("tanaka")))
            Assert.Equal({"-1", "田中", "tanaka2", "new", "30", "5", SampleConf.ConfigPassword, Date.Today.ToString("yyyyMMdd")},
                         conf.UserFile("tanaka2", "new").Element("user").Element("login").Elements().Select(Function(e) e.Value))
            ' tanaka:pw is gone and tanaka2:new is listed instead.
            Assert.Equal({"admin:dbradmin", "tanaka2:new"}, PassList(conf))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRefusesTheAccountOfAnotherUser()
        Using conf As New SampleConf()
            AddUser(conf, "tanaka", "pw")
            AddUser(conf, "suzuki", "pw")
            RunEditor(Para(), Sub(u, d)
                                  SelectUser(u, "tanaka")
                                  ' Renaming tanaka to suzuki's account is refused, and both files
                                  ' still open with their old names and passwords.
                                  Fill(u, "田中", "suzuki", "pw")
                                  u.ToolSt_Update.PerformClick()
                                  Assert.Equal({"同じアカウントのユーザーが既に存在します。"}, d.Messages)
                              End Sub)
            Assert.Equal("Suzuki", Login(conf, "suzuki", "pw", "name"))
            Assert.Equal("Tanaka", Login(conf, "tanaka", "pw", "name"))
        End Using
    End Sub

    <Fact>
    Public Sub TheLastAdminCannotBeRemoved()
        Using conf As New SampleConf()
            ' tanaka has management 0, so the sample admin is the only admin and may not give up
            ' the role; its file keeps -1.
            AddUser(conf, "tanaka", "pw")
            RunEditor(Para(), Sub(u, d)
                                  SelectUser(u, "admin")
                                  u.RBtn_Mng_No.Checked = True
                                  u.ToolSt_Update.PerformClick()
                                  Assert.Equal({"管理者がいなくなるため、管理者を解除できません。"}, d.Messages)
                              End Sub)
            Assert.Equal("-1", Login(conf, "admin", SampleConf.Password, "management"))
        End Using
    End Sub

    ''' <summary>
    ''' The editor is opened from the logged-in main window here, so the change can reach that
    ''' window and Home.
    ''' </summary>
    <Fact>
    Public Sub ChangingOneselfGivesTheMainWindowAndHomeTheNewLogin()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim shown As String() = Nothing
                main.C1DockingTab1.SelectedTab = DirectCast(main.Btn_User.Parent, TabPage)
                Using d As New Dialogs(Sub(f)
                                           Dim u As User.frmUser = DirectCast(f, User.frmUser)
                                           ' The inner Dialogs starts while the editor is already
                                           ' open, so it takes only the message boxes the update
                                           ' raises.
                                           Using inner As New Dialogs()
                                               SelectUser(u, "admin")
                                               ' The logged-in admin renames itself to boss with
                                               ' password newpass.
                                               Fill(u, "ボス", "boss", "newpass")
                                               u.ToolSt_Update.PerformClick()
                                               Assert.Equal({"ユーザー情報を更新しました。"}, inner.Messages)
                                           End Using
                                           f.Close()
                                       End Sub)
                    main.Btn_User.PerformClick()
                End Using
                ' The main window's login, Home's tree root and the user files all follow the
                ' change: admin's file is gone, and boss's file opens with newpass and lists only
                ' boss:newpass.
                Assert.Equal("boss", DBR.Program.m_LoginUser)
                Assert.Equal("newpass", DBR.Program.m_LoginPass)
                Assert.Equal("ボス", main.MdiChildren.OfType(Of Home.frmHome).Single().TreeView1.Nodes(0).Text)
                Assert.False(File.Exists(CommonModules.GetUserFileName("admin")))
                Assert.Equal({"boss:newpass"}, PassList(conf, "boss", "newpass"))

                ' The editor opens again with the new login.
                Using d As New Dialogs(Sub(f)
                                           ' Reopened, the editor runs under boss and lists ボス
                                           ' alone.
                                           shown = Users(DirectCast(f, User.frmUser))
                                           f.Close()
                                       End Sub)
                    main.Btn_User.PerformClick()
                End Using
                Assert.Equal({"ボス"}, shown)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheFileAndItsPassListEntryButNeverOneself()
        Using conf As New SampleConf()
            AddUser(conf, "tanaka", "pw")
            RunEditor(Para(), Sub(u, d)
                                  ' With nothing selected, and then with the logged-in admin
                                  ' selected, Delete only shows a message; Yes is queued just
                                  ' before the third click, so those first two get OK.
                                  u.ToolSt_Delete.PerformClick()
                                  SelectUser(u, "admin")
                                  u.ToolSt_Delete.PerformClick()
                                  SelectUser(u, "tanaka")
                                  d.Answers.Enqueue(DialogResult.Yes)
                                  ' Confirming the delete for tanaka names both the user and its
                                  ' account, then removes its file, its PassList entry and its
                                  ' tree node.
                                  u.ToolSt_Delete.PerformClick()
                                  Assert.Equal({"削除するユーザーを選択してください。", "ログイン中のユーザーは削除できません。",
                                                "ユーザー「Tanaka」（アカウント：tanaka）を削除しますか？", "ユーザーを削除しました。"}, d.Messages)
                                  Assert.Equal({"管理者"}, Users(u))
                              End Sub)
            Assert.False(File.Exists(CommonModules.GetUserFileName("tanaka")))
            Assert.Equal({"admin:dbradmin"}, PassList(conf))
        End Using
    End Sub

    <Fact>
    Public Sub ExportAsksBeforeReplacingWithYesAllOrCancel()
        Using conf As New SampleConf()
            AddUser(conf, "tanaka", "pw")
            ' Exports go to out/ inside the test folder; same compares an exported file byte for
            ' byte with the one in the user folder.
            Dim target As String = conf.Dir & "out/"
            Directory.CreateDirectory(target)
            Dim usr As String = CommonModules.cUserFilePath().Replace("\", "/")
            Dim same = Function(name As String) File.ReadAllBytes(target & name).SequenceEqual(File.ReadAllBytes(usr & name))
            RunEditor(Para(), Sub(u, d)
                                  File.WriteAllText(target & "tanaka.usf", "old")
                                  ' Only tanaka.usf already exists, so only it is asked about; Yes
                                  ' overwrites it, and admin.usf is copied without a question.
                                  Assert.Equal({target & "tanaka.usf"}, CopyFiles(u.ToolSt_Btn_Output, target, DialogResult.Yes))
                                  Assert.True(same("admin.usf") AndAlso same("tanaka.usf"))

                                  File.WriteAllText(target & "admin.usf", "old")
                                  File.WriteAllText(target & "tanaka.usf", "old")
                                  ' With both present, Ignore stands for Yes to all: one question,
                                  ' then both are overwritten.
                                  Assert.Equal(1, CopyFiles(u.ToolSt_Btn_Output, target, DialogResult.Ignore).Count)
                                  Assert.True(same("admin.usf") AndAlso same("tanaka.usf"))

                                  File.WriteAllText(target & "admin.usf", "old")
                                  File.WriteAllText(target & "tanaka.usf", "old")
                                  ' Cancel at the first question leaves both old files untouched.
                                  Assert.Equal(1, CopyFiles(u.ToolSt_Btn_Output, target, DialogResult.Cancel).Count)
                                  Assert.Equal({"old", "old"}, {File.ReadAllText(target & "admin.usf"), File.ReadAllText(target & "tanaka.usf")})
                                  Assert.Empty(d.Messages)
                              End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ImportCopiesNewFilesAndKeepsOnesAnsweredNo()
        Using conf As New SampleConf()
            Dim source As String = conf.Dir & "in/"
            Directory.CreateDirectory(source)
            ' The admin.usf to import differs from the one in the user folder, and sato's real
            ' file is moved out so only the import can bring it back.
            File.WriteAllText(source & "admin.usf", "other")
            AddUser(conf, "sato", "pw", managed:=False)
            File.Move(CommonModules.GetUserFileName("sato"), source & "sato.usf")
            RunEditor(Para(), Sub(u, d)
                                  ' Only admin.usf exists already and so is asked about; No keeps
                                  ' it, while sato.usf is copied in without a question.
                                  Assert.Equal({CommonModules.GetUserFileName("admin").Replace("\", "/")},
                                               CopyFiles(u.ToolSt_Btn_Input, source, DialogResult.No, "admin.usf", "sato.usf"))
                                  Assert.Empty(d.Messages)
                              End Sub)
            Assert.Equal("Sato", Login(conf, "sato", "pw", "name"))
            ' admin's file still opens with its password and keeps management -1, so the answered
            ' No kept it.
            Assert.Equal("-1", Login(conf, "admin", SampleConf.Password, "management"))
        End Using
    End Sub

    ''' <summary>
    ''' Builds Run's arguments as account, password, config password; the defaults log in as the
    ''' sample admin.
    ''' </summary>
    Private Shared Function Para(Optional ByVal account As String = SampleConf.Account, Optional ByVal password As String = SampleConf.Password) As ArrayList
        Return New ArrayList From {account, password, SampleConf.ConfigPassword}
    End Function

    ''' <summary>
    ''' Writes a user file as the editor does (the name is the account, capitalised) and, when
    ''' managed, adds it to the sample admin's PassList.
    ''' </summary>
    Private Shared Sub AddUser(ByVal conf As SampleConf, ByVal account As String, ByVal password As String,
                               Optional ByVal managed As Boolean = True, Optional ByVal period As Integer = 0, Optional ByVal notification As Integer = 0)
        ' The name is the account with its first letter raised, e.g. tanaka gives Tanaka, as the
        ' tests expect in the tree and in name lookups.
        Dim name As String = Char.ToUpper(account(0)) & account.Substring(1)
        ' Element order matters, since tests compare login elements as a sequence; management 0
        ' marks a non-admin, and passwordstart holds a fixed value.
        Dim usr As New XDocument(New XElement("user",
            New XElement("login", New XElement("management", 0), New XElement("name", name), New XElement("account", account),
                         New XElement("password", password), New XElement("period", period), New XElement("notification", notification),
                         New XElement("config", SampleConf.ConfigPassword), New XElement("passwordstart", "20000101")),
            New XElement("menu", New XElement("id", 1), New XElement("parent_id", 0), New XElement("name", name), New XElement("object", ""),
                         New XElement("type", "ROOT"), New XElement("info", "")),
            New XElement("PassList", New XElement("Account", New XElement("User", account), New XElement("Pass", password)))))
        ' The file's own PassList lists only itself; managed also adds the account and password to
        ' the sample admin's PassList, which the editor reads.
        CommonModules.EncodeUsrFile(usr, CommonModules.GetUserFileName(account))
        If managed Then
            conf.EditUserFile(Sub(admin) admin.Element("user").Element("PassList").Add(
                New XElement("Account", New XElement("User", account), New XElement("Pass", password))))
        End If
    End Sub

    ''' <summary>
    ''' Runs the plug-in as the main window does, hands the editor it shows to act with a Dialogs
    ''' of its own for the message boxes, closes it and returns Run's result.
    ''' </summary>
    Private Shared Function RunEditor(ByVal para As ArrayList, ByVal act As Action(Of User.frmUser, Dialogs)) As Integer
        ' The outer Dialogs gets the editor once it shows; the inner one, created while it is
        ' open, collects only later message boxes and uses the answers queued on it. Closing the
        ' editor lets Run return.
        Using d As New Dialogs(Sub(f)
                                   Using inner As New Dialogs()
                                       act(DirectCast(f, User.frmUser), inner)
                                   End Using
                                   f.Close()
                               End Sub)
            Return New User.clsUser().Run(para)
        End Using
    End Function

    ''' <summary>
    ''' Clicks Export or Import, chooses the folder (or the files in it) in the file dialog and
    ''' answers each overwrite question with answer; returns the files asked about.
    ''' </summary>
    Private Shared Function CopyFiles(ByVal button As ToolStripButton, ByVal dir As String, ByVal answer As DialogResult,
                                      ParamArray ByVal names() As String) As List(Of String)
        Dim asked As New List(Of String)
        Using d As New Dialogs(Sub(f)
                                   ' The overwrite dialog gets the given answer by clicking its
                                   ' button, with Ignore mapped to Yes to all; its destination
                                   ' label is recorded with forward slashes.
                                   Dim ow As User.frmOverWrite = TryCast(f, User.frmOverWrite)
                                   If ow IsNot Nothing Then
                                       asked.Add(ow.Lbl_Destination.Text.Replace("\", "/"))
                                       Dim buttons As New Dictionary(Of DialogResult, Button) From {
                                           {DialogResult.Yes, ow.Btn_Yes}, {DialogResult.Ignore, ow.Btn_AllYes},
                                           {DialogResult.No, ow.Btn_No}, {DialogResult.Cancel, ow.Btn_Cancel}}
                                       buttons(answer).PerformClick()
                                       Return
                                   End If
                                   ' Any other form is taken as a common dialog: its nested
                                   ' DialogForm type keeps the dialog in a private owner field,
                                   ' which tells a folder browser from a file dialog.
                                   Dim owner As Object = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic) _
                                       .GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                   Dim folder As FolderBrowserDialog = TryCast(owner, FolderBrowserDialog)
                                   If folder IsNot Nothing Then
                                       ' The folder is set without its trailing slash and
                                       ' confirmed with OK.
                                       folder.SelectedPath = dir.TrimEnd("/"c)
                                       f.DialogResult = DialogResult.OK
                                   Else
                                       Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
                                       ' For a file dialog, each name is typed quoted and with its
                                       ' folder, space-separated, into the file name box before
                                       ' Open is clicked.
                                       CType(field("fileNameComboBox"), ComboBox).Text = String.Join(" ", names.Select(Function(n) """" & dir & n & """"))
                                       CType(field("openSaveButton"), Button).PerformClick()
                                   End If
                               End Sub)
            button.PerformClick()
        End Using
        Return asked
    End Function

    Private Shared Sub Fill(ByVal u As User.frmUser, ByVal name As String, ByVal account As String, ByVal password As String,
                            Optional ByVal again As String = Nothing)
        u.Txt_Name.Text = name
        u.Txt_Account.Text = account
        u.Txt_Password.Text = password
        ' The confirmation box repeats the password unless another value is given.
        u.Txt_RePassword.Text = If(again, password)
    End Sub

    Private Shared Sub SelectUser(ByVal u As User.frmUser, ByVal account As String)
        ' User nodes under the root are looked up by key, the account, while their text shows the
        ' name.
        u.TreeView1.SelectedNode = u.TreeView1.Nodes(0).Nodes(account)
    End Sub

    Private Shared Function Users(ByVal u As User.frmUser) As String()
        Return u.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>
    ''' Reads one login value, decoding the file with the given account's password.
    ''' </summary>
    Private Shared Function Login(ByVal conf As SampleConf, ByVal account As String, ByVal password As String, ByVal key As String) As String
        Return conf.UserFile(account, password).Element("user").Element("login").Element(key).Value
    End Function

    Private Shared Function PassList(ByVal conf As SampleConf, Optional ByVal account As String = SampleConf.Account,
                                     Optional ByVal password As String = SampleConf.Password) As String()
        ' Returns account:password pairs of the PassList in file order, read from the sample
        ' admin's file by default.
        Return conf.UserFile(account, password).Element("user").Element("PassList").Elements("Account") _
            .Select(Function(a) a.Element("User").Value & ":" & a.Element("Pass").Value).ToArray()
    End Function
End Class
