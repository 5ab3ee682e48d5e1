' Converts the intermediate plan, profile, cross-section and superelevation files in direccionbase
' into the text files named by nomplanta2tot, nomalzado2tot, nomseccion2tot and nomperalte2tot.
' Each enabled section follows the same path. It reads its intermediate text file line by line,
' splits each line into fields and stores them as fixed-length records in a random-access scratch
' file from record 4 on. It then reads the records back and prints a header plus one formatted
' line per record. The three file numbers are shared fields reused by every section, so each
' section closes its files before the next opens them. The plan section also inserts short arcs
' between consecutive straights, validates element sequences and can run a second time for a
' doubled output.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form
#Region "sale CLIP"


    ''' <summary>
    ''' Runs the plan, profile, section and superelevation conversions in that order, each gated by
    ''' its checkbox or module flag (superelevation only by its checkbox). A failed plan validation,
    ''' or an empty second plan input or superelevation input, leaves through Exit Sub, so the later
    ''' sections are skipped.
    ''' </summary>
    Private Sub sale_CLIP()
        ' The sval strings, l1, nf and contalz are shared by the later sections; each section
        ' assigns them before use.
        Dim sval1, sval2, sval3, sval4, sval5, sval7 As String
        Dim l1, nf, contalz As Integer


        If (Checkplanta.Checked Or plantacheck) And Trim(nomplanta2.Text) <> "" Then
            Dim frt, azt, paz, pradio, pp, pz, azt1, azt2 As Double
            Dim primera As Integer
            Dim reg As regismedioplanta
            Dim campos() As String
            Dim l, dat, x, l0, i, n, lasc, model, ii, cont As Integer
            Dim reg0, valor, caracter As String
            Dim pk, yf, xf As Double
            Dim situconcav As Boolean
            Dim distancia, Ang, longcurva, Ang2, distante, externa, tangente, Angt4, c_c, frt4, angrad, goz As Double
            Dim x0, y0, x00, y00, lon1, ppk, pxx, pyy, lon2, Angc, longc, ppk1 As Double
            Dim acm2, acm1, acm3, praz2, ppra2, ppra3 As Double
            Dim modelant, modelant2, modelant3 As Integer
            Dim pradant2, paramant, pkant As Double
            ' The tokenizer fills campos from index 1; eight fields are read, campos(1) being the
            ' element type.
            ReDim campos(12)
            ' Counts completed second passes. The rerun jumps back to a point below this
            ' initializer, so the value survives the jump and stops a third pass.
            Dim nom2calc As Integer = 0
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
1090:       l = Len(reg)
            numfichmedio = FreeFile()
            ' The record length equals the structure length, so FileGet and FilePut address whole
            ' records by number.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , l)
            ' primera = 0, dat = 3 and x = 0 here also reset the state when the second pass jumps
            ' back to the label above.
            primera = 0
            ' Record 1 gets 9 in ppk before any element is stored. Elements start at record 4
            ' because dat starts at 3 and is raised before each FilePut.
            reg.ppk = 9
            FilePut(numfichmedio, reg, 1)


            dat = 3
            x = 0
3855:       reg0 = LineInput(numfichasc)

            x = x + 1

            ' The first two input lines are skipped as headers, and so are blank lines, which also
            ' keeps Asc from being called on an empty Mid result.
            If x = 1 Or x = 2 Or Trim(reg0) = "" Then
                GoTo 3857

            End If

            l0 = Len(reg0)

            ' Splits reg0 on spaces, commas and any character below code 33 into campos(1..n).
            ' Label 3588 skips separators and 3589 appends characters to the current field,
            ' rewriting campos(n) each time. Example: "rec, 0.000 10.5" gives "rec", "0.000" and
            ' "10.5".
            i = 1
            n = 0
            valor = ""
3588:       caracter = Mid(reg0, i, 1)
            lasc = Asc(caracter)

            If caracter = " " Or caracter = "," Or lasc < 33 Then
                i = i + 1

                If i <= l0 Then GoTo 3588
            Else
                n = n + 1

3589:           caracter = Mid(reg0, i, 1)
                lasc = Asc(caracter)

                ' On a separator the field is closed and control returns to 3588 without advancing
                ' i; 3588 then steps over the separator.
                If caracter = " " Or caracter = "," Or lasc < 33 Then
                    valor = ""
                    GoTo 3588

                End If

                valor = valor & caracter
                campos(n) = valor
