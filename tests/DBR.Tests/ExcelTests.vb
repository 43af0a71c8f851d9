Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports dbr_Common

''' <summary>
''' Excel output through the Excel stand-in: DataView's export and table definition, and the Report
''' plug-in. All of it sits behind edition checks, so the tests start behind them.
''' </summary>
Public Class ExcelTests

    Private Shared ReadOnly ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"

    Private Shared Function OpenFromHome(ByVal main As DBR.frmDBR, ByVal folder As Integer(), ByVal name As String) As DataView.frmDataView
        Return DirectCast(GetType(DataViewTests).GetMethod("OpenFromHome", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {main, folder, name}), DataView.frmDataView)
    End Function

    ''' <summary>
    ''' Runs what a button runs behind its edition check (a Private Sub of the form without arguments).
    ''' </summary>
    Private Shared Sub Behind(ByVal form As Form, ByVal method As String)
        form.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
    End Sub

    ''' <summary>
    ''' Answers a save dialog as a user does, typing the file's full path (made from the dialog,
    ''' which proposes a name) and clicking its button. Returns False for a form that is no save
    ''' dialog.
    ''' </summary>
    Private Shared Function SaveAs(ByVal f As Form, ByVal file As Func(Of FileDialog, String)) As Boolean
        Dim owner As FieldInfo = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic).GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        If Not owner.DeclaringType.IsInstanceOfType(f) Then Return False
        Dim dialog As FileDialog = DirectCast(owner.GetValue(f), FileDialog)
        Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        DirectCast(field("fileNameComboBox"), ComboBox).Text = file(dialog)
        DirectCast(field("openSaveButton"), Button).PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' A workbook written as SpreadsheetML, read back: each sheet's cells by (row, column), and the
    ''' border positions of each style.
    ''' </summary>
    Private NotInheritable Class Book
        Public ReadOnly Sheets As New Dictionary(Of String, Dictionary(Of (Integer, Integer), XElement))
        Private ReadOnly m_Borders As New Dictionary(Of String, String())

        Public Sub New(ByVal file As String)
            Dim doc As XDocument = XDocument.Load(file)
            For Each style As XElement In doc.Root.Elements(ss + "Styles").Elements(ss + "Style")
                m_Borders(CStr(style.Attribute(ss + "ID"))) = style.Elements(ss + "Borders").Elements(ss + "Border").Select(Function(b) CStr(b.Attribute(ss + "Position"))).OrderBy(Function(p) p).ToArray()
            Next
            For Each ws As XElement In doc.Root.Elements(ss + "Worksheet")
                Dim cells As New Dictionary(Of (Integer, Integer), XElement)
                Dim r As Integer = 0
                For Each row As XElement In ws.Element(ss + "Table").Elements(ss + "Row")
                    r = If(CType(row.Attribute(ss + "Index"), Integer?), r + 1)
                    Dim c As Integer = 0
                    For Each cell As XElement In row.Elements(ss + "Cell")
                        c = If(CType(cell.Attribute(ss + "Index"), Integer?), c + 1)
                        cells((r, c)) = cell
                    Next
                Next
                Sheets(CStr(ws.Attribute(ss + "Name"))) = cells
            Next
        End Sub

        Public Function Text(ByVal sheet As String, ByVal r As Integer, ByVal c As Integer) As String
            Dim cell As XElement = Nothing
            Return If(Sheets(sheet).TryGetValue((r, c), cell), CStr(cell.Element(ss + "Data")), Nothing)
        End Function

        Public Function Row(ByVal sheet As String, ByVal r As Integer, ByVal columns As Integer) As String()
            Return Enumerable.Range(1, columns).Select(Function(c) Text(sheet, r, c)).ToArray()
        End Function

        Public Function Borders(ByVal sheet As String, ByVal r As Integer, ByVal c As Integer) As String()
            Dim style As String = CStr(Sheets(sheet)((r, c)).Attribute(ss + "StyleID"))
            Return If(style Is Nothing, {}, m_Borders(style))
        End Function
    End Class

    Private Shared Function TempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dbr-excel-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Exports the DataView's rows as the export button does behind its check: the kind of file
    ''' (optCsv, optText, optExcel; sheet adds a sheet to a book) chosen in frmExport, the file in
    ''' the save dialog. Returns the messages shown.
    ''' </summary>
    Private Shared Function Export(ByVal view As DataView.frmDataView, ByVal kind As String, ByVal file As String, Optional ByVal sheet As Boolean = False) As List(Of String)
        Using d As New Dialogs(Sub(f)
                                   Dim x As DataView.frmExport = TryCast(f, DataView.frmExport)
                                   If x Is Nothing Then
                                       SaveAs(f, Function(dialog) file)
                                       Return
                                   End If
                                   DirectCast(x.Controls(kind), RadioButton).Checked = True
                                   x.optSheet.Checked = sheet
                                   x.optBook.Checked = Not sheet
                                   x.btnOK.PerformClick()
                               End Sub)
            Behind(view, "Export")
            Dim worker As ComponentModel.BackgroundWorker = DirectCast(GetType(DataView.frmDataView).GetField("_bgw", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), ComponentModel.BackgroundWorker)
            Ui.WaitFor(Function() d.Messages.Count > 0 AndAlso Not worker.IsBusy)
            Return d.Messages
        End Using
    End Function

    <Fact>
    Public Sub DataViewExportsCsvTextAndExcelBooksAndSheets()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Dim dir As String = TempDir()
            Try
                Dim view As DataView.frmDataView = OpenFromHome(main, {0}, "社員")
                Using d As New Dialogs()
                    view.tsb_Export.PerformClick()
                    Assert.Equal({"このエディションでは使用できません。"}, d.Messages)
                End Using

                ' CSV and text: comma-separated Shift_JIS, the caption line first.
                For Each kind As String() In {({"optCsv", "社員.csv"}), ({"optText", "社員.txt"})}
                    Dim file As String = Path.Combine(dir, kind(1))
                    Assert.Equal({"データ出力処理が完了しました"}, Export(view, kind(0), file))
                    Dim lines As String() = IO.File.ReadAllLines(file, Text.Encoding.GetEncoding("shift_jis"))
                    Assert.Equal("社員番号,氏名,フリガナ,部署ID,入社日,月給（円）,備考", lines(0))
                    Assert.StartsWith("1,山田 太郎,ヤマダ タロウ,10,", lines(1))
                    Assert.EndsWith(",350000,「決算」担当", lines(5))
                Next
                ' A file that can't be written ends the export with its message alone.
                IO.File.WriteAllText(Path.Combine(dir, "file"), "")
                Assert.Equal({"テキストファイルの出力に失敗しました。"}, Export(view, "optCsv", Path.Combine(dir, "file", "社員.csv")))

                ' A new Excel book: the caption row, the rows, borders round the table, fitted columns.
                Dim xls As String = Path.Combine(dir, "社員.xls")
                Assert.Equal({"データ出力処理が完了しました"}, Export(view, "optExcel", xls))
                Dim book As New Book(xls)
                Assert.Equal({"employee"}, book.Sheets.Keys)
                Assert.Equal({"社員番号", "氏名", "フリガナ", "部署ID", "入社日", "月給（円）", "備考"}, book.Row("employee", 1, 7))
                Assert.Equal({"1", "山田 太郎", "ヤマダ タロウ", "10"}, book.Row("employee", 2, 4))
                Assert.Equal("「決算」担当", book.Text("employee", 6, 7))
                Assert.Equal({"Bottom", "Left", "Right", "Top"}, book.Borders("employee", 1, 1))
                Assert.Equal({"Bottom", "Left", "Right", "Top"}, book.Borders("employee", 6, 7))
                Assert.Equal(7, XDocument.Load(xls).Descendants(ss + "Column").Count())

                ' A sheet added to that book.
                Assert.Equal({"データ出力処理が完了しました"}, Export(view, "optExcel", xls, sheet:=True))
                book = New Book(xls)
                Assert.Equal({"employee", "employee (2)"}, book.Sheets.Keys)
                Assert.Equal(book.Row("employee", 6, 7), book.Row("employee (2)", 6, 7))

                ' Excel 2003 (the stand-in's version) saves no .xlsx.
                Assert.Equal({"このバージョンの Excel では保存できない形式です。"}, Export(view, "optExcel", Path.Combine(dir, "社員.xlsx")))
                Assert.False(IO.File.Exists(Path.Combine(dir, "社員.xlsx")))
            Finally
                Ui.Close(main)
                Directory.Delete(dir, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes the table definition as the definition button does behind its check, saving under
    ''' the name the dialog proposes in dir. Returns the messages shown.
    ''' </summary>
    Private Shared Function Describe(ByVal view As DataView.frmDataView, ByVal dir As String) As List(Of String)
        Using d As New Dialogs(Sub(f) SaveAs(f, Function(dialog) Path.Combine(dir, dialog.FileName)))
            Behind(view, "Describe")
            Ui.WaitFor(Function() d.Messages.Count > 0)
            Return d.Messages
        End Using
    End Function

    <Fact>
    Public Sub DataViewWritesATableDefinitionFromTheTemplate()
        Using conf As New SampleConf()
            conf.UseMariaDb()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Dim dir As String = TempDir()
            Try
                Dim view As DataView.frmDataView = OpenFromHome(main, {0}, "社員")
                Assert.Equal({"定義情報出力処理が終了しました。"}, Describe(view, dir))
                Dim book As New Book(Path.Combine(dir, "構造書_employee.xls"))
                Assert.Equal({"社員"}, book.Sheets.Keys)
                Const s As String = "社員"
                ' The template's headings, and the table's details in their cells.
                Assert.Equal("テーブル定義書", book.Text(s, 1, 1))
                Assert.Equal({"No", "項目名", "型", "長さ", "小数", "NOT NULL", "主キー", "初期値", "備考"}, book.Row(s, 7, 9))
                Assert.Equal({"dbrsample", "employee", "社員マスタ", "TABLE"}, {book.Text(s, 3, 2), book.Text(s, 5, 2), book.Text(s, 5, 3), book.Text(s, 4, 9)})
                Assert.Equal(conf.UserFile().Element("user").Element("login").Element("name").Value, book.Text(s, 4, 11))
                Assert.Equal(Date.Today, Date.Parse(book.Text(s, 5, 11)).Date)
                ' One row per column from row 8.
                Assert.Equal({"1", "emp_id", "int", "10", "0", "○", "1", Nothing, "社員番号"}, book.Row(s, 8, 9))
                Assert.Equal({"3", "emp_kana", "varchar", "100", Nothing, Nothing, Nothing, "NULL", "フリガナ"}, book.Row(s, 10, 9))
                Assert.Equal({"7", "note", "longtext", "4294967295"}, book.Row(s, 14, 4))
                ' The indexes after one empty row: the primary key, then the others.
                Assert.Null(book.Text(s, 15, 2))
                Assert.Equal({"PRIMARY", "主キー", "emp_id"}, {book.Text(s, 16, 2), book.Text(s, 16, 3), book.Text(s, 16, 9)})
                Assert.Equal({"ix_employee_dept", "索引", "dept_id, emp_kana"}, {book.Text(s, 18, 2), book.Text(s, 18, 3), book.Text(s, 18, 9)})
                Assert.Empty(book.Sheets(s).Keys.Where(Function(k) k.Item1 > 18))
            Finally
                Ui.Close(main)
                Directory.Delete(dir, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TableDefinitionIsRefusedInTheFreeEditionAndForPostgreSqlViews()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Dim dir As String = TempDir()
            Try
                Dim view As DataView.frmDataView = OpenFromHome(main, {0}, "社員一覧")
                Using d As New Dialogs()
                    view.tsb_Description.PerformClick()
                    Assert.Equal({"このエディションでは使用できません。"}, d.Messages)
                End Using
                Assert.Equal({"PostgreSQL のビューの定義書は出力できません。"}, Describe(view, dir))
                Assert.Empty(Directory.GetFiles(dir))
            Finally
                Ui.Close(main)
                Directory.Delete(dir, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Runs the Report plug-in as the レポート button does behind its checks and hands its window,
    ''' once it lists the objects, to use with the Dialogs that answers what it shows (save dialogs
    ''' get dir and the name they propose); the window is closed afterwards.
    ''' </summary>
    Private Shared Sub RunReport(ByVal main As DBR.frmDBR, ByVal dir As String, ByVal use As Action(Of Report.frmReport, Dialogs))
        Dim failure As ExceptionDispatchInfo = Nothing
        Using d As New Dialogs(Sub(f)
                                   Dim report As Report.frmReport = TryCast(f, Report.frmReport)
                                   If report Is Nothing Then Return
                                   ' The first Dialogs does not tick again inside its own handler.
                                   Using inner As New Dialogs(Sub(save) SaveAs(save, Function(dialog) Path.Combine(dir, dialog.FileName)))
                                       Try
                                           Assert.True(Ui.WaitFor(Function() report.Enabled AndAlso report.ListView1.Items.Count > 0))
                                           use(report, inner)
                                       Catch ex As Exception
                                           failure = ExceptionDispatchInfo.Capture(ex)
                                       End Try
                                   End Using
                                   report.Close()
                               End Sub)
            Assert.Equal(0, CommonModules.CallPlugin(main, "Report", "Run", SampleConf.Account, SampleConf.Password, SampleConf.ConfigPassword))
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    <Fact>
    Public Sub ReportListsTheObjectsAndWritesTheirRowsAndDefinitions()
        Using conf As New SampleConf()
            Dim main As DBR.frmDBR = Ui.LogIn()
            Dim dir As String = TempDir()
            Try
                RunReport(main, dir,
                    Sub(r, d)
                        Dim names = Function() r.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                        ' Each button that lists anew locks the window until OdbcInfo answers.
                        Dim click = Sub(b As ToolStripButton)
                                        b.PerformClick()
                                        Assert.True(Ui.WaitFor(Function() r.Enabled))
                                    End Sub
                        Dim all As String() = {"bigdata", "department", "employee", "v_employee"}
                        Ui.AssertToolbars(r.ToolStripContainer1, r.tsx_Search)
                        Assert.Equal(all, names())
                        Assert.Equal({"v_employee", "クエリ", "", "", "", "社員一覧ビュー（部署名付き）"}, r.ListView1.Items(3).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text))

                        ' The type buttons: only the pressed types, or all when none is pressed.
                        click(r.tsb_Query)
                        Assert.Equal({"v_employee"}, names())
                        click(r.tsb_Table)
                        Assert.Equal(all, names())
                        click(r.tsb_Query)
                        Assert.Equal({"bigdata", "department", "employee"}, names())
                        click(r.tsb_Table)
                        ' The keyword (Enter in its box) keeps what has it in the name or comment.
                        r.tsx_Search.Text = "社員"
                        Ui.Raise(r.tsx_Search.Control, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                        Assert.True(Ui.WaitFor(Function() r.Enabled))
                        Assert.Equal({"employee", "v_employee"}, names())
                        click(r.tsb_Search)
                        Assert.Equal(all, names())
                        ' A column header sorts by it, a second click the other way.
                        Ui.Raise(r.ListView1, "OnColumnClick", New ColumnClickEventArgs(0))
                        Ui.Raise(r.ListView1, "OnColumnClick", New ColumnClickEventArgs(0))
                        Assert.Equal(all.Reverse(), names())
                        Ui.Raise(r.ListView1, "OnColumnClick", New ColumnClickEventArgs(0))

                        r.tsb_SelectAll.PerformClick()
                        Assert.Equal(4, r.ListView1.CheckedItems.Count)
                        r.tsb_DeSelectAll.PerformClick()
                        Assert.Empty(r.ListView1.CheckedItems)
                        r.tsb_Export.PerformClick()
                        Assert.Equal({"対象のオブジェクトがチェックされていません。"}, d.Messages)
                        d.Messages.Clear()

                        ' データ出力: one workbook, a sheet for each ticked object under its comment
                        ' with the column comments as its first row; a PostgreSQL view has no column
                        ' definitions here and is listed as not written.
                        For i As Integer = 1 To 3
                            r.ListView1.Items(i).Checked = True
                        Next
                        r.tsb_Export.PerformClick()
                        Assert.Equal({"以下のオブジェクトは出力されませんでした：" & vbCrLf & vbTab & "v_employee  (エラーが発生しました)"}, d.Messages)
                        d.Messages.Clear()
                        Dim book As New Book(Path.Combine(dir, "データ一覧.xls"))
                        Assert.Equal({"部署マスタ", "社員マスタ"}, book.Sheets.Keys)
                        Assert.Equal({"部署ID", "部署名"}, book.Row("部署マスタ", 1, 2))
                        Assert.Equal({"40", "経理部"}, book.Row("部署マスタ", 5, 2))
                        Assert.Equal({"社員番号", "氏名", "フリガナ", "部署ID", "入社日", "月給（円）", "備考"}, book.Row("社員マスタ", 1, 7))
                        Assert.Equal({"5", "田中 健太"}, book.Row("社員マスタ", 6, 2))
                        Assert.Equal({"Bottom", "Left", "Right", "Top"}, book.Borders("社員マスタ", 6, 7))

                        ' 定義書: one definition sheet for each; PostgreSQL views are listed as not written.
                        r.tsb_Description.PerformClick()
                        Assert.Equal({"以下のオブジェクトは出力されませんでした：" & vbCrLf & "v_employee"}, d.Messages)
                        book = New Book(Path.Combine(dir, "構造書.xls"))
                        Assert.Equal({"部署マスタ", "社員マスタ"}, book.Sheets.Keys)
                        Assert.Equal({"department", "部署マスタ"}, {book.Text("部署マスタ", 5, 2), book.Text("部署マスタ", 5, 3)})
                        Assert.Equal({"1", "dept_id", "int4"}, book.Row("部署マスタ", 8, 3))
                        Assert.Equal({"employee", "社員マスタ"}, {book.Text("社員マスタ", 5, 2), book.Text("社員マスタ", 5, 3)})
                        Assert.Equal({"7", "note", "varchar"}, book.Row("社員マスタ", 14, 3))
                    End Sub)
            Finally
                Ui.Close(main)
                Directory.Delete(dir, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ExcelVersionIsTheStandInsAndZeroWithoutIt()
        Assert.Equal(11, CommonModules.GetExcelVersion())
        Dim standIn As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excel.dll")
        IO.File.Move(standIn, standIn & ".away")
        Try
            Assert.Equal(0, CommonModules.GetExcelVersion())
        Finally
            IO.File.Move(standIn & ".away", standIn)
        End Try
    End Sub

End Class
