' Closing the form runs the salir button's Click handling, so both exits go through the same code.
Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    Private Sub FormDatosCDCI_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' PerformClick raises Click only when the button can be selected, so a disabled or hidden
        ' salir skips it.
        salir.PerformClick()
    End Sub

    Private Sub FormDatosCDCI_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

End Class
