' Converts between UTM grid coordinates and geodetic latitude and longitude on the ellipsoid that
' ambito selects, with a fixed scale factor of 0.9996, zones 6° wide, a false easting of 500000
' and a false northing of 10000000 in the south. Results come back through ByRef arguments as
' degree, minute and second parts, together with the point scale factor and the meridian
' convergence. Zone, hemisphere and latitude band are also written to form controls. The two
' routines share Husoforzado and ValHusoforzado: the geodetic-to-UTM pass records the zone it
' computed, and the UTM-to-geodetic pass applies it once. Geodetic-to-UTM may first compute the
' geoid undulation and, on one branch, restart the calculation through Calcular.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    Private Sub trans_ProyectadasUTM_Geodesicas(ByVal ambito As String, _
                                                ByVal Xentra As Double, ByVal Yentra As Double, _
                                                ByVal Zentra As Double, ByVal ZZentra As Double, _
                                                ByVal Huso11 As Integer, ByVal Hemi11 As String, _
        ByRef longrad As Double, ByRef lonmin As Double, _
                                                ByRef lonseg As Double, ByRef latgrad As Double, _
                                                ByRef latmin As Double, ByRef latseg As Double, _
        ByRef cotaelip As Double, ByRef zorto As Double, _
        ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, _
        ByRef wwseg As Double) 'los datos salen en la pantalla principal


        'PROYECTADAS UTM CON EL AIRY MODIFICADO A GEODÉSICAS EN POSICION Y COTAS con 3 cifras decimales
        'codigo provisional para Canarias

        Dim k0, ee, p As Double
        Dim m1, m2, m4, m6, m8 As Double
        Dim e11, e22, e33, e44 As Double

        Dim Gradi11, Gradi22 As Double
        Dim N, N1, N2, N3, N4 As Double
        Dim M As Double
        Dim Delta, Delta1, Delta2, Delta3 As Double
        Dim lat1exc, lat2exc As Double
        Dim Y0, X0 As Double
        Dim LongZ11 As Double
        Dim radoforzado As Double
        Dim Vt As Double
        Dim Xutm, Yutm As Double
        Dim i2 As Integer
        Dim a, B, dist, latrad, longrad2 As Double
        Dim lonZ2 As Double
        Dim lrad, lonDec, latDec, zonauso1 As Double
        Dim ep22, v2, MC0Z, ar1, epv As Double
        Dim ar2, s7, L1 As Double
        Dim xhela As Double
        Dim h1, h3 As Double
        Dim SEG7 As String

        ' If a forced zone is pending, it replaces Huso11 for this call. Huso1 is searched by the
        ' Str() text form, and an entry that is not found is appended and shown in red. Clearing
        ' the flag afterwards makes the override apply only once.
        Huso1.ForeColor = Color.Black
        If Husoforzado = True Then
            For i2 = 0 To Huso1.Items.Count - 1
                If Huso1.Items(i2) = Str(ValHusoforzado) Then Exit For
            Next
            If i2 > Huso1.Items.Count - 1 Then
                Huso1.Items.Add(ValHusoforzado)
                Huso1.ForeColor = Color.Red
            End If
            Huso1.Text = ValHusoforzado
            Huso11 = ValHusoforzado
            Husoforzado = False
        End If


        SEG7 = ""

        rut_buscardatos_proyectada(SEG7, Y0, X0, p, e33, Delta, Delta1, Delta2, Delta3, k0, N4, M, Gradi11, Gradi22, ar1, ar2)

        ' The semiaxes are copied into the shared facElipA and facElipB, so every formula below
        ' uses the ellipsoid that ambito picks.
        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        k0 = 0.9996
        ' ee is e² and ep22 is e'², the second eccentricity squared; e11 and e22 are their square
        ' roots, which the series below raise to powers.
        ee = ((facElipA) ^ 2 - (facElipB) ^ 2) / (facElipA) ^ 2
        e11 = ((ee)) ^ (1 / 2)
        ep22 = ((facElipA) ^ 2 - (facElipB) ^ 2) / (facElipB) ^ 2
        e22 = ((ep22)) ^ (1 / 2)

        'TRANSFORMACION PROYECTALAS UTM A GEODESICAS coordenadas UTM : Y4,X4,Y4+0,XX4=500.000,YY4=10.000.000

        Xutm = Xentra - 500000
        ' The false easting has just been removed; here the false northing is removed as well, and
        ' any Hemi11 other than "N" is treated as south.
        If Hemi11 = "N" Then Yutm = Yentra Else Yutm = Yentra - 10000000

        'CALCULO Longitud central del huso 

        LongZ11 = (Huso11 - 30) * 6 - 3

        'CALCULO DE LAT SI YA TENEMOS LA Y Y X

        m2 = 1 + (3 / 4) * (e11 ^ 2) + (45 / 64) * (e11 ^ 4) + (175 / 256) * (e11 ^ 6) + _
            (11025 / 16384) * (e11 ^ 8)
        ' The central meridian computed above is (Huso11 − 30)·6 − 3 degrees, so zone 28 gives −15
        ' and zone 31 gives 3. These e-power coefficients build the meridian arc M(φ) =
        ' a(1−e²)(m2·φ − m4/2·sin2φ + m6/4·sin4φ − m8/6·sin6φ + m1/8·sin8φ).
        m4 = (3 / 4) * (e11 ^ 2) + (15 / 16) * (e11 ^ 4) + _
           (525 / 512) * (e11 ^ 6) + (2205 / 2048) * (e11 ^ 8)
        m6 = (15 / 64) * (e11 ^ 4) + (105 / 256) * (e11 ^ 6) + _
            (2205 / 4096) * (e11 ^ 8)
        m8 = (35 / 512) * (e11 ^ 6) + (315 / 2048) * (e11 ^ 8)
        m1 = (315 / 16384) * (e11 ^ 8)

        ' Dividing by k0 turns the grid northing into the true meridian arc length from the
        ' equator.
        e44 = Yutm / k0

        ' Footpoint latitude: it starts from the arc divided by the leading series term, and each
        ' of the four corrections below subtracts (M(φ) − arc)/(a(1−e²)m2). There is no
        ' convergence test, so the result is whatever four steps reach.
        radoforzado = e44 / (facElipA * (1 - ee) * (m2))
        N = facElipA * (1 - ee) * (m2 * radoforzado - m4 / 2 * Math.Sin(2 * radoforzado) + _
            m6 / 4 * Math.Sin(4 * radoforzado) - m8 / 6 * Math.Sin(6 * radoforzado) + m1 / 8 * Math.Sin(8 * radoforzado))

        radoforzado = radoforzado - ((N - e44) / (facElipA * (1 - ee) * (m2)))
        N1 = facElipA * (1 - ee) * (m2 * radoforzado - m4 / 2 * Math.Sin(2 * radoforzado) + _
            m6 / 4 * Math.Sin(4 * radoforzado) - m8 / 6 * Math.Sin(6 * radoforzado) + m1 / 8 * Math.Sin(8 * radoforzado))

        radoforzado = radoforzado - ((N1 - e44) / (facElipA * (1 - ee) * (m2)))
        N2 = facElipA * (1 - ee) * (m2 * radoforzado - m4 / 2 * Math.Sin(2 * radoforzado) + _
            m6 / 4 * Math.Sin(4 * radoforzado) - m8 / 6 * Math.Sin(6 * radoforzado) + m1 / 8 * Math.Sin(8 * radoforzado))

        radoforzado = radoforzado - ((N2 - e44) / (facElipA * (1 - ee) * (m2)))
        N3 = facElipA * (1 - ee) * (m2 * radoforzado - m4 / 2 * Math.Sin(2 * radoforzado) + _
            m6 / 4 * Math.Sin(4 * radoforzado) - m8 / 6 * Math.Sin(6 * radoforzado) + m1 / 8 * Math.Sin(8 * radoforzado))



        radoforzado = radoforzado - ((N3 - e44) / (facElipA * (1 - ee) * (m2)))
        ' v2 is the prime-vertical radius of curvature and epv is e'·cosφ, both taken at the
        ' footpoint latitude, where every later series is evaluated.
        v2 = facElipA / ((1 - ee * (Math.Sin(radoforzado) ^ 2)) ^ (1 / 2))
        epv = e22 * Math.Cos(radoforzado)
        ' Meridian convergence in radians, as an odd series in the easting; xhela converts it to
        ' degrees.
        Vt = Xutm / (v2 * k0) * Math.Tan(radoforzado) - (Xutm ^ 3) / (3 * (v2 ^ 3) * (k0 ^ 3)) * Math.Tan(radoforzado) * _
            (1 + (Math.Tan(radoforzado) ^ 2) - (epv ^ 2) - 2 * (epv ^ 4)) + (Xutm ^ 5) / (15 * (v2 ^ 5) * (k0 ^ 5)) * Math.Tan(radoforzado) * _
            (2 + 5 * (Math.Tan(radoforzado) ^ 2) + 3 * (Math.Tan(radoforzado) ^ 4))

        xhela = (Vt * 180) / pi
        'ESCALA
        a = 1 / (v2 * Math.Cos(radoforzado))
        ' These coefficients form the odd-power series in x = Xutm/k0 that gives s7, the longitude
        ' difference from the central meridian in radians.
        B = 1 / (6 * (v2 ^ 3) * Math.Cos(radoforzado)) * (1 + 2 * (Math.Tan(radoforzado) ^ 2) + epv ^ 2)
        dist = 1 / (120 * v2 ^ 5 * Math.Cos(radoforzado)) * (5 + 28 * (Math.Tan(radoforzado) ^ 2) + 24 * Math.Tan(radoforzado) ^ 4 + 6 * epv ^ 2 + 8 * epv ^ 2 * (Math.Tan(radoforzado) ^ 2))
        longrad2 = 1 / (5040 * v2 ^ 7 * Math.Cos(radoforzado)) * (61 + 662 * (Math.Tan(radoforzado) ^ 2) + 1320 * Math.Tan(radoforzado) ^ 4 + 720 * Math.Tan(radoforzado) ^ 6)

        'latitud 
        h1 = (Math.Tan(radoforzado) / (2 * v2 ^ 2)) * (1 + epv ^ 2)
        ' These are the even-power latitude coefficients. L1 combines them into a correction to
        ' the footpoint latitude; its leading −h1·x² term lowers the latitude in the north as the
        ' point moves off the central meridian.
        h3 = (Math.Tan(radoforzado) / (24 * v2 ^ 4)) * (5 + 3 * Math.Tan(radoforzado) ^ 2 + (6 * epv ^ 2) - (6 * epv ^ 2) * (Math.Tan(radoforzado)) ^ 2 - (3 * epv ^ 4) - (9 * epv ^ 4) * (Math.Tan(radoforzado)) ^ 2)
        lat1exc = (Math.Tan(radoforzado) / (720 * v2 ^ 6)) * (61 + 90 * Math.Tan(radoforzado) ^ 2 + 45 * Math.Tan(radoforzado) ^ 4 + 107 * epv ^ 2 - 162 * epv ^ 2 * Math.Tan(radoforzado) ^ 2 - 45 * epv ^ 2 * Math.Tan(radoforzado) ^ 4)
        lat2exc = (Math.Tan(radoforzado) / (40320 * v2 ^ 8)) * (1385 + 3633 * Math.Tan(radoforzado) ^ 2 + 4095 * Math.Tan(radoforzado) ^ 4 + 1575 * Math.Tan(radoforzado) ^ 6)
        L1 = -h1 * ((Xutm / k0) ^ 2) + h3 * ((Xutm / k0) ^ 4) - lat1exc * ((Xutm / k0) ^ 6) + lat2exc * ((Xutm / k0) ^ 8)
        s7 = a * (Xutm / k0) - B * (Xutm / k0) ^ 3 + dist * (Xutm / k0) ^ 5 - longrad2 * (Xutm / k0) ^ 7
        lonZ2 = (L1 * 180) / pi
        latrad = (s7 * 180) / pi


        'volver pasar radianes a decimales
        MC0Z = LongZ11 * pi / 180 + s7
        ' Longitude is the central meridian in radians plus s7, and latitude is the footpoint plus
        ' L1; both are then converted to decimal degrees.
        lrad = radoforzado + L1
        lonDec = (MC0Z * 180) / pi
        latDec = (lrad * 180) / pi

        ' Math.Truncate rounds toward zero, so a negative value keeps its sign in all three parts:
        ' −2.5° gives −2, −30 and 0. The longitude and latitude splits below behave the same way.
        wwgrad = Math.Truncate(xhela)
        wwmin = Math.Truncate((xhela - wwgrad) * 60)
        wwseg = ((xhela - wwgrad) * 60 - wwmin) * 60

        ' Point scale factor from s7 and the final latitude; on the central meridian s7 is 0 and
        ' kk equals k0.
        kk = k0 * (1 + (s7 ^ 2) / 2 * ((Math.Cos(lrad)) ^ 2) * (1 - (Math.Tan(lrad)) ^ 2 + (epv) ^ 2)) * (1 + (s7 ^ 2) / 2 * (Math.Sin(lrad)) ^ 2)

        'volver a pasar a grad minutos

        longrad = Math.Truncate(lonDec)
        lonmin = Math.Truncate((lonDec - longrad) * 60)
        lonseg = ((lonDec - longrad) * 60 - lonmin) * 60

        latgrad = Math.Truncate(latDec)
        latmin = Math.Truncate((latDec - latgrad) * 60)
        latseg = ((latDec - latgrad) * 60 - latmin) * 60

        ' Heights pass through unchanged, because this direction does no geoid work.
        cotaelip = Zentra
        zorto = ZZentra
        'visualizo la letra de uso

        zonauso1 = Math.Truncate(latDec / 8 + 11)
        ' Band index Truncate(lat/8 + 11): 28.1° gives 14 and −79° gives 1. Indices outside 1–20,
        ' such as any latitude of 80°N or more, leave letrauso unchanged.
        If zonauso1 >= 1 And zonauso1 <= 20 Then
            letrauso.Text = matzonaUSO(zonauso1)
        End If

    End Sub


    Private Sub trans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, _
                                ByVal lonsegundos As Double, ByVal latgrados As Double, _
                                ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, _
                                ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, _
                                ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        'GEODESICAS PROYECTADAS UTM AIRY MODIFICADO
        Dim k0, ee As Double, ee11, epe22 As Double
        Dim m11 As Double, m2 As Double
        Dim m3 As Double, m4 As Double, m5 As Double
        Dim e1 As Double, e22 As Double
        Dim e3 As Double, e4 As Double
        Dim e5 As Double, e8 As Double

        Dim Grad11 As Double, Grad22 As Double
        Dim N As Double, N11 As Double, N22 As Double, N33 As Double
        Dim M As Double, Delta22 As Double, Delta33 As Double
        Dim long00 As Double, lat11 As Double
        Dim lrad As Double, latrad As Double
        Dim hus As Integer
        Dim i3 As Integer
        Dim A1 As Double, B1 As Double, C11 As Double, D1 As Double
        Dim E2 As Double, F1 As Double, G1 As Double, H1 As Double, I1 As Double
        Dim MC As Double
        Dim epv As Double, v1 As Double, m1 As Double, ONDULACION11 As Double
        Dim MCNN, s3 As Double
        Dim x1, y1, zonauso1 As Double
        Dim xhelip As Double
        Dim SEG8 As String

        ' The geoid step runs only for the global ellipsoid, when a geoid other than frase37 is
        ' selected and CalOndulacionFets is not set. Going iz_de, opH1g decides which height is
        ' the input: with it checked, Zorto = Helip − N; otherwise Helip = N + Zorto.
        If DireccionConversion = "iz_de" And ambito = "global" And ComboGeoide.Text <> frase37 And Not CalOndulacionFets Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ONDULACION11)
            ' If the undulation routine sets finalizar, this returns before any ByRef output is
            ' written.
            If finalizar = True Then Return
            If opH1g.Checked Then
                Zorto = Helip - ONDULACION11
            Else
                Helip = ONDULACION11 + Zorto
            End If
            Zortogeneral = Zorto
            textZ1p.Text = Format(Helip, "0.000")
            textZZ1p.Text = Format(Zorto, "0.000")
            textNN1p.Text = Format(ONDULACION11, "0.000")

            TextHelip1.Text = Format(Helip, "0.000")
            textZelip1.Text = Format(Zorto, "0.000")
            textNN1g.Text = Format(ONDULACION11, "0.000")
        ElseIf DireccionConversion = "de_iz" And ambito = "global" And ComboGeoide.Text <> frase37 And Not CalOndulacionFets Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ONDULACION11)
            If finalizar = True Then Return
            Zorto = Helip - ONDULACION11

            Zortogeneral = Zorto
            textZ1p.Text = Format(Helip, "0.000")
            textZZ1p.Text = Format(Zorto, "0.000")
            textNN1p.Text = Format(ONDULACION11, "0.000")

            TextHelip1.Text = Format(Helip, "0.000")
            textZelip1.Text = Format(Zorto, "0.000")
            textNN1g.Text = Format(ONDULACION11, "0.000")
            'pto2
            If opH2p.Checked Or recalcular_ProProUTM Then
                textZZ2p.Text = Format(Zorto, "0.000")
                MCNN = Val(textZ2p.Text) - Zorto
                textNN2p.Text = Format(MCNN, "0.000")

                textZelip2.Text = Format(Zorto, "0.000")
                MCNN = Val(textHelip2.Text) - Zorto
                textNN2g.Text = Format(MCNN, "0.000")
            Else
                MCNN = Val(textZZ2p.Text) - Zorto
                textZ2p.Text = Format(MCNN + Val(textZZ2p.Text), "0.000")
                textHelip2.Text = Format(MCNN + Val(textZZ2p.Text), "0.000")
                recalcular_ProProUTM = True
                CalOndulacionFets = False
                DireccionConversion = "de_iz"
                Calcular(DireccionConversion)
                finalizar_calculos = True
                Return
            End If
            ' Marks the undulation as done, so later calls skip the geoid step until the flag is
            ' cleared.
            CalOndulacionFets = True
        Else
        End If

        SEG8 = ""

        rut_buscardatos_proyectada(SEG8, ee11, e3, e4, e5, e8, Grad11, Grad22, N, k0, N11, N22, N33, M, Delta22, Delta33)

        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        'el sistema WGS84 usa 0.9996 como factor escala en su versión UTM
        k0 = 0.9996
        ' These are the same eccentricity terms as in the inverse routine.
        ee = ((facElipA) ^ 2 - (facElipB) ^ 2) / (facElipA) ^ 2 'vamos a la cuadrada
        e1 = ((ee)) ^ (1 / 2)
        epe22 = ((facElipA) ^ 2 - (facElipB) ^ 2) / (facElipB) ^ 2
        e22 = ((epe22)) ^ (1 / 2)

        'TRANSFORMACION GEODESICAS A PROYECTADAS , PASAMOS LAT Y LONG A RADIANES

        long00 = (((lonsegundos / 60 + lonminutos) / 60) + longrados)
        ' Sexagesimal parts are summed, so a western or southern value needs all three parts
        ' negative: −15, −30, 0 gives −15.5.
        lat11 = (((latsegundos / 60 + latminutos) / 60) + latgrados)
        lrad = long00 * (pi / 180)
        latrad = lat11 * (pi / 180)

        'cambia Dic-08 passava lo del huso 28N (que calculaba aquí) a 29N
        'a calcular global ve el huso calculando X e Y
        hus = Math.Truncate((180 + long00) / 6) + 1

        ' Zone from longitude: −15.5° gives Truncate(164.5/6) + 1 = 28. The flag is raised before
        ' the check. If Huso1 already shows this zone, the flag stays raised and the next
        ' UTM-to-geodetic call applies hus; if not, the list is updated here and the flag is
        ' cleared.
        Husoforzado = True
        ValHusoforzado = hus
        If Val(Huso1.Text) <> hus Then
            Huso1.ForeColor = Color.Black
            If Husoforzado = True Then
                For i3 = 0 To Huso1.Items.Count - 1
                    If Huso1.Items(i3) = Str(ValHusoforzado) Then Exit For
                Next
                If i3 > Huso1.Items.Count - 1 Then
                    Huso1.Items.Add(ValHusoforzado)
                    Huso1.ForeColor = Color.Red
                End If
                Huso1.Text = ValHusoforzado
                Husoforzado = False
            End If
        End If

        'PASAMOS LA LONGITUD Y LATITUD RELATIVA AL H DE ORIGEN, op DEL PTO 0
        MC = (hus - 30) * 6 - 3
        ' MC is the zone's central meridian in degrees (zone 28 gives −15), and zonauso1 is the
        ' same latitude band index as in the inverse routine.
        zonauso1 = Math.Truncate(lat11 / 8 + 11)

        ' Radius and e'·cosφ are taken at the point's own latitude. A1 is the longitude difference
        ' from MC in radians: −15.5° in zone 28 gives −0.5°, about −0.00873.
        v1 = facElipA / ((1 - ee * (Math.Sin(latrad) ^ 2)) ^ (1 / 2))
        epv = e22 * Math.Cos(latrad)
        A1 = ((long00 - MC) * pi) / 180
        ' These are the transverse Mercator series coefficients: the odd ones build the easting
        ' and the even ones the northing. C11, D1, G1 and H1 carry a negative sign here and are
        ' subtracted below, so those terms end up positive.
        B1 = v1 * Math.Cos(latrad)
        C11 = (((-1 / 2) * v1 * (Math.Cos(latrad) ^ 2) * Math.Tan(latrad)))
        D1 = (((-1 / 6) * v1 * (Math.Cos(latrad) ^ 3) * (1 - (Math.Tan(latrad)) ^ 2 + epv ^ 2)))
        E2 = (((1 / 24) * v1 * (Math.Cos(latrad) ^ 4) * Math.Tan(latrad) * (5 - Math.Tan(latrad) ^ 2 + 9 * epv ^ 2 + 4 * epv ^ 4)))
        F1 = ((1 / 120) * v1 * (Math.Cos(latrad) ^ 5) * (5 - 18 * (Math.Tan(latrad) ^ 2) + Math.Tan(latrad) ^ 4 + 14 * epv ^ 2 - 58 * epv ^ 2 * Math.Tan(latrad) ^ 2))
        G1 = ((-1 / 720) * v1 * (Math.Cos(latrad) ^ 6) * Math.Tan(latrad) * _
            (61 - 58 * Math.Tan(latrad) ^ 2 + Math.Tan(latrad) ^ 4 + 270 * epv ^ 2 - 330 * epv ^ 2 * Math.Tan(latrad) ^ 2))
        H1 = ((-1 / 5040) * v1 * (Math.Cos(latrad) ^ 7) * _
            (61 - 479 * Math.Tan(latrad) ^ 2 + 179 * Math.Tan(latrad) ^ 4 - Math.Tan(latrad) ^ 6))
        I1 = ((1 / 40320) * v1 * (Math.Cos(latrad) ^ 8) * Math.Tan(latrad) * (1385 - 3111 * (Math.Tan(latrad) ^ 2) + 543 * Math.Tan(latrad) ^ 4 - ((Math.Tan(latrad)) ^ 6)))

        ' Meridian arc from the equator to the point's latitude, using the same series as the
        ' inverse routine; it is the northing on the central meridian before scaling.
        m11 = (1 + (3 / 4) * e1 ^ 2 + (45 / 64) * (e1 ^ 4) + (175 / 256) * (e1 ^ 6) + (11025 / 16384) * (e1 ^ 8))
        m2 = (3 / 4) * (e1 ^ 2) + (15 / 16) * (e1 ^ 4) + (525 / 512) * (e1 ^ 6) + (2205 / 2048) * (e1 ^ 8)
        m3 = (15 / 64) * (e1 ^ 4) + (105 / 256) * (e1 ^ 6) + (2205 / 4096) * (e1 ^ 8)
        m4 = (35 / 512) * (e1 ^ 6) + (315 / 2048) * (e1 ^ 8)
        m5 = (315 / 16384) * (e1 ^ 8)
        m1 = facElipA * (1 - ee) * (m11 * latrad - m2 / 2 * Math.Sin(2 * latrad) + _
            m3 / 4 * Math.Sin(4 * latrad) - m4 / 6 * Math.Sin(6 * latrad) + m5 / 8 * Math.Sin(8 * latrad))

        ' In this routine's naming y1 is the easting and x1 the northing, both scaled by k0. With
        ' A1 = 0, y1 is 0 and x1 is k0 times the meridian arc.
        y1 = (B1 * A1 - D1 * A1 ^ 3 + F1 * (A1 ^ 5) - H1 * (A1 ^ 7)) * k0
        x1 = (m1 - C11 * (A1 ^ 2) + E2 * A1 ^ 4 - G1 * A1 ^ 6 + I1 * A1 ^ 8) * k0

        '2006
        s3 = (A1 * Math.Sin(latrad)) + (((A1 ^ 3) / 3) * Math.Sin(latrad) * (Math.Cos(latrad)) ^ 2 * (1 + 3 * (epv ^ 2) + 2 * epv ^ 4)) + A1 ^ 5 / 15 * Math.Sin(latrad) * Math.Cos(latrad) ^ 4 * (2 - Math.Tan(latrad) ^ 2)
        ' s3 is the meridian convergence series in radians; xhelip holds it in degrees.
        xhelip = (s3 * 180) / pi

        'ESCALA
        kk = k0 * (1 + (A1 ^ 2) / 2 * ((Math.Cos(latrad)) ^ 2) * (1 - _
            (Math.Tan(latrad)) ^ 2 + (epv ^ 2))) * (1 + (A1 ^ 2) / 2 * (Math.Sin(latrad) ^ 2))

        ' kk, computed just above, is the point scale factor and equals k0 when A1 = 0. The
        ' convergence is split with Math.Truncate, so a negative value keeps its sign in every
        ' part.
        wwgrad = Math.Truncate(xhelip)
        wwmin = Math.Truncate((xhelip - wwgrad) * 60)
        wwseg = ((xhelip - wwgrad) * 60 - wwmin) * 60

        'GEODESICAS PROIECTADES UTM 

        lat11 = (((latsegundos / 60 + latminutos) / 60) + latgrados)
        ' This adds the false easting. Southern latitudes add 10000000 to the negative x1, and
        ' latitude 0 counts as north, both here and for Hemi1.
        Xsal = y1 + 500000
        If lat11 >= 0 Then
            Ysal = x1
        Else
            Ysal = 10000000 + x1
        End If
        If lat11 >= 0 Then
            Hemi1.Text = "N"
        Else
            Hemi1.Text = "S"
        End If
        ' Heights leave as given, or as adjusted by the geoid step above.
        Zsal = Helip
        ZZsal = Zorto

        'visualizo la letra de uso

        If zonauso1 >= 1 And zonauso1 <= 20 Then
            ' The band letter is shown only for indices 1–20, as in the inverse routine.
            letrauso.Text = matzonaUSO(zonauso1)
        End If

    End Sub

End Class
