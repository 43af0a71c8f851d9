Imports System.Reflection
Imports dbr_Common

''' <summary>
''' The password check at login (Security plug-in) and its dialog.
''' </summary>
Public Class SecurityTests

    ''' <summary>
    ''' Builds Run's argument list in the order account, password, config password; NewPassword
    ''' writes the changed password back into index 1 of this same list.
    ''' </summary>
    Private Shared Function Para(ByVal password As String) As ArrayList
        Return New ArrayList From {SampleConf.Account, password, SampleConf.ConfigPassword}
    End Function

    <Fact>
    Public Sub FreeEditionPassesWithoutAsking()
        ' Any form Run shows besides a message box is closed at once, so nothing can block the
        ' test; passing means Run returns 1 and shows no message box.
        Using conf As New SampleConf(), d As New Dialogs(Sub(f) f.Close())
            Assert.Equal(1, New Security.Security().Run(Para(SampleConf.Password)))
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UserFileWithoutPeriodIsRefused()
        Using conf As New SampleConf(), d As New Dialogs()
            ' Removing the period element of the login section is enough for Run to refuse with 0
            ' and exactly one message box about invalid user-file data.
            conf.EditUserFile(Sub(usr) usr.Element("user").Element("login").Element("period").Remove())

            Assert.Equal(0, New Security.Security().Run(Para(SampleConf.Password)))
            Assert.Contains("ユーザーファイルに不正なデータがあります", d.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub DialogChecksOldNewAndConfirmation()
        Using d As New Dialogs(), f As New Security.SecurityForm()
            f.m_LoginPass = "old"
            f.Show()
            ' Each click trips one rule: a wrong old password, an empty new one, a differing
            ' confirmation, new equal to old (which passes the first three), and finally a valid
            ' change, which shows no message and sets OK.
            For Each entry As String() In {({"bad", "new", "new"}), ({"old", "", ""}), ({"old", "new", "other"}), ({"old", "old", "old"}), ({"old", "new", "new"})}
                f.TextBox1.Text = entry(0)
                f.TextBox2.Text = entry(1)
                f.TextBox3.Text = entry(2)
                f.Button1.PerformClick()
            Next

            Assert.Equal({"旧パスワードが違います", "新パスワードが未入力です", "新パスワードと確認パスワードが一致しません", "旧パスワードと新パスワードが同じです"}, d.Messages)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub NewPasswordIsSavedIntoUserFile()
        Using conf As New SampleConf()
            Dim s As New Security.Security()
            s.m_LoginUser = SampleConf.Account
            s.m_LoginPass = SampleConf.Password
            ' NewPassword is called directly, so the login user, password and decoded user file
            ' are set on the instance beforehand.
            s.m_usr = conf.UserFile()
            Dim p As ArrayList = Para(SampleConf.Password)
            Dim result As Object
            Using d As New Dialogs(Sub(f)
                                       Dim sf As Security.SecurityForm = DirectCast(f, Security.SecurityForm)
                                       sf.TextBox1.Text = SampleConf.Password
                                       sf.TextBox2.Text = "newpass"
                                       sf.TextBox3.Text = "newpass"
                                       sf.Button1.PerformClick()
                                   End Sub)
                ' NewPassword is what Run calls when the Advance edition's expiry rules ask for a change.
                result = GetType(Security.Security).GetMethod("NewPassword", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, {p})
                Assert.Equal({"パスワードが変更されました"}, d.Messages)
            End Using

            Assert.Equal(2, result)
            Assert.Equal("newpass", p(1))
            ' Decoding with the old password now gives Nothing, because the user file was
            ' encrypted again under the new one, with passwordstart set to today.
            Assert.Null(conf.UserFile())
            Dim login As XElement = conf.UserFile(password:="newpass").Element("user").Element("login")
            Assert.Equal("newpass", login.Element("password").Value)
            Assert.Equal(Date.Now.ToString("yyyyMMdd"), login.Element("passwordstart").Value)
        End Using
    End Sub
End Class
