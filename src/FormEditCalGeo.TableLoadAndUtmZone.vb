' Formats the form's text-box input, shows the local ellipsoid's inverse flattening, restyles the
' save button on hover, and loads two lookup tables into shared arrays. The tables come from
' pipe-delimited text files (elipsoide.tab, geodesica.tab) under direccionbase, plus optional
' fixed-length record files (Elipsoide2.tab, Geodesica2.tab) whose rows are appended after the
' text rows. cargar_tabla_elipsoides also stores the text-file row count in
' totmattablaelipsoidesori, which the ellipsoid combo handler reads as the separator index. Angle
' boxes are rewritten into degree-minute-second form when they lose focus, and the UTM check box,
' zone box and hemisphere box together drive the UTM value lookup.
#Region "Imports"

Imports VB = Microsoft.VisualBasic

#End Region

Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

#Region "Controles"

#End Region

#Region "Declaraciones"

#End Region

#Region "Cuadros de texto"

    ''' <summary>
    ''' The four datum-shift boxes here all pass their text to rut_decimales with the same arguments
    ''' 3 and 8, so a change to one box's formatting likely belongs in all four.
    ''' </summary>
    Private Sub textSa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textSa.LostFocus
        Call rut_decimales(3, 8, textSa.Text)
    End Sub

    Private Sub textRotXa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textRotXa.LostFocus
        Call rut_decimales(3, 8, textRotXa.Text)
    End Sub

    Private Sub textRotYa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textRotYa.LostFocus
        Call rut_decimales(3, 8, textRotYa.Text)
    End Sub

    Private Sub textRotZa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textRotZa.LostFocus
        Call rut_decimales(3, 8, textRotZa.Text)
    End Sub

#End Region

