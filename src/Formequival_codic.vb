''' <summary>
''' Dialog that lets the user pick one of up to three options and returns the choice in the shared
''' string vcadena4. On load it applies the button image and background colour, reads captions
''' through leeretiqueta, and enables options according to vcadena1 to vcadena3. Apply maps the
''' checked option to a keyword, and Cancel stores "salir". Hovering a button swaps its image and
''' text colour.
''' </summary>
Public Class Formequival_codic
    ''' <summary>
    ''' Resource name of the normal button image, chosen in Load and reused by both MouseLeave
    ''' handlers.
    ''' </summary>
    Dim aaboton As String
    Private Sub Formequival_codic_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' formatover values 1 and 2 select different resource images for both buttons.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        Me.Text = leeretiqueta("equival_codic", "me")
        opcion1.Text = leeretiqueta("equival_codic", "opcion1")
        opcion2.Text = leeretiqueta("equival_codic", "opcion2")
        opcion3.Text = leeretiqueta("equival_codic", "opcion3")
        aplicar.Text = leeretiqueta("equival_codic", "aplicar")
        cancelar.Text = leeretiqueta("equival_codic", "cancelar")
        ' Options are handled in the order 3, 2, 1, and each one marked "si" is enabled and
        ' checked. When vcadena1 is not "si", opcion1 is left as it was.
        If vcadena3 = "si" Then
            opcion3.Enabled = True
            opcion3.Checked = True
        Else
            opcion3.Enabled = False
            opcion3.Checked = False
        End If
        If vcadena2 = "si" Then
            opcion2.Enabled = True
            opcion2.Checked = True
        Else
            opcion2.Enabled = False
            opcion2.Checked = False
        End If
        If vcadena1 = "si" Then
            opcion1.Enabled = True
            opcion1.Checked = True
        End If
    End Sub
    Private Sub aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aplicar.Click
        ' Options are tested in the order 1, 2, 3, so if several are checked the last one wins. If
        ' none is checked, vcadena4 keeps its previous value.
        If opcion1.Checked = True Then
            vcadena4 = "igual"
        End If
        If opcion2.Checked = True Then
            vcadena4 = "definicion"
        End If
        If opcion3.Checked = True Then
            vcadena4 = "equivalencia"
        End If
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        vcadena4 = "salir"
        Me.Close()
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' boto_2 and dark red text mark the hover state until MouseLeave restores them.
    ''' </summary>
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    Private Sub aplicar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aplicar.MouseLeave
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aplicar.ForeColor = Color.White
    End Sub

    Private Sub aplicar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aplicar.MouseMove
        aplicar.BackgroundImage = My.Resources.boto_2
        aplicar.ForeColor = Color.DarkRed
    End Sub

    Private Sub Formequival_codic_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        Stop
    End Sub
End Class
