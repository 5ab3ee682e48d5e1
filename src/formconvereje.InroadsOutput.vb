Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes up to three parts of one XML geometry report into the file open as numfichasc2. The
    ''' parts are horizontal elements from the text table intermedio2.mpl, vertical elements from
    ''' intermedio2.maz, and station-offset points from intermedio2.mse, each chosen by its check
    ''' box or flag. Each text table is first copied into a random-access file of fixed-length
    ''' records, so neighbouring records can be read in any order. The horizontal table is built
    ''' first because calcula_posicion_XY is passed its last record number, numplanta, for every
    ''' chainage lookup. With doblesalida set, the whole run repeats once for intermedio22.mpl into
    ''' a second output file.
    ''' </summary>
    Private Sub sale_INROADS()
        Dim contsalida, numplanta, nump, numalz, numsec, i, numelem As Integer
        Dim h, s, j, longlinea, registro, long_tabla_medios As Integer
        Dim tipoactual, tipoanterior, tiposiguiente As Integer
        Dim registros_medios As Data_Convert.regismedioplanta
        Dim linea, cara, punto As String
        Dim pkactual, xactual, yactual, azactual, longactual, radioactual, paramactual As Double
        Dim xanterior, yanterior, radioanterior As Double
        Dim pksiguiente, xsiguiente, ysiguiente, azsiguiente, radiosiguiente, longsiguiente, xsiguiente2, ysiguiente2 As Double
        Dim confinicio, velocidad As Double
        Dim xpmedio, ypmedio, xc1, yc1, xc2, yc2, termino1, termino2, coef1, coef2, coef3, coef4 As Double
        Dim xcentro, ycentro, xcentroant, ycentroant, pendperp1, ordperp1, pendperp2, ordperp2, xpi, ypi As Double
        Dim radioabs, radiofinabs, angdelta, gradocurva, cuerda, tangente, flecha, distexterna, dirtang, dirrad, deflexion, pkpi As Double
        Dim pend1, ord1, pend2, ord2, angrad, incx, incy, xaux, yaux As Double
        Dim pendtang, ordtang, xtang, ytang, xotro, yotro, pendnormal, ordnormal, xpie, ypie As Double
        Dim valorxs, valorys, valorks, retranqueo, angtheta, tanglarga, tangcorta, cuerdalarga As Double
        Dim dirtangespiral, dirtangfinespiral, xinicloto, yinicloto, longcloto, dirinicloto As Double
        Dim sentidogiro, radioinistr, deltastr, gradocurvastr, longitudstr, cuerdastr, tangentestr, flechastr, distexternastr As String
        Dim dirtanginistr, dirradinistr, dircuerdastr, dirradfinstr, dirtangfinstr, deflexionstr, velocidadstr, pkpistr As String
        Dim estecentro, nortecentro, estepi, nortepi, tipoespiral, compuesta, radiofinstr, thetastr, aconstantestr As String
        Dim tanglargastr, tangcortastr, cuerdalargastr, xsstr, ysstr, pstr, ksstr As String
        Dim xiniclotostr, yiniclotostr, longclotostr, diriniclotostr As String
        Dim tipopuntoini, tipopuntofin, tipopi, tipospi, tipocentro As String
        Dim pkinistr, esteinistr, norteinistr, direccionstr, radiostr, paramstr, longstr, pkfinstr, estefinstr, nortefinstr As String
        Dim estilo, elevacion, desplaz, peralte, numelemstr As String

        Dim h2, s2, j2, longlinea2, registro2, long_tabla_alzado, ialz, ibus As Integer
        Dim linea2, cara2, punto2, pkstr, kvstr As String
        Dim pkv, cotav, kv, longv, penent, pensal, pkinitram, pkfintram As Double
        Dim pksig, cotasig, kvsig, pkant, cotaant, kvant As Double
        Dim longrecta, pend, pendultima, cotaini, cotafin, pkini, xbus, ybus, azbus, xini, yini, xfin, yfin As Double
        Dim difcotaade, difpkade, distade, difcotaatr, difpkatr, distatr, pkultpvi, cotaultpvi, longrecta2, pkpvt As Double
        Dim longparab, flechaparab, pendent, pendsal, tasacambio, valork, distextparab, pkpvc, cotapvi, xpvi, ypvi As Double
        Dim pksigpvi, cotasigpvi, longsigpvi, incota, pendpvcpvi, pendpvipvt, pkpvi1, pkpvi2, pkfinpar, pkfinpar2 As Double
        Dim difpend, pkvertice, pkvertice2, cotarasante, distvert, flechavert, cotavertice, xvert, yvert As Double
        Dim altojo, altobjeto, distvisib, distvisib2, altobjpaso, longrecta3 As Double
        Dim visibok As Boolean
        Dim esteini, norteini, longrectastr, pendstr, cotainistr, pkfinint, pkfinext, estefin, nortefin, pkiniint, pkiniext As String
        Dim tipoini2, tipopuntoini2, cotafinstr, tipopuntofin2, tipofin2 As String
        Dim difcotaadestr, difpkadestr, distadestr, difcotaatrstr, difpkatrstr, distatrstr As String
        Dim longparabstr, flechaparabstr, pendentstr, pendsalstr, tasacambiostr, valorkstr, distextparabstr As String
        Dim cotapvistr, nortepvi, estepvi, tipopuntopvi, tipopvi, pendpvcpvistr, pendpvipvtstr, pkpviint, pkpviext As String
        Dim cotaverticestr, nortevert, estevert, tipopuntovert, tipovert, pkverticeint, pkverticeext As String
        Dim altojostr, altobjetostr, distvisibstr, tipocurva, altobjpasostr, distparada, distpaso As String
        Dim pendpvtstr, cotapvtstr, nortepvt, estepvt, tipopuntopvt, tipopvt, pkpvtint, pkpvtext As String
        Dim estilo2, longrecta2str, tipoinirecta, tipofinrecta, tipopuntoinirecta, tipopuntofinrecta, longrecta3str As String
        Dim pendcopia, cotainicopia, norteinicopia, esteinicopia, tipopuntoinicopia, tipoinicopia, pkiniintcopia, pkiniextcopia As String
        Dim cotafincopia, nortefincopia, estefincopia, tipopuntofincopia, tipofincopia, pkfinintcopia, pkfinextcopia As String

        Dim s3, j3, longlinea3, registro3, long_tabla_seccion, numfichsecc, puntosrestantes, isec, kpun As Integer
        Dim pksec, cotasec, numpuntos, pkpunto, xeje, yeje, azeje, xcentral, ycentral, azcentral, dirtangsec, azperp, xoffset, yoffset As Double
        Dim linea3, cara3, punto3, nombrejob, codigo, pksecstr, offsetstr, cotastr, codigostr, dirtangstr, esteoff, norteoff As String

        ' The horizontal part runs only when its check box or plantacheck is set and nomjob4 holds
        ' non-blank text. Otherwise control jumps to finplanta, and neither the text table nor the
        ' output file is opened by this method.
        If Not ((Checkplanta.Checked = True Or plantacheck = True) And Trim(nomjob4.Text) <> "") Then GoTo finplanta
        ' Fields of one parsed line go in car(1) to car(12). Index 0 is never filled, and a line
        ' with more than twelve tokens raises an index error.
        Dim car(12) As String
        ' FreeFile is called only after the previous FileOpen, since it returns the lowest unused
        ' number and two calls in a row would give the same one.
        numfichasc = FreeFile()
        FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
        numfichasc2 = FreeFile()
        FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)

' Re-entry point for the second pass. The doblesalida code jumps back here with numfichasc and
' numfichasc2 already reopened on intermedio22.mpl and the _2 output, so nothing below may open
' them again.
inicioplanta:
        '********************************************************
        ReDim car(12)
        ' The record length of the random file is the size of regismedioplanta, so FileGet and
        ' FilePut address record n at a fixed offset.
        long_tabla_medios = Len(registros_medios)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , long_tabla_medios)
        ' Record 1 holds only a marker with ppk 9, and records 2 and 3 are not written here. nump
        ' starts at 3, so the first element lands in record 4, and every later loop over this file
        ' runs from 4 to nump.
        registros_medios.ppk = 9
        FilePut(numfichmedio, registros_medios, 1)
        nump = 3
        '***********************lectura planta anterior****************************************************
        h = 0
        ' Each pass of this loop reads one line; the first two lines and any line that trims to
        ' empty are skipped. EOF is tested only after reading, so an empty table raises an error
        ' on the first LineInput. The second pass guards against this by checking EOF before
        ' jumping back.
        Do
            linea = LineInput(numfichasc)
            h = h + 1
            If h = 1 Or h = 2 Or Trim(linea) = "" Then

            Else
                longlinea = Len(linea)
                s = 1
                j = 0
                punto = ""
                ' Splits the line into tokens at spaces, commas and any character below code 33,
                ' however many separators stand together. For "clo 120.5,300 400" the tokens are
                ' car(1) "clo", car(2) "120.5", car(3) "300" and car(4) "400".
                Do
                    cara = Mid(linea, s, 1)
                    registro = Asc(cara)
                    If cara = " " Or cara = "," Or registro < 33 Then
                        s = s + 1
                        If s <= longlinea Then Continue Do
                    Else
                        ' A new token starts here, and j moves to the next field. The jump back to
                        ' label 88 appends one character at a time to punto, storing the growing
                        ' text in car(j) after each. This continues until a separator clears punto
                        ' and returns control to the outer loop.
                        j = j + 1
88:
                        cara = Mid(linea, s, 1)
                        registro = Asc(cara)
                        If cara = " " Or cara = "," Or registro < 33 Then
                            punto = ""
                            Continue Do
                        End If
                        punto = punto & cara
                        car(j) = punto
                        s = s + 1
                        If s <= longlinea Then GoTo 88
                    End If
                    ' Reached once the last character of the line has been read, whether it ended
                    ' a token or was a separator.
                    Exit Do
                Loop
                '*****************DETERMINA PARAMETROS***********
                pkactual = 0.0#
                xactual = 0.0#
                yactual = 0.0#
                azactual = 0.0#
                radioactual = 0.0#
                paramactual = 0.0#
                ' Only car(1) to car(6) go through rutpunto before Val reads them; car(7) and
                ' car(8), read into the radius and parameter, are used as they stand. Val stops at
                ' the first character that cannot belong to a number and accepts only a period as
                ' decimal separator.
                For i = 1 To 6
                    rutpunto(car(i))
                Next
                ' The first field picks the element kind: "rec" gives 1 (line), "cir" gives 2
                ' (arc) and "clo" gives 3 (spiral). Any other word gives 5, which is stored but
                ' matches none of the output branches below.
                If Trim(car(1)) = "rec" Then tipoactual = 1 Else tipoactual = 5
                If Trim(car(1)) = "cir" Then tipoactual = 2
                If Trim(car(1)) = "clo" Then tipoactual = 3
                pkactual = Val(car(2))
                xactual = Val(car(3))
                yactual = Val(car(4))
                azactual = Val(car(5))
                longactual = Val(car(6))
                radioactual = Val(car(7))
                paramactual = Val(car(8))
                ' Straight elements of length 0.001 or less jump to the loop test and never get a
                ' record, so the elements on either side become adjacent records.
                If tipoactual = 1 And longactual <= 0.001 Then GoTo 1001
                ' Each kept line becomes the next record. After the loop, nump is the number of
                ' the last record written, or 3 if none was.
                nump = nump + 1
                registros_medios.ppk = pkactual
                registros_medios.pxx = xactual
                registros_medios.pyy = yactual
                registros_medios.paz = azactual
                registros_medios.pradio = radioactual
                registros_medios.pparam = paramactual
                registros_medios.plongi = longactual
                registros_medios.ptipo = tipoactual
                FilePut(numfichmedio, registros_medios, nump)
            End If
