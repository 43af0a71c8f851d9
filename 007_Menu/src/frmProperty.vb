' Selects all text when the name or info box gains focus, and sets the form icon on load.
Imports dbr_Common.CommonModules

Public Class frmProperty

    Private Sub txt_Name_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Name.Enter, txt_Info.Enter
        ' One handler serves both boxes, so the sender decides which box is selected.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub frmProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()
    End Sub
End Class
