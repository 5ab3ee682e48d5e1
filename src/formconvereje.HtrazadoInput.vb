' Converts up to four survey input files (a horizontal alignment, a vertical profile, cross
' sections and superelevation) into random-access intermediate files and fixed-width text listings
' under direccionbase. Each step runs only when its checkbox is ticked and its file name is not
' blank, and the steps run in that order. Each step reads lines, splits them into tokens and
' stores one record per element, starting at record 4 after a marker record 1. It then
' post-processes the records in place and prints them as padded columns. The section step reads
' intermediate.maz and totmedioalza, which the profile step writes. Any runtime error jumps to one
' handler that reports it and closes the open files.
Partial Public Class formconvereje
    Inherits Form

    ''' <summary>
    ''' When a step finds too few records, it shows a message, sets finalizar and leaves the whole
    ''' Sub. The steps after it are then skipped for that call.
    ''' </summary>
    Private Sub entra_htrazado()
        Dim fh As regismedioplanta
        Dim campos() As String
        Dim inigeo, longcur, conta, w, j, pko, xx4, tipo, kanso, kej As Integer
        Dim ij, t, copia As String
        Dim pkini, pktemp1, pk, pk1, pk2, ht, hg, hor, k4, k, dr, radiotot, radio, rec, rec1, rec2, angle, harc As Double
        Dim cad, cad2, cad3, cad4, cad5, cad6, cad7, cad8 As String
        Dim kstrin As Boolean
        Dim iii, con_alz_temp, conta_temp, kd, ko As Integer
        Dim dep, lal, pkfin, pkentra, pksale, waflin, d As Double
        Dim hhj, hgf, nk, hor1, pend1, pend2, pksig, k3, k6, hg1, pkinitram, pkfintram, nk1, nk2, pp, pp1, pkfi As Double
        Dim cadx2, est, wert, jjjj, sale, cad9, cad10, cad11, cad12, cad19, cad20, cad21 As String
        Dim ito, itom, ftmome, inigeoz, numfictemp, strg, kx, forky, previto, tekuno, ki, ho, vw As Integer
        Dim secc As Boolean
        Dim dis2, ang, angi, al1, co3, cat1, al2, al3, ho2 As Double
        Dim alf1, alf2, altf1, pk3, altf3, dis1, cat2, cat3, th3, ii1, carv, altv, pk4, altf4, g8 As Double
        Dim cado, cado1, cad1, cad13, cad14, cad15, nombre As String
        Dim inigeop, conta_perx, jj, lon As Integer
        Dim data, pgs, pgsi, pgsd As Double
        Dim basi, basi10, opjji, opjjii, pkalz, hgaf, hahj, hae As String
        Dim ch As Integer

        ' Set before the alignment step, so the later steps run with it even when that step is
        ' skipped.
        On Error GoTo errorhtra
        ' Alignment step: it needs both the checkbox and a non-blank full path in nomplantatot.
        ' Otherwise nothing below up to the profile step runs.
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            ReDim campos(12)

            ' Each FreeFile call comes right after the previous FileOpen, so the three handles get
            ' distinct numbers.
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomplantatot, OpenMode.Input)

            ' Len of the regismedioplanta structure is used as the fixed record length, so every
            ' FilePut/FileGet below addresses whole records by number.
            inigeo = Len(fh)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\" + "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , inigeo)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\" + "intermedio2.mpl", OpenMode.Output)
            ' Record 1 holds the marker 9 in ppk, and records 2 and 3 are left unwritten. Because
            ' longcur starts at 3 and is incremented before each write, the first element lands in
            ' record 4. Every later loop therefore starts at 4.
            fh.ppk = 9
            FilePut(numfichmedio, fh, 1)
            longcur = 3
            conta = 0
            proceso.Text = frase8
            proceso.BackColor = colorfase1

55:
            ' Label 55 is the top of the read loop. Control returns here from label 44 until end
            ' of file.
            ij = LineInput(numfichasc)
            ij = Trim(ij)
            pko = Len(ij)

            If pko = 0 Then
                GoTo 44
            End If

            ' Val reads a leading number from the first two characters. Header text such as "PK"
            ' gives 0 and is skipped, and so does a line starting with "00" or "0 ".
            If Val(Mid(ij, 1, 2)) = 0 Then
                GoTo 44
            End If
            ' rutpunto gets the whole line before tokenizing. After that, each of the first six
            ' fields gets it again individually.
            Call rutpunto(ij)

            ' Tokenizer state: w is the 1-based character position, j counts tokens found so far,
            ' and copia builds the current token.
            w = 1
            j = 0
            copia = ""

1024:
            ' Label 1024 skips separators: space, comma or any character code below 33. If the
            ' line ends while skipping, it goes straight to field handling at 1034.
            t = Mid(ij, w, 1)
            pkini = Asc(t)
            If t = " " Or t = "," Or pkini < 33 Then
                w = w + 1
                If w <= pko Then
                    GoTo 1024
                End If
                GoTo 1034
            End If
            j = j + 1

1030:
            ' Label 1030 appends characters to copia and rewrites campos(j) on each character, so
            ' campos(j) always holds the token read so far. For "3 RECTA 10.5" this leaves
            ' campos(1)="3", campos(2)="RECTA" and campos(3)="10.5".
            t = Mid(ij, w, 1)
            pkini = Asc(t)
            If t = " " Or t = "," Or pkini < 33 Then
                copia = ""
                GoTo 1024
            End If
            copia = copia + t
            campos(j) = copia
            w = w + 1
            If w <= pko Then
                GoTo 1030
            End If

1034:
            ' w is reused from here on as the element type. It stays 0 when the keyword in
            ' campos(2) is none of the three below.
            pktemp1 = 0 : pk2 = 0 : ht = 0 : hg = 0 : hor = 0 : k4 = 0 : w = 0
            For xx4 = 1 To 6
                Call rutpunto(campos(xx4))
            Next

            ' The keyword comparison is exact and case-sensitive after Trim. RECTA maps to 1,
            ' CIRC. to 2 and CLOT. to 3, with the trailing dots included.
            If Trim(campos(2)) = "RECTA" Then
                w = 1
            End If
            If Trim(campos(2)) = "CIRC." Then
                w = 2
            End If
            If Trim(campos(2)) = "CLOT." Then
                w = 3
            End If

            ' Field mapping: campos(3) goes to ppk, 4 to plongi, 5 to pxx, 6 to pyy and 7 to paz.
            ' Fields 7 and 8 did not go through the rutpunto loop above.
            pktemp1 = Val(campos(3))
            pk1 = Val(campos(4))
            pk2 = Val(campos(5))
            ht = Val(campos(6))
            hg = Val(campos(7))

            ' For a circle, field 8 is the radius and the parameter is 0. For a clothoid, field 8
            ' fills both the parameter (made positive below) and a provisional signed radius,
            ' which the second pass may replace.
            If w = 2 Then
                hor = Val(campos(8))
                k4 = 0
            End If
            If w = 3 Then
                k4 = Val(campos(8))
                hor = Val(campos(8))
            End If
            If k4 < 0 Then
                k4 = k4 * -1
            End If
            ' Each accepted line takes the next record number. The final value of longcur is the
            ' record number of the last element.
            longcur = longcur + 1
            fh.ppk = pktemp1
            fh.plongi = pk1
            fh.pxx = pk2
            fh.pyy = ht
            fh.paz = hg
            fh.pradio = hor
            fh.pparam = k4
            fh.ptipo = w

            FilePut(numfichmedio, fh, longcur)
            ' After each stored element, one more input line is read and dropped. The input is
            ' thus taken as one data line followed by one companion line; skipped lines do not
            ' consume a companion.
            If EOF(numfichasc) = False Then
                LineInput(numfichasc)
            End If