1001:
        Loop While (EOF(numfichasc) = False)
        FileClose(numfichasc)

        ' Finds the smallest absolute radius among arc records, starting from 999999999999 so that
        ' any real arc is smaller. With no arc, that start value itself is passed to
        ' tablas_velocidad. The velocidad it yields is written as the design speed of every arc.
        confinicio = 999999999999

        For i = 4 To nump
            FileGet(numfichmedio, registros_medios, i)
            radioactual = registros_medios.pradio
            tipoactual = registros_medios.ptipo
            If radioactual < 0 Then radioactual = -radioactual
            If tipoactual = 2 And radioactual < confinicio Then confinicio = radioactual
        Next
        radioactual = confinicio
        tablas_velocidad(radioactual, velocidad)

        ' These texts are cleared once per pass, not per element. An attribute that a branch below
        ' does not set for the current element therefore keeps the text written for an earlier
        ' one.
        tipopuntoini = ""
        tipopuntofin = ""
        radioinistr = ""
        deltastr = ""
        gradocurvastr = ""
        longitudstr = ""
        cuerdastr = ""
        tangentestr = ""
        flechastr = ""
        distexternastr = ""
        dirtanginistr = ""
        dirradinistr = ""
        dircuerdastr = ""
        dirradfinstr = ""
        dirtangfinstr = ""
        deflexionstr = ""
        velocidadstr = ""
        nortepi = ""
        estepi = ""
        pkpistr = ""
        estecentro = ""
        nortecentro = ""
        radiofinstr = ""
        thetastr = ""
        aconstantestr = ""
        tanglargastr = ""
        tipoespiral = ""
        compuesta = ""
        tangcortastr = ""
        cuerdalargastr = ""
        xsstr = ""
        ysstr = ""
        pstr = ""
        xiniclotostr = ""
        yiniclotostr = ""
        ksstr = ""
        longclotostr = ""
        diriniclotostr = ""

        ' The header lines are fixed text with placeholder names and dates; none of their values
        ' is computed from the alignment.
        linea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "iso-8859-1" & Chr(34) & " ?>"
        PrintLine(numfichasc2, linea)
        linea = "<InRoads productName=" & Chr(34) & "Bentley Rail Track Suite XM Edition" & Chr(34) & " productVersion=" & Chr(34) & "08.09.02.16" & Chr(34) & " outputGridScaleFactor=" & Chr(34) & "1.00000000" & Chr(34) & " inputGridScaleFactor=" & Chr(34) & "1.00000000" & Chr(34) & " linearUnits=" & Chr(34) & "Metric" & Chr(34) & " angularUnits=" & Chr(34) & "Grads" & Chr(34) & " gauge=" & Chr(34) & "1.740000" & Chr(34) & " equilibriumConstant=" & Chr(34) & "13.700000" & Chr(34) & " commandName=" & Chr(34) & "Geometry Report" & Chr(34) & ">"
        PrintLine(numfichasc2, linea)
        linea = "  <GeometryProject name=" & Chr(34) & "----" & Chr(34) & " file=" & Chr(34) & "----" & Chr(34) & " lastRevisedDate=" & Chr(34) & "--/--/---- --:--:--" & Chr(34) & " lastRevisedBy=" & Chr(34) & "----" & Chr(34) & ">"
        PrintLine(numfichasc2, linea)
        ' The horizontal alignment element is opened here but closed only after the vertical and
        ' section parts, which nest inside it. Whichever part is written last closes it, together
        ' with the project and root elements.
        linea = "    <HorizontalAlignment name=" & Chr(34) & "EJE" & Chr(34) & " style=" & Chr(34) & "Eje" & Chr(34) & " curvatureDefinition=" & Chr(34) & "arc" & Chr(34) & " lastRevisedDate=" & Chr(34) & "--/--/---- --:--:--" & Chr(34) & " lastRevisedBy=" & Chr(34) & "----" & Chr(34) & " closingDistance=" & Chr(34) & "0.000000" & Chr(34) & " closingDirection=" & Chr(34) & "0.000000000" & Chr(34) & " closingPrecision=" & Chr(34) & "0.000000" & Chr(34) & " northingClosingError=" & Chr(34) & "0.000000" & Chr(34) & " eastingClosingError=" & Chr(34) & "0.000000" & Chr(34) & " fromFeature=" & Chr(34) & "false" & Chr(34) & ">"
        PrintLine(numfichasc2, linea)
        linea = "      <HorizontalElements>"
        PrintLine(numfichasc2, linea)

        ' numelem counts every record visited, including kind 5 records that produce no element,
        ' so element numbers in the output can skip. sentidogiro carries over from element to
        ' element and is set only by arcs and spirals.
        numelem = 0
        sentidogiro = ""
        ' For each record the previous, current, next and next-but-one records are read. The
        ' previous record is read only from record 5 on, so the first element sees whatever
        ' tipoanterior held before, which is zero on the first pass. For the last record no next
        ' is read, so the next-record values stay those read one step earlier, which were this
        ' same record.
        For i = 4 To nump
            If i > 4 Then
                FileGet(numfichmedio, registros_medios, i - 1)
                xanterior = registros_medios.pxx
                yanterior = registros_medios.pyy
                radioanterior = registros_medios.pradio
                tipoanterior = registros_medios.ptipo
            End If
            FileGet(numfichmedio, registros_medios, i)
            pkactual = registros_medios.ppk
            xactual = registros_medios.pxx
            yactual = registros_medios.pyy
            azactual = registros_medios.paz
            radioactual = registros_medios.pradio
            paramactual = registros_medios.pparam
            longactual = registros_medios.plongi
            tipoactual = registros_medios.ptipo
            If i < nump Then
                FileGet(numfichmedio, registros_medios, i + 1)
                pksiguiente = registros_medios.ppk
                xsiguiente = registros_medios.pxx
                ysiguiente = registros_medios.pyy
                azsiguiente = registros_medios.paz
                radiosiguiente = registros_medios.pradio
                longsiguiente = registros_medios.plongi
                tiposiguiente = registros_medios.ptipo
            End If
            If i <= nump - 2 Then
                FileGet(numfichmedio, registros_medios, i + 2)
                xsiguiente2 = registros_medios.pxx
                ysiguiente2 = registros_medios.pyy
            End If

            ' Arc branch. analiza_circulo is run over half the arc's length from its start, with
            ' pktraz made positive first. The point it leaves in xp and yp is taken as the arc's
            ' middle. The centre is then the point equally distant from start, middle and end.
            If tipoactual = 2 Then
                pktraz = pkactual
                aztraz = azactual
                longitraz = longactual / 2
                xtraz = xactual
                ytraz = yactual
                radiotraz = radioactual
                If pktraz < 0 Then pktraz = pktraz * -1
                analiza_circulo()
                xpmedio = xp
                ypmedio = yp
                xc1 = xactual
                yc1 = yactual
                xc2 = xsiguiente
                yc2 = ysiguiente
                ' Each equation comes from |C-P|^2 = |C-E|^2, giving 2x(xP-xE) + 2y(yP-yE) =
                ' termino, and Cramer's rule solves the pair. Example: start (0,0), middle
                ' (7.0711, 2.9289) and end (10,10) give termino1 -141.42, coef1 -14.142, termino2
                ' -200, coef2 -20, coef3 -117.16 and coef4 -282.84. That makes xcentro 0 and
                ' ycentro 10. Three points on one straight line make the denominator zero and the
                ' centre non-finite.
                termino1 = xpmedio ^ 2 - xc2 ^ 2 + ypmedio ^ 2 - yc2 ^ 2
                coef1 = 2 * ypmedio - 2 * yc2
                termino2 = xc1 ^ 2 - xc2 ^ 2 + yc1 ^ 2 - yc2 ^ 2
                coef2 = 2 * yc1 - 2 * yc2
                coef3 = coef2 * 2 * xc2 - coef2 * 2 * xpmedio
                coef4 = coef1 * 2 * xc2 - coef1 * 2 * xc1
                xcentro = (termino1 * coef2 - coef1 * termino2) / (coef4 - coef3)
                ycentro = (termino1 + 2 * xcentro * (xc2 - xpmedio)) / (2 * ypmedio - 2 * yc2)
                ' The centre is kept in xcentroant so that a spiral next to this arc, with the
                ' same radius, can reuse it.
                xcentroant = xcentro
                ycentroant = ycentro
                ' m is the slope of the radius to the start point, so -1/m is the slope of the
                ' tangent there; the same is done at the end point. The two tangent lines meet at
                ' the point written as the PI. A vertical radius makes m infinite and the tangent
                ' slope zero, which double arithmetic carries through.
                m = (yactual - ycentro) / (xactual - xcentro)
                n = (xactual * ycentro - xcentro * yactual) / (xactual - xcentro)
                pendperp1 = -1 / m
                ordperp1 = yactual - pendperp1 * xactual
                m = (ysiguiente - ycentro) / (xsiguiente - xcentro)
                n = (xsiguiente * ycentro - xcentro * ysiguiente) / (xsiguiente - xcentro)
                pendperp2 = -1 / m
                ordperp2 = ysiguiente - pendperp2 * xsiguiente
                xpi = (ordperp1 - ordperp2) / (pendperp2 - pendperp1)
                ypi = ordperp1 + pendperp1 * xpi
                ' Every number written follows the same steps: Format to a fixed number of
                ' decimals, rutpunto on the text, then wrapping in double quotes. The result can
                ' then be placed straight after an attribute's equals sign.
                estecentro = Format(xcentro, "####0.000000")
                rutpunto(estecentro)
                estecentro = Chr(34) & estecentro & Chr(34)
                nortecentro = Format(ycentro, "####0.000000")
                rutpunto(nortecentro)
                nortecentro = Chr(34) & nortecentro & Chr(34)
                estepi = Format(xpi, "####0.000000")
                rutpunto(estepi)
                estepi = Chr(34) & estepi & Chr(34)
                nortepi = Format(ypi, "####0.000000")
                rutpunto(nortepi)
                nortepi = Chr(34) & nortepi & Chr(34)
                ' The sign of the stored radius carries the turn direction: negative is written as
                ' "ccw", and positive or zero as "cw". The radius itself is written unsigned.
                If radioactual < 0 Then sentidogiro = """ccw""" Else sentidogiro = """cw"""
                If radioactual < 0 Then radioabs = -radioactual Else radioabs = radioactual
                radioinistr = Format(radioabs, "####0.000000")
                rutpunto(radioinistr)
                radioinistr = Chr(34) & radioinistr & Chr(34)
                ' For record nump-1 the exit direction is not taken from the next record. It is
                ' taken from azm, which analiza_circulo leaves after being run over the arc's full
                ' length.
                If i = nump - 1 Then
                    pktraz = pkactual
                    aztraz = azactual
                    longitraz = longactual
                    xtraz = xactual
                    ytraz = yactual
                    radiotraz = radioactual
                    If pktraz < 0 Then pktraz = pktraz * -1
                    analiza_circulo()
                    azsiguiente = azm
                End If
                ' Delta is the change of azimuth in grads, reversed for a negative radius and
                ' wrapped into 0 to 400 before conversion to radians. Example: entry 390 and exit
                ' 10 with a positive radius give 10 - 390 = -380. Adding 400 gives 20 grads, which
                ' is 0.314159 radians.
                angdelta = azsiguiente - azactual
                If radioactual < 0 Then angdelta = -angdelta
                If angdelta < 0 Then angdelta = angdelta + 400
                angdelta = angdelta * pi / 200
                If angdelta < 0 Then angdelta = -angdelta
                deltastr = Format(angdelta, "0.000000000")
                rutpunto(deltastr)
                deltastr = Chr(34) & deltastr & Chr(34)
                ' degreeOfCurve is 100 divided by the radius, for example 0.2 for a radius of 500.
                ' A zero radius gives infinity rather than an error.
                gradocurva = 100 / radioabs
                gradocurvastr = Format(gradocurva, "0.000000000")
                rutpunto(gradocurvastr)
                gradocurvastr = Chr(34) & gradocurvastr & Chr(34)
                longitudstr = Format(longactual, "0.000000")
                rutpunto(longitudstr)
                longitudstr = Chr(34) & longitudstr & Chr(34)
                ' The chord is the straight distance from this element's start to the next
                ' record's start, which is where the arc ends.
                cuerda = Math.Sqrt((xsiguiente - xactual) ^ 2 + (ysiguiente - yactual) ^ 2)
                cuerdastr = Format(cuerda, "0.000000")
                rutpunto(cuerdastr)
                cuerdastr = Chr(34) & cuerdastr & Chr(34)
                ' The tangent length is the distance from the start to the PI. The PI chainage
                ' further down is the start chainage plus this length.
                tangente = Math.Sqrt((xactual - xpi) ^ 2 + (yactual - ypi) ^ 2)
                tangentestr = Format(tangente, "0.000000")
                rutpunto(tangentestr)
                tangentestr = Chr(34) & tangentestr & Chr(34)
                ' The middle ordinate is R(1 - cos(delta/2)). A radius of 500 and delta 0.314159
                ' give 500 x (1 - 0.987688) = 6.156, which is formatted with five decimals.
                flecha = radioabs * (1 - Math.Cos(angdelta / 2))
                flechastr = Format(flecha, "0.00000")
                rutpunto(flechastr)
                flechastr = Chr(34) & flechastr & Chr(34)
                ' The external distance is the distance from the centre to the PI, less the
                ' absolute radius.
                distexterna = Math.Sqrt((xcentro - xpi) ^ 2 + (ycentro - ypi) ^ 2) - Math.Abs(radioactual)
                distexternastr = Format(distexterna, "0.000000")
                rutpunto(distexternastr)
                distexternastr = Chr(34) & distexternastr & Chr(34)
                dirtang = azactual * pi / 200
                dirtanginistr = Format(dirtang, "0.000000000")
                rutpunto(dirtanginistr)
                dirtanginistr = Chr(34) & dirtanginistr & Chr(34)
                ' halla_angulo_radianes is given its two points through the shared fields xcen,
                ' ycen, xcir and ycir, and its angle is read back from angcir. conver_pi_cen then
                ' converts angconvert, and the result is treated as grads by multiplying by
                ' pi/200. For a positive radius, the direction from centre to start is turned by
                ' pi and wrapped when it falls below zero.
                xcen = xcentro
                ycen = ycentro
                xcir = xactual
                ycir = yactual
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                dirrad = angconvert * pi / 200
                If radioactual > 0 Then
                    dirrad = dirrad - pi
                    If dirrad < 0 Then dirrad = dirrad + 2 * pi
                End If
                dirradinistr = Format(dirrad, "0.000000000")
                rutpunto(dirradinistr)
                dirradinistr = Chr(34) & dirradinistr & Chr(34)
                ' The chord direction is the angle from the start point to the end point, found
                ' with the same two helpers and not turned.
                xcen = xactual
                ycen = yactual
                xcir = xsiguiente
                ycir = ysiguiente
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                dirrad = angconvert * pi / 200
                dircuerdastr = Format(dirrad, "0.000000000")
                rutpunto(dircuerdastr)
                dircuerdastr = Chr(34) & dircuerdastr & Chr(34)
                ' The radial direction at the end is taken from the centre to the end point. It is
                ' turned by pi for a positive radius, as at the start.
                xcen = xcentro
                ycen = ycentro
                xcir = xsiguiente
                ycir = ysiguiente
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                dirrad = angconvert * pi / 200
                If radioactual > 0 Then
                    dirrad = dirrad - pi
                    If dirrad < 0 Then dirrad = dirrad + 2 * pi
                End If
                dirradfinstr = Format(dirrad, "0.000000000")
                rutpunto(dirradfinstr)
                dirradfinstr = Chr(34) & dirradfinstr & Chr(34)
                dirtang = azsiguiente * pi / 200
                dirtangfinstr = Format(dirtang, "0.000000000")
                rutpunto(dirtangfinstr)
                dirtangfinstr = Chr(34) & dirtangfinstr & Chr(34)
                ' The deflection angle is half of delta, in radians.
                deflexion = angdelta / 2
                deflexionstr = Format(deflexion, "0.000000000")
                rutpunto(deflexionstr)
                deflexionstr = Chr(34) & deflexionstr & Chr(34)
                velocidadstr = Format(velocidad, "0.000000000")
                rutpunto(velocidadstr)
                velocidadstr = Chr(34) & velocidadstr & Chr(34)
                pkpi = pkactual + tangente
                pkpistr = Format(pkpi, "0.000000")
                rutpunto(pkpistr)
                pkpistr = Chr(34) & pkpistr & Chr(34)
            End If

            ' Spiral branch. For record nump-1 the next element's kind is assumed. After a line,
            ' it is treated as an arc of this spiral's radius; after an arc, as a line. After a
            ' spiral, the kind read from the file is kept.
            If tipoactual = 3 Then
                If i = nump - 1 Then
                    If tipoanterior = 1 Then
                        tiposiguiente = 2
                        radiosiguiente = radioactual
                    End If
                    If tipoanterior = 2 Then tiposiguiente = 1
                End If
                ' A spiral that follows an arc of exactly the same signed radius uses that arc's
                ' centre, kept in xcentroant. The comparison is exact, so both stored radii must
                ' be identical values.
                If tipoanterior = 2 And radioanterior = radioactual Then
                    xcentro = xcentroant
                    ycentro = ycentroant
                End If
                ' When the following arc has the same radius, its centre is found as in the arc
                ' branch. The three points are its start, the point analiza_circulo gives at half
                ' its length, and the start of the record after it. This centre also replaces
                ' xcentroant, which the end tangent below uses when an arc follows.
                If tiposiguiente = 2 And radiosiguiente = radioactual Then
                    pktraz = pksiguiente
                    aztraz = azsiguiente
                    longitraz = longsiguiente / 2
                    xtraz = xsiguiente
                    ytraz = ysiguiente
                    radiotraz = radiosiguiente
                    If pktraz < 0 Then pktraz = pktraz * -1
                    analiza_circulo()
                    xpmedio = xp
                    ypmedio = yp
                    xc1 = xsiguiente
                    yc1 = ysiguiente
                    xc2 = xsiguiente2
                    yc2 = ysiguiente2
                    termino1 = xpmedio ^ 2 - xc2 ^ 2 + ypmedio ^ 2 - yc2 ^ 2
                    coef1 = 2 * ypmedio - 2 * yc2
                    termino2 = xc1 ^ 2 - xc2 ^ 2 + yc1 ^ 2 - yc2 ^ 2
                    coef2 = 2 * yc1 - 2 * yc2
                    coef3 = coef2 * 2 * xc2 - coef2 * 2 * xpmedio
                    coef4 = coef1 * 2 * xc2 - coef1 * 2 * xc1
                    xcentro = (termino1 * coef2 - coef1 * termino2) / (coef4 - coef3)
                    ycentro = (termino1 + 2 * xcentro * (xc2 - xpmedio)) / (2 * ypmedio - 2 * yc2)
                    xcentroant = xcentro
                    ycentroant = ycentro
                End If
                ' pend1 and ord1 give the slope and intercept of the tangent at the spiral's
                ' start. After a line, it is the line through the previous start and this one.
                ' After an arc, it is the perpendicular to that arc's radius at this point.
                If tipoanterior = 1 Then
                    pend1 = (yactual - yanterior) / (xactual - xanterior)
                    ord1 = (xactual * yanterior - xanterior * yactual) / (xactual - xanterior)
                End If
                If tipoanterior = 2 Then
                    m = (yactual - ycentroant) / (xactual - xcentroant)
                    n = (xactual * ycentroant - xcentroant * yactual) / (xactual - xcentroant)
                    pend1 = -1 / m
                    ord1 = yactual - pend1 * xactual
                End If
                ' After a spiral there is no second point on the tangent, so one is made 100 units
                ' away along azactual. Its signs are chosen by the hundred-grad quadrant in which
                ' the azimuth falls. Only the slope and intercept of the line through both points
                ' are used, so it does not matter on which side of the start the extra point lies.
                If tipoanterior = 3 Then
                    angconvert = azactual
                    conver_cen_pi()
                    If azactual < 100 Then angrad = angconvert
                    If azactual >= 100 And azactual < 200 Then angrad = 2 * pi - angconvert
                    If azactual >= 200 And azactual < 300 Then angrad = angconvert - pi
                    If azactual >= 300 And azactual <= 400 Then angrad = pi - angconvert
                    incy = 100 * Math.Sin(angrad)
                    incx = 100 * Math.Cos(angrad)
                    If azactual < 100 Then
                        xaux = xactual + incx
                        yaux = yactual + incy
                    End If
                    If azactual >= 100 And azactual < 200 Then
                        xaux = xactual + incx
                        yaux = yactual - incy
                    End If
                    If azactual >= 200 And azactual < 300 Then
                        xaux = xactual - incx
                        yaux = yactual - incy
                    End If
                    If azactual >= 300 And azactual <= 400 Then
                        xaux = xactual - incx
                        yaux = yactual + incy
                    End If
                    pend1 = (yactual - yaux) / (xactual - xaux)
                    ord1 = (xactual * yaux - xaux * yactual) / (xactual - xaux)
                End If
                ' pend2 and ord2 do the same for the tangent at the spiral's end, which is the
                ' next record's start. A following line uses its own start and the start after it.
                ' A following arc uses xcentroant, and a following spiral uses an extra point
                ' along azsiguiente.
                If tiposiguiente = 1 Then
                    pend2 = (ysiguiente - ysiguiente2) / (xsiguiente - xsiguiente2)
                    ord2 = (xsiguiente * ysiguiente2 - xsiguiente2 * ysiguiente) / (xsiguiente - xsiguiente2)
                End If
                If tiposiguiente = 2 Then
                    m = (ysiguiente - ycentroant) / (xsiguiente - xcentroant)
                    n = (xsiguiente * ycentroant - xcentroant * ysiguiente) / (xsiguiente - xcentroant)
                    pend2 = -1 / m
                    ord2 = ysiguiente - pend2 * xsiguiente
                End If
                If tiposiguiente = 3 Then
                    angconvert = azsiguiente
                    conver_cen_pi()
                    If azsiguiente < 100 Then angrad = angconvert
                    If azsiguiente >= 100 And azsiguiente < 200 Then angrad = 2 * pi - angconvert
                    If azsiguiente >= 200 And azsiguiente < 300 Then angrad = angconvert - pi
                    If azsiguiente >= 300 And azsiguiente <= 400 Then angrad = pi - angconvert
                    incy = 100 * Math.Sin(angrad)
                    incx = 100 * Math.Cos(angrad)
                    If azsiguiente < 100 Then
                        xaux = xsiguiente + incx
                        yaux = ysiguiente + incy
                    End If
                    If azsiguiente >= 100 And azsiguiente < 200 Then
                        xaux = xsiguiente + incx
                        yaux = ysiguiente - incy
                    End If
                    If azsiguiente >= 200 And azsiguiente < 300 Then
                        xaux = xsiguiente - incx
                        yaux = ysiguiente - incy
                    End If
                    If azsiguiente >= 300 And azsiguiente <= 400 Then
                        xaux = xsiguiente - incx
                        yaux = ysiguiente + incy
                    End If
                    pend2 = (ysiguiente - yaux) / (xsiguiente - xaux)
                    ord2 = (xsiguiente * yaux - xaux * ysiguiente) / (xsiguiente - xaux)
                End If
                ' The two tangent lines meet at the spiral's PI. Example: y = x and y = -x + 10
                ' give xpi = (0 - 10)/(-1 - 1) = 5 and ypi = 5.
                xpi = (ord1 - ord2) / (pend2 - pend1)
                ypi = ord1 + pend1 * xpi
                ' The reference tangent is the one on the straight or spiral side. It is taken at
                ' this start when the previous element is a line or spiral, and at the next start
                ' when the following one is; if both hold, the end side wins. xs runs along this
                ' tangent from the tangent point, and ys square to it, to the foot of the
                ' perpendicular from the other end. Example: for tangent y = x through (0,0) and
                ' the other end at (10,2), the foot is (6,6), xs is 8.485 and ys is 5.657.
                If tipoanterior = 1 Or tipoanterior = 3 Then
                    pendtang = pend1
                    ordtang = ord1
                    xtang = xactual
                    ytang = yactual
                    xotro = xsiguiente
                    yotro = ysiguiente
                End If
                If tiposiguiente = 1 Or tiposiguiente = 3 Then
                    pendtang = pend2
                    ordtang = ord2
                    xtang = xsiguiente
                    ytang = ysiguiente
                    xotro = xactual
                    yotro = yactual
                End If
                pendnormal = -1 / pendtang
                ordnormal = yotro - pendnormal * xotro
                xpie = (ordtang - ordnormal) / (pendnormal - pendtang)
                ypie = ordtang + pendtang * xpie
                valorxs = Math.Sqrt((xtang - xpie) ^ 2 + (ytang - ypie) ^ 2)
                valorys = Math.Sqrt((xotro - xpie) ^ 2 + (yotro - ypie) ^ 2)
                ' The same tangent is chosen again, this time without the other end, and the
                ' perpendicular is dropped from the arc centre instead. ks is the distance along
                ' the tangent from the tangent point to that foot. p is the centre's distance from
                ' the tangent less the absolute radius.
                If tipoanterior = 1 Or tipoanterior = 3 Then
                    pendtang = pend1
                    ordtang = ord1
                    xtang = xactual
                    ytang = yactual
                End If
                If tiposiguiente = 1 Or tiposiguiente = 3 Then
                    pendtang = pend2
                    ordtang = ord2
                    xtang = xsiguiente
                    ytang = ysiguiente
                End If
                pendnormal = -1 / pendtang
                ordnormal = ycentro - pendnormal * xcentro
                xpie = (ordtang - ordnormal) / (pendnormal - pendtang)
                ypie = ordtang + pendtang * xpie
                valorks = Math.Sqrt((xtang - xpie) ^ 2 + (ytang - ypie) ^ 2)
                ' radioabs is set to the spiral's radius only when an adjacent arc has the same
                ' radius. Otherwise it keeps whatever the last element or the start radius left in
                ' it.
                If tipoanterior = 2 And radioanterior = radioactual Then radioabs = radioactual
                If tiposiguiente = 2 And radiosiguiente = radioactual Then radioabs = radioactual
                If radioabs < 0 Then radioabs = -radioabs
                retranqueo = Math.Sqrt((xcentro - xpie) ^ 2 + (ycentro - ypie) ^ 2) - radioabs
                estepi = Format(xpi, "####0.000000")
                rutpunto(estepi)
                estepi = Chr(34) & estepi & Chr(34)
                nortepi = Format(ypi, "####0.000000")
                rutpunto(nortepi)
                nortepi = Chr(34) & nortepi & Chr(34)
                ' Every spiral is written as a clothoid that is not compound, and its rotation
                ' comes from the sign of its own radius.
                tipoespiral = "Clothoid"
                tipoespiral = Chr(34) & tipoespiral & Chr(34)
                If radioactual < 0 Then sentidogiro = """ccw""" Else sentidogiro = """cw"""
                compuesta = """false"""
                ' The start radius is zero after a spiral; otherwise it is the absolute radius
                ' stored in the previous record, which for a line is whatever that record holds.
                ' The end radius works the same way with the next record.
                If tipoanterior = 3 Then
                    radioabs = 0
                ElseIf radioanterior < 0 Then
                    radioabs = -radioanterior
                Else
                    radioabs = radioanterior
                End If
                radioinistr = Format(radioabs, "####0.000000")
                rutpunto(radioinistr)
                radioinistr = Chr(34) & radioinistr & Chr(34)
                If tiposiguiente = 3 Then
                    radiofinabs = 0
                ElseIf radiosiguiente < 0 Then
                    radiofinabs = -radiosiguiente
                Else
                    radiofinabs = radiosiguiente
                End If
                radiofinstr = Format(radiofinabs, "####0.000000")
                rutpunto(radiofinstr)
                radiofinstr = Chr(34) & radiofinstr & Chr(34)
                longitudstr = Format(longactual, "0.000000")
                rutpunto(longitudstr)
                longitudstr = Chr(34) & longitudstr & Chr(34)
                If tipoanterior = 2 And radioanterior = radioactual Then radioabs = radioactual
                If tiposiguiente = 2 And radiosiguiente = radioactual Then radioabs = radioactual
                If radioabs < 0 Then radioabs = -radioabs
                ' Theta is L/(2R) in radians: a length of 100 and a radius of 500 give 0.1.
                angtheta = longactual / (2 * radioabs)
                thetastr = Format(angtheta, "0.000000000")
                rutpunto(thetastr)
                thetastr = Chr(34) & thetastr & Chr(34)
                aconstantestr = Format(paramactual, "0.000000")
                rutpunto(aconstantestr)
                aconstantestr = Chr(34) & aconstantestr & Chr(34)
                ' And binds tighter than Or, so each test reads as two alternatives. Leaving an
                ' arc for a line, a spiral or a larger arc puts the long tangent from the PI to
                ' the spiral's end and the short one from its start. Leaving a line, a spiral or a
                ' larger arc for an arc swaps them. Other pairs, such as equal arcs, set neither,
                ' and the earlier texts stay.
                If tipoanterior = 2 And (tiposiguiente = 1 Or tiposiguiente = 3) Or tipoanterior = 2 And tiposiguiente = 2 And Math.Abs(radioanterior) < Math.Abs(radiosiguiente) Then
                    tanglarga = Math.Sqrt((xsiguiente - xpi) ^ 2 + (ysiguiente - ypi) ^ 2)
                    tanglargastr = Format(tanglarga, "0.000000")
                    rutpunto(tanglargastr)
                    tanglargastr = Chr(34) & tanglargastr & Chr(34)
                End If
                If (tipoanterior = 1 Or tipoanterior = 3) And tiposiguiente = 2 Or tipoanterior = 2 And tiposiguiente = 2 And Math.Abs(radioanterior) > Math.Abs(radiosiguiente) Then
                    tanglarga = Math.Sqrt((xactual - xpi) ^ 2 + (yactual - ypi) ^ 2)
                    tanglargastr = Format(tanglarga, "0.000000")
                    rutpunto(tanglargastr)
                    tanglargastr = Chr(34) & tanglargastr & Chr(34)
                End If
                If tipoanterior = 2 And (tiposiguiente = 1 Or tiposiguiente = 3) Or tipoanterior = 2 And tiposiguiente = 2 And Math.Abs(radioanterior) < Math.Abs(radiosiguiente) Then
                    tangcorta = Math.Sqrt((xactual - xpi) ^ 2 + (yactual - ypi) ^ 2)
                    tangcortastr = Format(tangcorta, "0.000000")
                    rutpunto(tangcortastr)
                    tangcortastr = Chr(34) & tangcortastr & Chr(34)
                End If
                If (tipoanterior = 1 Or tipoanterior = 3) And tiposiguiente = 2 Or tipoanterior = 2 And tiposiguiente = 2 And Math.Abs(radioanterior) > Math.Abs(radiosiguiente) Then
                    tangcorta = Math.Sqrt((xsiguiente - xpi) ^ 2 + (ysiguiente - ypi) ^ 2)
                    tangcortastr = Format(tangcorta, "0.000000")
                    rutpunto(tangcortastr)
                    tangcortastr = Chr(34) & tangcortastr & Chr(34)
                End If
                ' The long chord is the straight distance between the spiral's two ends.
                cuerdalarga = Math.Sqrt((xsiguiente - xactual) ^ 2 + (ysiguiente - yactual) ^ 2)
                cuerdalargastr = Format(cuerdalarga, "0.000000")
                rutpunto(cuerdalargastr)
                cuerdalargastr = Chr(34) & cuerdalargastr & Chr(34)
                xsstr = Format(valorxs, "0.000000")
                rutpunto(xsstr)
                xsstr = Chr(34) & xsstr & Chr(34)
                ysstr = Format(valorys, "0.000000")
                rutpunto(ysstr)
                ysstr = Chr(34) & ysstr & Chr(34)
                pstr = Format(retranqueo, "0.000000")
                rutpunto(pstr)
                pstr = Chr(34) & pstr & Chr(34)
                ksstr = Format(valorks, "0.000000")
                rutpunto(ksstr)
                ksstr = Chr(34) & ksstr & Chr(34)
                dirtangespiral = azactual * pi / 200
                dirtanginistr = Format(dirtangespiral, "0.000000000")
                rutpunto(dirtanginistr)
                dirtanginistr = Chr(34) & dirtanginistr & Chr(34)
                ' Radial direction at the start. After a line, it is the start azimuth plus pi/2
                ' for a positive radius or minus pi/2 for a negative one, wrapped into 0 to 2pi;
                ' after a spiral, the two signs swap. After an arc, it is the direction from that
                ' arc's centre to this start, turned by pi for a positive radius. Example after a
                ' line: azimuth 100 grads is pi/2, so a positive radius gives pi.
                If tipoanterior = 1 Then
                    If radioactual > 0 Then
                        dirrad = azactual * pi / 200 + pi / 2
                        If dirrad > 2 * pi Then dirrad = dirrad - 2 * pi
                    End If
                    If radioactual < 0 Then
                        dirrad = azactual * pi / 200 - pi / 2
                        If dirrad < 0 Then dirrad = dirrad + 2 * pi
                    End If
                End If
                If tipoanterior = 2 Then
                    xcen = xcentroant
                    ycen = ycentroant
                    xcir = xactual
                    ycir = yactual
                    halla_angulo_radianes()
                    angconvert = angcir
                    conver_pi_cen()
                    dirrad = angconvert * pi / 200
                    If radioactual > 0 Then dirrad = dirrad + pi
                End If
                If tipoanterior = 3 Then
                    If radioactual > 0 Then
                        dirrad = azactual * pi / 200 - pi / 2
                        If dirrad < 0 Then dirrad = dirrad + 2 * pi
                    End If
                    If radioactual < 0 Then
                        dirrad = azactual * pi / 200 + pi / 2
                        If dirrad > 2 * pi Then dirrad = dirrad - 2 * pi
                    End If
                End If
                dirradinistr = Format(dirrad, "0.000000000")
                rutpunto(dirradinistr)
                dirradinistr = Chr(34) & dirradinistr & Chr(34)
                xcen = xactual
                ycen = yactual
                xcir = xsiguiente
                ycir = ysiguiente
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                dirrad = angconvert * pi / 200
                dircuerdastr = Format(dirrad, "0.000000000")
                rutpunto(dircuerdastr)
                dircuerdastr = Chr(34) & dircuerdastr & Chr(34)
                ' The radial direction at the end mirrors the start. A following line gives the
                ' end azimuth minus pi/2 for a positive radius and plus pi/2 for a negative one,
                ' and a following spiral gives the opposite. A following arc gives the direction
                ' from its centre to this end turned by pi, and by pi again for a negative radius.
                If tiposiguiente = 1 Then
                    If radioactual > 0 Then
                        dirrad = azsiguiente * pi / 200 - pi / 2
                        If dirrad < 0 Then dirrad = dirrad + 2 * pi
                    End If
                    If radioactual < 0 Then
                        dirrad = azsiguiente * pi / 200 + pi / 2
                        If dirrad > 2 * pi Then dirrad = dirrad - 2 * pi
                    End If
                End If
                If tiposiguiente = 2 Then
                    xcen = xcentro
                    ycen = ycentro
                    xcir = xsiguiente
                    ycir = ysiguiente
                    halla_angulo_radianes()
                    angcir = angcir + pi
                    If angcir > 2 * pi Then angcir = angcir - 2 * pi
                    angconvert = angcir
                    conver_pi_cen()
                    dirrad = angconvert * pi / 200
                    If radioactual < 0 Then
                        dirrad = dirrad + pi
                        If dirrad > 2 * pi Then dirrad = dirrad - 2 * pi
                    End If
                End If
                If tiposiguiente = 3 Then
                    If radioactual > 0 Then
                        dirrad = azsiguiente * pi / 200 + pi / 2
                        If dirrad > 2 * pi Then dirrad = dirrad - 2 * pi
                    End If
                    If radioactual < 0 Then
                        dirrad = azsiguiente * pi / 200 - pi / 2
                        If dirrad < 0 Then dirrad = dirrad + 2 * pi
                    End If
                End If
                dirradfinstr = Format(dirrad, "0.000000000")
                rutpunto(dirradfinstr)
                dirradfinstr = Chr(34) & dirradfinstr & Chr(34)
                dirtangfinespiral = azsiguiente * pi / 200
                dirtangfinstr = Format(dirtangfinespiral, "0.000000000")
                rutpunto(dirtangfinstr)
                dirtangfinstr = Chr(34) & dirtangfinstr & Chr(34)
                ' The clothoid's own start lies on its straight side. It is this start when the
                ' previous element is a line, or the next start when the following one is a line
                ' or spiral. If neither holds, the coordinates set for an earlier spiral are kept.
                If tipoanterior = 1 And tipoactual = 3 Then xinicloto = xactual
                If (tiposiguiente = 1 Or tiposiguiente = 3) And tipoactual = 3 Then xinicloto = xsiguiente
                xiniclotostr = Format(xinicloto, "0.000000")
                rutpunto(xiniclotostr)
                xiniclotostr = Chr(34) & xiniclotostr & Chr(34)
                If tipoanterior = 1 And tipoactual = 3 Then yinicloto = yactual
                If (tiposiguiente = 1 Or tiposiguiente = 3) And tipoactual = 3 Then yinicloto = ysiguiente
                yiniclotostr = Format(yinicloto, "0.000000")
                rutpunto(yiniclotostr)
                yiniclotostr = Chr(34) & yiniclotostr & Chr(34)
                ' The clothoid length is A^2/R with the sign dropped, the length from zero
                ' curvature to radius R. Example: A 200 and R -400 give 40000 / -400 = -100,
                ' written as 100. A zero radius gives infinity.
                longcloto = paramactual ^ 2 / radioactual
                If longcloto < 0 Then longcloto = -longcloto
                longclotostr = Format(longcloto, "0.000000")
                rutpunto(longclotostr)
                longclotostr = Chr(34) & longclotostr & Chr(34)
                ' The start direction follows the straight side too. It is the forward azimuth
                ' when the clothoid begins here. When it begins at the element's end, it is the
                ' next azimuth turned by pi and wrapped, since the clothoid is then traced
                ' backwards.
                If (tipoanterior = 1 Or tipoanterior = 3) And tipoactual = 3 Then dirinicloto = azactual * pi / 200
                If (tiposiguiente = 1 Or tiposiguiente = 3) And tipoactual = 3 Then
                    dirinicloto = azsiguiente * pi / 200
                    dirinicloto = dirinicloto + pi
                    If dirinicloto > 2 * pi Then dirinicloto = dirinicloto - 2 * pi
                End If
                diriniclotostr = Format(dirinicloto, "0.000000000")
                rutpunto(diriniclotostr)
                diriniclotostr = Chr(34) & diriniclotostr & Chr(34)
                ' The spiral PI chainage is the start chainage plus the long tangent when entering
                ' an arc, or plus the short tangent when leaving one. Between two arcs, the
                ' previous value stays.
                If (tipoanterior = 1 Or tipoanterior = 3) And tiposiguiente = 2 Then pkpi = pkactual + tanglarga
                If tipoanterior = 2 And (tiposiguiente = 1 Or tiposiguiente = 3) Then pkpi = pkactual + tangcorta
                pkpistr = Format(pkpi, "0.000000")
                rutpunto(pkpistr)
                pkpistr = Chr(34) & pkpistr & Chr(34)
            End If

            ' Point types pair the letters T, C and S for line, arc and spiral: previous and
            ' current kind for the start, current and next kind for the end. The first record's
            ' start becomes PT, PC or PS, and record nump-1 ends with PT. Kind 5 matches nothing
            ' and leaves the earlier codes.
            If tipoanterior = 1 And tipoactual = 1 Then tipopuntoini = """TT"""
            If tipoanterior = 2 And tipoactual = 1 Then tipopuntoini = """CT"""
            If tipoanterior = 3 And tipoactual = 1 Then tipopuntoini = """ST"""
            If tipoanterior = 1 And tipoactual = 2 Then tipopuntoini = """TC"""
            If tipoanterior = 2 And tipoactual = 2 Then tipopuntoini = """CC"""
            If tipoanterior = 3 And tipoactual = 2 Then tipopuntoini = """SC"""
            If tipoanterior = 1 And tipoactual = 3 Then tipopuntoini = """TS"""
            If tipoanterior = 2 And tipoactual = 3 Then tipopuntoini = """CS"""
            If tipoanterior = 3 And tipoactual = 3 Then tipopuntoini = """SS"""
            If tipoactual = 1 And tiposiguiente = 1 Then tipopuntofin = """TT"""
            If tipoactual = 1 And tiposiguiente = 2 Then tipopuntofin = """TC"""
            If tipoactual = 1 And tiposiguiente = 3 Then tipopuntofin = """TS"""
            If tipoactual = 2 And tiposiguiente = 1 Then tipopuntofin = """CT"""
            If tipoactual = 2 And tiposiguiente = 2 Then tipopuntofin = """CC"""
            If tipoactual = 2 And tiposiguiente = 3 Then tipopuntofin = """CS"""
            If tipoactual = 3 And tiposiguiente = 1 Then tipopuntofin = """ST"""
            If tipoactual = 3 And tiposiguiente = 2 Then tipopuntofin = """SC"""
            If tipoactual = 3 And tiposiguiente = 3 Then tipopuntofin = """SS"""
            If i = nump - 1 Then tipopuntofin = """PT"""
            If i = 4 And tipoactual = 1 Then tipopuntoini = """PT"""
            If i = 4 And tipoactual = 2 Then tipopuntoini = """PC"""
            If i = 4 And tipoactual = 3 Then tipopuntoini = """PS"""
            tipopi = """PI"""
            tipospi = """SPI"""
            tipocentro = """CC"""
            ' From here on the radius is used without its sign.
            If radioactual < 0 Then radioactual = -radioactual
            ' Start values come from this record and end values from the next, so each element
            ' ends where the following record starts. For the last record both are the same point.
            pkinistr = Format(pkactual, "0.000000")
            rutpunto(pkinistr)
            esteinistr = Format(xactual, "0.000000")
            rutpunto(esteinistr)
            norteinistr = Format(yactual, "0.000000")
            rutpunto(norteinistr)
            ' The direction is converted from grads to radians with ten decimals: 100 grads gives
            ' 1.5707963268.
            direccionstr = Format(azactual * pi / 200, "0.0000000000")
            rutpunto(direccionstr)
            radiostr = Format(radioactual, "0.00000")
            rutpunto(radiostr)
            paramstr = Format(paramactual, "0.000000")
            rutpunto(paramstr)
            longstr = Format(longactual, "0.000000")
            rutpunto(longstr)
            pkfinstr = Format(pksiguiente, "0.000000")
            rutpunto(pkfinstr)
            estefinstr = Format(xsiguiente, "0.000000")
            rutpunto(estefinstr)
            nortefinstr = Format(ysiguiente, "0.000000")
            rutpunto(nortefinstr)
            pkinistr = Chr(34) & pkinistr & Chr(34)
            esteinistr = Chr(34) & esteinistr & Chr(34)
            norteinistr = Chr(34) & norteinistr & Chr(34)
            direccionstr = Chr(34) & direccionstr & Chr(34)
            radiostr = Chr(34) & radiostr & Chr(34)
            paramstr = Chr(34) & paramstr & Chr(34)
            longstr = Chr(34) & longstr & Chr(34)
            pkfinstr = Chr(34) & pkfinstr & Chr(34)
            estefinstr = Chr(34) & estefinstr & Chr(34)
            nortefinstr = Chr(34) & nortefinstr & Chr(34)
            ' Style, elevation, offset and superelevation are the same fixed texts for every
            ' element.
            estilo = """Eje"""
            elevacion = """0.000000"""
            desplaz = """0.000000"""
            peralte = """0.000000000"""
            numelem = numelem + 1
            ' Str puts a leading space before a positive number, which Trim removes before
            ' quoting.
            numelemstr = Chr(34) & Trim(Str(numelem)) & Chr(34)

            ' A line is written with start and end points, each carrying its chainage as both
            ' internal and external station.
            If tipoactual = 1 Then
                linea = "        <HorizontalLine style=" & estilo & " length=" & longstr & " direction=" & direccionstr & " elementNumber=" & numelemstr & ">"
                PrintLine(numfichasc2, linea)
                linea = "          <Start style=" & estilo & " northing=" & norteinistr & " easting=" & esteinistr & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopuntoini & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkinistr & " externalStation=" & pkinistr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </Start>"
                PrintLine(numfichasc2, linea)
                linea = "          <End style=" & estilo & " northing=" & nortefinstr & " easting=" & estefinstr & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopuntofin & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkfinstr & " externalStation=" & pkfinstr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </End>"
                PrintLine(numfichasc2, linea)
                linea = "        </HorizontalLine>"
                PrintLine(numfichasc2, linea)
            End If
            ' An arc is written with start, PI, centre and end. The centre tag is self-closing and
            ' has no station.
            If tipoactual = 2 Then
                linea = "        <HorizontalCircle style=" & estilo & " rotationDirection=" & sentidogiro & " radius=" & radioinistr & " delta=" & deltastr & " degreeOfCurve=" & gradocurvastr & " length=" & longitudstr & " chord=" & cuerdastr & " tangentLength=" & tangentestr & " middleOrdinate=" & flechastr & " externalDistance=" & distexternastr & " tangentialDirectionStart=" & dirtanginistr & " radialDirectionStart=" & dirradinistr & " chordDirection=" & dircuerdastr & " radialDirectionEnd=" & dirradfinstr & " tangentialDirectionEnd=" & dirtangfinstr & " deflectionAngle=" & deflexionstr & " designSpeed=" & velocidadstr & " superelevation=" & peralte & " elementNumber=" & numelemstr & ">"
                PrintLine(numfichasc2, linea)
                linea = "          <Start style=" & estilo & " northing=" & norteinistr & " easting=" & esteinistr & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopuntoini & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkinistr & " externalStation=" & pkinistr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </Start>"
                PrintLine(numfichasc2, linea)
                linea = "          <PI northing=" & nortepi & " easting=" & estepi & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopi & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkpistr & " externalStation=" & pkpistr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </PI>"
                PrintLine(numfichasc2, linea)
                linea = "          <Center style=" & estilo & " northing=" & nortecentro & " easting=" & estecentro & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipocentro & " type=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          <End style=" & estilo & " northing=" & nortefinstr & " easting=" & estefinstr & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopuntofin & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkfinstr & " externalStation=" & pkfinstr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </End>"
                PrintLine(numfichasc2, linea)
                linea = "        </HorizontalCircle>"
                PrintLine(numfichasc2, linea)
            End If
            ' A spiral is written with start, its PI under the SPI point type, and end.
            If tipoactual = 3 Then
                linea = "        <HorizontalSpiral style=" & estilo & " type=" & tipoespiral & " rotationDirection=" & sentidogiro & " compound=" & compuesta & " startRadius=" & radioinistr & " endRadius=" & radiofinstr & " length=" & longitudstr & " thetaAngle=" & thetastr & " aConstant=" & aconstantestr & " longTangent=" & tanglargastr & " shortTangent=" & tangcortastr & " longChord=" & cuerdalargastr & " xs=" & xsstr & " ys=" & ysstr & " p=" & pstr & " ks=" & ksstr & " tangentialDirectionStart=" & dirtanginistr & " radialDirectionStart=" & dirradinistr & " chordDirection=" & dircuerdastr & " radialDirectionEnd=" & dirradfinstr & " tangentialDirectionEnd=" & dirtangfinstr & " clothoidStartX=" & xiniclotostr & " clothoidStartY=" & yiniclotostr & " clothoidLength=" & longclotostr & " clothoidStartDirection=" & diriniclotostr & " elementNumber=" & numelemstr & ">"
                PrintLine(numfichasc2, linea)
                linea = "          <Start style=" & estilo & " northing=" & norteinistr & " easting=" & esteinistr & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopuntoini & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkinistr & " externalStation=" & pkinistr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </Start>"
                PrintLine(numfichasc2, linea)
                linea = "          <PI style=" & estilo & " northing=" & nortepi & " easting=" & estepi & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipospi & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkpistr & " externalStation=" & pkpistr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </PI>"
                PrintLine(numfichasc2, linea)
                linea = "          <End style=" & estilo & " northing=" & nortefinstr & " easting=" & estefinstr & " elevation=" & elevacion & " offset=" & desplaz & " pointType=" & tipopuntofin & " type="""">"
                PrintLine(numfichasc2, linea)
                linea = "            <station internalStation=" & pkfinstr & " externalStation=" & pkfinstr & " externalStationName=""""/>"
                PrintLine(numfichasc2, linea)
                linea = "          </End>"
                PrintLine(numfichasc2, linea)
                linea = "        </HorizontalSpiral>"
                PrintLine(numfichasc2, linea)
            End If
        Next
        linea = "      </HorizontalElements>"
        PrintLine(numfichasc2, linea)
        ' When neither the vertical part nor the section part follows, the document is closed
        ' here; otherwise the part written last closes it.
        If Checkalzado.Checked = False And alzadocheck = False And Checkseccion.Checked = False And seccioncheck = False Then
            linea = "    </HorizontalAlignment>"
            PrintLine(numfichasc2, linea)
            linea = "  </GeometryProject>"
            PrintLine(numfichasc2, linea)
            linea = "</InRoads>"
            PrintLine(numfichasc2, linea)
            FileClose(numfichmedio)
            FileClose(numfichasc2)
            ' On the first pass with doblesalida, the second table intermedio22.mpl is opened,
            ' along with an output named by putting "_2" before the last four characters. Control
            ' then returns to inicioplanta. Example: "eje.xml" becomes "eje_2.xml". If the second
            ' table is empty, the frase95 message is shown, every open file is closed, finalizar
            ' is set and the method ends.
            If doblesalida = True And contsalida = 0 Then
                contsalida = contsalida + 1
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                numfichasc2 = FreeFile()
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) & "_2" & Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)
                If EOF(numfichasc) Then
                    mensaje(frase95, "A", frase0, respuesta)
                    FileClose()
                    finalizar = True
                    Exit Sub
                End If
                GoTo inicioplanta
            End If
            ' On the second pass, the output name becomes the _2 name, and the shown name is
            ' refreshed through halla_solo_nom2 and solonom.
            If doblesalida = True And contsalida <> 0 Then
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                halla_solo_nom2()
                nomplanta2.Text = solonom
            End If
        End If
        ' numplanta is the last record number of the horizontal table. It is passed to
        ' calcula_posicion_XY for every chainage lookup below.
        numplanta = nump
