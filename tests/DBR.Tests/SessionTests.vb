Imports dbr_Common

''' <summary>
''' The session window (セッション button, plug-in "session").
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' Needs the local MariaDB sample database and account that UseMariaDb writes into the config.
    ''' </summary>
    <Fact>
    Public Sub SessionListLoadsOnMariaDbAndReloads()
        Using conf As New SampleConf()
            conf.UseMariaDb()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim rows As Integer = -1, caption As String = "", align As DataGridViewContentAlignment
                Using d As New Dialogs(Sub(f)
                                           Dim s As session.frmSession = DirectCast(f, session.frmSession)
                                           ' The grid fills after the window shows, so the first
                                           ' load is awaited; then the data source is cleared and
                                           ' the reload button must fill it again. Rows minus one
                                           ' leaves out the fixed header row.
                                           Assert.True(Ui.WaitFor(Function() s.C1FlexGrid1.DataSource IsNot Nothing))
                                           s.C1FlexGrid1.DataSource = Nothing
                                           s.ToolStripButton1.PerformClick()
                                           Assert.True(Ui.WaitFor(Function() s.C1FlexGrid1.DataSource IsNot Nothing))
                                           rows = s.C1FlexGrid1.Rows.Count - 1
                                           caption = s.C1FlexGrid1.Cols("ELAPSED").Caption
                                           align = s.C1FlexGrid1.Columns("ELAPSED").DefaultCellStyle.Alignment
                                           f.Close()
                                       End Sub)
                    ' The session button must be enabled for a MySQL-path configuration before it
                    ' is clicked; any message box would mean the load failed.
                    Assert.True(main.Btn_Session.Enabled)
                    main.Btn_Session.PerformClick()
                    Assert.Empty(d.Messages)
                End Using
                ' At least one session row, a connection-time caption and right alignment show
                ' that the ELAPSED column was loaded and formatted.
                Assert.True(rows >= 1)
                Assert.Equal("接続時間", caption)
                Assert.Equal(DataGridViewContentAlignment.MiddleRight, align)
            Finally
                ' Closing waits for Home's counting worker, so it stops before SampleConf deletes
                ' the config folder it reads.
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FailureShowsTheErrorAndCloses()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim closed As Boolean
                ' Every non-message form gets a FormClosed handler, so closed shows that the
                ' session window shut itself after its error message.
                Using d As New Dialogs(Sub(f) AddHandler f.FormClosed, Sub() closed = True)
                    ' PostgreSQL 15 has no current_query column, which code 8 asks for.
                    main.Btn_Session.PerformClick()
                    Assert.Equal({"セッション情報の取得でエラーが発生しました。"}, d.Messages)
                End Using
                Assert.True(closed)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UnsupportedDatabaseIsRefused()
        Using conf As New SampleConf(), d As New Dialogs()
            Dim cnf As XDocument = CommonModules.DecodeUsrFile(CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
            ' Setting rdbms to 0 and encoding the config again makes Run refuse with 0 and an
            ' unsupported-database message, without any main window.
            cnf.Element("config").Element("license").Element("rdbms").Value = "0"
            CommonModules.EncodeUsrFile(cnf, CommonModules.cConfigFileName(), SampleConf.ConfigPassword)

            Assert.Equal(0, New session.Session().Run(New ArrayList From {SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword}))
            Assert.Equal({"サポートされていないデータベースです。"}, d.Messages)
        End Using
    End Sub
End Class