3590:           i = i + 1

                If i <= l0 Then GoTo 3589
            End If


            pk = 0
            yf = 0
            xf = 0
            frt = 0
            pradio = 0
            pp = 0

            ' Fields 1 to 6 pass through rutpunto before conversion, while fields 7 and 8 (radius
            ' and parameter) are converted as read.
            For i = 1 To 6
                Call rutpunto(campos(i))
            Next

            ' Element type: rec gives 1, cir 2, clo 3 and any other text 5.
            If Trim(campos(1)) = "rec" Then
                model = 1
            Else
                model = 5
            End If

            If Trim(campos(1)) = "cir" Then model = 2

            If Trim(campos(1)) = "clo" Then model = 3

            ' Field 3 goes to yf and is stored later as pxx, and field 4 goes to xf and is stored
            ' as pyy. frt is the azimuth and pz the element length.
            pk = Val(campos(2))
            yf = Val(campos(3))
            xf = Val(campos(4))
            frt = Val(campos(5))
            pz = Val(campos(6))
            pradio = Val(campos(7))
            pp = Val(campos(8))



            ' Straights of length 0.001 or less are dropped. No record is written, and primera and
            ' azt keep the previous element's values.
            If model = 1 And pz <= 0.001 Then
                GoTo 3857

            End If

            ' When a straight directly follows another straight (primera holds the previous
            ' element type), an arc of radius 0.01 is inserted between them, adding one extra
            ' record.
            If model = 1 And primera = 1 Then
                paz = 0.01
                'En funcion del radio me han de dar dos nuevos puntos.

                'encontrar el segundo punto tangente
                distancia = azt - frt
                ' azt is the previous azimuth and frt the current one, both on a 400-unit circle.
                ' situconcav marks turns where azt is ahead of frt, including the wrap case where
                ' azt is just above zero and frt is near 400.
                situconcav = False

                If distancia > 0 And Math.Abs(distancia) < 300 Then
                    situconcav = True
                End If

                If Math.Abs(distancia) > 300 Then
                    If azt < 100 And frt > 300 Then
                        situconcav = True
                    End If
                End If

                ' The deflection goes the shorter way round. Example: azt = 390 and frt = 10 give
                ' |390-10| = 380, then 400-390+10 = 20, so Ang = 2*pi*20/400 ≈ 0.314 rad. That
                ' pair is not concave: 380 fails the first test and azt < 100 fails the second.
                distancia = Math.Abs(azt - frt)

                If distancia > 300 Then
                    If azt > 300 And frt < 100 Then
                        distancia = 400 - azt + frt
                    End If

                    If frt > 300 And azt < 100 Then
                        distancia = 400 - frt + azt
                    End If
                End If

                ' Values above 200 are folded so the deflection never exceeds half a turn.
                If distancia > 200 Then
                    distancia = 400 - distancia
                End If

                Ang = (2 * pi * distancia) / (400)

                longcurva = distancia
                Ang2 = Ang / 2
                distante = longcurva / 2
                ' conver_cen_pi converts angconvert in place, and the result is used as radians
                ' with Cos and Sin.
                angconvert = azt
                conver_cen_pi()
                azt1 = angconvert
                azt2 = azt
                ' externa is the distance from the vertex to the arc for radius paz and
                ' half-deflection Ang2, so externa + paz equals paz/cos(Ang2).
                externa = (paz - paz * Math.Cos(Ang2)) / Math.Cos(Ang2)
                tangente = Math.Tan(Ang2) * paz
                Angt4 = pi - (pi / 2) - Ang2
                ' frt4 is the previous azimuth shifted by the deflection plus c_c = 100 -
                ' deflection/2, added for convex turns and subtracted for concave ones, then
                ' wrapped into 0..400. Example: azt = 390 and deflection 20 give c_c = 90 and frt4
                ' = 500, which wraps to 100.
                c_c = 100 - longcurva / 2

                If situconcav = False Then
                    frt4 = azt2 + longcurva + c_c
                    If frt4 >= 400 Then frt4 = frt4 - 400
                End If

                If situconcav = True Then
                    frt4 = azt2 - longcurva - c_c
                    If frt4 < 0 Then frt4 = frt4 + 400
                End If

                angconvert = frt4
                conver_cen_pi()
                angrad = angconvert
                ' xo and yo are shared fields holding the arc centre, placed paz/cos(Ang2) from
                ' the vertex (yf, xf) along frt4.
                xo = yf + (externa + paz) * Math.Cos(angrad)
                yo = xf + (externa + paz) * Math.Sin(angrad)

                ' goz reverses the direction so the tangent points are measured from the centre
                ' back toward the vertex.
                If angrad > pi Then goz = -pi
                If angrad < pi Then goz = pi

                ' The two tangent points lie paz from the centre, half the deflection either side
                ' of the centre-to-vertex line. x0, y0 is where the arc leaves the previous
                ' straight and x00, y00 is where it meets the current one; concave turns swap the
                ' sides.
                If situconcav = False Then
                    x0 = xo + paz * Math.Cos(angrad + goz + Ang2)
                    y0 = yo + paz * Math.Sin(angrad + goz + Ang2)
                    x00 = xo + paz * Math.Cos(angrad + goz - Ang2)
                    y00 = yo + paz * Math.Sin(angrad + goz - Ang2)
                Else
                    x0 = xo + paz * Math.Cos(angrad + goz - Ang2)
                    y0 = yo + paz * Math.Sin(angrad + goz - Ang2)
                    x00 = xo + paz * Math.Cos(angrad + goz + Ang2)
                    y00 = yo + paz * Math.Sin(angrad + goz + Ang2)
                End If

                ' Distance from the vertex to the first tangent point, which by symmetry equals
                ' the distance to the second; it is used below to shorten the current straight.
                lon1 = Math.Sqrt((yf - x0) ^ 2 + (xf - y0) ^ 2)


                ' Record dat is the previous element. Its length is rewritten as the distance from
                ' its start to x0, y0, so it now ends where the arc begins.
                FileGet(numfichmedio, reg, dat)

                ppk = reg.ppk
                pxx = reg.pxx
                pyy = reg.pyy

                lon2 = Math.Sqrt((pxx - x0) ^ 2 + (pyy - y0) ^ 2)

                reg.plongi = lon2

                FilePut(numfichmedio, reg, dat)

                Angc = 2 * pi * paz

                ' Arc length is the circumference times Ang/(2*pi), i.e. paz*Ang; with paz = 0.01
                ' and Ang ≈ 0.314 that is about 0.00314.
                longc = (Angc * Ang) / (2 * pi)

                ' The arc record takes the next slot, starting at x0, y0 with the previous pk plus
                ' the shortened previous length, and type 2.
                dat = dat + 1
                ppk1 = ppk + lon2

                reg.ppk = ppk1
                reg.pxx = x0
                reg.pyy = y0
                reg.paz = azt
                reg.pparam = 0
                reg.plongi = longc
                reg.ptipo = 2
                'se cambia el centro correspondiente.

                distancia = azt - frt

                If distancia > 0 And Math.Abs(distancia) < 300 Then
                    paz = -paz
                End If

                If (Math.Abs(distancia) > 300) Then
                    If azt < 100 And frt > 300 Then paz = -paz
                End If

                reg.pradio = paz

                FilePut(numfichmedio, reg, dat)

                ' The current straight now starts at the arc end: its pk follows the arc and its
                ' length loses lon1.
                pk = ppk1 + longc
                pz = pz - lon1
                yf = x00
                xf = y00

            End If

            ' A type-5 element after a straight with the same azimuth gets its pk recomputed as
            ' the previous pk plus the straight-line distance from the previous start point, in
            ' place of the pk read from the file.
            If model = 5 And primera = 1 And frt = azt Then


                FileGet(numfichmedio, reg, dat)


                ppk = reg.ppk
                pxx = reg.pxx
                pyy = reg.pyy
                lon1 = Math.Sqrt((pyy - xf) ^ 2 + (pxx - yf) ^ 2)
                pk = ppk + lon1

            End If

            dat = dat + 1


            reg.ppk = pk

            reg.pxx = yf
            reg.pyy = xf
            reg.paz = frt
            reg.pradio = pradio
            reg.pparam = pp
            reg.plongi = pz
            reg.ptipo = model

            FilePut(numfichmedio, reg, dat)

            ' primera, azt and the previous point carry this element into the next line's arc and
            ' pk checks.
            primera = model
            azt = frt
            pxx = yf
            pyy = xf
            ppk = pk


