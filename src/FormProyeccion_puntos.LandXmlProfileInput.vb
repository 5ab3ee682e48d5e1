' Loads a vertical profile from a LandXML file into the shared list alistalza, one entry per
' vertex with station, elevation, curve length, entry and exit grades and the station range that
' vertex governs. It reads the file three times: once to confirm it contains a LandXML element,
' once to collect every ProfAlign name for the selec_alza dialog, and once to copy the PVI and
' ParaCurve points of the chosen profile into the random-access work file intermedio.maz. Those
' records are then cleaned and enriched in place, repeating until no record is dropped, and
' finally copied to alistalza. When the file is not LandXML or no profile is chosen, a message is
' shown and finalizar is set to True.
Imports Data_Convert.Modul_variables
Imports Data_Convert.Modul_rutinas
Imports System.Math

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    Private Sub entra_alzado_LANDXML()


        ' One record buffer serves every FileGet and FilePut on the work file, so each step reads
        ' the record it needs just before writing it back.
        Dim regalza As New regismedioalza
        Dim aux, aux2, pkinitram, pkfintram, pkinicio As Double
        Dim pkfinanterior As Double
        Dim pendent, pendsale, entrada, pend2 As Double
        Dim alistartstr As String

        '---------------------------------
        ' LECTURA PRELIMINAR DEL ALZADO
        '---------------------------------

        If (Checkalzado.Checked Or alzadocheck) And Not Trim(nomalzatot) = "" Then
            ' Names are stored from index 1 in file order, past 20 as the array grows; index 0 is
            ' not used.
            ReDim matnomalza(20)

            Dim nomext As String
            nomext = Trim(nomalzatot)
            ' The extension test looks only at the last three characters, case-insensitively, so
            ' names ending in "xml" or "XML" both continue.
            If UCase(Mid(nomext, Len(nomext) - 2, 3)) = "XML" Then

                Dim filepunt As Integer
                filepunt = FreeFile()
                FileOpen(filepunt, nomalzatot, OpenMode.Input)
                Do While Not EOF(filepunt)
                    lineatxt = LineInput(filepunt)
                    ' Seeing "<LandXML" on any line is enough to accept the file; the file is
                    ' closed before jumping ahead so it can be reopened from the start for the
                    ' name pass.
                    If InStr(1, lineatxt, "<LandXML", CompareMethod.Text) Then
                        FileClose(filepunt)
                        GoTo 1989 'landxml
                    End If
                Loop
                FileClose(filepunt)
                ' Reached only when no line contained "<LandXML"; finalizar tells the caller to
                ' stop.
                mensaje(frase22, "A", frase0, respuesta)
                finalizar = True
                Exit Sub

