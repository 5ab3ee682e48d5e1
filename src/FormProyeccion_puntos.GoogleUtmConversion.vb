' Reads longitude,latitude,height triples from free text and converts each to UTM easting and
' northing, and separately carries a local projected point through geodetic and geocentric stages
' to global longitude and latitude. rut_ObtencionConversion_Google fills rows 1 to n of a
' caller-sized two-dimensional array with the parsed numbers in columns 1 to 3. It passes each row
' to FFtrans_Geodesicas_ProyectadasUTM as degrees, minutes and seconds and stores the easting and
' northing in columns 4 and 5. rut_proyecLoc_geodeGlo runs four conversion routines in a fixed
' order, each stage's outputs feeding the next. It reads its projection and datum parameters from
' form-level fields, which must be set before it is called.
Imports System.Math

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    'TRANSFORMACION DE COORDENADAS
    '   matriz destino

    'proyeccion local

    'parametros de configuracion de proyecciones

#Region "FUNCIONES DE LECTURA GOOGLE"

    ''' <summary>
    ''' Tokens are separated by whitespace and split on commas, so "-3.7,40.4,650" gives a new row
    ''' holding -3.7, 40.4 and 650. matriz must be indexed from 1 on both axes, with at least five
    ''' columns and one row per token; a token past its row bound throws. total receives the number
    ''' of rows written.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As Array, ByRef total As Integer)
        Dim cont, c_fin, largo As Integer
        Dim a_1, b_1, RA_31, A_t1, B_t1 As Double
        Dim textos, texto_leer As String
        Dim dMatrizX1, dMatrizY1, dMatrizZ1, dMatrizZZ1 As Double
        Dim dDeterminator As Double
        Dim PA, PB, PC As Double
        Dim filas As Integer
        Dim GRA, MIN, SEG As Double
        Dim GRA1, MIN1, SEG1, grako As Double
        Dim gra_aux, min_aux, seg_aux As String
        'buscar

        cont = 1
        filas = 0
        ' Turning every line break and tab into a space lets the tokenizer below split on one
        ' character.
        textos = texto.Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")
        Do
            largo = Len(textos)
            ' Leading spaces are stripped one character at a time; tabs and line breaks became
            ' spaces above. Empty text ends the loop.

            If Mid(textos, 1, 1) = " " Then


                textos = Mid(textos, 2, largo - 1)
            Else

                Exit Do
            End If


        Loop

        Do
            ' A token ends at the next space; text after the last space is read as the final
            ' token.
            c_fin = InStr(1, textos, " ", CompareMethod.Text)
            ' Consecutive spaces leave a space at position 1; dropping it and retrying keeps empty
            ' tokens from becoming rows.
            If c_fin = 1 Then
                textos = Mid(textos, 2)
                Continue Do
            End If
            If c_fin = 0 And Len(textos) > 0 Then
                c_fin = Len(textos) + 1
            End If


            ' c_fin is zero here only when the remaining text is empty, which ends the scan.
            If c_fin <> 0 Then

                texto_leer = Mid(textos, 1, c_fin - 1)

                textos = Mid(textos, c_fin + 1)

                gra_aux = ""
                min_aux = ""
                seg_aux = ""
                cont = 1

                ' A token with no comma leaves cont at 1, so neither branch below runs and the
                ' whole token goes to column 3, with columns 1 and 2 at zero.
                c_fin = InStr(1, texto_leer, ",", CompareMethod.Text)
                If c_fin <> 0 Then
                    gra_aux = Mid(texto_leer, 1, c_fin - 1)
                    cont = c_fin + 1
                End If
                c_fin = InStr(cont, texto_leer, ",", CompareMethod.Text)

                If c_fin <> 0 Then
                    min_aux = Mid(texto_leer, cont, c_fin - cont)
                    cont = c_fin + 1
                ElseIf cont > 1 Then
                    ' With one comma the rest is the latitude and the height is left empty.
                    min_aux = Mid(texto_leer, cont)
                    cont = Len(texto_leer) + 1
                End If

                ' Whatever follows the second comma becomes the third field.
                seg_aux = Mid(texto_leer, cont, Len(texto_leer) - (cont - 1))

                filas = filas + 1

                ' Val reads a leading number with a period as decimal separator whatever the
                ' culture, and gives 0 for text that does not start with a number.
                matriz(filas, 1) = Val(gra_aux)
                matriz(filas, 2) = Val(min_aux)
                matriz(filas, 3) = Val(seg_aux)

            Else

                Exit Do

            End If

        Loop

        total = filas
        Dim i As Integer

        For i = 1 To total
            ' Column 1 is used as longitude, column 2 as latitude and column 3 as height.
            A_t1 = matriz(i, 1)
            B_t1 = matriz(i, 2)
            RA_31 = matriz(i, 3)

            ' Truncate keeps the sign on degrees, minutes and seconds alike: -3.7 gives -3, -42
            ' and about 0, which the converter recombines as -3 + (-42 + 0/60)/60 = -3.7.
            GRA1 = Truncate(A_t1)
            a_1 = A_t1 - GRA1
            MIN1 = Truncate(a_1 * 60)
            SEG1 = (a_1 * 60 - MIN1) * 60

            GRA = Truncate(B_t1)
            b_1 = B_t1 - GRA
            MIN = Truncate(b_1 * 60)
            SEG = (b_1 * 60 - MIN) * 60


            grako = RA_31
            Dim ambito As String

            ambito = "global"

            ' Orthometric height is passed as 0; of the outputs only easting and northing are
            ' kept, while the scale factor in dDeterminator and the convergence in PA, PB, PC are
            ' dropped.
            Call FFtrans_Geodesicas_ProyectadasUTM(ambito, GRA1, MIN1, SEG1, GRA, MIN, SEG, grako, 0, dMatrizX1, dMatrizY1, dMatrizZ1, dMatrizZZ1, dDeterminator, PA, PB, PC)

            matriz(i, 4) = dMatrizX1
            matriz(i, 5) = dMatrizY1


        Next i

    End Sub

    ''' <summary>
    ''' Projects one position to UTM in the zone given by its own longitude, using series in the
    ''' longitude offset from that zone's central meridian up to the eighth power. It also returns
    ''' the point scale factor in kk and meridian convergence in wwgrad, wwmin, wwseg, and copies
    ''' Helip and Zorto to Zsal and ZZsal.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, _
                                             ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        Dim A, B, M, N, VV, F_c, W, ab_c As Double
        Dim num_hus As Integer
        Dim msg_adv As String = ""
        Dim l, B1, N1, lon_c, lat_c, TT_2, CC, CC_2, CC_3, CC_4, CC_5, CC_6, CC_7, CC_8, AA As Double
        Dim l0, num_huso As Double
        Dim AA_1, AA_2, AA_3, AA_4, AA_5 As Double
        Dim Xp, Yp, Bi, Bi_1 As Double

        ' The semi-axes are assigned only for the "global" scope, which is what
        ' rut_ObtencionConversion_Google passes.
        If ambito = "global" Then
            A = 6378137.000 '*** Semieje mayor Elipsoide
            B = 6356752.314245 '*** Semieje menor Elipsoide
        End If


        ' 0.9996 is the UTM scale factor on the central meridian; it scales both coordinates and
        ' kk.
        N = 0.9996

        ' VV is the first eccentricity squared and F_c its root; W is the second eccentricity
        ' squared and ab_c its root, used in TT_2 = ab_c * cos(latitude).
        VV = (A ^ 2 - B ^ 2) / (A ^ 2)
        F_c = VV ^ 0.5

        W = (A ^ 2 - B ^ 2) / B ^ 2

        ab_c = W ^ 0.5

        lon_c = ((lonsegundos / 60) + lonminutos) / 60 + longrados
        lat_c = ((latsegundos / 60) + latminutos) / 60 + latgrados

        l = lon_c * (pi / 180)
        B1 = lat_c * (pi / 180)
        '*************************************
        '   *** Calculo del numero huso   ***
        '*************************************
        num_hus = Truncate((180 + lon_c) / 6) + 1
        ' For longitude -3.7: (180 - 3.7) / 6 = 29.38, truncated to 29, plus 1 gives zone 30,
        ' whose central meridian is (30 - 30) * 6 - 3 = -3 degrees.
        l0 = (num_hus - 30) * 6 - 3
        num_huso = Truncate(lat_c / 8 + 11)

        '*************************************************
        '   *** Radio de curvatura de la sección transversal ***
        '*************************************************
        N1 = A / ((1 - VV * Sin(B1) ^ 2) ^ 0.5)
        ' N1 is the radius of curvature normal to the meridian; TT_2 enters every higher-order
        ' coefficient below.
        TT_2 = ab_c * Cos(B1)
        '******************
        '   *** Constantes UTM ***
        '******************
        AA = (lon_c - l0) * pi / 180

        ' Odd-numbered coefficients build the easting and even-numbered ones the northing; part of
        ' each sign sits in the coefficient and part in the sums below.
        CC = N1 * Cos(B1)
        CC_2 = -0.5 * N1 * Cos(B1) ^ 2 * Tan(B1)
        CC_3 = (-1 / 6) * N1 * Cos(B1) ^ 3 * (1 - Tan(B1) ^ 2 + TT_2 ^ 2)
        CC_4 = (1 / 24) * N1 * Cos(B1) ^ 4 * Tan(B1) * (5 - Tan(B1) ^ 2 + 9 * TT_2 ^ 2 + 4 * TT_2 ^ 4)
        CC_5 = (1 / 120) * N1 * Cos(B1) ^ 5 * (5 - 18 * Tan(B1) ^ 2 + Tan(B1) ^ 4 + 14 * TT_2 ^ 2 - 58 * TT_2 ^ 2 * Tan(B1) ^ 2)
        CC_6 = (-1 / 720) * N1 * Cos(B1) ^ 6 * Tan(B1) * (61 - 58 * Tan(B1) ^ 2 + Tan(B1) ^ 4 + 270 * TT_2 ^ 2 - 330 * TT_2 ^ 2 * Tan(B1) ^ 2)
        CC_7 = (-1 / 5040) * N1 * Cos(B1) ^ 7 * (61 - 479 * Tan(B1) ^ 2 + 179 * Tan(B1) ^ 4 - Tan(B1) ^ 6)
        CC_8 = (1 / 40320) * N1 * Cos(B1) ^ 8 * Tan(B1) * (1385 - 3111 * Tan(B1) ^ 2 + 543 * Tan(B1) ^ 4 - Tan(B1) ^ 6)

        ' AA_1 to AA_5 are series in the eccentricity up to its eighth power giving M, the
        ' meridian arc from the equator, which is negative south of it.
        AA_1 = 1 + (3 / 4) * F_c ^ 2 + (45 / 64) * F_c ^ 4 + (175 / 256) * F_c ^ 6 + (11025 / 16384) * F_c ^ 8
        AA_2 = (3 / 4) * F_c ^ 2 + (15 / 16) * F_c ^ 4 + (525 / 512) * F_c ^ 6 + (2205 / 2048) * F_c ^ 8
        AA_3 = (15 / 64) * F_c ^ 4 + (105 / 256) * F_c ^ 6 + (2205 / 4096) * F_c ^ 8
        AA_4 = (35 / 512) * F_c ^ 6 + (315 / 2048) * F_c ^ 8
        AA_5 = (315 / 16384) * F_c ^ 8

        M = A * (1 - VV) * (AA_1 * B1 - AA_2 / 2 * Sin(2 * B1) + AA_3 / 4 * Sin(4 * B1) - AA_4 / 6 * Sin(6 * B1) + AA_5 / 8 * Sin(8 * B1))

        '********************************
        '   *** Calculo de la proyección ***
        '********************************
        Xp = (CC * AA - CC_3 * AA ^ 3 + CC_5 * AA ^ 5 - CC_7 * AA ^ 7) * N
        ' Xp and Yp are measured from the central meridian and the equator, before false offsets.
        Yp = (M - CC_2 * AA ^ 2 + CC_4 * AA ^ 4 - CC_6 * AA ^ 6 + CC_8 * AA ^ 8) * N

        '*********************************
        '*** Deformación lineal m ***
        '*********************************
        Bi = AA * Sin(B1) + (AA ^ 3 / 3) * Sin(B1) * Cos(B1) ^ 2 * (1 + 3 * TT_2 ^ 2 + 2 * TT_2 ^ 4) + (AA ^ 5 / 15) * Sin(B1) * Cos(B1) ^ 4 * (2 - Tan(B1) ^ 2)

        Bi_1 = (Bi * 180) / pi
        ' kk equals 0.9996 on the central meridian and grows with distance from it.
        kk = N * (1 + AA ^ 2 / 2 * Cos(B1) ^ 2 * (1 - Tan(B1) ^ 2 + TT_2 ^ 2)) * (1 + AA ^ 2 / 2 * Sin(B1) ^ 2)
        '*********************************
        '*** Convergencia de meridianos ***
        '*********************************

        wwgrad = Truncate(Bi_1)
        ' The convergence is split into degrees, minutes and seconds with the same truncation as
        ' the caller uses.
        wwmin = Truncate((Bi_1 - wwgrad) * 60)
        wwseg = ((Bi_1 - wwgrad) * 60 - wwmin) * 60

        lat_c = ((latsegundos / 60) + latminutos) / 60 + latgrados
        '*********************************
        '*** Coordenadas UTM finales     ***
        '*********************************
        Xsal = Xp + 500000
        ' The 500000 false easting keeps eastings positive on both sides of the central meridian;
        ' south of the equator 10000000 is added so the negative Yp becomes a positive northing.
        ' Latitude exactly 0 counts as north.
        If lat_c >= 0 Then

            Ysal = Yp

        Else
            Ysal = 10000000 + Yp

        End If


        Zsal = Helip
        ZZsal = Zorto


    End Sub

    'Der = derecha cuando se transforma de geodesicas a geocentricas
    'Portotypo de la función parámetros de uso:función(de_iz, xentra, yentra, zentra, metodo, dx1, dy1, dz1, rx1, ry1, rz1, s1, dx2, dy2, dz2, rx2, ry2, rz2, s2, funcion, xsal,ysal, zsal)
    'Resultados xsal,ysal,zsal
    'función para transformadas geodésicas
    Private Sub rut_proyecLoc_geodeGlo(ByVal xentra As Double, ByVal yentra As Double, ByVal zentra As Double, ByRef Lonsal As Double, ByRef Latsal As Double, ByRef hsal As Double)
        ' Converts a point from the form's local projected system to global longitude and latitude
        ' in decimal degrees plus height, going through local geodetic, local geocentric, a
        ' geocentric datum change and back to geodetic.
        Dim lat02_grad, lon02_grad, W As Double
        Dim aa, bb, cc, hh As Double
        Dim dd, ee, ff, gg, zz As Double
        Dim latdeci, londeci As Double
        'paso 1 de proyección (proyectadas_geodesicas)

        'parametros de configuracion de proyecciones
        Dim ambito As String = "local"
        ' Projection type, centre, false north and east, scale factor and standard parallels are
        ' form-level fields; the results returned in lon02_grad through gg feed the next call
        ' unchanged.
        Call FFtrans_Proyectadas_Geodesicas(ambito, xentra, yentra, zentra, tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, _
                                            falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg, lon02_grad, lat02_grad, W, aa, bb, cc, hh, dd, ee, ff, gg)


        'variables de entra = xentra,yentra,zentra
        '*** Variables parametricas ***
        ambito = "local"

        '*** Resultados ***
        Dim x01, y01, z01 As Double

        '*// Llamada a la función (Geodesicas_geocentricas)
        Call FFtrans_Geodesicas_Geocentricas(ambito, lon02_grad, lat02_grad, W, aa, bb, cc, hh, zz, x01, y01, z01)


        '*** Parametros Funcionales ***

        Dim de_iz As String = "de_iz"

        '*** Variables parametricas ***
        xentra = x01  'X_02
        ' xentra, yentra and zentra are ByVal, so reusing them for each stage leaves the caller's
        ' values untouched.
        yentra = y01  'Y_02
        zentra = z01  'Z_02

        '*** Variables resultantes ***
        x01 = 0
        ' The results are zeroed once copied into the inputs, so the next stage starts from zero
        ' rather than from this stage's values.
        y01 = 0
        z01 = 0

        '*** Se llama a la funcion ***
        Call FFtrans_Geocentricas_Geocentricas(de_iz, xentra, yentra, zentra, metodo, dX1, dY1, dZ1, rX1, rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2, x01, y01, z01)

        ' The geocentric step above ran in direction "de_iz" with the form's method and both
        ' parameter sets; the final step uses the "global" scope.
        ambito = "global"

        '*** Parametros Funcionales ***
        '*** Variables parametricas ***
        xentra = x01   'X_Centro
        yentra = y01   'Y_Centro
        zentra = z01   'Z_Centro

        '*** Resultados ***
        x01 = 0
        y01 = 0
        z01 = 0

        '*/ Llamada a la funcion
        Call FFtrans_Geocentricas_Geodesicas(ambito, xentra, yentra, zentra, lon02_grad, lat02_grad, W, aa, bb, cc, hh)

        ' The recombination reads lon02_grad, lat02_grad and W as degrees, minutes and seconds of
        ' longitude, and aa, bb and cc as those of latitude: 2, 30 and 36 give 2 + (30 + 36/60)/60
        ' = 2.51.
        londeci = lat02_grad + W / 60
        Lonsal = lon02_grad + (londeci / 60)
        latdeci = bb + cc / 60
        Latsal = aa + (latdeci / 60)
        hsal = hh
    End Sub

#End Region




End Class