finplanta:

        ' The vertical part is built the same way. Its text table is copied into random records
        ' from record 4 on, after a marker in record 1, and only the first line is skipped as a
        ' header.
        If (Checkalzado.Checked = True Or alzadocheck = True) And Trim(nomalzado2.Text) <> "" Then
            Dim registros_alzado As New Data_Convert.regismedioalza
            Dim camp(20) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            long_tabla_alzado = Len(registros_alzado)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , long_tabla_alzado)
            registros_alzado.apk = 9
            FilePut(numfichmedioalza, registros_alzado, 1)
            numalz = 3
            h2 = 0
            Do
                ' Tokens are split exactly as in the horizontal table, at spaces, commas and
                ' control characters, into camp.
                linea2 = LineInput(numfichasc)
                h2 = h2 + 1
                If h2 = 1 Or Trim(linea2) = "" Then

                Else
                    longlinea2 = Len(linea2)
                    s2 = 1
                    j2 = 0
                    punto2 = ""
                    Do
                        cara2 = Mid(linea2, s2, 1)
                        registro2 = Asc(cara2)
                        If cara2 = " " Or cara2 = "," Or registro2 < 33 Then
                            s2 = s2 + 1
                            If s2 <= longlinea2 Then Continue Do
                        Else
                            j2 = j2 + 1
