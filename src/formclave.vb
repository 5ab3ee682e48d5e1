''' <summary>
''' A dialog that collects three 8-character text fields, reports the outcome through shared
''' variables and hides itself rather than closing. Filling each of the first two fields to 8
''' characters moves focus to the next one. The accept button is enabled only from the third field's
''' handler, once all three are exactly 8 long. Accept writes vcadena3 = "aceptar" and the joined
''' fields into vcadena2; cancel, and closing the window, write "cancelar" and an empty string.
''' Captions come from leeretiqueta, and the buttons swap background images on hover.
''' </summary>
Public Class formclave
    Dim AAboton As String
    Private Sub formclave_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing goes through the cancel handler, so a caller reading vcadena3 and vcadena2 sees
        ' the same result as a Cancel click.
        cancelar.PerformClick()
    End Sub
    Private Sub formclave_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' AAboton is set only when formatover is 1 or 2, and it is reused as the normal image for
        ' all four buttons.
        If (formatover = 1) Then AAboton = "boto-1"
        If (formatover = 2) Then AAboton = "boto-OEM"

        'NO TOCAR
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        masinfo.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons

        ' vcadena1 is shown for editing here; registrar_Click writes the trimmed text back into
        ' vcadena1 before opening the registration form.
        identifitext2.Text = vcadena1

        textclave1.Text = ""
        textclave2.Text = ""
        Textclave3.Text = ""

        ' Accept starts disabled and greyed, and only Textclave3_TextChanged enables it.
        aceptar.Enabled = False
        aceptar.BackgroundImage = My.Resources.boto_3

        registrar.Enabled = False
        registrar.BackgroundImage = My.Resources.boto_3

        ComboIdioma.Items.Clear()
        ComboIdioma.Items.Add("Español")
        ComboIdioma.Items.Add("Ingles")
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills every caption, so this
        ' line also localizes the form on load.
        ComboIdioma.SelectedIndex = 0

    End Sub
    Private Sub aceptar_Click(sender As System.Object, e As System.EventArgs) Handles aceptar.Click
        vcadena3 = "aceptar"
        ' The fields are joined in the order 2, 3, 1. For example, "AAAAAAAA", "BBBBBBBB" and
        ' "CCCCCCCC" in fields 1, 2 and 3 give "BBBBBBBB-CCCCCCCC-AAAAAAAA".
        vcadena2 = Trim(textclave2.Text) & "-" & Trim(Textclave3.Text) & "-" & Trim(textclave1.Text)
        Hide()
    End Sub
    Private Sub cancelar_Click(sender As System.Object, e As System.EventArgs) Handles cancelar.Click
        vcadena3 = "cancelar"
        ' The caller distinguishes the outcomes by vcadena3; vcadena2 is emptied so no partial
        ' input leaks out.
        vcadena2 = ""
        Hide()
    End Sub
    Private Sub masinfo_Click(sender As System.Object, e As System.EventArgs) Handles masinfo.Click
        ' A new, non-modal instance is created on each click, so repeated clicks open several
        ' windows.
        Dim formacerca_ As New formacerca_de
        formacerca_.Show()
        Return
    End Sub
    Private Sub registrar_Click(sender As System.Object, e As System.EventArgs) Handles registrar.Click
        vcadena1 = Trim(identifitext2.Text)
        ' This shows the default formregistro instance without hiding this dialog.
        formregistro.Show()
        Return
    End Sub
    Private Sub textclave1_TextChanged(sender As System.Object, e As System.EventArgs) Handles textclave1.TextChanged
        ' Whitespace-only text is ignored, but Len counts the raw text, spaces included, so longer
        ' input is cut to 8 characters before focus moves on.
        If Trim(textclave1.Text) <> "" Then
            If Len(textclave1.Text) >= 8 Then
                textclave1.Text = Mid(textclave1.Text, 1, 8)
                textclave2.Focus()
                Exit Sub
            End If
        End If
    End Sub
    Private Sub textclave2_TextChanged(sender As System.Object, e As System.EventArgs) Handles textclave2.TextChanged
        If Trim(textclave2.Text) <> "" Then
            If Len(textclave2.Text) >= 8 Then
                textclave2.Text = Mid(textclave2.Text, 1, 8)
                Textclave3.Focus()
                Exit Sub
            End If
        End If

    End Sub
    Private Sub Textclave3_TextChanged(sender As System.Object, e As System.EventArgs) Handles Textclave3.TextChanged
        If Trim(Textclave3.Text) <> "" Then
            ' The third field is truncated with no auto-advance. This is the only place accept is
            ' enabled, so the three-way length check runs only when this field changes.
            Textclave3.Text = Mid(Textclave3.Text, 1, 8)
            If Len(textclave1.Text) = 8 And Len(textclave2.Text) = 8 And Len(Textclave3.Text) = 8 Then
                aceptar.Enabled = True
                aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                aceptar.ForeColor = Color.White
            End If
        End If
    End Sub
    Private Sub Check1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check1.CheckedChanged
        ' The checkbox alone controls the register button, switching it between the normal image
        ' with white text and boto_3 with dark red text.
        If Check1.Checked Then
            registrar.Enabled = True
            registrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            registrar.ForeColor = Color.White
        Else
            registrar.Enabled = False
            registrar.BackgroundImage = My.Resources.boto_3
            registrar.ForeColor = Color.DarkRed
        End If
    End Sub
    Private Sub ComboIdioma_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboIdioma.SelectedIndexChanged
        ' The handler does not read the combo's selection; each caption is looked up by control
        ' key under the "entra_clave" section, and the title prefix depends on formatover.
        If formatover = 1 Then
            Text = "   Data Convert   -  " + leeretiqueta("entra_clave", "me")
        Else
            Text = "   Office Software   -  " + leeretiqueta("entra_clave", "me")
        End If
        Label3.Text = leeretiqueta("entra_clave", " Label3")
        Label1.Text = leeretiqueta("entra_clave", "Label1")
        Label2.Text = leeretiqueta("entra_clave", "Label2")
        Check1.Text = leeretiqueta("entra_clave", "Check1")
        aceptar.Text = leeretiqueta("entra_clave", "aceptar")
        registrar.Text = leeretiqueta("entra_clave", "registrar")
        cancelar.Text = leeretiqueta("entra_clave", "cancelar")
        masinfo.Text = leeretiqueta("entra_clave", "masinfo")
        ' The shared idioma variable is itself set from the same lookup.
        idioma = leeretiqueta("entra_clave", "idioma")
    End Sub

    Private Sub cancelar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles cancelar.MouseLeave
        ' Leaving restores the normal image only for enabled buttons; MouseMove below always shows
        ' boto_2 with dark red text.
        If cancelar.Enabled Then
            cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            cancelar.ForeColor = Color.White
        End If
    End Sub
    Private Sub cancelar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub
    Private Sub masinfo_MouseLeave(sender As System.Object, e As System.EventArgs) Handles masinfo.MouseLeave
        If masinfo.Enabled Then
            masinfo.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            masinfo.ForeColor = Color.White
        End If
    End Sub
    Private Sub masinfo_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles masinfo.MouseMove
        masinfo.BackgroundImage = My.Resources.boto_2
        masinfo.ForeColor = Color.DarkRed
    End Sub
    Private Sub aceptar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles aceptar.MouseLeave
        If aceptar.Enabled Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub
    Private Sub aceptar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub
    Private Sub registrar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles registrar.MouseLeave
        If registrar.Enabled Then
            registrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            registrar.ForeColor = Color.White
        End If
    End Sub
    Private Sub registrar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles registrar.MouseMove
        registrar.BackgroundImage = My.Resources.boto_2
        registrar.ForeColor = Color.DarkRed
    End Sub
    Private Sub formclave_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Moving the pointer over the form background moves focus to Panel1, away from the text
        ' fields.
        Panel1.Focus()
    End Sub

End Class
