Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Reflection
Imports dbr_Common

<DebuggerStepThrough()>
Friend Module ID
    Private _m_id As Integer
    ''' <summary>
    ''' A negative value makes Next count downward.
    ''' </summary>
    Friend Sub [Set](ByVal NewValue As Integer)
        _m_id = NewValue
    End Sub
    Friend Function Current() As Integer
        Return _m_id
    End Function
    ''' <summary>
    ''' Non-negative counters return the incremented value (0 gives 1); negative ones return the
    ''' current value, then step down (-1 gives -1, leaving -2).
    ''' </summary>
    Friend Function [Next]() As Integer
        If _m_id < 0 Then
            _m_id -= 1
            Return _m_id + 1
        Else
            _m_id += 1
            Return _m_id
        End If
    End Function
End Module
Friend Module modHome
    '- used to store logon credentials entered by the user when loading the home page application
    Friend m_LogonUser As String
    Friend m_LogonPass As String
    '- used to store credentials in the config file and elevate the users privledges to the databases... Only way this will work without
    '- having to give user permission to the database
    Friend m_ConfigPass As String

    Friend wh As New WorkerThreadHost

End Module
