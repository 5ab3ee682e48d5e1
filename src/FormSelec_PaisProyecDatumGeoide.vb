''' <summary>
''' Lets the user pick a country, projection, datum and geoid from rows loaded out of geodesica.tab
''' and, when it exists, Geodesica2.tab, and looks up the matching ellipsoid values from
''' elipsoide.tab and Elipsoide2.tab. Load fills the shared arrays mattabla and mattablaelipsoides,
''' builds the country list and each country's majority projection, then restores four saved combo
''' indices from dataconvert.cfg. Each combo's change handler rebuilds the next combo: country, then
''' projection, then datum, then geoid, ellipsoid values and hemisphere letter. Accept copies the
''' final choices into the vcadena globals, while Cancel shrinks the shared tables and sets
''' finalizar.
''' </summary>
Public Class FormSelec_PaisProyecDatumGeoide

    ''' <summary>
    ''' totmattablaori counts the rows read from geodesica.tab; rows after it in mattabla come from
    ''' Geodesica2.tab. totmediocalgeo is the record count stored in that file's first record.
    ''' </summary>
    Dim totmattablaori, totmediocalgeo As Integer
    Dim CalOndulacionFets, recalcular_ProProUTM As Boolean
    Dim finalizar_calculos, nuevopais As Boolean
    ''' <summary>
    ''' Index in ComboPais of the last country taken from geodesica.tab. A higher SelectedIndex
    ''' means the separator or a country from Geodesica2.tab.
    ''' </summary>
    Dim numpaisori As Integer
    ''' <summary>
    ''' Rows start at 1. Column 0 holds a ComboPais item, columns 1 and 2 hold its first and last
    ''' mattabla row as Str text, and column 3 holds its most frequent projection.
    ''' </summary>
    Dim tablaPais_Proyeccion(1000, 3) As String
    ''' <summary>
    ''' While True, datum entries are built as column 5 and column 18 joined by "/". The ellipsoid
    ''' and hemisphere lookups always build that form, so they only match while this stays True.
    ''' </summary>
    Dim cambiodatum As Boolean = True
    ''' <summary>
    ''' frase2 is the localized first entry of the geoid list. geoideant keeps the chosen geoid text
    ''' so it can be put back each time the geoid list is rebuilt.
    ''' </summary>
    Dim frase2, geoideant As String
    Dim ElipsoPais As String
    Dim totmattablaelipsoides As Integer
    ''' <summary>
    ''' Values of columns 2 and 3 of the ellipsoid row whose name matches ElipsoPais. They keep
    ''' their previous values when no row matches.
    ''' </summary>
    Dim facElipALocal, facElipBLocal As Double
    Dim Hemi11 As String
    Dim aaboton As String

    Private Sub FormSelec_PaisProyecDatumGeoide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim regisuser As New regisconfig
        Dim ci1, ci2, ci3, ci4 As Integer
        Dim longit As Integer
        Dim arch As Integer

        ' Any formatover value other than 1 or 2 leaves aaboton empty for the button images.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)

        Me.BackColor = colorfons
        Me.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "Me")
        aceptar.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "aceptar")
        cancelar.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "cancelar")
        Label2.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "Label2")
        Label3.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "Label3")
        LabelDatum.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "LabelDatum")
        Label5.Text = leeretiqueta("selec_PaisProyecDatumGeoide", "Label5")
        frase2 = leeretiqueta("selec_PaisProyecDatumGeoide", "frase2")
        geoideant = frase2

        ' Tables hold up to 1600 and 250 rows. Row 0 and column 0 are never used because every
        ' loop starts at 1. Both must be loaded before the country list is built, and the country
        ' list must exist before the majority projections are computed.
        ReDim mattabla(1600, 38)
        ReDim mattablaelipsoides(250, 3)

        Call cargar_tabla()
        Call cargar_tabla_elipsoides()
        Call actualizar_Pais()
        Call buscar_Pais_Proyeccion_mayoritaria()

        ' The config file is opened for random access with a record length equal to the size of
        ' regisuser, and record 49 holds the four saved combo indices.
        longit = Len(regisuser)
        arch = FreeFile()
        FileOpen(arch, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longit)
        FileGet(arch, regisuser, 49)

        ci1 = regisuser.ci1
        ci2 = regisuser.ci2
        ci3 = regisuser.ci3
        ci4 = regisuser.ci4
        ' Indices are applied in cascade order. Setting the country raises its change handler,
        ' which rebuilds the projection list before ci2 is applied, and the same holds for datum
        ' and geoid. An index past the end clears the selection.
        If ci1 <= ComboPais.Items.Count - 1 Then ComboPais.SelectedIndex = ci1 Else ComboPais.SelectedIndex = -1
        If ci2 <= ComboProyec.Items.Count - 1 Then ComboProyec.SelectedIndex = ci2 Else ComboProyec.SelectedIndex = -1
        If ci3 <= ComboDatum.Items.Count - 1 Then ComboDatum.SelectedIndex = ci3 Else ComboDatum.SelectedIndex = -1
        If ci4 <= ComboGeoide.Items.Count - 1 Then ComboGeoide.SelectedIndex = ci4 Else ComboGeoide.SelectedIndex = -1
        ' Read again after the cascade, because selecting the datum rebuilt the geoid list.
        geoideant = ComboGeoide.Text
        FileClose(arch)

        CalOndulacionFets = False
        recalcular_ProProUTM = False
        finalizar_calculos = False
        nuevopais = False

        aplicaorigen = False

    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click

        ' Shrinks the shared tables to one row and signals the caller through finalizar, without
        ' touching the vcadena outputs.
        ReDim mattabla(1, 38)
        ReDim mattablaelipsoides(1, 3)
        finalizar = True
        Me.Hide()
        Me.Close()

    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click

        ' Publishes the selections to globals before closing. The factors are written with 16
        ' decimals in the current culture, so 6378137 becomes 6378137 followed by a separator and
        ' sixteen zeros.
        vcadena11 = Trim(ComboPais.Text)
        vcadena22 = Trim(ComboProyec.Text)
        vcadena33 = Trim(ComboDatum.Text)
        vcadena44 = Trim(ComboGeoide.Text)
        vcadena55 = Trim(ElipsoPais)
        vcadena66 = Format(facElipALocal, "0.0000000000000000")
        vcadena77 = Format(facElipBLocal, "0.0000000000000000")
        vcadena88 = Trim(Hemi11)

        Me.Hide()
        Me.Close()

    End Sub

    Private Sub ComboPais_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPais.SelectedValueChanged

        Dim paisselec As String

        ' The separator line between file countries and Geodesica2.tab countries cannot stay
        ' selected. Jumping to index 0 raises this handler again for the first country.
        If Mid(Trim(ComboPais.Text), 1, 4) = "----" Then
            ComboPais.SelectedIndex = 0

        Else
            paisselec = Trim(ComboPais.Text)
            ' Countries whose name starts with "UTM" keep their datums in file order, and all
            ' others are shown sorted.
            If Mid(paisselec, 1, 3) = "UTM" Then ComboDatum.Sorted = False Else ComboDatum.Sorted = True
            paisselec = Trim(ComboPais.Text)
            ' The projection list is rebuilt first, and selecting its first item cascades to the
            ' datum list. Setting ComboProyec.Text to the majority projection afterwards can
            ' change the selection and cascade once more.
            Call actualizar_Proyeccion(paisselec)
            Call actualizar_Proyeccion_masusada(paisselec)
        End If

    End Sub

    Private Sub ComboProyec_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboProyec.SelectedValueChanged

        Dim paisselec, proyecselec As String

        paisselec = Trim(ComboPais.Text)
        proyecselec = Trim(ComboProyec.Text)

        Call actualizar_Datum(paisselec, proyecselec)

    End Sub

    Private Sub ComboDatum_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDatum.SelectedValueChanged

        Dim paisselec, proyecselec, datumselec As String

        paisselec = Trim(ComboPais.Text)
        proyecselec = Trim(ComboProyec.Text)
        datumselec = Trim(ComboDatum.Text)

        Call actualizar_Geoide(paisselec, proyecselec, datumselec)

        ' The ellipsoid name is found from country, projection and datum. Its two values are then
        ' taken from the first ellipsoid row with that name.
        Call actualizar_valor_elipsoide()

        Dim c As Integer
        For c = 1 To totmattablaelipsoides
            If mattablaelipsoides(c, 1) = ElipsoPais Then
                facElipALocal = Val(mattablaelipsoides(c, 2))
                facElipBLocal = Val(mattablaelipsoides(c, 3))
                Exit For
            End If
        Next

        Dim pais1, datum1 As String
        ' The hemisphere letter comes from the first row matching country and datum, whatever its
        ' projection. It is the first character of column 2, or "N" when that column is empty, and
        ' it keeps its old value when no row matches.
        For c = 1 To totmattabla
            pais1 = Trim(mattabla(c, 1))
            datum1 = Trim(mattabla(c, 5)) & "/" & Trim(mattabla(c, 18))
            If pais1 = Trim(paisselec) And datum1 = Trim(datumselec) Then
                Dim Hemisferio1 As String
                Hemisferio1 = Trim(mattabla(c, 2))
                If Hemisferio1 <> "" Then Hemi11 = Mid(Hemisferio1, 1, 1) Else Hemi11 = "N"
                Exit For
            End If
        Next
    End Sub

    Private Sub ComboGeoide_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboGeoide.SelectedValueChanged

        geoideant = ComboGeoide.Text

    End Sub

    ''' <summary>
    ''' File rows are expected to be grouped by country, since a name is added only when it differs
    ''' from the row before. For example, rows A, A, B, C give items A, B, C and leave numpaisori at
    ''' 2.
    ''' </summary>
    Private Sub actualizar_Pais()

        Dim paisselect1, paisselect2 As String
        Dim c, d As Integer

        numpaisori = 0
        ComboPais.Items.Clear()

        paisselect1 = Trim(mattabla(1, 1))
        ComboPais.Items.Add(paisselect1)
        paisselect2 = paisselect1
        For c = 2 To totmattablaori
            paisselect1 = Trim(mattabla(c, 1))
            If paisselect1 <> paisselect2 Then
                numpaisori = numpaisori + 1
                ComboPais.Items.Add(paisselect1)
                paisselect2 = paisselect1
            End If
        Next

        ' Geodesica2.tab rows need not be grouped. Each name is added once by checking the earlier
        ' rows of that block, even if a file country has the same name.
        If totmattabla > totmattablaori Then ComboPais.Items.Add("-----------------------------------------------------------------")
        For c = totmattablaori + 1 To totmattabla
            paisselect1 = Trim(mattabla(c, 1))
            For d = totmattablaori + 1 To c - 1
                If paisselect1 = Trim(mattabla(d, 1)) Then GoTo HFP
            Next
            ComboPais.Items.Add(paisselect1)
HFP:    Next

        ' When nuevopais is set, the last added country is selected instead of the first.
        If Not nuevopais Then
            ComboPais.SelectedIndex = 0
        Else
            nuevopais = False
            ComboPais.SelectedIndex = ComboPais.Items.Count - 1
        End If

    End Sub

    Private Sub buscar_Pais_Proyeccion_mayoritaria()

        Dim c, d As Integer
        Dim cont As Integer = 0
        Dim iprimer, iultimo As Integer
        Dim iTM, iLAM1SP, iLAM2SP As Integer
        Dim paisselec, proyeccionselec As String
        ' Copies every ComboPais item into tablaPais_Proyeccion, including the separator line.
        For d = 0 To ComboPais.Items.Count - 1
            paisselec = ComboPais.Items(d)
            cont = cont + 1
            tablaPais_Proyeccion(cont, 0) = paisselec
        Next

        For c = 1 To cont
            paisselec = tablaPais_Proyeccion(c, 0)
            iTM = 0
            iLAM1SP = 0
            iLAM2SP = 0
            iprimer = 0
            iultimo = 0
            ' Finds each name's first matching row and the row before the next non-match, or the
            ' last row. Only the first run of consecutive rows counts. For the separator no row
            ' matches, so the empty bounds become 0 and only the unused row 0 is counted.
            For d = 1 To totmattabla
                If iprimer = 0 And mattabla(d, 1) = paisselec Then
                    iprimer = d
                End If
                If iprimer <> 0 And mattabla(d, 1) <> paisselec Then
                    iultimo = d - 1
                    tablaPais_Proyeccion(c, 1) = Str(iprimer)
                    tablaPais_Proyeccion(c, 2) = Str(iultimo)
                    Exit For
                ElseIf iprimer <> 0 And d = totmattabla Then
                    iultimo = totmattabla
                    tablaPais_Proyeccion(c, 1) = Str(iprimer)
                    tablaPais_Proyeccion(c, 2) = Str(iultimo)
                    Exit For
                End If
            Next
        Next
        For c = 1 To cont
            iprimer = Val(tablaPais_Proyeccion(c, 1))
            iultimo = Val(tablaPais_Proyeccion(c, 2))
            iTM = 0
            iLAM1SP = 0
            iLAM2SP = 0
            For d = iprimer To iultimo
                proyeccionselec = Trim(mattabla(d, 3))
                If proyeccionselec = "Transversal Mercator" Then iTM = iTM + 1
                If proyeccionselec = "Lambert (1SP)" Then iLAM1SP = iLAM1SP + 1
                If proyeccionselec = "Lambert (2SP)" Then iLAM2SP = iLAM2SP + 1
            Next
            ' Ties go to Transversal Mercator, and then to Lambert (1SP) over Lambert (2SP). For
            ' example, counts of 3, 3 and 0 choose Transversal Mercator.
            If iTM >= iLAM1SP And iTM >= iLAM2SP Then
                tablaPais_Proyeccion(c, 3) = "Transversal Mercator"
            ElseIf iLAM1SP > iTM And iLAM1SP >= iLAM2SP Then
                tablaPais_Proyeccion(c, 3) = "Lambert (1SP)"
            ElseIf iLAM2SP > iTM And iLAM2SP >= iLAM1SP Then
                tablaPais_Proyeccion(c, 3) = "Lambert (2SP)"
            Else

            End If

        Next

    End Sub

    ''' <summary>
    ''' When a name appears more than once in the table, the last matching entry sets the text.
    ''' </summary>
    Private Sub actualizar_Proyeccion_masusada(ByVal paisselec As String)

        Dim c As Integer

        For c = 1 To ComboPais.Items.Count
            If paisselec = tablaPais_Proyeccion(c, 0) Then
                ComboProyec.Text = tablaPais_Proyeccion(c, 3)
            End If
        Next

    End Sub

    Private Sub actualizar_Proyeccion(ByVal paisselec As String)

        Dim proyecselect1 As String
        Dim proyecselect2 As String
        Dim c, iprimer, iultimo As Integer

        ' Searches only the file rows or only the Geodesica2.tab rows, depending on which side of
        ' the separator the selected country lies.
        If ComboPais.SelectedIndex <= numpaisori Then
            iprimer = 1
            iultimo = totmattablaori
        Else
            iprimer = totmattablaori + 1
            iultimo = totmattabla
        End If

        ComboProyec.Items.Clear()
        ' The list keeps the order of first appearance, leaves out blank projections and adds each
        ' name once. Selecting index 0 then cascades to the datum list.
        For c = iprimer To iultimo
            proyecselect1 = Trim(mattabla(c, 1))
            proyecselect2 = Trim(mattabla(c, 3))
            If proyecselect1 = paisselec Then
                If Trim(proyecselect2) <> "" Then ComboProyec.Items.Add(proyecselect2)
                Exit For
            End If
        Next

        For c = iprimer To iultimo
            proyecselect1 = Trim(mattabla(c, 1))
            proyecselect2 = Trim(mattabla(c, 3))
            If proyecselect1 = paisselec Then
                Dim d As Integer
                For d = 0 To ComboProyec.Items.Count - 1
                    If proyecselect2 = ComboProyec.Items(d) Then GoTo HFP
                Next
                If Trim(proyecselect2) <> "" Then ComboProyec.Items.Add(proyecselect2)
            End If
