' Converts between UTM projected coordinates and geodetic latitude/longitude on an ellipsoid
' chosen by scope ("global" or local). It also splits delimited text lines into fields. The
' inverse routine finds the footpoint latitude by iterating the meridian-arc series, then applies
' series in the easting offset to get latitude, longitude, meridian convergence and point scale
' factor. The forward routine may first obtain the geoid undulation through calcul_ondulacio to
' fill a missing height, picks the zone from longitude, updates the zone combo box, and evaluates
' the Transverse Mercator series. Both routines write the shared facElipA/facElipB fields before
' using them and rely on the form's pi.
Imports System.Math

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form


#Region "Variables declaradas"

#End Region


    ''' <summary>
    ''' Inverse UTM: turns easting Xentra and northing Yentra, in zone Huso11 and hemisphere Hemi11,
    ''' into latitude and longitude as degrees, minutes and seconds. It also returns meridian
    ''' convergence ww and scale factor kk, and passes the heights through unchanged.
    ''' </summary>
    Private Sub FFtrans_ProyectadasUTM_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double,
                                                    ByVal Zentra As Double, ByVal ZZentra As Double, _
                                                  ByVal Huso11 As Integer, ByVal Hemi11 As String, ByVal latcentragrad As Double, _
                                                  ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, _
                                                  ByVal loncentramin As Double, ByVal loncentraseg As Double, ByVal falsonorte As Double, _
                                                  ByVal falsoeste As Double, ByVal factorescala As Double, ByVal paralelo1grad As Double, _
                                                  ByVal paralelo1min As Double, ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, _
                                                  ByVal paralelo2min As Double, ByVal paralelo2seg As Double, ByRef longrad As Double, _
                                                  ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, _
                                                  ByRef latseg As Double, ByRef cotaelip As Double, ByRef zorto As Double, ByRef kk As Double, _
                                                  ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        'primero buscar el meridiano central del huso
        'luego calcular con un orden determinado las distintas variables hasta obtener la longitud

        If ambito = "global" Then
            ' Copies the chosen ellipsoid semi-axes into shared fields, so any later reader of
            ' facElipA/facElipB sees the ellipsoid of the last conversion.
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        ' UTM central-meridian scale; it replaces the value passed in.
        factorescala = 0.9996


        Dim excentri As Double
        Dim Exx As Double
        Dim excentri2 As Double
        Dim E2xx As Double

        ' First eccentricity squared, e² = (a² − b²)/a²; Exx holds e itself.
        excentri = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2
        Exx = excentri ^ 0.5

        ' Second eccentricity squared, e'² = (a² − b²)/b²; E2xx holds e'.
        excentri2 = (facElipA ^ 2 - facElipB ^ 2) / facElipB ^ 2
        E2xx = excentri2 ^ 0.5


        Dim XX As Double
        Dim YY As Double

        ' Removing the 500000 m false easting leaves the signed distance from the central
        ' meridian, e.g. 430000 becomes −70000.
        XX = Xentra - 500000
        If Hemi11 = "N" Then
            YY = Yentra
        Else
            ' Southern northings carry a 10000000 m false northing, and removing it makes YY
            ' negative, which leads to a southern (negative) latitude.
            YY = Yentra - 10000000
        End If

        Dim NK1 As Double

        ' Central meridian of the zone in degrees: zone 31 gives 1·6 − 3 = 3, and zone 30 gives
        ' −3.
        NK1 = ((Huso11 - 30) * 6) - 3

        Dim M0 As Double
        Dim M2 As Double
        Dim M4 As Double
        Dim M6 As Double
        Dim M8 As Double

        ' Coefficients of the meridian-arc series in even powers of e; the forward routine uses
        ' the same values.
        M0 = 1 + 0.75 * Exx ^ 2 + 0.703125 * Exx ^ 4 + 0.68359375 * Exx ^ 6 + 0.67291259765625 * Exx ^ 8
        M2 = 0.75 * Exx ^ 2 + 0.9375 * Exx ^ 4 + 1.025390625 * Exx ^ 6 + 1.07666015625 * Exx ^ 8
        M4 = 0.234375 * Exx ^ 4 + 0.41015625 * Exx ^ 6 + 0.538330078125 * Exx ^ 8
        M6 = 0.068359375 * Exx ^ 6 + 0.15380859375 * Exx ^ 8
        M8 = 0.01922607421875 * Exx ^ 8

        Dim Litoutm0 As Double
        Dim Litoutm As Double
        Dim Litoutm1 As Double
        Dim Litoutm2 As Double
        Dim Litoutm3 As Double
        Dim Butm0 As Double
        Dim Butm1 As Double
        Dim Butm2 As Double
        Dim Butm3 As Double
        Dim LamX2 As Double

        ' True meridian distance, undoing the 0.9996 scale.
        Litoutm0 = YY / factorescala

        '1 recurrencia para calcular la latitud
        Litoutm = Litoutm0 / (facElipA * (1 - excentri) * M0)
        ' Butm values are meridian arcs for the trial latitudes. Each step corrects the latitude
        ' by the arc error divided by a(1 − e²)M0, for a fixed count of five steps with no
        ' convergence test.
        Butm0 = facElipA * (1 - excentri) * (M0 * Litoutm - M2 / 2 * Sin(2 * Litoutm) + M4 / 4 * Sin(4 * Litoutm) - M6 / 6 * Sin(6 * Litoutm) + M8 / 8 * Sin(8 * Litoutm))

        '2a RECURRENCIA
        Litoutm1 = Litoutm - (Butm0 - Litoutm0) / (facElipA * (1 - excentri) * M0)
        Butm1 = facElipA * (1 - excentri) * (M0 * Litoutm1 - M2 / 2 * Sin(2 * Litoutm1) + M4 / 4 * Sin(4 * Litoutm1) - M6 / 6 * Sin(6 * Litoutm1) + M8 / 8 * Sin(8 * Litoutm1))

        '3a RECURRENCIA
        Litoutm2 = Litoutm1 - (Butm1 - Litoutm0) / (facElipA * (1 - excentri) * M0)
        Butm2 = facElipA * (1 - excentri) * (M0 * Litoutm2 - M2 / 2 * Sin(2 * Litoutm2) + M4 / 4 * Sin(4 * Litoutm2) - M6 / 6 * Sin(6 * Litoutm2) + M8 / 8 * Sin(8 * Litoutm2))

        '4a RECURRENCIA
        Litoutm3 = Litoutm2 - (Butm2 - Litoutm0) / (facElipA * (1 - excentri) * M0)
        Butm3 = facElipA * (1 - excentri) * (M0 * Litoutm3 - M2 / 2 * Sin(2 * Litoutm3) + M4 / 4 * Sin(4 * Litoutm3) - M6 / 6 * Sin(6 * Litoutm3) + M8 / 8 * Sin(8 * Litoutm3))

        '5a RECURRENCIA
        LamX2 = Litoutm3 - (Butm3 - Litoutm0) / (facElipA * (1 - excentri) * M0)

        Dim Nj As Double
        Dim N2 As Double
        Dim L2 As Double
        Dim lam11 As Double

        ' Prime-vertical radius N at the footpoint; N2 is e'·cos φ, which enters every
        ' higher-order term below.
        Nj = facElipA / (1 - excentri * (Sin(LamX2)) ^ 2) ^ 0.5

        N2 = E2xx * Cos(LamX2)

        ' Meridian convergence in radians as a series in XX/(N·k0); lam11 turns it into degrees.
        L2 = XX / (Nj * factorescala) * Tan(LamX2) - XX ^ 3 / (3 * Nj ^ 3 * factorescala ^ 3) * Tan(LamX2) * (1 + (Tan(LamX2)) ^ 2 - N2 ^ 2 - 2 * N2 ^ 4) + XX ^ 5 / (15 * Nj ^ 5 * factorescala ^ 5) * Tan(LamX2) * (2 + 5 * (Tan(LamX2)) ^ 2 + 3 * (Tan(LamX2)) ^ 4)

        lam11 = L2 * 180 / pi

        'calculo de la longitud
        Dim LL5 As Double
        Dim LL6 As Double
        Dim LL7 As Double
        Dim LL8 As Double

        ' Coefficients of the longitude-offset series in powers of XX/k0; each divides by cos of
        ' the footpoint latitude.
        LL5 = 1 / (Nj * Cos(LamX2))
        LL6 = 1 / (6 * Nj ^ 3 * Cos(LamX2)) * (1 + 2 * (Tan(LamX2)) ^ 2 + N2 ^ 2)
        LL7 = 1 / (120 * Nj ^ 5 * Cos(LamX2)) * (5 + 28 * (Tan(LamX2)) ^ 2 + 24 * (Tan(LamX2)) ^ 4 + 6 * N2 ^ 2 + 8 * N2 ^ 2 * (Tan(LamX2)) ^ 2)
        LL8 = 1 / (5040 * Nj ^ 7 * Cos(LamX2)) * (61 + 662 * (Tan(LamX2)) ^ 2 + 1320 * (Tan(LamX2)) ^ 4 + 720 * (Tan(LamX2)) ^ 6)

        'calculo de la latitud
        Dim L7 As Double
        Dim L9 As Double
        Dim L11 As Double
        Dim L13 As Double

        ' Coefficients of the latitude-correction series, alternating in sign when combined into
        ' P4.
        L7 = Tan(LamX2) / (2 * (Nj ^ 2)) * (1 + (N2) ^ 2)
        L9 = Tan(LamX2) / (24 * Nj ^ 4) * (5 + 3 * (Tan(LamX2) ^ 2) + 6 * N2 ^ 2 - 6 * N2 ^ 2 * (Tan(LamX2) ^ 2) - 3 * N2 ^ 4 - 9 * N2 ^ 4 * (Tan(LamX2)) ^ 2)
        L11 = Tan(LamX2) / (720 * Nj ^ 6) * (61 + 90 * Tan(LamX2) ^ 2 + 45 * Tan(LamX2) ^ 4 + 107 * N2 ^ 2 - 162 * N2 ^ 2 * Tan(LamX2) ^ 2 - 45 * N2 ^ 2 * Tan(LamX2) ^ 4)
        L13 = Tan(LamX2) / (40320 * Nj ^ 8) * (1385 + 3633 * Tan(LamX2) ^ 2 + 4095 * Tan(LamX2) ^ 4 + 1575 * Tan(LamX2) ^ 6)

        Dim P4 As Double
        Dim L3 As Double
        Dim lam7 As Double
        Dim lam9 As Double

        ' P4 is the correction added to the footpoint latitude, and L3 is the longitude offset
        ' from the central meridian, both in radians.
        P4 = (-L7) * (XX / factorescala) ^ 2 + (L9) * (XX / factorescala) ^ 4 - (L11) * (XX / factorescala) ^ 6 + (L13) * (XX / factorescala) ^ 8
        L3 = LL5 * (XX / factorescala) - LL6 * (XX / factorescala) ^ 3 + LL7 * (XX / factorescala) ^ 5 - LL8 * (XX / factorescala) ^ 7

        lam7 = P4 * 180 / pi
        lam9 = L3 * 180 / pi


        Dim M22 As Double
        Dim alt3 As Double
        Dim alt4 As Double
        Dim alt5 As Double

        ' Absolute longitude in radians is the central meridian plus the offset; alt4 is the final
        ' ellipsoidal latitude.
        M22 = NK1 * pi / 180 + L3
        alt4 = LamX2 + P4   '--->latitud elipsoidal
        alt5 = M22 * 180 / pi
        alt3 = alt4 * 180 / pi


        ' Truncate rounds toward zero, so for negative angles all three parts carry the sign, e.g.
        ' −3.5° splits into −3°, −30′, −0″.
        wwgrad = Truncate(lam11)
        wwmin = Truncate((lam11 - wwgrad) * 60)
        wwseg = ((lam11 - wwgrad) * 60 - wwmin) * 60

        ' Point scale factor from the longitude offset and latitude; it equals 0.9996 on the
        ' central meridian, where L3 is 0.
        kk = factorescala * (1 + (L3 ^ 2 / 2) * Cos(alt4) ^ 2 * (1 - (Tan(alt4)) ^ 2 + (N2 ^ 2))) * (1 + (L3 ^ 2 / 2) * Sin(alt4) ^ 2)

        longrad = Truncate(alt5)
        lonmin = Truncate((alt5 - longrad) * 60)
        lonseg = ((alt5 - longrad) * 60 - lonmin) * 60

        latgrad = Truncate(alt3)
        latmin = Truncate((alt3 - latgrad) * 60)
        latseg = ((alt3 - latgrad) * 60 - latmin) * 60

        ' Heights are copied unchanged; this direction does no height conversion.
        cotaelip = Zentra
        zorto = ZZentra


    End Sub


    ''' <summary>
    ''' Forward UTM: converts geodetic degrees, minutes and seconds into easting Xsal and northing
    ''' Ysal, with convergence, scale factor and both heights. It can return early without setting
    ''' the outputs: when finalizar is raised, or in the branch that schedules a recalculation.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double,
                                                  ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double,
                                                  ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double,
                                                  ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double,
                                                  ByRef wwmin As Double, ByRef wwseg As Double)

        Dim ondulacion As Double

        'calcular coordenadas geograficas
        If DireccionConversion = "iz_de" And ambito = "global" And ComboGeoide.Text <> frase37 And CalOndulacionFets = False Then

            ' calcul_ondulacio returns the undulation in ondulacion and signals abort through
            ' finalizar.
            Call calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ondulacion)
            If finalizar = True Then Exit Sub

            ' Fills whichever height is missing, using H = h − N or h = N + H. A zero counts as
            ' absent, so when both heights are nonzero or both are zero, neither changes.
            If Helip <> 0 And Zorto = 0 Then

                Zorto = Helip - ondulacion

            End If

            If Helip = 0 And Zorto <> 0 Then

                Helip = ondulacion + Zorto

            End If

            Zortogeneral = Zorto

        Else

            If DireccionConversion = "de_iz" And ambito = "global" And ComboGeoide.Text <> frase37 And CalOndulacionFets = False Then

                Call calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ondulacion)

                If finalizar = True Then Exit Sub

                Zorto = Helip - ondulacion
                Zortogeneral = Zorto

                ' With opH2p checked or a recalculation pending, Nlocal comes from Z2p. Otherwise
                ' Nlocal comes from ZZ2p, Z2p is rebuilt from it, the flags request a new pass,
                ' and the routine returns without coordinates.
                If opH2p.Checked Or recalcular_ProProUTM = True Then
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


            Else
            End If

        End If

        Dim frbutm As String

        frbutm = ""


        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If


        Dim excentri As Double
        Dim Exx As Double

        Dim excentri2 As Double
        Dim E2xx As Double

        Dim factorescala As Double

        factorescala = 0.9996

        excentri = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2
        Exx = excentri ^ 0.5

        excentri2 = (facElipA ^ 2 - facElipB ^ 2) / facElipB ^ 2
        E2xx = excentri2 ^ 0.5


        Dim latgradrad As Double
        Dim lonsegradxx As Double
        Dim latgradradxx As Double
        Dim Alt1xx As Double

        ' Decimal degrees are seconds/60 plus minutes, divided by 60, plus degrees, so the parts
        ' must share a sign for negative angles. latgradrad ends up holding the longitude in
        ' radians, and Alt1xx the latitude in radians.
        lonsegradxx = (lonsegundos / 60 + lonminutos) / 60 + longrados 'grados en decimal
        latgradradxx = (latsegundos / 60 + latminutos) / 60 + latgrados 'grados en decimal
        latgradrad = lonsegradxx * (pi / 180) 'grados en radianes
        Alt1xx = latgradradxx * (pi / 180) 'grados en radianes


        Dim gghusoo As Integer

        ' Zone from longitude: −3.7° gives Truncate(176.3/6) + 1 = 30, and 2° gives 31.
        gghusoo = Truncate((180 + lonsegradxx) / 6) + 1


        Husoforzado = True
        ValHusoforzado = gghusoo

        ' When the combo shows another zone, the computed zone is written into it. If no item
        ' equals Str(ValHusoforzado), the zone is added and the text turns red.
        If Val(Huso1.Text) <> gghusoo Then
            Huso1.ForeColor = Color.Black
            If Husoforzado = True Then
                Dim contador As Integer
                For contador = 0 To Huso1.Items.Count - 1
                    If Huso1.Items(contador) = Str(ValHusoforzado) Then
                        GoTo aqui
                    Else
                    End If
                Next

                Huso1.Items.Add(ValHusoforzado)
                Huso1.ForeColor = Color.Red

aqui:
                Huso1.Text = ValHusoforzado
                Husoforzado = False
            Else
            End If
        End If


        Dim NK1 As Double
        Dim Zonaaa As Double
        Dim Nj As Double
        Dim N2 As Double
        Dim Zn As Double

        NK1 = ((gghusoo - 30) * 6) - 3
        ' Latitude band index: 40° gives Truncate(5 + 11) = 16.
        Zonaaa = Truncate(latgradradxx / 8 + 11)

        Nj = facElipA / (1 - excentri * (Sin(Alt1xx)) ^ 2) ^ 0.5
        N2 = E2xx * Cos(Alt1xx)

        ' Longitude offset from the central meridian in radians, e.g. 2° in zone 31 gives (2 −
        ' 3)·π/180 ≈ −0.01745.
        Zn = (lonsegradxx - NK1) * pi / 180

        Dim A0 As Double
        Dim A1 As Double
        Dim A2 As Double
        Dim A3 As Double
        Dim A4 As Double
        Dim A5 As Double
        Dim A6 As Double
        Dim A7 As Double
        Dim A8 As Double

        ' Series coefficients in powers of Zn: the odd ones build the easting, and the even ones
        ' plus the arc A0 build the northing. The signs in the sums below combine with signs
        ' already inside the coefficients.
        A1 = Nj * Cos(Alt1xx)
        A2 = -1 / 2 * Nj * Cos(Alt1xx) ^ 2 * Tan(Alt1xx)
        A3 = -1 / 6 * Nj * Cos(Alt1xx) ^ 3 * (1 - (Tan(Alt1xx)) ^ 2 + N2 ^ 2)
        A4 = 1 / 24 * Nj * Cos(Alt1xx) ^ 4 * Tan(Alt1xx) * (5 - (Tan(Alt1xx)) ^ 2 + 9 * N2 ^ 2 + 4 * N2 ^ 4)
        A5 = 1 / 120 * Nj * Cos(Alt1xx) ^ 5 * (5 - 18 * (Tan(Alt1xx)) ^ 2 + (Tan(Alt1xx)) ^ 4 + 14 * N2 ^ 2 - 58 * N2 ^ 2 * (Tan(Alt1xx)) ^ 2)
        A6 = -1 / 720 * Nj * Cos(Alt1xx) ^ 6 * Tan(Alt1xx) * (61 - 58 * (Tan(Alt1xx)) ^ 2 + (Tan(Alt1xx)) ^ 4 + 270 * N2 ^ 2 - 330 * N2 ^ 2 * (Tan(Alt1xx)) ^ 2)
        A7 = -1 / 5040 * Nj * Cos(Alt1xx) ^ 7 * (61 - 479 * (Tan(Alt1xx)) ^ 2 + 179 * (Tan(Alt1xx)) ^ 4 - (Tan(Alt1xx)) ^ 6)
        A8 = 1 / 40320 * Nj * Cos(Alt1xx) ^ 8 * Tan(Alt1xx) * (1385 - 3111 * (Tan(Alt1xx)) ^ 2 + 543 * (Tan(Alt1xx)) ^ 4 - (Tan(Alt1xx)) ^ 6)

        Dim M0 As Double
        Dim M2 As Double
        Dim M4 As Double
        Dim M6 As Double
        Dim M8 As Double

        M0 = 1 + 0.75 * Exx ^ 2 + 0.703125 * Exx ^ 4 + 0.68359375 * Exx ^ 6 + 0.67291259765625 * Exx ^ 8
        M2 = 0.75 * Exx ^ 2 + 0.9375 * Exx ^ 4 + 1.025390625 * Exx ^ 6 + 1.07666015625 * Exx ^ 8
        M4 = 0.234375 * Exx ^ 4 + 0.41015625 * Exx ^ 6 + 0.538330078125 * Exx ^ 8
        M6 = 0.068359375 * Exx ^ 6 + 0.15380859375 * Exx ^ 8
        M8 = 0.01922607421875 * Exx ^ 8

        'arco de meridiano
        A0 = facElipA * (1 - excentri) * (M0 * Alt1xx - M2 / 2 * Sin(2 * Alt1xx) + M4 / 4 * Sin(4 * Alt1xx) - M6 / 6 * Sin(6 * Alt1xx) + M8 / 8 * Sin(8 * Alt1xx))

        Dim eastingss As Double
        Dim northingss As Double

        ' Both sums are scaled by k0; the false easting and false northing are applied afterwards.
        eastingss = (A1 * Zn - A3 * Zn ^ 3 + A5 * Zn ^ 5 - A7 * Zn ^ 7) * factorescala
        northingss = (A0 - A2 * Zn ^ 2 + A4 * Zn ^ 4 - A6 * Zn ^ 6 + A8 * Zn ^ 8) * factorescala

        'convergencia de meridianos
        Dim lam13 As Double
        Dim lam11 As Double

        ' Meridian convergence series in Zn, converted to degrees in lam11.
        lam13 = Zn * Sin(Alt1xx) + Zn ^ 3 / 3 * Sin(Alt1xx) * Cos(Alt1xx) ^ 2 * (1 + 3 * N2 ^ 2 + 2 * N2 ^ 4) + Zn ^ 5 / 15 * Sin(Alt1xx) * Cos(Alt1xx) ^ 4 * (2 - Tan(Alt1xx) ^ 2)
        lam11 = lam13 * 180 / pi

        ' Scale factor, 0.9996 when Zn is 0 and growing with distance from the central meridian.
        kk = factorescala * (1 + (Zn ^ 2 / 2) * Cos(Alt1xx) ^ 2 * (1 - (Tan(Alt1xx)) ^ 2 + (N2 ^ 2))) * (1 + (Zn ^ 2 / 2) * Sin(Alt1xx) ^ 2)

        wwgrad = Truncate(lam11)
        wwmin = Truncate((lam11 - wwgrad) * 60)
        wwseg = ((lam11 - wwgrad) * 60 - wwmin) * 60

        latgradradxx = (latsegundos / 60 + latminutos) / 60 + latgrados

        Xsal = eastingss + 500000

        ' A southern latitude gets the 10000000 m false northing, e.g. −1°, with a scaled arc of
        ' about −110530 m, gives roughly 9889470.
        If latgradradxx >= 0 Then
            Ysal = northingss
        Else
            Ysal = 10000000 + northingss
        End If

        ' Heights leave as filled in above; Zsal is ellipsoidal and ZZsal orthometric.
        Zsal = Helip

        ZZsal = Zorto


    End Sub

    ''' <summary>
    ''' Splits a line into at most five fields, using the shared separador. With "espacios" or
    ''' "tab", runs of blanks or control characters separate fields; with "comas", commas do.
    ''' Consecutive separators collapse, so empty fields never appear. Fields not found come back as
    ''' Nothing, while a blank line returns empty strings.
    ''' </summary>
    Private Sub rut_leercampos(ByVal linea As String, ByRef campo1 As String,
                       ByRef campo2 As String, ByRef campo3 As String, ByRef campo4 As String,
                       ByRef campo5 As String)

        'para leer lineas en funcion de las coordenadas pedidas
        'maximos campos 10

        Dim campos(10) As String
        Dim letra As String
        Dim i, j, conta, longitud As Integer
        Dim textonuevo As String
        Dim linea1 As String

        ' A line of only spaces yields five empty strings.
        linea1 = Trim(linea)
        If linea1 = "" Then
            campo1 = ""
            campo2 = ""
            campo3 = ""
            campo4 = ""
            campo5 = ""
            Exit Sub
        End If
        longitud = Len(linea)
        If longitud = 0 Then
            campo1 = ""
            campo2 = ""
            campo3 = ""
            campo4 = ""
            campo5 = ""
            Exit Sub
        End If

        i = 1
        conta = 0
        textonuevo = ""

        ' The outer pass skips separator characters; reaching any other character opens the next
        ' field index.
        Do
            'buscar letras vacias
            letra = Mid(linea, i, 1)
            j = Asc(letra)
            ' In blank mode, every code below 33 separates. In comma mode, control characters
            ' other than tab also separate, so tabs and spaces stay inside a comma field.
            If (separador = "espacios" Or separador = "tab") And (letra = " " Or j < 33) Then
                i = i + 1
                If i <= longitud Then Continue Do
                Exit Do
            ElseIf separador = "comas" And (letra = "," Or (j < 32 And j <> 9)) Then
                i = i + 1
                If i <= longitud Then Continue Do
                Exit Do
            Else
            End If
            conta = conta + 1
            ' The index stops at 10 to fit campos(0..10); index 0 is never filled, and fields past
            ' the fifth are parsed but not returned.
            If conta > 10 Then Exit Do

2:
            ' The inner loop at label 2 appends characters to the current field until a separator.
            ' It then clears textonuevo and resumes the outer pass at the same position, which
            ' skips the separator. For example, "12,5 ,7" in comma mode gives "12", "5 " and "7".
            letra = Mid(linea, i, 1)
            j = Asc(letra)
            If (separador = "espacios" Or separador = "tab") And (letra = " " Or j < 33) Then
                textonuevo = ""
                Continue Do
            ElseIf separador = "comas" And (letra = "," Or (j < 32 And j <> 9)) Then
                textonuevo = ""
                Continue Do
            Else
            End If

            textonuevo = textonuevo & letra
            campos(conta) = textonuevo

            i = i + 1
            If i <= longitud Then GoTo 2

            Exit Do
        Loop

        campo1 = campos(1)
        campo2 = campos(2)
        campo3 = campos(3)
        campo4 = campos(4)
        campo5 = campos(5)

    End Sub


End Class
