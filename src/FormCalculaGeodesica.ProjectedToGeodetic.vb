' Converts projected easting/northing coordinates back to geodetic latitude and longitude, and
' also returns the meridian convergence and the point scale factor. It handles three projections,
' chosen by the name that rut_buscardatos_proyectada returns: Transverse Mercator, Lambert (1SP)
' and Lambert (2SP). The routine first points the shared ellipsoid axes facElipA and facElipB at
' the global or local set. It then takes the projection constants from that call and runs the
' inverse formulas of the matching projection. Every angle comes back split into degrees, minutes
' and seconds, and the height is passed through unchanged.
Imports Data_Convert.Modul_variables

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' If psitf matches none of the three names, no branch runs and the ByRef outputs keep whatever
    ''' values the caller passed in. Xentra and Yentra are ByVal, so the sign flips in the
    ''' Transverse Mercator branch do not reach the caller.
    ''' </summary>
    Private Sub trans_Proyectadas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, _
                    ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, _
                    ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim valors, longitud, latitud, mu, latFP, eFP2, longi, easting, northing As Double
        Dim latpie, exct2, dfac, longdec, latdec, etafin, dlon As Double
        Dim nornorte, Rvert, eta2, radcurvme, radorig, factorf, lonfinal, radioconv As Double
        Dim fi1, fi2, fi3, fi4, fi5, fi6 As Double
        Dim longrefgrad, longrefseg, latrefseg As Double
        Dim refelip, refde, refver, Nu, relmin As Double
        Dim gammach, coefesca As Double
        Dim longgrad, latgrad1, latmin1, lonodd, latodd As Double
        Dim lambanu, lonota As String
        Dim folon, foligen, convpro, fgradorel, fminrel, value, avalue As Double
        Dim latgrad11, longrad1, lonmin1, wwgrad1 As Double
        Dim latigrad11, longrigrad1, tpar2, torig, consta, radiom, angulo, geodra1, tt, arcotangente As Double
        Dim lath1, lath2, lath3, lath4, lath5, lath6 As Double
        Dim datum1 As String
        Dim psitf As String = ""
        Dim rec As Integer

        ' Any value other than the exact lowercase "global" selects the local ellipsoid. The
        ' choice is written into the shared facElipA/facElipB, so code that reads them later sees
        ' this ellipsoid.
        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        ' The branches below rely on this call to fill the projection name and constants.
        ' value/folon/foligen and avalue/fgradorel/fminrel are combined as degrees/minutes/seconds
        ' of the origin. northing and easting are subtracted as false offsets, and convpro is used
        ' as the central scale factor.
        rut_buscardatos_proyectada(psitf, value, folon, foligen, avalue, fgradorel, fminrel, northing, easting, convpro, _
                                   latodd, latgrad1, latmin1, lonodd, longgrad, lonmin1)

        If psitf = "Transversal Mercator" Then                 '  test para transversal de mercator
            ' Only the first row whose column 1 equals the datum in ComboPais is used. If no row
            ' matches, the coordinates keep their signs.
            For rec = 1 To totmattabla
                datum1 = Trim(mattabla(rec, 1))                'datum de la tabla
                If datum1 = Trim(ComboPais.Text) Then          'busca en la tabla datos de rutina conversiones de acuerdo al datum seleccinado en el combo
                    lambanu = Trim(mattabla(rec, 13))
                    lonota = Trim(mattabla(rec, 14))
                    ' A column 13 value starting with S negates the northing, and a column 14
                    ' value starting with O or W negates the easting, before the false offsets are
                    ' subtracted.
                    If Mid(lambanu, 1, 1) = "S" Then Yentra = -Yentra
                    If Mid(lonota, 1, 1) = "O" Or Mid(lonota, 1, 1) = "W" Then Xentra = -Xentra
                    Exit For
                End If
            Next rec
            ' Degrees, minutes and seconds become decimal degrees as (seconds/60 + minutes)/60 +
            ' degrees; for example 40, 30, 0 gives (0/60 + 30)/60 + 40 = 40.5.
            longrefseg = (fminrel / 60 + fgradorel) / 60 + avalue
            latrefseg = (foligen / 60 + folon) / 60 + value
            longrefgrad = longrefseg * (pi / 180)
            latitud = latrefseg * (pi / 180)
            ' refelip is e² = (a²−b²)/a² and refde is e; refver is e'² = (a²−b²)/b² and exct2 is
            ' e'.
            refelip = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2
            refde = refelip ^ 0.5
            refver = (facElipA ^ 2 - facElipB ^ 2) / facElipB ^ 2
            exct2 = refver ^ 0.5
            ' eFP2 is the e1 term, (1 − √(1−e²))/(1 + √(1−e²)), used by the series that gives the
            ' footpoint latitude.
            eFP2 = (1 - (1 - refde ^ 2) ^ 0.5) / (1 + (1 - refde ^ 2) ^ 0.5)
            ' mu is the meridian arc length from the equator to the origin latitude.
            mu = facElipA * ((1 - refde ^ 2 / 4 - 3 * refde ^ 4 / 64 - 5 * refde ^ 6 / 256) * latitud - (3 * refde ^ 2 / 8 + 3 * refde ^ 4 / 32 + 45 * refde ^ 6 / 1024) * Math.Sin(2 * latitud) + (15 * refde ^ 4 / 256 + 45 * refde ^ 6 / 1024) * Math.Sin(4 * latitud) - (35 * refde ^ 6 / 3072) * Math.Sin(6 * latitud))
            ' Dividing the northing offset by convpro removes the central scale before it is added
            ' to the origin arc. Dividing the sum by a times the series constant then gives the
            ' rectifying latitude latFP.
            valors = mu + ((Yentra - northing) / convpro)
            latFP = valors / (facElipA * (1 - refde ^ 2 / 4 - 3 * refde ^ 4 / 64 - 5 * refde ^ 6 / 256))

            ' latpie is the footpoint latitude, the latitude whose meridian arc equals valors.
            latpie = latFP + (((3 * eFP2 / 2) - (27 * eFP2 ^ 3 / 32)) * Math.Sin(2 * latFP)) + ((21 * eFP2 ^ 2 / 16) - (55 * eFP2 ^ 4 / 32)) * Math.Sin(4 * latFP) + (151 * eFP2 ^ 3 / 96) * Math.Sin(6 * latFP) + (1097 * eFP2 ^ 4 / 512) * Math.Sin(8 * latFP)
            ' Nu is the prime-vertical radius and Rvert the meridian radius at the footpoint.
            ' relmin is tan²φ1, eta2 is e'²cos²φ1, and dfac is the easting offset divided by Nu
            ' and the scale factor.
            Nu = facElipA / (1 - refde ^ 2 * (Math.Sin(latpie) ^ 2)) ^ 0.5
            Rvert = facElipA * (1 - refde ^ 2) / (1 - refde ^ 2 * (Math.Sin(latpie)) ^ 2) ^ 1.5
            relmin = Math.Tan(latpie) ^ 2
            eta2 = refver * (Math.Cos(latpie) ^ 2)
            dfac = (Xentra - easting) / (Nu * convpro)
            ' longi receives the longitude: the central meridian plus the D, D³, D⁵ series divided
            ' by cos φ1. longitud receives the latitude: the footpoint minus the D², D⁴, D⁶
            ' correction.
            longi = longrefgrad + ((dfac - (1 + 2 * relmin + eta2) * (dfac ^ 3) / 6 + (5 - 2 * eta2 + 28 * relmin - 3 * eta2 ^ 2 + 8 * refver + 24 * relmin ^ 2) * (dfac ^ 5) / 120) / Math.Cos(latpie))
            longitud = latpie - (Nu * Math.Tan(latpie) / Rvert) * (((dfac ^ 2) / 2 - (5 + 3 * relmin + 10 * eta2 - 4 * eta2 ^ 2 - 9 * refver) * (dfac ^ 4) / 24 _
                                                                             + (61 + 90 * relmin + 298 * eta2 + 45 * relmin ^ 2 - 252 * refver - 3 * eta2 ^ 2) * (dfac ^ 6) / 720))
            longdec = longi * 180 / pi
            latdec = longitud * 180 / pi
            etafin = exct2 * Math.Cos(longitud)
            ' dlon is the longitude difference from the central meridian in radians. gammach, the
            ' convergence, is a series in dlon scaled by the sine of the latitude, with etafin =
            ' e'·cos φ.
            dlon = (longdec - longrefseg) * pi / 180
            gammach = dlon * Math.Sin(longitud) + dlon ^ 3 / 3 * Math.Sin(longitud) * Math.Cos(longitud) ^ 2 * (1 + 3 * etafin ^ 2 + 2 * etafin ^ 4) + dlon ^ 5 / 15 * Math.Sin(longitud) * Math.Cos(longitud) ^ 4 * (2 - Math.Tan(longitud) ^ 2)
            wwgrad1 = gammach * 180 / pi
            ' Math.Truncate rounds toward zero, so for a negative angle all three parts carry the
            ' sign: −3.5° gives −3, −30 and 0.
            wwgrad = Math.Truncate(wwgrad1)            ' minutos y segundos de convergencia del meridiano
            wwmin = Math.Truncate((wwgrad1 - wwgrad) * 60)
            wwseg = ((wwgrad1 - wwgrad) * 60 - wwmin) * 60
            ' The point scale factor is convpro times two dlon² correction terms; on the central
            ' meridian dlon is 0 and kk equals convpro.
            kk = convpro * (1 + dlon ^ 2 / 2 * Math.Cos(longitud) ^ 2 * (1 - Math.Tan(longitud) ^ 2 + etafin ^ 2)) * (1 + dlon ^ 2 / 2 * Math.Sin(longitud) ^ 2)
            longrad = Math.Truncate(longdec)  'longitud en grados
            lonmin = Math.Truncate((longdec - longrad) * 60)
            lonseg = ((longdec - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(latdec)  'latitud en grados
            latmin = Math.Truncate((latdec - latgrad) * 60)
            latseg = ((latdec - latgrad) * 60 - latmin) * 60
            cotaelip = Zentra
        End If

        If psitf = "Lambert (1SP)" Then  '  test para Lambert (1SP)
            longrefseg = (fminrel / 60 + fgradorel) / 60 + avalue
            latrefseg = (foligen / 60 + folon) / 60 + value
            longrefgrad = longrefseg * (pi / 180)
            latitud = latrefseg * (pi / 180)
            ' Same selection rule as at the top, so facElipA/facElipB end up with the same values.
            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If

            refelip = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2
            refde = refelip ^ 0.5
            ' radcurvme is the prime-vertical radius at the origin, and radorig = ν0·cot φ0 is the
            ' unscaled radius of the origin parallel. The cone constant n here is sin φ0, hence
            ' Math.Sin(latitud) as the exponent throughout. An origin latitude of 0 makes Tan
            ' zero, so this branch needs a non-zero one.
            radcurvme = facElipA / (1 - refelip * Math.Sin(latitud) ^ 2) ^ 0.5
            radorig = radcurvme * 1 / Math.Tan(latitud)
            ' factorf is radorig·t0^(−n), with t0 = tan(π/4 − φ0/2)·((1+e sinφ0)/(1−e
            ' sinφ0))^(e/2), which equals a·F because r0 = a·F·t0^n.
            factorf = radcurvme * (1 / (Math.Tan(latitud))) * (Math.Tan(pi / 4 + latitud / 2) * ((1 - refde * Math.Sin(latitud)) / (1 + refde * Math.Sin(latitud))) ^ (refde / 2)) ^ Math.Sin(latitud)
            ' nornorte is the radius r' of the point from the cone apex, taken from the offsets
            ' with the origin radius shifted to the apex and then divided by convpro. lonfinal
            ' adds the polar angle, divided by n, to the origin longitude.
            nornorte = ((1 / convpro) * (((Xentra - easting) ^ 2 + ((Yentra - northing - convpro * radorig) ^ 2)) ^ 0.5))
            lonfinal = longrefgrad + ((1 / Math.Sin(latitud)) * Math.Atan(-(Xentra - easting) / (Yentra - northing - convpro * radorig)))
            ' fi1 is the first estimate from t' = (r'/aF)^(1/n). Each next step re-evaluates the
            ' eccentricity term at the previous estimate. Exactly six passes run with no
            ' convergence test, and fi6 is taken as the latitude.
            fi1 = pi / 2 - (2 * (Math.Atan((nornorte / factorf) ^ (1 / Math.Sin(latitud)))))
            fi2 = pi / 2 - (2 * (Math.Atan((nornorte / factorf / ((1 + refde * Math.Sin(fi1)) / (1 - refde * Math.Sin(fi1))) ^ (refde * Math.Sin(latitud) / 2)) ^ (1 / Math.Sin(latitud)))))
            fi3 = pi / 2 - (2 * (Math.Atan((nornorte / factorf / ((1 + refde * Math.Sin(fi2)) / (1 - refde * Math.Sin(fi2))) ^ (refde * Math.Sin(latitud) / 2)) ^ (1 / Math.Sin(latitud)))))
            fi4 = pi / 2 - (2 * (Math.Atan((nornorte / factorf / ((1 + refde * Math.Sin(fi3)) / (1 - refde * Math.Sin(fi3))) ^ (refde * Math.Sin(latitud) / 2)) ^ (1 / Math.Sin(latitud)))))
            fi5 = pi / 2 - (2 * (Math.Atan((nornorte / factorf / ((1 + refde * Math.Sin(fi4)) / (1 - refde * Math.Sin(fi4))) ^ (refde * Math.Sin(latitud) / 2)) ^ (1 / Math.Sin(latitud)))))
            fi6 = pi / 2 - (2 * (Math.Atan((nornorte / factorf / ((1 + refde * Math.Sin(fi5)) / (1 - refde * Math.Sin(fi5))) ^ (refde * Math.Sin(latitud) / 2)) ^ (1 / Math.Sin(latitud)))))

            ' Convergence is the longitude difference times n.
            gammach = (lonfinal - longrefgrad) * Math.Sin(latitud)
            radioconv = (Xentra - 600000) / (Math.Sin(gammach))
            ' Rvert here holds the prime-vertical radius at fi6, which gives kk =
            ' convpro·r'·n/(ν·cos φ) below.
            Rvert = facElipA / ((1 - refelip * Math.Sin(fi6) ^ 2) ^ 0.5) 'radio de curvatura en la vertical para el este conocido el norte
            wwgrad1 = gammach * 180 / pi
            wwgrad = Math.Truncate(wwgrad1)            ' minutos y segundos de convergencia del meridiano
            wwmin = Math.Truncate((wwgrad1 - wwgrad) * 60)
            wwseg = ((wwgrad1 - wwgrad) * 60 - wwmin) * 60
            kk = convpro * nornorte / (Rvert * Math.Cos(fi6)) * (Math.Sin(latitud))   ' factor de escala
            longrad = Math.Truncate(lonfinal * 180 / pi)  'longitud en grados
            lonmin = Math.Truncate((lonfinal * 180 / pi - longrad) * 60)
            lonseg = ((lonfinal * 180 / pi - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(fi6 * 180 / pi)  'latitud en grados
            latmin = Math.Truncate((fi6 * 180 / pi - latgrad) * 60)
            latseg = ((fi6 * 180 / pi - latgrad) * 60 - latmin) * 60
            cotaelip = Zentra
        End If

        If psitf = "Lambert (2SP)" Then               '  test para Lambert con dos secantes
            longrefseg = (fminrel / 60 + fgradorel) / 60 + avalue
            latrefseg = (foligen / 60 + folon) / 60 + value
            longrefgrad = longrefseg * (pi / 180)
            latitud = latrefseg * (pi / 180)
            ' Both values are built from the second degree/minute/second set, and both are used as
            ' latitudes of the two standard parallels, whatever the name of longrad1.
            latgrad11 = (latmin1 / 60 + latgrad1) / 60 + latodd
            longrad1 = (lonmin1 / 60 + longgrad) / 60 + lonodd
            latigrad11 = latgrad11 * (pi / 180)
            longrigrad1 = longrad1 * (pi / 180)


            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If


            refelip = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2
            refde = refelip ^ 0.5

            ' Rvert and radcurvme hold m = cos φ/√(1−e² sin²φ) at the two standard parallels.
            ' relmin and tpar2 hold the matching t values, and torig holds t at the origin
            ' latitude.
            Rvert = Math.Cos(latigrad11) / ((1 - refde ^ 2 * Math.Sin(latigrad11) ^ 2) ^ 0.5)    ' radios de curvatura 1

            relmin = Math.Tan((pi / 4) - (latigrad11 / 2)) / ((1 - refde * Math.Sin(latigrad11)) / (1 + refde * Math.Sin(latigrad11))) ^ (refde / 2)

            radcurvme = Math.Cos(longrigrad1) / ((1 - refde ^ 2 * (Math.Sin(longrigrad1)) ^ 2) ^ 0.5)    ' radios de curvatura 2

            tpar2 = Math.Tan((pi / 4) - (longrigrad1 / 2)) / ((1 - refde * Math.Sin(longrigrad1)) / (1 + refde * Math.Sin(longrigrad1))) ^ (refde / 2)

            ' coefesca is the cone constant n = (ln m1 − ln m2)/(ln t1 − ln t2); equal standard
            ' parallels make both differences zero and n becomes NaN.
            coefesca = (Math.Log(Rvert) - Math.Log(radcurvme)) / (Math.Log(relmin) - Math.Log(tpar2))
            torig = Math.Tan((pi / 4) - (latitud / 2)) / ((1 - refde * Math.Sin(latitud)) / (1 + refde * Math.Sin(latitud))) ^ (refde / 2)


            ' consta is F = m1/(n·t1^n), and radiom is the origin radius a·F·t0^n.
            consta = Rvert / (coefesca * (relmin ^ coefesca))      ' valor de la constante A

            radiom = facElipA * consta * (torig ^ coefesca) * 1

            ' angulo is zero, so it adds nothing to the polar angle.
            angulo = 0.0 * pi / 180
            ' r' takes the sign of n. When n is negative, F is negative too, so the ratio inside
            ' tt stays positive and its fractional power stays real.
            If coefesca > 0 Then
                geodra1 = (((Xentra - easting) ^ 2) + ((radiom - (Yentra - northing)) ^ 2)) ^ 0.5
            Else
                geodra1 = -1 * (((Xentra - easting) ^ 2) + ((radiom - (Yentra - northing)) ^ 2)) ^ 0.5
            End If
            ' tt is t' = (r'/aF)^(1/n), and arcotangente is the polar angle θ' = atan(ΔE/(rF −
            ' ΔN)).
            tt = (geodra1 / (facElipA * 1 * consta)) ^ (1 / coefesca)
            arcotangente = Math.Atan(((Xentra - easting) / (radiom - (Yentra - northing))))
            ' Same fixed six-pass latitude iteration as in the 1SP branch, with lath6 taken as the
            ' latitude.
            lath1 = (pi / 2) - (2 * (Math.Atan(tt)))
            lath2 = (pi / 2) - (2 * (Math.Atan(tt * ((1 - refde * Math.Sin(lath1)) / (1 + refde * Math.Sin(lath1))) ^ (refde / 2))))
            lath3 = (pi / 2) - (2 * (Math.Atan(tt * ((1 - refde * Math.Sin(lath2)) / (1 + refde * Math.Sin(lath2))) ^ (refde / 2))))
            lath4 = (pi / 2) - (2 * (Math.Atan(tt * ((1 - refde * Math.Sin(lath3)) / (1 + refde * Math.Sin(lath3))) ^ (refde / 2))))
            lath5 = (pi / 2) - (2 * (Math.Atan(tt * ((1 - refde * Math.Sin(lath4)) / (1 + refde * Math.Sin(lath4))) ^ (refde / 2))))
            lath6 = (pi / 2) - (2 * (Math.Atan(tt * ((1 - refde * Math.Sin(lath5)) / (1 + refde * Math.Sin(lath5))) ^ (refde / 2))))

            ' Longitude is θ'/n plus the origin longitude, and mu is reused for m at the final
            ' latitude.
            lonfinal = (arcotangente + angulo) / coefesca + longrefgrad
            mu = Math.Cos(lath6) / ((1 - refelip * (Math.Sin(lath6) ^ 2)) ^ 0.5)
            ' The convergence reported is θ', which equals n times the longitude difference.
            wwgrad1 = arcotangente * 180 / pi
            wwgrad = Math.Truncate(wwgrad1)            ' minutos y segundos de convergencia del meridiano
            wwmin = Math.Truncate((wwgrad1 - wwgrad) * 60)
            wwseg = ((wwgrad1 - wwgrad) * 60 - wwmin) * 60

            ' kk = r'·n/(a·m) is the point scale factor at the computed latitude.
            kk = geodra1 * coefesca / (facElipA * mu)
            longrad = Math.Truncate(lonfinal * 180 / pi)  'longitud en grados
            lonmin = Math.Truncate((lonfinal * 180 / pi - longrad) * 60)
            lonseg = ((lonfinal * 180 / pi - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(lath6 * 180 / pi)  'latitud en grados
            latmin = Math.Truncate((lath6 * 180 / pi - latgrad) * 60)
            latseg = ((lath6 * 180 / pi - latgrad) * 60 - latmin) * 60
            ' As in the other branches, the height is copied through unchanged.
            cotaelip = Zentra
        End If

    End Sub
End Class
