' Shows a user's saved menu of database objects as a folder tree beside one list per folder, and
' lets the user create, rename, delete, copy, cut, paste and search entries before writing them
' back to the user file. RefreshTreeView builds the tree, the per-folder lists in m_Lvs and the
' item tags from the menu elements of m_usr, then starts a background worker that fills row counts
' and dates through the OdbcInfo plugin. Edits change only the tree and the lists. RefreshUser
' turns the tree plus every list's object rows into fresh menu elements, and its callers then save
' and usually rebuild. Double-clicking an object opens it through the OdbcInfo and DataView
' plugins and records a history entry, while the form also serves as the plugin host for its tree,
' list and data table.
Imports System.Data.Odbc
Imports plugin
Imports dbr_Common


Public Class frmHome
    Implements plugin.IPluginHost
#Region "マニフェスト"


#Region "構造体の定義"

    ''' <summary>
    ''' Tag carried by every tree node and list row. Being a structure, a Tag holds a boxed copy, so
    ''' code reads it into a local, changes the copy and assigns it back, or the change is lost. For
    ''' user and folder entries lvKey is cKey(id), the key of that folder's own list in m_Lvs;
    ''' object rows leave it empty. RefreshTreeView reads parent_id, while RefreshUser writes the
    ''' parent's id from the tree instead.
    ''' </summary>
    Private Structure tvNodeInfo
        Public id As Integer
        Public parent_id As Integer
        Public o As ObjectInfo
        Public lvKey As String
    End Structure

#End Region

#Region "enum"

    Public Enum enmSQL As Integer
        Normal
        Display
        DataView
        DataObject
    End Enum

#End Region

#Region "宣言"

    'DataTable
    Private _DataTable As New DataTable

    '親フォームの保持
    Private _MainForm As Form

    'TreeView
    Private _ListView As ListView

    'toolstripの保持
    Private _ToolStrip As ToolStrip

    'statusbarの保持
    Private _StatusStrip As StatusStrip


    Private mintMaxID As Integer
    Private mintPointID As Integer
    Private mintPointParentID As Integer

    '移動するフォルダID
    Private marrListID As New ArrayList

    'プラグイン情報
    Private mPlugin As New ArrayList

    ''' <summary>
    ''' The decoded user file. Its user element holds login/name (shown as the root text), one menu
    ''' element per tree entry and the history elements; RefreshUser replaces the menus and
    ''' EncodeUsrFile writes the document back.
    ''' </summary>
    Friend m_usr As XDocument
    ''' <summary>
    ''' One ListView per user or folder node, keyed by cKey(id) and stacked in the right panel, plus
    ''' the key "SEARCH" while a search is shown. AfterSelect and doSearch keep only one of them
    ''' visible, and most commands find the current list by its Visible or Focused state.
    ''' </summary>
    Private m_Lvs As New Dictionary(Of String, ListView)

    ''' <summary>
    ''' The index of a type name here is stored as o.Type, compared with ObjectInfo.ObjectType
    ''' values and used directly as an image index, so this order must match that enum and the image
    ''' order in ImageRoad. m_tsk holds the list's type label at the same index, e.g. "TABLE" is 2,
    ''' giving the table icon and label.
    ''' </summary>
    Private m_ts() As String = {"ROOT", "FOLDER", "TABLE", "VIEW", "SYNONYM", "SCRIPT"}
    Private m_tsk() As String = {"ユーザー", "フォルダ", "テーブル", "クエリ", "シノニム", "スクリプト"}

    ''' <summary>
    ''' Icon, list and details buttons, each with a View in its Tag. The checked one sets the View
    ''' of new lists in ListviewInitial, so this array must be filled before any list is built.
    ''' </summary>
    Private m_ViewButtons() As ToolStripButton

    ''' <summary>
    ''' Tag of the object last double-clicked. ListView1_DoubleClick sets it and OdbcNotify reads it
    ''' when the plugin answers, so the callback acts on whatever it holds at that moment.
    ''' </summary>
    Private m_ni As tvNodeInfo

    '利用するクラップボードを保持する
    Private m_ClipBoardItems As New ArrayList

    ''' <summary>
    ''' Created in Form1_Load with the MDI parent; ListView1_DoubleClick shows it while an object
    ''' opens and OdbcNotify hides it.
    ''' </summary>
    Private m_pw As ProgressWindow

    '薄字アイコンの開始インデックス
    Private m_UsuiOffset As Integer = 0

#End Region

#End Region

#Region " プロパティ "

    Public ReadOnly Property MainForm() As Form Implements plugin.IPluginHost.MainForm
        Get
            Return _MainForm
        End Get
    End Property

    Public Property TreeView() As TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return Me.TreeView1
        End Get
        Set(ByVal Value As TreeView)
            Me.TreeView1 = Value
        End Set
    End Property

    Public Property ListView() As ListView Implements plugin.IPluginHost.ListView
        Get
            Return Me.ListView1
        End Get
        Set(ByVal Value As ListView)
            Me._ListView = Value
        End Set
    End Property

    Public Property ToolStrip() As ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(ByVal Value As ToolStrip)
        End Set
    End Property

    Public Property StatusStrip() As StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(ByVal Value As StatusStrip)
        End Set
    End Property

    Public Property DataTable() As DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return Me._DataTable
        End Get
        Set(ByVal Value As DataTable)
            Me._DataTable = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 for a name not in m_ts; RefreshTreeView then matches no Case for that entry and
    ''' leaves it out.
    ''' </summary>
    Private Function typeS2N(ByVal str As String)
        Return Array.IndexOf(m_ts, str)
    End Function
    ''' <summary>
    ''' Inverse of typeS2N, used when writing menu and history elements; an index outside 0 to 5
    ''' throws.
    ''' </summary>
    Private Function typeN2S(ByVal num As Integer)
        Return m_ts(num)
    End Function
    Private Function typeN2K(ByVal num As Integer)
        Return m_tsk(num)
    End Function
#End Region

#Region "バックグラウンドworker"

    ''' <summary>
    ''' The current count worker; StartWorker cancels and replaces it on every rebuild.
    ''' </summary>
    Private wt As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Tags of the object rows handed to the latest worker; StartWorker makes a new list each time.
    ''' </summary>
    Private m_objs As New ArrayList
    '排他制御のためのオブジェクト
    Private wthI As New WorkerThreadHost()

    ''' <summary>
    ''' Runs on a pool thread. For each tag in its argument it runs the OdbcInfo plugin for that
    ''' object, reads the table the plugin left in wthI and reports it with a percentage; with 4
    ''' objects the reports carry 0, 25, 50 and 75. A non-zero return from Run reports nothing, so
    ''' that row keeps "-". Cancellation is only checked after each object, so a running Run
    ''' finishes first.
    ''' </summary>
    Private Sub wtDoWork(ByVal sender As Object, _
       ByVal e As System.ComponentModel.DoWorkEventArgs)

        'プログレスバーを表示する(前後関係に注意1行目か3行目なんだが。)
        Dim p As IPlugin = CommonModules.LoadPlugin("OdbcInfo.dll", wthI)
        Dim ret As Integer
        ' Rebuilt for each object in a fixed order: user, password, config password, type, object
        ' name, then 1 and 0; ListView1_DoubleClick passes the same first five with 0 and 1
        ' instead.
        Dim para As New ArrayList
        ' This worker's own list: StartWorker gives the next worker a new one while a cancelled
        ' worker may still be in this loop.
        Dim objs As ArrayList = e.Argument

        ' An empty argument list runs no iterations and sends no report.
        For i As Integer = 0 To objs.Count - 1
            para.Clear()
            para.Add(m_LogonUser)
            para.Add(m_LogonPass)
            para.Add(m_ConfigPass)
            para.Add(objs(i).o.Type)
            para.Add(objs(i).o.object)
            para.Add(1)
            para.Add(0)
            ' Same lock as wtProgressChanged. The report carries the table that this Run filled:
            ' the next Run, or a cancelled worker's, replaces wthI.DataTable before the UI thread
            ' may get to it.
            Dim dt As DataTable
            SyncLock (wthI)
                ret = p.Run(para)
                dt = wthI.DataTable
            End SyncLock
            If ret = 0 Then
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress( _
                Int(i * 100 / (objs.Count)), dt)
            End If

            System.Threading.Thread.Sleep(10)
            If sender.CancellationPending Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It takes row 0 of the reported table and, in every list including a
    ''' search list, updates each row whose object name equals column 0: column 5 becomes the count,
    ''' columns 3 and 4 the dates in subitems 4 and 5, with "-" for DBNull. A count of 1234567 shows
    ''' as 1,234,567, and an empty table changes nothing.
    ''' </summary>
    Private Sub wtProgressChanged(ByVal sender As Object, _
       ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        SyncLock (wthI)
            Dim dt As DataTable = e.UserState
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                For Each lv As ListView In m_Lvs.Values
                    For Each i As ListViewItem In lv.Items
                        If i.Tag.o.object = dr(0).ToString Then
                            Dim cnt As Double = dr(5)
                            i.SubItems(3).Text = cnt.ToString("#,##0")
                            If IsDBNull(dr(3)) Then
                                i.SubItems(4).Text = "-"
                            Else
                                Dim d As Date = dr(3)
                                i.SubItems(4).Text = d.ToString("yyyy/MM/dd HH:mm:ss")
                            End If
                            If IsDBNull(dr(4)) Then
                                i.SubItems(5).Text = "-"
                            Else
                                Dim d As Date = dr(4)
                                i.SubItems(5).Text = d.ToString("yyyy/MM/dd HH:mm:ss")
                            End If
                        End If
                    Next
                Next
                dr = Nothing
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Detaches all three handlers from the finished worker, which StartWorker may already have
    ''' dropped, so no link from it back to the form remains.
    ''' </summary>
    Private Sub wtWorkerCompleted(ByVal sender As Object, _
      ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bw As System.ComponentModel.BackgroundWorker
        bw = sender
        RemoveHandler bw.DoWork, AddressOf wtDoWork
        RemoveHandler bw.ProgressChanged, AddressOf wtProgressChanged
        RemoveHandler bw.RunWorkerCompleted, AddressOf wtWorkerCompleted

    End Sub

    ''' <summary>
    ''' Cancels the previous worker without waiting, collects the tags of every table, view, synonym
    ''' and script row in all lists (user and folder rows are left out), and starts a new worker on
    ''' that list. RefreshTreeView calls it after each rebuild, so counts are fetched again for
    ''' every object.
    ''' </summary>
    Private Sub StartWorker()
        If Not wt Is Nothing Then
            wt.CancelAsync()
            wt = Nothing
        End If
        m_objs = New ArrayList
        Dim t As Integer
        For Each lv As ListView In m_Lvs.Values
            For Each i As ListViewItem In lv.Items
                t = i.Tag.o.type
                If t = ObjectInfo.ObjectType.Table Or t = ObjectInfo.ObjectType.View Or t = ObjectInfo.ObjectType.Synonym Or t = ObjectInfo.ObjectType.Script Then
                    m_objs.Add(i.Tag)
                End If
            Next
        Next

        'For tableデータ件数カウントスレッド
        wt = New System.ComponentModel.BackgroundWorker()
        AddHandler wt.DoWork, AddressOf wtDoWork
        AddHandler wt.ProgressChanged, AddressOf wtProgressChanged
        AddHandler wt.RunWorkerCompleted, AddressOf wtWorkerCompleted
        wt.WorkerReportsProgress = True
        wt.WorkerSupportsCancellation = True
        wt.RunWorkerAsync(m_objs)
    End Sub

#End Region

#Region " コンストラクタ"

    ''' <summary>
    ''' para must hold at least three items: logon user, password and config password, in that
    ''' order. Decoding the user file here makes m_usr ready before Form1_Load builds the tree. frm
    ''' backs MainForm, and status is written directly by ListView1_ItemSelectionChanged, so it must
    ''' not be Nothing.
    ''' </summary>
    Public Sub New(ByVal para As ArrayList, ByVal frm As Form, ByVal tool As ToolStrip, ByVal status As StatusStrip)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_LogonUser = para(0)
        m_LogonPass = para(1)
        m_ConfigPass = para(2)

        'frmIni.vbであらかじめ読み込んでいるが、スピードを優先する。
        m_usr = CommonModules.DecodeUsrFile(CommonModules.GetUserFileName(m_LogonUser), m_LogonPass)

        _MainForm = frm
        _ToolStrip = tool
        _StatusStrip = status

    End Sub


#End Region

#Region "deactivate/activateイベント"
    Private m_Activecontrol As Object = Nothing

    Private Sub frmHome_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        'activeControlを保持
        m_Activecontrol = GetActiveControl()
    End Sub

    ''' <summary>
    ''' Returns focus to the innermost control remembered at deactivation; any failure is only
    ''' logged.
    ''' </summary>
    Private Sub frmHome_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'activeControlを再設定
        If m_Activecontrol Is Nothing Then
            Return
        End If
        Try
            m_Activecontrol.visible = True
            m_Activecontrol.focus()
        Catch ex As Exception
            WriteTraceLogE(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows ActiveControl through nested containers by late binding until reading it throws, as
    ''' on a control without that member or on Nothing. If a container reports no active control,
    ''' the result becomes Nothing and Activated then restores nothing.
    ''' </summary>
    Private Function GetActiveControl()
        Dim ret As Object = Nothing
        ret = Me.ActiveControl
        Do While True
            Try
                ret = ret.ActiveControl
            Catch ex As Exception
                Exit Do
            End Try
        Loop
        Return ret
    End Function
#End Region

#Region " 共通：Cloasing時に実行"

    ''' <summary>
    ''' Writes the tree into m_usr with RefreshUser, stores the toolbar position and list view mode
    ''' under the form name, then encodes the file. An exception is logged and the remaining steps
    ''' are skipped.
    ''' </summary>
    Friend Sub MyClosing()

        Try
            RefreshUser()

            CommonModules.SaveToolStripFloatingToolbarPosition(m_usr, ToolStripContainer1.TopToolStripPanel, Name)
            CommonModules.SaveListViewView(m_usr, tsf_View, Name)
            CommonModules.EncodeUsrFile(m_usr, CommonModules.GetUserFileName(m_LogonUser), "")
        Catch ex As Exception
            WriteTraceLogE(ex)
        End Try
    End Sub

#End Region

    Private Sub frmHome_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmHome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'フォームでのキー操作
        If Me.ToolSt_Txt_Search.Focused Then
            'エンターキーを取り除く
            If e.KeyChar = vbCr Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: m_ViewButtons and ImageRoad must run before RefreshTreeView, because
    ''' ListviewInitial copies the checked view and the image lists into each new list.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'ウィンドウ制御：最大化のみ
        Me.ControlBox = False
        Me.WindowState = FormWindowState.Maximized

        m_ViewButtons = New ToolStripButton() { _
            ToolSt_Btn_IconDisplay, _
            ToolSt_Btn_ListDisplay, _
            ToolSt_Btn_DetailsDisplay _
        }

        CommonModules.LoadListViewView(m_usr, tsf_View, Name)

        ImageRoad()
        RefreshTreeView()

        'ウィンドウ最後に戻る
        CommonModules.LoadToolStripFloatingToolbarPosition(m_usr, ToolStripContainer1.TopToolStripPanel, Name)

        'ToolStripのカラーをUserFileから読み込む
        SetConfigColor()

        'フォームがアクティブの時に表示するダイアログ
        m_pw = New ProgressWindow(Me.MdiParent)

    End Sub

    ''' <summary>
    ''' Applies the background color read through DbrIni to the top toolbar panel.
    ''' </summary>
    Friend Sub SetConfigColor()
        Dim DbrIni As New DbrIni
        ToolStripContainer1.TopToolStripPanel.BackColor = DbrIni.form.backgroundcolor

        SetIniFont()
    End Sub

    Friend Sub SetIniFont()

    End Sub

    ''' <summary>
    ''' Builds three image lists whose first six images follow the order of m_ts, then appends a
    ''' faded copy of each, so a faded icon sits at its normal index plus m_UsuiOffset; a table is 2
    ''' and a faded table 8. List icons are faded against ListView1's back color and the tree's
    ''' separate list against TreeView1's. Every list built later shares these through
    ''' ListviewInitial.
    ''' </summary>
    Private Sub ImageRoad()
        Dim l16 As New ImageList
        Dim l32 As New ImageList
        Dim l16u As New ImageList

        '通常アイコン：小アイコン
        With l16
            .ImageSize = New Size(16, 16)
            .Images.AddRange(New Bitmap() { _
            My.Resources.img_16x16_user, _
            My.Resources.img_16x16_folder, _
            My.Resources.img_16x16_table, _
            My.Resources.img_16x16_view, _
            My.Resources.img_16x16_synonym, _
            My.Resources.img_16x16_Script _
            })

            'オフセット登録
            m_UsuiOffset = .Images.Count

            '薄字アイコン：小アイコンとデフォルトアイコン
            For i As Integer = 0 To .Images.Count - 1
                .Images.Add(CommonModules.makeUsuiImage(l16.Images(i), ListView1.BackColor, 60))
            Next
        End With

        'treeview
        With l16u
            .ImageSize = New Size(16, 16)
            .Images.AddRange(New Bitmap() { _
            My.Resources.img_16x16_user, _
            My.Resources.img_16x16_folder, _
            My.Resources.img_16x16_table, _
            My.Resources.img_16x16_view, _
            My.Resources.img_16x16_synonym, _
            My.Resources.img_16x16_Script _
            })
        End With

        ' The For bound is read once at the start, so only the six originals are copied even
        ' though the list grows.
        For i As Integer = 0 To l16u.Images.Count - 1
            l16u.Images.Add(CommonModules.makeUsuiImage(l16u.Images(i), TreeView1.BackColor, 60))
        Next
        With l32
            .ImageSize = New Size(32, 32)
            .Images.AddRange(New Bitmap() { _
            My.Resources.img_32x32_user, _
            My.Resources.img_32x32_folder, _
            My.Resources.img_32x32_table, _
            My.Resources.img_32x32_view, _
            My.Resources.img_32x32_synonym, _
            My.Resources.img_32x32_Script32 _
            })

            '薄字アイコン：大アイコンとデフォルトアイコン
            For i As Integer = 0 To .Images.Count - 1
                .Images.Add(CommonModules.makeUsuiImage(.Images(i), ListView1.BackColor, 60))
            Next
        End With

        'アイコンを設定する。
        ListView1.LargeImageList = l32
        ListView1.SmallImageList = l16
        TreeView1.ImageList = l16u

    End Sub

    ''' <summary>
    ''' Key of a folder's list in m_Lvs and of its tree node; id 12 gives "K12". The search list's
    ''' key "SEARCH" cannot come from this.
    ''' </summary>
    Private Function cKey(ByVal n As Integer) As String
        Return "K" & n
    End Function

#Region " ツリービューの表示"


    ''' <summary>
    ''' Discards the tree and every list, then rebuilds both from the menu elements in file order. A
    ''' FOLDER or object entry looks up its parent in d, so each parent must come before its
    ''' children and a ROOT before everything; RefreshUser writes in preorder, which keeps that.
    ''' Folders get a row in their parent's list and a list of their own, while objects get only a
    ''' row, with "-" in the three columns the worker fills.
    ''' </summary>
    Friend Sub RefreshTreeView()

        Dim tnParent As TreeNode = Nothing
        Dim ti As tvNodeInfo

        '画面センダー停止
        TreeView1.BeginUpdate()
        Dim d As New Dictionary(Of String, TreeNode)
        TreeView1.Nodes.Clear()
        For Each lv As ListView In m_Lvs.Values
            lv.Dispose()
        Next
        m_Lvs.Clear()

        'ID振り直し
        ID.Set(0)

        For Each xn As XElement In m_usr.Element("user").Elements("menu")
            Dim lvi As ListViewItem
            Dim t As String
            ti = New tvNodeInfo
            ti.o.Date = Nothing
            ti.o.Type = typeS2N(xn.Element("type").Value)    'ユーザーリストに設定
            ti.o.Object = xn.Element("object").Value
            ti.o.Name = xn.Element("name").Value
            ti.o.Info = xn.Element("info").Value
            ti.id = xn.Element("id").Value
            ti.parent_id = xn.Element("parent_id").Value

            If ti.id > ID.Current Then
                ID.Set(ti.id)
            End If

            With xn
                t = xn.Element("type").Value
                Select Case t
                    Case "ROOT"
                        tnParent = TreeView1.Nodes.Add(cKey(ti.id), ti.o.Name, ti.o.Type, ti.o.Type)
                        d.Add(cKey(ti.id), tnParent)
                        m_Lvs.Add(cKey(ti.id), ListviewInitial())
                        ti.lvKey = cKey(ti.id)
                        tnParent.Tag = ti
                        ' The root shows the login name; the menu's own name stays in its Tag.
                        tnParent.Text = m_usr.Element("user").Element("login").Element("name").Value
                    Case "FOLDER"
                        tnParent = d(cKey(ti.parent_id)).Nodes.Add(cKey(ti.id), ti.o.Name, ti.o.Type, ti.o.Type)
                        m_Lvs.Add(cKey(ti.id), ListviewInitial())
                        d.Add(cKey(ti.id), tnParent)
                        ti.lvKey = cKey(ti.id)
                        tnParent.Tag = ti
                        lvi = m_Lvs(cKey(ti.parent_id)).Items.Add(ti.o.Name)
                        lvi.SubItems.Add("")    'object
                        lvi.SubItems.Add("フォルダ")
                        lvi.SubItems.Add("")    '件数はいらない
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add(ti.o.Info)
                        lvi.ImageIndex = ti.o.Type
                        lvi.Tag = ti
                    Case "TABLE", "VIEW", "SYNONYM", "SCRIPT"

                        ' An object row goes into the list named by the parent's Tag lvKey.
                        lvi = m_Lvs(CType(d(cKey(ti.parent_id)).Tag, tvNodeInfo).lvKey).Items.Add(ti.o.Name)
                        lvi.SubItems.Add(ti.o.Object)
                        lvi.SubItems.Add(typeN2K(ti.o.Type))
                        lvi.SubItems.Add("-")
                        lvi.SubItems.Add("-")
                        lvi.SubItems.Add("-")
                        lvi.SubItems.Add(ti.o.Info)
                        lvi.ImageIndex = ti.o.Type
                        lvi.Tag = ti
                End Select
            End With
        Next

        TreeView1.Nodes(0).ExpandAll()
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.Select()
        ' Mono leaves the keyboard with a disposed list that had the focus, unless the tree takes it.
        TreeView1.Focus()

        TreeView1.EndUpdate()

        ' Started only after all lists are complete, since StartWorker reads every row.
        StartWorker()

    End Sub

    ''' <summary>
    ''' Creates a hidden list copying layout, colors, image lists, font and context menu from the
    ''' designer's ListView1, which AfterSelect keeps hidden. Every list shares the same handlers,
    ''' so those work out the list from sender. The checked view button sets View; with none
    ''' checked, the ListView default stays.
    ''' </summary>
    Private Function ListviewInitial() As ListView
        'リストビューインスタンス作成
        Dim lv As New ListView
        'listview1と同一の座標値に置き換え
        lv.Location = ListView1.Location
        lv.Size = ListView1.Size

        '表示状況をツールバーから読み込み
        For Each tb As ToolStripButton In m_ViewButtons
            If tb.Checked Then
                lv.View = tb.Tag
            End If
        Next

        'listview1の設定を読みこみ
        lv.Dock = ListView1.Dock
        lv.Anchor = ListView1.Anchor
        lv.GridLines = ListView1.GridLines
        lv.FullRowSelect = ListView1.FullRowSelect
        lv.HideSelection = ListView1.HideSelection
        lv.ForeColor = ListView1.ForeColor
        lv.BackColor = ListView1.BackColor

        lv.LabelEdit = False

        'listview追加
        lv.Columns.Add("名前", 150)
        lv.Columns.Add("オブジェクト名", 150)
        lv.Columns.Add("タイプ", 80)
        lv.Columns.Add("件数", 80, HorizontalAlignment.Right)
        lv.Columns.Add("登録日時", 120)
        lv.Columns.Add("更新日時", 120)

        'image属性を読み込む
        lv.LargeImageList = ListView1.LargeImageList
        lv.SmallImageList = ListView1.SmallImageList
        lv.Font = ListView1.Font

        'コンテキストメニュー設定
        lv.ContextMenuStrip = ListView1.ContextMenuStrip

        'イベントハンドラの設定
        'ItemSelectChanged
        'DoubleClick
        'ColumnClick
        AddHandler lv.ItemSelectionChanged, AddressOf ListView1_ItemSelectionChanged
        AddHandler lv.DoubleClick, AddressOf ListView1_DoubleClick
        AddHandler lv.ColumnClick, AddressOf ListView_ColumnClick
        ' Shares the tree's KeyDown handler so the keyboard shortcuts also work inside every list.
        AddHandler lv.KeyDown, AddressOf TreeView1_KeyDown

        SplitContainer1.Panel2.Controls.Add(lv)   '貼り付け
        lv.Visible = False

        Return lv
    End Function

    ''' <summary>
    ''' An open search is closed first, so its source list is visible again before lists are
    ''' switched; then only the list whose key equals the node's lvKey is shown. The root disables
    ''' the edit button, and TreeView1_Leave turns it back on.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        '検索中の場合、検索をやめる
        If Toolst_btn_Search.Checked Then
            Toolst_btn_Search.Checked = False
            doSearch()
        End If

        If e.Node.Parent Is Nothing Then
            ToolSt_Btn_ItemEdit.Enabled = False
        Else
            ToolSt_Btn_ItemEdit.Enabled = True
        End If

        Dim n As tvNodeInfo = e.Node.Tag()
        '選択されたlistviewを表示する。
        RichTextBox1.Text = ""
        For Each kv As KeyValuePair(Of String, ListView) In m_Lvs
            If kv.Key = n.lvKey Then
                kv.Value.Visible = True
            Else
                kv.Value.Visible = False
            End If
        Next
        ListView1.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Preorder: each node comes before its descendants, which RefreshUser relies on when writing
    ''' parents before children.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
        Dim ret As New ArrayList
        For Each n As TreeNode In Nodes
            ret.Add(n)
            If n.GetNodeCount(False) > 0 Then
                ret.AddRange(GetAllNodes(n.Nodes))
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Radio-style: only the clicked button stays checked, and its Tag view is applied to every
    ''' list, hidden ones included.
    ''' </summary>
    Private Sub Toolst_Btn_Display_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_DetailsDisplay.Click, ToolSt_Btn_ListDisplay.Click, ToolSt_Btn_IconDisplay.Click
        For Each b As ToolStripButton In m_ViewButtons
            b.Checked = False
        Next
        '今のをチェックする
        sender.Checked = True

        For Each lv As ListView In m_Lvs.Values
            lv.View = sender.Tag
        Next

    End Sub

#Region " ListView関連"

    ''' <summary>
    ''' Only a newly selected item changes the display. The status strip is cut back to its first
    ''' item and gets five labels with separators for subitems 1 to 5, and subitem 6 (info) goes to
    ''' the rich text box. Every row built in this form has seven subitems, so these indexes exist.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)
        '選択されたlistviewを表示する。
        Dim t As ToolStripStatusLabel
        Dim t1 As ToolStripStatusLabel
        Dim s1 As ToolStripSeparator
        Dim s2 As ToolStripSeparator
        Dim s3 As ToolStripSeparator
        Dim s4 As ToolStripSeparator

        If e.IsSelected = False Then
            Exit Sub
        End If

        t = New ToolStripStatusLabel
        t.Padding = New Padding(10, 0, 0, 0)
        s1 = New ToolStripSeparator
        t1 = New ToolStripStatusLabel
        s2 = New ToolStripSeparator
        Dim t2 As New ToolStripStatusLabel
        s3 = New ToolStripSeparator
        Dim t3 As New ToolStripStatusLabel
        s4 = New ToolStripSeparator
        Dim t4 As New ToolStripStatusLabel

        _StatusStrip.SuspendLayout()

        '項目が増えたため、ローテーションを変更する。
        While Not _StatusStrip.Items.Count = 1
            _StatusStrip.Items.RemoveAt(_StatusStrip.Items.Count - 1)
        End While

        t.Text = "オブジェクト名：" & e.Item.SubItems(1).Text
        _StatusStrip.Items.Add(t)
        _StatusStrip.Items.Add(s1)
        t1.Text = "タイプ：" & e.Item.SubItems(2).Text
        _StatusStrip.Items.Add(t1)
        _StatusStrip.Items.Add(s2)
        t2.Text = "件数：" & e.Item.SubItems(3).Text
        _StatusStrip.Items.Add(t2)
        _StatusStrip.Items.Add(s3)
        t3.Text = "登録日時：" & e.Item.SubItems(4).Text
        _StatusStrip.Items.Add(t3)
        _StatusStrip.Items.Add(s4)
        t4.Text = "更新日時：" & e.Item.SubItems(5).Text
        _StatusStrip.Items.Add(t4)

        RichTextBox1.Text = e.Item.SubItems(6).Text

        _StatusStrip.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Searches the whole tree each call and returns the first node whose Tag id equals tag.id, or
    ''' Nothing.
    ''' </summary>
    Private Function FindTreeNodeFromListItemTag(ByVal tag As tvNodeInfo) As TreeNode
        Dim ret As TreeNode = Nothing
        For Each n As TreeNode In GetAllNodes(TreeView1.Nodes)
            Dim ti As tvNodeInfo = n.Tag
            If ti.id = tag.id Then
                ret = n
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' The item of the search list's source list (its Tag) with the same id as the search item li.
    ''' </summary>
    Private Function FindSourceItem(ByVal li As ListViewItem) As ListViewItem
        For Each s As ListViewItem In li.ListView.Tag.Items
            If s.Tag.id = li.Tag.id Then Return s
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches by reference against each node's list in m_Lvs; a list no node owns, such as the
    ''' search list, gives Nothing.
    ''' </summary>
    Private Function FindTreeNodeFromListView(ByVal lv As ListView) As TreeNode
        For Each n As TreeNode In GetAllNodes(TreeView1.Nodes)
            Dim ti As tvNodeInfo = n.Tag
            If m_Lvs(ti.lvKey) Is lv Then
                Return n
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Also reached from the Enter key with e as Nothing. User and folder rows just select their
    ''' tree node, which switches the visible list. An object already open in an MDI child whose
    ''' Tag.object matches is activated instead. Otherwise the progress window is shown and OdbcInfo
    ''' runs, with the answer arriving in OdbcNotify.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' ダブルクリック
        Dim lv As ListView = sender
        If lv.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        m_ni = lv.SelectedItems(0).Tag
        Dim n As TreeNode

        'ユーザーの場合、フォルダの場合
        If m_ni.o.Type = ObjectInfo.ObjectType.Root Or m_ni.o.Type = ObjectInfo.ObjectType.Folder Then
            'ユーザーの場合、フォルダの場合
            n = FindTreeNodeFromListItemTag(m_ni)
            TreeView1.SelectedNode = n
            Exit Sub
        End If

        'それ以外の場合
        '探す
        For Each f As Form In CommonModules.MdiParent.MdiChildren
            If Not f.Tag Is Nothing Then
                If f.Tag.object = m_ni.o.Object Then
                    f.Activate()
                    Exit Sub
                End If
            End If
        Next

        m_pw.ShowMessage(ProgressWindow.LockType.None)

        '開く
        AddHandler m_plugins("OdbcInfo").Notify, AddressOf OdbcNotify
        ' OdbcNotify, attached just above, detaches itself on its first call, so each open is
        ' answered once.
        CallPlugin(wh, _
        "OdbcInfo", _
        "Run", _
        m_LogonUser, _
        m_LogonPass, _
        m_ConfigPass, _
        m_ni.o.Type, _
        m_ni.o.Object, _
        0, _
        1 _
        )

    End Sub

    ''' <summary>
    ''' An empty or Nothing list from the plugin means the object can be opened: DataView runs with
    ''' it, the returned window handle goes to the task bar and a history entry is written. Any
    ''' other content reports ErrObjectOpen with the object name. Both paths hide the progress
    ''' window.
    ''' </summary>
    Private Sub OdbcNotify(ByRef para As ArrayList)
        RemoveHandler m_plugins("OdbcInfo").Notify, AddressOf OdbcNotify

        '処理を行う
        If para Is Nothing OrElse para.Count = 0 Then
            Dim hwnd As Integer = CallPlugin(wh, _
                            "DataView", _
                            "Run", _
                            m_LogonUser, _
                            m_LogonPass, _
                            m_ConfigPass, _
                            m_ni.o _
                            )
            m_pw.HideMessage()


            'タスクバー追加
            AddTaskBar(hwnd, m_ni.o)

            '編集画面の場合は
            AddHistory(m_ni.o)
        Else
            m_pw.HideMessage()
            ErrMsg(My.Resources.ErrObjectOpen, m_ni.o.Object)
        End If

    End Sub

    ''' <summary>
    ''' Leaves one history entry per object for today: entries for the same object whose date starts
    ''' with today's yyyyMMdd are removed, a new one stamped now is appended, and the file is saved
    ''' at once. Matches are collected first because removing elements while Elements is being
    ''' enumerated would disturb the loop.
    ''' </summary>
    Private Sub AddHistory(ByVal o As ObjectInfo)
        Dim xnUsr As XElement
        Dim sameDayEntries As New ArrayList

        o.Date = DateTime.Now

        'ユーザーファイル読み込まれる（使えるやつだよ）
        '追加
        Dim xnu As XElement = m_usr.Element("user")
        For Each xn As XElement In xnu.Elements("history")
            If xn.Element("object").Value = o.Object Then
                Dim d As String = xn.Element("date").Value.Substring(0, 8)
                If d = DateTime.Now.ToString("yyyyMMdd") Then
                    sameDayEntries.Add(xn)
                End If
            End If
        Next
        For Each i In sameDayEntries
            i.remove()
        Next

        xnUsr = New XElement("history", _
                                New XElement("date", o.Date.ToString("yyyyMMddHHmmss")), _
                                New XElement("object", o.Object), _
                                New XElement("name", o.Name), _
                                New XElement("type", typeN2S(o.Type)) _
        )
        xnu.Add(xnUsr)

        'ファイル書き込み
        CommonModules.EncodeUsrFile(m_usr, CommonModules.GetUserFileName(m_LogonUser), "")

    End Sub

    ''' <summary>
    ''' Selects every non-user row in the visible list and focuses it, so later delete and edit
    ''' commands find it as the focused list.
    ''' </summary>
    Private Sub ToolSt_Btn_AllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_AllSelect.Click, ci_SelectAll.Click
        Me.Cursor = Cursors.WaitCursor

        For Each lv As ListView In m_Lvs.Values
            If lv.Visible Then
                For Each li As ListViewItem In lv.Items
                    If li.Tag.o.Type = ObjectInfo.ObjectType.Root Then
                    Else
                        li.Selected = True
                    End If
                Next
                lv.Focus()
            End If
        Next

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ToolSt_Btn_AｌｌRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_AｌｌRelease.Click

        For Each lv As ListView In m_Lvs.Values
            If lv.Visible Then
                For Each li As ListViewItem In lv.Items
                    li.Selected = False
                Next
            End If
        Next

    End Sub

#End Region

#Region " ツールバー"

    ''' <summary>
    ''' Cancels counting, writes the tree into m_usr, saves it and rebuilds; the rebuild starts a
    ''' new worker. wt is set by the first RefreshTreeView in Form1_Load.
    ''' </summary>
    Private Sub ToolSt_Btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_Refresh.Click
        wt.CancelAsync()
        RefreshUser()
        CommonModules.EncodeUsrFile(m_usr, CommonModules.GetUserFileName(m_LogonUser), "")
        RefreshTreeView()
    End Sub

#End Region

#Region " フォルダ操作"

    ''' <summary>
    ''' found is True when no child of the selected node has the name. On a clash the name gets a
    ''' "コピー_" prefix and is checked again, for five candidates in all. Example: with "A" taken and
    ''' "コピー_A" free it returns "コピー_A"; with "A" and four prefixed forms taken it returns "".
    ''' </summary>
    Private Function GetCopiedName(ByVal FolderName As String) As String
        Dim found As Boolean = True
        Dim cnt As Integer = 1

        Do
            '重複する場合は「コピー_」をつける
            found = True
            For Each n As TreeNode In TreeView1.SelectedNode.Nodes
                If n.Text = FolderName Then
                    found = False
                    Exit For
                End If
            Next
            If found = True Then
                Exit Do
            End If
            FolderName = "コピー_" & FolderName
            cnt = cnt + 1
            If cnt > 5 Then
                Exit Do
            End If
        Loop
        If found = False Then
            Return ""
        End If
        Return FolderName
    End Function

    ''' <summary>
    ''' The new folder goes under the selected node with image 1 (folder) and an id from ID.Next.
    ''' Its list is keyed cKey(id), and its row goes into the parent's list found through
    ''' cKey(parent id), since lvKey equals cKey(id) for folders. Nothing is saved until RefreshUser
    ''' runs.
    ''' </summary>
    Private Sub ToolSt_Btn_ItemCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemCreate.Click, ci_Create.Click
        If TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        '新規作成したTreeviewを選択する
        '名称を付け替える

        Dim NewName As String = InputBox("フォルダ名を入力", "新規作成")

        'キャンセルまたはからの場合。
        If NewName = Nothing Then
            Exit Sub
        End If

        NewName = GetCopiedName(NewName)

        If NewName = "" Then
            ErrMsg(My.Resources.ErrDupName)
            Exit Sub
        End If

        ''Tag属性の作成
        Dim tag As New tvNodeInfo

        Dim n As TreeNode = TreeView1.SelectedNode.Nodes.Add("", NewName, 1, 1)

        tag.id = ID.Next
        tag.parent_id = CType(TreeView1.SelectedNode.Tag, tvNodeInfo).id
        tag.o.Type = ObjectInfo.ObjectType.Folder
        tag.o.Name = NewName
        m_Lvs.Add(cKey(tag.id), ListviewInitial())
        tag.lvKey = cKey(tag.id)
        n.Tag = tag
        Dim lvi As ListViewItem = m_Lvs(cKey(CType(n.Parent.Tag, tvNodeInfo).id)).Items.Add(tag.o.Name)
        lvi.SubItems.Add("")    'object
        lvi.SubItems.Add("フォルダ")
        lvi.SubItems.Add("")    '件数はいらない
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.ImageIndex = tag.o.Type
        lvi.Tag = tag
        lvi = Nothing
        TreeView1.SelectedNode = n
    End Sub

    ''' <summary>
    ''' In the tree, the selected non-root node enters label edit, which TreeView1_AfterLabelEdit
    ''' finishes. In a list, the first selected row of the focused list is edited, with
    ''' ListView_AfterLabelEdit attached just for this edit; it detaches itself.
    ''' </summary>
    Private Sub ToolSt_Btn_ItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemEdit.Click, ci_Edit.Click

        'アクティブなコントロールから判断する
        If TreeView1.Focused Then
            If TreeView1.SelectedNode.Parent Is Nothing = True Then
                Exit Sub
            End If
            '編集可能にする
            TreeView1.LabelEdit = True
            TreeView1.SelectedNode.BeginEdit()
        Else
            '一つしかないはずだが。
            For Each lv As ListView In m_Lvs.Values
                If lv.Focused Then
                    If lv.SelectedItems.Count > 0 Then
                        lv.LabelEdit = True
                        AddHandler lv.AfterLabelEdit, AddressOf ListView_AfterLabelEdit
                        lv.SelectedItems(0).BeginEdit()
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Checks the siblings of n, skipping n itself so keeping the current name is no clash; five
    ''' candidates as in GetCopiedName. n needs a parent.
    ''' </summary>
    Private Function GetCopiedName2(ByVal FolderName As String, ByVal n As TreeNode) As String
        Dim found As Boolean = True
        Dim cnt As Integer = 1

        Do
            '重複する場合は「コピー_」をつける
            found = True
            For Each P As TreeNode In n.Parent.Nodes
                If Object.ReferenceEquals(P, n) Then
                ElseIf P.Text = FolderName Then
                    found = False
                    Exit For
                End If
            Next
            If found = True Then
                Exit Do
            End If
            FolderName = "コピー_" & FolderName
            cnt = cnt + 1
            If cnt > 5 Then
                Exit Do
            End If
        Loop
        If found = False Then
            Return ""
        End If
        Return FolderName
    End Function

    ''' <summary>
    ''' Checks the children of n, the paste target; five candidates as in GetCopiedName.
    ''' </summary>
    Private Function GetCopiedName3(ByVal FolderName As String, ByVal n As TreeNode) As String
        Dim found As Boolean = True
        Dim cnt As Integer = 1

        Do
            '重複する場合は「コピー_」をつける
            found = True

            For Each P As TreeNode In n.Nodes
                If P.Text = FolderName Then
                    found = False
                    Exit For
                End If
            Next
            If found = True Then
                Exit Do
            End If
            FolderName = "コピー_" & FolderName
            cnt = cnt + 1
            If cnt > 5 Then
                Exit Do
            End If
        Loop
        If found = False Then
            Return ""
        End If
        Return FolderName
    End Function

    ''' <summary>
    ''' Same check on n's children, but 999 candidates are tried before it returns "".
    ''' </summary>
    Private Function GetCopiedName4(ByVal FolderName As String, ByVal n As TreeNode) As String
        Dim found As Boolean = True
        Dim cnt As Integer = 1

        Do
            '重複する場合は「コピー_」をつける
            found = True

            For Each P As TreeNode In n.Nodes
                If P.Text = FolderName Then
                    found = False
                    Exit For
                End If
            Next
            If found = True Then
                Exit Do
            End If
            FolderName = "コピー_" & FolderName
            cnt = cnt + 1
            If cnt > 999 Then
                Exit Do
            End If
        Loop
        If found = False Then
            Return ""
        End If
        Return FolderName
    End Function
    ''' <summary>
    ''' Overload for list rows: checks item Text in l, with 999 candidates.
    ''' </summary>
    Private Function GetCopiedName4(ByVal ItemName As String, ByVal l As ListView) As String
        Dim found As Boolean = True
        Dim cnt As Integer = 1

        Do
            '重複する場合は「コピー_」をつける
            found = True

            For Each P As ListViewItem In l.Items
                If P.Text = ItemName Then
                    found = False
                    Exit For
                End If
            Next
            If found = True Then
                Exit Do
            End If
            ItemName = "コピー_" & ItemName
            cnt = cnt + 1
            If cnt > 999 Then
                Exit Do
            End If
        Loop
        If found = False Then
            Return ""
        End If
        Return ItemName
    End Function


    ''' <summary>
    ''' An empty or cancelled label keeps the old name. The root just stores the typed name in its
    ''' Tag. For other nodes the control's own edit is cancelled and the text set by hand to the
    ''' name GetCopiedName2 allows; renaming to a sibling's "B" gives "コピー_B". First, folder rows in
    ''' the parent's list that still carry the old node text are renamed, so list and tree match.
    ''' ListView_AfterLabelEdit also calls this with an event it builds.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        Dim li As ListViewItem
        Dim t As tvNodeInfo
        Dim nName As String

        ' 編集完了したら編集可能を解除する
        TreeView1.LabelEdit = False

        '空の場合はエラーにする。
        If e.Label = "" Then
            e.CancelEdit = True
            Exit Sub
        End If

        nName = e.Label

        If e.Node.Parent Is Nothing = True Then
        Else
            e.CancelEdit = True
            nName = GetCopiedName2(nName, e.Node)

            If nName = "" Then
                ErrMsg(My.Resources.ErrDupName)
                Exit Sub
            End If

            '同一の親から生成された、フォルダは、同時に変更。
            ' フォルダ名だったら！！親が同じだったら！！
            For Each li In m_Lvs(cKey(e.Node.Parent.Tag.id)).Items
                t = li.Tag
                If t.o.Type = ObjectInfo.ObjectType.Root Or _
                    (t.o.Type = ObjectInfo.ObjectType.Folder AndAlso li.Text = e.Node.Text) Then
                    li.Text = nName
                    t.o.Name = nName
                    li.Tag = t
                End If
            Next
            '特定のnodeの名前を変更する
            e.Node.Text = nName

        End If

        ' Runs for the root and others alike; a failed duplicate check exits above and leaves the
        ' Tag unchanged.
        t = e.Node.Tag
        t.o.Name = nName
        e.Node.Tag = t

    End Sub

    ''' <summary>
    ''' User and folder rows are renamed through TreeView1_AfterLabelEdit, which also renames this
    ''' row; when the tree settles on other text (prefixed or refused), the list's own edit is
    ''' cancelled so the row keeps what was set there. Object rows only need a non-empty label, and
    ''' no duplicate check is made for them.
    ''' </summary>
    Private Sub ListView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs)
        ' 編集完了したら編集可能を解除する
        RemoveHandler CType(sender, ListView).AfterLabelEdit, AddressOf ListView_AfterLabelEdit

        sender.LabelEdit = False

        Dim li As ListViewItem = sender.items(e.Item)
        Dim t As tvNodeInfo = li.Tag
        If t.o.Type = ObjectInfo.ObjectType.Root Or t.o.Type = ObjectInfo.ObjectType.Folder Then
            Dim n As TreeNode = FindTreeNodeFromListItemTag(li.Tag)
            If Not n Is Nothing Then
                'NULLだとエラー(たぶんへんなイベント）
                Dim ne As New System.Windows.Forms.NodeLabelEditEventArgs(n, e.Label)
                TreeView1_AfterLabelEdit(TreeView1, ne)
                If n.Text <> e.Label Then
                    e.CancelEdit = True
                Else
                    t.o.Name = e.Label
                    li.Tag = t
                End If
            End If
        ElseIf e.Label = "" Then
            ' A cancelled (Nothing) or emptied label keeps the old name.
            e.CancelEdit = True
        Else
            t.o.Name = e.Label
            li.Tag = t
        End If
    End Sub

#End Region

#Region "削除、戻す"

    ''' <summary>
    ''' In the tree, the root is refused and any other node is deleted with its subtree after
    ''' confirmation. In a list, the focused list's selection is counted as folders and objects to
    ''' pick the prompt; after Yes the rows are deleted from the last index down, because each
    ''' removal shrinks the live SelectedItems collection. bIsSearchList tells DeleteByListView the
    ''' rows are search clones.
    ''' </summary>
    Private Sub ToolSt_Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_Delete.Click, ci_Delete.Click
        'アクティブなコントロールから判断する
        If TreeView1.Focused Then
            If TreeView1.SelectedNode.Parent Is Nothing = True Then
                InfMsg(My.Resources.RootNotDelete)
                Exit Sub
            Else
                If AskMsg(My.Resources.AskFolderDelete) = MsgBoxResult.Yes Then
                    DeleteByTreeView(TreeView1.SelectedNode)
                End If
            End If
        Else
            Me.Cursor = Cursors.WaitCursor
            Dim lis As ListView.SelectedListViewItemCollection = Nothing
            Dim bIsSearchList As Boolean
            '一つしかないはずだが。
            For Each kv As KeyValuePair(Of String, ListView) In m_Lvs
                Dim lv As ListView = kv.Value
                If lv.Focused Then
                    '  ListViewをフォーカスしなければならない
                    bIsSearchList = (kv.Key = "SEARCH")

                    '削除するか選択する。
                    '選択リストから確認を行う
                    Dim folderCount As Integer = 0   'ユーザー・フォルダ
                    Dim objectCount As Integer = 0   'それ以外
                    For Each li As ListViewItem In lv.SelectedItems
                        If (li.Tag.o.Type = ObjectInfo.ObjectType.Root Or li.Tag.o.type = ObjectInfo.ObjectType.Folder) Then
                            folderCount = folderCount + 1
                        Else
                            objectCount = objectCount + 1
                        End If
                    Next
                    Dim msgr As Microsoft.VisualBasic.MsgBoxResult
                    ' folderCount counts users and folders, objectCount the other items. The prompt follows
                    ' the mix, and an empty selection does nothing.
                    If folderCount > 0 And objectCount > 0 Then
                        msgr = AskMsg(My.Resources.AskDeleteBoth)
                    ElseIf folderCount > 0 And objectCount = 0 Then
                        msgr = AskMsg(My.Resources.AskFolderDelete)
                    ElseIf folderCount = 0 And objectCount > 0 Then
                        msgr = AskMsg(My.Resources.AskListItemDelete)
                    ElseIf folderCount = 0 And objectCount = 0 Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Else
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                    If msgr = MsgBoxResult.Yes Then
                        lis = lv.SelectedItems
                        Exit For
                    End If
                End If
            Next
            If Not lis Is Nothing Then
                For i As Integer = lis.Count - 1 To 0 Step -1
                    DeleteByListView(lis(i), bIsSearchList)
                Next
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

#Region "削除処理"

    ''' <summary>
    ''' Deletes children first, iterating a copy of Nodes since removal changes the collection. For
    ''' each node it disposes and unregisters its list, removes the first row in the parent's list
    ''' with the node's text, then the node. The node must have a parent; callers filter out the
    ''' root.
    ''' </summary>
    Private Sub DeleteByTreeView(ByVal n As TreeNode)
        Me.Cursor = Cursors.WaitCursor
        If n Is Nothing Then
            Exit Sub
        End If
        For Each c As TreeNode In New ArrayList(n.Nodes)
            DeleteByTreeView(c)
        Next
        m_Lvs(cKey(n.Tag.id)).Dispose()
        m_Lvs.Remove(cKey(n.Tag.id))
        Dim li As ListViewItem = Nothing
        For Each l As ListViewItem In m_Lvs(cKey(n.parent.Tag.id)).Items
            If l.Text = n.Text Then
                li = l
                Exit For
            End If
        Next
        If Not li Is Nothing Then
            li.Remove()
        End If
        n.Remove()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A user row is refused. A folder row removes its tree node and lists through DeleteByTreeView
    ''' before the row itself. In the search list an object row is also removed from its source
    ''' list.
    ''' </summary>
    Private Sub DeleteByListView(ByVal li As ListViewItem, ByVal isSearching As Boolean)
        Select Case li.Tag.o.type
            Case ObjectInfo.ObjectType.Root  'ユーザー
                ErrMsg(My.Resources.RootNotDelete)
                Exit Sub
            Case ObjectInfo.ObjectType.Folder  'フォルダ
                DeleteByTreeView(FindTreeNodeFromListItemTag(li.Tag))
                li.Remove()
            Case ObjectInfo.ObjectType.Table, ObjectInfo.ObjectType.View, ObjectInfo.ObjectType.Synonym, ObjectInfo.ObjectType.Script
                If isSearching Then
                    ' In the search list, Tag is the source list, so the source item is removed
                    ' as well.
                    FindSourceItem(li).Remove()
                End If
                li.Remove()
        End Select
    End Sub

#End Region

#End Region

#Region "クリップボード"

    ''' <summary>
    ''' Undims the clipboard: an index at or past m_UsuiOffset is a faded copy, so subtracting the
    ''' offset restores the normal icon (8 back to 2 for a table). Then the clipboard and both
    ''' button checks are cleared, so a later paste does nothing.
    ''' </summary>
    Private Sub CancelClipBoard()
        Dim o As Object
        Dim t As TreeNode
        Dim l As ListViewItem

        For Each o In m_ClipBoardItems
            If TypeOf o Is TreeNode Then
                t = o
                If t.ImageIndex >= m_UsuiOffset Then
                    t.SelectedImageIndex -= m_UsuiOffset
                    t.ImageIndex -= m_UsuiOffset
                End If
            Else
                l = o
                If l.ImageIndex >= m_UsuiOffset Then
                    l.ImageIndex -= m_UsuiOffset
                End If
            End If
        Next

        m_ClipBoardItems.Clear()
        ToolSt_Btn_ItemCopy.Checked = False
        ToolSt_Btn_ItemCut.Checked = False

    End Sub

    ''' <summary>
    ''' Clears and undims the previous clipboard first. The clipboard then holds either one non-root
    ''' tree node or the selected rows of the visible list, never both, which is why paste checks
    ''' only the type of item 0. From the search list the source rows are stored, and cut dims both
    ''' the clone and its source. The copy or cut button's check records the mode that paste reads.
    ''' </summary>
    Private Sub CopyOrCutToClipboard(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemCopy.Click, ToolSt_Btn_ItemCut.Click, ci_Copy.Click, ci_Cut.Click
        Me.Cursor = Cursors.WaitCursor
        CancelClipBoard()

        Dim bIsCut As Boolean = (sender Is ToolSt_Btn_ItemCut OrElse sender Is ci_Cut)
        If TreeView1.Focused Then
            If TreeView1.SelectedNode.Parent Is Nothing = True Then
                Me.Cursor = Cursors.Default
                ErrMsg(My.Resources.RootNotCopy)
                Exit Sub
            Else
                m_ClipBoardItems.Clear()
                m_ClipBoardItems.Add(TreeView.SelectedNode)
                If bIsCut Then
                    TreeView.SelectedNode.ImageIndex += m_UsuiOffset
                    TreeView.SelectedNode.SelectedImageIndex += m_UsuiOffset
                End If
            End If
        Else
            For Each kv As KeyValuePair(Of String, ListView) In m_Lvs
                If kv.Value.Visible Then
                    m_ClipBoardItems.Clear()
                    For Each li As ListViewItem In kv.Value.SelectedItems
                        If kv.Key = "SEARCH" Then
                            Dim source As ListViewItem = FindSourceItem(li)
                            m_ClipBoardItems.Add(source)
                            If bIsCut Then
                                source.ImageIndex += m_UsuiOffset
                                li.ImageIndex += m_UsuiOffset
                            End If
                        Else
                            m_ClipBoardItems.Add(li)
                            If bIsCut Then
                                li.ImageIndex += m_UsuiOffset
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ToolSt_Btn_ItemCopy.Checked = False
        ToolSt_Btn_ItemCut.Checked = False

        If sender Is ToolSt_Btn_ItemCopy OrElse sender Is ci_Copy Then ToolSt_Btn_ItemCopy.Checked = True
        If sender Is ToolSt_Btn_ItemCut OrElse sender Is ci_Cut Then ToolSt_Btn_ItemCut.Checked = True

        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region "貼り付け"

    ''' <summary>
    ''' The Cut button's check decides move versus copy. The selected node's FullPath is kept
    ''' because the rebuild replaces every node, and the node with the same path is reselected
    ''' afterwards. A successful paste has already emptied the clipboard, and only then is the tree
    ''' written to m_usr, saved and rebuilt.
    ''' </summary>
    Private Sub ToolSt_Btn_ItemPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSt_Btn_ItemPaste.Click, ci_Paste.Click

        If m_ClipBoardItems.Count = 0 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor


        Dim bIsCut As Boolean = ToolSt_Btn_ItemCut.Checked

        Dim FullPath As String = TreeView1.SelectedNode.FullPath

        If TreeView1.Focused Then
            If TypeOf m_ClipBoardItems(0) Is TreeNode Then
                PasteTree2Tree(TreeView1.SelectedNode, bIsCut)
            Else
                PasteList2Tree(TreeView1.SelectedNode, bIsCut)
            End If
        Else
            For Each kv As KeyValuePair(Of String, ListView) In m_Lvs
                If kv.Value.Visible Then
                    Dim n As TreeNode = FindTreeNodeFromListView(kv.Value)
                    If TypeOf m_ClipBoardItems(0) Is TreeNode Then
                        PasteTree2Tree(n, bIsCut)
                    Else
                        PasteList2Tree(n, bIsCut)
                    End If
                End If
            Next
        End If

        ' A refused paste leaves the clipboard filled: nothing is saved or rebuilt, so its nodes and
        ' items stay valid for another paste.
        If m_ClipBoardItems.Count > 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        TreeView1.SuspendLayout()

        'ツリー構造はXMLに依存せず、treeviewbの一覧によって生成する。
        '変更が生じる可能性のある、「ユーザーファイルの再度読み込み←処理が遅くなるのでは無いか？」と
        ' 生成されたツリーをもとに、ユーザーファイルを書きなおす。
        '一覧の上書保存
        RefreshUser()
        CommonModules.EncodeUsrFile(m_usr, CommonModules.GetUserFileName(m_LogonUser), "")

        RefreshTreeView()

        For Each n As TreeNode In GetAllNodes(TreeView1.Nodes)

            If n.FullPath = FullPath Then
                TreeView1.SelectedNode = n
                Exit For
            End If
        Next
        TreeView1.ResumeLayout()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' First checks every folder on the clipboard with CanPasteFolder, returning on the first
    ''' refusal with nothing changed. Folder rows are pasted as clones of their tree nodes with
    ''' subtrees; the clone keeps its Tag, so its lvKey still names the source list and RefreshUser
    ''' writes the source's object rows under the copy too. Object rows are cloned into TargetNode's
    ''' list under a free name. With isMove the originals are removed, and the clipboard is cleared
    ''' at the end.
    ''' </summary>
    Private Sub PasteList2Tree(ByVal TargetNode As TreeNode, ByVal isMove As Boolean)
        '選択可能かを調べる
        Dim ti As tvNodeInfo
        For Each li As ListViewItem In m_ClipBoardItems
            If li.Tag.o.type = ObjectInfo.ObjectType.Root Or li.Tag.o.type = ObjectInfo.ObjectType.Folder Then
                If Not CanPasteFolder(FindTreeNodeFromListItemTag(li.Tag)) Then
                    Exit Sub
                End If
            End If
        Next
        ' listview→listviewの場合は表示・隠すの問題は無いため。
        ' listview→treeviewの場合は、データ先を非表示にしておく必要がある。
        For Each li As ListViewItem In m_ClipBoardItems
            If li.Tag.o.type = ObjectInfo.ObjectType.Root Or li.Tag.o.type = ObjectInfo.ObjectType.Folder Then
                Dim Name As String = GetCopiedName4(li.Text, TreeView1.SelectedNode)
                Dim t As TreeNode = FindTreeNodeFromListItemTag(li.Tag)
                Dim tCopy As TreeNode = t.Clone
                tCopy.Text = Name
                ti = tCopy.Tag
                ti.o.Name = Name
                tCopy.Tag = ti
                TargetNode.Nodes.Add(tCopy)
                If isMove Then t.Remove()
            Else
                Dim t As ListView = m_Lvs(TargetNode.Tag.lvkey)
                If Not t Is Nothing Then
                    Dim Name As String = GetCopiedName4(li.Text, t)
                    Dim lCopy As ListViewItem = li.Clone
                    lCopy.Name = Name
                    ti = lCopy.Tag
                    ti.o.Name = Name
                    lCopy.Tag = ti
                    t.Items.Add(lCopy)
                    If isMove Then li.Remove()
                End If
            End If
        Next
        CancelClipBoard()
    End Sub

    ''' <summary>
    ''' The clipboard holds a single node here. It is cloned with its subtree into TargetNode under
    ''' a free name from GetCopiedName3, keeping the source Tag and lvKey as in PasteList2Tree; on
    ''' move the original is removed.
    ''' </summary>
    Private Sub PasteTree2Tree(ByVal TargetNode As TreeNode, ByVal isMove As Boolean)
        '一つしかない。
        Dim n As TreeNode = m_ClipBoardItems(0)
        If Not CanPasteFolder(n) Then
            Exit Sub
        End If

        Dim Name As String = GetCopiedName3(n.Text, TargetNode)

        If Name = "" Then
            ErrMsg(My.Resources.ErrDupName)
            Exit Sub
        End If

        Dim tCopy As TreeNode = n.Clone
        tCopy.Text = Name
        Dim t As tvNodeInfo = tCopy.Tag
        t.o.Name = Name
        tCopy.Tag = t
        TargetNode.Nodes.Add(tCopy)
        If isMove Then n.Remove()
        CancelClipBoard()
    End Sub

    ''' <summary>
    ''' Checks against TreeView1.SelectedNode: refuses pasting a folder onto itself, moving it into
    ''' its current parent, or pasting into one of its own descendants, found by walking from the
    ''' selected node up to the root. With A/B selected, pasting A meets A on the way up and is
    ''' refused. It also refuses when none of the five names from GetCopiedName3 is free.
    ''' </summary>
    Private Function CanPasteFolder(ByVal Node As TreeNode) As Boolean
        Dim isMove As Boolean = ToolSt_Btn_ItemCut.Checked

        '選択した親と、自分が同じ場合は駄目
        If Object.ReferenceEquals(TreeView1.SelectedNode, Node) Then
            ErrMsg(My.Resources.ErrSameNodeCopy, Node.Text, IIf(isMove, "移動", "コピー"))
            Return False
        End If
        '選択した親と、親が同じ場合は駄目
        If isMove AndAlso Object.ReferenceEquals(TreeView1.SelectedNode, Node.Parent) Then
            ErrMsg(My.Resources.ErrSameNodeCopy, Node.Text, IIf(isMove, "移動", "コピー"))
            Return False
        End If
        Dim p As TreeNode = TreeView1.SelectedNode
        Do While p IsNot Nothing
            '選択した親の子供である場合は駄目
            If Object.ReferenceEquals(p, Node) Then
                ErrMsg(My.Resources.ErrChildNodeCopy, Node.Text, IIf(isMove, "移動", "コピー"))
                Return False
            End If
            p = p.Parent
        Loop
        Dim Name As String = GetCopiedName3(Node.Text, TreeView1.SelectedNode)
        If Name = "" Then
            ErrMsg(My.Resources.ErrDupName)
            Return False
        End If

        Return True

    End Function

#End Region

#Region " DB更新処理 "

    ''' <summary>
    ''' Makes the tree the only source for the menu elements. Each object row of every folder's list
    ''' is first added as a child node under that folder; the node list is taken beforehand, so the
    ''' new nodes are not scanned. ReID then renumbers every node in preorder, the user file is read
    ''' again, all its menus are removed, and one menu per node is written in preorder with the
    ''' parent's new id, 0 for the root. The object nodes stay in the tree, so callers rebuild or
    ''' close afterwards; nothing is saved here.
    ''' </summary>
    Friend Sub RefreshUser()
        TreeView1.BeginUpdate()

        '全ノード
        Dim ns As ArrayList = GetAllNodes(TreeView1.Nodes)
        Dim ti As tvNodeInfo
        Dim tn As TreeNode
        Dim lvi As ListViewItem

        For Each tn In ns
            ' DoEvents lets pending window messages, including input, run during the loop, so
            ' other handlers may run in the middle of it.
            Application.DoEvents()
            ti = tn.Tag
            If m_Lvs.ContainsKey(ti.lvKey) Then
                For Each lvi In m_Lvs(ti.lvKey).Items
                    ti = lvi.Tag
                    If ti.o.Type = ObjectInfo.ObjectType.Root Or ti.o.Type = ObjectInfo.ObjectType.Folder Then
                        Continue For
                    Else
                        tn.Nodes.Add(ti.o.Name).Tag = ti
                    End If
                Next
            End If
        Next

        Dim xnUsr As XElement

        'usrファイル書き込み
        'ID振り直し
        ID.Set(0)
        ReID(TreeView1.Nodes)

        '一度ユーザーファイルを読み込む
        m_usr = CommonModules.DecodeUsrFile(CommonModules.GetUserFileName(m_LogonUser), m_LogonPass)

        'ユーザーファイルのuserclass全体を保持する
        xnUsr = m_usr.Element("user")
        'xml中のmenuを全削除
        While xnUsr.Elements("menu").Count > 0
            ' Elements is queried again on each pass, and the first menu is removed until none
            ' remain.
            xnUsr.Element("menu").Remove()
        End While

        '全ノード
        For Each tn In GetAllNodes(TreeView1.Nodes)
            Dim x As XElement
            Dim i As Integer
            Application.DoEvents()
            ti = tn.Tag
            If tn.Parent Is Nothing Then
                i = 0
            Else
                i = tn.Parent.Tag.id
            End If
            x = New XElement("menu", _
                New XElement("id", ti.id), _
                New XElement("parent_id", i), _
                New XElement("name", ti.o.Name), _
                New XElement("object", ti.o.Object), _
                New XElement("type", typeN2S(ti.o.Type)), _
                New XElement("info", ti.o.Info) _
            )
            m_usr.Element("user").Add(x)
        Next
        'treeviewの上書保存(後ほど)

        TreeView1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Stores ID.Next in each node's Tag in preorder, writing the changed copy back since the Tag
    ''' is a structure. lvKey is not changed, so it can differ from cKey(id) until the tree is
    ''' rebuilt.
    ''' </summary>
    Private Sub ReID(ByVal Nodes As Windows.Forms.TreeNodeCollection)
        Dim ti As tvNodeInfo
        Dim t As TreeNode

        For Each t In Nodes
            Application.DoEvents()
            ti = t.Tag
            ti.id = ID.Next  'IDの振り直し
            t.Tag = ti
            If t.Nodes.Count > 0 Then
                ReID(t.Nodes)
            End If
        Next
    End Sub

#End Region

#Region " 検索レイアウト "

    ''' <summary>
    ''' Checked with text: one "SEARCH" list is reused, hidden before the scan so the loop over
    ''' m_Lvs skips it and only the visible folder list is searched. Rows whose name or object name
    ''' contains the text, ignoring case in the current culture, are cloned into it, the source list
    ''' is kept in its Tag and hidden, and the search list is brought to the front. Unchecked: the
    ''' list in Tag is shown again and the search list disposed and removed. Empty text just
    ''' unchecks.
    ''' </summary>
    Private Sub doSearch()
        '検索する仮想列を作成し、検索仮列を表示する。

        If Toolst_btn_Search.Checked Then
            '検索
            If ToolSt_Txt_Search.Text = "" Then
                Toolst_btn_Search.Checked = False
                Exit Sub
            End If
            If Not m_Lvs.ContainsKey("SEARCH") Then
                m_Lvs.Add("SEARCH", ListviewInitial)
            End If
            m_Lvs("SEARCH").Items.Clear()
            m_Lvs("SEARCH").Visible = False
            For Each lv As ListView In m_Lvs.Values
                If lv.Visible Then
                    For Each i As ListViewItem In lv.Items
                        If i.Text.IndexOf(ToolSt_Txt_Search.Text, StringComparison.CurrentCultureIgnoreCase) >= 0 OrElse i.SubItems(1).Text.IndexOf(ToolSt_Txt_Search.Text, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                            ' The clone keeps the id of its source item in the search list's Tag,
                            ' which is the source list.
                            m_Lvs("SEARCH").Items.Add(i.Clone)
                        End If
                    Next
                    m_Lvs("SEARCH").Tag = lv
                    lv.Visible = False
                End If
            Next
            m_Lvs("SEARCH").Visible = True
            m_Lvs("SEARCH").BringToFront()
        Else
            '取り消し
            If m_Lvs.ContainsKey("SEARCH") Then
                If Not m_Lvs("SEARCH") Is Nothing Then
                    m_Lvs("SEARCH").Tag.visible = True
                    m_Lvs("SEARCH").Tag.BringToFront()
                    m_Lvs("SEARCH").Hide()
                    m_Lvs("SEARCH").Dispose()
                    m_Lvs("SEARCH") = Nothing
                End If
                m_Lvs.Remove("SEARCH")
            End If
        End If
    End Sub

    Private Sub Toolst_btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolst_btn_Search.Click
        doSearch()
    End Sub

    Private Sub ToolSt_Txt_Search_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Txt_Search.Enter
        CType(sender, ToolStripTextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter closes any open search and runs a new one on the restored list, so new results replace
    ''' the old ones instead of searching the search list.
    ''' </summary>
    Private Sub ToolSt_Txt_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolSt_Txt_Search.KeyDown
        If e.KeyCode = Keys.Enter Then
            Toolst_btn_Search.Checked = False
            doSearch()
            Toolst_btn_Search.Checked = True
            doSearch()
        End If
    End Sub


    ''' <summary>
    ''' Each list gets its own comparer on the first click; later clicks only change its column
    ''' before sorting.
    ''' </summary>
    Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        Dim l As ListView = CType(sender, ListView)

        If l.ListViewItemSorter Is Nothing Then
            l.ListViewItemSorter = New ListViewItemComparer(l)
        End If

        CType(l.ListViewItemSorter, ListViewItemComparer).Col = e.Column
        l.Sort()

    End Sub

#End Region

#Region " treeview共通"

    ''' <summary>
    ''' Shared by the tree and every list. Plain keys: Enter opens the row only when sender is a
    ''' list, Escape clears the clipboard, and Delete and F2 run delete and edit. With Control
    ''' alone, A, X, C, V and N run select all, cut, copy, paste and new folder. Other modifier
    ''' combinations do nothing.
    ''' </summary>
    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown

        If e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Enter        ' [ENTER]キーが押されました。
                    If TypeOf sender Is ListView Then
                        ListView1_DoubleClick(sender, Nothing)
                    End If
                    e.Handled = True

                Case Keys.Escape        ' [Esc]キーが押されました。
                    CancelClipBoard()
                    e.Handled = True
                Case Keys.Delete        ' [Delete]キーが押されました。
                    ToolSt_Btn_Delete_Click(ToolSt_Btn_Delete, Nothing)
                    e.Handled = True
                Case Keys.F2        ' [F2]キーが押されました。
                    ToolSt_Btn_ItemEdit_Click(ToolSt_Btn_ItemEdit, Nothing)
                    e.Handled = True
            End Select

        End If
        If e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                Case Keys.A        ' [Ctrl]+[A]キーが押されました。
                    ToolSt_Btn_AllSelect_Click(ToolSt_Btn_AllSelect, Nothing)
                    e.Handled = True
                Case Keys.X        ' [Ctrl]+[X]キーが押されました。
                    CopyOrCutToClipboard(ToolSt_Btn_ItemCut, Nothing)
                    e.Handled = True
                Case Keys.C        ' [Ctrl]+[C]キーが押されました。
                    CopyOrCutToClipboard(ToolSt_Btn_ItemCopy, Nothing)
                    e.Handled = True
                Case Keys.V        ' [Ctrl]+[V]キーが押されました。
                    ToolSt_Btn_ItemPaste_Click(ToolSt_Btn_ItemPaste, Nothing)
                    e.Handled = True
                Case Keys.N        ' [Ctrl]+[N]キーが押されました。
                    ToolSt_Btn_ItemCreate_Click(ToolSt_Btn_ItemCreate, Nothing)
                    e.Handled = True
            End Select
        End If
    End Sub

    Private Sub TreeView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.Enter

    End Sub

    ''' <summary>
    ''' Turns back on the edit button that AfterSelect turns off for the root, so a list row can be
    ''' edited after leaving the tree.
    ''' </summary>
    Private Sub TreeView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.Leave
        ToolSt_Btn_ItemEdit.Enabled = True

    End Sub

    ''' <summary>
    ''' Selects the node under the pointer for a click with any mouse button, so commands that read
    ''' SelectedNode act on it.
    ''' </summary>
    Private Sub TreeView1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseClick
        Dim t As TreeView = CType(sender, TreeView)
        Dim h As TreeNode = t.GetNodeAt(e.Location)
        If h Is Nothing = False Then t.SelectedNode = h
    End Sub

    ''' <summary>
    ''' All character input in the tree is marked handled; its commands come from KeyDown.
    ''' </summary>
    Private Sub KeyPress_HandledAll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TreeView1.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter and Escape characters are swallowed in the search box; the work for Enter is done in
    ''' ToolSt_Txt_Search_KeyDown.
    ''' </summary>
    Private Sub KeyPress_HandledSome(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolSt_Txt_Search.KeyPress
        If e.KeyChar = vbCr OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub


#End Region

End Class
