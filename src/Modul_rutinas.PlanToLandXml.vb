Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.Text

Partial Module Modul_rutinas

    ''' <summary>
    ''' fichPlan is the output path and numfichmedio the number of an already open record file read
    ''' with FileGet. totinterPlan is the number of the last record, and reading starts at record 4.
    ''' When cerrarfichsal is False the root and Alignment elements stay open and the open file
    ''' number is handed back in numfichsal.
    ''' </summary>
    Public Sub converplan_a_LANDXML(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String,
                                    ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)

        'FICHERO LANDXML
        Dim centesimos, azisgte, angrad As Double
        Dim longi_ant, longi_sg, m1, m2, n1, n2 As Double
        Dim ppksgte, radio_ant, radio_sg, radio_temporal As Double
        ' The single record buffer is reused by every FileGet, so each read's fields are copied
        ' into locals at once before the next read overwrites them.
        Dim regact As regismedioplanta
        Dim tipo_ant, tipo_sg As Integer
        Dim xv, XC, xx_ant, xxsgte, xx_sgte_sgte, yv, YC, yy_ant, yysgte, yy_sgte_sgte As Double
        Dim i As Integer
        Dim MC, azi, cateto2, MP1, cateto1 As Double
        Dim infometro(12) As String
        Dim distPV1, spiralconstant, geomStartX, centroX, geomEndX, piX_val, geomStartY, centroY, geomEndY, piY_val As Double
        Dim distP1, dir_ini, dir_fin, distPV2, px As Double
        ' Both labels come from leeretiqueta and are only used for the closing message when the
        ' file is closed here.
        Dim frase0 As String = leeretiqueta("conver_ejes", "frase0")
        Dim frase157 As String = leeretiqueta("conver_ejes", "frase157")
        Dim py, longitudaux As Double
        Dim aux As String
        Dim longi_act As Double
        Dim retorno_key As Integer
        Dim parametro, parametro_sg, ppk, ppk_fin, ppk_inicio, radio_act, radio_fin, radio_inicio As Double
        Dim spiraldesc, geomSpiType, spiralstyle, spiraltheta, spiralconstantValue As String
        Dim geomX, geomCenX, spiralX, piX, geomY, geomCenY, spiralY, piY As String
        Dim geomDir, dirEnd, spiraldirStart, geomLength, geomRadius, spiralEndTrans, spiralStartTrans As String
        Dim geomRot, spiType, staStart, spiralpropertyAttrib, tanLong, tanShort, theta, totalX, totalY, spiralstate As String
        Dim pkaux, tanlargo, tancorto, thetaaux As Double
        Dim tipo_act As Integer
        Dim totalX_val, totalY_val As Double
        Dim totinterPlan_inicial As Integer
        Dim p1eje, BC, XPV, xctraz, XIP, XT1, xx, p2eje, CC, YPV, yctraz, YIP, YT1, yy As Double

        ' The last record number is copied so that the loop bounds and the end-of-alignment checks
        ' all use one fixed value.
        totinterPlan_inicial = totinterPlan

        ' nomjobtot is module-level, so the output path stays visible to other routines after this
        ' call.
        nomjobtot = fichPlan
        ' FreeFile returns the next unused file number, and OpenMode.Output creates the file or
        ' empties an existing one.
        retorno_key = FreeFile()
        FileOpen(retorno_key, nomjobtot, OpenMode.Output)

        Dim nomjob As String = ""
        ' halla_solo_nombre takes a name from the path. Escape then replaces XML special
        ' characters such as & < > and quotes so the name can sit inside quoted attributes.
        halla_solo_nombre(fichPlan, nomjob)
        nomjob = System.Security.SecurityElement.Escape(nomjob)

        ' These attribute strings live for the whole loop. Any one not set on a given pass is
        ' written with the value left from an earlier element, or empty if none was ever set.
        geomSpiType = ""
        spiralstyle = ""
        spiralEndTrans = ""
        spiralStartTrans = ""
        spiType = ""
        spiraldirStart = ""
        geomRot = ""
        spiralconstantValue = ""
        theta = ""
        totalY = ""
        totalX = ""
        tanLong = ""
        tanShort = ""
        spiraltheta = ""
        piY = ""
        piX = ""
        geomY = ""
        geomX = ""
        spiralY = ""
        spiralX = ""
        spiralpropertyAttrib = ""
        spiralstate = ""

        'EMPEZAMOS CON LANDXML
        aux = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "iso-8859-1" & Chr(34) & " ?>"
        ' Every line of the document goes out through PrintLine on the same file number, in
        ' document order, so the nesting depends on the order of these calls.
        PrintLine(retorno_key, aux)

        ' The root element and its header attributes are fixed text and do not depend on the
        ' input.
        aux = "<LandXML xmlns=" & Chr(34) & "http://www.landxml.org/schema/LandXML-1.0" & Chr(34) _
                & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) _
                & " xsi:schemaLocation=" & Chr(34) & "http://www.landxml.org/schema/LandXML-1.0 http://www.landxml.org/schema/landxml-1.0/LandXML-1.0.xsd" & Chr(34) _
                 & " version=" & Chr(34) & "1.0" & Chr(34) _
                  & " date=" & Chr(34) & "2009-03-05" & Chr(34) _
                  & " time=" & Chr(34) & "12:44:17" & Chr(34) & ">"
        PrintLine(retorno_key, aux)

        ' The Project element carries the escaped name and a fixed grid scale factor of 1.
        aux = "  <Project name=" & Chr(34) & nomjob & Chr(34) & ">"
        PrintLine(retorno_key, aux)
        aux = "    <Feature code=" & Chr(34) & "GridScaleFactor" & Chr(34) & ">"
        PrintLine(retorno_key, aux)
        aux = "      <Property label=" & Chr(34) & "GridScaleFactor" & Chr(34) & " value=" & Chr(34) & "1.000000000000" & Chr(34) & "/>"
        PrintLine(retorno_key, aux)
        aux = "    </Feature>"
        PrintLine(retorno_key, aux)
        aux = "  </Project>"
        PrintLine(retorno_key, aux)

        aux = "  <Units>"
        PrintLine(retorno_key, aux)
        ' Directions and angles are declared in grads, so record azimuths (0 to 400) are written
        ' as read, with no conversion.
        aux = "    <Metric directionUnit=" & Chr(34) & "grads" & Chr(34) & " angularUnit=" & Chr(34) & "grads" & Chr(34) _
                & " areaUnit=" & Chr(34) & "squareMeter" & Chr(34) _
                & " linearUnit=" & Chr(34) & "meter" & Chr(34) _
                & " volumeUnit=" & Chr(34) & "cubicMeter" & Chr(34) _
                & " temperatureUnit=" & Chr(34) & "celsius" & Chr(34) _
                & " pressureUnit=" & Chr(34) & "HPA" & Chr(34) & "/>"
        PrintLine(retorno_key, aux)
        aux = "  </Units>"
        PrintLine(retorno_key, aux)

        ' The Application element is fixed text written for every file.
        aux = "  <Application name=" & Chr(34) & "Bentley Rail Track Suite XM Edition" & Chr(34) _
                & " manufacturer=" & Chr(34) & "Bentley Systems, Inc." & Chr(34) _
                & " version=" & Chr(34) & "08.09.02.16" & Chr(34) _
                & " manufacturerURL=" & Chr(34) & "www.bentley.com" & Chr(34) & "/>"
        PrintLine(retorno_key, aux)

        ' Record 4 holds the first element and record totinterPlan the last. For example, stations
        ' 1000 and 1250.5 give an alignment length of 250.5, written as "250.500000".
        FileGet(numfichmedio, regact, 4)
        ppk_inicio = regact.ppk

        FileGet(numfichmedio, regact, totinterPlan_inicial)
        ppk_fin = regact.ppk
        longitudaux = ppk_fin - ppk_inicio
        ' Each number is formatted with fixed decimals, passed through rutpunto and then wrapped
        ' in double quotes (Chr(34)) to become an attribute value. The same three steps repeat for
        ' every attribute below.
        geomLength = Format(longitudaux, "####0.000000")
        rutpunto(geomLength)
        geomLength = Chr(34) & geomLength & Chr(34)

        pkaux = ppk_inicio
        staStart = Format(pkaux, "####0.000000")
        rutpunto(staStart)
        staStart = Chr(34) & staStart & Chr(34)

        aux = "  <Alignments>"
        PrintLine(retorno_key, aux)
        ' The Alignment and CoordGeom elements reuse the escaped name. Their closing tags are
        ' written only at the end, and only when cerrarfichsal is True.
        aux = "    <Alignment name=" & Chr(34) & nomjob & Chr(34) _
             & " length=" & geomLength _
             & " staStart=" & staStart _
             & " desc=" & Chr(34) & "-----------" & Chr(34) _
             & " state=" & Chr(34) & "proposed" & Chr(34) & ">"
        PrintLine(retorno_key, aux)

        aux = "      <CoordGeom" _
           & " name=" & Chr(34) & nomjob & Chr(34) _
           & " desc=" & Chr(34) & "----------" & Chr(34) _
           & " state=" & Chr(34) & "proposed" & Chr(34) & ">"
        PrintLine(retorno_key, aux)

        'Pasamos a una vuelta general
        For i = 4 To totinterPlan_inicial
            ' A previous record exists only from the second pass on. On the first pass tipo_ant,
            ' radio_ant and longi_ant are still zero, so no transition case for a previous element
            ' matches.
            If i > 4 Then
                FileGet(numfichmedio, regact, i - 1)
                xx_ant = regact.pxx
                yy_ant = regact.pyy
                radio_ant = regact.pradio
                longi_ant = regact.plongi
                tipo_ant = regact.ptipo
            End If

            ' The current record supplies the element's start point, start station, start azimuth,
            ' signed radius, parameter and length.
            FileGet(numfichmedio, regact, i)
            ppk = regact.ppk
            xx = regact.pxx
            yy = regact.pyy
            azi = regact.paz
            radio_act = regact.pradio
            parametro = regact.pparam
            longi_act = regact.plongi
            tipo_act = regact.ptipo

            ' The last record is forced to type 5, which matches none of the three element blocks,
            ' so no element is written for it; it only serves as the next record of the pass
            ' before.
            If i = totinterPlan_inicial Then tipo_act = 5

            ' The next record gives the element's end point, end azimuth and the neighbour's type
            ' and radius. On the last pass these keep the values from the pass before.
            If i < totinterPlan_inicial Then
                FileGet(numfichmedio, regact, i + 1)
                ppksgte = regact.ppk
                xxsgte = regact.pxx
                yysgte = regact.pyy
                azisgte = regact.paz
                radio_sg = regact.pradio
                parametro_sg = regact.pparam
                longi_sg = regact.plongi
                tipo_sg = regact.ptipo
            End If

            ' The next-but-one record is needed to build the tangent of a following line and to
            ' find the centre of a following circle. Near the end it keeps earlier values.
            If i <= totinterPlan_inicial - 2 Then
                FileGet(numfichmedio, regact, i + 2)
                xx_sgte_sgte = regact.pxx
                yy_sgte_sgte = regact.pyy
            End If

            ' The start code is built from the type letters: T for a line (1), C for a circle (2),
            ' S for a spiral (3). The first element gets a P prefix instead of a previous letter.
            If i = 4 Then
                If tipo_act = 1 Then geomSpiType = Chr(34) & "PT" & Chr(34)
                If tipo_act = 2 Then geomSpiType = Chr(34) & "PC" & Chr(34)
                If tipo_act = 3 Then geomSpiType = Chr(34) & "PS" & Chr(34)
            Else
                ' A circle followed directly by a spiral of opposite radius sign (for example
                ' radio_ant 400 and radio_act -250) is treated as if a tangent of length 0.001 and
                ' radius 0 sat between them. This gives code TS, makes the spiral's start radius
                ' INF, and sends the start tangent through the azimuth branch further down.
                If tipo_ant = 2 And tipo_act = 3 And ((radio_ant > 0 And radio_act < 0) Or (radio_ant < 0 And radio_act > 0)) Then
                    geomSpiType = Chr(34) & "TS" & Chr(34)
                    tipo_ant = 1
                    longi_ant = 0.001
                    radio_ant = 0
                ElseIf tipo_ant = 3 And tipo_act = 2 And ((radio_ant > 0 And radio_act < 0) Or (radio_ant < 0 And radio_act > 0)) Then
                    geomSpiType = Chr(34) & "TC" & Chr(34)
                    tipo_ant = 1
                    longi_ant = 0.001
                    radio_ant = 0
                Else
                    ' Otherwise the code is the previous letter followed by the current letter;
                    ' for example tipo_ant 3 and tipo_act 2 give "SC".
                    If tipo_ant = 1 And tipo_act = 1 Then geomSpiType = Chr(34) & "TT" & Chr(34)
                    If tipo_ant = 2 And tipo_act = 1 Then geomSpiType = Chr(34) & "CT" & Chr(34)
                    If tipo_ant = 3 And tipo_act = 1 Then geomSpiType = Chr(34) & "ST" & Chr(34)
                    If tipo_ant = 1 And tipo_act = 2 Then geomSpiType = Chr(34) & "TC" & Chr(34)
                    If tipo_ant = 2 And tipo_act = 2 Then geomSpiType = Chr(34) & "CC" & Chr(34)
                    If tipo_ant = 3 And tipo_act = 2 Then geomSpiType = Chr(34) & "SC" & Chr(34)
                    If tipo_ant = 1 And tipo_act = 3 Then geomSpiType = Chr(34) & "TS" & Chr(34)
                    If tipo_ant = 2 And tipo_act = 3 Then geomSpiType = Chr(34) & "CS" & Chr(34)
                    If tipo_ant = 3 And tipo_act = 3 Then geomSpiType = Chr(34) & "SS" & Chr(34)
                End If
            End If

            ' The end code is chosen the same way from the current and next types. A reversal of
            ' radius sign across a spiral and circle again replaces the next element with a 0.001
            ' tangent of radius 0, which changes the end radius and the end tangent used below.
            If tipo_act = 3 And tipo_sg = 2 And ((radio_act > 0 And radio_sg < 0) Or (radio_act < 0 And radio_sg > 0)) Then
                spiralstyle = Chr(34) & "ST" & Chr(34)
                tipo_sg = 1
                longi_sg = 0.001
                radio_sg = 0
            ElseIf tipo_act = 2 And tipo_sg = 3 And ((radio_act > 0 And radio_sg < 0) Or (radio_act < 0 And radio_sg > 0)) Then
                spiralstyle = Chr(34) & "CT" & Chr(34)
                tipo_sg = 1
                longi_sg = 0.001
                radio_sg = 0
            Else
                If tipo_act = 1 And tipo_sg = 1 Then spiralstyle = Chr(34) & "TT" & Chr(34)
                If tipo_act = 1 And tipo_sg = 2 Then spiralstyle = Chr(34) & "TC" & Chr(34)
                If tipo_act = 1 And tipo_sg = 3 Then spiralstyle = Chr(34) & "TS" & Chr(34)
                If tipo_act = 2 And tipo_sg = 1 Then spiralstyle = Chr(34) & "CT" & Chr(34)
                If tipo_act = 2 And tipo_sg = 2 Then spiralstyle = Chr(34) & "CC" & Chr(34)
                If tipo_act = 2 And tipo_sg = 3 Then spiralstyle = Chr(34) & "CS" & Chr(34)
                If tipo_act = 3 And tipo_sg = 1 Then spiralstyle = Chr(34) & "ST" & Chr(34)
                If tipo_act = 3 And tipo_sg = 2 Then spiralstyle = Chr(34) & "SC" & Chr(34)
                If tipo_act = 3 And tipo_sg = 3 Then spiralstyle = Chr(34) & "SS" & Chr(34)
            End If

            ' The element just before the last record gets a P-prefixed start code and the end
            ' code POE, replacing the transition codes chosen above.
            If i = totinterPlan_inicial - 1 Then
                If tipo_act = 1 Then geomSpiType = Chr(34) & "PT" & Chr(34)
                If tipo_act = 2 Then geomSpiType = Chr(34) & "PC" & Chr(34)
                If tipo_act = 3 Then geomSpiType = Chr(34) & "PS" & Chr(34)
            End If

            If i = totinterPlan_inicial - 1 Then
                spiralstyle = Chr(34) & "POE" & Chr(34)
            End If


            'RECTAS
            If tipo_act = 1 Then
                ' Tangents of 0.001 or less, which include the tangents inserted for reverse
                ' curves, produce no Line element; the GoTo jumps to the end of the loop body.
                If longi_act <= 0.001 Then
                    GoTo siguiente_geom
                End If
                longitudaux = longi_act
                geomLength = Format(longitudaux, "0.000000")
                rutpunto(geomLength)
                geomLength = Chr(34) & geomLength & Chr(34)
                ' A line's direction is the current record's azimuth, written in grads with nine
                ' decimals.
                dir_ini = azi
                geomDir = Format(dir_ini, "0.000000000")
                rutpunto(geomDir)
                geomDir = Chr(34) & geomDir & Chr(34)
                pkaux = ppk
                staStart = Format(pkaux, "0.000000")
                rutpunto(staStart)
                staStart = Chr(34) & staStart & Chr(34)
                ' Line elements are always written with start code ST and end code TS. These
                ' values replace the transition codes computed above for this pass.
                geomSpiType = "ST"
                geomSpiType = Chr(34) & geomSpiType & Chr(34)
                spiralstyle = "TS"
                spiralstyle = Chr(34) & spiralstyle & Chr(34)
                spiralpropertyAttrib = "style"
                spiralpropertyAttrib = Chr(34) & spiralpropertyAttrib & Chr(34)
                spiralstate = "Eje"
                spiralstate = Chr(34) & spiralstate & Chr(34)

                ' The start point comes from the current record and the end point from the next
                ' record.
                geomStartY = yy
                geomY = Format(geomStartY, "######0.000000")
                rutpunto(geomY)

                geomStartX = xx
                geomX = Format(geomStartX, "#####0.000000")
                rutpunto(geomX)

                geomEndY = yysgte
                spiralY = Format(geomEndY, "######0.000000")
                rutpunto(spiralY)

                geomEndX = xxsgte
                spiralX = Format(geomEndX, "#####0.000000")
                rutpunto(spiralX)

                'LINEA
                aux = "        <Line" _
                    & " length=" & geomLength _
                        & " dir=" & geomDir _
                            & " staStart=" & staStart & ">"
                PrintLine(retorno_key, aux)

                aux = "          <Start code=" & geomSpiType & ">"
                PrintLine(retorno_key, aux)
                ' Points are written as Y, then X, then an elevation that is always 0.000000.
                aux = "              " & geomY & " " & geomX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </Start>"
                PrintLine(retorno_key, aux)

                aux = "          <End code=" & spiralstyle & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & spiralY & " " & spiralX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </End>"
                PrintLine(retorno_key, aux)

                ' Every element gets a Feature with the property style = Eje.
                aux = "          <Feature code=" & Chr(34) & "Line" & Chr(34) & ">"
                PrintLine(retorno_key, aux)
                aux = "            <Property label=" & spiralpropertyAttrib & " value=" & spiralstate & "/>"
                PrintLine(retorno_key, aux)
                aux = "          </Feature>"
                PrintLine(retorno_key, aux)

                aux = "        </Line>"
                PrintLine(retorno_key, aux)
            End If
            'CIRCULOS
            If tipo_act = 2 Then
                ' The centre lies perpendicular to the start azimuth: 100 grads to the right for a
                ' positive radius, to the left for a negative one, wrapped into 0 to 400. For
                ' example, azi 350 with R > 0 gives 450, wrapped to 50; azi 30 with R < 0 gives
                ' -70, wrapped to 330.
                If radio_act > 0 Then
                    centesimos = azi + 100
                    If centesimos > 400 Then centesimos = centesimos - 400
                End If
                If radio_act < 0 Then
                    centesimos = azi - 100
                    If centesimos < 0 Then centesimos = centesimos + 400
                End If

                ' The shared inputs of analiza_recta describe a straight run of length |R| from
                ' the start point along that perpendicular. Radius and parameter are zeroed
                ' because the run is straight.
                pktraz = ppk
                aztraz = centesimos
                xtraz = xx
                ytraz = yy
                radiotraz = 0
                paramtraz = 0

                If radio_act > 0 Then
                    longitraz = radio_act
                Else
                    longitraz = -radio_act
                End If

                ' analiza_recta reads the shared variables, and the point it leaves in xp and yp
                ' is taken as the circle centre.
                analiza_recta()
                xctraz = xp
                yctraz = yp

                ' The centre is kept in XC and YC so that a spiral coming right after this curve
                ' with the same radius can reuse it.
                XC = xctraz
                YC = yctraz

                longitudaux = longi_act
                geomLength = Format(longitudaux, "0.000000")
                rutpunto(geomLength)
                geomLength = Chr(34) & geomLength & Chr(34)
                ' The sign of the radius sets the rotation: negative gives ccw, positive gives cw.
                If radio_act < 0 Then
                    geomRot = "ccw"
                Else
                    geomRot = "cw"
                End If
                geomRot = Chr(34) & geomRot & Chr(34)
                If radio_act < 0 Then
                    radio_temporal = -radio_act
                Else
                    radio_temporal = radio_act
                End If
                ' The radius attribute is always written without sign; the direction of turn is
                ' carried by rot alone.
                geomRadius = Format(radio_temporal, "####0.000000")
                rutpunto(geomRadius)
                geomRadius = Chr(34) & geomRadius & Chr(34)
                dir_ini = azi
                geomDir = Format(dir_ini, "0.000000000")
                rutpunto(geomDir)
                geomDir = Chr(34) & geomDir & Chr(34)
                ' The end direction is the next record's azimuth, the direction at which the
                ' following element starts.
                dir_fin = azisgte
                dirEnd = Format(dir_fin, "0.000000000")
                rutpunto(dirEnd)
                dirEnd = Chr(34) & dirEnd & Chr(34)
                pkaux = ppk
                staStart = Format(pkaux, "0.000000")
                rutpunto(staStart)
                staStart = Chr(34) & staStart & Chr(34)
                spiralpropertyAttrib = "style"
                spiralpropertyAttrib = Chr(34) & spiralpropertyAttrib & Chr(34)
                spiralstate = "Eje"
                spiralstate = Chr(34) & spiralstate & Chr(34)

                geomStartY = yy
                geomY = Format(geomStartY, "######0.000000")
                rutpunto(geomY)

                geomStartX = xx
                geomX = Format(geomStartX, "#####0.000000")
                rutpunto(geomX)

                centroY = yctraz
                geomCenY = Format(centroY, "######0.000000")
                rutpunto(geomCenY)

                centroX = xctraz
                geomCenX = Format(centroX, "#####0.000000")
                rutpunto(geomCenX)

                geomEndY = yysgte
                spiralY = Format(geomEndY, "######0.000000")
                rutpunto(spiralY)

                geomEndX = xxsgte
                spiralX = Format(geomEndX, "#####0.000000")
                rutpunto(spiralX)

                'DISTANCIA ENTRE XX E YY
                distPV1 = Math.Sqrt((xxsgte - xx) ^ 2 + (yysgte - yy) ^ 2)
                ' The chord is the straight distance between the start point and the next record's
                ' point; for example dx 30 and dy 40 give 50.000000.
                spiraldesc = Format(distPV1, "0.000000")
                rutpunto(spiraldesc)
                spiraldesc = Chr(34) & spiraldesc & Chr(34)

                'CURVE
                aux = "        <Curve" _
                    & " rot=" & geomRot _
                    & " length=" & geomLength _
                        & " chord=" & spiraldesc _
                        & " dirStart=" & geomDir _
                            & " dirEnd=" & dirEnd _
                                   & " staStart=" & staStart _
                                       & " radius=" & geomRadius & ">"
                PrintLine(retorno_key, aux)

                aux = "          <Start code=" & geomSpiType & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & geomY & " " & geomX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </Start>"
                PrintLine(retorno_key, aux)

                ' The centre point is written with the fixed code CC.
                aux = "          <Center code=" & Chr(34) & "CC" & Chr(34) & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & geomCenY & " " & geomCenX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </Center>"
                PrintLine(retorno_key, aux)

                aux = "          <End code=" & spiralstyle & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & spiralY & " " & spiralX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </End>"
                PrintLine(retorno_key, aux)

                aux = "          <Feature code=" & Chr(34) & "Curve" & Chr(34) & ">"
                PrintLine(retorno_key, aux)
                aux = "            <Property label=" & spiralpropertyAttrib & " value=" & spiralstate & "/>"
                PrintLine(retorno_key, aux)
                aux = "          </Feature>"
                PrintLine(retorno_key, aux)

                aux = "        </Curve>"
                PrintLine(retorno_key, aux)
            End If
            'ESPIRALES
            If tipo_act = 3 Then
                ' On the last element before the final record, the forced type 5 cannot describe
                ' the neighbour. A spiral after a line is then taken to end on a circle of its own
                ' radius, and a spiral after a circle is taken to end on a line of radius 0.
                If i = totinterPlan_inicial - 1 Then
                    If tipo_ant = 1 Then
                        tipo_sg = 2
                        radio_sg = radio_act
                    End If
                    If tipo_ant = 2 Then
                        tipo_sg = 1
                        radio_sg = 0
                    End If
                End If

                ' A spiral leaving a circle of the same signed radius reuses the centre stored
                ' while that circle was written.
                If tipo_ant = 2 And radio_ant = radio_act Then
                    xctraz = XC
                    yctraz = YC
                End If

                ' A spiral entering a circle of the same radius needs that circle's centre before
                ' the circle itself is written. The shared inputs describe the next circle from
                ' its start over half its length.
                If tipo_sg = 2 And radio_sg = radio_act Then
                    pktraz = ppksgte
                    aztraz = azisgte
                    longitraz = longi_sg / 2
                    xtraz = xxsgte
                    ytraz = yysgte
                    radiotraz = radio_sg
                    ' The station passed to analiza_circulo is made non-negative.
                    If pktraz < 0 Then pktraz *= -1
                    analiza_circulo()
                    ' The point read back from xp and yp is used as the arc's midpoint, alongside
                    ' the next record's point (arc start) and the next-but-one point (arc end).
                    XPV = xp
                    YPV = yp
                    p1eje = xxsgte
                    p2eje = yysgte
                    BC = xx_sgte_sgte
                    CC = yy_sgte_sgte
                    ' For three points, setting the squared distances to the centre equal in pairs
                    ' gives two linear equations. These lines combine them and solve for the
                    ' centre by elimination, and the centre is kept in XC and YC.
                    distPV2 = XPV ^ 2 - BC ^ 2 + YPV ^ 2 - CC ^ 2
                    MC = 2 * YPV - 2 * CC
                    distP1 = p1eje ^ 2 - BC ^ 2 + p2eje ^ 2 - CC ^ 2
                    MP1 = 2 * p2eje - 2 * CC
                    px = MP1 * 2 * BC - MP1 * 2 * XPV
                    py = MC * 2 * BC - MC * 2 * p1eje
                    xctraz = (distPV2 * MP1 - MC * distP1) / (py - px)
                    yctraz = (distPV2 + 2 * xctraz * (BC - XPV)) / (2 * YPV - 2 * CC)
                    XC = xctraz
                    YC = yctraz

                    ' The centre found above is then replaced by a point offset perpendicular to
                    ' the next record's azimuth, with the same ±100 grads rule used for curves. It
                    ' is measured from the next record's point, so XC and YC end up holding this
                    ' offset point.
                    If radio_act > 0 Then
                        centesimos = azisgte + 100
                        If centesimos > 400 Then centesimos = centesimos - 400
                    End If
                    If radio_act < 0 Then
                        centesimos = azisgte - 100
                        If centesimos < 0 Then centesimos = centesimos + 400
                    End If

                    pktraz = ppk
                    aztraz = centesimos
                    xtraz = xxsgte
                    ytraz = yysgte
                    radiotraz = 0
                    paramtraz = 0

                    If radio_act > 0 Then
                        longitraz = radio_act
                    Else
                        longitraz = -radio_act
                    End If

                    analiza_recta()
                    xctraz = xp
                    yctraz = yp
                    XC = xctraz
                    YC = yctraz
                End If

                ' Start tangent as y = m1·x + n1 through the previous and current points; for
                ' example (0,0) and (10,5) give m1 0.5 and n1 0.
                If tipo_ant = 1 Then
                    m1 = (yy - yy_ant) / (xx - xx_ant)
                    n1 = (xx * yy_ant - xx_ant * yy) / (xx - xx_ant)
                End If

                ' After a circle, the shared m holds the slope of the radius line through the
                ' current point, and the tangent there is perpendicular to it, slope -1/m.
                If tipo_ant = 2 Then
                    m = (yy - YC) / (xx - XC)
                    n = (xx * YC - XC * yy) / (xx - XC)
                    m1 = -1 / m
                    n1 = yy - m1 * xx
                End If

                ' And binds tighter than Or, so this runs after a spiral, or after the 0.001
                ' tangent inserted for a reverse curve. The line is then built from the current
                ' azimuth rather than from a previous point.
                If tipo_ant = 3 Or tipo_ant = 1 And longi_ant = 0.001 Then
                    ' conver_cen_pi works on the shared angconvert; the value left there is
                    ' combined with pi below to give angrad.
                    angconvert = azi
                    conver_cen_pi()
                    ' The four ranges of 100 grads each map the azimuth to an angle for one
                    ' quadrant. The signs of the two offsets are then set separately for each
                    ' quadrant.
                    If azi < 100 Then angrad = angconvert
                    If azi >= 100 And azi < 200 Then angrad = 2 * pi - angconvert
                    If azi >= 200 And azi < 300 Then angrad = angconvert - pi
                    If azi >= 300 And azi <= 400 Then angrad = pi - angconvert

                    ' The 100 m length only fixes a second point on the line; the slope computed
                    ' from the two points does not depend on it.
                    cateto1 = 100 * Math.Sin(angrad)
                    cateto2 = 100 * Math.Cos(angrad)

                    If azi < 100 Then
                        xv = xx + cateto2
                        yv = yy + cateto1
                    End If
                    If azi >= 100 And azi < 200 Then
                        xv = xx + cateto2
                        yv = yy - cateto1
                    End If
                    If azi >= 200 And azi < 300 Then
                        xv = xx - cateto2
                        yv = yy - cateto1
                    End If
                    If azi >= 300 And azi <= 400 Then
                        xv = xx - cateto2
                        yv = yy + cateto1
                    End If

                    m1 = (yy - yv) / (xx - xv)
                    n1 = (xx * yv - xv * yy) / (xx - xv)
                End If

                ' When the next element is a line, the end tangent runs through the next and
                ' next-but-one points.
                If tipo_sg = 1 Then
                    m2 = (yysgte - yy_sgte_sgte) / (xxsgte - xx_sgte_sgte)
                    n2 = (xxsgte * yy_sgte_sgte - xx_sgte_sgte * yysgte) / (xxsgte - xx_sgte_sgte)
                End If

                ' When the next element is a circle, the end tangent is perpendicular to the
                ' radius from XC, YC through the next record's point.
                If tipo_sg = 2 Then
                    m = (yysgte - YC) / (xxsgte - XC)
                    n = (xxsgte * YC - XC * yysgte) / (xxsgte - XC)
                    m2 = -1 / m
                    n2 = yysgte - m2 * xxsgte
                End If

                ' A following spiral, or an inserted 0.001 tangent, gets its end tangent from the
                ' next record's azimuth, in the same way as the start tangent.
                If tipo_sg = 3 Or tipo_sg = 1 And longi_sg = 0.001 Then
                    angconvert = azisgte
                    conver_cen_pi()
                    If azisgte < 100 Then angrad = angconvert
                    If azisgte >= 100 And azisgte < 200 Then angrad = 2 * pi - angconvert
                    If azisgte >= 200 And azisgte < 300 Then angrad = angconvert - pi
                    If azisgte >= 300 And azisgte <= 400 Then angrad = pi - angconvert

                    cateto1 = 100 * Math.Sin(angrad)
                    cateto2 = 100 * Math.Cos(angrad)

                    If azisgte < 100 Then
                        xv = xxsgte + cateto2
                        yv = yysgte + cateto1
                    End If
                    If azisgte >= 100 And azisgte < 200 Then
                        xv = xxsgte + cateto2
                        yv = yysgte - cateto1
                    End If
                    If azisgte >= 200 And azisgte < 300 Then
                        xv = xxsgte - cateto2
                        yv = yysgte - cateto1
                    End If
                    If azisgte >= 300 And azisgte <= 400 Then
                        xv = xxsgte - cateto2
                        yv = yysgte + cateto1
                    End If

                    m2 = (yysgte - yv) / (xxsgte - xv)
                    n2 = (xxsgte * yv - xv * yysgte) / (xxsgte - xv)
                End If

                ' The PI is where the two tangents cross. For example, m1 0 with n1 5 and m2 1
                ' with n2 1 give XIP 4 and YIP 5.
                XIP = (n1 - n2) / (m2 - m1)
                YIP = n1 + m1 * XIP

                XT1 = XIP
                YT1 = YIP
                longitudaux = longi_act
                geomLength = Format(longitudaux, "0.000000")
                rutpunto(geomLength)
                geomLength = Chr(34) & geomLength & Chr(34)
                If radio_act < 0 Then
                    geomRot = "ccw"
                Else
                    geomRot = "cw"
                End If
                geomRot = Chr(34) & geomRot & Chr(34)
                spiType = Chr(34) & "clothoid" & Chr(34)

                ' The end radius is the next element's radius without sign, or INF when it is 0 (a
                ' line, or an inserted tangent).
                If radio_sg < 0 Then
                    radio_fin = -radio_sg
                Else
                    radio_fin = radio_sg
                End If
                If radio_fin <> 0 Then
                    spiralEndTrans = Format(radio_fin, "####0.000000")
                    rutpunto(spiralEndTrans)
                    spiralEndTrans = Chr(34) & spiralEndTrans & Chr(34)
                Else
                    spiralEndTrans = Chr(34) & "INF" & Chr(34)
                End If

                ' The start radius follows the same rule with the previous element's radius.
                If radio_ant < 0 Then
                    radio_inicio = -radio_ant
                Else
                    radio_inicio = radio_ant
                End If
                If radio_inicio <> 0 Then
                    spiralStartTrans = Format(radio_inicio, "####0.000000")
                    rutpunto(spiralStartTrans)
                    spiralStartTrans = Chr(34) & spiralStartTrans & Chr(34)
                Else
                    spiralStartTrans = Chr(34) & "INF" & Chr(34)
                End If

                dir_ini = azi
                spiraldirStart = Format(dir_ini, "0.000000000")
                rutpunto(spiraldirStart)
                spiraldirStart = Chr(34) & spiraldirStart & Chr(34)
                dir_fin = azisgte
                dirEnd = Format(dir_fin, "0.000000000")
                rutpunto(dirEnd)
                dirEnd = Chr(34) & dirEnd & Chr(34)
                pkaux = ppk
                staStart = Format(pkaux, "0.000000")
                rutpunto(staStart)
                staStart = Chr(34) & staStart & Chr(34)
                spiralpropertyAttrib = "style"
                spiralpropertyAttrib = Chr(34) & spiralpropertyAttrib & Chr(34)
                spiralstate = "Eje"
                spiralstate = Chr(34) & spiralstate & Chr(34)

                geomStartY = yy
                geomY = Format(geomStartY, "######0.000000")
                rutpunto(geomY)

                geomStartX = xx
                geomX = Format(geomStartX, "#####0.000000")
                rutpunto(geomX)

                piY_val = YIP
                piY = Format(piY_val, "######0.000000")
                rutpunto(piY)

                piX_val = XIP
                piX = Format(piX_val, "#####0.000000")
                rutpunto(piX)

                geomEndY = yysgte
                spiralY = Format(geomEndY, "######0.000000")
                rutpunto(spiralY)

                geomEndX = xxsgte
                spiralX = Format(geomEndX, "#####0.000000")
                rutpunto(spiralX)

                ' The spiral constant is the record's own parameter value, written as read.
                spiralconstant = parametro
                spiralconstantValue = Format(spiralconstant, "0.000000")
                rutpunto(spiralconstantValue)
                spiralconstantValue = Chr(34) & spiralconstantValue & Chr(34)

                ' radio_temporal takes the radius of a neighbouring circle with the same signed
                ' radius. When neither neighbour matches, it keeps whatever value it was last
                ' given.
                If tipo_ant = 2 And radio_ant = radio_act Then
                    radio_temporal = radio_act
                End If
                If tipo_sg = 2 And radio_sg = radio_act Then
                    radio_temporal = radio_act
                End If

                If radio_temporal < 0 Then radio_temporal = -radio_temporal
                ' theta is L / (2R) in radians; for example L 60 and R 300 give 0.100000000.
                thetaaux = longi_act / (2 * radio_temporal)
                theta = Format(thetaaux, "0.000000000")
                rutpunto(theta)
                theta = Chr(34) & theta & Chr(34)

                ' This reads as (previous circle and next line or spiral) Or (both neighbours
                ' circles and the previous radius smaller). In that case the long tangent runs
                ' from the PI to the end point.
                If tipo_ant = 2 And (tipo_sg = 1 Or tipo_sg = 3) Or tipo_ant = 2 And tipo_sg = 2 And Math.Abs(radio_ant) < Math.Abs(radio_sg) Then
                    tanlargo = Math.Sqrt((xxsgte - XIP) ^ 2 + (yysgte - YIP) ^ 2)
                    tanLong = Format(tanlargo, "0.000000")
                    rutpunto(tanLong)
                    tanLong = Chr(34) & tanLong & Chr(34)
                End If
                ' This reads as (previous line or spiral and next circle) Or (both circles and the
                ' previous radius larger). Here the long tangent runs from the start point to the
                ' PI, and the short tangent below is measured at the end.
                If (tipo_ant = 1 Or tipo_ant = 3) And tipo_sg = 2 Or tipo_ant = 2 And tipo_sg = 2 And Math.Abs(radio_ant) > Math.Abs(radio_sg) Then
                    tanlargo = Math.Sqrt((xx - XIP) ^ 2 + (yy - YIP) ^ 2)
                    tanLong = Format(tanlargo, "0.000000")
                    rutpunto(tanLong)
                    tanLong = Chr(34) & tanLong & Chr(34)
                End If
                If tipo_ant = 2 And (tipo_sg = 1 Or tipo_sg = 3) Or tipo_ant = 2 And tipo_sg = 2 And Math.Abs(radio_ant) < Math.Abs(radio_sg) Then
                    tancorto = Math.Sqrt((xx - XIP) ^ 2 + (yy - YIP) ^ 2)
                    tanShort = Format(tancorto, "0.000000")
                    rutpunto(tanShort)
                    tanShort = Chr(34) & tanShort & Chr(34)
                End If
                If (tipo_ant = 1 Or tipo_ant = 3) And tipo_sg = 2 Or tipo_ant = 2 And tipo_sg = 2 And Math.Abs(radio_ant) > Math.Abs(radio_sg) Then
                    tancorto = Math.Sqrt((xxsgte - XIP) ^ 2 + (yysgte - YIP) ^ 2)
                    tanShort = Format(tancorto, "0.000000")
                    rutpunto(tanShort)
                    tanShort = Chr(34) & tanShort & Chr(34)
                End If

                ' This is the clothoid series for the offset y in powers of L/(2RL). For L 60 and
                ' R 300 the first term gives 2.0, the second subtracts about 0.00143, and the
                ' result is about 1.998571. The absolute value removes the sign of the radius.
                totalY_val = longi_act ^ 3 / (3 * (2 * radio_act * longi_act)) - longi_act ^ 7 / (42 * (2 * radio_act * longi_act) ^ 3) + longi_act ^ 11 / (1320 * (2 * radio_act * longi_act) ^ 5) - longi_act ^ 15 / (75600 * (2 * radio_act * longi_act) ^ 7)
                If totalY_val < 0 Then totalY_val = -totalY_val
                totalY = Format(totalY_val, "0.000000")
                rutpunto(totalY)
                totalY = Chr(34) & totalY & Chr(34)

                ' This is the matching series for x. For L 60 and R 300 the result is 60 - 0.06
                ' plus about 0.0000278, giving about 59.940028.
                totalX_val = longi_act - longi_act ^ 5 / (10 * (2 * radio_act * longi_act) ^ 2) + longi_act ^ 9 / (216 * (2 * radio_act * longi_act) ^ 4) - longi_act ^ 13 / (9360 * (2 * radio_act * longi_act) ^ 6)
                If totalX_val < 0 Then totalX_val = -totalX_val
                totalX = Format(totalX_val, "0.000000")
                rutpunto(totalX)
                totalX = Chr(34) & totalX & Chr(34)

                ' The PI point is written with the code "PI".
                spiraltheta = "PI"
                spiraltheta = Chr(34) & spiraltheta & Chr(34)


                ' tanLong and tanShort carry the strings left from the last matching case, so a
                ' spiral that fits neither case repeats earlier values.
                aux = "        <Spiral" _
                     & " length=" & geomLength _
                     & " radiusEnd=" & spiralEndTrans _
                     & " radiusStart=" & spiralStartTrans _
                     & " rot=" & geomRot _
                     & " spiType=" & spiType _
                         & " dirStart=" & spiraldirStart _
                         & " dirEnd=" & dirEnd _
                             & " staStart=" & staStart _
                              & " constant=" & spiralconstantValue _
                            & " theta=" & theta _
                                & " totalY=" & totalY _
                                  & " totalX=" & totalX _
                                      & " tanLong=" & tanLong _
                                    & " tanShort=" & tanShort & ">"
                PrintLine(retorno_key, aux)

                aux = "          <Start code=" & geomSpiType & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & geomY & " " & geomX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </Start>"
                PrintLine(retorno_key, aux)

                aux = "          <PI code=" & spiraltheta & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & piY & " " & piX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </PI>"
                PrintLine(retorno_key, aux)

                aux = "          <End code=" & spiralstyle & ">"
                PrintLine(retorno_key, aux)
                aux = "              " & spiralY & " " & spiralX & " " & "0.000000"
                PrintLine(retorno_key, aux)
                aux = "          </End>"
                PrintLine(retorno_key, aux)

                aux = "          <Feature code=" & Chr(34) & "Spiral" & Chr(34) & ">"
                PrintLine(retorno_key, aux)
                aux = "            <Property label=" & spiralpropertyAttrib & " value=" & spiralstate & "/>"
                PrintLine(retorno_key, aux)
                aux = "          </Feature>"
                PrintLine(retorno_key, aux)

                aux = "        </Spiral>"
                PrintLine(retorno_key, aux)


            End If


' This is the target of the GoTo that skips short tangents; control continues with the next
' record.
siguiente_geom:
        Next

        ' CoordGeom is closed in both modes; only the outer elements depend on cerrarfichsal.
        aux = "      </CoordGeom>"
        PrintLine(retorno_key, aux)

        ' Closing here finishes the document, releases the file number and shows the completion
        ' message built from the two labels.
        If cerrarfichsal = True Then
            aux = "    </Alignment>"
            PrintLine(retorno_key, aux)
            aux = "  </Alignments>"
            PrintLine(retorno_key, aux)
            aux = "</LandXML>"
            PrintLine(retorno_key, aux)
            FileClose(retorno_key)
            mensaje(frase157, "A", frase0, respuesta)

        Else
            ' The file stays open. The caller must write the closing Alignment, Alignments and
            ' LandXML tags and close numfichsal itself.
            numfichsal = retorno_key

        End If

    End Sub

End Module