3857:       If Not EOF(numfichasc) Then GoTo 3855

            ' Scans each run of three records ii..ii+2 for combinations of nonzero pparam with
            ' zero-radius, zero-parameter elements. The last run checked ends at record dat-1, as
            ' record dat is the end point (p.f), not an element. Any
            ' hit closes the files and leaves the alignment output empty, and the profile, section
            ' and superelevation outputs are then not written.
            For ii = 4 To dat - 3

                acm2 = 0
                acm1 = 0
                acm3 = 0
                praz2 = 0
                ppra2 = 0
                ppra3 = 0

                FileGet(numfichmedio, reg, ii)

                acm2 = reg.pradio
                praz2 = reg.pparam

                FileGet(numfichmedio, reg, ii + 1)

                acm1 = reg.pradio
                ppra2 = reg.pparam

                FileGet(numfichmedio, reg, ii + 2)

                acm3 = reg.pradio
                ppra3 = reg.pparam
                If praz2 <> 0 And ppra2 <> 0 And ppra3 <> 0 Then
                    mensaje(frase89, "A", frase0, respuesta)

                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)

                    Exit Sub
                End If

                If praz2 = 0 And acm2 = 0 And ppra2 <> 0 And ppra3 <> 0 Then
                    mensaje(frase90, "A", frase0, respuesta)


                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)

                    Exit Sub
                End If

                If praz2 <> 0 And ppra2 <> 0 And ppra3 = 0 And acm3 = 0 Then
                    mensaje(frase91, "A", frase0, respuesta)


                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)

                    Exit Sub

                End If
                If praz2 = 0 And acm2 = 0 And ppra2 <> 0 And ppra3 = 0 And acm3 = 0 Then
                    mensaje(frase92, "A", frase0, respuesta)


                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)

                    Exit Sub

                End If
            Next

            ' The progress bar runs over the record numbers 4..dat. Math.Max keeps Maximum at
            ' least 4 when no element was stored.
            progreso1.Minimum = 4
            progreso1.Maximum = Math.Max(dat, 4)
            progreso1.Value = 4

            ' Two header lines come before the element lines.
            reg0 = "*PLT1"
            PrintLine(numfichasc2, reg0)
            reg0 = "EJE PLANTA"
            PrintLine(numfichasc2, reg0)

            For cont = 4 To dat



                progreso1.Value = cont
                ' Record cont+1 is read only while cont < dat, because the last stored record has
                ' none after it.
                If cont < dat Then

                    FileGet(numfichmedio, reg, cont + 1)

                    modelant2 = reg.ptipo
                End If


                FileGet(numfichmedio, reg, cont - 2)

                pradant2 = reg.pradio
                modelant3 = reg.ptipo

                ' For each line after the first (cont > 4), the radius and parameter come from the
                ' previous record, so each point shows the element that ends at it. The first line
                ' keeps its own values.
                FileGet(numfichmedio, reg, cont - 1)

                paramant = reg.pradio
                pkant = reg.pparam
                modelant = reg.ptipo

                FileGet(numfichmedio, reg, cont)

                pk = reg.ppk
                xf = reg.pxx
                yf = reg.pyy
                frt = reg.paz
                paz = reg.pradio
                pradio = reg.pparam
                pp = reg.plongi
                model = reg.ptipo
                'modifico el azimut y el radio para el txt
                If cont > 4 Then
                    paz = paramant
                    pradio = pkant
                End If
                'modifico los pasos a cero cuando son rectas para la salida.
                If modelant = 1 Then
                    ' After a straight, both curvature columns print as zero.
                    paz = 0
                    pradio = 0
                End If

                ' Columns: pk, pxx, pyy, azimuth, radius and parameter, each formatted with six
                ' decimals and passed through rutpunto.
                sval1 = Format(pk, "0.000000")
                Call rutpunto(sval1)
                sval3 = Format(xf, "0.000000")
                Call rutpunto(sval3)
                sval4 = Format(yf, "0.000000")
                Call rutpunto(sval4)

                sval7 = Format(frt, "0.000000")
                Call rutpunto(sval7)
                ' A straight following a clothoid prints 0 in the radius column whatever paz
                ' holds.
                If modelant = 3 And model = 1 Then

                    sval5 = Format(0, "0.000000")
                    Call rutpunto(sval5)
                Else
                    sval5 = Format(paz, "0.000000")
                    Call rutpunto(sval5)
                End If


                sval2 = Format(pradio, "0.000000")
                Call rutpunto(sval2)
