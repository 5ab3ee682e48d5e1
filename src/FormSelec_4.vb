''' <summary>
''' Shows a selection dialog whose caption, heading, label and initial text come from the shared
''' vcadena1 to vcadena4, with the combo box filled from tipodatosal. Accepting leaves the trimmed
''' combo text in the shared vcadena5, while cancelling, or accepting text that contains frase1,
''' leaves it empty. The two buttons share one background image chosen by formatover and swap to a
''' hover image while the pointer moves over them.
''' </summary>
Public Class FormSelec_4

    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim aaboton As String

    Private Sub FormSelec_4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Aquí se colorean los botones estándar
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"

        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)


        Me.BackColor = colorfons
        aceptar.Text = leeretiqueta("selec_4", "aceptar")
        cancelar.Text = leeretiqueta("selec_4", "cancelar")

        ' recogida de frases mensajes
        '------------------------------------------
        frase0 = leeretiqueta("selec_4", "frase0")
        frase1 = leeretiqueta("selec_4", "frase1")
        frase2 = leeretiqueta("selec_4", "frase2")
        '------------------------------------------
        Dim i, i_final As Integer

        i_final = sumat1
        Me.Text = vcadena1

        rotulo.Text = vcadena2
        Label1.Text = vcadena3
        ' When sumat1 is above zero, the later SelectedIndex = 0 replaces this text with the first
        ' list item, so vcadena4 stays visible only when the list is empty.
        If vcadena4 <> "" Then
            combobox1.Text = vcadena4
        Else
            combobox1.Text = ""
        End If
        combobox1.Items.Clear()
        ' tipodatosal is read from index 1, so sumat1 = 3 adds entries 1, 2 and 3, and zero adds
        ' none.
        For i = 1 To i_final
            combobox1.Items.Add(tipodatosal(i))
        Next

        If i_final <> 0 Then
            combobox1.SelectedIndex = 0
        End If

    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click

        vcadena5 = Trim(combobox1.Text)
        ' This is a case-insensitive substring test, so the message with frase2 is shown and the
        ' result is discarded whenever frase1 occurs anywhere in the text.
        If InStr(1, vcadena5, frase1, CompareMethod.Text) <> 0 Then
            mensaje(frase2, "A", frase0, respuesta)
            vcadena5 = ""
        End If
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        'si cancela no hay cadena
        vcadena5 = ""
        Me.Hide()
        Me.Close()
    End Sub


    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        ' The normal image is restored only while the button is enabled, whereas the cancelar
        ' handler restores it unconditionally.
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles cancelar.MouseLeave

        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cancelar.MouseMove

        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
