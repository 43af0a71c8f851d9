' Exposes a modal form to the host application through IPlugin. The host assigns Host and the
' user, config, Tag, Refresh and LockScreen values through the properties, then calls Run. Run
' opens frmMenu as a dialog placed and sized like the host's main form. When the dialog closes
' with a non-empty NewLoginName, Run writes that login name and password back into the caller's
' list and returns 1; otherwise it returns 0. Act and End only return 0.
Imports plugin


Public Class clsMenu
    Implements IPlugin

    ''' <summary>
    ''' Must be assigned before Run, which reads MainForm from it and would throw a
    ''' NullReferenceException if it were Nothing.
    ''' </summary>
    Dim _host As IPluginHost
    Dim _mainForm As frmMenu
    Dim _UserId As String
    Dim _UserPassword As String
    Dim _ConfigPassword As String
    Dim _Tag As Object
    Dim _Refresh As Boolean
    Dim _LockScreen As Boolean

    Public ReadOnly Property Name() As String Implements plugin.IPlugin.Name
        Get
            Return "Menu"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements plugin.IPlugin.Description
        Get
            Return "メニューエディタの起動"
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
            ' Reports this plugin assembly's own version, formatted by ToString as four
            ' dot-separated numbers such as 1.0.0.0.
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

    ''' <summary>
    ''' Ignores both arguments and always returns 0.
    ''' </summary>
    Public Function Act(ByVal type As Integer, ByRef para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Act
        Return 0
    End Function

    Public Function [End]() As Integer Implements plugin.IPlugin.End
        Return 0
    End Function

    Public Event Notify As plugin.IPlugin.NotifyEventHandler Implements plugin.IPlugin.Notify

    Public Function Run(ByRef Para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Run

        ' The same list given to the form is the one Run later overwrites with the new login, so
        ' the caller sees those changes through ByRef.
        _mainForm = New frmMenu(Para)

        ' RestoreBounds holds the normal-state bounds even when the host is maximized or
        ' minimized, so copying it and then WindowState reproduces the host's layout.
        _mainForm.Location = _host.MainForm.RestoreBounds.Location
        _mainForm.Size = _host.MainForm.RestoreBounds.Size
        _mainForm.WindowState = _host.MainForm.WindowState

        ' Blocks until the dialog closes, so the check below reads the form's final values.
        _mainForm.ShowDialog()

        ' Para must already hold at least two elements, or the index assignments throw
        ' ArgumentOutOfRangeException; returning 1 signals a changed login to the caller.
        If (_mainForm.NewLoginName <> "") Then
            Para(0) = _mainForm.NewLoginName
            Para(1) = _mainForm.NewLoginPass
            Return 1
        End If

        Return 0
    End Function

End Class
