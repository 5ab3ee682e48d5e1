''' <summary>
''' A window with a single salir button that closes it. Load applies the shared button image,
''' background colour and captions, and pointer movement over the form gives focus to Panel1.
''' </summary>
Public Class visualizar_fichero
#Region "advanced"
    Private Sub salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Hide()
        Me.Close()
    End Sub
#End Region

#Region "programacion"
    Private Sub visualizar_fichero_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window by any route also runs the salir handler.
        salir.PerformClick()
    End Sub
    Dim AAboton As String                                       'Variable que almacenará el formato de los botones
    Private Sub visualizar_fichero_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' AAboton is set only for formatover 1 or 2, and salir_MouseLeave reads it again to
        ' restore the normal image.
        If formatover = 1 Then AAboton = "boto-1"              'Cargamos el formato de los botones
        If formatover = 2 Then AAboton = "boto-OEM"
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons
        Me.Text = leeretiqueta("visualizar_fichero", "Me")
        salir.Text = leeretiqueta("visualizar_fichero", "salir")
    End Sub
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub
    Private Sub salir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        ' The hover image boto_2 is the same whatever formatover is.
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub


    Private Sub visualizar_fichero_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' This fires only while the pointer is over the form itself, not over its child controls.
        Panel1.Focus()
    End Sub
#End Region
End Class
