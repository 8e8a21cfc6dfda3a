''' <summary>
''' Cancel sets pbarCancel and hides the form; the other button toggles pbarPause between True and
''' False, showing Resume while paused and Pause otherwise.
''' </summary>
Class Pbar


    Private Sub BntCancel_Click(sender As System.Object, e As System.EventArgs) Handles BntCancel.Click

        pbarCancel = True
        Me.Hide()

    End Sub

    Private Sub BntPauRes_Click(sender As Object, e As EventArgs) Handles BntPauRes.Click

        If pbarPause = False Then
            BntPauRes.Text = "Resume"
            pbarPause = True
        Else
            BntPauRes.Text = "Pause"
            pbarPause = False
        End If


    End Sub
End Class
