''' <summary>
''' The whole text of one cell, titled with its column's caption.
''' </summary>
Public Class frmDetail

    Private Sub frmDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = dbr_Common.CommonModules.ApplicationIcon()
    End Sub

End Class
