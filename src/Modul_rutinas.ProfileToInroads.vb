' Converts a vertical profile, stored as random-access records, into the vertical-alignment part
' of an InRoads XML file, after first asking for the matching plan (.mpl) file and running the
' plan converter on it. The plan data loaded into an intermediate random-access file supplies,
' through calcula_posicion_XY, the easting and northing of every station written here. Records
' from number 4 to totinterAlza are walked in order. A record with a zero akv becomes a
' VerticalLine, and any other becomes a VerticalSymmetricalParabola with its PVI, an optional
' turning point and sight distances. The end of each parabola is held over in the *ant variables,
' so the next element can first write the straight line that joins it to that curve. The routine
' then writes the closing tags of the whole document and closes both the output and the plan
' files.
Imports System.Math

Partial Module Modul_rutinas


    ''' <summary>
    ''' numfichmedio is the already open profile file and totinterAlza the number of its last
    ''' record. fichAlza is handed to the plan converter as its file name. sserror is reset to empty
    ''' before that call and is not otherwise touched here. The Sub returns early, with finalizar
    ''' set to True, when the user answers No or cancels the file dialog; in those cases nothing is
    ''' written.
    ''' </summary>
    Public Sub converalza_a_INROADS(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim h, i, orienta, x1 As Double
        Dim coorX, coorY, coorX2, coorY2, coorXPVI, coorYPVI, coorX3, coorY3, xfin, yfin As Double
        Dim f(20) As String
        Dim vplanta, vamos As Boolean
        Dim regplanta As Modul_variables.regismedioplanta
        Dim regalza As Modul_variables.regismedioalza
        Dim tipoalza, pasa As String
        Dim nomfichplan, fichinterplan As String
        Dim numfichplan, numreg, longrecplan As Integer
        Dim totplan, totinterplan, totinter As Integer
        Dim fin, stout, numfichalza As Integer
        Dim e, j As Integer
        Dim linea As String
        Dim pk, cota, longitud, peraltentra, peraltsale, pendi, pkinitram, pkfintram As Double
        ' The following record's station, elevation, akv and length, read at the top of each pass.
        Dim pksig, cotasig, kvsig, longsig As Double
        ' The preceding record's values. For the first record they stay at their default of zero,
        ' so every kvant test below is false there.
        Dim pkant, cotaant, kvant, longant, pkfinant As Double
        Dim pkmin, cotamin, radiomin As Double
        ' pkPVIant and cotaPVIant hold the last PVI, or the first record's point, and give the
        ' PVI-to-PVI back distances of the next curve. pkfinprev is the end station of the last
        ' curve written.
        Dim pkPVIant, cotaPVIant, pkfinprev As Double
        Dim distrecta, gradeval, gradeprev As Double
        Dim elev, elev2, elevfin, elevPNI As Double
        Dim pkesta, pkexter, pkPVI, pkPVIexter, pkfin, pkfinexter As Double
        Dim difVertAhead, difHorAhead, distAhead, difVertBack, difHorBack, distBack As Double
        Dim distaPVT, distaant As Double
        Dim vcurva, midOrd, startG, endG, rateChange, kVal, externalDist As Double
        Dim externo, distaCurvarampaAhead, distaCurvarampa As Double
        Dim devia, turningPi, turningExter, elevturn, distturn, distaPVC, elevturn2 As Double
        Dim eyeH, peatonH, distvision, headLight, pasajeroH As Double
        Dim pkestacion, grade, length, gradegra As String
        Dim elevacea, elevacea2, elevacea3, elevPVI As String
        Dim sator, exter, sator2, exter2, satorPVI, exterPVI, satorturn, exterturn As String
        Dim easting, northing, easting2, northing2, eastingPVI, northingPVI, easting3, northing3 As String
        Dim pointtype, [type], pointtypePVI, typePVI, pointtypePNI, typePNI, pointtypeturn, typeturn As String
        Dim verticalAhead, horizontalAhead, SlopeAhead, verticalBack, horizontalBack, SlopeBack As String
        Dim name, lengthPVT, typePVT, typefin, pointtyperecta, pointtypefin As String
        ' These hold the attributes of the end of the last parabola written. They become the start
        ' of the connecting VerticalLine that is emitted before the next element.
        Dim gradeant, elevant, northant, eastant, satorant, exterant, pointtypeant, typeant As String
        Dim vcurveLength, midOrdinate, startGrade, endGrade, rateOfChange, kValue, externalDistance As String
        Dim curvarampaAhead, curvarampa As String
        Dim eyeHeight, peatonHeight, headLightSight, pasajero, stoppingSight, passingSight, configura As String
        Dim lengthant, grado, eleva, north, east, pointtipo, tipoesta, sator1, exter1 As String
        Dim eleva1, north1, east1, pointtipo1, tipoesta1, sator3, exter3 As String
        regplanta = New Modul_variables.regismedioplanta
        regalza = New Modul_variables.regismedioalza
        tipoalza = leeretiqueta("conver_ejes", "frase0")
        pasa = leeretiqueta("conver_ejes", "frase157")
        ' The standard message-box results are used: 7 is No, which stops here with finalizar set,
        ' and 6 is Yes. Any other answer skips the plan block and goes straight to the profile
        ' loop.
        mensaje("Para generar el fichero de alzado en este formato, es necesario disponer del fichero planta.¿ Desea continuar?.", "SN", tipoalza, respuesta)
        If respuesta = 7 Then
            finalizar = True
            Return
        ElseIf respuesta = 6 Then
            formentraalzaman.dialogoplanta.FileName = ""
            formentraalzaman.dialogoplanta.InitialDirectory = camino
            formentraalzaman.dialogoplanta.Filter = "MPL(.mpl)|*.mpl"
            If formentraalzaman.dialogoplanta.ShowDialog() = DialogResult.OK Then
                nomfichplan = formentraalzaman.dialogoplanta.FileName
                fichinterplan = direccionbase & "\intermedioplan.mpl"
                ' A random-access file needs a fixed record length. It is taken from a
                ' regismedioplanta instance, so the intermediate file uses the same layout as
                ' regplanta.
                longrecplan = Len(regplanta)
                numreg = FreeFile()
                FileOpen(numreg, fichinterplan, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longrecplan)
                ' cargar_planta receives the chosen .mpl, the open intermediate file number and
                ' totplan by reference. numreg and totplan are reused unchanged by every
                ' calcula_posicion_XY call below, and numreg is closed at the end through
                ' numfichplan.
                cargar_planta(nomfichplan, numreg, totplan)
                vplanta = False
                ' The plan converter gets fichAlza as its file name and vplanta False. totinter is
                ' passed to it by reference and is used afterwards as stout, the file number that
                ' every PrintLine below writes to.
                nomfichplan = fichAlza
                numfichplan = numreg
                totinterplan = totplan
                sserror = ""
                totinter = 0
                converplan_a_INROADS(vplanta, nomfichplan, fichinterplan, numfichplan, totinterplan, sserror, totinter)
            Else
                finalizar = True
                Return
            End If
        End If
        ' fin is the last profile record number and numfichalza the open profile file. Both are
        ' read with FileGet into the single regalza buffer.
        fin = totinterAlza
        numfichalza = numfichmedio
        stout = totinter
        ' All attribute strings start empty. Several of them, such as the turning-point types and
        ' configura, are only set under conditions and otherwise keep what an earlier pass left.
        easting = ""
        northing = ""
        length = ""
        gradegra = ""
        elevacea = ""
        sator2 = ""
        exter2 = ""
        easting2 = ""
        northing2 = ""
        sator = ""
        exter = ""
        [type] = ""
        pointtype = ""
        elevacea2 = ""
        pointtypePVI = ""
        typePVI = ""
        verticalAhead = ""
        horizontalAhead = ""
        SlopeAhead = ""
        verticalBack = ""
        horizontalBack = ""
        SlopeBack = ""
        vcurveLength = ""
        midOrdinate = ""
        startGrade = ""
        endGrade = ""
        rateOfChange = ""
        kValue = ""
        externalDistance = ""
        elevPVI = ""
        northingPVI = ""
        eastingPVI = ""
        pointtypePNI = ""
        typePNI = ""
        curvarampaAhead = ""
        curvarampa = ""
        satorPVI = ""
        exterPVI = ""
        elevacea3 = ""
        northing3 = ""
        easting3 = ""
        pointtypeturn = ""
        typeturn = ""
        satorturn = ""
        exterturn = ""
        eyeHeight = ""
        peatonHeight = ""
        headLightSight = ""
        configura = ""
        pasajero = ""
        stoppingSight = ""
        passingSight = ""
        gradeant = ""
        elevant = ""
        northant = ""
        eastant = ""
        pointtypeant = ""
        typeant = ""
        satorant = ""
        exterant = ""
        lengthPVT = ""
        ' Opens the vertical alignment with a parabolic curvature definition. Every element
        ' written in the loop is nested inside VerticalElements, and both tags are closed after
        ' the loop.
        linea = "      <VerticalAlignment name=""----"" style=""Eje"" curvatureDefinition=""parabolic"" lastRevisedDate=""--/--/---- --:--:--"" lastRevisedBy=""---------"">"
        PrintLine(stout, linea)
        linea = "        <VerticalElements>"
        PrintLine(stout, linea)

        ' Records 1 to 3 are not read as elements. Record 4 is treated as the beginning of the
        ' profile (POB) and record fin as its end (POE).
        For e = 4 To fin
            ' The next record is read first and the current one last, so regalza holds record e
            ' for the field copies below. At e = fin no next record is read. pksig and its
            ' companions then keep what the previous pass read, which was record fin itself, or
            ' they stay zero when 4 is also fin.
            If e < fin Then
                FileGet(numfichalza, regalza, e + 1)
                pksig = regalza.apk
                cotasig = regalza.acota
                kvsig = regalza.akv
                longsig = regalza.alongi
            End If
            If e > 4 Then
                FileGet(numfichalza, regalza, e - 1)
                pkant = regalza.apk
                cotaant = regalza.acota
                kvant = regalza.akv
                longant = regalza.alongi
                pkfinant = regalza.apkfintram
            End If
            ' This read must come after the neighbour reads, because all three share regalza.
            FileGet(numfichalza, regalza, e)
            pk = regalza.apk
            cota = regalza.acota
            longitud = regalza.alongi
            peraltentra = regalza.apenentra
            peraltsale = regalza.apensale
            pendi = regalza.akv
            pkinitram = regalza.apkinitram
            pkfintram = regalza.apkfintram
            pkestacion = Format(pk, "####0.000")
            rutpunto(pkestacion)
            grade = Format(pendi, "####0.000")
            rutpunto(grade)
            ' A zero akv means a straight grade with no vertical curve. The straight runs from pk
            ' to apkfintram on the exit grade apensale, which is stored in percent and divided by
            ' 100.
            If pendi = 0 Then
                distrecta = pkfintram - pk
                length = Format(distrecta, "0.000000")
                rutpunto(length)
                length = Chr(34) & length & Chr(34)
                ' On the last record the end grade of the most recent parabola (gradeprev, set in
                ' the curve block) is reused instead of apensale. It is zero if no curve came
                ' before.
                If e = fin Then
                    gradeval = gradeprev
                Else
                    gradeval = peraltsale / 100
                End If
                gradegra = Format(gradeval, "0.000000")
                rutpunto(gradegra)
                gradegra = Chr(34) & gradegra & Chr(34)
                elev = cota
                elevacea = Format(elev, "0.000000")
                rutpunto(elevacea)
                elevacea = Chr(34) & elevacea & Chr(34)
                pkesta = pk
                sator = Format(pkesta, "0.000000")
                rutpunto(sator)
                sator = Chr(34) & sator & Chr(34)
                exter = Format(pkesta, "0.000000")
                rutpunto(exter)
                exter = Chr(34) & exter & Chr(34)
                ' calcula_posicion_XY returns the easting in h and the northing in i for station
                ' x1. For this start point the station looked up is apkinitram, while the station
                ' attribute written is pk.
                x1 = pkinitram
                Call calcula_posicion_XY(numreg, totplan, x1, h, i, orienta)
                coorX = h
                coorY = i
                easting = Format(coorX, "0.000000")
                rutpunto(easting)
                easting = Chr(34) & easting & Chr(34)
                northing = Format(coorY, "0.000000")
                rutpunto(northing)
                northing = Chr(34) & northing & Chr(34)

                ' The end elevation is projected along the exit grade. For example, cota 100, pk
                ' 1000, apkfintram 1200 and apensale 2 give 100 + 200 × 0.02 = 104.
                elev2 = elev + (pkfintram - pk) * peraltsale / 100
                elevacea2 = Format(elev2, "0.000000")
                rutpunto(elevacea2)
                elevacea2 = Chr(34) & elevacea2 & Chr(34)

                ' On the last record the end station becomes pk itself. elev2 was already computed
                ' above from the stored apkfintram, before this reassignment.
                If e = fin Then pkfintram = pk
                sator2 = Format(pkfintram, "0.000000")
                rutpunto(sator2)
                sator2 = Chr(34) & sator2 & Chr(34)
                exter2 = Format(pkfintram, "0.000000")
                rutpunto(exter2)
                exter2 = Chr(34) & exter2 & Chr(34)
                x1 = pkfintram
                Call calcula_posicion_XY(numreg, totplan, x1, h, i, orienta)
                coorX = h
                coorY = i
                easting2 = Format(coorX, "0.000000")
                rutpunto(easting2)
                easting2 = Chr(34) & easting2 & Chr(34)
                northing2 = Format(coorY, "0.000000")
                rutpunto(northing2)
                northing2 = Chr(34) & northing2 & Chr(34)

                ' The start point is POB for the first record and PVI for every later one.
                If e = 4 Then
                    pointtype = "POB"
                    [type] = "POB"
                End If
                If e <> 4 Then
                    pointtype = "PVI"
                    [type] = "PVI"
                End If
                ' The end point is POE on the last record, PVC when the next record carries a
                ' curve (nonzero akv), and PVI otherwise.
                If e = fin Then
                    pointtypePVI = "POE"
                    typePVI = "POE"
                Else
                    If kvsig <> 0 Then
                        pointtypePVI = "PVC"
                        typePVI = "PVC"
                    End If
                    If kvsig = 0 Then
                        pointtypePVI = "PVI"
                        typePVI = "PVI"
                    End If
                End If
                pointtype = Chr(34) & pointtype & Chr(34)
                [type] = Chr(34) & [type] & Chr(34)
                pointtypePVI = Chr(34) & pointtypePVI & Chr(34)
                typePVI = Chr(34) & typePVI & Chr(34)

                ' The ahead triple holds the vertical and horizontal differences and the slope
                ' distance, which is the hypotenuse of the two. Only the first record's
                ' VerticalStart writes these values.
                difVertAhead = cotasig - elev
                verticalAhead = Format(difVertAhead, "0.000000")
                rutpunto(verticalAhead)
                verticalAhead = Chr(34) & verticalAhead & Chr(34)
                difHorAhead = pksig - pkinitram
                horizontalAhead = Format(difHorAhead, "0.000000")
                rutpunto(horizontalAhead)
                horizontalAhead = Chr(34) & horizontalAhead & Chr(34)
                distAhead = Sqrt((Pow(difHorAhead, 2) + Pow(difVertAhead, 2)))
                SlopeAhead = Format(distAhead, "0.000000")
                rutpunto(SlopeAhead)
                SlopeAhead = Chr(34) & SlopeAhead & Chr(34)

                ' The back triple is written only by the last record's VerticalEnd.
                difVertBack = cotaant - cotasig
                verticalBack = Format(difVertBack, "0.000000")
                rutpunto(verticalBack)
                verticalBack = Chr(34) & verticalBack & Chr(34)
                difHorBack = pkant - pkfintram
                horizontalBack = Format(difHorBack, "0.000000")
                rutpunto(horizontalBack)
                horizontalBack = Chr(34) & horizontalBack & Chr(34)
                distBack = Sqrt((Pow(difHorBack, 2) + Pow(difVertBack, 2)))
                SlopeBack = Format(distBack, "0.000000")
                rutpunto(SlopeBack)
                SlopeBack = Chr(34) & SlopeBack & Chr(34)

                name = Chr(34) & "Eje" & Chr(34)
                ' The first record's point seeds the PVI reference used for the back distances of
                ' the first curve.
                If e = 4 Then
                    pkPVIant = pk
                    cotaPVIant = cota
                End If
                ' When the preceding record was a curve, a connecting VerticalLine is written
                ' first. It runs from that curve's saved end (the *ant values) to this record's
                ' point, on the curve's end grade, and its length is pk minus the curve's end
                ' station. For example, pkfinprev 1050 and pk 1200 give 150.
                If kvant <> 0 Then
                    distaPVT = pk - pkfinprev
                    lengthPVT = Format(distaPVT, "0.000000")
                    rutpunto(lengthPVT)
                    lengthPVT = Chr(34) & lengthPVT & Chr(34)
                    typePVT = "PVT"
                    typePVT = Chr(34) & typePVT & Chr(34)
                    If e = fin Then
                        typefin = "POE"
                        typefin = Chr(34) & typefin & Chr(34)
                    Else
                        typefin = "PVI"
                        typefin = Chr(34) & typefin & Chr(34)
                    End If
                    pointtyperecta = typePVT
                    pointtypefin = typefin
                    linea = "          <VerticalLine style=" & name & " length=" & lengthPVT & " grade=" & gradeant & ">"
                    PrintLine(stout, linea)
                    linea = "            <VerticalStart style=" & name & " elevation=" & elevant & " northing=" & northant & " easting=" & eastant & " pointType=" & pointtyperecta & " type=" & typePVT & ">"
                    PrintLine(stout, linea)
                    linea = "              <station internalStation=" & satorant & " externalStation=" & exterant & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                    PrintLine(stout, linea)
                    linea = "            </VerticalStart>"
                    PrintLine(stout, linea)
                    If e = fin Then
                        linea = "            <VerticalEnd style=" & name & " elevation=" & elevacea & " northing=" & northing & " easting=" & easting & " pointType=" & pointtypefin & " type=" & typefin & " PVItoPVIVerticalBack=" & verticalBack & " PVItoPVIHorizontalBack=" & horizontalBack & " PVItoPVISlopeBack=" & SlopeBack & ">"
                    Else
                        linea = "            <VerticalEnd style=" & name & " elevation=" & elevacea & " northing=" & northing & " easting=" & easting & " pointType=" & pointtypefin & " type=" & typefin & ">"
                    End If
                    PrintLine(stout, linea)
                    linea = "              <station internalStation=" & sator & " externalStation=" & exter & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                    PrintLine(stout, linea)
                    linea = "            </VerticalEnd>"
                    PrintLine(stout, linea)
                    linea = "          </VerticalLine>"
                    PrintLine(stout, linea)
                End If

                ' After a curve, the last record is closed only by the connecting line above.
                ' Leaving the loop here also skips the curve block below.
                If e = fin And kvant <> 0 Then Exit For
                ' This is the record's own straight, from its point to apkfintram.
                linea = "          <VerticalLine style=" & name & " length=" & length & " grade=" & gradegra & ">"
                PrintLine(stout, linea)
                ' Only the first record's start carries the ahead distances.
                If e = 4 Then
                    linea = "            <VerticalStart style=" & name & " elevation=" & elevacea & " northing=" & northing & " easting=" & easting & " pointType=" & pointtype & " type=" & [type] & " PVItoPVIVerticalAhead=" & verticalAhead & " PVItoPVIHorizontalAhead=" & horizontalAhead & " PVItoPVISlopeAhead=" & SlopeAhead & ">"
                Else
                    linea = "            <VerticalStart style=" & name & " elevation=" & elevacea & " northing=" & northing & " easting=" & easting & " pointType=" & pointtype & " type=" & [type] & ">"
                End If
                PrintLine(stout, linea)
                linea = "              <station internalStation=" & sator & " externalStation=" & exter & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                PrintLine(stout, linea)
                linea = "            </VerticalStart>"
                PrintLine(stout, linea)

                ' Only the last record's end carries the back distances.
                If e = fin Then
                    linea = "            <VerticalEnd style=" & name & " elevation=" & elevacea2 & " northing=" & northing2 & " easting=" & easting2 & " pointType=" & pointtypePVI & " type=" & typePVI & " PVItoPVIVerticalBack=" & verticalBack & " PVItoPVIHorizontalBack=" & horizontalBack & " PVItoPVISlopeBack=" & SlopeBack & ">"
                Else
                    linea = "            <VerticalEnd style=" & name & " elevation=" & elevacea2 & " northing=" & northing2 & " easting=" & easting2 & " pointType=" & pointtypePVI & " type=" & typePVI & ">"
                End If
                PrintLine(stout, linea)
                linea = "              <station internalStation=" & sator2 & " externalStation=" & exter2 & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                PrintLine(stout, linea)
                linea = "            </VerticalEnd>"
                PrintLine(stout, linea)
                linea = "          </VerticalLine>"
                PrintLine(stout, linea)
            End If

            ' A nonzero akv makes this record a symmetrical parabola centred on its own station
            ' pk, which is the PVI. The curve runs from apkinitram (the PVC) to apkfintram over
            ' the length alongi.
            If pendi <> 0 Then
                vcurva = longitud
                vcurveLength = Format(vcurva, "0.000000")
                rutpunto(vcurveLength)
                vcurveLength = Chr(34) & vcurveLength & Chr(34)
                ' akv acts as the signed parameter for which the offset from the tangent at
                ' distance x is x²/(2·akv), so it is negative on a crest. With L = 100 and akv =
                ' −2000 the middle ordinate is 50² / (−4000) = −0.625. externalDistance below uses
                ' the same formula.
                midOrd = Pow(longitud / 2, 2) / (2 * pendi)
                midOrdinate = Format(midOrd, "0.000000")
                rutpunto(midOrdinate)
                midOrdinate = Chr(34) & midOrdinate & Chr(34)
                startG = peraltentra / 100
                startGrade = Format(startG, "0.000000")
                rutpunto(startGrade)
                startGrade = Chr(34) & startGrade & Chr(34)
                endG = peraltsale / 100
                endGrade = Format(endG, "0.000000")
                rutpunto(endGrade)
                endGrade = Chr(34) & endGrade & Chr(34)
                gradeprev = endG
                ' rateOfChange is 10000/akv and kValue is |akv|/100. For example, akv = −2000
                ' gives −5 and 20.
                rateChange = 1 / (pendi / 100) * 100
                rateOfChange = Format(rateChange, "0.000000")
                rutpunto(rateOfChange)
                rateOfChange = Chr(34) & rateOfChange & Chr(34)
                kVal = pendi / 100
                If kVal < 0 Then kVal = -kVal
                kValue = Format(kVal, "0.000000")
                rutpunto(kValue)
                kValue = Chr(34) & kValue & Chr(34)
                externalDist = Pow(longitud / 2, 2) / (2 * pendi)
                externalDistance = Format(externalDist, "0.000000")
                rutpunto(externalDistance)
                externalDistance = Chr(34) & externalDistance & Chr(34)
                ' The PVC elevation runs back from the PVI along the entry grade. For example,
                ' cota 100, pk 1000, apkinitram 950 and apenentra 2 give 100 − 50 × 0.02 = 99.
                elev = cota + (pkinitram - pk) * (peraltentra / 100)
                elevacea = Format(elev, "0.000000")
                rutpunto(elevacea)
                elevacea = Chr(34) & elevacea & Chr(34)

                x1 = pkinitram
                Call calcula_posicion_XY(numreg, totplan, x1, h, i, orienta)
                coorX = h
                coorY = i

                easting = Format(coorX, "0.000000")
                rutpunto(easting)
                easting = Chr(34) & easting & Chr(34)

                northing = Format(coorY, "0.000000")
                rutpunto(northing)
                northing = Chr(34) & northing & Chr(34)
                pointtype = "PVC"
                pointtype = Chr(34) & pointtype & Chr(34)
                [type] = "PVC"
                [type] = Chr(34) & [type] & Chr(34)
                pkesta = pkinitram
                sator = Format(pkesta, "0.000000")
                rutpunto(sator)
                sator = Chr(34) & sator & Chr(34)
                pkexter = pkinitram
                exter = Format(pkexter, "0.000000")
                rutpunto(exter)
                exter = Chr(34) & exter & Chr(34)

                ' The PVI elevation is the record's own elevation at pk.
                elevPNI = cota
                elevPVI = Format(elevPNI, "0.000000")
                rutpunto(elevPVI)
                elevPVI = Chr(34) & elevPVI & Chr(34)

                x1 = pk
                Call calcula_posicion_XY(numreg, totplan, x1, h, i, orienta)
                coorXPVI = h
                coorYPVI = i

                eastingPVI = Format(coorXPVI, "0.000000")
                rutpunto(eastingPVI)
                eastingPVI = Chr(34) & eastingPVI & Chr(34)

                northingPVI = Format(coorYPVI, "0.000000")
                rutpunto(northingPVI)
                northingPVI = Chr(34) & northingPVI & Chr(34)
                pointtypePNI = "PVI"
                pointtypePNI = Chr(34) & pointtypePNI & Chr(34)
                typePNI = "PVI"
                typePNI = Chr(34) & typePNI & Chr(34)

                ' The back distances are measured from the previous PVI. The horizontal value is
                ' the previous station minus this one, so on a profile that advances it is
                ' negative.
                difHorBack = pkPVIant - pk
                horizontalBack = Format(difHorBack, "0.000000")
                rutpunto(horizontalBack)
                horizontalBack = Chr(34) & horizontalBack & Chr(34)
                difVertBack = cotaPVIant - cota
                verticalBack = Format(difVertBack, "0.000000")
                rutpunto(verticalBack)
                verticalBack = Chr(34) & verticalBack & Chr(34)
                distBack = Sqrt((Pow(difHorBack, 2) + Pow(difVertBack, 2)))
                SlopeBack = Format(distBack, "0.000000")
                rutpunto(SlopeBack)
                SlopeBack = Chr(34) & SlopeBack & Chr(34)

                ' The ahead point is the first later record, up to fin−1, with a nonzero alongi.
                ' If none has one, the end of record fin−1 is used, projected along its exit
                ' grade. At e = fin−1 the ahead point is simply the next record, and on the last
                ' record it is this curve's own end projected along the exit grade.
                If e < fin - 1 Then
                    For j = e + 1 To fin - 1
                        FileGet(numfichalza, regalza, j)
                        pkmin = regalza.apk
                        cotamin = regalza.acota
                        radiomin = regalza.alongi

                        ' The length test runs before the fallback. So a nonzero length on record
                        ' fin−1 still uses that record's pk and cota, not its projected end.
                        If radiomin <> 0 Then Exit For
                        If j = fin - 1 And radiomin = 0 Then
                            pkmin = regalza.apkfintram
                            cotamin = regalza.acota + (regalza.apkfintram - regalza.apk) * (regalza.apensale / 100)
                            Exit For
                        End If
                    Next
                ElseIf e = fin - 1 Then
                    pkmin = pksig
                    cotamin = cotasig
                Else
                    pkmin = pkfintram
                    cotamin = cota + (pkfintram - pk) * (peraltsale / 100)
                End If
                difVertAhead = cotamin - cota
                verticalAhead = Format(difVertAhead, "0.000000")
                rutpunto(verticalAhead)
                verticalAhead = Chr(34) & verticalAhead & Chr(34)
                difHorAhead = pkmin - pk
                horizontalAhead = Format(difHorAhead, "0.000000")
                rutpunto(horizontalAhead)
                horizontalAhead = Chr(34) & horizontalAhead & Chr(34)
                distAhead = Sqrt((Pow(difHorAhead, 2) + Pow(difVertAhead, 2)))
                SlopeAhead = Format(distAhead, "0.000000")
                rutpunto(SlopeAhead)
                SlopeAhead = Chr(34) & SlopeAhead & Chr(34)

                ' This is the PVC-to-PVI chord: half the length and the rise along the entry
                ' grade. L = 100 and apenentra 2 give externo 1 and √(2500 + 1) ≈ 50.01. The
                ' PVI-to-PVT chord below uses the exit grade instead.
                externo = longitud / 2 * (peraltentra / 100)
                distaCurvarampaAhead = Sqrt((Pow(longitud / 2, 2) + Pow(externo, 2)))
                curvarampaAhead = Format(distaCurvarampaAhead, "0.000000")
                rutpunto(curvarampaAhead)
                curvarampaAhead = Chr(34) & curvarampaAhead & Chr(34)
                externo = longitud / 2 * (peraltsale / 100)
                distaCurvarampa = Sqrt((Pow(longitud / 2, 2) + Pow(externo, 2)))
                curvarampa = Format(distaCurvarampa, "0.000000")
                rutpunto(curvarampa)
                curvarampa = Chr(34) & curvarampa & Chr(34)

                pkPVI = pk
                satorPVI = Format(pkPVI, "0.000000")
                rutpunto(satorPVI)
                satorPVI = Chr(34) & satorPVI & Chr(34)
                pkPVIexter = pk
                exterPVI = Format(pkPVIexter, "0.000000")
                rutpunto(exterPVI)
                exterPVI = Chr(34) & exterPVI & Chr(34)
                ' The curve end lies on the exit grade from the PVI. With apkfintram 1050 and
                ' apensale −3 this gives 100 + 50 × (−0.03) = 98.5. Its attributes are saved
                ' further down as the *ant values for the next connecting line.
                elev2 = cota + (pkfintram - pk) * (peraltsale / 100)
                elevacea2 = Format(elev2, "0.000000")
                rutpunto(elevacea2)
                elevacea2 = Chr(34) & elevacea2 & Chr(34)
                elevfin = elev2
                x1 = pkfintram
                Call calcula_posicion_XY(numreg, totplan, x1, h, i, orienta)
                coorX2 = h
                coorY2 = i
                easting2 = Format(coorX2, "0.000000")
                rutpunto(easting2)
                easting2 = Chr(34) & easting2 & Chr(34)
                northing2 = Format(coorY2, "0.000000")
                rutpunto(northing2)
                northing2 = Chr(34) & northing2 & Chr(34)
                xfin = coorX2
                yfin = coorY2
                pointtypePVI = "PVC"
                pointtypePVI = Chr(34) & pointtypePVI & Chr(34)
                typePVI = "PVC"
                typePVI = Chr(34) & typePVI & Chr(34)

                pkfin = pkfintram
                sator2 = Format(pkfin, "0.000000")
                rutpunto(sator2)
                sator2 = Chr(34) & sator2 & Chr(34)
                pkfinexter = pkfintram
                exter2 = Format(pkfinexter, "0.000000")
                rutpunto(exter2)
                exter2 = Chr(34) & exter2 & Chr(34)
                'PRINCIPIO TURNING POINT
                devia = peraltsale - peraltentra
                ' Continuing the example with grades 2 and −3 and L = 100: devia is −5 and dista
                ' is −3 × 100 / −5 = 60. turningPi is then 1050 − 60 = 990, which lies 40 past the
                ' PVC, where the grade passes through zero.
                dista = peraltsale * longitud / devia  '                 Distancia del PVC. hasta el punto de cambio de peralte
                turningPi = pkfintram - dista '                        El punto de cambio de peralte se situara en este pk
                satorturn = Format(turningPi, "0.000000")
                rutpunto(satorturn)
                satorturn = Chr(34) & satorturn & Chr(34)
                turningExter = turningPi
                exterturn = Format(turningExter, "0.000000")
                rutpunto(exterturn)
                exterturn = Chr(34) & exterturn & Chr(34)
                ' A turning point before the PVI is placed on the entry tangent and measured from
                ' the PVC. One at or after the PVI is placed on the exit tangent and measured back
                ' from the curve end. The offset x²/(2·akv) is then added. In the example, 990
                ' lies between 950 and 1000: the tangent elevation is 100 − 10 × 0.02 = 99.8, the
                ' offset is 40² / (−4000) = −0.4, and the result is 99.4.
                If turningPi > pkinitram And turningPi < pk Then
                    elevturn = cota + (turningPi - pk) * (peraltentra / 100)
                    distturn = turningPi - pkinitram
                    distaPVC = distturn ^ 2 / (2 * pendi)
                    elevturn2 = elevturn + distaPVC
                Else
                    elevturn = cota + (turningPi - pk) * (peraltsale / 100)
                    distturn = pkfintram - turningPi
                    distaPVC = distturn ^ 2 / (2 * pendi)
                    elevturn2 = elevturn + distaPVC
                End If
                elevacea3 = Format(elevturn2, "0.000000")
                rutpunto(elevacea3)
                elevacea3 = Chr(34) & elevacea3 & Chr(34)
                x1 = turningPi
                Call calcula_posicion_XY(numreg, totplan, x1, h, i, orienta)
                coorX3 = h
                coorY3 = i
                easting3 = Format(coorX3, "0.000000")
                rutpunto(easting3)
                easting3 = Chr(34) & easting3 & Chr(34)
                northing3 = Format(coorY3, "0.000000")
                rutpunto(northing3)
                northing3 = Chr(34) & northing3 & Chr(34)

                ' Only a grade change from positive to negative (VHIGH) or from negative to
                ' positive (VLOW) sets the type. Any other combination leaves the earlier text in
                ' place.
                If peraltentra > 0 And peraltsale < 0 Then pointtypeturn = "VHIGH"
                If peraltentra < 0 And peraltsale > 0 Then pointtypeturn = "VLOW"
                pointtypeturn = Chr(34) & pointtypeturn & Chr(34)
                If peraltentra > 0 And peraltsale < 0 Then typeturn = "VHIGH"
                If peraltentra < 0 And peraltsale > 0 Then typeturn = "VLOW"
                typeturn = Chr(34) & typeturn & Chr(34)
                ' These are fixed heights written into the SightDistance element.
                eyeH = 3.5
                eyeHeight = Format(eyeH, "0.000000")
                rutpunto(eyeHeight)
                eyeHeight = Chr(34) & eyeHeight & Chr(34)
                peatonH = 0.5
                peatonHeight = Format(peatonH, "0.000000")
                rutpunto(peatonHeight)
                peatonHeight = Chr(34) & peatonHeight & Chr(34)

                devia = peraltsale - peraltentra
                ' Convex means the grade falls through the curve, the exit lower than the entry,
                ' whatever their signs, a level grade included. Concave means the grade rises.
                If peraltentra > peraltsale Then configura = "convexa"
                If peraltentra < peraltsale Then configura = "concava"

                ' Only a concave curve, whose positive devia means the exit grade is above the
                ' entry grade, tries this first formula. A result longer than the curve sets vamos
                ' and keeps that value. A negative result clears vamos and keeps that value. Any
                ' result from 0 to L falls through to the square-root formula and leaves vamos as
                ' it was. For example, devia 5 and L = 100 give 621.92 / 6.5 ≈ 95.68, which falls
                ' through.
                If devia > 0 And configura = "concava" Then

                    ' When devia is below 1.75 the denominator is negative while the numerator is
                    ' not, so the result is negative and takes the vamos = False path.
                    distvision = (longitud * devia + 121.92) / (2 * devia - 3.5)

                    If distvision > longitud Then
                        vamos = True
                        GoTo vision
                    End If

                    If distvision < 0 Then
                        vamos = False
                        GoTo vision
                    End If
                End If
                ' The square-root formula needs a positive divisor, so a convex curve's negative
                ' difference is made positive first.
                If devia < 0 Then devia = -devia

                distvision = Sqrt(longitud * 3.2808 * 407 / devia)
vision:
                ' The headlight, stopping and passing sight distances all take this single value.
                headLight = distvision
                headLightSight = Format(headLight, "0.000000")
                rutpunto(headLightSight)
                headLightSight = Chr(34) & headLightSight & Chr(34)
                pasajeroH = 0.5
                pasajero = Format(pasajeroH, "0.000000")
                rutpunto(pasajero)
                pasajero = Chr(34) & pasajero & Chr(34)
                stoppingSight = headLightSight
                passingSight = headLightSight

                ' This PVI becomes the back reference for the next curve.
                pkPVIant = pk
                cotaPVIant = cota
                name = Chr(34) & "Eje" & Chr(34)

                ' For two curves in a row, a VerticalLine first joins the previous curve's saved
                ' end to this curve's PVC. Its length is apkinitram minus that end station. This
                ' step has to come before the *ant values are overwritten just below.
                If kvant <> 0 Then
                    distaant = pkesta - pkfinprev
                    lengthant = Format(distaant, "0.000000")
                    rutpunto(lengthant)
                    lengthant = Chr(34) & lengthant & Chr(34)
                    grado = gradeant
                    eleva = elevant
                    north = northant
                    east = eastant
                    pointtipo = pointtypeant
                    tipoesta = typeant
                    sator1 = satorant
                    exter1 = exterant
                    eleva1 = elevacea
                    north1 = northing
                    east1 = easting
                    pointtipo1 = pointtype
                    tipoesta1 = [type]
                    sator3 = sator
                    exter3 = exter

                    linea = "          <VerticalLine style=" & name & " length=" & lengthant & " grade=" & grado & ">"
                    PrintLine(stout, linea)
                    linea = "            <VerticalStart style=" & name & " elevation=" & eleva & " northing=" & north & " easting=" & east & " pointType=" & pointtipo & " type=" & tipoesta & ">"
                    PrintLine(stout, linea)
                    linea = "              <station internalStation=" & sator1 & " externalStation=" & exter1 & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                    PrintLine(stout, linea)
                    linea = "            </VerticalStart>"
                    PrintLine(stout, linea)

                    linea = "            <VerticalEnd style=" & name & " elevation=" & eleva1 & " northing=" & north1 & " easting=" & east1 & " pointType=" & pointtipo1 & " type=" & tipoesta1 & ">"
                    PrintLine(stout, linea)
                    linea = "              <station internalStation=" & sator3 & " externalStation=" & exter3 & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                    PrintLine(stout, linea)
                    linea = "            </VerticalEnd>"
                    PrintLine(stout, linea)
                    linea = "          </VerticalLine>"
                    PrintLine(stout, linea)
                End If
                ' The end of this curve is saved for the connecting line that the next element
                ' writes when it sees a nonzero kvant.
                pkfinprev = pkfin
                gradeant = endGrade
                elevant = elevacea2
                northant = northing2
                eastant = easting2
                pointtypeant = pointtypePVI
                typeant = typePVI
                satorant = sator2
                exterant = exter2
                pkfinprev = pkfin

                ' The parabola element holds its start at the PVC, the PVI with back, ahead and
                ' chord distances, and its end. A turning point and a sight distance can be added
                ' before the element closes.
                linea = "          <VerticalSymmetricalParabola style=" & name & " verticalCurveLength=" & vcurveLength & " midOrdinate=" & midOrdinate & " startGrade=" & startGrade & " endGrade=" & endGrade & " rateOfChange=" & rateOfChange & " kValue=" & kValue & " externalDistance=" & externalDistance & ">"
                PrintLine(stout, linea)
                linea = "            <VerticalStart style=" & name & " elevation=" & elevacea & " northing=" & northing & " easting=" & easting & " pointType=" & pointtype & " type=" & [type] & ">"
                PrintLine(stout, linea)
                linea = "              <station internalStation=" & sator & " externalStation=" & exter & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                PrintLine(stout, linea)
                linea = "            </VerticalStart>"
                PrintLine(stout, linea)
                linea = "            <PVI style=" & name & " elevation=" & elevPVI & " northing=" & northingPVI & " easting=" & eastingPVI & " pointType=" & pointtypePNI & " type=" & typePNI & " PVItoPVIVerticalBack=" & verticalBack & " PVItoPVIHorizontalBack=" & horizontalBack & " PVItoPVISlopeBack=" & SlopeBack & " PVItoPVIVerticalAhead=" & verticalAhead & " PVItoPVIHorizontalAhead=" & horizontalAhead & " PVItoPVISlopeAhead=" & SlopeAhead & " PVCtoPVISlope=" & curvarampaAhead & " PVItoPVTSlope=" & curvarampa & ">"
                PrintLine(stout, linea)
                linea = "              <station internalStation=" & satorPVI & " externalStation=" & exterPVI & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                PrintLine(stout, linea)
                linea = "            </PVI>"
                PrintLine(stout, linea)
                linea = "            <VerticalEnd style=" & name & " elevation=" & elevacea2 & " northing=" & northing2 & " easting=" & easting2 & " pointType=" & pointtypePVI & " type=" & typePVI & ">"
                PrintLine(stout, linea)
                linea = "              <station internalStation=" & sator2 & " externalStation=" & exter2 & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                PrintLine(stout, linea)
                linea = "            </VerticalEnd>"
                PrintLine(stout, linea)

                ' In VB, And binds tighter than Or. The turning point is therefore written when
                ' the PVI is higher than both the PVC and the curve end, or lower than both. In
                ' the example, 100 is compared with 99 and 98.5, so the turning point is written.
                If elevPNI > elev And elevPNI > elev2 Or elevPNI < elev And elevPNI < elev2 Then
                    linea = "            <TurningPoint elevation=" & elevacea3 & " northing=" & northing3 & " easting=" & easting3 & " pointType=" & pointtypeturn & " type=" & typeturn & ">"
                    PrintLine(stout, linea)
                    linea = "              <station internalStation=" & satorturn & " externalStation=" & exterturn & " externalStationName=" & Chr(34) & Chr(34) & "/>"
                    PrintLine(stout, linea)
                    linea = "            </TurningPoint>"
                    PrintLine(stout, linea)
                End If
                ' A concave curve gets a headlight sight distance only when vamos is set. A convex
                ' curve always gets stopping and passing distances. With equal grades, configura
                ' keeps its earlier value, so the choice follows the last curve that had a
                ' different entry and exit grade.
                If configura = "concava" And vamos Then
                    linea = "            <SightDistance eyeHeight=" & eyeHeight & " stoppingObjectHeight=" & peatonHeight & " headLightSightDistance=" & headLightSight & "/>"
                    PrintLine(stout, linea)
                End If
                If configura = "convexa" Then
                    linea = "            <SightDistance eyeHeight=" & eyeHeight & " stoppingObjectHeight=" & peatonHeight & " passingObjectHeight=" & pasajero & " stoppingSightDistance=" & stoppingSight & " passingSightDistance=" & passingSight & "/>"
                    PrintLine(stout, linea)
                End If
                linea = "          </VerticalSymmetricalParabola>"
                PrintLine(stout, linea)
            End If

        Next e
        ' Closes the vertical tags opened before the loop. It also closes HorizontalAlignment,
        ' GeometryProject and InRoads, which are not opened in this routine.
        linea = "        </VerticalElements>"
        PrintLine(stout, linea)
        linea = "      </VerticalAlignment>"
        PrintLine(stout, linea)
        linea = "    </HorizontalAlignment>"
        PrintLine(stout, linea)
        linea = "  </GeometryProject>"
        PrintLine(stout, linea)
        linea = "</InRoads>"
        PrintLine(stout, linea)
        ' stout is the XML output. numfichplan holds numreg, the intermediate plan file opened at
        ' the start, which is no longer needed once every coordinate has been looked up.
        FileClose(stout)
        FileClose(numfichplan)
        ' The closing message uses the label text read at the start.
        mensaje(pasa, "A", tipoalza, respuesta)
    End Sub

End Module
