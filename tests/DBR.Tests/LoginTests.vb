Imports dbr_Common

''' <summary>
''' The login window: its checks, and the way to the main window with Home open.
''' </summary>
Public Class LoginTests

    <Fact>
    Public Sub EmptyFieldOrWrongPasswordIsRefused()
        ' The Dialogs helper catches the message boxes, so the refusals can be compared as text.
        Using conf As New SampleConf(), d As New Dialogs(), f As New DBR.FrmLogin()
            f.Show()
            f.txtAccount.Text = SampleConf.Account
            ' A login with an empty password gives the "not entered" message. The wrong password
            ' then gives the failure message.
            f.btnLogin.PerformClick()
            f.txtPassword.Text = "wrong"
            f.btnLogin.PerformClick()

            Assert.Equal({"アカウントまたはパスワードが未入力です。", "ログインに失敗しました。"}, d.Messages)
            Assert.True(f.Visible)
            ' After a refusal, the login form stays up and no main window opens.
            Assert.Empty(Application.OpenForms.OfType(Of DBR.frmDBR))
        End Using
    End Sub

    <Fact>
    Public Sub RightPasswordShowsMainWindowWithHomeOpen()
        Using conf As New SampleConf(), d As New Dialogs(), f As New DBR.FrmLogin()
            f.Show()
            f.txtAccount.Text = SampleConf.Account
            f.txtPassword.Text = SampleConf.Password
            f.btnLogin.PerformClick()

            Dim main As DBR.frmDBR = Application.OpenForms.OfType(Of DBR.frmDBR).Single()
            Try
                Assert.Empty(d.Messages)
                Assert.False(f.Visible)
                Assert.True(main.Visible)
                ' A successful login sets the configuration pass and the admin flag in Program.
                Assert.Equal("dbrconfig", DBR.Program.m_ConfigPass)
                Assert.True(DBR.Program.m_isAdmin)
                ' A button is enabled only when its plug-in is loaded.
                Assert.True(main.Btn_Home.Enabled)
                Assert.False(main.Btn_Database.Enabled)

                Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
                Assert.Equal("ホーム", home.Text)
                Assert.Equal("管理者", home.TreeView1.Nodes(0).Text)
                Assert.Equal("サンプル", home.TreeView1.Nodes(0).Nodes(0).Text)
                ' Logging in also writes a start day into the ini file.
                Assert.False(String.IsNullOrEmpty(New DbrIni().app.start_day))
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub
End Class
