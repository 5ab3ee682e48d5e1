' Loads a DC or JXL survey file and fills the country, datum and projection boxes with what it
' finds there. It also restores and saves settings in the random-access file dataconvert.cfg,
' using fixed record numbers: 40 for the last folder, 46 for tolerances and 49 for combo
' selections. Beyond that it sets up the combos and the results grid, computes distance and
' azimuth between two typed points, and enables or disables the inputs for the meteorological and
' refraction corrections. Form-level fields carry state between handlers. calculardista_Click
' fills distaredu, distageo and difcota and sets operativo, and only after that do the decimal
' spinners reformat anything.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Imports OpenNETCF.IO.Ports
Imports System.IO.Ports
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks before discarding loaded points, lets the user pick a file, then reads country,
    ''' projection and zone from it. It matches them against ComboPais and ComboDatum, and finally
    ''' saves the chosen folder in record 40 of dataconvert.cfg.
    ''' </summary>
    Private Sub eligeACU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeACU.Click


        'comprobacion de que si hay datos cargados se borran

        Dim i, longiregi, FicheroRef As Integer
        Dim rdr As regisconfig
        Dim pais, pais2, proyeccion2, zonadc As String
        Dim filtro As String
        Dim OriContX, OriContY, paralelo1, paralelo2 As Double
        Dim lista As Boolean
        Dim codigoAcodigo1 As String
        Dim puntero As Integer
        Dim descripcion2, pais3, proyeccion3, datum3 As String
        Dim x0, z0, datum2, forigi, corigj, cescala, zona2, elipsoide2, airy, proyeccion4, desmeridiano, geoide2, paralelos, signoz0 As String

        rdr = New regisconfig()
        pais = ""
        pais3 = ""
        proyeccion3 = ""
        datum3 = ""
        lista = False
        zonadc = ""

        If ListaPtos_ACU.Count > 0 Then
            Call mensaje(frase7, "SN", frase0, respuesta)
            ' A reply of 7 leaves everything untouched and stops. A reply of 6 empties the point
            ' list, the summary matrix and both grids. Any other reply falls through and keeps the
            ' loaded points while a new file is chosen.
            If respuesta = 7 Then
                Exit Sub
            ElseIf respuesta = 6 Then
                ListaPtos_ACU.Clear()
                matResumen.Initialize()
                GridEst.RowCount = 0
                GridPunt.RowCount = 0
            End If
        Else
        End If

        ' The filter lists DC first, so the dialog opens filtered to .dc files.
        filtro = "Fichero DC(*.dc)|*.dc|Fichero JXL(*.jxl)|*.jxl|Todos los Archivos(*.*)|*.*"

        ' Reset clears the previous file name and settings before the filter and starting folder
        ' are set again. The starting folder is the one saved by an earlier run of this handler.
        dialogoACU.Reset()
        dialogoACU.Filter = filtro
        dialogoACU.InitialDirectory = ultimadireccionCDCI
        If dialogoACU.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomfichACU = dialogoACU.FileName
            ' The three helpers take the path from nomantmenu, so it is set again before each
            ' call. Their results are read right after each call, from solonom, solopath and
            ' termin.
            nomantmenu = nomfichACU
            halla_solo_nom2()
            nomACU.Text = solonom
            nomantmenu = nomfichACU
            halla_solo_path()
            ultimadireccionCDCI = solopath
            nomantmenu = nomfichACU
            halla_terminacion()
            terminacion = termin

            'aqui sera el caso que la terminacion sea dc o jxl

            If UCase(terminacion) = "DC" Then
                pais3 = "---"
                proyeccion3 = "---"
                zonadc = "---"
                rut_obtenerPaisZonaProyeccion_ficheroDC(pais3, proyeccion3, zonadc)
            End If
            If UCase(terminacion) = "JXL" Then
                pais3 = "---"
                proyeccion3 = "---"
                zonadc = "---"
                rut_obtenerPaisZonaProyeccion_ficheroJXL(pais3, proyeccion3, zonadc)
            End If

            txtPaisDC.Text = pais3
            txtProyeccionDC.Text = proyeccion3
            txtZonaDC.Text = zonadc

            ' The readers start from "---", so that value, like a blank, means nothing was found.
            ' The projection search below runs only when the DC reader leaves the country blank
            ' or at "---".
            If Not Trim(pais3) = "" And Not Trim(pais3) = "---" Then
                ' Country match, tried item by item in list order: first exact equality ignoring
                ' case and spaces, then whether the item text occurs inside pais3. Example: pais3
                ' "SPAIN NORTH" selects an item "SPAIN". An earlier item that is only contained
                ' can win over a later exact item.
                lista = False
                For i = 0 To ComboPais.Items.Count - 1
                    pais = ComboPais.Items(i)
                    If UCase(Trim(pais)) = UCase(Trim(pais3)) Then
                        ComboPais.SelectedIndex = i
                        lista = True
                        Exit For
                    ElseIf InStr(1, UCase(Trim(pais3)), UCase(Trim(pais)), CompareMethod.Text) <> 0 Then
                        ComboPais.SelectedIndex = i
                        lista = True
                        Exit For
                    Else
                    End If
                Next
                If lista = True Then
                    ' Datum match against zonadc with three tests per item: equality, zone inside
                    ' item, item inside zone. The first item passing any test is selected. InStr
                    ' returns the start position for an empty search string, so a blank zone or
                    ' blank item counts as a match.
                    For i = 0 To ComboDatum.Items.Count - 1
                        datum3 = ComboDatum.Items(i)
                        If UCase(Trim(datum3)) = UCase(Trim(zonadc)) Then
                            ComboDatum.SelectedIndex = i
                            Exit For
                        ElseIf InStr(1, UCase(Trim(datum3)), UCase(Trim(zonadc)), CompareMethod.Text) <> 0 Then
                            ComboDatum.SelectedIndex = i
                            Exit For
                        ElseIf InStr(1, UCase(Trim(zonadc)), UCase(Trim(datum3)), CompareMethod.Text) <> 0 Then
                            ComboDatum.SelectedIndex = i
                            Exit For

                        Else
                        End If
                    Next
                End If
            Else
                ' Fallback for DC files: read the projection parameters, then look for a row of
                ' mattabla whose parameters equal them. The country and datum come from that row
                ' instead of from the file.
                If UCase(terminacion) = "DC" Then
                    proyeccion2 = ""
                    OriContX = 0
                    OriContY = 0
                    ' falsonorte, falsoeste and factorescala are not locals. They are zeroed here,
                    ' filled ByRef by the reader, and keep their values after this handler.
                    falsonorte = 0
                    falsoeste = 0
                    factorescala = 0
                    paralelo1 = 0
                    paralelo2 = 0
                    rut_obtener_Proyeccion_ficheroDC(proyeccion2, OriContX, OriContY, falsonorte, falsoeste, factorescala, paralelo1, paralelo2)

                    ' mattabla is scanned from row 1 to totmattablaori. The loop never exits
                    ' early, so when several rows match, each one reselects the combos and the
                    ' last matching row decides.
                    For i = 1 To totmattablaori
                        codigoAcodigo1 = mattabla(i, 1)
                        descripcion2 = mattabla(i, 3)
                        pais2 = mattabla(i, 5)
                        x0 = mattabla(i, 6)
                        z0 = mattabla(i, 8)
                        datum2 = mattabla(i, 9)
                        forigi = mattabla(i, 10)
                        corigj = mattabla(i, 11)
                        cescala = mattabla(i, 12)
                        zona2 = mattabla(i, 13)
                        elipsoide2 = mattabla(i, 14)
                        airy = mattabla(i, 15)
                        proyeccion4 = mattabla(i, 16)
                        desmeridiano = mattabla(i, 17)
                        geoide2 = mattabla(i, 18)
                        paralelos = mattabla(i, 19)


                        ' The sign of the Y origin picks the letter compared with column 9. For
                        ' example, -3.5 gives "O", while 0 or 2.1 gives "E". The comparison with
                        ' the trimmed column is exact and case-sensitive.
                        If Val(OriContY) < 0 Then
                            signoz0 = "O"
                        Else
                            signoz0 = "E"
                        End If

                        ' All five numeric tests use exact equality after Val. Val always reads a
                        ' period as the decimal separator, so table values written with a comma
                        ' would parse only up to the comma and fail to match.
                        If Val(cescala) = Val(factorescala) And Val(x0) = Val(OriContX) And Val(z0) = Val(OriContY) And Val(corigj) = Val(falsoeste) And Val(forigi) = Val(falsonorte) And Trim(datum2) = signoz0 Then
                            ' On a match, column 5 becomes the zone and column 1 the country.
                            ' Unlike the first search, the country here must equal the combo item
                            ' exactly; containment is not accepted.
                            zonadc = pais2
                            pais3 = codigoAcodigo1
                            lista = False
                            For puntero = 0 To ComboPais.Items.Count - 1
                                pais = ComboPais.Items(puntero)
                                If UCase(Trim(pais)) = UCase(Trim(pais3)) Then
                                    ComboPais.SelectedIndex = puntero
                                    lista = True
                                    Exit For
                                End If

                            Next
                            If lista = True Then
                                ' Same three-way datum test as above, now against the zone taken
                                ' from the table row.
                                For puntero = 0 To ComboDatum.Items.Count - 1
                                    datum3 = ComboDatum.Items(puntero)
                                    If UCase(Trim(datum3)) = UCase(Trim(zonadc)) Then
                                        ComboDatum.SelectedIndex = puntero
                                        Exit For
                                    ElseIf InStr(1, UCase(Trim(datum3)), UCase(Trim(zonadc)), CompareMethod.Text) <> 0 Then
                                        ComboDatum.SelectedIndex = puntero
                                        Exit For
                                    ElseIf InStr(1, UCase(Trim(zonadc)), UCase(Trim(datum3)), CompareMethod.Text) <> 0 Then
                                        ComboDatum.SelectedIndex = puntero
                                        Exit For
                                    Else
                                    End If
                                Next
                            End If

                        Else
                        End If
                    Next
                End If
            End If
        End If
        ' The record length is Len of the structure. Record 40 is read whole and only its folder
        ' field is changed before it is written back, so the other fields of that record survive.
        ' This also runs when the dialog was cancelled, rewriting the unchanged folder.
        longiregi = Len(rdr)
        FicheroRef = FreeFile()
        FileOpen(FicheroRef, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longiregi)
        FileGet(FicheroRef, rdr, 40)
        rdr.cs3 = Trim(ultimadireccionCDCI)
        FilePut(FicheroRef, rdr, 40)
        FileClose(FicheroRef)


    End Sub

    ''' <summary>
    ''' Shows the configuration dialog modally. Record 46 is read only after ShowDialog returns, so
    ''' any values the dialog stored are picked up.
    ''' </summary>
    Private Sub config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles config.Click

        Dim fConfiguracion As New FormCFG_2()
        Dim rdr As regisconfig
        Dim longiregi, FicheroRef As Integer
        rdr = New regisconfig()
        vcadena4 = "datosCD/CI"
        fConfiguracion.ShowDialog()
        longiregi = Len(rdr)
        FicheroRef = FreeFile()
        FileOpen(FicheroRef, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longiregi)
        ' Record 46 supplies the distance, horizontal-angle and vertical-angle tolerances through
        ' its first three fields.
        FileGet(FicheroRef, rdr, 46)
        TolDist = rdr.cd1
        TolHz = rdr.cd2
        TolV = rdr.cd3
        FileClose(FicheroRef)

        ' Processing is rerun only when at least two points are loaded. With zero or one point the
        ' new tolerances just wait for the next run.
        If ListaPtos_ACU.Count < 2 Then
        Else
            'sera necesario ejecutar las modificaciones por si cambian las tolerancias
            ejecutar_lista_procesos_modificaciones()
            'porque lo que acaba de pasar es que hayan sido modificadas las tolerancias
        End If

    End Sub

    ''' <summary>
    ''' Builds the fixed combo lists and the eight result rows, and hides the refraction-detail
    ''' controls. It then loads the tables, fills the country list and restores the combo indices
    ''' saved in record 49.
    ''' </summary>
    Private Sub Inicializar_combos_checkbox()

        Dim registroComboPais, registroComboProyec, registroComboDatum, registroComboGeoide, registroComboElipsoide, registroCombo6, longiregi, FicheroRef As Integer
        Dim rdrx As regisconfig


        rdrx = New regisconfig()

        Combo1.Items.Clear()
        Combo1.Items.Add(frase2)
        Combo1.Items.Add(frase3)
        ' After Clear the index is -1, so setting it to 0 raises Combo1_SelectedIndexChanged,
        ' which sizes the form for the distance/azimuth panel.
        Combo1.SelectedIndex = 0

        form1CmbBox1CorrecMeteo.Items.Clear()
        form1CmbBox1CorrecMeteo.Items.Add("Simple")
        form1CmbBox1CorrecMeteo.Items.Add("Compuesta (%humedad)")
        form1CmbBox1CorrecMeteo.Items.Add("Compuesta (temp humedad)")
        ' Item order matters: form1CmbBox1CorrecMeteo_SelectedIndexChanged treats indices 0 to 3
        ' as these four formulas.
        form1CmbBox1CorrecMeteo.Items.Add("Completa (temp humedad,long ona)")

        form1Rbtn1CmbBox2CorrecMete.Items.Clear()
        form1Rbtn1CmbBox2CorrecMete.Items.Add("mm Hg (mercurio)")
        form1Rbtn1CmbBox2CorrecMete.Items.Add("milibars")
        form1Rbtn1CmbBox2CorrecMete.SelectedIndex = 1

        ' This raises CheckedChanged only if the box was checked, so on a first run the
        ' meteorological group keeps its designer state.
        form1ChkBoxCorrMeteo.Checked = False

        ' Column 1 holds the label of each correction. Column 0 is the on/off flag that the
        ' checkbox handlers write: row 0 meteorological, row 1 refraction.
        GridResultados.RowCount = 8
        GridResultados.Item(1, 0).Value = Trim("Corrección Meteorològica")
        GridResultados.Item(1, 1).Value = Trim("Correción angular de la refracción")
        GridResultados.Item(1, 2).Value = Trim("Correción angular de la esfericidad")
        GridResultados.Item(1, 3).Value = Trim("Reducción del ángulo de la pendiente del terreno")
        GridResultados.Item(1, 4).Value = Trim("Reducción al horizonte")
        GridResultados.Item(1, 5).Value = Trim("Reducción al nivel del mar")
        GridResultados.Item(1, 6).Value = Trim("Paso de la cuerda al arco")
        GridResultados.Item(1, 7).Value = Trim("Paso de la distáncia elipsoidal a la projección ")

        form1LblCorrecAngRefK.Enabled = False
        form1LblCorrecAngRefK.Visible = False

        ' These controls stay hidden until form1Rbtn2CorrecAngRef is checked; its handler shows
        ' them.
        DG_2.Visible = False
        AV_2.Visible = False
        i_2.Visible = False
        m_2.Visible = False
        Label47.Visible = False
        Label46.Visible = False
        Label42.Visible = False
        Label44.Visible = False
        Label1.Visible = False
        Label43.Visible = False
        Label40.Visible = False
        Label45.Visible = False
        Label41.Visible = False

        ' The first cell is made current and then deselected so no row appears highlighted.
        GridResultados.CurrentCell = GridResultados(1, 0)
        GridResultados.Item(1, 0).Selected = False

        ' The tables are loaded before the country list is built from them. ElipsoPais is cleared
        ' first.
        call cargar_tabla()
        call cargar_tabla_elipsoides()

        ElipsoPais = ""
        Call actualizar_Pais()

        Call buscar_Pais_Proyeccion_mayoritaria()

        ' Record 49 holds the saved indices. Only four of the six values read are applied below.
        longiregi = Len(rdrx)
        FicheroRef = FreeFile()
        FileOpen(FicheroRef, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longiregi)
        FileGet(FicheroRef, rdrx, 49)
        registroComboPais = rdrx.ci1
        registroComboProyec = rdrx.ci2
        registroComboDatum = rdrx.ci3
        registroComboGeoide = rdrx.ci4
        registroComboElipsoide = rdrx.ci5
        registroCombo6 = rdrx.ci6
        FileClose(FicheroRef)

        ' Only the upper bound is checked. For example, with 5 items a stored 4 selects the last
        ' item, while a stored 7 clears the selection to -1.
        If registroComboPais <= ComboPais.Items.Count - 1 Then
            ComboPais.SelectedIndex = registroComboPais
        Else
            ComboPais.SelectedIndex = -1
        End If

        If registroComboProyec <= ComboProyec.Items.Count - 1 Then
            ComboProyec.SelectedIndex = registroComboProyec
        Else
            ComboProyec.SelectedIndex = -1
        End If

        If registroComboDatum <= ComboDatum.Items.Count - 1 Then
            ComboDatum.SelectedIndex = registroComboDatum
        Else
            ComboDatum.SelectedIndex = -1
        End If

        If registroComboGeoide <= ComboGeoide.Items.Count - 1 Then
            ComboGeoide.SelectedIndex = registroComboGeoide
        Else
            ComboGeoide.SelectedIndex = -1
        End If


    End Sub

    'punto para realizar calculos de distancias acimuts entre 2 puntos
    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged

        ' Combo1 switches between two panels. The form is resized for each, and the exit button is
        ' placed 12 pixels below whichever panel is visible.
        If Combo1.Text = frase2 Then
            Me.Width = 605
            Me.Height = 485
            GrupDistaAcimut.Visible = True
            GrupDistaAcimut.Left = 12
            GrupDistaAcimut.Top = 48
            salir.Top = 48 + GrupDistaAcimut.Height + 12
            salir.Left = 12 + calculardista.Left

        Else
            GrupDistaAcimut.Visible = False
        End If
        If Combo1.Text = frase3 Then
            Me.Width = 963
            Me.Height = 725

            TabControl1.Visible = True
            TabControl1.Left = 12
            TabControl1.Top = 48
            salir.Top = 48 + TabControl1.Height + 12
            salir.Left = 12 + calculaReduccion.Left + 5

        Else
            TabControl1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' X and Y of both points are required; a blank Z reads as 0 through Val. Each box is passed
    ''' through rutpunto and written back before its value is read.
    ''' </summary>
    Private Sub calculardista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calculardista.Click

        Dim cota1, cota2, codigo3, x2, y2, z2 As Double
        Dim cadena3 As String
        If Trim(textX1.Text) = "" Or Trim(textY1.Text) = "" Or Trim(textX2.Text) = "" Or Trim(textY2.Text) = "" Then
            Call mensaje(frase1, "A", frase0, respuesta)
        Else
            ' Setting this flag lets the three decimal spinners reformat results; before the first
            ' calculation they do nothing.
            operativo = True
            cadena3 = textX1.Text
            rutpunto(cadena3)
            textX1.Text = cadena3
            cadena3 = textY1.Text
            rutpunto(cadena3)
            textY1.Text = cadena3
            cadena3 = textZ1.Text
            rutpunto(cadena3)
            textZ1.Text = cadena3
            cadena3 = textX2.Text
            rutpunto(cadena3)
            textX2.Text = cadena3
            cadena3 = textY2.Text
            rutpunto(cadena3)
            textY2.Text = cadena3
            cadena3 = textZ2.Text
            rutpunto(cadena3)
            textZ2.Text = cadena3

            ' Despite their names, codigo3, cota1 and cota2 hold X1, Y1 and Z1.
            codigo3 = Val(textX1.Text)
            cota1 = Val(textY1.Text)
            cota2 = Val(textZ1.Text)

            x2 = Val(textX2.Text)
            y2 = Val(textY2.Text)
            z2 = Val(textZ2.Text)

            ' Worked case: P1 (0,0,10) and P2 (3,4,12) give a height difference of 2, a reduced
            ' distance of 5 and a slope distance of sqrt(29), about 5.385.
            difcota = z2 - cota2
            distaredu = Sqrt((x2 - codigo3) ^ 2 + (y2 - cota1) ^ 2)
            distageo = Sqrt((difcota) ^ 2 + (distaredu) ^ 2)

            ' The azimuth is returned through angulcen and shown with four decimals. It is not
            ' affected by the spinners.
            halla_angulo_centesimal(codigo3, cota1, x2, y2, angulcen)
            cadena3 = textDistRedu.Text
            rutina_decimales(distaredu, deciredu.Value, cadena3)
            textDistRedu.Text = cadena3

            cadena3 = textDistGeo.Text
            rutina_decimales(distageo, decigeo.Value, cadena3)
            textDistGeo.Text = cadena3

            cadena3 = textDifCota.Text
            rutina_decimales(difcota, decicota.Value, cadena3)
            textDifCota.Text = cadena3


            textAcimgrad.Text = Format(angulcen, "0.0000")
            cadena3 = textAcimgrad.Text
            rutpunto(cadena3)
            textAcimgrad.Text = cadena3
        End If
    End Sub


    ''' <summary>
    ''' The spinner handlers only reformat the stored result with the new number of decimals;
    ''' nothing is recomputed.
    ''' </summary>
    Private Sub deciredu_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deciredu.ValueChanged
        Dim cadena3 As String
        If operativo = True Then
            cadena3 = textDistRedu.Text
            rutina_decimales(distaredu, deciredu.Value, cadena3)
            textDistRedu.Text = cadena3
        End If
    End Sub


    Private Sub decigeo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles decigeo.ValueChanged
        Dim cadena3 As String
        If operativo = True Then
            cadena3 = textDistGeo.Text
            rutina_decimales(distageo, decigeo.Value, cadena3)
            textDistGeo.Text = cadena3
        End If
    End Sub

    Private Sub decicota_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles decicota.ValueChanged
        Dim cadena3 As String
        If operativo = True Then
            cadena3 = textDifCota.Text
            rutina_decimales(difcota, decicota.Value, cadena3)
            textDifCota.Text = cadena3
        End If

    End Sub
    ''' <summary>
    ''' Turning the option on enables its group and sets flag row 0. If no formula is chosen it
    ''' selects the first one, which raises the combo handler and enables the pressure and
    ''' temperature boxes.
    ''' </summary>
    Private Sub form1ChkBoxCorrMeteo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles form1ChkBoxCorrMeteo.CheckedChanged

        If form1ChkBoxCorrMeteo.Checked = True Then
            GrupBox3.Enabled = True
            If form1CmbBox1CorrecMeteo.SelectedIndex = -1 Then
                form1CmbBox1CorrecMeteo.SelectedIndex = 0
            End If
            GridResultados.Item(0, 0).Value = True
        Else
            GrupBox3.Enabled = False
            GridResultados.Item(0, 0).Value = False
        End If

    End Sub

    ''' <summary>
    ''' All five inputs are disabled and greyed first, then each case enables its own set. Index 0
    ''' enables pressure and temperature; 1 adds humidity; 2 adds form1TxtTempHum instead; 3 adds
    ''' form1TxtTempHum and wavelength. Index -1 leaves all five disabled.
    ''' </summary>
    Private Sub form1CmbBox1CorrecMeteo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles form1CmbBox1CorrecMeteo.SelectedIndexChanged

        form1TxtPressio.Enabled = False
        form1TxtPressio.BackColor = Color.Silver
        form1TxtTemp.Enabled = False
        form1TxtTemp.BackColor = Color.Silver
        form1TxtTempHum.Enabled = False
        form1TxtTempHum.BackColor = Color.Silver
        form1TxtLongOna.Enabled = False
        form1TxtLongOna.BackColor = Color.Silver
        form1TxtHumitat.Enabled = False
        form1TxtHumitat.BackColor = Color.Silver

        ' The selected index is kept in casFormulaBarrel so other code can tell which formula is
        ' in use.
        casFormulaBarrel = form1CmbBox1CorrecMeteo.SelectedIndex

        Select Case casFormulaBarrel
            Case 0
                form1TxtPressio.Enabled = True
                form1TxtPressio.BackColor = Color.White
                form1TxtTemp.Enabled = True
                form1TxtTemp.BackColor = Color.White
            Case 1
                form1TxtPressio.Enabled = True
                form1TxtPressio.BackColor = Color.White
                form1TxtTemp.Enabled = True
                form1TxtTemp.BackColor = Color.White
                form1TxtHumitat.Enabled = True
                form1TxtHumitat.BackColor = Color.White
            Case 2
                form1TxtPressio.Enabled = True
                form1TxtPressio.BackColor = Color.White
                form1TxtTemp.Enabled = True
                form1TxtTemp.BackColor = Color.White
                form1TxtTempHum.Enabled = True
                form1TxtTempHum.BackColor = Color.White
            Case 3
                form1TxtPressio.Enabled = True
                form1TxtPressio.BackColor = Color.White
                form1TxtTemp.Enabled = True
                form1TxtTemp.BackColor = Color.White
                form1TxtTempHum.Enabled = True
                form1TxtTempHum.BackColor = Color.White
                form1TxtLongOna.Enabled = True
                form1TxtLongOna.BackColor = Color.White
        End Select

    End Sub


    ''' <summary>
    ''' Enables the refraction group and mirrors the checkbox in flag row 1 of the results grid.
    ''' </summary>
    Private Sub form1ChkBoxCorrAngRef_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles form1ChkBoxCorrAngRef.CheckedChanged

        If form1ChkBoxCorrAngRef.Checked = True Then
            GrupBox4.Enabled = True
            GridResultados.Item(0, 1).Value = True
        Else
            GrupBox4.Enabled = False
            GridResultados.Item(0, 1).Value = False

        End If
    End Sub

    ''' <summary>
    ''' The textbox and the label share the spot 283,28, and exactly one of them is shown. When this
    ''' option is checked the label and the detail controls appear; otherwise the editable value box
    ''' returns and the details are hidden.
    ''' </summary>
    Private Sub form1Rbtn2CorrecAngRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles form1Rbtn2CorrecAngRef.CheckedChanged
        If form1Rbtn2CorrecAngRef.Checked = True Then

            form1txtCorrAngRefrK.Enabled = False
            form1txtCorrAngRefrK.Visible = False
            form1txtCorrAngRefrK.Left = 283
            form1txtCorrAngRefrK.Top = 28

            form1LblCorrecAngRefK.Enabled = True
            form1LblCorrecAngRefK.Visible = True
            form1LblCorrecAngRefK.Left = 283
            form1LblCorrecAngRefK.Top = 28


            DG_2.Visible = True
            AV_2.Visible = True
            i_2.Visible = True
            m_2.Visible = True
            Label47.Visible = True
            Label46.Visible = True
            Label42.Visible = True
            Label44.Visible = True
            Label1.Visible = True
            Label43.Visible = True
            Label40.Visible = True
            Label45.Visible = True
            Label41.Visible = True

        Else
            form1txtCorrAngRefrK.Enabled = True
            form1txtCorrAngRefrK.Visible = True
            form1txtCorrAngRefrK.Left = 283
            form1txtCorrAngRefrK.Top = 28

            form1LblCorrecAngRefK.Enabled = False
            form1LblCorrecAngRefK.Visible = False
            form1LblCorrecAngRefK.Left = 283
            form1LblCorrecAngRefK.Top = 28

            DG_2.Visible = False
            AV_2.Visible = False
            i_2.Visible = False
            m_2.Visible = False
            Label47.Visible = False
            Label46.Visible = False
            Label42.Visible = False
            Label44.Visible = False
            Label1.Visible = False
            Label43.Visible = False
            Label40.Visible = False
            Label45.Visible = False
            Label41.Visible = False


        End If
    End Sub
End Class
