''' <summary>
''' A picker dialog that takes its inputs from shared globals and hands its answer back through
''' another. On load it sets the title and label from vcadena1 and vcadena2, fills the combo box
''' from tipodatosal using the count in sumat1, and pre-sets the text from vcadena4. Accept writes
''' the trimmed combo text to vcadena3 and cancel writes an empty string, so callers read vcadena3
''' once the form has closed. Both buttons switch to a hover image on mouse move and go back to the
''' idle image on leave.
''' </summary>
Public Class FormSelec_3

    ''' <summary>
    ''' Resource name of the idle button image, chosen in Load from formatover and reused by both
    ''' MouseLeave handlers.
    ''' </summary>
    Private aaboton As String

    Private Sub FormSelec_3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        If formatover = 1 Then
            aaboton = "boto-1"
        End If
        If formatover = 2 Then
            aaboton = "boto-OEM"
        End If
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)

        Me.BackColor = colorfons

        aceptar.Text = leeretiqueta("selec_3", "aceptar")
        cancelar.Text = leeretiqueta("selec_3", "cancelar")

        Dim i As Integer
        Dim longi As Integer
        longi = sumat1

        Me.Text = vcadena1
        rotulo.Text = vcadena2
        If vcadena4 <> "" Then
            ComboBox1.Text = vcadena4
        Else
            ComboBox1.Text = ""
        End If

        ComboBox1.Items.Clear()
        ' Items are read 1-based: sumat1 = 3 adds tipodatosal(1) through tipodatosal(3), and
        ' element 0 is never read.
        For i = 1 To longi
            ComboBox1.Items.Add(tipodatosal(i))
        Next
        ' Selecting the first item replaces the preset text, so vcadena4 stays visible only when
        ' sumat1 is 0.
        If longi <> 0 Then

            ComboBox1.SelectedIndex = 0

        End If

    End Sub

    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click

        ' Takes the text rather than the selected item, so text typed into the box is also
        ' returned.
        vcadena3 = Trim(ComboBox1.Text)
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click

        ' An empty string marks a cancel, so a blank entry that was accepted reads the same to the
        ' caller.
        vcadena3 = ""
        Me.Hide()
        Me.Close()

    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        ' The idle look is put back only while the accept button is enabled, unlike the cancel
        ' button.
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            aceptar.ForeColor = Color.White
        End If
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
