Imports plugin
Imports dbr_Common.CommonModules

''' <summary>
''' Plug-in entry point of the コンフィグ button: Run opens the connection wizard of the licence's
''' RDBMS.
''' </summary>
Public Class Config
    Implements IPlugin

    ''' <summary>
    ''' Host stores this reference, but Run, Act and End never read it; each wizard works only from
    ''' the para list it is given.
    ''' </summary>
    Dim _host As IPluginHost
    ''' <summary>
    ''' These fields only hold what the host sets through the matching IPlugin properties. Nothing
    ''' in this class reads them back.
    ''' </summary>
    Dim _UserId As String
    Dim _UserPassword As String
    Dim _ConfigPassword As String
    Dim _Tag As Object
    ''' <summary>
    ''' Refresh and LockScreen are Booleans, so they start as False and stay False unless the host
    ''' sets them.
    ''' </summary>
    Dim _Refresh As Boolean
    Dim _LockScreen As Boolean

    Public ReadOnly Property Name() As String Implements plugin.IPlugin.Name
        Get
            ' A constant. It does not depend on the licence, or on which wizard Run would open.
            Return "Config"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements plugin.IPlugin.Description
        Get
            ' A constant Japanese label, the same whatever state the plug-in is in.
            Return "コンフィグの起動"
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

    Public Function Act(ByVal type As Integer, ByRef para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Act
        ' Ignores type and para and returns 0. The ByRef list is left untouched.
        Return 0
    End Function

    Public Function [End]() As Integer Implements plugin.IPlugin.End
        ' There is nothing to release: the wizard form is local to Run and is gone once Run
        ' returns.
        Return 0
    End Function

    ''' <summary>
    ''' Declared to satisfy the interface; this class never raises it.
    ''' </summary>
    Public Event Notify As plugin.IPlugin.NotifyEventHandler Implements plugin.IPlugin.Notify

    ''' <summary>
    ''' para holds the user name, user password and config password, which the wizard reads in
    ''' that order. The wizard is shown modally; Run returns when it closes.
    ''' </summary>
    Public Function Run(ByRef para As System.Collections.ArrayList) As Integer Implements plugin.IPlugin.Run
        ' If no RDBMS check below matches, this stays Nothing, and Run shows nothing but still
        ' returns 0.
        Dim wizard As Form = Nothing

        ' The checks run in a fixed order and the first one that returns True decides the wizard.
        ' If more than one were true, Oracle would beat SQL Server, and so on down the list.
        If isRdbmsOracle() Then
            ' Each wizard gets the caller's own ArrayList, not a copy of it.
            wizard = New frmConfig_Oracle(para)
        ElseIf isRdbmsSqlServer() Then
            wizard = New frmConfig_MSSQLServer(para)
        ElseIf isRdbmsMySql() Then
            wizard = New frmConfig_MySQL(para)
        ElseIf isRdbmsPostgreSql() Then
            wizard = New frmConfig_Postgres(para)
        ElseIf isRdbmsDB2() Then
            wizard = New frmConfig_DB2(para)
        End If

        If wizard IsNot Nothing Then
            ' ShowDialog is called without an owner and blocks until the wizard closes. Its
            ' DialogResult is discarded.
            wizard.ShowDialog()
        End If
        ' The result is 0 whether the wizard finished, was cancelled or was never shown, so the
        ' caller cannot tell these cases apart.
        Return 0
    End Function

End Class
