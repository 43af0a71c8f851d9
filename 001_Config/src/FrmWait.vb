''' <summary>
''' A small window that shows Txt_Wait's text while a connection test runs.
''' </summary>
Public Class FrmWait

End Class
