Imports System.Runtime.ExceptionServices
Imports dbr_Common

''' <summary>
''' The connection wizards (コンフィグ button, plug-in "Config"): the wizard of the licence's RDBMS
''' is filled in as a user would, and what Finish writes to dbr.cnf is read back and used.
''' </summary>
Public Class ConfigTests

    ''' <summary>
    ''' The result-page text that both the wrong-password theory and the other-wizards theory expect
    ''' when the connection test does not get through, kept here so both compare against the same
    ''' string.
    ''' </summary>
    Private Const Failed As String = "接続出来ません、設定を確認して下さい。"

    ''' <summary>
    ''' The sample configuration for the given RDBMS (1 Oracle … 5 DB2) with no connection section
    ''' yet, as a new user meets it.
    ''' </summary>
    Private Shared Function Conf(ByVal rdbms As String) As SampleConf
        ' The SampleConf is created before the file is read and rewritten, so the edits below
        ' apply to the configuration it provides; the caller owns it and disposes it with Using.
        Dim c As New SampleConf()
        ' Decoded with the same ConfigPassword that EncodeUsrFile uses below, so Saved and the
        ' program can still read the rewritten file.
        Dim cnf As XDocument = Saved()
        ' The tests rely on this value choosing the wizard: "4" must open the PostgreSQL wizard
        ' and "3" the MySQL one, and GetRDBMSName then names the section that Finish writes.
        cnf.Element("config").Element("license").Element("rdbms").Value = rdbms
        ' With no postgresql section, a wizard starts from its defaults (the PostgreSQL test
        ' expects port 5432), and any section read afterwards must come from Finish; the sample
        ' must contain this element, or Element returns Nothing and Remove throws.
        cnf.Element("config").Element("postgresql").Remove()
        CommonModules.EncodeUsrFile(cnf, CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
        Return c
    End Function

    ''' <summary>
    ''' Reads dbr.cnf back with the sample's configuration password; it is called after Finish to
    ''' see exactly what the wizard wrote.
    ''' </summary>
    Private Shared Function Saved() As XDocument
        Return CommonModules.DecodeUsrFile(CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
    End Function

    ''' <summary>
    ''' Clicks コンフィグ on the 管理 tab and hands the wizard of type T to steps (the wait and
    ''' progress windows are not modal); any other modal window is closed, so a wrong wizard fails
    ''' the test. Returns the messages shown.
    ''' </summary>
    Private Shared Function OpenWizard(Of T As Form)(ByVal main As DBR.frmDBR, ByVal steps As Action(Of T)) As List(Of String)
        ' failure carries an exception raised inside steps out of the dialog callback, so it can
        ' be rethrown with its own stack once the click returns; shown records that a T actually
        ' appeared.
        Dim failure As ExceptionDispatchInfo = Nothing, shown As Boolean
        Using d As New Dialogs(Sub(f)
                                   ' The non-modal wait and progress windows pass through
                                   ' untouched.
                                   If Not f.Modal Then Return
                                   Dim w As T = TryCast(f, T)
                                   ' Any other modal window is closed at once, so PerformClick
                                   ' returns and Assert.True(shown) fails instead of the test
                                   ' hanging on the wrong wizard.
                                   If w Is Nothing Then
                                       f.Close()
                                       Return
                                   End If
                                   shown = True
                                   ' Closing the wizard on failure ends its modal loop, so the
                                   ' click below returns and the captured exception can be
                                   ' rethrown.
                                   Try
                                       steps(w)
                                   Catch ex As Exception
                                       failure = ExceptionDispatchInfo.Capture(ex)
                                       w.Close()
                                   End Try
                               End Sub)
            ' The tab is selected before the click; because the wizard is modal, steps has already
            ' finished when PerformClick returns.
            main.C1DockingTab1.SelectedIndex = 1
            main.Btn_Config.PerformClick()
            ' The exception is rethrown before the shown check, so a failed assertion inside steps
            ' is reported as itself.
            If failure IsNot Nothing Then failure.Throw()
            Assert.True(shown)
            ' Read inside the Using block, before Dispose ends the hook; callers that expect a
            ' clean run assert that this list is empty.
            Return d.Messages
        End Using
    End Function

    ''' <summary>
    ''' Fills the named fields ("Txt_ServerName=localhost;…"), picks the driver, then goes through
    ''' the pages with or without the connection test; returns the result page's text.
    ''' </summary>
    Private Shared Function Drive(ByVal w As Form, ByVal driver As String, ByVal fields As String, ByVal test As Boolean) As String
        ' Find searches nested containers, and its key match ignores case (the DB2 data uses
        ' "txt_SchemaName"); Single makes a missing or duplicated name fail the test instead of
        ' filling the wrong control.
        Dim control = Function(name As String) w.Controls.Find(name, True).Single()
        Dim drivers As ComboBox = DirectCast(control("Cmb_Driver"), ComboBox)
        ' A driver that is not installed here is added to the list so that it can be selected,
        ' which the Oracle, SQL Server and DB2 cases need.
        If Not drivers.Items.Contains(driver) Then drivers.Items.Add(driver)
        drivers.SelectedItem = driver
        ' Each entry is "Name=Value" and only the part after the first "=" is used, so a value
        ' containing "=" would be cut short; an empty fields string fails on the missing second
        ' part.
        For Each field As String In fields.Split(";"c)
            control(field.Split("="c)(0)).Text = field.Split("="c)(1)
        Next
        ' RBtn_No is set to the opposite of test: checked skips the connection test, and unchecked
        ' leaves the test to run.
        DirectCast(control("RBtn_No"), RadioButton).Checked = Not test
        ' Three Next clicks carry the wizard from the field page to the result page, and any
        ' connection test runs during them, so Lbl_Result is filled when the loop ends.
        For i As Integer = 1 To 3
            DirectCast(control("Btn_Next"), Button).PerformClick()
        Next
        Return control("Lbl_Result").Text
    End Function

    ''' <summary>
    ''' Only Finish writes dbr.cnf; the cancel test clicks Btn_Cancel instead and expects the file's
    ''' bytes unchanged.
    ''' </summary>
    Private Shared Sub Finish(ByVal w As Form)
        DirectCast(w.Controls.Find("Btn_Finish", True).Single(), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' The employee table read through OdbcInfo with the configuration as saved.
    ''' </summary>
    Private Shared Function Employees() As DataTable
        ' The plug-in hands its table to the host instead of returning it, so the rows are read
        ' from host after Run.
        Dim host As New WorkerThreadHost
        Dim p As plugin.IPlugin = CommonModules.LoadPlugin("OdbcInfo.dll", host)
        ' Passes the sample account, password and configuration password, then 2, the table
        ' "employee" and two zeros; a 0 return counts as success. The connection comes from the
        ' saved dbr.cnf, so this checks what Finish wrote.
        Assert.Equal(0, p.Run(New ArrayList From {SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword, 2, "employee", 0, 0}))
        Return host.DataTable
    End Function

    ''' <summary>
    ''' The same server, port, database and credentials must appear in the expected connection
    ''' string below.
    ''' </summary>
    Private Const PostgreSqlFields As String = "Txt_DataSourceName=dbrpg;Txt_ServerName=127.0.0.1;Txt_PortNo=5432;Txt_DatabaseName=dbrsample;Txt_UserName=dbr;Txt_Password=dbr"

    <Fact>
    Public Sub PostgreSqlWizardSavesWhatPassedTheTestAndOdbcInfoConnectsWithIt()
        ' With rdbms "4" and no postgresql section left, the section read below can only have come
        ' from this wizard's Finish.
        Using c As SampleConf = Conf("4")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim drivers As String() = Nothing, result As String = Nothing
                Assert.Empty(OpenWizard(Of Config.frmConfig_Postgres)(main, Sub(w)
                                                                               drivers = w.Cmb_Driver.Items.Cast(Of String).ToArray()
                                                                               Assert.Equal("5432", w.Txt_PortNo.Text)
                                                                               result = Drive(w, "PostgreSQL Unicode", PostgreSqlFields, True)
                                                                               Finish(w)
                                                                           End Sub))
                ' The driver list was read before Drive ran, so it holds only what the wizard
                ' offers itself.
                Assert.Equal({"PostgreSQL Unicode", "PostgreSQL ANSI"}, drivers)
                Assert.Equal("正常に接続出来ました。", result)

                Dim cnf As XDocument = Saved()
                ' Finish must leave the licence's edition and rdbms as they were.
                Assert.Equal({"1", "4"}, {cnf.Element("config").Element("license").Element("edition").Value, cnf.Element("config").Element("license").Element("rdbms").Value})
                Dim pg As XElement = cnf.Element("config").Element("postgresql")
                Assert.Equal({"PostgreSQL Unicode", "dbrpg", "127.0.0.1", "dbrsample"}, {pg.Element("driver").Value, pg.Element("dsn").Value, pg.Element("server").Value, pg.Element("database").Value})
                ' The string is built from the driver, server, database, port and user fields; the
                ' DSN is saved in its own element and is left out of it.
                Assert.Equal("Driver={PostgreSQL Unicode};SERVER=127.0.0.1;DATABASE=dbrsample;PORT=5432;UID=dbr;PWD=dbr", pg.Element("connectionstring").Value)
                Assert.Equal(5, Employees().Rows.Count)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub MySqlWizardListsMariaDbsDatabasesTestsAndSaves()
        ' With rdbms "3", the wizard lists a single driver and has it already selected.
        Using c As SampleConf = Conf("3")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim databases As String() = Nothing, result As String = Nothing
                Assert.Empty(OpenWizard(Of Config.frmConfig_MySQL)(main, Sub(w)
                                                                            Assert.Equal({"MySQL ODBC 8.0 Unicode Driver"}, w.Cmb_Driver.Items.Cast(Of String).ToArray())
                                                                            Assert.Equal("MySQL ODBC 8.0 Unicode Driver", w.Cmb_Driver.Text)
                                                                            ' The first Next leaves the driver page before the
                                                                            ' server fields are filled.
                                                                            w.Btn_Next.PerformClick()
                                                                            w.Txt_ServerName.Text = "127.0.0.1"
                                                                            w.Txt_UserName.Text = "dbr"
                                                                            w.Txt_Password.Text = "dbr"
                                                                            ' Giving ComboBox1 focus makes the wizard fill it
                                                                            ' with the server's databases, using the server and
                                                                            ' credentials typed above, so its items are read
                                                                            ' only after this line.
                                                                            w.ComboBox1.Focus()
                                                                            databases = w.ComboBox1.Items.Cast(Of String).ToArray()
                                                                            w.ComboBox1.SelectedItem = "dbrsample"
                                                                            ' Two more clicks reach the result page, one fewer
                                                                            ' than in Drive, because the first Next was clicked
                                                                            ' above.
                                                                            w.Btn_Next.PerformClick()
                                                                            w.Btn_Next.PerformClick()
                                                                            result = w.Lbl_Result.Text
                                                                            Finish(w)
                                                                        End Sub))
                Assert.Contains("dbrsample", databases)
                Assert.Equal("正常に接続出来ました。", result)
                Dim my As XElement = Saved().Element("config").Element("mysql")
                ' Port 3306 was never typed, so the wizard's default is what gets saved.
                Assert.Equal({"127.0.0.1", "3306", "dbrsample"}, {my.Element("server").Value, my.Element("port").Value, my.Element("database").Value})
                Assert.Equal(5, Employees().Rows.Count)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Without the test the connection string is still built from the fields, with the database
    ''' (the MySQL wizard's database list connects without one).
    ''' </summary>
    <Theory, InlineData("4"), InlineData("3")>
    Public Sub SkippedTestStillSavesAWorkingConnectionString(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim result As String = Nothing
                ' Both branches skip the test. The MySQL branch sets the server and the database
                ' list by hand, as in the test above, and passes only the DSN to Drive.
                If rdbms = "4" Then
                    OpenWizard(Of Config.frmConfig_Postgres)(main, Sub(w)
                                                                      result = Drive(w, "PostgreSQL Unicode", PostgreSqlFields, False)
                                                                      Finish(w)
                                                                  End Sub)
                Else
                    OpenWizard(Of Config.frmConfig_MySQL)(main, Sub(w)
                                                                   w.Btn_Next.PerformClick()
                                                                   w.Txt_ServerName.Text = "127.0.0.1"
                                                                   w.Txt_UserName.Text = "dbr"
                                                                   w.Txt_Password.Text = "dbr"
                                                                   w.ComboBox1.Focus()
                                                                   w.ComboBox1.SelectedItem = "dbrsample"
                                                                   result = Drive(w, "MySQL ODBC 8.0 Unicode Driver", "Txt_DataSourceName=dbrmy", False)
                                                                   Finish(w)
                                                               End Sub)
                End If
                ' The result page reports a skipped test, neither success nor failure.
                Assert.Equal("接続テストは行いませんでした。", result)
                ' GetRDBMSName follows the rdbms set by Conf, so the same line checks the
                ' postgresql or mysql section; the string must name the database even though
                ' nothing was tested.
                Assert.Contains("DATABASE=dbrsample", Saved().Element("config").Element(CommonModules.GetRDBMSName()).Element("connectionstring").Value)
                Assert.Equal(5, Employees().Rows.Count)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Theory, InlineData("4"), InlineData("3")>
    Public Sub WrongPasswordFailsTheTestAndCancelKeepsTheFile(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' The encoded file is kept as raw bytes so that any change to it after Cancel
                ' shows up.
                Dim before As Byte() = File.ReadAllBytes(CommonModules.cConfigFileName())
                Dim result As String = Nothing
                ' Form as T accepts whichever wizard this rdbms opens.
                OpenWizard(Of Form)(main, Sub(w)
                                              ' Using the first listed driver keeps the test
                                              ' independent of the driver names this machine
                                              ' offers.
                                              Dim driver As String = DirectCast(w.Controls.Find("Cmb_Driver", True).Single(), ComboBox).Items(0).ToString()
                                              ' PostgreSQL takes the database in a text box and
                                              ' MySQL in ComboBox1; here ComboBox1's Text is set
                                              ' directly, without the focus step.
                                              Dim database As String = If(rdbms = "4", "Txt_DatabaseName", "ComboBox1")
                                              ' Only the password is wrong, and the test is run,
                                              ' so the result page must show the failure text.
                                              result = Drive(w, driver, "Txt_ServerName=127.0.0.1;Txt_UserName=dbr;Txt_Password=wrong;" & database & "=dbrsample", True)
                                              DirectCast(w.Controls.Find("Btn_Cancel", True).Single(), Button).PerformClick()
                                          End Sub)
                Assert.Equal(Failed, result)
                ' A cancel after a failed test must leave dbr.cnf unchanged byte for byte.
                Assert.Equal(before, File.ReadAllBytes(CommonModules.cConfigFileName()))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Oracle, SQL Server and DB2 have no driver nor server here: the driver name is put in the
    ''' list as if installed, and unixODBC can't load it. The section is saved and loaded again.
    ''' </summary>
    <Theory>
    <InlineData("1", "Oracle in OraClient11g_home1", "Txt_DataSourceName=dbrora;Txt_ServiceName=ORCL;Txt_UserName=scott;Txt_Password=tiger;Txt_RePassword=tiger", "service=ORCL;uid=scott;pwd=tiger")>
    <InlineData("2", "SQL Server Native Client 11.0", "Txt_DataSourceName=dbrms;Txt_ServerName=localhost;ComboBox1=master", "server=localhost;trusted_connection=Yes;database=master")>
    <InlineData("5", "IBM DB2 ODBC DRIVER", "Txt_DataSourceName=dbrdb2;Txt_ServerName=localhost;Txt_UserName=db2inst1;Txt_Password=secret;Txt_DatabaseName=SAMPLE;txt_SchemaName=DB2INST1", "port=50000;database=SAMPLE;schema=DB2INST1")>
    Public Sub OtherWizardsShowTheirFailedTestAndSaveTheirSection(ByVal rdbms As String, ByVal driver As String, ByVal fields As String, ByVal expected As String)
        ' rdbms is 1, 2 or 5, so the wizard for that RDBMS opens.
        Using c As SampleConf = Conf(rdbms)
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim result As String = Nothing, wizard As Type = Nothing
                Assert.Empty(OpenWizard(Of Form)(main, Sub(w)
                                                           ' The type is kept so the second コンフィグ can be
                                                           ' checked to open the same wizard.
                                                           wizard = w.GetType()
                                                           ' The test runs and fails because the driver cannot
                                                           ' load, and Finish saves the section anyway.
                                                           result = Drive(w, driver, fields, True)
                                                           Finish(w)
                                                       End Sub))
                Assert.Equal(Failed, result)
                Dim section As XElement = Saved().Element("config").Element(CommonModules.GetRDBMSName())
                Assert.Equal(driver, section.Element("driver").Value)
                Assert.StartsWith("Driver={" & driver & "};", section.Element("connectionstring").Value)
                ' expected holds "element=value" pairs checked one by one against the section; for
                ' SQL Server, server must be localhost, trusted_connection Yes and database
                ' master.
                For Each pair As String In expected.Split(";"c)
                    Assert.Equal(pair.Split("="c)(1), section.Element(pair.Split("="c)(0)).Value)
                Next

                Dim loaded As String = Nothing
                ' Reopening shows that the wizard loads the section just saved: the DSN field
                ' comes back filled from dsn.
                OpenWizard(Of Form)(main, Sub(w)
                                              Assert.Equal(wizard, w.GetType())
                                              loaded = w.Controls.Find("Txt_DataSourceName", True).Single().Text
                                              ' Closing without Finish leaves the file as it is.
                                              w.Close()
                                          End Sub)
                Assert.Equal(section.Element("dsn").Value, loaded)
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NonAdministratorIsRefused()
        ' A plain SampleConf is used, with only the user's management flag set to 0 before logging
        ' in.
        Using c As New SampleConf()
            c.EditUserFile(Sub(usr) usr.Element("user").Element("login").Element("management").Value = "0")
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' Every modal window is closed at once, so the click returns and any message is
                ' still collected.
                Using d As New Dialogs(Sub(f) f.Close())
                    main.C1DockingTab1.SelectedIndex = 1
                    main.Btn_Config.PerformClick()
                    ' The refusal is the only message, so no wizard or other dialog was reached.
                    Assert.Equal({"権限が足りません。"}, d.Messages)
                End Using
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub
End Class
