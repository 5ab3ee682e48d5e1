' Converts coordinates on a chosen ellipsoid. One routine turns projected easting and northing
' into geodetic longitude, latitude and height, for Transverse Mercator, one-parallel Lambert or
' two-parallel Lambert. The other turns geodetic angles and height into Earth-centred Cartesian X,
' Y, Z. Both routines take the ellipsoid axes from form-level fields by testing the scope string
' against "global", and both take angles as separate degree, minute and second parts. Results come
' back through ByRef arguments. The projected routine also returns a point scale factor and a
' convergence angle, split into degrees, minutes and seconds in the same layout the geocentric
' routine takes as input.
Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inverts the projection named by tipoproyectadas. The names are tested with exact,
    ''' case-sensitive string matches, so an unmatched name leaves every ByRef output as the caller
    ''' passed it. The ByVal degree, minute and second parameters are overwritten in place with
    ''' decimal degrees. Height is not transformed: each branch copies Zentra unchanged into
    ''' cotaelip.
    ''' </summary>
    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, _
                                               ByVal tipoproyectadas As String, ByVal latcentragrad As Double, _
                                               ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, ByVal loncentramin As Double, _
                                               ByVal loncentraseg As Double, ByVal falsonorte As Double, ByVal falsoeste As Double, _
                                               ByVal factorescala As Double, ByVal paralelo1grad As Double, ByVal paralelo1min As Double, _
                                               ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, ByVal paralelo2min As Double, _
                                               ByVal paralelo2seg As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, _
                                               ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, _
                                               ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        Dim PI As Object
        PI = Math.PI

        Dim ES2_ELIP As Double
        Dim ES_ELIP As Double
        Dim EL2_ELIP As Double
        Dim EL_ELIP As Double
        Dim A_ELIP As Double
        Dim B_ELIP As Double
        ' Any scope other than exactly "global" falls back to the local ellipsoid axes.
        If (ambito = "global") Then
            A_ELIP = facElipAGlobal
            B_ELIP = facElipBGlobal
        Else
            A_ELIP = facElipALocal
            B_ELIP = facElipBLocal
        End If


        If (tipoproyectadas = "Transversal Mercator") Then
            'CODIGO PARA LA PROYECCIÓN TRANSVERSA DE MERCATOR
            If ((Mid(LatitudPositiva, 1, 1) = "S")) Then
                Yentra = -Yentra
            End If
            If ((Mid(longitudPositiva, 1, 1) = "O") Or (Mid(longitudPositiva, 1, 1) = "W")) Then
                Xentra = -Xentra
            End If
            Dim loncentra As Double
            Dim latcentra As Double
            Dim excentra As Double
            Dim xc As Double
            Dim AA0 As Double
            Dim ph As Double
            Dim V As Double
            Dim p As Double
            Dim SFie As Double
            Dim SIAl As Double
            Dim CIAl As Double
            Dim TFie As Double
            Dim ETA2 As Double
            Dim X7 As Double
            Dim TALF As Double
            Dim LO As Double
            Dim GLON0 As Double
            Dim ALO As Double
            Dim K0 As Double
            Dim WH As Double
            ' Combines the parts as degrees + minutes/60 + seconds/3600, so 3°30'36" gives 3.51.
            ' The parts are added arithmetically, so -3°30' yields -2.5. The decimal result is
            ' kept in loncentraseg because the convergence step below subtracts it from the
            ' computed longitude in degrees.
            loncentraseg = ((loncentraseg / 60.0) + loncentramin) / 60.0 + loncentragrad
            latcentraseg = ((latcentraseg / 60.0) + latcentramin) / 60.0 + latcentragrad
            loncentra = loncentraseg * (PI / 180)
            latcentra = latcentraseg * (PI / 180)

            ' First and second eccentricity squared from the two axes, treating A as the larger,
            ' equatorial semi-axis and B as the polar one; with A equal to B both are zero.
            ES2_ELIP = ((A_ELIP ^ 2) - (B_ELIP ^ 2)) / (A_ELIP ^ 2)
            ES_ELIP = (ES2_ELIP) ^ 0.5
            EL2_ELIP = ((A_ELIP ^ 2) - (B_ELIP ^ 2)) / (B_ELIP ^ 2)
            EL_ELIP = (EL2_ELIP) ^ 0.5
            'PARAMETROS DE TRABAJO PARA LA PROYECCIÓN
            excentra = (1.0 - ((1.0 - (ES_ELIP ^ 2)) ^ 0.5)) / (1.0 + ((1.0 - (ES_ELIP ^ 2)) ^ 0.5))
            ' excentra above is e1 = (1 - sqrt(1-e²))/(1 + sqrt(1-e²)), which drives the footpoint
            ' series. AA0 is the meridian arc length from the equator to the origin latitude, by
            ' the usual e², e⁴, e⁶ series.
            AA0 = A_ELIP * ((((1.0 - ((ES_ELIP ^ 2) / 4.0)) - ((3 * (ES_ELIP ^ 4)) / 64.0)) - ((5 * (ES_ELIP ^ 6)) / 256.0)) * latcentra _
                             - (((3 * (ES_ELIP ^ 2)) / 8.0) + ((3 * (ES_ELIP ^ 4)) / 32.0) + ((45 * (ES_ELIP ^ 6)) / 1024.0)) * Math.Sin(2 * latcentra) _
                             + (((15 * (ES_ELIP ^ 4)) / 256.0) + ((45 * (ES_ELIP ^ 6)) / 1024.0)) * Math.Sin(4 * latcentra) _
                             - ((35 * (ES_ELIP ^ 6)) / 3072.0) * Math.Sin(6 * latcentra))
            ' Removes the false northing and divides out the central scale factor, so V is true
            ' arc length measured from the origin latitude. A factorescala of zero turns this into
            ' Infinity or NaN.
            V = (Yentra - falsonorte) / factorescala
            xc = V + AA0
            ' Adding AA0 gives arc length from the equator; dividing by A times the zero-order
            ' series coefficient gives the rectifying latitude mu in radians.
            xc = xc / (A_ELIP * (((1.0 - ((ES_ELIP ^ 2) / 4.0)) - ((3 * (ES_ELIP ^ 4)) / 64.0)) - (((5 * (ES_ELIP ^ 6)) / 256.0))))
            ' Footpoint latitude: mu corrected by the sin 2mu to sin 8mu terms in e1. It is the
            ' latitude on the central meridian whose arc length equals the point's northing.
            ph = xc + ((((3 * excentra) / 2.0) - ((27 * (excentra ^ 3)) / 32.0)) _
                       * Math.Sin(2 * xc)) + ((((21 * (excentra ^ 2)) / 16.0) - ((55 * (excentra ^ 4)) / 32.0)) _
                       * Math.Sin(4 * xc)) + ((151 * (excentra ^ 3) / 96.0) _
                       * Math.Sin(6 * xc)) + ((1097 * (excentra ^ 4) / 512.0) _
                       * Math.Sin(8 * xc))
            ' SFie is the prime-vertical radius N and CIAl the meridian radius M at the footpoint.
            ' TFie is tan² and ETA2 is e'²cos² of that latitude; all four feed the inverse series.
            SFie = A_ELIP / ((1 - (((ES_ELIP ^ 2) * ((Math.Sin(ph)) ^ 2))) ^ 0.5))
            CIAl = A_ELIP * (1 - (ES_ELIP ^ 2)) / ((1.0 - ((ES_ELIP ^ 2) _
                       * ((Math.Sin(ph)) ^ 2))) ^ 1.5)
            TFie = ((Math.Tan(ph)) ^ 2)
            ETA2 = EL2_ELIP * ((Math.Cos(ph)) ^ 2)
            ' SIAl is the normalised distance D = dx/(N k0) from the central meridian. The D-power
            ' series below lose accuracy as D grows, i.e. far from the central meridian.
            SIAl = (Xentra - falsoeste) / (SFie * factorescala)
            ' Longitude in radians: the central meridian plus the D, D³, D⁵ series, divided by the
            ' cosine of the footpoint latitude.
            WH = loncentra + ((SIAl - ((1 + (2 * TFie) + ETA2) _
                                    * (SIAl ^ 3) / 6.0) + (((5 - (2 * ETA2) + (28 * TFie) _
                                                            - (3 * ((ETA2) ^ 2)) + (8 * EL2_ELIP) + (24 * (TFie ^ 2))) _
                                                           * (SIAl ^ 5)) / 120.0)) / Math.Cos(ph))
            ' Latitude in radians: the footpoint latitude minus the D², D⁴, D⁶ correction, scaled
            ' by N tan(phi1)/M.
            p = ph - (((SFie * (Math.Tan(ph))) / CIAl) _
                        * (((SIAl ^ 2) / 2.0) - ((5.0 + (3.0 * TFie) + (10.0 * ETA2) - (4.0 * (ETA2 ^ 2)) _
                                                  - (9.0 * EL2_ELIP)) * (SIAl ^ 4) / 24.0) _
                        + (((61.0 + (90.0 * TFie) + (298.0 * ETA2) + (45.0 * (TFie ^ 2)) - (252.0 * EL2_ELIP)) _
                        - (3 * (ETA2 ^ 2))) * (SIAl ^ 6) / 720.0)))
            ' GLON0 and LO are the resulting longitude and latitude in decimal degrees; TALF is e'
            ' cos(lat).
            GLON0 = (WH * 180.0) / PI
            LO = (p * 180.0) / PI
            TALF = EL_ELIP * (Math.Cos(p))
            ' X7 is the longitude offset from the central meridian in radians, taken from the
            ' decimal degrees stored earlier in loncentraseg.
            X7 = (GLON0 - loncentraseg) * PI / 180.0
            ' K0 is the grid convergence in radians, a series in X7 up to the fifth power; ALO
            ' converts it to degrees for the ww outputs.
            K0 = (X7 * Math.Sin(p)) + (((X7 ^ 3) / 3) * Math.Sin(p) * ((Math.Cos(p)) ^ 2) * _
                                       ((1.0 + (3.0 * (TALF ^ 2.0))) _
                                        + (2.0 * (TALF ^ 4.0)))) + ((((X7 ^ 5) / 15.0) * Math.Sin(p) * ((Math.Cos(p)) ^ 4)) * _
                                                                    (2.0 - ((Math.Tan(p)) ^ 2)))
            ALO = (K0 * 180.0) / PI
            ' Math.Truncate rounds toward zero, so a negative angle yields negative parts: -3.5
            ' degrees gives -3, -30 and 0. Seconds keep their fractional part.
            wwgrad = Math.Truncate(ALO)
            wwmin = Math.Truncate((ALO - wwgrad) * 60)
            wwseg = (((ALO - wwgrad) * 60) - (wwmin)) * 60
            ' kk is the point scale factor: factorescala times a second-order correction in X7. On
            ' the central meridian X7 is zero, so kk equals factorescala.
            kk = ((factorescala * (1.0 + ((X7 ^ 2) / 2.0) * ((Math.Cos(p)) ^ 2) * (1.0 - ((Math.Tan(p)) ^ 2) + (TALF ^ 2))) * (1.0 + ((X7 ^ 2) / 2.0) * ((Math.Sin(p)) ^ 2))))


            longrad = Math.Truncate(GLON0)
            lonmin = Math.Truncate((GLON0 - longrad) * 60)
            lonseg = (((GLON0 - longrad) * 60) - (lonmin)) * 60
            latgrad = Math.Truncate(LO)
            latmin = Math.Truncate((LO - latgrad) * 60)
            latseg = (((LO - latgrad) * 60) - (latmin)) * 60
            cotaelip = Zentra
        End If

        ' The branches are separate If blocks, not ElseIf, but the names differ, so at most one
        ' runs per call.
        If (tipoproyectadas = "Lambert (1SP)") Then

            loncentraseg = ((loncentraseg / 60.0) + loncentramin) / 60.0 + loncentragrad
            latcentraseg = ((latcentraseg / 60.0) + latcentramin) / 60.0 + latcentragrad

            Dim loncentra As Double
            Dim latcentra As Double

            loncentra = loncentraseg * (PI / 180)
            latcentra = latcentraseg * (PI / 180)
            If (ambito = "global") Then
                A_ELIP = facElipAGlobal
                B_ELIP = facElipBGlobal
            Else
                A_ELIP = facElipALocal
                B_ELIP = facElipBLocal
            End If
            ES2_ELIP = ((A_ELIP ^ 2) - (B_ELIP ^ 2)) / (A_ELIP ^ 2)
            ES_ELIP = (ES2_ELIP) ^ 0.5

            Dim EN_ELIP, RHO_ELIP, LO_Y As Double
            ' EN_ELIP is the prime-vertical radius at the origin latitude, and LO_Y = N cot(lat0)
            ' is the radius of the origin parallel on the cone. At an origin latitude of zero, Tan
            ' is zero and both become infinite.
            EN_ELIP = A_ELIP / ((1 - (ES2_ELIP * ((Math.Sin(latcentra)) ^ 2))) ^ 0.5)
            LO_Y = EN_ELIP * 1 / Math.Tan(latcentra)
            ' RHO_ELIP folds the isometric term t0^(-n) into the origin radius, with cone constant
            ' n = sin(lat0). Dividing a point's radius by it and raising the result to 1/n
            ' recovers the point's conformal term t.
            RHO_ELIP = EN_ELIP * (1 / Math.Tan(latcentra)) * (((Math.Tan((PI / 4) + (latcentra / 2))) * (((1 - (ES_ELIP * Math.Sin(latcentra))) / (1 + (ES_ELIP * Math.Sin(latcentra)))) ^ (ES_ELIP / 2))) ^ Math.Sin(latcentra))

            Dim Ca, PP, Ca0, Ca1, Ca2, Ca3, Ca4, Ca5 As Double
            ' Ca is the point's radius from the cone apex with factorescala divided out; the apex
            ' lies factorescala*LO_Y north of the false origin. PP is the longitude: the polar
            ' angle atan(-dx/dy) divided by n, plus the central meridian.
            Ca = (1 / factorescala) * ((((Xentra - falsoeste) ^ 2) + ((Yentra - falsonorte - (factorescala * LO_Y)) ^ 2)) ^ 0.5)
            PP = loncentra + (((1 / Math.Sin(latcentra) * (Math.Atan((-(Xentra - falsoeste)) / (Yentra - falsonorte - (factorescala * LO_Y)))))))
            ' Ca0 is a first latitude estimate that ignores the eccentricity factor. Ca1 to Ca5
            ' each feed the previous estimate back into that factor. There are exactly five
            ' refinements with no convergence test, and Ca5 is taken as the latitude.
            Ca0 = (PI / 2) - (2 * (Math.Atan((Ca / (RHO_ELIP)) ^ (1 / Math.Sin(latcentra)))))
            Ca1 = (PI / 2) - (2 * (Math.Atan(((Ca / RHO_ELIP) _
                       / (((1 + (ES_ELIP * (Math.Sin(Ca0)))) / (1 - (ES_ELIP * (Math.Sin(Ca0))))) _
                       ^ ((ES_ELIP * (Math.Sin(latcentra))) / 2))) ^ (1 / Math.Sin(latcentra)))))
            Ca2 = (PI / 2) - (2 * (Math.Atan(((Ca / RHO_ELIP) _
                       / (((1 + (ES_ELIP * (Math.Sin(Ca1)))) / (1 - (ES_ELIP * (Math.Sin(Ca1))))) _
                       ^ ((ES_ELIP * (Math.Sin(latcentra))) / 2))) ^ (1 / Math.Sin(latcentra)))))
            Ca3 = (PI / 2) - (2 * (Math.Atan(((Ca / RHO_ELIP) _
                       / (((1 + (ES_ELIP * (Math.Sin(Ca2)))) / (1 - (ES_ELIP * (Math.Sin(Ca2))))) _
                       ^ ((ES_ELIP * (Math.Sin(latcentra))) / 2))) ^ (1 / Math.Sin(latcentra)))))
            Ca4 = (PI / 2) - (2 * (Math.Atan(((Ca / RHO_ELIP) _
                       / (((1 + (ES_ELIP * (Math.Sin(Ca3)))) / (1 - (ES_ELIP * (Math.Sin(Ca3))))) _
                       ^ ((ES_ELIP * (Math.Sin(latcentra))) / 2))) ^ (1 / Math.Sin(latcentra)))))
            Ca5 = (PI / 2) - (2 * (Math.Atan(((Ca / RHO_ELIP) _
                       / (((1 + (ES_ELIP * (Math.Sin(Ca4)))) / (1 - (ES_ELIP * (Math.Sin(Ca4))))) _
                       ^ ((ES_ELIP * (Math.Sin(latcentra))) / 2))) ^ (1 / Math.Sin(latcentra)))))
            Dim GLA2 As Double
            ' GLA2, n times the longitude difference, is the meridian convergence in radians,
            ' returned through the ww outputs.
            GLA2 = (PP - loncentra) * (Math.Sin(latcentra))
            Dim X42 As Double
            Dim EN42 As Double
            X42 = (Xentra - 600000) / (Math.Sin(GLA2))
            ' EN42 is the prime-vertical radius at the final latitude, used in kk = k0 * rho * n /
            ' (N cos(lat)).
            EN42 = A_ELIP / ((1 - (ES2_ELIP * ((Math.Sin(Ca5)) ^ 2))) ^ 0.5)

            Dim WH As Double
            WH = (GLA2 * 180.0) / PI
            wwgrad = Math.Truncate(WH)
            wwmin = Math.Truncate((WH - wwgrad) * 60)
            wwseg = (((WH - wwgrad) * 60) - (wwmin)) * 60
            kk = (((((factorescala * Ca)) / (EN42 * Math.Cos(Ca5))) * Math.Sin(latcentra)))
            ' Longitude and latitude are converted from radians to degrees inline and split with
            ' Truncate, so the parts share the angle's sign as in the Mercator branch.
            longrad = Math.Truncate(PP * 180.0 / PI)
            lonmin = Math.Truncate((((PP * 180.0 / PI)) - longrad) * 60)
            lonseg = (((((PP * 180.0 / PI) - longrad) * 60) - lonmin) * 60)
            latgrad = Math.Truncate(Ca5 * 180.0 / PI)
            latmin = Math.Truncate(((Ca5 * 180.0 / PI) - latgrad) * 60)
            latseg = ((((Ca5 * 180.0 / PI) - latgrad) * 60 - (latmin)) * 60)
            cotaelip = Zentra

        End If


        If (tipoproyectadas = "Lambert (2SP)") Then

            loncentraseg = ((loncentraseg / 60.0) + loncentramin) / 60.0 + loncentragrad
            latcentraseg = ((latcentraseg / 60.0) + latcentramin) / 60.0 + latcentragrad
            paralelo1seg = ((paralelo1seg / 60.0) + paralelo1min) / 60.0 + paralelo1grad
            paralelo2seg = ((paralelo2seg / 60.0) + paralelo2min) / 60.0 + paralelo2grad

            Dim loncentra As Double
            Dim latcentra As Double
            Dim paralelo1 As Double
            Dim paralelo2 As Double

            loncentra = loncentraseg * (PI / 180)
            latcentra = latcentraseg * (PI / 180)
            paralelo1 = paralelo1seg * (PI / 180)
            paralelo2 = paralelo2seg * (PI / 180)
            If (ambito = "global") Then
                A_ELIP = facElipAGlobal
                B_ELIP = facElipBGlobal
            Else
                A_ELIP = facElipALocal
                B_ELIP = facElipBLocal
            End If
            ES2_ELIP = ((A_ELIP ^ 2) - (B_ELIP ^ 2)) / (A_ELIP ^ 2)
            ES_ELIP = (ES2_ELIP) ^ 0.5

            Dim M1_ELIP, M2_ELIP, T1_ELIP, T2_ELIP, TF_ELIP, NFIN_ELIP, F_ELIP, RHOF_ELIP As Double

            ' The m and t values at the two standard parallels fix the cone constant n = (ln m1 -
            ' ln m2)/(ln t1 - ln t2). Equal parallels make both differences zero and n NaN.
            M1_ELIP = (Math.Cos(paralelo1)) / ((1 - ((ES_ELIP ^ 2) * ((Math.Sin(paralelo1)) ^ 2))) ^ 0.5)
            T1_ELIP = Math.Tan((PI / 4) - (paralelo1 / 2)) / (((1 - (ES_ELIP * Math.Sin(paralelo1))) / (1 + (ES_ELIP * Math.Sin(paralelo1)))) ^ (ES_ELIP / 2))
            M2_ELIP = Math.Cos(paralelo2) / ((1 - ((ES_ELIP ^ 2) * ((Math.Sin(paralelo2)) ^ 2))) ^ 0.5)
            T2_ELIP = Math.Tan((PI / 4) - (paralelo2 / 2)) / (((1 - (ES_ELIP * Math.Sin(paralelo2))) / (1 + (ES_ELIP * Math.Sin(paralelo2)))) ^ (ES_ELIP / 2))
            NFIN_ELIP = (Math.Log(M1_ELIP) - Math.Log(M2_ELIP)) / (Math.Log(T1_ELIP) - Math.Log(T2_ELIP))
            TF_ELIP = Math.Tan((PI / 4) - (latcentra / 2)) / (((1 - (ES_ELIP * Math.Sin(latcentra))) / (1 + (ES_ELIP * Math.Sin(latcentra)))) ^ (ES_ELIP / 2))
            ' F and RHOF_ELIP, the radius at the origin latitude, set the cone's scale. RHOF minus
            ' the offset northing is the point's distance from the apex along the central
            ' meridian.
            F_ELIP = M1_ELIP / (NFIN_ELIP * (T1_ELIP ^ NFIN_ELIP))
            RHOF_ELIP = (A_ELIP * F_ELIP * (TF_ELIP ^ NFIN_ELIP)) * 1

            Dim ALFA As Double

            ALFA = 0.0 * PI / 180

            Dim RHOP As Double
            Dim TP As Double
            Dim THETA As Double
            Dim LAT0, LAT1, LAT2, LAT3, LAT4 As Double
            Dim LON0, LAT As Double
            ' rho takes the sign of n. F shares that sign, so the ratio rho/(aF) used next stays
            ' positive for cones opening toward either pole.
            If NFIN_ELIP > 0 Then
                RHOP = ((((Xentra - falsoeste) ^ 2) + ((RHOF_ELIP - (Yentra - falsonorte)) ^ 2)) ^ 0.5)
            Else
                RHOP = -1 * ((((Xentra - falsoeste) ^ 2) + ((RHOF_ELIP - (Yentra - falsonorte)) ^ 2)) ^ 0.5)
            End If

            ' TP is the conformal term t. LAT0 is the spherical first guess; LAT1 to LAT4 and then
            ' LAT refine it five times by reinserting the e factor, with no convergence check.
            TP = (RHOP / (A_ELIP * 1 * F_ELIP)) ^ (1 / NFIN_ELIP)
            THETA = Math.Atan((Xentra - falsoeste) / (RHOF_ELIP - (Yentra - falsonorte)))
            LAT0 = (PI / 2) - (2 * (Math.Atan(TP)))
            LAT1 = (PI / 2) - (2 * (Math.Atan((TP * ((1 - (ES_ELIP * (Math.Sin(LAT0)))) / (1 + (ES_ELIP * (Math.Sin(LAT0))))) ^ (ES_ELIP / 2)))))
            LAT2 = (PI / 2) - (2 * (Math.Atan((TP * ((1 - (ES_ELIP * (Math.Sin(LAT1)))) / (1 + (ES_ELIP * (Math.Sin(LAT1))))) ^ (ES_ELIP / 2)))))
            LAT3 = (PI / 2) - (2 * (Math.Atan((TP * ((1 - (ES_ELIP * (Math.Sin(LAT2)))) / (1 + (ES_ELIP * (Math.Sin(LAT2))))) ^ (ES_ELIP / 2)))))
            LAT4 = (PI / 2) - (2 * (Math.Atan((TP * ((1 - (ES_ELIP * (Math.Sin(LAT3)))) / (1 + (ES_ELIP * (Math.Sin(LAT3))))) ^ (ES_ELIP / 2)))))
            LAT = (PI / 2) - (2 * (Math.Atan((TP * ((1 - (ES_ELIP * (Math.Sin(LAT4)))) / (1 + (ES_ELIP * (Math.Sin(LAT4))))) ^ (ES_ELIP / 2)))))
            ' Longitude is theta/n plus the central meridian. Theta itself, converted to degrees,
            ' is the convergence returned through ww.
            LON0 = (THETA + ALFA) / NFIN_ELIP + loncentra

            Dim MA As Double

            ' MA is m at the final latitude, giving the point scale factor kk = rho*n/(a*m).
            MA = Math.Cos(LAT) / ((1 - ES2_ELIP * ((Math.Sin(LAT)) ^ 2)) ^ 0.5)

            Dim WH As Double
            WH = THETA * 180.0 / PI
            wwgrad = Math.Truncate(WH)
            wwmin = Math.Truncate((WH - wwgrad) * 60)
            wwseg = (((WH - wwgrad) * 60.0) - wwmin) * 60
            kk = (((RHOP * NFIN_ELIP) / (A_ELIP * MA)))

            ' Same truncation split as the other branches, so all three parts carry the angle's
            ' sign.
            longrad = Math.Truncate(LON0 * 180.0 / PI)
            lonmin = Math.Truncate((LON0 * 180.0 / PI - longrad) * 60)
            lonseg = (((LON0 * 180.0 / PI - longrad) * 60) - (lonmin)) * 60
            latgrad = Math.Truncate(LAT * 180.0 / PI)
            latmin = Math.Truncate((LAT * 180.0 / PI - latgrad) * 60)
            latseg = (((LAT * 180.0 / PI - latgrad) * 60) - latmin) * 60
            cotaelip = Zentra
        End If

    End Sub
    ''' <summary>
    ''' Converts a geodetic position to Earth-centred Cartesian coordinates on the selected
    ''' ellipsoid, adding the ellipsoidal height Helip along the normal.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim PI As Object
        PI = Math.PI
        Dim A_ELIP As Double
        Dim B_ELIP As Double
        If (ambito = "global") Then
            A_ELIP = facElipAGlobal
            B_ELIP = facElipBGlobal
        Else
            A_ELIP = facElipALocal
            B_ELIP = facElipBLocal
        End If
        Dim lon As Double
        Dim lat As Double
        ' Parts are combined as degrees + minutes/60 + seconds/3600, so a negative angle needs
        ' every part negative.
        lon = ((lonsegundos / 60) + lonminutos) / 60 + longrados
        lat = ((latsegundos / 60) + latminutos) / 60 + latgrados
        Dim loncentra As Double
        Dim latcentra As Double
        loncentra = lon * (PI / 180)
        latcentra = lat * (PI / 180)
        Dim cota As Double
        cota = Helip
        Dim Nr As Double
        ' Nr is the prime-vertical radius, written as a²/sqrt(a²cos² + b²sin²), which equals
        ' a/sqrt(1 - e²sin²). It is A at the equator and A²/B at a pole.
        Nr = (A_ELIP ^ 2) / ((((A_ELIP ^ 2) * (Math.Cos(latcentra)) ^ 2) + ((B_ELIP ^ 2) * ((Math.Sin(latcentra)) ^ 2))) ^ 0.5)
        ' X and Y come from (N + h)cos(lat), resolved by the longitude: longitude 0 lies on +X and
        ' 90 degrees on +Y.
        Xsal = ((Nr + Helip) * (Math.Cos(latcentra)) * (Math.Cos(loncentra)))
        Ysal = ((Nr + Helip) * (Math.Cos(latcentra)) * (Math.Sin(loncentra)))
        ' Z uses (b²/a²)N = (1 - e²)N, so latitude 90 with zero height gives Z = B, the polar
        ' semi-axis.
        Zsal = (((((B_ELIP ^ 2) / (A_ELIP ^ 2)) * Nr) + Helip) * Math.Sin(latcentra))
    End Sub

End Class