44:
            ' Label 44 is the loop test. GoTo 55 repeats reading until end of file.
            If EOF(numfichasc) = False Then
                GoTo 55
            End If

66:
            ' The progress bar range is only set when at least one element was stored, because
            ' Minimum 4 with a smaller Maximum would be invalid.
            If longcur > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = longcur
                progreso1.Value = 4
            End If

            proceso.Text = frase10
            proceso.BackColor = colorfase1
            ' Second pass over every element except the last. A clothoid takes its radius from the
            ' circle beside it. kanso, radiotot and dr describe the previous element; kej, radio
            ' and rec describe the next one. For the first element, kanso is forced to 0 because
            ' record 3 holds no data.
            For conta = 4 To longcur - 1
                progreso1.Value = conta
                If conta > 4 Then
                    FileGet(numfichmedio, fh, conta - 1)
                    kanso = fh.ptipo
                    radiotot = fh.pradio
                    dr = fh.pparam

                Else
                    kanso = 0
                End If

                ' The next record is read before the current one, so fh holds the current element
                ' when it is written back at the end of this iteration.
                FileGet(numfichmedio, fh, conta + 1)
                kej = fh.ptipo
                radio = fh.pradio
                rec = fh.pparam
                FileGet(numfichmedio, fh, conta)
                tipo = fh.ptipo
                hor = fh.pradio
                k4 = fh.pparam
                k = fh.plongi


                ' A clothoid that is the second-to-last record has its neighbour forced. After a
                ' straight it is treated as leading into a circle, keeping the next record's
                ' radius. After a circle it is treated as leading to a straight with radius 0.
                If conta = longcur - 1 And tipo = 3 Then
                    If kanso = 1 Then
                        kej = 2
                        radio = radio
                        rec = 0
                    End If

                    If kanso = 2 Then
                        kej = 1
                        radio = 0
                        rec = 0
                    End If
                End If

                ' Straight, clothoid, circle: the clothoid takes the following circle's radius.
                ' Circle, clothoid, straight: it takes the preceding circle's radius.
                If kanso = 1 And tipo = 3 And kej = 2 Then
                    hor = radio
                End If

                If kanso = 2 And tipo = 3 And kej = 1 Then
                    hor = radiotot
                End If

                ' Circle, clothoid, circle. With radii of the same sign, the smaller absolute
                ' radius wins: radiotot=300 and radio=500 give 300. With opposite signs, the
                ' clothoid length k is compared with A²/R for each side. For example, k4=100 and
                ' radiotot=-200 give rec1=50, so k=50.004 picks radiotot.
                If kanso = 2 And tipo = 3 And kej = 2 Then
                    If radiotot > 0 And radio > 0 Or radiotot < 0 And radio < 0 Then
                        If Math.Abs(radiotot) < Math.Abs(radio) Then
                            hor = radiotot
                        Else
                            hor = radio
                        End If
                    End If
                    If radiotot > 0 And radio < 0 Or radiotot < 0 And radio > 0 Then
                        rec1 = Math.Abs(k4 ^ 2 / radiotot)
                        rec2 = Math.Abs(k4 ^ 2 / radio)
                        If rec1 - 0.01 < k And k < rec1 + 0.01 Then
                            hor = radiotot
                        End If
                        If rec2 - 0.01 < k And k < rec2 + 0.01 Then
                            hor = radio
                        End If
                    End If
                End If

                ' These two checks run last and can override the choices above. They depend only
                ' on which neighbours have a clothoid parameter (nonzero only for type 3) and a
                ' nonzero radius, not on the type codes.
                If dr = 0 And radiotot <> 0 And k4 <> 0 And rec <> 0 Then
                    hor = radiotot
                End If

                If dr <> 0 And k4 <> 0 And rec = 0 And radio <> 0 Then
                    hor = radio
                End If
                ' Only pradio changes. Station, length, coordinates and parameter keep their
                ' first-pass values.
                fh.pradio = hor
                FilePut(numfichmedio, fh, conta)

            Next
1010:
            ' longcur of 4 or less means at most one element. No listing is written, and the
            ' remaining steps are skipped for this call.
            If longcur <= 4 Then
                Call mensaje(frase29 + nomplanta.Text, "A", frase0, respuesta)
                FileClose(numfichasc, numfichasc2, numfichmedio)
                finalizar = True
                Exit Sub
            End If

            If longcur > 4 Then

                verplanta2.Enabled = True
                graficplan2.Enabled = True

                If longcur > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = longcur
                    progreso1.Value = 4
                End If

                ' The listing starts with the header text in frase11, then one line per element
                ' from record 4 through the last.
                ij = frase11
                PrintLine(numfichasc2, ij)
                proceso.Text = frase12
                proceso.BackColor = colorfase1

                For conta = 4 To longcur
                    progreso1.Value = conta
                    FileGet(numfichmedio, fh, conta)
                    pk = fh.ppk
                    ' hg, angle and harc are reused here to carry pxx, pyy and paz to the output
                    ' columns.
                    hg = fh.pxx
                    angle = fh.pyy
                    harc = fh.paz
                    radio = fh.pradio
                    k4 = fh.pparam
                    k = fh.plongi
                    tipo = fh.ptipo

                    ' A zero stored length is replaced by the distance to the next station. For
                    ' example, pk=100 with a next ppk of 250 gives k=150. The last element always
                    ' prints length 0.
                    If conta <> longcur And k = 0 Then
                        FileGet(numfichmedio, fh, conta + 1)
                        pk1 = fh.ppk
                        k = pk1 - pk
                    End If

                    If conta = longcur Then
                        k = 0
                    End If

                    ' Each value is formatted with a fixed number of decimals and then passed
                    ' through rutpunto before padding.
                    cad4 = Format(pk, "0.000000")
                    Call rutpunto(cad4)

                    cad7 = Format(hg, "0.000000")
                    Call rutpunto(cad7)

                    cad8 = Format(angle, "0.000000")
                    Call rutpunto(cad8)

                    cad3 = Format(harc, "0.0000000000")
                    Call rutpunto(cad3)

                    cad6 = Format(radio, "0.00000")
                    Call rutpunto(cad6)

                    cad5 = Format(k4, "0.000000")
                    Call rutpunto(cad5)

                    cad2 = Format(k, "0.000000")
                    Call rutpunto(cad2)

                    ' Type codes map to three-letter labels, with blanks for type 0. The last
                    ' record is labelled p.f regardless of its type.
                    cad = ""
                    If tipo = 0 Then
                        cad = "   "
                    End If
                    If tipo = 1 Then
                        cad = "rec"
                    End If
                    If tipo = 2 Then
                        cad = "cir"
                    End If
                    If tipo = 3 Then
                        cad = "clo"
                    End If
                    If conta = longcur Then
                        cad = "p.f"
                    End If

