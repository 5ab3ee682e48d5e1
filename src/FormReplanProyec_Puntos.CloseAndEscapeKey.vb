' Closing the form clears llamarepregrafpunt, closes file numfichmedio and hides the form;
' pressing Escape calls rut_deshabilitar_acciones.
Imports System.Drawing.Drawing2D
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    Private Sub FormReplanProyec_Puntos_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        llamarepregrafpunt = False
        FileClose(numfichmedio)
        Me.Hide()
    End Sub

    Private Sub FormReplanProyec_Puntos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The form itself receives key presses only while it has focus or KeyPreview is enabled.
        If e.KeyCode = Keys.Escape Then
            rut_deshabilitar_acciones()
        End If
    End Sub
End Class
