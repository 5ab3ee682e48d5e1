' Decides whether the form may close, calling rut_salir first unless salirclosed is already True.
Imports System.Data.DataTable


Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

    Private Sub formentraalzaman_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If salirclosed = False Then
            rut_salir()
        End If
        ' The form stays open unless cerrarformulario is True when checked here, after rut_salir
        ' has had its chance to run.
        If cerrarformulario = False Then
            e.Cancel = True
        Else
            e.Cancel = False

        End If

    End Sub



End Class
