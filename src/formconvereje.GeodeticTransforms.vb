' Converts coordinates for the form in two ways: projected easting and northing are turned back
' into geodetic longitude and latitude, and geodetic coordinates are turned into geocentric X, Y,
' Z. Each method picks the ellipsoid semi-axes from class fields, using the global pair only when
' ambito is exactly "global" and the local pair for anything else. Angles come in as separate
' degree, minute and second values and go back out the same way. Results are returned through
' ByRef parameters. The projected-to-geodetic method also reads the LatitudPositiva and
' LongitudPositiva fields to decide the axis signs.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inverts a projected point according to tipoproyectadas, which may be "Transversal Mercator",
    ''' "Lambert (1SP)" or "Lambert (2SP)". Any other string leaves every ByRef output untouched.
    ''' Besides longitude and latitude, it returns the point scale factor in kk and the meridian
    ''' convergence in degrees, minutes and seconds in the ww outputs. The standard parallel
    ''' arguments are read only by the 2SP branch.
    ''' </summary>
    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal tipoproyectadas As String, ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        Dim pi As Object
        Dim a, b, lon, lat, lon0, lat0, e2, e1, ep2, ep, n, M, M1, Xprov, Xprov2 As Double
        Dim Nlat, R1, T1, Q, D1, lon1, Slat, longi, latt, Nalfa, dlon, raiz, gwlat As Double
        Dim Nlati, rm, hgloball, radio, lone, sigma1, rlatitud1, rlatitud2, rlatitud3, rlatitud4, rlatitud5, nterno, Nlat1 As Double
        Dim par1, par2, phi1, phi2, m2, T2, tfi, H2, hglobal, pii, rl2, Nl, Goob, lont As Double
        Dim rlat1, rlat2, rlat3, rlat4, rlat5, mlat As Double

        pi = 3.141592653589793
        ' The comparison is case-sensitive, so "Global" or an empty string selects the local
        ' ellipsoid.
        If ambito = "global" Then
            a = facElipAGlobal
            b = facElipBGlobal
        Else
            a = facElipALocal
            b = facElipBLocal
        End If
        If tipoproyectadas = "Transversal Mercator" Then
            ' A southern or western positive axis is handled by negating the ByVal copies, so the
            ' caller's values never change. "O" and "W" are both accepted as the west letter.
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Yentra = -Yentra
            End If
            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xentra = -Xentra
            End If
            ' Converts degrees, minutes and seconds to decimal degrees, for example 3°30'0" gives
            ' (0/60+30)/60+3 = 3.5.
            lon = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            lat = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad
            lon0 = lon * (pi / 180)
            lat0 = lat * (pi / 180)
            ' e2 is the first eccentricity squared, measured against a. ep2 is the second
            ' eccentricity squared, measured against b.
            e2 = (a ^ 2 - b ^ 2) / (a ^ 2)
            e1 = e2 ^ 0.5
            ep2 = (a ^ 2 - b ^ 2) / (b ^ 2)
            ep = ep2 ^ 0.5
            ' Since e1^2 equals e2, this is the third flattening n = (1-√(1-e²))/(1+√(1-e²)),
            ' which drives the footpoint series below.
            n = (1 - (1 - e1 ^ 2) ^ (1 / 2)) / (1 + (1 - e1 ^ 2) ^ (1 / 2))
            ' Meridian arc length from the equator to the origin latitude, so lat0 = 0 gives M =
            ' 0.
            M = a * ((1 - e1 ^ 2 / 4 - 3 * e1 ^ 4 / 64 - 5 * e1 ^ 6 / 256) * lat0 - (3 * e1 ^ 2 / 8 + 3 * e1 ^ 4 / 32 + 45 * e1 ^ 6 / 1024) * Math.Sin(2 * lat0) + (15 * e1 ^ 4 / 256 + 45 * e1 ^ 6 / 1024) * Math.Sin(4 * lat0) - 35 * e1 ^ 6 / 3072 * Math.Sin(6 * lat0))
            ' Adds the northing offset, unscaled by the scale factor, to get the arc length at the
            ' point's footpoint.
            M1 = M + (Yentra - falsonorte) / factorescala
            ' Rectifying latitude μ, obtained by dividing the arc length by the arc per radian.
            Xprov = M1 / (a * (1 - e1 ^ 2 / 4 - 3 * e1 ^ 4 / 64 - 5 * e1 ^ 6 / 256))
            ' Series in n that turns μ into the footpoint latitude φ1. Every later term of this
            ' branch is evaluated at φ1.
            Xprov2 = Xprov + (3 * n / 2 - (27 * n ^ 3 / 32)) * Math.Sin(2 * Xprov) + (21 * (n ^ 2) / 16 - (55 * (n ^ 4) / 32)) * Math.Sin(4 * Xprov) + ((151 * (n ^ 3)) / 96) * Math.Sin(6 * Xprov) + ((1097 * (n ^ 4)) / 512) * Math.Sin(8 * Xprov)
            ' Prime-vertical radius N and meridian radius R at the footpoint latitude.
            Nlat = a / ((1 - (e1 ^ 2) * (Math.Sin(Xprov2) ^ 2)) ^ (1 / 2))
            R1 = a * (1 - (e1 ^ 2)) / (((1 - (e1 ^ 2) * (Math.Sin(Xprov2) ^ 2)) ^ (3 / 2)))
            T1 = (Math.Tan(Xprov2)) ^ 2
            Q = ep2 * ((Math.Cos(Xprov2)) ^ 2)
            ' Normalised easting. A point on the central meridian, where Xentra equals falsoeste,
            ' gives D1 = 0, so lon1 = lon0 and Slat is the footpoint latitude.
            D1 = (Xentra - falsoeste) / (Nlat * factorescala)
            lon1 = lon0 + (D1 - (1 + 2 * T1 + Q) * D1 ^ 3 / 6 + (5 - 2 * Q + 28 * T1 - 3 * (Q ^ 2) + 8 * ep2 + 24 * (T1 ^ 2)) * D1 ^ 5 / 120) / Math.Cos(Xprov2)
            Slat = Xprov2 - Nlat * Math.Tan(Xprov2) / R1 * ((D1 ^ 2) / 2 - (5 + 3 * T1 + 10 * Q - 4 * (Q ^ 2) - 9 * ep2) * D1 ^ 4 / 24 + (61 + 90 * T1 + 298 * Q + 45 * T1 ^ 2 - 252 * ep2 - 3 * (Q ^ 2)) * D1 ^ 6 / 720)
            longi = (lon1 * 180) / pi
            latt = (Slat * 180) / pi
            ' Nalfa is η = e'·cos φ and is used in the convergence and scale-factor series.
            Nalfa = ep * Math.Cos(Slat)
            dlon = (longi - lon) * pi / 180
            ' Series for meridian convergence. Its sign follows dlon and sin(lat), so it is zero
            ' on the central meridian and on the equator.
            raiz = dlon * Math.Sin(Slat) + dlon ^ 3 / 3 * Math.Sin(Slat) * Math.Cos(Slat) ^ 2 * (1 + 3 * Nalfa ^ 2 + 2 * Nalfa ^ 4) + dlon ^ 5 / 15 * Math.Sin(Slat) * Math.Cos(Slat) ^ 4 * (2 - Math.Tan(Slat) ^ 2)
            gwlat = (raiz * 180) / pi
            ' Math.Truncate rounds toward zero, so a negative angle yields negative parts
            ' throughout, for example -3.5 gives -3, -30 and 0.
            wwgrad = Math.Truncate(gwlat)
            wwmin = Math.Truncate((gwlat - wwgrad) * 60)
            wwseg = ((gwlat - wwgrad) * 60 - wwmin) * 60
            ' Point scale factor. With dlon = 0 both brackets equal 1 and kk equals factorescala.
            kk = factorescala * (1 + dlon ^ 2 / 2 * Math.Cos(Slat) ^ 2 * (1 - Math.Tan(Slat) ^ 2 + Nalfa ^ 2)) * (1 + dlon ^ 2 / 2 * Math.Sin(Slat) ^ 2)
            longrad = Math.Truncate(longi)
            lonmin = Math.Truncate(((longi - longrad) * 60))
            lonseg = (((longi - longrad) * 60) - lonmin) * 60
            latgrad = Math.Truncate(latt)
            latmin = Math.Truncate(((latt - latgrad) * 60))
            latseg = (((latt - latgrad) * 60) - latmin) * 60
            ' Height is passed through without change in every branch.
            cotaelip = Zentra
        End If

        If (tipoproyectadas = "Lambert (1SP)") Then
            lon = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            lat = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad
            lon0 = lon * (pi / 180)
            lat0 = lat * (pi / 180)
            If ambito = "global" Then
                a = facElipAGlobal
                b = facElipBGlobal
            Else
                a = facElipALocal
                b = facElipBLocal
            End If
            e2 = (a ^ 2 - b ^ 2) / (a ^ 2)
            e1 = e2 ^ 0.5
            ' Prime-vertical radius at the origin latitude. rm = N·cot(lat0) is the cone radius at
            ' the origin, so lat0 must be nonzero.
            Nlati = a / ((1 - e2 * (Math.Sin(lat0) ^ 2)) ^ (1 / 2))
            rm = Nlati * 1 / Math.Tan(lat0)

            ' Constant that scales the cone radius, built from the isometric-latitude term at lat0
            ' raised to the cone constant sin(lat0).
            hgloball = Nlati * (1 / Math.Tan(lat0)) * (Math.Tan(pi / 4 + lat0 / 2) * ((1 - e1 * Math.Sin(lat0)) / (1 + e1 * Math.Sin(lat0))) ^ (e1 / 2)) ^ Math.Sin(lat0)

            ' Distance from the cone apex, which sits at northing falsonorte + factorescala·rm,
            ' with the scale factor removed.
            radio = 1 / factorescala * ((Xentra - falsoeste) ^ 2 + (Yentra - falsonorte - factorescala * rm) ^ 2) ^ (1 / 2)

            ' The angle around the apex, divided by the cone constant sin(lat0), gives the
            ' longitude offset from lon0.
            lone = (lon0 + (1 / Math.Sin(lat0)) * (Math.Atan(-(Xentra - falsoeste) / (Yentra - falsonorte - (factorescala * rm)))))
            ' Spherical first estimate of latitude. The next five lines refine it with the
            ' eccentricity term a fixed number of times, with no convergence test, and rlatitud5
            ' is taken as the result.
            sigma1 = ((pi / 2) - (2 * Math.Atan((radio / hgloball) ^ (1 / Math.Sin(lat0)))))
            rlatitud1 = ((pi / 2) - (2 * Math.Atan((radio / hgloball / ((1 + e1 * Math.Sin(sigma1)) / (1 - e1 * Math.Sin(sigma1))) ^ ((e1 * Math.Sin(lat0)) / 2)) ^ (1 / Math.Sin(lat0)))))
            rlatitud2 = ((pi / 2) - (2 * Math.Atan((radio / hgloball / ((1 + e1 * Math.Sin(rlatitud1)) / (1 - e1 * Math.Sin(rlatitud1))) ^ ((e1 * Math.Sin(lat0)) / 2)) ^ (1 / Math.Sin(lat0)))))
            rlatitud3 = ((pi / 2) - (2 * Math.Atan((radio / hgloball / ((1 + e1 * Math.Sin(rlatitud2)) / (1 - e1 * Math.Sin(rlatitud2))) ^ ((e1 * Math.Sin(lat0)) / 2)) ^ (1 / Math.Sin(lat0)))))
            rlatitud4 = ((pi / 2) - (2 * Math.Atan((radio / hgloball / ((1 + e1 * Math.Sin(rlatitud3)) / (1 - e1 * Math.Sin(rlatitud3))) ^ ((e1 * Math.Sin(lat0)) / 2)) ^ (1 / Math.Sin(lat0)))))
            rlatitud5 = ((pi / 2) - (2 * Math.Atan((radio / hgloball / ((1 + e1 * Math.Sin(rlatitud4)) / (1 - e1 * Math.Sin(rlatitud4))) ^ ((e1 * Math.Sin(lat0)) / 2)) ^ (1 / Math.Sin(lat0)))))

            ' Convergence for a 1SP cone is the longitude difference times sin(lat0).
            raiz = ((lone - lon0) * Math.Sin(lat0))
            nterno = (Xentra - 600000) / Math.Sin(raiz)
            Nlat1 = a / (((1 - (e2 * (Math.Sin(rlatitud5) ^ 2)))) ^ (1 / 2))

            gwlat = (raiz * 180) / pi
            wwgrad = Math.Truncate(gwlat)
            wwmin = Math.Truncate((gwlat - wwgrad) * 60)
            wwseg = ((gwlat - wwgrad) * 60 - wwmin) * 60
            ' Scale factor is the cone radius relative to the parallel radius N·cos φ at the found
            ' latitude.
            kk = factorescala * radio / (Nlat1 * Math.Cos(rlatitud5)) * Math.Sin(lat0)

            longrad = Math.Truncate(((lone * 180) / pi))
            lonmin = Math.Truncate((((lone * 180) / pi) - longrad) * 60)
            lonseg = ((((lone * 180) / pi) - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(((rlatitud5 * 180) / pi))
            latmin = Math.Truncate((((rlatitud5 * 180) / pi) - latgrad) * 60)
            latseg = ((((rlatitud5 * 180) / pi) - latgrad) * 60 - latmin) * 60

            cotaelip = Zentra
        End If

        If (tipoproyectadas = "Lambert (2SP)") Then
            lon = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            lat = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad
            lon0 = lon * (pi / 180)
            lat0 = lat * (pi / 180)
            par1 = (paralelo1seg / 60 + paralelo1min) / 60 + paralelo1grad
            par2 = (paralelo2seg / 60 + paralelo2min) / 60 + paralelo2grad
            phi1 = par1 * (pi / 180)
            phi2 = par2 * (pi / 180)
            If ambito = "global" Then
                a = facElipAGlobal
                b = facElipBGlobal
            Else
                a = facElipALocal
                b = facElipBLocal
            End If
            e2 = (a ^ 2 - b ^ 2) / (a ^ 2)
            e1 = e2 ^ 0.5
            ' Here M1 and T1 hold the m and t values of the first standard parallel, not the
            ' Transverse Mercator quantities of the same names. m2 and T2 hold those values for
            ' the second parallel.
            M1 = (Math.Cos(phi1)) / ((1 - ((e1 ^ 2) * ((Math.Sin(phi1)) ^ 2))) ^ 0.5)
            T1 = (Math.Tan((pi / 4) - (phi1 / 2))) / (((1 - e1 * Math.Sin(phi1)) / (1 + e1 * Math.Sin(phi1))) ^ (e1 / 2))
            m2 = (Math.Cos(phi2)) / ((1 - ((e1 ^ 2) * ((Math.Sin(phi2)) ^ 2))) ^ 0.5)
            T2 = (Math.Tan((pi / 4) - (phi2 / 2))) / (((1 - e1 * Math.Sin(phi2)) / (1 + e1 * Math.Sin(phi2))) ^ (e1 / 2))

            ' Cone constant n from the two parallels. Equal parallels make both logarithm
            ' differences zero, giving 0/0.
            Nlat1 = (Math.Log(M1) - Math.Log(m2)) / (Math.Log(T1) - Math.Log(T2))

            tfi = (Math.Tan((pi / 4) - (lat0 / 2))) / (((1 - e1 * Math.Sin(lat0)) / (1 + e1 * Math.Sin(lat0))) ^ (e1 / 2))
            ' H2 is the constant F = m1/(n·t1^n), and hglobal is the radius to the origin
            ' latitude, a·F·t0^n.
            H2 = (M1 / (Nlat1 * (T1 ^ Nlat1)))
            hglobal = a * H2 * tfi ^ Nlat1 * 1
            pii = (0 * pi) / 180

            ' The radius takes the sign of n, so a cone with negative n gives a negative rl2.
            If Nlat1 > 0 Then
                rl2 = ((((Xentra - falsoeste) ^ 2 + (hglobal - (Yentra - falsonorte)) ^ 2)) ^ (1 / 2))
            Else
                rl2 = -1 * ((((Xentra - falsoeste) ^ 2 + (hglobal - (Yentra - falsonorte)) ^ 2)) ^ (1 / 2))
            End If

            ' Recovers the point's t value from its radius, and Goob is the angle θ measured at
            ' the apex.
            Nl = (rl2 / (a * 1 * H2)) ^ (1 / Nlat1)
            Goob = Math.Atan((Xentra - falsoeste) / (hglobal - (Yentra - falsonorte)))
            ' First latitude estimate from t alone. The next five lines apply the fixed-point step
            ' a fixed five times, and rlat5 is used as the latitude.
            lont = (pi / 2 - 2 * (Math.Atan(Nl)))
            rlat1 = (pi / 2) - (2 * Math.Atan((Nl) * ((1 - e1 * Math.Sin(lont)) / (1 + e1 * Math.Sin(lont))) ^ (e1 / 2)))
            rlat2 = (pi / 2) - (2 * Math.Atan((Nl) * ((1 - e1 * Math.Sin(rlat1)) / (1 + e1 * Math.Sin(rlat1))) ^ (e1 / 2)))
            rlat3 = (pi / 2) - (2 * Math.Atan((Nl) * ((1 - e1 * Math.Sin(rlat2)) / (1 + e1 * Math.Sin(rlat2))) ^ (e1 / 2)))
            rlat4 = (pi / 2) - (2 * Math.Atan((Nl) * ((1 - e1 * Math.Sin(rlat3)) / (1 + e1 * Math.Sin(rlat3))) ^ (e1 / 2)))
            rlat5 = (pi / 2) - (2 * Math.Atan((Nl) * ((1 - e1 * Math.Sin(rlat4)) / (1 + e1 * Math.Sin(rlat4))) ^ (e1 / 2)))
            ' Longitude is θ/n added to the central meridian.
            lone = (Goob + pii) / Nlat1 + lon0
            ' m at the found latitude, so kk = r·n/(a·m) gives the scale factor, and θ itself is
            ' reported as the convergence.
            mlat = (Math.Cos(rlat5) / ((1 - e2 * (System.Math.Sin(rlat5) ^ 2)) ^ 0.5))

            gwlat = (Goob * 180) / pi
            wwgrad = Math.Truncate(gwlat)
            wwmin = Math.Truncate((gwlat - wwgrad) * 60)
            wwseg = ((gwlat - wwgrad) * 60 - wwmin) * 60
            kk = rl2 * Nlat1 / (a * mlat)

            longrad = Math.Truncate((((lone * 180) / pi)))
            lonmin = Math.Truncate(((((lone * 180) / pi) - longrad) * 60))
            lonseg = (((((lone * 180) / pi) - longrad) * 60) - lonmin) * 60
            latgrad = Math.Truncate((((rlat5 * 180) / pi)))
            latmin = Math.Truncate(((((rlat5 * 180) / pi) - latgrad) * 60))
            latseg = (((((rlat5 * 180) / pi) - latgrad) * 60) - latmin) * 60

            cotaelip = Zentra
        End If

    End Sub


    ''' <summary>
    ''' Converts geodetic longitude, latitude and ellipsoidal height Helip into geocentric Cartesian
    ''' coordinates on the selected ellipsoid.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim pi As Object
        Dim a As Double
        Dim b As Double
        Dim lon As Double
        Dim lat As Double
        Dim lonrad As Double
        Dim latrad As Double
        Dim Hor As Double
        Dim N As Double

        pi = 3.141592653589793

        If (ambito = "global") Then
            a = facElipAGlobal
            b = facElipBGlobal
        Else
            a = facElipALocal
            b = facElipBLocal
        End If

        ' Same degree, minute and second conversion as the projection branches, so 45°0'0" gives
        ' 45.
        lon = (lonsegundos / 60 + lonminutos) / 60 + longrados

        lat = (latsegundos / 60 + latminutos) / 60 + latgrados
        lonrad = lon * (pi / 180)
        latrad = lat * (pi / 180)
        Hor = Helip
        ' Prime-vertical radius written as a²/√(a²cos²φ+b²sin²φ), which equals a/√(1-e²sin²φ). At
        ' the equator it reduces to a.
        N = (a ^ 2) / ((a ^ 2 * System.Math.Cos(latrad) ^ 2 + b ^ 2 * System.Math.Sin(latrad) ^ 2) ^ (1 / 2))
        ' For longitude 0, latitude 0 and height 0, this gives X = a, Y = 0 and Z = 0.
        Xsal = (N + Helip) * Math.Cos(latrad) * Math.Cos(lonrad)
        Ysal = (N + Helip) * Math.Cos(latrad) * Math.Sin(lonrad)
        ' b²/a² equals 1-e², which shortens the Z radius so points lie on the flattened ellipsoid
        ' rather than a sphere.
        Zsal = ((b ^ 2 / a ^ 2) * N + Helip) * Math.Sin(latrad)
    End Sub


End Class
