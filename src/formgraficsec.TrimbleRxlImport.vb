' Reads an XML road-design export line by line as plain text. It turns the vertical alignment, the
' template positions and the template records into random-access work files and lookup arrays for
' this form. modelo_trimble_RXL drives one pass over the open text file in a fixed order. Vertical
' points and parabolas go to intermedio.alm. Each template station gets a grade-line elevation
' from calcula_cota_rasante, and each template record is handed to procesa_seccion. All stages
' share form-level file numbers, counters, string fields and arrays, and each stage resumes
' reading where the previous one stopped.
Option Strict Off
Option Explicit On

Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs three stages that must stay in this order because they share one sequential reader:
    ''' alignment, then template positioning, then template records. If the alignment or positioning
    ''' block is not found, all three files are closed, frase35 is shown and rutina_salir is called.
    ''' </summary>
    Private Sub modelo_trimble_RXL()
        Dim cabe As Integer
        Dim total As Integer
        Dim bandera7 As Boolean
        Dim bandera8 As Boolean
        Dim bandera9 As Boolean
        Dim regmedioalza As regismedioalza
        '
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim app0 As Double
        Dim alagi0 As Double
        Dim alagi As Double
        Dim apkini, apkfin As Double
        Dim acota As Double
        Dim pendiente As Double

        Dim apk0, apk1, atvert As Double
        Dim apvert As Double
        Dim limini, limfin As Double

        Dim an As Integer

        Dim regmediosecciones As regismediosecc

        regmedioalza = New regismedioalza()
        regmediosecciones = New regismediosecc()

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobtot, OpenMode.Input)
        ' Record lengths come from Len of the structures, so FilePut and FileGet address
        ' fixed-size slots by record number.
        cabe = Len(regmedioalza)
        numfichmedioalza = FreeFile()
        FileOpen(numfichmedioalza, direccionbase & "\intermedio.alm", OpenMode.Random, OpenAccess.ReadWrite, , cabe)
        an = Len(regmediosecciones)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , an)

        'primeros datos de totales, contadores y demas

        totmedioalza = 3
        ' totmedioalza was set to 3 just above, so the first vertex lands in record 4; every later
        ' loop over alignment records starts at 4.
        nlistpk = 0
        bandera7 = False

        '''''''PROCESO DE DATOS DE ALZADO.

        formconvereje.proceso.Text = frase19
        formrepregraf.proceso.Text = frase19
        ' Skips lines until the opening alignment tag, and the inner loop then consumes the block;
        ' bandera7 records that the block was seen at all.
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If InStr(1, lineatxt, "<VerticalAlignment>", 1) Then
                bandera8 = True
            End If
            While bandera8
                bandera7 = True

                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                Else
                    bandera8 = False
                    Exit While
                End If

                ' The shared string fields are cleared first because procesa_verticeRXL appends
                ' characters to them rather than assigning them.
                If InStr(1, lineatxt, "<VerticalPoint>", 1) <> 0 Then
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    pkinitramstr = ""
                    cotainitramstr = ""
                    pkfintramstr = ""
                    cotafintramstr = ""
                    pendientrastr = ""
                    pendisalstr = ""
                    kvstr = ""
                    procesa_verticeRXL()
                    totmedioalza = totmedioalza + 1
                    With regmedioalza
                        ' Val reads only the leading numeric part of a string, so an empty field
                        ' gives 0.
                        .apk = Val(pkstr)
                        .acota = Val(cotastr)
                        ' A plain vertex has zero length; later code uses alongi = 0 to tell
                        ' vertices from parabolas.
                        .alongi = 0
                        .apenentra = Val(pendientrastr)
                        .apensale = Val(pendisalstr)
                        .apkinitram = 0
                        .apkfintram = 0
                        .columna1 = ""
                        .columna2 = ""
                        .columna3 = ""
                        .columna6 = ""
                    End With
                    FilePut(numfichmedioalza, regmedioalza, totmedioalza)
                End If

                If InStr(1, lineatxt, "<VerticalParabola>", 1) <> 0 Then
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    pkinitramstr = ""
                    cotainitramstr = ""
                    pkfintramstr = ""
                    cotafintramstr = ""
                    pendientrastr = ""
                    pendisalstr = ""
                    kvstr = ""
                    ' A parabola record also keeps its length and its start and end stations as
                    ' filled in by procesa_acuerdoRXL.
                    procesa_acuerdoRXL()
                    totmedioalza = totmedioalza + 1
                    With regmedioalza
                        .apk = Val(pkstr)
                        .acota = Val(cotastr)
                        .alongi = Val(longitudstr)
                        .apenentra = Val(pendientrastr)
                        .apensale = Val(pendisalstr)
                        .apkinitram = Val(pkinitramstr)
                        .apkfintram = Val(pkfintramstr)
                        .columna1 = ""
                        .columna2 = ""
                        .columna3 = ""
                        .columna6 = ""
                    End With
                    FilePut(numfichmedioalza, regmedioalza, totmedioalza)
                End If

                ' On the closing tag, a last record that is a plain vertex gets its own station as
                ' both limits. Exit Do leaves the reader just after the alignment block for the
                ' next stage.
                If InStr(1, lineatxt, "</VerticalAlignment>", 1) Then
                    bandera8 = False
                    FileGet(numfichmedioalza, regmedioalza, totmedioalza)
                    With regmedioalza
                        pk = .apk
                        alagi = .alongi
                        If alagi = 0 Then
                            .apkinitram = pk
                            .apkfintram = pk
                            FilePut(numfichmedioalza, regmedioalza, totmedioalza)
                        End If
                    End With
                    Exit Do
                End If
            End While
        Loop

        If Not bandera7 Then
            FileClose(numfichasc)
            FileClose(numfichmedioalza)
            FileClose(numfichmediosecc)
            convereje.proceso.Text = " "
            repregraf.proceso.Text = " "
            mensaje(frase35, "A", frase0, respuesta)

            rutina_salir()
        Else
            ' Gives each record except the last the station range it governs. For example, a
            ' vertex at 400 that follows a parabola at 200 with length 80 gets the range 240 to
            ' 400, provided the next record is a vertex at 400.
            For i = 4 To totmedioalza - 1
                If i > 4 Then
                    FileGet(numfichmedioalza, regmedioalza, i - 1)
                    With regmedioalza
                        app0 = .apk
                        alagi0 = .alongi
                        apkfin = .apkfintram
                    End With
                End If
                FileGet(numfichmedioalza, regmedioalza, i + 1)
                With regmedioalza
                    apk1 = .apk
                    atvert = .alongi
                    apvert = .acota

                End With

                FileGet(numfichmedioalza, regmedioalza, i - 1)
                With regmedioalza
                    apk0 = .apk
                    alagi = .alongi
                End With

                FileGet(numfichmedioalza, regmedioalza, i)
                With regmedioalza
                    pk = .apk
                    acota = .acota
                    alagi = .alongi
                End With

                ' The first record starts at its own station. It ends at the next station, or half
                ' the next curve's length before it when the next record is a parabola.
                If i = 4 Then
                    apkini = pk
                    If atvert = 0 Then apkfin = apk1
                    If atvert <> 0 Then apkfin = apk1 - atvert / 2
                End If

                If i <> 4 Then

                    ' A vertex after a parabola starts where that parabola ends, at its station
                    ' plus half its length. After another vertex it starts at its own station. In
                    ' both cases it ends where the next element begins.
                    If alagi = 0 Then
                        If alagi0 = 0 Then apkini = pk
                        If alagi0 <> 0 Then apkini = apk0 + alagi0 / 2
                        If atvert = 0 Then apkfin = apk1
                        If atvert <> 0 Then apkfin = apk1 - atvert / 2
                    End If

                    ' A parabola covers half its length on each side of its station, so station
                    ' 500 with length 100 spans 450 to 550.
                    If alagi <> 0 Then
                        apkini = pk - alagi / 2
                        apkfin = pk + alagi / 2
                    End If
                End If

                FileGet(numfichmedioalza, regmedioalza, i)
                With regmedioalza
                    If alagi = 0 Then
                        ' For a vertex, the outgoing grade is recomputed in percent from the chord
                        ' to the next record: from station 100 at 50 to station 200 at 52 gives 2.
                        pendiente = (apvert - acota) * 100 / (apk1 - pk)
                        .apensale = pendiente
                    End If
                    .apkinitram = apkini
                    .apkfintram = apkfin
                End With

                FilePut(numfichmedioalza, regmedioalza, i)

            Next i

            ' The last record starts where the range computed in the final loop pass ended, and it
            ' ends at its own station.
            FileGet(numfichmedioalza, regmedioalza, totmedioalza)
            With regmedioalza
                .apkinitram = apkfin
                .apkfintram = .apk
            End With

            FilePut(numfichmedioalza, regmedioalza, totmedioalza)
            convereje.proceso.Text = frase34
            repregraf.proceso.Text = frase34

            '''''PROCESO DE DATOS DE PLANTA EN ALZADO.
            bandera7 = False
            ' Continues from where the alignment stage stopped. Each template application goes
            ' into matlistpk: column 0 holds the station, and columns 1 and 2 hold numbers read
            ' from the two template names.
            While Not EOF(numfichasc)
                lineatxt = LineInput(numfichasc)
                If InStr(1, lineatxt, "<TemplatePositioning>", 1) Then
                    bandera9 = True
                End If
                While bandera9
                    bandera7 = True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    Else
                        bandera9 = False
                        ' Continue While re-tests the inner loop with bandera9 False, so that loop
                        ' ends and the outer loop stops at end of file.
                        Continue While
                    End If
                    If InStr(1, lineatxt, "<ApplyTemplates>", 1) <> 0 Then
                        pkstr = ""
                        nombreIstr = ""
                        nombreDstr = ""
                        procesa_listpkseccion()
                        nlistpk = nlistpk + 1
                        matlistpk(nlistpk, 0) = Val(pkstr)
                        ' When either name starts with ROAD, that prefix is skipped and up to 11
                        ' following characters are read. Otherwise up to the first 15 characters
                        ' are read. Val keeps only the leading number, so ROAD12 gives 12.
                        If Mid(nombreIstr, 1, 4) = "ROAD" Or Mid(nombreDstr, 1, 4) = "ROAD" Then
                            matlistpk(nlistpk, 1) = Val(Mid(nombreIstr, 5, 11))
                            matlistpk(nlistpk, 2) = Val(Mid(nombreDstr, 5, 11))
                        Else
                            matlistpk(nlistpk, 1) = Val(Mid(nombreIstr, 1, 15))
                            matlistpk(nlistpk, 2) = Val(Mid(nombreDstr, 1, 15))
                        End If
                    End If
                    ' The jump to dos skips the missing-block check and the frase23 status text,
                    ' since reaching this point means the block was found.
                    If InStr(1, lineatxt, "</TemplatePositioning>", 1) Then
                        bandera9 = False
                        GoTo dos
                    End If
                End While
            End While

            If Not bandera7 Then
                FileClose(numfichasc)
                FileClose(numfichmedioalza)
                FileClose(numfichmediosecc)
                convereje.proceso.Text = " "
                repregraf.proceso.Text = " "
                mensaje(frase35, "A", frase0, respuesta)

                rutina_salir()
                Exit Sub
            End If

            formconvereje.proceso.Text = frase23
            formrepregraf.proceso.Text = frase23
