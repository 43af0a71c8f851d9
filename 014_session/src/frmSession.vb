' Shows session information in a grid. The constructor keeps the three credentials and loads the
' OdbcInfo plugin with a worker-thread host. When the form is first shown, it clicks its own
' toolbar button, which opens a progress window and starts the plugin with a seven-item parameter
' list. The plugin's Notify callback hides the progress window and either binds the host's
' DataTable to the grid or reports an error and closes the form.
Imports System.Collections
Imports plugin
Imports C1.Win.C1FlexGrid
Imports dbr_Common
Imports dbr_Common.CommonModules

Public Class frmSession

    Private m_LoginUser As String
    Private m_LoginPass As String
    Private m_configPass As String

    Private pProgress As ProgressWindow
    Private pOdbc As IPlugin
    Private pHost As WorkerThreadHost


    Public Sub New(ByVal para As ArrayList)

        InitializeComponent()
        m_LoginUser = para(0).ToString
        m_LoginPass = para(1).ToString
        m_configPass = para(2).ToString()

        pHost = New WorkerThreadHost()
        pOdbc = LoadPlugin("OdbcInfo.dll", pHost)

        pProgress = New ProgressWindow(Me)
    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ' The progress window stays up until OdbcNotify hides it.
        pProgress.ShowMessage(ProgressWindow.LockType.None)

        Dim param As New ArrayList()
        param.Add(m_LoginUser)
        param.Add(m_LoginPass)
        param.Add(m_configPass)
        '要求する機能
        param.Add(0)
        param.Add("")
        '開始ロック
        param.Add(8)
        '終了後ロック
        param.Add(1)
        ' The handler is removed again at the start of OdbcNotify, so each request is answered by
        ' a single callback.
        AddHandler pOdbc.Notify, AddressOf OdbcNotify
        pOdbc.Run(param)

    End Sub

    Private Sub OdbcNotify(ByRef para As System.Collections.ArrayList)
        RemoveHandler pOdbc.Notify, AddressOf OdbcNotify
        pProgress.HideMessage()
        ' Nothing or an empty list counts as success. Any element counts as a failure.
        If para Is Nothing OrElse para.Count = 0 Then
            If isRdbmsOracle() OrElse isRdbmsSqlServer() OrElse isRdbmsMySql() _
            OrElse isRdbmsPostgreSql() OrElse isRdbmsDB2() Then
            Else
                ErrMsg(My.Resources.NotSupported)
                Exit Sub
            End If
            C1FlexGrid1.DataSource = pHost.DataTable
            C1FlexGrid1.Cols("ELAPSED").TextAlign = TextAlignEnum.RightCenter
            C1FlexGrid1.AutoSizeCols()
        Else
            ErrMsg(My.Resources.ErrorSessionInfo)
            Me.Close()
        End If
    End Sub

    Private Sub frmSession_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = ApplicationIcon()
    End Sub

    Private Sub frmSession_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        ' Refresh paints the form first, then the simulated click loads the data without user
        ' action.
        ToolStripButton1.PerformClick()
    End Sub

End Class
