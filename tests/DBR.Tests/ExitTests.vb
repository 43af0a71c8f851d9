Imports dbr_Common

''' <summary>
''' Closing the main window, and the TaskTray plug-in whose batch it asks about.
''' </summary>
Public Class ExitTests

    ''' <summary>
    ''' Writes body under a shell header into a temporary file and makes it executable, waiting for
    ''' chmod to finish so the caller can start the script right away.
    ''' </summary>
    Private Shared Function Script(ByVal body As String) As String
        Dim f As String = Path.GetTempFileName()
        File.WriteAllText(f, "#!/bin/sh" & vbLf & body & vbLf)
        Process.Start("chmod", "+x " & f).WaitForExit()
        Return f
    End Function

    <Fact>
    Public Sub TaskTrayTellsWhileItsBatchRunsAndNotifiesItsEnd()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' The handler keeps the list that the plug-in passes when it raises Notify, so the
                ' test can wait for it.
                Dim tray As plugin.IPlugin = CommonModules.m_plugins("TaskTray")
                Dim ended As ArrayList = Nothing
                Dim handler As plugin.IPlugin.NotifyEventHandler = Sub(ByRef para As ArrayList) ended = para
                AddHandler tray.Notify, handler

                ' Act(1, Nothing) reports whether a batch is running: 0 before Run, 1 while the
                ' script sleeps its second, 0 again once it has ended.
                Assert.Equal(0, tray.Act(1, Nothing))
                ' The script exits with its first argument, "3", which the Notify list is expected
                ' to carry as its first item.
                Assert.Equal(0, CommonModules.CallPlugin(Nothing, "TaskTray", "Run", Script("sleep 1; exit $1"), "3", "エクスポート"))
                Assert.Equal(1, tray.Act(1, Nothing))
                Assert.True(Ui.WaitFor(Function() ended IsNot Nothing))
                Assert.Equal(3, ended(0))
                Assert.Equal(0, tray.Act(1, Nothing))
                ' Detached so the handler does not outlive this test.
                RemoveHandler tray.Notify, handler
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NoKeepsTheProgramOpenAndARunningBatchIsAskedAbout()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Using d As New Dialogs()
                    ' The first No answers the plain exit question; the second close, made while
                    ' the three-second batch runs, asks about the batch instead.
                    d.Answers.Enqueue(DialogResult.No)
                    main.Close()
                    CommonModules.CallPlugin(Nothing, "TaskTray", "Run", Script("sleep 3"), "", "バッチ")
                    d.Answers.Enqueue(DialogResult.No)
                    main.Close()

                    Assert.Equal({"終了しますか？", "バッチ処理が継続中ですが、終了してしまいますか？"}, d.Messages)
                End Using
                ' After No, the window stays open and no end time is written; waiting for the
                ' batch to end keeps it from running on into later tests.
                Assert.True(main.Visible)
                Assert.Equal("", New DbrIni().app.end_day)
                Assert.True(Ui.WaitFor(Function() CommonModules.m_plugins("TaskTray").Act(1, Nothing) = 0))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub YesSavesHomeIntoTheUserFileAndTheEndTimeIntoTheIni()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
            ' Switching the home list to details is expected to be saved as "1" in the user file
            ' once exit is confirmed.
            home.ToolSt_Btn_DetailsDisplay.PerformClick()
            Using d As New Dialogs()
                d.Answers.Enqueue(DialogResult.Yes)
                main.Btn_Exit_Read.PerformClick()
                Assert.Equal({"終了しますか？"}, d.Messages)
            End Using
            ' Application.Exit has left its quit message for this thread's next message loop.
            Application.DoEvents()

            Assert.True(main.IsDisposed)
            Assert.True(Date.Now - Date.Parse(New DbrIni().app.end_day) < TimeSpan.FromMinutes(1))
            Dim window As XElement = conf.UserFile().Element("user").Element("window")
            Assert.Equal("1", window.Element("frmHome_Listview_view").Value)
            Assert.Equal(6, conf.UserFile().Element("user").Elements("menu").Count)
            Ui.WaitForCounts(home)
        End Using
    End Sub
End Class
