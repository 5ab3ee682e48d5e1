' Loads a datum table from a pipe-delimited text file, plus an optional random-access extension
' file, into the shared mattabla array, and uses it to fill and query the form's datum, geoid and
' ellipsoid choices. cargar_tabla has to run first. It sets totmattablaori as the last standard
' row and totmattabla as the last row overall. The datum-list methods choose the standard or
' extension block by comparing the country combo index with numpaisori. They then list the
' distinct zone/datum keys (column 5, a slash, column 18) for the given country (column 1) and
' projection (column 3). The lookup methods match the combos' current text against that same key
' to read the ellipsoid name or the central longitude.
Imports Data_Convert.Modul_rutinas

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills both datum combos with each distinct zone/datum key for the given country and
    ''' projection, in table order, and selects the first one.
    ''' </summary>
    Private Sub actualizar_Datum(ByVal paisselec As String, ByVal proyecselec As String)
        'carga el combo con todos los datum correspondientes a la proyección del pais elegido
        Dim inicio, fin As Integer

        ' An empty country returns before anything is cleared, so the previous lists stay as they
        ' were.
        If Trim(paisselec) = "" Then Exit Sub
        ' Country indices up to numpaisori read rows 1 to totmattablaori. Higher indices read only
        ' the extension rows that cargar_tabla appends after them.
        If ComboPais.SelectedIndex <= numpaisori Then
            inicio = 1 ' no actualizam bases
            fin = totmattablaori
        Else ' actualizamos base y el resto
            inicio = totmattablaori + 1
            fin = totmattabla
        End If

        ComboDatum.Items.Clear()
        ComboDatumArchi.Items.Clear()

        Dim paisaux, proyecaux As String
        Dim auxcod As String
        Dim indi1, indi2 As Integer
        Dim comodat As Boolean

        ' This loop adds the first matching key and stops. The next loop rescans from the start
        ' and finds that key already present, so it is not added twice.
        For indi1 = inicio To fin
            paisaux = Trim(mattabla(indi1, 1))
            proyecaux = Trim(mattabla(indi1, 3))
            auxcod = Trim(mattabla(indi1, 5)) & "/" & Trim(mattabla(indi1, 18))
            If paisaux = paisselec And proyecaux = proyecselec Then
                'Entra aqui, si estamos en el pais y en el datum seleccionado
                ComboDatum.Items.Add(auxcod)
                ComboDatumArchi.Items.Add(auxcod)
                Exit For
            End If
        Next

        Dim numzona As Integer ' numero de zonas no repetido
        For indi1 = inicio To fin
            paisaux = Trim(mattabla(indi1, 1))
            proyecaux = Trim(mattabla(indi1, 3))
            auxcod = Trim(mattabla(indi1, 5)) & "/" & Trim(mattabla(indi1, 18))
            If paisaux = paisselec And proyecaux = proyecselec Then
                ' Entra aqui, si estamos en el pais y en el datum seleccionado
                numzona = 0
                ' numzona counts the items checked before a match and reaches Count only when
                ' there is none. With items 30/ED50 and 31/ED50, key 31/ED50 stops at 1 and is
                ' skipped, while 29/ED50 reaches 2 and is added.
                For indi2 = 0 To ComboDatum.Items.Count - 1
                    comodat = auxcod = ComboDatum.Items.Item(indi2)
                    If comodat Then Exit For
                    numzona = numzona + 1
                Next
                If numzona = ComboDatum.Items.Count Then
                    ComboDatum.Items.Add(auxcod)
                    ComboDatumArchi.Items.Add(auxcod)
                End If
            End If
        Next

        ' When nothing matches, both combos stay empty and unselected.
        If ComboDatum.Items.Count <> 0 Then
            ComboDatum.SelectedIndex = 0
            ComboDatumArchi.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Builds the same key list as actualizar_Datum but tries to keep the datum combo's previous
    ''' position.
    ''' </summary>
    Private Sub determina_Zona_ZonaDatum(ByVal paisselec As String, ByVal proyecselec As String)

        'carga el combo con todos los datum correspondientes a la proyección del pais elegido

        Dim indi1, indi2 As Integer
        Dim paisaux, proyecaux As String
        Dim auxcod As String
        Dim datumsele As Integer

        ' Read before Clear, because clearing the items resets SelectedIndex to -1.
        datumsele = ComboDatum.SelectedIndex
        Dim inicio, fin As Integer

        If Trim(paisselec) = "" Then Exit Sub
        If ComboPais.SelectedIndex <= numpaisori Then
            inicio = 1 ' no actualizan bases
            fin = totmattablaori
        Else ' actualizan bases y resto
            inicio = totmattablaori + 1
            fin = totmattabla
        End If

        ComboDatum.Items.Clear()
        ComboDatumArchi.Items.Clear()

        For indi1 = inicio To fin
            paisaux = Trim(mattabla(indi1, 1))
            proyecaux = Trim(mattabla(indi1, 3))
            auxcod = Trim(mattabla(indi1, 5)) & "/" & Trim(mattabla(indi1, 18))
            If paisaux = paisselec And proyecaux = proyecselec Then
                'Entra aqui, si estamos en el pais y en el datum seleccionado
                ComboDatum.Items.Add(auxcod)
                ComboDatumArchi.Items.Add(auxcod)
                Exit For
            End If
        Next
        Dim numzona As Integer
        For indi1 = inicio To fin
            paisaux = Trim(mattabla(indi1, 1))
            proyecaux = Trim(mattabla(indi1, 3))
            auxcod = Trim(mattabla(indi1, 5)) & "/" & Trim(mattabla(indi1, 18))
            If paisaux = paisselec And proyecaux = proyecselec Then
                'Entra aqui, si estamos en el pais y en el datum seleccionado
                numzona = 0

                For indi2 = 0 To ComboDatum.Items.Count - 1
                    If auxcod = ComboDatum.Items.Item(indi2) Then Exit For
                    numzona = numzona + 1
                Next

                If numzona = ComboDatum.Items.Count Then
                    ComboDatum.Items.Add(auxcod)
                    ComboDatumArchi.Items.Add(auxcod)
                End If
            End If
        Next
        ' The old position is restored by index only, so it points at the same key only if the
        ' rebuilt list has the same order. ComboDatumArchi keeps no selection.
        ComboDatum.SelectedIndex = datumsele
    End Sub

    ''' <summary>
    ''' Both geoid combos always get frase37, EGM96 and EGM08, in that order.
    ''' </summary>
    Private Sub actualizar_Geoide(ByVal paisselec As String, ByVal proyecselec As String, ByVal datumselec As String)
        'carga el combo con los geoides disponibles

        ComboGeoide.Items.Clear()
        ComboGeoideArchi.Items.Clear()

        ComboGeoide.Items.Add(frase37)
        ComboGeoideArchi.Items.Add(frase37)
        ComboGeoide.Items.Add("EGM96")
        ComboGeoideArchi.Items.Add("EGM96")
        ComboGeoide.Items.Add("EGM08")
        ComboGeoideArchi.Items.Add("EGM08")

        ' Setting Text after the refill reselects the earlier choice when it matches one of the
        ' three items.
        ComboGeoide.Text = geoideant ' devuelve a lo que hubiera antes
    End Sub

    ''' <summary>
    ''' Searches both blocks for the first row whose country, projection and zone/datum key equal
    ''' the combos' text, and copies its column 4 into ElipsoPais. If no row matches, ElipsoPais
    ''' keeps its old value.
    ''' </summary>
    Private Sub actualizar_valor_elipsoide()
        Dim indi As Integer
        Dim paisaux, proyecaux, datumsele As String

        paisaux = Trim(ComboPais.Text)
        proyecaux = Trim(ComboProyec.Text)
        datumsele = Trim(ComboDatum.Text)
        Dim auxdato As String
        Dim loca, proye As String
        For indi = 1 To totmattabla
            loca = Trim(mattabla(indi, 1))
            proye = Trim(mattabla(indi, 3))
            auxdato = Trim(mattabla(indi, 5)) & "/" & Trim(mattabla(indi, 18))
            If loca = paisaux And proye = proyecaux And auxdato = datumsele Then
                ElipsoPais = Trim(mattabla(indi, 4))
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Performs the same first-match lookup as actualizar_valor_elipsoide, with the same result in
    ''' ElipsoPais.
    ''' </summary>
    Private Sub actualizar_valor_elipsoide_sincambioDatum()
        Dim indi As Integer
        Dim paisaux, proyecaux, datumsele As String

        paisaux = Trim(ComboPais.Text)
        proyecaux = Trim(ComboProyec.Text)
        datumsele = Trim(ComboDatum.Text)
        Dim auxdato As String
        Dim loca, proye As String
        For indi = 1 To totmattabla
            loca = Trim(mattabla(indi, 1))
            proye = Trim(mattabla(indi, 3))
            auxdato = Trim(mattabla(indi, 5)) & "/" & Trim(mattabla(indi, 18))
            If loca = paisaux And proye = proyecaux And auxdato = datumsele Then
                ElipsoPais = Trim(mattabla(indi, 4))
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns through LonCen the central longitude of the first row matching the combos. LonCen is
    ''' left untouched when no row matches.
    ''' </summary>
    Private Sub busca_LongitudCentral(ByRef LonCen As Double)
        Dim indi As Integer
        Dim paisaux, proyecaux, datumsele As String
        Dim cadena1, cadena2 As String
        Dim xx, yy, zz As Double
        Dim vposi1, vposi2, vposi3 As Integer

        paisaux = Trim(ComboPais.Text)
        proyecaux = Trim(ComboProyec.Text)
        datumsele = Trim(ComboDatum.Text)
        Dim auxdato As String
        Dim loca, proye As String
        For indi = 1 To totmattabla
            loca = Trim(mattabla(indi, 1))
            proye = Trim(mattabla(indi, 3))
            auxdato = Trim(mattabla(indi, 5)) & "/" & Trim(mattabla(indi, 18))
            If loca = paisaux And proye = proyecaux And auxdato = datumsele Then
                cadena1 = Trim(mattabla(indi, 8))
                cadena2 = Trim(mattabla(indi, 9))


                vposi1 = InStr(1, cadena1, "º", CompareMethod.Text) 'se busca  simbolo en el string
                vposi2 = InStr(1, cadena1, "'", CompareMethod.Text) 'se busca  simbolo en el string
                vposi3 = InStr(1, cadena1, "''", CompareMethod.Text) 'se busca  simbolo en el string
                ' With no degree, minute or second sign, column 8 is read as a plain number. Val
                ' uses a dot as the decimal mark and stops at the first character it cannot read.
                If vposi1 = 0 And vposi2 = 0 And vposi3 = 0 Then
                    LonCen = Val(cadena1)
                Else
                    rut_descomponer_grados(cadena1, xx, yy, zz)
                    ' The formula treats xx, yy and zz as degrees, minutes and seconds. For
                    ' 3º30'36'', 36/60 = 0.6, plus 30 gives 30.6, divided by 60 gives 0.51, and
                    ' plus 3 gives 3.51.
                    LonCen = ((zz / 60) + yy) / 60 + xx
                End If
                ' Column 9 set to O or W makes the longitude negative.
                If cadena2 = "O" Or cadena2 = "W" Then LonCen = -LonCen
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds mattabla from geodesica.tab and then from Geodesica2.tab, and sets totmattablaori
    ''' and totmattabla.
    ''' </summary>
    Private Sub cargar_tabla()
        Dim auxcar As String
        Dim indica As Integer
        Dim vecpala(38) As String
        Dim car As String
        Dim VP, VP1, VP2, VP3, NumA, z As Integer
        Dim tmat As String
        Dim numfila As Integer


        Dim pp As New regisCalGeo


        ' TABLA ESTANDARD

        VP = FreeFile()
        FileOpen(VP, direccionbase + "\geodesica.tab", OpenMode.Input)
        indica = 0
        z = 0
        numfila = 0

        Do Until EOF(VP) = True
            tmat = LineInput(VP)
            indica = indica + 1

            ' The first line is a header. Lines that trim to nothing produce no row.
            If indica = 1 Then
                'sin accion porque es el encabezamiento
            ElseIf Trim(tmat) = "" Then
                'deja esa linea sin valor 
            Else
                NumA = Len(tmat)
                VP1 = 1
                ' VP2 starts at -1, so the first field lands in vecpala(0), which is never copied.
                ' Columns 1 to 38 take fields 2 to 39 of the line.
                VP2 = -1
                auxcar = ""
                Do
                    car = Mid(tmat, VP1, 1)
                    VP3 = Asc(car)
                    ' A line exactly 8 characters long that has a tab at the start of a field is
                    ' dropped whole and adds no row.
                    If NumA = 8 And VP3 = 9 Then
                        GoTo siguiente
                    ElseIf car = "|" Then
                        VP1 = VP1 + 1
                        If VP1 <= NumA Then GoTo pp
                    Else
                        VP2 = VP2 + 1
