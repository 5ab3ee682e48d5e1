''' <summary>
''' Collects an activation key typed into three eight-character boxes and, after the user confirms,
''' saves it to Data.clv under direccionbase and closes Form1iconos. The Load handler picks the
''' button image from formatover and fills the captions and prompt texts through leeretiqueta. The
''' first two boxes cut input to eight characters and pass focus on. The third box enables Activar
''' once all three hold eight characters. Closing the window runs the cancel handler, which hides
''' the form.
''' </summary>
Public Class FormActivaPRO
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    ''' <summary>
    ''' Resource name of the normal button image, set in Load from formatover and reused by the
    ''' Activar and cancelar handlers to restore that image after the hover look.
    ''' </summary>
    Dim AAboton As String
    Private Sub FormActivaPRO_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing is routed through the cancel button so it ends the same way as a cancel click,
        ' by hiding the form.
        cancelar.PerformClick()
    End Sub
    Private Sub FormActivaPRO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"


        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons
        Activar.BackgroundImage = My.Resources.boto_3
        Activar.ForeColor = Color.White
        If formatover = 1 Then Me.Text = leeretiqueta("Ac_pr", "me") + "  Data Convert Plus" Else Me.Text = leeretiqueta("Ac_pr", "me") + "  Office Software Plus"
        Label1.Text = leeretiqueta("Ac_pr", "Label1")
        Label2.Text = leeretiqueta("Ac_pr", "Label2")
        Activar.Text = leeretiqueta("Ac_pr", "Activar")
        cancelar.Text = leeretiqueta("Ac_pr", "cancelar")
        ' The three prompt texts are kept in fields because Activar_Click uses them as the title
        ' and messages of its confirmation and completion prompts.
        frase0 = leeretiqueta("Ac_pr", "frase0")
        frase1 = leeretiqueta("Ac_pr", "frase1")
        frase2 = leeretiqueta("Ac_pr", "frase2")
    End Sub

    Private Sub Activar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Activar.Click
        Dim fichero As Integer, miclave As String
        Panel1.Focus()
        ' The parts are joined as second, third, first, so boxes 1, 2 and 3 holding AAAAAAAA,
        ' BBBBBBBB and CCCCCCCC give BBBBBBBB-CCCCCCCC-AAAAAAAA.
        miclave = Trim(textclave2.Text) & "-" & Trim(Textclave3.Text) & "-" & Trim(textclave1.Text)
        mensaje(frase1, "SN", frase0, respuesta)
        ' The key is written only when respuesta comes back as 6 from the confirmation prompt. Any
        ' other answer leaves the file untouched and the form open.
        If respuesta = 6 Then
            fichero = FreeFile()
            ' Output mode replaces any earlier contents, so the file only ever holds the most
            ' recent key.
            FileOpen(fichero, direccionbase & "\Data.clv", OpenMode.Output)
            PrintLine(fichero, Trim(miclave))
            FileClose(fichero)
            mensaje(frase2, "A", frase0, respuesta)
            Form1iconos.Close()
        End If
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        Me.Hide()
    End Sub

    Private Sub textclave1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textclave1.TextChanged
        If Trim(textclave1.Text) <> "" Then
            ' Text longer than eight characters, for example from a paste, is cut to eight, and
            ' focus then moves to the next box in key order.
            If Len(textclave1.Text) >= 8 Then
                textclave1.Text = Mid(textclave1.Text, 1, 8)
                textclave2.Focus()
            End If
        End If
    End Sub
    Private Sub textclave2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textclave2.TextChanged
        If Trim(textclave2.Text) <> "" Then
            If Len(textclave2.Text) >= 8 Then
                textclave2.Text = Mid(textclave2.Text, 1, 8)
                Textclave3.Focus()
            End If
        End If


    End Sub
    Private Sub Textclave3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textclave3.TextChanged
        If Trim(Textclave3.Text) <> "" Then
            Textclave3.Text = Mid(Textclave3.Text, 1, 8)
            ' The length check runs only when the third box changes, so Activar is enabled only
            ' after an edit there.
            If Len(textclave1.Text) = 8 And Len(textclave2.Text) = 8 And Len(Textclave3.Text) = 8 Then
                Activar.Enabled = True
                Activar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                Activar.ForeColor = Color.White
            End If
        End If
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub
    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub
    Private Sub Activar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Activar.MouseLeave
        ' The normal image is restored only while Activar is enabled, so a disabled button keeps
        ' whatever look it has.
        If Activar.Enabled = True Then
            Activar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            Activar.ForeColor = Color.White
        End If
    End Sub
    Private Sub Activar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Activar.MouseMove
        Activar.BackgroundImage = My.Resources.boto_2
        Activar.ForeColor = Color.DarkRed
    End Sub

  
    Private Sub FormActivaPRO_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub
End Class
