' Converts a geodetic point, given as longitude and latitude in degrees, minutes and seconds plus
' ellipsoidal height, to plane coordinates in one of three projections chosen by an exact string
' match: Transverse Mercator, Lambert conformal conic with one standard parallel, or with two.
' Each branch returns easting, northing, the height unchanged, a point scale factor and a grid
' convergence angle split into degrees, minutes and seconds, all through ByRef parameters. The
' branches also read form state: the global or local ellipsoid axes, the zone numbers usocen and
' Huso1.Text, and the hemisphere labels. If the type string matches none of the three names, the
' outputs are left as the caller passed them.
Imports System.Math

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each degrees, minutes and seconds triple becomes decimal degrees as ((s/60)+m)/60+d, with
    ''' the parts added as given, so a negative angle needs all three parts negative. For example,
    ''' 40, 30, 36 gives 36/60=0.6, then 30.6/60=0.51, then 40.51, and -3, -30, 0 gives -3.5.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Proyectadas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal tipoproyectadas As String, ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)


        '-------------------------------------------------------------------------------------------------------------------------
        'PROYECCIONES CARTOGRAFICAS********************************************************************************************
        '-------------------------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------
        'PROYECCION TRANSVERSA MERCATOR********************************
        '--------------------------------------------------------------

        If tipoproyectadas = "Transversal Mercator" Then

            ' f1 is the central meridian and f2 the latitude of origin, both in decimal degrees.
            Dim f1 As Double
            Dim f2 As Double

            f1 = ((loncentraseg / 60) + loncentramin) / 60 + loncentragrad
            f2 = ((latcentraseg / 60) + latcentramin) / 60 + latcentragrad

            Dim LON As Double
            Dim LAT As Double

            LON = f1 * (pi / 180)
            LAT = f2 * (pi / 180)

            Dim lon1 As Double
            Dim lat1 As Double

            lon1 = ((lonsegundos / 60) + lonminutos) / 60 + longrados
            lat1 = ((latsegundos / 60) + latminutos) / 60 + latgrados

            Dim lonR As Double
            Dim latR As Double

            lonR = lon1 * (pi / 180)
            latR = lat1 * (pi / 180)


            ' The semi-axes are written into the shared facElipA/facElipB fields, so later code
            ' that reads them sees the ellipsoid used by the last conversion.
            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If

            'Primera exentricidad
            Dim ecuad As Double     'Cuadrado de la exentricidad
            Dim e As Double         'Módulo de la exentricidad

            ' First eccentricity squared is (a²−b²)/a². With a=5 and b=4 it is 9/25=0.36, so
            ' e=0.6.
            ecuad = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipA ^ 2)
            e = ecuad ^ (0.5)

            'Segunda exentricidad
            Dim ec2cuad As Double     'Cuadrado de la segunda exentricidad
            Dim ec2 As Double         'Módulo de la segunda exentricidad

            ' Second eccentricity squared is (a²−b²)/b². With a=5 and b=4 it is 9/16=0.5625, so
            ' ec2=0.75.
            ec2cuad = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipB ^ 2)
            ec2 = ec2cuad ^ (0.5)


            'Incremento de longitudes.............
            Dim incrlon As Double

            'COORDENADAS PLANAS***************
            'Para el punto de origen*******************************
            'Constantes
            Dim eta2 As Double          'Es una constante
            eta2 = ecuad * (Cos(LAT) ^ 2) / (1 - ecuad)

            'Diferencias de longitud
            incrlon = (lonR - LON) * Cos(LAT)

            ' The central zone is 59 or 60 and the point's zone is 1 or 2, so the point lies past
            ' the 180° meridian. The difference becomes 360−f1+lon1 degrees; for f1=177 and
            ' lon1=-177 that is 6° east.
            If (usocen = 60 Or usocen = 59) And (Huso1.Text = "1" Or Huso1.Text = "2") Then
                incrlon = (((180 - f1 + 180 + lon1) * pi) / 180) * Cos(LAT)
            End If

            ' This is the reverse crossing. (lonR−π)−(LON+π) equals lonR−LON−2π, so for LON=-177°
            ' and lon1=177° the result is 354°−360° = -6°.
            If (usocen = 1 Or usocen = 2) And (Huso1.Text = "60" Or Huso1.Text = "59") Then
                incrlon = ((lonR - pi) - (LON + pi)) * Cos(LAT)
            End If

            'Para el punto de origen*******************************

            Dim v2 As Double            'Radio de curvatura de la 1ª vertical a la latitud correspondiente al punto

            v2 = facElipA / ((1 - (ecuad * (Sin(LAT) ^ 2))) ^ (0.5))

            'Longitud del arco de meridiano (s)*************************
            Dim ss As Double

            ' Meridian arc length from the equator to the origin latitude, as a series in e² up to
            ' e⁶. At a zero origin latitude every sine term vanishes and ss is 0. The northing
            ' subtracts ss so that the origin latitude maps to the false northing.
            ss = facElipA * ((1 - ((e ^ 2) / 4) - ((3 * (e ^ 4)) / 64) - ((5 * (e ^ 6)) / 256)) * LAT - (((3 * (e ^ 2)) / 8) + ((3 * (e ^ 4)) / 32) + ((45 * (e ^ 6)) / 1024)) * Sin(2 * LAT) + (((15 * (e ^ 4)) / 256) + ((45 * (e ^ 6)) / 1024)) * Sin(4 * LAT) - ((35 * (e ^ 6)) / 3072) * Sin(6 * LAT))

            'Para el punto a transformar*******************************
            'Constantes
            Dim tan2 As Double
            tan2 = Tan(latR) ^ 2

            Dim eta1 As Double                 'Es una constante
            ' Because e²/(1−e²) equals e'², eta1 is the second eccentricity squared times cos² of
            ' the point latitude.
            eta1 = ecuad * (Cos(latR) ^ 2) / (1 - ecuad)

            Dim incrlat As Double

            'Diferencias de longitudes..........
            incrlat = (lonR - LON) * Cos(latR)

            If (usocen = 60 Or usocen = 59) And (Huso1.Text = "1" Or Huso1.Text = "2") Then
                incrlat = (((180 - f1 + 180 + lon1) * pi) / 180) * Cos(latR)
            End If

            If (usocen = 1 Or usocen = 2) And (Huso1.Text = "60" Or Huso1.Text = "59") Then
                incrlat = ((lonR - pi) - (LON + pi)) * Cos(latR)
            End If


            Dim v1 As Double
            ' Prime vertical radius at the point, a/√(1−e²sin²φ). It scales the easting and
            ' northing series.
            v1 = facElipA / ((1 - (ecuad * (Sin(latR) ^ 2))) ^ (0.5))

            'Longitud del arco de meridiano (s) *************************
            Dim s1 As Double                       'Cálculo del arco de meridiano
            s1 = facElipA * ((1 - ((e ^ 2) / 4) - ((3 * (e ^ 4)) / 64) - ((5 * (e ^ 6)) / 256)) * latR - (((3 * (e ^ 2)) / 8) + ((3 * (e ^ 4)) / 32) + ((45 * (e ^ 6)) / 1024)) * Sin(2 * latR) + (((15 * (e ^ 4)) / 256) + ((45 * (e ^ 6)) / 1024)) * Sin(4 * latR) - ((35 * (e ^ 6)) / 3072) * Sin(6 * latR))

            'Coeficiente del arco de meridiano
            Dim etasen As Double
            etasen = ec2 * (Cos(latR))

            'Otras constantes de cálculo
            Dim lonc As Double
            ' Plain longitude difference in radians, without the cosine factor, used for the
            ' convergence and the scale factor. It takes the same zone-crossing corrections as
            ' above.
            lonc = (lon1 - f1) * pi / 180               'Longitud en rad del punto menos el meridiano central
            If (usocen = 60 Or usocen = 59) And (Huso1.Text = "1" Or Huso1.Text = "2") Then
                lonc = (((180 - f1 + 180 + lon1) * pi) / 180)
            End If

            If (usocen = 1 Or usocen = 2) And (Huso1.Text = "60" Or Huso1.Text = "59") Then
                lonc = (lonR - pi) - (LON + pi)
            End If

            ' The grid convergence series is γ = l·sinφ + l³/3·sinφ·cos²φ·(1+3η²+2η⁴) +
            ' l⁵/15·sinφ·cos⁴φ·(2−tan²φ), where η = etasen. On the central meridian lonc=0, so
            ' γ=0.
            Dim eee As Double
            eee = (lonc) * Sin(latR)
            eee = eee + ((lonc ^ 3) / 3) * Sin(latR) * ((Cos(latR)) ^ 2) * (1 + 3 * (etasen ^ 2) + 2 * (etasen ^ 4))
            eee = eee + ((lonc ^ 5) / 15) * Sin(latR) * (Cos(latR) ^ 4) * (2 - ((Tan(latR)) ^ 2))

            Dim convrad As Double
            convrad = eee * 180 / pi

            ' The scale factor grows with the square of the distance from the central meridian. At
            ' lonc=0 both brackets equal 1 and kk equals factorescala.
            kk = factorescala * (1 + ((lonc ^ 2) / 2) * ((Cos(latR)) ^ 2) * (1 - ((Tan(latR)) ^ 2) + (etasen ^ 2))) * (1 + ((lonc ^ 2) / 2) * (Sin(latR)) ^ 2)

            ' Truncate cuts toward zero, so a negative angle keeps its sign in every part. For
            ' example, 1.5125 gives 1°, then 0.5125·60=30.75 gives 30', then 0.75·60 gives 45".
            ' The value -1.5125 gives -1, -30, -45.
            wwgrad = Truncate(convrad)
            wwmin = Truncate((convrad - wwgrad) * 60)
            wwseg = (((convrad - wwgrad) * 60) - wwmin) * 60

            'UTM..............................................
            Xsal = falsoeste + factorescala * v1 * (incrlat + ((1 - tan2 + eta1) * (incrlat ^ 3) / 6) + ((5 - (18 * tan2) + (tan2 ^ 2) + (72 * eta1) - (58 * ec2cuad)) * (incrlat ^ 5) / 120))

            'UTM........................ nort
            Ysal = falsonorte + factorescala * (s1 - ss + v1 * Tan(latR) * (((incrlat ^ 2) / 2) + ((5 - tan2 + (9 * eta1) + (4 * (eta1 ^ 2))) * (incrlat ^ 4) / 24) + ((61 - (58 * tan2) + (tan2 ^ 2) + (600 * eta1) - (330 * ec2cuad)) * (incrlat ^ 6) / 720)))

            Zsal = Helip

            ' A label starting with "S" negates the whole northing, false northing included. In
            ' the same way, "O" or "W" negates the whole easting.
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Ysal = -Ysal
            End If


            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xsal = -Xsal
            End If

        End If

        '-----------------------------------------------------------------------------
        'CÓNICA CONFORME DE LAMBERT****************************************************
        '-----------------------------------------------------------------------------
        If tipoproyectadas = "Lambert (1SP)" Then
            'Datos requeridos en Grados Minutos y segundos y en su valor final en radianes
            Dim f1 As Double
            Dim f2 As Double

            'Coordenadas planas*********************************************************
            'Radianes
            f1 = ((loncentraseg / 60) + loncentramin) / 60 + loncentragrad
            f2 = ((latcentraseg / 60) + latcentramin) / 60 + latcentragrad

            Dim LON As Double
            Dim LAT As Double

            LON = f1 * (pi / 180)
            LAT = f2 * (pi / 180)

            Dim lon1 As Double
            Dim lat1 As Double

            lon1 = ((lonsegundos / 60) + lonminutos) / 60 + longrados
            lat1 = ((latsegundos / 60) + latminutos) / 60 + latgrados

            Dim lonR As Double
            Dim latR As Double

            lonR = lon1 * (pi / 180)                '**********************************
            latR = lat1 * (pi / 180)                '**********************************

            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If

            'Primera exentricidad
            Dim ecuad As Double     'Cuadrado de la excentricidad
            Dim e As Double         'Módulo de la excentricidad

            ecuad = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipA ^ 2)
            e = ecuad ^ (0.5)


            'Para el punto de origen*******************************

            Dim v1 As Double            'Radio de curvatura de la 1ª vertical a la latitud correspondiente al origen

            ' Prime vertical radius at the origin latitude, N0.
            v1 = facElipA / ((1 - (ecuad * (Sin(LAT) ^ 2))) ^ (0.5))

            'Radio del paralelo de origen............
            Dim seni As Double
            ' N0·cot(φ0) is the cone radius of the origin parallel. The northing is measured from
            ' it, and the cone constant used below is sin(φ0). An origin latitude of zero makes
            ' 1/Tan(LAT) infinite, so the origin must lie off the equator.
            seni = v1 * 1 / Tan(LAT)

            Dim iniciolon As Double
            iniciolon = v1 * (1 / Tan(LAT)) * ((Tan((pi / 4) + (LAT / 2)) * (((1 - (e * Sin(LAT))) / (1 + (e * Sin(LAT)))) ^ (e / 2))) ^ Sin(LAT))

            'Radio del paralelo del punto...............
            Dim rd As Double
            ' Cone radius of the point. When the point latitude equals the origin latitude, this
            ' bracket is the reciprocal of the one in iniciolon, so rd reduces to seni.
            rd = iniciolon * ((Tan((pi / 4) - (latR / 2)) * (((1 + (e * Sin(latR))) / (1 - (e * Sin(latR)))) ^ (e / 2))) ^ Sin(LAT))

            'Radio de curvatura de la 1ª vertical en el punto
            Dim v2 As Double
            ' Prime vertical radius at the point, needed only for the scale factor.
            v2 = facElipA / ((1 - (ecuad * (Sin(latR) ^ 2))) ^ (0.5))

            Dim incrlon As Double
            ' Polar angle on the cone, n·Δλ with n=sin(φ0). It also serves as the convergence.
            ' With an origin at 40° and Δλ=1°, this is about 0.643°.
            incrlon = (lonR - LON) * Sin(LAT)

            Dim convrad As Double
            convrad = incrlon * 180 / pi

            'Calculo final de los valores de salida
            Xsal = falsoeste + factorescala * rd * Sin((lonR - LON) * Sin(LAT))
            ' At the origin point rd equals seni and the angle is 0, so Ysal equals the false
            ' northing.
            Ysal = falsonorte + factorescala * (seni - (rd * Cos((lonR - LON) * Sin(LAT))))
            Zsal = Helip
            ' kk is k0·r·n/(N·cosφ). At the origin, rd=N0·cotφ0 and v2=N0, so this reduces to k0.
            kk = factorescala * rd / (v2 * Cos(latR)) * Sin(LAT)

            wwgrad = Truncate(convrad)
            wwmin = Truncate((convrad - wwgrad) * 60)
            wwseg = (((convrad - wwgrad) * 60) - wwmin) * 60
        End If

        '-----------------------------------------------------------------------------------------------------
        'CÓNICA CONFORME DE LAMBERT  DOS PARALELOS TIPICOS******************************************************
        '-----------------------------------------------------------------------------------------------------

        If tipoproyectadas = "Lambert (2SP)" Then

            '.........................................................
            'Datos requeridos en radianes

            Dim f1 As Double
            Dim f2 As Double

            'Coordenadas planas*********************************************************
            'Radianes...............................................................
            f1 = ((loncentraseg / 60) + loncentramin) / 60 + loncentragrad
            f2 = ((latcentraseg / 60) + latcentramin) / 60 + latcentragrad

            Dim LON As Double
            Dim LAT As Double

            LON = f1 * (pi / 180)
            LAT = f2 * (pi / 180)

            Dim lon1 As Double
            Dim lat1 As Double

            lon1 = ((lonsegundos / 60) + lonminutos) / 60 + longrados
            lat1 = ((latsegundos / 60) + latminutos) / 60 + latgrados

            Dim lonR As Double
            Dim latR As Double

            lonR = lon1 * (pi / 180)
            latR = lat1 * (pi / 180)

            Dim paralelo1 As Double
            Dim paralelo2 As Double
            Dim paralelo1R As Double
            Dim paralelo2R As Double

            ' The two standard parallels are converted like the other angles, first to decimal
            ' degrees and then to radians.
            paralelo1 = ((paralelo1seg / 60) + paralelo1min) / 60 + paralelo1grad
            paralelo2 = ((paralelo2seg / 60) + paralelo2min) / 60 + paralelo2grad

            paralelo1R = paralelo1 * (pi / 180)
            paralelo2R = paralelo2 * (pi / 180)

            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If

            'Primera exentricidad
            Dim ecuad As Double     'Cuadrado de la excentricidad
            Dim e As Double         'Módulo de la excentricidad

            ecuad = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipA ^ 2)
            e = ecuad ^ (0.5)

            'PRECALCULOS de constantes y cosenos y senos
            Dim m1 As Double
            Dim m2 As Double
            Dim tpunto As Double
            Dim t1 As Double
            Dim t2 As Double
            Dim tF As Double


            ' m = cosφ/√(1−e²sin²φ) and t = tan(π/4−φ/2)/((1−e·sinφ)/(1+e·sinφ))^(e/2) are
            ' evaluated for the point, both parallels and the origin latitude (tF).
            m1 = Cos(paralelo1R) / ((1 - ((e ^ 2) * (Sin(paralelo1R) ^ 2))) ^ 0.5)
            tpunto = Tan((pi / 4) - (latR / 2)) / (((1 - (e * Sin(latR))) / (1 + (e * Sin(latR)))) ^ (e / 2))
            t1 = Tan((pi / 4) - (paralelo1R / 2)) / (((1 - (e * Sin(paralelo1R))) / (1 + (e * Sin(paralelo1R)))) ^ (e / 2))
            m2 = Cos(paralelo2R) / ((1 - ((e ^ 2) * (Sin(paralelo2R) ^ 2))) ^ 0.5)
            tF = Tan((pi / 4) - (LAT / 2)) / (((1 - (e * Sin(LAT))) / (1 + (e * Sin(LAT)))) ^ (e / 2))
            t2 = Tan((pi / 4) - (paralelo2R / 2)) / (((1 - (e * Sin(paralelo2R))) / (1 + (e * Sin(paralelo2R)))) ^ (e / 2))

            'Factores de cálculo*************************
            Dim nfactor As Double
            ' Cone constant n = (ln m1 − ln m2)/(ln t1 − ln t2). Equal standard parallels make
            ' this 0/0, so the two must differ.
            nfactor = ((Log(m1)) - (Log(m2))) / ((Log(t1)) - (Log(t2)))
            Dim ffactor As Double
            ' F = m1/(n·t1ⁿ), so that the scale is true along the first parallel.
            ffactor = (m1 / (nfactor * ((t1) ^ nfactor)))
            Dim rfactor As Double
            Dim rfactor2 As Double
            ' Radius to the point is a·F·tⁿ. rfactor2 is the same formula at the origin latitude,
            ' and the northing is measured from that radius.
            rfactor = facElipA * ffactor * (tpunto ^ nfactor) * (1)

            Dim zeta As Double
            ' Polar angle n·(λ−λ0), also returned as the convergence angle.
            zeta = nfactor * (lonR - LON)

            rfactor2 = facElipA * ffactor * (tF ^ nfactor) * (1)

            Dim etorigen As Double
            ' etorigen is always zero, so zeta−etorigen equals zeta.
            etorigen = 0 * pi / 180

            Dim et1 As Double
            ' m evaluated at the point latitude, so that kk = r·n/(a·m).
            et1 = Cos(latR) / ((1 - (ecuad * (Sin(latR) ^ 2))) ^ (0.5))

            ' At the origin latitude on the central meridian, zeta is 0 and rfactor equals
            ' rfactor2. The outputs then reduce to the false easting and false northing.
            Xsal = falsoeste + rfactor * (Sin(zeta - etorigen))
            Ysal = falsonorte + rfactor2 - (rfactor * (Cos(zeta - etorigen)))
            Zsal = Helip
            kk = (rfactor * nfactor) / (facElipA * et1)

            Dim convrad As Double
            ' The convergence in degrees is split by the same truncation as in the other two
            ' branches.
            convrad = zeta * 180 / pi

            wwgrad = Truncate(convrad)
            wwmin = Truncate((convrad - wwgrad) * 60)
            wwseg = (((convrad - wwgrad) * 60) - wwmin) * 60

        End If

    End Sub

End Class
