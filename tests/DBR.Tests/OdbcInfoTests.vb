Imports dbr_Common

''' <summary>
''' OdbcInfo as the windows call it, on the sample database of each server: PostgreSQL (rdbms 4)
''' and MariaDB (rdbms 3, the MySQL path).
''' </summary>
Public Class OdbcInfoTests

    ''' <summary>
    ''' Returns the sample setup for one server: "mysql" switches it to MariaDB, any other value
    ''' keeps the default setup, which the tests below use for PostgreSQL. Callers dispose it with
    ''' Using.
    ''' </summary>
    Private Shared Function Conf(ByVal rdbms As String) As SampleConf
        Dim c As New SampleConf()
        If rdbms = "mysql" Then c.UseMariaDb()
        Return c
    End Function

    ''' <summary>
    ''' Runs a function code synchronously; returns the result code, and the rows or the failure.
    ''' </summary>
    Private Shared Function Run(ByVal code As Integer, ByVal type As Integer, ByVal name As String, ByRef rows As DataTable, Optional ByRef failure As Exception = Nothing) As Integer
        ' The parameter list is read by position: account, password, config password, object type,
        ' object name, function code, and a last flag that is 0 here and 1 in the asynchronous
        ' test. The rows are taken from the host after Run returns, so they belong to this call
        ' only.
        Dim host As New WorkerThreadHost
        Dim p As plugin.IPlugin = CommonModules.LoadPlugin("OdbcInfo.dll", host)
        Dim para As New ArrayList From {SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword, type, name, code, 0}
        Dim result As Integer = p.Run(para)
        rows = host.DataTable
        ' A failed call is expected to leave its exception in the first element of the list; on
        ' success that element is still the account, so TryCast yields Nothing.
        failure = TryCast(para(0), Exception)
        Return result
    End Function

    ''' <summary>
    ''' Values of one column in row order, as strings; a DBNull cell becomes "", which is what the
    ''' PK_INDEX check relies on for columns outside the key.
    ''' </summary>
    Private Shared Function Column(ByVal rows As DataTable, ByVal name As String) As String()
        Return rows.Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Code 0 reads a table (type 2), a view (type 3) or a script file (type 5), and code 20 runs
    ''' the SQL given as the name. Code 0 returns 500 of bigdata's rows while its count is 600,
    ''' which is the limit the test name refers to.
    ''' </summary>
    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub RowsOfTableViewAndScriptWithinTheFreeEditionsLimit(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim rows As DataTable = Nothing
            Assert.Equal(0, Run(0, 2, "employee", rows))
            Assert.Equal({"山田 太郎", "佐藤 花子", "鈴木 一郎", "高橋 美咲", "田中 健太"}, Column(rows, "emp_name"))
            Assert.Equal("総務課長", rows.Rows(0)("note"))
            Assert.Equal(0, Run(0, 3, "v_employee", rows))
            Assert.Contains("総務部", Column(rows, "dept_name"))

            ' The script is written into the sample's script folder and is then passed by file
            ' name alone.
            File.WriteAllText(c.Dir & "script/dev.sql", "select emp_name from employee where dept_id = 30")
            Assert.Equal(0, Run(0, 5, "dev.sql", rows))
            ' The SQL has no ORDER BY, so the names are sorted before they are compared.
            Assert.Equal({"鈴木 一郎", "高橋 美咲"}, Column(rows, "emp_name").OrderBy(Function(n) n).ToArray())

            Assert.Equal(0, Run(0, 2, "bigdata", rows))
            Assert.Equal(500, rows.Rows.Count)
            Assert.Equal(0, Run(20, 0, "select count(*) as n from bigdata", rows))
            Assert.Equal("600", rows.Rows(0)(0).ToString())
        End Using
    End Sub

    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub OneObjectTheObjectListAndObjectInfo(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim rows As DataTable = Nothing
            Assert.Equal(0, Run(1, 2, "employee", rows))
            Assert.Equal("employee", rows.Rows(0)("OBJECT_NAME"))
            Assert.Equal("5", rows.Rows(0)("COUNT").ToString())

            ' ToDictionary throws on a repeated name, so this line also checks that each object is
            ' listed once.
            Assert.Equal(0, Run(2, 0, "", rows))
            Dim list As Dictionary(Of String, DataRow) = rows.Rows.Cast(Of DataRow).ToDictionary(Function(r) r("OBJECT_NAME").ToString())
            Assert.Equal({"bigdata", "department", "employee", "v_employee"}, list.Keys.OrderBy(Function(k) k).ToArray())
            Assert.Equal("TABLE", list("employee")("OBJECT_TYPE"))
            Assert.Equal("VIEW", list("v_employee")("OBJECT_TYPE"))
            Assert.Equal("社員マスタ", list("employee")("COMMENT"))

            Assert.Equal(0, Run(11, 2, "employee", rows))
            Assert.Equal("dbrsample", rows.Rows(0)("DB_NAME"))
            Assert.Equal("社員マスタ", rows.Rows(0)("COMMENTS"))
            Assert.Equal("TABLE", rows.Rows(0)("TYPE"))
        End Using
    End Sub

    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub ColumnsWithCommentsAndKeysAndTheIndexes(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim rows As DataTable = Nothing
            ' Columns come in table order. Row 1 (emp_name) has length 50, and row 5 (salary) has
            ' precision 10 and scale 0. Only MariaDB reports 4294967295 as the length of row 6
            ' (note).
            Assert.Equal(0, Run(9, 2, "employee", rows))
            Assert.Equal({"emp_id", "emp_name", "emp_kana", "dept_id", "hire_date", "salary", "note"}, Column(rows, "COLUMN_NAME"))
            Assert.Equal({"社員番号", "氏名", "フリガナ", "部署ID", "入社日", "月給（円）", "備考"}, Column(rows, "COMMENTS"))
            Assert.Equal({"1", "", "", "", "", "", ""}, Column(rows, "PK_INDEX"))
            Assert.Equal("50", rows.Rows(1)("DATA_LEN1").ToString())
            Assert.Equal({"10", "0"}, {rows.Rows(5)("DATA_LEN1").ToString(), rows.Rows(5)("DATA_LEN2").ToString()})
            If rdbms = "mysql" Then Assert.Equal("4294967295", rows.Rows(6)("DATA_LEN1").ToString())

            ' The first row is the primary key. The next two rows are index columns with an empty
            ' constraint type. COLUMN_POSITION counts within each index, so ix_employee_dept gives
            ' dept_id 1 and emp_kana 2.
            Assert.Equal(0, Run(10, 2, "employee", rows))
            Assert.Equal({"P", "", ""}, Column(rows, "CONSTRAINT_TYPE"))
            Assert.Equal({"emp_id", "dept_id", "emp_kana"}, Column(rows, "COLUMN_NAME"))
            Assert.Equal({"1", "1", "2"}, Column(rows, "COLUMN_POSITION"))
            Assert.Equal("ix_employee_dept", rows.Rows(2)("INDEX_NAME"))
        End Using
    End Sub

    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub SessionsAndServerInformation(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim rows As DataTable = Nothing
            Dim failure As Exception = Nothing
            If rdbms = "mysql" Then
                Assert.Equal(0, Run(8, 0, "", rows))
                ' Captions are the headings shown to the user, while the columns are read by name,
                ' for example USER.
                Assert.Equal({"状態", "ユーザー", "ホスト", "接続時間", "実行コマンド"}, rows.Columns.Cast(Of DataColumn).Select(Function(col) col.Caption).ToArray())
                Assert.Contains("dbr", Column(rows, "USER"))
                Assert.Equal(0, Run(3, 0, "", rows))
                Assert.Contains("version", Column(rows, "Variable_name"))
                Assert.Equal(0, Run(5, 0, "", rows))
                Assert.StartsWith("dbr@", rows.Rows(0)(1).ToString())
            Else
                ' PostgreSQL 15 has no current_query column: the given SQL fails there.
                Assert.Equal(-1, Run(8, 0, "", rows, failure))
                ' The ODBC error arrives wrapped, so its text is read from InnerException.
                Assert.Contains("current_query", failure.InnerException.Message)
                Assert.Equal(0, Run(3, 0, "", rows))
                Assert.StartsWith("PostgreSQL", rows.Rows(0)("RDBMS").ToString())
                ' Code 5 fails on PostgreSQL as well; only the result code is checked here.
                Assert.Equal(-1, Run(5, 0, "", rows))
            End If
        End Using
    End Sub

    <Theory, InlineData("postgresql"), InlineData("mysql")>
    Public Sub AsynchronousRunNotifiesNothingOnSuccessAndTheExceptionOnFailure(ByVal rdbms As String)
        Using c As SampleConf = Conf(rdbms)
            Dim host As New WorkerThreadHost
            Dim p As plugin.IPlugin = CommonModules.LoadPlugin("OdbcInfo.dll", host)
            Dim notified As Boolean, result As ArrayList = Nothing
            Dim handler As plugin.IPlugin.NotifyEventHandler = Sub(ByRef para As ArrayList)
                                                                  result = para
                                                                  notified = True
                                                              End Sub
            AddHandler p.Notify, handler

            ' With the last flag set to 1, Run returns 0 at once and the outcome arrives through
            ' Notify. On success the handler receives Nothing and the rows are still left in the
            ' host.
            Assert.Equal(0, p.Run(New ArrayList From {SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword, 2, "department", 0, 1}))
            Assert.True(Ui.WaitFor(Function() notified))
            Assert.Null(result)
            Assert.Equal(4, host.DataTable.Rows.Count)

            ' The flag is reset so that the wait below sees the second call's notification and not
            ' the first one.
            notified = False
            p.Run(New ArrayList From {SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword, 2, "no_such_table", 0, 1})
            Assert.True(Ui.WaitFor(Function() notified))
            ' On failure the notified list holds exactly one element, the exception.
            Assert.IsAssignableFrom(Of Exception)(result.Cast(Of Object).Single())
        End Using
    End Sub

    <Theory, InlineData("postgresql", "PWD=dbr", "PWD=wrong"), InlineData("mysql", "PWD=dbr", "PWD=wrong"), InlineData("postgresql", "PORT=5432", "PORT=1")>
    Public Sub ConnectionThatFailsComesBackAsTheFailure(ByVal rdbms As String, ByVal good As String, ByVal bad As String)
        Using c As SampleConf = Conf(rdbms)
            ' The config file is decoded, one part of the connection string is replaced, and the
            ' file is re-encoded, so the next connection is opened with a wrong password or port.
            Dim cnf As XDocument = CommonModules.DecodeUsrFile(CommonModules.cConfigFileName(), SampleConf.ConfigPassword)
            Dim cs As XElement = cnf.Element("config").Element(rdbms).Element("connectionstring")
            cs.Value = cs.Value.Replace(good, bad)
            CommonModules.EncodeUsrFile(cnf, CommonModules.cConfigFileName(), SampleConf.ConfigPassword)

            Dim failure As Exception = Nothing
            Assert.Equal(-1, Run(0, 2, "employee", Nothing, failure))
            ' Unlike the session error above, a failed connection comes back as the OdbcException
            ' itself, not wrapped.
            Assert.IsType(Of Odbc.OdbcException)(failure)
        End Using
    End Sub
End Class
