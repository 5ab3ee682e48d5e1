' Handles closing and the Escape key for formgraficplan: closing clears two flags, closes the file
' numbered numfichmedio and re-enables graficplan2 and graficplan3 on both convereje and
' repregraf, while Escape calls rut_deshabilitar_acciones.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    Private Sub formgraficplan_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        llamarepregrafplan = False
        llamaconvereje = False
        FileClose(numfichmedio)
        ' Both forms are re-enabled whichever flag was set.
        convereje.graficplan2.Enabled = True
        convereje.graficplan3.Enabled = True
        repregraf.graficplan2.Enabled = True
        repregraf.graficplan3.Enabled = True
        Me.Hide()
    End Sub

    Private Sub formgraficplan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            rut_deshabilitar_acciones()
        End If
    End Sub
End Class