100:
                    ' Each pad loop prepends spaces until the column width is reached: 12, 14, 14,
                    ' 14, 11, 12 and 12 characters. A value already longer is left as is, which
                    ' shifts the columns after it.
                    If Len(cad4) < 12 Then
                        cad4 = " " + cad4
                        GoTo 100
                    End If
102:
                    If Len(cad7) < 14 Then
                        cad7 = " " + cad7
                        GoTo 102
                    End If
104:
                    If Len(cad8) < 14 Then
                        cad8 = " " + cad8
                        GoTo 104
                    End If
106:
                    If Len(cad3) < 14 Then
                        cad3 = " " + cad3
                        GoTo 106
                    End If
108:
                    If Len(cad6) < 11 Then
                        cad6 = " " + cad6
                        GoTo 108
                    End If
110:
                    If Len(cad5) < 12 Then
                        cad5 = " " + cad5
                        GoTo 110
                    End If
112:
                    If Len(cad2) < 12 Then
                        cad2 = " " + cad2
                        GoTo 112
                    End If

                    ' The first element is written twice: first as a p.i line with zero length,
                    ' radius and parameter, then as a normal line with its own values.
                    If conta = 4 Then
                        ij = "p.i " + cad4 + " " + cad7 + " " + cad8 + " " + cad3 + "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, ij)
                    End If

                    ij = cad + " " + cad4 + " " + cad7 + " " + cad8 + " " + cad3 + " " + cad2 + " " + cad6 + " " + cad5
                    PrintLine(numfichasc2, ij)

                Next

            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)


        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Profile step: it has the same gate and marker-record scheme as the alignment step, but
        ' uses the regismedioalza layout and writes the .maz files.
        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            Dim fv2 As New regismedioalza
            ReDim campos(12)

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)

            iii = Len(fv2)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\" + "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , iii)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\" + "intermedio2.maz", OpenMode.Output)
            fv2.apk = 9
            FilePut(numfichmedio, fv2, 1)
            ' con_alz_temp plays the role of longcur, so the first vertical record is record 4.
            con_alz_temp = 3
            conta_temp = 0

            ' These variables carry values between lines. An ENTRADA line stores them for the
            ' VERTEX line that follows, and a SALIDA line clears them afterward.
            pktemp1 = 0 : pkini = 0 : nk2 = 0 : lal = 0 : waflin = 0 : dep = 0 : pkfin = 0 : wert = "" : jjjj = "" : sale = ""

            proceso.Text = frase13
            proceso.BackColor = colorfase1

3055:
            cadx2 = LineInput(numfichasc)
            cadx2 = Trim(cadx2)
            pko = Len(cadx2)
            ' Only blank lines are skipped here. There is no numeric-first check and no dropped
            ' companion line, unlike the alignment step.
            If pko = 0 Then
                GoTo 3044
            End If
            Call rutpunto(cadx2)
            w = 1
            j = 0
            copia = ""
3024:
            ' Same two-stage tokenizer as labels 1024/1030, splitting on spaces, commas and
            ' control characters.
            t = Mid(cadx2, w, 1)
            pkini = Asc(t)
            If t = " " Or t = "," Or pkini < 33 Then
                w = w + 1
                If w <= pko Then
                    GoTo 3024
                End If
                GoTo 3034
            End If
            j = j + 1
3030:
            t = Mid(cadx2, w, 1)
            pkini = Asc(t)
            If t = " " Or t = "," Or pkini < 33 Then
                copia = ""
                GoTo 3024
            End If
            copia = copia + t
            campos(j) = copia
            w = w + 1
            If w <= pko Then
                GoTo 3030
            End If
