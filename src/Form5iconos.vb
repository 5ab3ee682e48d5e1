''' <summary>
''' A secondary icon menu that hides the main icon form while it is open and offers two editor
''' tools, each opened as a modal dialog. Load picks one of two sets of resource names from
''' formatover, then uses tipomenu to decide whether both editors are enabled or shown greyed, and
''' sets the version badge image. The two enabled flags gate the click, hover and leave handlers
''' together, so a disabled tool keeps its grey image and shows a message instead of opening.
''' Closing the form restores the main form's editor icon and shows the main form.
''' </summary>
Public Class Form5iconos
    ''' <summary>
    ''' Set only in Load: False when tipomenu is 1, otherwise True; the click and mouse handlers
    ''' read it so the icon's image and its action stay in step.
    ''' </summary>
    Private ena_utilediplantaico As Boolean
    Private ena_utiledialzadoico As Boolean
    Dim frase0, frase1 As String
    ''' <summary>
    ''' Resource names of the normal images, chosen in Load by formatover; if formatover is neither
    ''' 1 nor 2 these stay Nothing.
    ''' </summary>
    Dim nomeditplanta As String
    Dim nomeditalza As String
    Dim nomverbasic As String
    Dim nomverplus As String
    Dim nomverregresion As String

    ''' <summary>
    ''' Runs however the form is closed, including through Close in retorno_Click, so the main form
    ''' always gets its editor icon back enabled with its normal image.
    ''' </summary>
    Private Sub Form5iconos_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Form1iconos.editor.Enabled = True
        Form1iconos.editor.BackgroundImage = My.Resources.editor_ejes_1
        Form1iconos.Visible = True
    End Sub

    Private Sub Form5iconos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Form1iconos.Hide()
        If formatover = 1 Then
            Me.BackgroundImage = My.Resources.portada_2
            nomeditplanta = "editar_planta-1"
            nomeditalza = "editar_alzado-1"
            nomverbasic = "basic_tipo"
            nomverplus = "plus_tipo"
            nomverregresion = "axis_regression"
        End If
        If formatover = 2 Then
            Me.BackgroundImage = My.Resources.dataconvert_gris
            nomeditplanta = "editar_planta-OEM"
            nomeditalza = "editar_alzado-OEM"
            nomverbasic = "ESTANDARD"
            nomverplus = "ADVANCED"
            nomverregresion = "regression_axis-OEM"
        End If

        ' The leave handlers and the click handlers restore these same names later, so the normal
        ' image always comes from the set picked above.
        utilediplantaico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditplanta)
        utiledialzadoico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditalza)

        frase0 = leeretiqueta("iconos5", "frase0")
        frase1 = leeretiqueta("iconos5", "frase1")
        Call Modul_rutinas.Idiomas_Menus()
        ' Only tipomenu 1 disables both editors; the grey images set here then persist, because
        ' the hover handlers do nothing while the flags are False.
        If tipomenu = 1 Then
            ena_utilediplantaico = False
            utilediplantaico.BackgroundImage = My.Resources.editar_planta_3
            ena_utiledialzadoico = False
            utiledialzadoico.BackgroundImage = My.Resources.editar_alzado_3
        Else
            ena_utilediplantaico = True
            ena_utiledialzadoico = True
        End If
        ' Badge: basic for tipomenu 1, plus for 4 unless tipomenuA is 6, which replaces it with
        ' the regression image; any other tipomenu leaves tipover's image unchanged.
        If tipomenu = 1 Then tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverbasic)
        If tipomenu = 4 Then
            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverplus)
            If tipomenuA = 6 Then tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverregresion)
        End If
    End Sub

    Private Sub utilediplantaico_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilediplantaico.Click
        ' The dialog is created before the flag check, so it is disposed at the end even when it
        ' was never shown.
        Dim dibujao As New formentraejeman
        Call Panel1.Focus()
        If ena_utilediplantaico Then
            ' The icon is disabled and greyed while the modal dialog is open, then re-enabled with
            ' its normal image once ShowDialog returns.
            utilediplantaico.Enabled = False
            utilediplantaico.BackgroundImage = My.Resources.editar_planta_3
            dibujao.ShowDialog()
            utilediplantaico.Enabled = True
            utilediplantaico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditplanta)
        Else
            ' frase1 and frase0 were read in Load from the iconos5 labels.
            mensaje(frase1, "A", frase0, respuesta)
        End If
        dibujao.Dispose()
    End Sub
    Private Sub utiledialzadoico_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles utiledialzadoico.Click
        Dim dibujao As New formentraalzaman
        Call Panel1.Focus()
        If ena_utiledialzadoico Then
            utiledialzadoico.Enabled = False
            utiledialzadoico.BackgroundImage = My.Resources.editar_alzado_3
            dibujao.ShowDialog()
            utiledialzadoico.Enabled = True
            utiledialzadoico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditalza)
        Else
            mensaje(frase1, "A", frase0, respuesta)
        End If
        dibujao.Dispose()
    End Sub
    Private Sub utilediplantaico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilediplantaico.MouseLeave
        If ena_utilediplantaico Then
            utilediplantaico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditplanta)
        End If
    End Sub
    Private Sub utilediplantaico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utilediplantaico.MouseMove
        If ena_utilediplantaico Then
            utilediplantaico.BackgroundImage = My.Resources.editar_planta_2
        End If
    End Sub
    Private Sub utiledialzadoico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utiledialzadoico.MouseLeave
        If ena_utiledialzadoico Then utiledialzadoico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditalza)
    End Sub
    Private Sub utiledialzadoico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utiledialzadoico.MouseMove
        If ena_utiledialzadoico Then utiledialzadoico.BackgroundImage = My.Resources.editar_alzado_2
    End Sub

    Private Sub retorno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles retorno.Click
        ' Re-enables the main form's utilities icon before this form hides; Close then also raises
        ' FormClosed, which restores the editor icon.
        Form1iconos.utilidadesico.Enabled = True
        Form1iconos.utilidadesico.BackgroundImage = My.Resources.utilidades_1
        Form1iconos.Visible = True
        Me.Hide()
        Me.Close()
    End Sub
End Class
