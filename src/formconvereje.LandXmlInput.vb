' Converts LandXML input into the program's intermediate files in up to three phases: the
' horizontal alignment, the vertical profile and the cross sections. Each phase is gated by its
' check box or flag and by a file name ending in XML, and it first confirms that the text contains
' <LandXML. The alignment and profile phases keep only the element named vcadena11 or vcadena22,
' store one fixed-length record per element in a random-access file with data starting at record
' 4, post-process those records in place, and then write them as right-aligned columns to a text
' file. The section phase reopens intermedio.maz and calls calcula_cota_rasante for each section
' station, so it needs totmedioalza above 3, which the profile phase sets. Any runtime error goes
' to the handler at the end, which reports it and closes every file number that is set.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes all its input from form controls and from fields declared outside this method (file
    ''' names, selected element names, flags). It reports problems through mensaje and finalizar
    ''' instead of a return value.
    ''' </summary>
    Private Sub entra_landxml()
        Dim azini, azfin, azini1p2, azfinsal, az, dist, dist1, dist2, pend1p2, pend2p4 As Double
        Dim iniramp, finramp, finrampant, iniramp2, finramp2, pkinitram, pkfintram As Double
        Dim cota0, cota1, cota2, yaux, xaux, paux, dx, dy, dy2, kv1, xlinea, xlinea2 As Double
        Dim parame, pendsorticursaux, pendsorticursaux2, radicursaux, radicursaux2, radi As Double
        Dim pend2, pendent1, pendent2, pk1, pk2, pkant, sepkre, xc, yc As Double
        Dim regbusmedio As regismedioplanta
        Dim colbusc, colbusc2, colbusc3, condalzado As Boolean
        Dim tipocordini, nlineas As Integer
        Dim i, j, k, m, cambio, n As Integer
        Dim caracnumreg, caracnumalza, caracnumsecc, contafich2, nreg As Integer
        Dim saux, codigosep, descerr, cadena, cadenaaux, cadena1, cadena5, cadenaini As String
        Dim nomperfil, separador, separadoralz, separadorsec, nomaux, nomauxaux, modeloaxis, matriario As String
        Dim cadx, cady, cadaz, cadradio, cadparam, cadlons, cadcot, cadkv As String
        Dim cadpend1p2, cadpend2p4, cadinramp, cadfinramp, cadnreg, cadrise As String
        Dim regbusmedioalza As New regismedioalza
        ' controlfases picks which section parser runs later: 0 for none, 1 when a CrossSectSurf
        ' tag was seen, 2 when a DesignCrossSectSurf tag was seen.
        Dim controlfases As Integer = 0
        Dim final1 As Boolean = False
        Dim condpun As Boolean = False

        ' From here on, any runtime error jumps to the handler at label 14464 at the end of the
        ' method.
        On Error GoTo 14464

        nomaux = ""
        nomauxaux = ""

        'Importa el PLANTA
        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplantatot) <> "" Then

            ' The alignment phase needs Checkplanta checked or plantacheck set, plus a non-blank
            ' nomplantatot. Only the last three characters of the trimmed name are compared, in
            ' upper case, so file.xml and FILE.XML both pass; any other name goes straight to the
            ' nlineas check below.
            separador = Trim(nomplantatot)
            If UCase(Mid(separador, Len(separador) - 2, 3)) = "XML" Then

                ' This first pass only looks for the text <LandXML anywhere, ignoring case. On the
                ' first hit the file is closed and parsing resumes at label 1040. Otherwise
                ' frase41 is shown, finalizar is set and the method ends.
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<LandXML", CompareMethod.Text) Then
                        FileClose(numfichasc)
                        GoTo 1040
                    End If
                Loop
                FileClose(numfichasc)

                mensaje(frase41, "A", frase0, respuesta)
                finalizar = True
                Exit Sub

                'comprueba units (si son sexagesimales o centesimales)
1040:               modeloaxis = ""
                ' modeloaxis records the angular unit from the first <Units> block: centesimal for
                ' grads, NOcentesimal for decimal degrees, empty otherwise, and empty later makes
                ' every direction be read as radians. Only the line right after <Units> is
                ' examined, and the value is read 13 characters past angularUnit, which skips
                ' angularUnit=" exactly.
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<Units>", CompareMethod.Text) Then
                        lineatxt = LineInput(numfichasc)
                        posicio = InStr(1, lineatxt, "angularUnit", CompareMethod.Text)
                        If posicio <> 0 Then
                            If Mid(lineatxt, posicio + 13, 5) = "grads" Then modeloaxis = "centesimal"
                            If Mid(lineatxt, posicio + 13, 15) = "decimal degrees" Then modeloaxis = "NOcentesimal"
                        End If
                        Exit Do
                    End If
                Loop

1045:               FileClose(numfichasc)

                ' The file is reopened for the real parsing pass, so reading starts again from its
                ' first line.
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)

                ' The record length comes from the size of the regbusmedio structure, so every
                ' FileGet and FilePut below addresses whole records by number.
                caracnumreg = Len(regbusmedio)
                numfichmedio = FreeFile()
                ' Both intermediate files sit in direccionbase. The Output-mode text file is
                ' recreated empty on each run, while the Random-mode file is only overwritten
                ' record by record, so only record numbers up to nlineas are read back.
                FileOpen(numfichmedio, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, caracnumreg)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase + "\intermedio2.mpl", OpenMode.Output)

                ' Record 1 is written as a header. nlineas starts at 3 and is raised before every
                ' FilePut, so the first geometry record lands at number 4 and nlineas always holds
                ' the number of the last record written; that is why every later loop starts at 4.
                regbusmedio.ppk = 9
                FilePut(numfichmedio, regbusmedio, 1)

                nlineas = 3
                contafich2 = 0

                matriario = ""
                cadena5 = ""

                proceso.Text = frase10
                proceso.BackColor = colorfase1

                Do Until EOF(numfichasc)

                    lineatxt = LineInput(numfichasc)

                    If InStr(1, lineatxt, "<Alignment ", CompareMethod.Text) Then
                        ' The value starts 10 characters past the match, skipping staStart=",
                        ' and runs to the next double quote or the end of the line. cadena5
                        ' keeps the start station of the last Alignment tag read.
                        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
                        If posicio <> 0 Then
                            cadena5 = ""
                            posicio = posicio + 10
                            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                                cadena5 = cadena5 + Mid(lineatxt, posicio, 1)
                                posicio = posicio + 1
                            Loop
                        End If

                        ' The alignment name is read the same way, starting 6 characters past the
                        ' first occurrence of name (skipping name=") and running to the closing
                        ' quote or the end of the line. A tag without name is treated as
                        ' sin_nombre.
                        posicio = InStr(1, lineatxt, "name", CompareMethod.Text)
                        If posicio <> 0 Then
                            nomaux = ""
                            posicio = posicio + 6
                            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                                nomaux = nomaux + Mid(lineatxt, posicio, 1)
                                posicio = posicio + 1
                            Loop
                        Else
                            nomaux = "sin_nombre"
                        End If

                        ' Only the alignment named vcadena11 is parsed. colbusc opens the inner
                        ' loop, nomauxaux keeps the name, and cadenaini keeps that alignment's
                        ' staStart for the restationing step further down.
                        If nomaux = vcadena11 Then
                            colbusc = True
                            nomauxaux = nomaux
                            cadenaini = cadena5
                        Else
                            colbusc = False
                        End If

                    End If

                    ' Both values are reset on every line read. When the inner loop starts, pkant
                    ' therefore holds the selected alignment's staStart and dist1 is 0, so an
                    ' element without a sta attribute starts exactly at staStart, and each later
                    ' one starts at the previous station plus the previous length.
                    pkant = Val(cadena5)
                    dist1 = 0

                    ' Reads the selected alignment's lines until </CoordGeom> clears colbusc or
                    ' the file ends. Each element tag yields one record: type 1 for a straight, 2
                    ' for an arc, 3 for a spiral.
                    Do While colbusc = True
                        If Not EOF(numfichasc) Then
                            lineatxt = LineInput(numfichasc)
                        Else
                            colbusc = False
                            Exit Do
                        End If
                        If InStr(1, lineatxt, "<Line ", CompareMethod.Text) Then
                            ' The element fields are strings declared outside this method and
                            ' filled by procesa_linea_landxml. Clearing them first means that an
                            ' attribute missing from this tag stays empty instead of keeping the
                            ' previous element's value.
                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            zstr = ""
                            azimutstr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            zendstr = ""

                            procesa_linea_landxml()

                            rutpunto(pkstr)
                            rutpunto(xstr)
                            rutpunto(ystr)
                            rutpunto(azimutstr)
                            rutpunto(longitudstr)
                            rutpunto(azimutsalidastr)
                            rutpunto(xendstr)
                            rutpunto(yendstr)

                            nlineas = nlineas + 1

                            ' Converts the direction to grads; the same block is repeated for
                            ' every element type. With no unit found the value is taken as radians
                            ' (×200/π, so π/2 gives 100). With decimal degrees it is scaled by
                            ' 10/9 and turned into 500 − a, wrapping past 400, so 0° gives 100 and
                            ' 90° gives 400. Grads are used as read.
                            If modeloaxis = "" Then azini = Val(azimutstr) * 200 / pi
                            If modeloaxis = "centesimal" Then azini = Val(azimutstr)
                            If modeloaxis = "NOcentesimal" Then
                                azini = Val(azimutstr)
                                az = azini * 1.1111111111111112
                                az = az - 400
                                If az < 0 Then az = -az
                                az = az + 100
                                If az > 400 Then az = az - 400
                                azini = az
                            End If

                            ' A straight keeps one direction, so its exit direction equals its
                            ' entry direction. A following spiral that has no dir attribute starts
                            ' from azfin.
                            azfin = azini
                            ' Station fallback example: a previous element at station 100 with
                            ' length 50 puts this one at 150.
                            If pkstr <> "" Then
                                pk1 = Val(pkstr)
                            Else
                                pk1 = pkant + dist1
                            End If
                            ' Straights are stored with radius and parameter both 0; the radius
                            ' pass below relies on that pair of zeros to recognise a straight
                            ' neighbour.
                            regbusmedio.ppk = pk1
                            regbusmedio.pxx = Val(xstr)
                            regbusmedio.pyy = Val(ystr)
                            regbusmedio.paz = azini
                            regbusmedio.pradio = 0
                            regbusmedio.pparam = 0
                            regbusmedio.plongi = Val(longitudstr)
                            regbusmedio.ptipo = 1
                            FilePut(numfichmedio, regbusmedio, nlineas)
                            ' pkant and dist1 carry this element's station and length to the next
                            ' element and to the closing point. azini1p2 keeps the straight's
                            ' direction in case the alignment ends on it.
                            pkant = pk1
                            dist1 = Val(longitudstr)
                            tipocordini = 1
                            radicursaux = 0
                            azini1p2 = azini
                        End If

                        ' tipocloto is cleared along with the other fields; sale is the only value
                        ' tested below.
                        If InStr(1, lineatxt, "<Spiral", CompareMethod.Text) Then

                            pkstr = "" : xstr = "" : ystr = "" : zstr = ""
                            azimutstr = "" : azimutsalidastr = "" : radistr = ""
                            parametrestr = "" : longitudstr = "" : pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = "" : yendstr = "" : zendstr = "" : tipocloto = ""

                            procesa_clotoide_landxml()

                            rutpunto(pkstr)
                            rutpunto(xstr)
                            rutpunto(ystr)
                            rutpunto(azimutstr)
                            rutpunto(longitudstr)
                            rutpunto(radistr)
                            rutpunto(parametrestr)
                            rutpunto(azimutsalidastr)
                            rutpunto(xendstr)
                            rutpunto(yendstr)

                            ' A spiral without a dir attribute continues from the previous
                            ' element's exit direction.
                            If azimutstr = "" Then
                                azini = azfin
                            Else
                                If modeloaxis = "" Then azini = Val(azimutstr) * 200 / pi
                                If modeloaxis = "centesimal" Then azini = Val(azimutstr)
                                If modeloaxis = "NOcentesimal" Then
                                    azini = Val(azimutstr)
                                    az = azini * 1.1111111111111112
                                    az = az - 400
                                    If az < 0 Then az = -az
                                    az = az + 100
                                    If az > 400 Then az = az - 400
                                    azini = az
                                End If
                            End If

1563:                           If pkstr <> "" Then
                                pk1 = Val(pkstr)
                            Else
                                pk1 = pkant + dist1
                            End If
                            xc = Val(xstr)
                            yc = Val(ystr)
                            radi = Val(radistr)
                            parame = Val(parametrestr)
                            dist = Val(longitudstr)

                            ' A missing parameter is derived as A = √(|R|·L): radius 400 and
                            ' length 100 give A = 200. If the radius or the length is also 0, A
                            ' stays 0, and the radius pass then treats the record like an arc or a
                            ' straight.
                            If parame = 0 And radi <> 0 And dist <> 0 Then
                                parame = System.Math.Sqrt(Math.Abs(radi) * dist)
                            End If

                            ' Applies only when the alignment starts with a spiral of kind sale,
                            ' that is, while nlineas is still 3. A 0.01-long arc of the spiral's
                            ' radius is stored first as a type 2 record, with analiza_circulo
                            ' called on the pktraz…radiotraz values. xsal, ysal and azsal, read
                            ' after the call, become the spiral's start, its station moves on by
                            ' 0.01 and its length shrinks by 0.01.
                            If nlineas = 3 And tipocloto = "sale" Then
                                pktraz = pk1
                                xtraz = xc
                                ytraz = yc
                                aztraz = azini
                                longitraz = 0.01
                                radiotraz = radi
                                Call analiza_circulo()
                                nlineas = nlineas + 1
                                regbusmedio.ppk = pk1
                                regbusmedio.pxx = xc
                                regbusmedio.pyy = yc
                                regbusmedio.paz = azini
                                regbusmedio.pradio = radi
                                regbusmedio.pparam = 0
                                regbusmedio.plongi = longitraz
                                regbusmedio.ptipo = 2
                                FilePut(numfichmedio, regbusmedio, nlineas)
                                pk1 = pk1 + longitraz
                                xc = xsal
                                yc = ysal
                                azini = azsal
                                dist = dist - longitraz
                            End If

                            ' The spiral record keeps the radius read from its tag for now; the
                            ' pass after parsing may replace it with an adjacent arc's radius.
                            nlineas = nlineas + 1
                            regbusmedio.ppk = pk1
                            regbusmedio.pxx = xc
                            regbusmedio.pyy = yc
                            regbusmedio.paz = azini
                            regbusmedio.pradio = radi
                            regbusmedio.pparam = parame
                            regbusmedio.plongi = dist
                            regbusmedio.ptipo = 3
                            FilePut(numfichmedio, regbusmedio, nlineas)
                            pkant = pk1
                            dist1 = dist
                            tipocordini = 3
                            radicursaux = Val(radistr)
                        End If

                        ' Arcs carry both an entry and an exit direction. azfin is what a
                        ' following spiral without dir starts from, and what the closing point
                        ' uses when the last element gives no exit direction.
                        If InStr(1, lineatxt, "<Curve", CompareMethod.Text) Then
                            pkstr = "" : xstr = "" : ystr = "" : zstr = ""
                            azimutstr = "" : azimutsalidastr = "" : radistr = ""
                            parametrestr = "" : longitudstr = "" : pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = "" : yendstr = "" : zendstr = ""

                            procesa_arco_landxml()
                            rutpunto(pkstr)
                            rutpunto(xstr)
                            rutpunto(ystr)
                            rutpunto(azimutstr)
                            rutpunto(longitudstr)
                            rutpunto(radistr)
                            rutpunto(parametrestr)
                            rutpunto(azimutsalidastr)
                            rutpunto(xendstr)
                            rutpunto(yendstr)
                            nlineas = nlineas + 1

                            If modeloaxis = "" Then azini = Val(azimutstr) * 200 / pi
                            If modeloaxis = "centesimal" Then azini = Val(azimutstr)
                            If modeloaxis = "NOcentesimal" Then
                                azini = Val(azimutstr)
                                az = azini * 1.1111111111111112
                                az = az - 400
                                If az < 0 Then az = -az
                                az = az + 100
                                If az > 400 Then az = az - 400
                                azini = az
                            End If

                            If modeloaxis = "" Then azfin = Val(azimutsalidastr) * 200 / pi
                            If modeloaxis = "centesimal" Then azfin = Val(azimutsalidastr)
                            If modeloaxis = "NOcentesimal" Then
                                azfin = Val(azimutsalidastr)
                                az = azfin * 1.1111111111111112
                                az = az - 400
                                If az < 0 Then az = -az
                                az = az + 100
                                If az > 400 Then az = az - 400
                                azfin = az
                            End If

                            If pkstr <> "" Then
                                pk1 = Val(pkstr)
                            Else
                                pk1 = pkant + dist1
                            End If
                            regbusmedio.ppk = pk1
                            regbusmedio.pxx = Val(xstr)
                            regbusmedio.pyy = Val(ystr)
                            regbusmedio.paz = azini
                            ' The signed radius is stored as read. The radius pass compares signs
                            ' to tell arcs turning the same way from arcs turning opposite ways.
                            regbusmedio.pradio = Val(radistr)
                            regbusmedio.pparam = 0
                            regbusmedio.plongi = Val(longitudstr)
                            regbusmedio.ptipo = 2
                            FilePut(numfichmedio, regbusmedio, nlineas)
                            pkant = pk1
                            dist1 = Val(longitudstr)
                            tipocordini = 2
                            radicursaux = Val(radistr)

                        End If

                        ' End of the element list: a type 0 closing record is written at the last
                        ' element's station plus its length, with length, radius and parameter 0.
                        ' xendstr and yendstr are not cleared here, so they still hold the last
                        ' element's end coordinates.
                        If InStr(1, lineatxt, "</CoordGeom>", CompareMethod.Text) Then

                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            azimutstr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""

                            ' End direction: the last element's exit direction if it had one,
                            ' converted as above, except that a final straight uses its own stored
                            ' direction instead. With no exit direction at all, azfin of the last
                            ' element is used.
                            If azimutsalidastr = "" Then
                                azfinsal = azfin
                            Else
                                If modeloaxis = "" Then azini = Val(azimutsalidastr) * 200 / pi
                                If modeloaxis = "centesimal" Then azini = Val(azimutsalidastr)
                                If modeloaxis = "NOcentesimal" Then
                                    azini = Val(azimutsalidastr)
                                    az = azini * 1.1111111111111112
                                    az = az - 400
                                    If az < 0 Then az = -az
                                    az = az + 100
                                    If az > 400 Then az = az - 400
                                    azini = az
                                End If
                                If tipocordini = 1 Then
                                    azfinsal = azini1p2
                                Else
                                    azfinsal = azini
                                End If
                            End If

1515:                           nlineas = nlineas + 1
                            regbusmedio.ppk = pkant + dist1
                            regbusmedio.pxx = Val(xendstr)
                            regbusmedio.pyy = Val(yendstr)
                            regbusmedio.paz = azfinsal
                            regbusmedio.pradio = 0
                            regbusmedio.pparam = 0
                            regbusmedio.plongi = 0
                            regbusmedio.ptipo = 0
                            FilePut(numfichmedio, regbusmedio, nlineas)
                            ' Clearing colbusc ends the inner loop. The outer loop keeps reading
                            ' to the end of the file, and only another Alignment tag with the same
                            ' name would resume storing records.
                            colbusc = False
                        End If
                    Loop

111:                Loop

                ' The progress bar spans record numbers 4 to nlineas, matching the loops below.
                If nlineas > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = nlineas
                    progreso1.Value = 4
                End If

                If nlineas > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = nlineas
                    progreso1.Value = 4
                End If

                proceso.Text = frase10
                proceso.BackColor = colorfase1

                ' Radius pass: each interior record with a nonzero parameter, which is a spiral,
                ' takes the radius of a neighbouring arc. Straights have radius and parameter 0,
                ' and arcs have a radius with parameter 0. The closing record lies outside the
                ' loop's range.
                radicursaux = 0
                pendsorticursaux = 0
                radicursaux2 = 0
                pendsorticursaux2 = 0
                radi = 0
                parame = 0

                For i = 4 To nlineas - 1

                    progreso1.Value = i

                    ' The neighbours are read first and record i last, so regbusmedio holds record
                    ' i when it is written back with only pradio changed.
                    FileGet(numfichmedio, regbusmedio, i - 1)
                    radicursaux = regbusmedio.pradio
                    pendsorticursaux = regbusmedio.pparam
                    FileGet(numfichmedio, regbusmedio, i + 1)
                    radicursaux2 = regbusmedio.pradio
                    pendsorticursaux2 = regbusmedio.pparam
                    FileGet(numfichmedio, regbusmedio, i)
                    radi = regbusmedio.pradio
                    parame = regbusmedio.pparam
                    dist = regbusmedio.plongi

                    ' A straight before and an arc after means the spiral leads into that arc, so
                    ' it takes the arc's radius. The next test is the mirror case: an arc before
                    ' and a straight after.
                    If pendsorticursaux = 0 And radicursaux = 0 And parame <> 0 And pendsorticursaux2 = 0 And radicursaux2 <> 0 Then
                        radi = radicursaux2
                    End If
                    If pendsorticursaux = 0 And radicursaux <> 0 And parame <> 0 And pendsorticursaux2 = 0 And radicursaux2 = 0 Then
                        radi = radicursaux
                    End If
                    ' Arc on both sides. If they turn the same way, the smaller radius wins (400
                    ' before and 800 after give 400); otherwise the radius after is taken first.
                    ' If they turn opposite ways, the spiral takes the radius R for which A²/|R|
                    ' is within 0.01 of its length: with A 200, length 100, 400 before and −800
                    ' after, the values are 100 and 50, so 400.
                    If parame <> 0 And pendsorticursaux = 0 And radicursaux <> 0 And pendsorticursaux2 = 0 And radicursaux2 <> 0 Then
                        If (radicursaux > 0 And radicursaux2 > 0 Or radicursaux < 0 And radicursaux2 < 0) And Math.Abs(radicursaux) < Math.Abs(radicursaux2) Then
                            radi = radicursaux
                        Else
                            radi = radicursaux2
                        End If
                        If (radicursaux > 0 And radicursaux2 < 0 Or radicursaux < 0 And radicursaux2 > 0) Then
                            xlinea = Math.Abs((parame ^ 2) / radicursaux)
                            xlinea2 = Math.Abs((parame ^ 2) / radicursaux2)
                            If xlinea - 1 / 100 < dist And dist < xlinea + 1 / 100 Then
                                radi = radicursaux
                            End If
                            If xlinea2 - 1 / 100 < dist And dist < xlinea2 + 1 / 100 Then
                                radi = radicursaux2
                            End If
                        End If
                    End If

                    ' An arc before and a spiral after, or a spiral before and an arc after, gives
                    ' the arc's radius. A spiral that matches none of these cases keeps the radius
                    ' read from its tag.
                    If pendsorticursaux = 0 And radicursaux <> 0 And parame <> 0 And pendsorticursaux2 <> 0 Then
                        radi = radicursaux
                    End If
                    If pendsorticursaux <> 0 And parame <> 0 And pendsorticursaux2 = 0 And radicursaux2 <> 0 Then
                        radi = radicursaux2
                    End If

                    regbusmedio.pradio = radi
                    FilePut(numfichmedio, regbusmedio, i)
                Next

                ' If the first record has station, direction and parameter all 0, the stations are
                ' rebuilt. Record 4 takes staStart from cadenaini, and every later record, closing
                ' point included, takes the previous station plus the previous length. With
                ' staStart 1000 and a first length of 120.5, the second record sits at 1120.5.
                FileGet(numfichmedio, regbusmedio, 4)
                pk1 = regbusmedio.ppk
                azini = regbusmedio.paz
                parame = regbusmedio.pparam

                If pk1 = 0 And azini = 0 And parame = 0 Then

                    For i = 4 To nlineas
                        FileGet(numfichmedio, regbusmedio, i - 1)
                        pkant = regbusmedio.ppk
                        dist1 = regbusmedio.plongi
                        radicursaux = regbusmedio.pradio
                        pendsorticursaux = regbusmedio.pparam
                        FileGet(numfichmedio, regbusmedio, i)
                        pk1 = regbusmedio.ppk
                        dist = regbusmedio.plongi
                        azini = regbusmedio.paz
                        radi = regbusmedio.pradio
                        parame = regbusmedio.pparam

                        If i = 4 Then
                            pk1 = Val(cadenaini)
                            FileGet(numfichmedio, regbusmedio, i)
                            regbusmedio.ppk = pk1
                            FilePut(numfichmedio, regbusmedio, i)
                        End If
                        ' The previous record was already rewritten in the previous iteration, so
                        ' the stations chain forward from the new staStart.
                        If i <> 4 Then
                            pk1 = pkant + dist1
                            FileGet(numfichmedio, regbusmedio, i)
                            regbusmedio.ppk = pk1
                            FilePut(numfichmedio, regbusmedio, i)
                        End If
                    Next

                End If
            End If

            ' At most one record means the alignment was not found or was empty. nlineas stays 0
            ' when the name does not end in XML, so in that case nothing is closed, but the same
            ' frase29 message is shown with nomplanta.
            If nlineas <= 4 Then
                If nlineas > 0 Then FileClose(numfichasc, numfichasc2, numfichmedio)
                mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            ' Enables verplanta2 and graficplan2, then writes the text file: the title frase11
            ' followed by one line per record.
            If nlineas > 4 Then
                verplanta2.Enabled = True
                graficplan2.Enabled = True
                If nlineas > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = nlineas
                    progreso1.Value = 4
                End If

                cadena = frase11
                PrintLine(numfichasc2, cadena)
                proceso.Text = frase12
                proceso.BackColor = colorfase1

                For i = 4 To nlineas
                    progreso1.Value = i
                    FileGet(numfichmedio, regbusmedio, i)
                    pk1 = regbusmedio.ppk
                    xc = regbusmedio.pxx
                    yc = regbusmedio.pyy
                    azini = regbusmedio.paz
                    radi = regbusmedio.pradio
                    parame = regbusmedio.pparam
                    dist = regbusmedio.plongi
                    tipo = regbusmedio.ptipo

                    ' Interior records of zero length are not written. The last record is always
                    ' written, as the end point p.f with its length and type forced to 0.
                    If i <> nlineas And dist = 0 Then GoTo 244

                    If i = nlineas Then
                        dist = 0
                        tipo = 0
                    End If

                    ' Each value is formatted with fixed decimals and passed through rutpunto. The
                    ' GoTo loops below then pad it on the left with spaces to a fixed width (12
                    ' for station, 14 for coordinates and direction, 11 for radius, 12 for
                    ' parameter and length) so the columns line up.
                    cadena1 = Format(pk1, "0.000000")
                    rutpunto(cadena1)
                    cadx = Format(xc, "0.000000")
                    rutpunto(cadx)
                    cady = Format(yc, "0.000000")
                    rutpunto(cady)
                    cadaz = Format(azini, "0.0000000000")
                    rutpunto(cadaz)
                    cadradio = Format(radi, "0.00000")
                    rutpunto(cadradio)
                    cadparam = Format(parame, "0.000000")
                    rutpunto(cadparam)
                    cadlons = Format(dist, "0.000000")
                    rutpunto(cadlons)

                    ' Column label per type: rec, cir and clo for types 1 to 3, blanks for 0, and
                    ' p.f for the last record whatever its type.
                    matriario = "   "
                    If tipo = 0 Then matriario = "   "
                    If tipo = 1 Then matriario = "rec"
                    If tipo = 2 Then matriario = "cir"
                    If tipo = 3 Then matriario = "clo"
                    If i = nlineas Then matriario = "p.f"

200:                    If Len(cadena1) < 12 Then
                        cadena1 = " " & cadena1
                        GoTo 200
                    End If
202:                    If Len(cadx) < 14 Then
                        cadx = " " & cadx
                        GoTo 202
                    End If
204:                    If Len(cady) < 14 Then
                        cady = " " & cady
                        GoTo 204
                    End If
206:                    If Len(cadaz) < 14 Then
                        cadaz = " " & cadaz
                        GoTo 206
                    End If
208:                    If Len(cadradio) < 11 Then
                        cadradio = " " & cadradio
                        GoTo 208
                    End If
210:                    If Len(cadparam) < 12 Then
                        cadparam = " " & cadparam
                        GoTo 210
                    End If
212:                    If Len(cadlons) < 12 Then
                        cadlons = " " & cadlons
                        GoTo 212
                    End If

                    ' Before the first record, an extra p.i line repeats its station, coordinates
                    ' and direction with zero length, radius and parameter.
                    If i = 4 Then
                        cadena = "p.i " & cadena1 & " " & cadx & " " & cady & " " & cadaz & "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, cadena)
                    End If

                    ' Column order is label, station, X, Y, direction, length, radius, parameter.
                    cadena = matriario & " " & cadena1 & " " & cadx & " " & cady & " " & cadaz & " " & cadlons & " " & cadradio & " " & cadparam
                    PrintLine(numfichasc2, cadena)

244:                Next

                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
            End If
        End If

        ' The status is cleared whether or not the alignment phase ran.
        proceso.Text = ""
        proceso.BackColor = colorfase0

        'Importa el ALZADO
        If (Checkalzado.Checked = True Or alzadocheck = True) And Trim(nomalzadotot) <> "" Then

            ' ReDim without Preserve empties matnomalza and sizes it to indices 0 to 20 each time
            ' the profile phase runs.
            ReDim matnomalza(20)

            ' Uses the same entry tests as the alignment phase: a name ending in XML, then a first
            ' pass looking for <LandXML, with frase43 shown if it is missing.
            separadoralz = Trim(nomalzadotot)
            If UCase(Mid(separadoralz, Len(separadoralz) - 2, 3)) = "XML" Then

                numfichasc = FreeFile()
                FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<LandXML", CompareMethod.Text) Then
                        FileClose(numfichasc)
                        GoTo 1060
                    End If
                Loop
                FileClose(numfichasc)

                mensaje(frase43, "A", frase0, respuesta)
                finalizar = True
                Exit Sub

1060:               numfichasc = FreeFile()
                FileOpen(numfichasc, nomalzadotot, OpenMode.Input)

                ' Profile records use the regbusmedioalza structure. As before, record 1 is a
                ' header and the points start at record 4.
                caracnumreg = Len(regbusmedioalza)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, caracnumreg)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase + "\intermedio2.maz", OpenMode.Output)

                regbusmedioalza.apk = 9
                FilePut(numfichmedio, regbusmedioalza, 1)

                nlineas = 3
                contafich2 = 0
                pend2 = 0

                proceso.Text = frase13
                proceso.BackColor = colorfase1

                Do Until EOF(numfichasc)

                    lineatxt = LineInput(numfichasc)

                    ' Only the ProfAlign whose name equals vcadena22 is read. The name starts 6
                    ' characters past the first occurrence of name in the tag and runs to the
                    ' closing quote or the end of the line.
                    If InStr(1, lineatxt, "<ProfAlign", CompareMethod.Text) Then
                        posicio = InStr(1, lineatxt, "name", CompareMethod.Text)
                        posicio = posicio + 6
                        nomperfil = ""
                        Do Until Mid(lineatxt, posicio, 1) = Chr(34) Or posicio > Len(lineatxt)
                            nomperfil = nomperfil + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        If nomperfil = vcadena22 Then
                            colbusc2 = True
                        Else
                            colbusc2 = False
                        End If
                    End If

                    ' Inside the selected profile, each <PVI> gives a point with length 0 and each
                    ' <ParaCurve> gives a point carrying the length of its vertical curve. Grades,
                    ' ranges and the string columns start cleared and are filled by later passes.
                    Do While colbusc2 = True
                        lineatxt = LineInput(numfichasc)

                        If InStr(1, lineatxt, "<PVI>", CompareMethod.Text) Then
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            kvstr = ""
                            flechastr = ""
                            cadenaaux = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""

                            procesa_verticeinicial()

                            rutpunto(pkstr)
                            rutpunto(cotastr)
                            nlineas = nlineas + 1
                            regbusmedioalza.apk = Val(pkstr)
                            regbusmedioalza.acota = Val(cotastr)
                            regbusmedioalza.alongi = 0
                            regbusmedioalza.apenentra = 0
                            regbusmedioalza.apensale = 0
                            regbusmedioalza.apkinitram = 0
                            regbusmedioalza.apkfintram = 0
                            regbusmedioalza.columna1 = ""
                            regbusmedioalza.columna2 = ""
                            regbusmedioalza.columna3 = ""
                            regbusmedioalza.columna6 = ""
                            FilePut(numfichmedio, regbusmedioalza, nlineas)
                        End If

                        If InStr(1, lineatxt, "<ParaCurve", CompareMethod.Text) Then
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            kvstr = ""
                            flechastr = ""
                            cadenaaux = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""
                            Call procesa_acord_landxml()
                            rutpunto(pkstr)
                            rutpunto(cotastr)
                            rutpunto(longitudstr)
                            nlineas = nlineas + 1
                            regbusmedioalza.apk = Val(pkstr)
                            regbusmedioalza.acota = Val(cotastr)
                            regbusmedioalza.alongi = Val(longitudstr)
                            regbusmedioalza.apenentra = 0
                            regbusmedioalza.apensale = 0
                            regbusmedioalza.apkinitram = 0
                            regbusmedioalza.apkfintram = 0
                            regbusmedioalza.columna1 = ""
                            regbusmedioalza.columna2 = ""
                            regbusmedioalza.columna3 = ""
                            regbusmedioalza.columna6 = ""
                            FilePut(numfichmedio, regbusmedioalza, nlineas)
                        End If

                        If InStr(1, lineatxt, "</ProfAlign>", CompareMethod.Text) Then
                            colbusc2 = False
                        End If

                    Loop
                Loop

4066:
4070:               For i = 4 To nlineas - 1
                    FileGet(numfichmedio, regbusmedioalza, i)
                    pk1 = regbusmedioalza.apk
                    cota1 = regbusmedioalza.acota
                    FileGet(numfichmedio, regbusmedioalza, i + 1)
                    pk2 = regbusmedioalza.apk
                    cota2 = regbusmedioalza.acota
                    If Math.Round(pk1, 4) = Math.Round(pk2, 4) And Math.Round(cota1, 4) = Math.Round(cota2, 4) Then
                        For m = i + 1 To nlineas
                            FileGet(numfichmedio, regbusmedioalza, m)
                            FilePut(numfichmedio, regbusmedioalza, m - 1)
                        Next
                        nlineas = nlineas - 1
                        GoTo 4066
                    End If
                Next

448:                proceso.Text = frase16
                proceso.BackColor = colorfase1

                ' Gives each point a range, from apkinitram to apkfintram. A point with a curve
                ' spans pk ± L/2, so a vertex at 500 with L 100 spans 450 to 550. A point without
                ' a curve spans from the end of the previous curve to the start of the next:
                ' between a curve at 200 (L 60) and one at 500 (L 100), that is 230 to 450. The
                ' first point's range starts at its own station.
                For i = 4 To nlineas - 1
                    If i > 4 Then
                        FileGet(numfichmedio, regbusmedioalza, i - 1)
                        pkant = regbusmedioalza.apk
                        dist1 = regbusmedioalza.alongi
                        finrampant = regbusmedioalza.apkfintram
                    End If
                    FileGet(numfichmedio, regbusmedioalza, i + 1)
                    pk2 = regbusmedioalza.apk
                    dist2 = regbusmedioalza.alongi
                    FileGet(numfichmedio, regbusmedioalza, i - 1)
                    pkant = regbusmedioalza.apk
                    dist1 = regbusmedioalza.alongi
                    FileGet(numfichmedio, regbusmedioalza, i)
                    pk1 = regbusmedioalza.apk
                    cota1 = regbusmedioalza.acota
                    dist = regbusmedioalza.alongi

                    If i = 4 Then
                        iniramp = pk1
                        If dist2 = 0 Then finramp = pk2
                        If dist2 <> 0 Then finramp = pk2 - dist2 / 2
                    End If
                    If i <> 4 Then
                        If dist = 0 Then
                            If dist1 = 0 Then iniramp = pk1
                            If dist1 <> 0 Then iniramp = pkant + dist1 / 2
                            If dist2 = 0 Then finramp = pk2
                            If dist2 <> 0 Then finramp = pk2 - dist2 / 2
                        End If
                        If dist <> 0 Then
                            iniramp = pk1 - dist / 2
                            finramp = pk1 + dist / 2
                        End If
                    End If

                    FileGet(numfichmedio, regbusmedioalza, i)
                    regbusmedioalza.apkinitram = iniramp
                    regbusmedioalza.apkfintram = finramp
                    FilePut(numfichmedio, regbusmedioalza, i)
                Next
                ' The last point's range runs from the end of the last computed range up to its
                ' own station.
                FileGet(numfichmedio, regbusmedioalza, nlineas)
                regbusmedioalza.apkinitram = finramp
                regbusmedioalza.apkfintram = regbusmedioalza.apk
                FilePut(numfichmedio, regbusmedioalza, nlineas)

4488:               For i = 5 To nlineas - 1
                    FileGet(numfichmedio, regbusmedioalza, i)
                    pk1 = regbusmedioalza.apk
                    cota1 = regbusmedioalza.acota
                    dist = regbusmedioalza.alongi
                    iniramp2 = regbusmedioalza.apkinitram
                    finramp2 = regbusmedioalza.apkfintram
                    If Math.Round(iniramp2, 4) = Math.Round(finramp2, 4) Then
                        For m = i + 1 To nlineas
                            FileGet(numfichmedio, regbusmedioalza, m)
                            FilePut(numfichmedio, regbusmedioalza, m - 1)
                        Next
                        nlineas = nlineas - 1
                        GoTo 4488
                    End If
                Next

                proceso.Text = frase45
                proceso.BackColor = colorfase1

                ' Grades in percent: the entry grade comes from the previous point and the exit
                ' grade goes to the next one, so elevations 100 at station 0 and 102 at 200 give
                ' 1%. The first point gets entry 0 and length 0. When i reaches the second-to-last
                ' record, the last point gets the final exit grade as its entry and 0 as its exit,
                ' and the loop stops; with only two points both happen in the same pass.
                For i = 4 To nlineas - 1
                    FileGet(numfichmedio, regbusmedioalza, i - 1)
                    pkant = regbusmedioalza.apk
                    cota0 = regbusmedioalza.acota
                    dist1 = regbusmedioalza.alongi
                    FileGet(numfichmedio, regbusmedioalza, i)
                    pk1 = regbusmedioalza.apk
                    cota1 = regbusmedioalza.acota
                    dist = regbusmedioalza.alongi
                    FileGet(numfichmedio, regbusmedioalza, i + 1)
                    pk2 = regbusmedioalza.apk
                    cota2 = regbusmedioalza.acota
                    dist2 = regbusmedioalza.alongi

                    If i = 4 Then
                        pend1p2 = (cota2 - cota1) / (pk2 - pk1) * 100
                        FileGet(numfichmedio, regbusmedioalza, i)
                        regbusmedioalza.apk = pk1
                        regbusmedioalza.acota = cota1
                        regbusmedioalza.alongi = 0
                        regbusmedioalza.apenentra = 0
                        regbusmedioalza.apensale = pend1p2
                        FilePut(numfichmedio, regbusmedioalza, i)
                    End If
                    If i <> 4 Then
                        If dist <> 0 Then
                            pend2p4 = (cota1 - cota0) / (pk1 - pkant) * 100
                            pend1p2 = (cota2 - cota1) / (pk2 - pk1) * 100
                            FileGet(numfichmedio, regbusmedioalza, i)
                            regbusmedioalza.apk = pk1
                            regbusmedioalza.acota = cota1
                            regbusmedioalza.alongi = dist
                            regbusmedioalza.apenentra = pend2p4
                            regbusmedioalza.apensale = pend1p2
                            FilePut(numfichmedio, regbusmedioalza, i)
                        End If
                        If dist = 0 Then
                            pend2p4 = (cota1 - cota0) / (pk1 - pkant) * 100
                            pend1p2 = (cota2 - cota1) / (pk2 - pk1) * 100
                            FileGet(numfichmedio, regbusmedioalza, i)
                            regbusmedioalza.apk = pk1
                            regbusmedioalza.acota = cota1
                            regbusmedioalza.alongi = dist
                            regbusmedioalza.apenentra = pend2p4
                            regbusmedioalza.apensale = pend1p2
                            FilePut(numfichmedio, regbusmedioalza, i)
                        End If
                    End If
                    If i = nlineas - 1 Then
                        FileGet(numfichmedio, regbusmedioalza, nlineas)
                        regbusmedioalza.apk = pk2
                        regbusmedioalza.acota = cota2
                        regbusmedioalza.alongi = 0
                        regbusmedioalza.apenentra = pend1p2
                        regbusmedioalza.apensale = 0
                        FilePut(numfichmedio, regbusmedioalza, nlineas)
                        Exit For
                    End If
445:                Next

1075:               cambio = 0

1080:               For i = 5 To nlineas - 1
                    FileGet(numfichmedio, regbusmedioalza, i)
                    pendent1 = regbusmedioalza.apenentra
                    pendent2 = regbusmedioalza.apensale
                    kv1 = regbusmedioalza.akv
                    pendent1 = Math.Round(pendent1, 6)
                    pendent2 = Math.Round(pendent2, 6)
                    pendent1 = pendent1 * 100
                    pendent2 = pendent2 * 100
                    If Math.Truncate(pendent1) = Math.Truncate(pendent2) And kv1 = 0 Then
                        For m = i + 1 To nlineas
                            FileGet(numfichmedio, regbusmedioalza, m)
                            FilePut(numfichmedio, regbusmedioalza, m - 1)
                        Next
                        nlineas = nlineas - 1
                        cambio = 1
                        GoTo 1080
                    End If
                Next

                If cambio = 1 Then
                    cambio = 0
                    GoTo 448
                End If

4499:               If nlineas <= 4 Then
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If

                'ESCRIBE FICHERO 2
                If nlineas > 4 Then
                    If nlineas > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = nlineas
                        progreso1.Value = 4
                    End If

                    ' Writes frase17 as a title, then one line per point.
                    cadena = frase17
                    PrintLine(numfichasc2, cadena)
                    proceso.Text = frase18
                    proceso.BackColor = colorfase1

                    For i = 4 To nlineas
                        progreso1.Value = i
                        FileGet(numfichmedio, regbusmedioalza, i)
                        pk1 = regbusmedioalza.apk
                        cota1 = regbusmedioalza.acota
                        dist = regbusmedioalza.alongi
                        pendent1 = regbusmedioalza.apenentra
                        pendent2 = regbusmedioalza.apensale
                        pkinitram = regbusmedioalza.apkinitram
                        pkfintram = regbusmedioalza.apkfintram
                        ' Kv is the curve length divided by the grade change expressed as a
                        ' fraction: L 100 from −1% to 2% gives 100 / 0.03 ≈ 3333.33. Points
                        ' without a curve get 0.
                        If dist <> 0 Then
                            kv1 = dist / ((pendent2 - pendent1) / 100)
                        Else
                            kv1 = 0
                        End If

                        ' Values are padded on the left to width 14 for station, 11 for elevation,
                        ' kv, length and both grades, and 12 for the two range ends. Each line
                        ' reads: station, elevation, kv, length, entry grade, exit grade, range
                        ' start, range end.
                        cadena1 = Format(pk1, "0.000000")
                        rutpunto(cadena1)
                        cadcot = Format(cota1, "0.0000")
                        rutpunto(cadcot)
                        cadkv = Format(kv1, "0.0000")
                        rutpunto(cadkv)
                        cadlons = Format(dist, "0.0000")
                        rutpunto(cadlons)
                        cadpend1p2 = Format(pendent1, "0.000000")
                        rutpunto(cadpend1p2)
                        cadpend2p4 = Format(pendent2, "0.000000")
                        rutpunto(cadpend2p4)
                        cadinramp = Format(pkinitram, "0.0000")
                        rutpunto(cadinramp)
                        cadfinramp = Format(pkfintram, "0.0000")
                        rutpunto(cadfinramp)
1100:                       If Len(cadena1) < 14 Then
                            cadena1 = " " & cadena1
                            GoTo 1100
                        End If
1102:                       If Len(cadcot) < 11 Then
                            cadcot = " " & cadcot
                            GoTo 1102
                        End If
1103:                       If Len(cadkv) < 11 Then
                            cadkv = " " & cadkv
                            GoTo 1103
                        End If
1104:                       If Len(cadlons) < 11 Then
                            cadlons = " " & cadlons
                            GoTo 1104
                        End If
1106:                       If Len(cadpend1p2) < 11 Then
                            cadpend1p2 = " " & cadpend1p2
                            GoTo 1106
                        End If
1108:                       If Len(cadpend2p4) < 11 Then
                            cadpend2p4 = " " & cadpend2p4
                            GoTo 1108
                        End If
1110:                       If Len(cadinramp) < 12 Then
                            cadinramp = " " & cadinramp
                            GoTo 1110
                        End If
1112:                       If Len(cadfinramp) < 12 Then
                            cadfinramp = " " & cadfinramp
                            GoTo 1112
                        End If

                        cadena = cadena1 + " " + cadcot + " " + cadkv + " " + cadlons + "    " + cadpend1p2 + "  " + cadpend2p4 + " " + cadinramp + " " + cadfinramp
                        PrintLine(numfichasc2, cadena)
1130:                   Next
                End If

                ' totmedioalza keeps the final record number for the section phase, which runs
                ' only when it is above 3.
                totmedioalza = nlineas
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)

            End If

            proceso.Text = ""
            proceso.BackColor = colorfase0
        End If

        'GRAFICO TUNEL
        If (Checkseccion.Checked = True Or seccioncheck = True) And Trim(nomsecciontot) <> "" Then

            ' Cross-section phase, with the same XML-name and <LandXML checks; frase46 is shown
            ' when the marker is missing.
            separadorsec = Trim(nomsecciontot)
            If UCase(Mid(separadorsec, Len(separadorsec) - 2, 3)) = "XML" Then

                numfichasc = FreeFile()
                FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<LandXML", CompareMethod.Text) Then
                        FileClose(numfichasc)
                        GoTo 1070
                    End If
                Loop
                FileClose(numfichasc)

                mensaje(frase46, "A", frase0, respuesta)
                finalizar = True
                Exit Sub

1070:               nom1 = Trim(vcadena33)

                ' vcadena33 must not be blank; otherwise frase47 is shown and the method ends.
                If Trim(nom1) = "" Then

                    mensaje(frase47, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub

                Else

                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

                    ' Reopens intermedio.maz, which holds the profile records, alongside a new
                    ' random file of regmediosecc records and the section text file.
                    caracnumalza = Len(regbusmedioalza)
                    numfichmedioalza = FreeFile()
                    FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, caracnumalza)

                    caracnumsecc = Len(regmediosecc)
                    numfichmediosecc = FreeFile()
                    FileOpen(numfichmediosecc, direccionbase + "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, caracnumsecc)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase + "\intermedio2.mse", OpenMode.Output)

                    nlistpk = 0

                    ' totmedioalza above 3 means profile records exist; if the profile phase did
                    ' not run in this call, the variable keeps whatever value it already had.
                    ' Without profile records, every file is closed, the status here and on
                    ' convereje and repregraf is cleared, frase48 is shown, and salir is clicked
                    ' through PerformClick, which runs its Click handler.
                    If totmedioalza > 3 Then
                        condalzado = True
                    Else
                        condalzado = False
                    End If

2114:                   If condalzado = False Then
                        FileClose(numfichasc)
                        FileClose(numfichasc2)
                        FileClose(numfichmedioalza)
                        FileClose(numfichmediosecc)
                        convereje.proceso.Text = " "
                        convereje.proceso.BackColor = colorfase0
                        repregraf.proceso.Text = " "
                        repregraf.proceso.BackColor = colorfase0

                        mensaje(frase48, "A", frase0, respuesta)
                        salir.PerformClick()
                        Exit Sub
                    End If

120:                    convereje.proceso.Text = frase49
                    convereje.proceso.BackColor = colorfase1
                    repregraf.proceso.Text = frase49
                    repregraf.proceso.BackColor = colorfase1

                    ' From here on, condalzado is reused to record whether a <CrossSects> block
                    ' was found.
                    condalzado = False
                    Do Until EOF(numfichasc)

                        lineatxt = LineInput(numfichasc)
                        ' First scan: collects the sta value of each <CrossSect> tag in the first
                        ' <CrossSects> block into column 0 of matlistpkstr and counts them in
                        ' nlistpk.
                        If InStr(1, lineatxt, "<CrossSects>", CompareMethod.Text) Then
                            colbusc3 = True
                        End If

                        Do While colbusc3 = True

                            condalzado = True

                            If Not EOF(numfichasc) Then
                                lineatxt = LineInput(numfichasc)
                            Else
                                colbusc3 = False
                                GoTo 114
                            End If

                            ' controlfases follows the block's surface tag: 1 for CrossSectSurf, 2
                            ' for DesignCrossSectSurf, with the last one seen winning.
                            If InStr(1, lineatxt, "<CrossSectSurf ", CompareMethod.Text) Then
                                controlfases = 1
                            End If

                            If InStr(1, lineatxt, "<DesignCrossSectSurf ", CompareMethod.Text) Then
                                controlfases = 2
                            End If

                            ' The value begins 16 characters past the match, right after
                            ' <CrossSect sta=" , and runs to the next quote.
                            posicio = InStr(1, lineatxt, "<CrossSect sta", CompareMethod.Text)
                            If posicio <> 0 Then
                                pkstr = ""
                                posicio = posicio + 16
                                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop

                                If pkstr <> "" Then
                                    nlistpk = nlistpk + 1
                                    matlistpkstr(nlistpk, 0) = pkstr
                                End If
                            End If
                            ' The closing tag jumps past both loops, so only the first block is
                            ' listed. Reaching the end of the file inside the block leaves through
                            ' label 114 instead.
                            If InStr(1, lineatxt, "</CrossSects>", CompareMethod.Text) Then
                                colbusc3 = False
                                GoTo 116
                            End If

114:                        Loop

                    Loop

116:                    FileClose(numfichasc)
                    ' Without a <CrossSects> block, the files are closed, the status is cleared,
                    ' frase50 is shown and salir is clicked.
                    If condalzado = False Then
                        FileClose(numfichasc2)
                        FileClose(numfichmedioalza)
                        FileClose(numfichmediosecc)
                        convereje.proceso.Text = " "
                        convereje.proceso.BackColor = colorfase0
                        repregraf.proceso.Text = " "
                        repregraf.proceso.BackColor = colorfase0
                        mensaje(frase50, "A", frase0, respuesta)
                        salir.PerformClick()
                        Exit Sub
                    End If

                    convereje.proceso.Text = frase51
                    convereje.proceso.BackColor = colorfase1
                    repregraf.proceso.Text = frase51
                    repregraf.proceso.BackColor = colorfase1
                    proceso.Text = frase52
                    proceso.BackColor = colorfase1

                    ' For each listed station, pkbus is set and calcula_cota_rasante is called,
                    ' and the resulting cotaseccion is kept as text in column 3. Str and Val both
                    ' use a period as the decimal separator whatever the locale, so the later Val
                    ' reads it back consistently.
                    For k = 1 To nlistpk
                        progreso1.Minimum = 1
                        progreso1.Maximum = nlistpk
                        progreso1.Value = k
                        pkbus = Val(matlistpkstr(k, 0))
                        Call calcula_cota_rasante()
                        matlistpkstr(k, 3) = Str(cotaseccion)
                    Next

                    ' The profile file is no longer needed once every listed station has an
                    ' elevation.
                    FileClose(numfichmedioalza)

                    ' Surface sections (controlfases 1): the file is read again from the start.
                    ' Once the <CrossSects> line is found, procesa_seccion_Land is called
                    ' repeatedly until the end of the file, and matsec and matsecstr are read
                    ' after each call.
                    If controlfases = 1 Then

                        convereje.proceso.Text = frase53
                        convereje.proceso.BackColor = colorfase1
                        repregraf.proceso.Text = frase53
                        repregraf.proceso.BackColor = colorfase1

                        numfichasc = FreeFile()
                        FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

                        colbusc3 = False
                        nlineas = 3

220:                        Do Until EOF(numfichasc)
                            lineatxt = LineInput(numfichasc)

                            If InStr(1, lineatxt, "<CrossSects>", CompareMethod.Text) Then
                                colbusc3 = True
                            Else
                                colbusc3 = False
                            End If
                            proceso.Text = frase54
                            proceso.BackColor = colorfase1
                            Do While colbusc3 = True
                                If Not EOF(numfichasc) Then
                                    procesa_seccion_Land()
                                    ' matsec(0,0) is the point count and matsec(1,0) the station.
                                    ' The station's elevation is found by exact match against the
                                    ' listed stations; with no match, cotaseccion keeps its
                                    ' previous value.
                                    cuenta = matsec(0, 0)
                                    pkbus = Val(matsec(1, 0))
                                    For j = 1 To nlistpk
                                        If pkbus = Val(matlistpkstr(j, 0)) Then
                                            cotaseccion = Val(matlistpkstr(j, 3))
                                        End If
                                    Next
                                    ' Each section is stored as a header record (station, profile
                                    ' elevation, point count, offset 0) followed by one record per
                                    ' point with its station, elevation, offset in sedista, and
                                    ' code.
                                    nlineas = nlineas + 1
                                    regmediosecc.sepk = matsec(1, 0)
                                    regmediosecc.secota = cotaseccion
                                    regmediosecc.senumpun = cuenta
                                    regmediosecc.sedista = 0
                                    regmediosecc.secodig = ""
                                    FilePut(numfichmediosecc, regmediosecc, nlineas)
                                    For k = 1 To cuenta
                                        nlineas = nlineas + 1
                                        regmediosecc.sepk = matsec(k, 0)
                                        regmediosecc.secota = matsec(k, 2)
                                        regmediosecc.senumpun = 0
                                        regmediosecc.sedista = matsec(k, 1)
                                        regmediosecc.secodig = matsecstr(k)
                                        FilePut(numfichmediosecc, regmediosecc, nlineas)
                                    Next
                                Else
                                    colbusc3 = False
                                End If
214:                            Loop

                        Loop
                    End If

                    ' Design sections (controlfases 2) use procesa_seccion_Land_tipo2. After each
                    ' call, matsec(0,1) is read as the station and a nonzero matsec(0,2) sets
                    ' condpun.
                    If controlfases = 2 Then

                        convereje.proceso.Text = frase53
                        convereje.proceso.BackColor = colorfase1
                        repregraf.proceso.Text = frase53
                        repregraf.proceso.BackColor = colorfase1

                        numfichasc = FreeFile()
                        FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

                        colbusc3 = False
                        nlineas = 3

4220:                       Do Until EOF(numfichasc)
                            lineatxt = LineInput(numfichasc)

                            If InStr(1, lineatxt, "<CrossSects>", CompareMethod.Text) Then
                                colbusc3 = True
                            Else
                                colbusc3 = False
                            End If
                            proceso.Text = frase54
                            proceso.BackColor = colorfase1
                            Do While colbusc3 = True
                                If Not EOF(numfichasc) Then
                                    procesa_seccion_Land_tipo2()
                                    cuenta = matsec(0, 0)
                                    sepkre = matsec(0, 1)
                                    If matsec(0, 2) = 0 Then
                                        condpun = False
                                    Else
                                        condpun = True
                                    End If

                                    ' With condpun set and points present, the points are sorted
                                    ' and completed before storing. With condpun set and no
                                    ' points, nothing is stored. With condpun clear, a header-only
                                    ' record is stored.
                                    If condpun = True Then
                                        If cuenta <> 0 Then
                                            pkbus = Val(matsec(1, 0))
                                            For j = 1 To nlistpk
                                                If pkbus = Val(matlistpkstr(j, 0)) Then
                                                    cotaseccion = Val(matlistpkstr(j, 3))
                                                End If
                                            Next
                                            ' final1 marks that a zero-offset point has been added
                                            ' and still needs an elevation.
                                            final1 = False
4212:                                           cambio = 0
                                            ' Bubble sort by offset (column 1), repeated through
                                            ' label 4212 until a pass makes no swap. Station,
                                            ' offset, elevation and code move together.
                                            For j = 1 To cuenta - 1
                                                If matsec(j, 1) > matsec(j + 1, 1) Then
                                                    paux = matsec(j, 0)
                                                    xaux = matsec(j, 1)
                                                    yaux = matsec(j, 2)
                                                    saux = matsecstr(j)
                                                    matsec(j, 0) = matsec(j + 1, 0)
                                                    matsec(j, 1) = matsec(j + 1, 1)
                                                    matsec(j, 2) = matsec(j + 1, 2)
                                                    matsecstr(j) = matsecstr(j + 1)
                                                    matsec(j + 1, 0) = paux
                                                    matsec(j + 1, 1) = xaux
                                                    matsec(j + 1, 2) = yaux
                                                    matsecstr(j + 1) = saux
                                                    cambio = 1
                                                End If
                                            Next

                                            If cambio = 1 Then GoTo 4212

                                            ' If no point has an offset of exactly 0, one is
                                            ' appended at offset 0 with elevation 0 and the first
                                            ' point's station, final1 is set, and the sort runs
                                            ' again. On the second round the zero is found and the
                                            ' jump to 4213 is taken.
                                            For j = 1 To cuenta
                                                If matsec(j, 1) = 0 Then
                                                    GoTo 4213
                                                End If
                                            Next
                                            cuenta = cuenta + 1
                                            matsec(cuenta, 0) = matsec(1, 0)
                                            matsec(cuenta, 1) = 0
                                            matsec(cuenta, 2) = 0
                                            matsecstr(cuenta) = ""
                                            final1 = True
                                            GoTo 4212

4213:                                           If final1 = True Then
                                                ' The added zero-distance point gets an elevation.
                                                ' At either end it copies its neighbour. In between
                                                ' it becomes the left neighbour's elevation plus
                                                ' |x|·dy/dx, where x is the left neighbour's
                                                ' distance. Left at −4 with elevation 1 and right at
                                                ' 6 with elevation 2 give 1 + 4·1/10 = 1.4.
                                                final1 = False
                                                For j = 1 To cuenta
                                                    If matsec(j, 1) = 0 Then
                                                        GoTo 4234
                                                    End If
                                                Next
                                                System.Diagnostics.Debugger.Break()
4234:                                               If j = 1 Then matsec(j, 2) = matsec(j + 1, 2)
                                                If j = cuenta Then matsec(j, 2) = matsec(j - 1, 2)
                                                If j <> 1 And j <> cuenta Then
                                                    dx = matsec(j + 1, 1) - matsec(j - 1, 1)
                                                    dy = matsec(j + 1, 2) - matsec(j - 1, 2)
                                                    dy2 = Math.Abs(matsec(j - 1, 1)) * dy / dx
                                                    matsec(j, 2) = matsec(j - 1, 2) + dy2
                                                End If
                                            End If

4236:                                           For j = 1 To cuenta - 1
                                                ' Consecutive points equal in both offset and
                                                ' elevation are merged: the rest are shifted down,
                                                ' matsec(0,0) is updated, and the scan restarts from
                                                ' label 4236.
                                                If matsec(j + 1, 1) = matsec(j, 1) And matsec(j + 1, 2) = matsec(j, 2) Then
                                                    For m = j + 1 To cuenta
                                                        matsec(m, 0) = matsec(m + 1, 0)
                                                        matsec(m, 1) = matsec(m + 1, 1)
                                                        matsec(m, 2) = matsec(m + 1, 2)
                                                        matsecstr(m) = matsecstr(m + 1)
                                                    Next
                                                    cuenta = cuenta - 1
                                                    matsec(0, 0) = cuenta
                                                    GoTo 4236
                                                End If
                                            Next

                                            ' Point elevations are relative to the profile, so
                                            ' each is added to cotaseccion: −1.2 at a profile
                                            ' elevation of 250.3 becomes 249.1.
                                            For j = 1 To cuenta
                                                matsec(j, 2) = cotaseccion + matsec(j, 2)
                                            Next

                                            ' Stored in the same header-then-points layout as the
                                            ' surface sections.
                                            nlineas = nlineas + 1
                                            regmediosecc.sepk = matsec(1, 0)
                                            regmediosecc.secota = cotaseccion
                                            regmediosecc.senumpun = cuenta
                                            regmediosecc.sedista = 0
                                            regmediosecc.secodig = ""
                                            FilePut(numfichmediosecc, regmediosecc, nlineas)
                                            For k = 1 To cuenta
                                                nlineas = nlineas + 1
                                                regmediosecc.sepk = matsec(k, 0)
                                                regmediosecc.secota = matsec(k, 2)
                                                regmediosecc.senumpun = 0
                                                regmediosecc.sedista = matsec(k, 1)
                                                regmediosecc.secodig = matsecstr(k)
                                                FilePut(numfichmediosecc, regmediosecc, nlineas)
                                            Next
                                        Else
                                            ' A section with condpun clear is stored as a single
                                            ' header record at sepkre, with senumpun −1 and no
                                            ' point records.
                                            pkbus = sepkre
                                            For j = 1 To nlistpk
                                                If pkbus = Val(matlistpkstr(j, 0)) Then
                                                    cotaseccion = Val(matlistpkstr(j, 3))
                                                End If
                                            Next
                                            nlineas = nlineas + 1
                                            regmediosecc.sepk = sepkre
                                            regmediosecc.secota = cotaseccion
                                            regmediosecc.senumpun = -1
                                            regmediosecc.sedista = 0
                                            regmediosecc.secodig = ""
                                            FilePut(numfichmediosecc, regmediosecc, nlineas)
                                        End If
                                    End If
                                Else
                                    colbusc3 = False
                                End If
4214:                           Loop
                        Loop
                    End If

                    ' nlineas at 4 or less means no section records were stored, so frase29 is
                    ' shown with nomseccion.
                    If nlineas <= 4 Then
                        FileClose(numfichasc)
                        FileClose(numfichasc2)
                        FileClose(numfichmediosecc)
                        mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta)
                        finalizar = True
                        Exit Sub
                    End If

                    If nlineas > 4 Then
                        ' Enables verseccion2 and graficsec2, then writes the section text: a
                        ' header line per section (station, elevation, point count) and an
                        ' indented line per point (offset, elevation, code).
                        verseccion2.Enabled = True
                        graficsec2.Enabled = True
                        If nlineas > 3 Then
                            progreso1.Minimum = 4
                            progreso1.Maximum = nlineas
                            progreso1.Value = 4
                        End If
                        proceso.Text = frase23
                        proceso.BackColor = colorfase1
                        For i = 4 To nlineas

                            progreso1.Value = i
                            FileGet(numfichmediosecc, regmediosecc, i)

                            pk1 = regmediosecc.sepk
                            cota1 = regmediosecc.secota
                            nreg = regmediosecc.senumpun
                            dista = regmediosecc.sedista
                            codigosep = regmediosecc.secodig

                            ' Values are formatted, passed through rutpunto and padded on the
                            ' left: width 11 for station and elevation, 9 for count and offset.
                            cadena1 = Format(pk1, "0.000")
                            rutpunto(cadena1)

                            ' Records with elevation exactly 8888 are left out of the text
                            ' file (a station with its points, a point also out of its station's
                            ' count), and 9999 is written as ????.
                            If cota1 = 8888 And nreg > 0 Then i = i + nreg
                            If cota1 = 8888 Then GoTo 4110

                            If cota1 = 9999 Then
                                cadcot = "????"
                            Else
                                cadcot = Format(cota1, "0.0000")
                                rutpunto(cadcot)
                            End If

                            cadlons = Format(dist, "0.000")
                            rutpunto(cadlons)
                            ' The point count written is nreg minus the value puntos_fuera returns
                            ' for this record.
                            cadnreg = Format(nreg - puntos_fuera(numfichmediosecc, i, nreg, nlineas), "0")
                            rutpunto(cadnreg)
                            cadrise = Format(dista, "0.000")
                            rutpunto(cadrise)

4100:                           If Len(cadena1) < 11 Then
                                cadena1 = " " & cadena1
                                GoTo 4100
                            End If
4102:                           If Len(cadcot) < 11 Then
                                cadcot = " " & cadcot
                                GoTo 4102
                            End If
4104:                           If Len(cadlons) < 11 Then
                                cadlons = " " & cadlons
                                GoTo 4104
                            End If
4106:                           If Len(cadnreg) < 9 Then
                                cadnreg = " " & cadnreg
                                GoTo 4106
                            End If
4108:                           If Len(cadrise) < 9 Then
                                cadrise = " " & cadrise
                                GoTo 4108
                            End If

                            ' Only nreg 0 marks a point record, so header-only records with nreg
                            ' −1 also go through the header branch.
                            If nreg <> 0 Then
                                cadena = cadena1 & " " & cadcot & " " & cadnreg
                                PrintLine(numfichasc2, cadena)
                            End If
                            If nreg = 0 Then
                                ' Point lines start with three spaces and end with the point's
                                ' code, which is not padded.
                                cadena = "   " & cadrise & " " & cadcot & " " & codigosep
                                PrintLine(numfichasc2, cadena)
                            End If

4110:                       Next

                    End If
                    ' Every section file is closed here, including the profile file.
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmediosecc)
                    FileClose(numfichmedioalza)
                    proceso.Text = ""
                    proceso.BackColor = colorfase0
                End If
            End If
        End If

        'TUNELES TRIMM
        If (Checkseccion.Checked = True Or seccioncheck = True) And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
            ' After the section phase, when modelofin names the tunnel output model,
            ' DataConvert_Tunel runs as well. It is reached only when no phase above ended the
            ' method early.
            DataConvert_Tunel()
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Exit Sub keeps normal completion from falling into the error handler.
        Exit Sub

        '****************************************************************************************************************
        '***************************************** TRATAMIENTO DE ERRORES ***********************************************
        '****************************************************************************************************************
14464:
        ' Error 9 (subscript out of range) is reported with frase24. Any other error is reported
        ' with its description and sets finalizar. Either way the open converter files are closed.
        n = Err.Number
        descerr = Err.Description
        If n = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            mensaje(descerr, "A", frase0, respuesta)
            finalizar = True
        End If
        ' File numbers are closed only when nonzero. The variables are declared outside this
        ' method and keep the numbers FreeFile handed out in earlier phases.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfichmedioalza <> 0 Then FileClose(numfichmedioalza)
        If numfichmediosecc <> 0 Then FileClose(numfichmediosecc)

    End Sub

End Class
