' Converts a projected easting, northing and height into geodetic longitude and latitude, choosing
' Transverse Mercator, Lambert one-parallel or Lambert two-parallel formulas by the exact
' tipoproyectadas string. The ellipsoid axes come from form-level global or local pairs, picked by
' ambito. Each branch turns the origin angles from degrees-minutes-seconds into radians, inverts
' the projection, and splits the results back into truncated degrees, minutes and fractional
' seconds in the ByRef outputs. Each branch also returns a point scale factor in kk and a grid
' convergence angle in wwgrad, wwmin and wwseg, and passes the height through unchanged. If the
' string matches none of the three names, the outputs keep the values the caller passed in.
Imports System.Math

Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    '  -----------------VARIABLES LOCALES--------------------

    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal tipoproyectadas As String, ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double, ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double, ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double, ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double, ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        ' Used for every degree-to-radian conversion below.
        Dim pi As Object = 3.141592653589793

        ' The semi-major and semi-minor axes; all eccentricity terms in each branch are derived
        ' from these two.
        Dim facElipA As Double
        Dim facElipB As Double
        Dim cuadraelip As Double
        Dim ble As Double
        Dim cel As Double
        Dim raizcel As Double
        Dim nn As Double
        Dim MM As Double
        Dim Mcent As Double
        Dim lon2 As Double
        Dim lat2 As Double
        Dim lonfin As Double
        Dim latfin As Double
        Dim lon_central As Double
        Dim lat_central As Double
        Dim norte12 As Double
        Dim norte1 As Double
        Dim lon1 As Double
        Dim lat1 As Double
        Dim nle As Double
        Dim d1le As Double
        Dim lo1le As Double
        Dim d2le As Double
        Dim d1le4 As Double
        Dim a0le As Double
        Dim a1le1 As Double
        Dim a1le2 As Double
        Dim a1le3 As Double
        Dim a1le4 As Double
        Dim a1le5 As Double
        Dim a2le As Double
        Dim t1le2 As Double
        Dim n1le2 As Double
        Dim l12le As Double
        Dim aahos As Double
        Dim waz As Double

        Dim paralelo1 As Double
        Dim paralelo2 As Double
        Dim lon1a As Double
        Dim lon1b As Double
        Dim nnn As Double
        Dim ttn As Double
        Dim nns As Double
        Dim tts As Double
        Dim mn2 As Double
        Dim td1 As Double
        Dim m5 As Double
        Dim d1 As Double
        Dim ini As Double
        Dim E1 As Double
        Dim t1 As Double
        Dim tg As Double
        Dim xi As Double
        Dim xi2 As Double
        Dim xi3 As Double
        Dim xi4 As Double
        Dim xi5 As Double
        Dim xi6 As Double
        Dim lambda1 As Double
        Dim nne As Double

        ' The comparison is exact and case-sensitive, so any value other than "global", including
        ' an empty one, selects the local ellipsoid.
        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        '-------------------Calculo de proyectadas a geodesicas--------------------------
        If tipoproyectadas = "Transversal Mercator" Then

            ' Only the Transverse Mercator branch looks at these form-level strings. A first
            ' character of "S" negates the northing, and "O" or "W" negates the easting, before
            ' the inversion runs.
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Yentra = -Yentra
            End If

            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xentra = -Xentra
            End If

            'Paso 1:Transforman coordenadas UTM (este,norte) a Latitud (l1) y Longitud (t1)

            lon_central = (((loncentraseg / 60) + (loncentramin)) / 60) + loncentragrad 'calculo de longitud centra en grados
            ' Degrees-minutes-seconds to decimal degrees: 3, 30, 36 gives (36/60+30)/60+3 = 3.51.
            ' Minutes and seconds are added to the degrees, so a negative angle needs negative
            ' minutes and seconds as well.
            lat_central = (((latcentraseg / 60) + (latcentramin)) / 60) + latcentragrad 'calculo de latitud centra en grados

            lon1 = lon_central * (pi / 180) 'calculo de longitud central en radianes
            lat1 = lat_central * (pi / 180) 'calculo de latitud central en radianes

            ' cuadraelip is e squared, ble is e, cel is the second eccentricity squared, and nn is
            ' e1 = (1-sqrt(1-e²))/(1+sqrt(1-e²)), which the footpoint series needs.
            cuadraelip = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipA ^ 2)
            ble = cuadraelip ^ (1 / 2)
            cel = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipB ^ 2)
            raizcel = cel ^ 0.5
            nn = ((1 - (1 - (ble ^ 2)) ^ 0.5) / (1 + (1 - (ble ^ 2)) ^ 0.5))
            ' Meridian arc from the equator to the origin latitude, a series in e up to the sixth
            ' power; it is zero when the origin latitude is zero.
            MM = facElipA * (((1 - (((ble ^ 2) / 4)) - ((3 * (ble ^ 4) / 64)) - ((5 * (ble ^ 6) / 256))) * lat1) - (((3 * (ble ^ 2) / 8) + (3 * (ble ^ 4) / 32) + (45 * (ble ^ 6) / 1024)) * Sin(2 * lat1)) + (((15 * (ble ^ 4) / 256) + (45 * (ble ^ 6) / 1024)) * Sin(4 * lat1)) - (((35 * (ble ^ 6) / 3072) * Sin(6 * lat1))))

            ' Arc length at the footpoint: the origin arc plus the false-northing-corrected
            ' northing divided by the scale factor.
            Mcent = MM + ((Yentra - falsonorte) / factorescala)

            ' norte1 is the rectifying latitude; the next line turns it into the footpoint
            ' latitude with a sine series in e1 up to the fourth power.
            norte1 = Mcent / (facElipA * (1 - ((ble ^ 2) / 4) - ((3 * (ble ^ 4)) / 64) - ((5 * (ble ^ 6)) / 256)))
            norte12 = norte1 + (((3 * nn / 2) - (27 * (nn ^ 3) / 32)) * Sin(2 * norte1)) + ((((21 * (nn ^ 2) / 16)) - ((55 * (nn ^ 4) / 32))) * Sin(4 * norte1)) + ((151 * (nn ^ 3) / 96) * Sin(6 * norte1)) + ((1097 * (nn ^ 4) / 512) * Sin(8 * norte1))
            ' Radius in the prime vertical (nle) and meridian radius (d1le) at the footpoint, then
            ' T = tan², C = e'²cos², and D = easting offset over N·k0.
            nle = facElipA / ((1 - ((ble ^ 2) * ((Sin(norte12)) ^ 2))) ^ 0.5)
            d1le = (facElipA * (1 - (ble ^ 2))) / (((1 - ((ble ^ 2) * ((Sin(norte12)) ^ 2))) ^ (3 / 2)))
            t1le2 = (Tan(norte12)) ^ 2
            n1le2 = cel * ((Cos(norte12)) ^ 2)
            d2le = (Xentra - falsoeste) / (nle * factorescala)
            ' Longitude series up to D^5. It divides by Cos(footpoint), so it becomes unbounded as
            ' the footpoint latitude nears ±90°.
            lon2 = (lon1 + ((d2le - (((1 + (2 * t1le2) + n1le2) * (d2le ^ 3)) / 6) + (((5 - (2 * n1le2)) + (28 * t1le2) - (3 * (n1le2 ^ 2)) + (8 * cel) + (24 * (t1le2 ^ 2))) * (d2le ^ 5) / 120)) / (Cos(norte12))))
            ' Latitude series up to D^6, subtracted from the footpoint latitude; at zero easting
            ' offset it returns the footpoint latitude unchanged.
            lat2 = (norte12 - ((nle * (Tan(norte12)) / d1le) * (((d2le ^ 2) / 2) - ((5 + (3 * t1le2) + (10 * n1le2) - (4 * (n1le2 ^ 2)) - (9 * cel)) * (d2le ^ 4) / 24) + ((61 + (90 * t1le2) + (298 * n1le2) + (45 * (t1le2 ^ 2)) - (252 * cel) - (3 * (n1le2 ^ 2))) * (d2le ^ 6) / 720))))

            lonfin = lon2 * 180 / pi
            latfin = lat2 * 180 / pi

            ' aahos is e'·cos(lat), and lo1le is the longitude difference from the central
            ' meridian in radians, recomputed from the result.
            aahos = raizcel * Cos(lat2)
            lo1le = (lonfin - lon_central) * pi / 180
            ' Grid convergence series in the longitude difference up to the fifth power; it is
            ' zero on the central meridian.
            waz = lo1le * Sin(lat2) + (((lo1le ^ 3) / 3) * Sin(lat2) * (Cos(lat2) ^ 2) * (1 + (3 * (aahos ^ 2)) + (2 * (aahos ^ 4)))) + ((((lo1le ^ 5) / 15) * Sin(lat2) * (Cos(lat2) ^ 4)) * (2 - (Tan(lat2) ^ 2)))
            a2le = waz * 180 / pi

            ' Truncate cuts toward zero, so a negative value gives negative minutes and seconds:
            ' -2.5 becomes -2, -30, 0.
            wwgrad = Truncate(a2le)
            wwmin = Truncate((a2le - wwgrad) * 60)
            wwseg = ((a2le - wwgrad) * 60 - wwmin) * 60

            'FACTOR ESCALA TM
            kk = factorescala * (1 + ((lo1le ^ 2) / 2 * (Cos(lat2) ^ 2) * (1 - (Tan(lat2) ^ 2) + (aahos ^ 2)))) * (1 + ((lo1le ^ 2) / 2 * (Sin(lat2) ^ 2)))

            ' Longitude output; the kk just above is k0 multiplied by two second-order correction
            ' factors in the longitude difference.
            longrad = Truncate(lonfin)
            lonmin = Truncate((lonfin - longrad) * 60)
            lonseg = ((lonfin - longrad) * 60 - lonmin) * 60

            latgrad = Truncate(latfin)
            latmin = Truncate((latfin - latgrad) * 60)
            latseg = ((latfin - latgrad) * 60 - latmin) * 60

            ' The height is not transformed, only copied.
            cotaelip = Zentra
        End If

        ' The one-parallel Lambert case uses the origin latitude as its standard parallel and
        ' ignores the paralelo inputs. The origin latitude must be nonzero, because the code
        ' divides by Tan and Sin of it.
        If tipoproyectadas = "Lambert (1SP)" Then

            lon_central = (((loncentraseg / 60) + (loncentramin)) / 60) + loncentragrad 'calculo de longitud centra en grados
            lat_central = (((latcentraseg / 60) + (latcentramin)) / 60) + latcentragrad 'calculo de latitud centra en grados

            lon1 = lon_central * (pi / 180) 'calculo de longitud central en radianes
            lat1 = lat_central * (pi / 180) 'calculo de latitud central en radianes

            ' Gives the same axes as the selection at the top of the method.
            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If

            cuadraelip = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipA ^ 2)
            ble = cuadraelip ^ (1 / 2)

            ' nle is the prime-vertical radius at the origin, and d1le = nle·cot(origin) is the
            ' cone radius of the origin parallel.
            nle = (facElipA / (1 - (cuadraelip * (Sin(lat1)) ^ 2)) ^ 0.5)
            d1le = nle * 1 / Tan(lat1)

            ' Constant combining the origin radius with the conformal term tan(π/4+φ/2)·((1-e
            ' sinφ)/(1+e sinφ))^(e/2), raised to n = sin(origin).
            d2le = nle * (1 / Tan(lat1)) * ((Tan(pi / 4 + (lat1 / 2))) * ((1 - ble * Sin(lat1)) / (1 + ble * Sin(lat1))) ^ (ble / 2)) ^ (Sin(lat1))

            ' d1le4 is the radius from the cone apex, divided by k0. l12le adds θ/n to the central
            ' meridian, with θ taken from Atan of the offset ratio, so θ stays within ±90°.
            d1le4 = (1 / factorescala) * ((((Xentra - falsoeste) ^ 2) + ((Yentra - falsonorte - (factorescala * d1le)) ^ 2)) ^ (0.5))
            l12le = lon1 + (1 / Sin(lat1)) * Atan(-(Xentra - falsoeste) / (Yentra - falsonorte - (factorescala * d1le)))

            ' a0le is a first latitude guess without the eccentricity term. Five fixed refinements
            ' follow, each feeding the previous latitude into the e-correction, with no
            ' convergence test; a1le5 is the result.
            a0le = (pi / 2) - 2 * Atan(((d1le4) / (d2le)) ^ (1 / (Sin(lat1))))
            a1le1 = (pi / 2) - 2 * Atan((((d1le4) / (d2le)) / ((1 + (ble * Sin(a0le))) / (1 - (ble * Sin(a0le)))) ^ (ble * Sin(lat1) / 2)) ^ (1 / Sin(lat1)))
            a1le2 = (pi / 2) - 2 * Atan((((d1le4) / (d2le)) / ((1 + (ble * Sin(a1le1))) / (1 - (ble * Sin(a1le1)))) ^ (ble * Sin(lat1) / 2)) ^ (1 / Sin(lat1)))
            a1le3 = (pi / 2) - 2 * Atan((((d1le4) / (d2le)) / ((1 + (ble * Sin(a1le2))) / (1 - (ble * Sin(a1le2)))) ^ (ble * Sin(lat1) / 2)) ^ (1 / Sin(lat1)))
            a1le4 = (pi / 2) - 2 * Atan((((d1le4) / (d2le)) / ((1 + (ble * Sin(a1le3))) / (1 - (ble * Sin(a1le3)))) ^ (ble * Sin(lat1) / 2)) ^ (1 / Sin(lat1)))
            a1le5 = (pi / 2) - 2 * Atan((((d1le4) / (d2le)) / ((1 + (ble * Sin(a1le4))) / (1 - (ble * Sin(a1le4)))) ^ (ble * Sin(lat1) / 2)) ^ (1 / Sin(lat1)))

            ' θ = n·(λ-λ0), returned as the convergence angle.
            lon2 = (l12le - lon1) * Sin(lat1)
            t1le2 = (Xentra - 600000) / Sin(lon2)

            ' Prime-vertical radius at the computed latitude, used by the scale factor.
            norte1 = facElipA / ((1 - (cuadraelip * (Sin(a1le5)) ^ 2)) ^ 0.5)

            waz = (lon2 * 180 / pi)
            wwgrad = Truncate(waz)
            wwmin = Truncate((waz - wwgrad) * 60)
            wwseg = ((waz - wwgrad) * 60 - wwmin) * 60

            ' Scale factor as the cone radius times n divided by the parallel radius ν·cos(lat).
            kk = (factorescala * d1le4 / (norte1 * Cos(a1le5))) * Sin(lat1)

            longrad = Truncate(l12le * 180 / pi)
            lonmin = Truncate(((l12le * 180 / pi) - longrad) * 60)
            lonseg = ((((l12le * 180 / pi) - longrad) * 60) - lonmin) * 60

            latgrad = Truncate(a1le5 * 180 / pi)
            latmin = Truncate(((a1le5 * 180 / pi) - latgrad) * 60)
            latseg = ((((a1le5 * 180 / pi) - latgrad) * 60) - latmin) * 60

            ' The height is copied unchanged.
            cotaelip = Zentra


        End If


        ' The two-parallel Lambert case: lon1a and lon1b hold the two standard parallels in
        ' radians.
        If tipoproyectadas = "Lambert (2SP)" Then

            lon_central = (((loncentraseg / 60) + (loncentramin)) / 60) + loncentragrad 'calculo de longitud centra en grados
            lat_central = (((latcentraseg / 60) + (latcentramin)) / 60) + latcentragrad 'calculo de latitud centra en grados

            lon1 = lon_central * (pi / 180) 'calculo de longitud central en radianes
            lat1 = lat_central * (pi / 180) 'calculo de latitud central en radianes

            paralelo1 = ((paralelo1seg / 60) + (paralelo1min)) / 60 + paralelo1grad
            paralelo2 = ((paralelo2seg / 60) + (paralelo2min)) / 60 + paralelo2grad

            lon1a = paralelo1 * (pi / 180)
            lon1b = paralelo2 * (pi / 180)

            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If

            cuadraelip = ((facElipA ^ 2) - (facElipB ^ 2)) / (facElipA ^ 2)
            ble = cuadraelip ^ 0.5

            ' m = cosφ/sqrt(1-e²sin²φ) and t = tan(π/4-φ/2)/((1-e sinφ)/(1+e sinφ))^(e/2) for each
            ' parallel. The cone constant is the ratio of their log differences, so equal
            ' parallels give 0/0.
            nnn = Cos(lon1a) / ((1 - ((ble ^ 2) * (Sin(lon1a)) ^ 2)) ^ 0.5)
            ttn = Tan(pi / 4 - (lon1a / 2)) / (((1 - (ble * Sin(lon1a))) / (1 + (ble * Sin(lon1a)))) ^ (ble / 2))
            nns = Cos(lon1b) / ((1 - ((ble ^ 2) * (Sin(lon1b)) ^ 2)) ^ 0.5)
            tts = Tan(pi / 4 - (lon1b / 2)) / (((1 - (ble * Sin(lon1b))) / (1 + (ble * Sin(lon1b)))) ^ (ble / 2))
            mn2 = (Log(nnn) - Log(nns)) / (Log(ttn) - Log(tts))
            ' The same t term, evaluated at the origin latitude.
            td1 = Tan(pi / 4 - (lat1 / 2)) / (((1 - (ble * Sin(lat1))) / (1 + (ble * Sin(lat1)))) ^ (ble / 2))

            ' F = m1/(n·t1^n); d1 = a·F·t0^n is the cone radius at the origin latitude.
            m5 = nnn / (mn2 * (ttn ^ mn2))
            d1 = facElipA * m5 * td1 ^ mn2 * 1
            ' Zero, so it adds nothing to the longitude computed below.
            ini = 0 * pi / 180

            ' r' takes the sign of the cone constant, which makes it negative for southern cones.
            If mn2 > 0 Then
                E1 = ((((Xentra - falsoeste) ^ 2) + ((d1 - (Yentra - falsonorte)) ^ 2)) ^ (0.5))
            Else
                E1 = -1 * ((((Xentra - falsoeste) ^ 2) + ((d1 - (Yentra - falsonorte)) ^ 2)) ^ (0.5))
            End If

            ' t' = (r'/(aF))^(1/n); tg is θ, from Atan of the easting offset over the radius
            ' difference.
            t1 = (E1 / (facElipA * 1 * m5)) ^ (1 / mn2)
            tg = Atan((Xentra - falsoeste) / (d1 - (Yentra - falsonorte)))

            ' Latitude from t', refined through six fixed substitutions of the e-correction, with
            ' no convergence test; xi6 is the result.
            xi = pi / 2 - (2 * Atan(t1))
            xi2 = pi / 2 - (2 * Atan(t1 * ((1 - (ble * Sin(xi))) / (1 + (ble * Sin(xi)))) ^ (ble / 2)))
            xi3 = pi / 2 - (2 * Atan(t1 * ((1 - (ble * Sin(xi2))) / (1 + (ble * Sin(xi2)))) ^ (ble / 2)))
            xi4 = pi / 2 - (2 * Atan(t1 * ((1 - (ble * Sin(xi3))) / (1 + (ble * Sin(xi3)))) ^ (ble / 2)))
            xi5 = pi / 2 - (2 * Atan(t1 * ((1 - (ble * Sin(xi4))) / (1 + (ble * Sin(xi4)))) ^ (ble / 2)))
            xi6 = pi / 2 - (2 * Atan(t1 * ((1 - (ble * Sin(xi5))) / (1 + (ble * Sin(xi5)))) ^ (ble / 2)))
            ' λ = θ/n + λ0.
            lambda1 = (tg + ini) / (mn2) + lon1

            ' The m term at the computed latitude; the scale factor is then r'·n/(a·m).
            nne = Cos(xi6) / ((1 - ((cuadraelip) * ((Sin(xi6)) ^ 2))) ^ 0.5)

            waz = tg * 180 / pi
            wwgrad = Truncate(waz)
            wwmin = Truncate((waz - wwgrad) * 60)
            wwseg = ((waz - wwgrad) * 60 - wwmin) * 60

            kk = E1 * mn2 / (facElipA * nne)

            longrad = Truncate(lambda1 * 180 / pi)
            lonmin = Truncate(((lambda1 * 180 / pi) - longrad) * 60)
            lonseg = ((((lambda1 * 180 / pi) - longrad) * 60) - lonmin) * 60

            ' Latitude from the last iteration, split the same truncating way as the longitude.
            latgrad = Truncate(xi6 * 180 / pi)
            latmin = Truncate(((xi6 * 180 / pi) - latgrad) * 60)
            latseg = ((((xi6 * 180 / pi) - latgrad) * 60) - latmin) * 60

            ' The height is copied unchanged.
            cotaelip = Zentra


        End If

    End Sub

End Class