HFP:    Next

        If ComboProyec.Items.Count <> 0 Then ComboProyec.SelectedIndex = 0

    End Sub

    Private Sub actualizar_Datum(ByVal paisselec As String, ByVal proyecselec As String)

        Dim paisselect1, proyecselect1, dtumselec As String
        Dim c, i1, i2 As Integer

        ' Returns when no country text is present, such as while the country combo has no
        ' selection.
        If Trim(paisselec) = "" Then Exit Sub

        If ComboPais.SelectedIndex <= numpaisori Then
            i1 = 1
            i2 = totmattablaori
        Else
            i1 = totmattablaori + 1
            i2 = totmattabla
        End If

        ComboDatum.Items.Clear()
        For c = i1 To i2
            paisselect1 = Trim(mattabla(c, 1))
            proyecselect1 = Trim(mattabla(c, 3))
            ' Each datum entry has the form "column 5/column 18", and entries are listed once in
            ' order of first appearance for the chosen country and projection.
            If Not cambiodatum Then dtumselec = Trim(mattabla(c, 5)) Else dtumselec = Trim(mattabla(c, 5)) & "/" & Trim(mattabla(c, 18))
            If paisselect1 = paisselec And proyecselect1 = proyecselec Then
                ComboDatum.Items.Add(dtumselec)
                Exit For
            End If
        Next

        For c = i1 To i2
            paisselect1 = Trim(mattabla(c, 1))
            proyecselect1 = Trim(mattabla(c, 3))
            If Not cambiodatum Then dtumselec = Trim(mattabla(c, 5)) Else dtumselec = Trim(mattabla(c, 5)) & "/" & Trim(mattabla(c, 18))
            If paisselect1 = paisselec And proyecselect1 = proyecselec Then
                Dim d As Integer
                For d = 0 To ComboDatum.Items.Count - 1
                    If dtumselec = ComboDatum.Items(d) Then GoTo HFP
                Next
                ComboDatum.Items.Add(dtumselec)
            End If
