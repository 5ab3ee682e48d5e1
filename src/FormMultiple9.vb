''' <summary>
''' Shows the first lines of the grid file named in vcadena1 and asks how many header lines to
''' discard; the count goes back in vcadena3, and finalizar is True when cancelled.
''' </summary>
Public Class FormMultiple9
    Dim AAboton As String

    Private Sub FormMultiple9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mitext As String
        Dim buc, nlin As Integer

        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        Me.Text = leeretiqueta("Multiple_9", "me")
        Label7.Text = leeretiqueta("Multiple_9", "Label7")
        Label1.Text = leeretiqueta("Multiple_9", "Label1")
        aceptar.Text = leeretiqueta("Multiple_9", "aceptar")
        cancelar.Text = leeretiqueta("Multiple_9", "cancelar")

        mitext = Trim(vcadena1)
        fichero.Text = mitext
        textlineas.Text = "0"

        ' Only the top of the file is listed: the header lines are there, and a grid file can
        ' hold millions of values.
        ListBox1.Items.Clear()
        buc = FreeFile()
        FileOpen(buc, mitext, OpenMode.Input)
        nlin = 0
        Do While Not EOF(buc) And nlin < 50
            nlin = nlin + 1
            ListBox1.Items.Add(LineInput(buc))
        Loop
        FileClose(buc)
    End Sub

    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        vcadena3 = Trim(textlineas.Text)
        finalizar = False
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        finalizar = True
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
