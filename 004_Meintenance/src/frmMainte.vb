' Maintenance form that lets the user pick either all database objects or only the ones checked in
' a list, then run an export, statistics or compile action on them. Load reads the user file with
' the logon credentials, builds the toolbar radio buttons and image lists, and disables the action
' buttons while the TaskTray plugin reports a running task, turning them back on when that plugin
' notifies. Choosing individual mode, or changing the search or type filters, starts the OdbcInfo
' plugin through MakeListView, and its Notify callback MakeListview2 fills the ListView from the
' worker host's DataTable. Export writes a temporary batch file and parameter file and hands both
' to the TaskTray plugin, and closing the form saves the toolbar layout to the user file.
Option Strict On

Imports dbr_Common.CommonModules
Imports System.IO
Imports System.Text


Public Class frmMainte

    ''' <summary>
    ''' Created in code rather than in the designer; Load wraps each one in a ToolStripControlHost
    ''' so it can sit on ts_Exec.
    ''' </summary>
    Friend rb_Multi As New RadioButton
    Friend rb_Single As New RadioButton

    Private m_LogonUser As String
    Private m_LogonPass As String
    Private m_ConfigPass As String

    Private m_usr As System.Xml.Linq.XDocument

    ''' <summary>
    ''' The plugin, worker host and progress window are created the first time MakeListView needs
    ''' them and are then reused on every later rebuild.
    ''' </summary>
    Private m_po As plugin.IPlugin = Nothing
    Private m_ho As dbr_Common.WorkerThreadHost = Nothing
    Private m_pr As dbr_Common.ProgressWindow = Nothing

    ''' <summary>
    ''' para must hold at least three entries: the logon user, the logon password and the config
    ''' password, read by position.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        m_LogonUser = para(0).ToString
        m_LogonPass = para(1).ToString
        m_ConfigPass = para(2).ToString

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub frmMainte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()

        Dim tsh As _
            ToolStripControlHost

        rb_Multi.Text = "一括(&Z)"
        rb_Multi.BackColor = Color.Transparent
        AddHandler rb_Multi.CheckedChanged, AddressOf CheckedChanged
        tsh = New ToolStripControlHost(rb_Multi)
        Me.ts_Exec.Items.Add(tsh)

        rb_Single.Text = "個別(&K)"
        rb_Single.BackColor = Color.Transparent
        AddHandler rb_Single.CheckedChanged, AddressOf CheckedChanged
        tsh = New ToolStripControlHost(rb_Single)
        Me.ts_Exec.Items.Add(tsh)

        ' Set after both handlers are attached, so CheckedChanged runs for bulk mode and leaves
        ' the list and filter controls disabled from the start.
        rb_Multi.Checked = True

        ' ユーザーファイルを読む
        m_usr = DecodeUsrFile(GetUserFileName(m_LogonUser), _
                              m_LogonPass)

        ' Needs m_usr from the line above; FormClosing saves the positions back into the same
        ' document.
        LoadToolStripFloatingToolbarPosition(m_usr, _
                                             Me.ToolStripContainer1.TopToolStripPanel, _
                                             Me.Name)

        SetupImageList()
        ' configの色
        SetConfigColor()

        ' 二重起動ならば更新関連系を無効にする
        If CallPlugin(Nothing, _
                      "TaskTray", _
                      "Act", _
                      1) = 1 Then
            ' タスクトレイコントロールが存在した場合は
            ' （つまり起動中ならば）ボタン類を無効にする

            Me.tsb_Export.Enabled = False
            Me.tsb_Statistics.Enabled = False
            Me.tsb_Compile.Enabled = False

            ' Subscribes to the tray plugin so TaskTrayNotify can turn the three buttons back on
            ' when the running task reports back.
            With m_plugins("TaskTray")
                AddHandler .Notify, _
                    AddressOf TaskTrayNotify
            End With

        End If

    End Sub

    ''' <summary>
    ''' Removes its own handler first so it runs only once per subscription made in Load.
    ''' </summary>
    Private Sub TaskTrayNotify(ByRef para As ArrayList)
        With m_plugins("TaskTray")
            RemoveHandler .Notify, _
                AddressOf TaskTrayNotify
        End With
        CheckForIllegalCrossThreadCalls = False

        Me.tsb_Export.Enabled = True
        Me.tsb_Statistics.Enabled = True
        Me.tsb_Compile.Enabled = True
    End Sub

    Private Sub frmMainte_FormClosing(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The toolbar layout is stored in m_usr before the user file is written, so the next Load
        ' can restore it.
        SaveToolStripFloatingToolbarPosition(m_usr, _
                                             Me.ToolStripContainer1.TopToolStripPanel, _
                                             Me.Name)
        ' ユーザーファイルを書く
        EncodeUsrFile(m_usr, _
                      GetUserFileName(m_LogonUser), _
                      "")

        CallPlugin(Nothing, "Home", "Act", 4, Nothing)

    End Sub

    Public Sub SetConfigColor()

        Dim ini As New dbr_Common.DbrIni

        Me.BackColor = ini.form.backgroundcolor

        Me.ToolStripContainer1.TopToolStripPanel. _
            BackColor = ini.form.backgroundcolor

    End Sub

    ''' <summary>
    ''' Image order fixes the index: Usergroup 0, User 1, Table 2, View 3, Synonym 4. MakeListview2
    ''' uses the numeric object type directly as ImageIndex, so this order must match those type
    ''' numbers.
    ''' </summary>
    Private Sub SetupImageList()

        Dim sml As New ImageList

        Dim lar As New ImageList
        Dim ob As String()

        sml.ImageSize = New Size(16, 16)
        lar.ImageSize = New Size(32, 32)

        ob = New String() {"Usergroup", "User", "Table", "View", "Synonym"}

        For Each s As String In ob
            ' イメージリストの設定
            sml.Images.Add(CType(My.Resources.ResourceManager.GetObject("img_16x16_" & s), Image))

            lar.Images.Add(CType(My.Resources.ResourceManager.GetObject("img_32x32_" & s), Image))
        Next

        Me.ListView1.SmallImageList = sml
        Me.ListView1.LargeImageList = lar

        Me.ListView1.CheckBoxes = True

    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and a switch raises CheckedChanged on the one turning
    ''' off as well; the early exit lets only the newly checked button act.
    ''' </summary>
    Private Sub CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim rb As RadioButton
        rb = CType(sender, RadioButton)

        If rb.Checked = False Then Exit Sub

        If rb Is rb_Single Then
            ' 個別
            For Each c As Control In New Control() {Me.ListView1, Me.tsf_Filter, Me.tsf_Search, Me.tsf_Select}
                c.Enabled = True
            Next

            ' Only individual mode needs the object list, so it is rebuilt each time that mode is
            ' chosen.
            MakeListView()

        Else
            ' 一括
            For Each c As Control In New Control() {Me.ListView1, Me.tsf_Filter, Me.tsf_Search, Me.tsf_Select}
                c.Enabled = False
            Next

        End If
    End Sub

    ''' <summary>
    ''' Starts an asynchronous load: it shows the progress window, adds MakeListview2 as the Notify
    ''' handler and runs the plugin; the list is filled only when the plugin notifies.
    ''' </summary>
    Private Sub MakeListView()

        If Me.m_pr Is Nothing Then
            Me.m_pr = New dbr_Common.ProgressWindow(Me)
        End If
        Me.m_pr.ShowMessage(dbr_Common.ProgressWindow.LockType.useSetRedraw)

        If Me.m_ho Is Nothing Then
            Me.m_ho = New dbr_Common.WorkerThreadHost
        End If

        If Me.m_po Is Nothing Then
            Me.m_po = dbr_Common.CommonModules.LoadPlugin("OdbcInfo.dll", Me.m_ho)
        End If

        Dim para As New ArrayList

        ' The first three entries pass on the form's credentials; the rest are passed to the
        ' plugin unchanged.
        para.Add(Me.m_LogonUser)
        para.Add(Me.m_LogonPass)
        para.Add(Me.m_ConfigPass)
        para.Add(-1)
        para.Add("")
        para.Add(2)
        para.Add(1)

        AddHandler Me.m_po.Notify, _
                    AddressOf MakeListview2
        Me.m_po.Run(para)
    End Sub
    ''' <summary>
    ''' Called through the plugin's Notify event. A non-null first entry in para means the query
    ''' failed, so it hides the progress window, shows the error and leaves the list as it was.
    ''' </summary>
    Private Sub MakeListview2(ByRef para As ArrayList)

        Dim obs As String
        Dim cmt As String
        Dim typ As Integer
        Dim r As DataRow
        Dim Filter As String
        Dim item As ListViewItem

        ' MakeListView adds this handler on every call; removing it here keeps each run to a
        ' single callback instead of letting handlers pile up and rebuild the list repeatedly.
        RemoveHandler Me.m_po.Notify, _
                    AddressOf MakeListview2

        If para IsNot Nothing Then
            If para.Count >= 1 Then
                If para(0) IsNot Nothing Then
                    Me.m_pr.HideMessage()
                    dbr_Common.CommonModules.ErrMsg(My.Resources.ErrDB)
                    Return
                End If
            End If
        End If

        ' Clear removes the columns as well as the items, so the columns are added again on every
        ' rebuild.
        With Me.ListView1

            .BeginUpdate()

            ' クリア
            .Clear()
            .Items.Clear()

            ' 表示形式の設定
            .View = View.Details
            ' チェックボックス
            .CheckBoxes = True

            ' 選択行を反転
            .HideSelection = False
            'グリッド線を表示する
            .GridLines = True

            ' 選択すると行全体が選択される
            .FullRowSelect = True

            ' カラムの設定
            .Columns.Add("オブジェクト名", 150)
            .Columns.Add("タイプ", 70)
            .Columns.Add("状態", 70)
            .Columns.Add("作成日時", 120)
            .Columns.Add("更新日時", 120)
            .Columns.Add("コメント", 400)

            'アイテムを追加する
            For i As Integer = 0 To Me.m_ho.DataTable.Rows.Count - 1

                r = Me.m_ho.DataTable.Rows(i)

                typ = typeS2N(r("OBJECT_TYPE").ToString)
                obs = r("OBJECT_NAME").ToString
                cmt = r("COMMENT").ToString
                Filter = Me.tsx_Search.Text

                ' A row is skipped only when search text is entered, the search button is checked
                ' and the text appears in neither the name nor the comment, compared without
                ' regard to case. With the text "emp", a row named EMPLOYEE is kept.
                If Filter <> "" AndAlso _
                   Me.tsb_Search.Checked AndAlso _
                  (Not Me.tsb_Search.Checked OrElse _
                   (obs.IndexOf(Filter, StringComparison.CurrentCultureIgnoreCase) < 0 AndAlso _
                    cmt.IndexOf(Filter, StringComparison.CurrentCultureIgnoreCase) < 0)) Then

                    GoTo CONTINUE_ANOTHER_ROW

                End If
                ' Only tables, views and synonyms can be listed; other types always fall through
                ' to the skip. The empty branches mean the row is kept.
                If typ = typeN.Table AndAlso _
                  FilterChecked(Me.tsb_Table) Then
                ElseIf typ = typeN.View AndAlso _
                  FilterChecked(Me.tsb_Query) Then
                ElseIf typ = typeN.Synonym AndAlso _
                  FilterChecked(Me.tsb_Synonym) Then
                Else
                    GoTo CONTINUE_ANOTHER_ROW
                End If

                ' Subitems are added in the same order as the columns above: type, status,
                ' created, last DDL time, comment.
                item = .Items.Add(obs)
                item.ImageIndex = typ
                item.SubItems.Add(typeN2K(typ))
                item.SubItems.Add(r("STATUS").ToString)
                item.SubItems.Add(r("CREATED").ToString)
                item.SubItems.Add(r("LAST_DDL_TIME").ToString)
                item.SubItems.Add(cmt)
CONTINUE_ANOTHER_ROW:
            Next

            .EndUpdate()

        End With

        Me.m_pr.HideMessage()
    End Sub

    ''' <summary>
    ''' A type button passes when it is checked, or when none of the three type buttons is checked.
    ''' For example, with only Table checked, tables are listed and views are not; with none
    ''' checked, every type is listed.
    ''' </summary>
    Private Function FilterChecked(ByVal o As ToolStripButton) As Boolean

        If o.Checked Then Return True
        If Not Me.tsb_Query.Checked AndAlso _
           Not Me.tsb_Synonym.Checked AndAlso _
           Not Me.tsb_Table.Checked Then Return True

        Return False

    End Function

    Private Sub tsb_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Search.Click
        MakeListView()
    End Sub

    Private Sub tsx_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tsx_Search.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Setting False and then True leaves the button checked whatever its state was, so the
            ' search filter in MakeListview2 applies to this rebuild.
            tsb_Search.Checked = False : tsb_Search.Checked = True
            MakeListView()

            Me.tsx_Search.SelectAll()
        End If
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        ' Static, so the comparer made on the first click is kept and reused; later clicks only
        ' change the sort column.
        Static lvwColumnSorter As dbr_Common.ListViewItemComparer = Nothing

        Dim myListView As ListView

        ' ColumnClickイベントハンドラのsenderをListViewにキャストする
        myListView = CType(sender, ListView)

        If myListView.ListViewItemSorter Is Nothing Then
            ' ListViewItemComparerオブジェクトを作成し、
            ' SortオブジェクトにListViewItemComparerを設定する
            lvwColumnSorter = New dbr_Common.ListViewItemComparer(myListView)
            myListView.ListViewItemSorter = lvwColumnSorter
        End If
        ' クリックされたカラムを獲得する
        lvwColumnSorter.Col = e.Column

        ' Listを並び替える
        myListView.Sort()
    End Sub

    Private Sub tsb_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_SelectAll.Click, tsb_DeSelectAll.Click
        For Each item As ListViewItem In Me.ListView1.Items
            ' Shared by both buttons: the select button checks every item and the deselect button
            ' clears every item.
            item.Checked = (sender Is tsb_SelectAll)
        Next
    End Sub

    Private Sub tsb_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Table.Click, tsb_Query.Click, tsb_Synonym.Click
        MakeListView()
    End Sub

    Private Sub tsb_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Export.Click
        If SingleButNotChecked() Then Exit Sub

        ' The form closes after the guard passes, whether or not an export was started.
        If isRdbmsOracle() Then ExportOracle()
        Me.Close()
    End Sub

    Private Sub ExportOracle()

        Dim sfd As New SaveFileDialog

        With sfd
            .Filter = _
                "すべてのファイル (*.*)|*.*"
            .FilterIndex = 1
            .FileName = "EXPDAT.DMP"
            ' ダイアログを表示する前に現在のディレクトリを復元するようにする
            .RestoreDirectory = True

        End With

        If sfd.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim tmpBat As String = ""
        Dim tmpPar As String = ""
        Dim tmpBatRen As String = ""
        Try
            ' GetTempFileName creates an empty file; renaming it with a .bat extension lets it run
            ' as a batch file.
            tmpBat = System.IO.Path.GetTempFileName
            tmpPar = System.IO.Path.GetTempFileName
            tmpBatRen = tmpBat & ".bat"

            System.IO.File.Move(tmpBat, tmpBatRen)
        Catch ex As Exception
            WriteTraceLogE(ex)

            ' Each delete is tried on its own so one failure does not stop the others; some of
            ' these files may not exist yet.
            Try
                File.Delete(tmpBat)
            Catch
            End Try
            Try
                File.Delete(tmpBatRen)
            Catch
            End Try
            Try
                File.Delete(tmpPar)
            Catch
            End Try

            ErrMsg("テンポラリファイルの作成に失敗しました")
            Exit Sub
        End Try


        Dim FileName As String
        Dim Path As String

        ' The batch changes into the chosen directory, so the parameter file needs only the file
        ' name. Choosing C:\dump\EXPDAT.DMP gives PUSHD "C:\dump", FILE=EXPDAT.DMP and
        ' LOG=EXPDAT.DMP.LOG.
        Path = System.IO.Path.GetDirectoryName(sfd.FileName)
        FileName = System.IO.Path.GetFileName(sfd.FileName)

        Dim x As System.Xml.Linq.XDocument

        x = DecodeUsrFile(cConfigFileName(), _
                          Me.m_ConfigPass)

        If x Is Nothing Then
            ErrMsg("パスワードの取得に失敗しました")
            Exit Sub
        End If

        Dim uid As String = ""
        Dim pwd As String = ""

        Try
            ' The user name and password come from the config/oracle/uid and pwd elements; if
            ' either element is missing, the chain throws and the catch below reports it.
            uid = x.Element("config").Element("oracle").Element("uid").Value
            pwd = x.Element("config").Element("oracle").Element("pwd").Value

        Catch ex As Exception
            WriteTraceLogE(ex)
            ErrMsg("パスワードの取得に失敗しました")
            Exit Sub
        End Try

        ' The batch takes %1 user, %2 password and %3 parameter file path (quoted; %~3 is the path
        ' without its quotes, for PARFILE). It deletes the parameter file and then itself, with
        ' ping -n 2 giving about a one-second pause before each delete.
        Using bat As New StreamWriter(tmpBatRen, _
                                      False, _
                                      Encoding.GetEncoding("shift_jis"))
            With bat

                .WriteLine("@ECHO OFF")
                .WriteLine("TITLE エクスポート")
                .WriteLine("PUSHD ""{0}""", Path)
                .WriteLine("EXP %1/%2 PARFILE='%~3'")
                .WriteLine("@ping -n 2 localhost >NUL")
                .WriteLine("DEL %3")
                .WriteLine("POPD")
                .WriteLine("@ping -n 2 localhost >NUL")
                .WriteLine("DEL ""{0}""", tmpBatRen)

                .Close()

            End With
        End Using

        Using par As New StreamWriter(tmpPar, _
                                      False, _
                                      Encoding.GetEncoding("shift_jis"))
            With par

                .WriteLine("FILE={0}", FileName)
                .WriteLine("LOG={0}.LOG", FileName)
                ' Bulk mode asks for a full export; individual mode writes TABLES=( followed by
                ' each checked object name on its own line, then a closing bracket.
                If rb_Multi.Checked Then
                    .WriteLine("FULL=Y")
                Else
                    ' 個別選択の場合
                    .WriteLine("TABLES=(")

                    Dim item As ListViewItem

                    For Each item In Me.ListView1.CheckedItems

                        .WriteLine("{0}", item.Text)

                    Next

                    .WriteLine(")")

                End If

            End With
        End Using

        ' The arguments become %1 user, %2 password and %3 the quoted parameter-file path,
        ' matching the batch written above; the last value is passed as the task title.
        CallPlugin(Nothing, "TaskTray", "Run", _
                   tmpBatRen, _
                   uid & " " & _
                       pwd & " """ & _
                       tmpPar & """", _
                   "エクスポート")

    End Sub

    Private Sub ExportSqlServer()

    End Sub

    ''' <summary>
    ''' Only reports the targets in a message box: "すべて" in bulk mode, otherwise the checked names
    ''' each followed by ", ", so A and B give "A, B, ". The form then closes.
    ''' </summary>
    Private Sub Tsb_Statistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Statistics.Click
        If SingleButNotChecked() Then Exit Sub

        Dim msg As String = ""
        Dim item As ListViewItem

        If rb_Multi.Checked Then
            msg = "すべて"
        Else

            For Each item In Me.ListView1.CheckedItems
                msg = msg & _
                    item.Text & ", "
            Next

        End If

        MsgBox("統計情報" & vbNewLine & _
               "対象オブジェクト=" & msg)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the same target text as the statistics action, shows it under the compile heading and
    ''' then closes the form.
    ''' </summary>
    Private Sub Tb_Compile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Compile.Click
        If SingleButNotChecked() Then Exit Sub

        Dim msg As String = ""
        Dim item As ListViewItem

        If rb_Multi.Checked Then
            msg = "すべて"
        Else

            For Each item In Me.ListView1.CheckedItems
                msg = msg & item.Text & ", "
            Next

        End If

        MsgBox("コンパイル" & vbNewLine & _
               "対象オブジェクト=" & msg)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True after showing the error when individual mode is on and nothing is checked; in
    ''' bulk mode it always returns False, so the actions go ahead.
    ''' </summary>
    Private Function SingleButNotChecked() As Boolean
        If rb_Single.Checked And Me.ListView1.CheckedItems.Count = 0 Then
            ErrMsg(My.Resources.ErrNotChecked)
            Return True
        End If
        Return False
    End Function
End Class
