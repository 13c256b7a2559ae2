''' <summary>
''' A splash screen that fills the progress bar by 2 each timer tick, then opens FRMserv and hides
''' itself.
''' </summary>
Public Class splash

    Dim Progresso As Integer

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Progresso = Progresso + 2
        ProgressBar1.Value = Progresso
        ' Forty ticks reach 80, which ends the splash before the bar is full.
        If Progresso >= 80 Then
            Timer1.Enabled = False
            FRMserv.Show()
            Me.Visible = False
        End If

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
