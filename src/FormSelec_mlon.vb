''' <summary>
''' A dialog with four buttons that records the user's choice as a word in vcadena1: "añadir",
''' "substituir", "eliminar" or "cancelar". The dialog then hides and closes. On load it picks a
''' button skin from formatover, sets the form colour from colorfons and clears vcadena1. While the
''' pointer moves over a button, that button shows the boto_2 skin with dark red text. When the
''' pointer leaves, the button gets back the load-time skin and white text.
''' </summary>
Public Class FormSelec_mlon
    ''' <summary>
    ''' Resource name of the normal button skin, looked up by string at runtime. Only formatover
    ''' values 1 and 2 assign it.
    ''' </summary>
    Private AAboton As String
    Private Sub FormSelec_mlon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' With formatover 1 the skin is "boto-1", and with 2 it is "boto-OEM". Each name must
        ' match a resource name exactly.
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"

        añadir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        substituir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons
        ' Clearing vcadena1 here means that closing the window without pressing any button leaves
        ' it empty, which differs from the "cancelar" value.
        vcadena1 = ""

    End Sub
    Private Sub añadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles añadir.Click
        ' Each click handler stores one fixed word and then closes the form, so the last button
        ' pressed decides the value.
        vcadena1 = "añadir"
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub substituir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles substituir.Click
        vcadena1 = "substituir"
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub eliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eliminar.Click
        vcadena1 = "eliminar"
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        vcadena1 = "cancelar"
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub añadir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles añadir.MouseLeave
        añadir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        añadir.ForeColor = Drawing.Color.White
    End Sub

    Private Sub añadir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles añadir.MouseMove
        ' This runs on every pointer move while hovering. The hover skin is always boto_2,
        ' whatever formatover is.
        añadir.BackgroundImage = My.Resources.boto_2
        añadir.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        ' Restores the skin chosen at load, as every MouseLeave handler does.
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Drawing.Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub eliminar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eliminar.MouseLeave
        eliminar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminar.ForeColor = Drawing.Color.White
    End Sub

    Private Sub eliminar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eliminar.MouseMove
        eliminar.BackgroundImage = My.Resources.boto_2
        eliminar.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub substituir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles substituir.MouseLeave
        substituir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        substituir.ForeColor = Drawing.Color.White
    End Sub

    Private Sub substituir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles substituir.MouseMove
        substituir.BackgroundImage = My.Resources.boto_2
        substituir.ForeColor = Drawing.Color.DarkRed
    End Sub
End Class
