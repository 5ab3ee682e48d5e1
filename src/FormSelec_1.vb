''' <summary>
''' A text-entry dialog that exchanges data with its caller through shared globals. On load it takes
''' the window title from vcadena1, the label from vcadena2 and the starting text from vcadena4.
''' Accept puts the trimmed entry in vcadena3, and cancel puts an empty string there. The caller
''' must set the inputs before the form loads and read vcadena3 after it closes.
''' </summary>
Public Class FormSelec_1
    '++++ Variables de abast global utilitzades +++++++++++++++
    ' vcadena1, vcadena2, vcadena3, vcadena4
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Dim aaboton As String 'nom recurs imatge Cercar  

    Private Sub FormSelec_1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*Determinació del format es situa al print *
        If formatover = 1 Then aaboton = "boto-1" 'sense relleu
        If formatover = 2 Then aaboton = "boto-OEM" 'amb relleu
        '................................................
        '*Assignar imatges als botons aceptar i cancelar*
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        '................................................
        Me.BackColor = colorfons
        '*Textos multi-idioma*
        aceptar.Text = leeretiqueta("selec_1", "aceptar")
        cancelar.Text = leeretiqueta("selec_1", "cancelar")
        '*Recepcio de parametres del formulari cridador
        Me.Text = vcadena1
        rotulo.Text = vcadena2
        ' A blank vcadena4 gives an empty box, so no leftover text from an earlier use appears.
        If vcadena4 <> "" Then
            textentrada.Text = vcadena4 'show text si no es blanc
        Else : textentrada.Text = ""
        End If
        textentrada.Focus()
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' Trimming turns "  abc " into "abc", and an all-space entry becomes "", which the caller
        ' cannot tell apart from a cancel.
        vcadena3 = Trim(textentrada.Text)
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        vcadena3 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        ' This restores the normal look only while the button is enabled, whereas cancelar's
        ' handler always restores it.
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' MouseMove fires on every cursor move over the button, so the hover image is set again
        ' each time.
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
