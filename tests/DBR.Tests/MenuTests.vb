Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports dbr_Common

''' <summary>
''' The menu editor (メニュー button, plug-in "Menu") over the Home menus of two accounts: the sample
''' administrator 管理者 and 一般, an account in the administrator's PassList.
''' </summary>
Public Class MenuTests

    ''' <summary>
    ''' The second account's name and password. They are written both to its own user file and to
    ''' the administrator's PassList, and Saved decodes its file with them.
    ''' </summary>
    Private Const Other As String = "user1"
    Private Const OtherPassword As String = "user1pw"

    Private Shared Function Entry(ByVal id As Integer, ByVal parent As Integer, ByVal name As String, ByVal obj As String, ByVal type As String, ByVal info As String) As XElement
        ' The children are written in the order Saved reads them; parent_id refers to another
        ' entry's id, and 0 marks the root.
        Return New XElement("menu", New XElement("id", id), New XElement("parent_id", parent), New XElement("name", name),
                            New XElement("object", obj), New XElement("type", type), New XElement("info", info))
    End Function

    ''' <summary>
    ''' The sample configuration with a second account, 一般, whose menu holds department as 部署表.
    ''' </summary>
    Private Shared Function TwoAccounts() As SampleConf
        Dim conf As New SampleConf()
        ' The second account's user file has a root entry with id 1 and one TABLE entry,
        ' department, under it. Its passwordstart is today in yyyyMMdd form.
        CommonModules.EncodeUsrFile(New XDocument(New XElement("user",
            New XElement("login", New XElement("management", "0"), New XElement("name", "一般"), New XElement("account", Other),
                         New XElement("password", OtherPassword), New XElement("period", "0"), New XElement("notification", "0"),
                         New XElement("config", SampleConf.ConfigPassword), New XElement("passwordstart", Date.Today.ToString("yyyyMMdd"))),
            Entry(1, 0, "一般", "", "ROOT", ""), Entry(2, 1, "部署表", "department", "TABLE", "部署の一覧"))),
            CommonModules.GetUserFileName(Other))
        ' Adding the account to the administrator's PassList is how the editor finds a second
        ' account.
        conf.EditUserFile(Sub(usr) usr.Element("user").Element("PassList").Add(
            New XElement("Account", New XElement("User", Other), New XElement("Pass", OtherPassword))))
        Return conf
    End Function

    ''' <summary>
    ''' An account's menu entries as saved, object → "name|type|parent_id|info".
    ''' </summary>
    Private Shared Function Saved(ByVal conf As SampleConf, Optional ByVal other As Boolean = False) As Dictionary(Of String, String)
        Dim usr As XDocument = If(other, conf.UserFile(MenuTests.Other, OtherPassword), conf.UserFile())
        ' Entries without an object, such as the root and folders, are skipped. ToDictionary
        ' throws on a duplicate object, so a paste that duplicated an entry would fail here. For
        ' example, Entry(2, 1, "部署表", "department", "TABLE", "部署の一覧") becomes "部署表|TABLE|1|部署の一覧".
        Return usr.Element("user").Elements("menu").Where(Function(m) m.Element("object").Value <> "") _
            .ToDictionary(Function(m) m.Element("object").Value,
                          Function(m) String.Join("|", m.Element("name").Value, m.Element("type").Value, m.Element("parent_id").Value, m.Element("info").Value))
    End Function

    ''' <summary>
    ''' Runs open, which shows a form of type T, and hands the form to steps once the program has
    ''' done loading it (no progress window of its own shown, and ready). A failure of the steps
    ''' closes the form and is thrown here. Each form gets its own timer, as a timer does not tick
    ''' while its own tick runs.
    ''' </summary>
    Private Shared Sub Drive(Of T As Form)(ByVal open As Action, ByVal steps As Action(Of T), Optional ByVal ready As Func(Of T, Boolean) = Nothing)
        ' done makes steps run only once, although the timer keeps ticking. failure holds an
        ' exception from steps until open has returned, so it can be rethrown with its stack.
        Dim failure As ExceptionDispatchInfo = Nothing, done As Boolean = False
        ' The timer is disposed when open returns, so steps can only run while open is still
        ' pumping messages. The form must therefore still be open when it becomes ready.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' Takes the first visible form of type T. Nested calls for
                                       ' other types each find their own form.
                                       Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                       ' Waits while a progress window owned by the form is
                                       ' visible, that is, while it is still loading.
                                       If done OrElse f Is Nothing OrElse f.OwnedForms.OfType(Of Progress.ProgressForm).Any(Function(p) p.Visible) Then Return
                                       If ready IsNot Nothing AndAlso Not ready(f) Then Return
                                       done = True
                                       Try
                                           steps(f)
                                       Catch ex As Exception
                                           failure = ExceptionDispatchInfo.Capture(ex)
                                           ' Closing the form lets open return, so the failure is
                                           ' rethrown instead of hanging the test.
                                           f.Close()
                                       End Try
                                   End Sub
            timer.Start()
            open()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Logs in, opens the editor with the main window's メニュー button, runs steps in it and closes
    ''' it with 終了; then after(main window). Returns the message boxes shown.
    ''' </summary>
    Private Shared Function InEditor(ByVal steps As Action(Of Menu.frmMenu, Dialogs), Optional ByVal after As Action(Of DBR.frmDBR) = Nothing) As List(Of String)
        ' Switches the docking tab to index 1 before clicking Btn_Menu, as the refusal test does
        ' too.
        Dim main As DBR.frmDBR = Ui.LogIn()
        Try
            Using d As New Dialogs()
                main.C1DockingTab1.SelectedIndex = 1
                ' Readiness means the tree has nodes. Btn_Exit runs in Finally, so the editor
                ' always closes, and after sees Home's state once the editor has closed.
                Drive(Of Menu.frmMenu)(AddressOf main.Btn_Menu.PerformClick,
                                       Sub(m)
                                           Try
                                               steps(m, d)
                                           Finally
                                               m.Btn_Exit.PerformClick()
                                           End Try
                                       End Sub, Function(m) m.TreeView1.Nodes.Count > 0)
                If after IsNot Nothing Then after(main)
                ' The messages are taken before the Dialogs is disposed.
                Return d.Messages
            End Using
        Finally
            Ui.Close(main)
        End Try
    End Function

    Private Shared Function Names(ByVal lv As ListView) As String()
        ' Returns the displayed texts, which are entry names, not object keys, and only the items
        ' left after filtering.
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    Private Shared Sub SelectOnly(ByVal lv As ListView, ParamArray keys() As String)
        For Each i As ListViewItem In lv.Items
            ' Matches each item's Name, the object key, rather than its displayed text, and
            ' deselects every other item.
            i.Selected = keys.Contains(i.Name)
        Next
    End Sub

    ''' <summary>
    ''' Closes a window that the program opened, again on each tick until it is gone: under Mono a
    ''' Close that comes too early can be lost.
    ''' </summary>
    Private Shared Sub CloseSoon(ByVal f As Form)
        ' This timer is not disposed by a Using. It disposes itself on the first tick that finds
        ' the window hidden, after retrying Close every 100 ms.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   If f.Visible Then f.Close() Else timer.Dispose()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Renames the selected entry in place: 名前の変更, the new name typed into the list's edit box
    ''' (Mono keeps it in the list's inner item control), Enter.
    ''' </summary>
    Private Shared Sub Rename(ByVal m As Menu.frmMenu, ByVal name As String)
        m.ToolSt_Btn_ItemEdit.PerformClick()
        ' Reads Mono's private item_control field. Exactly one visible TextBox must be there, the
        ' label editor that ItemEdit opened.
        Dim items As Control = CType(GetType(ListView).GetField("item_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m.ListView1), Control)
        Dim box As TextBox = items.Controls.OfType(Of TextBox).Single(Function(t) t.Visible)
        box.Text = name
        ' Raising Enter on the edit box commits the new name.
        Ui.Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Drags the selected entries of the list onto a node of the tree.
    ''' </summary>
    Private Shared Sub DragTo(ByVal m As Menu.frmMenu, ByVal target As TreeNode)
        ' A mouse-down on the list comes first, as a real drag would begin with one.
        Ui.Raise(m.ListView1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' Aims two pixels inside the target node's bounds and converts to screen coordinates,
        ' which is what DragEventArgs carries.
        Dim pt As Point = m.TreeView1.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
        Dim e As New DragEventArgs(New DataObject(m.ListView1.SelectedItems), 1, pt.X, pt.Y, DragDropEffects.All, DragDropEffects.None)
        Ui.Raise(m.TreeView1, "OnDragOver", e)
        ' The same event object goes to both handlers, so whatever Effect DragOver sets is still
        ' set when DragDrop runs.
        Ui.Raise(m.TreeView1, "OnDragDrop", e)
    End Sub

    <Fact>
    Public Sub OpenShowsTheAccountsAndTheirEntriesWithViewsFiltersAndSearch()
        Using conf As SampleConf = TwoAccounts()
            Dim tree As String() = Nothing, all As String() = Nothing, other As String() = Nothing
            Dim views As View() = Nothing, queries As String() = Nothing, found As String() = Nothing
            Dim messages = InEditor(Sub(m, d)
                                        Ui.AssertToolbars(m.ToolStripContainer1, m.ToolSt_Txt_Search)
                                        Dim root As TreeNode = m.TreeView1.Nodes(0)
                                        tree = {root.Text}.Concat(root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)).ToArray()
                                        all = Names(m.ListView1)
                                        ' Selecting an account's node lists only that account's
                                        ' entries. Reselecting the root restores the combined list
                                        ' for the steps that follow.
                                        m.TreeView1.SelectedNode = root.Nodes(1)
                                        other = Names(m.ListView1)
                                        m.TreeView1.SelectedNode = root

                                        m.ToolSt_Btn_DetailsDisplay.PerformClick()
                                        Dim details As View = m.ListView1.View
                                        m.ToolSt_Btn_ListDisplay.PerformClick()
                                        views = {details, m.ListView1.View}

                                        m.ToolSt_Btn_QueryFilter.PerformClick()
                                        queries = Names(m.ListView1)
                                        ' The second click turns the query filter off again, so
                                        ' found reflects the search alone.
                                        m.ToolSt_Btn_QueryFilter.PerformClick()
                                        m.ToolSt_Txt_Search.Text = "社員"
                                        m.ToolSt_Btn_Search.PerformClick()
                                        found = Names(m.ListView1)
                                    End Sub)
            Assert.Empty(messages)
            Assert.Equal({"ユーザー", "管理者", "一般"}, tree)
            ' The root lists every account's entries; an object both have shows the first one's name.
            Assert.Equal({"社員", "部署", "社員一覧", "大量データ"}, all)
            Assert.Equal({"部署表"}, other)
            Assert.Equal({View.Details, View.List}, views)
            Assert.Equal({"社員一覧"}, queries)
            Assert.Equal({"社員", "社員一覧"}, found)
        End Using
    End Sub

    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub AddAndRemoveObjectsForEveryAccount(ByVal rdbms As String)
        Using conf As SampleConf = TwoAccounts()
            ' The same steps run against both databases, with only the configuration switched.
            If rdbms = "mysql" Then conf.UseMariaDb()
            ' A script file in conf's script folder shows up as an unregistered SCRIPT object.
            File.WriteAllText(conf.Dir & "script/dev.sql", "select * from employee")
            Dim marks As Dictionary(Of String, Integer) = Nothing, state As String = Nothing
            Dim unregistered As String() = Nothing, registered As String() = Nothing
            Dim messages = InEditor(Sub(m, d)
                                        Drive(Of Menu.frmAddRemove)(
                                            AddressOf m.ToolSt_Btn_AddOrRemove.PerformClick,
                                            Sub(a)
                                                Ui.AssertToolbars(a.ToolStripContainer1, a.tsx_Search)
                                                marks = a.ListView1.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.StateImageIndex)
                                                ' Reads the third column of the script's row.
                                                state = a.ListView1.Items("dev.sql").SubItems(2).Text
                                                ' The first hosted checkbox keeps only unregistered
                                                ' objects and the second only registered ones,
                                                ' including partly registered ones. Each is
                                                ' unchecked again before the next step.
                                                Dim boxes As CheckBox() = a.tsf_Filter.Items.OfType(Of ToolStripControlHost).Select(Function(h) CType(h.Control, CheckBox)).ToArray()
                                                boxes(0).Checked = True
                                                unregistered = Names(a.ListView1)
                                                boxes(0).Checked = False
                                                boxes(1).Checked = True
                                                registered = Names(a.ListView1)
                                                boxes(1).Checked = False

                                                ' The script is added and bigdata removed for all; employee goes
                                                ' from 一部 (partly registered) through 未登録 (a click on its mark,
                                                ' which gives the list the keys) to 登録済 (Space).
                                                a.tsb_FilterScript.PerformClick()
                                                a.tsb_SelectAll.PerformClick()
                                                a.tsb_FilterScript.PerformClick()
                                                a.tsx_Search.Text = "bigdata"
                                                ' Searching narrows the list to bigdata, so
                                                ' DeselectAll marks only that object for removal.
                                                a.tsb_Search.PerformClick()
                                                a.tsb_DeselectAll.PerformClick()
                                                a.tsb_Search.PerformClick()
                                                Dim mark As Rectangle = a.ListView1.Items("employee").Bounds
                                                ' The cursor and the click both point eight pixels
                                                ' into the item at its vertical middle, where its
                                                ' mark is drawn.
                                                Cursor.Position = a.ListView1.PointToScreen(New Point(mark.X + 8, mark.Y + mark.Height \ 2))
                                                Ui.Raise(a.ListView1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, mark.X + 8, mark.Y + mark.Height \ 2, 0))
                                                Assert.Equal(0, a.ListView1.Items("employee").StateImageIndex)
                                                Assert.True(a.ListView1.Focused)
                                                a.ListView1.FocusedItem = a.ListView1.Items("employee")
                                                Ui.Raise(a.ListView1, "OnKeyDown", New KeyEventArgs(Keys.Space))
                                                d.Answers.Enqueue(DialogResult.Yes)
                                                a.tsb_Execute.PerformClick()
                                            End Sub, Function(a) a.ListView1.Items.Count > 0)
                                    End Sub)
            Assert.Equal({"実行します。よろしいですか？"}, messages)
            ' employee and v_employee start at 2, which the comment above calls 一部. dev.sql, which
            ' is in no menu, starts at 0.
            Assert.Equal(New Dictionary(Of String, Integer) From {{"bigdata", 2}, {"department", 1}, {"employee", 2}, {"v_employee", 2}, {"dev.sql", 0}}, marks)
            Assert.Equal("VALID", state)
            Assert.Equal({"dev.sql"}, unregistered)
            Assert.Equal({"bigdata", "department", "employee", "v_employee"}, registered.OrderBy(Function(n) n))

            Dim admin = Saved(conf), other = Saved(conf, True)
            ' The script is added at the top (parent 1) of both accounts, named after its file and
            ' with empty info.
            Assert.Equal("dev.sql|SCRIPT|1|", admin("dev.sql"))
            Assert.Equal("dev.sql|SCRIPT|1|", other("dev.sql"))
            Assert.Equal("社員|TABLE|1|", other("employee"))
            ' employee is added at the top of 一般, while the administrator's existing entry keeps
            ' its parent 2.
            Assert.Equal("社員|TABLE|2|", admin("employee"))
            Assert.False(admin.ContainsKey("bigdata") OrElse other.ContainsKey("bigdata"))
            ' Left partly registered: unchanged.
            Assert.True(admin.ContainsKey("v_employee"))
            Assert.False(other.ContainsKey("v_employee"))
        End Using
    End Sub

    <Fact>
    Public Sub EditOneEntryAndTheInfoOfSeveralForTheCheckedAccounts()
        Using conf As SampleConf = TwoAccounts()
            Dim one As String() = Nothing, several As String() = Nothing
            Dim messages = InEditor(Sub(m, d)
                                        Drive(Of Menu.frmEditAccept)(
                                            AddressOf m.ToolSt_Btn_EditAndAccept.PerformClick,
                                            Sub(e)
                                                Ui.AssertToolbars(e.ToolStripContainer1, e.tsx_Search)
                                                ' The property window is handled by one routine for
                                                ' both calls: txt_Name is enabled only when one
                                                ' object is selected.
                                                Dim edit = Sub(fp As Menu.frmProperty)
                                                               If fp.txt_Name.Enabled Then
                                                                   one = {fp.Text, fp.txt_Name.Text, fp.txt_Info.Text}
                                                                   fp.txt_Name.Text = "部署マスタ"
                                                                   fp.txt_Info.Text = "組織の一覧"
                                                               Else
                                                                   several = {fp.Text, fp.txt_Name.Text, fp.txt_Info.Text}
                                                                   fp.txt_Info.Text = "社員の情報"
                                                               End If
                                                               fp.btn_OK.PerformClick()
                                                           End Sub
                                                SelectOnly(e.ListView1, "department")
                                                Drive(Of Menu.frmProperty)(AddressOf e.tsb_Edit.PerformClick, edit)
                                                SelectOnly(e.ListView1, "employee", "v_employee")
                                                Drive(Of Menu.frmProperty)(AddressOf e.tsb_Edit.PerformClick, edit)
                                                d.Answers.Enqueue(DialogResult.Yes)
                                                e.tsb_Accept.PerformClick()
                                            End Sub)
                                    End Sub)
            Assert.Equal({"実行します。よろしいですか？"}, messages)
            ' The single-object window shows the first account's name and info. The
            ' administrator's department has empty info, although 一般's has 部署の一覧.
            Assert.Equal({"department のプロパティ", "部署", ""}, one)
            ' With several objects selected, the name shows a placeholder and only the info is
            ' edited.
            Assert.Equal({"複数オブジェクトのプロパティ", "（複数オブジェクト）", ""}, several)
            Dim admin = Saved(conf), other = Saved(conf, True)
            Assert.Equal("部署マスタ|TABLE|2|組織の一覧", admin("department"))
            ' The rename and the new info reach both accounts, and each entry keeps its own
            ' parent.
            Assert.Equal("部署マスタ|TABLE|1|組織の一覧", other("department"))
            Assert.Equal("社員|TABLE|2|社員の情報", admin("employee"))
            Assert.Equal("社員一覧|VIEW|2|社員の情報", admin("v_employee"))
            ' 一般 has only department, so the info applied to employee and v_employee touches the
            ' administrator alone.
            Assert.Equal(1, other.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CopyCutPasteDeleteDragAndRenameAreSavedToEachAccount()
        Using conf As SampleConf = TwoAccounts()
            Dim homeNames As String() = Nothing
            Dim messages = InEditor(Sub(m, d)
                                        Dim root As TreeNode = m.TreeView1.Nodes(0), adminNode As TreeNode = root.Nodes(0), otherNode As TreeNode = root.Nodes(1)
                                        m.TreeView1.SelectedNode = adminNode
                                        SelectOnly(m.ListView1, "employee")
                                        m.ToolSt_Btn_ItemCopy.PerformClick()
                                        m.TreeView1.SelectedNode = otherNode
                                        ' Copying employee from the administrator and pasting it
                                        ' onto 一般 adds it there.
                                        m.ToolSt_Btn_ItemPaste.PerformClick()

                                        m.TreeView1.SelectedNode = adminNode
                                        SelectOnly(m.ListView1, "v_employee")
                                        m.ToolSt_Btn_ItemCut.PerformClick()
                                        m.TreeView1.SelectedNode = otherNode
                                        ' A cut removes v_employee from the administrator once it
                                        ' is pasted onto 一般.
                                        m.ToolSt_Btn_ItemPaste.PerformClick()

                                        ' Pasted through the root: into every account that lacks it at the top.
                                        m.TreeView1.SelectedNode = adminNode
                                        SelectOnly(m.ListView1, "bigdata")
                                        m.ToolSt_Btn_ItemCopy.PerformClick()
                                        m.TreeView1.SelectedNode = root
                                        m.ToolSt_Btn_ItemPaste.PerformClick()

                                        m.TreeView1.SelectedNode = otherNode
                                        SelectOnly(m.ListView1, "employee")
                                        d.Answers.Enqueue(DialogResult.Yes)
                                        m.ToolSt_Btn_Delete.PerformClick()

                                        ' Dragged from 一般 back into 管理者.
                                        SelectOnly(m.ListView1, "v_employee")
                                        ' After the drag, v_employee is in both accounts, so a
                                        ' drag copies entries rather than moving them.
                                        DragTo(m, adminNode)

                                        ' Renamed through the root: in both accounts.
                                        m.TreeView1.SelectedNode = root
                                        SelectOnly(m.ListView1, "department")
                                        Rename(m, "部門")

                                        ' Cut through the root and pasted onto 一般: it leaves 管理者.
                                        SelectOnly(m.ListView1, "bigdata")
                                        m.ToolSt_Btn_ItemCut.PerformClick()
                                        m.TreeView1.SelectedNode = otherNode
                                        m.ToolSt_Btn_ItemPaste.PerformClick()
                                    End Sub,
                                    Sub(main)
                                        Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
                                        homeNames = home.m_usr.Element("user").Elements("menu").Select(Function(e) e.Element("name").Value).ToArray()
                                    End Sub)
            Assert.Equal({"選択したオブジェクトを削除します。よろしいですか？"}, messages)
            Dim admin = Saved(conf), other = Saved(conf, True)
            ' department is renamed in both accounts. 一般's copy keeps its info 部署の一覧, so the
            ' rename changes only the name.
            Assert.Equal("部門|TABLE|2|", admin("department"))
            Assert.Equal("社員|TABLE|2|", admin("employee"))
            ' v_employee came back at the top of the administrator's menu through the drag.
            Assert.Equal("社員一覧|VIEW|1|", admin("v_employee"))
            Assert.Equal(3, admin.Count)
            Assert.Equal("部門|TABLE|1|部署の一覧", other("department"))
            Assert.Equal("社員一覧|VIEW|1|", other("v_employee"))
            ' bigdata, which the paste through the root gave to 一般, stays there after the final
            ' cut; only the administrator's copy is removed.
            Assert.Equal("大量データ|TABLE|1|", other("bigdata"))
            Assert.Equal(3, other.Count)
            ' Home reads the administrator's menu again when the editor closes.
            Assert.Contains("部門", homeNames)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigAndUserButtonsRunTheirPlugInsAndTheTreeIsReadAgain()
        Using conf As SampleConf = TwoAccounts()
            Dim enabled As Boolean() = Nothing, windows As New List(Of String), accounts As String() = Nothing
            Dim messages = InEditor(Sub(m, d)
                                        enabled = {m.Btn_Config.Enabled, m.Btn_User.Enabled}
                                        ' OnForm sees every form shown while the steps run.
                                        ' Progress windows are skipped, and every other form is
                                        ' recorded and closed.
                                        d.OnForm = Sub(f)
                                                       If TypeOf f Is Progress.ProgressForm Then Return
                                                       windows.Add(f.Name)
                                                       ' An account added meanwhile, as the ユーザー window does.
                                                       If f.Name = "frmUser" Then conf.EditUserFile(Sub(usr) usr.Element("user").Element("PassList").Add(
                                                           New XElement("Account", New XElement("User", "admin2"), New XElement("Pass", OtherPassword))))
                                                       CloseSoon(f)
                                                   End Sub
                                        ' admin2's user file is a copy of 一般's, so it opens with
                                        ' the password given in the PassList entry added below.
                                        File.Copy(CommonModules.GetUserFileName(Other), CommonModules.GetUserFileName("admin2"))
                                        m.Btn_Config.PerformClick()
                                        m.Btn_User.PerformClick()
                                        ' The account names are read from the tree after both
                                        ' buttons. admin2 appears only if the tree is rebuilt
                                        ' after the user window closes.
                                        accounts = m.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray()
                                    End Sub)
            Assert.Empty(messages)
            Assert.Equal({True, True}, enabled)
            Assert.Equal({"frmConfig_Postgres", "frmUser"}, windows)
            Assert.Equal({"admin", Other, "admin2"}, accounts)
        End Using
    End Sub

    <Fact>
    Public Sub AListWithoutImagesSortsByTheClickedColumn()
        Using lv As New ListView With {.View = View.Details}
            lv.Columns.Add("名前")
            lv.Items.Add("b")
            lv.Items.Add("a")
            ' The list has no image list, and sorting by column 0 puts the items in ascending text
            ' order.
            Dim sorter As New ListViewItemComparer(lv)
            lv.ListViewItemSorter = sorter
            sorter.Col = 0
            lv.Sort()
            Assert.Equal({"a", "b"}, Names(lv))
        End Using
    End Sub

    <Fact>
    Public Sub ANonAdministratorIsRefused()
        Using conf As New SampleConf()
            ' Sets the sample administrator's login management value to "0", after which opening
            ' the editor is refused.
            conf.EditUserFile(Sub(usr) usr.Element("user").Element("login").Element("management").Value = "0")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' Each form is closed as soon as it appears, so only the refusal message is
                ' recorded.
                Using d As New Dialogs(Sub(f) f.Close())
                    main.C1DockingTab1.SelectedIndex = 1
                    main.Btn_Menu.PerformClick()
                    Assert.Equal({"権限が足りません。"}, d.Messages)
                End Using
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ChangesForTheSelectedAccountGoToItAlone()
        Using conf As SampleConf = TwoAccounts()
            Dim marks As Dictionary(Of String, Integer) = Nothing, checks As Boolean() = Nothing
            Dim messages = InEditor(Sub(m, d)
                                        ' With 一般 selected, the add/remove list judges each object
                                        ' against that account alone.
                                        m.TreeView1.SelectedNode = m.TreeView1.Nodes(0).Nodes(1)
                                        Drive(Of Menu.frmAddRemove)(
                                            AddressOf m.ToolSt_Btn_AddOrRemove.PerformClick,
                                            Sub(a)
                                                ' With one account, each object is either in its
                                                ' menu or not, so each mark is either 0 or 1.
                                                marks = a.ListView1.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.StateImageIndex)
                                                ' Two states only: Space turns 未登録 into 登録済.
                                                a.ListView1.FocusedItem = a.ListView1.Items("employee")
                                                Ui.Raise(a.ListView1, "OnKeyDown", New KeyEventArgs(Keys.Space))
                                                d.Answers.Enqueue(DialogResult.Yes)
                                                a.tsb_Execute.PerformClick()
                                            End Sub, Function(a) a.ListView1.Items.Count > 0)
                                        Drive(Of Menu.frmEditAccept)(
                                            AddressOf m.ToolSt_Btn_EditAndAccept.PerformClick,
                                            Sub(e)
                                                ' Collects the root and then its child nodes, and
                                                ' records whether each state image is 1.
                                                checks = e.TreeView1.Nodes.Cast(Of TreeNode).Concat(e.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)).Select(Function(n) n.StateImageIndex = 1).ToArray()
                                                SelectOnly(e.ListView1, "department")
                                                Drive(Of Menu.frmProperty)(AddressOf e.tsb_Edit.PerformClick,
                                                                           Sub(fp)
                                                                               fp.txt_Name.Text = "部署マスタ"
                                                                               fp.btn_OK.PerformClick()
                                                                           End Sub)
                                                d.Answers.Enqueue(DialogResult.Yes)
                                                e.tsb_Accept.PerformClick()
                                            End Sub)
                                    End Sub)
            Assert.Equal({"実行します。よろしいですか？", "実行します。よろしいですか？"}, messages)
            Assert.Equal(New Dictionary(Of String, Integer) From {{"bigdata", 0}, {"department", 1}, {"employee", 0}, {"v_employee", 0}}, marks)
            ' Only 一般 is checked (the root: mixed).
            Assert.Equal({False, False, True}, checks)
            Dim admin = Saved(conf), other = Saved(conf, True)
            ' The administrator's department is unchanged, and its entry count is the same as
            ' before.
            Assert.Equal("部署|TABLE|2|", admin("department"))
            Assert.Equal(4, admin.Count)
            Assert.Equal("部署マスタ|TABLE|1|部署の一覧", other("department"))
            ' Named by the table's comment, as 一般 alone is listed.
            Assert.Equal("社員マスタ|TABLE|1|", other("employee"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteNeedsYesAndPastingAddsNoDuplicates()
        Using conf As SampleConf = TwoAccounts()
            Dim pasteEnabled As Boolean = True
            Dim messages = InEditor(Sub(m, d)
                                        Dim adminNode As TreeNode = m.TreeView1.Nodes(0).Nodes(0), otherNode As TreeNode = m.TreeView1.Nodes(0).Nodes(1)
                                        m.TreeView1.SelectedNode = otherNode
                                        SelectOnly(m.ListView1, "department")
                                        ' Answering No to the delete leaves department in place.
                                        d.Answers.Enqueue(DialogResult.No)
                                        m.ToolSt_Btn_Delete.PerformClick()
                                        ' Already at the top of 一般: not added again.
                                        m.ToolSt_Btn_ItemCopy.PerformClick()
                                        ' Pasting the copied department back onto 一般, where it is
                                        ' already at the top, adds no second entry.
                                        m.ToolSt_Btn_ItemPaste.PerformClick()
                                        ' A cut pasted onto its own account changes nothing.
                                        m.TreeView1.SelectedNode = adminNode
                                        SelectOnly(m.ListView1, "bigdata")
                                        m.ToolSt_Btn_ItemCut.PerformClick()
                                        ' After the cut is pasted onto its own account, the paste
                                        ' button is disabled.
                                        m.ToolSt_Btn_ItemPaste.PerformClick()
                                        pasteEnabled = m.ToolSt_Btn_ItemPaste.Enabled
                                    End Sub)
            Assert.Equal({"選択したオブジェクトを削除します。よろしいですか？"}, messages)
            Assert.False(pasteEnabled)
            ' 一般 still holds only department, which shows that neither the delete nor the paste
            ' changed it.
            Assert.Equal({"department"}, Saved(conf, True).Keys)
            ' bigdata keeps its name and its place at the top of the administrator's menu.
            Assert.Equal("大量データ|TABLE|1|", Saved(conf)("bigdata"))
        End Using
    End Sub

    <Fact>
    Public Sub AnObjectListThatCannotBeReadShowsTheErrorAndChangesNothing()
        Using conf As SampleConf = TwoAccounts()
            Dim messages = InEditor(Sub(m, d)
                                        Dim cnf As XDocument = CommonModules.DecodeUsrFile(CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
                                        Dim cs As XElement = cnf.Element("config").Element("postgresql").Element("connectionstring")
                                        ' The config's password is changed after the editor has
                                        ' opened, so only the object list read inside the
                                        ' add/remove window fails.
                                        cs.Value = cs.Value.Replace("PWD=dbr", "PWD=wrong")
                                        CommonModules.EncodeUsrFile(cnf, CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
                                        ' Readiness needs listed items, so the steps never run
                                        ' when the list cannot be read. If they did run,
                                        ' Assert.Fail would be rethrown.
                                        Drive(Of Menu.frmAddRemove)(AddressOf m.ToolSt_Btn_AddOrRemove.PerformClick, Sub(a) Assert.Fail("the list was read"), Function(a) a.ListView1.Items.Count > 0)
                                    End Sub)
            Assert.Equal({"エラーが発生しました。"}, messages)
            ' No add/remove window stays open after the failure.
            Assert.Empty(Application.OpenForms.OfType(Of Menu.frmAddRemove))
            ' The administrator keeps its four saved entries.
            Assert.Equal(4, Saved(conf).Count)
        End Using
    End Sub
End Class
