' Runs the login dialog: the typed account and password go into the module fields in Program, and
' the password decodes that account's user file. From that XML the form reads the config password
' and the admin flag. It then hands account, password and config password to the Security plugin
' and reads the password back afterwards. Only when the plugin does not fail does the main form
' open.
Imports dbr_Common
Imports plugin

Public Class FrmLogin

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        's  ログインチェック

        Dim frmMain As New frmDBR

        Dim oUserDoc As XDocument

        ' このタイミングで展開し、各操作で使用する
        's  ログインアカウント設定
        m_LoginUser = txtAccount.Text
        's  ログインパスワード設定
        m_LoginPass = txtPassword.Text

        If m_LoginUser = "" Or m_LoginPass = "" Then
            ErrMsg(My.Resources.LoginEmpty)
            Exit Sub
        End If

        's  暗号化したものを複合化できた暁には
        's　システムには存在するかもしれないが、DBにはない場合
        oUserDoc = DecodeUsrFile(GetUserFileName(m_LoginUser), m_LoginPass)
        ' A Nothing result counts as a failed login, and the dialog stays open for another try.
        If oUserDoc Is Nothing Then
            ErrMsg(My.Resources.LoginError)
            Exit Sub
        End If
        's  DBRコンフィグアクセス用のパスワードを取得
        m_ConfigPass = oUserDoc.Element("user").Element("login").Element("config").Value
        CommonModules.m_ConfigPass = m_ConfigPass

        's  管理者フラグ取得
        m_isAdmin = CDbl(oUserDoc.Element("user").Element("login").Element("management").Value) <> 0

        Dim argLst As New System.Collections.ArrayList()
        Dim ip As IPlugin = LoadPlugin("Security.dll", Nothing)

        ' The plugin reads these by position, so the order 0–2 must match the index comments.
        argLst.Add(m_LoginUser)  ' 0
        argLst.Add(m_LoginPass)  ' 1
        argLst.Add(m_ConfigPass) ' 2

        Me.Hide()

        ' The form is already hidden here, so a failure closes it and nothing stays on screen.
        If ip.Run(argLst) = eRtn.Fail Then
            Me.Close()
            Exit Sub
        End If

        ' Index 1 is read back because the plugin may have replaced the password in the list.
        m_LoginPass = CStr(argLst(1))

        frmMain.Show()
        Me.Visible = False

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' キャンセル処理
        Me.Close()

    End Sub

    Private Sub FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()
    End Sub

    ''' <summary>
    ''' Both text boxes share this handler, so sender decides which one is selected.
    ''' </summary>
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccount.Enter, txtPassword.Enter
        'Tabボタンでフォーカスを得たときにすべてを選択する
        DirectCast(sender, TextBox).SelectAll()
    End Sub
End Class
