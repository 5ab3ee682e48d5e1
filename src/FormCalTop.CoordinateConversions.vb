' Converts point coordinates between geodetic longitude/latitude in degrees-minutes-seconds,
' geocentric X/Y/Z and UTM grid coordinates, and interpolates geoid undulation from a global EGM96
' or EGM08 grid. In the global frame, the geodetic-to-geocentric and geodetic-to-UTM routines call
' calcul_ondulacio first. They use the undulation to derive whichever of ellipsoidal or
' orthometric height is zero and store the orthometric height in Zortogeneral. Form-level fields
' carry state between calls: CalOndulacionFets marks the undulation as known, finalizar makes each
' routine return early, and the last grid cell and its node values are cached. System.Math is
' imported so Sin, Cos, Atan, Truncate, Abs and PI can be written unqualified.
Imports System.Math

Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

#Region "coord conversion"
    ''' <summary>
    ''' Turns a geodetic position into geocentric X/Y/Z on the global or local ellipsoid chosen by
    ''' ambito. Angles are rebuilt as decimal degrees and converted to radians, and hf is the
    ''' prime-vertical radius a²/√(a²cos²φ + b²sin²φ). Worked case: φ = 0, λ = 0, Helip = 0 gives hf
    ''' = a, so X = a, Y = 0, Z = 0.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim af, bf, ef, ff, gf, hf, incf, alphaf As Double
        Dim numpif = 3.1415926535897931

        ' The undulation is looked up once per chain: after a successful lookup CalOndulacionFets
        ' stays True and later calls reuse the NN field until the flag is cleared. If the lookup
        ' sets finalizar, the routine returns with its outputs unchanged.
        If ambito = "global" And Trim(tipoGeoide) <> frase37 And CalOndulacionFets = False Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, NN)
            If finalizar = True Then Exit Sub
            CalOndulacionFets = True
        End If

        ' The zero height is derived from the other through h = H + N: with Helip = 150, Zorto = 0
        ' and NN = 50, Zorto becomes 100. When both are zero Helip becomes NN, placing the point
        ' at orthometric height zero. Outside the global case NN is whatever the shared field last
        ' held.
        If Helip <> 0 And Zorto = 0 Then Zorto = Helip - NN
        If Helip = 0 And Zorto <> 0 Then Helip = NN + Zorto
        If Helip = 0 And Zorto = 0 Then Helip = NN + Zorto

        Zortogeneral = Zorto

        If ambito = "global" Then af = facElipAGlobal : bf = facElipBGlobal Else af = facElipALocal : bf = facElipBLocal

        incf = (lonsegundos / 60 + lonminutos) / 60 + longrados
        ef = (latsegundos / 60 + latminutos) / 60 + latgrados
        alphaf = incf * (numpif / 180)
        gf = ef * (numpif / 180)
        ff = Helip
        hf = (af ^ 2) / (((af ^ 2) * (cos(gf) ^ 2) + (bf ^ 2) * (sin(gf) ^ 2)) ^ 0.5)
        Xsal = (hf + Helip) * cos(gf) * cos(alphaf)
        Ysal = (hf + Helip) * cos(gf) * sin(alphaf)
        ' Z scales hf by b²/a² because the polar semi-axis is shorter than the equatorial one.
        Zsal = (((bf ^ 2 / af ^ 2) * hf) + Helip) * sin(gf)
    End Sub
    ''' <summary>
    ''' Moves geocentric coordinates between datums. direccion "iz_de" applies parameter set 1 and
    ''' any other value applies set 2. If metodo matches none of the recognised names, the ByRef
    ''' outputs are left as the caller passed them.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geocentricas(ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal metodo As String, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double, ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim EE, mm As Double

        Dim Xpf, Ypf, Zpf As Double
        Dim numpif = 3.1415926535897931
        If metodo = "Sin transformación" Or metodo = frase35 Or metodo = "" Then
            Xsal = Xentra : Ysal = Yentra : Zsal = Zentra
        End If

        ' Molodensky here is a pure translation: the three shifts are added and the rotation and
        ' scale arguments are ignored.
        If metodo = "Molodensky" Then
            If direccion = "iz_de" Then
                Xpf = Xentra + dX1
                Ypf = Yentra + dY1
                Zpf = Zentra + dZ1
                Xsal = Xpf
                Ysal = Ypf
                Zsal = Zpf
            Else
                Xpf = Xentra + dX2
                Ypf = Yentra + dY2
                Zpf = Zentra + dZ2
                Xsal = Xpf
                Ysal = Ypf
                Zsal = Zpf
            End If
        End If
        If metodo = "Siete parámetros" Or metodo = frase36 Then
            If direccion = "iz_de" Then
                ' Rotations arrive in arcseconds and scale in parts per million: a 1″ rotation
                ' becomes 1/3600·π/180 ≈ 4.85e-6 rad, and S = 2 gives a factor of 1.000002. The
                ' rotation is the small-angle form, so X gains +Y·rZ − Z·rY, and so on, which only
                ' holds for tiny angles.
                mm = numpif / 180
                EE = S1 / 1000000
                Xpf = dX1 + (1 + EE) * (Xentra + (Yentra * (rZ1 / 3600) * mm) - (Zentra * (rY1 / 3600) * mm))
                Ypf = dY1 + (1 + EE) * (Yentra + (Zentra * (rX1 / 3600) * mm) - (Xentra * (rZ1 / 3600) * mm))
                Zpf = dZ1 + (1 + EE) * (Zentra + (Xentra * (rY1 / 3600) * mm) - (Yentra * (rX1 / 3600) * mm))
                Xsal = Xpf
                Ysal = Ypf
                Zsal = Zpf
            Else
                ' The formula is identical to set 1 and nothing is negated here, so set 2 must
                ' already hold the parameters for the reverse direction.
                mm = numpif / 180
                EE = S2 / 1000000
                Xpf = dX2 + (1 + EE) * (Xentra + (Yentra * (rZ2 / 3600) * mm) - (Zentra * (rY2 / 3600) * mm))
                Ypf = dY2 + (1 + EE) * (Yentra + (Zentra * (rX2 / 3600) * mm) - (Xentra * (rZ2 / 3600) * mm))
                Zpf = dZ2 + (1 + EE) * (Zentra + (Xentra * (rY2 / 3600) * mm) - (Yentra * (rX2 / 3600) * mm))
                Xsal = Xpf
                Ysal = Ypf
                Zsal = Zpf
            End If
        End If

    End Sub
    ''' <summary>
    ''' Turns geocentric X/Y/Z back into geodetic longitude, latitude and ellipsoidal height in one
    ''' closed-form step with no iteration. ef is the first eccentricity squared, mf the second, pif
    ''' the distance from the polar axis, and latetaf the parametric latitude used to seed the
    ''' latitude formula.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)
        Dim af, bf, ef, ff, kf, mf, pif, eepesf, eepef, latetaf, incomf As Double
        Dim zetaf As Double
        Dim numpif = 3.1415926535897931
        If ambito = "global" Then af = facElipAGlobal : bf = facElipBGlobal Else af = facElipALocal : bf = facElipBLocal

        ef = ((af ^ 2) - (bf ^ 2)) / af ^ 2
        ff = ef ^ 0.5
        mf = ((af ^ 2) - (bf ^ 2)) / bf ^ 2
        kf = mf ^ 0.5
        pif = ((Xentra ^ 2 + Yentra ^ 2) ^ 0.5)
        latetaf = Atan((Zentra * af) / (pif * bf))
        ' Atan(Y/X) only spans ±90°, so the next lines move it into the correct half-plane: X =
        ' −1, Y = 1 gives −45°, then +π gives 135°. With X = 0 the Double division gives ±Infinity
        ' and Atan returns ±90°.
        incomf = Atan(Yentra / Xentra)
        If Yentra > 0 And incomf > 0 Or Yentra < 0 And incomf < 0 Then incomf = incomf
        If (Yentra > 0 And incomf < 0) Then incomf = incomf + numpif
        If (Yentra < 0 And incomf > 0) Then incomf = incomf - numpif
        ' Y = 0 with X < 0 gives Atan of zero, which no sign test catches, hence the explicit
        ' 180°.
        If (Yentra = 0 And Xentra < 0) Then incomf = numpif
        zetaf = Atan((Zentra + mf * bf * (Sin(latetaf) ^ 3)) / (pif - ef * af * (Cos(latetaf) ^ 3)))
        eepesf = incomf * (180 / numpif)
        eepef = zetaf * (180 / numpif)
        ' n is not declared in this method, so the prime-vertical radius for the computed latitude
        ' goes to the outer n. The height is then p/cos φ − N.
        n = (af ^ 2) / (((af ^ 2) * (cos(zetaf) ^ 2) + (bf ^ 2) * (sin(zetaf) ^ 2)) ^ 0.5)
        cotaelip = (pif / cos(zetaf)) - n

        ' Truncate rounds toward zero, so negative angles split into negative minutes and seconds:
        ' −3.5° gives −3°, −30′, 0″.
        longrad = Truncate(eepesf)
        lonmin = Truncate((eepesf - (longrad)) * 60)
        lonseg = ((eepesf - longrad) * 60 - (lonmin)) * 60
        latgrad = Truncate(eepef)
        latmin = Truncate((eepef - (latgrad)) * 60)
        latseg = ((eepef - latgrad) * 60 - (latmin)) * 60
    End Sub
    ''' <summary>
    ''' Projects a geodetic position to UTM easting and northing, and also returns the point scale
    ''' factor kk and the meridian convergence as degrees, minutes and seconds. It uses a power
    ''' series in the longitude offset from the zone's central meridian plus a meridian-arc series
    ''' in the eccentricity.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        Dim coefA1f, coefA2f, coefA3f, coefA4f, coefA5f, coefA6f, coefA7f, coefA8f, M0f, S0f, coefA1f1, coefA1f3, coefA1f5, coefA1f7, ff, ef, kf, mf, af, bf, k0f As Double
        Dim eef, npf As Double

        Dim alphaf, wwf As Double
        Dim llonoriizf As Double

        Dim incomf As Double
        Dim latetaf As Double
        Dim latf As Double
        Dim longf As Double
        Dim nnf As Double
        Dim hemisf As String
        Dim huf As Integer
        Dim ahf As Double
        Dim Xutmf, Yutmf As Double


        ' Undulation handling depends on DireccionConversion. In "iz_de" the missing height is
        ' derived as in the geocentric routine, except that two zero heights stay zero and
        ' CalOndulacionFets is not set True.
        If DireccionConversion = "iz_de" And ambito = "global" And tipoGeoide <> frase37 And CalOndulacionFets = False Then


            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ahf)

            If finalizar = True Then Exit Sub

            If Helip <> 0 And Zorto = 0 Then Zorto = Helip - ahf
            If Helip = 0 And Zorto <> 0 Then Helip = ahf + Zorto

            Zortogeneral = Zorto
        ElseIf DireccionConversion = "de_iz" And ambito = "global" And tipoGeoide <> frase37 And CalOndulacionFets = False Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ahf)

            If finalizar = True Then Exit Sub
            Zorto = Helip - ahf

            Zortogeneral = Zorto

            ' When neither flag is set, the routine stores Nlocal and an adjusted Z2p, raises both
            ' recalcular flags, clears CalOndulacionFets and returns before projecting, leaving
            ' the ByRef outputs untouched. A later call then takes the first branch.
            If opH2p = True Or recalcular_ProProUTM = True Then
                Nlocal = Z2p - Zorto
            Else
                Nlocal = ZZ2p - Zorto
                Z2p = Nlocal + ZZ2p
                recalcular_ProProUTM = True
                CalOndulacionFets = False
                DireccionConversion = "de_iz"
                recalcular_proyec_proyecUTM = True
                Exit Sub
            End If
        End If


        hemisf = ""
        ' The global case writes the WGS84 semi-axes inline instead of reading
        ' facElipAGlobal/facElipBGlobal. 0.9996 is the UTM central-meridian scale factor.
        If ambito = "global" Then af = 6378137 : bf = 6356752.314245 Else af = facElipALocal : bf = facElipBLocal
        k0f = 0.9996

        ef = ((af ^ 2) - (bf ^ 2)) / (af ^ 2)
        ff = ef ^ 0.5
        mf = ((af ^ 2) - (bf ^ 2)) / (bf ^ 2)
        kf = mf ^ 0.5

        incomf = (lonsegundos / 60 + lonminutos) / 60 + longrados
        latetaf = (latsegundos / 60 + latminutos) / 60 + latgrados


        longf = incomf * (pi / 180)
        latf = latetaf * (pi / 180)
        ' Zone and central meridian come from the longitude: −3.7° gives Truncate(176.3/6)+1 = 30
        ' and a central meridian of (30−30)·6−3 = −3°, while 2.0° gives zone 31 and 3°. alphaf is
        ' the offset from that meridian in radians.
        huf = Truncate((180 + incomf) / 6) + 1
        llonoriizf = (huf - 30) * 6 - 3
        ahf = Truncate(latetaf / 8 + 11)
        nnf = (af / (1 - ef * (sin(latf) ^ 2)) ^ 0.5)
        ' ef is e², ff is e, mf is e′², and eef is e′·cos φ, which feeds the series coefficients.
        ' nnf is the prime-vertical radius at this latitude.
        eef = (kf * cos(latf))

        alphaf = (incomf - llonoriizf) * (pi) / 180
        ' coefA1f…coefA8f multiply powers of alphaf: the odd ones build the easting and the even
        ' ones correct the meridian arc for the northing.
        coefA1f = (nnf * cos(latf))
        coefA2f = (-0.5 * nnf * (((cos(latf)) ^ 2)) * tan(latf))
        coefA3f = -((1.0 / 6.0) * nnf * (cos(latf) ^ 3) * (1 - (tan(latf) ^ 2) + (eef ^ 2)))
        coefA4f = ((1.0 / 24.0) * nnf * (cos(latf) ^ 4) * tan(latf) * (5 - (tan(latf) ^ 2) + (9 * (eef ^ 2)) + (4 * (eef ^ 4))))
        coefA5f = ((1.0 / 120.0) * nnf * (cos(latf) ^ 5) * (5 - (18 * (tan(latf) ^ 2)) + (tan(latf) ^ 4) + (14 * (eef ^ 2)) - (58 * (eef ^ 2) * (tan(latf) ^ 2))))
        coefA6f = -((1.0 / 720.0) * nnf * (cos(latf) ^ 6) * tan(latf) * (61 - (58 * (tan(latf) ^ 2)) + (tan(latf) ^ 4) + (270 * (eef ^ 2)) - (330 * (eef ^ 2) * (tan(latf) ^ 2))))
        coefA7f = -((1.0 / 5040.0) * nnf * (cos(latf) ^ 7) * (61 - (479 * (tan(latf) ^ 2)) + (179 * (tan(latf) ^ 4)) - (tan(latf) ^ 6)))
        coefA8f = ((1.0 / 40320.0) * nnf * (cos(latf) ^ 8) * tan(latf) * (1385 - (3111 * (tan(latf) ^ 2)) + (543 * (tan(latf) ^ 4)) - (tan(latf) ^ 6)))

        ' S0f and coefA1f1…coefA1f7 are series in e up to e⁸, so M0f is the meridian arc from the
        ' equator to φ. It is 0 at φ = 0.
        S0f = 1 + (3 / 4) * (ff ^ 2) + (45 / 64) * (ff ^ 4) + (175 / 256) * (ff ^ 6) + (11025 / 16384) * (ff ^ 8)
        coefA1f1 = (3 / 4) * (ff ^ 2) + (60 / 64) * (ff ^ 4) + (525 / 512) * (ff ^ 6) + (2205 / 2048) * (ff ^ 8)
        coefA1f3 = (15 / 64) * (ff ^ 4) + (105 / 256) * (ff ^ 6) + (2205 / 4096) * (ff ^ 8)
        coefA1f5 = (35 / 512) * (ff ^ 6) + (315 / 2048) * (ff ^ 8)
        coefA1f7 = (315 / 16384) * (ff ^ 8)

        M0f = af * (1 - ef) * ((S0f * latf) - ((coefA1f1 / 2) * (sin(2 * latf))) + ((coefA1f3 / 4) * (sin(4 * latf))) - ((coefA1f5 / 6) * (sin(6 * latf))) + ((coefA1f7 / 8) * (sin(8 * latf))))
        ' On the central meridian alphaf = 0, so the easting term vanishes and the northing is
        ' 0.9996·M0f.
        Xutmf = (((coefA1f * alphaf) - (coefA3f * (alphaf ^ 3)) + (coefA5f * (alphaf ^ 5)) - (coefA7f * (alphaf ^ 7))) * k0f)
        Yutmf = (((M0f) - (coefA2f * (alphaf ^ 2)) + (coefA4f * (alphaf ^ 4)) - (coefA6f * (alphaf ^ 6)) + (coefA8f * (alphaf ^ 8))) * k0f)

        ' npf is the meridian convergence in radians and is zero on the central meridian. kk
        ' equals 0.9996 there and grows with distance from it.
        npf = ((alphaf * sin(latf)) + ((alphaf ^ 3 / 3) * (sin(latf)) * (cos(latf)) ^ 2) * (1 + (3 * (eef ^ 2)) + (2 * (eef ^ 4))) + ((alphaf ^ 5 / 15) * (sin(latf)) * (cos(latf)) ^ 4 * (2 - (tan(latf) ^ 2))))
        wwf = npf * 180 / pi
        kk = k0f * ((1 + (alphaf ^ 2 / 2) * ((cos(latf)) ^ 2) * (1 - (tan(latf)) ^ 2 + eef ^ 2)) * (1 + ((alphaf ^ 2 / 2) * (sin(latf) ^ 2))))
        wwgrad = Truncate(wwf)
        wwmin = Truncate((wwf - (wwgrad)) * 60)
        wwseg = ((wwf - wwgrad) * 60 - (wwmin)) * 60

        latetaf = (latsegundos / 60 + latminutos) / 60 + latgrados
        ' The 500000 m false easting keeps eastings positive, and points with negative latitude
        ' get a 10000000 m false northing so their northings stay positive.
        Xsal = Xutmf + 500000
        If latetaf >= 0 Then
            Ysal = Yutmf
        Else
            Ysal = 10000000 + Yutmf
        End If

        Zsal = Helip
        ZZsal = Zorto
    End Sub
#End Region

#Region "Calcul en Sistema Geodesic Global per devidir l'ondulacio local en Patch"

    ''' <summary>
    ''' Interpolates the undulation NN from a grid indexed from one, covering longitude 0°–360° and
    ''' latitude 90° to −90°. It finds the surrounding cell, reads its four node values through
    ''' rut_obtener_ondulaciones unless the cell matches the previous call, and blends them
    ''' bilinearly. The wait cursor is reset on both exits.
    ''' </summary>
    Private Sub calcul_ondulacio(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByRef NN As Double)

        Me.Cursor = Cursors.WaitCursor

        Dim Long_EsqSupIzq As Double
        Dim LongMinEsqSupIzq As Double
        Dim LongSegEsqSupIzq As Double

        Dim Lat_EsqSupIzq As Double
        Dim LatMinEsqSupIzq As Double
        Dim LatSegEsqSupIzq As Double


        Dim Long_EsqInfDer As Double
        Dim LongMinEsqInfDer As Double
        Dim LongSegEsqInfDer As Double

        Dim Lat_EsqInfDer As Double
        Dim LatMinEsqInfDer As Double
        Dim LatSegEsqInfDer As Double

        Dim LongMinIzq As Double

        Dim LatMinIzq As Double

        Dim LongMinDer As Double

        Dim LatMinDer As Double

        Dim Long_EsqSupIzqRad As Double

        Dim Lat_EsqSupIzqRad As Double


        Dim Long_EsqInfDerRad As Double

        Dim Lat_EsqInfDerRad As Double


        Dim LongMinDerGrad As Double

        Dim LatMinDerGrad As Double

        Dim pondlon As Double

        Dim pondlat As Double

        Dim nmatrizlon As Double

        Dim nmatrizlat As Double

        Dim Long_puntoGrad As Double

        Dim Lat_puntoGrad As Double

        Dim Long_puntoRad As Double

        Dim Lat_puntoRad As Double

        Dim NN11 As Double

        Dim NN12 As Double

        Dim NN21 As Double

        Dim NN22 As Double


        Dim nponxp As Double

        Dim nponxp1 As Double

        Dim npon As Double

        Dim npon1 As Double

        Dim LonPonIzq, LonPonDer, LonPonIzq1, LonPonDer1 As Double

        Dim LatPonIzq, LatPonDer, LatPonIzq1, LatPonDer1 As Double

        Dim incremlon As Double

        Dim incremlat As Double

        Dim ondul1 As Double

        Dim ondul2 As Double


        Dim long_el_punto As Double

        Dim lat_el_punto As Double

        Dim latsup_el_punto As Double

        Dim latinf_el_punto As Double


        Long_EsqSupIzq = 0
        LongMinEsqSupIzq = 0
        LongSegEsqSupIzq = 0
        Lat_EsqSupIzq = 90
        LatMinEsqSupIzq = 0
        LatSegEsqSupIzq = 0

        LongMinIzq = (LongSegEsqSupIzq / 60 + LongMinEsqSupIzq) / 60 + Long_EsqSupIzq
        Long_EsqSupIzqRad = LongMinIzq * (pi / 180)
        LatMinIzq = (LatSegEsqSupIzq / 60 + LatMinEsqSupIzq) / 60 + Lat_EsqSupIzq
        Lat_EsqSupIzqRad = LatMinIzq * (pi / 180)

        Long_EsqInfDer = 360
        LongMinEsqInfDer = 0
        LongSegEsqInfDer = 0
        Lat_EsqInfDer = -90
        LatMinEsqInfDer = 0
        LatSegEsqInfDer = 0

        LongMinDer = (LongSegEsqInfDer / 60 + LongMinEsqInfDer) / 60 + Long_EsqInfDer
        Long_EsqInfDerRad = LongMinDer * (pi / 180)
        LatMinDer = (LatSegEsqInfDer / 60 + LatMinEsqInfDer) / 60 + Lat_EsqInfDer
        Lat_EsqInfDerRad = LatMinDer * (pi / 180)

        ' Grid step and size are set only for EGM96 (15′ steps, 721 × 1441 nodes) and EGM08 (1′
        ' steps, 10801 × 21601 nodes).
        If Trim(tipoGeoide) = "EGM96" Then

            LongMinDerGrad = 15
            pondlon = 0.25
            LatMinDerGrad = 15
            pondlat = 0.25

        End If

        If Trim(tipoGeoide) = "EGM08" Then

            LongMinDerGrad = 1
            pondlon = 1 / 60
            LatMinDerGrad = 1
            pondlat = 1 / 60

        End If

        Long_puntoGrad = (lonsegundos / 60 + lonminutos) / 60 + longrados
        Lat_puntoGrad = (latsegundos / 60 + latminutos) / 60 + latgrados

        Long_puntoRad = Long_puntoGrad * (pi / 180)
        Lat_puntoRad = Lat_puntoGrad * (pi / 180)

        If Trim(tipoGeoide) = "EGM96" Then

            nmatrizlat = 721
            nmatrizlon = 1441

        End If

        If Trim(tipoGeoide) = "EGM08" Then

            nmatrizlat = 10801
            nmatrizlon = 21601


        End If

        Dim n As Double = nmatrizlon * nmatrizlat

        ' Negative longitudes are moved into 0°–360° to match the grid. incremlat is negative
        ' (−0.25 for EGM96) because rows run from north to south.
        If Long_puntoGrad < 0 Then Long_puntoGrad = 360 + Long_puntoGrad
        incremlon = (LongMinDer - LongMinIzq) / (nmatrizlon - 1)
        incremlat = (LatMinDer - LatMinIzq) / (nmatrizlat - 1)

        ' Example for EGM96 at 2.1°E, 41.3°N: 2.1/0.25 = 8.4 gives columns 9 and 10, and
        ' (41.3−90)/−0.25 = 194.8 gives rows 195 and 196.
        nponxp = Truncate((Long_puntoGrad - LongMinIzq) / incremlon) + 1
        nponxp1 = Truncate((Long_puntoGrad - LongMinIzq) / incremlon) + 2
        npon = Truncate((Lat_puntoGrad - LatMinIzq) / incremlat) + 1
        npon1 = Truncate((Lat_puntoGrad - LatMinIzq) / incremlat) + 2

        ' Node longitudes: in the example, column 9 lies at (9−1)·0.25 = 2.0° and column 10 at
        ' 2.25°.
        If (Truncate((Long_puntoGrad - LongMinIzq) / incremlon) + 1) > 0 Then
            LonPonIzq = LongMinIzq + ((nponxp - 1) * pondlon)
        Else
            LonPonIzq = LongMinIzq + (nponxp - nmatrizlon) * incremlon
        End If
        If (Truncate((Long_puntoGrad - LongMinIzq) / incremlon) + 2) > 0 Then
            LonPonDer = LongMinIzq + ((nponxp1 - 1) * pondlon)
        Else
            LonPonDer = LongMinIzq + (nponxp1 - nmatrizlon) * pondlon
        End If
        If (Truncate((Long_puntoGrad - LongMinIzq) / incremlon) + 1) > 0 Then
            LonPonIzq1 = LongMinIzq + ((nponxp - 1) * pondlon)
        Else
            LonPonIzq1 = LongMinIzq + (nponxp - nmatrizlon) * incremlon
        End If
        If (Truncate((Long_puntoGrad - LongMinIzq) / incremlon) + 2) > 0 Then
            LonPonDer1 = LongMinIzq + ((nponxp1 - 1) * pondlon)
        Else
            LonPonDer1 = LongMinIzq + (nponxp1 - nmatrizlon) * pondlon
        End If

        ' Rows descend, so row 195 lies at 90 − 194·0.25 = 41.5° and row 196 at 41.25°.
        LatPonIzq = LatMinIzq - ((npon - 1) * pondlat)
        LatPonDer = LatMinIzq - ((npon - 1) * pondlat)
        LatPonIzq1 = LatMinIzq - ((npon1 - 1) * pondlat)
        LatPonDer1 = LatMinIzq - ((npon1 - 1) * pondlat)
        ' The one-minute rows hold 21600 columns, 0° to 359°59', so the node at 360° is column 1.
        If nponxp1 > 21600 Then nponxp1 = 1

        ' If the read sets finalizar, the cache and NN keep their previous values.
        If nponxp <> LonPant Or nponxp1 <> LonP1ant Or npon <> LatPant Or npon1 <> LatP1ant Then
            Call rut_obtener_ondulaciones(nponxp, nponxp1, npon, npon1, NN11, NN21, NN12, NN22)
            If finalizar = True Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            LonPant = nponxp
            LonP1ant = nponxp1
            LatPant = npon
            LatP1ant = npon1
            NN11ant = NN11
            NN21ant = NN21
            NN12ant = NN12
            NN22ant = NN22
        Else
            NN11 = NN11ant
            NN21 = NN21ant
            NN12 = NN12ant
            NN22 = NN22ant
        End If

        long_el_punto = Long_puntoGrad
        latsup_el_punto = LatPonIzq
        latinf_el_punto = LatPonIzq1
        lat_el_punto = Lat_puntoGrad

        ' Weights are fractions of one grid step. In the example the longitude weight is
        ' |2.1−2.0|/0.25 = 0.4 on both rows. The blend then moves 0.8 = |41.3−41.5|/0.25 from
        ' ondul1, the row-npon value, toward ondul2. Dividing by pondlat in ondul2 matches pondlon
        ' because both steps are equal in each model.
        ondul1 = NN11 + (NN21 - NN11) * (Abs(Long_puntoGrad - LonPonIzq)) / pondlon
        ondul2 = NN12 + (NN22 - NN12) * (Abs(Long_puntoGrad - LonPonIzq)) / pondlat

        NN = ondul1 + (ondul2 - ondul1) * (Abs(Lat_puntoGrad - LatPonIzq)) / pondlat
        Me.Cursor = Cursors.Default
    End Sub
#End Region


End Class
