Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports dbr_Common
Imports Meintenance

''' <summary>
''' The maintenance window (メンテナンス button, plug-in "Maintenance"). The main window shows the
''' button only for Oracle and runs it only in the Advance edition: these tests start behind those
''' checks, calling the plug-in as the button does, with the sample configuration naming Oracle in
''' the Free edition. No Oracle server answers here, and Oracle's exp and Windows batch files can't
''' run: the export is followed to the files it writes and to TaskTray, which is started with them.
''' </summary>
Public Class MaintenanceTests

    ''' <summary>
    ''' Builds the test's configuration by rewriting the sample's encrypted config file: it decodes
    ''' the file, sets the license's rdbms value, adds an oracle section and encodes it again under
    ''' the same path and password. The login and the plug-in read this file, so the change has to
    ''' be on disk. The caller owns the returned SampleConf and disposes it with Using.
    ''' </summary>
    Private Shared Function OracleConf() As SampleConf
        Dim c As New SampleConf()
        Dim cnf As XDocument = CommonModules.DecodeUsrFile(CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
        cnf.Element("config").Element("license").Element("rdbms").Value = "1"
        ' The uid and pwd written here come back as the first two words of TaskTray's command
        ' line, which Started matches literally.
        cnf.Element("config").Add(New XElement("oracle",
            New XElement("driver", "Oracle in OraClient11g_home1"), New XElement("service", "ORCL"),
            New XElement("uid", "scott"), New XElement("pwd", "tiger"),
            New XElement("connectionstring", "DRIVER={Oracle in OraClient11g_home1};DBQ=ORCL;UID=scott;PWD=tiger")))
        CommonModules.EncodeUsrFile(cnf, CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
        ' Home counts the rows of the menu's objects on a worker thread; the sample menu names the
        ' PostgreSQL sample's tables, which this configuration has not: it keeps its root and folder.
        c.EditUserFile(Sub(usr) usr.Element("user").Elements("menu").Where(Function(e) Not {"ROOT", "FOLDER"}.Contains(e.Element("type").Value)).Remove())
        Return c
    End Function

    ''' <summary>
    ''' Logs in, does first, runs the plug-in as the メンテナンス button does and hands its window
    ''' to use; the save dialog, if any, gets conf's folder. Returns the messages shown.
    ''' </summary>
    Private Shared Function RunMaintenance(ByVal conf As SampleConf, ByVal use As Action(Of frmMainte), Optional ByVal first As Action = Nothing) As List(Of String)
        ' Collects messages in two batches. The inner Dialogs adds its messages while use runs,
        ' and the outer one adds its messages after CallPlugin returns, so messages raised inside
        ' use come first.
        Dim messages As New List(Of String)
        Dim main As DBR.frmDBR = Ui.LogIn()
        Try
            ' Runs after the login but before the plug-in. This lets a test start something, such
            ' as a TaskTray batch, that the maintenance window sees when it opens.
            If first IsNot Nothing Then first()
            ' What the window shows while use runs is answered by a second Dialogs: the first one's
            ' timer does not tick again inside its own handler.
            Using d As New Dialogs(Sub(f)
                                       ' Every dialog shown while use runs is handed to SaveAs
                                       ' with a full path in conf's folder, so the dump and the
                                       ' files written beside it land in a folder the test owns.
                                       Using inner As New Dialogs(Sub(save) SaveAs(save, conf.Dir & "EXPDAT.DMP"))
                                           ' The first form the outer Dialogs sees must be the
                                           ' maintenance window; otherwise DirectCast throws.
                                           use(DirectCast(f, frmMainte))
                                           messages.AddRange(inner.Messages)
                                       End Using
                                   End Sub)
                ' Passes the account, the password and the config password, as the button does; a
                ' non-zero return fails the test.
                Assert.Equal(0, CommonModules.CallPlugin(main, "Maintenance", "Run", SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword))
                messages.AddRange(d.Messages)
            End Using
        Finally
            ' Runs even when an assertion fails, so the next test never inherits an open main
            ' window.
            Ui.Close(main)
        End Try
        Return messages
    End Function

    ''' <summary>
    ''' Types file into the save dialog and saves; other windows (the progress window) are left.
    ''' </summary>
    Private Shared Sub SaveAs(ByVal dialog As Form, ByVal file As String)
        ' Recognises the save dialog by its file-name combo still holding the default EXPDAT.DMP.
        ' Any other form, such as the progress window, has no such combo and is left alone.
        Dim name As ComboBox = AllControls(dialog).OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text = "EXPDAT.DMP")
        If name Is Nothing Then Return
        ' Typing a full path replaces the default name, so the file is saved outside the working
        ' directory.
        name.Text = file
        ' Saves through the dialog's AcceptButton, which must be set on the dialog.
        dialog.AcceptButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Switches to 個別: the object list (OdbcInfo code 2) fails without an Oracle server.
    ''' </summary>
    Private Shared Sub ChooseSingle(ByVal m As frmMainte)
        ' Checking 個別 starts loading the object list. The test then polls until the window is
        ' enabled again and fails if WaitFor gives up first.
        m.rb_Single.Checked = True
        Assert.True(Ui.WaitFor(Function() m.Enabled))
    End Sub

    ''' <summary>
    ''' Fills the list with the rows OdbcInfo's code 2 gives on Oracle, as its answer does.
    ''' </summary>
    Private Shared Sub ShowRows(ByVal m As frmMainte, ParamArray rows As String()())
        ' The columns the list reads. STATUS and both timestamps are fixed, so each row needs only
        ' its name, type and comment.
        Dim t As New DataTable
        For Each c As String In {"OBJECT_NAME", "OBJECT_TYPE", "STATUS", "CREATED", "LAST_DDL_TIME", "COMMENT"}
            t.Columns.Add(c)
        Next
        For Each r As String() In rows
            ' r(0) is the name, r(1) the type and r(2) the comment, so every row passed in needs
            ' at least three elements.
            t.Rows.Add(r(0), r(1), "VALID", "2026/01/05 10:00:00", "2026/02/01 09:30:00", r(2))
        Next
        ' Reaches the private worker host m_ho by reflection and sets its DataTable, as the
        ' worker's answer would. Renaming that field makes GetField return Nothing and this line
        ' fail.
        Dim host As WorkerThreadHost = CType(GetType(frmMainte).GetField("m_ho", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m), WorkerThreadHost)
        host.DataTable = t
        ' Invokes the private list builder with its one argument set to Nothing, so the list is
        ' rebuilt from the table that was just set.
        GetType(frmMainte).GetMethod("MakeListview2", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m, New Object() {Nothing})
    End Sub

    Private Shared Function Listed(ByVal m As frmMainte) As String()
        ' Returns the first-column texts in display order, so rows the filters drop are absent.
        Return m.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' The batch and the parameter file that TaskTray, which can't run a Windows batch here, says
    ''' it was started with.
    ''' </summary>
    Private Shared Function Started(ByVal messages As List(Of String)) As String()
        ' Single throws unless exactly one message was shown. Group 1 captures the batch path and
        ' group 2 the quoted third argument, the parameter file, which follows the configured uid
        ' and pwd.
        Dim m As Match = Regex.Match(messages.Single(), "^バッチ処理を開始できませんでした。\r\nApplicationName='([^']+)', CommandLine='scott tiger ""([^""]+)""'")
        ' Passes the message as the failure text, so a mismatch shows what TaskTray actually said.
        Assert.True(m.Success, messages.Single())
        Return {m.Groups(1).Value, m.Groups(2).Value}
    End Function

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        ' Walks depth-first and yields each control before its descendants, so nested toolbar and
        ' panel contents are found.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' Reads a file that the export wrote, in Shift_JIS, and removes it.
    ''' </summary>
    Private Shared Function ShiftJisLines(ByVal file As String) As String()
        Dim lines As String() = IO.File.ReadAllLines(file, Encoding.GetEncoding("shift_jis"))
        ' Deletes the file once it is read, so temporary exports don't pile up. Calling this twice
        ' on the same file fails.
        IO.File.Delete(file)
        Return lines
    End Function

    <Fact>
    Public Sub OpensInBulkModeAndTheObjectListShowsItsFailure()
        Using conf As SampleConf = OracleConf()
            ' items starts at -1, so if use never runs, the Equal(0, items) check fails instead of
            ' passing by default.
            Dim hosted As Control() = Nothing, bulk, chosen, listEnabled, listDisabled As Boolean, items As Integer = -1
            Dim messages = RunMaintenance(conf, Sub(m)
                                                    Ui.AssertToolbars(m.ToolStripContainer1, m.tsx_Search)
                                                    hosted = m.ts_Exec.Items.OfType(Of ToolStripControlHost).Select(Function(h) h.Control).ToArray()
                                                    bulk = m.rb_Multi.Checked
                                                    ' Or does not short-circuit, so listDisabled is True
                                                    ' only when the list and all three toolbars are
                                                    ' disabled.
                                                    listDisabled = Not (m.ListView1.Enabled Or m.tsf_Filter.Enabled Or m.tsf_Search.Enabled Or m.tsf_Select.Enabled)
                                                    ChooseSingle(m)
                                                    chosen = Not m.rb_Multi.Checked
                                                    listEnabled = m.ListView1.Enabled And m.tsf_Filter.Enabled And m.tsf_Search.Enabled And m.tsf_Select.Enabled
                                                    items = m.ListView1.Items.Count
                                                    m.Close()
                                                End Sub)
            ' The two radio buttons hosted on ts_Exec, in toolbar order.
            Assert.Equal({"一括(&Z)", "個別(&K)"}, hosted.Select(Function(c) c.Text))
            Assert.True(bulk And listDisabled)
            Assert.True(chosen And listEnabled)
            Assert.Equal(0, items)
            ' The only message is the object-list failure raised by switching to 個別; closing the
            ' window adds none.
            Assert.Equal({"オブジェクト一覧の取得でエラーが発生しました。"}, messages)
        End Using
    End Sub

    <Fact>
    Public Sub ListKeepsTablesViewsAndSynonymsByTypeButtonAndSearchText()
        Using conf As SampleConf = OracleConf()
            Dim lists As New List(Of String())
            Dim row As String() = Nothing, images As Integer() = Nothing
            RunMaintenance(conf, Sub(m)
                                     ChooseSingle(m)
                                     ' PROCEDURE is never listed under any of the button
                                     ' combinations below, which shows that only tables, views and
                                     ' synonyms are kept.
                                     Dim rows = {New String() {"EMP", "TABLE", "社員マスタ"}, New String() {"V_EMP", "VIEW", ""},
                                                 New String() {"DEPT_SYN", "SYNONYM", "部署"}, New String() {"PROC1", "PROCEDURE", ""}}
                                     ' The list is rebuilt from the same rows after each change,
                                     ' so each snapshot reflects the buttons and search text set
                                     ' just before it.
                                     ShowRows(m, rows)
                                     lists.Add(Listed(m))
                                     images = m.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).ToArray()
                                     row = m.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text).ToArray()

                                     ' With the query and synonym buttons on, the table row drops
                                     ' out and only V_EMP and DEPT_SYN remain.
                                     m.tsb_Query.Checked = True
                                     m.tsb_Synonym.Checked = True
                                     ShowRows(m, rows)
                                     lists.Add(Listed(m))

                                     m.tsb_Query.Checked = False
                                     m.tsb_Synonym.Checked = False
                                     m.tsx_Search.Text = "emp"
                                     ShowRows(m, rows)
                                     lists.Add(Listed(m))
                                     ' With the search button on, "emp" matches EMP and V_EMP
                                     ' regardless of case, while DEPT_SYN is dropped.
                                     m.tsb_Search.Checked = True
                                     ShowRows(m, rows)
                                     lists.Add(Listed(m))
                                     ' "部署" matches only DEPT_SYN's comment, so the search also
                                     ' looks at the comment column.
                                     m.tsx_Search.Text = "部署"
                                     ShowRows(m, rows)
                                     lists.Add(Listed(m))
                                     m.Close()
                                 End Sub)
            Assert.Equal({"EMP", "V_EMP", "DEPT_SYN"}, lists(0))
            Assert.Equal({2, 3, 4}, images)
            ' TABLE is shown as テーブル, and the other columns appear as ShowRows gave them.
            Assert.Equal({"EMP", "テーブル", "VALID", "2026/01/05 10:00:00", "2026/02/01 09:30:00", "社員マスタ"}, row)
            Assert.Equal({"V_EMP", "DEPT_SYN"}, lists(1))
            ' The search text filters only while the search button is on.
            Assert.Equal({"EMP", "V_EMP", "DEPT_SYN"}, lists(2))
            Assert.Equal({"EMP", "V_EMP"}, lists(3))
            Assert.Equal({"DEPT_SYN"}, lists(4))
        End Using
    End Sub

    <Fact>
    Public Sub ExportOfAllWritesTheBatchAndFullAndStartsTaskTrayWithThem()
        Using conf As SampleConf = OracleConf()
            Dim closed As Boolean
            Dim messages = RunMaintenance(conf, Sub(m)
                                                    AddHandler m.FormClosed, Sub() closed = True
                                                    ' In bulk mode the export asks for a save file,
                                                    ' which SaveAs answers. It then writes a batch and a
                                                    ' parameter file and hands both to TaskTray.
                                                    ' TaskTray's failure to start the batch is the
                                                    ' single message.
                                                    m.tsb_Export.PerformClick()
                                                End Sub)
            Dim files As String() = Started(messages)
            Assert.True(closed)
            Assert.EndsWith(".bat", files(0))
            ' TrimEnd removes the trailing slash of conf.Dir. The batch moves into that folder,
            ' runs exp with the parameter file as %3, deletes it and then deletes itself.
            Assert.Equal({"@ECHO OFF", "TITLE エクスポート", "PUSHD """ & conf.Dir.TrimEnd("/"c) & """", "EXP %1/%2 PARFILE='%~3'",
                          "@ping -n 2 localhost >NUL", "DEL %3", "POPD", "@ping -n 2 localhost >NUL", "DEL """ & files(0) & """"}, ShiftJisLines(files(0)))
            ' FILE is a bare name because the batch has already moved into the folder; LOG is the
            ' same name with .LOG added. FULL=Y marks the export of everything.
            Assert.Equal({"FILE=EXPDAT.DMP", "LOG=EXPDAT.DMP.LOG", "FULL=Y"}, ShiftJisLines(files(1)))
        End Using
    End Sub

    <Fact>
    Public Sub ExportOfTwoCheckedObjectsListsThemInTables()
        Using conf As SampleConf = OracleConf()
            Dim messages = RunMaintenance(conf, Sub(m)
                                                    ChooseSingle(m)
                                                    ShowRows(m, {"EMP", "TABLE", ""}, {"V_EMP", "VIEW", ""}, {"DEPT", "TABLE", ""})
                                                    m.ListView1.Items(0).Checked = True
                                                    m.ListView1.Items(2).Checked = True
                                                    m.tsb_Export.PerformClick()
                                                End Sub)
            ' The list-load error from 個別 is removed first, because Started needs exactly one
            ' message.
            Assert.Equal("オブジェクト一覧の取得でエラーが発生しました。", messages(0))
            messages.RemoveAt(0)
            Dim files As String() = Started(messages)
            ' Read only so that the batch file is deleted.
            ShiftJisLines(files(0))
            ' Only the checked rows 0 and 2 are exported, each on its own line inside TABLES=( );
            ' the unchecked view is left out.
            Assert.Equal({"FILE=EXPDAT.DMP", "LOG=EXPDAT.DMP.LOG", "TABLES=(", "EMP", "DEPT", ")"}, ShiftJisLines(files(1)))
        End Using
    End Sub

    <Fact>
    Public Sub StatisticsOfAllShowsItsMessageAndCloses()
        Using conf As SampleConf = OracleConf()
            Dim closed As Boolean
            Dim messages = RunMaintenance(conf, Sub(m)
                                                    AddHandler m.FormClosed, Sub() closed = True
                                                    m.tsb_Statistics.PerformClick()
                                                End Sub)
            ' In bulk mode the target is すべて, and the window closes after the message.
            Assert.Equal({"統計情報" & vbNewLine & "対象オブジェクト=すべて"}, messages)
            Assert.True(closed)
        End Using
    End Sub

    <Fact>
    Public Sub StatisticsAndCompileInSingleModeNeedACheckedObjectAndShowTheCheckedOnes()
        Using conf As SampleConf = OracleConf()
            Dim open As Boolean
            Dim messages = RunMaintenance(conf, Sub(m)
                                                    ChooseSingle(m)
                                                    ' With nothing checked, both buttons warn and leave
                                                    ' the window open.
                                                    m.tsb_Statistics.PerformClick()
                                                    m.tsb_Compile.PerformClick()
                                                    open = m.Visible
                                                    ShowRows(m, {"EMP", "TABLE", ""}, {"DEPT", "TABLE", ""})
                                                    m.tsb_SelectAll.PerformClick()
                                                    m.tsb_Compile.PerformClick()
                                                End Sub)
            Assert.True(open)
            ' After SelectAll the compile message names every checked object in list order. Each
            ' name is followed by a comma and a space, so the text ends with one.
            Assert.Equal({"オブジェクト一覧の取得でエラーが発生しました。", "対象のオブジェクトがチェックされていません。",
                          "対象のオブジェクトがチェックされていません。", "コンパイル" & vbNewLine & "対象オブジェクト=EMP, DEPT, "}, messages)
        End Using
    End Sub

    <Fact>
    Public Sub RunningBatchDisablesTheUpdatesUntilTaskTrayNotifiesItsEnd()
        Using conf As SampleConf = OracleConf()
            Dim script As String = Path.GetTempFileName()
            ' A shell script that runs for two seconds stands in for the batch. chmod makes it
            ' executable so TaskTray can start it on this platform.
            File.WriteAllText(script, "#!/bin/sh" & vbLf & "sleep 2" & vbLf)
            Process.Start("chmod", "+x " & script).WaitForExit()
            ' before starts as True, so a use that never runs fails the Assert.False check.
            Dim before As Boolean = True, after As Boolean
            RunMaintenance(conf, Sub(m)
                                     before = m.tsb_Export.Enabled Or m.tsb_Statistics.Enabled Or m.tsb_Compile.Enabled
                                     ' Polls until all three update buttons are enabled together,
                                     ' which happens only once the running batch has ended.
                                     after = Ui.WaitFor(Function() m.tsb_Export.Enabled And m.tsb_Statistics.Enabled And m.tsb_Compile.Enabled)
                                     m.Close()
                                 End Sub, Sub() CommonModules.CallPlugin(Nothing, "TaskTray", "Run", script, "", "エクスポート"))
            File.Delete(script)
            Assert.False(before)
            Assert.True(after)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesTheToolbarPositionsAndHomeReloadsTheUserFile()
        Using conf As SampleConf = OracleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
                Dim loaded As XDocument = home.m_usr
                ' Each form is closed as soon as it appears, so CallPlugin returns after the
                ' window has opened and closed once.
                Using d As New Dialogs(Sub(f) f.Close())
                    CommonModules.CallPlugin(main, "Maintenance", "Run", SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword)
                End Using
                Dim window As XElement = conf.UserFile().Element("user").Element("window")
                ' Each of the window's three toolbars is saved under the window-name prefix, in
                ' this order.
                Assert.Equal({"frmMainte_tsf_Search", "frmMainte_tsf_Select", "frmMainte_tsf_Filter"},
                             window.Elements().Select(Function(e) e.Name.LocalName).Where(Function(n) n.StartsWith("frmMainte_")))
                ' Home replaced its user document instead of editing the one it had, and the new
                ' document's window section matches the saved file.
                Assert.NotSame(loaded, home.m_usr)
                Assert.Equal(window.ToString(), home.m_usr.Element("user").Element("window").ToString())
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub
End Class