#Region "Combobox"

    Private Sub comboElipL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboElipL.SelectedIndexChanged

        ' The separator (index totmattablaelipsoidesori) cannot stay selected. It moves to the last
        ' supplied ellipsoid, and the event fires once more for it.
        If comboElipL.SelectedIndex = totmattablaelipsoidesori Then comboElipL.SelectedIndex = totmattablaelipsoidesori - 1

    End Sub

    ''' <summary>
    ''' Under Mono a DropDownList raises no TextChanged when its selection changes, so the lookup
    ''' also runs on SelectedIndexChanged.
    ''' </summary>
    Private Sub comboElipL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboElipL.TextChanged, comboElipL.SelectedIndexChanged

        ' While aplicaorigen is True the combo can change without the ellipsoid lookup running.
        ' With both events wired, one selection change can run the lookup twice where both events
        ' are raised.
        If aplicaorigen = True Then Exit Sub
        Call buscarEnseñar_datosElipsoide()

    End Sub

    ''' <summary>
    ''' Shows the inverse flattening 1/f, with f = (a - b) / a, read from the two axis boxes.
    ''' Example: a = 6378137 and b = 6356752.314 give f ≈ 0.0033528, shown as 298.257223 (six
    ''' decimals).
    ''' </summary>
    Private Sub textAlocal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textAlocal.TextChanged
        Dim achatalocal As Double
        Dim Alocal As String
        Dim Blocal As String

        Alocal = textAlocal.Text
        Blocal = textBlocal.Text
        ' Val of an empty box is 0. In Double arithmetic the division then gives NaN or infinity
        ' rather than raising, and the value is only shown when both boxes hold text.
        achatalocal = (VB.Val(Alocal) - VB.Val(Blocal)) / VB.Val(Alocal)
        If textAlocal.Text <> "" And textBlocal.Text <> "" Then
            textachatalocal.Text = Format((1 / achatalocal), "0.000000")
            textachatalocal.BackColor = Color.LightGray
        Else
            textachatalocal.Text = Format(0, "0.000000")
            textachatalocal.BackColor = Color.LightGray
        End If
        Call rutpunto(textachatalocal.Text)

    End Sub

    ''' <summary>
    ''' Repeats textAlocal_TextChanged so that editing either axis refreshes the inverse flattening.
    ''' Any change to the formula must be made in both handlers.
    ''' </summary>
    Private Sub textBlocal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textBlocal.TextChanged
        Dim achatalocal As Double
        Dim Alocal As String
        Dim Blocal As String

        Alocal = textAlocal.Text
        Blocal = textBlocal.Text
        achatalocal = (VB.Val(Alocal) - VB.Val(Blocal)) / VB.Val(Alocal)
        If textAlocal.Text <> "" And textBlocal.Text <> "" Then
            textachatalocal.Text = Format((1 / achatalocal), "0.000000")
            textachatalocal.BackColor = Color.LightGray
        Else
            textachatalocal.Text = Format(0, "0.000000")
            textachatalocal.BackColor = Color.LightGray
        End If
        Call rutpunto(textachatalocal.Text)

    End Sub


#End Region

#Region "Boton guardar"

    ''' <summary>
    ''' Hover styling: leaving the button restores the image whose resource name is in AAboton and
    ''' white text. Moving over it shows boto_2 and dark red text. A disabled button keeps its look.
    ''' </summary>
    Private Sub guardar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles guardar.MouseLeave
        If guardar.Enabled = True Then
            Me.guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White
        End If
    End Sub
    Private Sub guardar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        If guardar.Enabled = True Then
            Me.guardar.BackgroundImage = My.Resources.boto_2

            guardar.ForeColor = Color.DarkRed
        End If
    End Sub

#End Region

#Region "Cargar tabla"

    ''' <summary>
    ''' Shared, so it can fill mattablaelipsoides without a form instance. Columns 1 to 3 of each
    ''' row hold the name and the two axes. Text-file rows come first, then any rows from
    ''' Elipsoide2.tab, and hh counts rows from 1.
    ''' </summary>
    Friend Shared Sub cargar_tabla_elipsoides()

        Dim architxt As Integer
        Dim i As Integer
        Dim cadena, asc1 As String
        Dim parabra(20) As String
        Dim largo, j, ii, k As Integer
        Dim paises As New regisElipsoide

        'definir tabla global
        architxt = FreeFile()
        FileOpen(architxt, direccionbase + "\elipsoide.tab", OpenMode.Input)

        j = 0
        k = 0
        Dim hh As Integer = 0


        Do While Not EOF(architxt)

            cadena = LineInput(architxt)
            j = j + 1
            ' The first line of the text file is a header and never becomes a row.
            If j = 1 Then Continue Do

            If Trim(cadena) = "" Then Continue Do

            largo = Len(cadena)

            ii = 1
            k = 0
            Dim palab As String = ""
            Do
                asc1 = Mid(cadena, ii, 1)

                i = Asc(asc1)

                'si el largo es de 8 y el espacio tiene un asc=9 es tabulador

                If largo = 8 And i = 9 Then
                    GoTo siguiente
                End If


                ' A pipe never starts a field, so consecutive pipes collapse: in "a||b" the field
                ' b is number 2, not 3. An empty field takes no slot and shifts the later fields
                ' left.
                If asc1 = "|" Then
                    ii = ii + 1
                    If ii <= largo Then
                        Continue Do
                    End If
                Else
                    ' Fields are numbered from 1 here. For example "Intl|6378388|6356911.9" gives
                    ' parabra(1) = "Intl", (2) = "6378388", (3) = "6356911.9". parabra has indices
                    ' up to 20, so a row needs at most 20 fields.
                    k = k + 1


' Inner scan of one field: tabs become spaces, and the field ends at the next pipe (back to the
' outer loop) or at the end of the line.
Subtab:             asc1 = Mid(cadena, ii, 1)
                    i = Asc(asc1)
                    If i = 9 Then
                        asc1 = " "
                    End If

                    If asc1 = "|" Then
                        palab = ""
                        Continue Do
                    End If
                    palab = palab + asc1

                    ' parabra(k) is rewritten after every character, so a field cut short by the
                    ' end of the line is still stored.
                    parabra(k) = palab

                    ii = ii + 1

                    If ii <= largo Then GoTo Subtab
                End If

                Exit Do

            Loop


            ' rutina_punto takes and returns its value through the shared variable palabra, so
            ' each field is copied in, processed and copied back. Only fields 1 to 10 go through
            ' it.
            For i = 1 To 10

                palabra = parabra(i)

                Call rutina_punto()

                parabra(i) = palabra

            Next i

            hh = hh + 1

            mattablaelipsoides(hh, 1) = Trim(parabra(1))
            mattablaelipsoides(hh, 2) = Trim(parabra(2))
            mattablaelipsoides(hh, 3) = Trim(parabra(3))

            ' Only fields 1 to 6 are cleared, so a shorter next row cannot inherit name or axes
            ' from this one.
            parabra(1) = ""
            parabra(2) = ""
            parabra(3) = ""
            parabra(4) = ""
            parabra(5) = ""
            parabra(6) = ""