3034:
            For xx4 = 1 To 6
                Call rutpunto(campos(xx4))
            Next

            ' Lines are classified by case-insensitive keyword search anywhere in the line, tested
            ' in this order: INICI, ENTRADA, VERTEX/VERTICE, SORTIDA/SALIDA, FINAL. The first
            ' match decides. Before an INICI line, and after a FINAL line, kstrin is False, so
            ' every other line is ignored.
            If InStr(1, cadx2, "INICI", CompareMethod.Text) <> 0 Then
                con_alz_temp = con_alz_temp + 1
                ' Start record: station from field 3, elevation from field 4 and outgoing grade
                ' from field 5 (stored in apensale). The curve and range fields are zeroed.
                pktemp1 = Val(campos(3))
                pkini = Val(campos(4))
                waflin = Val(campos(5))

                fv2.apk = pktemp1
                fv2.acota = pkini
                fv2.akv = 0
                fv2.alongi = 0
                fv2.apenentra = 0
                fv2.apensale = waflin
                fv2.apkinitram = 0
                fv2.apkfintram = 0
                fv2.columna1 = ""
                fv2.columna2 = ""
                fv2.columna3 = ""

                FilePut(numfichmedio, fv2, con_alz_temp)
                kstrin = True
            Else
                If kstrin = True Then
                    ' ENTRADA writes no record. Field 3 goes to dep (curve start station), field 4
                    ' keeps its text in jjjj, and field 5 goes to lal (incoming grade). All three
                    ' are used by the next vertex.
                    If InStr(1, cadx2, "ENTRADA", CompareMethod.Text) <> 0 Then
                        dep = Val(campos(3))
                        jjjj = campos(4)
                        lal = Val(campos(5))
                    Else
                        ' A vertex record takes its station, elevation and the field-5 curve value
                        ' (akv, also kept as text in columna1). It also takes the incoming grade
                        ' and start station pending from the last ENTRADA.
                        If InStr(1, cadx2, "VERTEX", CompareMethod.Text) <> 0 Or InStr(1, cadx2, "VERTICE", CompareMethod.Text) <> 0 Then
                            con_alz_temp = con_alz_temp + 1
                            pktemp1 = Val(campos(3))
                            pkini = Val(campos(4))
                            wert = Val(campos(5))

                            fv2.apk = pktemp1
                            fv2.acota = pkini
                            fv2.akv = wert
                            fv2.alongi = 0
                            fv2.apenentra = lal
                            fv2.apensale = 0
                            fv2.apkinitram = dep
                            fv2.apkfintram = 0
                            fv2.columna1 = wert
                            fv2.columna2 = jjjj
                            fv2.columna3 = ""

                            FilePut(numfichmedio, fv2, con_alz_temp)

                        Else
                            ' SORTIDA/SALIDA re-reads the last written record, normally the
                            ' vertex, and adds its end station, outgoing grade and field-4 text.
                            ' It then clears the carried values so the next vertex does not
                            ' inherit them.
                            If InStr(1, cadx2, "SORTIDA", CompareMethod.Text) <> 0 Or InStr(1, cadx2, "SALIDA", CompareMethod.Text) <> 0 Then

                                FileGet(numfichmedio, fv2, con_alz_temp)

                                pkfin = Val(campos(3))
                                sale = campos(4)
                                waflin = Val(campos(5))

                                fv2.apkfintram = pkfin
                                fv2.apensale = waflin
                                fv2.columna3 = sale
                                FilePut(numfichmedio, fv2, con_alz_temp)
                                pktemp1 = 0
                                pkini = 0
                                nk2 = 0
                                lal = 0
                                waflin = 0
                                dep = 0
                                pkfin = 0
                                wert = ""
                                jjjj = ""
                                sale = ""


                            Else
                                ' On the FINAL line the fields sit one position earlier than on
                                ' the other lines: station is field 2, elevation field 3 and
                                ' incoming grade field 4. It also sets kstrin back to False.
                                If InStr(1, cadx2, "FINAL", CompareMethod.Text) <> 0 Then
                                    con_alz_temp = con_alz_temp + 1
                                    pktemp1 = Val(campos(2))
                                    pkini = Val(campos(3))
                                    pkentra = Val(campos(4))
                                    fv2.apk = pktemp1
                                    fv2.acota = pkini
                                    fv2.akv = 0
                                    fv2.alongi = 0
                                    fv2.apenentra = pkentra
                                    fv2.apensale = 0
                                    fv2.apkinitram = 0
                                    fv2.apkfintram = 0
                                    fv2.columna1 = ""
                                    fv2.columna2 = ""
                                    fv2.columna3 = ""

                                    FilePut(numfichmedio, fv2, con_alz_temp)
                                    kstrin = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
3044:
            ' campos(1) to campos(6) are cleared after every line, so a short line cannot reuse
            ' fields from the line before.
            For w = 1 To 6
                campos(w) = ""
            Next
            If EOF(numfichasc) = False Then
                GoTo 3055
            End If
3066:
            ' No record beyond the marker means the input held no recognised start line, so this
            ' step and the later ones are abandoned.
            If con_alz_temp < 4 Then
                Call mensaje(frase28, "A", frase0, respuesta)
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                finalizar = True
                proceso.Text = ""
                proceso.BackColor = colorfase0
                Exit Sub
            End If

            ' This pass removes straight-through vertices. A record with no curve value whose
            ' grade in equals its grade out (in percent, to two decimals) is dropped. Stations
            ' 100, 200 and 300 with elevations 10, 12 and 14 give 2% on both sides, so 200 goes.
            ' Removal shifts later records down one slot and decrements kd so the shifted record
            ' is checked. Starting at 5 keeps the start record. Equal stations give an infinite or
            ' NaN grade as Doubles, which never matches.
            For kd = 5 To con_alz_temp - 1
                FileGet(numfichmedio, fv2, kd - 1)
                hhj = fv2.apk
                hgf = fv2.acota
                FileGet(numfichmedio, fv2, kd)
                nk = fv2.apk
                hor = fv2.acota
                hg = fv2.akv
                FileGet(numfichmedio, fv2, kd + 1)
                pksig = fv2.apk
                hor1 = fv2.acota
                pend1 = (hor - hgf) / (nk - hhj) * 100
                pend2 = (hor1 - hor) / (pksig - nk) * 100

                If Math.Round(pend1, 2) = Math.Round(pend2, 2) And hg = 0 Then
                    For ko = kd + 1 To con_alz_temp
                        FileGet(numfichmedio, fv2, ko)
                        FilePut(numfichmedio, fv2, ko - 1)
                    Next
                    con_alz_temp = con_alz_temp - 1
                    kd = kd - 1
                Else
                End If
838:
            Next

            proceso.Text = frase15
            proceso.BackColor = colorfase1
            ' This pass sets each record's curve length (alongi) and clears the ranges of the
            ' first and last records. It reads the previous, current and next records each time.
            For kd = 4 To con_alz_temp - 1
                FileGet(numfichmedio, fv2, kd - 1)
                hhj = fv2.apk
                hgf = fv2.acota
                k6 = fv2.apenentra
                FileGet(numfichmedio, fv2, kd)
                nk = fv2.apk
                hor = fv2.acota
                k3 = fv2.apenentra
                hg = fv2.akv
                pkinitram = fv2.apkinitram
                pkfintram = fv2.apkfintram
                FileGet(numfichmedio, fv2, kd + 1)
                pksig = fv2.apk
                hor1 = fv2.acota
                k4 = fv2.apenentra
                hg1 = fv2.akv

                ' The start record's outgoing grade is replaced by the next record's incoming
                ' grade (apenentra), and its range and length fields are zeroed.
                If kd = 4 Then
                    FileGet(numfichmedio, fv2, kd)
                    fv2.apk = nk
                    fv2.acota = hor
                    fv2.alongi = 0
                    fv2.apenentra = 0
                    fv2.apensale = k4
                    fv2.apkinitram = 0
                    fv2.apkfintram = 0
                    FilePut(numfichmedio, fv2, kd)
                End If

                ' For a vertex with a curve value, the length is its end station minus its start
                ' station, taken from ENTRADA and SALIDA. For example, 1320 - 1200 gives 120.
                ' Without a curve value the length is 0.
                If kd <> 4 Then
                    If hg <> 0 Then
                        nk2 = pkfintram - pkinitram

                        FileGet(numfichmedio, fv2, kd)
                        fv2.alongi = nk2
                        FilePut(numfichmedio, fv2, kd)
                    End If
                    If hg = 0 Then
                        nk2 = 0
                        FileGet(numfichmedio, fv2, kd)
                        fv2.alongi = nk2
                        FilePut(numfichmedio, fv2, kd)
                    End If
                End If

                ' At the second-to-last record, the last record's length, outgoing grade and range
                ' are zeroed, and the loop stops.
                If kd = con_alz_temp - 1 Then
                    FileGet(numfichmedio, fv2, kd + 1)
                    fv2.alongi = 0
                    fv2.apensale = 0
                    fv2.apkinitram = 0
                    fv2.apkfintram = 0
                    FilePut(numfichmedio, fv2, kd + 1)
                    Exit For
                End If
