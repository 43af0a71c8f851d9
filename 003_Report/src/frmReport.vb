' Lists the database objects that a plugin fetches, filtered by search text and by object-type
' toolbar buttons, and writes the ticked objects to an Excel file as either structure descriptions
' or data. The plugin runs with a WorkerThreadHost, and its result table is read from that host
' when the plugin's Notify event fires. Both exports follow the same path: a save dialog, a
' ProgressWindow, and a BackgroundWorker whose DoWork writes to a temporary file and then copies
' it to the chosen path. Progress codes 1 and 2 drive the message window, and the completion
' handler deals only with exceptions. The user settings document loaded at startup is kept so the
' toolbar position can be saved back into it when the form closes.
Option Explicit On

Imports dbr_Common
Imports plugin
Imports System.ComponentModel
Imports System.IO
Imports System.Collections

Public Class frmReport
    ''' <summary>
    ''' Logon credentials and the configuration password are kept for the life of the form, so each
    ''' plugin run and each ExcelCOM instance gets the same three values.
    ''' </summary>
    Private m_LogonUser As String
    Private m_LogonPass As String
    Private m_ConfigPass As String
    Private m_usr As System.Xml.Linq.XDocument
    Private m_po As IPlugin = Nothing
    ''' <summary>
    ''' Shared with the plugin: MakeListview2 reads the fetched rows from this host's DataTable. It
    ''' is created once and reused on every list rebuild.
    ''' </summary>
    Private m_ho As WorkerThreadHost = Nothing
    Private m_pr As ProgressWindow = Nothing

    ''' <summary>
    ''' State handed to a worker. Because this is a Structure, each ReportProgress call boxes its
    ''' own copy, so a later change to Msg does not alter a state already reported.
    ''' </summary>
    Private Structure ExportArg
        Public pw As ProgressWindow
        Public FileName As String
        Public ExcelVersion As Integer
        Public Msg As String
        ' The ticked items, taken on the UI thread that owns the list.
        Public Items As ListViewItem()
    End Structure

    ''' <summary>
    ''' Expects at least three entries in order: logon user, logon password and configuration
    ''' password. A shorter list fails at Item().
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)
        InitializeComponent()

        m_LogonUser = para.Item(0).ToString()
        m_LogonPass = para.Item(1).ToString()
        m_ConfigPass = para.Item(2).ToString()
    End Sub

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()
        ' The decoded user settings stay in m_usr, so FormClosing saves the toolbar position into
        ' the same document it was loaded from.
        m_usr = DecodeUsrFile(GetUserFileName(m_LogonUser), m_LogonPass)
        LoadToolStripFloatingToolbarPosition(m_usr, ToolStripContainer1.TopToolStripPanel, Me.Name)
        SetupImageList()

        SetConfigColor()
    End Sub

    Private Sub frmReport_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The list is built on Shown rather than Load, so the progress window has a visible form
        ' to attach to.
        MakeListView()
    End Sub

    Private Sub frmReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveToolStripFloatingToolbarPosition(m_usr, ToolStripContainer1.TopToolStripPanel, Me.Name)
    End Sub

    ''' <summary>
    ''' テキストの背景色、フォント、フォントサイズ、フォントカラーを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetConfigColor()
        ' The background colour comes from the shared ini settings and is applied to both the form
        ' and the top toolstrip panel, so the two match.
        Dim ini As New DbrIni

        ' フォームの背景色を設定する
        Me.BackColor = ini.form.backgroundcolor
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = ini.form.backgroundcolor
    End Sub

    ''' <summary>
    ''' オブジェクトタイプに対応した、テーブル表示用のアイコン
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupImageList()
        Dim il_small As New ImageList
        Dim il_large As New ImageList
        il_small.ImageSize = New Size(16, 16)
        il_large.ImageSize = New Size(32, 32)

        ' The order here sets the image indices 0 to 4. MakeListview2 assigns ImageIndex straight
        ' from the numeric object type, so this order must match the values typeS2N returns.
        For Each bn As String In New String() {"Usergroup", "User", "Table", "View", "Synonym"}
            il_small.Images.Add(CType(My.Resources.ResourceManager.GetObject("img_16x16_" & bn), Image))
            il_large.Images.Add(CType(My.Resources.ResourceManager.GetObject("img_32x32_" & bn), Image))
        Next

        ListView1.SmallImageList = il_small
        ListView1.LargeImageList = il_large
        ListView1.CheckBoxes = True
    End Sub

    ''' <summary>
    ''' リストビューを選択する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeListView()
        If m_pr Is Nothing Then m_pr = New ProgressWindow(Me)
        ' The progress window stays up until MakeListview2 hides it, on either the error path or
        ' the success path.
        m_pr.ShowMessage(ProgressWindow.LockType.useSetRedraw)

        If m_ho Is Nothing Then m_ho = New WorkerThreadHost
        ' The plugin is loaded once and reused, so later rebuilds only rerun it with fresh
        ' parameters.
        If m_po Is Nothing Then m_po = LoadPlugin("OdbcInfo.dll", m_ho)

        Dim param As New ArrayList()
        param.Add(m_LogonUser)
        param.Add(m_LogonPass)
        param.Add(m_ConfigPass)
        ' The last four values are fixed arguments whose meaning lies with the plugin. Only the
        ' three credentials vary.
        param.Add(-1)
        param.Add("")
        param.Add(2)
        param.Add(1)

        ' plugin の Notify イベントに処理を追加する
        AddHandler m_po.Notify, New IPlugin.NotifyEventHandler(AddressOf MakeListview2)
        ' プラグイン起動
        m_po.Run(param)
    End Sub

    ''' <summary>
    ''' Called when the plugin signals that it has finished. A non-null first element of para means
    ''' the plugin failed. Otherwise the rows are read from m_ho.DataTable.
    ''' </summary>
    Private Sub MakeListview2(ByRef para As ArrayList)
        ' イベントハンドラを解除する
        RemoveHandler m_po.Notify, New IPlugin.NotifyEventHandler(AddressOf MakeListview2)

        ' エラーが発生していた場合
        If para IsNot Nothing AndAlso para.Count >= 1 AndAlso para.Item(0) IsNot Nothing Then
            m_pr.HideMessage()
            ErrMsg(My.Resources.ErrDB)
            Return
        End If

        With ListView1
            .BeginUpdate()

            ' ListView.Clear removes columns as well as items, so the columns are added again
            ' below on every rebuild.
            .Clear()
            .Items.Clear()
            .View = View.Details
            .CheckBoxes = True
            .HideSelection = False
            .GridLines = True
            .FullRowSelect = True

            .Columns.Add("オブジェクト名", 150)
            .Columns.Add("タイプ", 70)
            .Columns.Add("状態", 70)
            .Columns.Add("作成日時", 120)
            .Columns.Add("更新日時", 120)
            .Columns.Add("コメント", 400)

            Dim object_name, object_comment As String
            Dim object_type, i As Integer

            ' Rows are dropped first by the search keyword, when the search button is checked, and
            ' then by the type buttons. A row that passes both becomes an item.
            With m_ho.DataTable
                Dim dr As DataRow

                For i = 0 To .Rows.Count - 1
                    dr = .Rows(i)
                    object_type = typeS2N(dr.Item("OBJECT_TYPE").ToString())
                    object_name = dr.Item("OBJECT_NAME").ToString()
                    object_comment = dr.Item("COMMENT").ToString()

                    ' The keyword is read on every row, and it only has an effect while tsb_Search
                    ' is checked.
                    Dim keyword As String = tsx_Search.Text()

                    If keyword <> "" Then
                        If Not tsb_Search.Checked Then
                            ' フィルタを使わない（前方一致）
                        ElseIf tsb_Search.Checked Then
                            ' フィルタを使う（部分一致）
                            If object_name.IndexOf(keyword, StringComparison.CurrentCultureIgnoreCase) < 0 AndAlso _
                               object_comment.IndexOf(keyword, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                                Continue For
                            End If
                        End If
                    End If

                    ' ボタンのチェック状態をチェックする
                    If object_type = typeN.Table Then
                        If Not FilterChecked(tsb_Table) Then Continue For
                    ElseIf object_type = typeN.View Then
                        If Not FilterChecked(tsb_Query) Then Continue For
                    Else
                        If Not FilterChecked(tsb_Synonym) Then Continue For
                    End If

                    ' The sub-items are added in column order: type text at index 1 and comment at
                    ' index 5. Both export workers read those fixed indices.
                    Dim obj As ListViewItem = ListView1.Items.Add(object_name)
                    obj.ImageIndex = object_type
                    obj.SubItems.Add(typeN2K(object_type))
                    obj.SubItems.Add(dr.Item("STATUS").ToString())
                    obj.SubItems.Add(dr.Item("CREATED").ToString())
                    obj.SubItems.Add(dr.Item("LAST_DDL_TIME").ToString())
                    obj.SubItems.Add(object_comment)

                    obj = Nothing
                Next
            End With

            .EndUpdate()
        End With

        m_pr.HideMessage()
    End Sub

    ''' <summary>
    ''' ツールバーの指定されたボタンと、Filter 分がすべて押されていない場合に、「真」を返す
    ''' </summary>
    ''' <param name="o">ToolStripButton</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FilterChecked(ByVal o As ToolStripButton) As Boolean
        If o.Checked Then Return True
        If Not tsb_Query.Checked AndAlso _
           Not tsb_Synonym.Checked AndAlso _
           Not tsb_Table.Checked Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' 検索ボタンをクリックした場合に、データを再設定する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Search.Click
        MakeListView()
    End Sub

    ''' <summary>
    ''' キーボードイベント：「検索：テキストボックス」を編集した場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsx_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tsx_Search.KeyDown
        ' Setting Checked false then true forces the filter on before the rebuild, whatever its
        ' state was before.
        If e.KeyCode = Keys.Enter Then
            tsb_Search.Checked = False
            tsb_Search.Checked = True
            MakeListView()
            tsx_Search.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' 列クリックイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' ListView1.ListViewItemSorter に設定する ListViewItemComparer オブジェクト
        Static sorter As ListViewItemComparer = Nothing
        Dim lv As ListView = DirectCast(sender, ListView)

        If lv.ListViewItemSorter Is Nothing Then
            sorter = New ListViewItemComparer(lv)
            lv.ListViewItemSorter = sorter
        End If

        sorter.Col = e.Column         '列番号セット

        lv.Sort()                 'ソートする
    End Sub

    ''' <summary>
    ''' 全選択・全解除ボタン押下時のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_SelectAll.Click, tsb_DeSelectAll.Click
        For Each li As ListViewItem In ListView1.Items
            ' One handler serves both buttons: items are ticked when the sender is the select-all
            ' button and unticked otherwise.
            li.Checked = sender Is tsb_SelectAll
        Next
    End Sub

    ''' <summary>
    ''' オブジェクト種別・ボタン押下時のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Table.Click, tsb_Query.Click, tsb_Synonym.Click
        MakeListView()
    End Sub

    ''' <summary>
    ''' オブジェクト選択確認
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NoneChecked() As Boolean
        ' Both export buttons call this first, so a worker never starts with an empty item array.
        If ListView1.CheckedItems.Count = 0 Then
            ErrMsg(My.Resources.ErrNotChecked)
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub tsb_Description_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsb_Description.Click
        If NoneChecked() Then Return

        Dim sfd As New SaveFileDialog
        sfd.Filter = "Excel ファイル (*.xls)|*.xls|すべてのファイル (*.*)|*.*"
        sfd.FileName = "構造書"
        sfd.OverwritePrompt = True
        sfd.CheckFileExists = False
        sfd.RestoreDirectory = True
        ' Cancelling the dialog does nothing. Nothing is shown or started.
        If sfd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim pw As New ProgressWindow(Me)
            ' メッセージウィンドウを表示する
            pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)

            Dim bw As New BackgroundWorker
            With bw
                ' プログレスバーの表示に必要
                .WorkerReportsProgress = True
                ' キャンセル時に必要
                .WorkerSupportsCancellation = True
                ' プログレスバーの更新とキャンセルボタン押下時の処理を追加する
                AddHandler bw.DoWork, New DoWorkEventHandler(AddressOf Desc_DoWork)
                AddHandler bw.ProgressChanged, New ProgressChangedEventHandler(AddressOf Export_ProgressChanged)
                ' The lambda captures this pw, so the completion handler can hide the same window
                ' if the worker throws.
                AddHandler bw.RunWorkerCompleted, Sub(s, ev) Export_RunWorkerCompleted(pw, ev)
            End With

            Dim arg As ExportArg
            arg.pw = pw
            arg.FileName = sfd.FileName
            ' The structure export always passes the fixed version 9 to ExcelCOM, and the dialog
            ' offers only .xls.
            arg.ExcelVersion = 9
            ' The ticked items are copied into an array before the worker starts, so the worker
            ' never touches ListView1.CheckedItems.
            arg.Items = ListView1.CheckedItems.Cast(Of ListViewItem).ToArray()
            bw.RunWorkerAsync(arg)
            ' 非同期処理中
            While bw.IsBusy
                ' スレッド以外の処理の機会を与える
                Application.DoEvents()
                ' スリープする
                System.Threading.Thread.Sleep(1)
            End While

            pw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 定義ファイルの出力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Desc_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread. Every object is written into one temporary file, which is
        ' then copied to the chosen path.
        Dim bw As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Dim arg As ExportArg = DirectCast(e.Argument, ExportArg)
        Dim excel As New ExcelCOM(m_LogonUser, m_LogonPass, m_ConfigPass, arg.ExcelVersion)
        Dim msg As String = ""
        Dim cnt As Integer = 1
        Dim errstr As String = ""
        Dim tempFileName As String = Path.GetTempFileName()

        For Each li As ListViewItem In arg.Items
            ' メッセージを変更する
            arg.Msg = "出力中です ... " + CStr(cnt) + "/" + CStr(arg.Items.Length)
            ' Excelへの出力
            bw.ReportProgress(1, arg)

            Dim objInfo As New dbr_Common.ObjectInfo
            objInfo.Object = li.Text()
            objInfo.Type = typeS2N(li.SubItems.Item(1).Text())
            objInfo.Name = li.SubItems.Item(5).Text()         ' コメント

            ' PostgreSQL views, and DB2 views and synonyms, are not passed to DescribeTable. They
            ' only join the list of objects that were not output.
            If isRdbmsPostgreSql() AndAlso objInfo.Type = typeN.View Then
                errstr = errstr + vbCrLf + objInfo.Object
            ElseIf isRdbmsDB2() AndAlso (objInfo.Type = typeN.View Or objInfo.Type = typeN.Synonym) Then
                errstr = errstr + vbCrLf + objInfo.Object
            Else
                msg = excel.DescribeTable(tempFileName, objInfo)
                ' A non-empty return from DescribeTable counts as a failure for that object. Only
                ' the object name is listed, not the message.
                If msg <> "" Then errstr = errstr + vbCrLf + objInfo.Object
            End If

            cnt += 1
        Next

        If errstr <> "" Then errstr = "以下のオブジェクトは出力されませんでした：" + errstr

        ' テンポラリーファイルをコピーする
        Try
            ' Overwrite is allowed because the save dialog has already confirmed replacing the
            ' file. If the copy fails, the list of skipped objects is replaced by the copy-failure
            ' message.
            File.Copy(tempFileName, arg.FileName, True)
        Catch ex As Exception
            Call WriteTraceLogE(ex)
            errstr = "ファイルのコピーに失敗しました。"
        Finally
            ' テンポラリーファイルの削除
            File.Delete(tempFileName)
        End Try

        ' メッセージを変更する
        arg.Msg = errstr
        ' プログレスバーを消す
        bw.ReportProgress(2, arg)
    End Sub

    ''' <summary>
    ''' データ出力ボタン押下時のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Export.Click
        If NoneChecked() Then Return

        Dim sfd As New SaveFileDialog
        ' The version chooses the dialog filter and is also passed to ExcelCOM. For example, 11
        ' gives .xls and 12 gives .xlsx.
        Dim excelVer As Integer = GetExcelVersion()
        If excelVer <= 11 Then
            sfd.Filter = "Excel ファイル (*.xls)|*.xls|すべてのファイル (*.*)|*.*"
        Else
            sfd.Filter = "Excel ファイル (*.xlsx)|*.xlsx|すべてのファイル (*.*)|*.*"
        End If
        sfd.FileName = "データ一覧"
        sfd.OverwritePrompt = True
        sfd.CheckFileExists = False
        sfd.RestoreDirectory = True
        If sfd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim pw As New ProgressWindow(Me)
            ' メッセージウィンドウを表示する
            pw.ShowMessage(ProgressWindow.LockType.useSetRedraw)

            Dim bw As New BackgroundWorker
            With bw
                ' プログレスバーの表示に必要
                .WorkerReportsProgress = True
                ' キャンセル時に必要
                .WorkerSupportsCancellation = True
                ' プログレスバーの更新とキャンセルボタン押下時の処理を追加する
                AddHandler bw.DoWork, New DoWorkEventHandler(AddressOf Export_DoWork)
                AddHandler bw.ProgressChanged, New ProgressChangedEventHandler(AddressOf Export_ProgressChanged)
                AddHandler bw.RunWorkerCompleted, Sub(s, ev) Export_RunWorkerCompleted(pw, ev)
            End With

            Dim arg As ExportArg
            arg.pw = pw
            arg.FileName = sfd.FileName
            arg.ExcelVersion = excelVer
            arg.Items = ListView1.CheckedItems.Cast(Of ListViewItem).ToArray()
            bw.RunWorkerAsync(arg)
            ' 非同期処理中
            While bw.IsBusy
                ' スレッド以外の処理の機会を与える
                Application.DoEvents()
                ' スリープする
                System.Threading.Thread.Sleep(1)
            End While

            pw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' データ出力処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Export_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Same flow as Desc_DoWork, but it calls ExportTable for every object with no skipping by
        ' database type.
        Dim bw As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Dim arg As ExportArg = DirectCast(e.Argument, ExportArg)
        Dim excel As New ExcelCOM(m_LogonUser, m_LogonPass, m_ConfigPass, arg.ExcelVersion)
        Dim msg As String = ""
        Dim cnt As Integer = 1
        Dim errstr As String = ""
        Dim tempFileName As String = Path.GetTempFileName()

        For Each li As ListViewItem In arg.Items
            ' メッセージを変更する
            arg.Msg = "出力中です ... " + CStr(cnt) + "/" + CStr(arg.Items.Length)
            ' Excelへの出力
            bw.ReportProgress(1, arg)

            Dim objInfo As New dbr_Common.ObjectInfo
            objInfo.Object = li.Text()
            objInfo.Type = typeS2N(li.SubItems.Item(1).Text())
            objInfo.Name = li.SubItems.Item(5).Text()         ' コメント

            msg = excel.ExportTable(tempFileName, objInfo)
            ' Each failed object is listed on its own tab-indented line, followed by the message
            ' ExportTable returned in parentheses.
            If msg <> "" Then errstr += vbCrLf + vbTab + objInfo.Object + "  (" + msg + ")"

            cnt += 1
        Next

        If errstr <> "" Then errstr = "以下のオブジェクトは出力されませんでした：" + errstr

        ' テンポラリーファイルをコピーする
        Try
            File.Copy(tempFileName, arg.FileName, True)
        Catch ex As Exception
            Call WriteTraceLogE(ex)
            errstr = "ファイルのコピーに失敗しました。"
        Finally
            ' テンポラリーファイルを削除する
            File.Delete(tempFileName)
        End Try

        ' メッセージを変更する
        arg.Msg = errstr
        ' プログレスバーを消す
        bw.ReportProgress(2, arg)
    End Sub

    ''' <summary>
    ''' メッセージの設定と完了ポップアップ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Export_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        ' Used by both workers and raised on the UI thread. ProgressPercentage carries a code
        ' here, not a percentage: 1 updates the message and 2 ends the export.
        Dim bw As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Dim arg As ExportArg = DirectCast(e.UserState, ExportArg)
        If e.ProgressPercentage = 1 Then
            arg.pw.SetMessage(arg.Msg)
        ElseIf e.ProgressPercentage = 2 Then
            ' メッセージウィンドウを消す
            arg.pw.HideMessage()

            ' An empty Msg at code 2 means every object was written and the copy succeeded.
            If arg.Msg = "" Then
                InfMsg("Excel の出力処理が終了しました。")
            Else
                ErrMsg(arg.Msg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An exception that ended the worker: the progress window goes and the failure is shown.
    ''' </summary>
    Private Sub Export_RunWorkerCompleted(ByVal pw As ProgressWindow, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' A normal finish is already reported through progress code 2, so this handler acts only
        ' when DoWork threw.
        If e.Error Is Nothing Then Return
        Call WriteTraceLogE(e.Error)
        pw.HideMessage()
        ErrMsg("Excel の出力処理に失敗しました。")
    End Sub
End Class