siguiente:
        Loop

        ' At this point hh equals the text-file row count, which is kept in
        ' totmattablaelipsoidesori. The combo handler treats that index as the separator, so rows
        ' from Elipsoide2.tab start right after it.
        FileClose(architxt)


        'carga de valores al mattabla elipsoide
        totmattablaelipsoidesori = hh


        Dim FILETEMP As String
        Dim longi As Integer
        Dim nregis As Integer
        Dim archiinde As Integer


        ' Dir$ returns an empty string when the file is absent, and then only the text-file rows
        ' are loaded.
        FILETEMP = Dir$(direccionbase + "\Elipsoide2.tab")

        If FILETEMP <> "" Then

            ' Len of the regisElipsoide structure sets the random-access record length, so the
            ' file's records must match that structure's layout.
            longi = Len(paises)
            archiinde = FreeFile()
            FileOpen(archiinde, direccionbase + "\Elipsoide2.tab",
            OpenMode.Random, OpenAccess.ReadWrite, , longi)

            ' Record 1 is a header whose name field holds, as text, the record count including
            ' itself. With a count of 4, records 2 to 4 give three rows, and a count below 2 adds
            ' none.
            FileGet(archiinde, paises, 1)
            j = Val(paises.ecgElipsoide)

            For i = 2 To j
                FileGet(archiinde, paises, i)
                hh = hh + 1


                ' Trimmed as the text file's rows are: the fixed-length record pads the name, and the
                ' forms look the axes up by the combo's trimmed text.
                mattablaelipsoides(hh, 1) = Trim(paises.ecgElipsoide)
                mattablaelipsoides(hh, 2) = Trim(paises.ecgA)
                mattablaelipsoides(hh, 3) = Trim(paises.ecgB)


            Next i

            FileClose(archiinde)

        End If

        ' totmattablaelipsoides counts text rows plus record-file rows. For example, 12 text rows
        ' and 3 records give separator index 12 and total 15.
        totmattablaelipsoides = hh

    End Sub

    ''' <summary>
    ''' Fills mattabla the same way as cargar_tabla_elipsoides, but with 36 columns per text row and
    ''' 38 per record-file row, and keeps the total in totmattabla.
    ''' </summary>
    Private Sub cargar_tabla()

        Dim architxt As Integer
        Dim i As Integer
        Dim cadena, asc1 As String
        Dim parabra(36) As String
        Dim largo, j, ii, k As Integer
        Dim paises As New regisCalGeo

        'definir tabla global
        architxt = FreeFile()
        FileOpen(architxt, direccionbase + "\geodesica.tab", OpenMode.Input)


        j = 0
        k = 0
        Dim hh As Integer = 0

        Do While Not EOF(architxt)

            cadena = LineInput(architxt)
            j = j + 1
            If j = 1 Then Continue Do

            If Trim(cadena) = "" Then Continue Do

            largo = Len(cadena)

            ii = 1
            ' Numbering starts at 0 here, so the first field of each geodesica.tab row lands in
            ' parabra(0) and is never copied. The second field becomes column 1. At most 37 fields
            ' fit (indices 0 to 36).
            k = -1
            Dim palab As String = ""
            Do
                asc1 = Mid(cadena, ii, 1)

                i = Asc(asc1)

                'si el largo es de 8 y el espacio tiene un asc=9 es tabulador

                If largo = 8 And i = 9 Then
                    GoTo siguiente
                End If


                If asc1 = "|" Then
                    ii = ii + 1
                    If ii <= largo Then
                        Continue Do
                    End If
                Else
                    k = k + 1
subtab:             asc1 = Mid(cadena, ii, 1)
                    i = Asc(asc1)
                    If i = 9 Then
                        asc1 = " "
                    End If

                    If asc1 = "|" Then
                        palab = ""
                        Continue Do
                    End If
                    palab = palab + asc1

                    parabra(k) = palab

                    ii = ii + 1

                    If ii <= largo Then GoTo subtab
                End If

                Exit Do

            Loop

            ' All 36 columns go through rutina_punto via palabra, then are trimmed into the row.
            ' Clearing 1 to 36 keeps a shorter next row from inheriting values.
            For i = 1 To 36

                palabra = parabra(i)

                Call rutina_punto()

                parabra(i) = palabra

            Next i

            hh = hh + 1

            For i = 1 To 36
                ' Text rows fill only columns 1 to 36; columns 37 and 38 are written only for rows
                ' read from Geodesica2.tab.
                mattabla(hh, i) = Trim(parabra(i))
            Next i

            For i = 1 To 36
                parabra(i) = ""
            Next i

