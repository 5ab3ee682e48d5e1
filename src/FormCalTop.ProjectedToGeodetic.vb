' Converts projected easting, northing and height into geodetic longitude and latitude in degrees,
' minutes and seconds, and also returns a point scale factor and a grid angle. A string selects
' the inverse formulas for Transversal Mercator, Lambert with one standard parallel, or Lambert
' with two. The scope argument chooses whether the ellipsoid axes come from the global or the
' local form fields. Each branch turns the origin angles into radians, derives the eccentricity,
' inverts the projection and splits the resulting angles into ByRef outputs. If the type string
' matches none of the three, the outputs keep whatever values the caller passed in.
Imports System.Math

Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal tipoproyectadas As String, ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim PI As Object, a As Double
        Dim b, lon0, lat0, lon0rad, lat0rad, e1cuad, e1, e2cuad, e2, n, ro0, Aaux, gamma, fip, ni1, ro1, t1, C1, d1, [Long], lat, lonrad, latrad, ni2, tgma, cieGC, wwsgm As Double
        Dim RN, M_valor, P1, P2, P3, P4, P5, P6, ni3 As Double
        Dim latP1, latP2, latP1rad, latP2rad, mu1, mu2, t2, ni, t0, F_valor, b1_valor, L1, L2, L3, L4, L5, L6 As Double

        'parametros elipsoide

        PI = 3.141592653589793
        ' Any scope other than exactly "global" falls through to the local ellipsoid.
        If ambito = "global" Then
            a = facElipAGlobal
            b = facElipBGlobal
        Else
            a = facElipALocal
            b = facElipBLocal
        End If

        'Transversal Mercator-----------Error en lon primero y la E y lat invertidas debido a que se coloca el I_valor
        If tipoproyectadas = "Transversal Mercator" Then
            ' The northing is negated when LatitudPositiva begins with "S", and the easting when
            ' LongitudPositiva begins with "O" or "W".
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Yentra = -Yentra
            End If
            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xentra = -Xentra
            End If

            ' Degrees, minutes and seconds become decimal degrees, for example 3, 30, 0 gives
            ' (0/60+30)/60+3 = 3.5. The parts are added with their own signs, so -3, 30, 0 gives
            ' -2.5 unless the minutes are negative too.
            lon0 = ((loncentraseg / 60) + loncentramin) / 60 + loncentragrad
            lat0 = ((latcentraseg / 60) + latcentramin) / 60 + latcentragrad
            lon0rad = lon0 * (PI / 180)
            lat0rad = lat0 * (PI / 180)

            'Hallar primera excentricidad y tercera excentricidad al cuadrado
            e1cuad = (a ^ 2 - b ^ 2) / a ^ 2
            e1 = e1cuad ^ 0.5
            ' (a²−b²)/b² is the second eccentricity squared, which the C1 and scale series use.
            e2cuad = (a ^ 2 - b ^ 2) / b ^ 2
            e2 = e2cuad ^ 0.5
            ' Since √(1−e²) = b/a, n reduces to (a−b)/(a+b).
            n = (1 - (1 - e1 ^ 2) ^ 0.5) / (1 + (1 - e1 ^ 2) ^ 0.5)
            ' Meridian arc length from the equator to the origin latitude, as a series in e², e⁴
            ' and e⁶. It is zero when the origin latitude is 0.
            ro0 = a * ((1 - (e1 ^ 2) / 4 - 3 * (e1 ^ 4) / 64 - 5 * (e1 ^ 6) / 256) * lat0rad - (3 * (e1 ^ 2) / 8 + 3 * (e1 ^ 4) / 32 + 45 * (e1 ^ 6) / 1024) * Sin(2 * lat0rad) + (15 * (e1 ^ 4) / 256 + 45 * (e1 ^ 6) / 1024) * Sin(4 * lat0rad) - 35 * (e1 ^ 6) / 3072 * Sin(6 * lat0rad))
            Aaux = ro0 + (Yentra - falsonorte) / factorescala
            ' Dividing the footpoint arc by a times the arc series' leading coefficient gives the
            ' rectifying latitude in radians.
            gamma = Aaux / (a * (1 - (e1 ^ 2) / 4 - 3 * (e1 ^ 4) / 64 - 5 * (e1 ^ 6) / 256))
            ' The footpoint latitude comes from the rectifying latitude through a series in n up
            ' to n⁴.
            fip = gamma + (3 * n / 2 - 27 * n ^ 3 / 32) * Sin(2 * gamma) + (21 * n ^ 2 / 16 - 55 * n ^ 4 / 32) * Sin(4 * gamma) + 151 * n ^ 3 / 96 * Sin(6 * gamma) + 1097 * n ^ 4 / 512 * Sin(8 * gamma)
            ni1 = a / (1 - (e1 ^ 2) * (Sin(fip)) ^ 2) ^ 0.5
            ro1 = a * (1 - (e1 ^ 2)) / (1 - (e1 ^ 2) * (Sin(fip)) ^ 2) ^ 1.5
            t1 = (Tan(fip)) ^ 2
            C1 = e2cuad * Cos(fip) ^ 2
            ' Easting offset from the false easting, expressed in units of the unscaled prime
            ' vertical radius at the footpoint.
            d1 = (Xentra - falsoeste) / (ni1 * factorescala)
            [Long] = lon0rad + (d1 - (1 + 2 * t1 + C1) * d1 ^ 3 / 6 + (5 - 2 * C1 + 28 * t1 - 3 * C1 ^ 2 + 8 * e2cuad + 24 * t1 ^ 2) * d1 ^ 5 / 120) / Cos(fip)
            lat = fip - (ni1 * Tan(fip) / ro1) * ((d1 ^ 2) / 2 - (5 + 3 * t1 + 10 * C1 - 4 * C1 ^ 2 - 9 * e2cuad) * (d1 ^ 4) / 24 + (61 + 90 * t1 + 298 * C1 + 45 * t1 ^ 2 - 252 * e2cuad - 3 * C1 ^ 2) * d1 ^ 6 / 720)

            ' Despite their names, lonrad and latrad hold decimal degrees from here on.
            lonrad = ([Long] * 180 / PI)
            latrad = (lat * 180 / PI)
            ni2 = e2 * Cos(lat)
            ' Longitude difference from the central meridian, back in radians.
            tgma = (lonrad - lon0) * PI / 180

            ' Meridian convergence series in that difference, using sine and cosine of the
            ' recovered latitude.
            cieGC = tgma * Sin(lat) + tgma ^ 3 / 3 * Sin(lat) * Cos(lat) ^ 2 * (1 + 3 * ni2 ^ 2 + 2 * ni2 ^ 4) + (tgma ^ 5) / 15 * Sin(lat) * Cos(lat) ^ 4 * (2 - Tan(lat) ^ 2)
            wwsgm = ((cieGC * 180) / PI)
            ' Math.Truncate rounds toward zero, so 2.5125 gives 2 degrees, then 0.5125×60 = 30.75
            ' gives 30 minutes, then 0.75×60 = 45 seconds. A negative angle yields all three parts
            ' negative.
            wwgrad = Math.Truncate(wwsgm)
            wwmin = Math.Truncate((wwsgm - wwgrad) * 60)
            wwseg = ((((wwsgm - wwgrad) * 60) - wwmin) * 60)
            ' Point scale factor: the central scale grows with the square of the longitude
            ' difference.
            kk = factorescala * (1 + (tgma ^ 2) / 2 * (Cos(lat)) ^ 2 * (1 - (Tan(lat)) ^ 2 + ni2 ^ 2)) * (1 + (tgma ^ 2) / 2 * (Sin(lat)) ^ 2)

            longrad = Math.Truncate(lonrad)
            lonmin = Math.Truncate((lonrad - longrad) * 60)
            lonseg = ((lonrad - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(latrad)
            latmin = Math.Truncate((latrad - latgrad) * 60)
            latseg = ((latrad - latgrad) * 60 - latmin) * 60
            ' Height is passed through unchanged in every branch.
            cotaelip = Zentra

        End If
        If tipoproyectadas = "Lambert (1SP)" Then
            lon0 = ((loncentraseg / 60) + loncentramin) / 60 + loncentragrad
            lat0 = ((latcentraseg / 60) + latcentramin) / 60 + latcentragrad
            lon0rad = lon0 * (PI / 180)
            lat0rad = lat0 * (PI / 180)

            If ambito = "global" Then
                a = facElipAGlobal
                b = facElipBGlobal
            Else
                a = facElipALocal
                b = facElipBLocal
            End If
            e1cuad = (a ^ 2 - b ^ 2) / a ^ 2
            e1 = e1cuad ^ 0.5

            ' Prime vertical radius at the origin latitude. Aaux, RN·cot(lat0), is the cone's
            ' radius at the origin parallel.
            RN = a / (1 - e1cuad * Sin(lat0rad) ^ 2) ^ 0.5
            Aaux = RN * 1 / Tan(lat0rad)
            M_valor = RN * (1 / Tan(lat0rad)) * (Tan(PI / 4 + (lat0rad / 2)) * ((1 - e1 * Sin(lat0rad)) / (1 + e1 * Sin(lat0rad))) ^ (e1 / 2)) ^ Sin(lat0rad)

            ' Distance of the point from the cone apex, which sits at false easting and false
            ' northing plus scale×Aaux. The distance is divided by the scale factor.
            ro0 = 1 / factorescala * ((Xentra - falsoeste) ^ 2 + (Yentra - falsonorte - factorescala * Aaux) ^ 2) ^ 0.5
            ' The angle about the apex is divided by sin(lat0), the cone constant, and then added
            ' to the central meridian to give the longitude in radians.
            tgma = lon0rad + 1 / Sin(lat0rad) * Math.Atan(-(Xentra - falsoeste) / (Yentra - falsonorte - factorescala * Aaux))
            ' P1 is the spherical first guess for latitude. P2 to P6 each re-apply the
            ' eccentricity correction using the previous value, a fixed six steps with no
            ' convergence test.
            P1 = PI / 2 - (2 * Math.Atan(((ro0) / (M_valor)) ^ (1 / Sin(lat0rad))))
            P2 = PI / 2 - (2 * Math.Atan((((ro0) / (M_valor)) / ((1 + e1 * Sin(P1)) / (1 - e1 * Sin(P1))) ^ (e1 * Sin(lat0rad) / 2)) ^ (1 / Sin(lat0rad))))
            P3 = PI / 2 - (2 * Math.Atan((((ro0) / (M_valor)) / ((1 + e1 * Sin(P2)) / (1 - e1 * Sin(P2))) ^ (e1 * Sin(lat0rad) / 2)) ^ (1 / Sin(lat0rad))))
            P4 = PI / 2 - (2 * Math.Atan((((ro0) / (M_valor)) / ((1 + e1 * Sin(P3)) / (1 - e1 * Sin(P3))) ^ (e1 * Sin(lat0rad) / 2)) ^ (1 / Sin(lat0rad))))
            P5 = PI / 2 - (2 * Math.Atan((((ro0) / (M_valor)) / ((1 + e1 * Sin(P4)) / (1 - e1 * Sin(P4))) ^ (e1 * Sin(lat0rad) / 2)) ^ (1 / Sin(lat0rad))))
            P6 = PI / 2 - (2 * Math.Atan((((ro0) / (M_valor)) / ((1 + e1 * Sin(P5)) / (1 - e1 * Sin(P5))) ^ (e1 * Sin(lat0rad) / 2)) ^ (1 / Sin(lat0rad))))

            ' Convergence is the longitude difference times the cone constant sin(lat0).
            cieGC = (tgma - lon0rad) * Sin(lat0rad)
            ro1 = (Xentra - 600000) / Sin(cieGC)

            ni3 = a / (1 - e1cuad * Sin(P6) ^ 2) ^ 0.5

            wwsgm = ((cieGC * 180) / PI)
            wwgrad = Math.Truncate(wwsgm)
            wwmin = Math.Truncate((wwsgm - wwgrad) * 60)
            wwseg = ((((wwsgm - wwgrad) * 60) - wwmin) * 60)
            ' The scale factor compares the scaled apex distance with the parallel radius
            ' ni3·cos(P6), times the cone constant.
            kk = factorescala * ro0 / (ni3 * Cos(P6)) * Sin(lat0rad)

            longrad = Math.Truncate(tgma * 180 / PI)
            lonmin = Math.Truncate((tgma * 180 / PI - longrad) * 60)
            lonseg = ((tgma * 180 / PI - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(P6 * 180 / PI)
            latmin = Math.Truncate((P6 * 180 / PI - latgrad) * 60)
            latseg = ((P6 * 180 / PI - latgrad) * 60 - latmin) * 60
            cotaelip = Zentra

        End If

        If tipoproyectadas = "Lambert (2SP)" Then
            lon0 = ((loncentraseg / 60) + loncentramin) / 60 + loncentragrad
            lat0 = ((latcentraseg / 60) + latcentramin) / 60 + latcentragrad
            lon0rad = lon0 * (PI / 180)
            lat0rad = lat0 * (PI / 180)
            ' The two standard parallels are converted from DMS the same way as the origin.
            latP1 = ((paralelo1seg / 60) + paralelo1min) / 60 + paralelo1grad
            latP2 = ((paralelo2seg / 60) + paralelo2min) / 60 + paralelo2grad
            latP1rad = latP1 * (PI / 180)
            latP2rad = latP2 * (PI / 180)
            If ambito = "global" Then
                a = facElipAGlobal
                b = facElipBGlobal
            Else
                a = facElipALocal
                b = facElipBLocal
            End If

            e1cuad = (a ^ 2 - b ^ 2) / a ^ 2
            e1 = e1cuad ^ 0.5
            ' The m and t functions of each standard parallel are what fix the cone constant
            ' below.
            mu1 = Cos(latP1rad) / (1 - e1 ^ 2 * Sin(latP1rad) ^ 2) ^ 0.5
            t1 = Tan(PI / 4 - (latP1rad / 2)) / ((1 - e1 * Sin(latP1rad)) / (1 + e1 * Sin(latP1rad))) ^ (e1 / 2)
            mu2 = Cos(latP2rad) / (1 - e1 ^ 2 * Sin(latP2rad) ^ 2) ^ 0.5
            t2 = Tan(PI / 4 - (latP2rad / 2)) / ((1 - e1 * Sin(latP2rad)) / (1 + e1 * Sin(latP2rad))) ^ (e1 / 2)
            ' Cone constant from the ratio of logs. Equal parallels make both differences zero,
            ' giving NaN.
            ni = (Math.Log(mu1) - Math.Log(mu2)) / (Math.Log(t1) - Math.Log(t2))
            t0 = Tan(PI / 4 - (lat0rad / 2)) / ((1 - e1 * Sin(lat0rad)) / (1 + e1 * Sin(lat0rad))) ^ (e1 / 2)
            ' F scales the cone so that the first standard parallel has true scale. ro0 is the
            ' cone radius at the origin latitude.
            F_valor = mu1 / (ni * (t1 ^ ni))
            ro0 = a * F_valor * (t0 ^ ni) * 1
            b1_valor = 0.0 * PI / 180
            ' The radius takes the sign of the cone constant, so cones opening south get a
            ' negative radius.
            If ni > 0 Then
                ro1 = ((Xentra - falsoeste) ^ 2 + (ro0 - (Yentra - falsonorte)) ^ 2) ^ 0.5
            Else
                ro1 = -1 * ((Xentra - falsoeste) ^ 2 + (ro0 - (Yentra - falsonorte)) ^ 2) ^ 0.5
            End If
            ' t1 is reused here for the point's isometric value, recovered from its radius.
            t1 = (ro1 / (a * 1 * F_valor)) ^ (1 / ni)
            tgma = ATan((Xentra - falsoeste) / (ro0 - (Yentra - falsonorte)))
            ' L1 is the spherical guess. L2 to L6 refine it with the eccentricity term, a fixed
            ' six iterations.
            L1 = PI / 2 - (2 * Math.Atan(t1))
            L2 = PI / 2 - (2 * Math.Atan(t1 * ((1 - e1 * Sin(L1)) / (1 + e1 * Sin(L1))) ^ (e1 / 2)))
            L3 = PI / 2 - (2 * Math.Atan(t1 * ((1 - e1 * Sin(L2)) / (1 + e1 * Sin(L2))) ^ (e1 / 2)))
            L4 = PI / 2 - (2 * Math.Atan(t1 * ((1 - e1 * Sin(L3)) / (1 + e1 * Sin(L3))) ^ (e1 / 2)))
            L5 = PI / 2 - (2 * Math.Atan(t1 * ((1 - e1 * Sin(L4)) / (1 + e1 * Sin(L4))) ^ (e1 / 2)))
            L6 = PI / 2 - (2 * Math.Atan(t1 * ((1 - e1 * Sin(L5)) / (1 + e1 * Sin(L5))) ^ (e1 / 2)))

            ' b1_valor is zero, so the longitude is the apex angle over the cone constant plus the
            ' central meridian.
            [Long] = (tgma + b1_valor) / ni + lon0rad
            ' ni3 is the m function at the recovered latitude, used for the scale factor
            ' ρ·n/(a·m).
            ni3 = Cos(L6) / (1 - e1cuad * Sin(L6) ^ 2) ^ 0.5
            wwsgm = ((tgma * 180) / PI)
            wwgrad = Math.Truncate(wwsgm)
            wwmin = Math.Truncate((wwsgm - wwgrad) * 60)
            wwseg = ((((wwsgm - wwgrad) * 60) - wwmin) * 60)
            kk = ro1 * ni / (a * ni3)
            longrad = Math.Truncate([Long] * 180 / PI)
            lonmin = Math.Truncate(([Long] * 180 / PI - longrad) * 60)
            lonseg = (([Long] * 180 / PI - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(L6 * 180 / PI)
            latmin = Math.Truncate((L6 * 180 / PI - latgrad) * 60)
            latseg = ((L6 * 180 / PI - latgrad) * 60 - latmin) * 60
            cotaelip = Zentra
        End If
    End Sub

End Class
