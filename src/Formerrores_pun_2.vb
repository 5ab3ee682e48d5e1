''' <summary>
''' Shows the entries matcadena(1) to matcadena(posi) in List1 and reports the user's choice by
''' setting the shared vcadena1 to "continuar" or "cancelar" before hiding. Both buttons use a skin
''' image picked by formatover and swap to boto_2 while hovered. Callers must fill matcadena and
''' posi before the form loads, and read vcadena1 once it hides.
''' </summary>
Public Class Formerrores_pun_2

    Dim aaboton As String

    Private Sub Formerrores_pun_2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any formatover value other than 1 or 2 leaves aaboton as Nothing when it reaches
        ' GetObject.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"

        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)

        Me.BackColor = colorfons

        Me.Text = leeretiqueta("Err_puntos_2", "me")
        continuar.Text = leeretiqueta("Err_puntos_2", "continuar")
        cancelar.Text = leeretiqueta("Err_puntos_2", "cancelar")

        Dim i As Integer
        ' The list starts at index 1, so matcadena(0) is never shown, and posi of 0 adds nothing.
        For i = 1 To posi
            List1.Items.Add(matcadena(i))
        Next

    End Sub

    Private Sub continuar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles continuar.Click
        vcadena1 = "continuar"
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cancelar.Click
        vcadena1 = "cancelar"
        Me.Hide()
    End Sub

    Private Sub continuar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles continuar.MouseLeave
        ' Restores the skin picked at load, undoing the hover image set by MouseMove.
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        continuar.ForeColor = Color.White
    End Sub
    Private Sub continuar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles continuar.MouseMove
        continuar.BackgroundImage = My.Resources.Resources.boto_2
        continuar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    Private Sub Formerrores_pun_2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Moving over the form background moves focus off the buttons onto Panel1.
        Panel1.Focus()
    End Sub
End Class