4624:           If Len(sval1) < 16 Then
                    ' Each value is left-padded with spaces to a fixed width: 16, 16 and 16, then
                    ' 12 for the azimuth, 13 for the radius and 14 for the parameter. A
                    ' 9-character value in a 16 column gets 7 spaces; longer values are left
                    ' unchanged.
                    sval1 = " " & sval1

                    GoTo 4624
                End If

4625:           If Len(sval3) < 16 Then
                    sval3 = " " & sval3

                    GoTo 4625
                End If

4626:           If Len(sval4) < 16 Then
                    sval4 = " " & sval4

                    GoTo 4626
                End If

4627:           If Len(sval7) < 12 Then
                    sval7 = " " & sval7

                    GoTo 4627
                End If

4628:           If Len(sval5) < 13 Then
                    sval5 = " " & sval5

                    GoTo 4628
                End If

4629:           If Len(sval2) < 14 Then
                    sval2 = " " & sval2

                    GoTo 4629
                End If

                ' Columns are joined by a comma followed by a tab.
                reg0 = sval1 & "," & vbTab & sval3 & "," & vbTab & sval4 & "," & vbTab & sval7 & "," & vbTab & sval5 & "," & vbTab & sval2
                PrintLine(numfichasc2, reg0)

            Next


            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)


            ' With doblesalida set, the plan section is repeated once from intermedio22.mpl into a
            ' second output file.
            If doblesalida = True And nom2calc = 0 Then

                nom2calc = nom2calc + 1

                numfichasc = FreeFile()