HFP:    Next

        If ComboDatum.Items.Count <> 0 Then ComboDatum.SelectedIndex = 0

    End Sub

    Private Sub actualizar_Geoide(ByVal paisselec As String, ByVal proyecselec As String, ByVal datumselec As String)

        ' The list is always the localized no-geoid phrase, EGM96 and EGM08. Its arguments play no
        ' part in it, and the previous choice is restored through geoideant.
        ComboGeoide.Items.Clear()
        ComboGeoide.Items.Add(frase2)
        ComboGeoide.Items.Add("EGM96")
        ComboGeoide.Items.Add("EGM08")
        ComboGeoide.Text = geoideant

    End Sub

    Private Sub actualizar_valor_elipsoide()

        Dim c As Integer
        Dim pais1, proyec1, datum1 As String
        Dim paisselec, proyecselec, datumselec As String

        paisselec = Trim(ComboPais.Text)
        proyecselec = Trim(ComboProyec.Text)
        datumselec = Trim(ComboDatum.Text)

        ' Scans file rows and Geodesica2.tab rows together, and the first row matching all three
        ' keys supplies the ellipsoid name from column 4. Without a match, ElipsoPais keeps its
        ' previous value.
        For c = 1 To totmattabla
            pais1 = Trim(mattabla(c, 1))
            proyec1 = Trim(mattabla(c, 3))
            datum1 = Trim(mattabla(c, 5)) & "/" & Trim(mattabla(c, 18))
            If pais1 = paisselec And proyec1 = proyecselec And datum1 = datumselec Then
                ElipsoPais = Trim(mattabla(c, 4))
                Exit For
            End If
        Next

    End Sub

    Private Sub cargar_tabla()

        Dim arch1 As Integer
        Dim c As Integer
        Dim line1 As String
        Dim a As String
        Dim nb1 As Integer
        Dim nral, nri, nrf As Integer
        Dim palabra1(38) As String
        Dim b As String
        Dim nregis As Integer
        Dim fichero1 As String
        Dim registro As New regisCalGeo
        Dim longitud As Integer
        Dim totdatumgeoide As Integer
        Dim archivo1 As Integer

        arch1 = FreeFile()
        FileOpen(arch1, direccionbase & "\geodesica.tab", OpenMode.Input)

        nral = 0
        nri = 0

        nregis = 0

        ' The first line is a header and blank lines are skipped. Fields are separated by "|", and
        ' any tab inside a field becomes a space.
        Do Until EOF(arch1)
            line1 = LineInput(arch1)
            nral = nral + 1
            If nral = 1 Then Continue Do
            If Trim(line1) = "" Then Continue Do
            nb1 = Len(line1)
            nrf = 1
            ' Starting at -1 puts the first field of each line into palabra1(0), which is never
            ' copied. Columns 1 to 38 therefore take the second to thirty-ninth fields.
            nri = -1
            b = ""
            Do
                a = Mid(line1, nrf, 1)
                ' An 8-character line whose character at the current position is a tab is dropped
                ' without adding a record.
                If nb1 = 8 And Asc(a) = 9 Then GoTo SIGLINEA
                ' Runs of separators are skipped without advancing nri, so an empty field takes no
                ' column. A field must hold at least one character to keep its position.
                If a = "|" Then
                    nrf = nrf + 1
                    If nrf <= nb1 Then Continue Do
                Else
                    nri = nri + 1
