''' <summary>
''' Asks how DataView writes its rows: CSV, text or Excel, and for Excel a new book or a sheet added
''' to an existing one.
''' </summary>
Public Class frmExport

    Private Sub optExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExcel.CheckedChanged, optSheet.CheckedChanged
        GroupBox1.Enabled = optExcel.Checked
        ' A sheet added to a book is named after the object.
        GroupBox2.Enabled = optSheet.Checked
    End Sub

    Private Sub frmExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = dbr_Common.CommonModules.ApplicationIcon()
        GroupBox1.Enabled = optExcel.Checked
    End Sub

End Class