1088:           FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                numfichasc2 = FreeFile()
                ' nom2 inserts _2 before the last four characters of the output name, so eje.txt
                ' becomes eje_2.txt.
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) & "_2" & Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)

                ' An empty second input aborts the run. FileClose with no arguments closes every
                ' open file, including the new output, and finalizar is set.
                If EOF(numfichasc) Then
                    mensaje(frase95, "A", frase0, respuesta)
                    FileClose()
                    finalizar = True
                    Exit Sub
                End If

                ' Reruns the plan section from the record-length step with the second pair of
                ' files.
                GoTo 1090
            ElseIf doblesalida = True And nom2calc <> 0 Then
                ' After the second pass, the current plan name switches to the second file, and
                ' the text box shows the solonom value left by halla_solo_nom2.
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                Call halla_solo_nom2()
                nomplanta2.Text = solonom

            End If

        End If


        ' The profile block uses regismedioalza records, with record 1 seeded with 9 in apk and
        ' data from record 4, as in the plan block.
        If Checkalzado.Checked Or alzadocheck Then
            Dim reg4 As regismedioalza
            Dim pkalz, cotalz, kvalz, longalz, penentra, pensale As Double
            Dim camposz(20) As String
            Dim pkinitramz, pkfintramz As Double
            Dim piklinia, bendig, aux1kvalz, aux2kvalz As Double
            Dim reg0alz, valoralz, caracteralz, codalz, bendig1, tipobisalz As String
            Dim lmalza, ialz, nalz, lascalz, i1alz, datalz As Integer
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)

            l1 = Len(reg4)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , l1)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)
            reg4.apk = 9
            FilePut(numfichmedio, reg4, 1)
            datalz = 3
            nf = 0

' Only the first line is skipped as a header; every other line goes to the tokenizer.
alz3855:    reg0alz = LineInput(numfichasc)

            nf = nf + 1

            If nf = 1 Then
                GoTo alz3591
            End If

            lmalza = Len(reg0alz)

            ialz = 1
            nalz = 0
            valoralz = ""
