' Loads the geodetic parameter table and the ellipsoid table into the shared arrays mattabla and
' mattablaelipsoides. Each table comes from a pipe-delimited text file, plus an optional
' random-access file of user-added records. The data then drives the country, projection, datum,
' geoid and ellipsoid combo boxes. cargar_tabla must run before the combo routines, since they
' read mattabla together with totmattablaori (rows from geodesica.tab) and totmattabla (all rows).
' Rows 1 to totmattablaori are shipped entries and higher rows are user entries. actualizar_Pais
' stores in numpaisori where the shipped countries end in ComboPais, and actualizar_Proyeccion and
' actualizar_Datum use that index to choose which row range to search.
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills mattabla with one row per data line of geodesica.tab, skipping the first line as a
    ''' header, then appends the records of Geodesica2.tab when that file exists; totmattablaori
    ''' ends as the count of text-file rows and totmattabla as the grand total.
    ''' </summary>
    Private Sub cargar_tabla()
        Dim registro As regisCalGeo
        Dim i As Integer
        ' Holds slots 0 to 38; because contador starts at -1 the first field of a line lands in
        ' slot 0, which is never copied, so table columns 1 to 38 come from the second to
        ' thirty-ninth fields.
        Dim textoarrayori(38) As String
        Dim ch As String
        Dim contador As Integer
        Dim entrada3 As String
        Dim j, k, tamr, ar As Integer
        Dim linea3 As String
        Dim tamregistro3, inf, totalreg3, numreg3 As Integer
        Dim totalregori As Integer
        Dim registocgm As regisCalGeo

        registro = New regisCalGeo
        ar = FreeFile()
        FileOpen(ar, direccionbase & "\geodesica.tab", OpenMode.Input)
        j = 0
        inf = 0
        totalregori = 0
        While Not EOF(ar)
            linea3 = LineInput(ar)
            j = j + 1
            If j = 1 Then
            Else
                If Trim(linea3) = "" Then GoTo final333
                tamr = Len(linea3)
                i = 1
                contador = -1
                entrada3 = ""
' Hand-rolled splitter: atras_1 skips pipe separators and atras_2 gathers one field up to the next
' pipe. Runs of pipes are skipped together, so an empty field yields no slot and later fields
' shift down; for example |ES|A||B| gives slot 0 = ES, slot 1 = A, slot 2 = B.
atras_1:        ch = Mid(linea3, i, 1)
                inf = Asc(ch)

                ' A line exactly eight characters long is dropped when the character examined at a
                ' field start is a tab.
                If tamr = 8 And inf = 9 Then GoTo final333
                If ch = "|" Then
                    i = i + 1
                    If i <= tamr Then GoTo atras_1
                Else
                    contador = contador + 1
atras_2:            ch = Mid(linea3, i, 1)
                    inf = Asc(ch)
                    ' Tabs inside a field become spaces so the later Trim strips them at the ends.
                    If inf = 9 Then
                        ch = " "
                    End If
                    If ch = "|" Then
                        entrada3 = ""
                        GoTo atras_1
                    Else
                        entrada3 = entrada3 & ch
                    End If
                    ' The slot is rewritten after every character, so it always holds the field
                    ' text read so far.
                    textoarrayori(contador) = entrada3
                    i = i + 1

                    If i <= tamr Then GoTo atras_2
                End If
                ' Each of the first 36 slots goes through rutina_punto, which takes and returns
                ' its value through the shared field palabra; slots 37 and 38 are copied without
                ' it.
                For k = 1 To 36
                    palabra = textoarrayori(k)
                    rutina_punto()
                    textoarrayori(k) = palabra
                Next k

                totalregori = totalregori + 1
                For k = 1 To 38
                    mattabla(totalregori, k) = Trim(textoarrayori(k))
                Next k

                ' Slots are cleared so a shorter next line does not inherit trailing fields from
                ' this one; slot 0 is left as is but never copied.
                For k = 1 To 38
                    textoarrayori(k) = ""
                Next k

            End If
final333:
        End While
        FileClose(ar)

        totmattablaori = totalregori

        'Lectura de datos de areas calculadas por los usuarios agregados en la tabla de calculos geodesicos

        entrada3 = Dir(direccionbase & "\Geodesica2.tab", FileAttribute.Normal)
        ' Geodesica2.tab holds fixed-length regisCalGeo records whose length is Len of an empty
        ' record. Record 1 is a header whose cgPais holds the record count including itself, so
        ' records 2 up to that count are data, and a count of 1 appends nothing.
        If Not entrada3 = "" Then
            numreg3 = Len(registro)
            ar = FreeFile()
            FileOpen(ar, direccionbase & "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , numreg3)
            FileGet(ar, registro, 1)
            registocgm = registro
            totmediocalgeo = Val(registocgm.cgPais)
            For j = 2 To totmediocalgeo
                FileGet(ar, registro, j)
                registocgm = registro
                ' User rows continue numbering after the text-file rows, so shipped rows stay at 1
                ' to totmattablaori.
                totalregori = totalregori + 1
                mattabla(totalregori, 1) = Trim(registocgm.cgPais)
                mattabla(totalregori, 2) = Trim(registocgm.cgLocalizacion)
                mattabla(totalregori, 3) = Trim(registocgm.cgProyeccion)
                mattabla(totalregori, 4) = Trim(registocgm.cgElipsoide)
                mattabla(totalregori, 5) = Trim(registocgm.cgZona)
                mattabla(totalregori, 6) = Trim(registocgm.cgLatCentral)
                mattabla(totalregori, 7) = Trim(registocgm.cgHemisferio)
                mattabla(totalregori, 8) = Trim(registocgm.cgLonCentral)
                mattabla(totalregori, 9) = Trim(registocgm.cgLongitud)
                mattabla(totalregori, 10) = Trim(registocgm.cgFalsoNorte)
                mattabla(totalregori, 11) = Trim(registocgm.cgFalsoEste)
                mattabla(totalregori, 12) = Trim(registocgm.cgFacEscala)
                mattabla(totalregori, 13) = Trim(registocgm.cgLatPositiva)
                mattabla(totalregori, 14) = Trim(registocgm.cgLonPositiva)
                mattabla(totalregori, 15) = Trim(registocgm.cgDirecAcimut)
                mattabla(totalregori, 16) = Trim(registocgm.cgParalelo1)
                mattabla(totalregori, 17) = Trim(registocgm.cgParalelo2)
                mattabla(totalregori, 18) = Trim(registocgm.cgDDatum)
                mattabla(totalregori, 19) = Trim(registocgm.cgMetodo)
                mattabla(totalregori, 20) = Trim(registocgm.cgXdeWGS84)
                mattabla(totalregori, 21) = Trim(registocgm.cgYdeWGS84)
                mattabla(totalregori, 22) = Trim(registocgm.cgZdeWGS84)
                mattabla(totalregori, 23) = Trim(registocgm.cgRotXdeWGS84)
                mattabla(totalregori, 24) = Trim(registocgm.cgRotYdeWGS84)
                mattabla(totalregori, 25) = Trim(registocgm.cgRotZdeWGS84)
                mattabla(totalregori, 26) = Trim(registocgm.cgSdeWGS84)
                mattabla(totalregori, 27) = Trim(registocgm.cgXaWGS84)
                mattabla(totalregori, 28) = Trim(registocgm.cgYaWGS84)
                mattabla(totalregori, 29) = Trim(registocgm.cgZaWGS84)
                mattabla(totalregori, 30) = Trim(registocgm.cgRotXaWGS84)
                mattabla(totalregori, 31) = Trim(registocgm.cgRotYaWGS84)
                mattabla(totalregori, 32) = Trim(registocgm.cgRotZaWGS84)
                mattabla(totalregori, 33) = Trim(registocgm.cgSaWGS84)
                mattabla(totalregori, 34) = Trim(registocgm.cgGeoide1)
                mattabla(totalregori, 35) = Trim(registocgm.cgGeoide2)
                mattabla(totalregori, 36) = Trim(registocgm.cgGeoide3)
                mattabla(totalregori, 37) = Trim(registocgm.cgUTM)
                mattabla(totalregori, 38) = Trim(registocgm.cgHUSO)
            Next j
            FileClose(ar)
        End If
        totmattabla = totalregori

    End Sub

    ''' <summary>
    ''' Uses the same parser as cargar_tabla, but contador starts at 0 so the first field lands in
    ''' slot 1; only the first three fields are kept in mattablaelipsoides columns 1 to 3.
    ''' </summary>
    Private Sub cargar_tabla_elipsoides()
        Dim registro As regisElipsoide
        Dim i As Integer
        Dim textoarrayori(20) As String
        Dim ch As String
        Dim contador As Integer
        Dim entrada3 As String
        Dim j, k, tamr, ar As Integer
        Dim linea3 As String
        Dim tamregistro3, inf, totalreg3, numreg3 As Integer
        Dim totalregori As Integer
        Dim registocgm As regisElipsoide

        registro = New regisElipsoide
        ar = FreeFile()
        FileOpen(ar, direccionbase & "\elipsoide.tab", OpenMode.Input)
        j = 0
        inf = 0
        totalregori = 0
        While Not EOF(ar)
            linea3 = LineInput(ar)
            j = j + 1
            If j = 1 Then
            Else
                If Trim(linea3) = "" Then GoTo final333
                tamr = Len(linea3)
                i = 1
                contador = 0
                entrada3 = ""
atras_1:        ch = Mid(linea3, i, 1)
                inf = Asc(ch)

                If tamr = 8 And inf = 9 Then GoTo final333
                If ch = "|" Then
                    i = i + 1
                    If i <= tamr Then GoTo atras_1
                Else
                    contador = contador + 1
atras_2:            ch = Mid(linea3, i, 1)
                    inf = Asc(ch)
                    If inf = 9 Then
                        ch = " "
                    End If
                    If ch = "|" Then
                        entrada3 = ""
                        GoTo atras_1
                    Else
                        entrada3 = entrada3 & ch
                    End If
                    textoarrayori(contador) = entrada3
                    i = i + 1

                    If i <= tamr Then GoTo atras_2
                End If
                ' Only slots 1 to 10 pass through rutina_punto and only slots 1 to 6 are cleared
                ' afterwards; slots 1 to 3 are all that is stored.
                For k = 1 To 10
                    palabra = textoarrayori(k)
                    rutina_punto()
                    textoarrayori(k) = palabra
                Next k

                totalregori = totalregori + 1

                mattablaelipsoides(totalregori, 1) = Trim(textoarrayori(1))
                mattablaelipsoides(totalregori, 2) = Trim(textoarrayori(2))
                mattablaelipsoides(totalregori, 3) = Trim(textoarrayori(3))

                textoarrayori(1) = ""
                textoarrayori(2) = ""
                textoarrayori(3) = ""
                textoarrayori(4) = ""
                textoarrayori(5) = ""
                textoarrayori(6) = ""

            End If
final333:
        End While
        FileClose(ar)

        totmattablaelipsoidesori = totalregori

        entrada3 = Dir(direccionbase & "\Elipsoide2.tab", FileAttribute.Normal)
        ' Elipsoide2.tab follows the Geodesica2.tab layout: record 1 carries the total record
        ' count in ecgElipsoide and records 2 onward are appended after the text-file rows.
        If Not entrada3 = "" Then
            numreg3 = Len(registro)
            ar = FreeFile()
            FileOpen(ar, direccionbase & "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, , numreg3)
            FileGet(ar, registro, 1)
            registocgm = registro
            totalreg3 = Val(registocgm.ecgElipsoide)
            For j = 2 To totalreg3
                FileGet(ar, registro, j)
                registocgm = registro
                totalregori = totalregori + 1
                mattablaelipsoides(totalregori, 1) = Trim(registocgm.ecgElipsoide)
                mattablaelipsoides(totalregori, 2) = Trim(registocgm.ecgA)
                mattablaelipsoides(totalregori, 3) = Trim(registocgm.ecgB)

            Next j
            FileClose(ar)
        End If
        totmattablaelipsoides = totalregori
    End Sub

    ''' <summary>
    ''' Lists country names in ComboPais: shipped rows first, then a dashed separator and the user
    ''' countries. Shipped names are collapsed only when equal to the previous row, so the text file
    ''' must keep each country's rows together; user names are checked against all earlier user
    ''' rows.
    ''' </summary>
    Private Sub actualizar_Pais()
        Dim linev, paisactual As String
        Dim i, j, k As Integer

        'Rutina que carga
        numpaisori = 0
        ComboPais.Items.Clear()
        linev = Trim(mattabla(1, 1))
        ComboPais.Items.Add(linev) 'Carga datos iniciales previos
        paisactual = linev
        For i = 2 To totmattablaori
            linev = Trim(mattabla(i, 1))
            If Not linev = paisactual Then
                ' numpaisori counts shipped countries after the first, so it equals the ComboPais
                ' index of the last shipped one; three shipped countries give 2, the separator
                ' then sits at index 3 and user countries start at 4.
                numpaisori = numpaisori + 1
                ComboPais.Items.Add(linev)
                paisactual = linev
            End If
        Next i

        If totmattabla > totmattablaori Then
            ComboPais.Items.Add("-----------------------------------------------------------------")
        End If

        For i = totmattablaori + 1 To totmattabla
            linev = Trim(mattabla(i, 1))
            For j = totmattablaori + 1 To i - 1
                If linev = Trim(mattabla(j, 1)) Then
                    GoTo siguiente3
                End If
            Next j
            ComboPais.Items.Add(linev)
siguiente3:
        Next i

        nuevopais = False

        If Not nuevopais Then
            ' The list opens on the first shipped country.
            ComboPais.SelectedIndex = 0
        Else
            nuevopais = False 'Para limpiar 
            ComboPais.SelectedIndex = ComboPais.Items.Count - 1 'Para establecer el último item añadido o agregado
        End If
    End Sub

    ''' <summary>
    ''' Builds tablaPais_Proyeccion with one row per ComboPais item, numbered from 1: column 0 holds
    ''' the name, columns 1 and 2 the first and last row of that name's first contiguous run in
    ''' mattabla, and column 3 the most frequent of three projection names in that run.
    ''' </summary>
    Private Sub buscar_Pais_Proyeccion_mayoritaria()
        Dim i, j, k As Integer
        Dim l, m, n, p, q As Integer
        Dim paisactual, proyac As String

        k = 0

        For i = 0 To ComboPais.Items.Count - 1
            paisactual = ComboPais.Items(i)
            k = k + 1
            tablaPais_Proyeccion(k, 0) = paisactual
        Next i

        For i = 1 To k
            paisactual = tablaPais_Proyeccion(i, 0)
            l = 0
            m = 0
            n = 0
            p = 0
            q = 0
            For j = 1 To totmattabla
                ' p marks the first matching row; the run ends just before the first non-matching
                ' row after it, or at totmattabla when matches reach the end. Only the first run
                ' is measured, so rows of the same country placed elsewhere are not counted.
                If p = 0 And mattabla(j, 1) = paisactual Then
                    p = j
                End If
                If p <> 0 And mattabla(j, 1) <> paisactual Then
                    q = j - 1
                    ' Row numbers are stored as text with Str and read back with Val in the next
                    ' loop.
                    tablaPais_Proyeccion(i, 1) = Str(p)
                    tablaPais_Proyeccion(i, 2) = Str(q)
                    Exit For
                ElseIf p <> 0 And j = totmattabla Then
                    q = totmattabla
                    tablaPais_Proyeccion(i, 1) = Str(p)
                    tablaPais_Proyeccion(i, 2) = Str(q)
                End If
            Next j
        Next i

        For i = 1 To k
            p = Val(tablaPais_Proyeccion(i, 1))
            q = Val(tablaPais_Proyeccion(i, 2))
            l = 0
            m = 0
            n = 0

            For j = p To q
                proyac = Trim(mattabla(j, 3))
                If proyac = "Transversal Mercator" Then
                    l = l + 1
                End If
                If proyac = "Lambert (1SP)" Then
                    m = m + 1
                End If
                If proyac = "Lambert (2SP)" Then
                    n = n + 1
                End If
            Next j

            ' Ties favour Transversal Mercator, then Lambert (1SP): counts l=2, m=2, n=0 pick
            ' Transversal Mercator, and l=1, m=3, n=3 pick Lambert (1SP). When no row names any of
            ' the three, all counts are 0 and Transversal Mercator is chosen.
            If l >= m And l >= n Then
                tablaPais_Proyeccion(i, 3) = "Transversal Mercator"
            ElseIf m > l And m >= n Then
                tablaPais_Proyeccion(i, 3) = "Lambert (1SP)"
            ElseIf n > l And n >= m Then
                tablaPais_Proyeccion(i, 3) = "Lambert (2SP)"
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Shows in ComboProyec the majority projection computed by buscar_Pais_Proyeccion_mayoritaria,
    ''' so that routine must run after ComboPais is filled. Table row i corresponds to combo item
    ''' i-1, and if a name matches more than once the last match wins.
    ''' </summary>
    Private Sub actualizar_Proyeccion_masusada(ByVal paisselec As String)
        Dim i As Integer
        Dim paisactual As String

        For i = 1 To ComboPais.Items.Count
            paisactual = tablaPais_Proyeccion(i, 0)
            If paisactual = paisselec Then
                ComboProyec.Text = tablaPais_Proyeccion(i, 3)
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Fills ComboProyec with the distinct non-blank projections of the selected country in order
    ''' of first appearance. It searches the shipped rows when the selection index is at or below
    ''' numpaisori and the user rows otherwise, which includes the separator item.
    ''' </summary>
    Private Sub actualizar_Proyeccion(ByVal paisselec As String)
        Dim i, j, ini, fin As Integer
        Dim linev, linevproy As String

        If ComboPais.SelectedIndex <= numpaisori Then
            ini = 1
            fin = totmattablaori
        Else
            ini = totmattablaori + 1
            fin = totmattabla
        End If

        ComboProyec.Items.Clear()
        For i = ini To fin
            linev = Trim(mattabla(i, 1))
            linevproy = Trim(mattabla(i, 3))
            If linev = paisselec Then
                If Not Trim(linevproy) = "" Then
                    ComboProyec.Items.Add(linevproy)
                End If
                Exit For
            End If

        Next i

        ' Repeats the scan, skipping any value already listed, so the entry added by the first
        ' loop is not added twice.
        For i = ini To fin
            linev = Trim(mattabla(i, 1))
            linevproy = Trim(mattabla(i, 3))
            If linev = paisselec Then
                For j = 0 To ComboProyec.Items.Count - 1
                    If linevproy = ComboProyec.Items(j) Then
                        GoTo siguiente2
                    End If

                Next j
                If Not Trim(linevproy) = "" Then
                    ComboProyec.Items.Add(linevproy)
                End If
            End If
