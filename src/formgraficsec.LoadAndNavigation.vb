' Sets up the cross-section viewer form and lets the user step through the points of the current
' cut. On load it picks toolbar icons by formatover, fills the captions and the fourteen-row data
' grid from leeretiqueta, and calls one model loader chosen by modelofin. The three click handlers
' each take two consecutive entries of matcortes (distance in column 1, elevation in column 2, a
' talud flag in column 3, code in matcortesstr) and put them into the shared left (…i) and right
' (…d) fields. They then compute pendiente, set zoom to 7 and call actualiza_lista_datos, which
' writes the grid values, copies the pair into the …trans fields and calls dibuja_seccion.
' posicortes keeps the matcortes index of the left point so that the next-section handler can move
' on by one.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    Private Sub formgraficsec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim j As Integer, i As Integer
        Dim actconfig As Modul_variables.regisconfig
        actconfig = New Modul_variables.regisconfig

        ' Only formatover values 1 and 2 choose a resource set. Any other value leaves the AA
        ' names as they were, and the GetObject calls below look up whatever those names hold.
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
            ' Both sets use the same seleccio_punt-2 resource for the second capture icon.
            AAcaptura2 = "seleccio_punt-2"
        End If
        ' Images are looked up by name at run time, so each AA string must match a resource name.
        ' The four profile navigation buttons share one background image.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ToolPrimerPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMenosPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMasPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolUltimoPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolZoomMenos.Image = My.Resources.ResourceManager.GetObject(AAlupamenos)
        ToolZoomMas.Image = My.Resources.ResourceManager.GetObject(AAlupamas)
        ToolZoomTot.Image = My.Resources.ResourceManager.GetObject(AAlupatot)
        ToolZoomVentana.Image = My.Resources.ResourceManager.GetObject(AAlupaventa)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolMedir.Image = My.Resources.ResourceManager.GetObject(AAmedir)


        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons

        ' From here on any run-time error is skipped and execution continues with the next
        ' statement. A failing label lookup or model load therefore does not stop the form from
        ' opening.
        On Error Resume Next


        maximsec = 200

        ' Disables the graficsec2 and graficsec3 items on both the convereje and repregraf forms.
        convereje.graficsec2.Enabled = False
        convereje.graficsec3.Enabled = False
        repregraf.graficsec2.Enabled = False
        repregraf.graficsec3.Enabled = False

        ' Every frase string is cleared before the reload below, so a key that is not reloaded
        ' leaves an empty string rather than text from an earlier load.
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = ""
        frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""
        frase15 = ""
        frase16 = ""
        frase17 = ""
        frase18 = ""
        frase19 = ""
        frase20 = ""
        frase21 = ""
        frase22 = ""
        frase23 = ""
        frase24 = ""
        frase25 = ""
        frase26 = ""
        frase27 = ""
        frase28 = ""
        frase29 = ""
        frase30 = ""
        frase31 = ""
        frase32 = ""
        frase33 = ""
        frase34 = ""
        frase35 = ""
        frase36 = ""
        frase37 = ""
        frase38 = ""
        frase39 = ""
        frase40 = ""
        frase41 = ""


        ' Each caption, tooltip and frase text is read from leeretiqueta under the
        ' grafic_secciones section, with one key per control or phrase.
        Me.Text = leeretiqueta("grafic_secciones", "me")


        graficgridsec.Columns(0).HeaderText = leeretiqueta("grafic_secciones", "graficgridsec_0")
        graficgridsec.Columns(1).HeaderText = leeretiqueta("grafic_secciones", "graficgridsec_1")
        ToolFichero.ToolTipText = leeretiqueta("grafic_secciones", "ToolFichero")
        SalirToolStripMenuItem.Text = leeretiqueta("grafic_secciones", "SalirTool")
        ToolComboPK.ToolTipText = leeretiqueta("grafic_secciones", "ToolComboPK")
        ToolPrimerPerfil.ToolTipText = leeretiqueta("grafic_secciones", "ToolPrimerPerfil")
        ToolMenosPerfil.ToolTipText = leeretiqueta("grafic_secciones", "ToolMenosPerfil")
        ToolMasPerfil.ToolTipText = leeretiqueta("grafic_secciones", "ToolMasPerfil")
        ToolUltimoPerfil.ToolTipText = leeretiqueta("grafic_secciones", "ToolUltimoPerfil")
        ToolZoomMenos.ToolTipText = leeretiqueta("grafic_secciones", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("grafic_secciones", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("grafic_secciones", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_secciones", "ToolZoomVentana")
        ToolMedir.ToolTipText = leeretiqueta("grafic_secciones", "ToolMedir")
        ToolDXF.ToolTipText = leeretiqueta("grafic_secciones", "ToolDXF")
        ToolConfig.ToolTipText = leeretiqueta("grafic_secciones", "ToolConfig")


        frase0 = leeretiqueta("grafic_secciones", "frase0")
        frase1 = leeretiqueta("grafic_secciones", "frase1")
        frase2 = leeretiqueta("grafic_secciones", "frase2")
        frase3 = leeretiqueta("grafic_secciones", "frase3")
        frase4 = leeretiqueta("grafic_secciones", "frase4")
        frase5 = leeretiqueta("grafic_secciones", "frase5")
        frase6 = leeretiqueta("grafic_secciones", "frase6")
        frase7 = leeretiqueta("grafic_secciones", "frase7")
        frase8 = leeretiqueta("grafic_secciones", "frase8")
        frase9 = leeretiqueta("grafic_secciones", "frase9")
        frase10 = leeretiqueta("grafic_secciones", "frase10")
        frase11 = leeretiqueta("grafic_secciones", "frase11")
        frase12 = leeretiqueta("grafic_secciones", "frase12")
        frase13 = leeretiqueta("grafic_secciones", "frase13")
        frase14 = leeretiqueta("grafic_secciones", "frase14")
        frase15 = leeretiqueta("grafic_secciones", "frase15")
        frase16 = leeretiqueta("grafic_secciones", "frase16")
        frase17 = leeretiqueta("grafic_secciones", "frase17")
        frase18 = leeretiqueta("grafic_secciones", "frase18")
        frase19 = leeretiqueta("grafic_secciones", "frase19")
        frase20 = leeretiqueta("grafic_secciones", "frase20")
        frase21 = leeretiqueta("grafic_secciones", "frase21")
        frase23 = leeretiqueta("grafic_secciones", "frase23")
        frase24 = leeretiqueta("grafic_secciones", "frase24")
        frase25 = leeretiqueta("grafic_secciones", "frase25")
        frase26 = leeretiqueta("grafic_secciones", "frase26")
        frase27 = leeretiqueta("grafic_secciones", "frase27")
        frase28 = leeretiqueta("grafic_secciones", "frase28")
        frase29 = leeretiqueta("grafic_secciones", "frase29")
        frase30 = leeretiqueta("grafic_secciones", "frase30")
        frase31 = leeretiqueta("grafic_secciones", "frase31")
        frase32 = leeretiqueta("grafic_secciones", "frase32")
        frase33 = leeretiqueta("grafic_secciones", "frase33")
        frase34 = leeretiqueta("grafic_secciones", "frase34")
        frase35 = leeretiqueta("grafic_secciones", "frase35")
        frase36 = leeretiqueta("grafic_secciones", "frase36")
        frase37 = leeretiqueta("grafic_secciones", "frase37")
        frase38 = leeretiqueta("grafic_secciones", "frase38")
        frase39 = leeretiqueta("grafic_secciones", "frase39")
        frase40 = leeretiqueta("grafic_secciones", "frase40")
        frase41 = leeretiqueta("grafic_secciones", "frase41")

        ' The grid indexer takes (column, row), so i is the column and j the row. Column 0 holds
        ' the labels frase1 to frase16 and column 1 holds the values that actualiza_lista_datos
        ' writes. Rows 2 and 6 are header rows with text in both columns.
        graficgridsec.RowCount = 14

        j = 0
        i = 0
        graficgridsec(i, j).Value = frase1
        ' DarkGray marks section-level and header labels, and LightGray marks per-point labels.
        ' Value cells are Lavender for the section rows 0, 1 and 10 to 13, and LemonChiffon for
        ' the two point blocks in rows 3 to 5 and 7 to 9, all with blue text.
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 0
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.Lavender
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 1
        i = 0
        graficgridsec(i, j).Value = frase2
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 1
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.Lavender
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 2
        i = 0
        graficgridsec(i, j).Value = frase3
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 2
        i = 1
        graficgridsec(i, j).Value = frase4
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 3
        i = 0
        graficgridsec(i, j).Value = frase5
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 3
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.LemonChiffon
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 4
        i = 0
        graficgridsec(i, j).Value = frase6
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 4
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.LemonChiffon
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 5
        i = 0
        graficgridsec(i, j).Value = frase7
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 5
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.LemonChiffon
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 6
        i = 0
        graficgridsec(i, j).Value = frase8
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 6
        i = 1
        graficgridsec(i, j).Value = frase9
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 7
        i = 0
        graficgridsec(i, j).Value = frase10
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 7
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.LemonChiffon
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 8
        i = 0
        graficgridsec(i, j).Value = frase11
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 8
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.LemonChiffon
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 9
        i = 0
        graficgridsec(i, j).Value = frase12
        graficgridsec(i, j).Style.BackColor = Color.LightGray
        j = 9
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.LemonChiffon
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 10
        i = 0
        graficgridsec(i, j).Value = frase13
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 10
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.Lavender
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 11
        i = 0
        graficgridsec(i, j).Value = frase14
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 11
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.Lavender
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 12
        i = 0
        graficgridsec(i, j).Value = frase15
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 12
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.Lavender
        graficgridsec(i, j).Style.ForeColor = Color.Blue
        j = 13
        i = 0
        graficgridsec(i, j).Value = frase16
        graficgridsec(i, j).Style.BackColor = Color.DarkGray
        j = 13
        i = 1
        graficgridsec(i, j).Style.BackColor = Color.Lavender
        graficgridsec(i, j).Style.ForeColor = Color.Blue


        ' Processes pending window messages so the labelled grid can paint before a possibly long
        ' model load starts.
        System.Windows.Forms.Application.DoEvents()

        ' Resets zoom and valorrueda so every opening of the form starts from the same view state.
        zoom = 0
        valorrueda = 0


        ' Only runs when the form was opened from convereje or repregrafsec. Exactly one loader
        ' matches the text in modelofin, and an unknown value loads nothing.
        If (llamaconvereje = True) Or (llamarepregrafsec = True) Then
            If modelofin = "DATACONVERT" Then modelo_Data_Convert()
            If modelofin = "MDT" Then modelo_MDT()
            If modelofin = "CLIP" Then modelo_CLIP()
            If modelofin = "ISPOL" Then modelo_ISPOL()
            If modelofin = "LANDXML" Then modelo_LANDXML()
            If modelofin = "CARTOMAP" Then modelo_CARTOMAP()
            If modelofin = "INROADS" Then modelo_INROADS()
            If modelofin = "HTRAZADO" Then modelo_HTRAZADO()
            If modelofin = "PROTOPO" Then modelo_PROTOPO()
            If modelofin = "GEODIMETER CU-ROAD 3D" Then modelo_GEODIMETER_3D()
        End If
        ' The Trimble loader runs only when nomjobtot ends in .RXL, in any letter case. For
        ' "ROAD.rxl" (length 8), Mid takes 4 characters from position 5, which gives ".rxl", and
        ' UCase turns that into ".RXL".
        If ((llamaconvereje = True) Or (llamarepregrafsec = True)) And (modelofin = "TRIMBLE ROADS (RXL/DC)") Then
            If UCase(Mid(nomjobtot, Len(nomjobtot) - 3, 4)) = ".RXL" Then
                modelo_trimble_RXL()
            End If
        End If

        ' When finalizar is set once the loaders return, the flag is cleared first so that it does
        ' not carry into the next load, and then the form exits through rutina_salir.
        If finalizar Then
            finalizar = False
            rutina_salir()
        End If



        ' The four info slots and the dynamic distance label start hidden and empty.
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

    End Sub

    ''' <summary>
    ''' Fills column 1 of the grid from the shared fields set by the navigation handlers, then
    ''' redraws. Here r is the column and c the row, which is the opposite of the i and j used in
    ''' the load handler.
    ''' </summary>
    Private Sub actualiza_lista_datos()

        Dim c, r As Integer
        Dim dif_cota As Double, dif_dist As Double, dist_ang As Double

        c = 0
        r = 0
        ' Clears the selection on the first label cell, so no cell appears highlighted after the
        ' refresh.
        graficgridsec(r, c).Selected = False

        c = 0
        r = 1
        graficgridsec(r, c).Value = pk

        c = 1
        r = 1
        ' A cotarasan of 9999 means there is no value, so the cell shows dashes. Otherwise
        ' "##0.0##" keeps one to three decimals: 412.3456 shows as "412.346" and 412 shows as
        ' "412.0".
        If cotarasan <> 9999 Then
            graficgridsec(r, c).Value = Format(cotarasan, "##0.0##")
        Else
            graficgridsec(r, c).Value = "----"
        End If

        c = 3
        r = 1
        ' A nonzero taludi flag blanks all three left-point cells (distance, elevation, code) with
        ' dashes, and the taludd checks below do the same for the right point in rows 7 to 9.
        If taludi = 0 Then
            graficgridsec(r, c).Value = Format(distai, "#0.0##")
        Else
            graficgridsec(r, c).Value = "----"
        End If

        c = 4
        r = 1
        If taludi = 0 Then
            graficgridsec(r, c).Value = Format(cotai, "#0.0##")
        Else
            graficgridsec(r, c).Value = "----"
        End If

        c = 5
        r = 1
        If taludi = 0 Then
            graficgridsec(r, c).Value = Trim(codici)
        Else
            graficgridsec(r, c).Value = "----"
        End If

        c = 7
        r = 1
        If taludd = 0 Then
            graficgridsec(r, c).Value = Format(distad, "#0.0##")
        Else
            graficgridsec(r, c).Value = "----"
        End If

        c = 8
        r = 1
        If taludd = 0 Then
            graficgridsec(r, c).Value = Format(cotad, "#0.0##")
        Else
            graficgridsec(r, c).Value = "----"
        End If

        c = 9
        r = 1
        If taludd = 0 Then
            graficgridsec(r, c).Value = Trim(codicd)
        Else
            graficgridsec(r, c).Value = "----"
        End If

        ' The slope is shown with up to six decimals, unlike the three decimals used for
        ' distances.
        c = 10
        r = 1
        graficgridsec(r, c).Value = Format(pendiente, "##0.0####")

        ' Straight-line length between the two points in the distance/elevation plane. For distai
        ' = -3, cotai = 100, distad = 1 and cotad = 103 it is sqrt(16 + 9) = 5, with dif_dist 4
        ' and dif_cota 3.
        dist_ang = Math.Sqrt(((distai - distad) ^ 2) + ((cotai - cotad) ^ 2))
        dist_ang = Math.Abs(dist_ang)

        c = 11
        r = 1
        graficgridsec(r, c).Value = Format(dist_ang, "##0.0##")

        dif_dist = Math.Abs(distai - distad)

        c = 12
        r = 1
        graficgridsec(r, c).Value = Format(dif_dist, "##0.0##")

        ' dif_cota keeps its sign and is positive when the right point is higher, while dif_dist
        ' is always the absolute offset.
        dif_cota = cotad - cotai

        c = 13
        r = 1
        graficgridsec(r, c).Value = Format(dif_cota, "##0.0##")

        ' The trans fields must be set before dibuja_seccion, which draws the segment between the
        ' two current points.
        dist1trans = distai
        dist2trans = distad

        cota1trans = cotai
        cota2trans = cotad

        dibuja_seccion()

    End Sub

    ''' <summary>
    ''' Shows the last pair in matcortes. Entries are used from index 1 to totcortes, so the pair is
    ''' totcortes - 1 and totcortes.
    ''' </summary>
    Private Sub ultimasec_Click(sender As Object, e As System.EventArgs) Handles ultimasec.Click
        Dim ultimapos As Integer, ultimapos2 As Integer

        Panel1.Focus()

        ultimapos = totcortes - 1
        ultimapos2 = totcortes

        distai = matcortes(ultimapos, 1)
        cotai = matcortes(ultimapos, 2)
        codici = matcortesstr(ultimapos)
        taludi = CInt(matcortes(ultimapos, 3))

        distad = matcortes(ultimapos2, 1)
        cotad = matcortes(ultimapos2, 2)
        codicd = matcortesstr(ultimapos2)
        taludd = CInt(matcortes(ultimapos2, 3))

        ' pendiente is a percentage grade built from absolute values. For distai = 2, distad = 6,
        ' cotai = 100 and cotad = 101 on the same side, it is 100 * 1 / |6 - 2| = 25.
        If (cotad = cotai) Then pendiente = 0
        If (cotad <> cotai) And (distad <> distai) And
           (((distai <= 0) And (distad <= 0)) Or
            ((distai >= 0) And (distad >= 0))) Then _
            pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs(Math.Abs(distad) - Math.Abs(distai))
        ' When the points lie on opposite sides with the left one negative, the horizontal run is
        ' the sum of both offsets. For distai = -2 and distad = 2 with a 1-unit rise, it is 100 *
        ' 1 / 4 = 25. When distai > 0 and distad < 0, no branch assigns a value, so pendiente
        ' keeps its earlier value.
        If (cotad <> cotai) And (distad <> distai) And
           (distai < 0) And (distad > 0) Then _
           pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs(Math.Abs(distad) + Math.Abs(distai))
        ' Equal distances with different elevations would divide by zero, so the grade is set to
        ' 0.
        If (cotad <> cotai) And (distad = distai) Then pendiente = 0

        ' The previous zoom is stored in zoomant before the fixed zoom level 7 is applied for the
        ' redraw.
        zoomant = zoom
        zoom = 7
        actualiza_lista_datos()

        ' posicortes holds the index of the left point, which possec uses to step forward.
        posicortes = ultimapos
    End Sub

    ''' <summary>
    ''' Shows the first pair, matcortes entries 1 and 2, and computes pendiente with the same rules
    ''' as ultimasec.
    ''' </summary>
    Private Sub primerasec_Click(sender As Object, e As System.EventArgs) Handles primerasec.Click
        Dim primerapos As Integer, segundapos As Integer

        Panel1.Focus()

        primerapos = 1
        segundapos = 2

        distai = matcortes(primerapos, 1)
        cotai = matcortes(primerapos, 2)
        codici = matcortesstr(primerapos)
        taludi = CInt(matcortes(primerapos, 3))

        distad = matcortes(segundapos, 1)
        cotad = matcortes(segundapos, 2)
        codicd = matcortesstr(segundapos)
        taludd = CInt(matcortes(segundapos, 3))

        If (cotad = cotai) Then pendiente = 0
        If (cotad <> cotai) And (distad <> distai) And
           (((distai <= 0) And (distad <= 0)) Or
            ((distai >= 0) And (distad >= 0))) Then _
            pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs(Math.Abs(distad) - Math.Abs(distai))
        If (cotad <> cotai) And (distad <> distai) And
           (distai < 0) And (distad > 0) Then _
           pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs(Math.Abs(distad) + Math.Abs(distai))
        If (cotad <> cotai) And (distad = distai) Then pendiente = 0

        zoomant = zoom
        zoom = 7
        actualiza_lista_datos()

        posicortes = primerapos
    End Sub

    ''' <summary>
    ''' Moves one step forward: the left point becomes posicortes + 1 and the right point posicortes
    ''' + 2.
    ''' </summary>
    Private Sub possec_Click(sender As Object, e As System.EventArgs) Handles possec.Click
        Dim actualpos As Integer, actualpos2 As Integer

        Panel1.Focus()

        ' The guard keeps posicortes + 2 within totcortes. With totcortes = 5, posicortes 3 moves
        ' to the pair 4 and 5, and at posicortes 4 the click does nothing.
        If posicortes < totcortes - 1 Then

            actualpos = posicortes + 1
            actualpos2 = posicortes + 2

            distai = matcortes(actualpos, 1)
            cotai = matcortes(actualpos, 2)
            codici = matcortesstr(actualpos)
            taludi = CInt(matcortes(actualpos, 3))

            distad = matcortes(actualpos2, 1)
            cotad = matcortes(actualpos2, 2)
            codicd = matcortesstr(actualpos2)
            taludd = CInt(matcortes(actualpos2, 3))

            If (cotad = cotai) Then pendiente = 0
            If (cotad <> cotai) And (distad <> distai) And
               (((distai <= 0) And (distad <= 0)) Or
                ((distai >= 0) And (distad >= 0))) Then _
                pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs(Math.Abs(distad) - Math.Abs(distai))
            If (cotad <> cotai) And (distad <> distai) And
               (distai < 0) And (distad > 0) Then _
               pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs(Math.Abs(distad) + Math.Abs(distai))
            If (cotad <> cotai) And (distad = distai) Then pendiente = 0

            zoomant = zoom
            zoom = 7
            actualiza_lista_datos()

            ' posicortes is updated only after the redraw, and only when the step was taken.
            posicortes = actualpos

        End If

    End Sub

End Class