1989:           filepunt = FreeFile()
                contaalza = 0
                FileOpen(filepunt, nomalzatot, OpenMode.Input)
                Do While Not EOF(filepunt)
                    lineatxt = LineInput(filepunt)
                    If InStr(1, lineatxt, "<ProfAlign", CompareMethod.Text) Then
                        ' Adding 6 to the position of "name" skips the six characters name=" and
                        ' lands on the first letter of the value. The loop below stops at the
                        ' closing quote or the end of the line.
                        posicio = InStr(1, lineatxt, "name", CompareMethod.Text)
                        posicio = posicio + 6
                        Dim nomaux As String = ""
                        Do While Mid(lineatxt, posicio, 1) <> """" And posicio <= Len(lineatxt)
                            nomaux = nomaux & Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        contaalza = contaalza + 1
                        ' The array grows one slot at a time once the file has more than 20
                        ' profiles, keeping each name at the index equal to its order in the file.
                        If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                        matnomalza(contaalza) = nomaux
                    End If
                Loop
                FileClose(filepunt)

                ' The dialog lists matnomalza; its choice comes back in vcadena1, and an empty
                ' value means the user picked nothing.
                selec_alza.ShowDialog()

                If Trim(vcadena1) = "" Then
                    mensaje(leeretiqueta("Proyeccion_puntos", "frase30"), "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If

                filepunt = FreeFile()
                FileOpen(filepunt, nomalzatot, OpenMode.Input)
                Dim alzallargo As Boolean

                Dim longitud_des As Integer
                ' The record length of the random file is the size of regalza, so every record
                ' number maps to a fixed slot.
                longitud_des = Len(regalza)

                Dim fileintermedio As Integer
                fileintermedio = FreeFile()
                Dim numcorrec As Integer
                FileOpen(fileintermedio, direccionbase & "\intermedio.maz", OpenMode.Random, _
                    OpenAccess.ReadWrite, , longitud_des)
                ' Record 1 holds a marker record with apk 9. Counting starts at aux3 = 3, so the
                ' first vertex is record 4, and every later loop starts from 4.
                regalza.apk = 9.0#
                FilePut(fileintermedio, regalza, 1)

                Dim aux3, menosun As Integer
                aux3 = 3
                menosun = 0
                pkinicio = 0.0#

                Do While Not EOF(filepunt)
                    lineatxt = LineInput(filepunt)
                    If InStr(1, lineatxt, "<ProfAlign", CompareMethod.Text) Then
                        posicio = InStr(1, lineatxt, "name", CompareMethod.Text)
                        posicio = posicio + 6
                        Dim nomaux As String = ""
                        Do While Mid(lineatxt, posicio, 1) <> """" And posicio <= Len(lineatxt)
                            nomaux = nomaux & Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        ' alzallargo turns on only for the profile whose name matches the
                        ' selection, and the inner loop reads that profile's lines until
                        ' "</ProfAlign>".
                        If nomaux = vcadena1 Then
                            alzallargo = True
                        Else
                            alzallargo = False
                        End If

                    End If

                    Do While alzallargo
                        ' Inside the selected profile lines are read directly, so the outer loop
                        ' resumes after the closing tag.
                        lineatxt = LineInput(filepunt)

                        '--------------------------
                        ' Search for <PVI> tag
                        '--------------------------

                        If InStr(1, lineatxt, "<PVI>", CompareMethod.Text) Then

                            '-----------------------------
                            ' Inicializacion de las cadenas
                            '-----------------------------

                            pkstr = "" : cotastr = "" : longitudstr = "" : pendentstr = "" : pendentfinalstr = ""
                            kvstr = "" : flechastr = "" : alistartstr = "" : cotaendstr = "" : pkendstr = ""
                            cotavtx = "" : pkv = ""

                            '---------------------------------
                            ' Llamada a rutina procesa_verticeinicial
                            '---------------------------------
                            procesa_verticeinicial(filepunt)

                            ' rutpunto runs on the text before Val, which parses only a period as
                            ' the decimal separator.
                            rutpunto(pkstr)
                            rutpunto(cotastr)

                            '---------------------------------
                            ' Fill variables-reel
                            '---------------------------------

                            aux3 = aux3 + 1
                            regalza.apk = Val(pkstr)
                            regalza.acota = Val(cotastr)
                            regalza.alongi = 0.0#
                            regalza.apenentra = 0.0#
                            regalza.apensale = 0.0#
                            regalza.apkinitram = 0.0#
                            regalza.apkfintram = 0.0#

                            regalza.columna1 = ""
                            regalza.columna2 = ""
                            regalza.columna3 = ""
                            regalza.columna6 = ""

                            FilePut(fileintermedio, regalza, aux3)


                        End If

                        '---------------------------------
                        '  PARA LA BUSQUEDA DE LOS ACORDES
                        '---------------------------------

                        If InStr(1, lineatxt, "<ParaCurve", CompareMethod.Text) Then

                            '-----------------------------
                            ' Inicializacion de las cadenas
                            '-----------------------------

                            pkstr = "" : cotastr = "" : longitudstr = "" : pendentstr = "" : pendentfinalstr = ""
                            kvstr = "" : flechastr = "" : alistartstr = "" : cotaendstr = "" : pkendstr = ""
                            cotavtx = "" : pkv = ""

                            '----------------------------------------
                            ' Llamada a la rutina procesa_acord_landxml
                            '----------------------------------------

                            procesa_acord_landxml(filepunt)

                            rutpunto(pkstr)
                            rutpunto(cotastr)
                            rutpunto(longitudstr)

                            '---------------------------------
                            ' Fill variables-reel
                            '---------------------------------

                            aux3 = aux3 + 1
                            regalza.apk = Val(pkstr)
                            regalza.acota = Val(cotastr)
                            regalza.alongi = Val(longitudstr)
                            regalza.apenentra = 0.0#
                            regalza.apensale = 0.0#
                            regalza.apkinitram = 0.0#
                            regalza.apkfintram = 0.0#

                            regalza.columna1 = ""
                            regalza.columna2 = ""
                            regalza.columna3 = ""
                            regalza.columna6 = ""
                            FilePut(fileintermedio, regalza, aux3)


                        End If

                        If InStr(1, lineatxt, "</ProfAlign>", CompareMethod.Text) Then
                            alzallargo = False
                        End If

                    Loop

                Loop

                '----------------
                '  BUCLE PK
                '----------------

                Dim kva As Double
                Dim pk2primerpto, cota2primerpto, long2primpto As Double
                Dim pk1primerpto, cota1primerpto, long1primpto As Double
                Dim pk1segundopto, cota1segundopto, long1segundopto As Double
                Dim contaer As Integer

                With regalza