45:
            Next
48:
            proceso.Text = frase16
            proceso.BackColor = colorfase1
            ' This pass replaces apkinitram/apkfintram with the span each record governs. A vertex
            ' with curve length L covers nk ± L/2: nk=1260 with L=120 covers 1200 to 1320. Any
            ' other record covers from the previous curve's end (or its own station) to the next
            ' curve's start (or the next station).
            For kd = 4 To con_alz_temp - 1
                If kd > 4 Then
                    FileGet(numfichmedio, fv2, kd - 1)
                    hhj = fv2.apk
                    pp = fv2.alongi
                    pkfi = fv2.apkfintram
                End If
                FileGet(numfichmedio, fv2, kd + 1)
                pksig = fv2.apk
                pp1 = fv2.alongi
                FileGet(numfichmedio, fv2, kd - 1)
                hhj = fv2.apk
                pp = fv2.alongi
                FileGet(numfichmedio, fv2, kd)
                nk = fv2.apk
                hor = fv2.acota
                nk1 = fv2.alongi
                ' The start record's span begins at its own station and ends where the next curve
                ' begins, or at the next station when that record has no curve.
                If kd = 4 Then
                    pk = nk
                    If pp1 = 0 Then
                        pk1 = pksig
                    End If
                    If pp1 <> 0 Then
                        pk1 = pksig - pp1 / 2
                    End If

                End If

                If kd <> 4 Then
                    If nk1 = 0 Then
                        If pp = 0 Then
                            pk = nk

                        End If
                        If pp <> 0 Then
                            pk = hhj + pp / 2
                        End If
                        If pp1 = 0 Then
                            pk1 = pksig
                        End If
                        If pp1 <> 0 Then
                            pk1 = pksig - pp1 / 2
                        End If

                    End If

                    If nk1 <> 0 Then
                        pk = nk - nk1 / 2
                        pk1 = nk + nk1 / 2
                    End If
                End If

                FileGet(numfichmedio, fv2, kd)
                fv2.apkinitram = pk
                fv2.apkfintram = pk1
                FilePut(numfichmedio, fv2, kd)
            Next

            ' The last record's span runs from the end value computed for the record before it to
            ' the last record's own station.
            FileGet(numfichmedio, fv2, con_alz_temp)
            fv2.apkinitram = pk1
            fv2.apkfintram = fv2.apk
            FilePut(numfichmedio, fv2, con_alz_temp)

            ' For every record with a curve, akv takes the sign of outgoing minus incoming grade.
            ' For example, incoming -2, outgoing 3 and akv -5000 give akv 5000.
            For kd = 4 To con_alz_temp
                FileGet(numfichmedio, fv2, kd)
                hg = fv2.akv
                dep = fv2.apenentra
                lal = fv2.apensale
                nk1 = fv2.alongi
                If nk1 <> 0 Then
                    If hg < 0 And lal - dep > 0 Or hg > 0 And lal - dep < 0 Then
                        fv2.akv = -hg
                        FilePut(numfichmedio, fv2, kd)
                    End If
                End If
            Next

            ' After the merging pass, a count of 4 or less means only the start record remains.
            If con_alz_temp <= 4 Then
                Call mensaje(frase29 + nomalzado.Text, "A", frase0, respuesta)
                FileClose(numfichasc, numfichasc2, numfichmedio)
                finalizar = True
                Exit Sub
            End If
            If con_alz_temp > 4 Then
                If con_alz_temp > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = con_alz_temp
                    progreso1.Value = 4
                End If

                cadx2 = frase17
                PrintLine(numfichasc2, cadx2)
                proceso.Text = frase18
                proceso.BackColor = colorfase1
                ' Output widths are 14 for station, then 11 for elevation, curve value, length,
                ' incoming and outgoing grade, then 12 for each span end. Incoming and outgoing
                ' are preceded by wider gaps.
                For kd = 4 To con_alz_temp
                    progreso1.Value = kd
                    FileGet(numfichmedio, fv2, kd)
                    pk = fv2.apk
                    pkini = fv2.acota
                    nk1 = fv2.alongi
                    pkentra = fv2.apenentra
                    pksale = fv2.apensale
                    waflin = fv2.apkinitram
                    d = fv2.apkfintram
                    hg = fv2.akv

                    est = Format(pk, "0.000000")
                    Call rutpunto(est)
                    cad19 = Format(pkini, "0.0000")
                    Call rutpunto(cad19)
                    cad20 = Format(hg, "0.0000")
                    Call rutpunto(cad20)
                    cad21 = Format(nk1, "0.0000")
                    Call rutpunto(cad21)
                    cad9 = Format(pkentra, "0.000000")
                    Call rutpunto(cad9)
                    cad10 = Format(pksale, "0.000000")
                    Call rutpunto(cad10)
                    cad11 = Format(waflin, "0.0000")
                    Call rutpunto(cad11)
                    cad12 = Format(d, "0.0000")
                    Call rutpunto(cad12)

1100:
                    If Len(est) < 14 Then
                        est = " " + est
                        GoTo 1100
                    End If
1102:
                    If Len(cad19) < 11 Then
                        cad19 = " " + cad19
                        GoTo 1102
                    End If
1103:
                    If Len(cad20) < 11 Then
                        cad20 = " " + cad20
                        GoTo 1103
                    End If
1104:
                    If Len(cad21) < 11 Then
                        cad21 = " " + cad21
                        GoTo 1104
                    End If
1106:
                    If Len(cad9) < 11 Then
                        cad9 = " " + cad9
                        GoTo 1106
                    End If
1108:
                    If Len(cad10) < 11 Then
                        cad10 = " " + cad10
                        GoTo 1108
                    End If
1110:
                    If Len(cad11) < 12 Then
                        cad11 = " " + cad11
                        GoTo 1110
                    End If
