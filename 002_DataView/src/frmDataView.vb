' Shows a database object's rows in a grid and hosts plugins, which can reach only this form and
' its DataTable. The constructor stores the logon data, the ObjectInfo and the loaded table. Load
' binds the grid, runs the OdbcInfo plugin to fetch column comments into ColComments, and turns
' those comments into grid captions. The toolbar handlers filter, sort, group or transpose the
' data, and can export it or write a definition file. Exports run on a BackgroundWorker and share
' m_ExcelVer and the ProgressWindow made in Load, so Load must run before any export or definition
' output; grouping and transposing reset fSort.
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Collections
Imports System.IO
Imports dbr_Common.CommonModules
Imports dbr_Common.ObjectInfo
Imports dbr_Common.WorkerThreadHost
Imports plugin
Imports dbr_Common
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel

'''<summary>
'''Description of frmDataView.
'''</summary>
Partial Public Class frmDataView
    Implements IPluginHost

    ''' <summary>
    ''' Source rows passed in by the constructor. The grid binds to it on load and again when
    ''' grouping is undone, grouping reads from it, and transposing copies it.
    ''' </summary>
    Private _DataTable As New DataTable
    Private fr As FilterRow
    Private _Toolstrip As ToolStrip
    Private objInf As ObjectInfo
    ''' <summary>
    ''' After Load, its DataTable holds the plugin's result with COLUMN_NAME and COMMENTS rows, or
    ''' Nothing; both grids take captions from it.
    ''' </summary>
    Private ColComments As New WorkerThreadHost
	''' <summary>
	''' The sort dialog is cached so its choices persist between sorts. Grouping and transposing set
	''' it to Nothing, so the next sort builds a new dialog from whatever columns the grid has then.
	''' </summary>
	Private fSort As frmSort = Nothing			'並び順定義ウインドウ
	Dim m_LogonUser As String
	Dim m_LogonPass As String
    Dim m_ConfigPass As String
	Dim m_pw As ProgressWindow
	''' <summary>
	''' Stays -1 until an Excel export reads the installed version. The worker methods then compare
	''' it to decide whether AddHeader runs.
	''' </summary>
	Dim m_ExcelVer As Integer = -1
	Dim m_po As plugin.IPlugin
	''' <summary>
	''' Host handed to the OdbcInfo plugin; the comment table is read from its DataTable after Run
	''' returns.
	''' </summary>
	Dim m_colho As New WorkerThreadHost

    ''' <summary>
    ''' Of the IPluginHost members, only MainForm and DataTable give a plugin anything. The
    ''' TreeView, ListView, ToolStrip and StatusStrip getters return Nothing and their setters
    ''' discard the value.
    ''' </summary>
    Public Shadows ReadOnly Property MainForm() As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
	End Property
	' プラグイン管理用の TreeView
	Public Property TreeView() As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
		Get
			Return Nothing
		End Get
		Set(ByVal Value As System.Windows.Forms.TreeView)
	End Set
	End Property
	' プラグイン管理用の ListView
	Public Property ListView() As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
		Get
			Return Nothing
		End Get
		Set(ByVal Value As System.Windows.Forms.ListView)
	End Set
	End Property
	' プラグイン管理用の ツールストリップ
	Public Property ToolStrip() As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
		Get
			Return Nothing
		End Get
		Set(ByVal Value As System.Windows.Forms.ToolStrip)
	End Set
	End Property
	' プラグイン管理用のステータスストリップ
	Public Property StatusStrip() As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
		Get
			Return Nothing
		End Get
		Set(ByVal Value As System.Windows.Forms.StatusStrip)
	End Set
	End Property
	' プラグイン管理用の DataTable
	Public Property DataTable() As System.Data.DataTable Implements plugin.IPluginHost.DataTable
		Get
			Return _DataTable
		End Get
		Set(ByVal Value As System.Data.DataTable)
			_DataTable = Value
		End Set
	End Property

	''' <summary>
	''' para must hold user, password, config password and ObjectInfo in that order; each is cast
	''' directly. The title uses the object's Name, or its Object text when Name is empty, and Tag
	''' keeps the ObjectInfo for the caller.
	''' </summary>
	Sub New(ByVal para As ArrayList, ByVal dt As DataTable, ByVal ts As ToolStrip)
		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		m_LogonUser = CType(para(0), String)
		m_LogonPass = CType(para(1), String)
        m_ConfigPass = CType(para(2), String)
		objInf = CType(para(3), ObjectInfo)
		_DataTable = dt
		_Toolstrip = ts
		If objInf.Name = "" Then
			Me.Text = objInf.Object
		Else
			Me.Text = objInf.Name
		End If
		Me.Tag = objInf

	End Sub
	' DbrIni.xml から Font の設定値を読み込んでセットする
	Friend Sub SetIniFont()
		Dim ini As New DbrIni()
		Dim fontname As String = ini.dataview.fontname
		' Math.Round rounds half to even, so a configured size of 10.5 gives 10 points and 11.5
		' gives 12.
		Dim fontsize As Single = Math.Round(ini.dataview.fontsize)
		Dim fontstyle As FontStyle = ini.dataview.fontstyle

		C1FlexGrid1.Font = New Font(fontname, fontsize, fontstyle)
		C1FlexGrid2.Font = New Font(fontname, fontsize, fontstyle)

	End Sub
	'Userとpassをセットする
	Friend Sub SetUserAndPass(ByVal User As String, ByVal Pass As String)
		m_LogonUser = User
		m_LogonPass = Pass
	End Sub
	''' <summary>
	''' The grid is bound before the plugin runs, because SetGridCaption looks up the generated
	''' columns by name. The ProgressWindow is created last, and Export and Describe rely on it.
	''' </summary>
	Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Me.ControlBox = False
		Me.WindowState = FormWindowState.Maximized
		'システムトレイと、タスクバーにアイコンを表示する
		Me.Icon = ApplicationIcon()

		'_DataTableは、重い処理で作られたので、ここでは作らないようにして
		'渡すようにした。
		With C1FlexGrid1
			.AutoGenerateColumns = True		'自動的に列を作成
			.DataSource = _DataTable
		End With
		' The parameter order is user, password, config password, type, object name, sub-object
		' kind and cancel flag. The type is sent as an offset from ObjectType.Table, so a Table
		' object sends 0.
		m_po = LoadPlugin("OdbcInfo.dll", m_colho)
		Dim para As New ArrayList()
		para.Add(m_LogonUser)
		para.Add(m_LogonPass)
        para.Add(m_ConfigPass)
        para.Add(objInf.Type - ObjectInfo.ObjectType.Table)
		para.Add(objInf.Object)
		para.Add(ObjectInfo.SubObjectType.ObjectComment)
		para.Add(0)	'  0-キャンセル可   1-キャンセル不可
		m_po.Run(para)
		ColComments.DataTable = m_colho.DataTable

		Call SetGridCaption()

		SetIniFont()
		m_pw = New ProgressWindow(Me.MdiParent)

    End Sub
    ''' <summary>
    ''' For each comment row, finds the grid column whose name equals COLUMN_NAME and sets its
    ''' caption to COMMENTS. It only makes sense while the grid is bound to _DataTable, which is why
    ''' Group calls it again after rebinding.
    ''' </summary>
    Private Sub SetGridCaption()
        Dim i As Integer
        If ColComments.DataTable Is Nothing Then
            Exit Sub
        End If
        For i = 0 To ColComments.DataTable.Rows.Count - 1
            With ColComments.DataTable.Rows(i)
                C1FlexGrid1.Cols(.Item("COLUMN_NAME").ToString).Caption = .Item("COMMENTS").ToString
            End With
        Next
    End Sub

    ''' <summary>
    ''' Turning filtering on always creates a new FilterRow on the main grid. Turning it off clears
    ''' and hides the row, drops it, and also disables editing and filtering.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Filtering.Click
		If Not tsb_Filtering.Checked Then
			tsb_Filtering.Checked = True
			fr = New FilterRow(C1FlexGrid1)
			fr.Clear()					'ここでクリアする
			fr.Visible = True
			C1FlexGrid1.AllowFiltering = True
		Else
			tsb_Filtering.Checked = False
			If Not fr Is Nothing Then
				fr.Clear()				'ここでクリアする
				fr.Visible = False
				fr = Nothing
			End If
			C1FlexGrid1.AllowEditing = False
			C1FlexGrid1.AllowFiltering = False
		End If
    End Sub

	''' <summary>
	''' Builds a DataView sort string from up to three enabled key groups. For example, column A
	''' ascending plus column C descending first gives ",A ASC,C DESC" and then "A ASC,C DESC" once
	''' the leading comma is cut. An empty string removes any sort. The sort goes to whatever table
	''' is bound, so while grouped it sorts the grouped rows.
	''' </summary>
	Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Sort.Click
		If fSort Is Nothing Then fSort = New frmSort(C1FlexGrid1.Cols)
		If fSort.ShowDialog() = Windows.Forms.DialogResult.OK Then
			'並び順の文字列を組み立てる
			Dim st As String = ""
			If fSort.GroupBox1.Enabled AndAlso fSort.cmbCols1.SelectedValue <> "" Then
				st = st + "," + fSort.cmbCols1.SelectedValue + " " + IIf(fSort.optAsc1.Checked, "ASC", "DESC")
			End If
			If fSort.GroupBox2.Enabled AndAlso fSort.cmbCols2.SelectedValue <> "" Then
				st = st + "," + fSort.cmbCols2.SelectedValue + " " + IIf(fSort.optAsc2.Checked, "ASC", "DESC")
			End If
			If fSort.GroupBox3.Enabled AndAlso fSort.cmbCols3.SelectedValue <> "" Then
				st = st + "," + fSort.cmbCols3.SelectedValue + " " + IIf(fSort.optAsc3.Checked, "ASC", "DESC")
			End If
			If st <> "" Then
				st = st.Substring(1)
			End If
			CType(C1FlexGrid1.DataSource, DataTable).DefaultView.Sort = st
		End If
	End Sub
	''' <summary>
	''' Export is offered only in the advance and basic editions; other editions just get the
	''' message.
	''' </summary>
	Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Export.Click
		If Not (isEditionAdvance() Or isEditionBasic()) Then
			ErrMsg(My.Resources.EditionNotEnough)
			Return
		End If
		Export()
	End Sub

	''' <summary>
	''' What the export button does in the editions that have it.
	''' </summary>
	Private Sub Export()
		Dim ExcelFormat As Integer							'ファイル形式
		Dim Records As Integer								'レコード数
		Dim Columns As Integer								'列数

		' Static, so the option choices persist between exports; the defaults are set only when
		' the window is first created.
		Static ExportevWindow As frmExport = Nothing		'エクスポートイベントウィンドウ
		Dim arg As bgwArg
		Dim sfd As SaveFileDialog

		'**********************************************
		'エクスポートイベントウィンドウ
		'**********************************************
		If ExportevWindow Is Nothing Then
			ExportevWindow = New frmExport()
			ExportevWindow.optCsv.Checked = True	'初期値 CSV
			ExportevWindow.optBook.Checked = True	'初期値　Excel
			ExportevWindow.GroupBox2.Enabled = False	'ブックでは、シート名は使わない
		End If
		If ExportevWindow.ShowDialog() = Windows.Forms.DialogResult.OK Then
			'**********************************************
			'保存ファイル記録用のウィンドウ
			'**********************************************
			sfd = New SaveFileDialog
			ExcelFormat = -1

			Records = C1FlexGrid1.Rows.Count - 1	'エクスポートレコード数を代入
			'エクセルなら以下の処理を行う
			If ExportevWindow.optExcel.Checked Then
				m_ExcelVer = GetExcelVersion()
				' Records leaves out the header row. Up to 65535 data rows get the old format (1):
				' with the header row they fill its 65536 rows. More rows need format 2, which
				' Excel 11 or lower can't save, and anything over 1048576 is refused.
				If Records <= 65535 Then			'65536(ヘッダー除く) = 65537(ヘッダーを含む)のとき
					ExcelFormat = 1					'1-以前の形式、2-シート
				ElseIf Records = 65536 Then
					ExcelFormat = 2					'1-以前の形式、2-シート
				ElseIf 65537 <= Records And Records <= 1048576 Then
					ExcelFormat = 2
				ElseIf 1048577 <= Records Then		'それ以上の行数なら、エラーメッセージをだしてReturn
					ExcelFormat = 0
					ErrMsg(My.Resources.ErrorTooMuchRows)
					Exit Sub
				End If
				'列数のチェックをここで行う
				Columns = C1FlexGrid1.Cols.Count - 1
				If 257 <= Columns And Columns <= 16384 Then
					ExcelFormat = 2
				ElseIf 16385 <= Columns Then
					ExcelFormat = 0
					ErrMsg(My.Resources.ErrorTooMuchColumns)
					Exit Sub
				End If

				'ブックのとき
				If ExportevWindow.optBook.Checked Then
					If ExcelFormat = 1 Then
						sfd.Filter = "Excel ファイル (*.xls)|*.xls|すべてのファイル (*.*)|*.*"
					Else
						sfd.Filter = "Excel 2007 以降用ファイル (*.xlsx)|*.xlsx|すべてのファイル (*.*)|*.*"
					End If
				Else
					sfd.Filter = "Excel ファイル (*.xls;*.xlsx)|*.xls;*.xlsx|すべてのファイル (*.*)|*.*"
				End If
				sfd.FilterIndex = 1
				If ExportevWindow.optBook.Checked Then
					sfd.FileName = objInf.Name
					sfd.OverwritePrompt = True
					sfd.CheckFileExists = False
					arg.Type = "BOOK"
				Else
					sfd.FileName = ""
					sfd.OverwritePrompt = False
					sfd.CheckFileExists = True
					arg.Type = "SHEET"
				End If
				sfd.RestoreDirectory = True
				If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
					' Checked after the name is chosen. Excel 11 or lower accepts only format 1
					' saved with an .xls name, so 70000 rows, or any .xlsx name, are refused.
					' Version 12 and up refuses only format 2 with an .xls name.
					If m_ExcelVer <= 11 Then
						'Excel 2003以前の時
						If C1FlexGrid1.Rows.Count - 1 <= 65536 Then
							'65536行以内なら、本当はxlsに保存できるが、同じデータをxlsxで保存
							'できるため、ここではこの条件を許可しない
							If ExcelFormat = 1 And sfd.FileName.EndsWith(".xls", StringComparison.CurrentCultureIgnoreCase) Then
								'OK なら何もしない
							Else
								ErrMsg(My.Resources.ErrorOldVersionExcel)
								Exit Sub
							End If
						Else
							ErrMsg(My.Resources.ErrorOldVersionExcel)
							Exit Sub
						End If
					End If
					'Excel 2007以降の時
					If m_ExcelVer >= 12 Then
						If ExcelFormat = 2 Then	'65537行以降は、xlsで保存できない。
							If sfd.FileName.EndsWith(".xls", StringComparison.CurrentCultureIgnoreCase) Then
								ErrMsg(My.Resources.ErrorOldFormatExcel)
								Exit Sub
							End If
						End If
				End If
					' The progress window is shown before the worker starts and is hidden in
					' bgw_RunWorkerCompleted.
					m_pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)
					arg.FileName = sfd.FileName
					arg.ExcelFormat = ExcelFormat
					bgw.RunWorkerAsync(arg)
				End If
			End If
			' Text and CSV share ExportText, which writes comma-separated data for both. Only the
			' file filter and Type differ.
			If ExportevWindow.optText.Checked Or ExportevWindow.optCsv.Checked Then
				If ExportevWindow.optText.Checked Then
					sfd.Filter = "テキストファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
					arg.Type = "TEXT"
				Else
					sfd.Filter = "CSV ファイル (*.csv)|*.csv|すべてのファイル (*.*)|*.*"
					arg.Type = "CSV"
				End If
				sfd.FilterIndex = 1
				sfd.FileName = objInf.Name			'ファイル名
				sfd.RestoreDirectory = True
				If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
					m_pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)
					arg.FileName = sfd.FileName
					bgw.RunWorkerAsync(arg)
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Runs on the worker thread, so cross-thread checks are turned off while the grid saves itself
	''' to a temporary file. Only visible rows and columns are saved, the sheet is named after the
	''' object, and OpenXml is added for format 2.
	''' </summary>
	Private Sub ExportExcelBook(ByVal FileName As String, ByVal ExcelFormat As Integer)
		Dim TempName As String = IO.Path.GetTempFileName()
		System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
		'データグリッドでは、出力処理に、とても時間がかかる
		'テンポラリファイルに書き込む
		Dim ff As FileFlags = FileFlags.VisibleOnly
		If ExcelFormat = 2 Then
			ff = ff Or FileFlags.OpenXml
		End If
		C1FlexGrid1.SaveExcel(TempName, objInf.Object, ff)
		System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True

		' The empty Then branch skips AddHeader when the version is 0, or when old Excel meets
		' format 2. AddHeader's result is not checked: if it returns False, the file is copied
		' without the caption row.
		If m_ExcelVer = 0 Or (m_ExcelVer <= 11 And ExcelFormat = 2) Then
        Else
            AddHeader(TempName)
		End If

		'テンポラリファイルを複写
		Try
            ' A failed copy ends the export with its message. The temporary file is still removed,
            ' and a failure to delete it is ignored.
            File.Copy(TempName, FileName, True)
        Catch ex As Exception
            Throw New Exception("ファイルの作成に失敗しました", ex)
        Finally
			Try
				File.Delete(TempName)
			Catch

			End Try
		End Try
	End Sub
	''' <summary>
	''' Saves the grid like ExportExcelBook, then adds the result as a new sheet to an existing
	''' workbook through Excel COM.
	''' </summary>
	Private Sub ExportExcelSheet(ByVal FileName As String, ByVal ExcelFormat As Integer)
		Dim TempName As String = IO.Path.GetTempFileName()
		System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
		'データグリッドでは、出力処理に、とても時間がかかる
		'テンポラリファイルに書き込む
		Dim ff As FileFlags = FileFlags.VisibleOnly
		If ExcelFormat = 2 Then
			ff = ff Or FileFlags.OpenXml
		End If
		C1FlexGrid1.SaveExcel(TempName, objInf.Object, ff)
		System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True

		If m_ExcelVer = 0 Or (m_ExcelVer <= 11 And ExcelFormat = 2) Then
		Else
			AddHeader(TempName)
		End If

		'ＣＯＭインターフェースを利用してテンポラリブックのシートをターゲットブックに書き込む
		Dim bookt, books, bookTemp, sheetNew, sheet1, l_cursheet, sheett, sheetsTemp As Object
		Dim exap As Object = Nothing
		books = Nothing
		bookTemp = Nothing
		bookt = Nothing
		sheetNew = Nothing
		sheetsTemp = Nothing
		sheett = Nothing
		sheet1 = Nothing
		l_cursheet = Nothing
		' If Excel cannot be created, the export ends with this message through the worker's
		' error.
		Try
			exap = CreateObject("Excel.Application")
		Catch ex As Exception
			If Not exap Is Nothing Then
				exap.Quit()
				RCO(exap)
			End If
			Throw New Exception("Excel が起動できません", ex)
		End Try
		' Workbooks.Add with a file name opens a new workbook based on that file. The temporary
		' sheet is copied after the target's last sheet, and SaveAs writes back to FileName in the
		' target's own format. DisplayAlerts is off so overwriting the existing file raises no
		' prompt.
		Try
			books = exap.Workbooks
			bookTemp = books.Add(TempName)		'テンポラリブック
			bookt = books.Add(FileName)		'ターゲットブック
			sheett = bookt.Worksheets		'ターゲットシート群
			sheetsTemp = bookTemp.Worksheets	'テンポラリシート群
			sheet1 = sheetsTemp.Item(1)
			'シートを追加
			Dim sheetnum As Integer			'最後のシート番号
			sheetnum = sheett.Count
			l_cursheet = sheett.Item(sheetnum)
			'新しいシートをコピーする
			sheet1.Copy(After:=l_cursheet)
			exap.DisplayAlerts = False
			'ターゲットブックに書き込む。
			bookt.SaveAs(FileName, CType(bookt.FileFormat, Integer))
		Catch ex As Exception
			Throw New Exception("Excel の実行中にエラーが発生しました", ex)
		Finally
			' The Finally block also runs after the Throw in Catch. The temporary file is deleted
			' and every COM object is passed to RCO on both paths.
			File.Delete(TempName)
			If Not bookt Is Nothing Then
				bookt.Close(False)
			End If
			If Not bookTemp Is Nothing Then
				bookTemp.Close(False)
			End If
			If Not books Is Nothing Then
				books.Close()
			End If
			If Not exap Is Nothing Then
				exap.Quit()
			End If
			RCO(sheetNew)
			RCO(sheet1)
			RCO(l_cursheet)
			RCO(sheett)
			RCO(sheetsTemp)
			RCO(bookt)
			RCO(books)
			RCO(bookTemp)
			RCO(exap)
		End Try
	End Sub
	''' <summary>
	''' Opens fn in a hidden Excel, inserts a blank first row and writes each grid caption into it.
	''' It frames the filled region with thin continuous borders, autofits its columns, selects A1
	''' and saves over fn in its own format. Grid column 0 is the row header, so grid column ind
	''' lands in sheet column ind: three data columns fill A1 to C1. Returns False when Excel cannot
	''' start or a step fails (that failure is logged), and True otherwise.
	''' </summary>
	Private Function AddHeader(ByVal fn As String) As Boolean
		'インターロップで低速だが綺麗に見た目の操作を行う

		Dim border, borders, cells, cell, region, cols, row, book, books, sheet, sheets, excel As Object
		excel = Nothing
		books = Nothing
		book = Nothing
		sheets = Nothing
		sheet = Nothing
		cells = Nothing
		cell = Nothing
		row = Nothing
		region = Nothing
		borders = Nothing
		border = Nothing
		cols = Nothing
		Dim ind As Integer
		Try
			excel = CreateObject("Excel.Application")
		Catch ex As Exception
			If Not excel Is Nothing Then
				excel.Quit()
				RCO(excel)
			End If
			Return False
		End Try
		With excel
			.Visible = False	' 非表示にする方法はあるが一応
			.DisplayAlerts = False
		End With
		Try
			books = excel.Workbooks
			book = books.Add(fn)
			sheets = book.Sheets
			sheet = sheets.Item(1)
			cells = sheet.Cells
			'1行目に挿入
			cell = cells(1, 1)
			row = cell.EntireRow
			' Inserting shifts the saved data down one row, leaving row 1 free for the captions.
			row.Insert()
			' Each COM object is passed to RCO before its variable is reused, and the Finally
			' block passes all of them again.
			RCO(row)
			RCO(cell)
			'ヘッダ
			For ind = 1 To C1FlexGrid1.Cols.Count - 1
				cell = cells(1, ind)
				cell.Value = C1FlexGrid1.Cols(ind).Caption
				RCO(cell)
			Next
			RCO(cells)
			cells = sheet.Cells
			cell = cells(1, 1)
			region = cell.CurrentRegion
			region.Select()
			RCO(cell)
			'線を引く
			borders = region.Borders
			' The loop sets six border indexes on the region, as listed in the comment.
			For bi As Integer = 7 To 12				'7-左,8-上,9-下,10-右,11-内側縦,12-内側横の線番号
				border = borders(bi)
				border.LineStyle = 1	'Excel.XlLineStyle.xlContinuous
				border.ColorIndex = -4105
				border.Weight = 2	'Excel.XlBorderWeight.xlThin
				RCO(border)
			Next
			RCO(borders)
			cols = region.Columns
			cols.AutoFit()
			RCO(cols)
			'A1へ
			cell = cells(1, 1)
			cell.Select()
			RCO(cell)
			'保存する
			book.SaveAs(fn, CType(book.FileFormat, Integer))
		Catch ex As Exception
			WriteTraceLogE(ex)
			Return False
		Finally
			If Not book Is Nothing Then
				book.Close()
			End If
			If Not excel Is Nothing Then
				excel.Quit()
			End If
			RCO(row)
			RCO(cell)
			RCO(cells)
			RCO(cols)
			RCO(borders)
			RCO(border)
			RCO(region)
			RCO(sheet)
			RCO(sheets)
			RCO(book)
			RCO(books)
			RCO(excel)
		End Try
		Return True
	End Function
	''' <summary>
	''' The grid saves its visible rows as comma text in Shift_JIS to a temporary file. The target
	''' gets a header line of captions joined by commas, for example "ID,NAME", followed by the
	''' saved text. Any failure is rethrown with the text-file message. The temporary file is then
	''' deleted and the writer closed, and errors during that are ignored.
	''' </summary>
	Private Sub ExportText(ByVal FileName As String)
		Dim str As StreamWriter = Nothing
		Dim TempFile As String = ""
		Try
			TempFile = IO.Path.GetTempFileName()
			System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
			With C1FlexGrid1
				.SaveGrid(TempFile, FileFormatEnum.TextComma, FileFlags.VisibleOnly, System.Text.Encoding.GetEncoding("shift_jis"))
			End With
			System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
			'ヘッダーと内容を書き込む
			str = New StreamWriter(FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
			Dim l As Integer			'列インデックス
			Dim nl As String = ""		'ヘッダーカンマ用
			'ヘッダーを書く
			For l = 1 To C1FlexGrid1.Cols.Count - 1

				str.Write("{0}{1}", nl, C1FlexGrid1.Cols(l).Caption)
				nl = ","			'カンマ区切り
			Next
			str.WriteLine()			'改行
			'内容を書く
			str.WriteLine(System.IO.File.ReadAllText(TempFile, System.Text.Encoding.GetEncoding("shift_jis")))
		Catch ex As Exception
			Throw New Exception(My.Resources.ErrorTextFile, ex)
		Finally
			Try
				If TempFile <> "" Then
					File.Delete(TempFile)
				End If
				If Not str Is Nothing Then
					str.Close()
				End If
			Catch ex As Exception
				''''''''''''''''なにもしない''''''''''''''''''''
			End Try
		End Try
	End Sub
	''' <summary>
	''' One worker serves every export. Calling RunWorkerAsync again while it is still busy throws
	''' InvalidOperationException.
	''' </summary>
	Private WithEvents bgw As New BackgroundWorker

	''' <summary>
	''' A structure, so each RunWorkerAsync call gets its own copy of arg.
	''' </summary>
	Private Structure bgwArg
		Public Type As String			'"TEXT","CSV","BOOK","SHEET"
		Public FileName As String
		Public ExcelFormat As Integer
	End Structure

	''' <summary>
	''' Chooses the export by the Type string set in Export. An exception from the export method
	''' ends the run and arrives in e.Error.
	''' </summary>
	Private Sub bgw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
		Dim para As bgwArg
		para = CType(e.Argument, bgwArg)
		If para.Type = "TEXT" Or para.Type = "CSV" Then
			ExportText(para.FileName)
		End If
		If para.Type = "BOOK" Then
			ExportExcelBook(para.FileName, para.ExcelFormat)
		End If
		If para.Type = "SHEET" Then
			ExportExcelSheet(para.FileName, para.ExcelFormat)
		End If
	End Sub

	Private Sub bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted
		m_pw.HideMessage()
		' A failed step ends the worker with its exception: its message is shown instead.
		If e.Error IsNot Nothing Then
			WriteTraceLogE(e.Error)
			ErrMsg("{0}", e.Error.Message)
		Else
			InfMsg("データ出力処理が完了しました")
		End If
	End Sub

	''' <summary>
	''' sender is the group toggle button. Without the needed edition its check is cleared so the
	''' button does not stay pressed.
	''' </summary>
	Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Group.Click
        If Not (isEditionAdvance() Or isEditionBasic()) Then
            sender.checked = False
            ErrMsg(My.Resources.EditionNotEnough)
            Exit Sub
        End If
        Group(sender)
    End Sub

    ''' <summary>
    ''' What the group button does in the editions that have it.
    ''' </summary>
    Private Sub Group(ByVal sender As Object)
		' Both statics outlive a call: the dialog is built once from the grid's columns at that
		' time, and GroupedTable is kept so ungrouping can dispose it.
		Static fGroup As frmGroup = Nothing
		Static GroupedTable As DataTable = Nothing				'グループ化結果のデータテーブル
		If fGroup Is Nothing Then
			fGroup = New frmGroup(C1FlexGrid1.Cols)
		End If

		' Checked builds and binds a grouped table; unchecked restores the original table. The
		' local m_pw below hides the field and uses its own progress window.
		If sender.checked Then
			If fGroup.ShowDialog() = Windows.Forms.DialogResult.OK Then
				fSort = Nothing
                'DataTable を使用したグループ化
                Dim m_pw As ProgressWindow = New ProgressWindow(Me.MdiParent)
                m_pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)
                GroupedTable = New DataTable

				' Each enabled key group with a chosen column adds an ascending sort term and a
				' String key column. That column takes the source name and its caption comes from
				' the combo text.
				Dim grp As String = ""
                Dim keyCols As New ArrayList								'グループ化キー
                Dim sumg As New ArrayList								'集計対象項目
				If fGroup.GroupBox1.Enabled And fGroup.cmbCols1.SelectedValue <> "" Then
					grp += "," + fGroup.cmbCols1.SelectedValue + " ASC"
					GroupedTable.Columns.Add(fGroup.cmbCols1.SelectedValue, GetType(System.String)).Caption = fGroup.cmbCols1.Text
                    keyCols.Add(fGroup.cmbCols1.SelectedValue)
				End If
				If fGroup.GroupBox2.Enabled And fGroup.cmbCols2.SelectedValue <> "" Then
					' Key columns take the source column's name (the numeric columns below are
					' checked against it) and its caption. A second or third key equal to an
					' earlier one is ignored, so each key column exists only once.
					If Not GroupedTable.Columns.Contains(fGroup.cmbCols2.SelectedValue) Then
                        grp += "," + fGroup.cmbCols2.SelectedValue + " ASC"
                        GroupedTable.Columns.Add(fGroup.cmbCols2.SelectedValue, GetType(System.String)).Caption = fGroup.cmbCols2.Text
                        keyCols.Add(fGroup.cmbCols2.SelectedValue)
                    End If
				End If
				If fGroup.GroupBox3.Enabled And fGroup.cmbCols3.SelectedValue <> "" Then
					If Not GroupedTable.Columns.Contains(fGroup.cmbCols3.SelectedValue) Then
                        grp += "," + fGroup.cmbCols3.SelectedValue + " ASC"
                        GroupedTable.Columns.Add(fGroup.cmbCols3.SelectedValue, GetType(System.String)).Caption = fGroup.cmbCols3.Text
                        keyCols.Add(fGroup.cmbCols3.SelectedValue)
                    End If
				End If
				If grp <> "" Then
					grp = grp.Substring(1)
                End If

                ' An empty filter selects every row, sorted by the keys so equal keys sit next to
                ' each other. The loop below compares each row only with the previous group's
                ' keys. With no key chosen, grp is empty and all rows form one group.
                Dim dr() As DataRow = _DataTable.Select("", grp)

                ' A count adds one Decimal COUNT column. Any other summary adds a Decimal column
                ' for each numeric source column that is not already a key. Its caption is the
                ' grid caption, where grid column i+1 is data column i, followed by the summary
                ' name.
                If fGroup.SummaryType = "件数" Then
                    With GroupedTable.Columns.Add("COUNT", GetType(System.Decimal))
                        .Caption = "件数"
                    End With
                Else
                    Dim hasNumeric As Boolean = False
                    For i As Integer = 0 To _DataTable.Columns.Count - 1
                        If isNumericColumn(_DataTable.Columns(i).DataType.ToString()) AndAlso Not GroupedTable.Columns.Contains(_DataTable.Columns(i).ColumnName) Then
                            ' _DataTable の列の型が数値なら定義する
                            With GroupedTable.Columns.Add(_DataTable.Columns(i).ColumnName, GetType(System.Decimal))
                                .Caption = C1FlexGrid1.Cols(i + 1).Caption & "(" & fGroup.SummaryType & ")"
                            End With
                            sumg.Add(i)
                            hasNumeric = True
                        End If
                    Next
                    ' With no numeric column, the button is unchecked and the grid keeps its
                    ' current data source.
                    If Not hasNumeric Then
                        '集計できる列がない場合
                        m_pw.HideMessage()
                        ErrMsg("集計できる数値タイプのフィールドがありません")
                        sender.checked = False
                        Exit Sub
                    End If
                End If

                ' Index j of sums, maxs, mins and seen matches sumg(j). Of cnts, only element 0 is
                ' used.
                Dim sums() As Decimal, maxs() As Decimal, mins() As Decimal, cnts() As Decimal
                ReDim sums(sumg.Count - 1)			'合計用にサイズ設定
                ReDim maxs(sumg.Count - 1)			'最大値用にサイズ設定
                ReDim mins(sumg.Count - 1)			'最小値用にサイズ設定
                ReDim cnts(1)						'件数用にサイズ設定
                Dim seen(sumg.Count - 1) As Boolean

                Dim keys(keyCols.Count - 1) As Object
                For i As Integer = 0 To keys.Count - 1
                    keys(i) = Nothing
                Next

                ' An empty source with a count summary yields one row with empty keys and count 0.
                ' For other summaries the loop does nothing and the final addrow adds one row of
                ' zeros.
                If dr.Count = 0 AndAlso fGroup.SummaryType = "件数" Then
                    Call addrow(GroupedTable, keys, fGroup.SummaryType, sums, maxs, mins, cnts)
                Else
                    ' DoEvents keeps the window responsive on large tables.
                    For i As Integer = 0 To dr.Count - 1
                        Application.DoEvents()
                        ' On the first row or a key change, the previous group is written out, the
                        ' new keys are stored and the accumulators are reset.
                        If i = 0 OrElse KeyBreak(dr(i), keys, keyCols) Then
                            If i > 0 Then
                                Call addrow(GroupedTable, keys, fGroup.SummaryType, sums, maxs, mins, cnts)
                            End If
                            For j As Integer = 0 To keyCols.Count - 1
                                keys(j) = dr(i).Item(keyCols(j))
                            Next
                            For j As Integer = 0 To sumg.Count - 1
                                sums(j) = 0
                                maxs(j) = 0
                                mins(j) = 0
                                seen(j) = False
                            Next
                            cnts(0) = 0
                        End If
                        For j As Integer = 0 To sumg.Count - 1
                            ' A null value is left out of the total, the minimum and the maximum,
                            ' which the group's first value that is not null seeds.
                            If IsDBNull(dr(i).Item(sumg(j))) Then Continue For
                            If Not seen(j) Then
                                maxs(j) = dr(i).Item(sumg(j))
                                mins(j) = dr(i).Item(sumg(j))
                                seen(j) = True
                            End If
                            ' Values widen to Decimal. For group values 5, null and 3: 5 seeds min
                            ' and max and the sum is 5, then 3 makes the sum 8 and the min 3.
                            ' cnts(0) counts all three rows, so the average is 8/3.
                            sums(j) += dr(i).Item(sumg(j))
                            If maxs(j) < dr(i).Item(sumg(j)) Then
                                maxs(j) = dr(i).Item(sumg(j))
                            End If
                            If mins(j) > dr(i).Item(sumg(j)) Then
                                mins(j) = dr(i).Item(sumg(j))
                            End If
                        Next
                        cnts(0) += 1
                    Next
                    '最後のグループを追加する
                    Call addrow(GroupedTable, keys, fGroup.SummaryType, sums, maxs, mins, cnts)
                End If

                ' The grid regenerates its columns from the grouped table.
                C1FlexGrid1.DataSource = GroupedTable
                m_pw.HideMessage()
			Else
				sender.checked = False
			End If
		Else
			' Rebinding regenerates the columns, so the comment captions are applied again before
			' the grouped table is disposed.
			C1FlexGrid1.DataSource = _DataTable
			Call SetGridCaption()
			If Not GroupedTable Is Nothing Then
				GroupedTable.Dispose()
				GroupedTable = Nothing
			End If

			fSort = Nothing			'また一から順序を聞くことにする
		End If
	End Sub

    ''' <summary>
    ''' Fills a new row in the same column order Group created: keys first, then one value per
    ''' numeric column, or the single count. For example, key "A", sum 8 and count 3 with the
    ''' average type give ("A", 2.666…). An average with a count of 0 is written as 0, and an
    ''' unknown type fills only the keys.
    ''' </summary>
    Private Sub addrow(ByRef dt As DataTable, ByRef keys() As Object, ByVal type As String, ByRef sums() As System.Decimal, ByRef maxs() As System.Decimal, ByRef mins As Decimal(), ByRef cnts() As System.Decimal)
        Dim i As Integer, j As Integer
        Dim dr As DataRow
        dr = dt.Rows.Add()
        j = 0
        For i = 0 To keys.Count - 1
            dr(j) = keys(i)
            j += 1
        Next

        Select Case type
            Case "合計"
                For i = 0 To sums.Count - 1
                    dr(j) = sums(i)
                    j += 1
                Next
            Case "平均"
                For i = 0 To sums.Count - 1
                    If cnts(0) = 0 Then
                        dr(j) = 0
                    Else
                        dr(j) = sums(i) / cnts(0)
                    End If
                    j += 1
                Next
            Case "件数"
                dr(j) = cnts(0)
                j += 1
            Case "最小"
                For i = 0 To mins.Count - 1
                    dr(j) = mins(i)
                    j += 1
                Next
            Case "最大"
                For i = 0 To maxs.Count - 1
                    dr(j) = maxs(i)
                    j += 1
                Next
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Compares the full type name, so only Decimal, Single and Double columns are summarized;
    ''' integer columns are not.
    ''' </summary>
    Private Function isNumericColumn(ByVal _s As String) As Boolean
        Select Case _s
            Case "System.Decimal", "System.Single", "System.Double"
                Return True
            Case Else
                Return False
        End Select
    End Function

    'キーブレイクの確認
    'キーの内容が違う場合Trueを返す
    Private Function KeyBreak(ByRef dr As DataRow, ByRef pkey() As Object, ByRef kcs As ArrayList) As Boolean
        Dim i As Integer
        Dim cur As Object, prev As Object
        For i = 0 To kcs.Count - 1
            cur = dr.Item(kcs(i))					'取り出した値
            prev = pkey(i)							'前回の値
            If IsDBNull(cur) And IsDBNull(prev) Then
                Continue For
            End If
            If IsDBNull(cur) Xor IsDBNull(prev) Then
                Return True
            End If
            If cur <> prev Then
                Return True
            End If
        Next
        Return False
    End Function

	''' <summary>
	''' Autosizes whichever grid is visible, the main one or the transposed one.
	''' </summary>
	Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Autosize.Click
		Me.Cursor = Cursors.WaitCursor
        If C1FlexGrid1.Visible Then
            C1FlexGrid1.AutoSizeCols()
        Else
            C1FlexGrid2.AutoSizeCols()
        End If

        Me.Cursor = Cursors.Default
    End Sub

	Private Sub ToolCloseWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCloseWindow.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Shows the clicked cell's value as text in a modal window titled with the column caption.
	''' </summary>
	Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.DoubleClick
		' C1FlexGrid1 内が、ダブルクリックされた場合に発生するイベントです。

		' ダブルクリックされた位置がセルかどうかを調べます。
		If C1FlexGrid1.HitTest.Type = HitTestTypeEnum.Cell Then
			'セルの内容を詳細ウィンドウに表示する
			Dim fDetail As New frmDetail()
			fDetail.TextBox1.Text = C1FlexGrid1.Rows(C1FlexGrid1.Row)(C1FlexGrid1.Col).ToString()
			fDetail.Text = C1FlexGrid1.Cols(C1FlexGrid1.Col).Caption
			fDetail.ShowDialog()				'ダイアログボックスを表示
		End If
	End Sub

	''' <summary>
	''' The transposed table is built only on the first transpose and reused afterwards. Each source
	''' row becomes a column COL0, COL1 and so on, and each source column becomes a row of strings.
	''' So 2 rows by 3 columns become 3 rows with columns COL0 and COL1.
	''' </summary>
	Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
		'行列入れ替え処理
		Dim sw As New System.Diagnostics.Stopwatch()
		Static DataTable2 As DataTable = Nothing			'行列入れ替えテーブル

		' Transposing is refused while grouped, and the button is unchecked again.
		If tsb_Group.Checked Then							'グループ化実行中は抑制
			sender.checked = False							'行列入れ替えを取り消す
			Exit Sub
		End If
		If sender.checked Then							'行列入れ替え条件の場合
			Me.Cursor = Cursors.WaitCursor
			sw.Start()
			Dim r1 As Integer								'行添字
			Dim c1 As Integer								'列添字
			Dim dr As Object()									'列データ
			If DataTable2 Is Nothing Then
				'0件のテーブルを作る
				DataTable2 = New DataTable
				'列を作る
				For r1 = 0 To _DataTable.Rows.Count - 1
					With DataTable2.Columns.Add("COL" & r1)
						.Caption = ""				'コメントを始めにセットする
					End With
				Next
				For c1 = 0 To _DataTable.Columns.Count - 1
					ReDim dr(_DataTable.Rows.Count - 1)
					For r1 = 0 To _DataTable.Rows.Count - 1
						dr(r1) = _DataTable.Rows(r1).Item(c1).ToString()					'列データを転記
					Next
					DataTable2.Rows.Add(dr)												'行追加
				Next
				sw.Restart()
				C1FlexGrid2.DataSource = DataTable2
				'2行目から、コメントの設定
				If ColComments.DataTable IsNot Nothing Then
					For r1 = 0 To ColComments.DataTable.Rows.Count - 1
						C1FlexGrid2.Rows(r1 + 1).Caption = ColComments.DataTable.Rows(r1)("COMMENTS").ToString()
					Next
				End If
			End If
            ' Setting Filtering to checked before calling its handler sends that handler into its
            ' off branch, so filtering ends. Likewise, the group handler called with an unchecked
            ' button rebinds the original table. All three buttons are then disabled while
            ' transposed.
            tsb_Filtering.Checked = True
			tsb_Group.Checked = False
			tsb_Sort.Checked = False
			If isEditionAdvance() Then
				ToolStripButton5_Click(tsb_Group, Nothing)
			End If
			ToolStripButton6_Click(tsb_Filtering, Nothing)
			tsb_Filtering.Enabled = False
			tsb_Group.Enabled = False
			tsb_Sort.Enabled = False
            C1FlexGrid2.Visible = True
            C1FlexGrid1.Visible = False
			Me.Cursor = Cursors.Default
		Else	'行列入れ替え条件の解除
			' Back to the main grid. The sort dialog will be rebuilt, and the three buttons are
			' enabled again.
			C1FlexGrid1.Visible = True
			C1FlexGrid2.Visible = False
			fSort = Nothing			'また一から順序を聞くことにする
			tsb_Filtering.Enabled = True
			tsb_Group.Enabled = True
			tsb_Sort.Enabled = True
		End If
	End Sub

	''' <summary>
	''' The definition output is offered only in the advance edition.
	''' </summary>
	Private Sub tsb_Description_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Description.Click
		If Not (isEditionAdvance()) Then
			ErrMsg(My.Resources.EditionNotEnough)
			Exit Sub
		End If
		Describe()
	End Sub

	''' <summary>
	''' What the definition button does in the edition that has it.
	''' </summary>
	Private Sub Describe()
		' Views on one database kind, and views or synonyms on another, are refused before any
		' dialog opens.
		If isRdbmsPostgreSql() AndAlso objInf.Type = ObjectInfo.ObjectType.View Then
            ErrMsg(My.Resources.ErrorCantPgViewDef)
            Exit Sub
		End If
		If isRdbmsDB2() AndAlso (objInf.Type = ObjectInfo.ObjectType.View Or objInf.Type = ObjectInfo.ObjectType.Synonym) Then
			ErrMsg(My.Resources.ErrorCantDb2ViewSynonymDef)
			Exit Sub
		End If
        ' Runs on the UI thread. DescribeTable returns an empty string on success and a message
        ' otherwise, and that choice picks the completion or error message.
        Dim sfd As New SaveFileDialog
        sfd.Filter = "Excel ファイル (*.xls)|*.xls|すべてのファイル (*.*)|*.*"
        sfd.FileName = "構造書" & "_" & objInf.Object
        sfd.OverwritePrompt = True
        sfd.CheckFileExists = False
        sfd.RestoreDirectory = True
        If sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            System.Windows.Forms.Application.DoEvents()
            m_pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)
            Dim excel As New ExcelCOM(m_LogonUser, m_LogonPass, m_ConfigPass, 0)
            Dim ErrM As String
            ErrM = excel.DescribeTable(sfd.FileName, Me.objInf)
            m_pw.HideMessage()
            If ErrM = "" Then
                InfMsg("定義情報出力処理が終了しました。")
            Else
                ErrMsg(ErrM)
            End If
        End If
    End Sub

	''' <summary>
	''' The free edition shows a notice once the loaded rows reach its row limit.
	''' </summary>
	Private Sub frmDataView_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		If isEditionFree() Then
            If _DataTable.Rows.Count >= GetMaxLinesAtFreeEdition() Then
                InfMsg("このエディションでは、表示行数が {0} 行に制限されています。", GetMaxLinesAtFreeEdition())
            End If
		End If
	End Sub
End Class