1000:
                    ' Adjacent records whose station and elevation agree to 4 decimals are
                    ' duplicates. The later one is removed by shifting every following record down
                    ' one slot, and the scan restarts from record 4 because the numbering has
                    ' changed.
                    For contapq As Integer = 4 To aux3 - 1
                        FileGet(fileintermedio, regalza, contapq)
                        pk2primerpto = regalza.apk : cota2primerpto = .acota
                        FileGet(fileintermedio, regalza, contapq + 1)
                        pk1segundopto = regalza.apk : cota1segundopto = .acota
                        If Round(pk2primerpto, 4) = Round(pk1segundopto, 4) And _
                             Round(cota2primerpto, 4) = Round(cota1segundopto, 4) Then
                            For numcorrec = contapq + 1 To aux3
                                FileGet(fileintermedio, regalza, numcorrec)
                                FilePut(fileintermedio, regalza, numcorrec - 1)
                            Next
                            aux3 = aux3 - 1
                            GoTo 1000 'landxml hay que repetir porque se elimina un profivertival, se busca de nuevo
                        End If
                    Next

                    ' Each pass of this loop rebuilds station ranges, drops empty ranges,
                    ' recomputes grades and removes straight-through vertices. It repeats until a
                    ' pass removes nothing.
                    Do

                        '-----------------------
                        '  2BUCLE PK (para distancia)
                        '-----------------------

                        For contapq As Integer = 4 To aux3 - 1
                            If contapq > 4 Then
                                FileGet(fileintermedio, regalza, contapq - 1)
                                pk1primerpto = .apk
                                long1primpto = .alongi
                                pkfinanterior = .apkfintram
                            End If

                            FileGet(fileintermedio, regalza, contapq + 1)
                            pk1segundopto = regalza.apk
                            long1segundopto = .alongi
                            FileGet(fileintermedio, regalza, contapq - 1)
                            pk1primerpto = .apk
                            long1primpto = .alongi
                            FileGet(fileintermedio, regalza, contapq)
                            pk2primerpto = regalza.apk : cota2primerpto = .acota
                            long2primpto = .alongi
                            ' For the first vertex the range runs from its own station to the next
                            ' vertex, or to the start of the next curve if that vertex has a
                            ' length. Example: next vertex at 200 with length 40 gives an end of
                            ' 180.
                            If contapq = 4 Then
                                pkinitram = pk2primerpto
                                If long1segundopto = 0.0# Then
                                    pkfintram = pk1segundopto
                                End If
                                If Not long1segundopto = 0.0# Then
                                    pkfintram = pk1segundopto - long1segundopto / 2.0#
                                End If
                            End If

                            If Not contapq = 4 Then
                                ' A plain PVI starts where the previous curve ends, or at its own
                                ' station if the previous vertex has no curve, and ends where the
                                ' next curve begins. Example: previous curve at 100 with length 40
                                ' gives a start of 120.
                                If long2primpto = 0.0# Then
                                    If long1primpto = 0.0# Then
                                        pkinitram = pk2primerpto
                                    End If
                                    If Not long1primpto = 0.0# Then
                                        pkinitram = pk1primerpto + long1primpto / 2.0#
                                    End If
                                    If long1segundopto = 0.0# Then
                                        pkfintram = pk1segundopto
                                    End If
                                    If Not long1segundopto = 0.0# Then
                                        pkfintram = pk1segundopto - long1segundopto / 2.0#
                                    End If
                                End If
                                ' A curve's range is centred on its vertex: station 300 with
                                ' length 60 gives 270 to 330.
                                If Not long2primpto = 0.0# Then
                                    pkinitram = pk2primerpto - long2primpto / 2.0#
                                    pkfintram = pk2primerpto + long2primpto / 2.0#
                                End If
                            End If
                            FileGet(fileintermedio, regalza, contapq)
                            .apkinitram = pkinitram
                            .apkfintram = pkfintram

                            FilePut(fileintermedio, regalza, contapq)

                        Next

                        ' The last vertex starts at the end computed for the vertex before it and
                        ' ends at its own station.
                        FileGet(fileintermedio, regalza, aux3)
                        .apkinitram = pkfintram
                        .apkfintram = .apk
                        FilePut(fileintermedio, regalza, aux3)

