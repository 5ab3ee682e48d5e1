Imports System.Math

Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    Protected WithEvents UpDown1 As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Exit button handler. Besides closing this window, it resets the converter icon on the main
    ''' menu so the tool can be launched again from there.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        ' The window is hidden before Close runs, so it disappears from view at once.
        Me.Hide()
        Me.Close()
        ' The icon is re-enabled and given its image back only after this window has been closed.
        Form1iconos.converpuntosico.Enabled = True
        Form1iconos.converpuntosico.BackgroundImage = My.Resources.puntos_1
    End Sub

    ''' <summary>
    ''' Closing from the title bar or any other path restores the main-menu icon here, so it is
    ''' restored whichever way the window is closed.
    ''' </summary>
    Private Sub formconverpuntos_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Form1iconos.converpuntosico.Enabled = True
        Form1iconos.converpuntosico.BackgroundImage = My.Resources.puntos_1
    End Sub

End Class
