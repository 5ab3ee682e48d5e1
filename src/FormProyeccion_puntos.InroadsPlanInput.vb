' Reads a horizontal alignment from either a whitespace-separated text listing (ASC, TXT or PLA)
' or an InRoads XML export, and turns it into element entries appended to alist. Both readers
' first write one record per element into the random-access scratch file intermedio.mpl, where
' record 1 is a header and elements start at record 4. They then make further passes over that
' file to fill in lengths, radii and clothoid parameters that depend on the neighbouring elements.
' For the text format, geometry is completed through the shared fields pktraz, xtraz, radiotraz,
' trazoant and the rest. These must be set before calling analiza_recta, analiza_circulo or
' analiza_clotoide, whose results come back in xsal, ysal and azsal. Element types are coded 1 for
' straight, 2 for circular arc, 3 for clothoid and, in the XML path, 0 for the closing end point.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless the plan checkbox is ticked and a file name is set, and the file's
    ''' extension chooses the reader. On an XML file without an InRoads tag it shows frase17, sets
    ''' finalizar and returns before anything is added to alist.
    ''' </summary>
    Private Sub entra_planta_INROADS()
        Dim kk, i1, i2 As Integer
        Dim NF1, NF2, pkant, longi, longiant, tipoelem, ret, ret2, alfa, azantinicio As Double
        Dim grupoelem() As String
        Dim paramt(), zm(), zapilam(), xcen() As Double
        Dim indleg() As String
        Dim tiposeccion() As Integer
        Dim ptosd(,) As Integer
        Dim coef, difco, diferenc, dif1, dif2, ref, ref2, ref4, intermedio As Double
        Dim pkcota, pkcotapri, prop, prop2, tip2, arranque, desnivel As Double
        Dim xini, yini, xini2, yini2, xfin, yfin As Double
        Dim canal, fileplanta, len1, lastplan, kpto, tip, n, n1, noacum, longit, fin, cod As Integer
        Dim layer, pto, NF, elem, lookat, parte1, parte2, alinea, nomfich As String
        Dim tramoalza As regismedioalza
        Dim regisperal As regismedioperal
        Dim regisecc As regismediosecc
        Dim regismedio As regismedioplanta
        regisecc = New regismediosecc
        tramoalza = New regismedioalza
        regisperal = New regismedioperal

        ' grupoelem holds one whitespace-separated token of a text line per slot, from 1 to 9;
        ' slot 0 is never used.
        ReDim grupoelem(9)
        ReDim paramt(15000)
        ReDim zm(15000)
        ReDim zapilam(15000)
        ReDim xcen(15000)
        ReDim indleg(15000)
        ReDim tiposeccion(15000), ptosd(1, 15000)

        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            nomfich = Trim(nomplantatot)
            nomantmenu = nomfich
            halla_terminacion()
            If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "PLA" Then

                canal = FreeFile()
                FileOpen(canal, nomplantatot, OpenMode.Input)
                ' Every record of the scratch file has the fixed size of regismedio, so a record
                ' number maps directly to a position in the file.
                len1 = Len(regismedio)
                fileplanta = FreeFile()
                FileOpen(fileplanta, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , len1)
                ' Record 1 is a header holding 9 in ppk. Records 2 and 3 are left unwritten, and
                ' element records start at 4 because lastplan starts at 3 and is incremented
                ' before each write.
                regismedio.ppk = 9
                FilePut(fileplanta, regismedio, 1)

                lastplan = 3
                kpto = 0
                n = 0
                alinea = ""

                Do
                    For i1 = 1 To 9
                        grupoelem(i1) = ""
                    Next i1
                    pto = LineInput(canal)
                    ' Lines starting with * or { are comment lines and jump straight to the
                    ' end-of-file test without being counted or stored.
                    If Mid(pto, 1, 1) = "*" Or Mid(pto, 1, 1) = "{" Then
                        GoTo ciclo
                    End If
                    kpto = kpto + 1

                    longit = Len(pto)
                    ' An empty line stops reading the file altogether, not just this line, so
                    ' anything after a blank line is ignored.
                    If longit = 0 Then Exit Do
                    fin = 1
                    noacum = 0
                    lookat = ""
                    ' Splits the line on spaces and control characters (code below 33) into tokens
                    ' in grupoelem. Runs of separators are skipped, noacum numbers each new token,
                    ' and reaching the end of the line leaves through Exit Do. For example, 'CIR
                    ' 1+200 -350' gives grupoelem(1)='CIR', grupoelem(2)='1+200' and
                    ' grupoelem(3)='-350'.
                    Do
                        elem = Mid(pto, fin, 1)
                        cod = Asc(elem)
                        If elem = " " Or cod < 33 Then
                            fin = fin + 1
                            If fin <= longit Then
                                GoTo destroza
                            End If
                        Else
                            noacum = noacum + 1
nuevolook:
                            elem = Mid(pto, fin, 1)
                            cod = Asc(elem)
                            ' On a separator the token is finished. fin is not advanced here, so
                            ' the next pass of the outer loop sees the same separator and steps
                            ' over it.
                            If elem = " " Or cod < 33 Then
                                lookat = ""
                                GoTo destroza
                            Else
                                lookat = lookat + elem
                                grupoelem(noacum) = lookat
                                fin = fin + 1
                                If fin <= longit Then
                                    GoTo nuevolook
                                End If
                            End If
                        End If
                        ' Reached only when the line ends, either inside a token or after trailing
                        ' separators.
                        Exit Do
destroza:
                    Loop
                    NF = "" : arranque = 0 : desnivel = 0 : ret = 0
                    pkcota = 0 : pkcotapri = 0
                    layer = "" : longi = 0
                    For i1 = 1 To 9
                        rutpunto(grupoelem(i1))
                    Next i1
                    ' The token layout is fixed: type, station, radius, X, Y, azimuth, then
                    ' length. The length is held in pdesconocido until the length pass below
                    ' compares it with the station difference.
                    layer = grupoelem(1) : NF = grupoelem(2) : pkcota = Val(grupoelem(3))
                    arranque = Val(grupoelem(4)) : desnivel = Val(grupoelem(5))
                    ret = Val(grupoelem(6))
                    diferenc = Val(grupoelem(7))

                    n1 = 0
                    ' Removes every '+' from the station text before converting, so '2+350.25'
                    ' becomes '2350.25' and NF1 is 2350.25; text without a '+' is converted as it
                    ' stands.
                    For i1 = 1 To Len(NF)
                        If Mid(NF, i1, 1) = "+" Then
                            i2 = i1
                            parte1 = Mid(NF, 1, i2 - 1)
                            parte2 = Mid(NF, i2 + 1, Len(NF) - i2)
                            NF = parte1 & parte2
                            NF1 = Val(NF)
                            n1 = 1
                        End If
                    Next i1
                    If n1 = 0 Then
                        NF1 = Val(NF)
                    End If
                    ' Layer names other than LIN, CIR, SPI and UNK leave tipoelem at the value
                    ' from the previous line, or 0 before the first.
                    If layer = "LIN" Then tipoelem = 1
                    If layer = "CIR" Then tipoelem = 2
                    If layer = "SPI" Or layer = "UNK" Then tipoelem = 3
                    ' The UNK warning is shown at most once per file, guarded by n.
                    If layer = "UNK" And n = 0 Then
                        n = 1
                        mensaje(frase16, "A", frase0, respuesta)
                    End If
                    lastplan = lastplan + 1
                    regismedio.ppk = NF1
                    regismedio.pxx = arranque
                    regismedio.pyy = desnivel
                    regismedio.paz = ret
                    regismedio.pradio = pkcota
                    ' pparam and plongi stay 0 here and are computed by the next pass.
                    regismedio.pparam = 0
                    regismedio.plongi = 0
                    regismedio.ptipo = tipoelem
                    regismedio.pdesconocido = diferenc
                    FilePut(fileplanta, regismedio, lastplan)
                    pkant = NF1
ciclo:
                Loop While Not EOF(canal)
                ' Length pass: each element's length is the next element's station minus its own.
                ' When that difference matches the listed length to two decimals, the listed value
                ' is kept for its precision; for example, stations 100 and 150.004 with length
                ' 50.000 give 50.000. When it does not match and the element is a clothoid, the
                ' seventh token is taken as its parameter instead. The last record gets length 0.
                For kk = 4 To lastplan
                    FileGet(fileplanta, regismedio, kk)
                    NF1 = regismedio.ppk
                    arranque = regismedio.pxx
                    desnivel = regismedio.pyy
                    ret = regismedio.paz
                    pkcota = regismedio.pradio
                    pkcotapri = regismedio.pparam
                    tipoelem = regismedio.ptipo
                    diferenc = regismedio.pdesconocido
                    If kk <> lastplan Then
                        FileGet(fileplanta, regismedio, kk + 1)
                        NF2 = regismedio.ppk
                        longi = NF2 - NF1
                        If Math.Round(longi, 2) = Math.Round(diferenc, 2) Then
                            longi = diferenc
                        Else
                            If tipoelem = 3 Then
                                pkcotapri = diferenc
                            End If
                        End If
                    End If
                    If kk = lastplan Then
                        longi = 0
                    End If
                    FileGet(fileplanta, regismedio, kk)
                    regismedio.plongi = longi
                    regismedio.pparam = pkcotapri
                    FilePut(fileplanta, regismedio, kk)
                Next kk
                ' Parameter pass over elements with a neighbour on both sides (records 5 to
                ' lastplan-1). A clothoid takes its radius, and its parameter A when none was
                ' given, from the adjacent arcs. Record 4 and the last record are not visited, so
                ' a clothoid there keeps the radius read from the file.
                For kk = 5 To lastplan - 1
                    FileGet(fileplanta, regismedio, kk - 1)
                    prop = regismedio.pradio
                    tip = regismedio.ptipo
                    FileGet(fileplanta, regismedio, kk + 1)
                    NF2 = regismedio.ppk
                    prop2 = regismedio.pradio
                    tip2 = regismedio.ptipo
                    ret2 = regismedio.paz
                    xini2 = regismedio.pxx
                    yini2 = regismedio.pyy
                    FileGet(fileplanta, regismedio, kk)
                    NF1 = regismedio.ppk
                    pkcota = regismedio.pradio
                    pkcotapri = regismedio.pparam
                    tipoelem = regismedio.ptipo
                    longi = regismedio.plongi
                    xini = regismedio.pxx
                    yini = regismedio.pyy
                    ret = regismedio.paz

                    ' Straight, clothoid, arc: the clothoid takes the arc's radius and A =
                    ' sqrt(L*|R|). For example, L = 60 and R = 300 give A = sqrt(18000), about
                    ' 134.16.
                    If tip = 1 And tipoelem = 3 And tip2 = 2 Then
                        regismedio.pradio = prop2
                        If pkcotapri = 0 Then
                            regismedio.pparam = Math.Sqrt(longi * Math.Abs(prop2))
                        End If
                    End If
                    ' Arc, clothoid, straight is the mirror case, using the previous arc's radius.
                    If tip = 2 And tipoelem = 3 And tip2 = 1 Then
                        regismedio.pradio = prop
                        If pkcotapri = 0 Then
                            regismedio.pparam = Math.Sqrt(longi * Math.Abs(prop))
                        End If
                    End If
                    If tip = 2 And tipoelem = 3 And tip2 = 2 Then
                        ' Same-sign radii: A = sqrt(L*R1*R2/|R2-R1|), and the stored radius is the
                        ' one with the smaller absolute value. For example, R1 = 300, R2 = 500 and
                        ' L = 40 give 40*150000/200 = 30000, so A is about 173.2 and the radius is
                        ' 300.
                        If prop > 0 And prop2 > 0 Or prop < 0 And prop2 < 0 Then
                            If pkcotapri = 0 Then
                                pkcotapri = Math.Sqrt(longi * prop * prop2 / Math.Abs(prop2 - prop))
                            End If

                            If Math.Abs(prop) < Math.Abs(prop2) Then
                                pkcota = prop
                            Else
                                pkcota = prop2
                            End If
                        End If
                        ' Opposite-sign radii: the clothoid is traced twice from its own start
                        ' point and azimuth. One trace follows arc R1 and leads to a straight,
                        ' with A from |R1|; the other follows a straight and leads to arc R2, with
                        ' A from |R2|. The candidate whose end azimuth azsal is closer to the next
                        ' element's start azimuth ret2 decides the radius and parameter. Both
                        ' traces share the global trazo fields, so each block sets all of them
                        ' before its analiza_clotoide call.
                        If prop > 0 And prop2 < 0 Or prop < 0 And prop2 > 0 Then
                            coef = Math.Sqrt(longi * Math.Abs(prop))
                            coef = Math.Round(coef, 3)
                            trazoant = "arco"
                            radioanttraz = prop
                            paramanttraz = 0
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                            pktraz = NF1
                            xtraz = xini
                            ytraz = yini
                            aztraz = ret
                            longitraz = longi
                            radiotraz = prop
                            paramtraz = coef
                            analiza_clotoide()
                            xfin = xsal
                            yfin = ysal
                            ref2 = azsal
                            difco = Math.Sqrt(longi * Math.Abs(prop2))
                            difco = Math.Round(difco, 3)
                            trazoant = "recta"
                            radioanttraz = 0
                            paramanttraz = 0
                            trazopos = "arco"
                            radiopostraz = prop2
                            parampostraz = 0
                            pktraz = NF1
                            xtraz = xini
                            ytraz = yini
                            aztraz = ret
                            longitraz = longi
                            radiotraz = prop2
                            paramtraz = difco
                            analiza_clotoide()
                            xfin = xsal
                            yfin = ysal
                            ref4 = azsal
                            dif1 = Math.Abs(ret2 - ref2)
                            dif2 = Math.Abs(ret2 - ref4)
                            ' A tie in azimuth difference goes to the second candidate, R2.
                            If dif1 < dif2 Then
                                pkcota = prop
                                pkcotapri = Math.Round(coef, 3)
                            Else
                                pkcota = prop2
                                pkcotapri = Math.Round(difco, 3)
                            End If
                        End If
                        ' Written for both sign cases. If either radius is zero, neither sign test
                        ' holds and the record keeps its own radius and parameter.
                        regismedio.pradio = pkcota
                        regismedio.pparam = pkcotapri
                    End If
                    ' Arc, clothoid, clothoid: the clothoid after the arc takes the arc's radius.
                    If tip = 2 And tipoelem = 3 And tip2 = 3 Then
                        intermedio = prop * longi
                        If intermedio < 0 Then
                            intermedio = intermedio * (-1)
                        End If
                        regismedio.pradio = prop
                        If pkcotapri = 0 Then
                            regismedio.pparam = Math.Sqrt(longi * Math.Abs(prop))
                        End If
                    End If
                    ' Clothoid, clothoid, arc: the clothoid before the arc takes the following
                    ' arc's radius.
                    If tip = 3 And tipoelem = 3 And tip2 = 2 Then
                        intermedio = prop2 * longi
                        If intermedio < 0 Then
                            intermedio = intermedio * (-1)
                        End If
                        regismedio.pradio = prop2
                        If pkcotapri = 0 Then
                            regismedio.pparam = Math.Sqrt(longi * Math.Abs(prop2))
                        End If
                    End If
                    ' Every visited record is rewritten, whether or not a case above changed it.
                    FilePut(fileplanta, regismedio, kk)

                Next kk
                ' Closing step: traces the element just before the final record with the routine
                ' for its type. The resulting exit azimuth azsal is stored in the final record,
                ' which the length pass left with length 0 as the end of the alignment.
                FileGet(fileplanta, regismedio, lastplan - 1)
                NF1 = regismedio.ppk
                arranque = regismedio.pxx
                desnivel = regismedio.pyy
                ret = regismedio.paz
                pkcota = regismedio.pradio
                pkcotapri = regismedio.pparam
                longi = regismedio.plongi
                tipoelem = regismedio.ptipo
                Select Case tipoelem
                    Case 1
                        pktraz = NF1
                        xtraz = arranque
                        ytraz = desnivel
                        aztraz = ret
                        longitraz = longi
                        analiza_recta()
                        FileGet(fileplanta, regismedio, lastplan)
                        regismedio.paz = azsal
                        FilePut(fileplanta, regismedio, lastplan)
                    Case 2
                        pktraz = NF1
                        xtraz = arranque
                        ytraz = desnivel
                        aztraz = ret
                        longitraz = longi
                        radiotraz = pkcota
                        analiza_circulo()
                        FileGet(fileplanta, regismedio, lastplan)
                        regismedio.paz = azsal
                        FilePut(fileplanta, regismedio, lastplan)
                    Case 3
                        pktraz = NF1
                        xtraz = arranque
                        ytraz = desnivel
                        aztraz = ret
                        longitraz = longi
                        radiotraz = pkcota
                        paramtraz = pkcotapri
                        ' After the loop above, kk is the larger of lastplan and 5, so this block
                        ' always runs.
                        If kk > 1 Then
                            ' The clothoid trace also needs the type, radius and parameter of the
                            ' element before it, taken from record lastplan-2.
                            FileGet(fileplanta, regismedio, lastplan - 2)
                            radioanttraz = regismedio.pradio
                            paramanttraz = regismedio.pparam
                            If regismedio.ptipo = 1 Then trazoant = "recta"
                            If regismedio.ptipo = 2 Then trazoant = "arco"
                            If regismedio.ptipo = 3 Then trazoant = "clotoide"
                        End If
                        analiza_clotoide()
                        FileGet(fileplanta, regismedio, lastplan)
                        regismedio.paz = azsal
                        FilePut(fileplanta, regismedio, lastplan)
                End Select
            End If
            nomfich = Trim(nomplantatot)
            ' The XML reader runs only when the last three characters of the name are XML, in any
            ' case. It first scans the whole file for an '<InRoads' tag, compared without regard
            ' to case, and reopens the file from the start when the tag is found.
            If UCase(Mid(nomfich, Len(nomfich) - 2, 3)) = "XML" Then
                canal = FreeFile()
                FileOpen(canal, nomplantatot, OpenMode.Input)
                Do While Not EOF(canal)
                    lineatxt = LineInput(canal)
                    If InStr(1, lineatxt, "<InRoads", CompareMethod.Text) <> 0 Then
                        FileClose(canal)
                        GoTo sigue2
                    End If
                Loop
                FileClose(canal)
                mensaje(frase17, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
sigue2:
                canal = FreeFile()
                FileOpen(canal, nomplantatot, OpenMode.Input)
                len1 = Len(regismedio)
                fileplanta = FreeFile()
                FileOpen(fileplanta, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , len1)
                regismedio.ppk = 9
                FilePut(fileplanta, regismedio, 1)
                lastplan = 3
                kpto = 0
                alinea = ""
                Dim GrpAlign As Boolean
                Do While Not EOF(canal)
                    lineatxt = LineInput(canal)
                    ' The group start must be this exact line, including six leading spaces, so a
                    ' file indented differently yields no elements.
                    If lineatxt = "      <HorizontalElements>" Then GrpAlign = True
                    ' Inside the group, each element tag passes the open file to procesa_linea,
                    ' procesa_clotoide or procesa_arco, and the element's values are then taken
                    ' from the shared string fields. Clearing those fields first means a field
                    ' left unset reads as empty rather than keeping the previous element's value.
                    Do While GrpAlign = True
                        lineatxt = LineInput(canal)
                        If InStr(1, lineatxt, "HorizontalLine", CompareMethod.Text) <> 0 Then
                            pkstr = "" : xstr = "" : ystr = "" : azimutstr = "" : radistr = "" : parametrestr = "" : longitudstr = ""
                            pkendstr = "" : azimutsalidastr = "" : xendstr = "" : yendstr = ""
                            procesa_linea(canal)
                            rutpunto(pkstr)
                            rutpunto(xstr)
                            rutpunto(ystr)
                            rutpunto(azimutstr)
                            rutpunto(longitudstr)
                            lastplan = lastplan + 1
                            With regismedio
                                .ppk = Val(pkstr)
                                .pxx = Val(xstr)
                                .pyy = Val(ystr)
                                ' Azimuths arrive in radians and are stored in gradians:
                                ' multiplying by 200/pi turns pi/2 into 100.
                                .paz = (Val(azimutstr) * 200) / pi
                                .pradio = 0
                                .pparam = 0
                                .plongi = Val(longitudstr)
                                .ptipo = 1
                            End With
                            FilePut(fileplanta, regismedio, lastplan)
                            ' tip and azantinicio remember the last element read; a straight's
                            ' start azimuth is reused as the end azimuth if the group ends with
                            ' it.
                            pkant = Val(pkstr) : longiant = Val(longitudstr) : tip = 1 : prop = 0 : azantinicio = (Val(azimutstr) * 200) / pi
                        End If
                        If InStr(1, lineatxt, "HorizontalSpiral", CompareMethod.Text) <> 0 Then
                            pkstr = "" : xstr = "" : ystr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = ""
                            pkendstr = "" : azimutsalidastr = "" : xendstr = "" : yendstr = ""
                            procesa_clotoide(canal)
                            rutpunto(pkstr)
                            rutpunto(xstr)
                            rutpunto(ystr)
                            rutpunto(azimutstr)
                            rutpunto(longitudstr)
                            rutpunto(radioiniciostr)
                            rutpunto(radistr)
                            rutpunto(parametrestr)
                            ' When a clothoid is the first element, a 0.001-long element is
                            ' written before it. That element is an arc with the clothoid's start
                            ' radius, or a straight when that radius is 0, so the clothoid has a
                            ' previous neighbour in the pass that follows.
                            If lastplan = 3 Then
                                If Math.Abs(Val(radioiniciostr)) > 0 Then
                                    lastplan = lastplan + 1
                                    With regismedio
                                        .ppk = Val(pkstr)
                                        .pxx = Val(xstr)
                                        .pyy = Val(ystr)
                                        .paz = (Val(azimutstr) * 200) / pi
                                        .pradio = Val(radioiniciostr)
                                        .pparam = 0
                                        .plongi = 0.001
                                        .ptipo = 2
                                    End With
                                    FilePut(fileplanta, regismedio, lastplan)
                                Else
                                    lastplan = lastplan + 1
                                    With regismedio
                                        .ppk = Val(pkstr)
                                        .pxx = Val(xstr)
                                        .pyy = Val(ystr)
                                        .paz = (Val(azimutstr) * 200) / pi
                                        .pradio = 0
                                        .pparam = 0
                                        .plongi = 0.001
                                        .ptipo = 1
                                    End With
                                    FilePut(fileplanta, regismedio, lastplan)
                                End If
                            End If
                            lastplan = lastplan + 1
                            With regismedio
                                .ppk = Val(pkstr)
                                .pxx = Val(xstr)
                                .pyy = Val(ystr)
                                .paz = (Val(azimutstr) * 200) / pi
                                .pradio = Val(radistr)
                                .pparam = Val(parametrestr)
                                .plongi = Val(longitudstr)
                                .ptipo = 3
                            End With
                            FilePut(fileplanta, regismedio, lastplan)
                            pkant = Val(pkstr) : longiant = Val(longitudstr) : tip = 3 : prop = Val(radistr)
                        End If
                        If InStr(1, lineatxt, "HorizontalCircle", CompareMethod.Text) <> 0 Then
                            pkstr = "" : xstr = "" : ystr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = ""
                            pkendstr = "" : azimutsalidastr = "" : xendstr = "" : yendstr = ""
                            procesa_arco(canal)
                            rutpunto(pkstr)
                            rutpunto(xstr)
                            rutpunto(ystr)
                            rutpunto(azimutstr)
                            rutpunto(longitudstr)
                            rutpunto(radistr)
                            rutpunto(parametrestr)
                            rutpunto(azimutsalidastr)
                            lastplan = lastplan + 1
                            With regismedio
                                .ppk = Val(pkstr)
                                .pxx = Val(xstr)
                                .pyy = Val(ystr)
                                .paz = (Val(azimutstr) * 200) / pi
                                .pradio = Val(radistr)
                                .pparam = 0
                                .plongi = Val(longitudstr)
                                .ptipo = 2
                            End With
                            FilePut(fileplanta, regismedio, lastplan)
                            pkant = Val(pkstr) : longiant = Val(longitudstr) : tip = 2 : prop = Val(radistr)
                        End If
                        ' The closing tag adds the end point as a type-0 record at the end station
                        ' and coordinates, then ends the group loop. The outer loop keeps reading
                        ' lines to the end of the file.
                        If InStr(1, lineatxt, "</HorizontalElements", CompareMethod.Text) <> 0 Then
                            pkstr = "" : xstr = "" : ystr = "" : azimutstr = "" : radistr = "" : parametrestr = "" : longitudstr = ""

                            ' A straight keeps its azimuth, so its start azimuth serves as the end
                            ' azimuth. Otherwise the exit azimuth in azimutsalidastr is converted
                            ' to gradians.
                            If tip = 1 Then
                                alfa = azantinicio
                            Else
                                alfa = (Val(azimutsalidastr) * 200) / pi
                            End If
                            lastplan = lastplan + 1
                            rutpunto(pkendstr) : rutpunto(xendstr) : rutpunto(yendstr)
                            With regismedio
                                .ppk = Val(pkendstr)
                                .pxx = Val(xendstr)
                                .pyy = Val(yendstr)
                                .paz = alfa
                                .pradio = 0
                                .pparam = 0
                                .plongi = 0
                                .ptipo = 0
                            End With
                            FilePut(fileplanta, regismedio, lastplan)
                            GrpAlign = False
                        End If
                    Loop
                Loop
                ' Radius pass for the XML data: parameters already come from the file, so only the
                ' radius each clothoid carries is chosen from its neighbours, following the same
                ' neighbour cases as the text pass.
                For kk = 5 To lastplan - 1
                    FileGet(fileplanta, regismedio, kk - 1)
                    prop = regismedio.pradio
                    tip = regismedio.ptipo
                    FileGet(fileplanta, regismedio, kk + 1)
                    prop2 = regismedio.pradio
                    tip2 = regismedio.ptipo
                    FileGet(fileplanta, regismedio, kk)
                    pkcota = regismedio.pradio
                    pkcotapri = regismedio.pparam
                    tipoelem = regismedio.ptipo
                    longi = regismedio.plongi
                    If tip = 1 And tipoelem = 3 And tip2 = 2 Then
                        regismedio.pradio = prop2
                    End If
                    If tip = 2 And tipoelem = 3 And tip2 = 1 Then
                        regismedio.pradio = prop
                    End If
                    If tip = 2 And tipoelem = 3 And tip2 = 2 Then
                        If prop > 0 And prop2 > 0 Or prop < 0 And prop2 < 0 Then
                            If Math.Abs(prop) < Math.Abs(prop2) Then
                                pkcota = prop
                            Else
                                pkcota = prop2
                            End If
                        End If
                        ' Opposite-sign arcs: the chosen radius is the one for which A*A/|R|
                        ' equals the length within 0.01. For example, A = 100 gives 40 with R1 =
                        ' 250 and 20 with R2 = -500, so a length of 40 selects 250. If both match,
                        ' R2 wins; if neither does, the record keeps its own radius.
                        If prop > 0 And prop2 < 0 Or prop < 0 And prop2 > 0 Then
                            ref = Math.Abs((pkcotapri ^ 2) / prop)
                            ref2 = Math.Abs((pkcotapri ^ 2) / prop2)
                            If ref - 0.01 < longi And longi < ref + 0.01 Then
                                pkcota = prop
                            End If
                            If ref2 - 0.01 < longi And longi < ref2 + 0.01 Then
                                pkcota = prop2
                            End If
                        End If
                        regismedio.pradio = pkcota
                    End If
                    If tip = 2 And tipoelem = 3 And tip2 = 3 Then
                        regismedio.pradio = prop
                    End If
                    If tip = 3 And tipoelem = 3 And tip2 = 2 Then
                        regismedio.pradio = prop2
                    End If
                    ' Straight, clothoid, clothoid: the clothoid keeps its own radius.
                    If tip = 1 And tipoelem = 3 And tip2 = 3 Then
                        regismedio.pradio = pkcota
                    End If
                    ' The parameter is written back unchanged in every case.
                    regismedio.pparam = pkcotapri
                    FilePut(fileplanta, regismedio, kk)
                Next kk
            End If

            ' Builds the output only when there are at least two element records; each record
            ' becomes one alist entry with Z and centre coordinates set to 0.
            If lastplan > 4 Then 'Hay nucleos
                toteje = 0
                For kk = 4 To lastplan
                    FileGet(fileplanta, regismedio, kk)
                    NF1 = regismedio.ppk
                    arranque = regismedio.pxx
                    desnivel = regismedio.pyy
                    ret = regismedio.paz
                    pkcota = regismedio.pradio
                    pkcotapri = regismedio.pparam
                    longi = regismedio.plongi
                    tipoelem = regismedio.ptipo
                    ' Any non-final record with zero length takes the station difference to the
                    ' next record; for example, stations 500 and 620 give 120. The final record
                    ' always gets length 0.
                    If kk <> lastplan And longi = 0 Then
                        FileGet(fileplanta, regismedio, kk + 1)
                        NF2 = regismedio.ppk
                        longi = NF2 - NF1
                    End If
                    If kk = lastplan Then
                        longi = 0
                    End If
                    ' toteje counts the entries added by this call, starting again from 0.
                    toteje = toteje + 1
                    elemento.protipo = tipoelem
                    elemento.propk = NF1
                    elemento.proX = arranque
                    elemento.proY = desnivel
                    elemento.proZ = 0
                    elemento.proAz = ret
                    elemento.prolongitud = longi
                    elemento.proradio = pkcota
                    elemento.proparam = pkcotapri
                    elemento.proxcentro = 0
                    elemento.proycentro = 0
                    alist.Add(elemento)
                Next kk
            End If
            ' Both handles are closed here for either reader; the XML tag scan closes its own
            ' handle before the file is reopened.
            FileClose(canal)
            FileClose(fileplanta)
        End If
    End Sub

End Class
