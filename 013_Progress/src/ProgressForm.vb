''' <summary>
''' Shows a busy indicator: each time the form becomes visible it loads one of seven animation
''' images from the resources at random and puts it in two code-created picture boxes. While the
''' form is in use, BackgroundWorker1 runs a loop that ticks every 100 ms until cancellation is
''' requested. Cancellation comes either from closing the form or from the plugin that owns it.
''' OwnerPlugin is set by that plugin, which also writes Label1 and starts and stops the worker.
''' </summary>
Public Class ProgressForm


    Friend OwnerPlugin As ProgressPlugin

    ''' <summary>
    ''' Closing asks the worker to stop, so the DoWork loop does not keep ticking after the form is
    ''' gone.
    ''' </summary>
    Private Sub ProgressForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        BackgroundWorker1.CancelAsync()
    End Sub



    ''' <summary>
    ''' Both boxes show the same Image instance and are added to Controls only when the form loads.
    ''' </summary>
    Private p As New PictureBox
    Private p2 As New PictureBox

    Private Sub ProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(p)
        Me.Controls.Add(p2)
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim bgw As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' The only way out of the loop is CancelAsync, from FormClosing or from the plugin's hide
        ' path.
        While bgw.CancellationPending = False
            System.Threading.Thread.Sleep(100)
            bgw.ReportProgress(0)
        End While
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

    End Sub


    ''' <summary>
    ''' Holds the image shown in both boxes, so the next showing can dispose it.
    ''' </summary>
    Private im As Image

    Private Sub ProgressForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged fires on both show and hide, but a new image is loaded only on show.
        If sender.visible Then

            Dim str() As String = {"BarCircle", "BigCircleBall", "BigRoller", "BigSnake", "Clock", "IndicatorBig", "SquaresCircle"}
            ' Rnd() returns a value in [0,1), so the index falls in 0..6. For example, 0.95 * 7 =
            ' 6.65, which Int turns into 6, selecting "SquaresCircle".
            Dim index As Integer = Int(Rnd() * str.Count())

            ' Each named resource must be a Byte array, or the CType below throws.
            Dim b = My.Resources.ResourceManager.GetObject(str(index))
            Dim m As New System.IO.MemoryStream(CType(b, Byte()))

            Dim old As Image = im
            im = New Bitmap(m)
            p.Image = im
            p2.Image = im
            ' The previous showing's indicator, in neither box now, is released.
            If old IsNot Nothing Then old.Dispose()

            p.Size = im.Size
            p2.Size = im.Size

            ' One value is used for both X and Y, so the image sits as far from the left edge as
            ' from the top. For example, a client height of 100 and an image height of 40 give
            ' (30, 30).
            Dim h = (Me.ClientRectangle.Height - im.Height) / 2
            p.Location = New Point(h, h)
            p2.Location = New Point(h, h)

        End If
    End Sub
End Class
