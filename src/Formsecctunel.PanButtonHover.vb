Partial Public Class Formsecctunel
    Inherits System.Windows.Forms.Form

    'Tunel-secciones

    Private Sub desplamenosv_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles desplamenosv.MouseMove
        ' Runs on each pointer movement over the button, so the hover image is reassigned
        ' repeatedly while the pointer stays on it.
        desplamenosv.BackgroundImage = My.Resources.fletxa_abaix_2
    End Sub

    ''' <summary>
    ''' Restores the resting image by looking up the resource whose name is held in AAderecha, not a
    ''' fixed resource; if no resource has that name, GetObject returns Nothing and the button is
    ''' left without a background image.
    ''' </summary>
    Private Sub desplamash_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles desplamash.MouseLeave
        desplamash.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)
    End Sub

    ''' <summary>
    ''' Runs on every pointer movement over the button, so the hover image is reassigned again and
    ''' again while the pointer stays on it.
    ''' </summary>
    Private Sub desplamash_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles desplamash.MouseMove
        desplamash.BackgroundImage = My.Resources.fletxa_dreta_2
    End Sub

    ''' <summary>
    ''' Uses the same name-based lookup as the right arrow's leave handler, with the name held in
    ''' AAizquierda.
    ''' </summary>
    Private Sub desplamenosh_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles desplamenosh.MouseLeave
        desplamenosh.BackgroundImage = My.Resources.ResourceManager.GetObject(AAizquierda)
    End Sub

    Private Sub desplamenosh_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles desplamenosh.MouseMove
        desplamenosh.BackgroundImage = My.Resources.fletxa_esquerra_2
    End Sub

    ''' <summary>
    ''' Restores the centre button's image from the resource named by AAcentrar; the Object that
    ''' GetObject returns is converted to an image on assignment.
    ''' </summary>
    Private Sub centrar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles centrar.MouseLeave
        centrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcentrar)
    End Sub

    ''' <summary>
    ''' Sets the centre button's hover image, which the leave handler above replaces when the
    ''' pointer exits.
    ''' </summary>
    Private Sub centrar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles centrar.MouseMove
        centrar.BackgroundImage = My.Resources.fletxa_centre_2
    End Sub

End Class
