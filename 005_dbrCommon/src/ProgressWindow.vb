' Shows a progress window supplied by the Progress.dll plugin over a parent form, and stops the
' form from being used or repainted in the meantime. The class is the plugin's host; it exposes
' only the parent form, and the other host properties return Nothing and ignore assignments. Call
' ShowMessage, then SetMessage as needed, then HideMessage. m_Visible makes a repeated ShowMessage
' do nothing.
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' 進捗を表示するウィンドウを出す為のクラス
''' </summary>
<DebuggerStepThrough()> _
Public Class ProgressWindow
    Implements plugin.IPluginHost


    Private Declare Function SendMessage Lib "user32" _
             Alias "SendMessage" _
             (ByVal hWnd As IntPtr, ByVal Msg As IntPtr, _
              ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

    Private Const WM_SETREDRAW As UInt32 = &HB&

    Private Declare Function PrintWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal hdcBlt As IntPtr, ByVal nFlags As UInt32) As Boolean


    ''' <summary>
    ''' None leaves the parent as it is; useSetRedraw stops its painting; useCover lays a snapshot
    ''' over its client area. Both non-None choices also disable the parent.
    ''' </summary>
    Public Enum LockType
        None
        useSetRedraw
        useCover
    End Enum

    Private screen As Bitmap = Nothing
    Private pctbox As PictureBox = Nothing


    Private m_Parent As System.Windows.Forms.Form
    Private m_pp As plugin.IPlugin
    Private m_Visible As Boolean = False

    Property DataTable As System.Data.DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return Nothing
        End Get
        Set(value As System.Data.DataTable)
        End Set
    End Property

    Property ListView As ListView Implements plugin.IPluginHost.ListView
        Get
            Return Nothing
        End Get
        Set(value As ListView)
        End Set
    End Property

    ReadOnly Property MainForm As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return m_Parent
        End Get
    End Property

    Property StatusStrip As StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Nothing
        End Get
        Set(value As StatusStrip)
        End Set
    End Property

    Property ToolStrip As ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Nothing
        End Get
        Set(value As ToolStrip)
        End Set
    End Property

    Property TreeView As TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return Nothing
        End Get
        Set(value As TreeView)
        End Set
    End Property

    Private Sub makeCover()
        'ウィンドウ全体をImageに描画する
        Dim img As New Bitmap(m_Parent.Width, m_Parent.Height)
        Dim g As Graphics = Graphics.FromImage(img)
        Dim hdc As IntPtr = g.GetHdc()
        PrintWindow(m_Parent.Handle, hdc, 0)
        g.ReleaseHdc(hdc)
        g.Dispose()

        'ウィンドウのクライアント領域が、Imageのどの範囲にあるかを計算する
        '座標系がクライアント座標なのかスクリーン座標なのかに注意
        Dim r As Drawing.Rectangle = m_Parent.Bounds
        r.X = 0
        r.Y = 0
        Dim cr As Drawing.Rectangle = m_Parent.ClientRectangle
        Dim rcClient As Drawing.Rectangle
        ' Assumes equal side borders with the caption above the client area; a window 816 by 639
        ' with client 800 by 600 and caption 23 gives X = (816 - 800) / 2 = 8 and Y = (639 - 600 -
        ' 23) / 2 + 23 = 31.
        rcClient = New Rectangle((r.Width - cr.Width) / 2, _
           (r.Height - cr.Height - SystemInformation.CaptionHeight) / 2 + SystemInformation.CaptionHeight, _
           cr.Width, cr.Height)

        'PictureBoxにImageを表示する
        screen = New Bitmap(m_Parent.ClientSize.Width, m_Parent.ClientSize.Height)
        g = Graphics.FromImage(screen)
        g.DrawImage(img, m_Parent.ClientRectangle, rcClient, Drawing.GraphicsUnit.Pixel)
        g.Dispose()
        img.Dispose()

        ' The snapshot covers the client area in front of the real controls, so the form looks
        ' frozen; HideMessage disposes it and the bitmap.
        pctbox = New PictureBox
        pctbox.Bounds = m_Parent.ClientRectangle
        pctbox.BackgroundImage = screen
        m_Parent.Controls.Add(pctbox)
        pctbox.BringToFront()

    End Sub

    ''' <summary>
    ''' Progressプラグインをロードする
    ''' </summary>
    ''' <param name="Parent"></param>
    Sub New(Parent As Form)
        m_Parent = Parent
        ' Loads the plugin with this object as host and runs it once; nothing is shown until
        ' ShowMessage.
        m_pp = CommonModules.LoadPlugin("Progress.dll", Me)
        m_pp.Run(Nothing)
        m_Visible = False
        pctbox = Nothing
    End Sub

    ''' <summary>
    ''' 進捗ウィンドウを表示
    ''' </summary>
    ''' <remarks>
    ''' LockTypeがNone以外のとき、親フォームを操作できないようにする
    ''' </remarks>
    Public Sub ShowMessage(Optional ByVal LockType As LockType = LockType.useSetRedraw)

        If m_Visible Then
            Exit Sub
        End If
        'ロック
        If LockType = LockType.useSetRedraw Then
            ' wParam 0 stops the parent from redrawing; HideMessage sends 1 to resume.
            SendMessage(m_Parent.Handle, CType(WM_SETREDRAW, IntPtr), CType(0, IntPtr), CType(0, IntPtr))
        End If
        If LockType = LockType.useCover Then
            makeCover()
        End If
        If LockType <> LockType.None Then
            m_Parent.Enabled = False
        End If

        'ウィンドウの表示
        m_pp.Act(1, Nothing)
        m_Visible = True
    End Sub

    ''' <summary>
    ''' 進捗ウィンドウを閉じ、親フォームのロックを解除する
    ''' </summary>
    Public Sub HideMessage()
        ' Each step has its own Try, so a failure, such as an already disposed parent, does not
        ' stop later cleanup or the plugin call; redraw is resumed whatever lock type was used.
        Try
            m_Parent.Enabled = True
        Catch ex As Exception

        End Try
        If Not m_Parent.IsDisposed Then
            Try
                SendMessage(m_Parent.Handle, CType(WM_SETREDRAW, IntPtr), CType(1, IntPtr), CType(0, IntPtr))
            Catch ex As Exception

            End Try
        End If
        If pctbox IsNot Nothing Then
            Try
                pctbox.Dispose()
                screen.Dispose()
            Catch ex As Exception
            End Try
            pctbox = Nothing
        End If
        Try
            m_Parent.Refresh()
        Catch ex As Exception

        End Try

        'ウィンドウの解放 
        m_pp.Act(0, Nothing)
        m_Visible = False
    End Sub

    ''' <summary>
    ''' Progressウインドウの文字を設定する
    ''' </summary>
    ''' <param name="Msg"></param>
    Public Sub SetMessage(ByVal Msg As String)
        Dim arg As New ArrayList
        arg.Add(Msg)
        ' Passes the text as the only list element with the same code ShowMessage uses; visibility
        ' is not checked.
        m_pp.Act(1, arg)
    End Sub


End Class
