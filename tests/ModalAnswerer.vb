''' <summary>
''' Answers the modal windows a job opens, as the user would, while it is in use: a timer of the modal loop hands
''' each modal window that shows up to the answer, once.
''' </summary>
Friend Class ModalAnswerer
    Implements IDisposable

    Private ReadOnly Ticker As New Timer With {.Interval = 200}
    Private ReadOnly Answered As New HashSet(Of Form)

    Public Sub New(answer As Action(Of Form))
        AddHandler Ticker.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).ToList()
                    If f.Modal AndAlso f.Visible AndAlso Answered.Add(f) Then answer(f)
                Next
            End Sub
        Ticker.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
