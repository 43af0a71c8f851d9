''' <summary>
''' Asks before a user file is replaced. DialogResult is Yes, No, Ignore (yes to all) or Cancel.
''' </summary>
Public Class frmOverWrite

    Public Sub New(ByVal src As String, ByVal dst As String, ByVal img As Image)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call InitializeComponent()

        PictureBox1.Image = img
        Lbl_Source.Text = src
        Lbl_Destination.Text = dst

    End Sub

End Class