1112:
                    If Len(cad12) < 12 Then
                        cad12 = " " + cad12
                        GoTo 1112
                    End If

                    cadx2 = est + " " + cad19 + " " + cad20 + " " + cad21 + "    " + cad9 + "  " + cad10 + " " + cad11 + " " + cad12

                    PrintLine(numfichasc2, cadx2)
                Next
            End If
            ' totmedioalza keeps the number of the last profile record. The section step uses it
            ' to find the profile's end and treats 0 as no profile available.
            totmedioalza = con_alz_temp
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Section step for every model except the one named here. That model is handled by
        ' DataConvert_Tunel below instead.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then

            Dim fs2 As New regismediosecc, fv3 As New regismedioalza, pend, car1, secc2 As Double, ITNF As Boolean, lalt As Double
            ReDim campos(16)

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

            ito = Len(fs2)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\" + "intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , ito)

            itom = Len(fs2)
            ftmome = FreeFile()
            ' moment.mse is a scratch file with the same record layout. The grouped sequence is
            ' built there and then copied back over intermediate.mse.
            FileOpen(ftmome, direccionbase + "\" + "moment.mse", OpenMode.Random, OpenAccess.ReadWrite, , ito)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\" + "intermedio2.mse", OpenMode.Output)

            inigeoz = Len(fv3)
            numfictemp = FreeFile()
            ' intermediate.maz is reopened read-write to take elevations from the profile records.
            FileOpen(numfictemp, direccionbase + "\" + "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , inigeoz)

            fs2.sepk = 9
            FilePut(numfichmedio, fs2, 1)
            ' strg counts stored point records, starting from 3 like the other steps.
            strg = 3
            conta = 0

            proceso.Text = frase19
            proceso.BackColor = colorfase1

            ' secc stays False until a station header is seen. While it is False, token lines
            ' produce no records.
            secc = False
4055:
            ' All 16 fields are cleared before each line, so values never carry over between point
            ' lines.
            For car1 = 1 To 16
                campos(car1) = ""
            Next

            cadx2 = LineInput(numfichasc)
            cadx2 = Trim(cadx2)
            pko = Len(cadx2)
            ' A blank line ends the current section. Point lines after it are ignored until the
            ' next P.Q.:/P.K.: header.
            If pko = 0 Then
                secc = False
                GoTo 4044
            End If
            ' A header line starting with "P.Q.:" or "P.K.:" gives the station from the rest of
            ' the line. For example, "P.K.: 1250.5" gives pk=1250.5. The line after each header is
            ' read and dropped.
            If Mid(cadx2, 1, 5) = "P.Q.:" Or Mid(cadx2, 1, 5) = "P.K.:" Then
                est = Mid(cadx2, 6, pko - 5)
                Call rutpunto(est)
                pk = Val(est)
                secc = True
                cadx2 = LineInput(numfichasc)
                GoTo 4044
            End If
            w = 1
            j = 0
            copia = ""
4024:
            ' This tokenizer splits only on spaces and control characters; commas stay inside
            ' tokens.
            t = Mid(cadx2, w, 1)
            pkini = Asc(t)
            If t = " " Or pkini < 33 Then
                w = w + 1
                If w <= pko Then
                    GoTo 4024
                End If
                GoTo 4034
            End If
            j = j + 1
4030:
            t = Mid(cadx2, w, 1)
            pkini = Asc(t)
            If t = " " Or pkini < 33 Then
                copia = ""
                GoTo 4024
            End If
            copia = copia + t
            campos(j) = copia
            w = w + 1
            If w <= pko Then
                GoTo 4030
            End If
4034:
            If secc = False Then GoTo 4044
            dis2 = 0 : ang = 0 : angi = 0 : al1 = 0 : co3 = 0 : cat1 = 0
            For car1 = 1 To 16
                Call rutpunto(campos(car1))
            Next

            ' Each point line stores a point at the current station, with elevation from field 7
            ' and offset from field 5.
            strg = strg + 1

            fs2.sepk = pk
            fs2.secota = Val(campos(7))
            fs2.senumpun = 0
            fs2.sedista = Val(campos(5))
            fs2.secodig = ""

            FilePut(numfichmedio, fs2, strg)
            ' When field 10 is nonzero, the same line holds a second point, with elevation from
            ' field 14 and offset from field 12.
            If Val(campos(10)) = 0 Then
                GoTo 4044
            End If
            strg = strg + 1

            fs2.sepk = pk
            fs2.secota = Val(campos(14))
            fs2.senumpun = 0
            fs2.sedista = Val(campos(12))
            fs2.secodig = ""

            FilePut(numfichmedio, fs2, strg)
4044:
            If EOF(numfichasc) = False Then
                GoTo 4055
            End If

4066:
            ' Grouping pass. Before each run of records sharing a station, it writes a header
            ' record to moment.mse with that station, senumpun set to the run's point count, and
            ' zero elevation and offset. Point records keep senumpun 0, which is how later loops
            ' tell the two apart. tekuno is the last written scratch record, previto the first
            ' record of the current run and forky the run's count.
            pk1 = -1
            kx = 4
            al2 = 0
            forky = 1
            previto = 4
            tekuno = 3

            FileGet(numfichmedio, fs2, 4)
            pk = fs2.sepk
            hgf = fs2.secota
            ho2 = fs2.senumpun
            nk = fs2.sedista
            cado1 = fs2.secodig

            al2 = pk

1000:
            progreso1.Minimum = 4
            progreso1.Maximum = strg
            progreso1.Value = 4
            Do
4078:
                kx = kx + 1
                If kx > strg Then Exit Do
                progreso1.Value = kx
                FileGet(numfichmedio, fs2, kx)
                pk = fs2.sepk
                hgf = fs2.secota
                ho2 = fs2.senumpun
                nk = fs2.sedista
                cado1 = fs2.secodig

                ' Same station as the run: the count grows. At the last record, the header and the
                ' whole run previto..strg are flushed and the loop ends.
                If pk = al2 Then
                    forky = forky + 1
                    If kx = strg Then
                        tekuno = tekuno + 1
                        fs2.sepk = al2
                        fs2.senumpun = forky
                        fs2.secota = 0
                        fs2.sedista = 0
                        fs2.secodig = ""
                        FilePut(ftmome, fs2, tekuno)
                        For ho = previto To strg
                            tekuno = tekuno + 1
                            FileGet(numfichmedio, fs2, ho)
                            FilePut(ftmome, fs2, tekuno)
                        Next
                        Exit Do
                    End If
                End If
                ' A new station flushes the previous header and records previto..kx-1. kx is then
                ' stepped back one, so the loop re-reads this record as the first of a new run,
                ' raising forky from 0 to 1. Stations 100, 100 and 120 in records 4 to 6 become
                ' header(100,2), the two points, header(120,1) and one point, leaving tekuno=8.
                If pk <> al2 Then
                    al3 = pk
                    ki = kx
                    tekuno = tekuno + 1
                    fs2.sepk = al2
                    fs2.senumpun = forky
                    fs2.secota = 0
                    fs2.sedista = 0
                    fs2.secodig = ""
                    FilePut(ftmome, fs2, tekuno)
                    For ho = previto To ki - 1
                        tekuno = tekuno + 1
                        FileGet(numfichmedio, fs2, ho)
                        FilePut(ftmome, fs2, tekuno)
                    Next
                    kx = ki - 1
                    previto = ki
                    al2 = al3
                    forky = 0
                End If
            Loop
4070:

            ' The rebuilt sequence is copied back to the same record numbers, and strg now counts
            ' headers as well as points. With a single point record the loop above exits at once,
            ' tekuno stays 3, and the check further down ends the step.
            For vw = 1 To tekuno
                FileGet(ftmome, fs2, vw)
                FilePut(numfichmedio, fs2, vw)
            Next

            strg = tekuno
            FileClose(ftmome)
4073:

            ' conta is reused as a flag that records whether any station lies outside the profile.
            ITNF = True : conta = False
            proceso.Text = frase21
            proceso.BackColor = colorfase1
            progreso1.Maximum = strg

            ' alf2 is the first profile station and alf1 the last. The second comes from record
            ' totmedioalza.
            If totmedioalza <> 0 Then
                FileGet(numfictemp, fv3, 4)
                alf2 = fv3.apk
            End If

            If totmedioalza <> 0 Then
                FileGet(numfictemp, fv3, totmedioalza)
                alf1 = fv3.apk
            End If

            ' Only header records (nonzero count) get a computed elevation. Point records keep the
            ' elevation read from the input.
            For kx = 4 To strg
                progreso1.Value = kx
                FileGet(numfichmedio, fs2, kx)
                pk = fs2.sepk
                hgf = fs2.secota
                ho2 = fs2.senumpun
                nk = fs2.sedista
                cado1 = fs2.secodig
                pk1 = pk
                If ho2 <> 0 Then
                    ' 9999 marks a station with no profile available, or outside the profile's
                    ' station range. The listing prints it as "????".
                    If totmedioalza = 0 Then
                        altf1 = 9999
                    Else
                        If pk1 < alf2 Or pk1 > alf1 Then
                            conta = True
                            If ITNF = True Then
                                altf1 = 9999
                            Else
                                altf1 = 8888
                            End If
                        End If
                        ' The profile records are scanned for the one whose span contains the
                        ' station. pend is the curve length per unit of grade change, and it is
                        ' zero when the record has no curve.
                        For ki = 4 To totmedioalza
                            FileGet(numfictemp, fv3, ki)
                            pk3 = fv3.apk
                            altf3 = fv3.acota
                            dis1 = fv3.alongi
                            cat2 = fv3.apenentra
                            cat3 = fv3.apensale
                            th3 = fv3.apkinitram
                            ii1 = fv3.apkfintram
                            If dis1 = 0 Then
                                pend = 0
                            Else
                                pend = dis1 / (cat3 - cat2)
                            End If
                            ' Inside a record's span with no curve, the elevation follows the
                            ' grade on the station's side of the vertex. For a vertex at 1000,
                            ' elevation 50 and outgoing -1%, station 1010 gives 50 + 10 × (-0.01)
                            ' = 49.9.
                            If th3 <= pk1 And pk1 <= ii1 Then
                                If th3 = pk1 And ii1 = pk1 Then
                                    altf1 = altf3
                                End If
                                If pend = 0 Then
                                    If pk1 > pk3 Then
                                        altf1 = altf3 + (pk1 - pk3) * (cat3 / 100)
                                    Else
                                        altf1 = altf3 + (pk1 - pk3) * (cat2 / 100)
                                    End If

                                End If
                                ' Inside a vertical curve, the elevation is the curve-start
                                ' elevation plus the rise on the incoming grade plus the parabolic
                                ' offset xp²/(2·secc2). With vertex 1000 at 50, L=100 and grades
                                ' +2% to -2%, station 1000 gives xp=50, car1=1, secc2=-2500,
                                ' carv=-0.5 and altv=49, so the elevation is 49.5.
                                If pend <> 0 Then
                                    xp = pk1 - th3
                                    car1 = xp * (cat2 / 100)
                                    secc2 = dis1 / ((cat3 - cat2) / 100)
                                    carv = (xp * xp) / (2 * secc2)
                                    altv = altf3 - cat2 / 100 * (dis1 / 2) + lalt * (dis1 / 2)

                                    altf1 = altv + car1 + carv
                                End If
                                Exit For
                            Else
                                ' Between this record's span end and the next record's span start,
                                ' the elevation is interpolated linearly between the two vertices.
                                ' Vertices 1000 at 50 and 1200 at 54 give 52 at station 1100.
                                If ki < totmedioalza Then
                                    FileGet(numfictemp, fv3, ki + 1)
                                    pk4 = fv3.apk
                                    altf4 = fv3.acota
                                    g8 = fv3.apkinitram
                                    If ii1 <= pk1 And pk1 <= g8 Then
                                        pend1 = (altf4 - altf3) / (pk4 - pk3)
                                        altf1 = altf3 + pend1 * (pk1 - pk3)
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
505:
                    ' The computed elevation replaces the header's zero secota. The header is
                    ' written back in place.
                    FileGet(numfichmedio, fs2, kx)
                    fs2.secota = altf1
                    FilePut(numfichmedio, fs2, kx)
                End If
            Next
            ' A single warning covers every out-of-range station found above.
            If conta = True Then
                Call mensaje(frase22, "A", frase0, respuesta)
            End If
            If strg <= 4 Then
                Call mensaje(frase29 + nomseccion.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc, numfichasc2, numfichmedio, numfictemp)
                Exit Sub
            End If

            If strg > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True

                progreso1.Minimum = 4
                progreso1.Maximum = strg
                progreso1.Value = 4
                proceso.Text = frase23
                proceso.BackColor = colorfase1

                ' Header records print station, elevation (or ????) and a point count. Point
                ' records print offset, elevation and their code text.
                For kx = 4 To strg
                    progreso1.Value = kx
                    FileGet(numfichmedio, fs2, kx)
                    pk = fs2.sepk
                    hgf = fs2.secota
                    ho2 = fs2.senumpun
                    nk = fs2.sedista
                    cado1 = fs2.secodig

                    cado = Format(pk, "0.000")
                    Call rutpunto(cado)

                    ' 8888 leaves the record out: a station with its points, a point also out of
                    ' its station's count.
                    If hgf = 8888 Then
                        kx = kx + ho2
                        Continue For
                    End If

                    If hgf = 9999 Then
                        cad1 = "????"
                    Else
                        cad1 = Format(hgf, "0.0000")
                        Call rutpunto(cad1)
                    End If
                    cad13 = Format(al1, "0.000")
                    Call rutpunto(cad13)
                    ' The printed count is the header's count minus whatever puntos_fuera returns
                    ' for this header and its points.
                    cad14 = Format(ho2 - puntos_fuera(numfichmedio, kx, ho2, strg), "0")
                    Call rutpunto(cad14)

                    cad15 = Format(nk, "0.000")
                    Call rutpunto(cad15)

4100:
                    ' Pad widths are 11 for station, elevation and the unprinted cad13, then 9 for
                    ' count and offset.
                    If Len(cado) < 11 Then
                        cado = " " + cado
                        GoTo 4100
                    End If

4102:
                    If Len(cad1) < 11 Then
                        cad1 = " " + cad1
                        GoTo 4102
                    End If

4104:
                    If Len(cad13) < 11 Then
                        cad13 = " " + cad13
                        GoTo 4104
                    End If

4106:
                    If Len(cad14) < 9 Then
                        cad14 = " " + cad14
                        GoTo 4106
                    End If

4108:
                    If Len(cad15) < 9 Then
                        cad15 = " " + cad15
                        GoTo 4108
                    End If

                    If ho2 <> 0 Then
                        nombre = cado + " " + cad1 + " " + cad14
                        PrintLine(numfichasc2, nombre)
                    End If

                    If ho2 = 0 Then
                        nombre = "   " + cad15 + " " + cad1 + " " + cado1
                        PrintLine(numfichasc2, nombre)
                    End If

4110:
                Next

            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numfictemp)
        End If

        ' For this model the whole section conversion is delegated to DataConvert_Tunel. None of
        ' the files above are opened.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then

            Call DataConvert_Tunel()

        End If

        ' Superelevation step: the gate tests the text box, but the file opened is the full path
        ' in nomperaltetot.
        If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then
            Dim fp As regismedioperal
            Dim matrix(1000, 3) As Double, matrixx(500, 1) As Double, matrixy(500, 1) As Double, valor As Boolean

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomperaltetot, OpenMode.Input)

            inigeop = Len(fp)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\" + "intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , inigeop)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\" + "intermedio2.mpr", OpenMode.Output)
            ' Same marker-record scheme: record 1 holds 9 and data starts at record 4.
            fp.pepk = 9
            FilePut(numfichmedio, fp, 1)
            conta_perx = 3
            j = 0
            conta = 0
            valor = False