eliminar_lineas_sobrantes_pkini_final_anteriores:
                        ' A middle vertex whose start and end agree to 4 decimals covers no ground
                        ' and is removed, then the scan restarts. Example: a curve ending at 120
                        ' and the next curve starting at 120 leave the PVI between them with the
                        ' range 120 to 120.
                        For contapq As Integer = 5 To aux3 - 1
                            FileGet(fileintermedio, regalza, contapq)
                            pk2primerpto = .apk : cota2primerpto = .acota
                            long2primpto = .alongi
                            aux = regalza.apkinitram
                            aux2 = regalza.apkfintram
                            If Round(aux, 4) = Round(aux2, 4) Then
                                For numcorrec = contapq + 1 To aux3
                                    FileGet(fileintermedio, regalza, numcorrec)
                                    FilePut(fileintermedio, regalza, numcorrec - 1)
                                Next
                                '-------------------------------------------------------------------

                                ' hay que hacerlo de nuevo porque hay que eliminar lineas

                                '-------------------------------------------------------------------

                                aux3 = aux3 - 1
                                GoTo eliminar_lineas_sobrantes_pkini_final_anteriores 'landxml
                            End If
                        Next

                        For contapq As Integer = 4 To aux3 - 1

                            '---------------------------------------------------
                            '           busqueda del anterior
                            '---------------------------------------------------

                            FileGet(fileintermedio, regalza, contapq - 1)
                            pk1primerpto = .apk : cota1primerpto = .acota : long1primpto = .alongi

                            FileGet(fileintermedio, regalza, contapq)
                            pk2primerpto = regalza.apk : cota2primerpto = .acota
                            long2primpto = .alongi

                            '---------------------------------------------------
                            '           busqueda del vertice siguiente
                            '---------------------------------------------------

                            FileGet(fileintermedio, regalza, contapq + 1)
                            pk1segundopto = regalza.apk : cota1segundopto = .acota
                            long1segundopto = .alongi

                            '------------------------------------
                            '   Pendiente de entrada del primero
                            '------------------------------------

                            If contapq = 4 Then
                                ' Grades are percent rise over station difference. Example:
                                ' elevation 50 at station 100 and 52 at 200 gives (52 - 50) / 100
                                ' * 100 = 2. The first vertex has no entry grade, so it is stored
                                ' as 0.
                                pendsale = (cota1segundopto - cota2primerpto) / _
                                   (pk1segundopto - pk2primerpto) * 100.0#
                                FileGet(fileintermedio, regalza, contapq)
                                .apk = pk2primerpto : .acota = cota2primerpto
                                .alongi = 0.0# : .apenentra = 0.0# : .apensale = pendsale
                                FilePut(fileintermedio, regalza, contapq)
                            End If

                            If Not contapq = 4 Then
                                ' Both branches store the same grades from the neighbouring
                                ' vertices and keep the vertex's own length. Curves and plain PVIs
                                ' differ only in the alongi they write back.
                                If long2primpto <> 0.0# Then
                                    pendent = (cota2primerpto - cota1primerpto) / _
                                        (pk2primerpto - pk1primerpto) * 100.0#
                                    pendsale = (cota1segundopto - cota2primerpto) / _
                                        (pk1segundopto - pk2primerpto) * 100.0#
                                    FileGet(fileintermedio, regalza, contapq)
                                    .apk = pk2primerpto : .acota = cota2primerpto
                                    .alongi = long2primpto : .apenentra = pendent
                                    .apensale = pendsale
                                    FilePut(fileintermedio, regalza, contapq)
                                End If
                                If long2primpto = 0.0# Then
                                    pendent = (cota2primerpto - cota1primerpto) / _
                                           (pk2primerpto - pk1primerpto) * 100.0#
                                    pendsale = (cota1segundopto - cota2primerpto) / _
                                           (pk1segundopto - pk2primerpto) * 100.0#
                                    FileGet(fileintermedio, regalza, contapq)
                                    .apk = pk2primerpto : .acota = cota2primerpto
                                    .alongi = long2primpto : .apenentra = pendent
                                    .apensale = pendsale
                                    FilePut(fileintermedio, regalza, contapq)
                                End If
                            End If

                            ' On the last middle vertex the final record gets the last exit grade
                            ' as its entry grade and 0 as its exit grade. The loop then ends,
                            ' because record aux3 has no next vertex.
                            If contapq = aux3 - 1 Then
                                FileGet(fileintermedio, regalza, aux3)
                                .apk = pk1segundopto : .acota = cota1segundopto
                                .alongi = 0.0# : .apenentra = pendsale : .apensale = 0.0#
                                FilePut(fileintermedio, regalza, aux3)
                                Exit For
                            End If
                        Next

                        contaer = 0
