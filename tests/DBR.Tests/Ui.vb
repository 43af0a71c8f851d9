Imports System.Reflection

''' <summary>
''' Answers what the program shows while a test step runs on the test's thread: each message box is
''' recorded and answered (OK, or the next of Answers), and each other form that appears goes once
''' to OnForm. It works inside the program's own modal loops, where its timer ticks.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public OnForm As Action(Of Form)
    Private ReadOnly m_Seen As New HashSet(Of Form)
    Private ReadOnly m_Timer As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal onForm As Action(Of Form) = Nothing)
        Me.OnForm = onForm
        For Each f As Form In Application.OpenForms
            m_Seen.Add(f)
        Next
        AddHandler m_Timer.Tick, AddressOf Tick
        m_Timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Visible OrElse m_Seen.Contains(f) Then Continue For
            m_Seen.Add(f)
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            ElseIf OnForm IsNot Nothing Then
                OnForm(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class

''' <summary>
''' The sample configuration that ships with the program, copied fresh for a test and made the
''' program's config folder; dbr.ini beside the runner is put back afterwards.
''' </summary>
Friend NotInheritable Class SampleConf
    Implements IDisposable

    Public Const Account As String = "admin"
    Public Const Password As String = "dbradmin"
    Public Const ConfigPassword As String = "dbrconfig"

    Public ReadOnly Dir As String
    Private ReadOnly m_Ini As String

    Public Sub New()
        Dir = Path.Combine(Path.GetTempPath(), "dbr-test-" & Guid.NewGuid().ToString("N")) & "/"
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sampleconf")
        For Each f As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = Dir & f.Substring(source.Length + 1)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Directory.CreateDirectory(Dir & "script")
        m_Ini = If(File.Exists(IniFile), File.ReadAllText(IniFile), Nothing)
        File.WriteAllText(IniFile, "")
        dbr_Common.CommonModules.m_ConfigDir = Dir
        dbr_Common.CommonModules.m_ConfigPass = ConfigPassword
        ' The plug-ins are loaded with the first main window of the process as their host.
        dbr_Common.CommonModules.m_plugins = Nothing
    End Sub

    ''' <summary>
    ''' Points the configuration at the sample database on MariaDB (rdbms 3, the MySQL path).
    ''' </summary>
    Public Sub UseMariaDb()
        Dim cnf As XDocument = dbr_Common.CommonModules.DecodeUsrFile(dbr_Common.CommonModules.cConfigFileName(), ConfigPassword)
        cnf.Element("config").Element("license").Element("rdbms").Value = "3"
        cnf.Element("config").Add(New XElement("mysql",
            New XElement("driver", "MySQL ODBC 8.0 Unicode Driver"), New XElement("server", "127.0.0.1"), New XElement("port", "3306"),
            New XElement("uid", "dbr"), New XElement("pwd", "dbr"), New XElement("database", "dbrsample"),
            New XElement("connectionstring", "DRIVER={MySQL ODBC 8.0 Unicode Driver};SERVER=127.0.0.1;PORT=3306;DATABASE=dbrsample;UID=dbr;PWD=dbr")))
        dbr_Common.CommonModules.EncodeUsrFile(cnf, dbr_Common.CommonModules.cConfigFileName(), ConfigPassword)
    End Sub

    Public Shared ReadOnly Property IniFile As String
        Get
            Return dbr_Common.CommonModules.cIniFileName().Replace("\", "/")
        End Get
    End Property

    ''' <summary>
    ''' Changes the sample user's file as the program keeps it.
    ''' </summary>
    Public Sub EditUserFile(ByVal edit As Action(Of XDocument))
        Dim usr As XDocument = UserFile()
        edit(usr)
        dbr_Common.CommonModules.EncodeUsrFile(usr, dbr_Common.CommonModules.GetUserFileName(Account))
    End Sub

    Public Function UserFile(Optional ByVal account As String = Account, Optional ByVal password As String = Password) As XDocument
        Return dbr_Common.CommonModules.DecodeUsrFile(dbr_Common.CommonModules.GetUserFileName(account), password)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Ini Is Nothing Then File.Delete(IniFile) Else File.WriteAllText(IniFile, m_Ini)
        Directory.Delete(Dir, True)
    End Sub
End Class

Friend Module Ui

    ''' <summary>
    ''' Logs in with the sample account through the login window and returns the main window.
    ''' </summary>
    Friend Function LogIn() As DBR.frmDBR
        Using d As New Dialogs(), f As New DBR.FrmLogin()
            f.Show()
            f.txtAccount.Text = SampleConf.Account
            f.txtPassword.Text = SampleConf.Password
            f.btnLogin.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Return Application.OpenForms.OfType(Of DBR.frmDBR).Single()
    End Function

    ''' <summary>
    ''' Waits until Home's worker, which reads the row counts through OdbcInfo with this test's
    ''' configuration, has ended, and so has the count that a worker cancelled by a refresh still
    ''' makes (holding wthI). Left running, it reads a deleted configuration, takes the RDBMS for
    ''' unknown and shows its message from the worker thread.
    ''' </summary>
    Friend Sub WaitForCounts(ByVal home As Home.frmHome)
        Dim field = Function(name As String) GetType(Home.frmHome).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(home)
        Dim worker = CType(field("wt"), ComponentModel.BackgroundWorker)
        WaitFor(Function() worker Is Nothing OrElse Not worker.IsBusy)
        Dim counting As Object = field("wthI")
        WaitFor(Function()
                    If Not Threading.Monitor.TryEnter(counting) Then Return False
                    Threading.Monitor.Exit(counting)
                    Return True
                End Function)
    End Sub

    ''' <summary>
    ''' Disposes of the main window once Home's counts have ended.
    ''' </summary>
    Friend Sub Close(ByVal main As DBR.frmDBR)
        For Each home As Home.frmHome In main.MdiChildren.OfType(Of Home.frmHome)
            WaitForCounts(home)
        Next
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Every strip of a window's top tool strip panel shows inside it, none on another, and its
    ''' search box is at its designed width (Mono shrank an empty one to nothing).
    ''' </summary>
    Friend Sub AssertToolbars(ByVal container As ToolStripContainer, ByVal search As ToolStripTextBox)
        Dim panel As ToolStripPanel = container.TopToolStripPanel
        Dim strips As Rectangle() = panel.Controls.Cast(Of Control).Select(Function(c) c.Bounds).ToArray()
        Dim shown = String.Join(" ", strips) & " in " & panel.Size.ToString()
        Assert.True(strips.All(Function(b) panel.ClientRectangle.Contains(b) AndAlso strips.Count(Function(o) o.IntersectsWith(b)) = 1), shown)
        Assert.InRange(search.Bounds.Width, 150, 200)
    End Sub

    ''' <summary>
    ''' Raises a control's event as Windows would, through its protected On... method.
    ''' </summary>
    Friend Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Lets the program's events run until done() holds, 30 seconds at most.
    ''' </summary>
    Friend Function WaitFor(ByVal done As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddSeconds(30)
        While Not done()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return True
    End Function
End Module