CAMPO:
                    a = Mid(line1, nrf, 1)
                    If Asc(a) = 9 Then a = " "
                    If a = "|" Then
                        b = ""
                        Continue Do
                    End If
                    b = b & a
                    palabra1(nri) = b

                    nrf = nrf + 1
                    If nrf <= nb1 Then GoTo CAMPO
                End If
                Exit Do
            Loop
            ' Columns 1 to 36 are passed through rutina_punto by way of the shared variable
            ' palabra. Columns 37 and 38 are stored as read.
            For c = 1 To 36
                palabra = palabra1(c)
                Call rutina_punto()
                palabra1(c) = palabra
            Next
            nregis = nregis + 1
            For c = 1 To 38
                mattabla(nregis, c) = Trim(palabra1(c))
            Next
            ' Cleared so a shorter next line cannot inherit fields from this one.
            For c = 1 To 38
                palabra1(c) = ""
            Next
SIGLINEA:
        Loop
        FileClose(arch1)
        totmattablaori = nregis
        ' Dir returns an empty string when Geodesica2.tab is absent. The text in cgPais of record
        ' 1 holds the record count including that first record, so a count of 4 appends records 2
        ' to 4.
        fichero1 = Dir(direccionbase & "\Geodesica2.tab", FileAttribute.Normal)

        If fichero1 <> "" Then
            longitud = Len(registro)
            archivo1 = FreeFile()
            FileOpen(archivo1, direccionbase & "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
            FileGet(archivo1, registro, 1)
            totmediocalgeo = Val(registro.cgPais)
            For c = 2 To totmediocalgeo
                FileGet(archivo1, registro, c)
                nregis = nregis + 1
                mattabla(nregis, 1) = Trim(registro.cgPais)
                mattabla(nregis, 2) = Trim(registro.cgLocalizacion)
                mattabla(nregis, 3) = Trim(registro.cgProyeccion)
                mattabla(nregis, 4) = Trim(registro.cgElipsoide)
                mattabla(nregis, 5) = Trim(registro.cgZona)
                mattabla(nregis, 6) = Trim(registro.cgLatCentral)
                mattabla(nregis, 7) = Trim(registro.cgHemisferio)
                mattabla(nregis, 8) = Trim(registro.cgLonCentral)
                mattabla(nregis, 9) = Trim(registro.cgLongitud)
                mattabla(nregis, 10) = Trim(registro.cgFalsoNorte)
                mattabla(nregis, 11) = Trim(registro.cgFalsoEste)
                mattabla(nregis, 12) = Trim(registro.cgFacEscala)
                mattabla(nregis, 13) = Trim(registro.cgLatPositiva)
                mattabla(nregis, 14) = Trim(registro.cgLonPositiva)
                mattabla(nregis, 15) = Trim(registro.cgDirecAcimut)
                mattabla(nregis, 16) = Trim(registro.cgParalelo1)
                mattabla(nregis, 17) = Trim(registro.cgParalelo2)
                mattabla(nregis, 18) = Trim(registro.cgDDatum)
                mattabla(nregis, 19) = Trim(registro.cgMetodo)
                mattabla(nregis, 20) = Trim(registro.cgXdeWGS84)
                mattabla(nregis, 21) = Trim(registro.cgYdeWGS84)
                mattabla(nregis, 22) = Trim(registro.cgZdeWGS84)
                mattabla(nregis, 23) = Trim(registro.cgRotXdeWGS84)
                mattabla(nregis, 24) = Trim(registro.cgRotYdeWGS84)
                mattabla(nregis, 25) = Trim(registro.cgRotZdeWGS84)
                mattabla(nregis, 26) = Trim(registro.cgSdeWGS84)
                mattabla(nregis, 27) = Trim(registro.cgXaWGS84)
                mattabla(nregis, 28) = Trim(registro.cgYaWGS84)
                mattabla(nregis, 29) = Trim(registro.cgZaWGS84)
                mattabla(nregis, 30) = Trim(registro.cgRotXaWGS84)
                mattabla(nregis, 31) = Trim(registro.cgRotYaWGS84)
                mattabla(nregis, 32) = Trim(registro.cgRotZaWGS84)
                mattabla(nregis, 33) = Trim(registro.cgSaWGS84)
                mattabla(nregis, 34) = Trim(registro.cgGeoide1)
                mattabla(nregis, 35) = Trim(registro.cgGeoide2)
                mattabla(nregis, 36) = Trim(registro.cgGeoide3)
                mattabla(nregis, 37) = Trim(registro.cgUTM)
                mattabla(nregis, 38) = Trim(registro.cgHUSO)
            Next
            FileClose(archivo1)
        End If

        totmattabla = nregis

    End Sub

    Private Sub cargar_tabla_elipsoides()

        Dim arch1 As Integer
        Dim c As Integer
        Dim line1 As String
        Dim a As String
        Dim nb1 As Integer
        Dim nral, nri, nrf As Integer
        Dim palabra2(20) As String
        Dim b As String
        Dim nregis As Integer
        Dim fichero As String
        Dim registroE As New regisElipsoide
        Dim longitud As Integer
        Dim totmediocalelipsoides As Integer
        Dim archivo1 As Integer

        arch1 = FreeFile()
        FileOpen(arch1, direccionbase & "\elipsoide.tab", OpenMode.Input)
        nral = 0
        nri = 0
        nregis = 0

        Do Until EOF(arch1)
            line1 = LineInput(arch1)
            nral = nral + 1
            If nral = 1 Then Continue Do
            If Trim(line1) = "" Then Continue Do
            nb1 = Len(line1)
            nrf = 1
            ' Unlike the geodesic table, numbering starts at 0 here, so the first field lands in
            ' column 1. Only the name and the next two fields are kept.
            nri = 0
            b = ""
            Do
                a = Mid(line1, nrf, 1)
                If nb1 = 8 And Asc(a) = 9 Then GoTo SIGLINEA
                If a = "|" Then
                    nrf = nrf + 1
                    If nrf <= nb1 Then Continue Do
                Else
                    nri = nri + 1
CAMPO:
                    a = Mid(line1, nrf, 1)
                    If Asc(a) = 9 Then a = " "
                    If a = "|" Then
                        b = ""
                        Continue Do
                    End If
                    b = b & a
                    palabra2(nri) = b

                    nrf = nrf + 1
                    If nrf <= nb1 Then GoTo CAMPO
                End If
                Exit Do
            Loop
            For c = 1 To 10
                palabra = palabra2(c)
                Call rutina_punto()
                palabra2(c) = palabra
            Next

            nregis = nregis + 1
            mattablaelipsoides(nregis, 1) = Trim(palabra2(1))
            mattablaelipsoides(nregis, 2) = Trim(palabra2(2))
            mattablaelipsoides(nregis, 3) = Trim(palabra2(3))
            ' Clears the first six fields so the next line starts empty.
            palabra2(1) = ""
            palabra2(2) = ""
            palabra2(3) = ""
            palabra2(4) = ""
            palabra2(5) = ""
            palabra2(6) = ""
SIGLINEA:
        Loop
        FileClose(arch1)

        ' totmattablaelipsoidesori marks where rows from elipsoide.tab end. Elipsoide2.tab follows
        ' the same scheme, with its count held in ecgElipsoide of record 1.
        totmattablaelipsoidesori = nregis

        fichero = Dir(direccionbase & "\Elipsoide2.tab", FileAttribute.Normal)

        If fichero <> "" Then
            longitud = Len(registroE)

            archivo1 = FreeFile()
            FileOpen(archivo1, direccionbase & "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
            FileGet(archivo1, registroE, 1)
            totmediocalelipsoides = Val(registroE.ecgElipsoide)
            For c = 2 To totmediocalelipsoides
                FileGet(archivo1, registroE, c)
                nregis = nregis + 1
                mattablaelipsoides(nregis, 1) = Trim(registroE.ecgElipsoide)
                mattablaelipsoides(nregis, 2) = Trim(registroE.ecgA)
                mattablaelipsoides(nregis, 3) = Trim(registroE.ecgB)
            Next
            FileClose(archivo1)
        End If

        totmattablaelipsoides = nregis


    End Sub


    ''' <summary>
    ''' Hovering shows boto_2 with dark red text, and leaving restores the format-dependent image
    ''' and white text.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave

        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = System.Drawing.Color.White

    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove

        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = System.Drawing.Color.DarkRed

    End Sub


    ''' <summary>
    ''' Same hover behaviour for the cancel button.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave

        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = System.Drawing.Color.White

    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove

        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = System.Drawing.Color.DarkRed

    End Sub

End Class