5100:
                        ' Grades are rounded to 6 decimals, multiplied by 100 and truncated, so
                        ' they are compared to hundredths of a percent. Example: 1.2345 and 1.2399
                        ' both give 123, and the vertex is removed if its akv is 0.
                        For contapq As Integer = 5 To aux3 - 1
                            FileGet(fileintermedio, regalza, contapq)
                            entrada = .apenentra : pend2 = .apensale
                            kva = .akv
                            entrada = Round(entrada, 6) : pend2 = Round(pend2, 6)
                            entrada = entrada * 100
                            pend2 = pend2 * 100

                            If Truncate(entrada) = Truncate(pend2) And kva = 0.0# Then
                                For numcorrec = contapq + 1 To aux3
                                    FileGet(fileintermedio, regalza, numcorrec)
                                    FilePut(fileintermedio, regalza, numcorrec - 1)
                                Next
                                aux3 = aux3 - 1
                                ' contaer records that this pass removed a vertex. Jumping back to
                                ' 5100 restarts the scan without clearing it, so after the scan
                                ' the outer loop repeats, and the ranges and grades of the new
                                ' neighbours are rebuilt.
                                contaer = 1
                                GoTo 5100
                            End If

                        Next

                        If contaer = 1 Then
                            contaer = 0
                        Else
                            Exit Do
                        End If

                    Loop
                End With

                ' At least two vertices, records 4 and 5, are needed before anything is copied.
                ' totejealza counts the entries added, and alistalza is appended to without being
                ' cleared here.
                If aux3 > 4 Then
                    totejealza = 0
                    For contapq As Integer = 4 To aux3
                        FileGet(fileintermedio, regalza, contapq)
                        totejealza = totejealza + 1
                        elementoalza.mapk = regalza.apk
                        elementoalza.macota = regalza.acota
                        ' makv is the curve length divided by the change in grade as a fraction.
                        ' Example: length 40, entry -1 and exit 3 give 40 / 0.04 = 1000. Plain
                        ' PVIs get 0.
                        elementoalza.makv = If(regalza.alongi <> 0, regalza.alongi / ((regalza.apensale - regalza.apenentra) / 100), 0)
                        elementoalza.malongi = regalza.alongi
                        elementoalza.mapenentra = regalza.apenentra
                        elementoalza.mapensale = regalza.apensale
                        elementoalza.mapkinitram = regalza.apkinitram
                        elementoalza.mapkfintram = regalza.apkfintram
                        alistalza.Add(elementoalza)

                    Next
                End If

                ' The work file stays on disk after closing; the next load rewrites it from record
                ' 1.
                FileClose(fileintermedio)
                FileClose(filepunt)

            End If

        End If


    End Sub

End Class