98:
                            cara2 = Mid(linea2, s2, 1)
                            registro2 = Asc(cara2)
                            If cara2 = " " Or cara2 = "," Or registro2 < 33 Then
                                punto2 = ""
                                Continue Do
                            End If
                            punto2 = punto2 & cara2
                            camp(j2) = punto2
                            s2 = s2 + 1
                            If s2 <= longlinea2 Then GoTo 98
                        End If
                        Exit Do
                    Loop
                    pkv = 0.0#
                    xini = 0.0#
                    yini = 0.0#
                    ' Fields 1 to 10 go through rutpunto. Fields 1 to 8 fill apk, acota, akv,
                    ' alongi, apenentra, apensale, apkinitram and apkfintram in that order. camp
                    ' is never cleared, so a short line keeps later fields from the line before.
                    For ialz = 1 To 10
                        rutpunto(camp(ialz))
                    Next
                    pkv = Val(camp(1))
                    cotav = Val(camp(2))
                    kv = Val(camp(3))
                    longv = Val(camp(4))
                    penent = Val(camp(5))
                    pensal = Val(camp(6))
                    pkinitram = Val(camp(7))
                    pkfintram = Val(camp(8))
                    numalz = numalz + 1
                    registros_alzado.apk = pkv
                    registros_alzado.acota = cotav
                    registros_alzado.akv = kv
                    registros_alzado.alongi = longv
                    registros_alzado.apenentra = penent
                    registros_alzado.apensale = pensal
                    registros_alzado.apkinitram = pkinitram
                    registros_alzado.apkfintram = pkfintram
                    FilePut(numfichmedioalza, registros_alzado, numalz)
                End If
            Loop While (EOF(numfichasc) = False)
            FileClose(numfichasc)

            ' As in the horizontal part, these texts are cleared once. A value not set for a later
            ' element keeps its earlier text.
            esteini = ""
            norteini = ""
            longrectastr = ""
            pendstr = ""
            cotainistr = ""
            pkfinint = ""
            pkfinext = ""
            estefin = ""
            nortefin = ""
            pkiniint = ""
            pkiniext = ""
            tipoini2 = ""
            tipopuntoini2 = ""
            cotafinstr = ""
            tipopuntofin2 = ""
            tipofin2 = ""
            difcotaadestr = ""
            difpkadestr = ""
            distadestr = ""
            difcotaatrstr = ""
            difpkatrstr = ""
            distatrstr = ""
            longparabstr = ""
            flechaparabstr = ""
            pendentstr = ""
            pendsalstr = ""
            tasacambiostr = ""
            valorkstr = ""
            distextparabstr = ""
            cotapvistr = ""
            nortepvi = ""
            estepvi = ""
            tipopuntopvi = ""
            tipopvi = ""
            pendpvcpvistr = ""
            pendpvipvtstr = ""
            pkpviint = ""
            pkpviext = ""
            cotaverticestr = ""
            nortevert = ""
            estevert = ""
            tipopuntovert = ""
            tipovert = ""
            pkverticeint = ""
            pkverticeext = ""
            altojostr = ""
            altobjetostr = ""
            distvisibstr = ""
            tipocurva = ""
            altobjpasostr = ""
            distparada = ""
            distpaso = ""
            pendpvtstr = ""
            cotapvtstr = ""
            nortepvt = ""
            estepvt = ""
            tipopuntopvt = ""
            tipopvt = ""
            pkpvtint = ""
            pkpvtext = ""
            longrecta2str = ""
            ' The vertical alignment opens inside the horizontal alignment element, which is still
            ' open.
            linea2 = "      <VerticalAlignment name=""----"" style=""Eje"" curvatureDefinition=""parabolic"" lastRevisedDate=""--/--/---- --:--:--"" lastRevisedBy=""---------"">"
            PrintLine(numfichasc2, linea2)
            linea2 = "        <VerticalElements>"
            PrintLine(numfichasc2, linea2)

            ' For each record, the next one (when there is one), the previous one (from record 5
            ' on) and the current one are read in that order, so registros_alzado ends up holding
            ' the current record. An akv of zero makes the record a straight grade; any other
            ' value makes it a parabola.
            For ialz = 4 To numalz
                If ialz < numalz Then
                    FileGet(numfichmedioalza, registros_alzado, ialz + 1)
                    pksig = registros_alzado.apk
                    cotasig = registros_alzado.acota
                    kvsig = registros_alzado.akv
                End If
                If ialz > 4 Then
                    FileGet(numfichmedioalza, registros_alzado, ialz - 1)
                    pkant = registros_alzado.apk
                    cotaant = registros_alzado.acota
                    kvant = registros_alzado.akv
                End If
                FileGet(numfichmedioalza, registros_alzado, ialz)
                pkv = registros_alzado.apk
                cotav = registros_alzado.acota
                longv = registros_alzado.alongi
                penent = registros_alzado.apenentra
                pensal = registros_alzado.apensale
                kv = registros_alzado.akv
                pkinitram = registros_alzado.apkinitram
                pkfintram = registros_alzado.apkfintram
                pkstr = Format(pkv, "####0.000")
                rutpunto(pkstr)
                kvstr = Format(kv, "####0.000")
                rutpunto(kvstr)

                ' Straight grade from apk to apkfintram. Grades are stored in percent and written
                ' as fractions, so 2.5 becomes 0.025. The last record writes pendultima, the exit
                ' grade of the last parabola, as its grade.
                If kv = 0 Then
                    longrecta = pkfintram - pkv
                    longrectastr = Format(longrecta, "0.000000")
                    rutpunto(longrectastr)
                    longrectastr = Chr(34) & longrectastr & Chr(34)
                    If ialz = numalz Then pend = pendultima Else pend = pensal / 100
                    pendstr = Format(pend, "0.000000")
                    rutpunto(pendstr)
                    pendstr = Chr(34) & pendstr & Chr(34)
                    ' The start elevation and station are the record's own, apk, but the start
                    ' coordinates come from apkinitram through calcula_posicion_XY.
                    cotaini = cotav
                    cotainistr = Format(cotaini, "0.000000")
                    rutpunto(cotainistr)
                    cotainistr = Chr(34) & cotainistr & Chr(34)
                    pkini = pkv
                    pkiniint = Format(pkini, "0.000000")
                    rutpunto(pkiniint)
                    pkiniint = Chr(34) & pkiniint & Chr(34)
                    pkiniext = Format(pkini, "0.000000")
                    rutpunto(pkiniext)
                    pkiniext = Chr(34) & pkiniext & Chr(34)
                    pkbus = pkinitram
                    calcula_posicion_XY(numplanta, pkbus, xbus, ybus, azbus)
                    xini = xbus
                    yini = ybus
                    esteini = Format(xini, "0.000000")
                    rutpunto(esteini)
                    esteini = Chr(34) & esteini & Chr(34)
                    norteini = Format(yini, "0.000000")
                    rutpunto(norteini)
                    norteini = Chr(34) & norteini & Chr(34)
                    ' The end elevation follows the exit grade over the length: elevation 100,
                    ' length 200 and 2.5 percent give 105. For the last record, the end station is
                    ' then set back to apk, so its end point shares the start's station.
                    cotafin = cotaini + (pkfintram - pkv) * pensal / 100
                    cotafinstr = Format(cotafin, "0.000000")
                    rutpunto(cotafinstr)
                    cotafinstr = Chr(34) & cotafinstr & Chr(34)
                    If ialz = numalz Then pkfintram = pkv
                    pkfinint = Format(pkfintram, "0.000000")
                    rutpunto(pkfinint)
                    pkfinint = Chr(34) & pkfinint & Chr(34)
                    pkfinext = Format(pkfintram, "0.000000")
                    rutpunto(pkfinext)
                    pkfinext = Chr(34) & pkfinext & Chr(34)
                    pkbus = pkfintram
                    calcula_posicion_XY(numplanta, pkbus, xbus, ybus, azbus)
                    xini = xbus
                    yini = ybus
                    estefin = Format(xini, "0.000000")
                    rutpunto(estefin)
                    estefin = Chr(34) & estefin & Chr(34)
                    nortefin = Format(yini, "0.000000")
                    rutpunto(nortefin)
                    nortefin = Chr(34) & nortefin & Chr(34)
                    ' The first record starts at POB and the others at PVI. The last record ends
                    ' at POE, and the rest end at PVC or PVI according to whether the next record
                    ' is a parabola.
                    If ialz = 4 Then
                        tipopuntoini2 = "POB"
                        tipoini2 = "POB"
                    End If
                    If ialz <> 4 Then
                        tipopuntoini2 = "PVI"
                        tipoini2 = "PVI"
                    End If
                    If ialz = numalz Then
                        tipopuntofin2 = "POE"
                        tipofin2 = "POE"
                    Else
                        If kvsig <> 0 Then
                            tipopuntofin2 = "PVC"
                            tipofin2 = "PVC"
                        End If
                        If kvsig = 0 Then
                            tipopuntofin2 = "PVI"
                            tipofin2 = "PVI"
                        End If
                    End If
                    tipopuntoini2 = Chr(34) & tipopuntoini2 & Chr(34)
                    tipoini2 = Chr(34) & tipoini2 & Chr(34)
                    tipopuntofin2 = Chr(34) & tipopuntofin2 & Chr(34)
                    tipofin2 = Chr(34) & tipofin2 & Chr(34)
                    ' Ahead values subtract this start from the next record. Back values subtract
                    ' the next record's elevation and this end station from the previous record.
                    ' The slope distance is the hypotenuse: 300 along and 4 up give 300.027.
                    difcotaade = cotasig - cotaini
                    difcotaadestr = Format(difcotaade, "0.000000")
                    rutpunto(difcotaadestr)
                    difcotaadestr = Chr(34) & difcotaadestr & Chr(34)
                    difpkade = pksig - pkinitram
                    difpkadestr = Format(difpkade, "0.000000")
                    rutpunto(difpkadestr)
                    difpkadestr = Chr(34) & difpkadestr & Chr(34)
                    distade = Math.Sqrt(difpkade ^ 2 + difcotaade ^ 2)
                    distadestr = Format(distade, "0.000000")
                    rutpunto(distadestr)
                    distadestr = Chr(34) & distadestr & Chr(34)
                    difcotaatr = cotaant - cotasig
                    difcotaatrstr = Format(difcotaatr, "0.000000")
                    rutpunto(difcotaatrstr)
                    difcotaatrstr = Chr(34) & difcotaatrstr & Chr(34)
                    difpkatr = pkant - pkfintram
                    difpkatrstr = Format(difpkatr, "0.000000")
                    rutpunto(difpkatrstr)
                    difpkatrstr = Chr(34) & difpkatrstr & Chr(34)
                    distatr = Math.Sqrt(difpkatr ^ 2 + difcotaatr ^ 2)
                    distatrstr = Format(distatr, "0.000000")
                    rutpunto(distatrstr)
                    distatrstr = Chr(34) & distatrstr & Chr(34)
                    estilo2 = """Eje"""
                    ' The first record seeds the last PVI's station and elevation, which each
                    ' parabola uses for its back distances.
                    If ialz = 4 Then
                        pkultpvi = pkv
                        cotaultpvi = cotav
                    End If
                    ' When the previous record was a parabola, the straight from its end to this
                    ' record's apk is written first. Its end was saved as pkpvt and the pvt texts.
                    ' At the last record this is the only line written, and the loop stops.
                    If kvant <> 0 Then
                        longrecta2 = pkv - pkpvt
                        longrecta2str = Format(longrecta2, "0.000000")
                        rutpunto(longrecta2str)
                        longrecta2str = Chr(34) & longrecta2str & Chr(34)
                        tipoinirecta = "PVT"
                        tipoinirecta = Chr(34) & tipoinirecta & Chr(34)
                        If ialz = numalz Then
                            tipofinrecta = "POE"
                            tipofinrecta = Chr(34) & tipofinrecta & Chr(34)
                        Else
                            tipofinrecta = "PVI"
                            tipofinrecta = Chr(34) & tipofinrecta & Chr(34)
                        End If
                        tipopuntoinirecta = tipoinirecta
                        tipopuntofinrecta = tipofinrecta
                        linea2 = "          <VerticalLine style=" & estilo2 & " length=" & longrecta2str & " grade=" & pendpvtstr & ">"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            <VerticalStart style=" & estilo2 & " elevation=" & cotapvtstr & " northing=" & nortepvt & " easting=" & estepvt & " pointType=" & tipopuntoinirecta & " type=" & tipoinirecta & ">"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "              <station internalStation=" & pkpvtint & " externalStation=" & pkpvtext & " externalStationName=""""/>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            </VerticalStart>"
                        PrintLine(numfichasc2, linea2)
                        If ialz = numalz Then
                            linea2 = "            <VerticalEnd style=" & estilo2 & " elevation=" & cotainistr & " northing=" & norteini & " easting=" & esteini & " pointType=" & tipopuntofinrecta & " type=" & tipofinrecta & " PVItoPVIVerticalBack=" & difcotaatrstr & " PVItoPVIHorizontalBack=" & difpkatrstr & " PVItoPVISlopeBack=" & distatrstr & ">"
                        Else
                            linea2 = "            <VerticalEnd style=" & estilo2 & " elevation=" & cotainistr & " northing=" & norteini & " easting=" & esteini & " pointType=" & tipopuntofinrecta & " type=" & tipofinrecta & ">"
                        End If
                        PrintLine(numfichasc2, linea2)
                        linea2 = "              <station internalStation=" & pkiniint & " externalStation=" & pkiniext & " externalStationName=""""/>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            </VerticalEnd>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "          </VerticalLine>"
                        PrintLine(numfichasc2, linea2)
                    End If
                    If ialz = numalz And kvant <> 0 Then Exit For
                    ' The straight itself. Only the first record's start carries the ahead
                    ' PVI-to-PVI values, and only the last record's connecting line carries the
                    ' back ones.
                    linea2 = "          <VerticalLine style=" & estilo2 & " length=" & longrectastr & " grade=" & pendstr & ">"
                    PrintLine(numfichasc2, linea2)
                    If ialz = 4 Then
                        linea2 = "            <VerticalStart style=" & estilo2 & " elevation=" & cotainistr & " northing=" & norteini & " easting=" & esteini & " pointType=" & tipopuntoini2 & " type=" & tipoini2 & " PVItoPVIVerticalAhead=" & difcotaadestr & " PVItoPVIHorizontalAhead=" & difpkadestr & " PVItoPVISlopeAhead=" & distadestr & ">"
                    Else
                        linea2 = "            <VerticalStart style=" & estilo2 & " elevation=" & cotainistr & " northing=" & norteini & " easting=" & esteini & " pointType=" & tipopuntoini2 & " type=" & tipoini2 & ">"
                    End If
                    PrintLine(numfichasc2, linea2)
                    linea2 = "              <station internalStation=" & pkiniint & " externalStation=" & pkiniext & " externalStationName=""""/>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            </VerticalStart>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            <VerticalEnd style=" & estilo2 & " elevation=" & cotafinstr & " northing=" & nortefin & " easting=" & estefin & " pointType=" & tipopuntofin2 & " type=" & tipofin2 & ">"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "              <station internalStation=" & pkfinint & " externalStation=" & pkfinext & " externalStationName=""""/>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            </VerticalEnd>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "          </VerticalLine>"
                    PrintLine(numfichasc2, linea2)
                End If

                If kv <> 0 Then
                    longparab = longv
                    longparabstr = Format(longparab, "0.000000")
                    rutpunto(longparabstr)
                    longparabstr = Chr(34) & longparabstr & Chr(34)
                    ' The middle ordinate and the external distance are both (L/2)^2/(2 akv): L
                    ' 200 and akv -5000 give 10000 / -10000 = -1. The rate of change is 10000/akv
                    ' and the K value is |akv|/100, so -2 and 50 here.
                    flechaparab = (longv / 2) ^ 2 / (2 * kv)
                    flechaparabstr = Format(flechaparab, "0.000000")
                    rutpunto(flechaparabstr)
                    flechaparabstr = Chr(34) & flechaparabstr & Chr(34)
                    pendent = penent / 100
                    pendentstr = Format(pendent, "0.000000")
                    rutpunto(pendentstr)
                    pendentstr = Chr(34) & pendentstr & Chr(34)
                    pendsal = pensal / 100
                    pendsalstr = Format(pendsal, "0.000000")
                    rutpunto(pendsalstr)
                    pendsalstr = Chr(34) & pendsalstr & Chr(34)
                    ' pendultima keeps this exit grade for a final straight record.
                    pendultima = pendsal
                    tasacambio = 1 / (kv / 100) * 100
                    tasacambiostr = Format(tasacambio, "0.000000")
                    rutpunto(tasacambiostr)
                    tasacambiostr = Chr(34) & tasacambiostr & Chr(34)
                    valork = kv / 100
                    If valork < 0 Then valork = -valork
                    valorkstr = Format(valork, "0.000000")
                    rutpunto(valorkstr)
                    valorkstr = Chr(34) & valorkstr & Chr(34)
                    distextparab = (longv / 2) ^ 2 / (2 * kv)
                    distextparabstr = Format(distextparab, "0.000000")
                    rutpunto(distextparabstr)
                    distextparabstr = Chr(34) & distextparabstr & Chr(34)
                    ' The PVC lies on the entry grade before the PVI. With the PVI at 1000 and
                    ' elevation 100, the PVC at 900 and a 2 percent entry grade, the elevation is
                    ' 100 + (-100 x 0.02) = 98.
                    cotaini = cotav + (pkinitram - pkv) * (penent / 100)
                    cotainistr = Format(cotaini, "0.000000")
                    rutpunto(cotainistr)
                    cotainistr = Chr(34) & cotainistr & Chr(34)
                    pkbus = pkinitram
                    calcula_posicion_XY(numplanta, pkbus, xbus, ybus, azbus)
                    xini = xbus
                    yini = ybus
                    esteini = Format(xini, "0.000000")
                    rutpunto(esteini)
                    esteini = Chr(34) & esteini & Chr(34)
                    norteini = Format(yini, "0.000000")
                    rutpunto(norteini)
                    norteini = Chr(34) & norteini & Chr(34)
                    tipopuntoini2 = "PVC"
                    tipopuntoini2 = Chr(34) & tipopuntoini2 & Chr(34)
                    tipoini2 = "PVC"
                    tipoini2 = Chr(34) & tipoini2 & Chr(34)
                    pkini = pkinitram
                    pkiniint = Format(pkini, "0.000000")
                    rutpunto(pkiniint)
                    pkiniint = Chr(34) & pkiniint & Chr(34)
                    pkpvc = pkinitram
                    pkiniext = Format(pkpvc, "0.000000")
                    rutpunto(pkiniext)
                    pkiniext = Chr(34) & pkiniext & Chr(34)
                    cotapvi = cotav
                    cotapvistr = Format(cotapvi, "0.000000")
                    rutpunto(cotapvistr)
                    cotapvistr = Chr(34) & cotapvistr & Chr(34)
                    pkbus = pkv
                    calcula_posicion_XY(numplanta, pkbus, xbus, ybus, azbus)
                    xpvi = xbus
                    ypvi = ybus
                    estepvi = Format(xpvi, "0.000000")
                    rutpunto(estepvi)
                    estepvi = Chr(34) & estepvi & Chr(34)
                    nortepvi = Format(ypvi, "0.000000")
                    rutpunto(nortepvi)
                    nortepvi = Chr(34) & nortepvi & Chr(34)
                    tipopuntopvi = "PVI"
                    tipopuntopvi = Chr(34) & tipopuntopvi & Chr(34)
                    tipopvi = "PVI"
                    tipopvi = Chr(34) & tipopvi & Chr(34)
                    ' Back distances run from the last PVI to this one. The last PVI was set by
                    ' the previous parabola or by the first record.
                    difpkatr = pkultpvi - pkv
                    difpkatrstr = Format(difpkatr, "0.000000")
                    rutpunto(difpkatrstr)
                    difpkatrstr = Chr(34) & difpkatrstr & Chr(34)
                    difcotaatr = cotaultpvi - cotav
                    difcotaatrstr = Format(difcotaatr, "0.000000")
                    rutpunto(difcotaatrstr)
                    difcotaatrstr = Chr(34) & difcotaatrstr & Chr(34)
                    distatr = Math.Sqrt(difpkatr ^ 2 + difcotaatr ^ 2)
                    distatrstr = Format(distatr, "0.000000")
                    rutpunto(distatrstr)
                    distatrstr = Chr(34) & distatrstr & Chr(34)
                    ' The next PVI is the first later record, up to numalz-1, with a nonzero
                    ' alongi. If none has one, the end of record numalz-1, projected along its
                    ' exit grade, is used. The record just before the last uses the next record
                    ' directly, and the last record uses its own end, projected the same way.
                    If ialz < numalz - 1 Then
                        For ibus = ialz + 1 To numalz - 1
                            FileGet(numfichmedioalza, registros_alzado, ibus)
                            pksigpvi = registros_alzado.apk
                            cotasigpvi = registros_alzado.acota
                            longsigpvi = registros_alzado.alongi
                            If longsigpvi <> 0 Then Exit For
                            If ibus = numalz - 1 And longsigpvi = 0 Then
                                pksigpvi = registros_alzado.apkfintram
                                cotasigpvi = registros_alzado.acota + (registros_alzado.apkfintram - registros_alzado.apk) * (registros_alzado.apensale / 100)
                                Exit For
                            End If
                        Next
                    ElseIf ialz = numalz - 1 Then
                        pksigpvi = pksig
                        cotasigpvi = cotasig
                    Else
                        pksigpvi = pkfintram
                        cotasigpvi = cotav + (pkfintram - pkv) * (pensal / 100)
                    End If
                    difcotaade = cotasigpvi - cotav
                    difcotaadestr = Format(difcotaade, "0.000000")
                    rutpunto(difcotaadestr)
                    difcotaadestr = Chr(34) & difcotaadestr & Chr(34)
                    difpkade = pksigpvi - pkv
                    difpkadestr = Format(difpkade, "0.000000")
                    rutpunto(difpkadestr)
                    difpkadestr = Chr(34) & difpkadestr & Chr(34)
                    distade = Math.Sqrt(difpkade ^ 2 + difcotaade ^ 2)
                    distadestr = Format(distade, "0.000000")
                    rutpunto(distadestr)
                    distadestr = Chr(34) & distadestr & Chr(34)
                    ' The PVC-to-PVI and PVI-to-PVT values are the slope lengths of half the curve
                    ' on each grade: L 200 at 2 percent gives sqrt(100^2 + 2^2) = 100.02.
                    incota = longv / 2 * (penent / 100)
                    pendpvcpvi = Math.Sqrt((longv / 2) ^ 2 + incota ^ 2)
                    pendpvcpvistr = Format(pendpvcpvi, "0.000000")
                    rutpunto(pendpvcpvistr)
                    pendpvcpvistr = Chr(34) & pendpvcpvistr & Chr(34)
                    incota = longv / 2 * (pensal / 100)
                    pendpvipvt = Math.Sqrt((longv / 2) ^ 2 + incota ^ 2)
                    pendpvipvtstr = Format(pendpvipvt, "0.000000")
                    rutpunto(pendpvipvtstr)
                    pendpvipvtstr = Chr(34) & pendpvipvtstr & Chr(34)
                    pkpvi1 = pkv
                    pkpviint = Format(pkpvi1, "0.000000")
                    rutpunto(pkpviint)
                    pkpviint = Chr(34) & pkpviint & Chr(34)
                    pkpvi2 = pkv
                    pkpviext = Format(pkpvi2, "0.000000")
                    rutpunto(pkpviext)
                    pkpviext = Chr(34) & pkpviext & Chr(34)
                    ' The end elevation uses the exit grade from the PVI: 100 + 100 x (-0.02) = 98
                    ' for the example above.
                    cotafin = cotav + (pkfintram - pkv) * (pensal / 100)
                    cotafinstr = Format(cotafin, "0.000000")
                    rutpunto(cotafinstr)
                    cotafinstr = Chr(34) & cotafinstr & Chr(34)
                    pkbus = pkfintram
                    calcula_posicion_XY(numplanta, pkbus, xbus, ybus, azbus)
                    xfin = xbus
                    yfin = ybus
                    estefin = Format(xfin, "0.000000")
                    rutpunto(estefin)
                    estefin = Chr(34) & estefin & Chr(34)
                    nortefin = Format(yfin, "0.000000")
                    rutpunto(nortefin)
                    nortefin = Chr(34) & nortefin & Chr(34)
                    tipopuntofin2 = "PVC"
                    tipopuntofin2 = Chr(34) & tipopuntofin2 & Chr(34)
                    tipofin2 = "PVC"
                    tipofin2 = Chr(34) & tipofin2 & Chr(34)
                    pkfinpar = pkfintram
                    pkfinint = Format(pkfinpar, "0.000000")
                    rutpunto(pkfinint)
                    pkfinint = Chr(34) & pkfinint & Chr(34)
                    pkfinpar2 = pkfintram
                    pkfinext = Format(pkfinpar2, "0.000000")
                    rutpunto(pkfinext)
                    pkfinext = Chr(34) & pkfinext & Chr(34)
                    ' The turning point, where the grade along the curve is zero, is found back
                    ' from apkfintram. Entry 2, exit -2, L 200 and an end at 1100 give difpend -4
                    ' and dista -2 x 200 / -4 = 100, so the station is 1000. dista is a shared
                    ' field.
                    difpend = pensal - penent
                    dista = pensal * longv / difpend
                    pkvertice = pkfintram - dista
                    pkverticeint = Format(pkvertice, "0.000000")
                    rutpunto(pkverticeint)
                    pkverticeint = Chr(34) & pkverticeint & Chr(34)
                    pkvertice2 = pkvertice
                    pkverticeext = Format(pkvertice2, "0.000000")
                    rutpunto(pkverticeext)
                    pkverticeext = Chr(34) & pkverticeext & Chr(34)
                    ' Its elevation is the grade line plus the offset x^2/(2 akv). x is measured
                    ' from the PVC on the entry grade when the point lies before the PVI, and
                    ' otherwise from the PVT on the exit grade. In the example the point is not
                    ' before the PVI, so the elevation is 100 + 100^2 / (2 x -5000) = 99.
                    If pkvertice > pkinitram And pkvertice < pkv Then
                        cotarasante = cotav + (pkvertice - pkv) * (penent / 100)
                        distvert = pkvertice - pkinitram
                        flechavert = distvert ^ 2 / (2 * kv)
                        cotavertice = cotarasante + flechavert
                    Else
                        cotarasante = cotav + (pkvertice - pkv) * (pensal / 100)
                        distvert = pkfintram - pkvertice
                        flechavert = distvert ^ 2 / (2 * kv)
                        cotavertice = cotarasante + flechavert
                    End If
                    cotaverticestr = Format(cotavertice, "0.000000")
                    rutpunto(cotaverticestr)
                    cotaverticestr = Chr(34) & cotaverticestr & Chr(34)
                    pkbus = pkvertice
                    calcula_posicion_XY(numplanta, pkbus, xbus, ybus, azbus)
                    xvert = xbus
                    yvert = ybus
                    estevert = Format(xvert, "0.000000")
                    rutpunto(estevert)
                    estevert = Chr(34) & estevert & Chr(34)
                    nortevert = Format(yvert, "0.000000")
                    rutpunto(nortevert)
                    nortevert = Chr(34) & nortevert & Chr(34)
                    ' A grade changing from positive to negative marks a high point, and from
                    ' negative to positive a low point. Other changes set neither text.
                    If penent > 0 And pensal < 0 Then tipopuntovert = "VHIGH"
                    If penent < 0 And pensal > 0 Then tipopuntovert = "VLOW"
                    tipopuntovert = Chr(34) & tipopuntovert & Chr(34)
                    If penent > 0 And pensal < 0 Then tipovert = "VHIGH"
                    If penent < 0 And pensal > 0 Then tipovert = "VLOW"
                    tipovert = Chr(34) & tipovert & Chr(34)
                    ' The eye and object heights are fixed at 3.5 and 0.5 for every curve.
                    altojo = 3.5
                    altojostr = Format(altojo, "0.000000")
                    rutpunto(altojostr)
                    altojostr = Chr(34) & altojostr & Chr(34)
                    altobjeto = 0.5
                    altobjetostr = Format(altobjeto, "0.000000")
                    rutpunto(altobjetostr)
                    altobjetostr = Chr(34) & altobjetostr & Chr(34)
                    ' Curves whose grade falls are convex and curves whose grade rises are
                    ' concave; equal grades keep the previous kind. A concave curve first tries a
                    ' direct formula: A 4 and L 200 give (800 + 121.92)/(8 - 3.5) = 204.87. That
                    ' is longer than the curve, so visibok becomes True and the value is kept. A
                    ' negative result sets visibok False, and a result from 0 to L falls through.
                    difpend = pensal - penent
                    If penent > pensal Then tipocurva = "convexa"
                    If penent < pensal Then tipocurva = "concava"
                    If difpend > 0 And tipocurva = "concava" Then
                        distvisib = (longv * difpend + 121.92) / (2 * difpend - 3.5)
                        If distvisib > longv Then
                            visibok = True
                            GoTo visibilidad
                        End If
                        If distvisib < 0 Then
                            visibok = False
                            GoTo visibilidad
                        End If
                    End If
                    If difpend < 0 Then difpend = -difpend
                    ' The square-root formula, which every convex curve uses, takes the absolute
                    ' grade change: A 4 and L 200 give sqrt(200 x 3.2808 x 407 / 4) = 258.39.
                    ' visibok is set only by the two jumps above, so a concave curve that reaches
                    ' this line keeps the visibok of an earlier curve.
                    distvisib = Math.Sqrt(longv * 3.2808 * 407 / difpend)
