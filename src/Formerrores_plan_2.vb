''' <summary>
''' Displays two sets of values side by side (an initial element and a following one, each with
''' type, pk, x, y, az, lon, radio and param) read from shared variables, with the captions looked
''' up through leeretiqueta under the "Err_planta_2" section. The caller learns the choice from
''' ssrespuesta, which the buttons set to "continuar" or "cancelar" before closing the form. The
''' button artwork follows formatover, and hover handlers swap in boto_2 with dark red text, then
''' restore the chosen image on leave.
''' </summary>
Public Class Formerrores_plan_2
	''' <summary>
	''' Resource name picked once at load and reused by both MouseLeave handlers, so the restored
	''' image matches the one shown at startup.
	''' </summary>
	Dim aaboton As String
    Private Sub Formerrores_plan_2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim colorfil As System.Drawing.Color

        ' formatover 1 selects "boto-1" and 2 selects "boto-OEM"; any other value leaves the name
        ' unset.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"

        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)

        'colores 
        Me.BackColor = colorfons


        ' The key "me" supplies the window caption, while the other keys match the control names.
        Me.Text = leeretiqueta("Err_planta_2", "me")

        Label4.Text = leeretiqueta("Err_planta_2", "Label4")
        Label14.Text = leeretiqueta("Err_planta_2", "Label14")
        Label16.Text = leeretiqueta("Err_planta_2", "Label16")
        Label17.Text = leeretiqueta("Err_planta_2", "Label17")
        Label2.Text = leeretiqueta("Err_planta_2", "Label2")
        Label6.Text = leeretiqueta("Err_planta_2", "Label6")

        continuar.Text = leeretiqueta("Err_planta_2", "continuar")
        cancelar.Text = leeretiqueta("Err_planta_2", "cancelar")
        '-------------------------valores------------------------
        textelementoini.Text = (Trim(valtipo))
        textpkini.Text = (valpkini)
        textxini.Text = (valxini)
        textyini.Text = (valyini)
        textazini.Text = (valazini)
        textlonini.Text = (vallonini)
        textradioini.Text = (valradioini)
        textparamini.Text = (valparamini)

        textelementopos.Text = (Trim(valtipopos))
        textpkpos.Text = (valpkpos)
        textxpos.Text = (valxpos)
        textypos.Text = (valypos)
        textazpos.Text = (valazpos)
        textlonpos.Text = (vallonpos)
        textradiopos.Text = (valradiopos)
        textparampos.Text = (valparampos)

    End Sub

    Private Sub continuar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles continuar.Click

        ' Closing with the window's own close box skips both handlers, so ssrespuesta keeps
        ' whatever value it held before.
        ssrespuesta = "continuar"
        Me.Close()

    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ssrespuesta = "cancelar"
        Me.Close()
    End Sub
    Private Sub continuar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles continuar.MouseLeave
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        continuar.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub continuar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles continuar.MouseMove
        ' MouseMove fires for every pointer movement over the button, so the hover look is
        ' reapplied until MouseLeave restores it.
        continuar.BackgroundImage = My.Resources.boto_2
        continuar.ForeColor = System.Drawing.Color.DarkRed
    End Sub
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = System.Drawing.Color.DarkRed
    End Sub

    Private Sub Formerrores_plan_2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Moving over the bare form shifts focus to Panel1, taking it off either button.
        Panel1.Focus()
    End Sub
End Class
