''' <summary>
''' A dialog that shows the lines of a text file and lets the user pick a number from 0 to 4 and one
''' of four captioned options in each of five combos. On load it reads captions through
''' leeretiqueta, styles the buttons from the shared formatover value, fills the combos and lists
''' the file named by the shared vcadena1. Accepting writes the choices into the shared posi and
''' vcadena1–vcadena5 and sets finalizar to False. Cancelling or closing sets finalizar to True.
''' Both hide the form rather than dispose it, so the caller reads the shared values once it is
''' hidden.
''' </summary>
Public Class FormMultiple2

    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim AAboton As String

    ''' <summary>
    ''' Closing runs the cancel handler, so a dialog closed from the title bar reports finalizar =
    ''' True, just as the cancel button does.
    ''' </summary>
    Private Sub FormMultiple2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Datos As regisconfig
        Dim registro As String
        Dim instruccion As String
        Dim fch As Integer

        ' formatover chooses the resource name for the button background. MouseLeave restores this
        ' same name after the hover image.
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        Me.Text = leeretiqueta("Multiple_2", "me")
        Label8.Text = leeretiqueta("Multiple_2", "Label8")
        Label9.Text = leeretiqueta("Multiple_2", "Label9")
        Grupo.Text = leeretiqueta("Multiple_2", "Grupo")
        aceptar.Text = leeretiqueta("Multiple_2", "aceptar")
        cancelar.Text = leeretiqueta("Multiple_2", "cancelar")
        frase0 = leeretiqueta("Multiple_2", "frase0")
        frase1 = leeretiqueta("Multiple_2", "frase1")
        frase2 = leeretiqueta("Multiple_2", "frase2")
        frase3 = leeretiqueta("Multiple_2", "frase3")
        frase4 = leeretiqueta("Multiple_2", "frase4")

        ' The selected text becomes posi through Val in aceptar_Click. For example, choosing "3"
        ' gives posi = 3. The default is index 0.
        Combocabecera.Items.Clear()
        Combocabecera.Items.Add("0")
        Combocabecera.Items.Add("1")
        Combocabecera.Items.Add("2")
        Combocabecera.Items.Add("3")
        Combocabecera.Items.Add("4")
        Combocabecera.SelectedIndex = 0


        ' All five combos get the same four captions, frase1 to frase4, and none is preselected,
        ' so an untouched combo passes empty text on accept.
        Combo1.Items.Clear()
        Combo1.Items.Add(frase1)
        Combo1.Items.Add(frase2)
        Combo1.Items.Add(frase3)
        Combo1.Items.Add(frase4)
        Combo2.Items.Clear()
        Combo2.Items.Add(frase1)
        Combo2.Items.Add(frase2)
        Combo2.Items.Add(frase3)
        Combo2.Items.Add(frase4)
        Combo3.Items.Clear()
        Combo3.Items.Add(frase1)
        Combo3.Items.Add(frase2)
        Combo3.Items.Add(frase3)
        Combo3.Items.Add(frase4)
        Combo4.Items.Clear()
        Combo4.Items.Add(frase1)
        Combo4.Items.Add(frase2)
        Combo4.Items.Add(frase3)
        Combo4.Items.Add(frase4)
        Combo5.Items.Clear()
        Combo5.Items.Add(frase1)
        Combo5.Items.Add(frase2)
        Combo5.Items.Add(frase3)
        Combo5.Items.Add(frase4)


        ' vcadena1 must hold the file path before the form loads. Each line of the file becomes
        ' one ListBox item, read through a free file number that is closed after the loop.
        instruccion = Trim(vcadena1)
        fichero.Text = instruccion
        fch = FreeFile()
        FileOpen(fch, instruccion, OpenMode.Input)
        ListBox1.Items.Clear()
        Do Until EOF(fch)
            registro = LineInput(fch)
            ListBox1.Items.Add(registro)
        Loop
        FileClose(fch)


    End Sub
    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click

        posi = Val(Combocabecera.Text)
        ' vcadena1 is overwritten here, so the file path it held on load is lost once the user
        ' accepts.
        vcadena1 = Combo1.Text
        vcadena2 = Combo2.Text
        vcadena3 = Combo3.Text
        vcadena4 = Combo4.Text
        vcadena5 = Combo5.Text
        finalizar = False
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        finalizar = True
        Me.Hide()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Drawing.Color.White
    End Sub

    ''' <summary>
    ''' The hover image and dark red text are reapplied on every mouse move. MouseLeave switches
    ''' back to the AAboton image and white text.
    ''' </summary>
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Drawing.Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Drawing.Color.DarkRed
    End Sub

End Class
