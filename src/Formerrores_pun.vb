''' <summary>
''' Shows two records side by side (name, x, y, z and code for each) and lets the user pick how to
''' deal with them, handing the choice back in the shared ssrespuesta. On Load it reads shared state
''' the caller sets beforehand: formatover picks the button image, colorfons the background, tiporep
''' the red and blue colouring, and nom1 through codic2 the values shown, while captions come from
''' leeretiqueta. Each of the five buttons writes a fixed string to ssrespuesta and closes the form,
''' so the caller reads ssrespuesta only after the form has closed. Paired MouseMove and MouseLeave
''' handlers swap each button between the shared hover image and the theme image.
''' </summary>
Public Class Formerrores_pun
    ''' <summary>
    ''' Resource key of the theme button image, kept for the whole life of the form so the
    ''' MouseLeave handlers can restore it; only formatover values 1 and 2 set it.
    ''' </summary>
    Dim aaboton As String
    Private Sub Formerrores_pun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For example, formatover 2 gives the key "boto-OEM", so all five buttons and every later
        ' MouseLeave use that image.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        ' GetObject looks up by resource key, so these strings must match the keys in the
        ' resources file, not the generated property names such as boto_1.
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        sitodo.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        eliminar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        eliminartodos.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        ' The theme colour replaces the designer's SteelBlue.
        Me.BackColor = colorfons
        'Titols i Etiquetes
        Me.Text = leeretiqueta("Err_puntos", "me")
        Label11.Text = leeretiqueta("Err_puntos", "Label11")
        Label15.Text = leeretiqueta("Err_puntos", "Label15")
        ' Only continuar, sitodo and cancelar get their text from leeretiqueta; eliminar and
        ' eliminartodos keep the text set in the designer.
        continuar.Text = leeretiqueta("Err_puntos", "continuar")
        sitodo.Text = leeretiqueta("Err_puntos", "sitodo")
        cancelar.Text = leeretiqueta("Err_puntos", "cancelar")
        'Color formes
        If tiporep = 1 Then
            textnom1.ForeColor = Color.Red
            textvalx1.ForeColor = Color.Blue
            textvaly1.ForeColor = Color.Blue
            textvalz1.ForeColor = Color.Blue
            textnom2.ForeColor = Color.Red
            textvalx2.ForeColor = Color.Blue
            textvaly2.ForeColor = Color.Blue
            textvalz2.ForeColor = Color.Blue
        End If
        If tiporep = 2 Then
            textnom1.ForeColor = Color.Blue
            textvalx1.ForeColor = Color.Red
            textvaly1.ForeColor = Color.Red
            textvalz1.ForeColor = Color.Red
            textnom2.ForeColor = Color.Blue
            textvalx2.ForeColor = Color.Red
            textvaly2.ForeColor = Color.Red
            textvalz2.ForeColor = Color.Red
        End If
        If tiporep = 3 Then
            textnom1.ForeColor = Color.Red
            textvalx1.ForeColor = Color.Red
            textvaly1.ForeColor = Color.Red
            textvalz1.ForeColor = Color.Red
            textnom2.ForeColor = Color.Red
            textvalx2.ForeColor = Color.Red
            textvaly2.ForeColor = Color.Red
            textvalz2.ForeColor = Color.Red
        End If
        'Omplim form
        textnom1.Text = Trim(nom1)
        textvalx1.Text = valx1
        textvaly1.Text = valy1
        textvalz1.Text = valz1
        textcodic1.Text = codic1
        textnom2.Text = Trim(nom2)
        textvalx2.Text = valx2
        textvaly2.Text = valy2
        textvalz2.Text = valz2
        textcodic2.Text = codic2
    End Sub

    Private Sub continuar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles continuar.Click
        ' Each button stores its choice in ssrespuesta before closing; the value is the only thing
        ' the form hands back.
        ssrespuesta = "continuar"
        Me.Close()
    End Sub

    Private Sub sitodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sitodo.Click
        ' The value returned differs from the button's name, so the caller must compare against
        ' "anularcompro".
        ssrespuesta = "anularcompro"
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' If the window is closed another way, no handler runs and ssrespuesta keeps whatever
        ' value it held before the form opened.
        ssrespuesta = "cancelar"
        Me.Close()
    End Sub

    Private Sub eliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eliminar.Click
        ssrespuesta = "eliminar"
        Me.Close()

    End Sub
    Private Sub eliminartodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eliminartodos.Click
        ssrespuesta = "eliminartodos"
        Me.Close()
    End Sub
    Private Sub continuar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles continuar.MouseLeave
        ' Leaving restores the theme image in aaboton rather than boto_1, so the button keeps the
        ' skin chosen by formatover after a hover.
        continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        continuar.ForeColor = Color.White
    End Sub
    Private Sub continuar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles continuar.MouseMove
        ' MouseMove fires on every pointer move, so the hover image is set again and again while
        ' over the button.
        continuar.BackgroundImage = My.Resources.boto_2
        continuar.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' Same hover pair as continuar: boto_2 with dark red text while the pointer is over the
    ''' button, and the theme image with white text once it leaves.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub
    Private Sub Formerrores_pun_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Moving over the bare form sends focus to the small Panel1, taking it away from the
        ' buttons.
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' The hover image boto_2 is the same under both themes; only the resting image follows
    ''' formatover.
    ''' </summary>
    Private Sub sitodo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles sitodo.MouseLeave
        sitodo.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        sitodo.ForeColor = Color.White
    End Sub
    Private Sub sitodo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sitodo.MouseMove
        sitodo.BackgroundImage = My.Resources.boto_2
        sitodo.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' The same pattern holds for eliminar and eliminartodos, whose images were also set from
    ''' aaboton in Load.
    ''' </summary>
    Private Sub eliminar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eliminar.MouseLeave
        eliminar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        eliminar.ForeColor = Color.White
    End Sub
    Private Sub eliminar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eliminar.MouseMove
        eliminar.BackgroundImage = My.Resources.boto_2
        eliminar.ForeColor = Color.DarkRed
    End Sub
    Private Sub eliminartodos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eliminartodos.MouseLeave
        eliminartodos.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        eliminartodos.ForeColor = Color.White
    End Sub
    Private Sub eliminartodos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eliminartodos.MouseMove
        eliminartodos.BackgroundImage = My.Resources.boto_2
        eliminartodos.ForeColor = Color.DarkRed
    End Sub


End Class