siguiente:
        Loop

        FileClose(architxt)

        Dim FILETEMP As String
        Dim longi As Integer
        Dim nregis As Integer
        Dim archiinde As Integer


        FILETEMP = Dir$(direccionbase + "\Geodesica2.tab")

        If FILETEMP <> "" Then

            longi = Len(paises)
            archiinde = FreeFile()
            FileOpen(archiinde, direccionbase + "\Geodesica2.tab",
            OpenMode.Random, OpenAccess.ReadWrite, , longi)

            FileGet(archiinde, paises, 1)
            ' As with the ellipsoid records, record 1's first field holds the total record count,
            ' and data starts at record 2.
            j = Val(paises.cgPais)

            For i = 2 To j
                FileGet(archiinde, paises, i)
                hh = hh + 1


                ' These columns are copied with any fixed-length padding, unlike the trimmed text
                ' rows. Comparisons against them may need Trim.
                mattabla(hh, 1) = paises.cgPais
                mattabla(hh, 2) = paises.cgLocalizacion
                mattabla(hh, 3) = paises.cgProyeccion
                mattabla(hh, 4) = paises.cgElipsoide
                mattabla(hh, 5) = paises.cgZona
                mattabla(hh, 6) = paises.cgLatCentral
                mattabla(hh, 7) = paises.cgHemisferio
                mattabla(hh, 8) = paises.cgLonCentral
                mattabla(hh, 9) = paises.cgLongitud
                mattabla(hh, 10) = paises.cgFalsoNorte
                mattabla(hh, 11) = paises.cgFalsoEste
                mattabla(hh, 12) = paises.cgFacEscala

                mattabla(hh, 13) = paises.cgLatPositiva
                mattabla(hh, 14) = paises.cgLonPositiva
                mattabla(hh, 15) = paises.cgDirecAcimut
                mattabla(hh, 16) = paises.cgParalelo1
                mattabla(hh, 17) = paises.cgParalelo2
                mattabla(hh, 18) = paises.cgDDatum


                mattabla(hh, 19) = paises.cgMetodo
                mattabla(hh, 20) = paises.cgXdeWGS84
                mattabla(hh, 21) = paises.cgYdeWGS84
                mattabla(hh, 22) = paises.cgZdeWGS84
                mattabla(hh, 23) = paises.cgRotXdeWGS84
                mattabla(hh, 24) = paises.cgRotYdeWGS84
                mattabla(hh, 25) = paises.cgRotZdeWGS84
                mattabla(hh, 26) = paises.cgSdeWGS84
                mattabla(hh, 27) = paises.cgXaWGS84
                mattabla(hh, 28) = paises.cgYaWGS84
                mattabla(hh, 29) = paises.cgZaWGS84
                mattabla(hh, 30) = paises.cgRotXaWGS84
                mattabla(hh, 31) = paises.cgRotYaWGS84
                mattabla(hh, 32) = paises.cgRotZaWGS84
                mattabla(hh, 33) = paises.cgSaWGS84
                mattabla(hh, 34) = paises.cgGeoide1
                mattabla(hh, 35) = paises.cgGeoide2
                mattabla(hh, 36) = paises.cgGeoide3

                ' UTM flag and zone are the only record fields trimmed here.
                mattabla(hh, 37) = Trim(paises.cgUTM)

                mattabla(hh, 38) = Trim(paises.cgHUSO)

            Next i

            FileClose(archiinde)

        End If

        totmattabla = hh

    End Sub
#End Region

