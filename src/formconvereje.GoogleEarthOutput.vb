' Converts a horizontal alignment, read as a text listing of straights, arcs and clothoids, into a
' KML document with one styled line. sale_Google asks for country and datum, then line width and
' colour, and pulls datum-shift parameters and local and WGS84 ellipsoid constants from the shared
' tables into shared variables before any point is converted by rut_proyecLoc_geodeGlo. It parses
' intermedio2.mpl into fixed-length records of intermedio.mpl, starting at record 4. It stops on
' clothoid sequences it cannot draw, then walks the records in order. Arcs and clothoids are
' sampled through analiza_circulo and analiza_rep_clotoide, which exchange values with it through
' shared variables, and all points are joined into one coordinate string written inside the KML
' placemark.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

#Region "salida google"
    ''' <summary>
    ''' Builds the KML for the current alignment; runs only when plant output is requested and an
    ''' output file name is set, and returns early when a dialog is cancelled, an ellipsoid is
    ''' missing or the clothoid check fails.
    ''' </summary>
    Private Sub sale_Google()

        Dim vx1, vy1, vz1 As Double
        Dim incre As Double
        Dim regmedio As Modul_variables.regismedioplanta
        Dim cadenaproc() As String
        Dim vnchar As String
        Dim vcolor1a, vcolor2a As System.Drawing.Color
        Dim vcolor1re, vcolor1v, vcolor1az As Byte
        Dim varc, vagc, vazc As Integer
        Dim valinin1, valinin2 As Double, valor8 As Integer
        Dim hexvcolor2, vancholine As String
        Dim vpais, vproyec, vdato As String
        Dim k, j, i As Integer
        Dim tamfich, numfichgoog, reg, numline, strlar, nump, vchar As Integer
        Dim linea1, regchar As String
        Dim a, tipo As Integer
        Dim ppka, pxxa, pyya, angs, lond, radioa, parama As Double
        Dim radio1, radio2, radio3, param1, param2, param3 As Double
        Dim ostr As String
        Dim xmin, xmax As Double
        Dim ppk, pxx, pyy, pz, radio, parametro, lon As Double
        Dim alt, xesc, yesc, longi1 As Double
        Dim vx1t, vy1t, z1t As String

        If (Checkplanta.Checked Or plantacheck = True) And Trim(nomplanta2.Text) <> "" Then
            ' Holds up to 12 parsed fields per input line at indices 1 to 12; index 0 is never
            ' filled because the field counter is raised before the first store.
            ReDim cadenaproc(12)
            ' rutina de salida de puntos delta en google
            Call FormSelec_PaisDatum.ShowDialog()
            ' The dialog signals cancel through finalizar; it is reset before leaving so the next
            ' call does not exit at once.
            If finalizar = True Then
                finalizar = False
                Exit Sub
            End If

            PaisSelec = vcadena1
            DatumSelec = vcadena2

            Call FormSelec_ColorGrosor.ShowDialog()
            If finalizar = True Then
                finalizar = False
                Exit Sub
            End If
            ' Width comes from alinin1; Str puts a leading space before positive numbers, which
            ' Trim removes before the value goes into the width tag.
            valinin1 = alinin1
            vancholine = Trim(Str(valinin1))
            valinin2 = alinin2
            ' The chosen colour arrives as an ARGB integer; its alpha is dropped and red and blue
            ' are swapped.
            vcolor1a = System.Drawing.Color.FromArgb(CInt(valinin2))
            vcolor1re = vcolor1a.R
            varc = CInt(vcolor1re.ToString)
            vcolor1v = vcolor1a.G
            vagc = CInt(vcolor1v.ToString)
            vcolor1az = vcolor1a.B
            vazc = CInt(vcolor1az.ToString)
            ' FromArgb with three values gives alpha 255 and places the blue byte in the red slot.
            ' ToArgb therefore yields FF, blue, green, red, the aabbggrr order KML expects.
            ' Example: pure red (R=255, G=0, B=0) becomes FromArgb(0,0,255), ToArgb &HFF0000FF, so
            ' Hex gives "FF0000FF".
            vcolor2a = System.Drawing.Color.FromArgb(vazc, vagc, varc)
            valor8 = vcolor2a.ToArgb
            hexvcolor2 = Hex(valor8)

            ' tipoproyectadas is cleared before the lookup call and then taken as the projection
            ' key for the table searches below.
            tipoproyectadas = ""
            rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg)
            metodo = ""
            ProyecSelec = tipoproyectadas
            ' A row matches on country, projection and datum, where the datum key is columns 5 and
            ' 18 joined by "/". With no Exit For, the last matching row wins. If none matches,
            ' metodo stays "" and the shift values keep what they held before.
            For k = 1 To totmattabla
                vpais = Trim(mattabla(k, 1))
                vproyec = Trim(mattabla(k, 3))
                vdato = Trim(mattabla(k, 5)) + "/" + Trim(mattabla(k, 18))
                If vpais = PaisSelec And vproyec = ProyecSelec And vdato = DatumSelec Then
                    metodo = Trim(mattabla(k, 19))
                    ' Columns 20 to 26 give the first set of three shifts, three rotations and a
                    ' scale; columns 27 to 33 give the second set in the same order.
                    dX1 = Val(Trim(mattabla(k, 20)))
                    dY1 = Val(Trim(mattabla(k, 21)))
                    dZ1 = Val(Trim(mattabla(k, 22)))
                    rX1 = Val(Trim(mattabla(k, 23)))
                    rY1 = Val(Trim(mattabla(k, 24)))
                    rZ1 = Val(Trim(mattabla(k, 25)))
                    S1 = Val(Trim(mattabla(k, 26)))
                    dX2 = Val(Trim(mattabla(k, 27)))
                    dY2 = Val(Trim(mattabla(k, 28)))
                    dZ2 = Val(Trim(mattabla(k, 29)))
                    rX2 = Val(Trim(mattabla(k, 30)))
                    rY2 = Val(Trim(mattabla(k, 31)))
                    rZ2 = Val(Trim(mattabla(k, 32)))
                    S2 = Val(Trim(mattabla(k, 33)))
                End If
            Next k

            ' The sign conventions come from the last row for the selected country, whatever its
            ' projection or datum.
            For k = 1 To totmattabla
                vpais = Trim(mattabla(k, 1))
                If vpais = PaisSelec Then
                    LatitudPositiva = Trim(mattabla(k, 13))
                    LongitudPositiva = Trim(mattabla(k, 14))
                End If
            Next k

            Dim elipsoid1 As String = ""

            ' Unlike the parameter loop above, this one stops at the first matching row.
            For k = 1 To totmattabla
                vpais = Trim(mattabla(k, 1))
                vproyec = Trim(mattabla(k, 3))
                vdato = Trim(mattabla(k, 5)) + "/" + Trim(mattabla(k, 18))
                If vpais = PaisSelec And vproyec = ProyecSelec And vdato = DatumSelec Then
                    elipsoid1 = Trim(mattabla(k, 4))
                    Exit For
                End If
            Next k

            ' If no WGS84 row exists, the global ellipsoid factors keep their earlier values.
            For j = 1 To totmattablaelipsoides
                If mattablaelipsoides(j, 1) = "WGS84" Then
                    facElipAGlobal = Val(mattablaelipsoides(j, 2))
                    facElipBGlobal = Val(mattablaelipsoides(j, 3))
                    Exit For
                End If
            Next j

            ' The jump skips the message. Execution reaches the message only when no ellipsoid
            ' row matches elipsoid1.
            For j = 1 To totmattablaelipsoides
                If mattablaelipsoides(j, 1) = elipsoid1 Then
                    facElipALocal = Val(mattablaelipsoides(j, 2))
                    facElipBLocal = Val(mattablaelipsoides(j, 3))
                    GoTo elipsoidelocal
                End If
            Next j
            ' No file has been opened yet, so leaving here needs no cleanup.
            MsgBox("Elipsoide no encontrado: " & elipsoid1)
            Exit Sub

        elipsoidelocal:
            ' numfichasc and numfichmedio are not declared in this method, so their handles stay
            ' in shared state; each FreeFile is called right after the previous open so the three
            ' numbers differ.
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.mpl", OpenMode.Input)
            ' Record length for the random file is the size of the structure, so every FilePut and
            ' FileGet moves whole regismedioplanta records.
            tamfich = Len(regmedio)
            'registro de longitud fija

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite,,
                     tamfich)

            numfichgoog = FreeFile()
            ' Output mode creates or empties the KML file even if the method later leaves early.
            FileOpen(numfichgoog, nomplanta2tot, OpenMode.Output)

            ' Record 1 gets ppk 9 and the structure's other fields. Records 2 and 3 are not
            ' written here, and elements start at record 4 because reg starts at 3 and is raised
            ' before each write.
            regmedio.ppk = 9
            FilePut(numfichmedio, regmedio, 1)

            reg = 3
            numline = 0

        ucte169:
            linea1 = LineInput(numfichasc)
            numline = numline + 1

            ' The first two lines of the listing are skipped as header.
            If numline = 1 Or numline = 2 Then
                GoTo Ignore170
            End If

            If Trim(linea1) = "" Then
                GoTo Ignore170
            End If

            ' Tokenising: int169 skips separators (space, comma or any code below 33); Ignore169
            ' gathers the following characters into one field. Example: "rec 10,200.5 300" fills
            ' fields 1 to 4 with "rec", "10", "200.5" and "300".
            strlar = Len(linea1)
            i = 1
            nump = 0
            ' cadenaproc itself is not cleared between lines, so any index past the current line's
            ' field count keeps the previous line's text.
            regchar = ""

        int169:
            vnchar = Mid(linea1, i, 1)
            vchar = Asc(vnchar)
            If vnchar = " " Or vnchar = "," Or vchar < 33 Then
                i = i + 1
                If i <= strlar Then

                    GoTo int169
                End If
            Else
                ' A new field starts at the first non-separator; the field is re-stored after
                ' every character so its slot always holds the text so far.
                nump = nump + 1

            Ignore169:

                vnchar = Mid(linea1, i, 1)
                vchar = Asc(vnchar)
                If vnchar = " " Or vnchar = "," Or vchar < 33 Then
                    regchar = ""
                    ' i is not advanced here, so int169 looks at the same separator again and
                    ' steps past it.
                    GoTo int169
                Else
                    regchar = regchar & vnchar
                    cadenaproc(nump) = regchar
                End If

                i = i + 1
                If i <= strlar Then
                    GoTo Ignore169
                End If
            End If

            ppka = 0
            pxxa = 0
            pyya = 0
            angs = 0
            radioa = 0
            parama = 0

            ' Only fields 1 to 6 go through rutpunto; fields 7 and 8 are read with Val as they
            ' stand.
            For j = 1 To 6
                Call rutpunto(cadenaproc(j))
            Next j

            ' Codes: "rec" gives 1, "cir" gives 2, "clo" gives 3, and anything else, including the
            ' end-point line, gives 5.
            If Trim(cadenaproc(1)) = "rec" Then
                a = 1
            Else
                a = 5
            End If

            If Trim(cadenaproc(1)) = "cir" Then
                a = 2
            End If

            If Trim(cadenaproc(1)) = "clo" Then
                a = 3
            End If

            'a = 1 recta a = 2 circumferencia a = 3 clotoide

            ppka = Val(cadenaproc(2))
            ' Field order after the type: pk, x, y, azimuth, length, radius, parameter. Val reads
            ' the leading number with a dot decimal and gives 0 for text.
            pxxa = Val(cadenaproc(3))
            pyya = Val(cadenaproc(4))
            angs = Val(cadenaproc(5))
            lond = Val(cadenaproc(6))
            radioa = Val(cadenaproc(7))
            parama = Val(cadenaproc(8))

            ' Straights of 1 mm or less are dropped: nothing is written and reg does not advance.
            If a = 1 And lond <= 0.001 Then
                GoTo Ignore170
            End If

            reg = reg + 1
            regmedio.ppk = ppka
            regmedio.pxx = pxxa
            regmedio.pyy = pyya
            regmedio.paz = angs
            regmedio.pradio = radioa
            regmedio.pparam = parama

            regmedio.plongi = lond
            regmedio.ptipo = a

            ' After the last line, reg is the number of the last record written, which is the end
            ' point.
            FilePut(numfichmedio, regmedio, reg)

        Ignore170:

            ' The test comes after each line is handled, so reading continues until the text file
            ' is exhausted.
            If EOF(numfichasc) = False Then
                GoTo ucte169
            End If

            ' This checks each run of three consecutive elements. Record reg is the end point
            ' (p.f), not an element, so the last run ends at reg-1; an axis may end in a clothoid.
            For k = 4 To reg - 3
                ' An element with radius 0 and parameter 0 counts as a straight here, whatever its
                ' type code. With fewer than seven records, no window is checked.
                radio1 = 0
                radio2 = 0
                radio3 = 0
                param1 = 0
                param2 = 0
                param3 = 0

                FileGet(numfichmedio, regmedio, k)
                radio1 = regmedio.pradio
                param1 = regmedio.pparam

                FileGet(numfichmedio, regmedio, k + 1)
                radio2 = regmedio.pradio
                param2 = regmedio.pparam

                FileGet(numfichmedio, regmedio, k + 2)
                radio3 = regmedio.pradio
                param3 = regmedio.pparam

                ' Three clothoids in a row stop the run. The KML file is closed while still empty,
                ' since nothing has been printed to it yet.
                If param1 <> 0 And param2 <> 0 And param3 <> 0 Then
                    Call mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichgoog)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

                ' Straight followed by two clothoids.
                If param1 = 0 And radio1 = 0 And param2 <> 0 And param3 <> 0 Then
                    Call mensaje(frase90, "A", frase0, respuesta)
                    'error de dos clotoides consecutivas sin salida clotoide
                    FileClose(numfichasc)
                    FileClose(numfichgoog)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

                ' Two clothoids followed by a straight.
                If param1 <> 0 And param2 <> 0 And (param3 = 0 And radio3 = 0) Then
                    Call mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichgoog)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

                ' A lone clothoid between two straights.
                If param1 = 0 And radio1 = 0 And param2 <> 0 And (param3 = 0 And radio3 = 0) Then
                    Call mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichgoog)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

            Next k

            ' puntos de salida de clotoides fin tratamiento intermedio2

            'ahora documento kml
            linea1 = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            ' KML header and document; the name tag takes solonom.
            PrintLine(numfichgoog, linea1)
            linea1 = "<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" " _
            & " xmlns:atom=""http://www.w3.org/2005/Atom"">"
            PrintLine(numfichgoog, linea1)
            linea1 = "<Document>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & "<name>" & solonom & "</name>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & "<open>1</open>"
            PrintLine(numfichgoog, linea1)


            ' This style id must match the styleUrl written in the placemark, or the line loses
            ' its width and colour.
            linea1 = vbTab & "<Style id=""line-FFFFFF-19"">"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & "<LineStyle>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & vbTab & "<width>" & vancholine & "</width>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & vbTab & vbTab & "<color>" & hexvcolor2 & "</color>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & "</LineStyle>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & "</Style>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & "<Folder>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & "<name>Eje</name>"
            PrintLine(numfichgoog, linea1)

            ' The loop sets Value to k from 4 up to reg, so Maximum must be at least reg and at
            ' least 4 for the Value assignment to stay in range.
            progreso1.Maximum = Math.Max(reg, 4)

            ostr = ""
            xmin = 9999999
            xmax = 0

            For k = 4 To reg
                progreso1.Value = k
                FileGet(numfichmedio, regmedio, k)
                ppk = regmedio.ppk
                pxx = regmedio.pxx
                pyy = regmedio.pyy
                pz = regmedio.paz
                radio = regmedio.pradio
                parametro = regmedio.pparam
                lon = regmedio.plongi
                tipo = regmedio.ptipo
                ' Every point is converted at zero height.
                alt = 0

                ' rutina no guarda los puntos

                If tipo = 1 Then
                    ' A straight contributes only its start point; the line to the next element's
                    ' start point draws it.
                    Call rut_proyecLoc_geodeGlo(pxx, pyy, alt, vx1, vy1, vz1)

                    vx1t = Format(vx1, "0.000000")
                    Call rutpunto(vx1t)
                    vy1t = Format(vy1, "0.000000")
                    Call rutpunto(vy1t)
                    z1t = Format(vz1, "0.000")
                    Call rutpunto(z1t)
                    ' Each point is appended as three comma-separated values plus a space, the
                    ' tuple separator inside a KML coordinates element.
                    ostr = ostr & vx1t & "," & vy1t & "," & z1t & " "
                End If

                If tipo = 2 Then
                    'calculo de primer punto y primeros puntos de la circunferencia

                    Call rut_proyecLoc_geodeGlo(pxx, pyy, alt, vx1, vy1, vz1)

                    vx1t = Format(vx1, "0.000000")
                    Call rutpunto(vx1t)
                    vy1t = Format(vy1, "0.000000")
                    Call rutpunto(vy1t)
                    z1t = Format(vz1, "0.000")
                    Call rutpunto(z1t)
                    ostr = ostr & vx1t & "," & vy1t & "," & z1t & " "

                    ' These shared values describe the arc for analiza_circulo, which returns each
                    ' sampled point in xsal and ysal.
                    pktraz = ppk
                    xtraz = pxx
                    ytraz = pyy
                    aztraz = pz
                    longi1 = lon
                    radiotraz = radio

                    ' Sampling step by arc length: over 60 gives 5, over 5 up to 60 gives 2, and 5
                    ' or less gives 1.
                    If longi1 > 60 Then
                        incre = 5
                    End If
                    If longi1 <= 60 Then
                        incre = 2
                    End If
                    If longi1 <= 5 Then
                        incre = 1
                    End If

                    longitraz = incre


                    'analisis circumferencia

                loop71:
                    ' One point is always produced before the test, even when the length is
                    ' shorter than the step.
                    Call analiza_circulo()
                    xesc = xsal
                    yesc = ysal

                    Call rut_proyecLoc_geodeGlo(xesc, yesc, alt, vx1, vy1, vz1)

                    vx1t = Format(vx1, "0.000000")
                    Call rutpunto(vx1t)
                    vy1t = Format(vy1, "0.000000")
                    Call rutpunto(vy1t)
                    z1t = Format(vz1, "0.000")
                    Call rutpunto(z1t)
                    ostr = ostr & vx1t & "," & vy1t & "," & z1t & " "

                    longitraz = longitraz + incre
                    ' Sampling stops half a unit short of the length, so the arc's end is supplied
                    ' by the next element's start point. Example: length 100 with step 5 samples
                    ' 5, 10, ..., 95; at 100 the test 100.5 < 100 fails.
                    If longitraz + 0.5 < longi1 Then
                        GoTo loop71
                    End If

                End If

                If tipo = 3 Then
                    'trazo en clotoides nuevas

                    ' trazos directos en función de angulo inicial y parametro de la clotoide

                    'tratamiento inicial de punto y tramo

                    Call rut_proyecLoc_geodeGlo(pxx, pyy, alt, vx1, vy1, vz1)

                    vx1t = Format(vx1, "0.000000")
                    Call rutpunto(vx1t)
                    vy1t = Format(vy1, "0.000000")
                    Call rutpunto(vy1t)
                    z1t = Format(vz1, "0.000")
                    Call rutpunto(z1t)
                    ostr = ostr & vx1t & "," & vy1t & "," & z1t & " "

                    ' For the first element, trazoant and the previous radius and parameter keep
                    ' whatever they held from earlier.
                    If k > 4 Then
                        FileGet(numfichmedio, regmedio, k - 1)
                        radioanttraz = regmedio.pradio
                        paramanttraz = regmedio.pparam
                        If regmedio.ptipo = 1 Then
                            trazoant = "recta"
                        End If
                        If regmedio.ptipo = 2 Then
                            trazoant = "arco"
                        End If
                        If regmedio.ptipo = 3 Then
                            trazoant = "clotoide"
                        End If

                    End If


                    ' The next record is always read, and for the last element this is the end
                    ' point at record reg.
                    FileGet(numfichmedio, regmedio, k + 1)
                    pkpostraz = regmedio.ppk
                    radiopostraz = regmedio.pradio
                    parampostraz = regmedio.pparam
                    xpostraz = regmedio.pxx
                    ypostraz = regmedio.pyy
                    azpostraz = regmedio.paz

                    ' A next record of type 5 leaves trazopos unchanged.
                    If k <> reg - 1 Then
                        If regmedio.ptipo = 1 Then
                            trazopos = "recta"
                        End If
                        If regmedio.ptipo = 2 Then
                            trazopos = "arco"
                        End If
                        If regmedio.ptipo = 3 Then
                            trazopos = "clotoide"
                        End If
                    Else
                        ' When the clothoid is the last element, the next piece is inferred from
                        ' the previous one. After a straight, it is treated as an arc of
                        ' radiotraz, the radius from the last arc or clothoid handled. After an
                        ' arc, it is treated as a straight. After a clothoid, trazopos keeps its
                        ' old value.
                        If trazoant = "recta" Then
                            'tramo final
                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0
                        End If
                        If trazoant = "arco" Then
                            'tramo final
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                    End If

                    ' Straight then clothoid then clothoid: the following clothoid is treated as
                    ' an arc with radiotraz, still the earlier element's radius because it is
                    ' reassigned only below.
                    If trazoant = "recta" And trazopos = "clotoide" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    ' Clothoid, clothoid, straight: the previous clothoid is treated as an arc
                    ' with radiotraz.
                    If trazoant = "clotoide" And trazopos = "recta" Then
                        trazoant = "arco"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                    End If

                    ' The current clothoid's start, azimuth, length, radius and parameter are set
                    ' for analiza_rep_clotoide, which returns each point in xsal and ysal.
                    pktraz = ppk
                    xtraz = pxx
                    ytraz = pyy
                    aztraz = pz
                    longi1 = lon
                    radiotraz = radio
                    paramtraz = parametro
                    If longi1 > 60 Then
                        incre = 5
                    End If
                    If longi1 <= 60 Then
                        incre = 2
                    End If
                    If longi1 <= 5 Then
                        incre = 1
                    End If

                    longitraz = incre

                analisis20:

                    Call analiza_rep_clotoide()
                    xesc = xsal
                    yesc = ysal

                    Call rut_proyecLoc_geodeGlo(xesc, yesc, alt, vx1, vy1, vz1)

                    vx1t = Format(vx1, "0.000000")
                    Call rutpunto(vx1t)
                    vy1t = Format(vy1, "0.000000")
                    Call rutpunto(vy1t)
                    z1t = Format(vz1, "0.000")
                    Call rutpunto(z1t)
                    ostr = ostr & vx1t & "," & vy1t & "," & z1t & " "

                    longitraz = longitraz + incre
                    ' Same stopping rule as the arc: samples run to half a unit short of the
                    ' length, and the next element's start closes the curve.
                    If longitraz + 0.5 < longi1 Then
                        GoTo analisis20
                    End If

                End If

                ' Type 5 records, including the end point, add just their own point.
                If tipo = 5 Then
                    Call rut_proyecLoc_geodeGlo(pxx, pyy, alt, vx1, vy1, vz1)

                    vx1t = Format(vx1, "0.000000")
                    Call rutpunto(vx1t)
                    vy1t = Format(vy1, "0.000000")
                    Call rutpunto(vy1t)
                    z1t = Format(vz1, "0.000")
                    Call rutpunto(z1t)
                    ostr = ostr & vx1t & "," & vy1t & "," & z1t & " "

                End If

            Next k

            ' One placemark holds the whole axis as a single LineString.
            linea1 = vbTab & vbTab & "<Placemark>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & vbTab & "<name>pk</name>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & vbTab & "<description>--</description>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & vbTab & "<styleUrl>#line-FFFFFF-19</styleUrl>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & vbTab & "<ExtendedData>"
            PrintLine(numfichgoog, linea1)
            linea1 = vbTab & vbTab & vbTab & "</ExtendedData>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & vbTab & vbTab & "<LineString>"
            PrintLine(numfichgoog, linea1)

            ' tessellate 1 makes the line follow the ground surface rather than run straight
            ' between points.
            linea1 = vbTab & vbTab & vbTab & vbTab & "<tessellate>1</tessellate>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & vbTab & vbTab & vbTab & "<coordinates>"
            PrintLine(numfichgoog, linea1)

            ' All coordinates are written on one line.
            linea1 = vbTab & vbTab & vbTab & vbTab & vbTab & ostr
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & vbTab & vbTab & vbTab & "</coordinates>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & vbTab & vbTab & "</LineString>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & vbTab & "</Placemark>"
            PrintLine(numfichgoog, linea1)

            linea1 = vbTab & "</Folder>"
            PrintLine(numfichgoog, linea1)

            linea1 = "</Document>"
            PrintLine(numfichgoog, linea1)

            linea1 = "</kml>"
            PrintLine(numfichgoog, linea1)

            ' Closing all three handles lets the next run reopen the same intermediate files.
            FileClose(numfichasc)
            FileClose(numfichmedio)
            FileClose(numfichgoog)

        End If

    End Sub

#End Region

End Class
