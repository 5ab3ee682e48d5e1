' Builds elevation-profile and cross-section data for the form from two text listings. The first
' listing, which is optional, gives a grade line as start, entry, vertex, exit and end lines. Its
' records are written to intermedio.maz, vertices without a curve that do not change grade are
' removed, and each vertex gets a curve length and a chainage range. The second listing holds
' section points under chainage lines. Those points go to intermedio.mse and are regrouped through
' moment.mse so each chainage gets a header record with its point count, and each header then gets
' an elevation computed from the grade line. The method ends by filling ToolComboPK, localpk and
' TrackBar1 and clicking ToolPrimerPerfil, leaving intermedio.mse open.
Imports System.Math

Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the shared fields nomalzado2tot, nomseccion2tot and direccionbase, and sets
    ''' totmedioalza, numfichmedio, posimat and localpk. An empty nomalzado2tot skips the grade-line
    ''' stage, but nomseccion2tot is always opened.
    ''' </summary>
    Private Sub modelo_HTRAZADO()
        ' campos holds the tokens of one line at indices 1 onward; index 0 is never filled.
        Dim i As Integer, campos(16) As String, punto As String, palabra2 As String
        Dim senal As Integer, j As Integer, hassect As Boolean, xa As Double
        Dim yua As Double, tipo As String, ximeta As Double
        Dim palabra3 As String, yimeta As Double, orienta As Double, kv As Double
        Dim tramo As Double, tramo2 As Double, cuadri As String, maxtramo As Integer
        Dim kr As Double, fff As Double, direc As String, kvtexto As String
        Dim hasmed As Boolean, izquie As Integer, pk1 As Double, pk2 As Double
        Dim incgeo As Double, tipoalza As Double, marcador As Double, dista As Double, codig As String
        Dim longi As Double, [long] As Integer, largo As Integer, posi As Integer, longsecc As Integer, longalza As Integer
        Dim numfich As Integer, numfichalza As Integer, quedab As Integer, primero As Integer, numpun As Integer, pklast As Integer
        Dim xmax As Double, ymax As Double, xa1 As Double, ximeta1 As Double, ximeta2 As Double, yimeta1 As Double
        Dim kro As Double, longsig As Double, pkini As Double, xa4 As Double
        Dim cotacal As Double, pkv As Double, cotav As Double, longv As Double, penent As Double, pensal As Double
        Dim pkent As Double, pksal As Double, pkv2 As Double, cotav2 As Double, pkent2 As Double, pend As Double
        Dim orien0 As Double, orien2 As Double, orien3 As Double, radio As Double, rr As Double
        Dim regmedioalza As regismedioalza
        Dim regmediosecc As regismediosecc

        ' The grade-line stage runs only when a file name is set; otherwise totmedioalza is not
        ' updated by this method.
        If nomalzado2tot <> "" Then
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzado2tot, OpenMode.Input, OpenAccess.Default)

            ' [long] is the byte length of one regismedioalza record and is passed as the fixed
            ' record length, so every FileGet and FilePut below addresses whole records by number.
            [long] = Len(regmedioalza)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.maz", OpenMode.Random, _
                OpenAccess.ReadWrite, , [long])

            ' Record 1 gets 9 in apk and records 2 and 3 are not written here, so data starts at
            ' record 4; that is why i starts at 3 and the later passes start at 4.
            regmedioalza.apk = 9

            FilePut(numfichmedio, regmedioalza, 1)

            i = 3
            senal = 0
            xa = 0
            yua = 0
            longi = 0
            tramo = 0
            tramo2 = 0
            fff = 0
            kr = 0
            kvtexto = ""
            cuadri = ""
            direc = ""
            ' Each pass reads one trimmed line; blank lines are skipped but still clear campos at
            ' the end of the pass.
            Do
                palabra2 = LineInput(numfichasc)
                palabra2 = Trim(palabra2)

                largo = Len(palabra2)

                If largo = 0 Then
                Else

                    'cambio punto por coma
                    palabra = palabra2
                    ' rutina_punto works on the shared variable palabra, so the text is copied
                    ' into it before each call and copied back afterwards.
                    Call rutina_punto()
                    palabra2 = palabra

                    posi = 1
                    maxtramo = 0
                    tipo = ""

                    ' Splits the line into campos(1), campos(2) and so on, on spaces, commas and
                    ' any character below code 33, with maxtramo counting tokens. The labelled
                    ' inner loop appends characters to tipo and rewrites campos(maxtramo) on each
                    ' one. At a separator it clears tipo and returns to this loop, which skips
                    ' separators and stops once posi passes largo. Example: 'VERTICE 3 1250 84
                    ' 12000' gives campos(1)='VERTICE', campos(3)='1250', campos(4)='84',
                    ' campos(5)='12000'.
                    Do
                        punto = Mid(palabra2, posi, 1)
                        senal = Asc(punto)
                        If punto = " " Or punto = "," Or senal < 33 Then
                            posi = posi + 1
                            If posi <= largo Then
                                Continue Do
                            End If

                        Else
                            maxtramo = maxtramo + 1
' Re-entered by GoTo for each further character of the same token; maxtramo is not incremented
' again here.
nuevamente2:
                            punto = Mid(palabra2, posi, 1)
                            senal = Asc(punto)
                            If punto = " " Or punto = "," Or senal < 33 Then
                                tipo = ""
                                Continue Do
                            End If
                            tipo = tipo & punto

                            campos(maxtramo) = tipo
                            posi = posi + 1
                            If posi <= largo Then
                                GoTo nuevamente2
                            End If
                        End If
                        Exit Do
                    Loop

                    'cambio punto por coma
                    For j = 1 To 6
                        palabra = campos(j)
                        Call rutina_punto()
                        campos(j) = palabra
                    Next j

                    ' The keyword tests use InStr with CompareMethod.Text, so they ignore case and
                    ' match anywhere in the line, not only in the first token.
                    If InStr(1, palabra2, "INICI", CompareMethod.Text) <> 0 Then
                        i = i + 1

                        ' A start line opens a block: fields 3 to 5 become the chainage, elevation
                        ' and leaving grade (apensale) of a new record. Only after such a line do
                        ' the other keywords count, through hassect.
                        xa = Val(campos(3))
                        yua = Val(campos(4))
                        tramo2 = Val(campos(5))

                        regmedioalza.apk = xa
                        regmedioalza.acota = yua
                        regmedioalza.akv = 0
                        regmedioalza.alongi = 0
                        regmedioalza.apenentra = 0
                        regmedioalza.apensale = tramo2
                        regmedioalza.apkinitram = 0
                        regmedioalza.apkfintram = 0
                        regmedioalza.columna1 = ""
                        regmedioalza.columna2 = ""
                        regmedioalza.columna3 = ""

                        FilePut(numfichmedio, regmedioalza, i)

                        hassect = True
                    ElseIf hassect Then

                        If InStr(1, palabra2, "ENTRADA", CompareMethod.Text) <> 0 Then

                            ' An entry line only stores values: field 3 in fff, field 4 in cuadri
                            ' and field 5 in tramo. They go into the next vertex record as
                            ' apkinitram, columna2 and apenentra.
                            fff = Val(campos(3))
                            cuadri = campos(4)
                            tramo = Val(campos(5))

                        ElseIf InStr(1, palabra2, "VERTEX", CompareMethod.Text) <> 0 Or InStr(1, palabra2, "VERTICE", CompareMethod.Text) <> 0 Then
                            ' Each vertex adds a record with chainage and elevation from fields 3
                            ' and 4. Field 5 passes through Val into kvtexto, which feeds both akv
                            ' and columna1; a non-zero akv marks a vertex with a curve in the
                            ' later passes.
                            i = i + 1
                            xa = Val(campos(3))
                            yua = Val(campos(4))
                            kvtexto = Val(campos(5))

                            regmedioalza.apk = xa
                            regmedioalza.acota = yua
                            regmedioalza.akv = kvtexto
                            regmedioalza.alongi = 0
                            regmedioalza.apenentra = tramo
                            regmedioalza.apensale = 0
                            regmedioalza.apkinitram = fff
                            regmedioalza.apkfintram = 0
                            regmedioalza.columna1 = kvtexto
                            regmedioalza.columna2 = cuadri
                            regmedioalza.columna3 = ""

                            FilePut(numfichmedio, regmedioalza, i)

                        ElseIf InStr(1, palabra2, "SORTIDA", CompareMethod.Text) <> 0 Or InStr(1, palabra2, "SALIDA", CompareMethod.Text) Then
                            ' An exit line adds no record. It reopens record i, the vertex just
                            ' written, and sets its exit chainage apkfintram, leaving grade
                            ' apensale and columna3 from fields 3, 5 and 4.
                            FileGet(numfichmedio, regmedioalza, i)

                            kr = Val(campos(3))
                            direc = campos(4)
                            tramo2 = Val(campos(5))

                            regmedioalza.apkfintram = kr
                            regmedioalza.apensale = tramo2
                            regmedioalza.columna3 = direc
                            FilePut(numfichmedio, regmedioalza, i)
                            ' Clearing the pending values gives a vertex without its own entry
                            ' line zeros instead of the previous vertex's values.
                            xa = 0
                            yua = 0
                            longi = 0
                            tramo = 0
                            tramo2 = 0
                            fff = 0
                            kr = 0
                            kvtexto = ""
                            cuadri = ""
                            direc = ""
                        ElseIf InStr(1, palabra2, "FINAL", CompareMethod.Text) <> 0 Then
                            ' End lines carry their values one field earlier than the others:
                            ' chainage in field 2, elevation in field 3 and arriving grade in
                            ' field 4. Clearing hassect makes every line up to the next start line
                            ' be ignored.
                            i = i + 1
                            xa = Val(campos(2))
                            yua = Val(campos(3))
                            tramo = Val(campos(4))

                            regmedioalza.apk = xa
                            regmedioalza.acota = yua
                            regmedioalza.akv = 0
                            regmedioalza.alongi = 0
                            regmedioalza.apenentra = tramo
                            regmedioalza.apensale = 0
                            regmedioalza.apkinitram = 0
                            regmedioalza.apkfintram = 0
                            regmedioalza.columna1 = ""
                            regmedioalza.columna2 = ""
                            regmedioalza.columna3 = ""

                            FilePut(numfichmedio, regmedioalza, i)

                            hassect = False
                        Else

                        End If
                    Else

                    End If
                End If

                ' Clears the fields the keyword branches read, so a short line cannot reuse values
                ' from the line before.
                For j = 1 To 6
                    campos(j) = ""
                Next j

            Loop Until EOF(numfichasc)
            FileClose(numfichasc)

            'quitar vertices con doble vertice
            For j = 5 To i - 1
                FileGet(numfichmedio, regmedioalza, j - 1)
                xmax = regmedioalza.apk
                ymax = regmedioalza.acota
                FileGet(numfichmedio, regmedioalza, j)
                xa = regmedioalza.apk
                yua = regmedioalza.acota
                kv = regmedioalza.akv
                FileGet(numfichmedio, regmedioalza, j + 1)
                xa1 = regmedioalza.apk
                yimeta = regmedioalza.acota
                pk1 = (yua - ymax) / (xa - xmax) * 100
                pk2 = (yimeta - yua) / (xa1 - xa) * 100
                If ((Round(pk1, 2)) = (Round(pk2, 2))) And kv = 0 Then
                    For izquie = j + 1 To i
                        FileGet(numfichmedio, regmedioalza, izquie)
                        FilePut(numfichmedio, regmedioalza, izquie - 1)
                    Next izquie
                    i = i - 1
                    ' Stepping j back makes the record that moved into slot j be tested against
                    ' its new neighbours on the next pass.
                    j = j - 1
                Else
                End If
            Next j

            'dar orientaciones de entradas y salidas
            For j = 4 To i - 1
                FileGet(numfichmedio, regmedioalza, j - 1)
                xmax = regmedioalza.apk
                ymax = regmedioalza.acota
                ximeta1 = regmedioalza.apenentra
                FileGet(numfichmedio, regmedioalza, j)
                xa = regmedioalza.apk
                yua = regmedioalza.acota
                ximeta = regmedioalza.apenentra
                kv = regmedioalza.akv
                fff = regmedioalza.apkinitram
                kr = regmedioalza.apkfintram
                FileGet(numfichmedio, regmedioalza, j + 1)
                xa1 = regmedioalza.apk
                yimeta = regmedioalza.acota
                ximeta2 = regmedioalza.apenentra
                yimeta1 = regmedioalza.akv

                ' Record 4 is the start point. It keeps its chainage and elevation, takes the
                ' arriving grade of record 5 as its leaving grade, and has its length and range
                ' fields zeroed.
                If j = 4 Then
                    FileGet(numfichmedio, regmedioalza, j)
                    regmedioalza.apk = xa
                    regmedioalza.acota = yua
                    regmedioalza.alongi = 0
                    regmedioalza.apenentra = 0
                    regmedioalza.apensale = ximeta2
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    FilePut(numfichmedio, regmedioalza, j)
                End If
                If j <> 4 Then
                    If kv <> 0 Then
                        longi = kr - fff
                        FileGet(numfichmedio, regmedioalza, j)
                        regmedioalza.alongi = longi
                        FilePut(numfichmedio, regmedioalza, j)
                    End If
                    If kv = 0 Then
                        longi = 0
                        FileGet(numfichmedio, regmedioalza, j)
                        regmedioalza.alongi = longi
                        FilePut(numfichmedio, regmedioalza, j)
                    End If
                End If
                ' At the last interior vertex the end record i also has its length, leaving grade
                ' and range fields zeroed, and the pass stops.
                If j = i - 1 Then
                    FileGet(numfichmedio, regmedioalza, j + 1)
                    regmedioalza.alongi = 0
                    regmedioalza.apensale = 0
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    FilePut(numfichmedio, regmedioalza, j + 1)
                    Exit For
                End If

            Next j


            ' Turns curve lengths into chainage ranges in apkinitram and apkfintram. A curved
            ' vertex covers its chainage ±alongi/2. A vertex without a curve covers from the end
            ' of the previous curve, or the previous vertex, to the start of the next curve, or
            ' the next vertex. Example: a vertex at 1000 with alongi 200 gets 900 to 1100, and a
            ' plain vertex after it followed by a plain vertex at 1500 gets 1100 to 1500.
            For j = 4 To i - 1
                If j > 4 Then
                    FileGet(numfichmedio, regmedioalza, j - 1)
                    xmax = regmedioalza.apk
                    ymax = regmedioalza.alongi
                    kro = regmedioalza.apkfintram
                End If
                FileGet(numfichmedio, regmedioalza, j + 1)
                xa1 = regmedioalza.apk
                longsig = regmedioalza.alongi
                FileGet(numfichmedio, regmedioalza, j - 1)
                xmax = regmedioalza.apk
                ymax = regmedioalza.alongi
                FileGet(numfichmedio, regmedioalza, j)
                xa = regmedioalza.apk
                yua = regmedioalza.acota
                longi = regmedioalza.alongi

                ' The start point's range runs from its own chainage to the start of the next
                ' curve, or to the next vertex if that vertex has no curve.
                If j = 4 Then
                    pkini = xa
                    If longsig = 0 Then
                        xa4 = xa1
                    End If
                    If longsig <> 0 Then
                        xa4 = xa1 - longsig / 2
                    End If
                End If

                If j <> 4 Then
                    If longi = 0 Then
                        If ymax = 0 Then
                            pkini = xa
                        End If
                        If ymax <> 0 Then
                            pkini = xmax + ymax / 2
                        End If
                        If longsig = 0 Then
                            xa4 = xa1
                        End If
                        If longsig <> 0 Then
                            xa4 = xa1 - longsig / 2
                        End If
                    End If
                    If longi <> 0 Then
                        pkini = xa - longi / 2
                        xa4 = xa + longi / 2
                    End If
                End If

                FileGet(numfichmedio, regmedioalza, j)
                regmedioalza.apkinitram = pkini
                regmedioalza.apkfintram = xa4
                FilePut(numfichmedio, regmedioalza, j)
            Next j
            ' The end record's range runs from xa4, the range end computed last, to its own
            ' chainage.
            FileGet(numfichmedio, regmedioalza, i)
            regmedioalza.apkinitram = xa4
            regmedioalza.apkfintram = regmedioalza.apk
            FilePut(numfichmedio, regmedioalza, i)

            FileClose(numfichmedio)

            ' totmedioalza keeps the last record number; the elevation lookup reads records 4 to
            ' totmedioalza.
            totmedioalza = i
        End If


        numfichasc = FreeFile()
        FileOpen(numfichasc, nomseccion2tot, OpenMode.Input, OpenAccess.Default)

        [long] = Len(regmediosecc)

        numfichmediosecc = FreeFile()
        ' Section points use their own record length from regismediosecc.
        FileOpen(numfichmediosecc, direccionbase + "\intermedio.mse", OpenMode.Random, _
           OpenAccess.ReadWrite, , [long])

        longsecc = Len(regmediosecc)

        ' moment.mse is a scratch file with the same record length, used to rebuild the section
        ' records with headers.
        numfich = FreeFile()
        FileOpen(numfich, direccionbase + "\moment.mse", OpenMode.Random, _
           OpenAccess.ReadWrite, , [long])

        longalza = Len(regmedioalza)

        numfichalza = FreeFile()
        ' The grade-line file is reopened on its own handle for the elevation lookups below.
        FileOpen(numfichalza, direccionbase + "\intermedio.maz", OpenMode.Random, _
           OpenAccess.ReadWrite, , longalza)

        ' As in the grade-line file, record 1 gets 9 and point records start at 4.
        regmediosecc.sepk = 9

        FilePut(numfichmediosecc, regmediosecc, 1)

        i = 3
        senal = 0
        ' Progress text is set on both forms, and DoEvents lets them repaint before the long read.
        formconvereje.proceso.Text = frase17
        formrepregraf.proceso.Text = frase17
        Application.DoEvents()
        hasmed = False

        Do
            For j = 1 To 16
                campos(j) = ""
            Next j

            palabra2 = LineInput(numfichasc)
            palabra2 = Trim(palabra2)
            largo = Len(palabra2)

            If largo = 0 Then
                ' A blank line ends the current section, so data lines are skipped until the next
                ' chainage line.
                hasmed = False
            Else
                ' A line starting with P.Q.: or P.K.: gives the chainage of the points that
                ' follow, taken from the text after the five-character prefix. The line after it
                ' is read and discarded.
                If (Mid(palabra2, 1, 5) = "P.Q.:" Or Mid(palabra2, 1, 5) = "P.K.:") Then

                    palabra3 = Mid(palabra2, 6, largo - 5)

                    'cambio punto por coma
                    palabra = palabra3
                    Call rutina_punto()
                    palabra3 = palabra

                    xa = Val(palabra3)
                    hasmed = True
                    palabra2 = LineInput(numfichasc)
                Else

                    ' This tokenizer splits only on spaces and characters below code 33; unlike
                    ' the grade-line tokenizer, it keeps commas inside tokens.
                    posi = 1
                    maxtramo = 0
                    tipo = ""

                    Do
                        punto = Mid(palabra2, posi, 1)
                        senal = Asc(punto)
                        If punto = " " Or senal < 33 Then
                            posi = posi + 1
                            If posi <= largo Then
                                Continue Do
                            End If

                        Else
                            maxtramo = maxtramo + 1
nuevamente:
                            punto = Mid(palabra2, posi, 1)
                            senal = Asc(punto)
                            If punto = " " Or senal < 33 Then
                                tipo = ""
                                Continue Do
                            End If
                            tipo = tipo & punto

                            campos(maxtramo) = tipo
                            posi = posi + 1
                            If posi <= largo Then
                                GoTo nuevamente
                            End If
                        End If
                        Exit Do
                    Loop

                    ' Data lines that do not follow a chainage line are dropped.
                    If hasmed = False Then
                        GoTo final
                    End If

                    yua = 0
                    longi = 0
                    tramo = 0
                    tramo2 = 0
                    fff = 0
                    kr = 0
                    'cambio punto por coma
                    For j = 1 To 16
                        palabra = campos(j)
                        Call rutina_punto()
                        campos(j) = palabra
                    Next j

                    ' Each data line gives one point tagged with the current chainage, with
                    ' elevation from field 7 and distance from field 5. Its senumpun of 0 marks it
                    ' as a point rather than a header.
                    i = i + 1
                    regmediosecc.sepk = xa
                    regmediosecc.secota = Val(campos(7))
                    regmediosecc.senumpun = 0
                    regmediosecc.sedista = Val(campos(5))
                    regmediosecc.secodig = ""
                    FilePut(numfichmediosecc, regmediosecc, i)

                    ' When field 10 is non-zero, the same line gives a second point, from fields
                    ' 14 and 12.
                    If Val(campos(10)) <> 0 Then
                        i = i + 1
                        regmediosecc.sepk = xa
                        regmediosecc.secota = Val(campos(14))
                        regmediosecc.senumpun = 0
                        regmediosecc.sedista = Val(campos(12))
                        regmediosecc.secodig = ""
                        FilePut(numfichmediosecc, regmediosecc, i)
                    End If

                End If
            End If
final:
        Loop Until EOF(numfichasc)
        FileClose(numfichasc)

        ' Regroups the points into moment.mse. Each run of consecutive records sharing a chainage
        ' is written as one header record (sepk the chainage, senumpun the point count, other
        ' fields zero) followed by the run's points. primero marks where the current run starts,
        ' numpun counts it, and quedab is the last record written; it starts at 3 so output also
        ' begins at record 4.
        marcador = -1
        j = 4
        tipoalza = 0
        numpun = 1
        primero = 4
        quedab = 3

        ' Record 4 seeds the first run, so numpun starts at 1 and the scan begins at record 5.
        FileGet(numfichmediosecc, regmediosecc, 4)
        xa = regmediosecc.sepk
        yua = regmediosecc.secota
        orienta = regmediosecc.senumpun
        dista = regmediosecc.sedista
        codig = regmediosecc.secodig
        tipoalza = xa
        formconvereje.proceso.Text = frase36
        formrepregraf.proceso.Text = frase36
        Application.DoEvents()

        Do
            j = j + 1
            If j > i Then
                Exit Do
            End If

            FileGet(numfichmediosecc, regmediosecc, j)
            xa = regmediosecc.sepk
            yua = regmediosecc.secota
            orienta = regmediosecc.senumpun
            dista = regmediosecc.sedista
            codig = regmediosecc.secodig

            If xa = tipoalza Then
                numpun = numpun + 1
                ' Reaching the last record inside the same run writes that run out: header, then
                ' records primero to i.
                If j = i Then
                    quedab = quedab + 1
                    regmediosecc.sepk = tipoalza
                    regmediosecc.senumpun = numpun
                    regmediosecc.secota = 0
                    regmediosecc.sedista = 0
                    regmediosecc.secodig = ""
                    FilePut(numfich, regmediosecc, quedab)
                    For izquie = primero To i
                        quedab = quedab + 1
                        FileGet(numfichmediosecc, regmediosecc, izquie)
                        FilePut(numfich, regmediosecc, quedab)
                    Next izquie
                    Exit Do
                End If
            End If
            ' A new chainage closes the run before it. Its header and records primero to j - 1 are
            ' written, then j is set back so the next pass re-reads the record that starts the new
            ' run, with numpun restarting from 0. Example: chainages 100, 100 and 120 in records 4
            ' to 6 become header(100, 2), two points, header(120, 1) and one point in records 4 to
            ' 8.
            If xa <> tipoalza Then
                incgeo = xa

                pklast = j

                quedab = quedab + 1
                regmediosecc.sepk = tipoalza
                regmediosecc.senumpun = numpun
                regmediosecc.secota = 0
                regmediosecc.sedista = 0
                regmediosecc.secodig = ""
                FilePut(numfich, regmediosecc, quedab)

                For izquie = primero To pklast - 1
                    quedab = quedab + 1
                    FileGet(numfichmediosecc, regmediosecc, izquie)
                    FilePut(numfich, regmediosecc, quedab)
                Next izquie

                j = pklast - 1
                primero = pklast
                tipoalza = incgeo
                numpun = 0
            Else
            End If
        Loop

        'paso fichero (provisional) salidas con cabeceras finales de secciones a izquier con indexadas
        For j = 1 To quedab
            FileGet(numfich, regmediosecc, j)
            FilePut(numfichmediosecc, regmediosecc, j)
        Next j

        i = quedab

        FileClose(numfich)

        ' hasmed is reused here to record whether any section chainage lies outside the grade
        ' line.
        hassect = True
        hasmed = False

        ' pkini and xa4 now hold the first and last grade-line chainages, the span within which
        ' elevations are computed.
        If totmedioalza <> 0 Then
            FileGet(numfichalza, regmedioalza, 4)
            pkini = regmedioalza.apk
        End If

        If totmedioalza <> 0 Then
            FileGet(numfichalza, regmedioalza, totmedioalza)
            xa4 = regmedioalza.apk
        End If

        ' Computes an elevation for each header record (senumpun non-zero) and stores it in that
        ' record's secota; point records are left as read.
        For j = 4 To i
            FileGet(numfichmediosecc, regmediosecc, j)
            xa = regmediosecc.sepk
            yua = regmediosecc.secota
            orienta = regmediosecc.senumpun
            dista = regmediosecc.sedista
            codig = regmediosecc.secodig
            tipoalza = xa

            If orienta <> 0 Then
                ' With no grade line, or with a chainage outside its span, the header gets 9999 in
                ' place of an elevation.
                If totmedioalza = 0 Then
                    cotacal = 9999
                Else

                    'fuera rango solo alzado
                    If tipoalza < pkini Or tipoalza > xa4 Then
                        hasmed = True
                        If hassect Then
                            cotacal = 9999
                        Else
                            cotacal = 8888
                        End If
                    End If

                    ' Searches for the record whose range holds the chainage. kv is the curve
                    ' length divided by the grade change and is 0 for a vertex without a curve.
                    For izquie = 4 To totmedioalza
                        FileGet(numfichalza, regmedioalza, izquie)
                        pkv = regmedioalza.apk
                        cotav = regmedioalza.acota
                        longv = regmedioalza.alongi
                        penent = regmedioalza.apenentra
                        pensal = regmedioalza.apensale
                        pkent = regmedioalza.apkinitram
                        pksal = regmedioalza.apkfintram
                        If longv = 0 Then
                            kv = 0
                        Else
                            kv = longv / (pensal - penent)
                        End If

                        If pkent <= tipoalza And tipoalza <= pksal Then
                            If pkent = tipoalza And pksal = tipoalza Then
                                cotacal = cotav
                            End If
                            ' Without a curve, the elevation follows the straight grade on the
                            ' chainage's side of the vertex. Example: a vertex at 500 with
                            ' elevation 100, arriving grade 2 and leaving grade -1 gives 100 + 50
                            ' × -0.01 = 99.5 at 550 and 100 - 50 × 0.02 = 99 at 450.
                            If kv = 0 Then
                                If tipoalza > pkv Then
                                    cotacal = cotav + (tipoalza - pkv) * (pensal / 100)
                                Else
                                    cotacal = cotav + (tipoalza - pkv) * (penent / 100)
                                End If
                            End If
                            If kv <> 0 Then
                                ' On a curve the elevation is a parabola measured from the range
                                ' start. It adds xp times the arriving grade and xp²/(2 × radio),
                                ' where radio is alongi over the grade change as a fraction, to
                                ' orien2. orien0 is not assigned in this method, so its term adds
                                ' 0. Example: a vertex at 1000 with elevation 50, grades 2 and -2
                                ' and alongi 200 gives radio = -5000 and orien2 = 48, so at 1000
                                ' (xp = 100) the result is 48 + 2 - 1 = 49.
                                xp = tipoalza - pkent
                                orien3 = xp * (penent / 100)
                                radio = longv / ((pensal - penent) / 100)
                                rr = xp * xp / (2 * radio)
                                orien2 = cotav - penent / 100 * (longv / 2) + orien0 * (longv / 2)
                                cotacal = orien2 + orien3 + rr
                            End If
                            GoTo siguiente
                        End If
                        ' A chainage in the gap between this record's range end and the next
                        ' record's range start is interpolated linearly between the two vertices.
                        ' Example: vertices at 1000 (elevation 50) and 1500 (elevation 45) give 50
                        ' + (-0.01 × 200) = 48 at 1200.
                        If izquie < totmedioalza Then
                            FileGet(numfichalza, regmedioalza, izquie + 1)
                            pkv2 = regmedioalza.apk
                            cotav2 = regmedioalza.acota
                            pkent2 = regmedioalza.apkinitram
                            If pksal <= tipoalza And tipoalza <= pkent2 Then
                                pend = (cotav2 - cotav) / (pkv2 - pkv)
                                cotacal = cotav + pend * (tipoalza - pkv)
                                GoTo siguiente
                            End If
                        End If
                    Next izquie

                End If
' Both the search path and the no-grade-line or out-of-span path arrive here and write cotacal
' into the header record.
siguiente:
                FileGet(numfichmediosecc, regmediosecc, j)
                regmediosecc.secota = cotacal
                FilePut(numfichmediosecc, regmediosecc, j)
            End If
        Next j

        FileClose(numfichalza)

        If hasmed Then
            ' One warning is shown if any section chainage fell outside the grade line.
            Call mensaje(frase22, "A", frase0, respuesta)
        End If

        ' numfichmedio now refers to the section file, which this method leaves open.
        numfichmedio = numfichmediosecc

        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18
        ' Lists each section chainage in ToolComboPK and in localpk, one row per header with
        ' posimat counting rows from 1. The columns hold the record number, the chainage, the
        ' computed elevation and the point count.
        Me.ToolComboPK.Items.Clear()
        posimat = 0
        For j = 4 To i
            FileGet(numfichmediosecc, regmediosecc, j)
            xa = regmediosecc.sepk
            cotarasan = regmediosecc.secota
            orienta = regmediosecc.senumpun
            If orienta <> 0 Then
                ToolComboPK.Items.Add(xa)
                posimat = posimat + 1
                localpk(posimat, 0) = j
                localpk(posimat, 1) = xa
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = orienta
            End If
        Next j

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        Me.TrackBar1.Minimum = 0
        ' TrackBar1 gets one position per listed section, from 0 to posimat - 1.
        Me.TrackBar1.Maximum = posimat - 1


        ' Clicking ToolPrimerPerfil runs its handler as if the user had pressed it, now that the
        ' lists are filled.
        ToolPrimerPerfil.PerformClick()

    End Sub

End Class
