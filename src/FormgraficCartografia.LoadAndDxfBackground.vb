' Sets up the cartography graphic window on load: picks one of two icon sets by formatover, fills
' captions and tooltips from the label lookup, and, when called for the graphic representation,
' loads a DXF or KML background chosen by the file's extension. Both background paths load the
' data, compute its extents into the shared xmin/xmax/ymin/ymax fields, copy them into the plan
' extents and draw. If loading leaves finalizar set, the form exits at once. Escape cancels the
' current action.
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    Private Sub FormgraficCartografia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            rut_deshabilitar_acciones()
        End If
    End Sub

    Private Sub FormgraficCartografia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim config As New regisconfig

        ' Only values 1 and 2 set the resource names; any other value keeps whatever names the AA
        ' fields already hold. The second capture icon is the same in both sets.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAlupamenos = "lupamenos-1"
            AAlupamas = "lupamas-1"
            AAlupatot = "lupatot-1"
            AAlupaventa = "lupaventa-1"
            AAmano = "mano-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAfichero = "dataconvert-OEM"
            AAlupamenos = "lupamenos-OEM"
            AAlupamas = "lupamas-OEM"
            AAlupatot = "lupatot-OEM"
            AAlupaventa = "lupaventa-OEM"
            AAmano = "mano-OEM"
            AAconfigura = "configura-OEM"
            AADXF = "dxf-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If

        ' ResourceManager.GetObject returns Nothing for a name it does not hold, which leaves that
        ' button without an image.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ToolZoomMenos.Image = My.Resources.ResourceManager.GetObject(AAlupamenos)
        ToolZoomMas.Image = My.Resources.ResourceManager.GetObject(AAlupamas)
        ToolZoomTot.Image = My.Resources.ResourceManager.GetObject(AAlupatot)
        ToolZoomVentana.Image = My.Resources.ResourceManager.GetObject(AAlupaventa)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolMedir.Image = My.Resources.ResourceManager.GetObject(AAmedir)

        Me.BackColor = colorfons

        ' From here on, any runtime error, including in the label lookups or the background load,
        ' is skipped and execution goes on with the next statement.
        On Error Resume Next
        ' Cleared first so frase0 stays empty if its lookup below fails.
        frase0 = ""

        Me.Text = leeretiqueta("grafic_cartografia", "me")
        ToolFichero.ToolTipText = leeretiqueta("grafic_cartografia", "ToolFichero")
        SalirToolStripMenuItem.Text = leeretiqueta("grafic_cartografia", "SalirTool")
        ToolLabelCapas.ToolTipText = leeretiqueta("grafic_cartografia", "ToolLabelCapas")
        Tooldesplegarcapas.ToolTipText = leeretiqueta("grafic_cartografia", "Tooldesplegarcapas")
        ToolDesmarcaTot.ToolTipText = leeretiqueta("grafic_cartografia", "ToolDesmarcatot")
        ToolMarcaTot.ToolTipText = leeretiqueta("grafic_cartografia", "ToolMarcatot")
        ToolZoomMenos.ToolTipText = leeretiqueta("grafic_cartografia", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("grafic_cartografia", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("grafic_cartografia", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_cartografia", "ToolZoomVentana")
        ToolMedir.ToolTipText = leeretiqueta("grafic_cartografia", "ToolMedir")
        ToolConfig.ToolTipText = leeretiqueta("grafic_cartografia", "ToolConfig")
        frase0 = leeretiqueta("grafic_cartografia", "frase0")
        frase1 = leeretiqueta("grafic_cartografia", "frase1")
        frase2 = leeretiqueta("grafic_cartografia", "frase2")
        frase3 = leeretiqueta("grafic_cartografia", "frase3")
        frase4 = leeretiqueta("grafic_cartografia", "frase4")
        frase5 = leeretiqueta("grafic_cartografia", "frase5")
        frase6 = leeretiqueta("grafic_cartografia", "frase6")

        convereje.graficplan2.Enabled = False
        convereje.graficplan3.Enabled = False
        repregraf.graficplan2.Enabled = False
        repregraf.graficplan3.Enabled = False
        ' Lets the other forms repaint their disabled items before the background load starts.
        Application.DoEvents()

        ' Zoom and wheel state start at zero so the first drawing shows the full extents.
        zoom = 0
        valorrueda = 0

        calculadografpla = False
        finalizar = False
        nomfondotot = nomcartotot

        If llamarepregrafcarto Then
            ' Compares the last three characters, uppercased, so "plan.dxf" gives "DXF" and
            ' "mapa.Kml" gives "KML"; other extensions load no background.
            If UCase(Mid(nomfondotot, Len(nomfondotot) - 2, 3)) = "DXF" Then
                modelo_DXF()
            End If
            If UCase(Mid(nomfondotot, Len(nomfondotot) - 2, 3)) = "KML" Then
                modelo_Google()
            End If
        End If

        CheckList.Top = 31
        CheckList.Left = 73
        ' The list sits under the layers label and is 65 pixels wider than it.
        CheckList.Width = ToolLabelCapas.Width + 65

        ToolDesmarcaTot.Visible = False
        ToolMarcaTot.Visible = False

        ' finalizar was cleared above, so it is true here only if the background load set it; it
        ' is reset before leaving so it does not carry into the next load.
        If finalizar Then
            finalizar = False
            rut_salir()
            Exit Sub
        End If

        ventaplan.Visible = True
        ToolText1.Visible = False
        ToolInfo1.Visible = False
        ToolInfo1.Text = ""
        ToolText2.Visible = False
        ToolInfo2.Visible = False
        ToolInfo2.Text = ""
        ToolText3.Visible = False
        ToolInfo3.Visible = False
        ToolInfo3.Text = ""
        ToolText4.Visible = False
        ToolInfo4.Visible = False
        ToolInfo4.Text = ""
        dinamicDist.Text = ""
        dinamicDist.Visible = False

        'forzar el dibujo
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Double-buffered user painting of the whole form, so redraws of the background do not
        ' flicker.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

    End Sub


    ''' <summary>
    ''' Order matters: extents are searched only after the data is loaded, and drawing uses the plan
    ''' extents copied just before it.
    ''' </summary>
    Private Sub modelo_DXF()

        cargar_fondoDXF()
        fondoplantacargado = True
        rut_busquedaMinMaxXY()
        ' A flat extent is widened, e.g. all points at x = 100 give xmin = xmax = 100, so xmax
        ' becomes 130 and the range has nonzero width.
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        zoom = 0
        dibuja_fondo()

    End Sub


    ''' <summary>
    ''' Same steps as the DXF path, with the Google KML loader filling the data.
    ''' </summary>
    Private Sub modelo_Google()

        cargar_fondoGoogle()
        fondoplantacargado = True
        rut_busquedaMinMaxXY()
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        zoom = 0
        dibuja_fondo()

    End Sub

    Private Sub cargar_fondoDXF()
        ' Fills alist with the background entities and matcapas with totcapas layer names.
        cargar_fondoDXF_matcapas(nomfondotot, alist, totcapas, matcapas)
        ' Index of the last entry in alist, e.g. 50 entries give 49.
        totmediofondo = alist.Count - 1
        ' matcapas is read from index 1 while CheckList items are indexed from 0, hence the
        ' different ranges of the two loops.
        For i = 1 To totcapas
            CheckList.Items.Add(matcapas(i))
        Next i
        ' Every layer starts checked. The totcapas items were all added just above.
        For i = 0 To totcapas - 1
            CheckList.SetItemChecked(i, True)
        Next i
        ' Restores the normal cursor once the layers are listed.
        Cursor.Current = Cursors.Default
    End Sub


End Class
