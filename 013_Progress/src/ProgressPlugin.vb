' Connects ProgressForm to a plugin host through IPlugin. Run creates the form and records an
' optional message. Act then writes the message to the label and, depending on type, either
' centres and shows the form over the host's main form and starts its worker, or hides it and
' cancels the worker. End closes the form. Act and End both use _mainForm, which only Run creates,
' so Run has to be called first. SendCancelNotification raises Notify with a two-string list for
' the host's handlers.
Imports plugin

<System.Diagnostics.DebuggerStepThrough()> _
Public Class ProgressPlugin
    Implements IPlugin

    Private _host As plugin.IPluginHost
    Private _mainForm As ProgressForm
    Private _UserId As String
    Private _UserPassword As String
    Private _ConfigPassword As String
    Private _Tag As Object
    Private _Refresh As Boolean
    Private _LockScreen As Boolean

    ''' <summary>
    ''' Default label text, kept until Run or Act passes a message.
    ''' </summary>
    Private m_message As String = "しばらくお待ちください..."

    Public ReadOnly Property Name() As String Implements plugin.IPlugin.Name
        Get
            Return "Progress"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements plugin.IPlugin.Description
        Get
            Return "プログレスフォームの表示"
        End Get
    End Property

    Property Host() As plugin.IPluginHost Implements plugin.IPlugin.Host
        Get
            Return _host
        End Get
        Set(ByVal Value As plugin.IPluginHost)
            _host = Value
        End Set
    End Property

    Public ReadOnly Property Version() As String Implements plugin.IPlugin.Version
        Get
            ' The version reported is the one on this assembly.
            Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            Dim ver As Version = asm.GetName().Version
            Return ver.ToString()
        End Get
    End Property

    Property UserId() As String Implements plugin.IPlugin.UserId
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserId = value
        End Set
    End Property

    Property UserPassword() As String Implements plugin.IPlugin.UserPassword
        Get
            Return _UserPassword
        End Get
        Set(ByVal value As String)
            _UserPassword = value
        End Set
    End Property

    Property ConfigPassword() As String Implements plugin.IPlugin.ConfigPassword
        Get
            Return _ConfigPassword
        End Get
        Set(ByVal value As String)
            _ConfigPassword = value
        End Set
    End Property

    Property Tag() As Object Implements plugin.IPlugin.Tag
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

    Public Function Run(ByRef para As ArrayList) As Integer Implements plugin.IPlugin.Run
        ' Only para(0) is read. A non-null but empty list throws, and Nothing keeps the previous
        ' message.
        If para IsNot Nothing Then m_message = para(0)

        ' Every Run replaces the form with a new one and always returns 123, whatever is passed
        ' in. OwnerPlugin gives the form a link back to this plugin.
        _mainForm = New ProgressForm
        _mainForm.OwnerPlugin = Me
        Return 123
    End Function

    Public Function Act(ByVal type As Integer, ByRef para As ArrayList) As Integer Implements plugin.IPlugin.Act
        If para IsNot Nothing Then m_message = para(0)

        ' The label is set on both the show and the hide path.
        _mainForm.Label1.Text = m_message
        ' Type is an Integer tested as a Boolean: any nonzero value shows the form and zero hides
        ' it.
        If type Then
            If Not _mainForm.Visible Then

                ' RunWorkerAsync throws while the worker is still busy, for example when a hide's
                ' CancelAsync has not yet ended the loop.
                If Not _mainForm.BackgroundWorker1.IsBusy Then
                    _mainForm.BackgroundWorker1.RunWorkerAsync()
                End If

                Dim tsz As Size = _host.MainForm.Size
                Dim tpos As Point = _host.MainForm.Location
                Dim msz As Size = _mainForm.Size
                Dim pos As New Point

                ' Centres the form over the host window. For example, a host of 800x600 at (100,
                ' 50) and a form of 200x100 give X = 300 + 100 = 400 and Y = 250 + 50 = 300.
                pos.X = (tsz.Width - msz.Width) / 2 + tpos.X
                pos.Y = (tsz.Height - msz.Height) / 2 + tpos.Y
                _mainForm.Location = pos

                ' Showing with the host's main form as owner keeps this form above it. Refresh
                ' paints the label and image at once.
                _mainForm.Show(_host.MainForm)
                _mainForm.Refresh()
            End If
        Else
            ' The form is hidden, not closed, so a later Act can show it again, and VisibleChanged
            ' will then pick a new image.
            _mainForm.Visible = False
            _mainForm.BackgroundWorker1.CancelAsync()

        End If

        Return 0
    End Function

    Public Function [End]() As Integer Implements plugin.IPlugin.End
        ' Closing raises FormClosing, which also cancels the worker.
        _mainForm.Close()

        Return 0
    End Function

    Public Event Notify(ByRef obj As ArrayList) Implements plugin.IPlugin.Notify
    ''' <summary>
    ''' The list goes to the handlers ByRef, so a handler may replace it.
    ''' </summary>
    Friend Sub SendCancelNotification()
        Dim al1 As New ArrayList
        al1.Add("きゃんせる")
        al1.Add("ちゅうだん")

        RaiseEvent Notify(al1)
    End Sub


End Class
