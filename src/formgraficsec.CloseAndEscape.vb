' Shuts the form down by clearing shared flags, closing the file numbered numfichmedio and
' re-enabling the graficsec2 and graficsec3 controls on the two forms held in Modul_variables.
' rutina_salir hides the form and posts Close, and FormClosed then repeats the same cleanup. The
' Escape key hands off to rut_deshabilitar_acciones.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

#Region " cerrar formulario"

#Region " salir de la aplicacion"

    Private Sub rutina_salir()
        llamarepregrafsec = False
        llamaconvereje = False
        FileClose(numfichmedio)
        ' Re-enables these controls on both shared forms so they can be used again after this form
        ' goes away.
        Modul_variables.convereje.graficsec2.Enabled = True
        Modul_variables.convereje.graficsec3.Enabled = True
        Modul_variables.repregraf.graficsec2.Enabled = True
        Modul_variables.repregraf.graficsec3.Enabled = True
        Me.Hide()
        ' Posted: a close asked for during Load then takes effect once Load has ended, as on
        ' Windows (Mono would dispose the form inside Show).
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

#End Region

    ''' <summary>
    ''' Also runs after the Close posted by rutina_salir, so that path performs every reset twice.
    ''' </summary>
    Private Sub formgraficsec_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        llamarepregrafsec = False
        llamaconvereje = False
        FileClose(numfichmedio)
        Modul_variables.convereje.graficsec2.Enabled = True
        Modul_variables.convereje.graficsec3.Enabled = True
        Modul_variables.repregraf.graficsec2.Enabled = True
        Modul_variables.repregraf.graficsec3.Enabled = True
        Me.Hide()
    End Sub

#End Region

    Private Sub formgraficsec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'echamos de la medición
        If e.KeyCode = Keys.Escape Then
            ' Escape is the only key handled; any other key is ignored here.
            rut_deshabilitar_acciones()
        End If

    End Sub

End Class
