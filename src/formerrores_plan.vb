' Shows a dialog that compares the original and computed x, y and azimuth of a planimetry element
' and records which way the user wants to go on. Load reads the element's values and status flags
' from shared variables set before the form opens, and fills localized labels through
' leeretiqueta. Each of the three buttons writes its choice to the shared ssrespuesta and closes
' the form, and the caller reads that value afterwards. The "calculados" choice takes effect only
' after a yes/no confirmation. Closing the window any other way leaves ssrespuesta as it was.
Imports System.Math

Public Class formerrores_plan
    Dim frase0 As String
    Dim frase1 As String
    ''' <summary>
    ''' Resource name of the normal button image. It is chosen once in Load from formatover and
    ''' reused by every MouseLeave handler to restore a button after hovering.
    ''' </summary>
    Dim aaboton As String

    Private Sub formerrores_plan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        calculados.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons

        ' These hold the confirmation texts that calculados_Click passes to mensaje.
        frase0 = ""
        frase1 = ""

        Me.Text = leeretiqueta("Err_planta", "me")

        Label4.Text = leeretiqueta("Err_planta", "Label4")
        Label14.Text = leeretiqueta("Err_planta", "Label14")
        Label16.Text = leeretiqueta("Err_planta", "Label16")
        Label17.Text = leeretiqueta("Err_planta", "Label17")
        Label6.Text = leeretiqueta("Err_planta", "Label6")
        Label2.Text = leeretiqueta("Err_planta", "Label2")
        Label10.Text = leeretiqueta("Err_planta", "Label10")
        Label11.Text = leeretiqueta("Err_planta", "Label11")
        calculados.Text = leeretiqueta("Err_planta", "calculados")
        continuar.Text = leeretiqueta("Err_planta", "continuar")
        cancelar.Text = leeretiqueta("Err_planta", "cancelar")

        frase0 = leeretiqueta("Err_planta", "frase0")
        frase1 = leeretiqueta("Err_planta", "frase1")

        textelementoini.Text = Trim(valtipo)
        textpkini.Text = valpkini
        textxini.Text = valxini
        textyini.Text = valyini
        textazini.Text = valazini
        textlonini.Text = vallonini
        textradioini.Text = valradioini
        textparamini.Text = valparamini

        ' Blue marks an original value whose flag is True, and red marks one whose flag is False.
        ' The azimuth is colored the same way.
        If xbueno = True Then
            textxori.ForeColor = Color.Blue
        Else
            textxori.ForeColor = Color.Red
        End If
        If ybueno = True Then
            textyori.ForeColor = Color.Blue
        Else
            textyori.ForeColor = Color.Red
        End If

        If azbueno = True Then
            textazori.ForeColor = Color.Blue
        Else
            textazori.ForeColor = Color.Red
        End If
        ' "####.0000" always gives four decimals and suppresses a leading zero. For example,
        ' 1234.5 becomes "1234.5000" and 0.5 becomes ".5000".
        textxori.Text = Format(valxori, "####.0000")
        textyori.Text = Format(valyori, "####.0000")
        textazori.Text = Format(valazori, "####.0000")

        textxcal.Text = Format(valxcal, "####.0000")
        textycal.Text = Format(valycal, "####.0000")
        textazcal.Text = Format(valazcal, "####.0000")
    End Sub

    Private Sub continuar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles continuar.Click
        ' The choice is stored before Close so that it is already set when the caller regains
        ' control.
        ssrespuesta = "continuar"
        Me.Close()

    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ssrespuesta = "cancelar"
        Me.Close()
    End Sub

    Private Sub calculados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calculados.Click

        ' When respuesta comes back as 7, the value of No in the standard MsgBoxResult, nothing
        ' happens and the dialog stays open. Any other answer selects the computed values.
        mensaje(frase1, "SN", frase0, respuesta)
        If respuesta = 7 Then
        Else
            ssrespuesta = "calculados"
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each button has a MouseMove/MouseLeave pair. Moving over a button swaps in boto_2 with dark
    ''' red text, and leaving it restores the aaboton image with white text.
    ''' </summary>
    Private Sub calculados_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles calculados.MouseLeave
        calculados.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        calculados.ForeColor = Color.White
    End Sub

    Private Sub calculados_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calculados.MouseMove
        calculados.BackgroundImage = My.Resources.boto_2
        calculados.ForeColor = Color.DarkRed
    End Sub

    Private Sub continuar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles continuar.MouseLeave
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        continuar.ForeColor = Color.White
    End Sub

    Private Sub continuar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles continuar.MouseMove
        continuar.BackgroundImage = My.Resources.boto_2
        continuar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Moving the pointer over the form background gives focus to Panel1, so no button keeps the
    ''' focus.
    ''' </summary>
    Private Sub formerrores_plan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Panel1.Focus()
    End Sub
End Class
