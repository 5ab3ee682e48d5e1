''' <summary>
''' Provides a configuration menu of four icon buttons that each open a settings dialog modally,
''' plus a return button that goes back to Form1iconos. On load it hides Form1iconos and picks a set
''' of resource names from the global formatover (1 or 2). Those names supply each button's normal
''' image. Each button shows a "_2" image under the mouse, a "_3" image while its dialog is open,
''' and its named image again afterwards. The coding button is gated by a flag set from tipomenu at
''' load. Closing the form by any route re-enables and reshows Form1iconos.
''' </summary>
Public Class Form4iconos

    ''' <summary>
    ''' False only when tipomenu = 1 at load. It replaces the Enabled checks the other buttons use
    ''' for both the coding dialog and its hover images, so the greyed image stays put.
    ''' </summary>
    Dim ena_confcodificacionico As Boolean
    ''' <summary>
    ''' Message texts read at load and shown when the coding dialog is refused.
    ''' </summary>
    Dim frase0, frase1 As String
    ''' <summary>
    ''' Resource keys set in Load according to formatover; they stay unset for any value other than
    ''' 1 or 2.
    ''' </summary>
    Dim nomtolerancias, nomgraficos, nomcodifica, nomidioma, nomverbasic, nomverplus, nomverregresion As String

    Private Sub Form4iconos_CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CursorChanged
        Stop
    End Sub

    ''' <summary>
    ''' Runs both after retorno calls Close and when the window is closed directly, so the parent's
    ''' configuracionico button is always restored.
    ''' </summary>
    Private Sub Form4iconos_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1iconos.configuracionico.Enabled = True
        Form1iconos.configuracionico.BackgroundImage = My.Resources.configuracion_1
        Form1iconos.Visible = True
    End Sub

    Private Sub Form4iconos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Keeps the parent hidden for as long as this menu is open.
        Form1iconos.Visible = False
        If formatover = 1 Then
            Me.BackgroundImage = My.Resources.portada_2
            nomtolerancias = "tolerancias-1"
            nomgraficos = "graficosX-1"
            nomcodifica = "codificacion-1"
            nomidioma = "idioma-1"
            nomverbasic = "basic_tipo"
            nomverplus = "plus_tipo"
            nomverregresion = "axis_regression"
        End If
        If formatover = 2 Then
            Me.BackgroundImage = My.Resources.dataconvert_gris
            nomtolerancias = "tolerancias-OEM"
            nomgraficos = "graficos-1-OEM"
            nomcodifica = "codificacion-OEM"
            nomidioma = "idioma-OEM"
            nomverbasic = "ESTANDARD"
            nomverplus = "ADVANCED"
            nomverregresion = "regression_axis-OEM"
        End If
        ' Normal-state images; the coding icon may be overridden below when that option is
        ' unavailable.
        conftoleranciasico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtolerancias)
        confgraficosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgraficos)
        confcodificacionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcodifica)
        confidiomaico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomidioma)
        frase0 = leeretiqueta("iconos4", "frase0")
        frase1 = leeretiqueta("iconos4", "frase1")
        Idiomas_Menus()
        Panel1.Focus()
        ' With tipomenu = 1 the coding option is locked and shows its "_3" image from the start.
        If tipomenu = 1 Then
            ena_confcodificacionico = False
            confcodificacionico.BackgroundImage = My.Resources.codificacion_3
        Else
            ena_confcodificacionico = True
        End If
        ' Edition badge: tipomenu 1 gives the basic image, and 4 gives the plus image unless
        ' tipomenuA = 6, which replaces it with the regression image. Any other tipomenu leaves
        ' tipover unchanged.
        If tipomenu = 1 Then tipover.BackgroundImage = CType(My.Resources.ResourceManager.GetObject(nomverbasic), Drawing.Image)
        If tipomenu = 4 Then
            tipover.BackgroundImage = CType(My.Resources.ResourceManager.GetObject(nomverplus), Drawing.Image)
            If tipomenuA = 6 Then tipover.BackgroundImage = CType(My.Resources.ResourceManager.GetObject(nomverregresion), Drawing.Image)
        End If
    End Sub

    Private Sub conftoleranciasico_Click(sender As Object, e As EventArgs) Handles conftoleranciasico.Click
        Dim f As New FormCFG_2
        Panel1.Focus()
        ' The button is disabled and shows its "_3" image while the modal dialog blocks.
        ' MouseLeave checks Enabled, so the pressed image survives hover changes until the dialog
        ' returns.
        conftoleranciasico.Enabled = False
        conftoleranciasico.BackgroundImage = My.Resources.tolerancias_3
        f.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' before the button is restored.
        f.Dispose()
        conftoleranciasico.Enabled = True
        conftoleranciasico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtolerancias)
    End Sub

    Private Sub confgraficosico_Click(sender As Object, e As EventArgs) Handles confgraficosico.Click
        Dim f As New FormCFG
        Panel1.Focus()
        confgraficosico.Enabled = False
        confgraficosico.BackgroundImage = My.Resources.graficosX_3
        vcadena4 = "planta" 'parametro de entrada el nombre de la maquina del que acceder los datos
        f.ShowDialog()
        f.Dispose()
        confgraficosico.Enabled = True
        confgraficosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgraficos)
    End Sub

    Private Sub confcodificacionico_Click(sender As Object, e As EventArgs) Handles confcodificacionico.Click
        ' The dialog is created even when the option is locked, and it is disposed after either
        ' branch.
        Dim f As New FormCFG_3
        Panel1.Focus()
        If ena_confcodificacionico Then
            confcodificacionico.Enabled = False
            confcodificacionico.BackgroundImage = My.Resources.codificacion_3
            f.ShowDialog()
            confcodificacionico.Enabled = True
            confcodificacionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcodifica)
        Else
            ' Instead of the dialog, the frase0 and frase1 texts are passed to mensaje.
            mensaje(frase1, "A", frase0, respuesta)
        End If
        f.Dispose()
        confcodificacionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcodifica)
    End Sub

    Private Sub confidiomaico_Click(sender As Object, e As EventArgs) Handles confidiomaico.Click
        Dim f As New FormIdiomaCFG
        Panel1.Focus()
        confidiomaico.Enabled = False
        confidiomaico.BackgroundImage = My.Resources.idioma_3
        f.ShowDialog()
        f.Dispose()
        confidiomaico.Enabled = True
        confidiomaico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomidioma)
    End Sub

    Private Sub conftoleranciasico_MouseLeave(sender As Object, e As EventArgs) Handles conftoleranciasico.MouseLeave
        ' While the dialog is open the button is disabled, so leaving it keeps the "_3" image
        ' rather than reverting.
        If conftoleranciasico.Enabled Then conftoleranciasico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtolerancias)
    End Sub

    Private Sub conftoleranciasico_MouseMove(sender As Object, e As MouseEventArgs) Handles conftoleranciasico.MouseMove
        conftoleranciasico.BackgroundImage = My.Resources.tolerancias_2
    End Sub

    Private Sub confgraficosico_MouseLeave(sender As Object, e As EventArgs) Handles confgraficosico.MouseLeave
        If confgraficosico.Enabled Then confgraficosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgraficos)
    End Sub

    Private Sub confgraficosico_MouseMove(sender As Object, e As MouseEventArgs) Handles confgraficosico.MouseMove
        confgraficosico.BackgroundImage = My.Resources.graficosX_2
    End Sub

    Private Sub confcodificacionico_MouseLeave(sender As Object, e As EventArgs) Handles confcodificacionico.MouseLeave
        ' Uses the flag rather than Enabled because a locked coding button stays enabled but must
        ' keep its greyed image.
        If ena_confcodificacionico Then confcodificacionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcodifica)
    End Sub

    Private Sub confcodificacionico_MouseMove(sender As Object, e As MouseEventArgs) Handles confcodificacionico.MouseMove
        ' When locked, hovering does not swap in the highlight image.
        If ena_confcodificacionico Then confcodificacionico.BackgroundImage = My.Resources.codificacion_2
    End Sub

    Private Sub confidiomaico_MouseLeave(sender As Object, e As EventArgs) Handles confidiomaico.MouseLeave
        If confidiomaico.Enabled Then confidiomaico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomidioma)
    End Sub

    Private Sub confidiomaico_MouseMove(sender As Object, e As MouseEventArgs) Handles confidiomaico.MouseMove
        confidiomaico.BackgroundImage = My.Resources.idioma_2
    End Sub

    Private Sub retorno_Click(sender As Object, e As EventArgs) Handles retorno.Click
        ' Restores the parent's utilidadesico button here. Close then fires FormClosed, which also
        ' restores configuracionico.
        Form1iconos.utilidadesico.Enabled = True
        Form1iconos.utilidadesico.BackgroundImage = My.Resources.utilidades_1
        Form1iconos.Visible = True
        Me.Hide()
        Me.Close()
    End Sub
End Class
