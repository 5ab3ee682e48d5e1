' Converts one horizontal alignment, chosen from a LandXML file, into a random-access file of
' regismedioplanta records: one per geometry element, then a closing end record. The file name and
' a mode reach formBusqueda_entradaUnica through shared vcadena variables, and the chosen
' alignment name comes back in vcadena11. The XML is read three times: to confirm a <LandXML tag,
' to find the angular unit, and to walk the chosen alignment's <Line>, <Spiral> and <Curve>
' elements, whose values the procesa_*_landxml helpers extract. Three passes over the output then
' fill spiral radii from neighbouring elements, rebuild stations when record 4 is empty, and fill
' zero lengths from station differences. Failures go through mensaje and set the shared finalizar
' flag.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Imports System.Drawing.Color
Imports System.Convert
Imports System.Reflection


Partial Module Modul_rutinas

    ''' <summary>
    ''' Output layout: record 1 is a header, records 2 and 3 are never written here, elements start
    ''' at record 4, and the last record is the end point. On success totinterPlan gets that last
    ''' record number and sserror is cleared.
    ''' </summary>
    Sub converplan_de_LANDXML(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)

        Dim filenum As Integer
        Dim ficheroTemp As Integer
        Dim rotulo100 As String
        Dim frase29 As String
        Dim frase41 As String
        Dim cadena As String
        Dim cadena1, cadenaini As String
        Dim cadena2 As String
        Dim i As Integer
        Dim ipos As Integer
        Dim ssproyecto As String
        Dim nombreeje As String
        Dim registroInterno As regismedioplanta
        Dim opcproceso As String
        Dim bloqueproceso As String
        Dim numpunto As Integer
        Dim vcircular As Integer
        Dim longregistro As Integer
        Dim vradio As Double
        Dim vparam As Double
        Dim vpkinc As Double
        Dim incx, incy As Double
        Dim azimutinc As Double
        Dim incmodulo As Double

        Dim pi As Double
        Dim flecha As Double
        Dim radio, param As Double
        Dim longitlinea As Double
        Dim xpunto, ypunto As Double
        Dim dataInput, dataAux2, dataAux3 As String
        Dim dataAux1 As Double
        Dim cadpk, cadx, cady, cadxfin, cadyfin, cadradio, cadparam As String
        Dim cadaux1, cadaux2, cadaux3, cadaux4, cadsentido As String
        Dim casovarios As Boolean

        Dim procesargc As Integer
        Dim long1 As Double
        Dim long2 As Double
        Dim pkinter As Double
        Dim inidelta As Double
        Dim profmin As Double
        Dim vcontext As Double
        Dim tipointerseccion As Integer

        ' This truncated pi is used only to turn radians into grads.
        pi = 3.1415926535
        rotulo100 = leeretiqueta("conver_ejes", "frase0")
        frase29 = leeretiqueta("conver_ejes", "frase29")
        frase41 = leeretiqueta("conver_ejes", "frase41")

        ' The dialog reads these shared variables, so they must be set before ShowDialog. Its
        ' answer in vcadena11 selects which alignment is converted.
        vcadena6 = "LANDXML"
        vcadena4 = fichPlan

        vcadena00 = "SoloPlanta"
        formBusqueda_entradaUnica.ShowDialog()

        ' An empty vcadena11 means nothing was chosen. No file is written, no message is shown,
        ' and totinterPlan is left unchanged.
        If vcadena11 = "" Then
        Else
            nombreeje = ""
            bloqueproceso = ""
            cadena2 = Trim(fichPlan)
            ' Only names whose last three characters are XML, in any case, are parsed. Any other
            ' name leaves numpunto at 0, which falls through to the frase29 message below. There
            ' filenum is still 0, so no file is closed.
            If UCase(Mid(cadena2, Len(cadena2) - 2, 3)) = "XML" Then

                ficheroTemp = FreeFile()
                FileOpen(ficheroTemp, fichPlan, OpenMode.Input)
                While Not EOF(ficheroTemp)
                    cadena = LineInput(ficheroTemp)
                    ' InStr returns 0 when the text is absent, and Nothing equals 0 for an
                    ' Integer, so "<> Nothing" means found. The file is closed before the jump, so
                    ' the failure branch below runs only when no line contains <LandXML.
                    If InStr(1, cadena, "<LandXML", CompareMethod.Text) <> Nothing Then
                        FileClose(ficheroTemp)
                        GoTo siguetratalanco1
                    End If

                End While
                FileClose(ficheroTemp)
                ' When no <LandXML line is found, the routine reports frase41 and leaves before
                ' the output file is created.
                mensaje(frase41, "A", rotulo100, respuesta)
                finalizar = True
                Exit Sub

siguetratalanco1:

                ' ssproyecto stays empty unless the unit line matches one of the two texts. The
                ' empty value makes every angle below be treated as radians.
                ssproyecto = ""
                ficheroTemp = FreeFile()
                FileOpen(ficheroTemp, fichPlan, OpenMode.Input)
                While Not EOF(ficheroTemp)
                    cadena = LineInput(ficheroTemp)
                    If InStr(1, cadena, "<Units>", CompareMethod.Text) <> Nothing Then
                        cadena = LineInput(ficheroTemp)
                        ' Only the line right after the first <Units> is examined. The offset
                        ' ipos+13 skips the 11 letters of angularUnit plus the equals sign and the
                        ' opening quote.
                        ipos = InStr(1, cadena, "angularUnit", CompareMethod.Text)
                        If ipos <> Nothing Then
                            If Mid(cadena, ipos + 13, 5) = "grads" Then ssproyecto = "centesimal"
                            If Mid(cadena, ipos + 13, 15) = "decimal degrees" Then ssproyecto = "NOcentesimal"

                        End If
                        Exit While
                    End If
                End While
                FileClose(ficheroTemp)


                ficheroTemp = FreeFile()
                FileOpen(ficheroTemp, fichPlan, OpenMode.Input)

                ' Random mode needs a fixed record length. Len of the structure supplies it, and
                ' every FilePut and FileGet below counts records of this size.
                longregistro = Len(registroInterno)
                filenum = FreeFile()
                FileOpen(filenum, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , longregistro)

                ' The header record holds ppk 9. numpunto starts at 3 and is raised before each
                ' write, so the first element always lands in record 4.
                registroInterno.ppk = 9
                FilePut(filenum, registroInterno, 1)


                numpunto = 3
                vcircular = 0
                opcproceso = ""
                cadena1 = ""

                While Not EOF(ficheroTemp)
                    cadena = LineInput(ficheroTemp)

                    If InStr(1, cadena, "<Alignment ", CompareMethod.Text) <> Nothing Then

                        ' ipos+10 skips staStart=" so the loop collects the value up to the
                        ' closing quote or the end of the line.
                        ipos = InStr(1, cadena, "staStart", CompareMethod.Text)
                        If ipos <> Nothing Then
                            cadena1 = ""
                            ipos = ipos + 10
                            Do While ipos <= Len(cadena) AndAlso Mid(cadena, ipos, 1) <> Chr(34)
                                cadena1 = cadena1 & Mid(cadena, ipos, 1)

                                ipos = ipos + 1
                            Loop
                        End If

                        ' The offset ipos+6 skips the equals sign and opening quote after name. A
                        ' line with no name attribute is labelled "sin_nombre".
                        ipos = InStr(1, cadena, "name", CompareMethod.Text)
                        If ipos <> Nothing Then
                            nombreeje = ""
                            ipos = ipos + 6
                            Do While ipos <= Len(cadena) AndAlso Mid(cadena, ipos, 1) <> Chr(34)
                                nombreeje = nombreeje & Mid(cadena, ipos, 1)
                                ipos = ipos + 1
                            Loop
                        Else
                            nombreeje = "sin_nombre"
                        End If
                        ' Only the alignment whose name equals the dialog's choice is processed.
                        ' Its staStart is kept in cadenaini for the station rebuild after the
                        ' loop.
                        If nombreeje = vcadena11 Then
                            casovarios = True
                            cadenaini = cadena1
                            bloqueproceso = nombreeje
                        Else
                            casovarios = False
                        End If
                    End If

                    ' These resets run for every outer line, so when the first element is read,
                    ' dataAux1 holds staStart and vradio is 0. An element without its own station
                    ' therefore starts at staStart.
                    dataAux1 = Val(cadena1)
                    vradio = 0
                    dataAux2 = ""
                    cadxfin = ""
                    cadyfin = ""

                    ' This loop consumes lines until </CoordGeom> or end of file. dataAux1 and
                    ' vradio carry the previous element's station and length, so an element with
                    ' no station gets their sum: for example 1000 + 50 = 1050.
                    Do While casovarios
                        If Not EOF(ficheroTemp) Then
                            cadena = LineInput(ficheroTemp)
                        Else
                            casovarios = False
                            Exit Do
                        End If

                        If InStr(1, cadena, "<Line ", CompareMethod.Text) <> Nothing Then

                            cadpk = ""
                            cadx = ""
                            cady = ""
                            cadaux1 = ""
                            dataInput = ""
                            cadradio = ""
                            cadparam = ""
                            dataAux3 = ""
                            cadaux3 = ""
                            dataAux2 = ""
                            cadxfin = ""
                            cadyfin = ""
                            cadaux2 = ""

                            procesa_linea_landxml(ficheroTemp, cadena, dataAux3, dataInput, cadpk, cadx, cady, cadaux1, cadxfin, cadyfin, cadaux2)

                            rutpunto(cadpk)
                            rutpunto(cadx)
                            rutpunto(cady)
                            rutpunto(dataInput)
                            rutpunto(dataAux3)
                            rutpunto(dataAux2)
                            rutpunto(cadxfin)
                            rutpunto(cadyfin)


                            numpunto = numpunto + 1

                            ' Each direction becomes grads. Radians are multiplied by 200/pi, so
                            ' pi/2 becomes 100. Grads are kept as they are. Decimal degrees are
                            ' scaled by 400/360 and become 500 − g, less 400 when above 400, which
                            ' is 100 − g modulo 400: 30° → 33.333 → 66.667. The same block is
                            ' repeated for each element type.
                            If ssproyecto = "" Then incx = Val(dataInput) * 200 / pi
                            If ssproyecto = "centesimal" Then incx = Val(dataInput)

                            If ssproyecto = "NOcentesimal" Then
                                incx = Val(dataInput)
                                incy = incx * 1.1111111111111112
                                incy = incy - 400
                                If incy < 0 Then incy = -incy
                                incy = incy + 100
                                If incy > 400 Then incy = incy - 400
                                incx = incy
                            End If
                            ' azimutinc keeps the line's azimuth. A following spiral with no start
                            ' direction uses it, and so does the end record when the last element
                            ' gave no end direction.
                            azimutinc = incx
                            If cadpk <> "" Then incmodulo = Val(cadpk) Else incmodulo = dataAux1 + vradio

                            registroInterno.ppk = incmodulo

                            registroInterno.pxx = Val(cadx)
                            registroInterno.pyy = Val(cady)
                            registroInterno.paz = incx

                            registroInterno.pradio = 0
                            registroInterno.pparam = 0
                            registroInterno.plongi = Val(dataAux3)

                            ' ptipo is 1 for a line, 2 for an arc, 3 for a spiral and 0 for the
                            ' end record. Lines store radius and parameter 0, and the radius pass
                            ' after the loop uses a zero parameter to tell non-spirals from
                            ' spirals.
                            registroInterno.ptipo = 1
                            FilePut(filenum, registroInterno, numpunto)

                            dataAux1 = incmodulo
                            ' vparam keeps the line's azimuth for the end record when procesargc
                            ' is still 1 at </CoordGeom>.
                            vradio = Val(dataAux3)
                            procesargc = 1
                            param = 0
                            vparam = incx

                        End If

                        If InStr(1, cadena, "<Spiral", CompareMethod.Text) <> Nothing Then

                            cadpk = ""
                            cadx = ""
                            cady = ""
                            cadaux1 = ""
                            dataInput = ""
                            dataAux2 = ""
                            cadradio = ""
                            cadparam = ""
                            dataAux3 = ""
                            cadaux3 = ""
                            dataAux2 = ""
                            cadxfin = ""
                            cadyfin = ""
                            cadaux2 = ""
                            cadsentido = ""
                            cadaux4 = ""

                            procesa_clotoide_landxml(ficheroTemp, cadena, dataAux3, cadsentido, cadradio, cadaux4, dataInput, dataAux2, cadpk, cadparam, cadx, cady, cadaux1, cadxfin, cadyfin, cadaux2)

                            rutpunto(cadpk)
                            rutpunto(cadx)
                            rutpunto(cady)
                            rutpunto(dataInput)
                            rutpunto(dataAux3)
                            rutpunto(cadradio)
                            rutpunto(cadparam)
                            rutpunto(dataAux2)
                            rutpunto(cadxfin)
                            rutpunto(cadyfin)

                            ' A spiral with no start direction continues the azimuth held in
                            ' azimutinc from the last line or arc.
                            If dataInput = "" Then
                                incx = azimutinc
                            Else
                                If ssproyecto = "" Then incx = Val(dataInput) * 200 / pi
                                If ssproyecto = "centesimal" Then incx = Val(dataInput)


                                If ssproyecto = "NOcentesimal" Then
                                    incx = Val(dataInput)
                                    incy = incx * 1.1111111111111112
                                    incy = incy - 400
                                    If incy < 0 Then incy = -incy
                                    incy = incy + 100
                                    If incy > 400 Then incy = incy - 400
                                    incx = incy
                                End If

                            End If

                            If cadpk <> "" Then incmodulo = Val(cadpk) Else incmodulo = dataAux1 + vradio

                            xpunto = Val(cadx)
                            ypunto = Val(cady)
                            ' flecha holds the radius read into cadradio and radio holds the
                            ' parameter read into cadparam. They are written to pradio and pparam
                            ' respectively.
                            flecha = Val(cadradio)

                            radio = Val(cadparam)

                            longitlinea = Val(dataAux3)


                            ' The clothoid parameter follows from A² = R·L: R 400 and L 100 give A
                            ' 200. If the length is also 0, A stays 0 and the record looks like a
                            ' non-spiral to the radius pass.
                            If radio = 0 And flecha <> 0 And longitlinea <> 0 Then radio = System.Math.Sqrt(System.Math.Abs(flecha) * longitlinea)


                            ' When a spiral is the first element and cadsentido is "sale", a
                            ' 0.01-long arc of the spiral's radius is written first.
                            ' analiza_circulo works through the shared pktraz to radiotraz values,
                            ' and its xsal, ysal and azsal become the spiral's start. The spiral
                            ' is moved on by 0.01 and shortened by 0.01: station 0 with length 100
                            ' gives an arc at 0 and a spiral at 0.01 with length 99.99.
                            If numpunto = 3 And cadsentido = "sale" Then

                                pktraz = incmodulo
                                xtraz = xpunto
                                ytraz = ypunto
                                aztraz = incx
                                longitraz = 0.01
                                radiotraz = flecha

                                analiza_circulo()

                                numpunto = numpunto + 1

                                registroInterno.ppk = incmodulo
                                registroInterno.pxx = xpunto
                                registroInterno.pyy = ypunto
                                registroInterno.paz = incx
                                registroInterno.pradio = flecha
                                registroInterno.pparam = 0
                                registroInterno.plongi = longitraz
                                registroInterno.ptipo = 2
                                FilePut(filenum, registroInterno, numpunto)

                                incmodulo = incmodulo + longitraz

                                xpunto = xsal
                                ypunto = ysal
                                incx = azsal

                                longitlinea = longitlinea - longitraz

                            End If

                            numpunto = numpunto + 1

                            registroInterno.ppk = incmodulo
                            registroInterno.pxx = xpunto
                            registroInterno.pyy = ypunto
                            registroInterno.paz = incx
                            registroInterno.pradio = flecha
                            registroInterno.pparam = radio
                            registroInterno.plongi = longitlinea
                            registroInterno.ptipo = 3
                            FilePut(filenum, registroInterno, numpunto)

                            ' A spiral does not update azimutinc, so a later spiral with no start
                            ' direction reuses the last line or arc azimuth.
                            dataAux1 = incmodulo
                            vradio = longitlinea
                            procesargc = 3
                            param = flecha

                        End If

                        If InStr(1, cadena, "<Curve", CompareMethod.Text) <> Nothing Then

                            cadpk = ""
                            cadx = ""
                            cady = ""
                            cadaux1 = ""
                            dataInput = ""
                            dataAux2 = ""
                            cadradio = ""
                            cadparam = ""
                            dataAux3 = ""
                            cadaux3 = ""
                            dataAux2 = ""
                            cadxfin = ""
                            cadyfin = ""
                            cadaux2 = ""

                            ' cadparam is not passed to the arc helper and stays empty, so arc
                            ' records always store parameter 0.
                            procesa_arco_landxml(ficheroTemp, cadena, dataAux3, cadradio, dataInput, dataAux2, cadpk, cadx, cady, cadaux1, cadxfin, cadyfin, cadaux2)

                            rutpunto(cadpk)
                            rutpunto(cadx)
                            rutpunto(cady)
                            rutpunto(dataInput)
                            rutpunto(dataAux3)
                            rutpunto(cadradio)
                            rutpunto(cadparam)
                            rutpunto(dataAux2)
                            rutpunto(cadxfin)
                            rutpunto(cadyfin)

                            numpunto = numpunto + 1

                            If ssproyecto = "" Then incx = Val(dataInput) * 200 / pi
                            If ssproyecto = "centesimal" Then incx = Val(dataInput)

                            If ssproyecto = "NOcentesimal" Then
                                incx = Val(dataInput)
                                incy = incx * 1.1111111111111112
                                incy = incy - 400
                                If incy < 0 Then incy = -incy
                                incy = incy + 100
                                If incy > 400 Then incy = incy - 400
                                incx = incy
                            End If


                            ' For an arc, azimutinc becomes its converted end direction. The next
                            ' element or the end record picks it up.
                            If ssproyecto = "" Then azimutinc = Val(dataAux2) * 200 / pi
                            If ssproyecto = "centesimal" Then azimutinc = Val(dataAux2)

                            If ssproyecto = "NOcentesimal" Then
                                azimutinc = Val(dataAux2)
                                incy = azimutinc * 1.1111111111111112
                                incy = incy - 400
                                If incy < 0 Then incy = -incy
                                incy = incy + 100
                                If incy > 400 Then incy = incy - 400
                                azimutinc = incy
                            End If


                            If cadpk <> "" Then incmodulo = Val(cadpk) Else incmodulo = dataAux1 + vradio
                            registroInterno.ppk = incmodulo
                            registroInterno.pxx = Val(cadx)
                            registroInterno.pyy = Val(cady)
                            registroInterno.paz = incx
                            registroInterno.pradio = Val(cadradio)
                            registroInterno.pparam = 0
                            registroInterno.plongi = Val(dataAux3)
                            registroInterno.ptipo = 2
                            FilePut(filenum, registroInterno, numpunto)

                            dataAux1 = incmodulo
                            vradio = Val(dataAux3)
                            procesargc = 2
                            param = Val(cadradio)


                        End If



                        If InStr(1, cadena, "</CoordGeom>", CompareMethod.Text) <> Nothing Then

                            ' cadxfin and cadyfin are not cleared here, so the end record takes
                            ' the end point left by the last element's helper.
                            cadpk = ""
                            cadx = ""
                            cady = ""
                            dataInput = ""
                            cadradio = ""
                            cadparam = ""
                            dataAux3 = ""

                            ' End record. Its azimuth is azimutinc when the last element gave no
                            ' end direction. Otherwise it is the line's own azimuth after a line,
                            ' or the converted end direction after an arc or spiral. The
                            ' radians, grads and decimal-degree conversions are applied here.
                            If dataAux2 = "" Then
                                vpkinc = azimutinc
                            Else

                                If ssproyecto = "" Then incx = Val(dataAux2) * 200 / pi
                                If ssproyecto = "centesimal" Then incx = Val(dataAux2)

                                If ssproyecto = "NOcentesimal" Then
                                    incx = Val(dataAux2)
                                    incy = incx * 1.1111111111111112
                                    incy = incy - 400
                                    If incy < 0 Then incy = -incy
                                    incy = incy + 100
                                    If incy > 400 Then incy = incy - 400
                                    incx = incy
                                End If

                                If procesargc = 1 Then vpkinc = vparam Else vpkinc = incx
                            End If

                            numpunto = numpunto + 1


                            ' The end station is the last element's station plus its length: 1170
                            ' + 80 = 1250.
                            registroInterno.ppk = dataAux1 + vradio
                            registroInterno.pxx = Val(cadxfin)
                            registroInterno.pyy = Val(cadyfin)
                            registroInterno.paz = vpkinc
                            registroInterno.pradio = 0
                            registroInterno.pparam = 0
                            registroInterno.plongi = 0
                            registroInterno.ptipo = 0
                            FilePut(filenum, registroInterno, numpunto)

                            ' Clearing casovarios returns control to the outer loop, which keeps
                            ' reading to the end of the file. A later <Alignment with the same
                            ' name would start another block.
                            casovarios = False

                        End If

                    Loop

                End While

                param = 0
                long1 = 0
                long2 = 0
                pkinter = 0
                flecha = 0
                radio = 0

                ' Fills spiral radii from neighbours, from record 4 up to the one before the end
                ' record. param and long1 take the previous record's radius and parameter; long2
                ' and pkinter take the next record's. Every rule needs the current parameter to be
                ' nonzero, so only spirals change. Line → spiral → arc takes the next radius, arc
                ' → spiral → line the previous, arc → spiral → spiral the previous, and spiral →
                ' spiral → arc the next. At record 4, the previous record is record 3, which this
                ' routine never writes.
                For i = 4 To numpunto - 1
                    FileGet(filenum, registroInterno, i - 1) : param = registroInterno.pradio : long1 = registroInterno.pparam
                    FileGet(filenum, registroInterno, i + 1) : long2 = registroInterno.pradio : pkinter = registroInterno.pparam
                    FileGet(filenum, registroInterno, i) : flecha = registroInterno.pradio : radio = registroInterno.pparam : longitlinea = registroInterno.plongi

                    If long1 = 0 And param = 0 And radio <> 0 And pkinter = 0 And long2 <> 0 Then flecha = long2

                    If long1 = 0 And param <> 0 And radio <> 0 And pkinter = 0 And long2 = 0 Then flecha = param

                    If radio <> 0 And long1 = 0 And param <> 0 And pkinter = 0 And long2 <> 0 Then

                        ' Between two arcs curving the same way, the smaller absolute radius is
                        ' used: 400 and 800 give 400. With opposite signs the next radius is the
                        ' default. It is replaced when the spiral length is within 0.01 of A²/|R|
                        ' for either arc. With A 200, previous radius 400 (100) and next −800
                        ' (50), a length of 100 selects 400.
                        If (param > 0 And long2 > 0 Or param < 0 And long2 < 0) And Abs(param) < Abs(long2) Then flecha = param Else flecha = long2
                        If (param > 0 And long2 < 0) Or (param < 0 And long2 > 0) Then
                            inidelta = System.Math.Abs(radio ^ 2 / param)
                            profmin = System.Math.Abs(radio ^ 2 / long2)
                            If inidelta - 0.01 < longitlinea And longitlinea < inidelta + 0.01 Then flecha = param
                            If profmin - 0.01 < longitlinea And longitlinea < profmin + 0.01 Then flecha = long2
                        End If
                    End If

                    If long1 = 0 And param <> 0 And radio <> 0 And pkinter <> 0 Then flecha = param

                    If long1 <> 0 And radio <> 0 And pkinter = 0 And long2 <> 0 Then flecha = long2

                    registroInterno.pradio = flecha
                    FilePut(filenum, registroInterno, i)

                Next i

                ' Stations are rebuilt when record 4 has zero station, azimuth and parameter.
                ' Record 4 gets staStart, and each later record, including the end record, gets
                ' the previous station plus the previous length. The records are done in order, so
                ' each one uses the rewritten value before it: staStart 1000 with lengths 50 and
                ' 120 gives 1000, 1050 and 1170.
                FileGet(filenum, registroInterno, 4) : incmodulo = registroInterno.ppk : incx = registroInterno.paz : radio = registroInterno.pparam

                If incmodulo = 0 And incx = 0 And radio = 0 Then

                    For i = 4 To numpunto

                        FileGet(filenum, registroInterno, i - 1) : dataAux1 = registroInterno.ppk : vradio = registroInterno.plongi : param = registroInterno.pradio : long1 = registroInterno.pparam
                        FileGet(filenum, registroInterno, i) : incmodulo = registroInterno.ppk : longitlinea = registroInterno.plongi : incx = registroInterno.paz : flecha = registroInterno.pradio : radio = registroInterno.pparam

                        If i = 4 Then
                            incmodulo = Val(cadenaini)
                            FileGet(filenum, registroInterno, i)
                            registroInterno.ppk = incmodulo
                            FilePut(filenum, registroInterno, i)
                        End If

                        If i <> 4 Then
                            incmodulo = dataAux1 + vradio
                            FileGet(filenum, registroInterno, i)
                            registroInterno.ppk = incmodulo
                            FilePut(filenum, registroInterno, i)
                        End If

                    Next i

                End If

            End If

            ' numpunto of 4 or less means no element and end record pair was written, or the file
            ' was not treated as XML. Files are closed only when the output was opened (filenum
            ' nonzero), then frase29 is reported and finalizar is set.
            If numpunto <= 4 Then
                If filenum <> 0 Then FileClose(ficheroTemp) : FileClose(filenum)
                mensaje(frase29, "A", rotulo100, respuesta)
                finalizar = True
            Else

                If numpunto > 4 Then
                    ' Any record except the last whose length is 0 gets the next station minus its
                    ' own: 1050 followed by 1170 gives 120. The last record is always set to
                    ' length 0. This runs after the station rebuild, so the differences use the
                    ' rebuilt stations.
                    For i = 4 To numpunto
                        FileGet(filenum, registroInterno, i)
                        incmodulo = registroInterno.ppk : xpunto = registroInterno.pxx : ypunto = registroInterno.pyy : incx = registroInterno.paz : flecha = registroInterno.pradio : radio = registroInterno.pparam : longitlinea = registroInterno.plongi
                        tipointerseccion = registroInterno.ptipo

                        If i <> numpunto And longitlinea = 0 Then
                            FileGet(filenum, registroInterno, i + 1)
                            vcontext = registroInterno.ppk
                            longitlinea = vcontext - incmodulo
                            FileGet(filenum, registroInterno, i)
                            registroInterno.plongi = longitlinea
                            FilePut(filenum, registroInterno, i)
                        Else
                            If i = numpunto Then
                                longitlinea = 0
                                FileGet(filenum, registroInterno, i)
                                registroInterno.plongi = longitlinea
                                FilePut(filenum, registroInterno, i)
                            End If
                        End If

                    Next i
                End If

                FileClose(ficheroTemp) : FileClose(filenum)
                ' totinterPlan is the number of the end record, the highest record written.
                totinterPlan = numpunto
                sserror = ""
            End If
        End If


    End Sub

End Module
