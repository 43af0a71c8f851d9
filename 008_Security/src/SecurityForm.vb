Imports dbr_Common
Imports dbr_Common.CommonModules

Public Class SecurityForm
    ''' <summary>
    ''' Set by Security.NewPassword before the dialog opens; the text in TextBox1 must equal it.
    ''' </summary>
    Friend m_LoginPass As String

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text <> m_LoginPass Then
            ErrMsg("旧パスワードが違います")
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox2.Text = "" Then
            ErrMsg("新パスワードが未入力です")
            TextBox2.Focus()
            Exit Sub
        End If

        If TextBox2.Text <> TextBox3.Text Then
            ErrMsg("新パスワードと確認パスワードが一致しません")
            TextBox2.Focus()
            Exit Sub
        End If

        ' TextBox3 equals TextBox2 by now, so this rejects a new password identical to the old
        ' one.
        If TextBox1.Text = TextBox3.Text Then
            ErrMsg("旧パスワードと新パスワードが同じです")
            TextBox2.Focus()
            Exit Sub
        End If


        ' An OK result tells NewPassword to take TextBox2 as the new password and save it.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub TextBox1_Enter(sender As Object, e As EventArgs) Handles TextBox3.Enter, TextBox2.Enter, TextBox1.Enter
        ' Late-bound call selecting all text in whichever of the three boxes gained focus.
        sender.selectall()
    End Sub

    Private Sub SecurityForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()
    End Sub
End Class
