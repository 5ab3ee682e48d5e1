' Converts geodetic longitude and latitude, given as degrees, minutes and seconds, into UTM
' easting and northing with their point scale factor and meridian convergence, and reads straight
' and entry-spiral alignment elements from a tagged text file opened by file number. The two
' readers share one pattern: each reads lines until its closing tag or end of file, finds known
' opening tags, and copies the characters up to the next "<" onto ByRef strings. Values come back
' as raw text, not numbers. The transform and the readers share no state and need no call order.
Imports OpenNETCF.IO.Serial
Imports System.IO.Ports
Imports OpenNETCF.Desktop.Communication


Partial Module Modul_rutinas
    
    ''' <summary>
    ''' Outputs come back through the ByRef parameters: Xsal/Ysal are easting/northing in metres, kk
    ''' is the point scale factor, wwgrad/wwmin/wwseg are the convergence split into degrees,
    ''' minutes and seconds, and the two heights are copied through unchanged.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        'Calculo de las coordenadas proyectadas UTM a partir de las coordenadas geodésicas
        'Se obtienen las coordenadas este y norte, el factor de escala y la convergencia de meridianos en grados, minutos y segundos

        Dim e1, e2, e3, e4, N11, M11, kf1, ZF, Cf1, Cf2, Cf3, Cf4 As Double
        Dim LatRad1, LonRad1, LonProy, v11 As Double
        Dim ao1 As Double      'Semieje mayor del elipsoide
        Dim b1 As Double      'Semieje menor del elipsoide
        Dim erre2 As Double      'Primera excentricidad
        Dim erres_cuadrd2 As Double      'Primera excentricidad al cuadrado
        Dim erre3 As Double      'Segunda excentricidad
        Dim erres_cuadrd3 As Double      'Segunda excentricidad al cuadrado
        Dim ang26 As Double      'Longitud del pto a calcular
        Dim ang27 As Double      'Latitud del pto a calcular
        Dim Z2 As Integer       'Huso
        Dim N22, N33, N44, N55 As Double
        Dim lon_0_UTM1, eta1 As Double
        Dim pi1 As Double = 3.1415926535
        Dim hemisferio As String = ""
        Dim WW_grad11, CoordY_UTM1, e5, e6 As Double
        ' The semi-axes are set only when ambito is "global"; every later formula depends on ao1
        ' and b1 holding these values.
        If (ambito = "global") Then
            ao1 = 6378137.0                     'a semieje mayor
            b1 = 6356752.314245                 'b semieje menor
        End If
        kf1 = 0.9996                        'Kfactor escala UTM
        ' Both eccentricities come from the two semi-axes, so erre2 ^ 2 equals erres_cuadrd2 and
        ' erre3 ^ 2 equals erres_cuadrd3.
        erres_cuadrd2 = ((ao1 ^ 2) - (b1 ^ 2)) / (ao1 ^ 2)  'primera excentricidad
        erre2 = erres_cuadrd2 ^ 0.5
        erres_cuadrd3 = ((ao1 ^ 2) - (b1 ^ 2)) / (b1 ^ 2)   'segunda excentricidad
        erre3 = erres_cuadrd3 ^ 0.5
        ' Minutes and seconds are added to the degrees, so all three parts must carry the same
        ' sign: -3, -30, 0 gives -3.5, while -3, 30, 0 would give -2.5.
        ang26 = ((lonsegundos / 60) + lonminutos) / 60 + longrados
        ang27 = ((latsegundos / 60) + latminutos) / 60 + latgrados
        LonRad1 = ang26 * (pi1 / 180)
        LatRad1 = ang27 * (pi1 / 180)
        ' The zone counts 6-degree strips eastward from -180: longitude -3.5 gives (176.5 / 6) =
        ' 29.41, truncated to 29, plus 1, so zone 30.
        Z2 = CInt(Math.Truncate((180 + ang26) / 6) + 1)
        ' Zone 30 gives (0 * 6) - 3 = -3 degrees, the middle of the strip from -6 to 0.
        lon_0_UTM1 = ((Z2 - 30) * 6) - 3            'longitud centro proyeccion-meridiano central
        ZF = Math.Truncate((ang27 / 8) + 11) 'calcula la zona UTM de la latitud de la estacion
        ' Radius of curvature in the prime vertical at this latitude; it equals ao1 at the equator
        ' and grows toward the poles.
        v11 = ao1 / ((1 - erres_cuadrd2 * ((Math.Sin(LatRad1)) ^ 2)) ^ 0.5)
        ' eta squared is the second eccentricity squared times cos squared of the latitude, used
        ' in the higher-order terms below.
        eta1 = erre3 * Math.Cos(LatRad1)
        'diferencia de longitud respecto al meridiano central en radianes
        LonProy = (ang26 - lon_0_UTM1) * pi1 / 180
        e1 = v11 * Math.Cos(LatRad1)
        e2 = -(0.5) * v11 * ((Math.Cos(LatRad1)) ^ 2) * Math.Tan(LatRad1)
        e3 = -(1 / 6) * v11 * ((Math.Cos(LatRad1)) ^ 3) * (1 - ((Math.Tan(LatRad1)) ^ 2) + ((eta1) ^ 2))
        e4 = (1 / 24) * v11 * ((Math.Cos(LatRad1)) ^ 4) * Math.Tan(LatRad1) * (5 - ((Math.Tan(LatRad1)) ^ 2) + 9 * ((eta1) ^ 2) + 4 * ((eta1) ^ 4))
        Cf1 = (1 / 120) * v11 * ((Math.Cos(LatRad1)) ^ 5) * (5 - (18 * ((Math.Tan(LatRad1)) ^ 2)) + ((Math.Tan(LatRad1)) ^ 4) + (14 * ((eta1) ^ 2)) - (58 * ((eta1) ^ 2) * ((Math.Tan(LatRad1)) ^ 2)))
        Cf2 = -(1 / 720) * v11 * ((Math.Cos(LatRad1)) ^ 6) * Math.Tan(LatRad1) * (61 - (58 * ((Math.Tan(LatRad1)) ^ 2)) + ((Math.Tan(LatRad1)) ^ 4) + (270 * ((eta1) ^ 2)) - (330 * ((eta1) ^ 2) * ((Math.Tan(LatRad1)) ^ 2)))
        Cf3 = -(1 / 5040) * v11 * ((Math.Cos(LatRad1)) ^ 7) * (61 - (479 * ((Math.Tan(LatRad1)) ^ 2)) + (179 * ((Math.Tan(LatRad1)) ^ 4)) - ((Math.Tan(LatRad1)) ^ 6))
        Cf4 = (1 / 40320) * v11 * ((Math.Cos(LatRad1)) ^ 8) * Math.Tan(LatRad1) * (1385 - (3111 * ((Math.Tan(LatRad1)) ^ 2)) + (543 * ((Math.Tan(LatRad1)) ^ 4)) - ((Math.Tan(LatRad1)) ^ 6))
        ' Series coefficients in even powers of the first eccentricity for the meridian arc; M11
        ' below is zero at the equator and negative for southern latitudes.
        N11 = 1 + (0.75 * ((erre2) ^ 2)) + ((45 / 64) * ((erre2) ^ 4)) + ((175 / 256) * ((erre2) ^ 6)) + ((11025 / 16384) * ((erre2) ^ 8))
        N22 = (0.75 * ((erre2) ^ 2)) + ((15 / 16) * ((erre2) ^ 4)) + ((525 / 512) * ((erre2) ^ 6)) + ((2205 / 2048) * ((erre2) ^ 8))
        N33 = ((15 / 64) * ((erre2) ^ 4)) + ((105 / 256) * ((erre2) ^ 6)) + ((2205 / 4096) * ((erre2) ^ 8))
        N44 = ((35 / 512) * ((erre2) ^ 6)) + ((315 / 2048) * ((erre2) ^ 8))
        N55 = (315 / 16384) * ((erre2) ^ 8)
        M11 = ao1 * (1 - erres_cuadrd2) * ((N11 * LatRad1) - ((N22 / 2) * Math.Sin(2 * LatRad1)) + ((N33 / 4) * Math.Sin(4 * LatRad1)) - ((N44 / 6) * Math.Sin(6 * LatRad1)) + ((N55 / 8) * Math.Sin(8 * LatRad1)))       'longitud del arco de meridiano
        ' With LonProy = 0 the easting term is zero, so a point on the central meridian gets Xsal
        ' = 500000 exactly; negative LonProy gives an easting below 500000.
        e5 = ((e1 * LonProy) - (e3 * (LonProy ^ 3)) + (Cf1 * (LonProy ^ 5)) - (Cf3 * (LonProy ^ 7))) * kf1  'Obtencion coordenada este transv UTM
        ' On the central meridian only M11 remains, so the northing is the meridian arc length
        ' scaled by 0.9996.
        e6 = ((M11 - (e2 * (LonProy ^ 2)) + (e4 * (LonProy ^ 4)) - (Cf2 * (LonProy ^ 6)) + (Cf4 * (LonProy ^ 8))) * kf1) 'Obtencion coordenada norte transv UTM
        'convergencia de meridianos
        CoordY_UTM1 = LonProy * Math.Sin(LatRad1) + ((((LonProy) ^ 3) / 3) * Math.Sin(LatRad1) * ((Math.Cos(LatRad1)) ^ 2)) * (1 + (3 * ((eta1) ^ 2)) + (2 * ((eta1) ^ 4))) + ((((LonProy) ^ 5) / 15) * Math.Sin(LatRad1) * ((Math.Cos(LatRad1)) ^ 4)) * (2 - Math.Tan(LatRad1) ^ 2)
        WW_grad11 = CoordY_UTM1 * 180 / pi1
        ' At LonProy = 0 both brackets are 1 and kk = 0.9996; it grows with distance from the
        ' central meridian.
        kk = kf1 * (1 + ((LonProy ^ 2) / 2) * ((Math.Cos(LatRad1)) ^ 2) * (1 - ((Math.Tan(LatRad1)) ^ 2) + ((eta1) ^ 2))) * (1 + ((LonProy ^ 2) / 2) * ((Math.Sin(LatRad1)) ^ 2))  'Factor de escala
        ' Math.Truncate rounds toward zero, so minutes and seconds keep the sign of the degrees:
        ' -1.2575 gives -1 degrees, -15 minutes (from -15.45) and -27 seconds.
        wwgrad = Math.Truncate(WW_grad11)          'Extraemos los grados enteros
        wwmin = Math.Truncate((WW_grad11 - wwgrad) * 60) 'los minutos
        wwseg = (((WW_grad11 - wwgrad) * 60) - wwmin) * 60               'los segundos
        ang27 = ((latsegundos / 60) + latminutos) / 60 + latgrados                                    'latitud en grados decimales
        ' The false easting of 500 km keeps eastings positive across the zone, e.g. e5 = -42000
        ' gives 458000.
        Xsal = e5 + 500000.0 'coordenada este con el falso este de 500 km
        ' Latitude exactly 0 counts as north. South of the equator e6 is negative, so 10000000 is
        ' added to keep northings positive.
        If (ang27 >= 0) Then
            Ysal = e6       'coordenada norte en el hemisferio norte
        Else
            Ysal = 10000000 + e6               'coordenada norte con el falso norte del hemisferio sur
        End If
        Zsal = Helip                      'altura elipsoidal
        ZZsal = Zorto                     'altura ortometrica
    End Sub
    ''' <summary>
    ''' Reads from the file numfichasc until a line containing "&lt;/Straight" or end of file. Every
    ''' output string is appended to, never reset, so callers pass empty strings, and a tag met on
    ''' several lines concatenates its values. lineatxt is ByVal: the caller's copy is untouched,
    ''' and the incoming text is scanned only if the file is already at end when the loop starts.
    ''' </summary>
    Private Sub procesa_linea_rxl(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef pkstr As String, ByRef azimutstr As String, ByRef xstr As String, ByRef ystr As String, ByRef longitudstr As String, ByRef pkendstr As String, ByRef azimutsalidastr As String, ByRef xendstr As String, ByRef yendstr As String)
        Dim xmll As Integer

        Do
            ' A blank line jumps to the label at the end of the loop and skips every tag test,
            ' including the closing-tag and end-of-file exits; the next pass reads again or, at
            ' end of file, rescans the stale line and then exits.
            If EOF(numfichasc) = False Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then GoTo flujo4
            End If
            ' Tag searches use CompareMethod.Text, so case is ignored. Only the first occurrence
            ' of each tag on a line is read, because each search starts at position 1.
            xmll = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If Not xmll = 0 Then
                ' Adding 14, the length of "<StartStation>", moves to the first character of the
                ' value. The value is then copied up to the next "<" or the end of the line.
                xmll = xmll + 14
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    pkstr = pkstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 14
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    azimutstr = azimutstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            ' The coordinate block is read by position: North is expected on the next line and
            ' East on the one after. Then one more line is read, and the remaining tag tests in
            ' this pass run on that new line, so a closing tag found there still ends the loop.
            xmll = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If Not xmll = 0 Then
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                ' When "<North>" is missing, the start index is set past the end of the line, so
                ' the While copies nothing. When it is present, +7 skips the tag, e.g. position 5
                ' gives 12.
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 7
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    ystr = ystr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 6
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    xstr = xstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
            End If
            ' Length, EndStation and EndAzimuth use offsets of 8, 12 and 12, the lengths of their
            ' tags.
            xmll = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 8
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    longitudstr = longitudstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If

            xmll = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 12
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    pkendstr = pkendstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 12
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    azimutsalidastr = azimutsalidastr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            ' Same positional North/East reading as the start coordinate, filling yendstr and
            ' xendstr.
            xmll = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If Not xmll = 0 Then
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 7
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    yendstr = yendstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 6
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    xendstr = xendstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
            End If
            ' Matching "</Straight" without the closing ">" also accepts any closing tag that
            ' begins with that text.
            xmll = InStr(1, lineatxt, "</Straight", CompareMethod.Text)
            If xmll <> 0 Then Exit Do
            ' This end-of-file check comes after the tag tests, so a final line read at end of
            ' file is still parsed before the loop exits.
            If EOF(numfichasc) Then Exit Do
