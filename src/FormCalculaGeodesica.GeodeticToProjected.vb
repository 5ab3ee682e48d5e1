' Converts a geodetic point, given as longitude and latitude in degrees, minutes and seconds plus
' an ellipsoidal height, into projected easting and northing. It also returns the point scale
' factor and the meridian convergence, split into degrees, minutes and seconds. The projection
' name and its parameters come from rut_buscardatos_proyectada, and the name chooses one of three
' formula blocks: Transversal Mercator, Lambert (1SP) or Lambert (2SP). Each block first writes
' the form-level ellipse axes facElipA and facElipB from either the global or the local ellipsoid.
' The Transversal Mercator block also reads usocen, Huso1, ComboPais and mattabla to handle zone
' wrap-around and hemisphere signs.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All angles are combined as degrees + minutes/60 + seconds/3600, so a negative angle needs
    ''' negative minutes and seconds too: -3, 30, 0 gives -2.5 degrees, not -3.5. Zsal always echoes
    ''' Helip unchanged. If sist_ref matches none of the three names, every ByRef output keeps the
    ''' value the caller passed in.
    ''' </summary>
    Private Sub trans_Geodesicas_Proyectadas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        Dim j As Integer
        Dim sist_ref As String
        Dim grad_org_Merc As Double
        Dim min_org_Merc As Double
        Dim seg_org_Merc As Double
        Dim grad_lon0_Merc As Double
        Dim min_lon0_Merc As Double
        Dim seg_lon0_Merc As Double
        Dim fact_esc_Merc As Double
        Dim fact_falso_nor_Merc As Double
        Dim fact_falso_este_Merc As Double
        Dim grad_lat1_Lam_2P As Double
        Dim min_lat1_Lam_2P As Double
        Dim seg_lat1_Lam_2P As Double
        Dim grad_lat2_Lam_2P As Double
        Dim min_lat2_Lam_2P As Double
        Dim seg_lat2_Lam_2P As Double

        Dim lon0grad_Merc As Double, latgrad_org_Merc As Double
        Dim lonrad_org_Merc As Double, latrad_org_Merc As Double
        Dim lon_grad As Double, lat_grad As Double
        Dim lonrad As Double, latrad As Double
        Dim e2 As Double, e As Double, e3 As Double, e4 As Double
        Dim t0 As Double, n0 As Double, l0 As Double
        Dim t As Double, n As Double, l As Double
        Dim nu As Double, nuP As Double
        Dim M As Double, Miraqui As Double
        Dim eta As Double, dlon As Double
        Dim v As Double, convergencia As Double
        Dim nombre_pais As String, hemi As String, oest As String
        Dim Rm As Double, rho As Double, rho2 As Double, rho3 As Double, Rm2 As Double
        Dim lat1grad_Lam_2P As Double, lat2grad_Lam_2P As Double
        Dim latrad1_Lam_2P As Double, latrad2_Lam_2P As Double
        Dim Rm_1 As Double, Rm_2 As Double
        Dim t_Lam_2P As Double, t1_Lam_2P As Double, t2_Lam_2P As Double, t0_Lam_2P As Double
        Dim Mlam_Lam_2P As Double, K_Lam_2P As Double
        Dim rho_Lam_2P As Double, rho0_Lam_2P As Double, theta_Lam_2P As Double
        Dim lon0rad_Lam_2P As Double, Rm_Lam_2P As Double

        ' sist_ref is cleared before the lookup so that a lookup which finds nothing leaves a name
        ' no branch accepts.
        sist_ref = ""
        rut_buscardatos_proyectada(sist_ref, grad_org_Merc, min_org_Merc, seg_org_Merc, grad_lon0_Merc, min_lon0_Merc, seg_lon0_Merc, fact_falso_nor_Merc, fact_falso_este_Merc, fact_esc_Merc, grad_lat1_Lam_2P, min_lat1_Lam_2P, seg_lat1_Lam_2P, grad_lat2_Lam_2P, min_lat2_Lam_2P, seg_lat2_Lam_2P)
        If sist_ref = "Transversal Mercator" Then
            ' Example: 40 degrees 25 minutes 30 seconds gives 30/60 = 0.5, plus 25 = 25.5, divided
            ' by 60 = 0.425, plus 40 = 40.425 degrees.
            lon0grad_Merc = ((seg_lon0_Merc / 60) + min_lon0_Merc) / 60 + grad_lon0_Merc
            latgrad_org_Merc = ((seg_org_Merc / 60) + min_org_Merc) / 60 + grad_org_Merc
            lonrad_org_Merc = lon0grad_Merc * (pi / 180)
            latrad_org_Merc = latgrad_org_Merc * (pi / 180)
            lon_grad = ((lonsegundos / 60) + lonminutos) / 60 + longrados
            lat_grad = ((latsegundos / 60) + latminutos) / 60 + latgrados
            lonrad = lon_grad * (pi / 180)
            latrad = lat_grad * (pi / 180)
            ' Any ambito other than exactly "global" selects the local ellipsoid. The chosen axes
            ' stay in the shared fields after the method returns.
            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If
            ' e2 is the first eccentricity squared, measured against the semi-major axis. e4 is
            ' the second eccentricity squared, measured against the semi-minor axis, and e3 is its
            ' square root.
            e2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipA ^ 2)
            e = e2 ^ (0.5)
            e4 = (facElipA ^ 2 - facElipB ^ 2) / (facElipB ^ 2)
            e3 = e4 ^ (0.5)
            t0 = (Math.Tan(latrad_org_Merc) ^ 2)
            n0 = e2 * (Math.Cos(latrad_org_Merc) ^ 2) / (1 - e2)
            l0 = (lonrad - lonrad_org_Merc) * Math.Cos(latrad_org_Merc)
            ' Zone wrap-around: the central meridian's zone (usocen) is 59 or 60 while Huso1 shows
            ' zone 1 or 2, so the point lies across the 180 degree meridian. Example with lon0 =
            ' 177 and lon = -178: 180 - 177 + 180 - 178 = 5 degrees east of the central meridian,
            ' not -355.
            If (usocen = 60 Or usocen = 59) And (Huso1.Text = "1" Or Huso1.Text = "2") Then
                l0 = ((180 - lon0grad_Merc + 180 + lon_grad) * pi / 180) * Math.Cos(latrad_org_Merc)
            End If
            ' Opposite wrap: lon - pi - (lon0 + pi) equals lon - lon0 - 360 degrees. Example with
            ' lon0 = -177 and lon = 178: 178 + 177 - 360 = -5 degrees.
            If (usocen = 1 Or usocen = 2) And (Huso1.Text = "60" Or Huso1.Text = "59") Then
                l0 = (lonrad - pi - (lonrad_org_Merc + pi)) * Math.Cos(latrad_org_Merc)
            End If
            'calcula el valor de la función M(phi-o) del punto de origen
            nu = facElipA / ((1 - e2 * Math.Sin(latrad_org_Merc) ^ 2) ^ (0.5))
            ' Meridian arc length from the equator to the origin latitude, using the series in e
            ' up to e^6. It is subtracted from the point's arc M below so that northings count
            ' from the origin parallel.
            Miraqui = facElipA * ((1 - e ^ 2 / 4 - 3 * e ^ 4 / 64 - 5 * e ^ 6 / 256) * latrad_org_Merc - (3 * e ^ 2 / 8 + 3 * e ^ 4 / 32 + 45 * e ^ 6 / 1024) * Math.Sin(2 * latrad_org_Merc) + (15 * e ^ 4 / 256 + 45 * e ^ 6 / 1024) * Math.Sin(4 * latrad_org_Merc) - (35 * e ^ 6 / 3072) * Math.Sin(6 * latrad_org_Merc))
            'para calcular el este y norte
            t = (Math.Tan(latrad) ^ 2)
            n = e2 * (Math.Cos(latrad) ^ 2) / (1 - e2)
            ' l is the longitude difference scaled by cos(latitude). It receives the same two
            ' antimeridian corrections as l0 above and dlon below, so all three stay consistent.
            l = (lonrad - lonrad_org_Merc) * Math.Cos(latrad)
            If (usocen = 60 Or usocen = 59) And (Huso1.Text = "1" Or Huso1.Text = "2") Then
                l = ((180 - lon0grad_Merc + 180 + lon_grad) * pi / 180) * Math.Cos(latrad)
            End If
            If (usocen = 1 Or usocen = 2) And (Huso1.Text = "60" Or Huso1.Text = "59") Then
                l = (lonrad - pi - (lonrad_org_Merc + pi)) * Math.Cos(latrad)
            End If
            nuP = facElipA / ((1 - e2 * Math.Sin(latrad) ^ 2) ^ (0.5))
            M = facElipA * ((1 - e ^ 2 / 4 - 3 * e ^ 4 / 64 - 5 * e ^ 6 / 256) * latrad - (3 * e ^ 2 / 8 + 3 * e ^ 4 / 32 + 45 * e ^ 6 / 1024) * Math.Sin(2 * latrad) + (15 * e ^ 4 / 256 + 45 * e ^ 6 / 1024) * Math.Sin(4 * latrad) - (35 * e ^ 6 / 3072) * Math.Sin(6 * latrad))
            eta = e3 * Math.Cos(latrad)
            dlon = (lon_grad - lon0grad_Merc) * pi / 180
            If (usocen = 60 Or usocen = 59) And (Huso1.Text = "1" Or Huso1.Text = "2") Then
                dlon = (180 - lon0grad_Merc + 180 + lon_grad) * pi / 180
            End If
            If (usocen = 1 Or usocen = 2) And (Huso1.Text = "60" Or Huso1.Text = "59") Then
                dlon = lonrad - pi - (lonrad_org_Merc + pi)
            End If
            ' v approximates the convergence in radians as a series in dlon. eta is the second
            ' eccentricity times cos(latitude).
            v = dlon * Math.Sin(latrad) + ((dlon ^ 3) / 3) * (Math.Sin(latrad)) * ((Math.Cos(latrad)) ^ 2) * (1 + 3 * (eta ^ 2) + 2 * (eta ^ 4)) + ((dlon ^ 5) / 15) * (Math.Sin(latrad)) * ((Math.Cos(latrad)) ^ 4) * (2 - (Math.Tan(latrad) ^ 2))
            'Cálculo aproximado de la convergencia de meridianos (manual militar)
            convergencia = v * 180 / pi
            'Cálculo aproximado del factor de escala
            kk = fact_esc_Merc * (1 + (dlon ^ 2 / 2) * (Math.Cos(latrad) ^ 2) * (1 - (Math.Tan(latrad) ^ 2) + (eta ^ 2))) * (1 + ((dlon ^ 2 / 2) * ((Math.Sin(latrad)) ^ 2)))
            ' para obtener por separado los grados minutos y segundos
            wwgrad = Math.Truncate(convergencia)
            wwmin = Math.Truncate((convergencia - wwgrad) * 60)
            wwseg = (((convergencia - wwgrad) * 60) - wwmin) * 60
            'Calculamos el Norte y el este en la proyección Transversal Mercator
            Xsal = fact_falso_este_Merc + fact_esc_Merc * nuP * (l + ((1 - t + n) * (l ^ 3) / 6) + (5 - 18 * t + (t ^ 2) + 72 * n - 58 * e4) * (l ^ 5) / 120)
            Ysal = fact_falso_nor_Merc + fact_esc_Merc * (M - Miraqui + nuP * (Math.Tan(latrad)) * ((((l ^ 2) / 2) + ((5 - t + 9 * n + (4 * (n ^ 2))) * (l ^ 4) / 24)) + ((61 - (58 * t) + (t ^ 2) + (600 * n) - (330 * e4)) * (l ^ 6) / 720)))
            Zsal = Helip
            ' Sign convention from the country table: the first row whose trimmed column 1 equals
            ' ComboPais decides. Column 13 starting with "S" negates the northing, and column 14
            ' starting with "O" or "W" negates the easting. Without a match, the signs are left as
            ' computed.
            For j = 1 To totmattabla
                nombre_pais = Trim(mattabla(j, 1))
                If nombre_pais = Trim(ComboPais.Text) Then
                    hemi = Trim(mattabla(j, 13))
                    oest = Trim(mattabla(j, 14))
                    If Mid(hemi, 1, 1) = "S" Then Ysal = -Ysal
                    If Mid(oest, 1, 1) = "O" Or Mid(oest, 1, 1) = "W" Then Xsal = -Xsal
                    Exit For
                End If
            Next
        End If

        If sist_ref = "Lambert (1SP)" Then
            lon0grad_Merc = ((seg_lon0_Merc / 60) + min_lon0_Merc) / 60 + grad_lon0_Merc
            latgrad_org_Merc = ((seg_org_Merc / 60) + min_org_Merc) / 60 + grad_org_Merc
            lonrad_org_Merc = lon0grad_Merc * (pi / 180)
            latrad_org_Merc = latgrad_org_Merc * (pi / 180)
            lon_grad = ((lonsegundos / 60) + lonminutos) / 60 + longrados
            lat_grad = ((latsegundos / 60) + latminutos) / 60 + latgrados
            lonrad = lon_grad * (pi / 180)
            latrad = lat_grad * (pi / 180)
            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If
            e2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipA ^ 2)
            e = e2 ^ (0.5)
            e4 = (facElipA ^ 2 - facElipB ^ 2) / (facElipB ^ 2)
            e3 = e4 ^ (0.5)

            ' Rm is the prime vertical radius at the origin latitude, so rho = Rm*cot(lat0) is the
            ' radius of the origin parallel. A zero origin latitude makes the cotangent infinite,
            ' so this branch needs a nonzero one.
            Rm = facElipA / ((1 - e2 * (Math.Sin(latrad_org_Merc)) ^ 2) ^ (0.5))
            rho = Rm * 1 / Math.Tan(latrad_org_Merc)
            ' rho3 scales the origin radius by the ratio of the isometric latitude terms at origin
            ' and point, raised to n = sin(lat0). This gives the radius of the point's parallel on
            ' the cone.
            rho2 = Rm * (1 / Math.Tan(latrad_org_Merc)) * ((Math.Tan(pi / 4 + latrad_org_Merc / 2)) * (((1 - e * Math.Sin(latrad_org_Merc)) / (1 + e * Math.Sin(latrad_org_Merc))) ^ (e / 2))) ^ (Math.Sin(latrad_org_Merc))
            rho3 = rho2 * ((Math.Tan(pi / 4 - latrad / 2)) * (((1 + e * Math.Sin(latrad)) / (1 - e * Math.Sin(latrad))) ^ (e / 2))) ^ (Math.Sin(latrad_org_Merc))
            Rm2 = facElipA / ((1 - e2 * (Math.Sin(latrad)) ^ 2) ^ (0.5))
            'Cálculo aproximado de la convergencia de meridianos
            v = ((lonrad - lonrad_org_Merc) * (Math.Sin(latrad_org_Merc)))
            convergencia = v * 180 / pi
            'Calculamos el Norte y el Este la proyección Lambert 1P
            Xsal = fact_falso_este_Merc + fact_esc_Merc * rho3 * Math.Sin(((lonrad - lonrad_org_Merc) * (Math.Sin(latrad_org_Merc))))
            Ysal = fact_falso_nor_Merc + fact_esc_Merc * (rho - rho3 * Math.Cos(((lonrad - lonrad_org_Merc) * (Math.Sin(latrad_org_Merc)))))
            Zsal = Helip
            ' Scale factor is k0 times the cone radius over the parallel's radius Rm2*cos(lat),
            ' times the cone constant sin(lat0).
            kk = fact_esc_Merc * rho3 / (Rm2 * (Math.Cos(latrad))) * (Math.Sin(latrad_org_Merc))
            ' para obtener por separado los grados minutos y segundos
            wwgrad = Math.Truncate(convergencia)
            wwmin = Math.Truncate((convergencia - wwgrad) * 60)
            wwseg = (((convergencia - wwgrad) * 60) - wwmin) * 60

        End If

        ' Two-standard-parallel Lambert: the cone constant comes from standard parallels lat1 and
        ' lat2 instead of the origin latitude.
        If sist_ref = "Lambert (2SP)" Then
            lon0grad_Merc = ((seg_lon0_Merc / 60) + min_lon0_Merc) / 60 + grad_lon0_Merc
            latgrad_org_Merc = ((seg_org_Merc / 60) + min_org_Merc) / 60 + grad_org_Merc
            lonrad_org_Merc = lon0grad_Merc * (pi / 180)
            latrad_org_Merc = latgrad_org_Merc * (pi / 180)
            lon_grad = ((lonsegundos / 60) + lonminutos) / 60 + longrados
            lat_grad = ((latsegundos / 60) + latminutos) / 60 + latgrados
            lonrad = lon_grad * (pi / 180)
            latrad = lat_grad * (pi / 180)

            lat1grad_Lam_2P = ((seg_lat1_Lam_2P / 60) + min_lat1_Lam_2P) / 60 + grad_lat1_Lam_2P
            lat2grad_Lam_2P = ((seg_lat2_Lam_2P / 60) + min_lat2_Lam_2P) / 60 + grad_lat2_Lam_2P
            latrad1_Lam_2P = lat1grad_Lam_2P * (pi / 180)
            latrad2_Lam_2P = lat2grad_Lam_2P * (pi / 180)
            If ambito = "global" Then
                facElipA = facElipAGlobal
                facElipB = facElipBGlobal
            Else
                facElipA = facElipALocal
                facElipB = facElipBLocal
            End If
            e2 = (facElipA ^ 2 - facElipB ^ 2) / (facElipA ^ 2)
            e = e2 ^ (0.5)

            ' Rm_1, Rm_2 and Rm_Lam_2P are cos(lat)/sqrt(1-e^2 sin^2 lat), and the t values are
            ' the conformal tangent terms. These are the inputs of the cone constant.
            Rm_1 = Math.Cos(latrad1_Lam_2P) / ((1 - (e ^ 2) * (Math.Sin(latrad1_Lam_2P) ^ 2)) ^ (0.5))
            t_Lam_2P = Math.Tan(pi / 4 - latrad / 2) / ((((1 - e * Math.Sin(latrad)) / (1 + e * Math.Sin(latrad))) ^ (e / 2)))
            t1_Lam_2P = Math.Tan(pi / 4 - latrad1_Lam_2P / 2) / ((((1 - e * Math.Sin(latrad1_Lam_2P)) / (1 + e * Math.Sin(latrad1_Lam_2P))) ^ (e / 2)))
            Rm_2 = Math.Cos(latrad2_Lam_2P) / ((1 - (e ^ 2) * (Math.Sin(latrad2_Lam_2P) ^ 2)) ^ (0.5))
            t0_Lam_2P = Math.Tan(pi / 4 - latrad_org_Merc / 2) / ((((1 - e * Math.Sin(latrad_org_Merc)) / (1 + e * Math.Sin(latrad_org_Merc))) ^ (e / 2)))
            t2_Lam_2P = Math.Tan(pi / 4 - latrad2_Lam_2P / 2) / ((((1 - e * Math.Sin(latrad2_Lam_2P)) / (1 + e * Math.Sin(latrad2_Lam_2P))) ^ (e / 2)))

            ' Cone constant n = (ln m1 - ln m2)/(ln t1 - ln t2). Equal standard parallels make
            ' this 0/0, so the two parallels must differ.
            Mlam_Lam_2P = (Math.Log(Rm_1) - Math.Log(Rm_2)) / (Math.Log(t1_Lam_2P) - Math.Log(t2_Lam_2P))
            ' K_Lam_2P is chosen so the cone matches the ellipsoid on lat1. Multiplying by the
            ' semi-major axis and t^n then gives the radius for the point (rho) and for the origin
            ' latitude (rho0).
            K_Lam_2P = Rm_1 / (Mlam_Lam_2P * (t1_Lam_2P ^ Mlam_Lam_2P))
            rho_Lam_2P = ((facElipA * K_Lam_2P) * (t_Lam_2P ^ Mlam_Lam_2P)) * 1
            theta_Lam_2P = (Mlam_Lam_2P * (lonrad - lonrad_org_Merc))
            rho0_Lam_2P = ((facElipA * K_Lam_2P) * (t0_Lam_2P ^ Mlam_Lam_2P)) * 1

            ' lon0rad_Lam_2P is zero, so theta - lon0rad_Lam_2P below is just theta. The central
            ' meridian is already taken out in theta.
            lon0rad_Lam_2P = 0.0 * pi / 180

            Rm_Lam_2P = Math.Cos(latrad) / ((1 - e2 * (Math.Sin(latrad)) ^ 2) ^ (0.5))

            'Calculamos el Norte y el Este la proyección Lambert 2P
            Xsal = fact_falso_este_Merc + rho_Lam_2P * (Math.Sin(theta_Lam_2P - lon0rad_Lam_2P))
            ' Northing is measured from the origin latitude: rho0 - rho*cos(theta). It is zero at
            ' the origin on the central meridian before the false northing is added.
            Ysal = fact_falso_nor_Merc + rho0_Lam_2P - rho_Lam_2P * (Math.Cos(theta_Lam_2P - lon0rad_Lam_2P))
            Zsal = Helip
            ' Scale factor k = rho*n/(a*m) at the point's latitude. Unlike the other branches,
            ' fact_esc_Merc does not enter the coordinates or k here.
            kk = rho_Lam_2P * Mlam_Lam_2P / (facElipA * Rm_Lam_2P)
            'Cálculo aproximado de la convergencia de meridianos
            convergencia = theta_Lam_2P * 180 / pi

            wwgrad = Math.Truncate(convergencia)
            wwmin = Math.Truncate((convergencia - wwgrad) * 60)
            wwseg = (((convergencia - wwgrad) * 60) - wwmin) * 60
        End If
    End Sub
End Class
