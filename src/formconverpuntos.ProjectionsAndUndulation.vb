' Converts coordinates between geodetic longitude and latitude and projected grid easting and
' northing, and interpolates geoid undulation, for the conversion form. The inverse UTM routine
' and the forward projection routine both pick semi-axes from the form's global or local ellipsoid
' fields by the ambito argument. They return results through ByRef parameters, including point
' scale factor and grid convergence split into degrees, minutes and seconds. The undulation
' routine finds the EGM96 or EGM08 grid cell holding the point, obtains its four node values
' through rut_obtener_ondulaciones, and interpolates bilinearly; it keeps the last cell's indices
' and values in form fields so that later points in the same cell skip the lookup. The forward
' routine also reads the form fields usocen, Huso11, LatitudPositiva and LongitudPositiva, so
' these must be set before it is called.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a UTM easting and northing in zone Huso11 and hemisphere Hemi11 into longitude and
    ''' latitude as degrees, minutes and seconds, plus point scale factor kk and grid convergence
    ''' ww. It removes the false origin and finds the footpoint latitude by repeated correction on
    ''' the meridian-arc series. It then applies an odd-power series in easting for the longitude
    ''' offset and an even-power series for the latitude correction. The two heights are copied to
    ''' the outputs unchanged.
    ''' </summary>
    Private Sub FFtrans_ProyectadasUTM_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal ZZentra As Double, _
        ByVal Huso11 As Integer, ByVal Hemi11 As String, _
        ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, _
        ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, _
        ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, _
        ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, _
        ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, _
        ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, _
        ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, _
        ByRef cotaelip As Double, ByRef zorto As Double, ByRef kk As Double, _
        ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim semiejeA As Double
        Dim semiejeB As Double
        Dim e2 As Double
        Dim excen As Double
        Dim ep2 As Double
        Dim ep As Double
        Dim xRel As Double
        Dim yRel As Double
        Dim meridianoCentral As Double
        Dim coefA As Double
        Dim coefB As Double
        Dim coefC As Double
        Dim coefD As Double
        Dim coefE As Double
        Dim arcoMeridiano As Double
        Dim lat0 As Double
        Dim arco0 As Double
        Dim lat1 As Double
        Dim arco1 As Double
        Dim lat2 As Double
        Dim arco2 As Double
        Dim lat3 As Double
        Dim arco3 As Double
        Dim latPie As Double
        Dim radioN As Double
        Dim eta As Double
        Dim convergencia As Double
        Dim convergenciaGrad As Double
        Dim coefLon1 As Double
        Dim coefLon2 As Double
        Dim coefLon3 As Double
        Dim coefLon4 As Double
        Dim coefLat1 As Double
        Dim coefLat2 As Double
        Dim coefLat3 As Double
        Dim coefLat4 As Double
        Dim deltaLat As Double
        Dim deltaLon As Double
        Dim deltaLatGrad As Double
        Dim deltaLonGrad As Double
        Dim lonRad As Double
        Dim latRad As Double
        Dim lonDecimal As Double
        Dim latDecimal As Double

        ' Only the exact string "global" selects the global semi-axes; every other value of ambito
        ' takes the local pair.
        If ambito = "global" Then

            semiejeA = facElipAGlobal
            semiejeB = facElipBGlobal
        Else

            semiejeA = facElipALocal
            semiejeB = facElipBLocal
        End If

        ' The UTM central scale is assigned here, so the value the caller passes in factorescala
        ' is replaced for every later step of this routine.
        factorescala = 0.9996

        ' e2 is the first eccentricity squared and ep2 the second; ep later gives eta = e'
        ' cos(latitude), whose square is the usual eta-squared term of the series.
        e2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeA ^ 2
        excen = (e2) ^ 0.5
        ep2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeB ^ 2
        ep = ep2 ^ 0.5

        ' Subtracts the 500 000 m false easting, so points west of the central meridian get a
        ' negative xRel.
        xRel = (Xentra - 500000)

        ' Only an exact "N" counts as northern; any other Hemi11 subtracts the 10 000 000 m false
        ' northing, e.g. northing 4 000 000 becomes -6 000 000 and gives a southern latitude.
        If Hemi11 = "N" Then
            yRel = Yentra
        Else
            yRel = Yentra - 10000000
        End If

        ' Central meridian in degrees from the zone number: zone 31 gives 3, zone 30 gives -3,
        ' zone 1 gives -177.
        meridianoCentral = ((Huso11 - 30) * 6) - 3

        ' Series coefficients, to the eighth power of e, of the meridian arc M(lat) = a(1-e2)(A
        ' lat - B/2 sin 2lat + C/4 sin 4lat - D/6 sin 6lat + E/8 sin 8lat), which each arco line
        ' below evaluates.
        coefA = 1 + ((3 / 4) * excen ^ 2) + ((45 / 64) * excen ^ 4) + ((175 / 256) * excen ^ 6) + ((11025 / 16384) * excen ^ 8)
        coefB = ((3 / 4) * excen ^ 2) + ((15 / 16) * excen ^ 4) + ((525 / 512) * excen ^ 6) + ((2205 / 2048) * excen ^ 8)
        coefC = ((15 / 64) * excen ^ 4) + ((105 / 256) * excen ^ 6) + ((2205 / 4096) * excen ^ 8)
        coefD = ((35 / 512) * excen ^ 6) + ((315 / 2048) * excen ^ 8)
        coefE = ((315 / 16384) * excen ^ 8)

        ' Dividing the grid northing by the central scale gives the true meridian arc length from
        ' the equator that the footpoint latitude must match.
        arcoMeridiano = (yRel / factorescala)

        ' The first guess treats the arc as linear in latitude; each following pass computes the
        ' arc at the current guess and removes the residual divided by the same linear slope.
        lat0 = arcoMeridiano / (semiejeA * (1 - e2) * coefA)
        arco0 = semiejeA * (1 - e2) * (coefA * lat0 - (coefB / 2) * Math.Sin(2 * lat0) + (coefC / 4) * Math.Sin(4 * lat0) - (coefD / 6) * Math.Sin(6 * lat0) + (coefE / 8) * Math.Sin(8 * lat0))
        lat1 = lat0 - (arco0 - arcoMeridiano) / (semiejeA * (1 - e2) * coefA)

        'iteracion 1
        arco1 = semiejeA * (1 - e2) * (coefA * lat1 - (coefB / 2) * Math.Sin(2 * lat1) + (coefC / 4) * Math.Sin(4 * lat1) - (coefD / 6) * Math.Sin(6 * lat1) + (coefE / 8) * Math.Sin(8 * lat1))
        lat2 = lat1 - (arco1 - arcoMeridiano) / (semiejeA * (1 - e2) * coefA)

        'iteracion 2
        arco2 = semiejeA * (1 - e2) * (coefA * lat2 - (coefB / 2) * Math.Sin(2 * lat2) + (coefC / 4) * Math.Sin(4 * lat2) - (coefD / 6) * Math.Sin(6 * lat2) + (coefE / 8) * Math.Sin(8 * lat2))
        lat3 = lat2 - (arco2 - arcoMeridiano) / (semiejeA * (1 - e2) * coefA)

        'iteracion 3
        arco3 = semiejeA * (1 - e2) * (coefA * lat3 - (coefB / 2) * Math.Sin(2 * lat3) + (coefC / 4) * Math.Sin(4 * lat3) - (coefD / 6) * Math.Sin(6 * lat3) + (coefE / 8) * Math.Sin(8 * lat3))
        ' After four corrections in all, with no convergence test, this is the footpoint latitude,
        ' the latitude on the central meridian whose arc equals arcoMeridiano.
        latPie = lat3 - (arco3 - arcoMeridiano) / (semiejeA * (1 - e2) * coefA)

        ' Radius of curvature in the prime vertical at the footpoint; every series below is scaled
        ' by powers of it.
        radioN = semiejeA / (1 - e2 * (Math.Sin(latPie)) ^ 2) ^ 0.5
        eta = ep * (Math.Cos(latPie))

        ' Grid convergence as odd powers of x/(N k0) up to the fifth; it carries the sign of xRel
        ' times tan(latPie), so it is zero on the central meridian and on the equator.
        convergencia = (xRel / (radioN * factorescala)) * (Math.Tan(latPie)) - _
            ((xRel) ^ 3 / (3 * (radioN) ^ 3 * (factorescala) ^ 3)) * (Math.Tan(latPie)) * _
            (1 + (Math.Tan(latPie)) ^ 2 - (eta) ^ 2 - 2 * (eta) ^ 4) + _
            ((xRel) ^ 5 / (15 * (radioN) ^ 5 * (factorescala) ^ 5)) * Math.Tan(latPie) * _
            (2 + 5 * (Math.Tan(latPie)) ^ 2 + 3 * (Math.Tan(latPie)) ^ 4)

        convergenciaGrad = convergencia * 180 / pi

        ' Longitude-offset coefficients for odd powers of x/k0; each is divided by cos(latPie), so
        ' they grow without bound as the footpoint nears a pole.
        coefLon1 = 1 / (radioN * (Math.Cos(latPie)))
        coefLon2 = 1 / (6 * (radioN) ^ 3 * (Math.Cos(latPie))) * (1 + 2 * (Math.Tan(latPie)) ^ 2 + (eta) ^ 2)
        coefLon3 = 1 / (120 * (radioN) ^ 5 * (Math.Cos(latPie))) * (5 + 28 * (Math.Tan(latPie)) ^ 2 + 24 * (Math.Tan(latPie)) ^ 4 + 6 * (eta) ^ 2 + 8 * (eta) ^ 2 * (Math.Tan(latPie)) ^ 2)
        coefLon4 = 1 / (5040 * (radioN) ^ 7 * (Math.Cos(latPie))) * (61 + 662 * (Math.Tan(latPie)) ^ 2 + 1320 * (Math.Tan(latPie)) ^ 4 + 720 * (Math.Tan(latPie)) ^ 6)

        ' Latitude-correction coefficients for even powers of x/k0; the leading term is
        ' subtracted, so off the central meridian the latitude comes out below the footpoint
        ' latitude in magnitude.
        coefLat1 = (Math.Tan(latPie)) / (2 * (radioN) ^ 2) * (1 + (eta) ^ 2)
        coefLat2 = (Math.Tan(latPie)) / (24 * (radioN) ^ 4) * (5 + 3 * (Math.Tan(latPie)) ^ 2 + 6 * (eta) ^ 2 - 6 * (eta) ^ 2 * (Math.Tan(latPie)) ^ 2 - 3 * (eta) ^ 4 - 9 * (eta) ^ 4 * (Math.Tan(latPie)) ^ 2)
        coefLat3 = (Math.Tan(latPie)) / (720 * (radioN) ^ 6) * (61 + 90 * (Math.Tan(latPie)) ^ 2 + 45 * (Math.Tan(latPie)) ^ 4 + 107 * (eta) ^ 2 - 162 * (eta) ^ 2 * (Math.Tan(latPie)) ^ 2 - 45 * (eta) ^ 2 * (Math.Tan(latPie)) ^ 4)
        coefLat4 = (Math.Tan(latPie)) / (40320 * (radioN) ^ 8) * (1385 + 3633 * (Math.Tan(latPie)) ^ 2 + 4095 * (Math.Tan(latPie)) ^ 4 + 1575 * (Math.Tan(latPie)) ^ 6)

        deltaLat = (-coefLat1 * ((xRel) / (factorescala)) ^ 2) + (coefLat2 * ((xRel) / (factorescala)) ^ 4) - (coefLat3 * ((xRel) / (factorescala)) ^ 6) + (coefLat4 * ((xRel) / (factorescala)) ^ 8)
        deltaLon = (coefLon1 * (xRel / factorescala)) - (coefLon2 * ((xRel) / (factorescala)) ^ 3) + (coefLon3 * ((xRel) / (factorescala)) ^ 5) - (coefLon4 * ((xRel) / (factorescala)) ^ 7)

        deltaLatGrad = deltaLat * 180 / pi

        deltaLonGrad = deltaLon * 180 / pi

        ' The central meridian in radians plus the series offset gives the longitude; the result
        ' is not wrapped into any range.
        lonRad = (meridianoCentral * pi / 180) + deltaLon

        latRad = latPie + deltaLat

        lonDecimal = (lonRad * 180) / pi

        latDecimal = (latRad * 180) / pi

        ' Math.Truncate rounds toward zero, so all three parts keep the sign of the whole: -3.5
        ' degrees gives -3, -30 and 0.
        wwgrad = Math.Truncate(convergenciaGrad)
        wwmin = Math.Truncate((convergenciaGrad - wwgrad) * 60)
        wwseg = (((convergenciaGrad - wwgrad) * 60) - wwmin) * 60

        ' Point scale factor from k0 and the longitude offset at the final latitude; it equals k0
        ' on the central meridian, where deltaLon is zero.
        kk = factorescala * (1 + ((deltaLon ^ 2 / 2) * (Math.Cos(latRad)) ^ 2 * _
            (1 - (Math.Tan(latRad)) ^ 2 + (eta) ^ 2))) * _
          (1 + ((deltaLon ^ 2 / 2) * (Math.Sin(latRad)) ^ 2))

        longrad = Math.Truncate(lonDecimal)
        lonmin = Math.Truncate((lonDecimal - longrad) * 60)
        lonseg = (((lonDecimal - longrad) * 60) - lonmin) * 60

        latgrad = Math.Truncate(latDecimal)
        latmin = Math.Truncate((latDecimal - latgrad) * 60)
        latseg = (((latDecimal - latgrad) * 60) - latmin) * 60

        ' Ellipsoidal and orthometric heights are not affected by the plane conversion and are
        ' copied through.
        cotaelip = Zentra
        zorto = ZZentra

    End Sub

    ''' <summary>
    ''' Projects a geodetic point onto the grid named by tipoproyectadas: "Transversal Mercator",
    ''' "Lambert (1SP)" or "Lambert (2SP)". Each branch separately turns degrees, minutes and
    ''' seconds into radians, picks semi-axes by ambito, and writes Xsal, Ysal, Zsal, kk and the
    ''' convergence parts. A tipoproyectadas matching none of the three strings leaves every ByRef
    ''' output as the caller passed it.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Proyectadas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, _
            ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, _
            ByVal Helip As Double, _
            ByVal tipoproyectadas As String, _
            ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, _
            ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, _
            ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, _
            ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, _
            ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, _
            ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef kk As Double, _
            ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim lonCentralDec As Double
        Dim latCentralDec As Double
        Dim lamdaCentral As Double
        Dim phiCentral As Double
        Dim lonDec As Double
        Dim latDec As Double
        Dim lamda As Double
        Dim phi As Double
        Dim semiejeA As Double
        Dim semiejeB As Double
        Dim e2 As Double
        Dim excen As Double
        Dim ep2 As Double
        Dim ep As Double
        Dim tan2Central As Double
        Dim etaCentral As Double
        Dim deltaLonCentral As Double
        Dim radioNCentral As Double
        Dim arcoCentral As Double
        Dim tan2 As Double
        Dim eta As Double
        Dim deltaLon As Double
        Dim radioN As Double
        Dim arco As Double
        Dim etaP As Double
        Dim difLon As Double
        Dim convergencia As Double
        Dim convergenciaGrad As Double
        Dim rhoCentral As Double
        Dim rhoFactor As Double
        Dim rhoPunto As Double
        Dim par1Dec As Double
        Dim par2Dec As Double
        Dim phiPar1 As Double
        Dim phiPar2 As Double
        Dim mPar1 As Double
        Dim mPar2 As Double
        Dim tPunto As Double
        Dim tPar1 As Double
        Dim tPar2 As Double
        Dim tCentral As Double
        Dim nCono As Double
        Dim fCono As Double
        Dim thetaCono As Double
        Dim desfase As Double
        Dim mPunto As Double

        If tipoproyectadas = "Transversal Mercator" Then

            ' The parts are summed as (s/60 + m)/60 + d, so minutes and seconds must carry the
            ' sign of the degrees: -3, -30, 0 gives -3.5, matching what the inverse routine writes
            ' out.
            lonCentralDec = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latCentralDec = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad

            lamdaCentral = lonCentralDec * (pi / 180)
            phiCentral = latCentralDec * (pi / 180)

            lonDec = (lonsegundos / 60 + lonminutos) / 60 + longrados
            latDec = (latsegundos / 60 + latminutos) / 60 + latgrados
            lamda = lonDec * (pi / 180)
            phi = latDec * (pi / 180)

            If ambito = "global" Then

                semiejeA = facElipAGlobal
                semiejeB = facElipBGlobal

            Else

                semiejeA = facElipALocal
                semiejeB = facElipBLocal

            End If

            e2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeA ^ 2
            excen = e2 ^ 0.5
            ep2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeB ^ 2
            ep = ep2 ^ 0.5

            tan2Central = Math.Tan(phiCentral) ^ 2
            etaCentral = e2 * Math.Cos(phiCentral) ^ 2 / (1 - e2)

            deltaLonCentral = (lamda - lamdaCentral) * Math.Cos(phiCentral)

            If (usocen = 60 Or usocen = 59) And (Huso11 = "1" Or Huso11 = "2") Then

                deltaLonCentral = (180 - lonCentralDec + 180 + lonDec) * pi / 180 * Math.Cos(phiCentral)

            End If

            If (usocen = 1 Or usocen = 2) And (Huso11 = "60" Or Huso11 = "59") Then

                deltaLonCentral = (lamda - pi - (lamdaCentral + pi)) * Math.Cos(phiCentral)

            End If

            radioNCentral = semiejeA / (1 - e2 * Math.Sin(phiCentral) ^ 2) ^ 0.5
            ' Meridian arc from the equator to the latitude of origin, from a series to the sixth
            ' power of e; it is subtracted from the point's arc so that northing counts from the
            ' origin.
            arcoCentral = semiejeA * ((1 - excen ^ 2 / 4 - 3 * excen ^ 4 / 64 - 5 * excen ^ 6 / 256) * phiCentral - _
                (3 * excen ^ 2 / 8 + 3 * excen ^ 4 / 32 + 45 * excen ^ 6 / 1024) * Math.Sin(2 * phiCentral) + _
                (15 * excen ^ 4 / 256 + 45 * excen ^ 6 / 1024) * Math.Sin(4 * phiCentral) - _
                35 * excen ^ 6 / 3072 * Math.Sin(6 * phiCentral))

            ' tan2 and eta are the T = tan^2(lat) and C = e2 cos^2(lat)/(1-e2) terms of the
            ' easting and northing series, and deltaLon is the longitude difference times
            ' cos(lat).
            tan2 = Math.Tan(phi) ^ 2
            eta = e2 * Math.Cos(phi) ^ 2 / (1 - e2)

            deltaLon = (lamda - lamdaCentral) * Math.Cos(phi)

            ' Handles zones either side of the 180 meridian: with the central zone at 59 or 60 and
            ' the point in zone 1 or 2, a central 177 and a point at -177 give (180-177+180-177) =
            ' 6 degrees instead of -354.
            If (usocen = 60 Or usocen = 59) And (Huso11 = "1" Or Huso11 = "2") Then

                deltaLon = (180 - lonCentralDec + 180 + lonDec) * pi / 180 * Math.Cos(phi)

            End If

            ' The opposite crossing: lamda - pi - (lamdaCentral + pi) is the plain difference
            ' minus 360 degrees, so a central -177 and a point at 177 give -6 degrees.
            If (usocen = 1 Or usocen = 2) And (Huso11 = "60" Or Huso11 = "59") Then

                deltaLon = (lamda - pi - (lamdaCentral + pi)) * Math.Cos(phi)

            End If

            ' The point's radius and arc use the same series as arcoCentral, so their difference
            ' is the meridian distance between origin and point latitudes.
            radioN = semiejeA / (1 - e2 * Math.Sin(phi) ^ 2) ^ 0.5
            arco = semiejeA * ((1 - excen ^ 2 / 4 - 3 * excen ^ 4 / 64 - 5 * excen ^ 6 / 256) * phi - _
                (3 * excen ^ 2 / 8 + 3 * excen ^ 4 / 32 + 45 * excen ^ 6 / 1024) * Math.Sin(2 * phi) + _
                (15 * excen ^ 4 / 256 + 45 * excen ^ 6 / 1024) * Math.Sin(4 * phi) - _
                35 * excen ^ 6 / 3072 * Math.Sin(6 * phi))

            ' etaP is e' cos(lat) for the convergence and scale formulas, while eta above is
            ' already its square; difLon is the bare longitude difference without the cosine,
            ' wrapped across 180 the same way as deltaLon.
            etaP = ep * Math.Cos(phi)
            difLon = (lonDec - lonCentralDec) * pi / 180

            If (usocen = 60 Or usocen = 59) And (Huso11 = "1" Or Huso11 = "2") Then

                difLon = (180 - lonCentralDec + 180 + lonDec) * pi / 180

            End If

            If (usocen = 1 Or usocen = 2) And (Huso11 = "60" Or Huso11 = "59") Then

                difLon = lamda - pi - (lamdaCentral + pi)

            End If

            ' Convergence series in odd powers of the longitude difference, each multiplied by
            ' sin(lat), so it is zero on the equator and on the central meridian.
            convergencia = difLon * Math.Sin(phi) + (difLon ^ 3 / 3) * Math.Sin(phi) * Math.Cos(phi) ^ 2 * (1 + 3 * etaP ^ 2 + 2 * etaP ^ 4) + _
                (difLon ^ 5 / 15) * Math.Sin(phi) * Math.Cos(phi) ^ 4 * (2 - Math.Tan(phi) ^ 2)

            convergenciaGrad = convergencia * 180 / pi

            ' Point scale factor; with difLon zero it reduces to factorescala.
            kk = factorescala * (1 + (difLon ^ 2 / 2) * (Math.Cos(phi)) ^ 2 * _
                (1 - (Math.Tan(phi)) ^ 2 + etaP ^ 2)) * _
                (1 + (difLon ^ 2 / 2) * (Math.Sin(phi)) ^ 2)

            wwgrad = Math.Truncate(convergenciaGrad)
            wwmin = Math.Truncate((convergenciaGrad - wwgrad) * 60)
            wwseg = (((convergenciaGrad - wwgrad) * 60) - wwmin) * 60

            ' Easting series in powers of A = deltaLon up to the fifth, scaled by N and k0 and
            ' shifted by the false easting; the 58 ep2 term uses the second eccentricity squared.
            Xsal = falsoeste + factorescala * radioN * (deltaLon + (1 - tan2 + eta) * deltaLon ^ 3 / 6 + (5 - 18 * tan2 + tan2 ^ 2 + 72 * eta - 58 * ep2) * deltaLon ^ 5 / 120)

            ' Northing is the meridian distance from the origin plus even powers of A up to the
            ' sixth, scaled by k0 and shifted by the false northing.
            Ysal = falsonorte + factorescala * (arco - arcoCentral + radioN * Math.Tan(phi) * (deltaLon ^ 2 / 2 + (5 - tan2 + 9 * eta + 4 * eta ^ 2) * deltaLon ^ 4 / 24 + (61 - 58 * tan2 + tan2 ^ 2 + 600 * eta - 330 * ep2) * deltaLon ^ 6 / 720))

            Zsal = Helip

            ' Simetria
            If Mid(LatitudPositiva, 1, 1) = "S" Then

                ' A LatitudPositiva setting whose first character is "S" flips the sign of the
                ' northing; this flip happens only in the Transversal Mercator branch.
                Ysal = -Ysal

            End If
            ' A LongitudPositiva setting starting with "O" or "W" flips the sign of the easting,
            ' again only in this branch.
            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then

                Xsal = -Xsal

            End If

        End If

        ' Single-parallel Lambert conic: the cone constant is sin(origin latitude) and the cone
        ' touches at the latitude of origin.
        If tipoproyectadas = "Lambert (1SP)" Then

            lonCentralDec = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latCentralDec = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad

            lamdaCentral = lonCentralDec * (pi / 180)
            phiCentral = latCentralDec * (pi / 180)

            lonDec = (lonsegundos / 60 + lonminutos) / 60 + longrados
            latDec = (latsegundos / 60 + latminutos) / 60 + latgrados
            lamda = lonDec * (pi / 180)
            phi = latDec * (pi / 180)

            If ambito = "global" Then

                semiejeA = facElipAGlobal
                semiejeB = facElipBGlobal

            Else

                semiejeA = facElipALocal
                semiejeB = facElipBLocal

            End If

            e2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeA ^ 2
            excen = e2 ^ 0.5
            ep2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeB ^ 2
            ep = ep2 ^ 0.5

            radioNCentral = semiejeA / (1 - e2 * Math.Sin(phiCentral) ^ 2) ^ 0.5

            ' Radius of the origin parallel on the cone, N0 cot(origin latitude); at an origin
            ' latitude of zero the cotangent is infinite and the branch has no finite result.
            rhoCentral = radioNCentral * 1 / Math.Tan(phiCentral)

            ' The origin term uses tan(pi/4 + lat/2) and the point term tan(pi/4 - lat/2), which
            ' is its reciprocal, so their product gives rho = rho0 (t/t0)^n; at the origin
            ' latitude rhoPunto equals rhoCentral.
            rhoFactor = radioNCentral * (1 / Math.Tan(phiCentral)) * (Math.Tan(pi / 4 + phiCentral / 2) * ((1 - excen * Math.Sin(phiCentral)) / (1 + excen * Math.Sin(phiCentral))) ^ (excen / 2)) ^ Math.Sin(phiCentral)
            rhoPunto = rhoFactor * (Math.Tan(pi / 4 - phi / 2) * ((1 + excen * Math.Sin(phi)) / (1 - excen * Math.Sin(phi))) ^ (excen / 2)) ^ Math.Sin(phiCentral)
            radioN = semiejeA / (1 - e2 * Math.Sin(phi) ^ 2) ^ 0.5

            ' Cone angle n times the longitude difference; it is also the grid convergence,
            ' converted here to degrees.
            convergencia = (lamda - lamdaCentral) * Math.Sin(phiCentral)
            convergenciaGrad = convergencia * 180 / pi

            ' At the origin the angle is zero and rhoPunto equals rhoCentral, so the point maps to
            ' exactly the false easting and false northing.
            Xsal = falsoeste + factorescala * rhoPunto * Math.Sin((lamda - lamdaCentral) * Math.Sin(phiCentral))
            Ysal = falsonorte + factorescala * (rhoCentral - rhoPunto * Math.Cos((lamda - lamdaCentral) * Math.Sin(phiCentral)))

            Zsal = Helip
            ' Scale factor rho n/(N cos lat) times the given scale; it equals factorescala at the
            ' origin parallel.
            kk = factorescala * rhoPunto / (radioN * Math.Cos(phi)) * Math.Sin(phiCentral)

            wwgrad = Math.Truncate(convergenciaGrad)
            wwmin = Math.Truncate((convergenciaGrad - wwgrad) * 60)
            wwseg = (((convergenciaGrad - wwgrad) * 60) - wwmin) * 60

        End If

        ' Two-parallel Lambert conic: the cone constant and scaling come from the two standard
        ' parallels, and the latitude of origin only fixes where northing is zero.
        If tipoproyectadas = "Lambert (2SP)" Then

            lonCentralDec = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latCentralDec = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad

            lamdaCentral = lonCentralDec * (pi / 180)
            phiCentral = latCentralDec * (pi / 180)

            lonDec = (lonsegundos / 60 + lonminutos) / 60 + longrados
            latDec = (latsegundos / 60 + latminutos) / 60 + latgrados
            lamda = lonDec * (pi / 180)
            phi = latDec * (pi / 180)

            ' Standard parallels use the same summed degrees, minutes and seconds form, so their
            ' parts must share one sign.
            par1Dec = (paralelo1seg / 60 + paralelo1min) / 60 + paralelo1grad
            par2Dec = (paralelo2seg / 60 + paralelo2min) / 60 + paralelo2grad

            phiPar1 = par1Dec * (pi / 180)
            phiPar2 = par2Dec * (pi / 180)

            If ambito = "global" Then

                semiejeA = facElipAGlobal
                semiejeB = facElipBGlobal

            Else

                semiejeA = facElipALocal
                semiejeB = facElipBLocal

            End If

            e2 = (semiejeA ^ 2 - semiejeB ^ 2) / semiejeA ^ 2
            excen = e2 ^ 0.5

            ' m = cos(lat)/sqrt(1 - e2 sin^2(lat)) and t = tan(pi/4 - lat/2)/((1 - e sin)/(1 + e
            ' sin))^(e/2), evaluated at the point, both parallels and the origin.
            mPar1 = Math.Cos(phiPar1) / (1 - excen ^ 2 * Math.Sin(phiPar1) ^ 2) ^ 0.5
            tPunto = Math.Tan(pi / 4 - phi / 2) / ((1 - excen * Math.Sin(phi)) / (1 + excen * Math.Sin(phi))) ^ (excen / 2)
            tPar1 = Math.Tan(pi / 4 - phiPar1 / 2) / ((1 - excen * Math.Sin(phiPar1)) / (1 + excen * Math.Sin(phiPar1))) ^ (excen / 2)

            mPar2 = Math.Cos(phiPar2) / (1 - excen ^ 2 * Math.Sin(phiPar2) ^ 2) ^ 0.5
            tCentral = Math.Tan(pi / 4 - phiCentral / 2) / ((1 - excen * Math.Sin(phiCentral)) / (1 + excen * Math.Sin(phiCentral))) ^ (excen / 2)
            tPar2 = Math.Tan(pi / 4 - phiPar2 / 2) / ((1 - excen * Math.Sin(phiPar2)) / (1 + excen * Math.Sin(phiPar2))) ^ (excen / 2)

            ' Cone constant from the ratio of log differences at the two parallels; if both
            ' parallels are equal the ratio is 0/0 and yields NaN.
            nCono = (Math.Log(mPar1) - Math.Log(mPar2)) / (Math.Log(tPar1) - Math.Log(tPar2))
            ' F makes the scale exactly one on the first parallel; each rho is a F t^n, so
            ' rhoCentral is the radius at the latitude of origin.
            fCono = mPar1 / (nCono * tPar1 ^ nCono)
            rhoPunto = semiejeA * fCono * tPunto ^ nCono * 1
            thetaCono = nCono * (lamda - lamdaCentral)
            rhoCentral = semiejeA * fCono * tCentral ^ nCono * 1
            ' This angle is subtracted from the cone angle in both coordinates; at zero it rotates
            ' nothing.
            desfase = 0 * pi / 180

            mPunto = Math.Cos(phi) / (1 - e2 * Math.Sin(phi) ^ 2) ^ 0.5

            ' No scale factor multiplies these coordinates; the cone is scaled only through F.
            Xsal = falsoeste + rhoPunto * Math.Sin(thetaCono - desfase)
            Ysal = falsonorte + rhoCentral - rhoPunto * Math.Cos(thetaCono - desfase)

            Zsal = Helip
            ' Scale factor rho n/(a m) at the point; by construction of F it is one on both
            ' standard parallels.
            kk = rhoPunto * nCono / (semiejeA * mPunto)

            ' The cone angle in degrees serves as the grid convergence.
            convergenciaGrad = thetaCono * 180 / pi

            wwgrad = Math.Truncate(convergenciaGrad)
            wwmin = Math.Truncate((convergenciaGrad - wwgrad) * 60)
            wwseg = (((convergenciaGrad - wwgrad) * 60) - wwmin) * 60

        End If

    End Sub

    ''' <summary>
    ''' Interpolates the geoid undulation NN at a point from the EGM96 or EGM08 grid chosen by
    ''' tipoGeoide. It computes the 1-based column and row indices of the four nodes around the
    ''' point, and their longitudes and latitudes. It obtains the node values through
    ''' rut_obtener_ondulaciones unless the indices match the cell cached from the previous call,
    ''' then blends them bilinearly.
    ''' </summary>
    Private Sub calcul_ondulacio(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, _
            ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByRef NN As Double)

        ' The wait cursor is restored on both ways out of this routine: the early exit after a
        ' stop and the normal end.
        Me.Cursor = Cursors.WaitCursor

        Dim pasolongO As Double
        Dim pasolongE As Double
        Dim pasolatO As Double
        Dim pasolatE As Double
        Dim pasoLonMalla As Double
        Dim pasoLatMalla As Double
        Dim p1NN As Double
        Dim p2NN As Double
        Dim p3NN As Double
        Dim p4NN As Double
        Dim a_longrad As Double
        Dim a_lonmin As Double
        Dim a_lonseg As Double
        Dim a_latgrad As Double
        Dim a_latmin As Double
        Dim a_latseg As Double
        Dim b_longrad As Double
        Dim b_lonmin As Double
        Dim b_lonseg As Double
        Dim b_latgrad As Double
        Dim b_latmin As Double
        Dim b_latseg As Double
        Dim lonA As Double
        Dim lonARad As Double
        Dim latA As Double
        Dim latARad As Double
        Dim lonB As Double
        Dim lonBRad As Double
        Dim latB As Double
        Dim latBRad As Double
        Dim lonPunto As Double
        Dim latPunto As Double
        Dim lonPuntoRad As Double
        Dim latPuntoRad As Double
        Dim nodosLon As Double
        Dim nodosLat As Double
        Dim totalNodos As Double
        Dim lonNodo1 As Double
        Dim lonNodo2 As Double
        Dim lonNodo3 As Double
        Dim lonNodo4 As Double
        Dim latNodo1 As Double
        Dim latNodo2 As Double
        Dim latNodo3 As Double
        Dim latNodo4 As Double
        Dim NN11 As Double
        Dim NN21 As Double
        Dim NN12 As Double
        Dim NN22 As Double
        Dim lonConsulta As Double
        Dim latNodoInf As Double
        Dim latNodoSup As Double
        Dim latConsulta As Double
        Dim refe2 As Double
        Dim refe3 As Double

        ' Corner A is the first node at longitude 0, latitude 90; corner B at longitude 360,
        ' latitude -90 is the last, so rows run from north to south and columns from 0 to 360
        ' east.
        a_longrad = 0
        a_lonmin = 0
        a_lonseg = 0
        a_latgrad = 90
        a_latmin = 0
        a_latseg = 0

        lonA = (a_lonseg / 60 + a_lonmin) / 60 + a_longrad
        lonARad = lonA * (pi / 180)
        latA = (a_latseg / 60 + a_latmin) / 60 + a_latgrad
        latARad = latA * (pi / 180)

        b_longrad = 360
        b_lonmin = 0
        b_lonseg = 0
        b_latgrad = -90
        b_latmin = 0
        b_latseg = 0

        lonB = (b_lonseg / 60 + b_lonmin) / 60 + b_longrad
        lonBRad = lonB * (pi / 180)
        latB = (b_latseg / 60 + b_latmin) / 60 + b_latgrad
        latBRad = latB * (pi / 180)

        ' Steps and node counts are set only when the trimmed tipoGeoide is exactly "EGM96" or
        ' "EGM08"; any other value leaves them at zero.
        If Trim(tipoGeoide) = "EGM96" Then

            pasolatE = 15
            pasolatO = 0.25
            pasolongE = 15
            pasolongO = 0.25

        End If

        If Trim(tipoGeoide) = "EGM08" Then

            pasolatE = 1
            pasolatO = 1 / 60
            pasolongE = 1
            pasolongO = 1 / 60

        End If

        ' The query point is taken to degrees with the same summed form, so its parts must share
        ' one sign.
        lonPunto = (lonsegundos / 60 + lonminutos) / 60 + longrados
        latPunto = (latsegundos / 60 + latminutos) / 60 + latgrados
        lonPuntoRad = lonPunto * (pi / 180)
        latPuntoRad = latPunto * (pi / 180)

        If Trim(tipoGeoide) = "EGM96" Then

            ' 721 = 180/0.25 + 1 rows and 1441 = 360/0.25 + 1 columns for the quarter-degree grid.
            nodosLat = 721
            nodosLon = 1441

        End If

        If Trim(tipoGeoide) = "EGM08" Then

            ' 10801 = 180·60 + 1 rows and 21601 = 360·60 + 1 nodes across; the rows hold 21600
            ' columns, so the node at 360° is column 1.
            nodosLat = 10801
            nodosLon = 21601

        End If

        totalNodos = nodosLon * nodosLat

        ' Longitudes west of Greenwich are moved into the 0 to 360 range of the grid: -5 becomes
        ' 355.
        If lonPunto < 0 Then

            lonPunto = 360 + lonPunto

        End If

        ' EGM96 gives 360/1440 = 0.25 across and -180/720 = -0.25 down; the latitude step is
        ' negative because rows advance southward. EGM08 gives steps of 1/60 of a degree.
        pasoLonMalla = (lonB - lonA) / (nodosLon - 1)
        pasoLatMalla = (latB - latA) / (nodosLat - 1)

        ' Columns of the two nodes around the point: for EGM96 and longitude 10.3, 10.3/0.25 =
        ' 41.2 truncates to 41, giving columns 42 and 43.
        p4NN = Math.Truncate((lonPunto - lonA) / pasoLonMalla) + 1
        p3NN = Math.Truncate((lonPunto - lonA) / pasoLonMalla) + 2

        ' Rows of the two nodes around the point: latitude 40.1 gives (40.1 - 90)/-0.25 = 199.6,
        ' truncated to 199, so rows 200 and 201.
        p2NN = Math.Truncate((latPunto - latA) / pasoLatMalla) + 1
        p1NN = Math.Truncate((latPunto - latA) / pasoLatMalla) + 2

        ' For any longitude at or above zero the truncated index plus one is at least 1, so the
        ' first branch applies; for the example node 1 lies at 0 + 41 x 0.25 = 10.25.
        If Math.Truncate((lonPunto - lonA) / pasoLonMalla) + 1 > 0 Then

            lonNodo1 = lonA + ((p4NN - 1) * pasolatO)

        Else

            lonNodo1 = lonA + ((p4NN - nodosLon) * pasoLonMalla)

        End If

        If Math.Truncate((lonPunto - lonA) / pasoLonMalla) + 2 > 0 Then

            lonNodo2 = lonA + ((p3NN - 1) * pasolatO)

        Else

            lonNodo2 = lonA + ((p3NN - nodosLon) * pasolatO)

        End If

        If Math.Truncate((lonPunto - lonA) / pasoLonMalla) + 1 > 0 Then

            lonNodo3 = lonA + ((p4NN - 1) * pasolatO)

        Else

            lonNodo3 = lonA + ((p4NN - nodosLon) * pasoLonMalla)

        End If

        If Math.Truncate((lonPunto - lonA) / pasoLonMalla) + 2 > 0 Then

            lonNodo4 = lonA + ((p3NN - 1) * pasolatO)

        Else

            lonNodo4 = lonA + ((p3NN - nodosLon) * pasolatO)

        End If

        ' Row latitudes count down from 90: row 200 is at 90 - 199 x 0.25 = 40.25 and row 201 at
        ' 40.0, the point lying between them.
        latNodo1 = latA - ((p2NN - 1) * pasolongO)
        latNodo2 = latA - ((p2NN - 1) * pasolongO)
        latNodo3 = latA - ((p1NN - 1) * pasolongO)
        latNodo4 = latA - ((p1NN - 1) * pasolongO)
        If p3NN > 21600 Then p3NN = 1

        ' LonPant, LonP1ant, LatPant and LatP1ant hold the indices of the last cell looked up; the
        ' values are fetched again only when any of the four indices differs.
        If p4NN <> LonPant Or p3NN <> LonP1ant Or p2NN <> LatPant Or p1NN <> LatP1ant Then

            Call rut_obtener_ondulaciones(p4NN, p3NN, p2NN, p1NN, NN11, NN21, NN12, NN22)

            ' When finalizar is True after the lookup the routine returns at once, leaving NN and
            ' the cached indices and values as they were.
            If finalizar = True Then

                Me.Cursor = Cursors.Default

                Exit Sub

            End If

            ' Stores the new cell's indices and values so that following points in the same cell
            ' reuse them without another lookup.
            LonPant = p4NN
            LonP1ant = p3NN
            LatPant = p2NN
            LatP1ant = p1NN

            NN11ant = NN11
            NN21ant = NN21
            NN12ant = NN12
            NN22ant = NN22

        Else

            ' Same cell as the previous call, so the cached node values are reused.
            NN11 = NN11ant
            NN21 = NN21ant
            NN12 = NN12ant
            NN22 = NN22ant

        End If

        lonConsulta = lonPunto
        latNodoInf = latNodo1
        latNodoSup = latNodo3
        latConsulta = latPunto

        ' refe2 blends NN11 toward NN21 and refe3 blends NN12 toward NN22, each by the fraction of
        ' a step east of lonNodo1; in the example 0.05/0.25 = 0.2. Both grids set pasolatO equal
        ' to pasolongO, so either step serves as the divisor.
        refe2 = NN11 + (NN21 - NN11) * Math.Abs(lonPunto - lonNodo1) / pasolatO
        refe3 = NN12 + (NN22 - NN12) * Math.Abs(lonPunto - lonNodo1) / pasolongO

        ' The final blend moves from refe2 toward refe3 by the fraction of a step south of
        ' latNodo1; in the example |40.1 - 40.25|/0.25 = 0.6, so NN = refe2 + 0.6 (refe3 - refe2).
        NN = refe2 + (refe3 - refe2) * Math.Abs(latPunto - latNodo1) / pasolongO

        Me.Cursor = Cursors.Default

    End Sub

End Class
