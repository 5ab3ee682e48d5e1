' Converts a projected easting, northing and height into geodetic longitude and latitude in
' degrees, minutes and seconds, plus a point scale factor and a convergence angle. The projection
' is chosen by an exact string match: Transversal Mercator, Lambert (1SP) or Lambert (2SP). Each
' branch turns the sexagesimal origin parameters into radians and derives the eccentricity from
' the semi-axes in the form fields facElipA and facElipB before inverting the projection. ambito
' picks the global or local axis fields and writes them back to the form, so that choice stays in
' effect after the call. Results go out through the ByRef parameters, height passes through
' unchanged, and an unrecognised type leaves the outputs untouched.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Angles enter and leave split into degrees, minutes and seconds. falsonorte and falsoeste are
    ''' subtracted from the coordinates, and factorescala divides out the scale. The paralelo1 and
    ''' paralelo2 parts are read only by the Lambert (2SP) branch. kk receives the point scale
    ''' factor, and the ww parts receive the angle between grid north and true north at the point.
    ''' </summary>
    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal tipoproyectadas As String, ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        ' Any value other than exactly "global" selects the local ellipsoid, and the choice
        ' overwrites the form fields that every later calculation reads.
        If ambito = "global" Then
            Me.facElipA = facElipAGlobal
            Me.facElipB = facElipBGlobal
        Else
            Me.facElipA = facElipALocal
            Me.facElipB = facElipBLocal
        End If


        ' Inverse Transverse Mercator by series expansion: first the footpoint latitude from the
        ' meridian arc, then corrections in powers of the scaled easting.
        If tipoproyectadas = "Transversal Mercator" Then 'Transversal Mercator

            ' Hemisphere settings held in form fields flip the sign of the raw coordinate, and
            ' this happens before the false origin is subtracted below.
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Yentra = -Yentra
            End If
            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xentra = -Xentra
            End If

            Dim loncentro As Double
            Dim lonrad As Double
            Dim latrad As Double
            Dim e2 As Double
            Dim ee As Double
            Dim in2 As Double
            Dim nn As Double
            Dim Ac As Double
            Dim Bc As Double
            Dim Phi1 As Double
            Dim longdeg As Double
            Dim latdeg As Double
            Dim K1 As Double
            Dim cl, cunormal, kot, mm, eme, uu As Double

            ' Sexagesimal to decimal degrees, for example 3°30'36" gives (36/60+30)/60+3 = 3.51.
            loncentro = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            ' latrad holds decimal degrees until it is converted to radians three lines down.
            latrad = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad

            lonrad = loncentro * (pi / 180)
            latrad = latrad * (pi / 180)

            'Aquí se calcula el ELIPSOIDE y las funciones NECESARIAS
            e2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipA ^ 2)
            ' e2 is the first eccentricity squared and in2 the second eccentricity squared,
            ' (a²−b²)/b², with nn its square root. ee^2 below therefore equals e2.
            ee = e2 ^ 0.5
            in2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipB ^ 2)
            nn = (in2) ^ 0.5

            ' K1 is the e1 parameter of the footpoint-latitude series. It is zero for a sphere (a
            ' = b), which collapses Phi1 to Bc.
            K1 = (1 - (1 - ee ^ 2) ^ 0.5) / (1 + (1 - ee ^ 2) ^ 0.5)

            ' Ac starts as the meridian arc length from the equator to the origin latitude, taken
            ' from the series in e² up to e⁶.
            Ac = facElipA * ((1 - (ee ^ 2) / 4 - 3 * (ee ^ 4) / 64 - 5 * (ee ^ 6) / 256) * latrad _
                  - (3 * (ee ^ 2) / 8 + 3 * (ee ^ 4) / 32 + 45 * (ee ^ 6) / 1024) * Math.Sin(2 * latrad) _
                  + (15 * ee ^ 4 / 256 + 45 * ee ^ 6 / 1024) * Math.Sin(4 * latrad) _
                  - (35 * ee ^ 6 / 3072) * Math.Sin(6 * latrad))

            'linea mercator en radianes, en el centro de zona
            Ac = Ac + (Yentra - falsonorte) / factorescala  ' Y coord rectangular
            ' After the northing offset is added, Ac is the arc to the footpoint. Dividing by a
            ' times the series' leading coefficient gives the rectifying latitude Bc in radians.
            Bc = Ac / (facElipA * (1 - (ee ^ 2) / 4 - 3 * (ee ^ 4) / 64 - 5 * (ee ^ 6) / 256))
            ' latitud estimada 
            Phi1 = Bc + (3 * K1 / 2 - (27 * (K1 ^ 3) / 32)) * Math.Sin(2 * Bc) _
            + ((21 * (K1 ^ 2) / 16) - (55 * (K1 ^ 4) / 32)) * Math.Sin(4 * Bc) _
            + (151 * (K1 ^ 3) / 96) * Math.Sin(6 * Bc) _
            + (1097 * (K1 ^ 4) / 512) * Math.Sin(8 * Bc)
            ' verificacion de la latitud a traves del calculo del meridiano en 
            ' latitud derecho

            cunormal = facElipA / ((1 - ee ^ 2 * (Math.Sin(Phi1)) ^ 2)) ^ 0.5
            ' cunormal is the prime-vertical radius N and kot the meridian radius M, both
            ' evaluated at the footpoint latitude.
            kot = facElipA * (1 - ee ^ 2) / (1 - ee ^ 2 * Math.Sin(Phi1) ^ 2) ^ 1.5

            ' mm is tan² and cl is e'²cos² at the footpoint. eme is the easting distance from the
            ' central meridian in units of scaled N, which is the expansion variable of both
            ' series.
            mm = (Math.Tan(Phi1)) ^ 2
            cl = in2 * (Math.Cos(Phi1) ^ 2)

            eme = (Xentra - falsoeste) / (cunormal * factorescala)

            ' The longitude offset is divided by cos(Phi1), so it grows without bound toward the
            ' poles.
            lonrad = lonrad + (eme - (1 + 2 * mm + cl) * eme ^ 3 / 6 _
                 + (5 - 2 * cl + 28 * mm - 3 * cl ^ 2 + 8 * in2 + 24 * (mm ^ 2)) * eme ^ 5 / 120) _
                / Math.Cos(Phi1)

            ' When eme = 0 (a point on the central meridian), latitude equals Phi1 and longitude
            ' equals the central meridian.
            latrad = Phi1 - (cunormal * Math.Tan(Phi1) / kot) * ((eme ^ 2 / 2) _
                 - (5 + 3 * mm + 10 * cl - 4 * cl ^ 2 - 9 * in2) * eme ^ 4 / 24 _
                 + (61 + 90 * mm + 298 * cl + 45 * mm ^ 2 - 252 * in2 - 3 * cl ^ 2) * eme ^ 6 / 720)

            longdeg = lonrad * 180 / pi
            latdeg = latrad * 180 / pi
            ' uu is e'·cos φ at the final latitude, used by the convergence and scale series.
            uu = nn * (Math.Cos(latrad))

            Dim TT, wwrad, wwdeg As Double
            ' TT recovers the longitude difference from the central meridian in radians.
            TT = (longdeg - loncentro) * pi / 180 ' diferencia de meridiano
            ' Convergence series in TT. To first order it is TT·sinφ, so 1° from the meridian at
            ' 45° latitude gives about 0.707°.
            wwrad = TT * Math.Sin(latrad) + TT ^ 3 / 3 * Math.Sin(latrad) * Math.Cos(latrad) ^ 2 _
                   * (1 + (3 * uu ^ 2) + 2 * uu ^ 4) + TT ^ 5 / 15 * Math.Sin(latrad) _
                   * Math.Cos(latrad) ^ 4 * (2 - Math.Tan(latrad) ^ 2)
            wwdeg = wwrad * 180 / pi
            ' Math.Truncate rounds toward zero, so −3.51° splits into −3°, −30' and −36", and
            ' every part carries the sign.
            wwgrad = Math.Truncate(wwdeg)
            wwmin = Math.Truncate((wwdeg - wwgrad) * 60)
            wwseg = ((wwdeg - wwgrad) * 60 - wwmin) * 60

            ' The point scale factor equals factorescala on the central meridian (TT = 0) and
            ' grows roughly with TT²·cos²φ.
            kk = factorescala * (1 + TT ^ 2 / 2 * Math.Cos(latrad) ^ 2 * (1 - Math.Tan(latrad) ^ 2 + uu ^ 2)) * (1 + TT ^ 2 / 2 * Math.Sin(latrad) ^ 2)
            longrad = Math.Truncate((longdeg))
            lonmin = Math.Truncate((longdeg - longrad) * 60)
            lonseg = ((longdeg - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate((latdeg))
            latmin = Math.Truncate((latdeg - latgrad) * 60)
            latseg = ((latdeg - latgrad) * 60 - latmin) * 60

            ' Height is copied as given, with no height conversion.
            cotaelip = Zentra

        End If


        ' Lambert conic with one standard parallel equal to the origin latitude, so the cone
        ' constant is sin φ0.
        If tipoproyectadas = "Lambert (1SP)" Then 'Lambert (1SP)

            Dim lonrad As Double
            Dim latrad As Double
            Dim lonpunto As Double
            Dim e2 As Double
            Dim ee As Double
            Dim Rc As Double
            Dim cb, cunormal As Double

            lonrad = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latrad = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad

            lonrad = lonrad * (pi / 180)
            latrad = latrad * (pi / 180)

            ' Repeats the ellipsoid choice made at the top, with the same result.
            If ambito = "global" Then
                Me.facElipA = facElipAGlobal
                Me.facElipB = facElipBGlobal
            Else
                Me.facElipA = facElipALocal
                Me.facElipB = facElipBLocal
            End If

            'Aquí se calcula el ELIPSOIDE y las funciones NECESARIAS

            e2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipA ^ 2)
            ee = e2 ^ 0.5

            cunormal = facElipA / ((1 - e2 * (Math.Sin(latrad)) ^ 2)) ^ 0.5
            ' Rc = N·cot φ0 is the cone radius of the origin parallel, and the apex lies
            ' factorescala·Rc north of the false origin.
            Rc = cunormal * 1 / Math.Tan(latrad)


            Dim Ft As Double

            ' Ft is Rc divided by the isometric t function of the origin raised to sin φ0, so
            ' rad/Ft recovers t at the point raised to sin φ0.
            Ft = cunormal * (1 / Math.Tan(latrad)) * ((Math.Tan(pi / 4 + latrad / 2)) * ((1 - ee * Math.Sin(latrad)) / (1 + ee * Math.Sin(latrad))) ^ (ee / 2)) ^ (Math.Sin(latrad))

            Dim rad, vv As Double


            ' rad is the distance from the cone apex with factorescala divided out.
            rad = 1 / factorescala * ((Xentra - falsoeste) ^ 2 + (Yentra - falsonorte - factorescala * Rc) ^ 2) ^ 0.5

            ' The polar angle about the apex, divided by sin φ0, gives the longitude offset. The
            ' Atan denominator is zero when the northing puts the point level with the apex.
            lonpunto = lonrad + (1 / Math.Sin(latrad)) * Math.Atan(-(Xentra - falsoeste) / (Yentra - falsonorte - factorescala * Rc))

            Dim a1, a2, a3, a4, a5, a6 As Double

            ' Fixed-point iteration for latitude. a1 is the spherical guess, and each later step
            ' feeds the previous value into the eccentricity term, for exactly six passes with no
            ' convergence test.
            a1 = pi / 2 - 2 * Math.Atan((rad / Ft) ^ (1 / Math.Sin(latrad)))

            a2 = pi / 2 - 2 * Math.Atan((rad / Ft / ((1 + ee * Math.Sin(a1)) / (1 - ee * Math.Sin(a1))) ^ (ee * Math.Sin(latrad) / 2)) ^ (1 / Math.Sin(latrad)))

            a3 = pi / 2 - 2 * Math.Atan((rad / Ft / ((1 + ee * Math.Sin(a2)) / (1 - ee * Math.Sin(a2))) ^ (ee * Math.Sin(latrad) / 2)) ^ (1 / Math.Sin(latrad)))

            a4 = pi / 2 - 2 * Math.Atan((rad / Ft / ((1 + ee * Math.Sin(a3)) / (1 - ee * Math.Sin(a3))) ^ (ee * Math.Sin(latrad) / 2)) ^ (1 / Math.Sin(latrad)))

            a5 = pi / 2 - 2 * Math.Atan((rad / Ft / ((1 + ee * Math.Sin(a4)) / (1 - ee * Math.Sin(a4))) ^ (ee * Math.Sin(latrad) / 2)) ^ (1 / Math.Sin(latrad)))

            a6 = pi / 2 - 2 * Math.Atan((rad / Ft / ((1 + ee * Math.Sin(a5)) / (1 - ee * Math.Sin(a5))) ^ (ee * Math.Sin(latrad) / 2)) ^ (1 / Math.Sin(latrad)))

            Dim wwrad, wwdeg As Double

            ' Convergence here is the polar angle itself, (λ−λ0)·sin φ0.
            wwrad = (lonpunto - lonrad) * Math.Sin(latrad)

            vv = (Xentra - 600000) / Math.Sin(wwrad)


            ' cb is N at the computed latitude a6.
            cb = facElipA / Math.Pow(1 - e2 * Math.Pow(Math.Sin(a6), 2), 0.5)

            wwdeg = wwrad * 180 / pi
            wwgrad = Math.Truncate(wwdeg)
            wwmin = Math.Truncate((wwdeg - wwgrad) * 60)
            wwseg = ((wwdeg - wwgrad) * 60 - wwmin) * 60

            ' Scale equals the cone radius over N·cos φ, times sin φ0. On the origin parallel it
            ' reduces to factorescala, because rad = Rc there.
            kk = (factorescala * rad / (cb * Math.Cos(a6))) * Math.Sin(latrad)

            longrad = Math.Truncate(lonpunto * 180 / pi)
            lonmin = Math.Truncate((lonpunto * 180 / pi - longrad) * 60)
            lonseg = ((lonpunto * 180 / pi - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(a6 * 180 / pi)
            latmin = Math.Truncate((a6 * 180 / pi - latgrad) * 60)
            latseg = ((a6 * 180 / pi - latgrad) * 60 - latmin) * 60

            cotaelip = Zentra

        End If


        ' Lambert conic with two standard parallels. MM1 and MM2 are m = cos φ/√(1−e²sin²φ), and
        ' TT1 and TT2 are the t function, at each parallel.
        If tipoproyectadas = "Lambert (2SP)" Then 'Lambert (2SP)

            Dim lonrad As Double
            Dim latrad As Double
            Dim lonpunto As Double
            Dim paralII1_rad As Double
            Dim paralII2_rad As Double
            Dim e2 As Double
            Dim ee As Double
            Dim Phi1 As Double
            Dim K2 As Double

            lonrad = (loncentraseg / 60 + loncentramin) / 60 + loncentragrad
            latrad = (latcentraseg / 60 + latcentramin) / 60 + latcentragrad

            lonrad = lonrad * (pi / 180)
            latrad = latrad * (pi / 180)

            paralII1_rad = (paralelo1seg / 60 + paralelo1min) / 60 + paralelo1grad
            paralII2_rad = (paralelo2seg / 60 + paralelo2min) / 60 + paralelo2grad

            paralII1_rad = paralII1_rad * (pi / 180)
            paralII2_rad = paralII2_rad * (pi / 180)

            If ambito = "global" Then
                Me.facElipA = facElipAGlobal
                Me.facElipB = facElipBGlobal
            Else
                Me.facElipA = facElipALocal
                Me.facElipB = facElipBLocal
            End If

            'Aquí se calcula el ELIPSOIDE y las funciones NECESARIAS

            e2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipA ^ 2)
            ee = e2 ^ 0.5

            Dim MM1, MM2, TT1, TT2, term5, ro, st, T0 As Double

            MM1 = Math.Cos(paralII1_rad) / Math.Pow(1 - Math.Pow(ee, 2) * Math.Pow(Math.Sin(paralII1_rad), 2), 0.5)

            TT1 = Math.Tan(pi / 4 - (paralII1_rad / 2)) / Math.Pow((1 - ee * Math.Sin(paralII1_rad)) / (1 + ee * Math.Sin(paralII1_rad)), ee / 2)

            MM2 = Math.Cos(paralII2_rad) / Math.Pow(1 - Math.Pow(ee, 2) * Math.Pow(Math.Sin(paralII2_rad), 2), 0.5)

            TT2 = Math.Tan(pi / 4 - (paralII2_rad / 2)) / Math.Pow((1 - ee * Math.Sin(paralII2_rad)) / (1 + ee * Math.Sin(paralII2_rad)), ee / 2)

            ' term5 is the cone constant n = (ln m1 − ln m2)/(ln t1 − ln t2), so equal parallels
            ' make it 0/0.
            term5 = ((Math.Log(MM1)) - (Math.Log(MM2))) / ((Math.Log(TT1)) - (Math.Log(TT2)))

            T0 = Math.Tan(pi / 4 - ((latrad) / 2)) / Math.Pow((1 - ee * Math.Sin(latrad)) / (1 + ee * Math.Sin(latrad)), ee / 2)

            ' st is the mapping constant F, and ro is the radius ρ0 of the origin latitude in
            ' metres.
            st = (MM1 / (term5 * Math.Pow(TT1, term5)))
            ro = (facElipA * st) * (Math.Pow(T0, term5)) * 1

            K2 = 0 * pi / 180

            Dim rad As Double

            ' rad carries the sign of term5 so that the 1/n root below stays consistent when n is
            ' negative.
            If term5 > 0 Then
                rad = Math.Pow((((Xentra - falsoeste) ^ 2) + ((ro - (Yentra - falsonorte)) ^ 2)), 0.5)

            Else
                rad = -1 * Math.Pow((((Xentra - falsoeste) ^ 2) + ((ro - (Yentra - falsonorte)) ^ 2)), 0.5)
            End If

            Dim tprima, theta, a1, a2, a3, a4, a5, a6 As Double

            ' tprima is t at the point. a1 is its spherical latitude, and a2 to a6 refine it by a
            ' fixed five further substitutions.
            tprima = Math.Pow(rad / (facElipA * 1 * st), (1 / term5))

            ' theta is the point's angle about the apex, and it is also reported as the
            ' convergence in the ww outputs.
            theta = Math.Atan((Xentra - falsoeste) / (ro - (Yentra - falsonorte)))

            a1 = (pi / 2 - (2 * Math.Atan(tprima)))

            a2 = (pi / 2 - (2 * Math.Atan(tprima * (Math.Pow((1 - ee * Math.Sin(a1)) / (1 + ee * Math.Sin(a1)), (ee / 2))))))

            a3 = (pi / 2 - (2 * Math.Atan(tprima * (Math.Pow((1 - ee * Math.Sin(a2)) / (1 + ee * Math.Sin(a2)), (ee / 2))))))

            a4 = (pi / 2 - (2 * Math.Atan(tprima * (Math.Pow((1 - ee * Math.Sin(a3)) / (1 + ee * Math.Sin(a3)), (ee / 2))))))

            a5 = (pi / 2 - (2 * Math.Atan(tprima * (Math.Pow((1 - ee * Math.Sin(a4)) / (1 + ee * Math.Sin(a4)), (ee / 2))))))

            a6 = (pi / 2 - (2 * Math.Atan(tprima * (Math.Pow((1 - ee * Math.Sin(a5)) / (1 + ee * Math.Sin(a5)), (ee / 2))))))

            lonpunto = ((theta + K2) / term5) + lonrad
            ' Phi1 holds m at latitude a6, which gives the scale factor rad·n/(a·m).
            Phi1 = Math.Cos(a6) / Math.Pow(1 - e2 * Math.Pow(Math.Sin(a6), 2), 0.5)

            Dim wwdeg As Double

            wwdeg = theta * 180 / pi
            wwgrad = Math.Truncate(wwdeg)
            wwmin = Math.Truncate((wwdeg - wwgrad) * 60)
            wwseg = ((wwdeg - wwgrad) * 60 - wwmin) * 60

            kk = ((rad * term5) / (facElipA * Phi1))

            longrad = Math.Truncate(lonpunto * 180 / pi)
            lonmin = Math.Truncate((lonpunto * 180 / pi - longrad) * 60)
            lonseg = ((lonpunto * 180 / pi - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(a6 * 180 / pi)
            latmin = Math.Truncate((a6 * 180 / pi - latgrad) * 60)
            latseg = ((a6 * 180 / pi - latgrad) * 60 - latmin) * 60

            ' Height passes through unchanged, as in the other branches.
            cotaelip = Zentra

        End If


    End Sub


End Class
