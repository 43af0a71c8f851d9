' Gathers the shared services of a Windows Forms MDI application, and most of them keep their
' state in module-level fields. Settings are XML files encrypted with a key and IV derived from a
' password. Plugins are loaded by reflection and reached through CallPlugin by method name. A
' ToolStrip acts as a taskbar, with one button per MDI child window, and the button's Tag holds
' the window handle so the form events, the mouse handlers and CustomTsRenderer can find each
' other. MdiParent, ToolWindow, ImageList1 and CustomRenderer must be assigned by the host before
' AddTaskBar runs, and m_ConfigDir and m_ConfigPass must be set before any config path or edition
' query. Edition and database-kind state is set by isLicenseOK or SetFreeEdition, written by
' SaveLicense, and reread from the config file by most query functions.
Imports System.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports System.IO
Imports System.Linq
Imports plugin

Public Module CommonModules
    ''' <summary>
    ''' Password for the config file dbr.cnf, passed to DecodeUsrFile and EncodeUsrFile by
    ''' InitialEdition and SaveLicense.
    ''' </summary>
    Public m_ConfigPass As String
    ''' <summary>
    ''' Base of every config path. cConfBasePath returns it unchanged and the others append "usr\",
    ''' "script\" or "dbr.cnf" without a separator, so it must end with a path separator.
    ''' </summary>
    Public m_ConfigDir As String

    ''' <summary>
    ''' Plugin cache keyed by IPlugin.Name. It is Nothing until the first CallPlugin loads the whole
    ''' plugin folder, and later calls reuse it.
    ''' </summary>
    Public m_plugins As Dictionary(Of String, IPlugin) = Nothing