' Same splitting as the plan block, into camposz.
alz3588:    caracteralz = Mid(reg0alz, ialz, 1)
            lascalz = Asc(caracteralz)

            If caracteralz = " " Or caracteralz = "," Or lascalz < 33 Then
                ialz = ialz + 1

                If ialz <= lmalza Then GoTo alz3588
            Else
                nalz = nalz + 1

alz3589:        caracteralz = Mid(reg0alz, ialz, 1)
                lascalz = Asc(caracteralz)

                If caracteralz = " " Or caracteralz = "," Or lascalz < 33 Then
                    valoralz = ""
                    GoTo alz3588
                End If

                valoralz = valoralz & caracteralz
                camposz(nalz) = valoralz
alz3590:        ialz = ialz + 1

                If ialz <= lmalza Then GoTo alz3589
            End If


            pkalz = 0
            longalz = 0
            kvalz = 0
            cotalz = 0
            penentra = 0
            pensale = 0
            codalz = ""
            piklinia = 0
            bendig = 0
            aux1kvalz = 0
            aux2kvalz = 0

            ' Fields 1 to 10 pass through rutpunto before conversion.
            For i1alz = 1 To 10
                Call rutpunto(camposz(i1alz))
            Next i1alz


            ' Field order is pk, elevation, kv, length, entering slope, leaving slope, then the
            ' start and end pk of the stretch. The three text fields after them are read but not
            ' stored in the record.
            pkalz = Val(camposz(1))
            cotalz = Val(camposz(2))
            kvalz = Val(camposz(3))
            longalz = Val(camposz(4))
            penentra = Val(camposz(5))
            pensale = Val(camposz(6))
            pkinitramz = Val(camposz(7))
            pkfintramz = Val(camposz(8))
            codalz = camposz(9)
            bendig1 = camposz(10)
            tipobisalz = camposz(11)

            datalz = datalz + 1

            reg4.apk = pkalz
            reg4.acota = cotalz
            reg4.akv = kvalz
            reg4.alongi = longalz
            reg4.apenentra = penentra
            reg4.apensale = pensale
            reg4.apkinitram = pkinitramz
            reg4.apkfintram = pkfintramz

            FilePut(numfichmedio, reg4, datalz)

alz3591:    If Not EOF(numfichasc) Then GoTo alz3855

            ' Two header lines come before the profile lines.
            reg0alz = "*ALZ1"
            PrintLine(numfichasc2, reg0alz)
            reg0alz = "EJE ALZADO"
            PrintLine(numfichasc2, reg0alz)

            For contalz = 4 To datalz

                FileGet(numfichmedio, reg4, contalz)

                pkalz = reg4.apk
                cotalz = reg4.acota
                longalz = reg4.alongi
                penentra = reg4.apenentra
                pensale = reg4.apensale
                kvalz = reg4.akv


                ' pk is printed with four decimals, elevation and kv with three. Only these three
                ' values reach the output, even though the record holds more.
                sval1 = Format(pkalz, "####0.0000")
                Call rutpunto(sval1)
                sval2 = Format(cotalz, "####0.000")
                Call rutpunto(sval2)
                sval3 = Format(kvalz, "####0.000")
                Call rutpunto(sval3)


4630:           If Len(sval1) < 9 Then
                    ' Padding widths are 9 for pk, 9 for elevation and 11 for kv. The elevation is
                    ' followed by C and kv by R.
                    sval1 = " " & sval1

                    GoTo 4630
                End If

4631:           If Len(sval2) < 9 Then
                    sval2 = " " & sval2

                    GoTo 4631
                End If

4632:           If Len(sval3) < 11 Then
                    sval3 = " " & sval3

                    GoTo 4632
                End If

                reg0alz = sval1 & "," & vbTab & sval2 & "C," & vbTab & sval3 & "R"
                PrintLine(numfichasc2, reg0alz)
            Next

            ' The progress bar is reset to 0..100 after the profile output.
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If


        If Checkseccion.Checked Or seccioncheck Then
            Dim reg6 As regismediosecc
            Dim popk, pocota, poenumpun As Double
            Dim popenum As String
            Dim camposs(20) As String
            Dim reg0s, ss0, ss2 As String
            Dim dats, lineas, sec1, maxcampos, ispecial, devp, laspez, lass As Integer
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)

            l1 = Len(reg6)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , l1)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output)

            reg6.sepk = 9
            FilePut(numfichmedio, reg6, 1)
            ' As in the other blocks, the first data record is 4.
            dats = 3

            ' sec1 counts the point lines still expected for the current section; 0 means the next
            ' line is a section header.
            lineas = 0
            sec1 = 0
