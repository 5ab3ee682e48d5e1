' Cleans up when the form closes by clearing the llamarepregrafpunt flag and closing the file
' numbered numfichmedio; pressing Escape calls rut_deshabilitar_acciones.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    Private Sub formgraficpunto_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        llamarepregrafpunt = False
        ' After FileClose, that file number no longer refers to an open file, so the file must be
        ' reopened before it is used again.
        FileClose(numfichmedio)
        Me.Hide()

    End Sub


    Private Sub formgraficpunto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Call rut_deshabilitar_acciones()
        End If
    End Sub

End Class