#Region "インタフェース"

    ''' <summary>
    ''' Host-assigned UI objects that the taskbar routines read without null checks. MdiParent
    ''' supplies the child forms, ToolWindow holds the buttons, ImageList1 is the fallback image
    ''' list, and CustomRenderer reports whether the cursor is on the close mark.
    ''' </summary>
    Public MdiParent As Form
    Public ToolWindow As ToolStrip
    Public ImageList1 As ImageList
    Public CustomRenderer As CustomTsRenderer

#Region "CustomTsRenderer"
    ''' <summary>
    ''' Paints a close mark on the taskbar button under the mouse. The mouse handlers below set
    ''' MouseOn, and each paint of that button records in isOnCloseButton whether the cursor is
    ''' inside the mark, which tsClick reads to decide whether to close the window.
    ''' </summary>
    Public Class CustomTsRenderer
        Inherits ToolStripProfessionalRenderer
        Private m_imgClose As Image = My.Resources.CloseButton
        ''' <summary>
        ''' Faded copy of the mark, blended 40 percent toward the control colour. It is drawn while
        ''' the cursor is on the button but outside the mark.
        ''' </summary>
        Private m_imgCloseDark As Image = makeUsuiImage(My.Resources.CloseButton, Color.FromKnownColor(KnownColor.Control), 40)
        Private Const isDisplayAlways As Boolean = False
        Private m_MouseOn As ToolStripButton
        Private m_isOnCloseButton As Boolean

        Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
            MyBase.OnRenderItemText(e)
            If e.Item.Tag Is Nothing Then
                's.O.を設定されたボタンではないかぎりなにもしない
                Exit Sub
            End If
            ' margin centres the mark vertically, and the same inset is kept from the right edge.
            ' Example: content height 20 and mark 13 x 13 give (20-13)/2 = 3.5, which CInt rounds
            ' to 4; with a content right edge of 150 the mark starts at x = 150-13-4 = 133, y =
            ' top+4.
            Dim margin = CInt((e.Item.ContentRectangle.Height - m_imgClose.Height) / 2)
            Dim ptCloseStart As Point = New Point(e.Item.ContentRectangle.Right - m_imgClose.Width - margin, e.Item.ContentRectangle.Top + margin)
            'マウス下にあったとき
            If m_MouseOn Is e.Item Then
                Dim recCloseButton As Rectangle = New Rectangle(ptCloseStart,
                                                            New Size(m_imgClose.Width, m_imgClose.Height))
                ' The cursor is brought into ToolStrip client coordinates and then shifted by the
                ' item's bounds, putting it in the same item-relative frame as ContentRectangle
                ' and ptCloseStart.
                Dim MousePos = e.ToolStrip.PointToClient(Cursor.Position)
                MousePos.X = MousePos.X - e.Item.Bounds.Left
                MousePos.Y = MousePos.Y - e.Item.Bounds.Top
                ' ×ボタン範囲Mouse
                If recCloseButton.Contains(MousePos) Then
                    e.Graphics.DrawImage(m_imgClose, ptCloseStart)
                    ' The flag changes only here, during a paint of the hovered button, so tsClick
                    ' sees the result of the most recent such paint.
                    m_isOnCloseButton = True
                Else
                    e.Graphics.DrawImage(m_imgCloseDark, ptCloseStart)
                    m_isOnCloseButton = False
                End If
            End If

        End Sub

        ''' <summary>
        ''' The mouse handlers set this, and OnRenderItemText compares it by reference with the item
        ''' being painted.
        ''' </summary>
        Public Property MouseOn As System.Windows.Forms.ToolStripButton
            Get
                Return m_MouseOn
            End Get
            Set(ByVal value As System.Windows.Forms.ToolStripButton)
                m_MouseOn = value
            End Set
        End Property

        Public ReadOnly Property isOnCloseButton As Boolean
            Get
                Return m_isOnCloseButton
            End Get
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Shell call that fills SHFILEINFO for a path. cbFileInfo must be the marshalled size of the
    ''' structure, and with SHGFI_ICON the icon handle returned in hIcon belongs to the caller.
    ''' </summary>
    Private Declare Function SHGetFileInfo Lib "shell32.dll" _
         Alias "SHGetFileInfo" (ByVal pszPath As String, _
                  ByVal dwFileAttributes As Integer, _
                  ByRef psfi As SHFILEINFO, _
                  ByVal cbFileInfo As Integer, _
                  ByVal uFlags As Integer) As IntPtr

    ''' <summary>
    ''' Flags for uFlags: SHGFI_ICON asks for an icon handle and is combined with SHGFI_LARGEICON
    ''' (0) or SHGFI_SMALLICON (1).
    ''' </summary>
    Const SHGFI_ICON As Integer = &H100           'アイコン・リソースの取得
    Const SHGFI_LARGEICON As Integer = &H0        '大きいアイコン
    Const SHGFI_SMALLICON As Integer = &H1        '小さいアイコン

    ''' <summary>
    ''' Sequential layout and fixed-length ByValTStr fields of 260 and 80 characters make the
    ''' marshalled structure match the native one field by field.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As IntPtr
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure

#End Region

#Region "暗号化"

    ''' <summary>
    ''' Reverses EncodeUsrFile. Because the key and IV are derived from the password alone, the same
    ''' password reproduces them. A wrong password, a damaged file or invalid XML raises inside the
    ''' Try, is logged, and the function returns Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Function DecodeUsrFile(ByVal usrFileName As String, ByVal password As String) As XDocument
        Dim buf() As Byte
        Dim cs As CryptoStream
        Dim decryptor As ICryptoTransform
        Dim fs As FileStream
        Dim ms As MemoryStream
        Dim len As Integer
        Dim ret As XDocument = Nothing

        ms = Nothing
        fs = Nothing
        decryptor = Nothing
        cs = Nothing
        buf = Nothing
        Try
            Dim iv() As Byte, key() As Byte
            Dim rijndael As New RijndaelManaged()
            key = New Byte() {}
            iv = New Byte() {}
            ' With the RijndaelManaged defaults (256-bit key, 128-bit block) this yields a 32-byte
            ' key and a 16-byte IV.
            GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
            rijndael.Key = key
            rijndael.IV = iv

            ms = New MemoryStream()
            fs = New FileStream(usrFileName, FileMode.Open, FileAccess.Read)
            decryptor = rijndael.CreateDecryptor()
            cs = New CryptoStream(fs, decryptor, CryptoStreamMode.Read)

            ' The plaintext is read in 1 KB chunks until Read returns 0, which happens after the
            ' final padded block has been decrypted. It is collected in memory so the whole text
            ' can be parsed at once.
            buf = New Byte(1023) {}
            Do
                len = cs.Read(buf, 0, buf.Length)
                If len = 0 Then Exit Do
                ms.Write(buf, 0, len)
            Loop
            ' Rewinding is required; otherwise Load would start reading at the end of the buffer.
            ms.Seek(0, SeekOrigin.Begin)
            ret = XDocument.Load(ms)

            ms.Close()
            cs.Close()
            decryptor.Dispose()
            fs.Close()

        Catch ex As Exception
            WriteTraceLogE(ex)
            ret = Nothing
            Try
                If ms IsNot Nothing Then ms.Close()
            Catch
            End Try
            Try
                If cs IsNot Nothing Then cs.Close()
            Catch
            End Try
            Try
                If decryptor IsNot Nothing Then decryptor.Dispose()
            Catch
            End Try
            Try
                If fs IsNot Nothing Then fs.Close()
            Catch
            End Try
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Serialises the document and writes it encrypted, returning True on success. An empty
    ''' password is taken from user/login/password inside the document; if that element is missing,
    ''' the function returns False before the file is touched. FileMode.Create truncates an existing
    ''' file, so a failure while writing leaves it partly written.
    ''' </summary>
    Public Function EncodeUsrFile(ByVal usr As XDocument, ByVal usrFileName As String, Optional ByVal password As String = "") As Boolean
        Dim buf() As Byte
        Dim cs As CryptoStream
        Dim encryptor As ICryptoTransform
        Dim ms As MemoryStream
        Dim fs As FileStream
        Dim ret As Boolean
        Dim len As Integer

        ' In VB, "=" treats Nothing as equal to "", so a Nothing password also takes this path.
        If password = "" Then
            Try
                password = usr.Element("user").Element("login").Element("password").Value
            Catch ex As Exception
                WriteTraceLogE(ex)
                Return False
            End Try
        End If

        ret = False
        fs = Nothing
        encryptor = Nothing
        cs = Nothing
        ms = Nothing
        buf = Nothing
        Try
            Dim iv() As Byte, key() As Byte
            Dim rijndael As New RijndaelManaged()
            key = New Byte() {}
            iv = New Byte() {}
            GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
            rijndael.Key = key
            rijndael.IV = iv

            fs = New FileStream(usrFileName, FileMode.Create, FileAccess.Write)
            encryptor = rijndael.CreateEncryptor()
            cs = New CryptoStream(fs, encryptor, CryptoStreamMode.Write)
            ms = New MemoryStream()

            buf = New Byte(1023) {}
            ' The whole document is saved to memory first and then pushed through the encrypting
            ' stream in 1 KB chunks.
            usr.Save(ms)
            ms.Seek(0, SeekOrigin.Begin)
            Do
                len = ms.Read(buf, 0, buf.Length)
                If len = 0 Then Exit Do
                cs.Write(buf, 0, len)
            Loop

            ms.Close()
            ' Closing the CryptoStream writes the final padded block. Without that step the file
            ' would end short and DecodeUsrFile would fail on it.
            cs.Close()
            encryptor.Dispose()
            fs.Close()
            ret = True

        Catch ex As Exception
            WriteTraceLogE(ex)
            ret = False
            Try
                ms.Close()
            Catch
            End Try
            Try
                cs.Close()
            Catch
            End Try
            Try
                encryptor.Dispose()
            Catch
            End Try
            Try
                fs.Close()
            Catch
            End Try
        End Try

        Return ret
    End Function

    <DebuggerStepThrough()> _
    Private Sub GenerateKeyFromPassword(ByVal password As String, ByVal keySize As Integer, ByRef key As Byte(), ByVal blockSize As Integer, ByRef iv As Byte())
        Dim deriveBytes As Rfc2898DeriveBytes
        Dim salt As Byte() = Encoding.UTF8.GetBytes("<PASSWORD_SALT>")
        deriveBytes = New Rfc2898DeriveBytes(password, salt)
        deriveBytes.IterationCount = 1000
        key = deriveBytes.GetBytes(keySize \ 8)
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub

#End Region

#Region "プラグイン制御"

    ''' <summary>
    ''' Loads an assembly from the plugin folder and looks for a type with a method whose signature
    ''' text starts with "Int32 Run", ignoring case. That type is instantiated with its default
    ''' constructor, cast to IPlugin and given the host. A load failure is logged, rethrown and
    ''' logged again by the outer handler; that failure, a failed cast or no matching type all
    ''' return Nothing.
    ''' </summary>
    Public Function LoadPlugin(ByVal dllName As String, ByVal host As IPluginHost) As IPlugin
        Dim asm As [Assembly]
        Try
            Try
                asm = [Assembly].LoadFrom(cPluginPath() & dllName)
            Catch ex As Exception
                WriteTraceLogE(ex)
                Throw
            End Try

            Dim targetType As String = ""
            For Each t As Type In asm.GetTypes
                For Each m As MethodInfo In t.GetMethods
                    ' MethodInfo.ToString gives text such as "Int32
                    ' Run(System.Collections.ArrayList)". This is a prefix match, so a method
                    ' named RunAll that returns Integer also qualifies.
                    If m.ToString.StartsWith("Int32 Run", StringComparison.CurrentCultureIgnoreCase) Then
                        targetType = t.ToString
                        ' Exit For leaves only the method loop, so scanning continues through
                        ' later types and the last matching type in GetTypes order is the one
                        ' used.
                        Exit For
                    End If
                Next
            Next

            If targetType = "" Then Return Nothing
            Dim pl As IPlugin = DirectCast(asm.CreateInstance(targetType), IPlugin)
            'hostをセット
            pl.Host = host
            Return pl

        Catch ex As Exception
            WriteTraceLogE(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Loads every *.dll in the plugin folder except plugin.dll (compared in lower case). Loads
    ''' that fail are skipped. A missing folder or two plugins with the same Name raise exceptions
    ''' that reach the caller.
    ''' </summary>
    Public Function LoadPlugins(ByVal host As IPluginHost) As Dictionary(Of String, IPlugin)
        Dim plugins = New Dictionary(Of String, IPlugin)

        For Each fileName As String In Directory.GetFiles(cPluginPath, "*.dll")
            'plugin.dll　へのロードをスキップ
            If Path.GetFileName(fileName).ToLower <> "plugin.dll" Then
                Dim p As IPlugin = LoadPlugin(Path.GetFileName(fileName), host)
                If p IsNot Nothing Then
                    plugins.Add(p.Name, p)
                End If
            End If
        Next

        Return plugins
    End Function

    ''' <summary>
    ''' Dispatches by method name and returns -1 for an unknown plugin or method. Arguments are
    ''' copied into an ArrayList, and an empty list is passed as Nothing. Act takes its first
    ''' argument as the action number: (3, "a") calls Act(3, ["a"]), (3) calls Act(3, Nothing), and
    ''' no arguments at all make params(0) throw.
    ''' </summary>
    Public Function CallPlugin(ByVal host As IPluginHost, plugin As String, method As String, ParamArray params() As Object) As Integer
        If m_plugins Is Nothing Then
            m_plugins = LoadPlugins(host)
        End If

        ' Plugin names are matched with the dictionary's default, case-sensitive comparer.
        If m_plugins.ContainsKey(plugin) = False Then Return -1

#If DEBUG Then
        Debug.Print("CallPlugin " & method)
#End If
        Dim fld As ArrayList, i As Integer

        Select Case method
            Case "Run"
                fld = New ArrayList
                For i = 0 To params.Count - 1
                    fld.Add(params(i))
                Next
                If fld.Count = 0 Then fld = Nothing
                Return m_plugins(plugin).Run(fld)

            Case "Act"
                fld = New ArrayList
                For i = 1 To params.Count - 1
                    fld.Add(params(i))
                Next
                If fld.Count = 0 Then fld = Nothing
                'paramsの１つめはActNo
                Return m_plugins(plugin).Act(CInt(params(0)), fld)

            Case "End"
                fld = New ArrayList
                For i = 0 To params.Count - 1
                    fld.Add(params(i))
                Next
                If fld.Count = 0 Then fld = Nothing
                Return m_plugins(plugin).End

            Case "IsExists"
                ' This case is reached only after the key check above succeeded, so it returns 1.
                If m_plugins.ContainsKey(plugin) Then
                    Return 1
                Else
                    Return -1
                End If

            Case Else
                Return -1

        End Select

    End Function

#End Region

#Region "タスクバー処理"

    ''' <summary>
    ''' Adds a button only for the child form whose handle equals hwnd and whose Tag is set. The
    ''' button's Tag holds the handle, which is how tsClick, FindButton and the renderer locate it.
    ''' Calling this twice for the same window adds a second button, and FindButton then returns the
    ''' first one.
    ''' </summary>
    Public Sub AddTaskBar(ByVal hwnd As IntPtr, ByVal h As ObjectInfo)
        'オーナーのチェック
        Dim childForm As Form
        For Each childForm In MdiParent.MdiChildren
            If childForm.Handle = hwnd And childForm.Tag Is Nothing = False Then
                'タスクバーに追加
                Dim tsButton = New ToolStripButton
                '安全策としてのimglistcheck
                If ToolWindow.ImageList Is Nothing Then
                    'ImageList = Nothing の場合 CAP_FireFox画像例外が発生
                    ToolWindow.ImageList = ImageList1
                End If

                'ToolStripにtsButtonをセット
                ToolWindow.Items.Add(tsButton)
                AddHandler tsButton.MouseUp, AddressOf tsClick
                AddHandler tsButton.MouseMove, AddressOf tsButton_MouseMove
                AddHandler tsButton.MouseLeave, AddressOf tsButton_MouseLeave
                tsButton.Tag = hwnd
                tsButton.AutoSize = False
                tsButton.Anchor = (AnchorStyles.Left Or AnchorStyles.Top)
                tsButton.Size = New Size(150, 20)
                tsButton.Margin = New Padding(5, 1, 0, 2)
                tsButton.Padding = New Padding(0, 0, 0, 0)
                tsButton.ImageAlign = ContentAlignment.MiddleLeft
                tsButton.TextAlign = ContentAlignment.MiddleLeft
                tsButton.CheckOnClick = True
                ' h.Type is used as an index into ToolWindow.ImageList, so the list needs an image
                ' at every type number in use.
                tsButton.ImageIndex = h.Type

                'タイトル文字列は適当に調整
                ' 16 of the 150 pixels are kept out of the text, leaving 134 for the title; the
                ' full title stays in the tooltip.
                tsButton.Text = ChopString(childForm.Text, tsButton.Width - 16)
                tsButton.ToolTipText = childForm.Text

                ' These form events keep the button in step with its window: checked while active,
                ' unchecked when deactivated, and disposed once closing begins.
                AddHandler childForm.FormClosing, AddressOf tsclose
                AddHandler childForm.Activated, AddressOf tsActivate
                AddHandler childForm.Deactivate, AddressOf tsDeactivate

                ' Passing Nothing for the event args skips the close checks in tsClick, so the new
                ' button is checked and its window activated.
                tsClick(tsButton, Nothing)

            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns str if it is narrower than Len. Otherwise it tries ever shorter prefixes with "..."
    ''' appended, from Length-1 characters down to 1, and returns the first that fits. Example: if
    ''' "SALES_SUMMARY_TABLE" is too wide, "SALES_SUMMARY_TABL...", "SALES_SUMMARY_TAB..." and so on
    ''' are tried. If even one character plus "..." does not fit, the full string is returned.
    ''' Widths are measured with ToolWindow's font.
    ''' </summary>
    Private Function ChopString(ByVal str As String, ByVal Len As Integer) As String
        Using g As Graphics = ToolWindow.CreateGraphics

            If g.MeasureString(str, ToolWindow.Font).Width < Len Then
                Return str
            End If

            Dim work As String
            For i As Integer = str.Length - 1 To 1 Step -1
                work = str.Substring(0, i) & "..."
                If g.MeasureString(work, ToolWindow.Font).Width < Len Then
                    Return work
                End If
            Next
            Return str
        End Using

    End Function

    ''' <summary>
    ''' MouseUp handler, also called directly with Nothing for e. It finds the child form whose
    ''' handle is in the button's Tag. A single middle click, or any click while the renderer last
    ''' saw the cursor on the close mark, closes the form (tsclose then disposes the button).
    ''' Otherwise the button is checked and the form activated.
    ''' </summary>
    Public Sub tsClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If sender Is Nothing Then Exit Sub
        Dim ts As ToolStripButton
        ts = DirectCast(sender, ToolStripButton)

        Dim childForm As Form
        For Each childForm In MdiParent.MdiChildren
            If childForm.Handle = CType(ts.Tag, IntPtr) Then
                If e IsNot Nothing Then
                    '中クリックならクローズ
                    If e.Button = MouseButtons.Middle AndAlso e.Clicks = 1 Then
                        childForm.Close()
                        Exit Sub
                    End If
                    If e IsNot Nothing AndAlso CustomRenderer.isOnCloseButton Then
                        childForm.Close()
                        Exit Sub
                    End If
                End If

                ts.Checked = True
                childForm.Activate()
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Activated and Deactivate fire as focus moves between children, so normally only the active
    ''' child's button stays checked.
    ''' </summary>
    Private Sub tsActivate(ByVal sender As Object, ByVal e As EventArgs)

        'タスクバーボタンを更新
        Dim frm As Form = DirectCast(sender, Form)
        Dim tsButton = FindButton(frm.Handle)
        If tsButton IsNot Nothing Then
            tsButton.Checked = True
        End If
    End Sub

    Private Sub tsDeactivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = DirectCast(sender, Form)
        Dim tsButton = FindButton(frm.Handle)
        If tsButton IsNot Nothing Then
            tsButton.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Disposing the button also removes it from ToolWindow.Items.
    ''' </summary>
    Private Sub tsclose(ByVal sender As Object, ByVal e As EventArgs)
        'タスクバーボタンを更新
        Dim frm As Form = DirectCast(sender, Form)
        Dim tsButton = FindButton(frm.Handle)
        If tsButton IsNot Nothing Then
            tsButton.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The whole strip is invalidated so that OnRenderItemText repaints the mark as the cursor
    ''' moves onto or off it within the button.
    ''' </summary>
    Private Sub tsButton_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        CustomRenderer.MouseOn = DirectCast(sender, ToolStripButton)
        ToolWindow.Invalidate()
    End Sub
    Private Sub tsButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' With no hovered button, the next paint draws no mark.
        CustomRenderer.MouseOn = Nothing

        ToolWindow.Invalidate()
    End Sub

    ''' <summary>
    ''' Linear search for the first ToolStripButton whose Tag equals hwnd. CType turns a Tag of
    ''' Nothing into IntPtr.Zero, so buttons without a handle compare as zero.
    ''' </summary>
    Private Function FindButton(ByVal hwnd As IntPtr) As ToolStripButton
        Dim item As Object
        For Each item In ToolWindow.Items
            If TypeOf item Is ToolStripButton Then
                If CType(DirectCast(item, ToolStripButton).Tag, System.IntPtr) = hwnd Then
                    Return DirectCast(item, ToolStripButton)
                End If
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "制御"

    ''' <summary>
    ''' Sends UI-thread exceptions and unhandled exceptions from any thread to ShowErrorMessage.
    ''' Each call attaches the handlers again, so calling it twice shows and logs every error twice.
    ''' </summary>
    Public Sub SetupExceptionHandlers()
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        AddHandler System.Threading.Thread.GetDomain().UnhandledException, AddressOf Application_UnhandledException
    End Sub

    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ShowErrorMessage(e.Exception, "Application.ThreadExceptionによる例外通知です。")
    End Sub

    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = DirectCast(e.ExceptionObject, Exception)
        If ex IsNot Nothing Then
            ShowErrorMessage(ex, "Application.UnhandledExceptionによる例外通知です。")
        End If
    End Sub

    ''' <summary>
    ''' Shows the message, logs the exception, then ends the message loop of the thread that raised
    ''' the event.
    ''' </summary>
    Private Sub ShowErrorMessage(ByVal ex As Exception, ByVal extraMessage As String)

        Dim msg As String
        msg = extraMessage & vbCrLf & "――――――――" & vbCrLf & vbCrLf & "エラーが発生しました。開発元にお知らせください" & vbCrLf & vbCrLf & "【エラー内容】" & vbCrLf & ex.Message

        MessageBox.Show(msg)
        WriteTraceLogE(ex)
        Application.ExitThread()

    End Sub

#End Region

#Region "ログ"

    Public Sub WriteTraceLog(ByVal str As String)
    End Sub

    ''' <summary>
    ''' Writes a one-line summary to TraceLog.log, which is appended to without limit, and the full
    ''' text to TraceLogDD.log named by day of month. Each call first deletes the file for
    ''' tomorrow's day number, so day files roll over monthly: on the 14th, TraceLog15.log from the
    ''' previous month is removed. Every failure, including a Nothing ex, is swallowed, so logging
    ''' never throws.
    ''' </summary>
    Public Sub WriteTraceLogE(ByVal ex As Exception)
        Dim dt As DateTime
        Dim logFile As String, logDir As String, nextDayFile As String, dayFile As String
        Dim posCr As Integer, posLf As Integer
        Dim exText As String, firstLine As String
        Dim pos As Integer

        Try
            dt = Now
            logDir = AppDomain.CurrentDomain.BaseDirectory & "Log"
            Directory.CreateDirectory(logDir)
            logFile = logDir & "\TraceLog.log"
            dayFile = logDir & "\TraceLog" & dt.ToString("dd") & ".log"
            nextDayFile = logDir & "\TraceLog" & dt.AddDays(1).ToString("dd") & ".log"
            File.Delete(nextDayFile)

            exText = ex.ToString
            posCr = exText.IndexOf(vbCr)
            posLf = exText.IndexOf(vbLf)
            ' Example: "System.IO.IOException: denied" followed by CRLF and the stack trace gives
            ' the first line "System.IO.IOException: denied".
            If posCr < 0 And posLf < 0 Then
                firstLine = exText
            Else
                pos = posCr
                ' The first break of either kind; Mono's exception texts break with LF alone.
                If pos < 0 OrElse (posLf >= 0 AndAlso pos > posLf) Then
                    pos = posLf
                End If
                firstLine = exText.Substring(0, pos)
            End If

            Using sw As New StreamWriter(logFile, True, Encoding.GetEncoding("Shift-JIS"))
                ' In this custom format "/" is the culture's date separator, not necessarily a
                ' slash.
                sw.WriteLine(dt.ToString("yy/MM/dd HH:mm:ss") & vbTab & firstLine)
            End Using

            Using sw As New StreamWriter(dayFile, True, Encoding.GetEncoding("Shift-JIS"))
                sw.WriteLine(dt.ToString("yy/MM/dd HH:mm:ss") & vbTab & "---------- " & vbCrLf & exText & vbCrLf & vbCrLf)
            End Using

        Catch exLog As Exception
        End Try
    End Sub

#End Region

#Region "UI ショートカット"
    ''' <summary>
    ''' msg is a composite format string, as in ErrMsg("Table {0} not found", name). Braces in msg
    ''' that are not placeholders raise FormatException.
    ''' </summary>
    Sub ErrMsg(ByVal msg As String, ParamArray params() As Object)
        Dim s As New StringBuilder
        s.Clear()
        s.AppendFormat(msg, params)
        MsgBox(s.ToString, MsgBoxStyle.Critical, "DBReflector")
    End Sub

    ''' <summary>
    ''' Returns MsgBoxResult.Yes or MsgBoxResult.No from a Yes/No question box.
    ''' </summary>
    Function AskMsg(ByVal msg As String, ParamArray params() As Object) As MsgBoxResult
        Dim s As New StringBuilder
        s.Clear()
        s.AppendFormat(msg, params)
        Return MsgBox(s.ToString, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), "DBReflector")
    End Function

    Public Sub InfMsg(ByVal msg As String, ParamArray params() As Object)
        Dim s As New StringBuilder
        s.Clear()
        s.AppendFormat(msg, params)
        MsgBox(s.ToString, MsgBoxStyle.Information, "DBReflector")
    End Sub
#End Region

#Region "ファイル関連"

    Public Function cConfBasePath() As String
        Return m_ConfigDir
    End Function

    ''' <summary>
    ''' User files live under the config base as usr\&lt;name&gt;.usf; see GetUserFileName.
    ''' </summary>
    Public Function cUserFilePath() As String
        Return cConfBasePath() & "usr\"
    End Function

    Public Function cScriptFilePath() As String
        Dim s As String
        s = cConfBasePath() & "script\"
        ' The script folder is created on first request, so callers can write into it straight
        ' away.
        If Directory.Exists(s) = False Then Directory.CreateDirectory(s)
        Return s
    End Function

    Public Function GetUserFileName(ByVal UserName As String) As String
        Return cUserFilePath() & UserName & ".usf"
    End Function

    Public Function cConfigFilePath() As String
        Return cConfBasePath()
    End Function

    Public Function cConfigFileName() As String
        Return cConfigFilePath() & "dbr.cnf"
    End Function
    ''' <summary>
    ''' The ini file, the plugin folder and the help file are resolved next to the executable, not
    ''' under the config base.
    ''' </summary>
    Public Function cIniFilePath() As String
        Return System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\"
    End Function

    Public Function cIniFileName() As String
        Return cIniFilePath() & "dbr.ini"
    End Function

    Public Function cPluginPath() As String
        Return System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\plugin\"
    End Function

    Public Function cHelpFileName() As String
        Return System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\help\index.html"
    End Function

    Public Function ApplicationIcon() As Icon
        Return My.Resources.MainIcon1
    End Function
#End Region

#Region "ToolStrip関連（アイコンロードなど）"

    ''' <summary>
    ''' The type number is an index into m_ts; a number outside 0 to 5 throws
    ''' IndexOutOfRangeException. typeN2K uses the same index into the display labels.
    ''' </summary>
    Public Function typeN2S(ByVal num As Integer) As String
        Return m_ts(num)
    End Function
    Public Function typeN2K(ByVal num As Integer) As String
        Return m_tsk(num)
    End Function
    ''' <summary>
    ''' Tries the codes first and then the display labels; the match is case-sensitive. "VIEW" and
    ''' "クエリ" both give 3, while "view" gives -1.
    ''' </summary>
    Public Function typeS2N(ByVal str As String) As Integer
        Dim n As Integer
        n = Array.IndexOf(m_ts, str)
        If n = -1 Then
            n = Array.IndexOf(m_tsk, str)
        End If
        Return n
    End Function

    ''' <summary>
    ''' The type numbers that typeS2N returns (ROOT 0 … SCRIPT 5).
    ''' </summary>
    Public Enum typeN As Integer
        Table = 2
        View = 3
        Synonym = 4
    End Enum


    ''' <summary>
    ''' Blends each pixel toward Backcolor by ratio percent and keeps its alpha. Example with ratio
    ''' 40, pixel R = 0 and background R = 240: (0*60 + 240*40)/100 = 96. A ratio outside 0 to 100
    ''' can produce channel values outside 0 to 255, which Color.FromArgb rejects. r walks x and c
    ''' walks y.
    ''' </summary>
    Public Function makeUsuiImage(ByVal bmp As Bitmap, ByVal Backcolor As Color, Optional ByVal ratio As Integer = 60) As Bitmap
        Dim ret As Bitmap = CType(bmp.Clone, Bitmap)
        Dim r As Integer, c As Integer, a As Integer
        Dim col As Color
        Dim nR As Integer, nG As Integer, nB As Integer

        For r = 0 To bmp.Width - 1
            For c = 0 To bmp.Height - 1
                col = bmp.GetPixel(r, c)
                a = col.A
                nR = CInt((col.R * (100 - ratio) + Backcolor.R * ratio) / 100)
                nG = CInt((col.G * (100 - ratio) + Backcolor.G * ratio) / 100)
                nB = CInt((col.B * (100 - ratio) + Backcolor.B * ratio) / 100)
                ret.SetPixel(r, c, Color.FromArgb(a, nR, nG, nB))
            Next
        Next
        Return ret
    End Function

    Public Sub LoadToolStripFloatingToolbarPosition(ByVal UserFile As XDocument, ByVal Panel As ToolStripPanel, ByVal WindowName As String)
        'フローティングツールバーの配置をロード
        ' Mono rows the strips by their widths when the panel is laid out, and moving or resizing a
        ' strip inside that layout loses its place: the strips get their widths first, then one layout.
        Panel.SuspendLayout()
        For Each ts As ToolStrip In Panel.Controls
            ' Mono lays out a search box at its text's width (none while empty) but not below
            ' its box's minimum; without AutoSize the item gives its designed size.
            ts.SuspendLayout()
            For Each tb As ToolStripTextBox In ts.Items.OfType(Of ToolStripTextBox)
                tb.AutoSize = False
                tb.TextBox.MinimumSize = tb.Size
            Next
            ts.Size = ts.PreferredSize
            ts.ResumeLayout()
        Next
        ' Two full passes: the second sets every saved location again after all strips have been
        ' placed once, so a strip shifted by a later placement in the first pass gets its saved
        ' place back.
        For cnt As Integer = 0 To 1
            For Each ts As ToolStrip In Panel.Controls
                ' The key is WindowName_StripName, and only strips named tsf_ are stored. A
                ' malformed entry places the strip at (0,0); a strip without one keeps its row.
                Dim key As String = WindowName & "_" & ts.Name
                If ts.Name.StartsWith("tsf_") AndAlso UserFile?.Element("user")?.Element("window")?.Element(key) IsNot Nothing Then
                    ts.Location = GetLocationFromUsr(UserFile, key)
                End If
            Next
        Next
        ' Mono sizes an AutoSize panel by flowing its strips at the full width, but places them in the
        ' rows made at its first, narrower layout: sized by itself, the panel shows every row.
        Panel.AutoSize = False
        Panel.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Records each tsf_ strip's Location as "x,y" in the user document only. The caller must still
    ''' save the document to disk, for example with EncodeUsrFile.
    ''' </summary>
    Public Sub SaveToolStripFloatingToolbarPosition(ByVal UserFile As XDocument, ByVal Panel As ToolStripPanel, ByVal WindowName As String)
        'フローティングツールバーの配置を保存
        For Each ts As ToolStrip In Panel.Controls
            If ts.Name.StartsWith("tsf_") Then
                SaveLocationToUsr(UserFile, ts.Location, WindowName & "_" & ts.Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses "x,y", so "120,25" becomes (120, 25). Any failure returns (0, 0) and is not logged.
    ''' </summary>
    Private Function GetLocationFromUsr(ByVal UserFile As XDocument, ByVal key As String) As Point
        Try
            Dim s As String
            s = UserFile.Element("user").Element("window").Element(key).Value
            Dim l() As String
            l = Split(s, ",")
            Return New Point(CInt(l(0)), CInt(l(1)))
        Catch ex As Exception
            Return New Point(0, 0)
        End Try
    End Function
    ''' <summary>
    ''' Creates the window element if it is missing, removes every existing element named key
    ''' (duplicates included) and adds one new element, leaving exactly one. A missing user element
    ''' raises inside the Try and is logged, and nothing is stored.
    ''' </summary>
    Private Sub SaveLocationToUsr(ByVal userfile As XDocument, ByVal tsl As Point, ByVal key As String)
        Try
            Dim x As String, xe As XElement
            x = CStr(tsl.X) & "," & CStr(tsl.Y)

            xe = userfile.Element("user").Element("window")
            If xe Is Nothing Then
                userfile.Element("user").Add(New XElement("window"))
                xe = userfile.Element("user").Element("window")
            End If

            Do While xe.Elements(key).Count > 0
                xe.Element(key).Remove()
            Loop
            xe.Add(New XElement(key, (x)))

        Catch ex As Exception
            WriteTraceLogE(ex)
        End Try
    End Sub

    'Listview関連

    Public Sub LoadListViewView(ByVal UserFile As XDocument, ByVal V As ToolStrip, ByVal Key As String)
        ' Checks the view button matching the integer stored under Key_Listview_view, picking
        ' buttons by label words in their text. A missing value is logged and x stays 0, which is
        ' View.LargeIcon, so the icon button is checked. Buttons are only checked here, never
        ' unchecked.
        Dim x As Integer = 0
        Try
            Key = Key & "_Listview_view"
            x = CInt(UserFile.Element("user").Element("window").Element(Key).Value)
        Catch ex As Exception
            WriteTraceLogE(ex)
        End Try

        Dim o As Object
        Dim button As ToolStripButton
        For Each o In V.Items
            If TypeOf o Is ToolStripButton Then
                button = DirectCast(o, ToolStripButton)
                If button.Text.IndexOf("アイコン") >= 0 AndAlso x = View.LargeIcon Then
                    button.Checked = True
                End If
                If button.Text.IndexOf("一覧") >= 0 AndAlso x = View.List Then
                    button.Checked = True
                End If
                If button.Text.IndexOf("詳細") >= 0 AndAlso x = View.Details Then
                    button.Checked = True
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Stores the View value of the checked view button. If several are checked, the last match in
    ''' item order wins; if none is checked, 0 (View.LargeIcon) is stored. Old entries under the key
    ''' are removed first, so exactly one remains.
    ''' </summary>
    Public Sub SaveListViewView(ByVal UserFile As XDocument, ByVal V As ToolStrip, ByVal key As String)

        Try
            key = key & "_Listview_view"

            Dim xe As XElement

            xe = UserFile.Element("user").Element("window")
            If xe Is Nothing Then
                UserFile.Element("user").Add(New XElement("window"))
                xe = UserFile.Element("user").Element("window")
            End If

            Do While xe.Elements(key).Count > 0
                xe.Element(key).Remove()
            Loop

            Dim x As Integer = 0
            Dim o As Object
            For Each o In V.Items
                If TypeOf o Is ToolStripButton Then
                    With DirectCast(o, ToolStripButton)
                        If .Checked Then
                            If .Text.IndexOf("アイコン") >= 0 Then
                                x = View.LargeIcon
                            End If
                            If .Text.IndexOf("一覧") >= 0 Then
                                x = View.List
                            End If
                            If .Text.IndexOf("詳細") >= 0 Then
                                x = View.Details
                            End If
                        End If
                    End With
                End If
            Next

            xe.Add(New XElement(key, (x)))

        Catch ex As Exception
            WriteTraceLogE(ex)

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Images in order: 0 unchecked, 1 checked, 2 mixed. States = 2 drops the mixed image; any
    ''' other value keeps all three. Each box is drawn at (2, 2) inside a 16 x 16 bitmap.
    ''' </summary>
    Public Function TriStateCheckBoxImageList(Optional States As Integer = 3) As ImageList
        Dim g As Graphics
        Dim bm As Bitmap
        Dim cb As VisualStyles.CheckBoxState

        Dim il = New ImageList
        il.ImageSize = New Size(16, 16)
        ' Screen bits per pixel are cast straight to ColorDepth, whose values are the bit counts
        ' themselves: 32 gives Depth32Bit.
        il.ColorDepth = CType(Screen.PrimaryScreen.BitsPerPixel, ColorDepth)

        'イメージリストに追加
        For Each cb In New VisualStyles.CheckBoxState() {
            VisualStyles.CheckBoxState.UncheckedNormal,
            VisualStyles.CheckBoxState.CheckedNormal,
            VisualStyles.CheckBoxState.MixedNormal}

            bm = New Bitmap(16, 16)
            g = Graphics.FromImage(bm)
            CheckBoxRenderer.DrawCheckBox(g, New Point(2, 2), cb)
            g.Save()
            g.Dispose()

            il.Images.Add(bm)
        Next

        If States = 2 Then
            il.Images.RemoveAt(2)
        End If

        Return il

    End Function


    ''' <summary>
    ''' Parallel arrays in the same order: the index is the type number used by typeN2S, typeN2K,
    ''' typeS2N and typeN.
    ''' </summary>
    Private m_ts() As String = {"ROOT", "FOLDER", "TABLE", "VIEW", "SYNONYM", "SCRIPT"}
    Private m_tsk() As String = {"ユーザー", "フォルダ", "テーブル", "クエリ", "シノニム", "スクリプト"}

    ''' <summary>
    ''' Example: 1 day 2 hours 3 minutes 4 seconds gives "1日と 02時間 03分 04秒 ", including the trailing
    ''' space. The day part is left out when Days is 0.
    ''' </summary>
    Public Function TimeSpanFormat(ByVal ts As TimeSpan) As String
        Dim ret As String = ""
        If ts.Days > 0 Then
            ret = ret & ts.Days.ToString("#,##0") & "日と "
        End If
        ret = ret & ts.Hours.ToString("00") & "時間 "
        ret = ret & ts.Minutes.ToString("00") & "分 "
        ret = ret & ts.Seconds.ToString("00") & "秒 "
        Return ret
    End Function

    ''' <summary>
    ''' Starts the COM automation server registered under the ProgID and reads its Version property
    ''' as an integer. Any failure, such as no server registered or non-numeric text, returns 0. The
    ''' Finally block quits and releases the object whenever it was created.
    ''' </summary>
    Public Function GetExcelVersion() As Integer
        Dim ret As Integer
        Dim xls As Object = Nothing
        ret = 0
        Try
            xls = CreateObject("Excel.Application")
            ret = CInt(CallByName(xls, "Version", CallType.Get))
        Catch ex As Exception
            ret = 0
        Finally
            If xls IsNot Nothing Then
                Try
                    CallByName(xls, "Quit", CallType.Method)
                Catch ex As Exception
                    WriteTraceLogE(ex)
                End Try
                Try
                    RCO(xls)
                Catch ex As Exception
                    WriteTraceLogE(ex)
                End Try
            End If
        End Try
        Return ret
    End Function

    <DebuggerStepThrough()> _
    Public Sub RCO(Of t)(ByRef o As t)
        If o Is Nothing = False Then
            If Marshal.IsComObject(o) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(o)
            o = Nothing
        End If
    End Sub

#Region "エディション"

    ''' <summary>
    ''' Numbers 1 to 3 are the digits isLicenseOK accepts and SaveLicense stores. Unknown means
    ''' nothing has set the state yet.
    ''' </summary>
    Private Enum EditionEnum As Integer
        Unknown = -1
        Unavailable = 0
        Free = 1
        Basic = 2
        Advance = 3
    End Enum

    ''' <summary>
    ''' Numbers 1 to 5 match the database digit accepted by isLicenseOK.
    ''' </summary>
    Private Enum RDBMSenum As Integer
        Unknown = -1
        Unavailable = 0
        Oracle = 1
        SQLserver = 2
        MySQL = 3
        PostgreSQL = 4
        DB2 = 5
    End Enum

    ''' <summary>
    ''' Both start as Unknown. isEditionUnknown and isRdbmsUnknown read them without rereading the
    ''' config.
    ''' </summary>
    Private G_EDITION As EditionEnum = EditionEnum.Unknown
    Private G_RDBMS As RDBMSenum = RDBMSenum.Unknown
    ''' <summary>
    ''' Fixed limit returned by GetMaxLinesAtFreeEdition; nothing in this module changes it.
    ''' </summary>
    Private G_MAXLINE_FREEEDITION As Integer = 500

    Public Function GetRDBMSName() As String
        InitialEdition()
        Select Case G_RDBMS
            Case RDBMSenum.Oracle
                Return "oracle"
            Case RDBMSenum.SQLserver
                Return "sqlserver"
            Case RDBMSenum.MySQL
                Return "mysql"
            Case RDBMSenum.PostgreSQL
                Return "postgresql"
            Case RDBMSenum.DB2
                Return "db2"
            Case Else
                Return "?"
        End Select
    End Function

    ''' <summary>
    ''' Defaults are Free and Unknown. Exit Sub still runs the Finally block, so a config file that
    ''' is missing or cannot be decoded sets those defaults. Values are converted from their numeric
    ''' text: a number outside the enum is kept as-is and falls to Case Else in the string
    ''' functions, while non-numeric text throws to the caller after the Finally block has stored
    ''' the defaults. Every query that calls this decrypts the config file again.
    ''' </summary>
    Private Sub InitialEdition()
        ' Read into locals and set together at the end: Home's worker thread asks while the window
        ' thread rereads, and must not see the reset values in between.
        Dim edition As EditionEnum = EditionEnum.Free
        Dim rdbms As RDBMSenum = RDBMSenum.Unknown
        Try
            Dim conf As XDocument = DecodeUsrFile(cConfigFileName(), m_ConfigPass)
            If conf Is Nothing Then Exit Sub
            If conf.Element("config") Is Nothing Then Exit Sub

            Dim xeEdition As XElement
            Dim xeLicense As XElement = conf.Element("config").Element("license")
            If xeLicense Is Nothing Then Exit Sub

            xeEdition = xeLicense.Element("edition")
            If xeEdition IsNot Nothing Then
                ' Example: <edition>3</edition> gives Advance.
                edition = CType(xeEdition.Value, EditionEnum)
            End If

            Dim xeRdbms As XElement = xeLicense.Element("rdbms")
            If xeRdbms IsNot Nothing Then
                rdbms = CType(xeRdbms.Value, RDBMSenum)
            End If
        Finally
            G_EDITION = edition
            G_RDBMS = rdbms
        End Try
    End Sub

    ''' <summary>
    ''' Stores the key with hyphens removed, together with the current G_EDITION and G_RDBMS, under
    ''' config/license, creating elements as needed, then re-encrypts the file. Those values come
    ''' from the last isLicenseOK or SetFreeEdition, so one of them must run first. If the config
    ''' cannot be decoded, nothing is written; a config without a config element throws to the
    ''' caller.
    ''' </summary>
    Public Sub SaveLicense(ByVal LicensKey As String)
        Dim conf As XDocument = DecodeUsrFile(cConfigFileName(), m_ConfigPass)
        Dim xeEdition As XElement
        Dim xeLicense As XElement = Nothing
        xeEdition = Nothing
        Dim xeRdbms As XElement = Nothing

        If conf IsNot Nothing Then
            xeLicense = conf.Element("config").Element("license")
            If xeLicense Is Nothing Then
                xeLicense = New XElement("license")
                conf.Element("config").Add(xeLicense)
            End If

            Dim xeKey As XElement = Nothing
            xeKey = xeLicense.Element("key")
            If xeKey Is Nothing Then
                xeKey = New XElement("key")
                xeLicense.Add(xeKey)
            End If
            xeKey.Value = LicensKey.Replace("-", "")

            xeEdition = xeLicense.Element("edition")
            If xeEdition Is Nothing Then
                xeEdition = New XElement("edition")
                xeLicense.Add(xeEdition)
            End If
            xeEdition.Value = CInt(G_EDITION).ToString

            xeRdbms = xeLicense.Element("rdbms")
            If xeRdbms Is Nothing Then
                xeRdbms = New XElement("rdbms")
                xeLicense.Add(xeRdbms)
            End If
            xeRdbms.Value = CInt(G_RDBMS).ToString

            EncodeUsrFile(conf, cConfigFileName(), m_ConfigPass)
        End If
    End Sub

    ''' <summary>
    ''' Accepts a key that is 25 characters once hyphens are removed and has exactly one position
    ''' where a character equals the next one ("ABBC" counts 1; "AAAB" counts 2 and fails). The
    ''' lowercase hex digest must then have '1' at index 0, '2' or '3' at index 1 (the edition), '0'
    ''' at index 2, '1' to '5' at index 3 (the database kind), and equal digits at indexes 5 and 6.
    ''' Only on success are the globals set.
    ''' </summary>
    Friend Function isLicenseOK(ByVal lk As String) As Boolean
        Dim cnt As Integer
        Dim s As String = lk.Replace("-", "")
        If s.Length <> 25 Then Return False

        cnt = 0
        Dim c0 As String, cEdition As String, c2 As String, cRdbms As String, c5 As String, c6 As String
        For i As Integer = 1 To s.Length - 1
            If s.Substring(i - 1, 1) = s.Substring(i, 1) Then
                cnt = cnt + 1
            End If
        Next
        If cnt <> 1 Then Return False

        s = SHA256(s)
        c0 = s.Substring(0, 1)
        cEdition = s.Substring(1, 1)
        c2 = s.Substring(2, 1)
        cRdbms = s.Substring(3, 1)
        c5 = s.Substring(5, 1)
        c6 = s.Substring(6, 1)

        If c0 <> "1" Then Return False
        If Not "23".Contains(cEdition) Then Return False
        If c2 <> "0" Then Return False
        If Not "12345".Contains(cRdbms) Then Return False
        If c5 <> c6 Then Return False

        G_EDITION = CType(Integer.Parse(cEdition), EditionEnum)
        G_RDBMS = CType(Integer.Parse(cRdbms), RDBMSenum)
        Return True
    End Function

    Private Function SHA256(ByVal s As String) As String
        Dim sha As New SHA256Managed()
        ' UTF-8 bytes of the salt followed by the text, returned as 64 lowercase hex digits with
        ' no separators.
        Return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes("<LICENSE_SALT>" & s))).ToLower().Replace("-", "")
    End Function

    ''' <summary>
    ''' Sets the state in memory only. The next query that calls InitialEdition overwrites both
    ''' values from the config file.
    ''' </summary>
    Public Sub SetFreeEdition(ByVal n As Integer)
        G_EDITION = EditionEnum.Free
        G_RDBMS = CType(n, RDBMSenum)
    End Sub

    Public Function GetEditionString() As String
        InitialEdition()
        ' InitialEdition runs first, so the result reflects the config file as of this call. Case
        ' Else covers -1 and any other stored number.
        Select Case G_EDITION
            Case EditionEnum.Unavailable
                Return ""
            Case EditionEnum.Free
                Return "(無償版)"
            Case EditionEnum.Basic
                Return "(下位版)"
            Case EditionEnum.Advance
                Return "(上位版)"
            Case Else
                Return "-"
        End Select
    End Function

    Public Function GetRdbmsString() As String
        InitialEdition()
        Select Case G_RDBMS
            Case RDBMSenum.Unavailable
                Return ""
            Case RDBMSenum.Oracle
                Return "Oracle"
            Case RDBMSenum.SQLserver
                Return "SQL Server"
            Case RDBMSenum.MySQL
                Return "MySQL"
            Case RDBMSenum.PostgreSQL
                Return "PostgreSQL"
            Case RDBMSenum.DB2
                Return "DB2"
            Case Else
                Return "-"
        End Select
    End Function

    Public Function GetMaxLinesAtFreeEdition() As Integer
        Return G_MAXLINE_FREEEDITION
    End Function

    ''' <summary>
    ''' Does not call InitialEdition, so it reports the last value set. This is Unknown only before
    ''' any query or license check has run, or when the config stored -1.
    ''' </summary>
    Public Function isEditionUnknown() As Boolean
        Return G_EDITION = EditionEnum.Unknown
    End Function

    Public Function isEditionFree() As Boolean
        ' Like the other is* queries except isEditionUnknown and isRdbmsUnknown, this rereads the
        ' config before comparing.
        InitialEdition()
        Return G_EDITION = EditionEnum.Free
    End Function

    Public Function isEditionBasic() As Boolean
        InitialEdition()
        Return G_EDITION = EditionEnum.Basic
    End Function

    Public Function isEditionAdvance() As Boolean
        InitialEdition()
        Return G_EDITION = EditionEnum.Advance
    End Function

    Public Function isRdbmsUnknown() As Boolean
        Return G_RDBMS = RDBMSenum.Unknown
    End Function

    Public Function isRdbmsOracle() As Boolean
        InitialEdition()
        Return G_RDBMS = RDBMSenum.Oracle
    End Function

    Public Function isRdbmsSqlServer() As Boolean
        InitialEdition()
        Return G_RDBMS = RDBMSenum.SQLserver
    End Function

    Public Function isRdbmsMySql() As Boolean
        InitialEdition()
        Return G_RDBMS = RDBMSenum.MySQL
    End Function

    Public Function isRdbmsPostgreSql() As Boolean
        InitialEdition()
        Return G_RDBMS = RDBMSenum.PostgreSQL
    End Function

    Public Function isRdbmsDB2() As Boolean
        InitialEdition()
        Return G_RDBMS = RDBMSenum.DB2
    End Function

#End Region

End Module
