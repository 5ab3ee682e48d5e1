''' <summary>
''' Hides the main icon menu while this submenu is open, and restores it when the submenu is closed
''' or the return button is clicked. On load, the global formatover chooses which resource names the
''' three icon buttons use, and those names are kept in fields. Each icon click opens its dialog
''' modally. While the dialog is open, the button stays disabled and shows a pressed image;
''' afterwards it returns to its named normal image. Mouse handlers swap in hover images, but
''' MouseLeave only restores a button while it is enabled, so the pressed image survives while its
''' dialog is open.
''' </summary>
Public Class Form2iconos
    ''' <summary>
    ''' These five names are set only when formatover is 1 or 2. The load handler and every restore
    ''' step look images up by these names rather than using fixed resources.
    ''' </summary>
    Dim nomtunelseccion As String
    Dim nomtunelasigna As String
    Dim nomtunelrota As String
    Dim nomverplus As String
    Dim nomverregresion As String

    Private Sub Form2iconos_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' This repeats the restoration in retorno_Click, so closing the window by any route
        ' re-enables and repaints both buttons on Form1iconos and shows that form again.
        Form1iconos.tunelico.Enabled = True
        Form1iconos.tunelico.BackgroundImage = My.Resources.tuneles_1
        Form1iconos.editor.Enabled = True
        Form1iconos.editor.BackgroundImage = My.Resources.editor_ejes_1
        Form1iconos.Visible = True
    End Sub

    Private Sub Form2iconos_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Form1iconos stays hidden until one of the two restore paths runs.
        Form1iconos.Visible = False
        If formatover = 1 Then
            Me.BackgroundImage = My.Resources.portada_2
            nomtunelseccion = "secciones-1"
            nomtunelasigna = "asignaciones-1"
            nomtunelrota = "rotacion-1"
            nomverplus = "plus_tipo"
            nomverregresion = "axis_regression"
        End If
        If formatover = 2 Then
            Me.BackgroundImage = My.Resources.dataconvert_gris
            nomtunelseccion = "secciones-OEM"
            nomtunelasigna = "asignaciones-OEM"
            nomtunelrota = "rotacion-OEM"
            nomverplus = "ADVANCED"
            nomverregresion = "regression_axis-OEM"
        End If
        ' GetObject returns a plain Object by name, so these images follow whichever name set the
        ' load handler chose.
        tunelseccionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelseccion)
        tunelasignacionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelasigna)
        tunelrotacionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelrota)
        Idiomas_Menus()
        ' When tipomenu is 4, tipover shows the plus image. If tipomenuA is also 6, the regression
        ' image replaces it. For any other tipomenu, tipover's image is left untouched.
        If tipomenu = 4 Then
            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverplus)
            If tipomenuA = 6 Then
                tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverregresion)
            End If
        End If

    End Sub

    Private Sub tunelseccionesico_Click(sender As Object, e As System.EventArgs) Handles tunelseccionesico.Click

        Dim formselecdia As New Formsecctunel
        ' This moves keyboard focus to Panel1 before the clicked button is disabled.
        Panel1.Focus()

        tunelseccionesico.Enabled = False

        tunelseccionesico.BackgroundImage = My.Resources.secciones_3

        ' ShowDialog blocks until the dialog closes, so the button stays disabled and pressed
        ' until then. A form shown modally is not disposed when it closes, which is why Dispose
        ' follows.
        formselecdia.ShowDialog()
        formselecdia.Dispose()
        tunelseccionesico.Enabled = True
        ' The normal image comes back by name, so it matches the formatover variant chosen at
        ' load.
        tunelseccionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelseccion)

    End Sub

    Private Sub tunelasignacionesico_Click(sender As Object, e As System.EventArgs) Handles tunelasignacionesico.Click
        Dim formsignasec As New Formasignasec
        Panel1.Focus()

        tunelasignacionesico.Enabled = False

        tunelasignacionesico.BackgroundImage = My.Resources.asignaciones_3

        formsignasec.ShowDialog()
        formsignasec.Dispose()
        tunelasignacionesico.Enabled = True
        tunelasignacionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelasigna)

    End Sub

    Private Sub tunelrotacionesico_Click(sender As Object, e As System.EventArgs) Handles tunelrotacionesico.Click
        Dim maniprot As New FormasignaRot
        Panel1.Focus()

        tunelrotacionesico.Enabled = False

        tunelrotacionesico.BackgroundImage = My.Resources.rotacion_3

        maniprot.ShowDialog()
        maniprot.Dispose()
        tunelrotacionesico.Enabled = True
        tunelrotacionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelrota)

    End Sub

    Private Sub tunelseccionesico_MouseLeave(sender As Object, e As System.EventArgs) Handles tunelseccionesico.MouseLeave
        ' The Enabled check stops a leave event during the dialog from replacing the pressed
        ' image.
        If tunelseccionesico.Enabled = True Then
            tunelseccionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelseccion)
        End If
    End Sub

    Private Sub tunelseccionesico_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tunelseccionesico.MouseMove

        ' The hover image is set on every mouse move, with no check of Enabled.
        tunelseccionesico.BackgroundImage = My.Resources.secciones_2

    End Sub

    Private Sub tunelasignacionesico_MouseLeave(sender As Object, e As System.EventArgs) Handles tunelasignacionesico.MouseLeave
        If tunelasignacionesico.Enabled = True Then
            tunelasignacionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelasigna)
        End If
    End Sub

    Private Sub tunelasignacionesico_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tunelasignacionesico.MouseMove

        tunelasignacionesico.BackgroundImage = My.Resources.asignaciones_2

    End Sub


    Private Sub tunelrotacionesico_MouseLeave(sender As Object, e As System.EventArgs) Handles tunelrotacionesico.MouseLeave
        If tunelrotacionesico.Enabled = True Then
            tunelrotacionesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunelrota)
        End If
    End Sub

    Private Sub tunelrotacionesico_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tunelrotacionesico.MouseMove

        tunelrotacionesico.BackgroundImage = My.Resources.rotacion_2

    End Sub


    Private Sub retorno_Click(sender As Object, e As System.EventArgs) Handles retorno.Click
        Form1iconos.tunelico.Enabled = True
        Form1iconos.tunelico.BackgroundImage = My.Resources.tuneles_1
        Form1iconos.editor.Enabled = True
        Form1iconos.editor.BackgroundImage = My.Resources.editor_ejes_1
        Form1iconos.Visible = True
        ' Close raises FormClosed, which repeats the restoration above, so both exit paths leave
        ' Form1iconos in the same state.
        Me.Hide()
        Me.Close()
    End Sub
End Class
