' Parses space-separated "lon,lat,h" points out of a text and projects each one onto UTM. It also
' turns a point from a local projected system into global geographic degrees.
' rut_ObtencionConversion_Google fills columns 1 to 3 of the caller's matrix with the parsed
' values. It then splits each longitude and latitude into degree, minute and second parts and
' passes them to FFtrans_Geodesicas_ProyectadasUTM, whose easting and northing go back into
' columns 4 and 5. rut_proyecLoc_geodeGlo chains four conversions (projected to geodetic, to
' geocentric, datum change, back to geodetic) using class-level parameter fields, then folds the
' result into decimal degrees.
Imports System.Math
Partial Public Class formconvereje
    Inherits Form


    ''' <summary>
    ''' Rows are filled from index 1, so matriz must be a two-dimensional array with at least as
    ''' many rows as points and columns 1 to 5; it is indexed late-bound through Array. total
    ''' returns the number of points read. Rows past total are not touched, and empty or blank text
    ''' gives total 0.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As Array, ByRef total As Integer)

        ' numlinea is the character position where the search for the next comma-separated field
        ' starts.
        Dim numlinea As Integer = 1
        Dim registrosoles As Integer = 0
        Dim pl As String = texto
        Dim puntolatitud, puntolongitud, latitud, longitud As String
        Dim crador, zoneador, totalitem As Integer

        Dim ccd As String
        Dim longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, helip, zorto As Double
        Dim lonentrada, latentrada, helipentrada, fraccion As Double
        Dim xsal, ysal, zsal, zzsal, kk, wwgrad, wwmin, wwseg As Double
        Dim c As Integer

        '..............Obtengo la coordenadas del texto
Repi3:
        totalitem = Len(pl)
        ' Leading spaces and tabs (code 9) are stripped one at a time. An empty string takes code
        ' 0, so Asc is never called on an empty string.
        If totalitem = 0 Then crador = 0 Else crador = Asc(Mid(pl, 1, 1))

        If Mid(pl, 1, 1) = " " Or crador = 9 Then
            pl = Mid(pl, 2, totalitem - 1)
            GoTo Repi3
        End If

        ' Points are separated by spaces; the last point runs to the end of the text.
        Do
            ' With no space left, zoneador is set one past the end, so the slice takes the whole
            ' remainder. Mid past the end then empties pl, and the next pass exits.
            zoneador = InStr(1, pl, " ", vbTextCompare)
            If zoneador = 0 Then
                If Len(pl) = 0 Then Exit Do
                zoneador = Len(pl) + 1
            End If

            puntolatitud = Mid(pl, 1, zoneador - 1)
            pl = Mid(pl, zoneador + 1)
            ' Consecutive spaces yield empty tokens, which are skipped without using up a row.
            If Len(puntolatitud) = 0 Then Continue Do

            puntolongitud = ""
            latitud = ""
            longitud = ""

            ' Each point is written as "lon,lat,h" or "lon,lat". The first field goes to column 1,
            ' the second to column 2 and the rest to column 3. Val turns a missing field into 0.
            numlinea = 1
            ' Example "-77.5,12.1": the first comma is at 6, so column 1 gets "-77.5" and the
            ' search resumes at 7. There is no second comma, so latitud takes "12.1" and the third
            ' field is empty, giving 0. A token with no comma at all lands entirely in column 2.
            zoneador = InStr(1, puntolatitud, ",", vbTextCompare)
            If zoneador <> 0 Then
                puntolongitud = Mid(puntolatitud, 1, zoneador - 1)
                numlinea = zoneador + 1
            End If

            zoneador = InStr(numlinea, puntolatitud, ",", vbTextCompare)
            If zoneador <> 0 Then
                latitud = Mid(puntolatitud, numlinea, zoneador - numlinea)
                numlinea = zoneador + 1
            Else
                latitud = Mid(puntolatitud, numlinea, Len(puntolatitud) - (numlinea - 1))
                numlinea = Len(puntolatitud) + 1
            End If

            ' The third field is everything after the second comma. When it is absent, numlinea
            ' sits past the end and the length is 0.
            longitud = Mid(puntolatitud, numlinea, Len(puntolatitud) - (numlinea - 1))

            registrosoles = registrosoles + 1
            matriz(registrosoles, 1) = Val(puntolongitud)
            matriz(registrosoles, 2) = Val(latitud)
            matriz(registrosoles, 3) = Val(longitud)

        Loop
        total = registrosoles

        ' Second pass: each stored decimal pair is split into degree, minute and second parts for
        ' the UTM routine.
        For c = 1 To total

            lonentrada = matriz(c, 1)
            latentrada = matriz(c, 2)
            helipentrada = matriz(c, 3)

            '   .............Conversion.Longitud
            longrados = Truncate(lonentrada)
            ' Truncate rounds toward zero, so for negative input all three parts are negative. For
            ' example, -77.5 gives -77, -30 and 0, which the UTM routine's (s/60+m)/60+d turns
            ' back into -77.5.
            fraccion = lonentrada - longrados
            lonminutos = Truncate(fraccion * 60)
            lonsegundos = (fraccion * 60 - lonminutos) * 60
            '   .............Conversion.Latitud
            latgrados = Truncate(latentrada)
            fraccion = latentrada - latgrados
            latminutos = Truncate(fraccion * 60)
            latsegundos = (fraccion * 60 - latminutos) * 60
            helip = helipentrada
            '         .............Conversion.a.UTM
            ccd = "global"
            ' Only xsal and ysal are kept. The convergence, scale factor and height outputs are
            ' overwritten on each pass and discarded.
            FFtrans_Geodesicas_ProyectadasUTM(ccd, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, helip, zorto, xsal, ysal, zsal, zzsal, kk, wwgrad, wwmin, wwseg)
            '            .............Impresion.de.Resultados
            matriz(c, 4) = xsal
            matriz(c, 5) = ysal
        Next

    End Sub


    ''' <summary>
    ''' The degree, minute and second inputs must share one sign, because they are simply summed
    ''' back into decimal degrees. Xsal and Ysal are the UTM easting and northing, and kk is the
    ''' point scale factor. wwgrad, wwmin and wwseg hold the meridian convergence, and Zsal and
    ''' ZZsal echo Helip and Zorto.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, _
                                                  ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, _
                                                  ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, _
                                                  ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, _
                                                  ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim t1, t2, t3, t4, t5, t6, t7, t8 As Double
        Dim arcomeridiano As Double
        Dim a0, a2, a4, a6, a8 As Double
        Dim excen, excen2, excenprima, excenprima2 As Double
        Dim semiejemayor, semiejemenor, factork0 As Double
        Dim zona As Integer
        Dim dlon, latdec, latrad, meridianocentral, londec, lonrad, radionormal, bandalat, eta As Double
        Dim convergenciagrad, convergenciarad, xutm, yutm As Double

        '   .............Parametros.del.Ellipsoide
        If ambito = "global" Then
            ' Only the "global" scope sets the semi-axes; any other value leaves them at 0.
            semiejemayor = 6378137.0
            semiejemenor = 6356752.314245
        End If
        factork0 = 0.9996

        ' The first eccentricity squared divides by the semi-major axis, and the second
        ' eccentricity divides by the semi-minor axis.
        excen2 = (semiejemayor ^ 2 - semiejemenor ^ 2) / semiejemayor ^ 2
        excen = excen2 ^ 0.5
        excenprima2 = (semiejemayor ^ 2 - semiejemenor ^ 2) / semiejemenor ^ 2
        excenprima = excenprima2 ^ 0.5

        '   .............Grados.Sexagesimales.a.Decimales
        londec = (lonsegundos / 60 + lonminutos) / 60 + longrados
        latdec = (latsegundos / 60 + latminutos) / 60 + latgrados
        lonrad = londec * (pi / 180)
        latrad = latdec * (pi / 180)

        '   .............Zona.y.Meridiano.Central
        zona = CInt(Truncate((180 + londec) / 6) + 1)
        meridianocentral = (zona - 30) * 6 - 3
        bandalat = Truncate(latdec / 8 + 11)

        ' This is the prime vertical radius of curvature, a divided by the square root of 1 - e²
        ' sin²φ. It scales every series coefficient below.
        radionormal = semiejemayor / (1 - excen2 * Sin(latrad) ^ 2) ^ 0.5
        eta = excenprima * Cos(latrad)
        ' dlon is the offset from the central meridian in radians and is the variable of the
        ' t1..t8 series. Odd powers build the easting and even powers the northing, and each
        ' coefficient carries its own sign.
        dlon = (londec - meridianocentral) * pi / 180

        '   .............Coeficientes.de.la.Serie
        t1 = radionormal * Cos(latrad)
        t2 = -0.5 * radionormal * Cos(latrad) ^ 2 * Tan(latrad)
        t3 = -0.16666666666666666 * radionormal * Cos(latrad) ^ 3 * (1 - Tan(latrad) ^ 2 + eta ^ 2)
        t4 = 0.041666666666666664 * radionormal * Cos(latrad) ^ 4 * Tan(latrad) * (5 - Tan(latrad) ^ 2 + 9 * eta ^ 2 + 4 * eta ^ 4)
        t5 = 0.008333333333333333 * radionormal * Cos(latrad) ^ 5 * (5 - 18 * Tan(latrad) ^ 2 + Tan(latrad) ^ 4 + 14 * eta ^ 2 - 58 * eta ^ 2 * Tan(latrad) ^ 2)
        t6 = -0.001388888888888889 * radionormal * Cos(latrad) ^ 6 * Tan(latrad) * (61 - 58 * Tan(latrad) ^ 2 + Tan(latrad) ^ 4 + 270 * eta ^ 2 - 330 * eta ^ 2 * Tan(latrad) ^ 2)
        t7 = -0.0001984126984126984 * radionormal * Cos(latrad) ^ 7 * (61 - 479 * Tan(latrad) ^ 2 + 179 * Tan(latrad) ^ 4 - Tan(latrad) ^ 6)
        t8 = 2.48015873015873E-05 * radionormal * Cos(latrad) ^ 8 * Tan(latrad) * (1385 - 3111 * Tan(latrad) ^ 2 + 543 * Tan(latrad) ^ 4 - Tan(latrad) ^ 6)

        '   .............Arco.de.Meridiano
        a0 = 1 + 0.75 * excen ^ 2 + 0.703125 * excen ^ 4 + 0.68359375 * excen ^ 6 + 0.67291259765625 * excen ^ 8
        a2 = 0.75 * excen ^ 2 + 0.9375 * excen ^ 4 + 1.025390625 * excen ^ 6 + 1.07666015625 * excen ^ 8
        a4 = 0.234375 * excen ^ 4 + 0.41015625 * excen ^ 6 + 0.538330078125 * excen ^ 8
        a6 = 0.068359375 * excen ^ 6 + 0.15380859375 * excen ^ 8
        a8 = 0.01922607421875 * excen ^ 8
        ' Meridian arc length from the equator to latrad: a(1-e²) times the a0..a8 series in even
        ' powers of the eccentricity. It is the northing on the central meridian before scaling.
        arcomeridiano = semiejemayor * (1 - excen2) * (a0 * latrad - a2 / 2 * Sin(2 * latrad) + a4 / 4 * Sin(4 * latrad) - a6 / 6 * Sin(6 * latrad) + a8 / 8 * Sin(8 * latrad))

        '   .............Coordenadas.UTM
        xutm = (t1 * dlon - t3 * dlon ^ 3 + t5 * dlon ^ 5 - t7 * dlon ^ 7) * factork0
        ' Both sums are scaled by k0 here. False easting and false northing are added only at the
        ' end.
        yutm = (arcomeridiano - t2 * dlon ^ 2 + t4 * dlon ^ 4 - t6 * dlon ^ 6 + t8 * dlon ^ 8) * factork0

        '   .............Convergencia.de.Meridianos
        convergenciarad = dlon * Sin(latrad) + dlon ^ 3 / 3 * Sin(latrad) * Cos(latrad) ^ 2 * (1 + 3 * eta ^ 2 + 2 * eta ^ 4) + dlon ^ 5 / 15 * Sin(latrad) * Cos(latrad) ^ 4 * (2 - Tan(latrad) ^ 2)
        ' The convergence is 0 on the central meridian and follows the sign of dlon times
        ' sin(latitude).
        convergenciagrad = convergenciarad * 180 / pi

        '   .............Factor.de.Escala
        kk = factork0 * (1 + dlon ^ 2 / 2 * Cos(latrad) ^ 2 * (1 - Tan(latrad) ^ 2 + eta ^ 2)) * (1 + dlon ^ 2 / 2 * Sin(latrad) ^ 2)

        ' The convergence is split with the same toward-zero truncation as the caller, so negative
        ' angles give all-negative parts.
        wwgrad = Truncate(convergenciagrad)
        wwmin = Truncate((convergenciagrad - wwgrad) * 60)
        wwseg = ((convergenciagrad - wwgrad) * 60 - wwmin) * 60

        ' latdec is rebuilt from the same parts, so it equals the earlier value; its sign chooses
        ' the hemisphere.
        latdec = (latsegundos / 60 + latminutos) / 60 + latgrados
        ' The central meridian maps to easting 500000. Southern latitudes get a 10000000 false
        ' northing, so their negative yutm becomes a positive northing.
        Xsal = xutm + 500000
        If latdec >= 0 Then
            Ysal = yutm
        Else
            Ysal = 10000000 + yutm
        End If
        Zsal = Helip
        ZZsal = Zorto

    End Sub


    ''' <summary>
    ''' Returns decimal degrees in Lonsal and Latsal, and the height from the final step in hsal.
    ''' The projection and transformation parameters come from class-level fields, not from the
    ''' arguments, so those fields must be set before the call.
    ''' </summary>
    Private Sub rut_proyecLoc_geodeGlo(ByVal xentra As Double, ByVal yentra As Double, _
                                          ByVal zentra As Double, ByRef Lonsal As Double, ByRef Latsal As Double, ByRef hsal As Double)

        Dim ccd As String = "local"
        Dim lonsegsex As Double
        Dim latsegsex As Double
        Dim ccgg As String
        Dim lonlocgrad, lonlocmin, lonlocseg, latlocgrad, latlocmin, latlocseg As Double
        Dim helipxlocal, latlocal As Double
        Dim x, y, z As Double 'Variable Temporal Local
        Dim xcargeo, ycargeo, zcargeo, zortolocal As Double 'Variable Temporal Geocentrica
        '      ............................................Proyectadas.a.Geodesicas.Local....................................
        FFtrans_Proyectadas_Geodesicas(ccd, xentra, yentra, zentra, _
                                            tipoproyectadas, latcentragrad, latcentramin, latcentraseg, _
                                            loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, _
                                            factorescala, paralelo1grad, paralelo1min, paralelo1seg, _
                                            paralelo2grad, paralelo2min, paralelo2seg, lonlocgrad, lonlocmin, _
                                            lonlocseg, latlocgrad, latlocmin, latlocseg, helipxlocal, _
                                            latlocal, x, y, z)

        '       ...............................................Geodesica.a.Geocentrica.Local................................
        ccd = "local"

        ' The local geodetic parts from the previous step become local geocentric X, Y and Z in
        ' xcargeo, ycargeo and zcargeo.
        FFtrans_Geodesicas_Geocentricas(ccd, lonlocgrad, lonlocmin, lonlocseg, latlocgrad, latlocmin, latlocseg, helipxlocal, zortolocal, xcargeo, ycargeo, zcargeo)

        '         .............Cambio .de.ellipsoide
        ccgg = "de_iz"

        ' The inputs are ByVal, so they are reused as scratch for the next step without affecting
        ' the caller. The outputs are zeroed so the next call starts from 0.
        xentra = xcargeo
        yentra = ycargeo
        zentra = zcargeo
        xcargeo = 0
        ycargeo = 0
        zcargeo = 0

        'funcion cambio de ellipsoide,cambio de referencia  de iztotro_enla geocentrica-............
        '------------------VALORES_CONSTANTES_DE_TRANSFORMACION-----------------------------
        FFtrans_Geocentricas_Geocentricas(ccgg, xentra, yentra, zentra, _
                                             metodo, dX1, dY1, dZ1, _
                                             rX1, rY1, rZ1, S1, dX2, _
                                             dY2, dZ2, rX2, rY2, rZ2, S2, xcargeo, ycargeo, zcargeo)
        '....Reemplazo las Variables para la funcion de geocentrica a geodesica ...............
        ccd = "global"
        '            .............Reemplazo.las.Variables.para.Geocentrica.Global........................
        xentra = xcargeo
        yentra = ycargeo
        zentra = zcargeo
        xcargeo = 0
        ycargeo = 0
        zcargeo = 0
        'homogeniza variables  usados para la funcion de metros a grados yminutos
        FFtrans_Geocentricas_Geodesicas(ccd, xentra, yentra, zentra, _
                                                lonlocgrad, lonlocmin, lonlocseg, latlocgrad, latlocmin, _
                                                latlocseg, helipxlocal)

        'conversiones............
        lonsegsex = lonlocmin + lonlocseg / 60
        ' The parts are folded back into decimal degrees. For example, 12, 30 and 36 give 30 +
        ' 36/60 = 30.6 minutes, then 12 + 30.6/60 = 12.51.
        Lonsal = lonlocgrad + lonsegsex / 60
        latsegsex = latlocmin + latlocseg / 60
        Latsal = latlocgrad + latsegsex / 60
        ' helipxlocal holds the height as last written by the geocentric-to-geodetic step.
        hsal = helipxlocal

    End Sub
End Class