visibilidad:
                    distvisib2 = distvisib
                    distvisibstr = Format(distvisib2, "0.000000")
                    rutpunto(distvisibstr)
                    distvisibstr = Chr(34) & distvisibstr & Chr(34)
                    altobjpaso = 0.5
                    altobjpasostr = Format(altobjpaso, "0.000000")
                    rutpunto(altobjpasostr)
                    altobjpasostr = Chr(34) & altobjpasostr & Chr(34)
                    ' The stopping and passing sight distances are written with the same value.
                    distparada = distvisibstr
                    distpaso = distvisibstr
                    ' This PVI becomes the back reference for the next parabola.
                    pkultpvi = pkv
                    cotaultpvi = cotav
                    estilo2 = """Eje"""
                    ' When the previous record was also a parabola, the straight between its PVT
                    ' and this PVC is written first. Its length is this curve's start station less
                    ' pkpvt. The copies fix the previous curve's saved end as the line's start and
                    ' this curve's start as its end.
                    If kvant <> 0 Then
                        longrecta3 = pkini - pkpvt
                        longrecta3str = Format(longrecta3, "0.000000")
                        rutpunto(longrecta3str)
                        longrecta3str = Chr(34) & longrecta3str & Chr(34)
                        pendcopia = pendpvtstr
                        cotainicopia = cotapvtstr
                        norteinicopia = nortepvt
                        esteinicopia = estepvt
                        tipopuntoinicopia = tipopuntopvt
                        tipoinicopia = tipopvt
                        pkiniintcopia = pkpvtint
                        pkiniextcopia = pkpvtext
                        cotafincopia = cotainistr
                        nortefincopia = norteini
                        estefincopia = esteini
                        tipopuntofincopia = tipopuntoini2
                        tipofincopia = tipoini2
                        pkfinintcopia = pkiniint
                        pkfinextcopia = pkiniext
                        linea2 = "          <VerticalLine style=" & estilo2 & " length=" & longrecta3str & " grade=" & pendcopia & ">"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            <VerticalStart style=" & estilo2 & " elevation=" & cotainicopia & " northing=" & norteinicopia & " easting=" & esteinicopia & " pointType=" & tipopuntoinicopia & " type=" & tipoinicopia & ">"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "              <station internalStation=" & pkiniintcopia & " externalStation=" & pkiniextcopia & " externalStationName=""""/>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            </VerticalStart>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            <VerticalEnd style=" & estilo2 & " elevation=" & cotafincopia & " northing=" & nortefincopia & " easting=" & estefincopia & " pointType=" & tipopuntofincopia & " type=" & tipofincopia & ">"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "              <station internalStation=" & pkfinintcopia & " externalStation=" & pkfinextcopia & " externalStationName=""""/>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            </VerticalEnd>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "          </VerticalLine>"
                        PrintLine(numfichasc2, linea2)
                    End If
                    ' Saves this curve's end station, grade, elevation, position and point type
                    ' for the straight that a following record writes before itself.
                    pkpvt = pkfinpar
                    pendpvtstr = pendsalstr
                    cotapvtstr = cotafinstr
                    nortepvt = nortefin
                    estepvt = estefin
                    tipopuntopvt = tipopuntofin2
                    tipopvt = tipofin2
                    pkpvtint = pkfinint
                    pkpvtext = pkfinext
                    linea2 = "          <VerticalSymmetricalParabola style=" & estilo2 & " verticalCurveLength=" & longparabstr & " midOrdinate=" & flechaparabstr & " startGrade=" & pendentstr & " endGrade=" & pendsalstr & " rateOfChange=" & tasacambiostr & " kValue=" & valorkstr & " externalDistance=" & distextparabstr & ">"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            <VerticalStart style=" & estilo2 & " elevation=" & cotainistr & " northing=" & norteini & " easting=" & esteini & " pointType=" & tipopuntoini2 & " type=" & tipoini2 & ">"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "              <station internalStation=" & pkiniint & " externalStation=" & pkiniext & " externalStationName=""""/>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            </VerticalStart>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            <PVI style=" & estilo2 & " elevation=" & cotapvistr & " northing=" & nortepvi & " easting=" & estepvi & " pointType=" & tipopuntopvi & " type=" & tipopvi & " PVItoPVIVerticalBack=" & difcotaatrstr & " PVItoPVIHorizontalBack=" & difpkatrstr & " PVItoPVISlopeBack=" & distatrstr & " PVItoPVIVerticalAhead=" & difcotaadestr & " PVItoPVIHorizontalAhead=" & difpkadestr & " PVItoPVISlopeAhead=" & distadestr & " PVCtoPVISlope=" & pendpvcpvistr & " PVItoPVTSlope=" & pendpvipvtstr & ">"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "              <station internalStation=" & pkpviint & " externalStation=" & pkpviext & " externalStationName=""""/>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            </PVI>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            <VerticalEnd style=" & estilo2 & " elevation=" & cotafinstr & " northing=" & nortefin & " easting=" & estefin & " pointType=" & tipopuntofin2 & " type=" & tipofin2 & ">"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "              <station internalStation=" & pkfinint & " externalStation=" & pkfinext & " externalStationName=""""/>"
                    PrintLine(numfichasc2, linea2)
                    linea2 = "            </VerticalEnd>"
                    PrintLine(numfichasc2, linea2)
                    ' The turning point is written only when the PVI lies above both ends or below
                    ' both, which happens when the grade changes sign within the curve.
                    If cotapvi > cotaini And cotapvi > cotafin Or cotapvi < cotaini And cotapvi < cotafin Then
                        linea2 = "            <TurningPoint elevation=" & cotaverticestr & " northing=" & nortevert & " easting=" & estevert & " pointType=" & tipopuntovert & " type=" & tipovert & ">"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "              <station internalStation=" & pkverticeint & " externalStation=" & pkverticeext & " externalStationName=""""/>"
                        PrintLine(numfichasc2, linea2)
                        linea2 = "            </TurningPoint>"
                        PrintLine(numfichasc2, linea2)
                    End If
                    ' Concave curves get a headlight sight distance only when visibok is set.
                    ' Convex curves get stopping and passing distances.
                    If tipocurva = "concava" And visibok Then
                        linea2 = "            <SightDistance eyeHeight=" & altojostr & " stoppingObjectHeight=" & altobjetostr & " headLightSightDistance=" & distvisibstr & "/>"
                        PrintLine(numfichasc2, linea2)
                    End If
                    If tipocurva = "convexa" Then
                        linea2 = "            <SightDistance eyeHeight=" & altojostr & " stoppingObjectHeight=" & altobjetostr & " passingObjectHeight=" & altobjpasostr & " stoppingSightDistance=" & distparada & " passingSightDistance=" & distpaso & "/>"
                        PrintLine(numfichasc2, linea2)
                    End If
                    linea2 = "          </VerticalSymmetricalParabola>"
                    PrintLine(numfichasc2, linea2)
                End If
            Next
            linea2 = "        </VerticalElements>"
            PrintLine(numfichasc2, linea2)
            linea2 = "      </VerticalAlignment>"
            PrintLine(numfichasc2, linea2)
            ' Without a section part, the document is closed here, with the same second-pass
            ' handling as after the horizontal part.
            If Checkseccion.Checked = False And seccioncheck = False Then
                linea2 = "    </HorizontalAlignment>"
                PrintLine(numfichasc2, linea2)
                linea2 = "  </GeometryProject>"
                PrintLine(numfichasc2, linea2)
                linea2 = "</InRoads>"
                PrintLine(numfichasc2, linea2)
                FileClose(numfichmedio)
                FileClose(numfichasc2)
                FileClose(numfichmedioalza)
                If doblesalida = True And contsalida = 0 Then
                    contsalida = contsalida + 1
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                    numfichasc2 = FreeFile()
                    nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) & "_2" & Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                    FileOpen(numfichasc2, nom2, OpenMode.Output)
                    If EOF(numfichasc) Then
                        mensaje(frase95, "A", frase0, respuesta)
                        FileClose()
                        finalizar = True
                        Exit Sub
                    End If
                    GoTo inicioplanta
                End If
                If doblesalida = True And contsalida <> 0 Then
                    nomplanta2tot = nom2
                    nomantmenu = nomplanta2tot
                    halla_solo_nom2()
                    nomplanta2.Text = solonom
                End If
            End If
        End If

        ' The section part runs whenever its check box or seccioncheck is set. Its table is copied
        ' into random records from record 4 on, after a marker in record 1.
        If Checkseccion.Checked = True Or seccioncheck = True Then
            Dim registros_seccion As New Data_Convert.regismediosecc
            Dim camps(20) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)
            long_tabla_seccion = Len(registros_seccion)
            numfichsecc = FreeFile()
            FileOpen(numfichsecc, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , long_tabla_seccion)
            registros_seccion.sepk = 9
            FilePut(numfichsecc, registros_seccion, 1)
            numsec = 3
            puntosrestantes = 0
            ' nombrejob is the job name without its last four characters.
            nombrejob = Mid(nomjob4.Text, 1, Len(nomjob4.Text) - 4)
            ' No header line is skipped in this table. A section line gives station, elevation and
            ' point count, and that many point lines follow, each with offset, elevation and two
            ' code words. Example: "1000 652.1 2", "-3.5 651.9 EDGE L" and "3.5 651.9 EDGE R" give
            ' one section record and two point records at station 1000.
            Do
                linea3 = LineInput(numfichasc)
                longlinea3 = Len(linea3)
                s3 = 1
                j3 = 0
                punto3 = ""
                Do
                    cara3 = Mid(linea3, s3, 1)
                    registro3 = Asc(cara3)
                    If cara3 = " " Or cara3 = "," Or registro3 < 33 Then
                        s3 = s3 + 1
                        If s3 <= longlinea3 Then Continue Do
                    Else
                        j3 = j3 + 1
