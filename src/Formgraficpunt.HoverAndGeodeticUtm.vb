' Swaps button artwork on hover and converts coordinates between frames. A text of space-separated
' "lon,lat,height" tokens is parsed into a 1-based array. Each point's decimal degrees are split
' into degrees, minutes and seconds, and the UTM routine recombines them to compute easting and
' northing on the WGS84 ellipsoid, which are stored next to the input values. The reverse routine
' chains four conversions: local projected to geodetic, geodetic to geocentric, a
' geocentric-to-geocentric step, and back to global geodetic. It reads projection and shift
' parameters from form-level fields and returns longitude, latitude and height in decimal degrees.
Imports System.Math
Imports OpenNETCF.Desktop.Communication
Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

#Region "declaracados parcialmente"

#End Region


    ''' <summary>
    ''' Each hover pair works the same way: moving over the control shows the "_2" image and leaving
    ''' restores the "_1" image.
    ''' </summary>
    Private Sub zoomdespla_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        zoomdespla.BackgroundImage = My.Resources.mano_1
    End Sub
    Private Sub zoomdespla_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        zoomdespla.BackgroundImage = My.Resources.mano_2
    End Sub

    Private Sub config_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        config.BackgroundImage = My.Resources.configura_1
    End Sub
    Private Sub config_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        config.BackgroundImage = My.Resources.configura_2
    End Sub

    Private Sub gendxf_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gendxf.BackgroundImage = My.Resources.dxf_1
    End Sub

    Private Sub gendxf_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        gendxf.BackgroundImage = My.Resources.dxf_2
    End Sub

    ''' <summary>
    ''' matriz must accept indexes from 1 to the number of tokens in the rows and 1 to 5 in the
    ''' columns. Columns 1 to 3 receive the parsed longitude, latitude and height, columns 4 and 5
    ''' the computed easting and northing, and total receives the number of points read.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As System.Array, ByRef total As Integer)

        Dim gradosutm As Double
        Dim minutosutm As Double
        Dim segundosutm As Double
        Dim gradossexa As Double
        Dim minutossexa As Double
        Dim segundossexa As Double
        Dim i As Integer
        Dim ind As Integer
        Dim texto1 As String
        Dim coma As Integer
        Dim uno As Integer
        Dim LongitudTexto As Integer
        Dim tamapartexto As Integer
        Dim lat As String
        Dim lsur As String
        Dim lest As String
        Dim fi As String
        Dim h As Double
        Dim z As Double
        Dim gridUTM As String
        Dim fiGMS As Double
        Dim elev As Double
        Dim elevn As Double
        Dim lonDec As Double
        Dim latDec As Double
        Dim latgrad As Double
        Dim altura As Double
        Dim X As Double
        Dim Y As Double
        Dim Varc As Double
        Dim Mb As Double
        Dim PCoef As Double
        uno = 1
        i = 0
        texto1 = texto

        ' The loop below only extracts tokens that are followed by a space, so a trailing space is
        ' added to keep the last token, e.g. "1,2,3" becomes "1,2,3 ".
        If Len(texto1) > 0 AndAlso Mid(texto1, Len(texto1), 1) <> " " Then
            texto1 = texto1 + " "
        End If
        'Elimina los espacios del principio
        Do While Len(texto1) > 0
            ' LongitudTexto keeps the length from the final pass of this loop. That length is
            ' never shorter than any later remainder, so the Mid call that cuts the remainder
            ' always takes the whole rest.
            LongitudTexto = Len(texto1)
            tamapartexto = Asc(Mid(texto1, 1, 1))
            If Mid(texto1, 1, 1) = " " Or tamapartexto = 9 Then  'tamapartexto = 9 Es TAB
                texto1 = Mid(texto1, 2, LongitudTexto - 1)
            Else
                Exit Do
            End If
        Loop
        Do
            ' After the leading strip, only spaces separate tokens; runs of spaces yield empty
            ' tokens, which are skipped.
            coma = InStr(1, texto1, " ", CompareMethod.Text)
            If coma <> 0 Then
                lest = Mid(texto1, 1, coma - 1)
                texto1 = Mid(texto1, coma + 1, LongitudTexto - coma)
                If lest = "" Then Continue Do
                fi = ""
                lsur = ""
                lat = ""
                uno = 1
                ' For example, "-3.5,40.25,650" gives -3.5, 40.25 and 650. "-3.5,40.25" leaves the
                ' height empty. A token with no comma puts the whole text in the height column and
                ' leaves longitude and latitude empty.
                coma = InStr(1, lest, ",", CompareMethod.Text)
                If coma <> 0 Then
                    fi = Mid(lest, 1, coma - 1)
                    uno = coma + 1
                End If
                coma = InStr(uno, lest, ",", CompareMethod.Text)
                If coma <> 0 Then
                    lsur = Mid(lest, uno, coma - uno)
                    uno = coma + 1
                ElseIf uno > 1 Then
                    ' With one comma the rest is the latitude and the height is left empty.
                    lsur = Mid(lest, uno)
                    uno = Len(lest) + 1
                End If
                lat = Mid(lest, uno, Len(lest) - (uno - 1))
                i = i + 1
                ' Val reads a period as the decimal separator whatever the culture and returns 0
                ' for empty or non-numeric text.
                matriz(i, 1) = Val(fi)   'LON 
                matriz(i, 2) = Val(lsur) 'LAT
                matriz(i, 3) = Val(lat)  'ELV
            Else
                Exit Do
            End If
        Loop
        total = i


        For ind = 1 To total
            lonDec = matriz(ind, 1)
            latDec = matriz(ind, 2)
            elevn = matriz(ind, 3)


            ' Fix truncates toward zero, so a negative angle gives all parts negative. For
            ' example, -3.5 gives -3, -30 and 0, which the UTM routine recombines exactly as (0/60
            ' + -30)/60 + -3 = -3.5.
            gradossexa = Fix(lonDec)
            h = (lonDec - gradossexa)
            minutossexa = Fix(h * 60)
            segundossexa = ((h * 60) - minutossexa) * 60

            latgrad = Fix(latDec)
            h = (latDec - latgrad)
            z = Fix(h * 60)
            fiGMS = ((h * 60) - z) * 60

            altura = elevn

            gridUTM = "global"
            ' Only X and Y are kept; the convergence, scale factor and height outputs are not used
            ' afterward.
            FFtrans_Geodesicas_ProyectadasUTM(gridUTM, gradossexa, minutossexa, segundossexa, latgrad, z, fiGMS, altura, elev, X, Y, Varc, Mb, PCoef, gradosutm, minutosutm, segundosutm)

            ' The zone number is not stored, so eastings of points in different zones are measured
            ' from different central meridians.
            matriz(ind, 4) = X 'X = E
            matriz(ind, 5) = Y 'Y = N
        Next ind
    End Sub

    ''' <summary>
    ''' Takes longitude and latitude as separate degree, minute and second parts. It returns easting
    ''' and northing in metres, the point scale factor in kk and the meridian convergence split into
    ''' degrees, minutes and seconds, and passes both heights through unchanged.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim Deltam As Double
        Dim A As Double
        Dim B As Double
        Dim e1 As Double
        Dim E As Double
        Dim e2 As Double
        Dim ep As Double
        Dim latseg As Double

        Dim Pi As Object
        Dim Lat_seg As Double
        Dim Lon_rad As Double    'Paso a Rd
        Dim Lat_rad As Double
        Dim Huso As Integer
        Dim Lmerid As Double     'Coord del meridiano central del huso
        Dim tet As Double
        Dim eta2 As Double
        Dim nn As Double
        Dim a1 As Double
        Dim a2 As Double
        Dim a3 As Double
        Dim a4 As Double
        Dim a5 As Double
        Dim a6 As Double
        Dim a7 As Double
        Dim a8 As Double
        Dim A0 As Double
        Dim a11 As Double
        Dim a22 As Double
        Dim a33 As Double
        Dim a44 As Double
        Dim B0 As Double
        Dim rl As Double
        Dim Xutm As Double    'METROS
        Dim Yutm As Double    'METROS
        Dim latq As Double
        Dim ZZZsal As String
        Dim wwradaux As Double

        '***********************************************************************************
        Pi = System.Math.PI
        ZZZsal = ""

        ' The semi-axes are set only for "global", with the WGS84 values.
        If ambito = "global" Then
            A = 6378137#
            B = 6356752.314245#
        End If
        ' 0.9996 is the UTM scale factor on the central meridian; both series are multiplied by
        ' it.
        Deltam = 0.9996
        ' e1 and e2 are the first and second eccentricities squared, and E and ep are their square
        ' roots.
        e1 = (A ^ 2 - B ^ 2) / A ^ 2
        E = e1 ^ 0.5
        e2 = (A ^ 2 - B ^ 2) / B ^ 2
        ep = e2 ^ 0.5
        'CAMBIO LONG A SEX
        Lat_seg = ((lonsegundos / 60) + lonminutos) / 60 + longrados
        'CAMBIO LAT A SEX
        latseg = ((latsegundos / 60) + latminutos) / 60 + latgrados
        'PASO DE COORD A RADIANES----------------------------------------------------------
        Lon_rad = Lat_seg * (Pi / 180)
        Lat_rad = latseg * (Pi / 180)

        ' Lat_seg holds the longitude here. For -3.5°: Fix(176.5/6) + 1 = 30, Lmerid = (30-30)*6-3
        ' = -3, and tet = -0.5° ≈ -0.008727 rad.
        Huso = Fix((180 + Lat_seg) / 6) + 1
        Lmerid = (Huso - 30) * 6 - 3            'Longitud del meridiano central del huso
        latq = Fix(latseg / 8 + 11)
        ' nn is the prime-vertical radius of curvature. eta2 holds ep·cos(lat) and is squared
        ' wherever it is used.
        nn = A / (1 - e1 * (Sin(Lat_rad) ^ 2)) ^ 0.5
        eta2 = ep * Cos(Lat_rad)
        tet = (((Lat_seg - Lmerid) * Pi)) / 180
        ' a1 to a8 are coefficients of a power series in tet. The odd terms build the easting, and
        ' the even terms are added to the meridian arc for the northing.
        a1 = nn * Cos(Lat_rad)
        a2 = -0.5 * nn * (Cos(Lat_rad) ^ 2) * Tan(Lat_rad)
        a3 = -1 / 6 * nn * (Cos(Lat_rad) ^ 3) * (1 - Tan(Lat_rad) ^ 2 + eta2 ^ 2)
        a4 = 1 / 24 * nn * (Cos(Lat_rad) ^ 4) * Tan(Lat_rad) * (5 - Tan(Lat_rad) ^ 2 + 9 * eta2 ^ 2 + 4 * eta2 ^ 4)
        a5 = 1 / 120 * nn * (Cos(Lat_rad) ^ 5) * (5 - 18 * Tan(Lat_rad) ^ 2 + Tan(Lat_rad) ^ 4 + 14 * eta2 ^ 2 - 58 * (eta2 ^ 2) * (Tan(Lat_rad) ^ 2))
        a6 = -1 / 720 * nn * (Cos(Lat_rad) ^ 6) * Tan(Lat_rad) * (61 - 58 * Tan(Lat_rad) ^ 2 + Tan(Lat_rad) ^ 4 + 270 * eta2 ^ 2 - 330 * (eta2 ^ 2) * (Tan(Lat_rad) ^ 2))
        a7 = -1 / 5040 * nn * (Cos(Lat_rad) ^ 7) * (61 - 479 * Tan(Lat_rad) ^ 2 + 179 * Tan(Lat_rad) ^ 4 - Tan(Lat_rad) ^ 6)
        a8 = 1 / 40320 * nn * (Cos(Lat_rad) ^ 8) * Tan(Lat_rad) * (1385 - 3111 * Tan(Lat_rad) ^ 2 + 543 * Tan(Lat_rad) ^ 4 - Tan(Lat_rad) ^ 6)
        ' Series in the eccentricity for the meridian arc. B0 is the arc length in metres from the
        ' equator to the latitude.
        A0 = 1 + 3 / 4 * E ^ 2 + 45 / 64 * E ^ 4 + 175 / 256 * E ^ 6 + 11025 / 16384 * E ^ 8
        a11 = 3 / 4 * E ^ 2 + 15 / 16 * E ^ 4 + 525 / 512 * E ^ 6 + 2205 / 2048 * E ^ 8
        a22 = 15 / 64 * E ^ 4 + 105 / 256 * E ^ 6 + 2205 / 4096 * E ^ 8
        a33 = 35 / 512 * E ^ 6 + 315 / 2048 * E ^ 8
        a44 = 315 / 16384 * E ^ 8
        B0 = A * (1 - e1) * (A0 * Lat_rad - (a11 / 2) * Sin(2 * Lat_rad) + (a22 / 4) * Sin(4 * Lat_rad) - (a33 / 6) * Sin(6 * Lat_rad) + (a44 / 8) * Sin(8 * Lat_rad))
        Xutm = (a1 * tet - a3 * tet ^ 3 + a5 * tet ^ 5 - a7 * tet ^ 7) * Deltam
        Yutm = (B0 - a2 * tet ^ 2 + a4 * tet ^ 4 - a6 * tet ^ 6 + a8 * tet ^ 8) * Deltam
        ' Meridian convergence in radians, taken up to the tet^5 term. It is then turned into
        ' degrees and split with the same truncation as the input angles.
        rl = tet * Sin(Lat_rad) + (tet ^ 3) / 3 * Sin(Lat_rad) * (Cos(Lat_rad) ^ 2) * (1 + 3 * eta2 ^ 2 + 2 * eta2 ^ 4) + (tet ^ 5) / 15 * Sin(Lat_rad) * (Cos(Lat_rad) ^ 4) * (2 - Tan(Lat_rad) ^ 2)     'RL está en RAD
        wwradaux = (rl * 180) / Pi
        ' When tet is 0 both brackets equal 1 and kk is exactly 0.9996; the factor grows with
        ' distance from the central meridian.
        kk = Deltam * (1 + (tet ^ 2 / 2) * (Cos(Lat_rad) ^ 2) * (1 - (Tan(Lat_rad) ^ 2) + (eta2 ^ 2))) * (1 + ((tet ^ 2) / 2) * (Sin(Lat_rad) ^ 2))

        wwgrad = Fix(wwradaux)
        wwmin = Fix((wwradaux - wwgrad) * 60)
        wwseg = (((wwradaux - wwgrad) * 60) - wwmin) * 60


        'PASO LAT A GRADOS SEX
        latseg = ((latsegundos / 60) + latminutos) / 60 + latgrados

        ' A false easting of 500000 m is added. Negative latitudes get a 10,000,000 m false
        ' northing, and a latitude of exactly 0 is treated as north.
        Xsal = Xutm + 500000
        If latseg >= 0 Then
            Ysal = Yutm
        Else
            Ysal = 10000000# + Yutm
        End If
        Zsal = Helip
        ZZsal = Zorto

    End Sub
    ''' <summary>
    ''' Converts a local projected point to global longitude, latitude and height. Each stage's
    ''' outputs feed the next, and the projection and shift parameters come from form-level fields.
    ''' </summary>
    Private Sub rut_proyecLoc_geodeGlo(ByVal xentra As Double, ByVal yentra As Double, ByVal zentra As Double, ByRef Lonsal As Double, ByRef Latsal As Double, ByRef hsal As Double)
        Dim ambito As String
        Dim hh As Double
        Dim Tipoentrada As String
        Dim grados As Double
        Dim G As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim aux1 As Double
        Dim aux2 As Double
        Dim aux3 As Double
        Dim aux4 As Double
        Dim Zorto As Double
        Dim gx As Double
        Dim gy As Double
        Dim gz As Double

        Dim lonrad As Double
        Dim latrad As Double
        Dim H_suma As Double

        ambito = "local"
        'FUNCION PROYECTADAS A GEODESICAS --------------------------------------------------------------------------------
        FFtrans_Proyectadas_Geodesicas(ambito, xentra, yentra, zentra, tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg, lonrad, latrad, H_suma, grados, G, M, hh, aux1, aux2, aux3, aux4)
        'FUNCION GEODESICAS A GEOCENTRICAS --------------------------------------------------------------------------------
        ambito = "local"
        FFtrans_Geodesicas_Geocentricas(ambito, lonrad, latrad, H_suma, grados, G, M, hh, Zorto, gx, gy, gz)
        'FUNCION GEOCENTRICA A GEOCENTRICA --------------------------------------------------------------------------------
        Tipoentrada = "de_iz"
        ' xentra, yentra and zentra are ByVal, so reusing them for each stage leaves the caller's
        ' values untouched. The outputs are cleared before the next call.
        xentra = gx
        yentra = gy
        zentra = gz
        gx = 0.0
        gy = 0.0
        gz = 0.0
        ' The "de_iz" mode and the parameter set from the form fields select how the geocentric
        ' coordinates are shifted.
        FFtrans_Geocentricas_Geocentricas(Tipoentrada, xentra, yentra, zentra, metodo, dX1, dY1, dZ1, rX1, rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2, gx, gy, gz)
        'FUNCION GEOCENTRICA A GEODESICA --------------------------------------------------------------------------------
        ambito = "global"
        xentra = gx
        yentra = gy
        zentra = gz
        gx = 0.0
        gy = 0.0
        gz = 0.0
        FFtrans_Geocentricas_Geodesicas(ambito, xentra, yentra, zentra, lonrad, latrad, H_suma, grados, G, M, hh)

        ' The results are combined as degrees + minutes/60 + seconds/3600: lonrad, latrad and
        ' H_suma for longitude, and grados, G and M for latitude. For example, 2, 30 and 36 give
        ' M1 = 30.6 and Lonsal = 2.51.
        M1 = latrad + H_suma / 60
        Lonsal = lonrad + M1 / 60

        M2 = G + M / 60
        Latsal = grados + M2 / 60

        hsal = hh


    End Sub

End Class