' Every line is read and split here; there is no header skip in this block.
fase1000:   reg0s = LineInput(numfichasc)
            maxcampos = Len(reg0s)
            ispecial = 1
            devp = 0
            ss0 = ""
subrut51:   ss2 = Mid(reg0s, ispecial, 1)
            laspez = Asc(ss2)

            If ss2 = " " Or ss2 = "," Or laspez < 33 Then
                ispecial = ispecial + 1

                If ispecial <= maxcampos Then
                    GoTo subrut51
                End If
            Else
                devp = devp + 1
subrut52:       ss2 = Mid(reg0s, ispecial, 1)
                laspez = Asc(ss2)

                If ss2 = " " Or ss2 = "," Or laspez < 33 Then
                    ss0 = ""
                    GoTo subrut51
                End If

                ss0 = ss0 & ss2
                camposs(devp) = ss0
subrut53:       ispecial = ispecial + 1

                If ispecial <= maxcampos Then
                    GoTo subrut52
                End If
            End If

            lass = 1
' Fields 1 to 10 pass through rutpunto.
subrut54:   Call rutpunto(camposs(lass))
            lass = lass + 1

            If lass <= 10 Then
                GoTo subrut54
            End If

            ' A header line gives pk, elevation and point count. Example: "100 50 3" stores sepk =
            ' 100, secota = 50 and senumpun = 3 and sets sec1 = 3, so the next three lines are
            ' read as points.
            If sec1 = 0 Then

                popk = Val(camposs(1))
                pocota = Val(camposs(2))

                reg6.sepk = popk
                reg6.secota = pocota
                reg6.senumpun = Val(camposs(3))
                reg6.sedista = 0
                reg6.secodig = ""

                dats = dats + 1
                FilePut(numfichmedio, reg6, dats)
                sec1 = Val(camposs(3))
            Else

                ' Point lines hold the offset in field 1, the elevation in field 2 and a code made
                ' from fields 3 and 4 joined by a space. sepk repeats the header pk and senumpun =
                ' 0 marks a point. A header with 0 points leaves sec1 at 0, so the next line is
                ' again a header.
                If sec1 <> 0 Then
                    reg6.sepk = popk
                    reg6.secota = Val(camposs(2))
                    reg6.senumpun = 0
                    reg6.sedista = Val(camposs(1))
                    reg6.secodig = camposs(3) & " " & camposs(4)
                    dats = dats + 1
                    FilePut(numfichmedio, reg6, dats)
                    sec1 = sec1 - 1
                End If
            End If

            ' Clears fields 1-4 after each line so a shorter point line does not inherit
            ' the previous codes.
            camposs(1) = ""
            camposs(2) = ""
            camposs(3) = ""
            camposs(4) = ""

            If Not EOF(numfichasc) Then GoTo fase1000

            ' Two header lines come before the section lines.
            reg0s = "*TRV"
            PrintLine(numfichasc2, reg0s)
            reg0s = "EJE SECCIONES"
            PrintLine(numfichasc2, reg0s)

            For contalz = 4 To dats

                FileGet(numfichmedio, reg6, contalz)

                popk = reg6.sepk
                pocota = reg6.secota
                ' dista is a shared field, not a local.
                dista = reg6.sedista
                poenumpun = reg6.senumpun
                popenum = reg6.secodig
                sval1 = Format(popk, "####0.000")
                Call rutpunto(sval1)

                sval2 = Format(pocota, "####0.000")
                Call rutpunto(sval2)

                sval3 = Format(dista, "####0.000")
                Call rutpunto(sval3)

                ' Str puts a leading space before a positive count.
                sval4 = Str(poenumpun)

4633:           If Len(sval1) < 14 Then
                    ' pk, offset and elevation are padded to 14 characters.
                    sval1 = " " & sval1

                    GoTo 4633
                End If

4634:           If Len(sval3) < 14 Then
                    sval3 = " " & sval3

                    GoTo 4634
                End If

