' Converts three kinds of survey listing into fixed-column intermediate files under direccionbase:
' a horizontal alignment, a vertical profile and cross sections, each run only when its check box
' is ticked and its file name is set. Each part reads digit-led rows into a random-access record
' file, reworks those records in place over several passes, then writes right-aligned columns to a
' text file. The cross-section part reads the profile records left in intermedio.maz, up to record
' totmedioalza, to give each station an elevation, so it depends on the profile part running
' first. If a part ends with too few records, it shows a message and leaves the Sub, so the later
' parts do not run. Runtime errors go to one shared handler that closes the open files.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the enabled parts in a fixed order: alignment, then profile, then cross sections. The
    ''' order matters because the cross-section part reads what the profile part left in
    ''' intermedio.maz and totmedioalza. Each part reuses medicionesproy as the number of the last
    ''' record written. It starts at 3 and is raised before each FilePut, so the first data row
    ''' always lands in record 4 and every loop below starts at 4.
    ''' </summary>
    Private Sub entra_cartomap()
        Dim indice, medicionesproy, codigo_error, numficheroinde As Integer
        Dim descripcion_error As String
        Dim frase, ventcar As String

        ' The alignment part runs only when its check box is ticked and the file name is not blank
        ' after trimming. Otherwise it is skipped and the method moves on to the profile part.
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            'INICIO
            Dim codigo As String

            '<<PLANTA>>
            Dim z, desarrollo As Double
            Dim acota, xx, yy, zz, radio, parametro, si, sf As Double
            ' Fields of one row go in slots 1 to 9; slot 0 is never used. The slots are cleared
            ' before each row is parsed.
            Dim elem(9) As String
            Dim carac As String
            Dim sentchar, esp, codasc, indice1 As Integer
            Dim i, j As Integer
            Dim lineas As String
            Dim interm As Double
            Dim psk As Double
            Dim pos_suma, ind, Lc As Integer
            Dim izquierda, derecha, juntoplus As String
            Dim tipo, ant_carac As String
            Dim a, b, c, d, e, f As String

            On Error GoTo errores
            'abrimos el análisis *.ASC
            numfichasc = FreeFile()

            FileOpen(numfichasc, nomplantatot, OpenMode.Input)

            'abrimos  fichero acceso random para cargar el array intermedio
            Dim mediointerm As regismedioplanta
            ' For a random-access file, the record length passed to FileOpen must equal the
            ' structure size. Then record number k always maps to the same fixed offset, and
            ' FileGet and FilePut can jump straight to any record.
            indice = Len(mediointerm)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , indice)

            'creamos *.txt intermedio 2
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\intermedio2.mpl", OpenMode.Output)

            ' Record 1 carries the value 9 in ppk as a marker. Records 2 and 3 are never written
            ' by this part; real data starts at record 4.
            mediointerm.ppk = 9

            FilePut(numfichmedio, mediointerm, 1)

            medicionesproy = 3
            tipo = ""
            proceso.Text = frase8
            proceso.BackColor = colorfase1
            Do
55:
                ' The fields are cleared first so a row with fewer fields does not inherit
                ' trailing values from the row before it.
                For i = 1 To 9
                    elem(i) = ""
                Next
58:
                lineas = LineInput(numfichasc) + vbCrLf

                lineas = Trim(lineas)
                If Trim(lineas) = "" Or Len(lineas) = 0 Then
                    Continue Do
                End If
                ' Only rows whose first character is a digit from 0 to 9 (codes 48 to 57) are
                ' data. Headings and titles are skipped without being parsed.
                If Asc(Mid(lineas, 1, 1)) < 48 Or Asc(Mid(lineas, 1, 1)) > 57 Then
                    Continue Do
                End If

                indice = Len(lineas)
                'se eliminan el retorno de carro y el avance de lìnea
                lineas = Mid(lineas, 1, indice - 2)
                indice = indice - 2
                If indice = 0 Then
                    Exit Do
                End If

                ' This is a hand-made tokenizer. Label 1024 skips separators: space, comma or any
                ' code below 33, which includes tab. The first non-separator starts a new field
                ' and raises esp. Label 1030 then appends characters to ant_carac, storing the
                ' growing text in elem(esp) after each character. A separator resets the text and
                ' goes back to 1024. Passing the end of the line jumps to 1034. For example,
                ' "0+050 12.5,3" gives elem(1)="0+050", elem(2)="12.5" and elem(3)="3".
                sentchar = 1
                esp = 0
                ant_carac = ""
1024:
                carac = Mid(lineas, sentchar, 1)
                codasc = Asc(carac)
                If carac = " " Or carac = "," Or codasc < 33 Then
                    sentchar = sentchar + 1
                    If sentchar > indice Then GoTo 1034
                    GoTo 1024
                End If
                esp = esp + 1
1030:
                carac = Mid(lineas, sentchar, 1)
                codasc = Asc(carac)
                If carac = " " Or carac = "," Or codasc < 33 Then
                    ant_carac = ""
                    GoTo 1024
                End If
                ant_carac = ant_carac + carac
                elem(esp) = ant_carac
                sentchar = sentchar + 1
                If sentchar <= indice Then GoTo 1030
1034:
                codigo = ""
                xx = 0
                yy = 0
                z = 0
                radio = 0
                parametro = 0
                carac = ""
                desarrollo = 0
                For i = 1 To 9
                    rutpunto(elem(i))
                Next
                ' Fields are taken in fixed positions: station code, X, Y, the fourth field, Z,
                ' length, a text field, radius and parameter. Every field passes through rutpunto
                ' before Val reads it.
                codigo = elem(1)
                xx = Val(elem(2))
                yy = Val(elem(3))
                acota = Val(elem(4))
                z = Val(elem(5))
                desarrollo = Val(elem(6))
                carac = elem(7)
                radio = Val(elem(8))
                parametro = Val(elem(9))
                ' The station value drops the last "+" in the code and reads the joined digits.
                ' For "1+234.567", izquierda is "1" and derecha is "234.567", so juntoplus is
                ' "1234.567" and psk is 1234.567. Likewise "12+050.5" becomes 12050.5.
                Lc = 1
                For ind = Lc To Len(codigo)
                    If Mid(codigo, ind, 1) = "+" Then pos_suma = ind
                Next ind
                izquierda = Mid(codigo, 1, pos_suma - 1)
                derecha = Mid(codigo, pos_suma + 1, Len(codigo) - pos_suma)
                juntoplus = izquierda + derecha
                psk = Val(juntoplus)

                ' Every parsed row is stored, including rows with zero length. Those rows take
                ' part in the typing and radius passes and are only left out when the text file is
                ' written.
                medicionesproy = medicionesproy + 1
                mediointerm.ppk = psk
                mediointerm.pxx = xx
                mediointerm.pyy = yy
                mediointerm.paz = z
                mediointerm.pradio = radio
                mediointerm.pparam = parametro
                mediointerm.plongi = desarrollo
                FilePut(numfichmedio, mediointerm, medicionesproy)
44:
            Loop Until EOF(numfichasc)  'final del DO-WHILE
66:
            ' The progress bar runs from 4 to the last record, so progreso1.Value can be set
            ' straight to the record number in each loop below.
            If medicionesproy > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = medicionesproy
                progreso1.Value = 4
            End If
            proceso.Text = frase10
            proceso.BackColor = colorfase1
            ' Gives each record except the last a type code. A non-zero parameter gives 3.
            ' Otherwise the radius decides: 0 gives 1 and non-zero gives 2. Every case is covered,
            ' so interm is always set. For example, radius 250 with parameter 0 gives type 2. The
            ' output writes 1, 2 and 3 as "rec", "cir" and "clo".
            For i = 4 To medicionesproy - 1
                progreso1.Value = i
                FileGet(numfichmedio, mediointerm, i)
                radio = mediointerm.pradio
                parametro = mediointerm.pparam
                If radio = 0 And parametro = 0 Then
                    interm = 1
                End If
                If radio <> 0 And parametro = 0 Then
                    interm = 2
                End If
                If parametro <> 0 Then
                    interm = 3
                End If
                mediointerm.ptipo = interm
                mediointerm.pradio = radio
                FilePut(numfichmedio, mediointerm, i)
                indice = interm
            Next

            ' A single spiral between two straights is split into two spiral records. The tail
            ' is moved up one record number to open a gap, the first copy gets radius 0, and
            ' the second copy's station is raised by 0.001 so the two do not share a station.
            ' The bound is read again on each pass, so records pushed up by a split are checked
            ' too.
            i = 4
            ' Here z is not an elevation: it holds the radius of record i. indice, interm and
            ' indice1 hold the types of records i, i+1 and i+2.
            Do While i <= medicionesproy - 2
                progreso1.Value = i
                FileGet(numfichmedio, mediointerm, i)
                z = mediointerm.pradio
                parametro = mediointerm.pparam
                indice = mediointerm.ptipo
                FileGet(numfichmedio, mediointerm, i + 1)
                radio = mediointerm.pradio
                parametro = mediointerm.pparam
                interm = mediointerm.ptipo
                FileGet(numfichmedio, mediointerm, i + 2)
                zz = mediointerm.pradio
                xx = mediointerm.pparam
                indice1 = mediointerm.ptipo
                If indice = 1 And interm = 3 And indice1 = 1 Then

                    ' Records are copied from the top down, so each one is read before its slot is
                    ' overwritten. With medicionesproy=10 and i=5, records 6 to 10 move to 7 to
                    ' 11. Records 6 and 7 then hold the same data, and the lines after this adjust
                    ' them.
                    For j = medicionesproy To i + 1 Step -1

                        FileGet(numfichmedio, mediointerm, j)
                        FilePut(numfichmedio, mediointerm, j + 1)

                    Next

                    FileGet(numfichmedio, mediointerm, i + 1)
                    mediointerm.pradio = 0
                    FilePut(numfichmedio, mediointerm, i + 1)

                    FileGet(numfichmedio, mediointerm, i + 2)
                    mediointerm.ppk = mediointerm.ppk + 0.001
                    FilePut(numfichmedio, mediointerm, i + 2)
                    medicionesproy = medicionesproy + 1
                    progreso1.Maximum = medicionesproy
                End If
                i = i + 1
            Loop

            ' Gives each type-3 record at i+1 a radius taken from its neighbours. z and zz are the
            ' radii of records i and i+2, and desarrollo is the length of record i+1. radio starts
            ' as record i+1's own radius and is written back unchanged when no pattern below
            ' matches. After a split, for example, the two copies sit between a type-1 and a
            ' type-3 record, so neither is changed here.
            For i = 4 To medicionesproy - 2
                progreso1.Value = i

                FileGet(numfichmedio, mediointerm, i)
                z = mediointerm.pradio
                parametro = mediointerm.pparam
                indice = mediointerm.ptipo
                FileGet(numfichmedio, mediointerm, i + 1)
                radio = mediointerm.pradio
                parametro = mediointerm.pparam
                interm = mediointerm.ptipo
                desarrollo = mediointerm.plongi
                FileGet(numfichmedio, mediointerm, i + 2)
                zz = mediointerm.pradio
                xx = mediointerm.pparam
                indice1 = mediointerm.ptipo
                If interm = 3 Then
                    ' Between a type-1 and a type-2 record, the type-3 record takes the radius of
                    ' the type-2 neighbour. That is zz when the type-2 record follows and z when
                    ' it comes before.
                    If indice = 1 And indice1 = 2 Then radio = zz
                    If indice = 2 And indice1 = 1 Then radio = z
                    ' Between two type-2 records whose radii have the same sign, the smaller
                    ' absolute radius wins. With z=300 and zz=500 it picks 300; with z=500 and
                    ' zz=300 the else branch also picks 300. When the signs differ, the else
                    ' branch first sets zz and the lines below may replace it.
                    If indice = 2 And interm = 3 And indice1 = 2 Then
                        If (z > 0 And zz > 0 Or z < 0 And zz < 0) And Math.Abs(z) < Math.Abs(zz) Then
                            radio = z
                        Else
                            radio = zz
                        End If
                        ' With opposite signs, the record's length is compared with A²/R for each
                        ' neighbour, using the relation A² = R·L. With A=100, z=200 and zz=-400:
                        ' si=50 and sf=25. A length of 50 matches si within 0.01, so radio=200. If
                        ' both match, sf wins because it is tested last. If neither matches, zz
                        ' stays.
                        If z > 0 And zz < 0 Or z < 0 And zz > 0 Then
                            si = Math.Abs(parametro ^ 2 / z)
                            sf = Math.Abs(parametro ^ 2 / zz)
                            If (si - 0.01 < desarrollo And desarrollo < si + 0.01) Then
                                radio = z
                            End If
                            If (sf - 0.01 < desarrollo And desarrollo < sf + 0.01) Then
                                radio = zz
                            End If
                        End If
                    End If
                    ' A type-3 record between a type-2 and another type-3 takes the preceding
                    ' radius. The mirrored case on the next test takes the following radius.
                    If indice = 2 And interm = 3 And indice1 = 3 Then
                        radio = z
                    End If
                    If indice = 3 And interm = 3 And indice1 = 2 Then
                        radio = zz
                    End If
                    ' Only records of type 3 are rewritten. Every other record keeps the radius
                    ' stored by the parsing pass.
                    FileGet(numfichmedio, mediointerm, i + 1)
                    mediointerm.pradio = radio
                    FilePut(numfichmedio, mediointerm, i + 1)
                End If
            Next

            ' A count of 4 or less means at most one data record. The message names the file, all
            ' three handles are closed and finalizar is set. Leaving the Sub here also skips the
            ' profile and cross-section parts.
            If medicionesproy <= 4 Then
                frase = frase29 + nomplanta.Text
                ventcar = "A"
                mensaje(frase, ventcar, frase0, respuesta)
                FileClose(numfichasc, numfichasc2, numfichmedio)
                finalizar = True
                Exit Sub
            Else
                If medicionesproy > 4 Then
                    verplanta2.Enabled = True
                    graficplan2.Enabled = True
                    '<<tamaña proyeccion<<<<<<<<<<<<<<<<<<<<<<<

                    If medicionesproy > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = medicionesproy
                        progreso1.Value = 4
                    End If
                    lineas = frase11

                    PrintLine(numfichasc2, lineas)

                    proceso.Text = frase12
                    proceso.BackColor = colorfase1

                    ' Writes one text row per record after the heading line, with the last record
                    ' written as the closing row.
                    For i = 4 To medicionesproy

                        progreso1.Value = i
                        FileGet(numfichmedio, mediointerm, i)
                        psk = mediointerm.ppk
                        xx = mediointerm.pxx
                        yy = mediointerm.pyy
                        z = mediointerm.paz
                        radio = mediointerm.pradio
                        parametro = mediointerm.pparam
                        desarrollo = mediointerm.plongi
                        interm = mediointerm.ptipo
                        ' Records with zero length are left out, except the last record. The last
                        ' one is always written, with length and type forced to 0 and its tag
                        ' replaced by "p.f".
                        If i <> medicionesproy And desarrollo = 0 Then
                            Continue For
                        End If
                        If i = medicionesproy Then
                            desarrollo = 0
                            interm = 0
                        End If
                        ' Each value is formatted to a fixed number of decimals and passed through
                        ' rutpunto. Z gets 10 decimals, radius 5 and the rest 6.
                        carac = Format(psk, "0.000000")
                        rutpunto(carac)
                        a = Format(xx, "0.000000")
                        rutpunto(a)
                        b = Format(yy, "0.000000")
                        rutpunto(b)
                        c = Format(z, "0.0000000000")
                        rutpunto(c)
                        d = Format(radio, "0.00000")
                        rutpunto(d)
                        e = Format(parametro, "0.000000")
                        rutpunto(e)
                        f = Format(desarrollo, "0.000000")
                        rutpunto(f)
                        If interm = 0 Then tipo = "   "
                        If interm = 1 Then tipo = "rec"
                        If interm = 2 Then tipo = "cir"
                        If interm = 3 Then tipo = "clo"
                        If i = medicionesproy Then tipo = "p.f"
100:
                        ' Each of these label loops adds one space at a time on the left until the
                        ' string reaches its width: 12 for station, 14 for X, Y and Z, 11 for
                        ' radius, 12 for parameter and length. For example, "12.500000" (9
                        ' characters) gets three spaces to reach 12. A longer string is left as it
                        ' is.
                        If Len(carac) < 12 Then carac = " " + carac : GoTo 100
102:
                        If Len(a) < 14 Then a = " " + a : GoTo 102
104:
                        If Len(b) < 14 Then b = " " + b : GoTo 104
106:
                        If Len(c) < 14 Then c = " " + c : GoTo 106
108:
                        If Len(d) < 11 Then d = " " + d : GoTo 108
110:
                        If Len(e) < 12 Then e = " " + e : GoTo 110
112:
                        If Len(f) < 12 Then f = " " + f : GoTo 112
                        ' Before the first written row, a "p.i" row repeats record 4's station and
                        ' coordinates, with literal zero length, radius and parameter. It appears
                        ' only when record 4 itself passes the zero-length filter above.
                        If i = 4 Then lineas = "p.i " + carac + " " + a + " " + b + " " + c + "     0.000000     0.00000     0.000000" : PrintLine(numfichasc2, lineas)

                        ' The columns come out in a different order from the record: tag, station,
                        ' X, Y, Z, then length, radius and parameter.
                        lineas = tipo + " " + carac + " " + a + " " + b + " " + c + " " + f + " " + d + " " + e : PrintLine(numfichasc2, lineas)
144:
                    Next
                End If
            End If
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0
        ' The profile part has the same gate as the alignment part. It writes intermedio.maz,
        ' which the cross-section part reads back later.
        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            'INICIO

            Dim regismedioalza As regismedioalza
            ' Profile rows can hold up to 10 fields, in slots 1 to 10.
            Dim elem(10) As String

            Dim kv, kv_ant, kv1, desarrollo, desarrollo1, pkcont_medio As Double
            Dim acota, acota_dist, acota1, acota1_prov, acota_prov, acota_p_pro As Double
            Dim diedro, alongi, rampa, rampa_ant, rampa_ent, rampa_sal, rampa_med, rampa_prev As Double
            Dim pkinicial, pkfinal As Double
            Dim elem1, carac, indexacc As String
            Dim sentchar, sentle, espacio, codasc, posicionsuma As Integer
            Dim i, j As Integer
            Dim sumaizquierda, sumaderecha, suma1 As String
            Dim a, b, c, d, e, f, g As String

            Dim lineas, entra As String

            On Error GoTo errores
            'abrimos el análisis *.ASC
            numfichasc = FreeFile()

            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)

            'abrimos  fichero acceso random para cargar el array intermedio
            indice = Len(regismedioalza)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , indice)

            'creamos *.txt intermedio 2
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\intermedio2.maz", OpenMode.Output)

            ' Uses the same layout as the alignment file: a marker of 9 in record 1 and data from
            ' record 4.
            regismedioalza.apk = 9

            FilePut(numfichmedio, regismedioalza, 1)

            medicionesproy = 3
            sentchar = 0
            proceso.Text = frase13
            proceso.BackColor = colorfase1
            entra = "antigua"

            ' The loop tests EOF before reading, so an empty file adds no records. Control then
            ' reaches the check at 636.
            Do While Not EOF(numfichasc)
3055:
                lineas = LineInput(numfichasc)

                lineas = Trim(lineas)
                ' The format is detected from the text of any line, using case-insensitive tests.
                ' "Longitud" selects V7; "Kv" together with "Cota vértice" selects antigua_2;
                ' otherwise the format stays antigua. The test runs on every line before that line
                ' is parsed, so a heading switches the format for the rows that follow it.
                If InStr(1, lineas, "Longitud", vbTextCompare) <> 0 Then
                    entra = "V7"
                End If

                If InStr(1, lineas, "Kv", vbTextCompare) <> 0 And InStr(1, lineas, "Cota vértice", vbTextCompare) <> 0 Then
                    entra = "antigua_2"
                End If
                sentchar = sentchar + 1
                indice = Len(lineas)

                If indice = 0 Then
                Else

                    ' Rows that do not start with a digit jump straight to 3044. They only clear
                    ' the fields and are never parsed.
                    If Asc(Mid(lineas, 1, 1)) < 48 Or Asc(Mid(lineas, 1, 1)) > 57 Then
                        GoTo 3044
                    End If

                    ' This is the same space, comma and control-character tokenizer as the
                    ' alignment part, with up to 10 fields.
                    sentle = 1
                    espacio = 0

                    indexacc = ""
3024:
                    elem1 = Mid(lineas, sentle, 1)
                    codasc = Asc(elem1)
                    If elem1 = " " Or elem1 = "," Or codasc < 33 Then
                        sentle = sentle + 1
                        If sentle > indice Then GoTo 3034
                        GoTo 3024
                    End If
                    espacio = espacio + 1
3030:
                    elem1 = Mid(lineas, sentle, 1)
                    codasc = Asc(elem1)
                    If elem1 = " " Or elem1 = "," Or codasc < 33 Then
                        indexacc = ""
                        GoTo 3024
                    End If
                    indexacc = indexacc + elem1
                    elem(espacio) = indexacc
                    sentle = sentle + 1
                    If sentle <= indice Then GoTo 3030
3034:
                    acota = 0
                    acota_dist = 0
                    alongi = 0
                    rampa_ent = 0
                    rampa_sal = 0
                    pkinicial = 0
                    pkfinal = 0

                    ' Only the first seven fields pass through rutpunto. Fields 8 and 9, which the
                    ' V7 format reads, go to Val as they are.
                    For i = 1 To 7
                        rutpunto(elem(i))
                    Next
                    elem1 = elem(1)

                    ' The station is built the same way as in the alignment part: "2+100.5" gives
                    ' 2100.5 in acota. Note that acota holds the station here, not an elevation.
                    For i = 1 To Len(elem1)
                        If Mid(elem1, i, 1) = "+" Then posicionsuma = i
                    Next i

                    sumaizquierda = Mid(elem1, 1, posicionsuma - 1)
                    sumaderecha = Mid(elem1, posicionsuma + 1, Len(elem1) - posicionsuma)
                    suma1 = sumaizquierda + sumaderecha
                    acota = Val(suma1)

                    ' antigua rows map elevation from field 3, incoming grade from field 5 and kv
                    ' from field 6. Length, outgoing grade and the segment bounds start at 0;
                    ' later passes fill them in.
                    If entra = "antigua" Then
                        medicionesproy = medicionesproy + 1
                        regismedioalza.apk = acota
                        regismedioalza.acota = Val(elem(3))
                        regismedioalza.akv = Val(elem(6))
                        regismedioalza.alongi = 0
                        regismedioalza.apenentra = Val(elem(5))
                        regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        regismedioalza.columna1 = elem(6)
                        regismedioalza.columna2 = ""
                        regismedioalza.columna3 = ""
                        FilePut(numfichmedio, regismedioalza, medicionesproy)
                    End If

                    If entra = "V7" Then

                        ' Every V7 row is remembered in the *_prov, kv_ant and rampa_ant
                        ' variables. The code at 528 uses these for the closing record.
                        acota_p_pro = acota
                        acota_prov = Val(elem(5))
                        kv_ant = Val(elem(9))
                        rampa_ant = Val(elem(7))

                        ' In V7 a row is stored only when field 8 is non-zero. Elevation, grade
                        ' and kv come from fields 5, 7 and 9.
                        If Val(elem(8)) <> 0 Then
                            medicionesproy = medicionesproy + 1
                            regismedioalza.apk = acota
                            regismedioalza.acota = Val(elem(5))
                            regismedioalza.akv = Val(elem(9))
                            regismedioalza.alongi = 0
                            regismedioalza.apenentra = Val(elem(7))
                            regismedioalza.apensale = 0
                            regismedioalza.apkinitram = 0
                            regismedioalza.apkfintram = 0
                            regismedioalza.columna1 = elem(9)
                            regismedioalza.columna2 = ""
                            regismedioalza.columna3 = ""
                            FilePut(numfichmedio, regismedioalza, medicionesproy)
                        End If

                    End If

                    ' antigua_2 stores the same fields as antigua and also keeps field 7's text in
                    ' columna2. The merge pass below reads it as an elevation.
                    If entra = "antigua_2" Then

                        medicionesproy = medicionesproy + 1
                        regismedioalza.apk = acota
                        regismedioalza.acota = Val(elem(3))
                        regismedioalza.akv = Val(elem(6))
                        regismedioalza.alongi = 0
                        regismedioalza.apenentra = Val(elem(5))
                        regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        regismedioalza.columna1 = elem(6)
                        regismedioalza.columna2 = elem(7)
                        regismedioalza.columna3 = ""
                        FilePut(numfichmedio, regismedioalza, medicionesproy)
                    End If
                End If
3044:
                ' The fields are cleared after every line, including skipped ones, so nothing
                ' carries over to the next row.
                For i = 1 To 10
                    elem(i) = ""
                Next
            Loop

            ' After the loop, the last V7 row read is always appended as one more record, whatever
            ' its field 8. This makes the profile end at the last listed station.
            If entra = "V7" Then

                medicionesproy = medicionesproy + 1
                regismedioalza.apk = acota_p_pro
                regismedioalza.acota = acota_prov
                regismedioalza.akv = kv_ant
                regismedioalza.alongi = 0
                regismedioalza.apenentra = rampa_ant
                regismedioalza.apensale = 0
                regismedioalza.apkinitram = 0
                regismedioalza.apkfintram = 0
                regismedioalza.columna1 = kv_ant
                regismedioalza.columna2 = ""
                regismedioalza.columna3 = ""
                FilePut(numfichmedio, regismedioalza, medicionesproy)

            End If

            ' antigua_2 merge: when records i-1, i and i+1 share one kv and record i has a
            ' non-zero columna2, the three collapse into one. That one record keeps record i's
            ' station and takes the columna2 value as its elevation. The For bound is fixed when
            ' the loop starts, so later passes still run up to the original count.
            If entra = "antigua_2" Then
                For i = 5 To medicionesproy
                    FileGet(numfichmedio, regismedioalza, i - 1)
                    acota_p_pro = regismedioalza.apk
                    acota_prov = regismedioalza.acota
                    kv_ant = regismedioalza.akv

                    FileGet(numfichmedio, regismedioalza, i)
                    acota = regismedioalza.apk
                    acota_dist = regismedioalza.acota
                    kv = regismedioalza.akv
                    diedro = Val(regismedioalza.columna2)

                    FileGet(numfichmedio, regismedioalza, i + 1)
                    acota1 = regismedioalza.apk
                    acota1_prov = regismedioalza.acota
                    kv1 = regismedioalza.akv
                    If kv_ant = kv And kv = kv1 And diedro <> 0 Then
                        FileGet(numfichmedio, regismedioalza, i)
                        regismedioalza.acota = diedro
                        FilePut(numfichmedio, regismedioalza, i)
                        ' The first shift removes record i+1. The second moves record i and
                        ' everything above it down one, overwriting i-1. For example, with i=5 the
                        ' old record 5, now carrying the new elevation, ends up at 4, and the old
                        ' record 7 at 5.
                        For j = i + 2 To medicionesproy
                            FileGet(numfichmedio, regismedioalza, j)
                            FilePut(numfichmedio, regismedioalza, j - 1)
                            FileGet(numfichmedio, regismedioalza, j - 1)
                            acota = regismedioalza.apk
                            acota_dist = regismedioalza.acota
                        Next
                        medicionesproy = medicionesproy - 1
                        For j = i To medicionesproy
                            FileGet(numfichmedio, regismedioalza, j)
                            FilePut(numfichmedio, regismedioalza, j - 1)
                            FileGet(numfichmedio, regismedioalza, j - 1)
                            acota = regismedioalza.apk
                            acota_dist = regismedioalza.acota
                        Next
                        medicionesproy = medicionesproy - 1

                    End If

                Next
            End If

            ' Works out the percent grade between each pair of neighbours and stores it as
            ' outgoing on the first and incoming on the second. Stations 100 and 200 with
            ' elevations 50 and 52 give (52-50)·100/100 = 2. Record 4 also has its kv and incoming
            ' grade set to 0, so the profile starts with no curve.
            For i = 4 To medicionesproy - 1
                FileGet(numfichmedio, regismedioalza, i)
                acota = regismedioalza.apk
                acota_dist = regismedioalza.acota

                FileGet(numfichmedio, regismedioalza, i + 1)
                acota1 = regismedioalza.apk
                acota1_prov = regismedioalza.acota
                rampa = (acota1_prov - acota_dist) * 100 / (acota1 - acota)

                If i = 4 Then
                    FileGet(numfichmedio, regismedioalza, i)
                    regismedioalza.akv = 0
                    regismedioalza.apenentra = 0
                    FilePut(numfichmedio, regismedioalza, i)
                End If
                FileGet(numfichmedio, regismedioalza, i)
                regismedioalza.apensale = rampa
                FilePut(numfichmedio, regismedioalza, i)
                FileGet(numfichmedio, regismedioalza, i + 1)
                regismedioalza.apenentra = rampa
                FilePut(numfichmedio, regismedioalza, i + 1)

            Next

            If entra <> "V7" Then

                ' For non-V7 files, the curve length is |kv·(outgoing − incoming)/100|. With
                ' kv=5000, incoming 2 and outgoing −1, this gives |5000·(−3)/100| = 150. Records
                ' with kv 0 keep length 0.
                For i = 4 To medicionesproy - 1
                    FileGet(numfichmedio, regismedioalza, i)
                    acota = regismedioalza.apk
                    acota_dist = regismedioalza.acota
                    kv = regismedioalza.akv
                    rampa_ent = regismedioalza.apenentra
                    rampa_sal = regismedioalza.apensale
                    If kv = 0 Then
                        Continue For
                    End If
                    alongi = kv * ((rampa_sal - rampa_ent) / 100)

                    alongi = Math.Abs(alongi)
                    FileGet(numfichmedio, regismedioalza, i)
                    regismedioalza.alongi = alongi
                    FilePut(numfichmedio, regismedioalza, i)
                Next
            End If

3066:
            ' Fewer than 4 means no data record was stored. The part shows frase28, closes its
            ' three files, sets finalizar and leaves the Sub.
            If medicionesproy < 4 Then
                ventcar = "A"
                mensaje(frase28, ventcar, frase0, respuesta)
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                finalizar = True
                proceso.Text = ""
                proceso.BackColor = colorfase0
                Exit Sub
            Else
                ' Removes records with no curve (kv 0) whose incoming and outgoing grades match to
                ' two decimals. If the grades on both sides of record i round to 1.50, every
                ' record from i+1 up moves down one. i is then lowered so the record that now
                ' fills slot i is tested too. Record 4 and the last record are never removed.
                For i = 5 To medicionesproy - 1

                    FileGet(numfichmedio, regismedioalza, i - 1)
                    acota_p_pro = regismedioalza.apk
                    acota_prov = regismedioalza.acota

                    FileGet(numfichmedio, regismedioalza, i)
                    acota = regismedioalza.apk
                    acota_dist = regismedioalza.acota
                    kv = regismedioalza.akv

                    FileGet(numfichmedio, regismedioalza, i + 1)
                    acota1 = regismedioalza.apk
                    acota1_prov = regismedioalza.acota
                    rampa_ant = (acota_dist - acota_prov) / (acota - acota_p_pro) * 100
                    pkcont_medio = (acota1_prov - acota_dist) / (acota1 - acota) * 100

                    If Math.Round(rampa_ant, 2) = Math.Round(pkcont_medio, 2) And kv = 0 Then
                        For j = i + 1 To medicionesproy
                            FileGet(numfichmedio, regismedioalza, j)
                            FilePut(numfichmedio, regismedioalza, j - 1)
                        Next
                        medicionesproy = medicionesproy - 1
                        i = i - 1
                    Else
                        Continue For
                    End If
838:
                Next

                If entra = "V7" Then
                    proceso.Text = frase15
                    proceso.BackColor = colorfase1

                    ' V7 files list each curve as two consecutive records carrying kv. This pass
                    ' merges each pair into one record and sets the incoming and outgoing grades
                    ' along the way. rampa_prev carries the outgoing grade of the last record
                    ' processed into the next one.
                    For i = 4 To medicionesproy - 1
                        FileGet(numfichmedio, regismedioalza, i - 1)
                        acota_p_pro = regismedioalza.apk
                        acota_prov = regismedioalza.acota
                        rampa_ant = regismedioalza.apenentra

                        FileGet(numfichmedio, regismedioalza, i)
                        acota = regismedioalza.apk
                        acota_dist = regismedioalza.acota
                        rampa_ent = regismedioalza.apenentra
                        kv = regismedioalza.akv
                        FileGet(numfichmedio, regismedioalza, i + 1)
                        acota1 = regismedioalza.apk
                        acota1_prov = regismedioalza.acota
                        rampa_med = regismedioalza.apenentra
                        kv1 = regismedioalza.akv

                        If i = 4 Then

                            ' Record 4 had its kv set to 0 by the grade pass. It gets zero
                            ' incoming grade and takes its stored incoming value as its outgoing
                            ' grade. That value seeds rampa_prev.
                            If kv = 0 Then
                                FileGet(numfichmedio, regismedioalza, i)
                                regismedioalza.apk = acota
                                regismedioalza.acota = acota_dist
                                regismedioalza.akv = 0
                                regismedioalza.alongi = 0
                                regismedioalza.apenentra = 0
                                regismedioalza.apensale = rampa_ent
                                regismedioalza.apkinitram = 0
                                regismedioalza.apkfintram = 0
                                FilePut(numfichmedio, regismedioalza, i)

                                rampa_prev = rampa_ent
                                Continue For
                            Else
                                If kv <> 0 Then
                                    ' When a curve's two records carry different non-zero kv
                                    ' values, the file is rejected with frase29. The files are
                                    ' closed, and the Sub ends without setting finalizar.
                                    If kv <> kv1 And kv1 <> 0 Then
                                        ventcar = "A"
                                        mensaje(frase29, ventcar, frase0, respuesta)
                                        FileClose(numfichasc)
                                        FileClose(numfichasc2)
                                        FileClose(numfichmedio)
                                        Exit Sub
                                    Else
                                        ' The merge puts the curve's point halfway between the two
                                        ' records and rises along the incoming grade. With
                                        ' stations 100 and 180, elevation 50 and incoming grade 2:
                                        ' length 80, station 140 and elevation 50 + 40·0.02 =
                                        ' 50.8. The outgoing grade is taken from record i+1's
                                        ' incoming grade.
                                        alongi = acota1 - acota
                                        acota = acota + alongi / 2
                                        acota_dist = acota_dist + alongi / 2 * (rampa_ent / 100)
                                        FileGet(numfichmedio, regismedioalza, i)
                                        regismedioalza.apk = acota
                                        regismedioalza.acota = acota_dist
                                        regismedioalza.akv = kv
                                        regismedioalza.alongi = alongi
                                        regismedioalza.apenentra = rampa_ent
                                        regismedioalza.apensale = rampa_med
                                        regismedioalza.apkinitram = 0
                                        regismedioalza.apkfintram = 0
                                        FilePut(numfichmedio, regismedioalza, i)
                                        rampa_prev = rampa_med
                                        ' The second record of the pair is deleted by shifting
                                        ' down, unless it is the last record.
                                        If i < medicionesproy - 1 Then
                                            For j = i + 2 To medicionesproy
                                                FileGet(numfichmedio, regismedioalza, j)
                                                FilePut(numfichmedio, regismedioalza, j - 1)

                                            Next
                                            medicionesproy = medicionesproy - 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If i <> 4 Then
                            If kv <> 0 Then
                                If kv <> kv1 And kv1 <> 0 Then
                                    ventcar = "A"

                                    mensaje(frase29, ventcar, frase0, respuesta)
                                    FileClose(numfichasc)
                                    FileClose(numfichasc2)
                                    FileClose(numfichmedio)
                                    Exit Sub
                                Else
                                    alongi = acota1 - acota
                                    acota = acota + alongi / 2
                                    acota_dist = acota_dist + alongi / 2 * (rampa_ent / 100)
                                    FileGet(numfichmedio, regismedioalza, i)
                                    regismedioalza.apk = acota
                                    regismedioalza.acota = acota_dist
                                    regismedioalza.akv = kv
                                    regismedioalza.alongi = alongi
                                    regismedioalza.apenentra = rampa_ent
                                    regismedioalza.apensale = rampa_med
                                    regismedioalza.apkinitram = 0
                                    regismedioalza.apkfintram = 0
                                    FilePut(numfichmedio, regismedioalza, i)
                                    rampa_prev = rampa_med
                                    If i < medicionesproy - 1 Then
                                        For j = i + 2 To medicionesproy
                                            FileGet(numfichmedio, regismedioalza, j)
                                            FilePut(numfichmedio, regismedioalza, j - 1)

                                        Next
                                        medicionesproy = medicionesproy - 1
                                    End If
                                End If
                            End If
                            ' A record with no curve gets the previous record's outgoing grade as
                            ' its incoming grade, and its own stored incoming grade becomes its
                            ' outgoing grade.
                            If kv = 0 Then
                                alongi = 0
                                rampa_sal = rampa_ent
                                rampa_ent = rampa_prev
                                FileGet(numfichmedio, regismedioalza, i)
                                regismedioalza.apk = acota
                                regismedioalza.acota = acota_dist
                                regismedioalza.akv = 0
                                regismedioalza.alongi = alongi
                                regismedioalza.apenentra = rampa_ent
                                regismedioalza.apensale = rampa_sal
                                regismedioalza.apkinitram = 0
                                regismedioalza.apkfintram = 0
                                FilePut(numfichmedio, regismedioalza, i)
                                rampa_prev = rampa_sal
                            End If

                        End If
                        '<<<ultimo registro, el último no secalcula   el longitudinal entre el anterior y el tramificado.<<<
                        If i = medicionesproy - 1 Then
                            ' Deletions lower medicionesproy, but the For bound stays fixed. So
                            ' once i reaches the second-to-last record, the last record gets its
                            ' incoming grade from rampa_prev and zero length. Exit For then ends
                            ' the loop there.
                            rampa_ent = rampa_prev
                            FileGet(numfichmedio, regismedioalza, i + 1)
                            regismedioalza.alongi = 0
                            regismedioalza.apenentra = rampa_ent
                            regismedioalza.apensale = 0
                            regismedioalza.apkinitram = 0
                            regismedioalza.apkfintram = 0
                            FilePut(numfichmedio, regismedioalza, i + 1)
                            Exit For
                        End If
45:
                    Next
                End If
7777:
48:
                proceso.Text = frase16
                proceso.BackColor = colorfase1

                ' empiezan los PK's iniciales y finales de tramo
                For i = 4 To medicionesproy - 1
                    ' Works out each record's segment start and end stations. A record with curve
                    ' length L spans from its station − L/2 to its station + L/2. A record with no
                    ' curve starts at its own station, or at the end of the previous curve. It
                    ' ends at the next station, or at the start of the next curve. For example,
                    ' station 100 with the next record at 300 and L 80 ends at 260.
                    If i > 4 Then
                        FileGet(numfichmedio, regismedioalza, i - 1)
                        acota_p_pro = regismedioalza.apk
                        desarrollo1 = regismedioalza.alongi
                        pkfinal = regismedioalza.apkfintram

                    End If
                    FileGet(numfichmedio, regismedioalza, i + 1)
                    acota1 = regismedioalza.apk
                    desarrollo = regismedioalza.alongi
                    If i > 4 Then
                        FileGet(numfichmedio, regismedioalza, i - 1)
                        acota_p_pro = regismedioalza.apk
                        desarrollo1 = regismedioalza.alongi
                    End If
                    FileGet(numfichmedio, regismedioalza, i)
                    acota = regismedioalza.apk
                    acota_dist = regismedioalza.acota
                    alongi = regismedioalza.alongi
                    ' For record 4 there is no previous record, so a record with no curve always
                    ' starts at its own station.
                    If i = 4 Then
                        If alongi = 0 Then
                            pkinicial = acota
                            If desarrollo = 0 Then
                                pkfinal = acota1
                            Else
                                pkfinal = acota1 - desarrollo / 2
                            End If
                        End If
                        If alongi <> 0 Then
                            pkinicial = acota - alongi / 2
                            pkfinal = acota + alongi / 2
                        End If
                    End If

                    If i <> 4 Then
                        If alongi = 0 Then
                            If desarrollo1 = 0 Then pkinicial = acota
                            ' The previous curve ends half its length past its station. With the
                            ' previous record at 300 and L 80, the segment starts at 340.
                            If desarrollo1 <> 0 Then pkinicial = acota_p_pro + desarrollo1 / 2
                            If desarrollo = 0 Then pkfinal = acota1
                            If desarrollo <> 0 Then pkfinal = acota1 - desarrollo / 2
                        End If
                        If alongi <> 0 Then
                            pkinicial = acota - alongi / 2
                            pkfinal = acota + alongi / 2
                        End If
                    End If

                    FileGet(numfichmedio, regismedioalza, i)
                    regismedioalza.apkinitram = pkinicial
                    regismedioalza.apkfintram = pkfinal
                    FilePut(numfichmedio, regismedioalza, i)
                Next

                ' The last record's segment runs from the end value worked out for the record
                ' before it up to the last record's own station.
                FileGet(numfichmedio, regismedioalza, medicionesproy)
                regismedioalza.apkinitram = pkfinal
                regismedioalza.apkfintram = regismedioalza.apk
                FilePut(numfichmedio, regismedioalza, medicionesproy)

                For i = 4 To medicionesproy
                    FileGet(numfichmedio, regismedioalza, i)
                    kv = regismedioalza.akv
                    rampa_ent = regismedioalza.apenentra
                    rampa_sal = regismedioalza.apensale
                    alongi = regismedioalza.alongi
                    If alongi <> 0 Then
                        ' Makes the sign of kv match the sign of the grade change. With kv=5000,
                        ' incoming 2 and outgoing −1, the change is negative, so kv becomes −5000.
                        ' Records with zero length are left alone.
                        If (kv < 0 And rampa_sal - rampa_ent > 0) Or (kv > 0 And rampa_sal - rampa_ent < 0) Then
                            regismedioalza.akv = -kv
                            FilePut(numfichmedio, regismedioalza, i)
                        End If
                    End If
                Next

                ' With at most one data record, the part shows frase29 with the file name, closes
                ' the files, sets finalizar and leaves the Sub, skipping the cross-section part.
                If medicionesproy <= 4 Then
                    ventcar = "A"
                    mensaje(frase29 + nomalzado.Text, ventcar, frase0, respuesta)
                    FileClose(numfichasc, numfichasc2, numfichmedio)
                    finalizar = True
                    Exit Sub
                Else
                    If medicionesproy > 4 Then
                        If medicionesproy > 3 Then
                            progreso1.Minimum = 4
                            progreso1.Maximum = medicionesproy
                            progreso1.Value = 4
                        End If
                        lineas = frase17

                        PrintLine(numfichasc2, lineas)

                        proceso.Text = frase18
                        proceso.BackColor = colorfase1

                        For i = 4 To medicionesproy

                            progreso1.Value = i
                            FileGet(numfichmedio, regismedioalza, i)
                            acota = regismedioalza.apk
                            acota_dist = regismedioalza.acota
                            alongi = regismedioalza.alongi

                            rampa_ent = regismedioalza.apenentra
                            rampa_sal = regismedioalza.apensale
                            pkinicial = regismedioalza.apkinitram
                            pkfinal = regismedioalza.apkfintram
                            kv = regismedioalza.akv
                            ' Station gets 5 decimals, grades 6 and the other values 4. Each value
                            ' is then padded on the left by the label loops: station to 14, the
                            ' next five values to 11, and the two segment bounds to 12.
                            carac = Format(acota, "0.00000")
                            rutpunto(carac)
                            a = Format(acota_dist, "0.0000")
                            rutpunto(a)
                            b = Format(kv, "0.0000")
                            rutpunto(b)

                            c = Format(alongi, "0.0000")
                            rutpunto(c)

                            d = Format(rampa_ent, "0.000000")
                            rutpunto(d)
                            e = Format(rampa_sal, "0.000000")
                            rutpunto(e)

                            f = Format(pkinicial, "0.0000")
                            rutpunto(f)

                            g = Format(pkfinal, "0.0000")
                            rutpunto(g)
1100:
                            If Len(carac) < 14 Then carac = " " + carac : GoTo 1100
1102:
                            If Len(a) < 11 Then a = " " + a : GoTo 1102
1103:
                            If Len(b) < 11 Then b = " " + b : GoTo 1103
1104:
                            If Len(c) < 11 Then c = " " + c : GoTo 1104
1106:
                            If Len(d) < 11 Then d = " " + d : GoTo 1106
1108:
                            If Len(e) < 11 Then e = " " + e : GoTo 1108
1110:
                            If Len(f) < 12 Then f = " " + f : GoTo 1110
1112:
                            If Len(g) < 12 Then g = " " + g : GoTo 1112
                            ' Columns: station, elevation, kv, length, incoming and outgoing
                            ' grade, segment start and segment end. Wider gaps come before and
                            ' after the incoming grade.
                            lineas = carac + " " + a + " " + b + " " + c + "    " + d + "  " + e + " " + f + " " + g
                            PrintLine(numfichasc2, lineas)

                        Next
                    End If
                End If
                ' The cross-section part uses totmedioalza as the last record number to read from
                ' intermedio.maz.
                totmedioalza = medicionesproy

                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
            End If
        End If

        '<<<<SECCION<<<<<<<<<<<<<
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' This part runs for every model except the TXL one, which is handled by DataConvert_Tunel
        ' further down.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then

            'INICIO
            Dim regismediosecc As regismediosecc
            ' Used only to read the profile records from intermedio.maz, with the record length
            ' taken from the same structure.
            Dim regismedioalza As regismedioalza

            ' Only slots 1 to 9 are cleared and passed through rutpunto.
            Dim elem(15) As String
            Dim xcentro, pkanchoraya, anchocal, voladis, banderaanch, pkcontinicio, min_abs, max_abs, varcota_rasa As Double
            Dim pkcont_eje, pkcont_eje1, cota, cota1, longitu, rampa_ent, rampa_sal As Double
            Dim pkinicial, pkfinal, pkinicial_v, tang, tangv, r, parte_a, parte_b, parte_c As Double
            Dim elem1, indexacc, codigo As String
            Dim sentchar, sentle, espacio, codasc, carac11, posicionsuma, i, j As Integer
            Dim medicionesproy_x, pkcentro, compro_por_elem As Integer
            Dim sumaizquierda, sumaderecha, suma1 As String
            Dim a, b, c, d, e As String

            Dim lineas, entra As String
            Dim recortar, sobreancho As Boolean

            On Error GoTo errores
            'abrimos el análisis *.ASC
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

            'abrimos  fichero acceso random para cargar el array intermedio
            indice = Len(regismediosecc)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , indice)

            'creamos *.txt intermedio 2
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase + "\intermedio2.mse", OpenMode.Output)

            '<<<<medios de alzado <<<<<<
            indice = Len(regismedioalza)
            numficheroinde = FreeFile()
            FileOpen(numficheroinde, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , indice)

            ' Uses the same layout again: marker 9 in record 1 and data from record 4.
            regismediosecc.sepk = 9

            FilePut(numfichmedio, regismediosecc, 1)

            medicionesproy = 3
            sentchar = 0
            medicionesproy_x = 0
            ' pkcentro is the record number of the current station's heading record, where 0 means
            ' there is none yet. medicionesproy_x counts the point records written under that
            ' heading.
            pkcentro = 0

            proceso.Text = frase19
            proceso.BackColor = colorfase1

            entra = "antigua"

            Do
4055:
                For i = 1 To 9
                    elem(i) = ""
                Next i

                lineas = LineInput(numfichasc)

                sentchar = sentchar + 1
                indice = Len(lineas)

                ' The first line of the file is always skipped, whatever it contains.
                If sentchar = 1 Then Continue Do

                If Len(lineas) = 0 Then Continue Do

                ' A line containing "Tramo" or "Anchura" switches the parse to V7 for that line
                ' and every line after it.
                If InStr(1, lineas, "Tramo", vbTextCompare) <> 0 Or InStr(1, lineas, "Anchura", vbTextCompare) <> 0 Then
                    entra = "V7"
                End If
                i = Asc(Mid(lineas, 1, 1))
                ' Trim removes only spaces, so a line whose first character is a tab passes
                ' through as a point row. Any other line must start with a digit.
                If Asc(Mid(Trim(lineas), 1, 1)) <> 9 And Asc(Mid(Trim(lineas), 1, 1)) <> 32 Then
                    If Asc(Mid(Trim(lineas), 1, 1)) < 48 Or Asc(Mid(Trim(lineas), 1, 1)) > 57 Then
                        Continue Do
                    End If
                End If

                If indice = 0 Then GoTo 4066
                sentle = 1
                espacio = 0
                indexacc = ""
4024:
                ' Only tab separates fields here, so spaces stay inside a field. carac11 remembers
                ' the previous character code, so two tabs in a row insert a "0" field. For
                ' example, "1+200", tab, tab, "5.0" gives elem(1)="1+200", elem(2)="0" and
                ' elem(3)="5.0".
                elem1 = Mid(lineas, sentle, 1)
                codasc = Asc(elem1)
                If codasc = 9 And carac11 = 9 Then
                    espacio = espacio + 1
                    elem(espacio) = "0"
                End If
                carac11 = codasc

                If codasc = 9 Then
                    sentle = sentle + 1
                    If sentle > indice Then GoTo 4034
                    GoTo 4024
                End If
                espacio = espacio + 1
4030:
                elem1 = Mid(lineas, sentle, 1)
                codasc = Asc(elem1)
                If codasc = 9 Then
                    indexacc = ""
                    GoTo 4024
                End If
                carac11 = codasc
                indexacc = indexacc + elem1
                elem(espacio) = indexacc
                sentle = sentle + 1
                If sentle <= indice Then GoTo 4030
4034:
                ' critico aqui
                For i = 1 To 9
                    rutpunto(elem(i))
                Next
                If entra = "antigua" Then

                    ' solo pasa los que tienen tramo y eso M+
                    If Mid(elem(1), 2, 1) = "+" Or Mid(elem(1), 3, 1) = "+" Then
                        If Trim(elem(4)) <> "" And Trim(elem(5)) <> "" And Trim(elem(6)) <> "" And Trim(elem(7)) <> "" And Trim(elem(8)) <> "" Then
                            compro_por_elem = 1
                        End If
                        If Trim(elem(4)) = "" And Trim(elem(5)) = "" And Trim(elem(6)) = "" And Trim(elem(7)) = "" And Trim(elem(8)) = "" Then
                            compro_por_elem = 2
                        End If
                    End If

                    If compro_por_elem = 1 Then
                        If Mid(elem(1), 2, 1) = "+" Or Mid(elem(1), 3, 1) = "+" Then
                            ' Before a new heading record is written, the previous heading is
                            ' rewritten with the number of point records counted under it.
                            If pkcentro <> 0 Then
                                FileGet(numfichmedio, regismediosecc, pkcentro)
                                regismediosecc.senumpun = medicionesproy_x
                                FilePut(numfichmedio, regismediosecc, pkcentro)
                                medicionesproy_x = 0
                            End If

                            codigo = elem(1)
                            For i = 1 To Len(codigo)
                                If Mid(codigo, i, 1) = "+" Then posicionsuma = i
                            Next i

                            sumaizquierda = Mid(codigo, 1, posicionsuma - 1)
                            sumaderecha = Mid(codigo, posicionsuma + 1, Len(codigo) - posicionsuma)
                            suma1 = sumaizquierda + sumaderecha
                            pkanchoraya = Val(suma1)
                            ' In mode 1 the station row yields a heading record and its first
                            ' point: elevation from field 7, offset from field 5. The heading's
                            ' count of 1 is a placeholder until the next station or the end of the
                            ' file.
                            regismediosecc.sepk = pkanchoraya
                            regismediosecc.secota = 0
                            regismediosecc.senumpun = 1
                            regismediosecc.sedista = 0
                            regismediosecc.secodig = ""
                            medicionesproy = medicionesproy + 1

                            FilePut(numfichmedio, regismediosecc, medicionesproy)
                            pkcentro = medicionesproy
                            regismediosecc.sepk = 0
                            regismediosecc.secota = Val(elem(7))
                            regismediosecc.senumpun = 0
                            regismediosecc.sedista = Val(elem(5))
                            regismediosecc.secodig = ""
                            medicionesproy = medicionesproy + 1
                            FilePut(numfichmedio, regismediosecc, medicionesproy)
                            medicionesproy_x = 1
                        Else
                            ' A point row in mode 1 takes its elevation from field 6 and its
                            ' offset from field 4.
                            regismediosecc.sepk = 0
                            regismediosecc.secota = Val(elem(6))
                            regismediosecc.senumpun = 0
                            regismediosecc.sedista = Val(elem(4))
                            regismediosecc.secodig = ""
                            medicionesproy = medicionesproy + 1
                            FilePut(numfichmedio, regismediosecc, medicionesproy)
                            medicionesproy_x = medicionesproy_x + 1
                        End If
                    End If
                    If compro_por_elem = 2 Then
                        If Mid(elem(1), 2, 1) = "+" Or Mid(elem(1), 3, 1) = "+" Then
                            If pkcentro <> 0 Then
                                FileGet(numfichmedio, regismediosecc, pkcentro)
                                regismediosecc.senumpun = medicionesproy_x
                                FilePut(numfichmedio, regismediosecc, pkcentro)
                                medicionesproy_x = 0
                            End If

                            codigo = elem(1)
                            For i = 1 To Len(codigo)
                                If Mid(codigo, i, 1) = "+" Then posicionsuma = i
                            Next i

                            sumaizquierda = Mid(codigo, 1, posicionsuma - 1)
                            sumaderecha = Mid(codigo, posicionsuma + 1, Len(codigo) - posicionsuma)
                            suma1 = sumaizquierda + sumaderecha
                            pkanchoraya = Val(suma1)
                            ' In mode 2 the station row yields only a heading record, with count
                            ' 0. Its point rows then take elevation from field 5 and offset from
                            ' field 3.
                            regismediosecc.sepk = pkanchoraya
                            regismediosecc.secota = 0
                            regismediosecc.senumpun = 0
                            regismediosecc.sedista = 0
                            regismediosecc.secodig = ""
                            medicionesproy = medicionesproy + 1

                            FilePut(numfichmedio, regismediosecc, medicionesproy)
                            pkcentro = medicionesproy
                            medicionesproy_x = 0
                        Else
                            If medicionesproy_x = 0 Then
                                regismediosecc.sepk = 0
                                regismediosecc.secota = Val(elem(5))
                                regismediosecc.senumpun = 0
                                regismediosecc.sedista = Val(elem(3))
                                regismediosecc.secodig = ""
                            Else
                                regismediosecc.sepk = 0
                                regismediosecc.secota = Val(elem(5))
                                regismediosecc.senumpun = 0
                                regismediosecc.sedista = Val(elem(3))
                                regismediosecc.secodig = ""
                            End If
                            medicionesproy = medicionesproy + 1
                            FilePut(numfichmedio, regismediosecc, medicionesproy)
                            medicionesproy_x = medicionesproy_x + 1
                        End If
                    End If
                End If

                If entra = "V7" Then
                    ' V7 follows the same heading-plus-first-point pattern as mode 1, with the
                    ' fields shifted: fields 9 and 6 on the station row, and fields 8 and 5 on
                    ' point rows.
                    If Mid(elem(1), 2, 1) = "+" Or Mid(elem(1), 3, 1) = "+" Then
                        If pkcentro <> 0 Then
                            FileGet(numfichmedio, regismediosecc, pkcentro)
                            regismediosecc.senumpun = medicionesproy_x
                            FilePut(numfichmedio, regismediosecc, pkcentro)
                            medicionesproy_x = 0
                        End If

                        codigo = elem(1)
                        For i = 1 To Len(codigo)
                            If Mid(codigo, i, 1) = "+" Then posicionsuma = i
                        Next i

                        sumaizquierda = Mid(codigo, 1, posicionsuma - 1)
                        sumaderecha = Mid(codigo, posicionsuma + 1, Len(codigo) - posicionsuma)
                        suma1 = sumaizquierda + sumaderecha
                        pkanchoraya = Val(suma1)
                        regismediosecc.sepk = pkanchoraya
                        regismediosecc.secota = 0
                        regismediosecc.senumpun = 1
                        regismediosecc.sedista = 0
                        regismediosecc.secodig = ""
                        medicionesproy = medicionesproy + 1

                        FilePut(numfichmedio, regismediosecc, medicionesproy)
                        pkcentro = medicionesproy
                        regismediosecc.sepk = 0
                        regismediosecc.secota = Val(elem(9))
                        regismediosecc.senumpun = 0
                        regismediosecc.sedista = Val(elem(6))
                        regismediosecc.secodig = ""
                        medicionesproy = medicionesproy + 1
                        FilePut(numfichmedio, regismediosecc, medicionesproy)
                        medicionesproy_x = 1
                    Else
                        regismediosecc.sepk = 0
                        regismediosecc.secota = Val(elem(8))
                        regismediosecc.senumpun = 0
                        regismediosecc.sedista = Val(elem(5))
                        regismediosecc.secodig = ""
                        medicionesproy = medicionesproy + 1
                        FilePut(numfichmedio, regismediosecc, medicionesproy)
                        medicionesproy_x = medicionesproy_x + 1
                    End If
                End If

4044:
            Loop Until EOF(numfichasc)

            ' The last station's heading gets its point count here, because no later station row
            ' triggers the update.
            If pkcentro <> 0 Then
                FileGet(numfichmedio, regismediosecc, pkcentro)
                regismediosecc.senumpun = medicionesproy_x
                FilePut(numfichmedio, regismediosecc, pkcentro)
                medicionesproy_x = 0
            End If
4066:
            ' recortar is set to True here and not changed in this part, so a station outside the
            ' profile always gets 9999.
            recortar = True
            sobreancho = False

            proceso.Text = frase21
            proceso.BackColor = colorfase1

            progreso1.Maximum = medicionesproy
            ' min_abs and max_abs are the stations of the first and last profile records. They
            ' give the range the profile covers.
            If totmedioalza <> 0 Then
                FileGet(numficheroinde, regismedioalza, 4)
                min_abs = regismedioalza.apk
            End If

            If totmedioalza <> 0 Then
                FileGet(numficheroinde, regismedioalza, totmedioalza)
                max_abs = regismedioalza.apk
            End If

            For i = 4 To medicionesproy
                progreso1.Value = i
                FileGet(numfichmedio, regismediosecc, i)
                pkanchoraya = regismediosecc.sepk
                anchocal = regismediosecc.secota
                banderaanch = regismediosecc.senumpun
                voladis = regismediosecc.sedista
                codigo = regismediosecc.secodig

                '================================================================
                pkcontinicio = pkanchoraya
                ' Only heading records, whose count is non-zero, get a computed elevation. Point
                ' records keep the elevation read from the file.
                If banderaanch = 0 Then Continue For

                ' With no profile records, every heading gets 9999, which the output writes as
                ' "????".
                If totmedioalza = 0 Then
                    xcentro = 9999
                    GoTo 505
                End If

                If pkcontinicio < min_abs Or pkcontinicio > max_abs Then
                    sobreancho = True
                    If recortar = True Then
                        xcentro = 9999
                    Else
                        xcentro = 8888
                    End If
                End If

                For j = 4 To totmedioalza
                    FileGet(numficheroinde, regismedioalza, j)
                    pkcont_eje = regismedioalza.apk
                    cota = regismedioalza.acota
                    longitu = regismedioalza.alongi
                    rampa_ent = regismedioalza.apenentra
                    rampa_sal = regismedioalza.apensale
                    pkinicial = regismedioalza.apkinitram
                    pkfinal = regismedioalza.apkfintram
                    ' tang is 0 only for a record with no curve length. It then selects the
                    ' straight-grade formula instead of the curve formula.
                    tang = longitu / (rampa_sal - rampa_ent)

                    'PRIMERA PREGUNTA , DICE SI 100.004 ESTÁ ENTRE 700 Y 100.005
                    If pkinicial <= pkcontinicio And pkcontinicio <= pkfinal Then
                        If pkinicial = pkcontinicio And pkfinal = pkcontinicio Then
                            xcentro = cota

                        End If
                        'para líneas rectas
                        If tang = 0 Then
                            ' On a straight segment the elevation follows the outgoing grade past
                            ' the record's station and the incoming grade before it. With
                            ' elevation 50, outgoing grade 2 and a station 50 past the record, the
                            ' result is 50 + 50·0.02 = 51.
                            If pkcontinicio > pkcont_eje Then
                                xcentro = cota + (pkcontinicio - pkcont_eje) * (rampa_sal / 100)
                            Else
                                xcentro = cota + (pkcontinicio - pkcont_eje) * (rampa_ent / 100)
                            End If
                        End If
                        'para tangente distinta de 0
                        If tang <> 0 Then
                            ' On a curve the elevation follows a parabola from the curve start.
                            ' Take a curve at station 200, elevation 60, L 100, incoming 2 and
                            ' outgoing −2. Then r = 100/(−0.04) = −2500 and the curve starts at
                            ' 150. At station 200, xp=50: 59 + 1 + 2500/(−5000) = 59.5.
                            xp = pkcontinicio - pkinicial
                            parte_a = xp * (rampa_ent / 100)

                            r = longitu / ((rampa_sal - rampa_ent) / 100)
                            parte_b = xp * xp / (2 * r)
                            parte_c = cota - rampa_ent / 100 * (longitu / 2)
                            xcentro = parte_c + parte_a + parte_b
                        End If

                        Exit For
                    Else
                        If j < totmedioalza Then

                            ' For a station between the end of one segment and the start of the
                            ' next, the elevation is interpolated linearly between the two
                            ' records. With records at 100 (elevation 50) and 300 (elevation 54),
                            ' station 200 gives 52.
                            FileGet(numficheroinde, regismedioalza, j + 1)
                            pkcont_eje1 = regismedioalza.apk
                            cota1 = regismedioalza.acota
                            pkinicial_v = regismedioalza.apkinitram

                            'segunda pregunta DICE ,si 100.006 está entre 1500 desde 1501
                            If pkfinal <= pkcontinicio And pkcontinicio <= pkinicial_v Then

                                tangv = (cota1 - cota) / (pkcont_eje1 - pkcont_eje)
                                xcentro = cota + tangv * (pkcontinicio - pkcont_eje)
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' Modificacion intercalada
505:
                ' The computed elevation is written into the heading record's secota, replacing
                ' the 0 set while parsing.
                FileGet(numfichmedio, regismediosecc, i)
                regismediosecc.secota = xcentro
                FilePut(numfichmedio, regismediosecc, i)

            Next i

            '<<<<<<<<<<<<<<<TERMINE EL ANCHO DE RAYA <<<<<<<<<<<<<<<<
            If sobreancho = True Then
                ' A single warning is shown after the loop if any station fell outside the profile
                ' range.
                ventcar = "A"
                mensaje(frase22, ventcar, frase0, respuesta)
            End If

            ' With at most one record, the part shows frase29 with the file name, sets finalizar,
            ' closes all four files and leaves the Sub.
            If medicionesproy <= 4 Then
                frase = frase29 + nomseccion.Text
                ventcar = "A"
                mensaje(frase, ventcar, frase0, respuesta)
                finalizar = True
                FileClose(numfichasc, numfichasc2, numfichmedio, numficheroinde)
                Exit Sub
            Else
                If medicionesproy > 4 Then
                    verseccion2.Enabled = True
                    graficsec2.Enabled = True

                    If medicionesproy > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = medicionesproy
                        progreso1.Value = 4
                    End If

                    proceso.Text = frase23
                    proceso.BackColor = colorfase1

                    For i = 4 To medicionesproy

                        progreso1.Value = i

                        FileGet(numfichmedio, regismediosecc, i)
                        pkanchoraya = regismediosecc.sepk
                        anchocal = regismediosecc.secota
                        banderaanch = regismediosecc.senumpun
                        voladis = regismediosecc.sedista
                        codigo = regismediosecc.secodig

                        a = Format(pkanchoraya, "0.000")
                        rutpunto(a)

                        ' A value of 8888 drops the record from the output, and 9999 is written as
                        ' "????" instead of a number.
                        If anchocal = 8888 Then Continue For
                        If anchocal = 9999 Then
                            b = "????"
                        Else
                            b = Format(anchocal, "0.0000")
                            rutpunto(b)
                        End If

                        c = Format(varcota_rasa, "0.000")
                        rutpunto(c)

                        d = Format(banderaanch, "0")
                        rutpunto(d)
                        e = Format(voladis, "0.000")
                        rutpunto(e)
4100:
                        ' The fields are padded on the left: station, elevation and the third
                        ' column to 11, and count and offset to 9.
                        If Len(a) < 11 Then a = " " + a : GoTo 4100
4102:
                        If Len(b) < 11 Then b = " " + b : GoTo 4102
4104:
                        If Len(c) < 11 Then c = " " + c : GoTo 4104
4106:
                        If Len(d) < 9 Then d = " " + d : GoTo 4106
4108:
                        If Len(e) < 9 Then e = " " + e : GoTo 4108

                        ' A heading record writes its station, elevation and point count. A point
                        ' record writes its offset, elevation and code, with a three-space indent.
                        If banderaanch <> 0 Then
                            lineas = a + " " + b + " " + d
                            PrintLine(numfichasc2, lineas)
                        End If
                        If banderaanch = 0 Then
                            lineas = "   " + e + " " + b + " " + codigo
                            PrintLine(numfichasc2, lineas)
                        End If
4110:
                    Next i
                End If
            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numficheroinde)
        End If

        ' For the TXL model the cross sections go through DataConvert_Tunel instead, and none of
        ' the files above are opened.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
            DataConvert_Tunel()
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0
        Exit Sub
errores:
14464:
        codigo_error = Err.Number
        descripcion_error = Err.Description
        ' Error 9 is subscript out of range, raised when a row has more fields than elem
        ' holds. Any other error shows its own description and sets finalizar. Either way the
        ' open converter files are closed.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numficheroinde <> 0 Then FileClose(numficheroinde)
        ' For error 9 the message is frase24 and finalizar is left as it is.
        If codigo_error = 9 Then
            ventcar = "A"
            mensaje(frase24, ventcar, frase0, respuesta)
            Exit Sub
        Else
            ventcar = "A"
            mensaje(descripcion_error, ventcar, frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

    End Sub

End Class
