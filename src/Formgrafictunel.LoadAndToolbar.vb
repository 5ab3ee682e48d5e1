' Displays tunnel cross-sections one chainage (PK) at a time and lets the user zoom, measure and
' step through the section's elements. Load picks icon resources and localized texts, initializes
' the grid and, depending on which form opened it and on modelofin, runs a data loader. Choosing a
' PK in ToolComboPK rebuilds the surface list, recalculates the section with rut_calcula_valores
' and collects boundary points into mattramos from matcortes. The toolbar, mouse and resize
' handlers mostly set the shared zoom and accionmom values and then redraw through dibuja_seccion.
' The calculo_tamaño routines turn the xmin..xmax, ymin..ymax extent and the ventatu size into
' escala, pixel offsets and the visible world window.
Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    Private Sub Formgrafictunel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim vconfiaux As regisconfig


        ' formatover selects one of two icon resource sets. Any other value leaves the AA names
        ' unchanged for the GetObject calls below.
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
            AADXF = "dxf-11"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If

        ' ResourceManager.GetObject returns Nothing for a name it can't find, so a missing
        ' resource leaves that button without an image rather than failing.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)

        ' All four profile-navigation buttons share the same background image.
        ToolPrimerPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMenosPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMasPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolUltimoPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolZoomMenos.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupamenos)
        ToolZoomMas.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupamas)
        ToolZoomTot.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupatot)
        ToolZoomVentana.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupaventa)

        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)

        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolMedir.Image = My.Resources.ResourceManager.GetObject(AAmedir)

        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons

        ' From here on, a runtime error in the rest of Load is skipped and execution continues
        ' with the next statement, so a missing label or a failing loader doesn't stop the form
        ' from opening.
        On Error Resume Next


        ' Clearing first means that a phrase whose lookup fails under Resume Next stays empty
        ' rather than keeping an earlier text.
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

        ' Every text is looked up by the section key "grafic_tunel" plus an item key.
        Me.Text = leeretiqueta("grafic_tunel", "me")
        graficgridtunel.Columns(0).HeaderText = leeretiqueta("grafic_tunel", "graficgridtunel_0")
        graficgridtunel.Columns(1).HeaderText = leeretiqueta("grafic_tunel", "graficgridtunel_1")

        SalirToolStripMenuItem.Text = leeretiqueta("grafic_tunel", "salir")
        frase0 = leeretiqueta("grafic_tunel", "frase0")
        frase1 = leeretiqueta("grafic_tunel", "frase1")
        frase2 = leeretiqueta("grafic_tunel", "frase2")
        frase3 = leeretiqueta("grafic_tunel", "frase3")
        frase4 = leeretiqueta("grafic_tunel", "frase4")
        frase5 = leeretiqueta("grafic_tunel", "frase5")
        frase6 = leeretiqueta("grafic_tunel", "frase6")
        frase7 = leeretiqueta("grafic_tunel", "frase7")
        frase8 = leeretiqueta("grafic_tunel", "frase8")
        frase9 = leeretiqueta("grafic_tunel", "frase9")
        frase10 = leeretiqueta("grafic_tunel", "frase10")
        frase11 = leeretiqueta("grafic_tunel", "frase11")
        frase12 = leeretiqueta("grafic_tunel", "frase12")
        frase13 = leeretiqueta("grafic_tunel", "frase13")
        frase14 = leeretiqueta("grafic_tunel", "frase14")
        frase15 = leeretiqueta("grafic_tunel", "frase15")
        frase16 = leeretiqueta("grafic_tunel", "frase16")
        frase17 = leeretiqueta("grafic_tunel", "frase17")
        frase18 = leeretiqueta("grafic_tunel", "frase18")
        frase19 = leeretiqueta("grafic_tunel", "frase19")
        frase20 = leeretiqueta("grafic_tunel", "frase20")
        frase21 = leeretiqueta("grafic_tunel", "frase21")
        frase22 = leeretiqueta("grafic_tunel", "frase22")
        frase23 = leeretiqueta("grafic_tunel", "frase23")
        frase24 = leeretiqueta("grafic_tunel", "frase24")


        ' These eight lines are the help entries that ayuda_Click shows.
        fraseA0 = leeretiqueta("grafic_tunel", "fraseA0")
        fraseA1 = leeretiqueta("grafic_tunel", "fraseA1")
        fraseA2 = leeretiqueta("grafic_tunel", "fraseA2")
        fraseA3 = leeretiqueta("grafic_tunel", "fraseA3")
        fraseA4 = leeretiqueta("grafic_tunel", "fraseA4")
        fraseA5 = leeretiqueta("grafic_tunel", "fraseA5")
        fraseA6 = leeretiqueta("grafic_tunel", "fraseA6")
        fraseA7 = leeretiqueta("grafic_tunel", "fraseA7")

        maximsec = 200

        ' The graficsec2 and graficsec3 controls on the convereje and repregraf forms are disabled
        ' while this form loads.
        convereje.graficsec2.Enabled = False
        convereje.graficsec3.Enabled = False


        repregraf.graficsec2.Enabled = False
        repregraf.graficsec3.Enabled = False

        inicializa_grid()



        ' DoEvents lets pending window messages, such as painting the new form, be handled before
        ' the data loaders run.
        Application.DoEvents()
        zoom = 0
        valorrueda = 0


        ' The loader depends on both the calling form flag (llamaconvereje or llamarepregrafsec)
        ' and modelofin. Either caller reaches the same loader for a given model.
        If llamaconvereje And modelofin = "DATACONVERT" Then
            modelo_Data_Convert()
        End If

        If llamarepregrafsec And modelofin = "DATACONVERT" Then
            modelo_Data_Convert()
        End If

        If llamaconvereje And modelofin = "TRIMBLE TUNEL (TXL)" Then

            ' Compares the last four characters of nomjobtot without regard to case. For example,
            ' "obra.txl" has length 8, Mid(…, 5, 4) gives ".txl", and UCase turns it into ".TXL".
            If UCase(Mid(nomjobtot, Len(nomjobtot) - 3, 4)) = ".TXL" Then
                modelo_trimble_TXL()
            End If

        End If

        If llamarepregrafsec And modelofin = "TRIMBLE TUNEL (TXL)" Then

            If UCase(Mid(nomjobtot, Len(nomjobtot) - 3, 4)) = ".TXL" Then
                modelo_trimble_TXL()
            End If

        End If


        ' The flag is cleared before rutina_salir runs, so a later Load won't find it still set.
        If finalizar Then
            finalizar = False
            rutina_salir()
        End If


        ' The four measurement label/value pairs and dinamicDist stay hidden until ToolMedir_Click
        ' shows them.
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

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rutina_salir()
    End Sub


    ''' <summary>
    ''' Loads the section for the chosen PK: fills the surface list, recalculates the section, and
    ''' rebuilds mattramos with one, two or three points per element of matcortes. It then resets
    ''' the element cursor and refreshes the data list.
    ''' </summary>
    Private Sub ToolComboPK_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolComboPK.SelectedIndexChanged

        Dim xe, ye, amplit As Double
        Dim pknum, iiseccione, w1, w2, posalfanum, pkentul, ensisupl, wjuant As Integer
        Dim wauxiliar, elnomopk As String
        Dim waux, waux2 As String
        Dim giro1, giro2, giro2aux, longiarc, ampli1, ampli2, xci, yci, xri, yri, alfa, beta, sennn1, cosss2, x1, y1 As Double
        Dim xi, yi, longi, xf, yf, xti, yti, xtf, ytf As Double


        Dim tipopunto As String
        Dim acoascot As String

        waux = ""
        waux2 = ""
        elnomopk = ""
        ComboSuperficies.Items.Clear()

        ' Linear scan over the 1-based rows 1..nlistpk. If several rows match, the last one sets
        ' xe, ye and elnomopk, and every matching row adds its surfaces. If none match,
        ' rut_calcula_valores receives 0, 0 and "".
        For iiseccione = 1 To nlistpk

            If matlistpk(iiseccione, 1) = ToolComboPK.SelectedItem Then

                xe = matlistpk(iiseccione, 1)
                ye = matlistpk(iiseccione, 2)
                elnomopk = matlistplantilla(iiseccione, 1)
                pknum = 0
                wjuant = 0

                LabelSeccion.Text = elnomopk

                waux = matlistplantilla(iiseccione, 2)

                ' Extracts each name enclosed in square brackets. "[Roca][Hormigon]" yields "Roca"
                ' and "Hormigon". Setting w1 to w2 makes the outer loop resume after the closing
                ' bracket. A "[" with no closing "]" adds nothing.
                For w1 = 1 To Len(waux)
                    If Mid(waux, w1, 1) = "[" Then
                        waux2 = ""
                        For w2 = w1 + 1 To Len(waux)
                            If Mid(waux, w2, 1) <> "]" Then waux2 = waux2 + Mid(waux, w2, 1) Else ComboSuperficies.Items.Add(waux2) : w1 = w2 : Exit For
                        Next w2

                    End If
                Next w1

            End If

        Next iiseccione

        ' Setting the index after Items.Clear (which leaves it at -1) raises
        ' ComboSuperficies_SelectedIndexChanged here, before rut_calcula_valores and the mattramos
        ' rebuild below.
        If ComboSuperficies.Items.Count > 0 Then ComboSuperficies.SelectedIndex = 0

        ' The loop below reads totcortes, matcortes and matcortesstr right after this call.
        rut_calcula_valores(xe, ye, elnomopk)


        ' mattramos is rebuilt from index 1 on each selection, and totlimites ends as the count of
        ' stored points.
        totlimites = 0

        For iiseccione = 1 To totcortes

            ' pk, pendiente and radio are not locals, so after the loop they hold the last
            ' element's values.
            pk = matcortes(iiseccione, 0)
            xi = matcortes(iiseccione, 1)
            yi = matcortes(iiseccione, 2)
            pendiente = matcortes(iiseccione, 3)
            longi = matcortes(iiseccione, 4)
            radio = matcortes(iiseccione, 5)
            xf = matcortes(iiseccione, 7)
            yf = matcortes(iiseccione, 8)

            xti = matcortes(iiseccione, 9)
            yti = matcortes(iiseccione, 10)
            xtf = matcortes(iiseccione, 11)
            ytf = matcortes(iiseccione, 12)


            tipopunto = Trim(matcortesstr(iiseccione, 1))
            acoascot = Trim(matcortesstr(iiseccione, 2))

            ' A single point contributes only its end coordinates.
            If tipopunto = "Punto I" Then
                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xf
                mattramos(totlimites, 2) = yf
            End If


            ' Each line type adds two points: (xf, yf) and (xti, yti).
            If tipopunto = "Línea HV" Or tipopunto = "Línea PD" Or tipopunto = "Línea F" Then
                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xf
                mattramos(totlimites, 2) = yf

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xti
                mattramos(totlimites, 2) = yti

            End If


            ' Arcs add three points: (xf, yf), an extra point from analiza_circulo, and (xti,
            ' yti). Angles are centesimal, with 400 to a full turn.
            If tipopunto = "Arc CA" Or tipopunto = "Arc A" Or tipopunto = "Arc FR" Then

                halla_angulo_centesimal(xtf, ytf, xf, yf, giro1)

                ' Turns the bearing from halla_angulo_centesimal by 100, a quarter turn, before it
                ' is used as the azimuth for analiza_circulo.
                giro2 = (giro1 + 100)

                ' Wraps the angle back into range: 350 + 100 = 450 becomes 50. A result of exactly
                ' 400 is kept.
                If giro2 > 400 Then giro2 = giro2 - 400
                ' longi is used as the arc's angle in centesimal units. With radio 5 and longi
                ' 100, the length is 2·π·5·100/400 ≈ 7.854, and half of that, ≈ 3.927, goes to
                ' longitraz.
                longiarc = 2 * pi * radio * longi / 400

                ' analiza_circulo takes its input from these shared trazado fields and returns its
                ' point in xsal and ysal.
                xtraz = xf
                ytraz = yf
                aztraz = giro2
                longitraz = longiarc / 2
                radiotraz = radio
                analiza_circulo()
                x1 = xsal
                y1 = ysal

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xf
                mattramos(totlimites, 2) = yf

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = x1
                mattramos(totlimites, 2) = y1

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xti
                mattramos(totlimites, 2) = yti

            End If


        Next iiseccione

        ' The element cursor is reset to iniposicortes right after this call, and the step buttons
        ' stay within iniposicortes..finposicortes.
        rut_inifin_superselec()

        posicortes = iniposicortes
        zoom = 0


        actualiza_lista_datos()



        ' TrackBar.Value throws outside Minimum..Maximum, so the trackbar range has to cover the
        ' combo's indices.
        TrackBar1.Value = ToolComboPK.SelectedIndex

    End Sub


    ''' <summary>
    ''' Each zoom button stores a zoom code in the shared field and then redraws with
    ''' dibuja_seccion.
    ''' </summary>
    Private Sub ToolZoomMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        zoom = 2
        dibuja_seccion()
    End Sub

    Private Sub ToolZoomMas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_seccion()
    End Sub

    ''' <summary>
    ''' Zoom-all also cancels any pending action and restores the default cursor.
    ''' </summary>
    Private Sub ToolZoomTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        accion = 0

        ventatu.Cursor = Cursors.Default
        zoom = 0

        dibuja_seccion()
    End Sub

    ''' <summary>
    ''' Nothing is redrawn here. Only the action code 1010, zoom 3 and the cross cursor are set.
    ''' </summary>
    Private Sub ToolZoomVentana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        zoom = 3

        accionmom = 1010
        ventatu.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' The navigation buttons only change the combo index, and the loading work runs in
    ''' ToolComboPK_SelectedIndexChanged. Selecting the index that is already current raises no
    ''' event.
    ''' </summary>
    Private Sub ToolPrimerPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPrimerPerfil.Click
        ToolComboPK.SelectedIndex = 0
    End Sub

    Private Sub ToolUltimoPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolUltimoPerfil.Click
        Dim nume1 As Integer
        ' With an empty list this sets -1, which clears the selection.
        nume1 = ToolComboPK.Items.Count
        ToolComboPK.SelectedIndex = nume1 - 1
    End Sub

    Private Sub ToolMenosPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMenosPerfil.Click
        Dim punt As Integer

        punt = ToolComboPK.SelectedIndex
        ' Bounds guard: at index 0 the button does nothing.
        If punt > 0 Then ToolComboPK.SelectedIndex = punt - 1

    End Sub

    Private Sub ToolMasPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMasPerfil.Click
        Dim punt As Integer
        Dim nume1 As Integer

        nume1 = ToolComboPK.Items.Count
        punt = ToolComboPK.SelectedIndex
        ' With 10 items, index 9 is the last one and the click is ignored.
        If punt < nume1 - 1 Then ToolComboPK.SelectedIndex = punt + 1
    End Sub

    ''' <summary>
    ''' Opens the configuration dialog modally with vcadena4 set to "seccion". It disposes the
    ''' dialog once it closes, then redraws so that any changed settings are shown.
    ''' </summary>
    Private Sub ToolConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolConfig.Click

        Dim presencia2 As New FormCFG

        vcadena4 = "seccion"
        presencia2.ShowDialog()
        presencia2.Dispose()

        dibuja_seccion()

    End Sub

    ''' <summary>
    ''' Starts measuring by setting action code 1012 and a cross cursor. It then shows the four
    ''' value pairs, emptied. The prompt text is fixed here rather than read through leeretiqueta.
    ''' </summary>
    Private Sub ToolMedir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMedir.Click
        Panel1.Focus()
        accionmom = 1012
        ventatu.Cursor = Cursors.Cross


        ToolProceso1.Text = "Señalar primer punto"

        ToolText1.Visible = True
        ToolInfo1.Visible = True
        ToolInfo1.Text = ""

        ToolText2.Visible = True
        ToolInfo2.Visible = True
        ToolInfo2.Text = ""

        ToolText3.Visible = True
        ToolInfo3.Visible = True
        ToolInfo3.Text = ""

        ToolText4.Visible = True
        ToolInfo4.Visible = True
        ToolInfo4.Text = ""


    End Sub


    ''' <summary>
    ''' Toggles capturar and swaps the button image between the AAcaptura and AAcaptura2 resources,
    ''' so the icon shows the current state.
    ''' </summary>
    Private Sub ToolCaptura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click


        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If


    End Sub

    ''' <summary>
    ''' Steps within iniposicortes..finposicortes. With 3..5 and posicortes already 5, the click
    ''' returns with nothing changed. The previous zoom is saved in zoomant before the code is set
    ''' to 7.
    ''' </summary>
    Private Sub possec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles possec.Click
        Panel1.Focus()
        If posicortes + 1 > finposicortes Then Return
        posicortes = posicortes + 1

        zoomant = zoom
        zoom = 7

        actualiza_lista_datos()


    End Sub


    Private Sub antsec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles antsec.Click
        Panel1.Focus()

        If posicortes - 1 < iniposicortes Then Return
        posicortes = posicortes - 1

        zoomant = zoom
        zoom = 7

        actualiza_lista_datos()

    End Sub

    ''' <summary>
    ''' First and last jump straight to the range ends, so they need no bounds check.
    ''' </summary>
    Private Sub primerasec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles primerasec.Click
        Panel1.Focus()

        posicortes = iniposicortes


        zoomant = zoom
        zoom = 7

        actualiza_lista_datos()

    End Sub

    Private Sub ultimasec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ultimasec.Click
        Panel1.Focus()

        posicortes = finposicortes

        zoomant = zoom
        zoom = 7

        actualiza_lista_datos()
    End Sub

    ''' <summary>
    ''' Toggles the help list below the button. Its right edge lines up with the button's right
    ''' edge, and because the two ListAyuda.Height terms cancel, the top is Panel1.Top + ayuda.Top +
    ''' ayuda.Height + 4. The items are refilled each time the list is shown.
    ''' </summary>
    Private Sub ayuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ayuda.Click

        ListAyuda.Left = Panel1.Left + ayuda.Left - ListAyuda.Width + ayuda.Width
        ListAyuda.Top = Panel1.Top + ayuda.Top + ListAyuda.Height - ListAyuda.Height + ayuda.Height + 4

        If ListAyuda.Visible = False Then
            ListAyuda.Visible = True
            ListAyuda.Items.Clear()
            ListAyuda.Items.Add(fraseA0)
            ListAyuda.Items.Add(fraseA1)
            ListAyuda.Items.Add(fraseA2)
            ListAyuda.Items.Add(fraseA3)
            ListAyuda.Items.Add(fraseA4)
            ListAyuda.Items.Add(fraseA5)
            ListAyuda.Items.Add(fraseA6)
            ListAyuda.Items.Add(fraseA7)
        Else
            ListAyuda.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' A new surface resets the element range and the cursor, then redraws.
    ''' </summary>
    Private Sub ComboSuperficies_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSuperficies.SelectedIndexChanged

        rut_inifin_superselec()

        posicortes = iniposicortes
        dibuja_seccion()


    End Sub

    ''' <summary>
    ''' Fits the drawing extent inside ventatu with a 20-pixel margin on each side. Of the two axis
    ''' scales it keeps the smaller, so the whole extent fits on both axes, and it centers the
    ''' leftover space.
    ''' </summary>
    Private Sub calculo_tamaño_visu()

        Dim knx, kny, v1n, h1n As Object
        Dim dimdib, alfa1, elanchocariz, declara1 As Double

        knx = xmax - xmin
        kny = ymax - ymin
        v1n = ventatu.Width - 40
        h1n = ventatu.Height - 40
        knx = v1n / knx
        kny = h1n / kny

        ' Example: an extent of 100×50 in a 540×340 window gives v1n = 500 and h1n = 300, so knx =
        ' 5, kny = 6 and escala = 5. Then increx = 0/2 + 20 = 20 and increy = 50/2 + 20 = 45.
        If kny < knx Then
            escala = kny
        Else
            escala = knx
        End If

        increx = v1n - (xmax - xmin) * escala
        increx = increx / 2
        increx = increx + 20

        increy = h1n - (ymax - ymin) * escala

        increy = increy / 2
        increy = increy + 20

        increxx = increx
        increyy = increy

        ' Converts the window's pixel edges back to world coordinates. In the example above the
        ' visible x runs from xmin−4 to xmin+104, and y from ymin−9 to ymin+59, which is 340/5 =
        ' 68 units.
        xminventa = (0 - increx) / escala + xmin
        xmaxventa = (ventatu.Width - increx) / escala + xmin

        yminventa = ((ventatu.Height - ventatu.Height) - increy) / escala + ymin
        ymaxventa = ((ventatu.Height - 0) - increy) / escala + ymin


    End Sub


    ''' <summary>
    ''' Same fit as calculo_tamaño_visu but without a margin, using the full width and height. A
    ''' zero width or height in the extent leaves escala and the offsets at their previous values.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional()

        Dim knx, kny, v1n, h1n As Object
        Dim dimdib, alfa1, elanchocariz, declara1 As Double

        knx = xmax - xmin
        kny = ymax - ymin
        v1n = ventatu.Width
        h1n = ventatu.Height

        If knx = 0 Or kny = 0 Then

        Else

            knx = v1n / knx
            kny = h1n / kny

            If kny < knx Then
                escala = kny
            Else
                escala = knx
            End If

            increy = h1n - (ymax - ymin) * escala
            increy = increy / 2

            increx = v1n - (xmax - xmin) * escala
            increx = increx / 2
            increxx = increx
            increyy = increy


            xminventa = (0 - increx) / escala + xmin
            xmaxventa = (ventatu.Width - increx) / escala + xmin

            yminventa = ((ventatu.Height - ventatu.Height) - increy) / escala + ymin
            ymaxventa = (ventatu.Height - increy) / escala + ymin


        End If


    End Sub

    ''' <summary>
    ''' Keeps the current escala and zeroes the offsets. The visible window therefore starts at
    ''' (xmin, ymin) and spans Width/escala by Height/escala world units.
    ''' </summary>
    Private Sub calculo_tamaño_rueda()


        increx = 0
        increy = 0

        increxx = increx
        increyy = increy

        xminventa = (0 - increx) / escala + xmin
        xmaxventa = (ventatu.Width - increx) / escala + xmin
        yminventa = ((ventatu.Height - ventatu.Height) - increy) / escala + ymin
        ymaxventa = (ventatu.Height - increy) / escala + ymin

    End Sub


    Private Sub Formgrafictunel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub


    ''' <summary>
    ''' Reacts only when the pointer lies inside ventatu's bounds. Wheel up sets code 5 and wheel
    ''' down sets code 6. A zero delta does nothing.
    ''' </summary>
    Private Sub Formgrafictunel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If e.Location.X > ventatu.Left And e.Location.X < ventatu.Left + ventatu.Width And e.Location.Y > ventatu.Top And e.Location.Y < ventatu.Top + ventatu.Height Then


            If e.Delta > 0 Then
                zoom = 5
                dibuja_seccion()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_seccion()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Lays out the form: ventatu fills the left part and leaves room for the grid. A form 1000
    ''' wide with a grid 300 wide gives ventatu a width of 1000−12−4−300−25 = 659. Panel3, which
    ''' holds the trackbar, overlaps ventatu's bottom edge by one pixel. Panel2, the grid and Panel1
    ''' stack on the right. The view is then refit with zoom 0.
    ''' </summary>
    Private Sub Formgrafictunel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ventatu.Top = 44
        ventatu.Left = 12
        ventatu.Width = Me.Width - 12 - 4 - graficgridtunel.Width - 25
        ventatu.Height = Me.Height - 120 - 25

        Panel3.Top = ventatu.Top + ventatu.Height - 1
        Panel3.Left = 12
        Panel3.Width = ventatu.Width
        Panel3.Height = 31

        TrackBar1.Left = 0
        TrackBar1.Top = 0
        TrackBar1.Width = Panel3.Width - 2


        Panel2.Top = 44
        Panel2.Left = 12 + ventatu.Width + 3

        graficgridtunel.Top = Panel2.Top + 62
        graficgridtunel.Left = 12 + ventatu.Width + 3

        Panel1.Top = graficgridtunel.Top + graficgridtunel.Height
        Panel1.Left = graficgridtunel.Left

        zoom = 0

        dibuja_seccion()

    End Sub

    ''' <summary>
    ''' Escape cancels pending actions through rut_deshabilitar_acciones.
    ''' </summary>
    Private Sub Formgrafictunel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then rut_deshabilitar_acciones()

    End Sub

    ''' <summary>
    ''' A middle-button double-click refits the whole drawing like zoom-all, but it leaves the cross
    ''' cursor instead of the default one.
    ''' </summary>
    Private Sub ventatu_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ventatu.MouseDoubleClick

        If e.Button = MouseButtons.Middle Then
            Panel1.Focus()
            accion = 0
            zoom = 0
            dibuja_seccion()
            ventatu.Cursor = Cursors.Cross
        End If

    End Sub
End Class