13055:
            ' GoTo 13044 lands on the Loop line, so a skipped line just moves on to the next EOF
            ' test.
            Do While EOF(numfichasc) = False
                basi = LineInput(numfichasc)
                lon = Len(basi)
                If lon = 0 Or Trim(basi) = "" Then
                    GoTo 13044
                End If
                basi10 = Mid(Trim(basi), 1, 1)

                ' Only lines whose first non-blank character is a digit, codes 48 to 57, are read.
                ' Headers and text lines are skipped.
                data = Asc(basi10)
                If data < 48 Or data > 57 Then GoTo 13044

                ' Tokens go into campo, split on spaces and control characters only.
                w = 1
                j = 0
                copia = ""
13024:
                basi10 = Mid(basi, w, 1)
                data = Asc(basi10)
                If basi10 = " " Or data < 33 Then
                    w = w + 1
                    If w <= lon Then
                        GoTo 13024
                    End If
                    GoTo 13034
                End If
                j = j + 1
13030:
                basi10 = Mid(basi, w, 1)
                data = Asc(basi10)
                If basi10 = " " Or data < 33 Then
                    copia = ""
                    GoTo 13024
                End If
                copia = copia + basi10
                campo(j) = copia
                w = w + 1
                If w <= lon Then
                    GoTo 13030
                End If

