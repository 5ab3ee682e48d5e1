''' <summary>
''' Dialog that asks for a folder. Reads vcadena1 (caption), vcadena2 (prompt) and vcadena11 (initial
''' folder); returns the folder in vcadena11 (no trailing "\") and vcadena00 = "aceptar", or
''' vcadena00 = "cancelar".
''' </summary>
Public Class FormSelec_Path
    '++++ Variables de abast global utilitzades +++++++++++++++
    ' vcadena1, vcadena2, vcadena00, vcadena11
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Dim aaboton As String
    ''' <summary>
    ''' Turns the shared input values into a filled-in folder dialog, and then writes the user's
    ''' choice back to the shared values. Load fills the caption, prompt and path box from those
    ''' values. The browse button lets the folder dialog replace the path box, and accept or cancel
    ''' writes the result back before closing. Callers set the inputs before showing the form and
    ''' read the outcome after it closes. The buttons show a highlight image while the mouse is over
    ''' them.
    ''' </summary>
    Dim aacarpeta As String

    Private Sub FormSelec_Path_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' formatover picks the image set, and the names are kept so that MouseLeave can restore
        ' the same image later.
        If formatover = 1 Then aaboton = "boto-1" : aacarpeta = "carpeta-1"
        If formatover = 2 Then aaboton = "boto-OEM" : aacarpeta = "carpeta_OK-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        eligecarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(aacarpeta)
        Me.BackColor = colorfons
        aceptar.Text = leeretiqueta("selec_1", "aceptar")
        cancelar.Text = leeretiqueta("selec_1", "cancelar")
        Me.Text = vcadena1
        rotulo.Text = vcadena2
        textcarpeta.Text = vcadena11
    End Sub

    Private Sub eligecarpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligecarpeta.Click
        ' The typed path, trimmed, becomes the dialog's starting folder. If the dialog is
        ' cancelled, the box keeps its text.
        dialogocarpeta.SelectedPath = Trim(textcarpeta.Text)
        If dialogocarpeta.ShowDialog() = DialogResult.OK Then textcarpeta.Text = dialogocarpeta.SelectedPath
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        vcadena11 = Trim(textcarpeta.Text)
        ' Only one trailing backslash is removed. Example: "C:\Datos\" gives "C:\Datos", and "C:\"
        ' gives "C:".
        If Microsoft.VisualBasic.Right(vcadena11, 1) = "\" Then vcadena11 = Mid(vcadena11, 1, Len(vcadena11) - 1)
        vcadena00 = "aceptar"
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' The path variable is left unchanged on cancel, so callers must check vcadena00 before
        ' using it.
        vcadena00 = "cancelar"
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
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