siguiente2: Next i

        If Not ComboProyec.Items.Count = 0 Then
            ComboProyec.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The parameters are not read; the list is always frase37 followed by the two EGM models, with
    ''' the first one selected.
    ''' </summary>
    Private Sub actualizar_Geoide(ByVal paisselec As String, ByVal proyecselec As String, ByVal datumselec As String)
        ComboGeoide.Items.Clear()
        ComboGeoide.Items.Add(frase37)
        ComboGeoide.Items.Add("EGM96")
        ComboGeoide.Items.Add("EGM08")
        ComboGeoide.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Fills ComboDatum with distinct labels for rows that match both the country and the
    ''' projection. Each label joins column 5 and column 18 with a slash, and the row range is the
    ''' shipped or user range used by actualizar_Proyeccion.
    ''' </summary>
    Private Sub actualizar_Datum(ByVal paisselec As String, ByVal proyecselec As String)

        Dim i, j, ini, fin As Integer
        Dim proyecactual, paisactual, datumactual As String

        ' An empty country leaves the current datum list untouched.
        If Trim(paisselec) = "" Then Exit Sub

        If ComboPais.SelectedIndex <= numpaisori Then
            ini = 1
            fin = totmattablaori
        Else
            ini = totmattablaori + 1
            fin = totmattabla
        End If

        ComboDatum.Items.Clear()
        For i = ini To fin
            paisactual = Trim(mattabla(i, 1))
            proyecactual = Trim(mattabla(i, 3))
            ' A row with column 5 = 30 and column 18 = ABC gives the label 30/ABC, the same form
            ' actualizar_valor_elipsoide rebuilds to match the selection.
            datumactual = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))

            If paisactual = paisselec And proyecactual = proyecselec Then
                ComboDatum.Items.Add(datumactual)
                Exit For
            End If
        Next i

        For i = ini To fin
            paisactual = Trim(mattabla(i, 1))
            proyecactual = Trim(mattabla(i, 3))
            datumactual = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If paisactual = paisselec And proyecactual = proyecselec Then
                For j = 0 To ComboDatum.Items.Count - 1
                    If datumactual = ComboDatum.Items(j) Then
                        GoTo siguiente4
                    End If
                Next j
                ComboDatum.Items.Add(datumactual)
            End If
siguiente4: Next i

        If Not ComboDatum.Items.Count = 0 Then
            ComboDatum.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Sets ElipsoPais to column 4 of the first row, searching shipped and user rows alike, whose
    ''' country, projection and slash-joined datum label equal the current combo texts; with no
    ''' match ElipsoPais keeps its previous value.
    ''' </summary>
    Private Sub actualizar_valor_elipsoide()
        Dim i As Integer
        Dim paisselec, proyselec, datumselec, paisactual, proyactual, datumactual As String
        paisselec = Trim(ComboPais.Text)
        proyselec = Trim(ComboProyec.Text)
        datumselec = Trim(ComboDatum.Text)
        For i = 1 To totmattabla
            paisactual = Trim(mattabla(i, 1))
            proyactual = Trim(mattabla(i, 3))
            datumactual = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If paisactual = paisselec And proyactual = proyselec And datumactual = datumselec Then
                ElipsoPais = Trim(mattabla(i, 4)) 'elipsoide
                Exit For
            End If
        Next i
    End Sub

End Class
