''' <summary>
''' Dialog that reports a problem with sections and asks the user how to go on. On load it sets its
''' captions, message and up to three options from text read through leeretiqueta, picking the set
''' by the shared value vcadena2 ("duplicadas", "negativas" or "solounlado"). It also lists entries
''' 1 to sumat1 of listadistnega. On close it writes the result back to shared state: ssrespuesta
''' becomes "continuar" or "salir", and on continue vcadena2 is replaced by the chosen option
''' number, so the caller must read both after the form closes.
''' </summary>
Public Class Formerrores_sec

    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    Dim frase14 As String

    ''' <summary>
    ''' Resource name of the normal button image, chosen from formatover on load; the MouseLeave
    ''' handlers reuse it to restore the image after hovering. If formatover is neither 1 nor 2, it
    ''' stays unset.
    ''' </summary>
    Dim aaboton As String

    Private Sub Formerrores_sec_Load(sender As Object, e As EventArgs) Handles Me.Load
        ''''''''''''''''''''''''''''''''''
        '     CARGA IDIOMAS
        '''''''''''''''''''''''''''''''''''
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)


        Me.BackColor = colorfons
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = ""
        frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""

        Me.Text = leeretiqueta("Err_secciones", "me")
        Label1.Text = leeretiqueta("Err_secciones", "Label1")
        GroupBox2.Text = leeretiqueta("Err_secciones", "GroupBox2")

        continuar.Text = leeretiqueta("Err_secciones", "continuar")
        salir.Text = leeretiqueta("Err_secciones", "salir")

        frase1 = leeretiqueta("Err_secciones", "frase1")
        frase2 = leeretiqueta("Err_secciones", "frase2")
        frase3 = leeretiqueta("Err_secciones", "frase3")
        frase4 = leeretiqueta("Err_secciones", "frase4")
        frase5 = leeretiqueta("Err_secciones", "frase5")
        frase6 = leeretiqueta("Err_secciones", "frase6")
        frase7 = leeretiqueta("Err_secciones", "frase7")
        frase8 = leeretiqueta("Err_secciones", "frase8")
        frase9 = leeretiqueta("Err_secciones", "frase9")
        frase10 = leeretiqueta("Err_secciones", "frase10")
        frase11 = leeretiqueta("Err_secciones", "frase11")
        frase12 = leeretiqueta("Err_secciones", "frase12")
        frase13 = leeretiqueta("Err_secciones", "frase13")
        frase14 = leeretiqueta("Err_secciones", "frase14")

        Lista.Items.Clear()

        ' Indexes start at 1, so element 0 of listadistnega is never shown. With sumat1 = 3,
        ' elements 1, 2 and 3 are added; with zero or less, the list stays empty.
        For i As Integer = 1 To sumat1
            Dim vlist As Double = listadistnega(i)
            Lista.Items.Add(vlist)
        Next

        ' Preselects the first option so that at least one option is checked when the form opens.
        opcion1.Checked = True

        ' Each matching branch replaces the caption read above with a case-specific one. If
        ' vcadena2 matches none of the three values, the generic captions stay and the option
        ' texts are not set.
        If vcadena2 = "duplicadas" Then
            Text = frase1
            mensaje.Text = frase2
            opcion1.Enabled = True
            opcion1.Text = frase3
            opcion2.Enabled = True
            opcion2.Text = frase4
            opcion3.Enabled = True
            opcion3.Text = frase5
        End If
        If vcadena2 = "negativas" Then
            Text = frase6
            mensaje.Text = frase7
            opcion1.Enabled = True
            opcion1.Text = frase8
            opcion2.Enabled = True
            opcion2.Text = frase9
            opcion3.Enabled = True
            opcion3.Text = frase10
        End If
        ' This case offers only two choices, so the third option is disabled and blanked.
        If vcadena2 = "solounlado" Then
            Text = frase11
            mensaje.Text = frase12
            opcion1.Enabled = True
            opcion1.Text = frase13
            opcion2.Enabled = True
            opcion2.Text = frase14
            opcion3.Enabled = False
            opcion3.Text = ""
        End If
    End Sub

    Private Sub continuar_Click(sender As Object, e As EventArgs) Handles continuar.Click
        ssrespuesta = "continuar"
        ' vcadena2 now carries the answer instead of the error kind. The checks run in order, so
        ' if several options were checked, the highest-numbered one would win.
        If opcion1.Checked Then vcadena2 = "1"
        If opcion2.Checked Then vcadena2 = "2"
        If opcion3.Checked Then vcadena2 = "3"
        Me.Close()
    End Sub

    Private Sub salir_Click(sender As Object, e As EventArgs) Handles salir.Click
        ' Leaves vcadena2 unchanged, so it still holds the error kind.
        ssrespuesta = "salir"
        Me.Close()
    End Sub

    Private Sub continuar_MouseLeave(sender As Object, e As EventArgs) Handles continuar.MouseLeave
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        continuar.ForeColor = Color.White
    End Sub

    Private Sub continuar_MouseMove(sender As Object, e As MouseEventArgs) Handles continuar.MouseMove
        ' The hover look is the boto_2 image with dark red text. The matching MouseLeave handler
        ' restores the normal image and white text.
        continuar.BackgroundImage = My.Resources.boto_2
        continuar.ForeColor = Color.DarkRed
    End Sub
    Private Sub salir_MouseLeave(sender As Object, e As EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(sender As Object, e As MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub Formerrores_sec_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        ' Moving the mouse over the form background gives focus to Panel1, which takes it off the
        ' buttons.
        Panel1.Focus()
    End Sub
End Class
