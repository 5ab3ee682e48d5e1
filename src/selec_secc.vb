''' <summary>
''' Picks one section set by name from matnomsecc(1..contasecc) and returns it in vcadena1 ("" when
''' cancelled).
''' </summary>
Public Class selec_secc

    ''' <summary>
    ''' Holds the resource name of the normal button image, picked on load from formatover. The
    ''' MouseLeave handlers read it again to undo the hover look; it stays Nothing unless formatover
    ''' is 1 or 2.
    ''' </summary>
    Private aaboton As String

    Private Sub selec_secc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer

        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons

        Me.Text = leeretiqueta("selec_secc", "me")
        rotulo.Text = leeretiqueta("selec_secc", "rotulo")
        aceptar.Text = leeretiqueta("selec_secc", "aceptar")
        cancelar.Text = leeretiqueta("selec_secc", "cancelar")

        listsecc.Items.Clear()
        ' Section names are taken from matnomsecc starting at index 1. With contasecc at 0 nothing
        ' is added.
        For i = 1 To contasecc
            listsecc.Items.Add(matnomsecc(i))
        Next
        ' The first section is preselected when any exist, so Accept right away returns it.
        If contasecc <> 0 Then listsecc.SelectedIndex = 0
    End Sub

    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' Returns the selected entry's text, trimmed of surrounding spaces.
        vcadena1 = Trim(listsecc.Text)
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' The empty string is how the caller tells a cancel from a chosen section.
        vcadena1 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' While the pointer moves over the button it shows boto_2 with dark red text; MouseLeave
        ' brings back the aaboton image and white.
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
