''' <summary>
''' A dialog where the user picks a country, projection, datum and geoid from tables read from the
''' geodesica and elipsoide files, and enters values in four text boxes. On load it fills the lookup
''' tables, builds the country list and works out each country's most-used projection. It then
''' restores the four combo indexes saved in record 49 of dataconvert.cfg. Each combo's change
''' handler rebuilds the next one (country, then projection, then datum, then geoid), and a datum
''' change also looks up the ellipsoid name and its A and B values. Accept saves the indexes back,
''' copies the choices into the shared vcadena variables and hides the form; cancel marks vcadena11
''' and hides it.
''' </summary>
Public Class FormEntra_ReduccionElip
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '      VARIABLES GENERALES Y GLOBALES
    '------------------------------------------------------------------------------------------
    Private numpaisori As Integer
    ''' <summary>
    ''' Number of rows read from geodesica.tab; rows 1 to this value are the original part of
    ''' mattabla and the appended Geodesica2.tab rows follow it.
    ''' </summary>
    Private totmattablaori As Integer
    ''' <summary>
    ''' Set to False in actualizar_Pais just before it is tested, so the first country is the one
    ''' selected there.
    ''' </summary>
    Private nuevopais As Boolean
    ''' <summary>
    ''' One row per country-combo entry, starting at row 1: column 0 holds the name, 1 and 2 the
    ''' first and last mattabla row of its block as Str text, and 3 its most-used projection.
    ''' </summary>
    Private tablaPais_Proyeccion(1000, 3) As String
    ''' <summary>
    ''' Record count read as text from record 1 of Geodesica2.tab; that count includes record 1
    ''' itself.
    ''' </summary>
    Private totmediocalgeo As Integer
    ''' <summary>
    ''' Ellipsoid name (mattabla column 4) of the row matching the selected country, projection and
    ''' datum; it keeps its old value when nothing matches.
    ''' </summary>
    Private ElipsoPais As String
    ''' <summary>
    ''' Becomes the first geoid entry, so it must be set before the first country selection starts
    ''' the combo cascade.
    ''' </summary>
    Private frase37 As String
    Private Xesta As Double
    Private Yesta As Double
    Private hesta As Double
    Private Zesta As Double
    ''' <summary>
    ''' A and B of the selected ellipsoid; both stay 0 until a lookup succeeds and keep their last
    ''' values when a later lookup fails.
    ''' </summary>
    Private facElipALocal As Double
    Private facElipBLocal As Double
    Private TextElipso As String
    Private tablas_cargadas As Boolean = False
    ''' <summary>
    ''' Resource name of the normal button image, chosen on load and reused by the MouseLeave
    ''' handlers to undo the hover image.
    ''' </summary>
    Private AAboton As String


    ''' <summary>
    ''' Order matters here: the tables must be loaded before the country list is built from them,
    ''' and every SelectedIndex assignment below fires a change handler that rebuilds the combos
    ''' after it.
    ''' </summary>
    Private Sub FormEntra_ReduccionElip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mi_nombre As regisconfig
        Dim largo As Integer
        Dim oqf As Integer
        Dim corde As Integer
        Dim cordy As Integer
        Dim cordz1p As Integer
        Dim cordMM2p As Integer
        Dim cordz2p As Integer
        Dim cordzz2p As Integer

        '-------------------------------------------------------------------------------------------------
        '----------------- CARGA  VECTOR PARA TABLA GEODESICA -----------------------------------------
        '-------------------------------------------------------------------------------------------------
        ReDim mattabla(1600, 38)
        ' Each used ellipsoid row holds the name in column 1 and the A and B values in columns 2
        ' and 3.
        ReDim mattablaelipsoides(250, 3)

        'ACTUALIZACION FORMAT FONDOS DE FORMULARIO AL FORMATO DISPOSITIVO UTILIZADO
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        ' Needed before actualizar_Pais, whose first selection reaches actualizar_Geoide and puts
        ' this text at the top of the geoid list.
        frase37 = "ninguno"
        Call cargar_tabla()
        Call cargar_tabla_elipsoides()

        ElipsoPais = ""


        ' Also selects the first country, which fills the projection, datum and geoid lists
        ' through the change handlers.
        Call actualizar_Pais() '--- actualiza paises
        ' Reads ComboPais.Items, so it can only run after the country list exists; the table it
        ' fills is used on later country changes.
        Call buscar_Pais_Proyeccion_mayoritaria()

        ' Len of the regisconfig structure is the fixed record length needed for random-access
        ' reads.
        largo = Len(mi_nombre)
        oqf = FreeFile()
        FileOpen(oqf, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , largo)
        ' Record 49 holds this form's saved selections: ci1 to ci4 are the country, projection,
        ' datum and geoid indexes.
        FileGet(oqf, mi_nombre, 49)
        corde = mi_nombre.ci1
        cordy = mi_nombre.ci2
        cordz1p = mi_nombre.ci3
        cordMM2p = mi_nombre.ci4
        cordz2p = mi_nombre.ci5
        cordzz2p = mi_nombre.ci6
        FileClose(oqf)
        ' A saved index past the end of the current list clears the selection instead, for example
        ' when the table files now hold fewer entries.
        If corde <= ComboPais.Items.Count - 1 Then
            ' Setting the country first rebuilds the projection and datum lists, so the saved
            ' indexes below are applied to lists that fit this country.
            ComboPais.SelectedIndex = corde
        Else
            ComboPais.SelectedIndex = -1
        End If
        If cordy <= ComboProyec.Items.Count - 1 Then
            ComboProyec.SelectedIndex = cordy
        Else
            ComboProyec.SelectedIndex = -1
        End If
        If cordz1p <= ComboDatum.Items.Count - 1 Then
            ComboDatum.SelectedIndex = cordz1p
        Else
            ComboDatum.SelectedIndex = -1
        End If
        ' The geoid index is restored last because every datum change resets the geoid list to its
        ' first entry.
        If cordMM2p <= ComboGeoide.Items.Count - 1 Then
            ComboGeoide.SelectedIndex = cordMM2p
        Else
            ComboGeoide.SelectedIndex = -1
        End If

    End Sub
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '            PROGRAMACION BOTONES
    '------------------------------------------------------------------------------------------
    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' The whole of record 49 is read first, so fields other than ci1 to ci4 are written back
        ' unchanged by FilePut.
        Dim oq As regisconfig
        Dim largo As Integer
        Dim oqf As Integer
        Dim localcorde As Integer
        Dim localcordy As Integer
        Dim localcordz1p As Integer
        Dim localcordMM2p As Integer

        largo = Len(oq)
        oqf = FreeFile()
        FileOpen(oqf, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , largo)
        FileGet(oqf, oq, 49)
        localcorde = ComboPais.SelectedIndex
        oq.ci1 = localcorde
        localcordy = ComboProyec.SelectedIndex
        oq.ci2 = localcordy
        localcordz1p = ComboDatum.SelectedIndex
        oq.ci3 = localcordz1p
        localcordMM2p = ComboGeoide.SelectedIndex
        oq.ci4 = localcordMM2p
        ' Writes the record to the same position 49 that the load handler reads on the next
        ' opening.
        FilePut(oqf, oq, 49)
        FileClose(oqf)

        ' Cleared so that values from an earlier use of the form do not carry over, for example
        ' when neither option button is checked.
        vcadena55 = ""
        vcadena66 = ""

        rutpunto(textX2p.Text)
        rutpunto(textY2p.Text)
        rutpunto(textZ2p.Text)
        rutpunto(textZZ2p.Text)

        vcadena1 = Trim(ComboPais.Text)
        vcadena2 = Trim(ComboDatum.Text)
        vcadena3 = Trim(ComboProyec.Text)
        ' Str always writes a period as the decimal separator and puts a leading space before
        ' non-negative numbers.
        vcadena4 = Str(facElipALocal)
        rutpunto(vcadena3)
        vcadena5 = Str(facElipBLocal)
        rutpunto(vcadena4)

        vcadena11 = textX2p.Text
        vcadena22 = textY2p.Text
        vcadena33 = textZ2p.Text
        vcadena44 = textZZ2p.Text
        vcadena55 = ComboGeoide.Text

        ' If neither button is checked, vcadena66 stays empty.
        If (opH2p.Checked) Then vcadena66 = "opH2p"
        If (opZ2p.Checked) Then vcadena66 = "opZ2p"
        ' Hide rather than Close keeps the form instance alive, so the caller can read the shared
        ' variables and show the same form again.
        Me.Hide()

    End Sub
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' The caller tells a cancel apart from an accept by this value; the other vcadena
        ' variables are left as they were.
        vcadena11 = "cancelar"
        Me.Hide()
    End Sub
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '            PROGRAMACION COMBO PAIS,PROYECION Y DATUM
    '------------------------------------------------------------------------------------------
    Private Sub ComboPais_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboPais.SelectedValueChanged
        Dim paisselec As String
        ' The dashed separator row between original and appended countries cannot be chosen;
        ' picking it jumps back to the first country, which runs this handler again.
        If Mid(Trim(ComboPais.Text), 1, 4) = "----" Then
            ComboPais.SelectedIndex = 0
        Else
            paisselec = Trim(ComboPais.Text)
            ' Countries whose name starts with UTM keep their datums in file order; all others get
            ' an alphabetical datum list.
            If Mid(paisselec, 1, 3) = "UTM" Then
                ComboDatum.Sorted = False
            Else
                ComboDatum.Sorted = True
            End If
            ' Rebuilds the projection list and selects its first entry; the majority projection is
            ' then applied over that choice, which refreshes the datums again when it differs.
            Call actualizar_Proyeccion(paisselec)
            Call actualizar_Proyeccion_masusada(paisselec)
        End If
    End Sub
    Private Sub ComboProyec_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboProyec.SelectedValueChanged
        ' Rebuilds the datum list for the selected country and projection; its first entry is then
        ' selected, which runs the datum handler.
        Dim paisselec As String = Trim(ComboPais.Text)
        Dim proyecselec As String = Trim(ComboProyec.Text)
        Call actualizar_Datum(paisselec, proyecselec)
    End Sub
    Private Sub ComboDatum_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboDatum.SelectedValueChanged
        Dim paisselec As String = Trim(ComboPais.Text)
        Dim proyecselec As String = Trim(ComboProyec.Text)
        Dim datumselec As String = Trim(ComboDatum.Text)
        ' The geoid list is reset first, then the ellipsoid name is found for the current country,
        ' projection and datum, and finally its A and B values are fetched.
        Call actualizar_Geoide(paisselec, proyecselec, datumselec)
        Call actualizar_valor_elipsoide()
        TextElipso = ElipsoPais
        Call rut_busca_valoresAB_elipsoide(TextElipso)
    End Sub
    '----------------------------------------------------------------------------------------------------------
    Private Sub opH2p_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opH2p.CheckedChanged
        ' Exactly one of the two height boxes can be edited; the disabled one is shown in silver.
        If opH2p.Checked = True Then
            textZ2p.Enabled = True
            textZ2p.BackColor = Color.White
            textZZ2p.Enabled = False
            textZZ2p.BackColor = Color.Silver
        Else
            textZ2p.Enabled = False
            textZ2p.BackColor = Color.Silver
            textZZ2p.Enabled = True
            textZZ2p.BackColor = Color.White
        End If
    End Sub
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '            RUTINAS
    '------------------------------------------------------------------------------------------
    Private Sub cargar_tabla()
        ' Reads geodesica.tab line by line into mattabla, then appends the records of
        ' Geodesica2.tab when that file exists, setting totmattablaori and the global totmattabla.
        Dim ii As Integer
        Dim vctaux(38) As String
        Dim l As Integer
        Dim fin, i As Integer
        Dim entran As String
        Dim fin1, i1 As Integer
        Dim mi_nombre As regisCalGeo
        Dim largo As Integer
        Dim lf As Integer
        Dim cadena As String
        Dim caracter As String
        Dim totalcadena As Integer
        Dim paiscadena As String
        Dim mipais As Integer

        '-------------------------------------------------------------------------------------------------
        '----------------- CARGA ARCHIVO DE PROYECCION ORIGINAL (GEODESICA.TAB) ---------------------
        '-------------------------------------------------------------------------------------------------
        lf = FreeFile() : FileOpen(lf, direccionbase & "\geodesica.tab", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' fin counts lines read so far, so the first line, a header, is skipped.
        fin = 0
        fin1 = 0
        i1 = 0

        Do While Not EOF(lf)
            cadena = LineInput(lf)
            fin = fin + 1
            If fin = 1 Then
            Else
                '-----ENTRADAS NO PERMITIDAS-----
                If Trim(cadena) = "" Then GoTo salir01
                totalcadena = Len(cadena)
                '------------------ OBTENCION DATOS DE MATRIZ TABLA ------------------
                i = 1
                ' Starting at -1 puts the first field into vctaux(0), which is never copied; the
                ' second field becomes column 1. For "A|B|C", A goes to index 0, B to column 1 and
                ' C to column 2.
                l = -1
                paiscadena = ""
                Do
                    caracter = Mid(cadena, i, 1)
                    mipais = Asc(caracter)
                    '--- ENTRADA LINEA IMAGEN NO COMPATIBLE ---
                    If totalcadena = 8 And mipais = 9 Then GoTo salir01
                    ' A pipe only advances the position; several pipes in a row use up no field
                    ' index, so empty fields are dropped and later values move one column to the
                    ' left.
                    If caracter = "|" Then
                        i = i + 1
                        If i <= totalcadena Then GoTo sigue03 Else GoTo sigue02
                    End If
                    l = l + 1
sigue01:            caracter = Mid(cadena, i, 1)
                    mipais = Asc(caracter)
                    ' Tabs inside a field are kept as spaces.
                    If mipais = 9 Then caracter = " "
                    If caracter = "|" Then
                        paiscadena = ""
                        GoTo sigue03
                    End If
                    paiscadena = paiscadena & caracter
                    vctaux(l) = paiscadena
                    i = i + 1
                    If i <= totalcadena Then GoTo sigue01
sigue03:
sigue02:
                Loop Until i > totalcadena
                '----- Substituye el punto por la coma en los valores -----
                For ii = 1 To 36
                    palabra = vctaux(ii)
                    rutina_punto()
                    vctaux(ii) = palabra
                Next


                i1 = i1 + 1
                ' Columns 1 to 38 are copied trimmed into the next free row, starting at row 1.
                For ii = 1 To 38
                    mattabla(i1, ii) = Trim(vctaux(ii))
                Next
                '----- Reinicio variables -----
                For ii = 1 To 38
                    vctaux(ii) = ""
                Next
            End If
salir01:
        Loop
        FileClose(lf)

        totmattablaori = i1
        '-------------------------------------------------------------------------------------------------
        '----------------- CARGA ARCHIVO DE PROYECCION ANEXADAS (GEODESICA2.TAB) ----------------------
        '-------------------------------------------------------------------------------------------------
        entran = Dir(direccionbase & "\Geodesica2.tab", FileAttribute.Normal)
        If entran <> "" Then
            largo = Len(mi_nombre)
            lf = FreeFile()
            FileOpen(lf, direccionbase & "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , largo)
            ' Record 1 only holds the count in its cgPais field; data records start at 2. A count
            ' of 5 loads records 2 to 5, four rows, and a non-numeric count gives 0 and loads
            ' none.
            FileGet(lf, mi_nombre, 1)
            totmediocalgeo = Val(mi_nombre.cgPais)
            For ii = 2 To totmediocalgeo
                FileGet(lf, mi_nombre, ii)
                i1 = i1 + 1
                ' These column positions are the ones read by the lookups: 1 country, 3
                ' projection, 4 ellipsoid name, and 5 and 18 together form the datum key.
                mattabla(i1, 1) = Trim(mi_nombre.cgPais)
                mattabla(i1, 2) = Trim(mi_nombre.cgLocalizacion)
                mattabla(i1, 3) = Trim(mi_nombre.cgProyeccion)
                mattabla(i1, 4) = Trim(mi_nombre.cgElipsoide)
                mattabla(i1, 5) = Trim(mi_nombre.cgZona)
                mattabla(i1, 6) = Trim(mi_nombre.cgLatCentral)
                mattabla(i1, 7) = Trim(mi_nombre.cgHemisferio)
                mattabla(i1, 8) = Trim(mi_nombre.cgLonCentral)
                mattabla(i1, 9) = Trim(mi_nombre.cgLongitud)
                mattabla(i1, 10) = Trim(mi_nombre.cgFalsoNorte)
                mattabla(i1, 11) = Trim(mi_nombre.cgFalsoEste)
                mattabla(i1, 12) = Trim(mi_nombre.cgFacEscala)
                mattabla(i1, 13) = Trim(mi_nombre.cgLatPositiva)
                mattabla(i1, 14) = Trim(mi_nombre.cgLonPositiva)
                mattabla(i1, 15) = Trim(mi_nombre.cgDirecAcimut)
                mattabla(i1, 16) = Trim(mi_nombre.cgParalelo1)
                mattabla(i1, 17) = Trim(mi_nombre.cgParalelo2)
                mattabla(i1, 18) = Trim(mi_nombre.cgDDatum)
                mattabla(i1, 19) = Trim(mi_nombre.cgMetodo)
                mattabla(i1, 20) = Trim(mi_nombre.cgXdeWGS84)
                mattabla(i1, 21) = Trim(mi_nombre.cgYdeWGS84)
                mattabla(i1, 22) = Trim(mi_nombre.cgZdeWGS84)
                mattabla(i1, 23) = Trim(mi_nombre.cgRotXdeWGS84)
                mattabla(i1, 24) = Trim(mi_nombre.cgRotYdeWGS84)
                mattabla(i1, 25) = Trim(mi_nombre.cgRotZdeWGS84)
                mattabla(i1, 26) = Trim(mi_nombre.cgSdeWGS84)
                mattabla(i1, 27) = Trim(mi_nombre.cgXaWGS84)
                mattabla(i1, 28) = Trim(mi_nombre.cgYaWGS84)
                mattabla(i1, 29) = Trim(mi_nombre.cgZaWGS84)
                mattabla(i1, 30) = Trim(mi_nombre.cgRotXaWGS84)
                mattabla(i1, 31) = Trim(mi_nombre.cgRotYaWGS84)
                mattabla(i1, 32) = Trim(mi_nombre.cgRotZaWGS84)
                mattabla(i1, 33) = Trim(mi_nombre.cgSaWGS84)
                mattabla(i1, 34) = Trim(mi_nombre.cgGeoide1)
                mattabla(i1, 35) = Trim(mi_nombre.cgGeoide2)
                mattabla(i1, 36) = Trim(mi_nombre.cgGeoide3)
                mattabla(i1, 37) = Trim(mi_nombre.cgUTM)
                mattabla(i1, 38) = Trim(mi_nombre.cgHUSO)
            Next
            FileClose(lf)
        End If
        totmattabla = i1

    End Sub
    '---------------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    Private Sub cargar_tabla_elipsoides()
        ' Same line parser as cargar_tabla, but l starts at 0, so the first field of each line
        ' lands in column 1 and a line "Name|A|B" fills columns 1 to 3.
        Dim ii As Integer
        Dim vctaux(20) As String
        Dim l As Integer
        Dim fin, i As Integer
        Dim entran As String
        Dim fin1, i1 As Integer
        Dim mi_nombre As regisElipsoide
        Dim largo As Integer
        Dim lf As Integer
        Dim cadena As String
        Dim caracter As String
        Dim totalcadena As Integer
        Dim paiscadena As String
        Dim mipais As Integer
        Dim totmedioelip As Integer

        '-------------------------------------------------------------------------------------------------
        '----------------- CARGA ARCHIVO DE ELIPSOIDES ORIGINAL (ELIPSOIDE.TAB) ----------------------
        '-------------------------------------------------------------------------------------------------
        lf = FreeFile() : FileOpen(lf, direccionbase & "\elipsoide.tab", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        fin = 0
        fin1 = 0
        i1 = 0

        Do While Not EOF(lf)
            cadena = LineInput(lf)
            fin = fin + 1
            If fin = 1 Then
            Else
                '-----ENTRADAS NO PERMITIDAS-----
                If Trim(cadena) = "" Then GoTo salir01
                totalcadena = Len(cadena)
                '------------------ OBTENCION DATOS DE MATRIZ TABLA ------------------
                i = 1
                l = 0
                paiscadena = ""
                Do
                    caracter = Mid(cadena, i, 1)
                    mipais = Asc(caracter)
                    '--- ENTRADA LINEA IMAGEN NO COMPATIBLE ---
                    If totalcadena = 8 And mipais = 9 Then GoTo salir01
                    If caracter = "|" Then
                        i = i + 1
                        If i <= totalcadena Then GoTo sigue03 Else GoTo sigue02
                    End If
                    l = l + 1
sigue01:            caracter = Mid(cadena, i, 1)
                    mipais = Asc(caracter)
                    If mipais = 9 Then caracter = " "
                    If caracter = "|" Then
                        paiscadena = ""
                        GoTo sigue03
                    End If
                    paiscadena = paiscadena & caracter
                    vctaux(l) = paiscadena
                    i = i + 1
                    If i <= totalcadena Then GoTo sigue01
sigue03:
sigue02:
                Loop Until i > totalcadena
                '----- Substituye el punto por la coma en los valores -----
                For ii = 1 To 10
                    palabra = vctaux(ii)
                    rutina_punto()
                    vctaux(ii) = palabra
                Next
                '--------------------------------------------------------
                i1 = i1 + 1
                ' Only the first three fields are kept; any further fields on the line are
                ' dropped.
                mattablaelipsoides(i1, 1) = Trim(vctaux(1))
                mattablaelipsoides(i1, 2) = Trim(vctaux(2))
                mattablaelipsoides(i1, 3) = Trim(vctaux(3))
                '----- Reinicio variables -----
                vctaux(1) = ""
                vctaux(2) = ""
                vctaux(3) = ""
                vctaux(4) = ""
                vctaux(5) = ""
                vctaux(6) = ""

            End If
salir01:
        Loop
        FileClose(lf)

        ' Counts only the rows from elipsoide.tab, before any appended ellipsoids.
        totmattablaelipsoidesori = i1
        '----------------- CARGA ARCHIVO DE ELIPSOIDES ANEXADOS (ELIPSOIDE2.TAB) ----------------------
        entran = Dir(direccionbase & "\Elipsoide2.tab", FileAttribute.Normal)
        If entran <> "" Then
            largo = Len(mi_nombre)
            lf = FreeFile()
            FileOpen(lf, direccionbase & "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, , largo)
            FileGet(lf, mi_nombre, 1)
            ' Record 1 of Elipsoide2.tab stores the record count in its name field, and the loop
            ' reads records 2 up to that count.
            totmedioelip = Val(mi_nombre.ecgElipsoide)
            For ii = 2 To totmedioelip
                FileGet(lf, mi_nombre, ii)
                i1 = i1 + 1
                mattablaelipsoides(i1, 1) = Trim(mi_nombre.ecgElipsoide)
                mattablaelipsoides(i1, 2) = Trim(mi_nombre.ecgA)
                mattablaelipsoides(i1, 3) = Trim(mi_nombre.ecgB)

            Next
            FileClose(lf)
        End If
        ' Total of original plus appended ellipsoids; rut_busca_valoresAB_elipsoide searches up to
        ' this row.
        totmattablaelipsoides = i1

    End Sub
    '---------------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    '------------------ genera matriz de presentacion en PANTALLA ------------------
    Private Sub actualizar_Pais()
        ' Original countries are added only where the name differs from the row before, so the
        ' file must keep each country's rows together. Rows A, A, B, C give A, B, C and leave
        ' numpaisori at 2, the index of the last original country.
        Dim i, ii As Integer
        Dim paisr As String
        Dim paisl As String

        numpaisori = 0
        ComboPais.Items.Clear()
        paisl = Trim(mattabla(1, 1))
        ComboPais.Items.Add(paisl)
        paisr = paisl
        For i = 2 To totmattablaori
            paisl = Trim(mattabla(i, 1))
            If paisl <> paisr Then
                numpaisori = numpaisori + 1
                ComboPais.Items.Add(paisl)
                paisr = paisl
            End If
        Next
        'Para asegurar no repetir la pais de la primera parte de la matriz en la segunda parte
        If totmattabla > totmattablaori Then
            ComboPais.Items.Add("-----------------------------------------------------------------")
        End If
        For i = totmattablaori + 1 To totmattabla
            paisl = Trim(mattabla(i, 1))
            ' Appended rows do not need to be grouped: each name is checked against all earlier
            ' appended rows. It is not checked against the original names.
            For ii = totmattablaori + 1 To i - 1
                If paisl = Trim(mattabla(ii, 1)) Then
                    GoTo finbucle01
                End If
            Next
            ComboPais.Items.Add(paisl)
finbucle01:
        Next
        nuevopais = False
        If Not nuevopais Then
            ' The list was just cleared, so this assignment always counts as a change and starts
            ' the combo cascade.
            ComboPais.SelectedIndex = 0
        Else
            nuevopais = False
            ComboPais.SelectedIndex = ComboPais.Items.Count - 1
        End If

    End Sub
    Private Sub buscar_Pais_Proyeccion_mayoritaria()
        Dim p, par, xp, yp, inip, finp, es1, es2, i As Integer
        Dim pais As String
        Dim coorproyeccion As String

        p = 0
        ' p counts every combo entry, separator included, so row p of tablaPais_Proyeccion lines
        ' up with combo index p - 1.
        For xp = 0 To ComboPais.Items.Count - 1
            pais = ComboPais.Items(xp)
            p = p + 1
            tablaPais_Proyeccion(p, 0) = pais
        Next
        For par = 1 To p
            pais = tablaPais_Proyeccion(par, 0)
            yp = 0
            es1 = 0
            es2 = 0
            inip = 0
            finp = 0
            For i = 1 To totmattabla
                ' Only the first contiguous block of rows with this name is recorded; the search
                ' stops at the first later row with a different name or at the last row.
                If inip = 0 And mattabla(i, 1) = pais Then
                    inip = i
                End If
                If inip <> 0 And mattabla(i, 1) <> pais Then
                    finp = i - 1
                    tablaPais_Proyeccion(par, 1) = Str(inip)
                    tablaPais_Proyeccion(par, 2) = Str(finp)
                    GoTo salir01
                End If
                If inip <> 0 And i = totmattabla Then
                    finp = totmattabla
                    tablaPais_Proyeccion(par, 1) = Str(inip)
                    tablaPais_Proyeccion(par, 2) = Str(finp)
                    GoTo salir01
                End If
            Next
salir01:
        Next
        '---determina proyeccion mayoritaria
        For par = 1 To p
            ' The separator has no rows, so Val of the empty text gives 0, only the empty row 0 is
            ' checked, and it gets Transversal Mercator.
            inip = Val(tablaPais_Proyeccion(par, 1))
            finp = Val(tablaPais_Proyeccion(par, 2))
            yp = 0
            es1 = 0
            es2 = 0
            For i = inip To finp
                coorproyeccion = Trim(mattabla(i, 3))
                If coorproyeccion = "Transversal Mercator" Then
                    yp = yp + 1
                End If
                If coorproyeccion = "Lambert (1SP)" Then
                    es1 = es1 + 1
                End If
                If coorproyeccion = "Lambert (2SP)" Then
                    es2 = es2 + 1
                End If
            Next
            ' Ties go to Transversal Mercator, and Lambert (1SP) beats Lambert (2SP) on a tie.
            ' Counts 2, 3, 3 give Lambert (1SP); a country with none of the three gets Transversal
            ' Mercator.
            If yp >= es1 And yp >= es2 Then
                tablaPais_Proyeccion(par, 3) = "Transversal Mercator"
                GoTo salsel
            End If
            If es1 > yp And es1 >= es2 Then
                tablaPais_Proyeccion(par, 3) = "Lambert (1SP)"
                GoTo salsel
            End If
            If es2 > yp And es2 >= es1 Then
                tablaPais_Proyeccion(par, 3) = "Lambert (2SP)"
                GoTo salsel
            End If
salsel:
        Next
    End Sub
    ''' <summary>
    ''' Goes through every stored country and sets the projection text to the majority projection of
    ''' the matching one; if several match, the last match is kept.
    ''' </summary>
    Private Sub actualizar_Proyeccion_masusada(ByVal paisselec As String)
        Dim par, tot As Integer
        tot = ComboPais.Items.Count
        For par = 1 To tot
            If paisselec = tablaPais_Proyeccion(par, 0) Then
                ComboProyec.Text = tablaPais_Proyeccion(par, 3)
            End If
        Next
    End Sub
    Private Sub actualizar_Proyeccion(ByVal paisselec As String)
        Dim pais As String
        Dim input, curto As Integer
        Dim Proyeccion As String
        Dim i, iproyecc As Integer

        ' Indexes up to numpaisori are original countries, so only original rows are searched;
        ' later indexes search the appended rows.
        If ComboPais.SelectedIndex <= numpaisori Then
            input = 1
            curto = totmattablaori
        Else
            input = totmattablaori + 1
            curto = totmattabla
        End If

        ComboProyec.Items.Clear()
        ' The first loop adds the first matching projection; the second adds the others not yet in
        ' the list. The result is each distinct non-blank projection once, in the order first
        ' found.
        For i = input To curto
            pais = Trim(mattabla(i, 1))
            Proyeccion = Trim(mattabla(i, 3))
            If pais = paisselec Then
                If Trim(Proyeccion) <> "" Then ComboProyec.Items.Add(Proyeccion)
                GoTo sortir01
            End If
        Next
sortir01:
        For i = input To curto
            pais = Trim(mattabla(i, 1))
            Proyeccion = Trim(mattabla(i, 3))
            If pais = paisselec Then
                For iproyecc = 0 To ComboProyec.Items.Count - 1
                    If Proyeccion = ComboProyec.Items(iproyecc) Then GoTo sort01
                Next
                If Trim(Proyeccion) <> "" Then ComboProyec.Items.Add(Proyeccion)
            End If
sort01:
        Next
        ' Selecting the first projection fires its change handler, which rebuilds the datum list;
        ' an empty list leaves the datums as they were.
        If ComboProyec.Items.Count <> 0 Then ComboProyec.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' The arguments are not used: every datum gets the same three entries, and the first one is
    ''' selected.
    ''' </summary>
    Private Sub actualizar_Geoide(ByVal paisselec As String, ByVal proyecselec As String, ByVal datumselec As String)
        ComboGeoide.Items.Clear()
        ComboGeoide.Items.Add(frase37)
        ComboGeoide.Items.Add("EGM96")
        ComboGeoide.Items.Add("EGM08")
        ComboGeoide.SelectedIndex = 0
    End Sub
    Private Sub actualizar_Datum(ByVal paisselec As String, ByVal proyecselec As String)
        Dim pais, Proyeccion, iddatum As String
        Dim input, curto As Integer
        Dim Datum, idatum As Integer

        ' An empty country leaves the current datum list as it is.
        If Trim(paisselec) = "" Then Exit Sub
        If ComboPais.SelectedIndex <= numpaisori Then
            input = 1
            curto = totmattablaori
        Else
            input = totmattablaori + 1
            curto = totmattabla
        End If

        ComboDatum.Items.Clear()
        For idatum = input To curto
            pais = Trim(mattabla(idatum, 1))
            Proyeccion = Trim(mattabla(idatum, 3))
            ' A datum entry joins columns 5 and 18, so values 30 and ETRS89 show as "30/ETRS89";
            ' actualizar_valor_elipsoide builds the same key to find the row again.
            iddatum = Trim(mattabla(idatum, 5)) & "/" & Trim(mattabla(idatum, 18))
            If pais = paisselec And Proyeccion = proyecselec Then
                ComboDatum.Items.Add(iddatum)
                GoTo sortir01
            End If
        Next
sortir01:
        For idatum = input To curto
            pais = Trim(mattabla(idatum, 1))
            Proyeccion = Trim(mattabla(idatum, 3))
            iddatum = Trim(mattabla(idatum, 5)) & "/" & Trim(mattabla(idatum, 18))
            If pais = paisselec And Proyeccion = proyecselec Then
                ' The duplicate check scans the whole list, so it still works when the list is
                ' sorted and Add inserts items in alphabetical order.
                For Datum = 0 To ComboDatum.Items.Count - 1
                    If iddatum = ComboDatum.Items(Datum) Then GoTo sort01
                Next
                ComboDatum.Items.Add(iddatum)
            End If
sort01:
        Next
        If ComboDatum.Items.Count <> 0 Then ComboDatum.SelectedIndex = 0
    End Sub
    Private Sub actualizar_valor_elipsoide()
        Dim i As Integer
        Dim pais, Proyeccion, iddatum As String

        pais = Trim(ComboPais.Text)
        Proyeccion = Trim(ComboProyec.Text)
        iddatum = Trim(ComboDatum.Text)

        ' All rows, original and appended, are searched, and the first row whose country,
        ' projection and datum key all match sets the ellipsoid name.
        For i = 1 To totmattabla
            Dim DPais As String = Trim(mattabla(i, 1))
            Dim DProyeccion As String = Trim(mattabla(i, 3))
            Dim DDatum As String = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If DPais = pais And DProyeccion = Proyeccion And DDatum = iddatum Then
                ElipsoPais = Trim(mattabla(i, 4))
                Exit For
            End If
        Next
    End Sub
    Private Sub rut_busca_valoresAB_elipsoide(ByVal TextElipso As String)
        Dim ip As Integer
        ' The first exact name match wins; Val reads the number at the start of the stored text
        ' for A and B.
        For ip = 1 To totmattablaelipsoides
            If mattablaelipsoides(ip, 1) = TextElipso Then
                facElipALocal = Val(mattablaelipsoides(ip, 2))
                facElipBLocal = Val(mattablaelipsoides(ip, 3))
                GoTo sortir01
            End If
        Next
sortir01:
    End Sub
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '            COLORES BOTONES
    '------------------------------------------------------------------------------------------

    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        ' Returns the button to the normal image chosen on load.
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' MouseMove fires again on every movement, so the hover image is reset as often as the
        ' pointer moves over the button.
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub
    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        ' Same restore as for the accept button.
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        ' Same hover look as the accept button.
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub


End Class