96:
                        cara3 = Mid(linea3, s3, 1)
                        registro3 = Asc(cara3)
                        If cara3 = " " Or cara3 = "," Or registro3 < 33 Then
                            punto3 = ""
                            Continue Do
                        End If
                        punto3 = punto3 & cara3
                        camps(j3) = punto3
                        s3 = s3 + 1
                        If s3 <= longlinea3 Then GoTo 96
                    End If
                    Exit Do
                Loop
                xoffset = 0.0#
                yoffset = 0.0#
                For isec = 1 To 10
                    rutpunto(camps(isec))
                Next
                ' puntosrestantes counts the point lines still expected. A section with a count of
                ' zero makes the next line another section line. Point records store the section's
                ' station, the offset in sedista and the two code words joined by a space.
                If puntosrestantes = 0 Then
                    pksec = Val(camps(1))
                    cotasec = Val(camps(2))
                    registros_seccion.sepk = pksec
                    registros_seccion.secota = cotasec
                    registros_seccion.senumpun = Val(camps(3))
                    registros_seccion.sedista = 0
                    registros_seccion.secodig = ""
                    numsec = numsec + 1
                    FilePut(numfichsecc, registros_seccion, numsec)
                    puntosrestantes = CInt(Val(camps(3)))
                Else
                    If puntosrestantes <> 0 Then
                        registros_seccion.sepk = pksec
                        registros_seccion.secota = Val(camps(2))
                        registros_seccion.senumpun = 0
                        registros_seccion.sedista = Val(camps(1))
                        registros_seccion.secodig = camps(3) & " " & camps(4)
                        numsec = numsec + 1
                        FilePut(numfichsecc, registros_seccion, numsec)
                        puntosrestantes = puntosrestantes - 1
                    End If
                End If
                ' The first four fields are cleared after every line, so a short line cannot take
                ' its code words from the line before.
                camps(1) = ""
                camps(2) = ""
                camps(3) = ""
                camps(4) = ""
            Loop While (EOF(numfichasc) = False)
            FileClose(numfichasc)
            linea3 = "      <StationOffsetPoints>"
            PrintLine(numfichasc2, linea3)
            ' Only section records, which have a nonzero senumpun, start output. For each one, the
            ' centreline position and azimuth at its station come from calcula_posicion_XY, and
            ' that azimuth in radians is written for every point of the section.
            For isec = 4 To numsec
                FileGet(numfichsecc, registros_seccion, isec)
                pksec = registros_seccion.sepk
                cotasec = registros_seccion.secota
                dista = registros_seccion.sedista
                numpuntos = registros_seccion.senumpun
                codigo = registros_seccion.secodig
                pksecstr = Format(pksec, "0.000000")
                rutpunto(pksecstr)
                If numpuntos <> 0 Then
                    pkpunto = pksec
                    pkbus = pkpunto
                    calcula_posicion_XY(numplanta, pkbus, xeje, yeje, azeje)
                    xcentral = xeje
                    ycentral = yeje
                    azcentral = azeje
                    dirtangsec = azcentral * pi / 200
                    For kpun = isec + 1 To isec + numpuntos
                        FileGet(numfichsecc, registros_seccion, kpun)
                        cotasec = registros_seccion.secota
                        dista = registros_seccion.sedista
                        codigo = registros_seccion.secodig
                        If dista = 0 Or dista = 0 Then
                            xoffset = xcentral
                            yoffset = ycentral
                        End If
                        ' A nonzero offset is set out square to the centreline. The azimuth is
                        ' turned by 100 grads one way for negative offsets and the other way for
                        ' positive ones, then wrapped into 0 to 400. It is passed with the
                        ' absolute offset to analiza_recta, whose xsal and ysal give the point.
                        ' Example: azimuth 50 and offset -3.5 give direction 350 and a distance of
                        ' 3.5.
                        If dista < 0 Then
                            azperp = azcentral - 100
                            If azperp < 0 Then azperp = azperp + 400
                            pktraz = 0
                            xtraz = xcentral
                            ytraz = ycentral
                            aztraz = azperp
                            longitraz = Math.Abs(dista)
                            analiza_recta()
                            xoffset = xsal
                            yoffset = ysal
                        End If
                        If dista > 0 Then
                            azperp = azcentral + 100
                            If azperp > 400 Then azperp = azperp - 400
                            pktraz = 0
                            xtraz = xcentral
                            ytraz = ycentral
                            aztraz = azperp
                            longitraz = Math.Abs(dista)
                            analiza_recta()
                            xoffset = xsal
                            yoffset = ysal
                        End If
                        offsetstr = Format(dista, "0.000000")
                        rutpunto(offsetstr)
                        cotastr = Format(cotasec, "0.000000")
                        rutpunto(cotastr)
                        codigostr = Trim(codigo)
                        dirtangstr = Format(dirtangsec, "0.000000000")
                        esteoff = Format(xoffset, "0.000000")
                        rutpunto(esteoff)
                        norteoff = Format(yoffset, "0.000000")
                        rutpunto(norteoff)
                        ' Apart from the code, offset, elevation, position, direction and station,
                        ' the values in these tags are fixed texts, the same for every point. The
                        ' centre-line point and the offset-line point both carry the offset
                        ' point's coordinates.
                        linea3 = "        <StationOffsetPoint origin=""feature"" surfaceName=""secccion_______"" verticalAlignmentName=""proyecto_________"" offsetAlignmentName=""" & codigostr & """ firstOffset=""" & offsetstr & """ secondOffset=""0.000000"" existingGroundElevation=""651.970005682"">"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "          <offsetPoint northing=""" & norteoff & """ easting=""" & esteoff & """ elevation=""" & cotastr & """ type=""OFFSET""/>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "          <centerLinePoint instantaneousRadius=""0.000000"" instantaneousGrade=""0.001501"" tangentDirection=""" & dirtangstr & """ radialDirection=""4.799361845"" versine=""0.000000"" cant=""0.000000"">"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "            <point northing=""" & norteoff & """ easting=""" & esteoff & """ elevation=""652.961006"" offset=""0.000000"" pointType=""POT"" type=""POT"">"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "              <station internalStation=""" & pksecstr & """ externalStation=""" & pksecstr & """ externalStationName=""""/>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "            </point>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "          </centerLinePoint>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "          <offsetLinePoint instantaneousRadius=""0.000000"" instantaneousGrade=""0.000000"" tangentDirection=""" & dirtangstr & """ radialDirection=""4.799361845"">"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "            <point northing=""" & norteoff & """ easting=""" & esteoff & """ elevation=""651.970006"" offset=""0.000000"" pointType=""POT"" type=""POT"">"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "              <station internalStation=""9.999900"" externalStation=""9.999900"" externalStationName=""""/>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "            </point>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "          </offsetLinePoint>"
                        PrintLine(numfichasc2, linea3)
                        linea3 = "        </StationOffsetPoint>"
                        PrintLine(numfichasc2, linea3)
                    Next
                    ' After the inner loop, kpun is one past the last point, so isec is set to the
                    ' last point record and Next moves on to the following section record.
                    ' Example: a section at record 4 with two points visits records 5 and 6, then
                    ' continues at 7.
                    isec = kpun - 1
                    If isec >= numsec Then Exit For
                End If
            Next
            ' The section part closes the alignment, project and root elements, so it always ends
            ' the document when it runs.
            linea3 = "      </StationOffsetPoints>"
            PrintLine(numfichasc2, linea3)
            linea3 = "    </HorizontalAlignment>"
            PrintLine(numfichasc2, linea3)
            linea3 = "  </GeometryProject>"
            PrintLine(numfichasc2, linea3)
            linea3 = "</InRoads>"
            PrintLine(numfichasc2, linea3)
            FileClose(numfichmedio)
            FileClose(numfichasc2)
            FileClose(numfichmedioalza)
            FileClose(numfichsecc)
            ' The same second-pass handling follows as after the horizontal and vertical parts.
            If doblesalida = True And contsalida = 0 Then
                contsalida = contsalida + 1
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                numfichasc2 = FreeFile()
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) & "_2" & Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)
                If EOF(numfichasc) Then
                    mensaje(frase95, "A", frase0, respuesta)
                    FileClose()
                    finalizar = True
                    Exit Sub
                End If
                GoTo inicioplanta
            End If
            If doblesalida = True And contsalida <> 0 Then
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                halla_solo_nom2()
                nomplanta2.Text = solonom
            End If
        End If

        ' Superelevation is written as zero for every horizontal element. When its option is
        ' checked, only the frase141 message is shown.
        If Checkperalte.Checked = True Then
            mensaje(frase141, "A", frase0, respuesta)
        End If
    End Sub

End Class
