' Reads survey field files named by nomfichACU and loads their contents into form-level state.
' JobXML-style files are scanned only between <FieldBook> and </FieldBook> for units, atmosphere,
' station, target and point records. Fixed-column files are scanned by their leading line prefixes
' for country, zone and projection parameters. Each routine opens its own FreeFile number, reads
' line by line and closes it at the end; the record helpers receive that number and consume
' further lines themselves, so the scan resumes after the record they parsed. Station, target and
' atmosphere values persist as "current" fields and are stamped onto each later measured point, so
' record order in the file decides which setup a point gets.
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

#Region " VARIABLES DE ACCESO PUBLICO AL FORMULARIO"

    ' PROYECTADAS


#End Region


#Region "JOB XML"

#Region "CARGAR FICHERO"

    ''' <summary>
    ''' Loads each measured Normal point into ListaPtos_ACU and each new Control point into
    ''' mat_estaciones. Points take whatever units, atmosphere, station and target records came
    ''' before them, and lines outside a FieldBook block are ignored.
    ''' </summary>
    Private Sub analisis_fichero_JXL()

        ' RUTINA QUE LEE EL FICHERO Y CARGA LOS DATOS
        ' EN LA ESTRUCTURA DE PUNTOS TOTALES


        ' DECLARACION DE VARIABLES

        Dim i As Integer, AHmedida As Double, AVmedida As Double
        Dim cadena0 As String, codigopunto As String, codigo As String
        Dim txt As String, txt2 As String, txt3 As String, tipo As String, elev As String
        Dim Nmedida As String
        Dim Emedida As String
        Dim Distm As String
        Dim relaHz As String
        Dim relaV As String
        Dim tipopunto As String
        Dim refpunto As String
        Dim presion As String
        Dim temperat As String
        Dim campoAtm As String

        Dim punto As String
        Dim nomEstacion As String
        Dim Nestacion As String
        Dim Eestacion As String
        Dim elevEstacion As String

        Dim estación As String
        Dim hInstrum As String
        Dim hPrisma As String
        Dim kPrisma As String
        Dim Konstante As String

        Dim distanciaJXL As String, campoUnit2 As String, angulosJXL As String, campoUnit4 As String
        Dim campoUnit5 As String, ordenJXL As String, temperaturaJXL As String, presionJXL As String

        Dim primervalorI As Boolean


        ' The flag is true only while the reader is inside a FieldBook block; the inner loop below
        ' runs for as long as it stays set.
        primervalorI = False

        Dim nfich0 As Integer
        nfich0 = FreeFile()
        FileOpen(nfich0, nomfichACU, OpenMode.Input)

        Do Until EOF(nfich0) = True

            cadena0 = LineInput(nfich0)

            ' CompareMethod.Text makes tag matching case-insensitive, so "<fieldbook>" also opens
            ' the block.
            If InStr(1, cadena0, "<FieldBook>", CompareMethod.Text) <> 0 Then primervalorI = True


            ' Each pass reads a fresh line before testing it, so the line holding the opening tag
            ' is never checked for records. End of file or the closing tag clears the flag and
            ' hands control back to the outer loop, which enters a later FieldBook block if there
            ' is one.
            Do While primervalorI = True

                If Not EOF(nfich0) Then
                    cadena0 = LineInput(nfich0)
                Else
                    primervalorI = False
                    Exit Do
                End If

                If Not (InStr(1, cadena0, "</FieldBook>", CompareMethod.Text)) = 0 Then primervalorI = False : Exit Do


                If InStr(1, cadena0, "<UnitsRecord ", CompareMethod.Text) <> 0 Then
                    distanciaJXL = ""
                    campoUnit2 = ""
                    angulosJXL = ""
                    campoUnit4 = ""
                    campoUnit5 = ""
                    ordenJXL = ""
                    temperaturaJXL = ""
                    presionJXL = ""
                    ' The helper reads the following lines from the same file number and fills the
                    ' ByRef strings. The locals are blanked first, so a missing field yields an
                    ' empty string rather than a leftover from an earlier record.
                    FormDatosCDCI.procesa_UnitsRecord_JXL(nfich0, distanciaJXL, campoUnit2, angulosJXL, campoUnit4, campoUnit5, ordenJXL, temperaturaJXL, presionJXL)
                    ' The angle unit is stored exactly as read, while the other units are
                    ' translated to local labels.
                    unidadAngulos = angulosJXL
                    If distanciaJXL = "Metres" Then unidadDistancia = "metros"
                    ' The pressure unit is reset to mmHg on every units record and becomes mBar
                    ' only for "MilliBar". Distance, temperature and axis order change only on a
                    ' recognised value, so an unrecognised one keeps the previous setting.
                    unidadPresion = "mmHg"
                    If presionJXL = "MilliBar" Then unidadPresion = "mBar"
                    If temperaturaJXL = "Celsius" Then unidadTemperatura = "celsius"
                    If ordenJXL = "North-East-Elevation" Then ordenEjes = "N-E-elev"
                    If ordenJXL = "East-North-Elevation" Then ordenEjes = "E-N-elev"

                End If


                If InStr(1, cadena0, "<AtmosphereRecord ", CompareMethod.Text) <> 0 Then
                    presion = ""
                    temperat = ""
                    campoAtm = ""
                    Konstante = ""
                    FormDatosCDCI.procesa_AtmosphereRecord_JXL(nfich0, presion, temperat, campoAtm, Konstante)
                    If unidadPresion = "mmHg" Then
                        ' Dividing by 0.750064 turns mmHg into millibars, e.g. 750.064 mmHg gives
                        ' 1000; with mBar the value is taken as read. Val uses a period as decimal
                        ' separator and gives 0 for an empty field.
                        presionactual = CDbl(Val(presion) / 0.750064)
                    End If
                    If unidadPresion = "mBar" Then
                        presionactual = CDbl(Val(presion))
                    End If
                    temperaturaactual = CDbl(Val(temperat))
                    Konstanteactual = CDbl(Val(Konstante))
                End If
                ' Station name and instrument height replace the current setup; every Normal point
                ' read afterwards carries them until the next StationRecord.
                If InStr(1, cadena0, "<StationRecord ", CompareMethod.Text) <> 0 Then
                    estación = ""
                    hInstrum = ""
                    procesa_StationRecord_JXL(nfich0, estación, hInstrum)
                    Estacionactual = Trim(estación)
                    Iactual = CDbl(Val(hInstrum))
                End If
                ' Prism height and prism constant likewise persist until the next TargetRecord.
                If InStr(1, cadena0, "<TargetRecord ", CompareMethod.Text) <> 0 Then
                    kPrisma = ""
                    hPrisma = ""
                    procesa_TargetRecord_JXL(nfich0, kPrisma, hPrisma)
                    Mprismaactual = CDbl(Val(hPrisma))
                    Kprismaactual = CDbl(Val(kPrisma))
                End If


                If InStr(1, cadena0, "<PointRecord ", CompareMethod.Text) <> 0 Then

                    punto = ""
                    codigo = ""
                    Nmedida = ""
                    Emedida = ""
                    elev = ""
                    tipopunto = ""
                    relaHz = ""
                    relaV = ""
                    Distm = ""
                    tipo = ""
                    presion = ""
                    temperat = ""
                    txt = ""
                    txt2 = ""
                    txt3 = ""
                    ' All fifteen outputs are cleared beforehand so fields absent from this record
                    ' cannot carry values over from the previous point.
                    procesa_PointRecord_JXL(nfich0, punto, codigo, Nmedida, Emedida, elev, tipopunto, relaHz, relaV, Distm, tipo, presion, temperat, txt, txt2, txt3)

                    ' punto CONTROL    ESTACION
                    If tipopunto = "Control" Then
                        ' Control point coordinates are taken directly from the record's north,
                        ' east and elevation fields.
                        codigopunto = codigo
                        nomEstacion = punto
                        Nestacion = Nmedida
                        Eestacion = Emedida
                        elevEstacion = elev
                        ' Names are compared after trimming. Continue Do leaves the For and
                        ' restarts the enclosing FieldBook loop, so a control point whose name is
                        ' already stored is not added again; e.g. a second "ST1" is dropped even
                        ' if its coordinates differ.
                        For i = 1 To totEstaciones
                            If Trim(mat_estaciones(i, 1)) = Trim(nomEstacion) Then Continue Do
                        Next i
                        ' The table is 1-based: the count is raised before writing, so the first
                        ' control point lands in row 1, with name, north, east and elevation in
                        ' columns 1 to 4.
                        totEstaciones = totEstaciones + 1
                        mat_estaciones(totEstaciones, 1) = nomEstacion
                        mat_estaciones(totEstaciones, 2) = Nestacion
                        mat_estaciones(totEstaciones, 3) = Eestacion
                        mat_estaciones(totEstaciones, 4) = elevEstacion
                    End If

                    ' punto normal

                    If tipopunto = "Normal" Then

                        refpunto = punto
                        codigopunto = codigo
                        ' A Normal point whose distance is empty, zero or non-numeric is skipped
                        ' entirely and never reaches the point list.
                        If Val(Distm) = 0 Then
                            Continue Do
                        End If

                        ' Dividing by 0.9 rescales the angles so that 90 becomes 100 and 360
                        ' becomes 400, i.e. from a 360-unit circle to a 400-unit one.
                        AHmedida = Val(relaHz) / 0.9
                        AVmedida = Val(relaV) / 0.9

                        'PUNTO TOTAL
                        Punto_ACU.Estacion = Estacionactual
                        Punto_ACU.Npunto = refpunto
                        Punto_ACU.Codigo = codigopunto
                        Punto_ACU.i = Iactual
                        Punto_ACU.m = Mprismaactual
                        ' Face, computed distance and every correction are written as zero here;
                        ' only the raw readings and setup values are filled.
                        Punto_ACU.cara = 0
                        Punto_ACU.AHraw = AHmedida
                        Punto_ACU.AVraw = AVmedida
                        Punto_ACU.DIraw = Val(Distm)
                        Punto_ACU.kprisma = Kprismaactual
                        ' These are the point record's own readings, unconverted, whereas the
                        ' AtmosphereRecord pressure was converted to millibars above.
                        Punto_ACU.Temperatura = Val(temperat)
                        Punto_ACU.presion = Val(presion)
                        Punto_ACU.ppm = 0
                        Punto_ACU.CorDist = 0
                        Punto_ACU.DI = 0
                        Punto_ACU.Konstante = Konstanteactual
                        Punto_ACU.CorRef = 0
                        Punto_ACU.CorCurv = 0
                        Punto_ACU.AV = 0

                        ' One entry is added per Normal point with a distance, in file order.
                        ListaPtos_ACU.Add(Punto_ACU)

                    End If

                End If

            Loop

        Loop

        ' The progress bar is reset once the whole file has been read.
        progreso1.Value = 0
        FileClose(nfich0)

    End Sub

#End Region

#Region "DATOS TOP"

    ''' <summary>
    ''' Fills country, projection name and zone from a fixed-column file. The outputs are set to
    ''' "---" only after the file is shown to contain D9 or 79 lines, so on the warning path the
    ''' caller's values are left as they were.
    ''' </summary>
    Private Sub rut_obtenerPaisZonaProyeccion_ficheroDC(ByRef PaisACU As String, ByRef ProyeccionACU As String, ByRef ZonaACU As String)


        Dim cadena0 As String, cadena2 As String

        Dim proyect As Integer
        Dim cont As Integer

        Dim conta1 As Integer


        ' RUTINA QUE LEE EL FICHERO Y CARGA LOS DATOS
        ' EN EL FORMULARIO

        ' PARA EVITAR APARICION DE PUNTOS EN UN FICHERO SIN UNO

        cont = 0
        conta1 = 0

        Dim nfich0 As Integer
        nfich0 = FreeFile()
        FileOpen(nfich0, nomfichACU, OpenMode.Input)

        ' LEE EL FICHERO

        Do Until EOF(nfich0)
            cadena0 = LineInput(nfich0)

            ' cont counts lines starting with "D9" or "79"; it alone decides below whether the
            ' file is accepted.
            If Mid(cadena0, 1, 2) = "D9" Or Mid(cadena0, 1, 2) = "79" Then cont = cont + 1
            If Mid(cadena0, 1, 4) = "00NM" Or Mid(cadena0, 1, 2) = "D2" Or Mid(cadena0, 1, 2) = "E0" Or Mid(cadena0, 1, 2) = "E1" Or Mid(cadena0, 1, 2) = "77" Or Mid(cadena0, 1, 2) = "D9" Then conta1 = conta1 + 1
            If Mid(cadena0, 1, 4) = "00NM" Or Mid(cadena0, 1, 2) = "D2" Or Mid(cadena0, 1, 2) = "02" Or Mid(cadena0, 1, 2) = "07" Or Mid(cadena0, 1, 2) = "77" Or Mid(cadena0, 1, 2) = "79" Then conta1 = conta1 + 1
        Loop

        FileClose(nfich0)

        If cont = 0 Then

            ' No D9 or 79 line was found. The user is shown a message and the routine returns, the
            ' file having already been closed above.
            mensaje(frase8, "A", frase0, respuesta)
            Exit Sub

        Else
            PaisACU = "---"
            ProyeccionACU = "---"
            ZonaACU = "---"


            ' LEE FICHERO

            nfich0 = FreeFile()
            ' This is a second pass over the same file. The first handle was closed, so FreeFile
            ' supplies a new number.
            FileOpen(nfich0, nomfichACU, OpenMode.Input)
            Do Until EOF(nfich0)

                cadena0 = LineInput(nfich0)

                cadena2 = Mid(cadena0, 1, 2)
                Select Case cadena2

                    Case "C8"
                        ' Mid is 1-based: the country is characters 6 to 21 and the zone
                        ' characters 38 to 53, kept with their padding. If there are several C8
                        ' lines, the last one wins, and a line too short gives an empty string.
                        PaisACU = Mid(cadena0, 6, 16)
                        ZonaACU = Mid(cadena0, 38, 16)

                    Case "64"

                        ' TIPO PROYECCION 
                        proyect = Val(Mid(cadena0, 5, 1))
                        ' Only the single digit in column 5 is read. Values outside 1 to 6 keep
                        ' the previous name, which is "---" unless an earlier 64 line set it.
                        If proyect = 1 Then ProyeccionACU = "No Proyection"
                        If proyect = 2 Then ProyeccionACU = "Plane"
                        If proyect = 3 Then ProyeccionACU = "Transversal Mercator"
                        If proyect = 4 Then ProyeccionACU = "Mercator"
                        If proyect = 5 Then ProyeccionACU = "Lambert Conformal Conic 1 Parallel"
                        If proyect = 6 Then ProyeccionACU = "Lambert Conformal Conic 2 Parallel"

                End Select

            Loop


            progreso1.Value = 0
            FileClose(nfich0)
        End If

    End Sub

    ''' <summary>
    ''' JobXML counterpart: country and zone come from the trimmed system and zone names of a
    ''' CoordinateSystemRecord inside a FieldBook. The projection argument is not assigned here, and
    ''' without such a record all three keep the caller's values.
    ''' </summary>
    Private Sub rut_obtenerPaisZonaProyeccion_ficheroJXL(ByRef PaisACU As String, ByRef ProyeccionACU As String, ByRef ZonaACU As String)


        Dim cadena0 As String
        Dim PcadenaJXL As String
        Dim sistemaJXL As String
        Dim zonaJXL As String

        Dim primervalorPI As Boolean

        ' RUTINA QUE LEE EL FICHERO Y CARGA LOS DATOS
        ' EN EL FORMULARIO

        Dim nfich0 As Integer
        nfich0 = FreeFile()
        FileOpen(nfich0, nomfichACU, OpenMode.Input)

        ' LEE EL FICHERO

        primervalorPI = False
        Do Until EOF(nfich0) = True

            cadena0 = LineInput(nfich0)


            ' This uses the same block-tracking flag as analisis_fichero_JXL, so only lines
            ' between the FieldBook tags are examined.
            If InStr(1, cadena0, "<FieldBook>", CompareMethod.Text) <> 0 Then primervalorPI = True
            Do While primervalorPI = True
                If Not EOF(nfich0) Then
                    cadena0 = LineInput(nfich0)
                Else
                    primervalorPI = False
                    Exit Do
                End If
                If Not InStr(1, cadena0, "</FieldBook>", CompareMethod.Text) = 0 Then primervalorPI = False : Exit Do

                ' The helper advances the file itself, so scanning continues after the record; a
                ' later CoordinateSystemRecord overwrites earlier values.
                If InStr(1, cadena0, "<CoordinateSystemRecord ", CompareMethod.Text) <> 0 Then
                    sistemaJXL = ""
                    zonaJXL = ""
                    PcadenaJXL = ""
                    procesa_CoordinateSystemRecord_JXL(nfich0, sistemaJXL, zonaJXL, PcadenaJXL)
                    PaisACU = Trim(sistemaJXL)
                    ZonaACU = Trim(zonaJXL)

                End If
            Loop
        Loop
        progreso1.Value = 0
        FileClose(nfich0)

    End Sub

    ''' <summary>
    ''' Reads the projection parameters from the "64" line of a fixed-column file, after the same
    ''' D9/79 check. No defaults are set, so if no 64 line exists every output keeps the caller's
    ''' value.
    ''' </summary>
    Private Sub rut_obtener_Proyeccion_ficheroDC(ByRef tipo_proyectada As String, ByRef Latcentral As Double, ByRef Loncentral As Double, ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, ByRef paralelo1 As Double, ByRef paralelo2 As Double)

        Dim cadena0 As String, cadena2 As String
        Dim proyect As Integer
        Dim cont As Integer

        ' RUTINA QUE LEE EL FICHERO Y CARGA LOS DATOS
        ' EN EL FORMULARIO

        ' PARA EVITAR APARICION DE PUNTOS EN UN FICHERO SIN UNO

        Dim conta1 As Integer

        cont = 0
        conta1 = 0

        Dim nfich0 As Integer
        nfich0 = FreeFile()
        FileOpen(nfich0, nomfichACU, OpenMode.Input)

        ' LEE EL FICHERO

        Do Until EOF(nfich0)
            cadena0 = LineInput(nfich0)
            ' This is the same acceptance test as in rut_obtenerPaisZonaProyeccion_ficheroDC: at
            ' least one line must start with D9 or 79.
            If Mid(cadena0, 1, 2) = "D9" Or Mid(cadena0, 1, 2) = "79" Then cont = cont + 1
            If Mid(cadena0, 1, 4) = "00NM" Or Mid(cadena0, 1, 2) = "D2" Or Mid(cadena0, 1, 2) = "E0" Or Mid(cadena0, 1, 2) = "E1" Or Mid(cadena0, 1, 2) = "77" Or Mid(cadena0, 1, 2) = "D9" Then conta1 = conta1 + 1
            If Mid(cadena0, 1, 4) = "00NM" Or Mid(cadena0, 1, 2) = "D2" Or Mid(cadena0, 1, 2) = "02" Or Mid(cadena0, 1, 2) = "07" Or Mid(cadena0, 1, 2) = "77" Or Mid(cadena0, 1, 2) = "79" Then conta1 = conta1 + 1
        Loop

        FileClose(nfich0)

        If cont = 0 Then

            mensaje(frase8, "A", frase0, respuesta)
            Exit Sub

        Else
            ' LEE FICHERO

            nfich0 = FreeFile()
            FileOpen(nfich0, nomfichACU, OpenMode.Input)
            Do Until EOF(nfich0)

                cadena0 = LineInput(nfich0)

                cadena2 = Mid(cadena0, 1, 2)
                Select Case cadena2

                    ' Each value is a 16-character field at a fixed 1-based start column: latitude
                    ' 6, longitude 22, false north 54, false east 70, scale factor 102, parallels
                    ' 118 and 134. Columns 38 to 53 and 86 to 101 are not read.
                    Case "64"

                        ' TIPO PROYECCION 
                        proyect = Val(Mid(cadena0, 5, 1))
                        If proyect = 1 Then tipo_proyectada = "No Proyection"
                        If proyect = 2 Then tipo_proyectada = "Plane"
                        If proyect = 3 Then tipo_proyectada = "Transversal Mercator"
                        If proyect = 4 Then tipo_proyectada = "Mercator"
                        If proyect = 5 Then tipo_proyectada = "Lambert Conformal Conic 1 Parallel"
                        If proyect = 6 Then tipo_proyectada = "Lambert Conformal Conic 2 Parallel"


                        ' Val stops at the first character it cannot parse, and Mid past the end
                        ' returns an empty string. So a 60-character line gives 0 for false east,
                        ' scale factor and both parallels.
                        Latcentral = Val(Mid(cadena0, 6, 16))


                        Loncentral = Val(Mid(cadena0, 22, 16))

                        ' FALSO NORTE
                        falsonorte = Val(Mid(cadena0, 54, 16))

                        ' FALSO ESTE
                        falsoeste = Val(Mid(cadena0, 70, 16))

                        ' FACTOR ESCALA
                        factorescala = Val(Mid(cadena0, 102, 16))

                        ' PARALELO1
                        paralelo1 = Val(Mid(cadena0, 118, 16))

                        ' PARALELO2
                        paralelo2 = Val(Mid(cadena0, 134, 16))


                End Select

            Loop

            ' The progress bar is reset after the second pass, just as in the other readers.
            progreso1.Value = 0
            FileClose(nfich0)
        End If

    End Sub

#End Region

#End Region


End Class
