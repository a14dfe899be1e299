''' <summary>
''' Declares the dialog class; its body here adds no members or handlers.
''' </summary>
Public Class dlgDownloading

End Class