13034:
                opjji = ""
                opjjii = ""
                hgaf = ""
                ' Station is token 1, left superelevation token 2 and right superelevation token
                ' 4; token 3 is not read.
                pkalz = campo(1)
                hgaf = campo(2)
                opjjii = campo(4)
                Call rutpunto(pkalz)
                Call rutpunto(hgaf)
                Call rutpunto(opjjii)
                conta_perx = conta_perx + 1
                fp.pepk = Val(pkalz)
                fp.pepeiz = Val(hgaf)
                fp.pepede = Val(opjjii)

                FilePut(numfichmedio, fp, conta_perx)
                ' Tokens 1 to 4 are cleared so a shorter next line cannot reuse them.
                For jj = 1 To 4
                    campo(jj) = ""
                Next
13044:
            Loop

13066:
            ' The input is closed before the count check, so the failure path only has to close
            ' the other two files.
            FileClose(numfichasc)
            If conta_perx <= 4 Then
                Call mensaje(frase29 + nomperalte.Text, "A", frase0, respuesta)
                FileClose(numfichasc2, numfichmedio)
                finalizar = True
                Exit Sub
            End If

            If conta_perx > 4 Then
                verperalte2.Enabled = True
                If conta_perx > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = conta_perx
                    progreso1.Value = 4
                End If

                ' The fixed header names the three columns, followed by one line per record at
                ' widths 11, 9 and 9.
                basi = "       PK          IZQ %       DER %"
                PrintLine(numfichasc2, basi)
                proceso.Text = frase40
                proceso.BackColor = colorfase1
                If conta_perx > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = conta_perx
                    progreso1.Value = 4
                End If
                For jj = 4 To conta_perx
                    progreso1.Value = jj
                    FileGet(numfichmedio, fp, jj)
                    pgs = fp.pepk
                    pgsi = fp.pepeiz
                    pgsd = fp.pepede
                    opjji = Format(pgs, "0.000")
                    Call rutpunto(opjji)
                    hahj = Format(pgsi, "0.000")
                    Call rutpunto(hahj)
                    hae = Format(pgsd, "0.000")
                    Call rutpunto(hae)
12474:
                    If Len(opjji) < 11 Then
                        opjji = " " + opjji
                        GoTo 12474
                    End If
12476:
                    If Len(hahj) < 9 Then
                        hahj = " " + hahj
                        GoTo 12476
                    End If
12478:
                    If Len(hae) < 9 Then
                        hae = " " + hae
                        GoTo 12478
                    End If

                    basi = "   " + opjji + " " + hahj + "   " + hae
                    PrintLine(numfichasc2, basi)
                Next
            End If
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Exit Sub keeps the normal path from falling into the error handler.
        Exit Sub


errorhtra:
14464:
        ch = Err.Number
        ' Error 9 is subscript out of range, as when a line has more tokens than campos holds. Any
        ' other error is reported with its description and sets finalizar. Either way the open
        ' converter files are closed.
        If ch = 9 Then
            Call mensaje(frase24, "A", frase0, respuesta)
        Else
            Call mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        ' A handle of 0 was never assigned by FreeFile, so it is skipped. ftmome and numfictemp
        ' are locals, so they are nonzero only if the section step reached their FileOpen calls.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If ftmome <> 0 Then FileClose(ftmome)
        If numfictemp <> 0 Then FileClose(numfictemp)
    End Sub

End Class