4635:           If Len(sval2) < 14 Then
                    sval2 = " " & sval2

                    GoTo 4635
                End If

                ' The layout depends only on senumpun: nonzero prints pk and count, zero prints
                ' offset, elevation and code. A header with 0 points therefore prints in the point
                ' layout.
                If poenumpun <> 0 Then
                    reg0s = sval1 & ", " & sval4
                    PrintLine(numfichasc2, reg0s)
                Else
                    reg0s = sval3 & "," & sval2 & "," & popenum
                    PrintLine(numfichasc2, reg0s)
                End If
            Next


            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If


        ' This block is gated by the checkbox alone; no module flag is tested.
        If Checkperalte.Checked Then
            Dim reg8 As regismedioperal
            Dim pepk, peperalteiz, peperaltede As Double
            Dim camposp(20) As String
            Dim reg0p, valorperal, caracterperal As String
            Dim datap, lmperal, iperal, nperal, lascperal, i2, contperal As Integer
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpr", OpenMode.Input)

            l1 = Len(reg8)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , l1)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomperalte2tot, OpenMode.Output)
            reg8.pepk = 9
            FilePut(numfichmedio, reg8, 1)
fase2000:
            ' datap starts at 3 so the first superelevation record is 4; nf counts lines read.
            datap = 3
            nf = 0

            ' An empty input aborts the run: all files are closed, the just-created output file is
            ' deleted and finalizar is set.
            If EOF(numfichasc) Then
                mensaje(frase140, "A", frase0, respuesta)
                FileClose()
                Kill(nomperalte2tot)
                finalizar = True
                Exit Sub
            End If


' The first line is skipped as a header; the remaining lines are split like the other blocks.
per3855:    reg0p = LineInput(numfichasc)

            nf = nf + 1

            If nf = 1 Then
                GoTo per3591
            End If

            lmperal = Len(reg0p)

            iperal = 1
            nperal = 0
            valorperal = ""
per3588:    caracterperal = Mid(reg0p, iperal, 1)
            lascperal = Asc(caracterperal)

            If caracterperal = " " Or caracterperal = "," Or lascperal < 33 Then
                iperal = iperal + 1

                If iperal <= lmperal Then GoTo per3588
            Else
                nperal = nperal + 1

per3589:        caracterperal = Mid(reg0p, iperal, 1)
                lascperal = Asc(caracterperal)

                If caracterperal = " " Or caracterperal = "," Or lascperal < 33 Then
                    valorperal = ""
                    GoTo per3588
                End If

                valorperal = valorperal & caracterperal
                camposp(nperal) = valorperal
per3590:        iperal = iperal + 1

                If iperal <= lmperal Then GoTo per3589
            End If


            pepk = 0
            peperalteiz = 0
            peperaltede = 0

            For i2 = 1 To 10
                Call rutpunto(camposp(i2))
            Next i2

            ' Field order is pk, then left and right superelevation.
            pepk = Val(camposp(1))
            peperalteiz = Val(camposp(2))
            peperaltede = Val(camposp(3))

            datap = datap + 1

            reg8.pepk = pepk
            reg8.pepeiz = peperalteiz
            reg8.pepede = peperaltede

            FilePut(numfichmedio, reg8, datap)
per3591:    If Not EOF(numfichasc) Then GoTo per3855

            ' Only one header line is written here.
            reg0p = "*PER"
            PrintLine(numfichasc2, reg0p)


            For contperal = 4 To datap

                FileGet(numfichmedio, reg8, contperal)

                pepk = reg8.pepk
                peperalteiz = reg8.pepeiz
                peperaltede = reg8.pepede

                ' Values are trimmed and joined by commas with no padding. pk has three decimals
                ' and the superelevations use ##0.000.
                sval3 = Format(pepk, "####0.000")
                Call rutpunto(sval3)

                sval1 = Format(peperalteiz, "##0.000")
                Call rutpunto(sval1)

                sval2 = Format(peperaltede, "##0.000")
                Call rutpunto(sval2)

                reg0p = Trim(sval3) & "," & Trim(sval1) & "," & Trim(sval2)
                PrintLine(numfichasc2, reg0p)
            Next
            ' The three files are closed last, ending the routine.
            FileClose(numfichasc)

            FileClose(numfichasc2)

            FileClose(numfichmedio)

        End If



    End Sub
#End Region

End Class