dos:
            ' Range limits are copied into matalzalim by record number, so calcula_cota_rasante
            ' can scan them without reading the file.
            For j = 4 To totmedioalza
                FileGet(numfichmedioalza, regmedioalza, j)
                With regmedioalza
                    limini = .apkinitram
                    limfin = .apkfintram
                End With
                matalzalim(j, 0) = limini
                matalzalim(j, 1) = limfin
            Next j

            ' Column 3 receives each template station's grade-line elevation. This must run before
            ' the alignment file is closed below, because calcula_cota_rasante reads records from
            ' it.
            For k = 1 To nlistpk
                pkbus = matlistpk(k, 0)
                calcula_cota_rasante()
                matlistpk(k, 3) = cotaseccion
            Next k

            If numfichmedioalza <> 0 Then
                FileClose(numfichmedioalza)
            End If

            formconvereje.proceso.Text = frase36
            formrepregraf.proceso.Text = frase36

            bandera9 = False
            ' cuenta starts at 3 and is later used as the last section record number, with
            ' sections read from record 4 upward.
            cuenta = 3
uno:
            ' Each line containing the template record tag calls procesa_seccion, which reads on
            ' from there; the GoTo then restarts the outer scan. All other lines are skipped.
            While Not EOF(numfichasc)
                lineatxt = LineInput(numfichasc)
                If InStr(1, lineatxt, "<TemplateRecord>", 1) <> 0 Then
                    bandera9 = True
                Else
                    bandera9 = False
                End If
                While bandera9
                    If Not EOF(numfichasc) Then
                        procesa_seccion()
                        GoTo uno
                    Else
                        bandera9 = False
                    End If
                End While
            End While

            ordena_guarda_sec()
            numfichmedio = numfichmediosecc

            formconvereje.proceso.Text = frase18
            formrepregraf.proceso.Text = frase18
            ToolComboPK.Items.Clear()
            posimat = 0

            total = cuenta
            formconvereje.progreso1.Minimum = 4
            formconvereje.progreso1.Maximum = total
            formconvereje.progreso1.Value = 4
            ' Only sections with a nonzero point count are listed. localpk row n holds the record
            ' number, station, elevation and point count, and it matches combo item n - 1.
            For i = 4 To total
                formconvereje.progreso1.Value = i
                FileGet(numfichmediosecc, regmediosecciones, i)
                With regmediosecciones
                    pk = .sepk
                    cotarasan = .secota
                    cabe = .senumpun
                End With
                If cabe <> 0 Then
                    ToolComboPK.Items.Add(pk)
                    posimat = posimat + 1
                    localpk(posimat, 0) = i
                    localpk(posimat, 1) = pk
                    localpk(posimat, 2) = cotarasan
                    localpk(posimat, 3) = cabe
                End If
            Next i
            FileClose(numfichasc)
            formconvereje.proceso.Text = " "
            formrepregraf.proceso.Text = " "

            TrackBar1.Minimum = 0
            ' The track bar indexes those combo positions, from 0 to posimat - 1.
            TrackBar1.Maximum = posimat - 1

            ' Raises the Click event of ToolPrimerPerfil once every list and array has been
            ' filled.
            ToolPrimerPerfil.PerformClick()

        End If
    End Sub

    ''' <summary>
    ''' Puts into cotaseccion the grade-line elevation at station pkbus, reading the open alignment
    ''' file and the limits in matalzalim. The value 9999 marks no data, or a station outside the
    ''' first and last record stations.
    ''' </summary>
    Private Sub calcula_cota_rasante()
        Dim i As Integer
        Dim primera As Boolean
        Dim tvert, pk1, pk2, acota, pk, apenentra, apensale, pendiente As Double
        Dim alagi, apkinitram, apkfintram, cota1, cota2, difer, cota, x0 As Double
        Dim cotaf, cotaf1 As Double
        Dim aiv As Double
        Dim regmedioalza As regismedioalza
        '
        Dim sale As Boolean
        '

        regmedioalza = New regismedioalza()
        primera = True
        sale = False
        '

        If totmedioalza <> 0 Then
            ' pk2 takes the first record station and pk1 the last; they are used only for the
            ' range check below.
            FileGet(numfichmedioalza, regmedioalza, 4)
            With regmedioalza
                pk2 = .apk
            End With
        End If

        If totmedioalza <> 0 Then
            FileGet(numfichmedioalza, regmedioalza, totmedioalza)
            With regmedioalza
                pk1 = .apk
            End With
        End If

        If totmedioalza = 0 Then
            cotaseccion = 9999 'sin datos de cota
            Exit Sub
        End If


        ' primera is still True here, so an out-of-range station yields 9999. The method does not
        ' stop at this point, and the searches below still run.
        If pkbus < pk2 Or pkbus > pk1 Then
            sale = True
            If primera Then
                cotaseccion = 9999  'El pk de la seccion no esta dentro de los limites permitidos
            Else
                cotaseccion = 8888  'acuerdo vertical improcedente (longitud) solo fuera de curvas cerradas
            End If
        End If

        ' Finds the first record whose range contains pkbus, and i keeps that record number for
        ' use at tres. With no match, control goes to cuatro.
        For i = 4 To totmedioalza
            apkinitram = matalzalim(i, 0)
            apkfintram = matalzalim(i, 1)

            If apkinitram <= pkbus And pkbus <= apkfintram Then GoTo tres

        Next i

        GoTo cuatro

tres:

        FileGet(numfichmedioalza, regmedioalza, i)
        With regmedioalza
            pk = .apk
            acota = .acota
            alagi = .alongi
            apenentra = .apenentra
            apensale = .apensale
            apkinitram = .apkinitram
            apkfintram = .apkfintram
        End With

        ' pendiente only acts as a switch below: zero for a vertex, nonzero for a parabola.
        If alagi = 0 Then
            pendiente = 0
        Else
            pendiente = alagi / (apensale - apenentra)
        End If

        If apkinitram <= pkbus And pkbus <= apkfintram Then

            ' A zero-width range, as set for a trailing vertex, returns that vertex's elevation
            ' directly.
            If apkinitram = pkbus And apkfintram = pkbus Then
                cotaseccion = acota
                Exit Sub
            End If

            If pendiente = 0 Then

                ' Grades are in percent: station 100 at elevation 50 with outgoing grade 2 gives
                ' 51 at station 150.
                If pkbus > pk Then
                    cotaseccion = acota + (pkbus - pk) * (apensale / 100)
                Else
                    cotaseccion = acota + (pkbus - pk) * (apenentra / 100)
                End If

            End If

            ' Measures from the curve start. cota1 follows the incoming grade, cota2 adds
            ' curvature using tvert, and x0 is the elevation at the start. Example: station 500,
            ' elevation 10, length 100, grades -2 and 2 give start 450, tvert 2500 and x0 11. At
            ' 500, cota1 is -1 and cota2 is 0.5, so the result is 10.5. aiv keeps its default of 0
            ' and adds nothing.
            If pendiente <> 0 Then
                xp = pkbus - apkinitram
                cota1 = xp * (apenentra / 100)
                tvert = alagi / ((apensale - apenentra) / 100)
                cota2 = xp * xp / (2 * tvert)
                x0 = acota - (apenentra / 100) * (alagi / 2)
                cota = x0 + aiv * (alagi / 2)
                cotaseccion = cota + cota1 + cota2
                Exit Sub
            End If

        End If

cuatro:

        ' Control also reaches here after the straight-grade branch, which has no Exit Sub. So
        ' when pkbus lies between two consecutive record stations, this chord interpolation
        ' replaces that value: stations 100 and 200 at 50 and 52 give 51 at 150.
        For i = 4 To totmedioalza - 1
            FileGet(numfichmedioalza, regmedioalza, i)
            With regmedioalza
                pk1 = .apk
                cotaf = .acota
            End With
            FileGet(numfichmedioalza, regmedioalza, i + 1)
            With regmedioalza
                pk2 = .apk
                cotaf1 = .acota
            End With

            If pk1 <= pkbus And pkbus <= pk2 Then
                difer = (cotaf1 - cotaf) / (pk2 - pk1)
                cotaseccion = cotaf + difer * (pkbus - pk1)
                Exit For
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Reads the lines of one vertical point from the shared reader and appends the station,
    ''' elevation and grade texts to pkstr, cotastr, pendientrastr and pendisalstr. It returns at
    ''' the closing tag or at end of file, and callers must clear those strings first.
    ''' </summary>
    Private Sub procesa_verticeRXL()
        Dim posi As Integer
        ' Skips the line right after the opening tag before scanning begins.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If

        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Continue Do restarts the loop and reads the next line, so blank lines are
                ' skipped.
                If Trim(lineatxt) = "" Then Continue Do
            End If

            posi = InStr(1, lineatxt, "<IntersectionPoint>", 1)

            ' The station and elevation are expected on the two lines that follow
            ' IntersectionPoint, in that order.
            If posi Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ' The offsets 9, 11, 9 and 10 are the lengths of the opening tags, so copying
                ' starts at the value and stops at the next '<' or the line end. If a tag is
                ' absent, InStr gives 0 and copying starts at that offset instead.
                posi = InStr(1, lineatxt, "<Station", 1)
                posi = posi + 9
                While posi <= Len(lineatxt) AndAlso Not (Mid(lineatxt, posi, 1) = "<")
                    pkstr = pkstr & Mid(lineatxt, posi, 1)
                    posi = posi + 1
                End While

                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posi = InStr(1, lineatxt, "<Elevation", 1)
                posi = posi + 11
                While posi <= Len(lineatxt) AndAlso Not (Mid(lineatxt, posi, 1) = "<")
                    cotastr = cotastr & Mid(lineatxt, posi, 1)
                    posi = posi + 1
                End While

                ' One more line is read after the elevation, and the grade tags below are tested
                ' on it.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            ' Grade tags are tested on whichever line is current, so grades on the intersection
            ' lines are also picked up.
            posi = InStr(1, lineatxt, "<GradeIn>", 1)
            If posi Then
                posi = posi + 9
                While posi <= Len(lineatxt) AndAlso Not (Mid(lineatxt, posi, 1) = "<")
                    pendientrastr = pendientrastr & Mid(lineatxt, posi, 1)
                    posi = posi + 1
                End While
            End If

            posi = InStr(1, lineatxt, "<GradeOut>", 1)
            If posi Then
                posi = posi + 10
                While posi <= Len(lineatxt) AndAlso Not (Mid(lineatxt, posi, 1) = "<")
                    pendisalstr = pendisalstr & Mid(lineatxt, posi, 1)
                    posi = posi + 1
                End While
            End If

            ' Returns at the closing vertical point tag; at end of file the loop ends instead.
            posi = InStr(1, lineatxt, "</VerticalPoint", 1)

            If posi Then
                Exit Sub
            End If
            If EOF(numfichasc) Then Exit Do
        Loop
    End Sub

End Class
