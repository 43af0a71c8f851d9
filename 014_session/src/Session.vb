' Runs the session plugin: when the host calls Run, it checks that the configured database is one
' of five supported kinds, shows a modal session form built from the caller's parameter list, and
' then disposes that form. The properties only store whatever the host assigns, and nothing in
' this class reads them back. Act and End do nothing but return 0. The Notify event is declared to
' satisfy the interface but is never raised here.
Imports dbr_Common.CommonModules
Imports dbr_Common
Imports System.Reflection
Imports plugin
Imports System.Collections

Public Class Session
    Implements IPlugin

    Private _host As plugin.IPluginHost
    Private _mainForm As frmSession
    Private _UserId As String
    Private _UserPassword As String
    Private _ConfigPassword As String
    Private _Tag As Object
    Private _Refresh As Boolean
    Private _LockScreen As Boolean
    Public ReadOnly Property Name() As String Implements plugin.IPlugin.Name
        Get
            Return "session"
        End Get
    End Property
    Public ReadOnly Property Description() As String Implements plugin.IPlugin.Description
        Get
            Return "オプションの起動"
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
            Dim ver As Version = Assembly.GetExecutingAssembly.GetName.Version
            Return ver.ToString
        End Get
    End Property

    Function Act(ByVal type As Integer, ByRef para As ArrayList) As Integer Implements IPlugin.Act
        Return 0
    End Function
    Function [End]() As Integer Implements IPlugin.End
        Return 0
    End Function
    Public Event Notify(ByRef param As System.Collections.ArrayList) Implements plugin.IPlugin.Notify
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

    Public Function Run(ByRef para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Run

        ' The empty Then branch lets the five supported database kinds fall through. Any other
        ' kind shows the error and leaves, and Exit Function then returns the Integer default of
        ' 0.
        If isRdbmsOracle() OrElse isRdbmsSqlServer() OrElse isRdbmsMySql() _
        OrElse isRdbmsPostgreSql() OrElse isRdbmsDB2() Then
        Else
            ErrMsg(My.Resources.NotSupported)
            Exit Function
        End If
        ' The form's constructor reads para(0) to para(2) with ToString, so the list needs at
        ' least three non-Nothing elements.
        _mainForm = New frmSession(para)
        ' ShowDialog blocks until the user closes the form, so the Dispose that follows only runs
        ' after the session view is finished. Each Run call builds a fresh form.
        _mainForm.ShowDialog()
        _mainForm.Dispose()
        Return 0
    End Function

End Class
