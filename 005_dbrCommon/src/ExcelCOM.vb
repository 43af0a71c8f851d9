' Writes database object definitions and table data into Excel workbooks through late-bound COM
' automation, with a plugin loaded from OdbcInfo.dll supplying every DataTable. LoadInfos passes
' the stored logon values, the object and a request code to the plugin, then reads the answer back
' from the shared WorkerThreadHost. DescribeTable fills a template sheet with column, index and
' header details. ExportTable saves the data the plugin returns through a C1FlexGrid to a
' temporary file, which AddHeader then labels and borders. Both public methods share m_FirstOut:
' the first successful save creates the target file, and every later one appends a sheet to it.
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports System.IO

Public Class ExcelCOM
    Private m_LogonUser As String
    Private m_LogonPass As String
    Private m_ConfigPass As String
    ''' <summary>
    ''' Excel major version. A value of 12 or more selects OpenXml saving and the larger sheet
    ''' limits in ExportTable; anything else, including the default 0, selects the older format and
    ''' limits.
    ''' </summary>
    Private m_ExcelVer As Integer
    ''' <summary>
    ''' Receives each plugin result. LoadInfos returns whatever DataTable this host holds straight
    ''' after m_po.Run.
    ''' </summary>
    Private m_colHo As WorkerThreadHost = Nothing
    Private m_po As plugin.IPlugin = Nothing

    ''' <summary>
    ''' True until the first successful save by either public method. It is kept per instance, not
    ''' per file name, so after that every call opens the given FileName and appends to it, which
    ''' needs that file to exist already.
    ''' </summary>
    Dim m_FirstOut As Boolean = True

    ''' <summary>
    ''' The ExcelVersion default of 0 falls into the pre-12 branches of ExportTable.
    ''' </summary>
    Sub New(ByVal p_LoginUser As String, ByVal p_LoginPass As String, ByVal p_ConfigPass As String, Optional ByVal ExcelVersion As Integer = 0)
        m_LogonUser = p_LoginUser
        m_LogonPass = p_LoginPass
        m_ConfigPass = p_ConfigPass
        m_ExcelVer = ExcelVersion

        ' 内部変数初期化
        m_colHo = New WorkerThreadHost
        ' The plugin is handed m_colHo here, and LoadInfos later reads results from that same
        ' host.
        m_po = LoadPlugin("OdbcInfo.dll", m_colHo)
    End Sub

    ''' <summary>
    ''' Returns an empty string on success or a Japanese message on failure. All three definition
    ''' tables are fetched before Excel starts, so a missing definition never launches Excel.
    ''' DoEvents after each fetch and each row lets the window process messages during the long COM
    ''' work.
    ''' </summary>
    Function DescribeTable(ByVal FileName As String, ByVal objinf As ObjectInfo) As String
        Dim dtDesc As DataTable
        'テーブルの列定義情報取得
        dtDesc = LoadInfos(9, objinf)
        System.Windows.Forms.Application.DoEvents()
        If dtDesc Is Nothing Then Return "定義情報が取得できませんでした"

        'テーブルの索引定義情報取得
        Dim dtDescInd As DataTable
        dtDescInd = LoadInfos(10, objinf)
        System.Windows.Forms.Application.DoEvents()
        If dtDescInd Is Nothing Then Return "定義情報が取得できませんでした"

        'テーブルの参照変数定義情報取得
        Dim dtTable As DataTable
        dtTable = LoadInfos(11, objinf)
        System.Windows.Forms.Application.DoEvents()
        If dtTable Is Nothing Then Return "定義情報が取得できませんでした"
        ' Only row 0 of this table is read below, so an empty result is rejected here.
        If dtTable.Rows.Count = 0 Then Return "定義情報が取得できませんでした"

        'エクセル展開ブック作成
        Dim MOut As Boolean = False
        Dim xlApp , xlBooks, xlBook, xlWorkSheets, xlWorkSheet As Object
        xlApp = Nothing
        xlBooks = Nothing
        xlBook = Nothing
        xlWorkSheets = Nothing
        xlWorkSheet = Nothing
        Dim RangeData As Object = Nothing
        Dim xlCell As Object

        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            xlApp = Nothing
            Return "Excel が起動できませんでした"
        End Try

        Try
            xlApp.DisplayAlerts = False

            xlBooks = xlApp.Workbooks
            ' The sheet comes from templete.xls in the plugin path, which supplies the layout;
            ' every cell position below assumes it.
            xlBook = xlBooks.Add(cPluginPath() & "templete.xls")
            xlWorkSheets = xlBook.Sheets
            xlWorkSheet = xlWorkSheets.Item(1)
            ' シート名変更
            If objinf.Name.Trim = "" Then
                xlWorkSheet.Name = SheetNameSafe(objinf.Object)
            Else
                xlWorkSheet.Name = SheetNameSafe(objinf.Name)
            End If

            ' データ領域範囲設定
            RangeData = xlWorkSheet.Cells
            ' Column definitions start at row 8, one row each in columns 1 to 9; with 5 columns
            ' they fill rows 8 to 12. Each cell reference is passed to RCO right after its value
            ' is set.
            For i1 As Integer = 0 To dtDesc.Rows.Count - 1 Step 1

                System.Windows.Forms.Application.DoEvents()

                '1.No
                xlCell = RangeData(8 + i1, 1)
                With xlCell
                    .Value = i1 + 1
                End With
                RCO(xlCell)
                '2.項目
                xlCell = RangeData(8 + i1, 2)
                With xlCell
                    .Value = dtDesc.Rows(i1).Item("COLUMN_NAME").ToString
                End With
                RCO(xlCell)
                '3.型
                xlCell = RangeData(8 + i1, 3)
                With xlCell
                    .Value = dtDesc.Rows(i1).Item("DATA_TYPE").ToString
                End With
                RCO(xlCell)
                '4.長さ
                xlCell = RangeData(8 + i1, 4)
                With xlCell
                    .Value = dtDesc.Rows(i1).Item("DATA_LEN1").ToString
                End With
                RCO(xlCell)
                '5.小数点以下桁数
                xlCell = RangeData(8 + i1, 5)
                With xlCell
                    .Value = dtDesc.Rows(i1).Item("DATA_LEN2").ToString
                End With
                RCO(xlCell)
                '6.NULL許可
                Dim NULLABLE As String = dtDesc.Rows(i1).Item("NULLABLE").ToString
                xlCell = RangeData(8 + i1, 6)
                With xlCell
                    ' ○ marks a NOT NULL column: "N", or "NO" as PostgreSQL's IS_NULLABLE gives it.
                    .Value = IIf(NULLABLE = "N" OrElse NULLABLE = "NO", "○", "")
                End With
                RCO(xlCell)
                '7.主キー
                xlCell = RangeData(8 + i1, 7)
                With xlCell
                    .Value = dtDesc.Rows(i1).Item("PK_INDEX").ToString
                End With
                RCO(xlCell)
                '8.初期値
                xlCell = RangeData(8 + i1, 8)
                With xlCell
                    ' Defaults that begin with an apostrophe get a second one from addq, so Excel
                    ' keeps the first one visible.
                    .Value = addq(dtDesc.Rows(i1).Item("DATA_DEFAULT").ToString)
                End With
                RCO(xlCell)
                '9.備考
                xlCell = RangeData(8 + i1, 9)
                With xlCell
                    .Value = dtDesc.Rows(i1).Item("COMMENTS").ToString
                End With
                RCO(xlCell)
            Next
            ' The header cells take only the first row of dtTable, plus the object name, the logon
            ' name read from the user file and the current time.
            xlCell = RangeData(3, 2)
            With xlCell
                .Value = dtTable.Rows(0).Item("DB_NAME").ToString
            End With
            RCO(xlCell)
            xlCell = RangeData(3, 3)
            With xlCell
                .Value = dtTable.Rows(0).Item("SCHEMA").ToString
            End With
            RCO(xlCell)
            xlCell = RangeData(2, 11)
            With xlCell
                .Value = dtTable.Rows(0).Item("CREATED").ToString
            End With
            RCO(xlCell)
            xlCell = RangeData(3, 11)
            With xlCell
                .Value = dtTable.Rows(0).Item("LAST_DDL_TIME").ToString
            End With
            RCO(xlCell)
            xlCell = RangeData(5, 2)
            With xlCell
                .Value = objinf.Object
            End With
            RCO(xlCell)
            xlCell = RangeData(5, 3)
            With xlCell
                .Value = dtTable.Rows(0).Item("COMMENTS").ToString
            End With
            RCO(xlCell)
            xlCell = RangeData(4, 9)
            With xlCell
                .Value = dtTable.Rows(0).Item("TYPE").ToString
            End With
            RCO(xlCell)
            xlCell = RangeData(4, 11)
            With xlCell
                .Value = DecodeUsrFile(GetUserFileName(m_LogonUser), m_LogonPass).Element("user").Element("login").Element("name").Value
            End With
            RCO(xlCell)
            xlCell = RangeData(5, 11)
            With xlCell
                .Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            End With

            RCO(xlCell)

            '-------------------------------
            '   Index section
            Dim indexRow As Integer = dtDesc.Rows.Count + 9
            Dim indexName As String = ""
            Dim indexColumns As String = ""
            Dim separator As String = ""
            Dim constraintType As String = ""

            ' Consecutive rows with the same INDEX_NAME form one index, and a group is written
            ' when the name changes, so rows of one index must be adjacent or the index is split
            ' into several entries. Example: PK_A(ID), IX_B(NAME), IX_B(CODE) writes PK_A with ID
            ' at row 14, leaves row 15 blank after the primary key, and writes IX_B with "NAME,
            ' CODE" at row 16.
            For i As Integer = 0 To dtDescInd.Rows.Count - 1 Step 1
                System.Windows.Forms.Application.DoEvents()
                Dim row As DataRow = dtDescInd.Rows(i)
                If indexName <> row.Item("INDEX_NAME").ToString AndAlso indexName <> "" Then
                    '2.項目
                    xlCell = RangeData(indexRow, 2)
                    With xlCell
                        .Value = indexName
                    End With
                    RCO(xlCell)
                    '9.備考
                    xlCell = RangeData(indexRow, 9)
                    With xlCell
                        .Value = indexColumns
                    End With
                    RCO(xlCell)
                    '3.型
                    xlCell = RangeData(indexRow, 3)
                    With xlCell
                        .Value = "索引"
                    End With
                    RCO(xlCell)
                    ' constraintType holds the CONSTRAINT_TYPE of the group's last row. "P" overwrites 索引 with
                    ' 主キー in the same cell and moves one extra row down.
                    If constraintType = "P" Then
                        xlCell = RangeData(indexRow, 3)
                        With xlCell
                            .Value = "主キー"
                        End With
                        RCO(xlCell)
                        indexRow += 1
                    End If
                    indexColumns = ""
                    separator = ""
                    indexRow += 1
                End If

                ' Runs for every row after any flush, so the current row always starts or extends
                ' the pending group.
                indexColumns = indexColumns & separator & row.Item("COLUMN_NAME").ToString
                separator = ", "
                indexName = row.Item("INDEX_NAME").ToString
                constraintType = row.Item("CONSTRAINT_TYPE").ToString

            Next

            ' Writes the last group, which the loop never reaches. When there are no index rows, indexName
            ' stays "" and nothing is written.
            If indexName <> "" Then
                '2.項目
                xlCell = RangeData(indexRow, 2)
                With xlCell
                    .Value = indexName
                End With
                RCO(xlCell)
                '9.備考
                xlCell = RangeData(indexRow, 9)
                With xlCell
                    .Value = indexColumns
                End With
                RCO(xlCell)
                '3.型
                xlCell = RangeData(indexRow, 3)
                With xlCell
                    .Value = "索引"
                End With
                RCO(xlCell)
                If constraintType = "P" Then
                    xlCell = RangeData(indexRow, 3)
                    With xlCell
                        .Value = "主キー"
                    End With
                    RCO(xlCell)
                End If
            End If

            ' The first call saves the filled template as FileName in the template's own file
            ' format and clears m_FirstOut. An exception before this point leaves the flag set.
            If m_FirstOut Then
                '1st data out
                xlBook.SaveAs(FileName, CInt(xlBook.FileFormat))
                m_FirstOut = False
            Else
                '2st or later

                Dim xlSBook As Object = xlBooks.Add(FileName)
                ' On later calls the existing FileName is opened as a new workbook, every template
                ' sheet is copied after its last sheet, and the result is saved over FileName.
                ' DisplayAlerts was turned off above, so the overwrite needs no answer.
                xlBook.Sheets.Copy(After:=xlSBook.Sheets(xlSBook.Sheets.Count))

                xlSBook.SaveAs(FileName, CInt(xlSBook.FileFormat))
                xlSBook.Close()
                RCO(xlSBook)

            End If

            MOut = True
        Catch ex As Exception
            ' Errors are logged and reported as a message; Finally still closes the books, quits
            ' Excel and passes each COM reference to RCO.
            WriteTraceLogE(ex)
            Return "Excel の実行中にエラーが発生しました"
        Finally
            ' Each close and quit sits in its own Try, so a failure there is only logged and the
            ' remaining references are still passed to RCO.
            If Not (xlBooks Is Nothing) Then
                Try
                    xlBooks.Close()
                Catch ex As Exception
                    WriteTraceLogE(ex)
                End Try
            End If
            If Not (xlApp Is Nothing) Then
                Try
                    xlApp.Quit()
                Catch ex As Exception
                    WriteTraceLogE(ex)
                End Try
            End If
            RCO(RangeData)
            RCO(xlWorkSheet)
            RCO(xlWorkSheets)
            RCO(xlBook)
            RCO(xlBooks)
            RCO(xlApp)
        End Try
        Return ""

    End Function


    ''' <summary>
    ''' Builds the plugin's parameter list in a fixed order: logon user, password, config password,
    ''' object type as an offset from ObjectType.Table (so a table gives 0), object name, the
    ''' request code nType, and 0. The result is read from m_colHo rather than returned by Run, and
    ''' callers treat Nothing as failure.
    ''' </summary>
    Private Function LoadInfos(ByVal nType As Integer, ByVal objinf As ObjectInfo) As DataTable

        Dim pv As New ArrayList
        pv.Add(m_LogonUser)
        pv.Add(m_LogonPass)
        pv.Add(m_ConfigPass)
        pv.Add(objinf.Type - ObjectInfo.ObjectType.Table)
        pv.Add(objinf.Object)
        pv.Add(nType)
        pv.Add(0)

        m_po.Run(pv)
        Return m_colHo.DataTable
    End Function



    ''' <summary>
    ''' Replaces each character Excel refuses in sheet names, in half-width and full-width forms,
    ''' with an underscore, then cuts the name to Excel's 31-character limit. Example: a[]b becomes
    ''' a__b and then a_b. The single Replace pass turns three underscores into two.
    ''' </summary>
    Private Function SheetNameSafe(ByVal s As String) As String
        ' 注意文字を変換する
        Dim c As String = ":\/?*[]：／￥？＊［］"
        For i = 0 To Len(c) - 1 Step 1
            s = s.Replace(c.Substring(i, 1), "_")
        Next
        s = s.Replace("__", "_") '加工微小対策
        If (s.Length > 31) Then s = s.Substring(0, 31) 'Excel制約対策
        Return s
    End Function
    
    ''' <summary>
    ''' Excel takes a leading apostrophe as a text marker and hides it, so a value starting with '
    ''' gets a second one: 'ABC' is written as ''ABC' and shown as 'ABC'. Empty strings and
    ''' non-string values come back unchanged.
    ''' </summary>
    Private Function addq(ByVal o As Object) As Object
        If TypeOf (o) Is String Then
            Dim s As String = DirectCast(o, String)
            If s = "" Then Return ""
            If s.Substring(0, 1) = "'" Then Return "'" & s
            Return s
        Else
            Return o
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string on success or a Japanese message. The row estimate and the column
    ''' count are checked against the sheet limits of the configured Excel version before any row
    ''' data is fetched.
    ''' </summary>
    Function ExportTable(ByVal FileName As String, ByVal objinf As ObjectInfo) As String

        Dim dt As DataTable
        Dim errstr As String = ""

        'テーブルの一般情報取得(行数目安)
        Dim dtTable As DataTable
        dtTable = LoadInfos(1, objinf)
        '列定義情報の取得
        Dim dtDesc As DataTable
        dtDesc = LoadInfos(9, objinf)

        'データソース取得
        '1.オブジェクト指定
        Dim saveFlags As FileFlags
        ' The flag depends on the constructor's ExcelVersion alone.
        If m_ExcelVer >= 12 Then
            '2007 以降
            saveFlags = FileFlags.OpenXml
        Else
            '2003 以前
            saveFlags = FileFlags.None
        End If

        ' Both definition tables must be present, and the general one must have exactly one row;
        ' otherwise the method returns before creating anything.
        If dtTable IsNot Nothing AndAlso dtTable.Rows.Count = 1 AndAlso dtDesc IsNot Nothing AndAlso dtDesc.Rows.Count > 0 Then
            Dim rowEstimate As Integer = CInt(dtTable.Rows(0).Item("COUNT").ToString)
            Dim columnCount As Integer = dtDesc.Rows.Count
            ' The COUNT estimate and the number of column definitions are compared with fixed
            ' limits. With version 11 or the default 0, 65536 rows or 256 columns are rejected;
            ' with 12 or above, 1048576 rows or 16384 columns are rejected.
            If m_ExcelVer <= 11 Then
                '2003 以前
                ' 列の制約事項(256列)
                If rowEstimate >= 65536 OrElse columnCount >= 256 Then
                    Return "行または列が多すぎます"
                End If
            ElseIf m_ExcelVer >= 12 Then
                '2007 以降
                ' 列の制約事項(16384列)
                If rowEstimate >= 1048576 OrElse columnCount >= 16384 Then
                    Return "行または列が多すぎます"
                End If
            End If

            dt = LoadInfos(0, objinf)

            ' The grid is placed on a form that is never shown. The form and the grid are disposed
            ' at the end.
            Dim f As System.Windows.Forms.Form = New System.Windows.Forms.Form
            Dim c1fg As C1FlexGrid = New C1FlexGrid

            f.Controls.Add(c1fg)

            c1fg.DataSource = dt


            '1st out
            Dim tmpFileName As String = Path.GetTempFileName
            ' SaveExcel writes the bound table, then AddHeader rewrites this same temporary file
            ' in place. The file that is copied or appended below therefore already carries the
            ' header row, the borders and the sheet name.
            c1fg.SaveExcel(tmpFileName, saveFlags)

            ' A table whose headers could not be added is not written.
            If Not AddHeader(tmpFileName, dtDesc, objinf) Then
                errstr = "Excel の実行中にエラーが発生しました"
            ElseIf m_FirstOut Then
                '1st data out
                File.Copy(tmpFileName, FileName, True)

                ' File.Copy overwrites any existing FileName, and m_FirstOut is cleared only after
                ' the copy succeeds.
                m_FirstOut = False
            Else
                '2st or later

                Dim xlApp, xlBooks, xlSBook, xlInSBook, xlInWorkSheets, xlInWorkSheet, xlWorkSheets, xlWorkSheet, xlRange As Object

                xlApp = Nothing
                xlBooks = Nothing
                xlSBook = Nothing
                xlInSBook = Nothing
                xlWorkSheets = Nothing
                xlInWorkSheets = Nothing
                xlWorkSheet = Nothing
                xlRange = Nothing
                xlInWorkSheet = Nothing

                Try
                    xlApp = CreateObject("Excel.Application")
                Catch ex As Exception
                    If Not (xlApp Is Nothing) Then
                        xlApp.Quit()
                        RCO(xlApp)
                    End If

                    Return "Excel が起動できません"
                End Try

                Try
                    xlBooks = xlApp.Workbooks

                    ' Both files are opened through Workbooks.Add, so each one becomes a new
                    ' unsaved workbook. The temporary sheet is copied after the target's last
                    ' sheet, and the result is saved over FileName.
                    xlInSBook = xlBooks.Add(tmpFileName)

                    xlSBook = xlBooks.Add(FileName)

                    xlWorkSheets = xlSBook.Worksheets

                    xlInWorkSheets = xlInSBook.Worksheets

                    xlInWorkSheet = xlInWorkSheets.Item(1)

                    Dim Cnt As Integer = xlWorkSheets.Count

                    xlWorkSheet = xlWorkSheets.Item(Cnt)


                    xlInWorkSheet.Copy(After:=xlWorkSheet)

                    ' Alerts are turned off just before SaveAs, so overwriting FileName raises no
                    ' prompt.
                    xlApp.DisplayAlerts = False

                    xlSBook.SaveAs(FileName, CInt(xlSBook.FileFormat))


                Catch ex As Exception
                    errstr = "Excel の実行中にエラーが発生しました"
                Finally
                    ' Both books are closed without saving, because SaveAs has already written the
                    ' appended result.
                    If Not (xlSBook Is Nothing) Then
                        xlSBook.Close(False)
                    End If
                    If Not (xlInSBook Is Nothing) Then
                        xlInSBook.Close(False)
                    End If
                    If Not (xlBooks Is Nothing) Then
                        xlBooks.Close()
                    End If
                    If Not (xlApp Is Nothing) Then
                        xlApp.Quit()
                    End If
                    RCO(xlRange)
                    RCO(xlWorkSheet)
                    RCO(xlInWorkSheet)
                    RCO(xlWorkSheets)
                    RCO(xlInWorkSheets)
                    RCO(xlSBook)
                    RCO(xlBooks)
                    RCO(xlInSBook)
                    RCO(xlApp)
                End Try
            End If
            ' The temporary file, the grid and the form are cleaned up after whichever branch
            ' above ran, including the AddHeader failure.
            File.Delete(tmpFileName)
            If dt IsNot Nothing Then dt.Dispose()
            c1fg.Dispose()
            f.Dispose()

            dt = Nothing
            c1fg = Nothing
            f = Nothing

        Else
            Return "エラーが発生しました"
        End If

        Return errstr

    End Function

    ''' <summary>
    ''' Reopens the grid's temporary file, renames its sheet the same way DescribeTable does, and
    ''' inserts a row above the data that it fills with each column's COMMENTS. It then borders and
    ''' auto-fits the block around A1 and saves over the same file. Returns False when Excel cannot
    ''' start or a step in the main Try fails, and that error is logged.
    ''' </summary>
    Private Function AddHeader(ByVal fn As String, ByVal Cols As DataTable, ByVal objinf As ObjectInfo) As Boolean
        '   0:fn        対象ファイル名
        '   1:Cols      列定義
        '   2:objinf    オブジェクト定義

        'エクセル展開ブック作成
        Dim xlApp, xlBooks, xlBook, xlWorkSheets, xlSheet, xlWorkSheet, xlRange, xlRow, xlRegion, xlBorders, xlBorder, xlCols As Object
        Dim xlCell As Object
        xlApp = Nothing
        xlBooks = Nothing
        xlBook = Nothing
        xlWorkSheets = Nothing
        xlSheet = Nothing
        xlWorkSheet = Nothing
        xlRange = Nothing
        xlCell = Nothing
        xlRow = Nothing
        xlRegion = Nothing
        xlBorders = Nothing
        xlBorder = Nothing
        xlCols = Nothing

        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            If Not (xlApp Is Nothing) Then
                xlApp.Quit()
                RCO(xlApp)
            End If

            Return False
        End Try

        xlApp.Visible = False
        xlApp.DisplayAlerts = False

        xlBooks = xlApp.Workbooks
        xlBook = xlBooks.Add(fn)
        xlWorkSheets = xlBook.Sheets
        xlWorkSheet = xlWorkSheets.Item(1)
        ' シート名変更
        If objinf.Name.Trim = "" Then
            xlWorkSheet.Name = SheetNameSafe(objinf.Object)
        Else
            xlWorkSheet.Name = SheetNameSafe(objinf.Name)
        End If

        Try

            ' Excel内部で文字コード変換が実行される事を防ぐ
            xlRange = xlWorkSheet.Cells
            xlCell = xlRange(1, 1)
            xlRow = xlCell.EntireRow

            xlRow.Insert()

            RCO(xlRow)
            RCO(xlCell)

            '23.02.13 項目名を先頭行に追加する 
            For i As Integer = 0 To Cols.Rows.Count - 1 Step 1
                xlCell = xlRange(1, i + 1)
                With xlCell
                    .Value = Cols.Rows.Item(i).Item("COMMENTS").ToString
                End With
                RCO(xlCell)
            Next
            RCO(xlRange)

            '   罫線設定を行う 
            xlRange = xlWorkSheet.Cells
            xlCell = xlRange(1, 1)
            ' CurrentRegion is the contiguous block around A1, covering the new header row and the
            ' data beneath it.
            xlRegion = xlCell.CurrentRegion
            xlRegion.Select()
            RCO(xlCell)
            xlBorders = xlRegion.Borders
            'Excel罫線
            For i As Integer = 7 To 12 Step 1 ' 2010,2012,Mac時対策
                Try
                    xlBorder = xlBorders(i)
                    xlBorder.LineStyle = 1
                    xlBorder.ColorIndex = -4105
                    xlBorder.Weight = 2
                Catch ex As Exception
                    '無視
                Finally
                    RCO(xlBorder)
                End Try
            Next
            RCO(xlBorders)
            xlCols = xlRegion.Columns
            xlCols.AutoFit()
            RCO(xlCols)
            xlCell = xlRange(1, 1)
            xlCell.Select()
            RCO(xlCell)

            ' SaveAs writes back to fn, the same temporary file that ExportTable copies or appends
            ' next.
            xlBook.SaveAs(fn, CInt(xlBook.FileFormat))

        Catch ex As Exception
            WriteTraceLogE(ex)
            Return False
        Finally
            If Not (xlBook Is Nothing) Then
                xlBook.Close()
            End If
            If Not (xlApp Is Nothing) Then
                xlApp.Quit()
            End If
            RCO(xlRow)
            RCO(xlCell)
            RCO(xlRange)
            RCO(xlCols)
            RCO(xlBorders)
            RCO(xlBorder)
            RCO(xlRegion)
            RCO(xlWorkSheet)
            RCO(xlSheet)
            RCO(xlWorkSheets)
            RCO(xlBook)
            RCO(xlBooks)
            RCO(xlApp)
        End Try
        Return True
    End Function

End Class
