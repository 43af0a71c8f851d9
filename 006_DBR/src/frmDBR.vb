' Main MDI window and plugin host: it hands plugins its own tree view, tool strip, status strip
' and data table, and runs each tagged button's plugin with the login user and passwords kept on
' Program. The history panel rebuilds a tree from the user file's history entries. A double-click
' runs the OdbcInfo plugin, and its Notify event then leads to OdbcNotify, which opens the
' DataView plugin. m_ObjectInfo carries the chosen entry between those two steps. Load records a
' start time in DbrIni and FormClosing records an end time.
Imports dbr_Common
Imports plugin

Public Class frmDBR

    Implements IPluginHost

    ''' <summary>
    ''' Backing store for the DataTable host property; this form only stores and returns it for
    ''' plugins.
    ''' </summary>
    Private _datatable As System.Data.DataTable
    Dim plugins() As plugin.IPlugin
    ''' <summary>
    ''' Entry chosen by the last tree double-click, kept so OdbcNotify knows which object to open
    ''' once OdbcInfo answers.
    ''' </summary>
    Dim m_ObjectInfo As ObjectInfo
    Dim m_Progress As dbr_Common.ProgressWindow

    ''' <summary>
    ''' The host members below give plugins the form's live controls. ListView always returns
    ''' Nothing, and the ListView, ToolStrip and StatusStrip setters discard the value given.
    ''' </summary>
    Public ReadOnly Property MainForm() As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Me
        End Get
    End Property

    Public Property TreeView() As System.Windows.Forms.TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return TreeView1
        End Get
        Set(ByVal Value As System.Windows.Forms.TreeView)
            TreeView1 = Value
        End Set
    End Property

    Public Property ListView() As System.Windows.Forms.ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(ByVal Value As System.Windows.Forms.ListView)
        End Set
    End Property

    Public Property ToolStrip() As System.Windows.Forms.ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return ToolWindow
        End Get
        Set(ByVal Value As System.Windows.Forms.ToolStrip)
        End Set
    End Property

    Public Property StatusStrip() As System.Windows.Forms.StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return StatusStrip1
        End Get
        Set(ByVal Value As System.Windows.Forms.StatusStrip)
        End Set
    End Property

    Public Property DataTable() As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return _datatable
        End Get
        Set(ByVal Value As System.Data.DataTable)
            _datatable = Value
        End Set
    End Property

    Private Sub Form1_FormClosing(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Static, so it survives between calls: once closing is confirmed, every later FormClosing
        ' on this form returns at once without asking again, including the one Application.Exit
        ' raises.
        Static Ending As Boolean = False
        If Ending Then Exit Sub

        '実行中のバッチ処理が存在する場合、
        'タスクトレイプラグインに終了を確認する
        If m_plugins.Item("TaskTray").Act(1, Nothing) Then
            If MsgBox("バッチ処理が継続中ですが、終了してしまいますか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo _
                      Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                '実行中のバッチ処理が存在する場合、タスクトレイを引っ込めない
                m_plugins.Item("TaskTray").End()
                e.Cancel = True
            End If
        Else
            ' Anything but Yes, including a closed dialog, cancels the close.
            If AskMsg("終了しますか？") <> MsgBoxResult.Yes Then e.Cancel = True
        End If

        '終了画面処理へ
        If e.Cancel = False Then
            Ending = True

            ' Home plugin action 5 runs before the end time is saved and before any window closes.
            Call CallPlugin(Me, "Home", "Act", 5)

            ' INIファイル書き込み
            Dim ini As New DbrIni
            ' Same text format as the start time written in Form1_Load.
            ini.app.end_day = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
            ini.Save()

            ' Mono's Application.Exit closes the MDI children after this window and fails on them:
            ' they are closed first, as Windows does.
            For Each child As Form In Me.MdiChildren
                child.Close()
            Next
            Application.Exit()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        '===========================================================
        '初期化処理開始
        '===========================================================
        ' アイコン及びタイトル設定
        Me.Icon = ApplicationIcon()

        ' 例外ハンドルの設定
        SetupExceptionHandlers()

        '---------------------------------------------
        ' プロセスボタンクリックイベントハンドシェークの設定
        '---------------------------------------------
        For Each grp As Control In Me.C1DockingTab1.Controls
            ' Each docking tab page's child controls are treated as buttons, and their Tag names
            ' the plugin they run.
            For Each btn As Control In grp.Controls
                ' An untagged button runs no plugin, so it is always enabled.
                If btn.Tag Is Nothing OrElse btn.Tag = "" Then
                    btn.Enabled = True
                Else
                    ' A tagged button is enabled only when the plugin's IsExists call returns
                    ' exactly 1.
                    btn.Enabled = CallPlugin(Me, btn.Tag, "IsExists") = 1

                    ' These tags have their own Handles-based click methods. Config in particular
                    ' checks admin rights before it calls docButtonClickHandler itself, so adding
                    ' the shared handler would skip that check.
                    If Not (btn.Tag = "Option" Or _
                       btn.Tag = "Home" Or btn.Tag = "User" Or btn.Tag = "Menu" Or _
                       btn.Tag = "Config") Then
                        AddHandler btn.Click, AddressOf docButtonClickHandler

                    End If
                End If
            Next
        Next

        ' Without a logged-in user, the button setup above is all that runs; Home, the tray, the
        ' image list, colours and the progress window are left unset.
        If Program.m_LoginUser = "" Then
            Exit Sub
        End If

        ' ログイン後
        '---------------------------------------------
        ' ホームタブ表示
        '---------------------------------------------
        Dim key As Integer
        ' The key returned by Home is passed to AddTaskBar together with a Nothing object.
        key = CallPlugin(Me, "Home", "Run", Program.m_LoginUser, Program.m_LoginPass, Program.m_ConfigPass)

        ' View定義
        CommonModules.MdiParent = Me
        CommonModules.ImageList1 = ImageList1
        CommonModules.ToolWindow = ToolWindow
        '---------------------------------------------
        ' タスクトレイ表示
        '---------------------------------------------
        AddTaskBar(key, Nothing)

        ' 開始時間を記録
        Dim ini As New DbrIni
        ini.app.start_day = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        ini.Save()

        '------------------------------------------------
        ' ImageListにObjectImageを追加する
        '------------------------------------------------
        SetupImageList()

        '------------------------------------------------
        ' 設定情報を反映する
        '------------------------------------------------
        Call SetConfigColor()

        ' ツールスプリット
        CustomRenderer = New CommonModules.CustomTsRenderer
        ToolWindow.Renderer = CustomRenderer

        ' プログレスウィンドウ
        m_Progress = New dbr_Common.ProgressWindow(Me)

        ' SQL編集制限の反映
        If isEditionFree() Or isEditionUnknown() Then
            ' The script button is hidden for the free edition and for an unknown edition.
            Me.Btn_Script.Visible = False
        End If
        ' ORACLE以外は管理系をしまう
        If Not isRdbmsOracle() Then
            Me.Btn_Mente.Visible = False

            ' Report moves to the origin to take the place of the hidden maintenance button.
            Me.Btn_Report.Location = New Point(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Images are appended in the same order as the type names in MakeHistryTree: history, folder,
    ''' table, view, synonym, script. A history entry's Type index therefore picks its matching
    ''' icon, provided ImageList1 holds no images before these.
    ''' </summary>
    Private Sub SetupImageList()
        ImageList1.Images.Add(My.Resources.img_16x16_History)
        ImageList1.Images.Add(My.Resources.img_16x16_Folder)
        ImageList1.Images.Add(My.Resources.img_16x16_Table)
        ImageList1.Images.Add(My.Resources.img_16x16_View)
        ImageList1.Images.Add(My.Resources.img_16x16_Synonym)
        ImageList1.Images.Add(My.Resources.img_16x16_Script)
    End Sub

    ''' <summary>
    ''' Builds a new DbrIni on each call, so it picks up settings just saved by the Option plugin.
    ''' It is called from Load and after every Option run.
    ''' </summary>
    Sub SetConfigColor()
        '------------------------------------------------
        ' 設定情報を反映する
        '------------------------------------------------
        With New DbrIni

            ' 背景色
            BackColor = .form.backgroundcolor
            C1DockingTab1.BackColor = .doc.backgroundcolor
            ' 文字色
            C1DockingTab1.ForeColor = .doc.fontcolor

            ' 背景色
            ToolWindow.BackColor = .toolbar.backgroundcolor
            ' 文字色
            ToolWindow.ForeColor = .toolbar.fontcolor

            ' 背景色
            StatusStrip1.BackColor = .statusbar.backgroundcolor
            ' 文字色
            StatusStrip1.ForeColor = .statusbar.fontcolor
        End With
    End Sub

    ''' <summary>
    ''' Shared click handler for tagged buttons; the sender's Tag is the plugin name passed to
    ''' CallPlugin.
    ''' </summary>
    Private Sub docButtonClickHandler(sender As Object, e As EventArgs)
        Dim para As String

        ' プラグイン対象プロセス
        para = sender.tag

        ' 条件で非対象とするプロセス
        If (para = "Maintenance" Or para = "Report") Then
            ' Maintenance and Report both need the advanced edition. Report also stops with the
            ' not-installed error when GetExcelVersion returns 0.
            If isEditionAdvance() = False Then
                ErrMsg(My.Resources.EditionNotEnough)
                Exit Sub
            End If

            If para = "Report" Then
                If GetExcelVersion() = 0 Then
                    ErrMsg(My.Resources.ErrNotInstalled)
                    Exit Sub
                End If
            End If
        End If

        ' プラグイン実行
        CallPlugin(Me, sender.Tag, "Run", Program.m_LoginUser, Program.m_LoginPass, Program.m_ConfigPass)
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: the Option plugin first, then the colours are reapplied from the ini,
    ''' then Home action 2 and DataView action 2.
    ''' </summary>
    Private Sub Btn_Option_Mng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Option_Tool.Click, _
                                                 Btn_Option_Read.Click, Btn_Option_Mng.Click
        ' オプション更新
        CallPlugin(Me, "Option", "Run", Program.m_LoginUser, Program.m_LoginPass, Program.m_ConfigPass)

        ' コンフィグの設定色を反映する
        SetConfigColor()

        ' ホームタブ更新
        CallPlugin(Me, "Home", "Act", 2)

        ' DataView設定を一旦戻す
        CallPlugin(Me, "DataView", "Act", 2)
    End Sub

    Private Sub Btn_Exit_Read_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        Btn_Exit_Mng.Click, Btn_Exit_Tool.Click, _
        Btn_Exit_Read.Click

        ' The question and the end run in Form1_FormClosing. Mono's Application.Exit closes the
        ' hidden login window (the form of Application.Run) before it asks this one.
        Me.Close()
    End Sub

    Private Sub ToolSt_Item_Arrange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Item_Arrange.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.ArrangeIcons)
    End Sub

    Private Sub ToolSt_Item_Cascade_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Item_Cascade.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
    End Sub

    Private Sub ToolSt_Item_TileHorizontal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Item_TileHorizontal.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileHorizontal)
    End Sub

    Private Sub ToolSt_Item_TileVertical_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSt_Item_TileVertical.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)

    End Sub

    Private Sub Btn_Home_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Btn_Home.Click

        ' Every MDI child titled ホーム is activated and maximised, and tsClick runs once for each
        ' match.
        For Each f As System.Windows.Forms.Form In Me.MdiChildren
            If f.Text = "ホーム" Then
                f.Activate()
                f.WindowState = FormWindowState.Maximized
                tsClick(Nothing, Nothing)
            End If
        Next
    End Sub

    Private Sub Btn_Resume_Click(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) Handles Btn_Resume.Click
        ' Toggles the history panel. The tree is rebuilt from the user file every time the panel
        ' opens, and the panel stays hidden if that build fails.
        If Panel1.Visible Then
            Panel1.Hide()

        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' ツリービュー構築
            If MakeHistryTree() Then
                Panel1.Show()
                TreeView1.Focus()
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub ToolCloseWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolCloseWindow.Click
        Panel1.Hide()
    End Sub

    Private Sub Btn_Help_Read_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        Btn_Help_Read.Click, Btn_Help_Mng.Click, Btn_Help_Tool.Click

        Try
            ' Process.Start hands the help file name to the shell. Any failure is logged and
            ' reported, and it never escapes the click.
            System.Diagnostics.Process.Start(cHelpFileName)
        Catch ex As Exception
            WriteTraceLogE(ex)
            ErrMsg(My.Resources.ErrorHelpFailed)
        End Try
    End Sub

    Private Sub Btn_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_About_Read.Click, _
        Btn_About_Mng.Click, Btn_About_Tool.Click

        Dim p As New AboutBox1
        p.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so it is disposed here.
        p.Dispose()
    End Sub

#Region "ツリー操作"
    Private Function MakeHistryTree() As Boolean
        Dim list As New System.Collections.ArrayList
        ' ヒストリファイル走査
        Try
            ' Each history element of the decoded user file becomes one ObjectInfo. A missing
            ' child element or a date not in the 14-digit yyyyMMddHHmmss form throws, and the
            ' function returns False before the old tree is cleared.
            For Each e As XElement In DecodeUsrFile(GetUserFileName(Program.m_LoginUser), Program.m_LoginPass).Element("user").Elements("history")

                Dim oi As New ObjectInfo
                oi.Date = Date.ParseExact(e.Element("date").Value, "yyyyMMddHHmmss", System.Globalization.DateTimeFormatInfo.CurrentInfo)
                oi.Name = e.Element("name").Value
                oi.Object = e.Element("object").Value
                ' The type name's position in this array is both the Type value and the image
                ' index; an unknown name gives -1, which leaves the node without an image.
                oi.Type = System.Array.IndexOf(Of String)(New String() {"ROOT", "FOLDER", "TABLE", "VIEW", "SYNONYM", "SCRIPT"}, e.Element("type").Value)
                list.Add(oi)
            Next

            ' Newest first, so each group lists its most recent entries at the top.
            list.Sort(New HistoryCompare)

        Catch ex As Exception
            WriteTraceLogE(ex)
            Return False
        End Try

        ' ツリー構築
        With TreeView1
            Dim ni As System.Windows.Forms.TreeNode, nj As System.Windows.Forms.TreeNode
            Dim nDay As System.Windows.Forms.TreeNode, nYes As System.Windows.Forms.TreeNode
            Dim nWeek As System.Windows.Forms.TreeNode, nMonth As System.Windows.Forms.TreeNode
            Dim nOth As System.Windows.Forms.TreeNode
            Dim oi As ObjectInfo

            .Nodes.Clear()
            ' Root and group nodes carry no Tag, which is how the double-click handler tells them
            ' from history entries.
            ni = .Nodes.Add("", "履歴", 0, 0)
            nDay = ni.Nodes.Add("", "今日", 1, 1)
            nYes = ni.Nodes.Add("", "昨日", 1, 1)
            nWeek = ni.Nodes.Add("", "１週間以内", 1, 1)
            nMonth = ni.Nodes.Add("", "１ヶ月以内", 1, 1)
            nOth = ni.Nodes.Add("", "それ以前", 1, 1)
            ' Days are counted on calendar dates, not 24-hour spans: an entry at 23:59 on the
            ' previous day gives 1 and lands under 昨日.
            Dim tnow As Date = Date.Now.Date

            For i As Integer = 0 To list.Count - 1
                oi = list.Item(i)

                ' オブジェクト名がない場合（下位互換のため）
                If oi.Name = "" Then
                    oi.Name = oi.Object
                End If

                ' Example: an entry 3 calendar days old gives 3 and goes under the one-week group,
                ' and 31 days or more goes to それ以前. A date later than today gives a negative count
                ' and also falls to Case Else.
                Select Case (tnow - oi.Date.Date).TotalDays
                    Case 0
                        nj = nDay.Nodes.Add("", oi.Name)
                    Case 1
                        nj = nYes.Nodes.Add("", oi.Name)
                    Case 2 To 7
                        nj = nWeek.Nodes.Add("", oi.Name)
                    Case 8 To 30
                        nj = nMonth.Nodes.Add("", oi.Name)
                    Case Else
                        nj = nOth.Nodes.Add("", oi.Name)

                End Select

                nj.ImageIndex = oi.Type
                nj.SelectedImageIndex = nj.ImageIndex
                ' The ObjectInfo in Tag is what the double-click handler reads back to open the
                ' object.
                nj.Tag = oi
                nj.ToolTipText = oi.Name & ControlChars.CrLf _
                                 & oi.Date.ToString("yyyy/MM/dd HH:mm:ss") & ControlChars.CrLf _
                                 & oi.Object
            Next
            ' Expanding everything and then collapsing the five groups leaves the root open,
            ' showing just the closed group nodes.
            ni.ExpandAll()
            nDay.Collapse()
            nYes.Collapse()
            nWeek.Collapse()
            nMonth.Collapse()
            nOth.Collapse()
        End With

        Return True
    End Function

    Private Sub TreeView1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.Enter
    End Sub

    Private Sub TreeView1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.Leave
        ' 解決されていないなにかの原因によりTreeView1のフォーカスロストより
        ' すべてのタブのフォーカス喪失及び閉じる判定が実行されてしまうため。
        If Me.ActiveControl IsNot Nothing Then
            ' When focus has moved to Btn_Resume the panel is left visible, so that button's click
            ' sees it open and hides it. Hiding it here would make the click rebuild and show it
            ' again.
            If Me.ActiveControl Is Btn_Resume Then Exit Sub
        End If

        ' 次の処理を削除してはいけない ドッキングのため！！
        Panel1.Hide()
    End Sub

    Private Sub TreeView1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.LostFocus

    End Sub
    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick

        ' ツリービューの内容をもとにオープンする
        If e.Node.Tag Is Nothing Then Exit Sub

        Dim oi As ObjectInfo = e.Node.Tag
        Dim key As Integer

        ' When an MDI child's Tag already names this object, that window is brought forward
        ' instead of opening another one.
        For Each f As System.Windows.Forms.Form In Me.MdiChildren
            If Not f.Tag Is Nothing Then
                If f.Tag.object = oi.Object Then
                    f.Activate()
                    Me.Panel1.Hide()
                    Exit Sub
                End If
            End If
        Next

        Me.Panel1.Hide()
        ' Repainting now removes the hidden panel from the screen before the progress window locks
        ' redrawing.
        Me.Refresh()

        m_Progress.ShowMessage(ProgressWindow.LockType.useSetRedraw)

        m_ObjectInfo = oi

        key = 1
        If key Then
            ' The handler is attached before Run, so a notification raised during Run still
            ' reaches OdbcNotify.
            AddHandler m_plugins.Item("OdbcInfo").Notify, AddressOf OdbcNotify
            key = CallPlugin(Me, "OdbcInfo", "Run", Program.m_LoginUser, Program.m_LoginPass, Program.m_ConfigPass, oi.Type, oi.Object, 0, 1)

        End If

    End Sub
    Private Sub OdbcNotify(ByRef para As System.Collections.ArrayList)
        Dim key As Integer

        ' Detaching first means each open handles exactly one notification and handlers never pile
        ' up across double-clicks.
        RemoveHandler m_plugins.Item("OdbcInfo").Notify, AddressOf OdbcNotify

        m_Progress.HideMessage()

        ' A Nothing or empty list counts as success and opens DataView for the stored entry. Any
        ' items mean failure and give an error naming the object.
        If para Is Nothing OrElse para.Count = 0 Then

            key = CallPlugin(Me, "DataView", "Run", Program.m_LoginUser, Program.m_LoginPass, Program.m_ConfigPass, m_ObjectInfo)
            AddTaskBar(key, m_ObjectInfo)

        Else
            ErrMsg(My.Resources.ObjectOpenError, m_ObjectInfo.Object)

        End If
    End Sub

#End Region
    Private Sub Btn_Config_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles Btn_Config.Click
        ' Only administrators get past this point. After the check it shares the generic plugin
        ' path, which is why Load does not attach that handler to this button.
        If Program.m_isAdmin = False Then
            ErrMsg(My.Resources.ErrNotAdmin)
            Exit Sub
        End If

        ' プラグイン実行
        docButtonClickHandler(sender, e)
    End Sub

    Private Sub Btn_User_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles Btn_User.Click
        ' プラグイン実行
        Dim key As Integer
        Dim para As New Collections.ArrayList

        ' Positions matter: 0 is the user, 1 the login password, 2 the config password. The plugin
        ' works on this same list, so it can rewrite entries 0 and 1.
        para.Add(Program.m_LoginUser)
        para.Add(Program.m_LoginPass)
        para.Add(Program.m_ConfigPass)

        key = m_plugins.Item("User").Run(para)

        ' A return of 1 means the user and password in the list are adopted, and Home is refreshed
        ' with them through action 1.
        If key = 1 Then
            Program.m_LoginUser = para(0)
            Program.m_LoginPass = para(1)

            ' ホームタブ更新
            CallPlugin(Nothing, "Home", "Act", 1, Program.m_LoginUser, Program.m_LoginPass)
        End If
    End Sub
    Private Sub Btn_Menu_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles Btn_Menu.Click

        Dim key As Integer

        ' Same administrator check as Btn_Config_Click, made before any plugin runs.
        If Program.m_isAdmin = False Then
            ErrMsg(My.Resources.ErrNotAdmin)
            Exit Sub
        End If

        Dim para As New Collections.ArrayList

        para.Add(Program.m_LoginUser)
        para.Add(Program.m_LoginPass)
        para.Add(Program.m_ConfigPass)

        key = m_plugins.Item("Menu").Run(para)

        If key = 1 Then
            Program.m_LoginUser = para(0)
            Program.m_LoginPass = para(1)

            ' ホームタブ更新
            CallPlugin(Nothing, "Home", "Act", 1, Program.m_LoginUser, Program.m_LoginPass)
        End If

        ' メニューイニシャライズ
        CallPlugin(Nothing, "Home", "Act", 4, Nothing)
    End Sub

    ''' <summary>
    ''' Sorts history entries newest first; Nothing entries sort ahead of all others.
    ''' </summary>
    Private Class HistoryCompare
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1

            ' 新しい順に並べる
            Dim oy As ObjectInfo = y
            Dim ox As ObjectInfo = x
            ' Returns y minus x in whole seconds. Example: when x is 60 seconds newer than y, the
            ' result is -60, so x sorts before y.
            Return CInt((oy.Date - ox.Date).TotalSeconds)
        End Function
    End Class
End Class
