' Shows a utilities menu of image tiles, each opening a tool window as a modal dialog, and hides
' the main icon window while it is open. Load picks one of two sets of resource image names from
' formatover and stores them in fields. Click and MouseLeave handlers reuse those names to restore
' each tile's idle image, while "_2" resources are used for hover and "_3" resources while a
' tile's dialog is open. Two arrow buttons move the tiles between a first page and a second page.
' desplaIz rebuilds the first page and is clicked before leaving, so the next opening starts from
' that page.
Option Explicit On

Public Class Form3iconos

    Dim frase0 As String
    Dim frase1 As String
    ''' <summary>
    ''' These idle-image resource names are filled only in Load, and only when formatover is 1 or 2.
    ''' Otherwise they stay Nothing, and ResourceManager.GetObject throws ArgumentNullException for
    ''' a Nothing name.
    ''' </summary>
    Dim nomlistareplanteo As String
    Dim nomproyecpuntos As String
    Dim nomgraficos As String
    Dim nomcalgeodesica As String
    Dim nomcaltopo As String
    Dim nomgenmallas As String
    Dim nomverbasic As String
    Dim nomverplus As String
    Dim nomverregresion As String
    Dim nomdatosBrutos As String
    Dim nomexportRinex As String

    ''' <summary>
    ''' Resets the tiles to the first page and gives the main window's utilities tile back its
    ''' enabled state and idle image before showing that window again.
    ''' </summary>
    Private Sub Form3iconos_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        desplaIz.PerformClick()
        Me.Close()
        Form1iconos.utilidadesico.Enabled = True
        Form1iconos.utilidadesico.BackgroundImage = My.Resources.utilidades_1
        Form1iconos.Visible = True
    End Sub

    Private Sub Form3iconos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The main window stays hidden until retorno or FormClosed makes it visible again.
        Form1iconos.Visible = False
        'automatico
        If (formatover = 1) Then
            Me.BackgroundImage = My.Resources.portada_2
            nomlistareplanteo = "listado_replanteo-1"
            nomproyecpuntos = "perfiles-1"
            nomgraficos = "graficos-1"
            nomcalgeodesica = "calculadora-1"
            nomcaltopo = "poligonal-1"
            nomgenmallas = "generador_mallas-1"
            nomverbasic = "basic_tipo"
            nomverplus = "plus_tipo"
            nomverregresion = "axis_regression"
            nomdatosBrutos = "datos_brutos-1"
            nomexportRinex = "exportar_RNX-1"
        End If

        If (formatover = 2) Then
            Me.BackgroundImage = My.Resources.dataconvert_gris
            nomlistareplanteo = "listado_replanteo-OEM"
            nomproyecpuntos = "perfiles-OEM"
            nomgraficos = "graficos-OEM"
            nomcalgeodesica = "calculadora-OEM"
            nomcaltopo = "poligonal-OEM"
            nomgenmallas = "generador_mallas-OEM"
            nomverbasic = "ESTANDARD"
            nomverplus = "ADVANCED"
            nomverregresion = "regression_axis-OEM"
            nomdatosBrutos = "datos_brutos_OEM"
            nomexportRinex = "exportar_RNX-OEM"
        End If

        ' Images are looked up by name at run time, and the same names are used again whenever a
        ' tile returns to idle.
        utillistreplan.BackgroundImage = My.Resources.ResourceManager.GetObject(nomlistareplanteo)
        utilproyeccion.BackgroundImage = My.Resources.ResourceManager.GetObject(nomproyecpuntos)
        graficosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgraficos)
        utilcalgeo.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcalgeodesica)
        UtilCalTopo.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcaltopo)
        utilgenMallas.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgenmallas)
        utilBrutosCDCI.BackgroundImage = My.Resources.ResourceManager.GetObject(nomdatosBrutos)
        utilRinex.BackgroundImage = My.Resources.ResourceManager.GetObject(nomexportRinex)

        Call Idiomas_Menus()

        ' Sets the edition badge. tipomenu = 1 gives the basic image and tipomenu = 4 gives the
        ' plus image. With tipomenu = 4 and tipomenuA = 6, the plus image is set first and then
        ' replaced by the regression image. Any other tipomenu leaves tipover with its designer
        ' image.
        If (tipomenu = 1) Then
            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverbasic)
        End If
        If (tipomenu = 4) Then
            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverplus)
            If (tipomenuA = 6) Then
                tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverregresion)
            End If
        End If

        ' The form opens on the first page, so the back arrow and the two second-page tiles with
        ' their captions start hidden.
        desplaIz.Enabled = False
        desplaIz.Visible = False
        utilBrutosCDCI.Enabled = False
        utilBrutosCDCI.Visible = False
        Label6.Visible = False
        utilRinex.Enabled = False
        utilRinex.Visible = False
        Label8.Visible = False

    End Sub

    ''' <summary>
    ''' Every tool tile follows the same steps. Focus moves to Panel1, and the tile is disabled and
    ''' given its "_3" image. ShowDialog then blocks until the tool closes, the dialog is disposed,
    ''' and the tile is re-enabled with its idle image. While the tile is disabled, its MouseLeave
    ''' check skips the restore, so the "_3" image stays for as long as the dialog is open.
    ''' </summary>
    Private Sub utilgenMallas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utilgenMallas.Click
        Dim formmallas As New FormMallas
        Panel1.Focus()
        utilgenMallas.Enabled = False
        utilgenMallas.BackgroundImage = My.Resources.generador_mallas_3
        formmallas.ShowDialog()
        formmallas.Dispose()
        utilgenMallas.Enabled = True
        utilgenMallas.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgenmallas)
    End Sub

    Private Sub UtilCalTopo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UtilCalTopo.Click
        Dim formcaltop As New FormCalTop
        Panel1.Focus()
        UtilCalTopo.Enabled = False
        UtilCalTopo.BackgroundImage = My.Resources.poligonal_3
        formcaltop.ShowDialog()
        formcaltop.Dispose()
        UtilCalTopo.Enabled = True
        UtilCalTopo.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcaltopo)
    End Sub

    Private Sub utilproyeccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utilproyeccion.Click
        Dim formproyecpuntos As New FormProyeccion_puntos
        Panel1.Focus()
        utilproyeccion.Enabled = False
        utilproyeccion.BackgroundImage = My.Resources.perfiles_3
        formproyecpuntos.ShowDialog()
        formproyecpuntos.Dispose()
        utilproyeccion.Enabled = True
        utilproyeccion.BackgroundImage = My.Resources.ResourceManager.GetObject(nomproyecpuntos)
    End Sub

    ''' <summary>
    ''' Unlike the other tiles, this one shows formrepregraf, which is not created here and is not
    ''' disposed, so the same object is shown on every click.
    ''' </summary>
    Private Sub graficosico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficosico.Click
        Panel1.Focus()
        graficosico.Enabled = False
        graficosico.BackgroundImage = My.Resources.graficos_3
        formrepregraf.ShowDialog()
        graficosico.Enabled = True
        graficosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgraficos)
    End Sub

    Private Sub utilcalgeo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utilcalgeo.Click
        Dim formcalgeo As New FormCalculaGeodesica
        Panel1.Focus()
        utilcalgeo.Enabled = False
        utilcalgeo.BackgroundImage = My.Resources.calculadora_3
        formcalgeo.ShowDialog()
        formcalgeo.Dispose()
        utilcalgeo.Enabled = True
        utilcalgeo.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcalgeodesica)
    End Sub

    Private Sub utillistreplan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utillistreplan.Click
        Dim formlistareplanteo As New Formlistreplan
        Panel1.Focus()
        utillistreplan.Enabled = False
        utillistreplan.BackgroundImage = My.Resources.listado_replanteo_3
        formlistareplanteo.ShowDialog()
        formlistareplanteo.Dispose()
        utillistreplan.Enabled = True
        utillistreplan.BackgroundImage = My.Resources.ResourceManager.GetObject(nomlistareplanteo)
    End Sub

    Private Sub utilBrutosCDCI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utilBrutosCDCI.Click
        Dim formBrutosCDCI As New FormDatosCDCI
        Panel1.Focus()
        utilBrutosCDCI.Enabled = False
        utilBrutosCDCI.BackgroundImage = My.Resources.datos_brutos_3
        formBrutosCDCI.ShowDialog()
        formBrutosCDCI.Dispose()
        utilBrutosCDCI.Enabled = True
        utilBrutosCDCI.BackgroundImage = My.Resources.ResourceManager.GetObject(nomdatosBrutos)
    End Sub

    Private Sub utilRinex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utilRinex.Click
        Dim formConvRinex As New FormRinex
        Panel1.Focus()
        utilRinex.Enabled = False
        utilRinex.BackgroundImage = My.Resources.exportar_RNX_3
        formConvRinex.ShowDialog()
        formConvRinex.Dispose()
        utilRinex.Enabled = True
        utilRinex.BackgroundImage = My.Resources.ResourceManager.GetObject(nomexportRinex)
    End Sub

    ''' <summary>
    ''' Hover pairs work together: MouseMove sets the "_2" image, and MouseLeave puts back the idle
    ''' image named in the field, but only while the tile is enabled.
    ''' </summary>
    Private Sub graficosico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficosico.MouseLeave
        If (graficosico.Enabled = True) Then
            graficosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgraficos)
        End If
    End Sub

    Private Sub graficosico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficosico.MouseMove
        If (graficosico.Enabled = True) Then
            graficosico.BackgroundImage = My.Resources.graficos_2
        End If
    End Sub
    Private Sub utilgenMallas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilgenMallas.MouseLeave
        If (utilgenMallas.Enabled = True) Then
            utilgenMallas.BackgroundImage = My.Resources.ResourceManager.GetObject(nomgenmallas)
        End If
    End Sub

    Private Sub utilgenMallas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utilgenMallas.MouseMove
        utilgenMallas.BackgroundImage = My.Resources.generador_mallas_2
    End Sub
    ''' <summary>
    ''' The Handles clause ties this pair to the utilproyeccion tile, whatever the method names say.
    ''' </summary>
    Private Sub utilsurveyico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilproyeccion.MouseLeave
        If (utilproyeccion.Enabled = True) Then
            utilproyeccion.BackgroundImage = My.Resources.ResourceManager.GetObject(nomproyecpuntos)
        End If
    End Sub

    Private Sub utilsurveyico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utilproyeccion.MouseMove
        utilproyeccion.BackgroundImage = My.Resources.perfiles_2
    End Sub
    Private Sub utillistreplan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utillistreplan.MouseLeave
        If (utillistreplan.Enabled = True) Then
            utillistreplan.BackgroundImage = My.Resources.ResourceManager.GetObject(nomlistareplanteo)
        End If
    End Sub

    Private Sub utillistreplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utillistreplan.MouseMove
        utillistreplan.BackgroundImage = My.Resources.listado_replanteo_2
    End Sub

    Private Sub utilcalgeo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilcalgeo.MouseLeave
        If (utilcalgeo.Enabled = True) Then
            utilcalgeo.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcalgeodesica)
        End If
    End Sub

    Private Sub utilcalgeo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utilcalgeo.MouseMove
        utilcalgeo.BackgroundImage = My.Resources.calculadora_2
    End Sub

    Private Sub UtilCalTopo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UtilCalTopo.MouseLeave
        If (UtilCalTopo.Enabled = True) Then
            UtilCalTopo.BackgroundImage = My.Resources.ResourceManager.GetObject(nomcaltopo)
        End If
    End Sub
    Private Sub UtilCalTopo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UtilCalTopo.MouseMove
        UtilCalTopo.BackgroundImage = My.Resources.poligonal_2
    End Sub
    Private Sub utilBrutosCDCI_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilBrutosCDCI.MouseLeave
        If (utilBrutosCDCI.Enabled = True) Then
            utilBrutosCDCI.BackgroundImage = My.Resources.ResourceManager.GetObject(nomdatosBrutos)
        End If
    End Sub
    Private Sub utilBrutosCDCI_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utilBrutosCDCI.MouseMove
        utilBrutosCDCI.BackgroundImage = My.Resources.datos_brutos_2
    End Sub

    ''' <summary>
    ''' Does the same restore as FormClosed and then closes the form. Closing raises FormClosed,
    ''' which runs that restore a second time.
    ''' </summary>
    Private Sub retorno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles retorno.Click
        desplaIz.PerformClick()
        Form1iconos.utilidadesico.Enabled = True
        Form1iconos.utilidadesico.BackgroundImage = My.Resources.utilidades_1
        Form1iconos.Visible = True
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves to the second page. The first column, utillistreplan and utilcalgeo with their
    ''' captions, is hidden. The middle and right columns shift one slot left, from 240 to 80 and
    ''' from 400 to 240. Each caption keeps its offset, so 214 becomes 58 and 381 becomes 214.
    ''' </summary>
    Private Sub desplaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplaDe.Click
        utillistreplan.Enabled = False
        utillistreplan.Visible = False
        Label7.Visible = False
        utilcalgeo.Enabled = False
        utilcalgeo.Visible = False
        Label1.Visible = False

        ' Only Left is changed here, so these tiles keep their current Top, which must already
        ' match the rows at 82 and 257.
        utilproyeccion.Left = 80
        Label3.Left = 58
        UtilCalTopo.Left = 80
        Label5.Left = 58
        graficosico.Left = 240
        Label4.Left = 214
        utilgenMallas.Left = 240
        Label2.Left = 214

        ' The raw-data and RINEX tiles fill the freed right column at Left 400. Tiles sit in rows
        ' at Top 82 and 257, and each caption sits 111 pixels lower, at 193 and 368.
        utilBrutosCDCI.Enabled = True
        utilBrutosCDCI.Visible = True
        utilBrutosCDCI.Left = 400
        utilBrutosCDCI.Top = 82
        Label6.Visible = True
        Label6.Left = 381
        Label6.Top = 193
        utilRinex.Enabled = True
        utilRinex.Visible = True
        utilRinex.Left = 400
        utilRinex.Top = 257
        Label8.Visible = True
        Label8.Left = 381
        Label8.Top = 368

        ' The arrows swap, so only one paging button is visible and clickable at a time.
        desplaIz.Enabled = True
        desplaIz.Visible = True
        desplaDe.Enabled = False
        desplaDe.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds the first page. Both rows of the first column get explicit Left and Top values, so
    ''' this works whatever earlier layout was in place. Load leaves the form on the first page
    ''' without calling this; FormClosed and retorno call it so the tiles are reset before leaving.
    ''' </summary>
    Private Sub desplaIz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplaIz.Click

        utillistreplan.Enabled = True
        utillistreplan.Visible = True
        utillistreplan.Left = 80
        utillistreplan.Top = 82
        Label7.Visible = True
        Label7.Left = 58
        Label7.Top = 193
        utilcalgeo.Enabled = True
        utilcalgeo.Visible = True
        utilcalgeo.Left = 80
        utilcalgeo.Top = 257
        Label1.Visible = True
        Label1.Left = 58
        Label1.Top = 368

        ' These moves undo the shift made in desplaDe: 80 goes back to 240 and 240 goes back to
        ' 400, with their captions moved by the same amounts.
        utilproyeccion.Left = 240
        Label3.Left = 214
        UtilCalTopo.Left = 240
        Label5.Left = 214
        graficosico.Left = 400
        Label4.Left = 381
        utilgenMallas.Left = 400
        Label2.Left = 381

        ' The second-page tiles are hidden and disabled but still placed in their Left 400 slots,
        ' so desplaDe finds them in position.
        utilBrutosCDCI.Enabled = False
        utilBrutosCDCI.Visible = False
        utilBrutosCDCI.Left = 400
        utilBrutosCDCI.Top = 82
        Label6.Visible = False
        Label6.Left = 381
        Label6.Top = 193
        utilRinex.Enabled = False
        utilRinex.Visible = False
        utilRinex.Left = 400
        utilRinex.Top = 257
        Label8.Visible = False
        Label8.Left = 381
        Label8.Top = 368

        desplaIz.Enabled = False
        desplaIz.Visible = False
        desplaDe.Enabled = True
        desplaDe.Visible = True
    End Sub
End Class
