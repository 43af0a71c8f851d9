Imports dbr_Common

''' <summary>
''' The main window's own jobs: About, Help, history, window arrangement and colours.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub AboutShowsProductVersionAndCopyright()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim about As DBR.AboutBox1 = Nothing
                ' The handler keeps the About form for the asserts and closes it so the button
                ' click can return.
                Using d As New Dialogs(Sub(f)
                                           about = DirectCast(f, DBR.AboutBox1)
                                           f.Close()
                                       End Sub)
                    main.Btn_About_Read.PerformClick()
                End Using
                Assert.Equal("DBReflector (無償版)", about.LabelProductName.Text)
                Assert.Equal("バージョン 1.0.0.0", about.LabelVersion.Text)
                Assert.Equal("データベース: PostgreSQL", about.LabelRdbms.Text)
                Assert.Contains("Copyright", about.LabelCopyright.Text)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HelpThatCannotBeOpenedShowsItsErrorAndGoesOn()
        ' Saved before the Try, so the Finally can put PATH back even when an assert fails.
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' The help file exists, so the error can only come from failing to open it.
                Assert.True(File.Exists(CommonModules.cHelpFileName()))
                ' No desktop program to open the page with.
                Environment.SetEnvironmentVariable("PATH", "")
                Using d As New Dialogs()
                    main.Btn_Help_Read.PerformClick()
                    ' Only the error message appears, and the main window stays open.
                    Assert.Equal({"ヘルプファイルの表示に失敗しました。"}, d.Messages)
                End Using
                Assert.True(main.Visible)
            Finally
                Environment.SetEnvironmentVariable("PATH", path)
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HistoryIsGroupedByAgeNewestFirstAndHiddenByBadDate()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' Dates use the yyyyMMddHHmmss form, counted back from midnight today. The object
                ' is the lower-cased name.
                Dim entry = Function(days As Integer, hour As Integer, name As String, type As String) _
                    New XElement("history", New XElement("date", Date.Today.AddDays(-days).AddHours(hour).ToString("yyyyMMddHHmmss")),
                                 New XElement("object", name.ToLower()), New XElement("name", name), New XElement("type", type))
                ' Six entries cover five age groups. 0 days gives 今日 (with two entries), 1 gives
                ' 昨日, 5 gives １週間以内, 20 gives １ヶ月以内 and 90 gives それ以前.
                conf.EditUserFile(Sub(usr) usr.Element("user").Add(
                    entry(0, 1, "Early", "TABLE"), entry(0, 2, "Late", "VIEW"), entry(1, 0, "Yesterday", "TABLE"),
                    entry(5, 0, "Week", "SCRIPT"), entry(20, 0, "Month", "TABLE"), entry(90, 0, "Old", "SYNONYM")))

                main.Btn_Resume.PerformClick()

                Assert.True(main.Panel1.Visible)
                Dim root As TreeNode = main.TreeView1.Nodes.Cast(Of TreeNode).Single()
                Assert.Equal("履歴", root.Text)
                Dim groups = root.Nodes.Cast(Of TreeNode).ToDictionary(Function(n) n.Text, Function(n) n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text).ToArray())
                ' Within a group the newest comes first: Late, at 2:00, is listed before Early, at
                ' 1:00.
                Assert.Equal({"Late", "Early"}, groups("今日"))
                Assert.Equal({"Yesterday"}, groups("昨日"))
                Assert.Equal({"Week"}, groups("１週間以内"))
                Assert.Equal({"Month"}, groups("１ヶ月以内"))
                Assert.Equal({"Old"}, groups("それ以前"))
                Dim late As TreeNode = root.Nodes(0).Nodes(0)
                ' Late is a VIEW entry, and its node image is 3.
                Assert.Equal(3, late.ImageIndex)
                ' The tooltip holds the name, a line break, then the date in yyyy/MM/dd HH:mm:ss
                ' form.
                Assert.StartsWith("Late" & vbCrLf & Date.Today.AddHours(2).ToString("yyyy/MM/dd HH:mm:ss"), late.ToolTipText)

                main.ToolCloseWindow.PerformClick()
                Assert.False(main.Panel1.Visible)

                ' One entry with an unreadable date is enough to stop the history panel from
                ' opening.
                conf.EditUserFile(Sub(usr) usr.Element("user").Add(New XElement("history", New XElement("date", "yesterday"),
                    New XElement("object", "x"), New XElement("name", "x"), New XElement("type", "TABLE"))))
                main.Btn_Resume.PerformClick()
                Assert.False(main.Panel1.Visible)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ArrangementTilesTheChildWindows()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' A second MDI child is added so the tiling has two windows to place.
                Dim other As New Form With {.MdiParent = main, .Text = "other"}
                other.Show()
                main.ToolSt_Item_TileVertical.PerformClick()

                Dim home As Form = main.MdiChildren.OfType(Of Home.frmHome).Single()
                Assert.Equal(FormWindowState.Normal, home.WindowState)
                ' Tiling vertically puts the windows side by side: same top, different left.
                Assert.Equal(home.Top, other.Top)
                Assert.NotEqual(home.Left, other.Left)

                main.ToolSt_Item_TileHorizontal.PerformClick()
                ' Tiling horizontally stacks them: same left, different top.
                Assert.Equal(home.Left, other.Left)
                Assert.NotEqual(home.Top, other.Top)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ColoursComeFromTheIniFile()
        Using conf As New SampleConf()
            ' The ini file is saved before login, so the colours apply as the main window opens.
            Dim ini As New DbrIni
            ini.form.backgroundcolor = Color.FromArgb(10, 20, 30)
            ini.doc = New DbrIni.iniDoc With {.backgroundcolor = Color.FromArgb(40, 50, 60), .fontcolor = Color.FromArgb(1, 2, 3)}
            ini.toolbar = New DbrIni.iniToolbar With {.backgroundcolor = Color.FromArgb(70, 80, 90), .fontcolor = Color.FromArgb(4, 5, 6)}
            ini.statusbar.backgroundcolor = Color.FromArgb(100, 110, 120)
            ini.statusbar.fontcolor = Color.FromArgb(7, 8, 9)
            ini.Save()

            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' Colors are compared through ToArgb because Color equality also compares
                ' named-colour state, not only the value. The form section sets the main window,
                ' doc sets the docking tab, toolbar sets the tool window and statusbar sets the
                ' status strip.
                Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), main.BackColor.ToArgb())
                Assert.Equal(Color.FromArgb(40, 50, 60).ToArgb(), main.C1DockingTab1.BackColor.ToArgb())
                Assert.Equal(Color.FromArgb(1, 2, 3).ToArgb(), main.C1DockingTab1.ForeColor.ToArgb())
                Assert.Equal(Color.FromArgb(70, 80, 90).ToArgb(), main.ToolWindow.BackColor.ToArgb())
                Assert.Equal(Color.FromArgb(4, 5, 6).ToArgb(), main.ToolWindow.ForeColor.ToArgb())
                Assert.Equal(Color.FromArgb(100, 110, 120).ToArgb(), main.StatusStrip1.BackColor.ToArgb())
                Assert.Equal(Color.FromArgb(7, 8, 9).ToArgb(), main.StatusStrip1.ForeColor.ToArgb())
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub
End Class
