' On close, clears shared call flags, closes the file numbered numfichmedio and re-enables
' graficalza2 and graficalza3 on two other forms; Escape runs rut_deshabilitar_acciones.
Imports OpenNETCF.IO

Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    Private Sub formgraficalza_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Modul_variables.llamarepregrafalza = False
        Modul_variables.llamaconvereje = False
        FileClose(numfichmedio)

        ' Turns these controls on convereje and repregraf back on when this form closes.
        convereje.graficalza2.Enabled = True
        convereje.graficalza3.Enabled = True
        repregraf.graficalza2.Enabled = True
        repregraf.graficalza3.Enabled = True

        Me.Hide()

    End Sub
    Private Sub Formgraficalza_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys other than Escape are ignored.
        If e.KeyCode = Keys.Escape Then rut_deshabilitar_acciones()
    End Sub

End Class