#Region "Cambio longitud, latitud UTM, cambio de elipsoidde local "

    ''' <summary>
    ''' Passing the Text property ByRef makes VB copy the rewritten string back into the box when
    ''' rut_darformato_geodesica returns.
    ''' </summary>
    Private Sub textLonCentral_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textLonCentral.LostFocus
        Call rut_darformato_geodesica(textLonCentral.Text, "longitud")
    End Sub

    Private Sub textLadCentral_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textLadCentral.LostFocus
        Call rut_darformato_geodesica(textLadCentral.Text, "latitud")
    End Sub

    Private Sub textLonCentral1sp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textLonCentral1sp.LostFocus
        Call rut_darformato_geodesica(textLonCentral1sp.Text, "longitud")
    End Sub

    Private Sub textLadCentral1sp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textLadCentral1sp.LostFocus
        Call rut_darformato_geodesica(textLadCentral1sp.Text, "latitud")
    End Sub

    Private Sub textLonCentral2sp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textLonCentral2sp.LostFocus
        Call rut_darformato_geodesica(textLonCentral2sp.Text, "longitud")
    End Sub

    Private Sub textLadCentral2sp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textLadCentral2sp.LostFocus
        Call rut_darformato_geodesica(textLadCentral2sp.Text, "latitud")
    End Sub

    Private Sub textParalelo12sp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textParalelo12sp.LostFocus
        Call rut_darformato_geodesica(textParalelo12sp.Text, "latitud")
    End Sub

    Private Sub textParalelo22sp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textParalelo22sp.LostFocus
        Call rut_darformato_geodesica(textParalelo22sp.Text, "latitud")
    End Sub

    ''' <summary>
    ''' Splits texto into up to three groups (degrees, minutes, seconds), clamps degrees, and writes
    ''' back "DDº MM' SS.SSSSS\"". Example: "12º30'15" splits into "12º", "30'" and "15", and
    ''' becomes 12º 30' 15.00000", with the decimal separator set by the current culture.
    ''' </summary>
    Private Sub rut_darformato_geodesica(ByRef texto As String, tipo As String)

        ' An empty box is left unchanged.
        If texto = "" Then Exit Sub

        Call rutpunto(texto)

        Dim largo As Integer
        Dim c As Integer
        Dim ara As Integer
        Dim ar1, ar2, ar3, ara1, ara2 As Integer

        Dim gr1, gr2, gr3 As String
        Dim au1 As String

        largo = Len(texto)

        gr1 = ""
        gr2 = ""
        gr3 = ""
        au1 = ""

        ' ara and ar1 mark the first non-space character, where the degree group starts.
        For c = 1 To largo
            If Mid(texto, c, 1) <> " " Then
                ara = c
                ar1 = c
                Exit For
            End If

        Next c

        If ar1 = largo Then
            gr1 = Mid(texto, ara, ar1 - ara + 1)
        Else
            ' The degree group ends before a space, at and including a "º", or at the end of the
            ' text. At the end it jumps to fin, and the missing groups stay empty, which formats
            ' to 00.
            For c = ara To largo
                If Mid(texto, c, 1) = " " Then
                    ar1 = c - 1
                    gr1 = Mid(texto, ara, ar1 - ara + 1)
                    Exit For
                End If
                If Mid(texto, c, 1) = "º" Then
                    ar1 = c
                    gr1 = Mid(texto, ara, ar1 - ara + 1)
                    Exit For
                End If
                If largo = c Then
                    ar1 = c
                    gr1 = Mid(texto, ara, ar1 - ara + 1)
                    GoTo fin
                End If

            Next c

            ' Minutes start at the first non-space after the degree group. A group of minutes ends
            ' before a space, at and including an apostrophe, or at the end of the text.
            ara1 = ar1 + 1
            If ara1 > largo Then GoTo fin
            For c = ara1 To largo
                If Mid(texto, c, 1) <> " " Then
                    ara1 = c
                    ar2 = c
                    Exit For
                End If

            Next c

            If ar2 = largo Then
                gr2 = Mid(texto, ara1, ar2 - ara1 + 1)
            Else
                For c = ara1 To largo
                    If Mid(texto, c, 1) = " " Then
                        ar2 = c - 1
                        gr2 = Mid(texto, ara1, ar2 - ara1 + 1)
                        Exit For
                    End If
                    If Mid(texto, c, 1) = "'" Then
                        ar2 = c
                        gr2 = Mid(texto, ara1, ar2 - ara1 + 1)
                        Exit For
                    End If
                    If largo = c Then
                        ar2 = c
                        gr2 = Mid(texto, ara1, ar2 - ara1 + 1)
                        GoTo fin
                    End If

                Next c

                ' The seconds group ends only before a space or at the end of the text. A trailing
                ' quote stays in it, and Val stops reading there.
                ara2 = ar2 + 1
                For c = ara2 To largo
                    If Mid(texto, c, 1) <> " " Then
                        ara2 = c
                        ar3 = c
                        Exit For
                    End If

                Next c

                If ar3 = largo Then
                    gr3 = Mid(texto, ara2, ar3 - ara2 + 1)
                Else
                    For c = ara2 To largo
                        If Mid(texto, c, 1) = " " Then
                            ar3 = c - 1
                            gr3 = Mid(texto, ara2, ar3 - ara2 + 1)
                            Exit For
                        End If
                        If largo = c Then
                            ar3 = c
                            gr3 = Mid(texto, ara2, ar3 - ara2 + 1)
                            GoTo fin
                        End If

                    Next c
                End If
            End If
        End If

fin:

        ' Val reads the leading number and ignores a trailing symbol. Longitudes above 360 become
        ' 360 and latitudes above 90 become 90; values below these limits, negatives included, are
        ' not clamped.
        If tipo = "longitud" And Val(gr1) > 360 Then
            gr1 = "360"
        End If
        If tipo = "latitud" And Val(gr1) > 90 Then
            gr1 = "90"
        End If

        ' For example a latitude of "45" gives "45", "00" and "00.00000". Val reads a period as
        ' the decimal point.
        gr1 = Format(Val(gr1), "00")
        gr2 = Format(Val(gr2), "00")
        gr3 = Format(Val(gr3), "00.00000")

        ' After Format the groups hold only digits, sign and decimal separator, so each symbol
        ' check fails and the degree, minute and second marks (Chr(34) is the double quote) are
        ' appended.
        If Mid(gr1, Len(gr1) - 1, 1) <> "º" Then
            gr1 = gr1 + "º"
        End If
        If Mid(gr2, Len(gr2) - 1, 1) <> "'" Then
            gr2 = gr2 + "'"
        End If
        If Asc(Mid(gr3, Len(gr3) - 1, 1)) <> 34 Then
            gr3 = gr3 + Chr(34)
        End If

        texto = gr1 + " " + gr2 + " " + gr3
        Call rutpunto(texto)
    End Sub

#End Region

#Region "Cambio checkUTM Huso1 Hemi1"

    ''' <summary>
    ''' Checking enables the zone (Huso1) and hemisphere (Hemi1) boxes. The UTM lookup runs only
    ''' when both already hold text. rut_VisualizarDatos runs in both states.
    ''' </summary>
    Private Sub checkUTM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles checkUTM.CheckedChanged

        Dim indic As Integer

        If checkUTM.Checked = True Then
            Huso1.Enabled = True
            Hemi1.Enabled = True

            Dim hh, Hemi As String
            hh = Trim(Huso1.Text)
            Hemi = Trim(Hemi1.Text)
            If hh <> "" And Hemi <> "" Then
                ' indic starts at 0 and is passed to rut_localizarValores_UTM before
                ' enseñardatos_UTM receives it.
                Call rut_localizarValores_UTM(hh, Hemi, indic)

                Call enseñardatos_UTM(indic)

            End If
            Call rut_VisualizarDatos()
        Else

            Huso1.Enabled = False
            Hemi1.Enabled = False

            Call rut_VisualizarDatos()

        End If

    End Sub

    ''' <summary>
    ''' Hemi1 is enabled or disabled by checkUTM_CheckedChanged, so a hemisphere change only
    ''' triggers the lookup while UTM is checked and a zone is present.
    ''' </summary>
    Private Sub Hemi1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hemi1.SelectedValueChanged

        Dim indic As Integer

        If Hemi1.Enabled = True Then
            Dim hh, Hemi As String
            hh = Trim(Huso1.Text)
            Hemi = Trim(Hemi1.Text)
            If hh <> "" And Hemi <> "" Then
                Call rut_localizarValores_UTM(hh, Hemi, indic)

                Call enseñardatos_UTM(indic)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the hemisphere handler, so a change to either box repeats the same lookup with both
    ''' current values.
    ''' </summary>
    Private Sub Huso1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Huso1.SelectedValueChanged

        Dim indic As Integer

        If Huso1.Enabled = True Then
            Dim hh, Hemi As String
            hh = Trim(Huso1.Text)
            Hemi = Trim(Hemi1.Text)
            If hh <> "" And Hemi <> "" Then
                Call rut_localizarValores_UTM(hh, Hemi, indic)

                Call enseñardatos_UTM(indic)

            End If

        End If
    End Sub

#End Region

End Class
