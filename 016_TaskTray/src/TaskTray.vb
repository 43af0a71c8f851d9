Imports plugin
Imports dbr_Common.CommonModules

''' <summary>
''' Runs a batch file in the background and shows a tray icon with its caption while it runs.
''' </summary>
Public Class TaskTray
    Implements IPlugin

    Dim _host As IPluginHost
    Dim _UserId As String
    Dim _UserPassword As String
    Dim _ConfigPassword As String
    Dim _Tag As Object
    Dim _Refresh As Boolean
    Dim _LockScreen As Boolean

    Public ReadOnly Property Name() As String Implements plugin.IPlugin.Name
        Get
            Return "TaskTray"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements plugin.IPlugin.Description
        Get
            Return "タスクトレイでのバッチ処理"
        End Get
    End Property

    Public Property Host() As plugin.IPluginHost Implements plugin.IPlugin.Host
        Get
            Return _host
        End Get
        Set(ByVal Value As plugin.IPluginHost)
            _host = Value
        End Set
    End Property

    Public ReadOnly Property Version() As String Implements plugin.IPlugin.Version
        Get
            Dim asm As System.Reflection.Assembly = _
                System.Reflection.Assembly.GetExecutingAssembly()
            Dim ver As System.Version = asm.GetName().Version
            Return ver.ToString()
        End Get
    End Property

    Public Property UserId() As String Implements plugin.IPlugin.UserId
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserId = value
        End Set
    End Property

    Public Property UserPassword() As String Implements plugin.IPlugin.UserPassword
        Get
            Return _UserPassword
        End Get
        Set(ByVal value As String)
            _UserPassword = value
        End Set
    End Property

    Public Property ConfigPassword() As String Implements plugin.IPlugin.ConfigPassword
        Get
            Return _ConfigPassword
        End Get
        Set(ByVal value As String)
            _ConfigPassword = value
        End Set
    End Property

    Public Property Tag() As Object Implements plugin.IPlugin.Tag
        Get
            Return _Tag
        End Get
        Set(ByVal value As Object)
            _Tag = value
        End Set
    End Property

    Public Property Refresh() As Boolean Implements plugin.IPlugin.Refresh
        Get
            Return _Refresh
        End Get
        Set(ByVal value As Boolean)
            _Refresh = value
        End Set
    End Property

    Public Property LockScreen() As Boolean Implements plugin.IPlugin.LockScreen
        Get
            Return _LockScreen
        End Get
        Set(ByVal value As Boolean)
            _LockScreen = value
        End Set
    End Property

    Private m_Process As Process
    Private m_Icon As NotifyIcon

    ''' <summary>
    ''' Starts the batch file Para(0) with the arguments Para(1) without waiting for it, and shows
    ''' the tray icon with the caption Para(2) until it ends. Returns 0, or -1 when it could not be
    ''' started.
    ''' </summary>
    Public Function Run(ByRef Para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Run
        Try
            Dim p As New Process
            p.StartInfo = New ProcessStartInfo(CStr(Para(0)), CStr(Para(1))) With {
                .UseShellExecute = False, .CreateNoWindow = True}
            p.EnableRaisingEvents = True
            AddHandler p.Exited, AddressOf BatchExited
            m_Process = p
            p.Start()
        Catch ex As Exception
            WriteTraceLogE(ex)
            m_Process = Nothing
            ErrMsg("バッチ処理を開始できませんでした。" & vbCrLf & "{0}", ex.Message)
            Return -1
        End Try

        If m_Icon Is Nothing Then m_Icon = New NotifyIcon With {.Icon = ApplicationIcon()}
        ' A tray tooltip holds at most 63 characters.
        m_Icon.Text = Left(CStr(Para(2)), 63)
        m_Icon.Visible = True
        Return 0
    End Function

    ''' <summary>
    ''' 1: returns 1 while a batch runs, 0 when none does.
    ''' </summary>
    Public Function Act(ByVal type As Integer, ByRef para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Act
        If type = 1 Then
            Dim p As Process = m_Process
            If p IsNot Nothing AndAlso Not p.HasExited Then Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Called when the user keeps the program open while a batch runs: the tray icon stays.
    ''' </summary>
    Public Function [End]() As Integer Implements plugin.IPlugin.End
        If m_Icon IsNot Nothing Then m_Icon.Visible = (Act(1, Nothing) = 1)
        Return 0
    End Function

    Public Event Notify As plugin.IPlugin.NotifyEventHandler Implements plugin.IPlugin.Notify

    ''' <summary>
    ''' The batch has ended: the icon goes and Notify hands on its exit code.
    ''' </summary>
    Private Sub BatchExited(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As Process = DirectCast(sender, Process)
        If m_Icon IsNot Nothing Then m_Icon.Visible = False
        Dim para As New System.Collections.ArrayList From {p.ExitCode}
        RaiseEvent Notify(para)
    End Sub

End Class
