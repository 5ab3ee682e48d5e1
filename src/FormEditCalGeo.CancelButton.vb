' Handles the cancel button by closing the form, with no saving done here.
Imports System.IO.Ports
Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' Close still raises the form's closing events, so their handlers run.
        Me.Close()

    End Sub


End Class
