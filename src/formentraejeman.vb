' Handles the form's closing event by calling rut_salir unless salirclosed is True, then
' cancelling the close unless cerrarformulario is True.
Imports System.IO.File
Imports Data_Convert.mmguardar
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    Private Sub formentraejeman_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If salirclosed = False Then
            rut_salir()
        End If
        ' Checked after rut_salir runs, so any change it makes to cerrarformulario decides this
        ' close.
        If cerrarformulario = False Then
            e.Cancel = True
        Else
            e.Cancel = False
        End If
    End Sub
End Class
