' Lists database objects and .sql script files, each with a mark that starts from how far it is
' already registered among the "menu" entries of the parent frmMenu's XML documents. The
' constructor loads the OdbcInfo.dll plugin with this form as its host. On Load, CreateListView
' starts the plugin, and CreateListView2, called back through Notify, adds script rows to the host
' DataTable and copies every row into the master list ListViewX. MakeListView then rebuilds the
' visible ListView1 from ListViewX under the search, type and registration filters. Each mark
' changed on ListView1 is copied back to ListViewX by item key, so it survives the next refilter.
Imports dbr_Common.CommonModules
Imports plugin

Public Class frmAddRemove
    Implements IPluginHost
    ''' <summary>
    ''' Only the DataTable setter assigns this, and the plugin can reach that setter as host.
    ''' CreateListView2 adds rows to it and reads every row, so it has to be set before Notify
    ''' arrives.
    ''' </summary>
    Private _dt As System.Data.DataTable
    Private _lv As System.Windows.Forms.ListView
    Private _ss As System.Windows.Forms.StatusStrip
    Private _ts As System.Windows.Forms.ToolStrip
    Private _tv As System.Windows.Forms.TreeView

    ''' <summary>
    ''' The three credentials are passed, in this order, as the first three plugin parameters.
    ''' </summary>
    Private m_LogonUser As String
    Private m_LogonPass As String
    Private m_ConfigPass As String
    ''' <summary>
    ''' Number of base icons (six) in each image list; the makeUsuiImage copies made in
    ''' SetupImageList start at this index.
    ''' </summary>
    Private m_UsuiOffset As Integer
    ''' <summary>
    ''' Parent arrives as Object and is converted on assignment, so it must be a frmMenu: its user,
    ''' tree, list and bounds are read throughout.
    ''' </summary>
    Private m_parent As frmMenu
    ''' <summary>
    ''' Read by MakeListView; with both boxes checked an object passes if either condition holds, so
    ''' everything shows.
    ''' </summary>
    Private cb_HideRegistered As New CheckBox
    Private cb_ShowRegistered As New CheckBox
    Private m_op As IPlugin
    Private _progress As dbr_Common.ProgressWindow

    Public Property DataTable() As System.Data.DataTable Implements IPluginHost.DataTable
        Get
            Return _dt
        End Get
        Set(ByVal value As System.Data.DataTable)
            _dt = value
        End Set
    End Property

    Public Property ListView() As System.Windows.Forms.ListView Implements IPluginHost.ListView
        Get
            Return _lv
        End Get
        Set(ByVal value As System.Windows.Forms.ListView)
            _lv = value
        End Set
    End Property

    Public ReadOnly Property MainForm() As System.Windows.Forms.Form Implements IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    Public Property StatusStrip() As System.Windows.Forms.StatusStrip Implements IPluginHost.StatusStrip
        Get
            Return _ss
        End Get
        Set(ByVal value As System.Windows.Forms.StatusStrip)
            _ss = value
        End Set
    End Property

    Public Property ToolStrip() As System.Windows.Forms.ToolStrip Implements IPluginHost.ToolStrip
        Get
            Return _ts
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStrip)
            _ts = value
        End Set
    End Property

    Public Property TreeView() As System.Windows.Forms.TreeView Implements IPluginHost.TreeView
        Get
            Return _tv
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)
            _tv = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent runs first so the designer controls exist before the ProgressWindow is
    ''' made for this form; the plugin is loaded here but started only on Load.
    ''' </summary>
    Public Sub New(ByVal LogonUser As String, ByVal LogonPass As String, ByVal ConfigPass As String, ByVal Parent As Object)
        MyBase.New()

        InitializeComponent()

        m_LogonUser = LogonUser
        m_LogonPass = LogonPass
        m_ConfigPass = ConfigPass
        m_parent = Parent
        m_op = LoadPlugin("OdbcInfo.dll", Me)
        _progress = New dbr_Common.ProgressWindow(Me)
    End Sub

    ''' <summary>
    ''' The order matters: SetupImageList needs the parent's selected tree node and ListView1's back
    ''' color, and CreateListView comes last because its callback adds items whose image indices
    ''' point into the lists set up here.
    ''' </summary>
    Private Sub frmAddRemove_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = ApplicationIcon()

        cb_HideRegistered.Text = "未登録のみ表示"
        cb_HideRegistered.BackColor = Color.Transparent
        AddHandler cb_HideRegistered.CheckedChanged, AddressOf CheckedChanged
        Me.tsf_Filter.Items.Add(New System.Windows.Forms.ToolStripControlHost(cb_HideRegistered))

        cb_ShowRegistered.Text = "登録済のみ表示"
        cb_ShowRegistered.BackColor = Color.Transparent
        AddHandler cb_ShowRegistered.CheckedChanged, AddressOf CheckedChanged
        Me.tsf_Filter.Items.Add(New System.Windows.Forms.ToolStripControlHost(cb_ShowRegistered))

        LoadToolStripFloatingToolbarPosition(m_parent.m_usr, Me.ToolStripContainer1.TopToolStripPanel, Me.Name)
        Call SetupImageList()

        ' 各種設定をiniファイルから反映
        SetConfigColor()
        ' Opens over the parent's normal bounds and in its window state, so a maximized parent
        ' gives a maximized form.
        Me.Size = m_parent.RestoreBounds.Size
        Me.Location = m_parent.RestoreBounds.Location
        Me.WindowState = m_parent.WindowState

        CreateListView()
    End Sub

    ' 各種設定をiniファイルから反映
    Public Sub SetConfigColor()
        Dim ini As New dbr_Common.DbrIni

        Me.BackColor = ini.form.backgroundcolor
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = ini.form.backgroundcolor
    End Sub

    ''' <summary>
    ''' Shared by both registration checkboxes; each change refilters from ListViewX without
    ''' querying again.
    ''' </summary>
    Private Sub CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call MakeListView()
    End Sub

    Private Sub frmAddRemove_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Pairs with LoadToolStripFloatingToolbarPosition in Load, under the same user and form
        ' name.
        SaveToolStripFloatingToolbarPosition(m_parent.m_usr, Me.ToolStripContainer1.TopToolStripPanel, Me.Name)
    End Sub

    ' 設定
    Private Sub SetupImageList()
        ' イメージリスト設定
        Dim ts_ImageList As New ImageList
        Dim tl_ImageList As New ImageList
        ts_ImageList.ImageSize = New Size(16, 16)
        tl_ImageList.ImageSize = New Size(32, 32)
        Dim objlist() As String = _
        {"Usergroup", "User", "Table", "View", "Synonym", "Script"}
        ' Image order fixes the indices. typeNo is used as the image index, and the type filter
        ' treats 2 as table, 3 as query, 4 as synonym and 5 as script, so this order must stay in
        ' step.
        For Each obj As String In objlist
            ts_ImageList.Images.Add(My.Resources.ResourceManager.GetObject("img_16x16_" & obj))
            tl_ImageList.Images.Add(My.Resources.ResourceManager.GetObject("img_32x32_" & obj))
        Next

        ' Six names give icons at 0 to 5; the loop then appends makeUsuiImage copies at 6 to 11,
        ' e.g. User at 1 and its copy at 7.
        m_UsuiOffset = ts_ImageList.Images.Count
        For i As Integer = 0 To m_UsuiOffset - 1
            ts_ImageList.Images.Add(makeUsuiImage( _
                 ts_ImageList.Images(i), Me.ListView1.BackColor, 60))
            tl_ImageList.Images.Add(makeUsuiImage( _
                 tl_ImageList.Images(i), Me.ListView1.BackColor, 60))
        Next
        ListView1.SmallImageList = ts_ImageList
        ListView1.LargeImageList = tl_ImageList

        ListView1.CheckBoxes = False
        ' Mono draws no state image without CheckBoxes: ListView1_DrawSubItem draws the marks.
        ListView1.OwnerDraw = True
        ' A selected child node, or a root with at most one child, can only get 0 or 1 from
        ' RegisteredCond, so the two-state list is used; a root with two or more children can also
        ' get 2. SelectedNode must not be Nothing here.
        If (m_parent.TreeView1.SelectedNode.Parent IsNot Nothing) OrElse _
            (m_parent.TreeView1.SelectedNode.Parent Is Nothing AndAlso m_parent.TreeView1.SelectedNode.Nodes.Count <= 1) Then
            ListView1.StateImageList = TriStateCheckBoxImageList(2)
        Else
            ListView1.StateImageList = TriStateCheckBoxImageList(3)
        End If
    End Sub

    ' Viewの生成
    Private Sub CreateListView()
        ' Stays up until CreateListView2 hides it, on both the failure and the success path.
        _progress.ShowMessage(dbr_Common.ProgressWindow.LockType.useSetRedraw)

        ' The first three entries are the logon user, password and config password; the remaining
        ' values are passed as they stand.
        Dim para As New ArrayList
        para.Add(m_LogonUser)
        para.Add(m_LogonPass)
        para.Add(m_ConfigPass)
        para.Add(-1)
        para.Add("")
        para.Add(2)
        para.Add(1)
        ' Attached just before Run and removed first thing in CreateListView2, so only this run's
        ' Notify builds the list.
        AddHandler m_op.Notify, AddressOf CreateListView2
        m_op.Run(para)
    End Sub
    ''' <summary>
    ''' A non-Nothing first entry in para means failure: the form shows an error and closes.
    ''' Otherwise each .sql file directly in cScriptFilePath becomes a six-column row like the
    ''' plugin's rows. All rows then go into ListViewX, and MakeListView copies the filtered subset
    ''' into ListView1.
    ''' </summary>
    Private Sub CreateListView2(ByRef para As ArrayList)
        Dim sqlFile As String
        Dim tmpRs() As Object
        Dim finfo As IO.FileInfo

        RemoveHandler m_op.Notify, AddressOf CreateListView2
        If (Not para Is Nothing) AndAlso (para.Count >= 1) AndAlso (Not para(0) Is Nothing) Then
            ' データ取得失敗時：エラーメッセージを表示、終了
            _progress.HideMessage()
            ErrMsg(My.Resources.ErrError)
            Me.Close()
            Exit Sub
        End If

        ' スクリプト一覧を取得
        For Each sqlFile In System.IO.Directory.GetFiles(cScriptFilePath, "*.sql", System.IO.SearchOption.TopDirectoryOnly)
            ' Columns match the object rows: name, type text, state, created, updated, comment;
            ' the comment is the file name.
            tmpRs = New Object(5) {}
            finfo = New System.IO.FileInfo(sqlFile)
            tmpRs(0) = IO.Path.GetFileName(sqlFile)
            tmpRs(1) = "スクリプト"
            tmpRs(2) = "VALID"
            tmpRs(3) = finfo.CreationTime
            tmpRs(4) = finfo.LastWriteTime
            tmpRs(5) = tmpRs(0)
            _dt.Rows.Add(tmpRs)
        Next

        ' DataTable を ListView に読み込む
        Dim lv As ListView = Me.ListViewX
        Dim nobj As String
        Dim objcomment As String
        Dim typeNo As Integer
        Dim regflg As Integer
        Dim chkflg As Integer
        With lv
            .BeginUpdate()
            ' Dropping the sorter keeps rows in table order while they are added.
            .ListViewItemSorter = Nothing

            .Clear()
            .View = View.Details
            .CheckBoxes = False
            .HideSelection = False
            .GridLines = True
            .FullRowSelect = True
            .Columns.Add("オブジェクト名", 150)
            .Columns.Add("タイプ", 70)
            .Columns.Add("状態", 70)
            .Columns.Add("作成日時", 120)
            .Columns.Add("更新日時", 120)
            .Columns.Add("コメント", 400)

            For i As Integer = 0 To _dt.Rows.Count - 1
                ' Lets pending window messages run while a long table loads.
                Application.DoEvents()
                typeNo = typeS2N(_dt.Rows(i).Item(1).ToString())
                nobj = _dt.Rows(i).Item(0).ToString()
                objcomment = ""
                ' If the parent's list has an item keyed by this name, that item's text
                ' (SubItems(0)) becomes the comment; otherwise column 5 is used, then the name
                ' when column 5 is empty.
                If m_parent.ListView1.Items.ContainsKey(nobj) Then
                    objcomment = m_parent.ListView1.Items.Item(nobj).SubItems(0).Text
                Else
                    objcomment = _dt.Rows(i).Item(5).ToString()
                    If objcomment = "" Then
                        objcomment = _dt.Rows(i).Item(0).ToString()
                    End If
                End If
                regflg = 0
                chkflg = 0
                ' The 0, 1 or 2 from RegisteredCond becomes the starting mark and is also kept in
                ' Tag.
                regflg = RegisteredCond(nobj)
                ' Key and text are both the name, so the handlers below find the ListViewX twin of
                ' a ListView1 item by its text.
                With .Items.Add(nobj, nobj, typeNo)
                    .SubItems.Add(typeN2K(typeNo))
                    .SubItems.Add(_dt.Rows(i).Item(2).ToString())
                    .SubItems.Add(_dt.Rows(i).Item(3).ToString())
                    .SubItems.Add(_dt.Rows(i).Item(4).ToString())
                    .SubItems.Add(objcomment)
                    .StateImageIndex = regflg
                    .Tag = regflg
                End With
            Next
            .EndUpdate()
        End With

        MakeListView()
        _progress.HideMessage()
    End Sub

    ' リスト生成
    Private Function FilterChecked(ByVal o As System.Windows.Forms.ToolStripButton) As Boolean
        If o.Checked Then Return True
        If Not tsb_FilterQuery.Checked AndAlso _
        Not tsb_FilterSynonym.Checked AndAlso _
        Not tsb_FilterTable.Checked AndAlso _
        Not tsb_FilterScript.Checked Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The mark of each copied item is taken from ListViewX's StateImageIndex, so marks the user
    ''' changed survive every refilter; no data is reloaded.
    ''' </summary>
    Private Sub MakeListView()
        Me.Cursor = Cursors.WaitCursor

        Dim nobj As String
        Dim tcreated As String
        Dim tupdated As String
        Dim objcomment As String
        Dim tstate As String
        Dim typeNo As Integer
        Dim regflg As Integer
        Dim filter As String

        Dim lv As ListView = Me.ListView1
        With lv
            .BeginUpdate()
            .ListViewItemSorter = Nothing

            .Clear()
            .View = View.Details
            .CheckBoxes = False
            .HideSelection = False
            .GridLines = True
            .FullRowSelect = True
            .Columns.Add("オブジェクト名", 150)
            .Columns.Add("タイプ", 70)
            .Columns.Add("状態", 70)
            .Columns.Add("作成日時", 120)
            .Columns.Add("更新日時", 120)
            .Columns.Add("コメント", 400)

            For Each itm As ListViewItem In ListViewX.Items
                Application.DoEvents()
                nobj = itm.Text
                typeNo = typeS2N(itm.SubItems(1).Text)
                tstate = itm.SubItems(2).Text
                tcreated = itm.SubItems(3).Text
                tupdated = itm.SubItems(4).Text
                objcomment = itm.SubItems(5).Text
                regflg = itm.StateImageIndex

                'フィルタ
                filter = tsx_Search.Text
                ' Applies only while tsb_Search is checked; it matches, ignoring case, anywhere in
                ' the name or the comment column.
                If filter <> "" Then
                    If tsb_Search.Checked Then
                        If Not tsb_Search.Checked OrElse _
                        (nobj.IndexOf(filter, System.StringComparison.CurrentCultureIgnoreCase) < 0 AndAlso _
                         objcomment.IndexOf(filter, System.StringComparison.CurrentCultureIgnoreCase) < 0) Then
                            Continue For
                        End If
                    End If
                End If

                ' If no type button is checked, all four types pass. Any other typeNo is never
                ' shown.
                If typeNo = typeN.Table AndAlso FilterChecked(tsb_FilterTable) Then
                ElseIf typeNo = typeN.View AndAlso FilterChecked(tsb_FilterQuery) Then
                ElseIf typeNo = typeN.Synonym AndAlso FilterChecked(tsb_FilterSynonym) Then
                ElseIf typeNo = 5 AndAlso FilterChecked(tsb_FilterScript) Then
                Else : Continue For
                End If

                ' Asks RegisteredCond again, so this goes by the registration in the parent's XML,
                ' not by the user's current mark. Hide keeps 0; Show keeps 1 and 2.
                If Not cb_HideRegistered.Checked AndAlso Not cb_ShowRegistered.Checked Then
                ElseIf (cb_HideRegistered.Checked And RegisteredCond(nobj) = 0) Then
                ElseIf (cb_ShowRegistered.Checked And RegisteredCond(nobj) <> 0) Then
                Else
                    Continue For
                End If

                With .Items.Add(nobj, nobj, typeNo)
                    .SubItems.Add(typeN2K(typeNo))
                    .SubItems.Add(tstate)
                    .SubItems.Add(tcreated)
                    .SubItems.Add(tupdated)
                    .SubItems.Add(objcomment)
                    .StateImageIndex = regflg
                    .Tag = regflg
                End With
            Next itm
            .EndUpdate()
        End With

        Me.Cursor = Cursors.Default
    End Sub

    ' 登録状況を集計(0:未登録 1:登録済 2:一部登録)
    Private Function RegisteredCond(ByVal obj As String) As Integer
        Dim rtnint As Integer
        If m_parent.TreeView1.SelectedNode.Parent IsNot Nothing _
        Then ' 選択されたタブがツリーであれば
            Dim regflg As Boolean = False
            For Each xml As System.Xml.Linq.XElement In CType(m_parent.TreeView1.SelectedNode.Tag, System.Xml.Linq.XDocument).Element("user").Elements("menu")
                If xml.Element("object").Value.ToLowerInvariant = obj.ToLowerInvariant Then
                    ' 指定されたオブジェクトが見つかったら以降の検索を停止
                    regflg = True
                    Exit For
                End If
            Next
            ' 登録済であれば分数の分子を１インクリメント
            If regflg Then rtnint += 1

            ' ステータスを返却
            Return rtnint
        Else
            ' 選択されたタブがリストであれば
            For Each tn As TreeNode In m_parent.TreeView1.Nodes(0).Nodes
                Dim regflg As Boolean = False
                For Each xml As System.Xml.Linq.XElement In CType(tn.Tag, System.Xml.Linq.XDocument).Element("user").Elements("menu")
                    If xml.Element("object").Value.ToLowerInvariant = obj.ToLowerInvariant Then
                        ' 指定されたオブジェクトが見つかったら以降の検索を停止
                        regflg = True
                        Exit For
                    End If
                Next
                ' 登録済であれば分数の分子を１インクリメント
                If regflg Then rtnint += 1
            Next

            ' オブジェクトの状態判定
            If rtnint = 0 Then
                Return 0 ' ステータス
            ElseIf rtnint = m_parent.TreeView1.Nodes(0).Nodes.Count Then
                Return 1 ' ステータス
            Else
                Return 2 ' ステータス
            End If
        End If
    End Function

    ''' <summary>
    ''' Each type button click rebuilds ListView1 under the new type filter.
    ''' </summary>
    Private Sub FilterCheckedChanged() Handles tsb_FilterTable.Click, tsb_FilterQuery.Click, tsb_FilterSynonym.Click, tsb_FilterScript.Click
        Call MakeListView()
    End Sub

    ' 検索(Filter)
    Private Sub tsb_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsb_Search.Click
        Call MakeListView()
    End Sub
    Private Sub tsx_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tsx_Search.KeyDown
        ' 検索（Filter）フィールドでリターンキーを検知
        If e.KeyCode = Keys.Enter Then
            ' Setting false then true leaves the button checked whatever its state, so Enter
            ' always applies the text filter.
            tsb_Search.Checked = False
            tsb_Search.Checked = True
            Call MakeListView()
            tsx_Search.SelectAll()
        End If
    End Sub

    ' 全選択(チェックで1,Uncheckで0)
    Private Sub tsb_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_SelectAll.Click, tsb_DeselectAll.Click
        Me.Cursor = Cursors.WaitCursor
        ' 1 marks and 0 clears every item now in ListView1; items hidden by the filters keep their
        ' marks in ListViewX.
        Dim val As Integer = IIf(sender Is tsb_SelectAll, 1, 0)
        For Each itm As ListViewItem In Me.ListView1.Items
            itm.StateImageIndex = val
            Me.ListViewX.Items(itm.Text).StateImageIndex = val
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ' 実行
    Private Sub tsb_Execute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_Execute.Click
        If AskMsg(My.Resources.AskExecute) = MsgBoxResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ' ソート
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Static so the comparer outlives the call; MakeListView sets the sorter to Nothing on
        ' each rebuild, so the next click makes a fresh comparer.
        Static lvwColumnSorter As dbr_Common.ListViewItemComparer
        Dim lv As ListView = CType(sender, ListView)

        ' クリック列が以前と同じならば並び順を逆にする
        If lv.ListViewItemSorter Is Nothing Then
            '各列の基本となるクラスの生成
            lvwColumnSorter = New dbr_Common.ListViewItemComparer(lv)
            'ListView1にこれを指定する
            lv.ListViewItemSorter = lvwColumnSorter
        End If
        lvwColumnSorter.Col = e.Column
        lv.Sort()
    End Sub

    ' チェックボックス連動
    Private Sub TreeOrList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' 全選択・消去(Ctrl+A)
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            ' Passes tsb_SelectAll, so Ctrl+A always marks everything and never clears.
            Call tsb_SelectAll_Click(Me.tsb_SelectAll, Nothing)
            e.Handled = True

        End If

        ' 選択・解除(Space)
        If e.Modifiers = Keys.None And e.KeyCode = Keys.Space Then
            Dim itm As ListViewItem = Me.ListView1.FocusedItem
            If itm IsNot Nothing Then
                ' Steps through as many states as the state image list holds, e.g. with three
                ' images 2 goes back to 0; the ListViewX twin gets the same value.
                itm.StateImageIndex = (itm.StateImageIndex + 1) Mod Me.ListView1.StateImageList.Images.Count
                Me.ListViewX.Items(itm.Text).StateImageIndex = itm.StateImageIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also bound to MouseDoubleClick, so a double-click on the mark steps it as well.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick, ListView1.MouseDoubleClick
        Dim lv As ListView = CType(sender, ListView)
        Dim cp As Point = lv.PointToClient(Cursor.Position)
        Dim info As ListViewHitTestInfo = lv.HitTest(cp)
        ' Mono leaves the keys with the progress window that the list was loaded under, and a click
        ' does not take them back: Space steps the clicked object only once the list has them.
        lv.Focus()

        ' The mark is where ListView1_DrawSubItem draws it (Mono's HitTest knows no state image
        ' without CheckBoxes).
        If info.Item IsNot Nothing AndAlso cp.X < info.Item.Bounds.X + lv.StateImageList.ImageSize.Width Then
            ' E.g. with a 16-pixel state image, a click within 16 pixels of the item's left edge
            ' steps the mark; further right it only selects.
            info.Item.StateImageIndex = (info.Item.StateImageIndex + 1) Mod lv.StateImageList.Images.Count
            Me.ListViewX.Items(info.Item.Text).StateImageIndex = info.Item.StateImageIndex
        End If
    End Sub

    Private Sub ListView1_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        ' Headers are left to the list; only the first column's cells are drawn by hand.
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Draws the first column as the list does with state images: the mark (StateImageIndex of
    ''' StateImageList), the type icon, then the name. The other columns are drawn as usual.
    ''' </summary>
    Private Sub ListView1_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles ListView1.DrawSubItem
        e.DrawDefault = e.ColumnIndex > 0
        If e.DrawDefault Then Exit Sub
        Dim w As Integer = ListView1.StateImageList.ImageSize.Width
        ' DrawDefault is off for this cell, so the selection or window color is painted first.
        e.Graphics.FillRectangle(If(e.Item.Selected, SystemBrushes.Highlight, SystemBrushes.Window), e.Bounds)
        ListView1.StateImageList.Draw(e.Graphics, e.Bounds.X, e.Bounds.Y, e.Item.StateImageIndex)
        ' The icon sits w to the right and the text 2w + 2, e.g. w = 16 puts the mark at 0, the
        ' icon at 16 and the text at 34; the click area in ListView1_MouseClick uses the same w.
        ListView1.SmallImageList.Draw(e.Graphics, e.Bounds.X + w, e.Bounds.Y, e.Item.ImageIndex)
        TextRenderer.DrawText(e.Graphics, e.Item.Text, ListView1.Font, New Rectangle(e.Bounds.X + w * 2 + 2, e.Bounds.Y, e.Bounds.Width - w * 2 - 2, e.Bounds.Height),
                              If(e.Item.Selected, SystemColors.HighlightText, ListView1.ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub

End Class
