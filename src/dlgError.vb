Partial Public Class dlgError

End Class
