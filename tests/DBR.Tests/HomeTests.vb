Imports dbr_Common

''' <summary>
''' The Home window (plug-in "Home"): the user's folder tree and object lists, kept in the user
''' file's menu entries.
''' </summary>
Public Class HomeTests

    ''' <summary>
    ''' Single throws unless login has opened exactly one Home child window, so every test that
    ''' calls this fails early if Home did not come up.
    ''' </summary>
    Private Shared Function HomeOf(ByVal main As DBR.frmDBR) As Home.frmHome
        Return main.MdiChildren.OfType(Of Home.frmHome).Single()
    End Function

    ''' <summary>
    ''' The list shown on the right: the chosen folder's, or the search list.
    ''' </summary>
    Private Shared Function List(ByVal home As Home.frmHome) As ListView
        ' Panel2 holds one ListView per folder, plus the search list and the ListView1 template.
        ' Only the list currently shown is visible. Single throws if none or more than one is
        ' visible.
        Return home.SplitContainer1.Panel2.Controls.OfType(Of ListView).Single(Function(l) l.Visible)
    End Function

    Private Shared Function Names(ByVal lv As ListView) As String()
        ' Texts come back in display order, so array asserts on the result also check the order of
        ' the items.
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    Private Shared Function Node(ByVal home As Home.frmHome, ByVal path As String) As TreeNode
        ' FullPath joins node texts with the tree's separator "\", unlike Saved, which joins with
        ' "/". First throws when no node has that path.
        Return AllNodes(home.TreeView1.Nodes).First(Function(n) n.FullPath = path)
    End Function

    Private Shared Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Walks the tree depth first, parent before its children and siblings in tree order, so
        ' the whole tree compares as {"管理者", "管理者\サンプル"}.
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>
    ''' Gives c the focus as a click does (Mono gives none back to the window after a message box).
    ''' </summary>
    Private Shared Sub Focus(ByVal c As Control)
        c.Select()
        c.Focus()
    End Sub

    ''' <summary>
    ''' Clicks a node of the tree.
    ''' </summary>
    Private Shared Sub Pick(ByVal home As Home.frmHome, ByVal path As String)
        ' Same selection as Open, but the focus stays on the tree rather than moving to the shown
        ' list.
        home.TreeView1.SelectedNode = Node(home, path)
        Focus(home.TreeView1)
    End Sub

    ''' <summary>
    ''' Shows a folder's list as a click on the tree does, and gives the list the focus.
    ''' </summary>
    Private Shared Function Open(ByVal home As Home.frmHome, ByVal path As String) As ListView
        home.TreeView1.SelectedNode = Node(home, path)
        ' Read after the selection, because choosing the node is what makes that folder's list the
        ' visible one.
        Dim lv As ListView = List(home)
        Focus(lv)
        Return lv
    End Function

    Private Shared Sub SelectOnly(ByVal lv As ListView, ParamArray names() As String)
        For Each i As ListViewItem In lv.Items
            ' Every item is set, so earlier selections are cleared. Names that match no item are
            ' simply ignored.
            i.Selected = names.Contains(i.Text)
        Next
        Focus(lv)
    End Sub

    Private Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        ' Calls the control's OnKeyDown by name, with no real keystroke. A value such as
        ' Keys.Control Or Keys.N gives KeyEventArgs with Control set and KeyCode N.
        Ui.Raise(c, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ''' <summary>
    ''' Types into the label editor that a rename opened in c and ends it with the key. Mono keeps
    ''' the editor in a field, the list's one inside its hidden item control.
    ''' </summary>
    Private Shared Sub TypeLabel(ByVal c As Control, ByVal text As String, ByVal k As Keys)
        ' Reads a non-public instance field by reflection. GetField returns Nothing for an unknown
        ' name, so a missing field ends in a null reference here.
        Dim field = Function(o As Object, name As String) o.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(o)
        Dim box As TextBox = If(TypeOf c Is ListView, field(field(c, "item_control"), "edit_text_box"), field(c, "edit_text_box"))
        ' Proves that F2 or the Edit menu item actually opened the editor before anything is typed
        ' into it.
        Assert.True(box.Visible)
        box.Text = text
        ' Enter commits the typed label and Escape abandons it.
        Key(box, k)
    End Sub

    ''' <summary>
    ''' The user file's menu as full paths ("管理者/サンプル/社員") with their types.
    ''' </summary>
    Private Shared Function Saved(ByVal conf As SampleConf) As String()
        ' Menus are keyed by their id. ToDictionary throws on a duplicate id, so ids added through
        ' AddFolders must not clash with the sample's ids.
        Dim menus = conf.UserFile().Element("user").Elements("menu").ToDictionary(Function(m) m.Element("id").Value)
        ' Climbs parent_id links until the parent is not a known menu id, which is the root.
        ' Example: 社員 has parent 2 (サンプル), which has parent 1 (管理者), whose parent is unknown,
        ' giving "管理者/サンプル/社員".
        Dim path As Func(Of XElement, String) = Function(m) If(menus.ContainsKey(m.Element("parent_id").Value), path(menus(m.Element("parent_id").Value)) & "/", "") & m.Element("name").Value
        ' Each entry is "path:type". Callers that compare whole arrays depend on the enumeration
        ' order of the dictionary's values.
        Return menus.Values.Select(Function(m) path(m) & ":" & m.Element("type").Value).ToArray()
    End Function

    ''' <summary>
    ''' Takes flat triples of id, parent id and name. ("7","2","子1","8","2","子2","9","8","孫") puts
    ''' 子1 and 子2 under サンプル (id 2) and 孫 under 子2. A length that is not a multiple of three fails
    ''' with an index out of range.
    ''' </summary>
    Private Shared Sub AddFolders(ByVal conf As SampleConf, ParamArray idParentName() As String)
        conf.EditUserFile(Sub(usr)
                              For i As Integer = 0 To idParentName.Length - 1 Step 3
                                  usr.Element("user").Add(New XElement("menu", New XElement("id", idParentName(i)), New XElement("parent_id", idParentName(i + 1)),
                                      New XElement("name", idParentName(i + 2)), New XElement("object", ""), New XElement("type", "FOLDER"), New XElement("info", "")))
                              Next
                          End Sub)
    End Sub

    ''' <summary>
    ''' Runs once per database. The "mysql" case switches the sample configuration to MariaDB before
    ''' logging in.
    ''' </summary>
    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub BrowseShowsTreeListsCountsAndTheSelectedObject(ByVal rdbms As String)
        Using conf As New SampleConf()
            If rdbms = "mysql" Then conf.UseMariaDb()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Ui.AssertToolbars(home.ToolStripContainer1, home.ToolSt_Txt_Search)
                Assert.Equal({"管理者", "管理者\サンプル"}, AllNodes(home.TreeView1.Nodes).Select(Function(n) n.FullPath).ToArray())
                ' The root's list holds the folder サンプル and the object 大量データ.
                Assert.Equal({"サンプル", "大量データ"}, Names(List(home)))

                Dim lv As ListView = Open(home, "管理者\サンプル")
                Assert.Equal({"社員", "部署", "社員一覧"}, Names(lv))
                ' The counts come in while the UI thread is busy: each report still fills its own object.
                Threading.Thread.Sleep(1500)
                ' Column 3 shows "-" until an object's count arrives, so the assert waits until no
                ' item still shows it.
                Assert.True(Ui.WaitFor(Function() lv.Items.Cast(Of ListViewItem).All(Function(i) i.SubItems(3).Text <> "-")))
                ' Row counts are 5 for 社員, 4 for 部署 and 5 for 社員一覧.
                Assert.Equal({"5", "4", "5"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray())
                Assert.Equal({"テーブル", "テーブル", "クエリ"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToArray())
                ' Only the registration-date format in column 4 is checked, and only for the
                ' MariaDB run.
                If rdbms = "mysql" Then Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d$", lv.Items(0).SubItems(4).Text)

                home.ToolSt_Btn_DetailsDisplay.PerformClick()
                ' Details view reaches every folder list except the ListView1 template, not just
                ' the one shown.
                Assert.True(home.SplitContainer1.Panel2.Controls.OfType(Of ListView).Where(Function(l) l IsNot home.ListView1).All(Function(l) l.View = View.Details))
                home.ToolSt_Btn_ListDisplay.PerformClick()
                ' Switching back to list view also unchecks the details button.
                Assert.Equal(View.List, lv.View)
                Assert.False(home.ToolSt_Btn_DetailsDisplay.Checked)

                SelectOnly(lv, "部署")
                ' Skip(1) passes over the first status label. The next three describe the single
                ' selected object.
                Assert.Equal({"オブジェクト名：department", "タイプ：テーブル", "件数：4"},
                             main.StatusStrip1.Items.OfType(Of ToolStripStatusLabel).Skip(1).Take(3).Select(Function(l) l.Text).ToArray())
                ' The registration date sits at a fixed index in the status strip.
                Assert.StartsWith("登録日時：", main.StatusStrip1.Items(7).Text)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NewFolderGetsTheCopyPrefixForATakenNameAndIsSaved()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Dim answer As String = "サンプル"
                ' The handler reads answer when each dialog opens, because the lambda captures the
                ' variable. Changing answer later therefore changes what the next prompt gets, and
                ' Nothing means Cancel.
                Using d As New Dialogs(Sub(f)
                                           f.Controls.OfType(Of TextBox).Single().Text = answer
                                           CType(If(answer Is Nothing, f.CancelButton, f.AcceptButton), Button).PerformClick()
                                       End Sub)
                    Focus(home.TreeView1)
                    ' The suggested name サンプル is already taken in 管理者, so the new folder gets the
                    ' コピー_ prefix. It becomes the selected node and shows an empty list.
                    Key(home.TreeView1, Keys.Control Or Keys.N)
                    Assert.Equal("管理者\コピー_サンプル", home.TreeView1.SelectedNode.FullPath)
                    Assert.Empty(Names(List(home)))

                    answer = Nothing
                    ' A cancelled prompt creates no folder and shows no message.
                    home.ToolSt_Btn_ItemCreate.PerformClick()
                    Assert.Empty(home.TreeView1.SelectedNode.Nodes)
                    Assert.Empty(d.Messages)
                End Using
                ' The Using block has closed here, so Open's list is checked with no dialog
                ' handler in place.
                Assert.Contains("コピー_サンプル", Names(Open(home, "管理者")))

                ' The user file is checked only after 再表示, which is what writes the tree out.
                home.ToolSt_Btn_Refresh.PerformClick()
                Assert.Contains("管理者/コピー_サンプル:FOLDER", Saved(conf))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RenameOfFolderAndObjectIsSavedAndACancelledOneKeepsTheName()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Pick(home, "管理者\サンプル")
                ' F2 on the focused tree opens the node's label editor. Enter then renames サンプル to
                ' 業務.
                Key(home.TreeView1, Keys.F2)
                TypeLabel(home.TreeView1, "業務", Keys.Enter)
                Assert.Equal("管理者\業務", home.TreeView1.SelectedNode.FullPath)

                Dim lv As ListView = Open(home, "管理者")
                ' The root's list follows the folder's new name.
                Assert.Equal({"業務", "大量データ"}, Names(lv))
                SelectOnly(lv, "大量データ")
                Key(lv, Keys.F2)
                TypeLabel(lv, "大きい表", Keys.Enter)
                ' The Edit menu item opens the same editor as F2. Escape, and also Enter with an
                ' empty text, both leave 大きい表 unchanged.
                For Each cancel As Keys In {Keys.Escape, Keys.Enter}
                    Focus(lv)
                    home.ci_Edit.PerformClick()
                    TypeLabel(lv, "", cancel)
                Next
                Assert.Equal({"業務", "大きい表"}, Names(lv))

                home.ToolSt_Btn_Refresh.PerformClick()
                ' 社員一覧 is saved as VIEW even though the list shows its type as クエリ.
                Assert.Equal({"管理者:ROOT", "管理者/業務:FOLDER", "管理者/業務/社員:TABLE", "管理者/業務/部署:TABLE", "管理者/業務/社員一覧:VIEW", "管理者/大きい表:TABLE"}, Saved(conf))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CopyCutAndPasteFromTreeAndListAreSaved()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Using d As New Dialogs()
                    ' A folder copied in the tree, pasted on the tree, then on a list.
                    For Each pasteOnList As Boolean In {False, True}
                        Pick(home, "管理者\サンプル")
                        Key(home.TreeView1, Keys.Control Or Keys.C)
                        ' Selecting without Focus leaves the focus on the tree, so the first paste
                        ' goes to the tree. Open moves the focus to the list for the second paste.
                        home.TreeView1.SelectedNode = Node(home, "管理者")
                        Key(If(pasteOnList, CType(Open(home, "管理者"), Control), home.TreeView1), Keys.Control Or Keys.V)
                    Next

                    ' An object cut in a list shows faded until Esc, then moves into a folder.
                    Dim lv As ListView = Open(home, "管理者")
                    SelectOnly(lv, "大量データ")
                    Key(lv, Keys.Control Or Keys.X)
                    Dim cut As ListViewItem = lv.SelectedItems(0)
                    ' The table's image is 2. While it is cut, it shows image 2 + 6, and Escape
                    ' restores 2.
                    Assert.Equal(2 + 6, cut.ImageIndex)
                    Key(lv, Keys.Escape)
                    Assert.Equal(2, cut.ImageIndex)
                    ' Cuts the same selected item again, then pastes it into サンプル's list, which
                    ' moves it out of the root.
                    home.ci_Cut.PerformClick()
                    Key(Open(home, "管理者\サンプル"), Keys.Control Or Keys.V)
                    Assert.Empty(d.Messages)
                End Using

                Dim s As String() = Saved(conf)
                Assert.Contains("管理者/コピー_サンプル/社員一覧:VIEW", s)
                Assert.Contains("管理者/コピー_コピー_サンプル/部署:TABLE", s)
                Assert.Contains("管理者/サンプル/大量データ:TABLE", s)
                Assert.DoesNotContain("管理者/大量データ:TABLE", s)
                ' サンプル now holds 社員, 部署, 社員一覧 and the moved 大量データ.
                Assert.Equal(4, Names(Open(home, "管理者\サンプル")).Length)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FolderIntoItselfOrItsChildAndTheRootAreRefused()
        Using conf As New SampleConf()
            ' Adds 子 under サンプル (id 2), so there is a child to paste into.
            AddFolders(conf, "7", "2", "子")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Using d As New Dialogs()
                    Pick(home, "管理者\サンプル")
                    home.ToolSt_Btn_ItemCopy.PerformClick()
                    ' Each refused action shows one message, in order. Pasting サンプル on itself,
                    ' then on its child 子, then pasting the cut 子 onto its parent give the first
                    ' three messages. Copying and then deleting the root give the last two.
                    home.ToolSt_Btn_ItemPaste.PerformClick()
                    Pick(home, "管理者\サンプル\子")
                    home.ToolSt_Btn_ItemPaste.PerformClick()
                    Pick(home, "管理者\サンプル\子")
                    home.ToolSt_Btn_ItemCut.PerformClick()
                    Pick(home, "管理者\サンプル")
                    home.ToolSt_Btn_ItemPaste.PerformClick()

                    Pick(home, "管理者")
                    home.ToolSt_Btn_ItemCopy.PerformClick()
                    Pick(home, "管理者")
                    Key(home.TreeView1, Keys.Delete)
                    Assert.Equal({"The current object cannot be copied to itself.", "Child nodes cannot be copied to their parent.",
                                  "The current object cannot be copied to itself.", "The root folder cannot be copied.", "The root folder cannot be deleted."}, d.Messages)
                End Using
                ' None of the refused actions changed the tree.
                Assert.Equal({"管理者", "管理者\サンプル", "管理者\サンプル\子"}, AllNodes(home.TreeView1.Nodes).Select(Function(n) n.FullPath).ToArray())
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstAndTakesObjectsAndNestedFolders()
        Using conf As New SampleConf()
            ' 子1 and 子2 go under サンプル, and 孫 under 子2, so deleting サンプル must also take a nested
            ' level.
            AddFolders(conf, "7", "2", "子1", "8", "2", "子2", "9", "8", "孫")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Using d As New Dialogs()
                    Dim lv As ListView = Open(home, "管理者")
                    SelectOnly(lv, "大量データ")
                    ' Answers are used one per confirmation, in queue order. The first No keeps
                    ' 大量データ, and the Yes before the menu delete removes it.
                    d.Answers.Enqueue(DialogResult.No)
                    Key(lv, Keys.Delete)
                    Focus(lv)
                    d.Answers.Enqueue(DialogResult.Yes)
                    home.ci_Delete.PerformClick()
                    Assert.Equal({"サンプル"}, Names(lv))

                    Pick(home, "管理者\サンプル")
                    ' A single folder confirmation removes サンプル with its objects, 子1, 子2 and 孫.
                    d.Answers.Enqueue(DialogResult.Yes)
                    home.ToolSt_Btn_Delete.PerformClick()
                    Assert.Equal({"Are you sure you wish to delete the selected objects?", "Are you sure you wish to delete the selected objects?",
                                  "Are you sure you wish to delete this folder? This will delete all objects in the folder."}, d.Messages)
                End Using
                Assert.Empty(home.TreeView1.Nodes(0).Nodes)
                Assert.Empty(Names(Open(home, "管理者")))
                ' Every deleted folder's list went with it: the root's and the template are left.
                Assert.Equal(2, home.SplitContainer1.Panel2.Controls.OfType(Of ListView).Count())

                home.ToolSt_Btn_Refresh.PerformClick()
                ' After the deletions, the saved file keeps only the root entry.
                Assert.Equal({"管理者:ROOT"}, Saved(conf))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllReleaseAllSortAndRefresh()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Dim lv As ListView = Open(home, "管理者\サンプル")
                ' Ctrl+A selects all three objects, and 全解除 then clears the selection.
                Key(lv, Keys.Control Or Keys.A)
                Assert.Equal(3, lv.SelectedItems.Count)
                home.ToolSt_Btn_AｌｌRelease.PerformClick()
                Assert.Equal(0, lv.SelectedItems.Count)

                ' Sorting on the count column needs the counts in place, so the test waits for
                ' them first.
                Assert.True(Ui.WaitFor(Function() lv.Items.Cast(Of ListViewItem).All(Function(i) i.SubItems(3).Text <> "-")))
                Ui.Raise(lv, "OnColumnClick", New ColumnClickEventArgs(3))
                ' Ascending by count: 部署 (4) comes before the two objects with 5.
                Assert.Equal({"部署", "社員", "社員一覧"}, Names(lv))
                Ui.Raise(lv, "OnColumnClick", New ColumnClickEventArgs(1))
                Ui.Raise(lv, "OnColumnClick", New ColumnClickEventArgs(1))
                ' The expected order is the one after the second click on column 1.
                Assert.Equal({"社員一覧", "社員", "部署"}, Names(lv))

                ' 再表示 saves the tree as shown, rebuilds it and counts again.
                SelectOnly(lv, "社員一覧")
                Using d As New Dialogs()
                    d.Answers.Enqueue(DialogResult.Yes)
                    Key(lv, Keys.Delete)
                End Using
                home.ToolSt_Btn_Refresh.PerformClick()
                Assert.DoesNotContain("管理者/サンプル/社員一覧:VIEW", Saved(conf))
                lv = Open(home, "管理者\サンプル")
                Assert.Equal({"社員", "部署"}, Names(lv))
                ' 再表示 fetches the counts again, so 部署, now at index 1, gets 4 once its report
                ' arrives.
                Assert.True(Ui.WaitFor(Function() lv.Items(1).SubItems(3).Text = "4"))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SearchListsMatchesOnNameOrObjectAndActsOnTheRealItems()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Open(home, "管理者\サンプル")
                home.ToolSt_Txt_Search.Text = "EMP"
                ' "EMP" appears in neither display name, so the matches come from the object
                ' column.
                home.Toolst_btn_Search.PerformClick()
                Assert.Equal({"社員", "社員一覧"}, Names(List(home)))
                ' Pressing search again with the same text brings back the folder's full list.
                home.Toolst_btn_Search.PerformClick()
                Assert.Equal({"社員", "部署", "社員一覧"}, Names(List(home)))
                home.ToolSt_Txt_Search.Text = "部署"
                ' Enter in the search box searches just as the button does.
                Key(home.ToolSt_Txt_Search.TextBox, Keys.Enter)
                Assert.Equal({"部署"}, Names(List(home)))

                ' In the root's list: copy a found object, open a found folder, delete it.
                Open(home, "管理者")
                home.ToolSt_Txt_Search.Text = "大量"
                Key(home.ToolSt_Txt_Search.TextBox, Keys.Enter)
                Dim found As ListView = List(home)
                SelectOnly(found, "大量データ")
                Key(found, Keys.Control Or Keys.C)
                home.ToolSt_Txt_Search.Text = "サンプル"
                Key(home.ToolSt_Txt_Search.TextBox, Keys.Enter)
                found = List(home)
                SelectOnly(found, "サンプル")
                ' Double-clicking a found folder selects its tree node, and the paste then goes
                ' into that folder's list.
                Ui.Raise(found, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal("管理者\サンプル", home.TreeView1.SelectedNode.FullPath)
                Key(List(home), Keys.Control Or Keys.V)
                Assert.Equal({"社員", "部署", "社員一覧", "大量データ"}, Names(List(home)))

                Open(home, "管理者")
                ' The search box still holds サンプル, so Enter finds the folder again, and deleting
                ' it from the search list deletes the real folder.
                Key(home.ToolSt_Txt_Search.TextBox, Keys.Enter)
                found = List(home)
                SelectOnly(found, "サンプル")
                Using d As New Dialogs()
                    d.Answers.Enqueue(DialogResult.Yes)
                    Key(found, Keys.Delete)
                End Using
                Assert.Empty(home.TreeView1.Nodes(0).Nodes)
                ' Leaving the search shows the root's real list, where only 大量データ is left.
                home.Toolst_btn_Search.PerformClick()
                Assert.Equal({"大量データ"}, Names(List(home)))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AFoundFolderOpensItselfOnDoubleClick()
        Using conf As New SampleConf()
            ' 追加 is third in the root's list, at index 2, サンプル's id.
            AddFolders(conf, "7", "1", "追加")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Open(home, "管理者")
                home.ToolSt_Txt_Search.Text = "追加"
                Key(home.ToolSt_Txt_Search.TextBox, Keys.Enter)
                SelectOnly(List(home), "追加")
                ' The expected node is 追加 itself, not the node whose id matches the item's index.
                Ui.Raise(List(home), "OnDoubleClick", EventArgs.Empty)
                Assert.Equal("管理者\追加", home.TreeView1.SelectedNode.FullPath)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ActsReloadRenameRecolourAndSaveForTheNextSession()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                ' The user file is edited after login, so only Act 4 can bring the new folder into
                ' the open window.
                AddFolders(conf, "7", "1", "追加")
                CommonModules.CallPlugin(Nothing, "Home", "Act", 4, Nothing)
                Assert.Contains("追加", Names(List(home)))

                conf.EditUserFile(Sub(usr) usr.Element("user").Element("login").Element("name").Value = "山田")
                ' Act 1 with the login details re-reads the user name, and it shows as the root
                ' node's text.
                CommonModules.CallPlugin(Nothing, "Home", "Act", 1, SampleConf.Account, SampleConf.Password)
                Assert.Equal("山田", home.TreeView1.Nodes(0).Text)

                Dim ini As New DbrIni
                ini.form.backgroundcolor = Color.FromArgb(10, 20, 30)
                ini.Save()
                ' Act 2 re-reads the saved ini colours and applies them to the toolbar panel.
                CommonModules.CallPlugin(main, "Home", "Act", 2)
                Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), home.ToolStripContainer1.TopToolStripPanel.BackColor.ToArgb())

                home.ToolSt_Btn_DetailsDisplay.PerformClick()
                Pick(home, "山田\追加")
                Using d As New Dialogs()
                    d.Answers.Enqueue(DialogResult.Yes)
                    Key(home.TreeView1, Keys.Delete)
                End Using
                ' Act 5 writes the window settings that are checked after the window closes.
                CommonModules.CallPlugin(main, "Home", "Act", 5)
            Finally
                Ui.Close(main)
            End Try

            Dim window As XElement = conf.UserFile().Element("user").Element("window")
            ' A value of "1" is what the details view was saved as.
            Assert.Equal("1", window.Element("frmHome_Listview_view").Value)
            Assert.Equal({"frmHome_tsf_ClipBoard", "frmHome_tsf_Search", "frmHome_tsf_Select", "frmHome_tsf_View"},
                         window.Elements().Select(Function(e) e.Name.LocalName).Where(Function(n) n.Contains("tsf_")).OrderBy(Function(n) n).ToArray())

            ' The plug-in list is cleared before the second login, so the checks that follow show
            ' only what the user file carried over.
            CommonModules.m_plugins = Nothing
            main = Ui.LogIn()
            Try
                Dim home As Home.frmHome = HomeOf(main)
                Assert.True(home.ToolSt_Btn_DetailsDisplay.Checked)
                Assert.Equal(View.Details, List(home).View)
                ' The rename to 山田 and the deletion of 追加 both lasted into the new session.
                Assert.Equal({"山田", "山田\サンプル"}, AllNodes(home.TreeView1.Nodes).Select(Function(n) n.FullPath).ToArray())
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub
End Class
