Imports dbr_Common

''' <summary>
''' The version dialog of the About buttons: product, version, edition and database of the licence.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = ApplicationIcon()
        Me.Text = String.Format("{0} のバージョン情報", My.Application.Info.ProductName)
        Me.LabelProductName.Text = My.Application.Info.ProductName & " " & GetEditionString()
        Me.LabelVersion.Text = String.Format("バージョン {0}", My.Application.Info.Version.ToString)
        Me.LabelRdbms.Text = "データベース: " & GetRdbmsString()
        Me.LabelCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