1:                      car = Mid(tmat, VP1, 1)
                        VP3 = Asc(car)
                        ' Tabs inside a field become spaces, and the Trim at the copy removes them
                        ' from the ends.
                        If VP3 = 9 Then car = " "
                        If car = "|" Then
                            auxcar = ""
                            GoTo pp
                        End If
                        auxcar = auxcar & car
                        vecpala(VP2) = auxcar
                        VP1 = VP1 + 1
                        If VP1 <= NumA Then GoTo 1
                    End If
pp:             Loop While VP1 <= NumA
                ' Fields 1 to 36 pass through rutina_punto via the shared palabra variable and are
                ' written back. Fields 37 and 38 are not passed through it.
                For z = 1 To 36
                    palabra = vecpala(z)
                    rutina_punto()
                    vecpala(z) = palabra
                Next
                numfila = numfila + 1
                For z = 1 To 38
                    ' mattabla must already have room for numfila rows and 38 columns.
                    mattabla(numfila, z) = Trim(vecpala(z))
                Next
                ' inicializar
                For z = 1 To 38
                    vecpala(z) = ""
                Next
            End If
siguiente:
        Loop
        FileClose(VP)
        ' This row count is the boundary the datum-list methods use between standard and extension
        ' rows.
        totmattablaori = numfila

        ' Carga extensiones del usuario
        Dim arcA As String
        ' Dir returns an empty string when the file is absent, so the extension block is skipped.
        arcA = Dir(direccionbase + "\Geodesica2.tab")
        If arcA <> "" Then
            ' The record length is the size of regisCalGeo, so each FileGet reads exactly one
            ' record.
            Dim npp As Integer = Len(pp)
            Dim COPIA As Integer
            COPIA = FreeFile()
            FileOpen(COPIA, direccionbase + "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , npp)
            FileGet(COPIA, pp, 1)
            ' Record 1 is a header whose cgPais holds the record count including itself. A value
            ' of 5 reads records 2 to 5, which is four rows. A value below 2 adds none.
            totmediocalgeo = Val(pp.cgPais)
            For z = 2 To totmediocalgeo
                FileGet(COPIA, pp, z)
                numfila = numfila + 1
                ' Record fields go into the same column positions as the text file's fields, so
                ' lookups treat both blocks the same way.
                mattabla(numfila, 1) = Trim(pp.cgPais)
                mattabla(numfila, 2) = Trim(pp.cgLocalizacion)
                mattabla(numfila, 3) = Trim(pp.cgProyeccion)
                mattabla(numfila, 4) = Trim(pp.cgElipsoide)

                mattabla(numfila, 5) = Trim(pp.cgZona)
                mattabla(numfila, 6) = Trim(pp.cgLatCentral)
                mattabla(numfila, 7) = Trim(pp.cgHemisferio)
                mattabla(numfila, 8) = Trim(pp.cgLonCentral)
                mattabla(numfila, 9) = Trim(pp.cgLongitud)
                mattabla(numfila, 10) = Trim(pp.cgFalsoNorte)
                mattabla(numfila, 11) = Trim(pp.cgFalsoEste)
                mattabla(numfila, 12) = Trim(pp.cgFacEscala)
                mattabla(numfila, 13) = Trim(pp.cgLatPositiva)
                mattabla(numfila, 14) = Trim(pp.cgLonPositiva)
                mattabla(numfila, 15) = Trim(pp.cgDirecAcimut)
                mattabla(numfila, 16) = Trim(pp.cgParalelo1)
                mattabla(numfila, 17) = Trim(pp.cgParalelo2)

                mattabla(numfila, 18) = Trim(pp.cgDDatum)
                mattabla(numfila, 19) = Trim(pp.cgMetodo)
                mattabla(numfila, 20) = Trim(pp.cgXdeWGS84)
                mattabla(numfila, 21) = Trim(pp.cgYdeWGS84)
                mattabla(numfila, 22) = Trim(pp.cgZdeWGS84)
                mattabla(numfila, 23) = Trim(pp.cgRotXdeWGS84)
                mattabla(numfila, 24) = Trim(pp.cgRotYdeWGS84)
                mattabla(numfila, 25) = Trim(pp.cgRotZdeWGS84)
                mattabla(numfila, 26) = Trim(pp.cgSdeWGS84)
                mattabla(numfila, 27) = Trim(pp.cgXaWGS84)
                mattabla(numfila, 28) = Trim(pp.cgYaWGS84)
                mattabla(numfila, 29) = Trim(pp.cgZaWGS84)
                mattabla(numfila, 30) = Trim(pp.cgRotXaWGS84)
                mattabla(numfila, 31) = Trim(pp.cgRotYaWGS84)
                mattabla(numfila, 32) = Trim(pp.cgRotZaWGS84)
                mattabla(numfila, 33) = Trim(pp.cgSaWGS84)
                mattabla(numfila, 34) = Trim(pp.cgGeoide1)
                mattabla(numfila, 35) = Trim(pp.cgGeoide2)
                mattabla(numfila, 36) = Trim(pp.cgGeoide3)
                mattabla(numfila, 37) = Trim(pp.cgUTM)
                mattabla(numfila, 38) = Trim(pp.cgHUSO)

            Next
            FileClose(COPIA)
        End If
        ' Total row count, used by the whole-table lookups.
        totmattabla = numfila

    End Sub
End Class
