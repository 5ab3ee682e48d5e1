' Converts projected grid coordinates to geodetic longitude and latitude, and converts geodetic
' coordinates to Earth-centred Cartesian X, Y, Z, on whichever ellipsoid the ambito flag selects.
' The projected-to-geodetic routine handles Transverse Mercator, Lambert one-parallel and Lambert
' two-parallel inverses, chosen by the exact text of tipoproyectadas. It also returns the meridian
' convergence and the point scale factor. Every angle goes in and comes out as separate degree,
' minute and second parts, and heights pass through unchanged. The geocentric routine takes the
' degree, minute and second output of the first routine plus an ellipsoidal height.
Imports System.Math
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any tipoproyectadas text other than the three exact strings tested below leaves every ByRef
    ''' output untouched. The central latitude and longitude give the projection origin, and the two
    ''' paralelo values are read only by the two-parallel Lambert branch. Results are split into
    ''' truncated degrees and minutes plus fractional seconds, so a negative value comes out
    ''' negative in every part; for example, -3.5 degrees gives -3, -30, 0.
    ''' </summary>
    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String, _
                                               ByVal Xentra As Double, _
                                               ByVal Yentra As Double, _
                                               ByVal Zentra As Double, _
                                               ByVal tipoproyectadas As String, _
                                               ByVal latcentragrad As Double, _
                                               ByVal latcentramin As Double, _
                                               ByVal latcentraseg As Double, _
                                               ByVal loncentragrad As Double, _
                                               ByVal loncentramin As Double, _
                                               ByVal loncentraseg As Double, _
                                               ByVal falsonorte As Double, _
                                               ByVal falsoeste As Double, _
                                               ByVal factorescala As Double, _
                                               ByVal paralelo1grad As Double, _
                                               ByVal paralelo1min As Double, _
                                               ByVal paralelo1seg As Double, _
                                               ByVal paralelo2grad As Double, _
                                               ByVal paralelo2min As Double, _
                                               ByVal paralelo2seg As Double, _
                                               ByRef longrad As Double, _
                                               ByRef lonmin As Double, _
                                               ByRef lonseg As Double, _
                                               ByRef latgrad As Double, _
                                               ByRef latmin As Double, _
                                               ByRef latseg As Double, _
                                               ByRef cotaelip As Double, _
                                               ByRef kk As Double, _
                                               ByRef wwgrad As Double, _
                                               ByRef wwmin As Double, _
                                               ByRef wwseg As Double)

        Dim PI As Object = Math.PI
        Dim a, e, es, esp, uu, ep2, nn2, tsm, cm As Double
        Dim nn1, RR1, dd As Double
        Dim tt1, et12, x1, lamda1gau2rad, phi2gaurad, longraddecsal, latgraddecsal As Double

        Dim B1, B2, phi0, phi1, phi2, phi3, phi4, phi5 As Double

        Dim nn, Rhoo, FF0, t0, t1, t2, N1, N2, t1p, alfa2, lamdagau0 As Double
        Dim FFfrominRadians1, FFfrominRadians2, FF1rad, FF2rad As Double
        Dim NN0, ro0, es0, ROOO, lamdagau2rad, neta2subi2, Xd As Double

        Dim e2 As Double

        Dim phiangaus, lamdagaurad As Double

        Dim longraddecimales, latgraddecimales As Double

        'Definicion del elipsoide

        If ambito = "global" Then
            ' The eccentricity formulas below treat es as the semi-minor axis, so e2 = (a^2 -
            ' es^2) / a^2.
            a = facElipAGlobal
            es = facElipBGlobal
        Else
            a = facElipALocal
            es = facElipBLocal
        End If

        'Proyecciones geodesicas

        If tipoproyectadas = "Transversal Mercator" Then
            ' Only the first character of the hemisphere settings is tested. A southern "S" or a
            ' western "O"/"W" flips the sign of the local copy of the input, because Yentra and
            ' Xentra are passed ByVal.
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Yentra = -Yentra
            End If
            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xentra = -Xentra
            End If

            ' Degrees, minutes and seconds are simply added, so a negative angle needs all three
            ' parts negative. For example, -3, -30, 0 gives -3.5 degrees.
            longraddecimales = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latgraddecimales = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad
            lamdagaurad = longraddecimales * (PI / 180)
            phiangaus = latgraddecimales * (PI / 180)
            e2 = (a ^ 2 - es ^ 2) / a ^ 2
            e = e2 ^ 0.5
            ep2 = (a ^ 2 - es ^ 2) / es ^ 2
            esp = ep2 ^ 0.5
            ' nn is the series parameter (1 - sqrt(1 - e^2)) / (1 + sqrt(1 - e^2)), used only in
            ' the footpoint-latitude series below.
            nn = (1 - (1 - e ^ 2) ^ 0.5) / (1 + (1 - e ^ 2) ^ 0.5)
            ' B1 is the meridian arc length from the equator to the origin latitude, expanded to
            ' the sixth power of e.
            B1 = a * ((1 - e ^ 2 / 4 - 3 * e ^ 4 / 64 - 5 * e ^ 6 / 256) * phiangaus - (3 * e ^ 2 / 8 + 3 * e ^ 4 / 32 + 45 * e ^ 6 / 1024) * Sin(2 * phiangaus) + _
            (15 * e ^ 4 / 256 + 45 * e ^ 6 / 1024) * Sin(4 * phiangaus) - (35 * e ^ 6 / 3072) * Sin(6 * phiangaus))
            ' B2 is the arc length at the point. The northing, with the false northing removed and
            ' the scale factor divided out, is added to the origin's arc.
            B2 = B1 + (Yentra - falsonorte) / factorescala
            ' uu is the rectifying latitude, and phi1 is the footpoint latitude recovered from it
            ' by the series in nn.
            uu = B2 / (a * (1 - e ^ 2 / 4 - 3 * e ^ 4 / 64 - 5 * e ^ 6 / 256))
            phi1 = uu + (3 * nn / 2 - 27 * nn ^ 3 / 32) * Sin(2 * uu) + (21 * nn ^ 2 / 16 - 55 * nn ^ 4 / 32) * Sin(4 * uu) + (151 * nn ^ 3 / 96) * Sin(6 * uu) + (1097 * nn ^ 4 / 512) * Sin(8 * uu)
            ' nn1 and RR1 are the prime-vertical and meridian radii of curvature at the footpoint,
            ' and they scale the easting and latitude series.
            nn1 = a / (1 - e ^ 2 * Sin(phi1) ^ 2) ^ 0.5
            RR1 = (a * (1 - e ^ 2)) / (1 - e ^ 2 * Sin(phi1) ^ 2) ^ 1.5
            tt1 = Tan(phi1) ^ 2
            et12 = ep2 * Cos(phi1) ^ 2
            ' x1 is the easting reduced to an angle-like ratio; x1 = 0 on the central meridian
            ' returns the origin longitude exactly.
            x1 = (Xentra - falsoeste) / (nn1 * factorescala)
            lamda1gau2rad = lamdagaurad + (x1 - (((1 + 2 * tt1 + et12) * x1 ^ 3) / 6) + ((5 - 2 * et12 + 28 * tt1 - 3 * et12 ^ 2 + 8 * ep2 + 24 * tt1 ^ 2) * x1 ^ 5) / 120) / Cos(phi1)
            phi2gaurad = phi1 - (((nn1 * Tan(phi1)) / RR1) * ((x1 ^ 2 / 2) - ((5 + 3 * tt1 + 10 * et12 - 4 * et12 ^ 2 - 9 * ep2) * x1 ^ 4 / 24) + _
            ((61 + 90 * tt1 + 298 * et12 + 45 * tt1 ^ 2 - 252 * ep2 - 3 * et12 ^ 2) * x1 ^ 6 / 720)))

            longraddecsal = (lamda1gau2rad * 180) / PI
            latgraddecsal = (phi2gaurad * 180) / PI

            ' nn2 is the second eccentricity times cos(latitude). dd is the longitude difference
            ' from the central meridian in radians, which both the convergence and scale series
            ' use.
            nn2 = esp * Cos(phi2gaurad)
            dd = (longraddecsal - longraddecimales) * PI / 180
            ' tsm is the meridian convergence as an odd series in dd, so it is zero on the central
            ' meridian and changes sign across it.
            tsm = (dd * Sin(phi2gaurad)) + _
            ((dd ^ 3) / 3) * Sin(phi2gaurad) * (Cos(phi2gaurad) ^ 2) * (1 + (3 * nn2 ^ 2) + (2 * nn2 ^ 4)) + _
            ((dd ^ 5) / 15) * Sin(phi2gaurad) * (Cos(phi2gaurad) ^ 4) * (2 - Tan(phi2gaurad) ^ 2)

            cm = (tsm * 180) / PI
            wwgrad = Math.Truncate(cm)
            wwmin = Math.Truncate((cm - wwgrad) * 60)
            wwseg = (((cm - wwgrad) * 60) - wwmin) * 60

            ' Grid scale factor: on the central meridian dd = 0, so kk equals factorescala
            ' exactly.
            kk = factorescala * (1 + ((dd ^ 2) / 2) * Cos(phi2gaurad) ^ 2 * (1 - Tan(phi2gaurad) ^ 2 + nn2 ^ 2)) * (1 + (dd ^ 2 / 2) * Sin(phi2gaurad) ^ 2)


            longrad = Math.Truncate(longraddecsal)
            lonmin = Math.Truncate(((longraddecsal - longrad) * 60))
            lonseg = (((longraddecsal - longrad) * 60) - lonmin) * 60
            latgrad = Math.Truncate(latgraddecsal)
            latmin = Math.Truncate(((latgraddecsal - latgrad) * 60))
            latseg = (((latgraddecsal - latgrad) * 60) - latmin) * 60

            ' Height is copied through. None of the three branches applies a height reduction.
            cotaelip = Zentra

        End If
        ' One-parallel Lambert: the cone constant is sin of the origin latitude, so an origin
        ' latitude of zero divides by zero throughout this branch.
        If tipoproyectadas = "Lambert (1SP)" Then
            longraddecimales = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latgraddecimales = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad
            lamdagaurad = longraddecimales * (PI / 180)
            phiangaus = latgraddecimales * (PI / 180)
            If ambito = "global" Then
                a = facElipAGlobal
                es = facElipBGlobal
            Else
                a = facElipALocal
                es = facElipBLocal
            End If
            e2 = (a ^ 2 - es ^ 2) / a ^ 2
            e = e2 ^ 0.5

            ' NN0 is the prime-vertical radius at the origin latitude, and ro0 = NN0 * cot(phi0)
            ' is the unscaled cone radius of the origin parallel.
            NN0 = a / (1 - e2 * Sin(phiangaus) ^ 2) ^ 0.5
            ro0 = NN0 * 1 / Tan(phiangaus)
            ' es0 is the radius constant that maps the conformal-latitude term raised to sin(phi0)
            ' back to a cone radius.
            es0 = NN0 * (1 / Tan(phiangaus)) * (Tan(PI / 4 + phiangaus / 2) * ((1 - e * Sin(phiangaus)) / (1 + e * Sin(phiangaus))) ^ (e / 2)) ^ Sin(phiangaus)

            ' ROOO is the distance from the point to the cone apex with the scale factor divided
            ' out. The apex lies factorescala * ro0 north of the false origin.
            ROOO = 1 / factorescala * ((Xentra - falsoeste) ^ 2 + (Yentra - falsonorte - factorescala * ro0) ^ 2) ^ 0.5
            ' The angle of the point around the apex is divided by the cone constant sin(phi0) to
            ' get the longitude offset from the central meridian.
            lamdagau2rad = lamdagaurad + 1 / Sin(phiangaus) * Atan(-(Xentra - falsoeste) / (Yentra - falsonorte - factorescala * ro0))
            ' The latitude has no closed form. phi0 is a spherical first guess, and each later
            ' step reapplies the ellipsoid correction with the previous estimate. phi5, after five
            ' refinements, is the value reported.
            phi0 = PI / 2 - 2 * Atan((ROOO / es0) ^ (1 / Sin(phiangaus)))
            phi1 = PI / 2 - 2 * Atan((ROOO / es0 / ((1 + e * Sin(phi0)) / (1 - e * Sin(phi0))) ^ (e * Sin(phiangaus) / 2)) ^ (1 / Sin(phiangaus)))
            phi2 = PI / 2 - 2 * Atan((ROOO / es0 / ((1 + e * Sin(phi1)) / (1 - e * Sin(phi1))) ^ (e * Sin(phiangaus) / 2)) ^ (1 / Sin(phiangaus)))
            phi3 = PI / 2 - 2 * Atan((ROOO / es0 / ((1 + e * Sin(phi2)) / (1 - e * Sin(phi2))) ^ (e * Sin(phiangaus) / 2)) ^ (1 / Sin(phiangaus)))
            phi4 = PI / 2 - 2 * Atan((ROOO / es0 / ((1 + e * Sin(phi3)) / (1 - e * Sin(phi3))) ^ (e * Sin(phiangaus) / 2)) ^ (1 / Sin(phiangaus)))
            phi5 = PI / 2 - 2 * Atan((ROOO / es0 / ((1 + e * Sin(phi4)) / (1 - e * Sin(phi4))) ^ (e * Sin(phiangaus) / 2)) ^ (1 / Sin(phiangaus)))

            ' neta2subi2 is the angle around the cone apex, (longitude - central longitude) *
            ' sin(phi0), and it is reported as the convergence.
            neta2subi2 = (lamdagau2rad - lamdagaurad) * Sin(phiangaus)
            Xd = (Xentra - 600000) / Sin(neta2subi2)
            nn1 = a / (1 - e2 * Sin(phi5) ^ 2) ^ 0.5

            cm = (neta2subi2 * 180) / PI

            wwgrad = Math.Truncate(cm)
            wwmin = Math.Truncate(((cm - wwgrad) * 60))
            wwseg = (((cm - wwgrad) * 60) - wwmin) * 60
            ' Scale factor is the scaled cone radius over the parallel radius nn1 * cos(latitude),
            ' multiplied by the cone constant.
            kk = factorescala * ROOO / (nn1 * Cos(phi5)) * Sin(phiangaus)

            longrad = Math.Truncate(((lamdagau2rad * 180) / PI))
            lonmin = Math.Truncate(((((lamdagau2rad * 180) / PI) - longrad) * 60))
            lonseg = ((((lamdagau2rad * 180) / PI) - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(((phi5 * 180) / PI))
            latmin = Math.Truncate(((((phi5 * 180) / PI) - latgrad) * 60))
            latseg = ((((phi5 * 180) / PI) - latgrad) * 60 - latmin) * 60

            cotaelip = Zentra

        End If

        ' Two-parallel Lambert: the cone constant comes from the two standard parallels. If both
        ' parallels are equal, nn evaluates 0/0 and every output becomes NaN.
        If tipoproyectadas = "Lambert (2SP)" Then
            longraddecimales = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latgraddecimales = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad
            lamdagaurad = longraddecimales * (PI / 180)
            phiangaus = latgraddecimales * (PI / 180)

            FFfrominRadians1 = (paralelo1seg / 60 + paralelo1min) / 60 + paralelo1grad
            FFfrominRadians2 = (paralelo2seg / 60 + paralelo2min) / 60 + paralelo2grad
            FF1rad = FFfrominRadians1 * (PI / 180)
            FF2rad = FFfrominRadians2 * (PI / 180)

            If ambito = "global" Then
                a = facElipAGlobal
                es = facElipBGlobal
            Else
                a = facElipALocal
                es = facElipBLocal
            End If

            e2 = (a ^ 2 - es ^ 2) / a ^ 2
            e = e2 ^ 0.5

            ' N1 and N2 are cos(latitude) over the prime-vertical denominator at each standard
            ' parallel. t1, t2 and t0 are the isometric-latitude terms at the parallels and at the
            ' origin.
            N1 = Cos(FF1rad) / ((1 - (e ^ 2) * (Sin(FF1rad)) ^ 2) ^ 0.5)
            t1 = Tan((PI / 4) - (FF1rad / 2)) / ((1 - e * Sin(FF1rad)) / (1 + e * Sin(FF1rad))) ^ (e / 2)

            N2 = Cos(FF2rad) / ((1 - (e ^ 2) * (Sin(FF2rad)) ^ 2) ^ 0.5)
            t2 = Tan((PI / 4) - (FF2rad / 2)) / ((1 - e * Sin(FF2rad)) / (1 + e * Sin(FF2rad))) ^ (e / 2)

            nn = (Log(N1) - Log(N2)) / ((Log(t1)) - (Log(t2)))

            t0 = Tan((PI / 4) - (phiangaus / 2)) / ((1 - e * Sin(phiangaus)) / (1 + e * Sin(phiangaus))) ^ (e / 2)

            ' FF0 is the cone scaling constant F, and Rhoo = a * F * t0^n is the cone radius of
            ' the origin latitude.
            FF0 = (N1) / (nn * (t1 ^ nn))

            Rhoo = a * FF0 * t0 ^ nn * 1

            lamdagau0 = 0 * PI / 180

            ' The cone radius of the point takes the sign of nn, so southern-hemisphere cones with
            ' a negative constant still give a positive base in t1p.
            If nn > 0 Then
                RR1 = ((((Xentra - falsoeste) ^ 2) + (Rhoo - (Yentra - falsonorte)) ^ 2) ^ 0.5)   'Si es positivo funciona bien
            Else
                RR1 = -1 * ((((Xentra - falsoeste) ^ 2) + (Rhoo - (Yentra - falsonorte)) ^ 2) ^ 0.5)  'Si n es negativo, invierto el radio
            End If


            ' t1p inverts rho = a * F * t^n. The latitude is then recovered from it by the same
            ' five-step fixed-point refinement used in the one-parallel branch.
            t1p = (RR1 / (a * 1 * FF0)) ^ (1 / nn)
            ' alfa2 is the angle of the point around the cone apex. Dividing it by nn gives the
            ' longitude offset, and the same angle is reported as the convergence.
            alfa2 = Atan((Xentra - falsoeste) / (Rhoo - (Yentra - falsonorte)))

            phi0 = (PI / 2) - 2 * Atan(t1p)
            phi1 = (PI / 2) - 2 * Atan(t1p * ((1 - e * Sin(phi0)) / (1 + e * Sin(phi0))) ^ (e / 2))
            phi2 = (PI / 2) - 2 * Atan(t1p * ((1 - e * Sin(phi1)) / (1 + e * Sin(phi1))) ^ (e / 2))
            phi3 = (PI / 2) - 2 * Atan(t1p * ((1 - e * Sin(phi2)) / (1 + e * Sin(phi2))) ^ (e / 2))
            phi4 = (PI / 2) - 2 * Atan(t1p * ((1 - e * Sin(phi3)) / (1 + e * Sin(phi3))) ^ (e / 2))
            phi5 = (PI / 2) - 2 * Atan(t1p * ((1 - e * Sin(phi4)) / (1 + e * Sin(phi4))) ^ (e / 2))

            lamdagau2rad = (alfa2 + lamdagau0) / nn + lamdagaurad
            ' nn1 is cos(latitude) over the prime-vertical denominator at the final latitude, the
            ' same quantity as N1 and N2. The scale factor is rho * n / (a * that value).
            nn1 = Cos(phi5) / ((1 - (e2 * (Sin(phi5)) ^ 2)) ^ 0.5)

            cm = (alfa2 * 180) / PI
            wwgrad = Math.Truncate(cm)
            wwmin = Math.Truncate(((cm - wwgrad) * 60))
            wwseg = (((cm - wwgrad) * 60) - wwmin) * 60

            kk = RR1 * nn / (a * nn1)

            longrad = Math.Truncate(((lamdagau2rad * 180) / PI))
            lonmin = Math.Truncate(((((lamdagau2rad * 180) / PI) - longrad) * 60))
            lonseg = ((((lamdagau2rad * 180) / PI) - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(((phi5 * 180) / PI))
            latmin = Math.Truncate(((((phi5 * 180) / PI) - latgrad) * 60))
            latseg = ((((phi5 * 180) / PI) - latgrad) * 60 - latmin) * 60

            cotaelip = Zentra
        End If

        'fin de proyecciones geodesicas

    End Sub

    ''' <summary>
    ''' Forward geodetic-to-geocentric conversion on the selected ellipsoid. The height added to the
    ''' radius of curvature is Helip, and Zorto is not read.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String, _
                                                ByVal longrados As Double, _
                                                ByVal lonminutos As Double, _
                                                ByVal lonsegundos As Double, _
                                                ByVal latgrados As Double, _
                                                ByVal latminutos As Double, _
                                                ByVal latsegundos As Double, _
                                                ByVal Helip As Double, _
                                                ByVal Zorto As Double, _
                                                ByRef Xsal As Double, _
                                                ByRef Ysal As Double, _
                                                ByRef Zsal As Double)

        Dim PI As Object = Math.PI
        Dim a, Siela As Double
        Dim NN1, latrad, lonrad, hh As Double

        Dim longraddecimales, latgraddecimales As Double

        'Definicion del elipsoide

        If ambito = "global" Then
            a = facElipAGlobal
            Siela = facElipBGlobal
        Else
            a = facElipALocal
            Siela = facElipBLocal
        End If

        longraddecimales = (lonsegundos / 60 + lonminutos) / 60 + longrados
        latgraddecimales = (latsegundos / 60 + latminutos) / 60 + latgrados
        lonrad = longraddecimales * (PI / 180)
        latrad = latgraddecimales * (PI / 180)
        hh = Helip
        ' NN1 is the prime-vertical radius of curvature, written as a^2 / sqrt(a^2 cos^2 + b^2
        ' sin^2). This equals a / sqrt(1 - e^2 sin^2) without forming e.
        NN1 = (a ^ 2) / (((a ^ 2) * (Cos(latrad) ^ 2) + (Siela ^ 2) * (Sin(latrad) ^ 2)) ^ 0.5)

        Xsal = (NN1 + Helip) * Cos(latrad) * Cos(lonrad)
        Ysal = (NN1 + Helip) * Cos(latrad) * Sin(lonrad)
        ' Z uses (b^2 / a^2) * N instead of N, so a point on the equator gets Z = 0, and a pole at
        ' zero height gets Z equal to the semi-minor axis.
        Zsal = (((Siela ^ 2) / (a ^ 2)) * NN1 + Helip) * Sin(latrad)

    End Sub

End Class
