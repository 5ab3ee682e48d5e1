''' <summary>
''' Lets the user pick a country and then one of its zone/datum pairs, and remembers both choices
''' between sessions. On load it fills the shared table mattabla from geodesica.tab plus any records
''' in Geodesica2.tab, and mattablaelipsoides from elipsoide.tab plus Elipsoide2.tab, then lists the
''' countries. Changing the country refills the datum list from that country's rows, so the country
''' index must be set before the datum index. Accept stores both indices in record 49 of
''' dataconvert.cfg and hands the combo texts back through vcadena1, vcadena2 and finalizar; cancel
''' only sets finalizar to True.
''' </summary>
Public Class FormSelec_PaisDatum

    ''' <summary>
    ''' Number of rows read from geodesica.tab; rows after it, up to totmattabla, come from
    ''' Geodesica2.tab, and this boundary splits both the country list and the datum search.
    ''' </summary>
    Dim totmattablaori As Integer
    ''' <summary>
    ''' Index in ComboPais of the last country taken from the text-file rows; higher indices are the
    ''' separator or Geodesica2 countries.
    ''' </summary>
    Dim numpaisori As Integer
    ''' <summary>
    ''' Record count read from the first record of Geodesica2.tab.
    ''' </summary>
    Dim totmediocalgeo As Integer
    ''' <summary>
    ''' Resource name of the normal button image, chosen by formatover and restored when the mouse
    ''' leaves a button.
    ''' </summary>
    Dim aaboton As String

    Private Sub FormSelec_PaisDatum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim regisconfig1 As New regisconfig

        ' Upper bounds allow rows 1 to 1600 with columns 1 to 38, and 250 ellipsoids with 3
        ' columns; row 0 and column 0 are never filled, and files with more rows raise an index
        ' error in the loaders.
        ReDim mattabla(1600, 38)
        ReDim mattablaelipsoides(250, 3)
    
        If formatover = 1 Then
            aaboton = "boto-1"
        End If
        If formatover = 2 Then
            aaboton = "boto-OEM"
        End If
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        Me.Text = leeretiqueta("selec_Pais_Datum", "Me")
        aceptar.Text = leeretiqueta("selec_Pais_Datum", "aceptar")
        cancelar.Text = leeretiqueta("selec_Pais_Datum", "cancelar")
        Label2.Text = leeretiqueta("selec_Pais_Datum", "Label2")
        LabelDatum.Text = leeretiqueta("selec_Pais_Datum", "LabelDatum")

        ' Tables must be loaded before actualizar_Pais, which reads mattabla and totmattablaori to
        ' build the country list.
        cargar_tabla()
        cargar_tabla_elipsoides()
        actualizar_Pais()

        Dim longitud As Integer
        longitud = Len(regisconfig1)

        Dim fic As Integer
        fic = FreeFile()

        ' Random-access open with record length equal to the size of regisconfig, so record 49
        ' sits at a fixed offset; aceptar_Click writes the same record back with the same layout.
        FileOpen(fic, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        FileGet(fic, regisconfig1, 49)
        Dim pp1, pp2, pp3, pp4, pp5, pp6 As Integer
        pp1 = regisconfig1.ci1
        pp2 = regisconfig1.ci2
        pp3 = regisconfig1.ci3
        pp4 = regisconfig1.ci4
        pp5 = regisconfig1.ci5
        pp6 = regisconfig1.ci6

        ' Setting the country index raises SelectedValueChanged, which rebuilds ComboDatum, so the
        ' saved datum index ci3 is applied only afterwards; a saved index beyond the list, for
        ' example 12 with 10 items, clears the selection with -1.
        If pp1 <= (ComboPais.Items.Count - 1) Then
            ComboPais.SelectedIndex = pp1
        Else
            ComboPais.SelectedIndex = -1
        End If
        If pp3 <= (ComboDatum.Items.Count - 1) Then
            ComboDatum.SelectedIndex = pp3
        Else
            ComboDatum.SelectedIndex = -1
        End If
        FileClose(fic)
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        Dim regisconfig1 As New regisconfig
        Dim longitud As Integer
        longitud = Len(regisconfig1)

        Dim fic As Integer
        fic = FreeFile()

        FileOpen(fic, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        ' The whole record is read first so that fields other than ci1 and ci3 are written back
        ' unchanged.
        FileGet(fic, regisconfig1, 49)
        Dim pp1, pp3 As Integer
        pp1 = ComboPais.SelectedIndex
        regisconfig1.ci1 = pp1
        pp3 = ComboDatum.SelectedIndex
        regisconfig1.ci3 = pp3
        FilePut(fic, regisconfig1, 49)
        FileClose(fic)

        ' The chosen texts leave the dialog through shared variables; finalizar is False here and
        ' True on cancel, which tells the two exits apart.
        vcadena1 = ComboPais.Text
        vcadena2 = ComboDatum.Text
        finalizar = False
        Me.Hide()
        Me.Close()

    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' Nothing is saved to dataconvert.cfg; only finalizar records that the dialog was
        ' cancelled.
        finalizar = True
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the country list in two blocks. Text-file rows are compared only with the previous
    ''' row, so a country is listed once per run of adjacent rows; Geodesica2 rows are checked
    ''' against every earlier Geodesica2 row. A dashed separator goes between the blocks when
    ''' Geodesica2 rows exist.
    ''' </summary>
    Private Sub actualizar_Pais()
        Dim temporal As String

        numpaisori = 0
        ComboPais.Items.Clear()
        ' Row 1 seeds the list with numpaisori at 0, and each new name adds one, so it ends as the
        ' index of the last text-file country; e.g. rows A, A, B, C give items A, B, C and
        ' numpaisori 2.
        temporal = Trim(mattabla(1, 1))
        ComboPais.Items.Add(temporal)
        Dim temp As String
        temp = temporal

        Dim ii As Integer
        For ii = 2 To totmattablaori
            temporal = Trim(mattabla(ii, 1))
            If temporal <> temp Then
                numpaisori = numpaisori + 1
                ComboPais.Items.Add(temporal)
                temp = temporal
            End If
        Next

        If totmattabla > totmattablaori Then
            ComboPais.Items.Add("-----------------------------------------------------------------")
        End If

        Dim ii2, jj2, trobat As Integer
        For ii2 = (totmattablaori + 1) To totmattabla
            temporal = Trim(mattabla(ii2, 1))
            trobat = 0
            For jj2 = (totmattablaori + 1) To (ii2 - 1)
                If temporal = Trim(mattabla(jj2, 1)) Then
                    trobat = 1
                    Exit For
                End If
            Next
            If trobat = 0 Then
                ComboPais.Items.Add(temporal)
            End If
        Next
        ' Selecting item 0 raises SelectedValueChanged and so fills ComboDatum for the first
        ' country.
        ComboPais.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists the distinct zone/datum strings of the chosen country, each built as column 5, a slash
    ''' and column 18, in the order the rows appear. A blank country name leaves ComboDatum
    ''' untouched.
    ''' </summary>
    Private Sub actualizar_Datum(ByVal paisselec As String, ByVal proyecselec As String)
        Dim ii As Integer
        Dim temporal1, temporal2, temporal3 As String
        Dim jj As Integer


        If Trim(paisselec) = "" Then
        Else
            Dim inicial, final As Integer
            ' Indices up to numpaisori belong to text-file countries, so only rows 1 to
            ' totmattablaori are searched; higher indices, including the separator, search the
            ' Geodesica2 rows. The separator text matches no row, which leaves the list empty.
            If ComboPais.SelectedIndex <= numpaisori Then
                inicial = 1
                final = totmattablaori
            Else
                inicial = totmattablaori + 1
                final = totmattabla
            End If

            ComboDatum.Items.Clear()

            ' Adds the first matching entry; the next loop finds it already present and skips it.
            For ii = inicial To final
                temporal1 = Trim(mattabla(ii, 1))
                temporal2 = Trim(mattabla(ii, 3))
                temporal3 = Trim(mattabla(ii, 5)) + "/" + Trim(mattabla(ii, 18))
                If temporal1 = paisselec Then
                    ComboDatum.Items.Add(temporal3)
                    Exit For
                End If
            Next ii

            ' Each match is added unless the same text is already listed; e.g. matches 30/X, 31/X,
            ' 30/X give the two items 30/X and 31/X.
            For ii = inicial To final
                temporal1 = Trim(mattabla(ii, 1))
                temporal2 = Trim(mattabla(ii, 3))
                temporal3 = Trim(mattabla(ii, 5)) + "/" + Trim(mattabla(ii, 18))
                If temporal1 = paisselec Then
                    For jj = 0 To (ComboDatum.Items.Count - 1)
                        If temporal3 = ComboDatum.Items.Item(jj) Then
                            GoTo sortir1
                        End If
                    Next
                    ComboDatum.Items.Add(temporal3)
sortir1:
                End If
            Next ii

            ' An empty list keeps no selection, since setting index 0 on it would throw.
            If ComboDatum.Items.Count <> 0 Then
                ComboDatum.SelectedIndex = 0
            End If

        End If
    End Sub

    Private Sub ComboPais_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboPais.SelectedValueChanged
        actualizar_Datum(ComboPais.Text, "nada")
    End Sub

    ''' <summary>
    ''' Fills mattabla from geodesica.tab, a pipe-separated text file, then appends Geodesica2.tab
    ''' records, setting totmattablaori to the text rows and totmattabla to the total.
    ''' </summary>
    Private Sub cargar_tabla()

        Dim regisCalGeo1 As regisCalGeo
        Dim matTemp(38) As String
        Dim ii As Integer
        Dim texto As String
        Dim caracter As String
        Dim codiascci As Integer
        Dim longlinia As Integer
        Dim ii2 As Integer
        Dim contador As Integer
        Dim arxiu1 As Integer
        Dim totcaracters As Integer
        Dim cadena1 As String
        Dim lineiando As String
        Dim longitud1 As Integer
        Dim fic As Integer
        Dim dira As String
        Dim dirb As String

        'aqui carreguem la taula
        Dim regisCalGeo1fi As New regisCalGeo
        Dim carreguelinia2 As Integer
        Dim terminado9 As Integer
        Dim regisCalGeo1final As New regisCalGeo
        Dim varapoyofi As Integer

        arxiu1 = FreeFile()
        FileOpen(arxiu1, direccionbase + "\geodesica.tab", OpenMode.Input)
        Dim contadorlineia As Integer
        contadorlineia = 0
        contador = 0
        Do While Not EOF(arxiu1)
            lineiando = FileSystem.LineInput(arxiu1)
            contadorlineia = contadorlineia + 1
            ' The first line is skipped as a header, and blank lines add no row.
            If contadorlineia = 1 Then
                GoTo siguiente8
            End If
            If Trim(lineiando) = "" Then
                GoTo siguiente8
            End If

            longlinia = Len(lineiando)
            dirb = ""
            ii = 1
            ' Starting at -1 puts the first field in matTemp(0), which is never copied, so
            ' mattabla columns 1 to 38 hold the second to 39th fields.
            ii2 = -1
            Do
                caracter = Mid(lineiando, ii, 1)
                codiascci = Asc(caracter)
            
                ' A line of exactly 8 characters is dropped when a tab is reached at a field
                ' start.
                If longlinia = 8 And codiascci = 9 Then
                    GoTo siguiente8
                End If
                ' Pipes are skipped one at a time and only a non-pipe character opens a new field,
                ' so empty fields between adjacent pipes are not counted and later fields shift
                ' left.
                If caracter = "|" Then
                    ii = ii + 1
                    If ii <= longlinia Then
                        Continue Do
                    End If
                Else
                    ii2 = ii2 + 1
principi8:
                    ' Scans one field: tabs become spaces and the text so far is stored on each
                    ' character, so the field is complete when the next pipe or the line end is
                    ' reached.
                    caracter = Mid(lineiando, ii, 1)
                    codiascci = Asc(caracter)
                    If codiascci = 9 Then
                        caracter = " "
                    End If
            
                    If caracter = "|" Then
                        dirb = ""
                        Continue Do
                    End If
                    dirb = dirb + caracter
                    matTemp(ii2) = dirb
                    ii = ii + 1
                    If ii <= longlinia Then
                        GoTo principi8
                    End If
                End If
                Exit Do
            Loop
            ' Each of fields 1 to 36 passes through rutina_punto via the shared variable palabra;
            ' columns 37 and 38 are copied as read.
            For ii = 1 To 36
                palabra = matTemp(ii)
                rutina_punto()
                matTemp(ii) = palabra
            Next ii
            contador = contador + 1
            For fic = 1 To 38
                mattabla(contador, fic) = Trim(matTemp(fic))
            Next fic
            ' matTemp is reused for every line, so it is cleared to keep a short line from
            ' inheriting fields of the previous one.
            For ii = 1 To 38
                matTemp(ii) = ""
            Next ii
siguiente8:
        Loop
        FileClose(arxiu1)


        '  AQUI COMENÇA LO CONJUNTO DE ABAJO
        totmattablaori = contador

        'inici sumem l'arxiu de geodesica2
        dirb = Dir$(direccionbase + "\Geodesica2.tab", FileAttribute.Normal)
        ' Geodesica2.tab is optional; Dir$ returns an empty string when it is absent.
        If dirb <> "" Then

            longitud1 = Len(regisCalGeo1fi)
            fic = FreeFile()
            FileOpen(fic, direccionbase + "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , longitud1)
            FileGet(fic, regisCalGeo1fi, 1)
            ' Record 1 holds the record count in cgPais, and data starts at record 2; a count of 5
            ' loads records 2 to 5, four rows, and a count below 2 loads none.
            totmediocalgeo = Val(regisCalGeo1fi.cgPais)
            For carreguelinia2 = 2 To totmediocalgeo
                FileGet(fic, regisCalGeo1fi, carreguelinia2)
                contador = contador + 1
                ' Record fields map to columns in the same order as the text file's columns, so
                ' later code treats both blocks alike.
                mattabla(contador, 1) = Trim(regisCalGeo1fi.cgPais)
                mattabla(contador, 2) = Trim(regisCalGeo1fi.cgLocalizacion)
                mattabla(contador, 3) = Trim(regisCalGeo1fi.cgProyeccion)
                mattabla(contador, 4) = Trim(regisCalGeo1fi.cgElipsoide)
                mattabla(contador, 5) = Trim(regisCalGeo1fi.cgZona)
                mattabla(contador, 6) = Trim(regisCalGeo1fi.cgLatCentral)
                mattabla(contador, 7) = Trim(regisCalGeo1fi.cgHemisferio)
                mattabla(contador, 8) = Trim(regisCalGeo1fi.cgLonCentral)
                mattabla(contador, 9) = Trim(regisCalGeo1fi.cgLongitud)
                mattabla(contador, 10) = Trim(regisCalGeo1fi.cgFalsoNorte)
                mattabla(contador, 11) = Trim(regisCalGeo1fi.cgFalsoEste)
                mattabla(contador, 12) = Trim(regisCalGeo1fi.cgFacEscala)
                mattabla(contador, 13) = Trim(regisCalGeo1fi.cgLatPositiva)
                mattabla(contador, 14) = Trim(regisCalGeo1fi.cgLonPositiva)
                mattabla(contador, 15) = Trim(regisCalGeo1fi.cgDirecAcimut)
                mattabla(contador, 16) = Trim(regisCalGeo1fi.cgParalelo1)
                mattabla(contador, 17) = Trim(regisCalGeo1fi.cgParalelo2)
                mattabla(contador, 18) = Trim(regisCalGeo1fi.cgDDatum)
                mattabla(contador, 19) = Trim(regisCalGeo1fi.cgMetodo)
                mattabla(contador, 20) = Trim(regisCalGeo1fi.cgXdeWGS84)
                mattabla(contador, 21) = Trim(regisCalGeo1fi.cgYdeWGS84)
                mattabla(contador, 22) = Trim(regisCalGeo1fi.cgZdeWGS84)
                mattabla(contador, 23) = Trim(regisCalGeo1fi.cgRotXdeWGS84)
                mattabla(contador, 24) = Trim(regisCalGeo1fi.cgRotYdeWGS84)
                mattabla(contador, 25) = Trim(regisCalGeo1fi.cgRotZdeWGS84)
                mattabla(contador, 26) = Trim(regisCalGeo1fi.cgSdeWGS84)
                mattabla(contador, 27) = Trim(regisCalGeo1fi.cgXaWGS84)
                mattabla(contador, 28) = Trim(regisCalGeo1fi.cgYaWGS84)
                mattabla(contador, 29) = Trim(regisCalGeo1fi.cgZaWGS84)
                mattabla(contador, 30) = Trim(regisCalGeo1fi.cgRotXaWGS84)
                mattabla(contador, 31) = Trim(regisCalGeo1fi.cgRotYaWGS84)
                mattabla(contador, 32) = Trim(regisCalGeo1fi.cgRotZaWGS84)
                mattabla(contador, 33) = Trim(regisCalGeo1fi.cgSaWGS84)
                mattabla(contador, 34) = Trim(regisCalGeo1fi.cgGeoide1)
                mattabla(contador, 35) = Trim(regisCalGeo1fi.cgGeoide2)
                mattabla(contador, 36) = Trim(regisCalGeo1fi.cgGeoide3)
                mattabla(contador, 37) = Trim(regisCalGeo1fi.cgUTM)
                mattabla(contador, 38) = Trim(regisCalGeo1fi.cgHUSO)
            Next carreguelinia2
            FileClose(fic)
        End If
        ' totmattabla is shared and marks the end of the Geodesica2 block read by actualizar_Pais
        ' and actualizar_Datum.
        totmattabla = contador
        'fi lectura
    End Sub

    ''' <summary>
    ''' Fills mattablaelipsoides from elipsoide.tab, then Elipsoide2.tab, in the same way as
    ''' cargar_tabla, keeping three columns per ellipsoid and setting totmattablaelipsoidesori and
    ''' totmattablaelipsoides.
    ''' </summary>
    Private Sub cargar_tabla_elipsoides()
        Dim ecogeoescripcio1 As regisElipsoide
        Dim matTemp(20) As String
        Dim ii As Integer
        Dim texto As String
        Dim caracter As String
        Dim codiascci As Integer
        Dim longlinia As Integer
        Dim ii2 As Integer
        Dim contador As Integer
        Dim arxiu1 As Integer
        Dim totcaracters As Integer
        Dim cadena1 As String
        Dim lineiando As String
        Dim longitud1 As Integer
        Dim fic As Integer
        Dim dira As String
        Dim dirb As String
        'inici lectura elipsoides

        Dim EcoGeoEscripcio2fi As New regisElipsoide
        Dim carreguelinia2 As Integer
        Dim terminado9 As Integer
        Dim EcoGeoescripcio2final As New regisElipsoide
        Dim varapoyofi As Integer

        arxiu1 = FreeFile()
        FileOpen(arxiu1, direccionbase + "\elipsoide.tab", OpenMode.Input)
        Dim contadorlineia As Integer
        contadorlineia = 0
        contador = 0
        Do While Not EOF(arxiu1)
            lineiando = FileSystem.LineInput(arxiu1)
            contadorlineia = contadorlineia + 1
            If contadorlineia = 1 Then
                GoTo siguiente9
            End If
            If Trim(lineiando) = "" Then
                GoTo siguiente9
            End If

            longlinia = Len(lineiando)
            dirb = ""
            ii = 1
            ' Unlike cargar_tabla, counting starts at 0, so the first field lands in matTemp(1)
            ' and is kept as column 1.
            ii2 = 0
            Do
                caracter = Mid(lineiando, ii, 1)
                codiascci = Asc(caracter)

                If longlinia = 8 And codiascci = 9 Then
                    GoTo siguiente9
                End If
                If caracter = "|" Then
                    ii = ii + 1
                    If ii <= longlinia Then
                        Continue Do
                    End If
                Else
                    ii2 = ii2 + 1
principi9:
                    caracter = Mid(lineiando, ii, 1)
                    codiascci = Asc(caracter)
                    If codiascci = 9 Then
                        caracter = " "
                    End If

                    If caracter = "|" Then
                        dirb = ""
                        Continue Do
                    End If
                    dirb = dirb + caracter
                    matTemp(ii2) = dirb
                    ii = ii + 1
                    If ii <= longlinia Then
                        GoTo principi9
                    End If
                End If
                Exit Do
            Loop
            For ii = 1 To 10
                palabra = matTemp(ii)
                rutina_punto()
                matTemp(ii) = palabra
            Next ii
            contador = contador + 1
            ' Only the first three fields are stored; further fields are parsed but dropped.
            mattablaelipsoides(contador, 1) = Trim(matTemp(1))
            mattablaelipsoides(contador, 2) = Trim(matTemp(2))
            mattablaelipsoides(contador, 3) = Trim(matTemp(3))
            ' Clearing keeps a short line from carrying over fields of the previous line.
            matTemp(1) = ""
            matTemp(2) = ""
            matTemp(3) = ""
            matTemp(4) = ""
            matTemp(5) = ""
            matTemp(6) = ""
siguiente9:
        Loop
        FileClose(arxiu1)
        totmattablaelipsoidesori = contador
        'inici sumem l'arxiu d'elipsoide2
        dirb = Dir$(direccionbase + "\Elipsoide2.tab", FileAttribute.Normal)
        If dirb <> "" Then

            longitud1 = Len(EcoGeoEscripcio2fi)
            fic = FreeFile()
            FileOpen(fic, direccionbase + "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, , longitud1)
            FileGet(fic, EcoGeoEscripcio2fi, 1)
            Dim totmedioelipsoides As Integer
            ' As in Geodesica2.tab, record 1 holds the count, here in ecgElipsoide, and records 2
            ' onward hold the name, a and b.
            totmedioelipsoides = Val(EcoGeoEscripcio2fi.ecgElipsoide)
            For carreguelinia2 = 2 To totmedioelipsoides
                FileGet(fic, EcoGeoEscripcio2fi, carreguelinia2)
                contador = contador + 1
                mattablaelipsoides(contador, 1) = Trim(EcoGeoEscripcio2fi.ecgElipsoide)
                mattablaelipsoides(contador, 2) = Trim(EcoGeoEscripcio2fi.ecgA)
                mattablaelipsoides(contador, 3) = Trim(EcoGeoEscripcio2fi.ecgB)
            Next carreguelinia2
            FileClose(fic)
        End If
        totmattablaelipsoides = contador
        'final lectura elipsoides
    End Sub


    ''' <summary>
    ''' Restores the normal image named by aaboton and white text after the hover look set by
    ''' MouseMove.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Hover look: boto_2 image with dark red text, kept until MouseLeave.
    ''' </summary>
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Drawing.Color.DarkRed
    End Sub


    ''' <summary>
    ''' Same hover behaviour as the accept button.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Drawing.Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Drawing.Color.DarkRed
    End Sub


End Class
