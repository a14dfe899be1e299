''' <summary>
''' Drives the splash screen that the application shows while it loads (My.Application.SplashScreen): every
''' instance acts on that one window, and does nothing where there is none (/nosplash) or once it is closed.
''' "%hide%" hides it before a message box, "%show%" shows it again, "%close%" closes it. The bar follows the
''' launcher's rules (frmLauncher.UpdateProgress): "%init_progress_bar%" sets its maximum to value,
''' "%fill_to_maximum%" fills it, and any other text becomes the status line and advances the bar one step.
''' </summary>
Public Class clsProgressController

    Public Enum TargetTypes
        Splash
    End Enum

    Private ReadOnly Target As TargetTypes

    Public Sub New(ByVal Target As TargetTypes)
        Me.Target = Target
    End Sub

    Public Sub Update(ByVal msg As String, ByVal value As Integer)
        Dim Splash As frmSplashScreen = TryCast(My.Application.SplashScreen, frmSplashScreen)
        If Splash Is Nothing OrElse Splash.IsDisposed Then Return
        If Splash.InvokeRequired Then
            Splash.Invoke(New Action(Of String, Integer)(AddressOf Update), msg, value)
            Return
        End If

        Select Case msg
            Case "%hide%"
                Splash.Hide()
            Case "%show%"
                Splash.Show()
            Case "%close%"
                Splash.Close()
                Return
            Case "%init_progress_bar%"
                Splash.ProgressBar.Maximum = value
                Splash.ProgressBar.Step = 1
            Case Else
                If msg = "%fill_to_maximum%" Then
                    Splash.ProgressBar.Value = Splash.ProgressBar.Maximum
                    msg = ""
                End If
                If msg <> "" Then Splash.LoadingStatus.Text = msg
                If Splash.ProgressBar.Maximum <> 0 Then Splash.ProgressBar.PerformStep()
        End Select
        ' The splash shares the main thread with the loading work: let it repaint now.
        Application.DoEvents()
    End Sub

End Class