flujo4:
        Loop
    End Sub
    ''' <summary>
    ''' Same line-by-line scan as the straight reader, with two extra fields: Direction into
    ''' direccionstr and EndRadius into radistr. It stops at a line containing "&lt;/EntrySpiral" or
    ''' at end of file, and it follows the same append-only, raw-text rules for its ByRef strings.
    ''' </summary>
    Private Sub procesa_clotoide_entra_rxl(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef pkstr As String, ByRef azimutstr As String, ByRef xstr As String, ByRef ystr As String, ByRef direccionstr As String, ByRef longitudstr As String, ByRef radistr As String, ByRef pkendstr As String, ByRef azimutsalidastr As String, ByRef xendstr As String, ByRef yendstr As String)
        Dim xmll As Integer
        Dim radmp1 As String = ""
        Dim sd1 As String = ""

        Do
            If EOF(numfichasc) = False Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then GoTo flujo4
            End If
            xmll = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 14
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    pkstr = pkstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 14
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    azimutstr = azimutstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If Not xmll = 0 Then
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 7
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    ystr = ystr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 6
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    xstr = xstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
            End If
            ' The offset 11 is the length of "<Direction>"; "<EndRadius>" below has the same
            ' length and uses the same offset.
            xmll = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 11
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    direccionstr = direccionstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 8
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    longitudstr = longitudstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<EndRadius>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 11
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    radistr = radistr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 12
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    pkendstr = pkendstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            xmll = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If Not xmll = 0 Then
                xmll = xmll + 12
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    azimutsalidastr = azimutsalidastr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
            End If
            ' After this block the line following East is scanned by the closing-tag test, so an
            ' "</EntrySpiral" on it stops the loop in the same pass.
            xmll = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If Not xmll = 0 Then
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 7
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    yendstr = yendstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
                xmll = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If xmll = 0 Then xmll = Len(lineatxt) + 1 Else xmll = xmll + 6
                While xmll <= Len(lineatxt) AndAlso Mid(lineatxt, xmll, 1) <> "<"
                    xendstr = xendstr & Mid$(lineatxt, xmll, 1)
                    xmll = xmll + 1
                End While
                If EOF(numfichasc) = False Then lineatxt = LineInput(numfichasc)
            End If
            ' Like the straight reader, this matches the tag prefix without ">", so any closing
            ' tag that starts with "</EntrySpiral" ends the scan.
            xmll = InStr(1, lineatxt, "</EntrySpiral", CompareMethod.Text)
            If xmll <> 0 Then Exit Do
            If EOF(numfichasc) Then Exit Do
flujo4:
        Loop
    End Sub
End Module
