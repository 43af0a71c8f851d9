Imports dbr_Common

''' <summary>
''' The DataView window: opening an object and working on its rows.
''' </summary>
Public Class DataViewTests

    ''' <summary>
    ''' Opens an object of the Home window's folder as a user does, with Enter on its list item.
    ''' </summary>
    Private Shared Function OpenFromHome(ByVal main As DBR.frmDBR, ByVal folder As Integer(), ByVal name As String) As DataView.frmDataView
        ' Exactly one Home window must be among the MDI children, or Single fails.
        Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
        ' folder is a path of child indexes starting at the first root node; an empty path keeps
        ' the root, as in the free-edition test.
        Dim node As TreeNode = home.TreeView1.Nodes(0)
        For Each i As Integer In folder
            node = node.Nodes(i)
        Next
        ' Of the ListViews in Panel2, only the visible one is used, and Single fails unless
        ' exactly one is visible.
        home.TreeView1.SelectedNode = node
        Dim list As ListView = home.SplitContainer1.Panel2.Controls.OfType(Of ListView).Single(Function(l) l.Visible)
        ' Earlier selections are cleared so that Enter acts on the named item alone.
        list.SelectedItems.Clear()
        list.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name).Selected = True
        ' Enter is delivered through the list's OnKeyDown, the handler a real key press reaches.
        Ui.Raise(list, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Return Opened(main, name)
    End Function

    ''' <summary>
    ''' The MDI children are polled until one titled with the object's name is visible; if WaitFor
    ''' returns False, the test fails.
    ''' </summary>
    Private Shared Function Opened(ByVal main As DBR.frmDBR, ByVal name As String) As DataView.frmDataView
        Dim view As DataView.frmDataView = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   view = main.MdiChildren.OfType(Of DataView.frmDataView).FirstOrDefault(Function(f) f.Text = name)
                                   Return view IsNot Nothing AndAlso view.Visible
                               End Function))
        Return view
    End Function

    Private Shared Function Column(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal name As String) As String()
        ' The row indexer counts a fixed column first, so the column's Index is shifted by one.
        ' Row 0 is the header, so with 5 data rows Count is 6 and Range(1, 5) reads rows 1 to 5.
        Dim c As Integer = grid.Columns(name).Index + 1
        Return Enumerable.Range(1, grid.Rows.Count - 1).Select(Function(r) grid.Rows(r)(c).ToString()).ToArray()
    End Function

    <Fact>
    Public Sub OpenFromHomeAndFromHistory()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim view As DataView.frmDataView = OpenFromHome(main, {0}, "社員")
                ' A DataView opens maximized.
                Assert.Equal(FormWindowState.Maximized, view.WindowState)
                Assert.Equal(5, view.C1FlexGrid1.Rows.Count - 1)
                Assert.Equal("氏名", view.C1FlexGrid1.Cols("emp_name").Caption)
                ' Only taskbar buttons with a Tag stand for windows; this view's button carries
                ' its title.
                Assert.Equal({"社員"}, main.ToolWindow.Items.OfType(Of ToolStripButton).Where(Function(b) b.Tag IsNot Nothing).Select(Function(b) b.Text))
                ' Opening records one history entry in the user file with the object, its caption
                ' and its type.
                Dim entry As XElement = conf.UserFile().Element("user").Elements("history").Single()
                Assert.Equal({"employee", "社員", "TABLE"}, {entry.Element("object").Value, entry.Element("name").Value, entry.Element("type").Value})

                ' Opened again, the open window is activated, not a second one made.
                Assert.Same(view, OpenFromHome(main, {0}, "社員"))
                ' After the second open, there is still only one DataView.
                Assert.Single(main.MdiChildren.OfType(Of DataView.frmDataView))

                ' Closing the window also removes its taskbar button; disposed buttons are skipped
                ' in case they stay in Items.
                view.ToolCloseWindow.PerformClick()
                Assert.Empty(main.MdiChildren.OfType(Of DataView.frmDataView))
                Assert.Empty(main.ToolWindow.Items.OfType(Of ToolStripButton).Where(Function(b) b.Tag IsNot Nothing AndAlso Not b.IsDisposed))

                ' The first entry under the history tree's first date node must be the one just
                ' recorded.
                main.Btn_Resume.PerformClick()
                Dim today As TreeNode = main.TreeView1.Nodes(0).Nodes(0)
                ' A left double click with a click count of 2 on the entry reopens the object.
                Ui.Raise(main.TreeView1, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(today.Nodes(0), MouseButtons.Left, 2, 0, 0))
                Assert.Equal(5, Opened(main, "社員").C1FlexGrid1.Rows.Count - 1)

                ' A middle click on its taskbar button closes it.
                Dim button As ToolStripButton = main.ToolWindow.Items.OfType(Of ToolStripButton).Single(Function(b) b.Text = "社員")
                CommonModules.tsClick(button, New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0))
                Assert.Empty(main.MdiChildren.OfType(Of DataView.frmDataView))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The values of the grid's cells that are not drawn: a drawn cell shows more than one colour.
    ''' </summary>
    Private Shared Function Undrawn(ByVal grid As DataGridView) As String()
        ' A cell counts as drawn if its inner rectangle holds at least two distinct colours; a
        ' 100×20 cell is tested over its inner 96×16 pixels.
        Dim missing As New List(Of String)
        ' The whole grid is rendered into a bitmap, so the check does not depend on the window
        ' being on top.
        Using bmp As New Bitmap(grid.Width, grid.Height)
            grid.DrawToBitmap(bmp, New Rectangle(Point.Empty, grid.Size))
            For Each row As DataGridViewRow In grid.Rows
                For Each cell As DataGridViewCell In row.Cells
                    Dim r As Rectangle = grid.GetCellDisplayRectangle(cell.ColumnIndex, row.Index, False)
                    ' Trimming 2 pixels on each side drops the grid lines, so that a blank cell's
                    ' borders do not count as text.
                    r.Inflate(-2, -2)
                    ' Cells off screen get an empty rectangle and are skipped, as are cells whose
                    ' formatted value is empty, which have nothing to draw.
                    If r.Height > 0 AndAlso r.Width > 0 AndAlso cell.FormattedValue.ToString() <> "" AndAlso
                        (From x In Enumerable.Range(r.X, r.Width) From y In Enumerable.Range(r.Y, r.Height) Select bmp.GetPixel(x, y)).Distinct().Count() < 2 Then
                        missing.Add(cell.FormattedValue.ToString())
                    End If
                Next
            Next
        End Using
        ' An empty result means every visible, non-empty cell was drawn.
        Return missing.ToArray()
    End Function

    <Fact>
    Public Sub EveryCellIsDrawnAtTheDefaultFont()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = OpenFromHome(main, {0}, "社員").C1FlexGrid1
                ' 12 is the size the grid opens with; the font test later raises it to 15.
                Assert.Equal(12, grid.Font.Size)
                Assert.Empty(Undrawn(grid))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FreeEditionTableOverTheLimitShowsTheNotice()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Using d As New Dialogs()
                    ' An empty path opens the object from the root node's list.
                    Dim view As DataView.frmDataView = OpenFromHome(main, {}, "大量データ")
                    ' The notice can arrive after the window opens, so the messages are polled.
                    Assert.True(Ui.WaitFor(Function() d.Messages.Count > 0))
                    Assert.Equal({"このエディションでは、表示行数が 500 行に制限されています。"}, d.Messages)
                    ' The grid holds exactly the 500 data rows that the notice names.
                    Assert.Equal(500, view.C1FlexGrid1.Rows.Count - 1)
                End Using
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CellDetailFilterSortTransposeAutosizeAndFont()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim view As DataView.frmDataView = OpenFromHome(main, {0}, "社員")
                Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = view.C1FlexGrid1

                ' Cell detail: a double click on a cell.
                grid.CurrentCell = grid(grid.Columns("emp_name").Index, 3)
                Dim cell As Rectangle = grid.GetCellDisplayRectangle(grid.CurrentCell.ColumnIndex, 3, False)
                ' The pointer is placed 5 pixels inside the cell, so the double click falls on the
                ' current cell as a real one would.
                Cursor.Position = grid.PointToScreen(New Point(cell.X + 5, cell.Y + 5))
                Dim detail As Form = Nothing
                ' The detail window is modal; the hook keeps it for the assertions and closes it
                ' so that OnDoubleClick returns.
                Using d As New Dialogs(Sub(f)
                                           detail = f
                                           f.Close()
                                       End Sub)
                    Ui.Raise(grid, "OnDoubleClick", EventArgs.Empty)
                End Using
                ' The detail window is titled with the column's caption, not its field name.
                Assert.Equal("氏名", detail.Text)
                Assert.Equal("高橋 美咲", DirectCast(detail, DataView.frmDetail).TextBox1.Text)

                ' Filter row: typing in it filters the rows; off again, all come back.
                view.tsb_Filtering.PerformClick()
                ' Filtering adds one TextBox per column in column order, so the column index finds
                ' the note column's box.
                grid.Controls.OfType(Of TextBox).ElementAt(grid.Columns("note").Index).Text = "担当"
                Assert.Equal({"鈴木 一郎", "田中 健太"}, Column(grid, "emp_name"))
                view.tsb_Filtering.PerformClick()
                Assert.Equal(5, grid.Rows.Count - 1)
                ' Turning filtering off removes the text boxes again.
                Assert.Empty(grid.Controls.OfType(Of TextBox))

                ' Sort: department descending, then name ascending.
                Using d As New Dialogs(Sub(f)
                                           ' frmSort must be the only modal window here; any other
                                           ' fails the cast.
                                           Dim s As DataView.frmSort = DirectCast(f, DataView.frmSort)
                                           ' Keys are picked by field name, and the kana column
                                           ' gives the order by name.
                                           s.cmbCols1.SelectedValue = "dept_id"
                                           s.optDesc1.Checked = True
                                           s.cmbCols2.SelectedValue = "emp_kana"
                                           s.btnOK.PerformClick()
                                       End Sub)
                    view.tsb_Sort.PerformClick()
                End Using
                ' Department runs descending, so the highest dept_id comes first, and names are
                ' ordered within each department.
                Assert.Equal({"田中 健太", "鈴木 一郎", "高橋 美咲", "佐藤 花子", "山田 太郎"}, Column(grid, "emp_name"))

                ' Transpose: the columns become rows captioned with their comments.
                view.ToolStripButton2.PerformClick()
                ' The transposed data is a second grid shown in place of the first, with one row
                ' for each of the 7 columns.
                Assert.True(view.C1FlexGrid2.Visible)
                Assert.Equal(7, view.C1FlexGrid2.Rows.Count - 1)
                Assert.Equal("氏名", view.C1FlexGrid2.Rows(2).Caption)
                Assert.Empty(Undrawn(view.C1FlexGrid2))
                ' Sorting is disabled while the view is transposed and enabled again after
                ' switching back.
                Assert.False(view.tsb_Sort.Enabled)
                view.ToolStripButton2.PerformClick()
                Assert.True(grid.Visible)
                Assert.True(view.tsb_Sort.Enabled)

                ' Autosize must change the note column's width from its opening width.
                Dim width As Integer = grid.Columns("note").Width
                view.tsb_Autosize.PerformClick()
                Assert.NotEqual(width, grid.Columns("note").Width)

                ' Option's font: Act 2 gives every open DataView the [dataview] font of dbr.ini.
                Dim ini As New DbrIni
                ' Bold at size 15 is checked against Undrawn again, since the larger font must
                ' still fit in the cells.
                ini.dataview = New DbrIni.iniDataview With {.fontname = "IPAGothic", .fontsize = 15, .fontstyle = FontStyle.Bold}
                ini.Save()
                CommonModules.CallPlugin(main, "DataView", "Act", 2)
                Assert.Equal(15, grid.Font.Size)
                Assert.True(grid.Font.Bold)
                Assert.Empty(Undrawn(grid))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GroupIsRefusedInTheFreeEditionAndGroupsBehindItsCheck()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim view As DataView.frmDataView = OpenFromHome(main, {0}, "社員")
                Using d As New Dialogs()
                    ' In the free edition, Group only shows the refusal and its Checked state
                    ' stays off.
                    view.tsb_Group.PerformClick()
                    Assert.Equal({"このエディションでは使用できません。"}, d.Messages)
                End Using
                Assert.False(view.tsb_Group.Checked)

                ' The grouping itself, as the button runs it in the Basic and Advance editions.
                Dim group = Function(key As String, type As String) As List(Of String)
                                ' Each call flips Checked, so the calls alternate between grouping
                                ' and ungrouping. group("", "") is the ungrouping call, and it
                                ' relies on frmGroup not being shown, since no option's caption is
                                ' empty.
                                view.tsb_Group.Checked = Not view.tsb_Group.Checked
                                Using d As New Dialogs(Sub(f)
                                                           Dim g As DataView.frmGroup = TryCast(f, DataView.frmGroup)
                                                           If g Is Nothing Then Return
                                                           g.cmbCols1.SelectedValue = key
                                                           ' The aggregate is chosen by its option's caption
                                                           ' inside GroupBox4.
                                                           g.Controls.Find("GroupBox4", True)(0).Controls.OfType(Of RadioButton).Single(Function(o) o.Text = type).Checked = True
                                                           g.btnOK.PerformClick()
                                                       End Sub)
                                    ' Group is private, so it is invoked by reflection with the
                                    ' button as sender, as the button's own click would.
                                    GetType(DataView.frmDataView).GetMethod("Group", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {view.tsb_Group})
                                    Return d.Messages
                                End Using
                            End Function
                group("dept_id", "合計")
                Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = view.C1FlexGrid1
                ' After grouping, only the key and the numeric column remain, and the aggregate's
                ' name is appended to the numeric column's header.
                Assert.Equal({"部署ID", "月給（円）(合計)"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                ' Four departments give four rows.
                Assert.Equal({"10", "20", "30", "40"}, Column(grid, "dept_id"))
                Assert.Equal({"320000", "280000", "550000", "350000"}, Column(grid, "salary"))

                group("", "")
                ' Ungrouping brings back all five rows and the original captions.
                Assert.Equal(5, grid.Rows.Count - 1)
                Assert.Equal("氏名", grid.Cols("emp_name").Caption)

                group("dept_id", "平均")
                ' Department 30 has two salaries: their total is 550000 and their average 275000.
                Assert.Equal({"320000", "280000", "275000", "350000"}, Column(grid, "salary"))
                group("", "")

                ' A null value is left out: without 鈴木's salary, 開発部's minimum is 高橋's.
                DirectCast(GetType(DataView.frmDataView).GetField("_DataTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(view), DataTable).Select("emp_id = 3")(0)("salary") = DBNull.Value
                group("dept_id", "最小")
                ' Only department 30 changes: with that salary null, its minimum becomes 250000.
                Assert.Equal({"320000", "280000", "250000", "350000"}, Column(grid, "salary"))
                group("", "")

                ' A numeric key column is a key, not a column to total.
                Assert.Equal({"集計できる数値タイプのフィールドがありません"}, group("salary", "合計"))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub
End Class
