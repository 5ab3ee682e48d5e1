Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every close, whichever window opened this form, so the shared state below is reset
    ''' each time.
    ''' </summary>
    Private Sub Formgrafictunel_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Both calling flags are cleared, not only the one set by the window that opened this
        ' form.
        llamarepregrafsec = False
        llamaconvereje = False
        ' Closes the data file under numfichmedio so that file number is free to be opened again.
        ' Nothing in this form should read from it after this line.
        FileClose(numfichmedio)
        ' The section-graph buttons are re-enabled on both calling windows, including graficsec3
        ' on both, so the section graph can be requested again from either one.
        convereje.graficsec2.Enabled = True
        convereje.graficsec3.Enabled = True
        repregraf.graficsec2.Enabled = True
        repregraf.graficsec3.Enabled = True
        Me.Hide()
    End Sub

End Class
