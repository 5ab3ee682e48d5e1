' Solves road alignment curves where a clothoid, a circular arc and a second clothoid join two
' straights, evaluates the clothoid coordinate series on its own, and shows a multi-button message
' dialog. Angles are centesimal, 400 per turn, and a point is moved by distance d along azimuth az
' as x + d·sin, y + d·cos. Both solvers intersect the two straights for the vertex and get each
' clothoid's end coordinates from a power series. They then shift each straight along its normal
' by R plus the radial shift and intersect those parallels to place the arc centre. Results come
' back through ByRef parameters, while angle conversion and point placement go through module
' globals such as angconvert, xtraz, ytraz, longitraz, aztraz, xsal and ysal.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Math


Partial Module Modul_rutinas



    '**************************************  Rutina de resolución de enlace entre dos clotoides simétricas ***************************************

    Public Sub r_cl_a_cl_r_complementario(ByVal xxx1 As Double, ByVal yyy1 As Double, ByVal xxx2 As Double, ByVal yyy2 As Double, ByVal xxx5 As Double, ByVal yyy5 As Double, ByVal xxx6 As Double, ByVal yyy6 As Double, ByRef radio3 As Double, ByRef param2 As Double, ByRef param4 As Double, ByRef Xo1 As Double, ByRef Xo1x As Double, ByRef Xo1y As Double, ByRef Xo2 As Double, ByRef Xo2x As Double, ByRef Xo2y As Double, ByRef Xte1 As Double, ByRef Yte1 As Double, ByRef Xts1 As Double, ByRef Yts1 As Double, ByRef Xte2 As Double, ByRef Yte2 As Double, ByRef Xts2 As Double, ByRef Yts2 As Double, ByRef Xv As Double, ByRef Yv As Double, ByRef XXo As Double, ByRef YYo As Double, ByRef longiARC As Double, ByRef acTE1 As Double, ByRef acTS1 As Double, ByRef acTE2 As Double, ByRef acTS2 As Double, ByRef AR1 As Double, ByRef AR2 As Double)
        '-------------------------------------------------------
        ' Definición de variables locales
        Dim acin1, acin2, acin3, acin4, acin5, acin6, acci3, acci4, acci7, acci8, desv1, desv2 As Double
        ' Inputs are two points on the entry straight (1 to 2), two on the exit straight (5 to 6),
        ' the arc radius radio3 and the two clothoid parameters; the sign of radio3 picks the side
        ' the centre lies on. Every other ByRef argument is only written, never read first.
        ' Clothoid lengths are parameter squared over radius, so a zero parameter or zero radius
        ' gives NaN or infinite results rather than an exception.
        Dim pi, aux1c, aux3, alfa1c, alfa2c, longi3, longi4, aux5, aur2, LDATA1, LDATA2 As Double
        Dim x1, x2, y1, y2, a12, b12, a13, b13, a14, b14, a45, b45 As Double
        Dim Radioabs, XX1, XX2 As Double
        Dim P1, P2, P3, P4, P5, P6, P7, P8 As Double
        Dim Q2, Q3, Q4, Q5, Q6, Q7 As Double
        Dim PX1, PX2, PX3, PX4, PX5, PX6, PX7, PX8, PX9, PX10 As Double
        Dim sumoa, sumob, sumoa2, sumob2 As Double
        Dim RQ1, TTT1, TTT2, DIS3, DIS1, DIS2, DIS4 As Double
        '--------------------------------------------------------------
        ' Rutina de resolución de enlace entre dos clotoides simétricas
        '--------------------------------------------------------------
        pi = Math.PI

        ' halla acimut entrada clotoide 1
        a12 = xxx2 - xxx1
        ' a12, b12 and a13, b13 are the direction vectors of the two straights; they feed both the
        ' vertex intersection and, later, the parallels through the arc centre.
        b12 = yyy2 - yyy1
        halla_angulo_centesimal(xxx1, yyy1, xxx2, yyy2, aux3)
        acin2 = aux3
        ' halla acimut salida de clo.2
        a13 = xxx6 - xxx5
        b13 = yyy6 - yyy5
        halla_angulo_centesimal(xxx5, yyy5, xxx6, yyy6, aux3)
        acin6 = aux3

        ' hallo valor abcisa y ordenada vertice : xv,yv 
        Xv = xxx1 + a12 * ((xxx5 - xxx1) * b13 - (yyy5 - yyy1) * a13) / (a12 * b13 - b12 * a13)
        Yv = yyy1 + b12 * ((xxx5 - xxx1) * b13 - (yyy5 - yyy1) * a13) / (a12 * b13 - b12 * a13)

        ' halla acimut salida de clo.1
        acin1 = acin2
        'calcula direcion entrada clot.2                   
        acin5 = acin6
        ' acci8 is the exit azimuth turned half a circle, with one +400 wrap for a negative
        ' result.
        acci8 = acin6 - 200   ' ac.entrada clot.2
        If acci8 < 0 Then acci8 = acci8 + 400

        ' calcula desviación clotoide 1
        calcula_dif_ang(acin1, acci8, radio3, desv2)
        desv1 = Abs(desv2)

        ' calculo desviación normal clotoide 2
        acci7 = desv1 + 200

        ' acci7, that magnitude plus 200 gons, is the total angle shared out between the two
        ' clothoids and the arc below.
        If acci7 > 400 Then
            acci7 = acci7 - 400
        End If

        ' canlculo parámetros ángulos cuerda y tangente clo. 1
        aux1c = (param2 ^ 2) / (Abs(radio3))
        alfa1c = aux1c / (2 * Abs(radio3))
        longi3 = alfa1c * (200 / pi)
        ' canlculo parámetros ángulos cuerda y tangente clo. 2
        aur2 = (param4 ^ 2) / (Abs(radio3))
        alfa2c = aur2 / (2 * Abs(radio3))
        longi4 = alfa2c * (200 / pi)
        ' calculo longitud arco circular 
        aux5 = acci7 - longi3 - longi4
        longiARC = 2 * pi * Math.Abs(radio3) * aux5 / 400
        ' calculo coordenadas según tg y cuerda
        Radioabs = Abs(radio3)
        XX1 = aux1c
        XX2 = aur2
        ' P3..P8 are 8!, 10!, 12!, 14!, 16! and 18! for the tangential coordinate x = Σ (−1)^n
        ' L^(4n+1) / ((4n+1)·(2n)!·(2RL)^(2n)); the written-out 10, 216 and 9360 are 2!·5, 4!·9
        ' and 6!·13.
        P3 = 40320
        P4 = 3628800
        P5 = 479001600
        P6 = 87178291200
        P7 = 20922789888000
        P8 = 6402373705728000
        ' Ten alternating terms are summed into sumoa. With L = 50, R = 200, 2RL = 20000 and the
        ' second term is 50^5/(10·20000²) ≈ 0.0781, so x ≈ 49.922; later terms are far smaller
        ' while L is small against R.
        PX1 = XX1
        PX2 = (XX1 ^ 5) / (10 * (2 * Radioabs * XX1) ^ 2)
        PX3 = (XX1 ^ 9) / (216 * (2 * Radioabs * XX1) ^ 4)
        PX4 = (XX1 ^ 13) / (9360 * (2 * Radioabs * XX1) ^ 6)
        PX5 = (XX1 ^ 17) / (17 * P3 * (2 * Radioabs * XX1) ^ 8)
        PX6 = (XX1 ^ 21) / (21 * P4 * (2 * Radioabs * XX1) ^ 10)
        PX7 = (XX1 ^ 25) / (25 * P5 * (2 * Radioabs * XX1) ^ 12)
        PX8 = (XX1 ^ 29) / (29 * P6 * (2 * Radioabs * XX1) ^ 14)
        PX9 = (XX1 ^ 33) / (33 * P7 * (2 * Radioabs * XX1) ^ 16)
        PX10 = (XX1 ^ 37) / (37 * P8 * (2 * Radioabs * XX1) ^ 18)
        sumoa = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
        ' Q2..Q7 are 9!, 11!, 13!, 15!, 17! and 19! for the normal coordinate y = Σ (−1)^n
        ' L^(4n+3) / ((4n+3)·(2n+1)!·(2RL)^(2n+1)); 3, 42, 1320 and 75600 are 1!·3, 3!·7, 5!·11
        ' and 7!·15. For L = 50, R = 200: y ≈ 2.0833 − 0.0023 = 2.081.
        Q2 = 362880
        Q3 = 39916800
        Q4 = 6227020800
        Q5 = 1307674368000
        Q6 = 355687428096000
        Q7 = 121645100408832000
        PX1 = XX1 ^ 3 / (3 * (2 * Radioabs * XX1))
        PX2 = (XX1 ^ 7) / (42 * (2 * Radioabs * XX1) ^ 3)
        PX3 = (XX1 ^ 11) / (1320 * (2 * Radioabs * XX1) ^ 5)
        PX4 = (XX1 ^ 15) / (75600 * (2 * Radioabs * XX1) ^ 7)
        PX5 = (XX1 ^ 19) / (19 * Q2 * (2 * Radioabs * XX1) ^ 9)
        PX6 = (XX1 ^ 23) / (23 * Q3 * (2 * Radioabs * XX1) ^ 11)
        PX7 = (XX1 ^ 27) / (27 * Q4 * (2 * Radioabs * XX1) ^ 13)
        PX8 = (XX1 ^ 31) / (31 * Q5 * (2 * Radioabs * XX1) ^ 15)
        PX9 = (XX1 ^ 35) / (35 * Q6 * (2 * Radioabs * XX1) ^ 17)
        PX10 = (XX1 ^ 39) / (39 * Q7 * (2 * Radioabs * XX1) ^ 19)
        sumob = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
        ' AR1 is y minus R(1 − cos τ), the offset of the arc from the straight; Xo1 is x − R·sin
        ' τ, the distance along the straight from the clothoid start to the foot of the centre.
        ' Example L = 50, R = 200: AR1 ≈ 2.081 − 1.560 = 0.521, Xo1 ≈ 49.922 − 24.935 = 24.987,
        ' close to L/2.
        AR1 = (Radioabs * Math.Cos(alfa1c)) + sumob - Radioabs 'COORDENADA RADIAL DEL CENTRO DE LA CIRCUNFERENCIA - COORDENADA DE ARCO
        Xo1 = sumoa - (Radioabs * Math.Sin(alfa1c))  ' COORDENADA TANGENCIAL

        ' LDATA1 is later the leg of the right triangle whose hypotenuse runs from the vertex to
        ' the arc centre.
        LDATA1 = AR1 + Radioabs 'CALCULO DE LA DISTANCIAS ENTRE EL CENTRO DE LA CLOTOIDE 1 Y EL PUNTO DE TANGENCIA FINAL

        ' canlculo parámetros ángulos cuerda y tangente clo. 2
        P3 = 40320
        P4 = 3628800
        P5 = 479001600
        P6 = 87178291200
        P7 = 20922789888000
        P8 = 6402373705728000
        PX1 = XX2
        PX2 = (XX2 ^ 5) / (10 * (2 * Radioabs * XX2) ^ 2)
        PX3 = (XX2 ^ 9) / (216 * (2 * Radioabs * XX2) ^ 4)
        PX4 = (XX2 ^ 13) / (9360 * (2 * Radioabs * XX2) ^ 6)
        PX5 = (XX2 ^ 17) / (17 * P3 * (2 * Radioabs * XX2) ^ 8)
        PX6 = (XX2 ^ 21) / (21 * P4 * (2 * Radioabs * XX2) ^ 10)
        PX7 = (XX2 ^ 25) / (25 * P5 * (2 * Radioabs * XX2) ^ 12)
        PX8 = (XX2 ^ 29) / (29 * P6 * (2 * Radioabs * XX2) ^ 14)
        PX9 = (XX2 ^ 33) / (33 * P7 * (2 * Radioabs * XX2) ^ 16)
        PX10 = (XX2 ^ 37) / (37 * P8 * (2 * Radioabs * XX2) ^ 18)
        sumoa2 = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
        Q2 = 362880
        Q3 = 39916800
        Q4 = 6227020800
        Q5 = 1307674368000
        Q6 = 355687428096000
        Q7 = 121645100408832000
        PX1 = XX2 ^ 3 / (3 * (2 * Radioabs * XX2))
        PX2 = (XX2 ^ 7) / (42 * (2 * Radioabs * XX2) ^ 3)
        PX3 = (XX2 ^ 11) / (1320 * (2 * Radioabs * XX2) ^ 5)
        PX4 = (XX2 ^ 15) / (75600 * (2 * Radioabs * XX2) ^ 7)
        PX5 = (XX2 ^ 19) / (19 * Q2 * (2 * Radioabs * XX2) ^ 9)
        PX6 = (XX2 ^ 23) / (23 * Q3 * (2 * Radioabs * XX2) ^ 11)
        PX7 = (XX2 ^ 27) / (27 * Q4 * (2 * Radioabs * XX2) ^ 13)
        PX8 = (XX2 ^ 31) / (31 * Q5 * (2 * Radioabs * XX2) ^ 15)
        PX9 = (XX2 ^ 35) / (35 * Q6 * (2 * Radioabs * XX2) ^ 17)
        PX10 = (XX2 ^ 39) / (39 * Q7 * (2 * Radioabs * XX2) ^ 19)
        sumob2 = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
        AR2 = Radioabs * Math.Cos(alfa2c) + sumob2 - Radioabs ' COORDENADA RADIAL DEL CENTRO DE LA CIRCUNFERENCIA - COORDENADA DE ARCO"
        Xo2 = sumoa2 - Radioabs * Math.Sin(alfa2c)  ' COORDENADA TANGENCIAL

        LDATA2 = AR2 + Radioabs ' CALCULO DE LA DISTANCIAS ENTRE EL CENTRO DE LA CLOTOIDE 2 Y EL PUNTO DE TANGENCIA FINAL

        ' Hallar punto donde se cortan ecuaciones de recta tangente a clot 1 y 2
        If radio3 > 0 Then
            acin3 = acin1 + 100
            If acin3 > 400 Then acin3 = acin3 - 400
        Else
            acin3 = acin1 - 100
            If acin3 < 0 Then acin3 = acin3 + 400
        End If

        ' conver_cen_pi takes no argument, so the angle is stored in Modul_variables.angconvert
        ' first and the converted value read back right after the call, then used with Math.Cos
        ' and Math.Sin.
        Modul_variables.angconvert = acin3
        conver_cen_pi()
        desv1 = Modul_variables.angconvert

        ' Point R + ΔR off the first straight along its normal. The parallel through it, with the
        ' same direction a12, b12, holds the arc centre.
        x1 = xxx1 + (Radioabs + AR1) * Math.Cos(desv1)
        y1 = yyy1 + (Radioabs + AR1) * Math.Sin(desv1)
        a14 = a12
        b14 = b12

        ' hallo ecuación recta tangente 2
        If radio3 > 0 Then
            acin4 = acin5 + 100
            If acin4 > 400 Then acin4 = acin4 - 400
        Else
            acin4 = acin5 - 100
            If acin4 < 0 Then acin4 = acin4 + 400
        End If

        Modul_variables.angconvert = acin4
        conver_cen_pi()
        desv1 = Modul_variables.angconvert

        ' Same construction on the exit side: a point at R + AR2 from point 5 along acin4, with
        ' the exit direction a13, b13 for the parallel.
        x2 = xxx5 + (Radioabs + AR2) * Math.Cos(desv1)
        y2 = yyy5 + (Radioabs + AR2) * Math.Sin(desv1)
        a45 = a13
        b45 = b13

        ' hallo cordenadas sapa
        XXo = x1 + a14 * ((x2 - x1) * b45 - (y2 - y1) * a45) / (a14 * b45 - b14 * a45)
        YYo = y1 + b14 * ((x2 - x1) * b45 - (y2 - y1) * a45) / (a14 * b45 - b14 * a45)

        ' RQ1 is the vertex-to-centre distance; with the perpendicular LDATA from the centre to
        ' each straight, TTT1 and TTT2 are the distances from the vertex to each foot. If RQ1 is
        ' smaller than LDATA, the square root of a negative number gives NaN.
        RQ1 = Math.Sqrt((Xv - XXo) ^ 2 + (Yv - YYo) ^ 2)
        TTT1 = Math.Sqrt(RQ1 ^ 2 - LDATA1 ^ 2)
        TTT2 = Math.Sqrt(RQ1 ^ 2 - LDATA2 ^ 2)

        ' hallo coordenadas circunferencia1
        DIS1 = TTT1 - Xo1
        DIS2 = TTT2 - Xo2
        acci3 = acin1
        acTE1 = acci3
        acci4 = acci8
        acTS2 = acci4 + 200
        If acTS2 > 400 Then acTS2 = acTS2 - 400

        ' PUNTO DONDE COMIENZA LA CIRC. 1'

        Xte1 = Xv + DIS1 * Math.Sin(acci3 * pi / 200)
        Yte1 = Yv + DIS1 * Math.Cos(acci3 * pi / 200)

        'PUNTO DONDE TERMINA LA CIRC. 2'
        Xts2 = Xv + DIS2 * Math.Sin(acci4 * pi / 200)
        Yts2 = Yv + DIS2 * Math.Cos(acci4 * pi / 200)

        'PUNTO DONDE TERMINA LA CIRC. 1' PUNTO DONDE COMIENZA LA CIRC. 2

        If acin1 < 200 Then
            P1 = 200
        Else
            P1 = -200
        End If

        If acin5 < 200 Then
            P2 = 200
        Else
            P2 = -200
        End If

        If radio3 > 0 Then
            DIS3 = acin3 + P1 + longi3
            DIS4 = acin4 + P2 - longi4
        Else
            DIS3 = acin3 + P1 - longi3
            DIS4 = acin4 + P2 + longi4
        End If


        ' One wrap each way brings DIS3 and DIS4 back into 0..400.
        If DIS3 > 400 Then DIS3 = DIS3 - 400
        If DIS3 < 0 Then DIS3 = DIS3 + 400
        If DIS4 > 400 Then DIS4 = DIS4 - 400
        If DIS4 < 0 Then DIS4 = DIS4 + 400

        ' Tangent azimuths at the arc ends are the radial azimuths turned a quarter circle in the
        ' turn's direction. Example: acin1 = 50, radio3 > 0, τ1 = 10 gons give acin3 = 150, DIS3 =
        ' 360 and acTS1 = 460 − 400 = 60, the entry azimuth advanced by τ1.
        If radio3 > 0 Then
            acTS1 = DIS3 + 100  ' desviación tangencial salida arco
            If acTS1 > 400 Then
                acTS1 = acTS1 - 400
            End If

            acTE2 = DIS4 + 100
            If acTE2 > 400 Then
                acTE2 = acTE2 - 400
            End If
        Else
            acTS1 = DIS3 - 100  ' desviación tangencial salida arco
            If acTS1 < 0 Then
                acTS1 = acTS1 + 400
            End If

            acTE2 = DIS4 - 100
            If acTE2 < 0 Then
                acTE2 = acTE2 + 400
            End If

        End If

        ' Arc end points are the centre moved by |radio3| along the radial azimuths DIS3 and DIS4.
        Xts1 = XXo + Abs(radio3) * Math.Sin(DIS3 * pi / 200)
        Yts1 = YYo + Abs(radio3) * Math.Cos(DIS3 * pi / 200)
        Xte2 = XXo + Abs(radio3) * Math.Sin(DIS4 * pi / 200)
        Yte2 = YYo + Abs(radio3) * Math.Cos(DIS4 * pi / 200)

        'Hallar secantes y tangentes y calcular el valor de Xo1,Xo2

        xtraz = Xte1
        ytraz = Yte1
        longitraz = Xo1
        aztraz = acin1

        analiza_recta()
        Xo1x = xsal
        Xo1y = ysal

        ' For clothoid 2 the call starts at its end point, with length Xo2 and the exit azimuth
        ' reversed, wrapped once into 0..400.
        xtraz = Xts2
        ytraz = Yts2
        longitraz = Xo2
        aztraz = acin5 + 200

        If aztraz > 400 Then
            aztraz = aztraz - 400
        End If


        analiza_recta()
        Xo2x = xsal
        Xo2y = ysal

    End Sub

    ''' <summary>
    ''' Variant taking the straights' azimuths and the clothoid lengths directly; it returns per
    ''' clothoid the offset Xo along the straight, Yo = R + ΔR and the tangent angle in gons, plus
    ''' the vertex, arc centre and distances TT1, TT2. acimut1 and acimut5 must match the directions
    ''' 1→2 and 5→6, because the offsets use the azimuths while the parallels use the point
    ''' differences.
    ''' </summary>
    Public Sub r_cl_a_cl_r_incompleta(ByVal acimut1 As Double, ByVal acimut5 As Double, ByVal xxx1 As Double, ByVal yyy1 As Double, ByVal xxx2 As Double, ByVal yyy2 As Double, ByVal xxx5 As Double, ByVal yyy5 As Double, ByVal xxx6 As Double, ByVal yyy6 As Double, ByVal radio3 As Double, ByVal Lclot2 As Double, ByVal Lclot4 As Double, ByRef Xo1 As Double, ByRef Yo1 As Double, ByRef Xo2 As Double, ByRef Yo2 As Double, ByRef TT1 As Double, ByRef TT2 As Double, ByRef Tau1cen As Double, ByRef Tau2cen As Double, ByRef Xv As Double, ByRef Yv As Double, ByRef XXo As Double, ByRef YYo As Double)
        'radios de las circ.min.(clot.1 y clot.2)
        Dim acin1, acin2, pi, angaux, angtan1, angtan2 As Double
        Dim Radioabs, FifL2, FifL4, alfa2c, alfa4c, aur2, aur4 As Double
        Dim acimut1centesimal, aux3, difa5, difa1, esc1, esc2, aux7, aux8, aux9, aux9Y10 As Double
        Dim P3, P4, P5, P6, P7, P8 As Double
        Dim Q2, Q3, Q4, Q5, Q6, Q7 As Double
        Dim PX1, PX2, PX3, PX4, PX5, PX6, PX7, PX8, PX9, PX10 As Double
        Dim a12, b12, a13, b13, a14, b14, a45, b45, x1, y1, x2, y2 As Double

        '-------------------------------------------------------
        ' Rutina de obtención de datos de las 2 clotoides y 2 circunferencias
        '-------------------------------------------------------
        pi = Math.PI

        ' halla acimut entrada de clo.1 
        a12 = xxx2 - xxx1
        b12 = yyy2 - yyy1

        '------------------------------------------------------
        '  halla acimut salida de clo.2
        '------------------------------------------------------
        a13 = xxx6 - xxx5
        b13 = yyy6 - yyy5

        Xv = xxx1 + a12 * ((xxx5 - xxx1) * b13 - (yyy5 - yyy1) * a13) / (a12 * b13 - b12 * a13)
        Yv = yyy1 + b12 * ((xxx5 - xxx1) * b13 - (yyy5 - yyy1) * a13) / (a12 * b13 - b12 * a13)

        Radioabs = Math.Abs(radio3)

        FifL2 = Lclot2 ' racio clot.2 da la el usuario
        FifL4 = Lclot4

        'Calculo Tau
        If FifL2 = 0 Then
            alfa2c = 0
            Tau1cen = 0
            aur2 = 0
            Xo1 = 0
            Yo1 = Radioabs
        Else
            alfa2c = FifL2 / (2 * Radioabs)
            Tau1cen = alfa2c * 200 / pi

            ' canlculo parámetros ángulos cuerda y tangente clo. 1
            P3 = 40320
            P4 = 3628800
            P5 = 479001600
            P6 = 87178291200
            P7 = 20922789888000
            P8 = 6402373705728000
            PX1 = FifL2
            PX2 = (FifL2 ^ 5) / (10 * (2 * Radioabs * FifL2) ^ 2)
            PX3 = (FifL2 ^ 9) / (216 * (2 * Radioabs * FifL2) ^ 4)
            PX4 = (FifL2 ^ 13) / (9360 * (2 * Radioabs * FifL2) ^ 6)
            PX5 = (FifL2 ^ 17) / (17 * P3 * (2 * Radioabs * FifL2) ^ 8)
            PX6 = (FifL2 ^ 21) / (21 * P4 * (2 * Radioabs * FifL2) ^ 10)
            PX7 = (FifL2 ^ 25) / (25 * P5 * (2 * Radioabs * FifL2) ^ 12)
            PX8 = (FifL2 ^ 29) / (29 * P6 * (2 * Radioabs * FifL2) ^ 14)
            PX9 = (FifL2 ^ 33) / (33 * P7 * (2 * Radioabs * FifL2) ^ 16)
            PX10 = (FifL2 ^ 37) / (37 * P8 * (2 * Radioabs * FifL2) ^ 18)
            aux9Y10 = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
            Q2 = 362880
            Q3 = 39916800
            Q4 = 6227020800
            Q5 = 1307674368000
            Q6 = 355687428096000
            Q7 = 121645100408832000
            PX1 = FifL2 ^ 3 / (3 * (2 * Radioabs * FifL2))
            PX2 = (FifL2 ^ 7) / (42 * (2 * Radioabs * FifL2) ^ 3)
            PX3 = (FifL2 ^ 11) / (1320 * (2 * Radioabs * FifL2) ^ 5)
            PX4 = (FifL2 ^ 15) / (75600 * (2 * Radioabs * FifL2) ^ 7)
            PX5 = (FifL2 ^ 19) / (19 * Q2 * (2 * Radioabs * FifL2) ^ 9)
            PX6 = (FifL2 ^ 23) / (23 * Q3 * (2 * Radioabs * FifL2) ^ 11)
            PX7 = (FifL2 ^ 27) / (27 * Q4 * (2 * Radioabs * FifL2) ^ 13)
            PX8 = (FifL2 ^ 31) / (31 * Q5 * (2 * Radioabs * FifL2) ^ 15)
            PX9 = (FifL2 ^ 35) / (35 * Q6 * (2 * Radioabs * FifL2) ^ 17)
            PX10 = (FifL2 ^ 39) / (39 * Q7 * (2 * Radioabs * FifL2) ^ 19)
            aux8 = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
            aur2 = Radioabs * Math.Cos(alfa2c) + aux8 - Radioabs ' COORDENADA RADIAL DEL CENTRO DE LA CIRCUNFERENCIA - COORDENADA DE ARCO"
            Xo1 = aux9Y10 - Radioabs * Math.Sin(alfa2c)  ' COORDENADA TANGENCIAL
            Yo1 = aur2 + Radioabs
        End If

        ' The second clothoid follows the same zero test and series, with aux9 as x and aux7 as y.
        If FifL4 = 0 Then
            alfa4c = 0
            Tau2cen = 0
            aur4 = 0
            Xo2 = 0
            Yo2 = Radioabs
        Else
            alfa4c = FifL4 / (2 * Radioabs)
            Tau2cen = alfa4c * 200 / pi

            ' canlculo parámetros ángulos cuerda y tangente clo. 2
            P3 = 40320
            P4 = 3628800
            P5 = 479001600
            P6 = 87178291200
            P7 = 20922789888000
            P8 = 6402373705728000
            PX1 = FifL4
            PX2 = (FifL4 ^ 5) / (10 * (2 * Radioabs * FifL4) ^ 2)
            PX3 = (FifL4 ^ 9) / (216 * (2 * Radioabs * FifL4) ^ 4)
            PX4 = (FifL4 ^ 13) / (9360 * (2 * Radioabs * FifL4) ^ 6)
            PX5 = (FifL4 ^ 17) / (17 * P3 * (2 * Radioabs * FifL4) ^ 8)
            PX6 = (FifL4 ^ 21) / (21 * P4 * (2 * Radioabs * FifL4) ^ 10)
            PX7 = (FifL4 ^ 25) / (25 * P5 * (2 * Radioabs * FifL4) ^ 12)
            PX8 = (FifL4 ^ 29) / (29 * P6 * (2 * Radioabs * FifL4) ^ 14)
            PX9 = (FifL4 ^ 33) / (33 * P7 * (2 * Radioabs * FifL4) ^ 16)
            PX10 = (FifL4 ^ 37) / (37 * P8 * (2 * Radioabs * FifL4) ^ 18)
            aux9 = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
            Q2 = 362880
            Q3 = 39916800
            Q4 = 6227020800
            Q5 = 1307674368000
            Q6 = 355687428096000
            Q7 = 121645100408832000
            PX1 = FifL4 ^ 3 / (3 * (2 * Radioabs * FifL4))
            PX2 = (FifL4 ^ 7) / (42 * (2 * Radioabs * FifL4) ^ 3)
            PX3 = (FifL4 ^ 11) / (1320 * (2 * Radioabs * FifL4) ^ 5)
            PX4 = (FifL4 ^ 15) / (75600 * (2 * Radioabs * FifL4) ^ 7)
            PX5 = (FifL4 ^ 19) / (19 * Q2 * (2 * Radioabs * FifL4) ^ 9)
            PX6 = (FifL4 ^ 23) / (23 * Q3 * (2 * Radioabs * FifL4) ^ 11)
            PX7 = (FifL4 ^ 27) / (27 * Q4 * (2 * Radioabs * FifL4) ^ 13)
            PX8 = (FifL4 ^ 31) / (31 * Q5 * (2 * Radioabs * FifL4) ^ 15)
            PX9 = (FifL4 ^ 35) / (35 * Q6 * (2 * Radioabs * FifL4) ^ 17)
            PX10 = (FifL4 ^ 39) / (39 * Q7 * (2 * Radioabs * FifL4) ^ 19)
            aux7 = PX1 - PX2 + PX3 - PX4 + PX5 - PX6 + PX7 - PX8 + PX9 - PX10
            aur4 = Radioabs * Math.Cos(alfa4c) + aux7 - Radioabs ' COORDENADA RADIAL DEL CENTRO DE LA CIRCUNFERENCIA - COORDENADA DE ARCO"
            Xo2 = aux9 - Radioabs * Math.Sin(alfa4c)  ' COORDENADA TANGENCIAL
            Yo2 = aur4 + Radioabs
        End If

        '----------------------------------------------------------------
        ' Hallar centro de las curvas de clotoides
        '----------------------------------------------------------------	
        ' Hallar punto donde se cortan ecuaciones de recta tangente a clot 1 y 2
        If radio3 > 0 Then
            acin1 = acimut1 + 100
            If acin1 > 400 Then acin1 = acin1 - 400
        Else
            acin1 = acimut1 - 100
            If acin1 < 0 Then acin1 = acin1 + 400
        End If

        Modul_variables.angconvert = acin1
        conver_cen_pi()
        angaux = Modul_variables.angconvert

        x1 = xxx1 + (Radioabs + aur2) * Math.Cos(angaux)
        y1 = yyy1 + (Radioabs + aur2) * Math.Sin(angaux)
        a14 = a12
        b14 = b12

        ' hallo ecuación recta tangente 2
        If radio3 > 0 Then
            acin2 = acimut5 + 100
            If acin2 > 400 Then acin2 = acin2 - 400
        Else
            acin2 = acimut5 - 100
            If acin2 < 0 Then acin2 = acin2 + 400
        End If

        Modul_variables.angconvert = acin2
        conver_cen_pi()
        angaux = Modul_variables.angconvert

        x2 = xxx5 + (Radioabs + aur4) * Math.Cos(angaux)
        y2 = yyy5 + (Radioabs + aur4) * Math.Sin(angaux)
        a45 = a13
        b45 = b13

        ' hallo cordenadas sapa

        XXo = x1 + a14 * ((x2 - x1) * b45 - (y2 - y1) * a45) / (a14 * b45 - b14 * a45)
        YYo = y1 + b14 * ((x2 - x1) * b45 - (y2 - y1) * a45) / (a14 * b45 - b14 * a45)

        'perpendiculares de cuerdas con vertice tangente sa
        halla_angulo_centesimal(XXo, YYo, Xv, Yv, aux3)
        acimut1centesimal = aux3
        If radio3 > 0 Then
            angtan1 = acimut1 - 100
        Else
            angtan1 = acimut1 + 100
        End If
        If angtan1 < 0 Then
            angtan1 = angtan1 + 400
        End If
        If angtan1 > 400 Then
            angtan1 = angtan1 - 400
        End If

        If radio3 > 0 Then
            angtan2 = acimut5 - 100
        Else
            angtan2 = acimut5 + 100
        End If
        If angtan2 < 0 Then
            angtan2 = angtan2 + 400
        End If
        If angtan2 > 400 Then
            angtan2 = angtan2 - 400
        End If

        ' difa1 is the angle at the centre between the perpendicular to the entry straight and the
        ' line to the vertex, corrected when the two azimuths straddle 0/400 as tested here.
        ' Example: 390 and 10 give |390 − 10| = 380, corrected to 400 − 390 + 10 = 20 gons.
        difa1 = Abs(acimut1centesimal - angtan1)
        If acimut1centesimal > 300 And angtan1 < 200 Then
            difa1 = 400 - acimut1centesimal + angtan1
        End If
        If angtan1 > 300 And acimut1centesimal < 200 Then
            difa1 = 400 - angtan1 + acimut1centesimal
        End If
        esc1 = difa1 * pi / 200
        ' difa5 is the same angle for the exit straight, with the same wrap correction.
        difa5 = Abs(angtan2 - acimut1centesimal)
        If acimut1centesimal > 300 And angtan2 < 200 Then
            difa5 = 400 - acimut1centesimal + angtan2
        End If
        If angtan2 > 300 And acimut1centesimal < 200 Then
            difa5 = 400 - angtan2 + acimut1centesimal
        End If
        esc2 = difa5 * pi / 200

        ' In the right triangle centre–foot–vertex, the leg R + ΔR times the tangent of the angle
        ' at the centre gives the distance along each straight from the foot to the vertex; Abs
        ' drops the negative sign tan takes beyond 100 gons.
        TT1 = Math.Tan(esc1) * (Radioabs + aur2) ' distancia del sapa al vertice de la clotoide
        TT2 = Math.Tan(esc2) * (Radioabs + aur4)
        'Calculos finales de abs.y ordendas
        TT1 = Abs(TT1)
        TT2 = Abs(TT2)
    End Sub

    '-----------------------------------------------------
    ' DIALOGO DE MENSAJES ( de varios botones)
    '-----------------------------------------------------
    Public Sub mensaje(ByRef frase As String, ByRef tipo As String, ByRef rotulo As String, ByRef respuesta As Integer)
        ' A new Formmsgbox is built on each call; its caption gets three leading spaces and the
        ' message is trimmed.
        Dim mensa As New Formmsgbox
        Dim uno As String = ""
        Dim dos As String = ""
        Dim tres As String = ""
        Dim cuatro As String = ""
        Dim cinco As String = ""
        Dim seis As String = ""
        Dim siete As String = ""
        Dim ocho As String = ""


        ' Any idioma other than exactly "español" takes the English labels, so the two blocks
        ' always leave one full set.
        If idioma = "español" Then
            uno = "Aceptar"
            dos = "Cancelar"
            tres = "Reintentar"
            cuatro = "Si"
            cinco = "No"
            seis = "Acep.Todos"
            siete = "Añadir"
            ocho = "Substituir"
        End If

        If idioma <> "español" Then
            uno = "OK"
            dos = "Cancel"
            tres = "Retry"
            cuatro = "Yes"
            cinco = "No"
            seis = "All OK"
            siete = "Add"
            ocho = "Replace"
        End If

        mensa.Text = "   " & rotulo
        mensa.texto.Text = Trim(frase)

        ' tipo picks the layout: A one button; AC two; ACR and ATC three; SN yes/no; SNC
        ' yes/no/cancel; ASC add/replace/cancel. Hidden buttons get empty text. An unlisted code
        ' matches no block, leaving the buttons as the form sets them.
        If tipo = "A" Then
            mensa.boton1.Visible = True
            mensa.boton2.Visible = False
            mensa.boton3.Visible = False
            mensa.boton1.Text = uno
            mensa.boton2.Text = ""
            mensa.boton3.Text = ""
        End If

        If tipo = "AC" Then
            mensa.boton1.Visible = True
            mensa.boton2.Visible = True
            mensa.boton3.Visible = False
            mensa.boton1.Text = uno
            mensa.boton2.Text = dos
            mensa.boton3.Text = ""
        End If

        If tipo = "ACR" Then
            mensa.boton1.Visible = True
            mensa.boton2.Visible = True
            mensa.boton3.Visible = True
            mensa.boton1.Text = uno
            mensa.boton2.Text = dos
            mensa.boton3.Text = tres
        End If

        If tipo = "ATC" Then
            mensa.boton1.Visible = True
            mensa.boton2.Visible = True
            mensa.boton3.Visible = True
            mensa.boton1.Text = uno
            mensa.boton2.Text = dos
            mensa.boton3.Text = seis
        End If


        If tipo = "SN" Then
            mensa.boton1.Visible = True
            mensa.boton2.Visible = True
            mensa.boton3.Visible = False
            mensa.boton1.Text = cuatro
            mensa.boton2.Text = cinco
            mensa.boton3.Text = ""
        End If

        If tipo = "SNC" Then
            mensa.boton1.Visible = True
            mensa.boton2.Visible = True
            mensa.boton3.Visible = True
            mensa.boton1.Text = cuatro
            mensa.boton2.Text = cinco
            mensa.boton3.Text = dos
        End If

        If tipo = "ASC" Then 'botones ADD/SUBSTITUIR/CANCEL
            mensa.boton1.Visible = True
            mensa.boton2.Visible = True
            mensa.boton3.Visible = True
            mensa.boton1.Text = siete
            mensa.boton2.Text = ocho
            mensa.boton3.Text = dos
        End If

        ' tipo is copied into the global cadenatext before the modal ShowDialog, and respuesta is
        ' read from the global respuestamsg only after the dialog closes.
        cadenatext = tipo
        mensa.ShowDialog()

        respuesta = respuestamsg

    End Sub

    ''' <summary>
    ''' Clothoid end coordinates for a given radius and length with the same x and y series as the
    ''' solvers above, summing only the first five terms of each. radio·longitud plays the role of
    ''' A², the sign of radio is ignored, and a zero longitud gives 0/0 and NaN.
    ''' </summary>
    Sub calculo_iteraciones(ByRef radio As Double, ByRef longitud As Double, ByRef Xf1 As Double, ByRef Yf1 As Double)
        Dim P3, P4, P5, P6, P7, P8 As Double ' FACTORIALES
        Dim Q2, Q3, Q4, Q5, Q6, Q7 As Double ' factoriales
        Dim XX1 As Double
        Dim Radioabs As Double
        Dim PX1, PX2, PX3, PX4, PX5, PX6, PX7, PX8, PX9, PX10 As Double
        XX1 = longitud

        Radioabs = Math.Abs(radio)

        P3 = 40320
        P4 = 3628800
        P5 = 479001600
        P6 = 87178291200
        P7 = 20922789888000
        P8 = 6402373705728000
        PX1 = XX1
        PX2 = (XX1 ^ 5) / (10 * (2 * Radioabs * XX1) ^ 2)
        PX3 = (XX1 ^ 9) / (216 * (2 * Radioabs * XX1) ^ 4)
        PX4 = (XX1 ^ 13) / (9360 * (2 * Radioabs * XX1) ^ 6)
        PX5 = (XX1 ^ 17) / (17 * P3 * (2 * Radioabs * XX1) ^ 8)
        PX6 = (XX1 ^ 21) / (21 * P4 * (2 * Radioabs * XX1) ^ 10)
        PX7 = (XX1 ^ 25) / (25 * P5 * (2 * Radioabs * XX1) ^ 12)
        PX8 = (XX1 ^ 29) / (29 * P6 * (2 * Radioabs * XX1) ^ 14)
        PX9 = (XX1 ^ 33) / (33 * P7 * (2 * Radioabs * XX1) ^ 16)
        PX10 = (XX1 ^ 37) / (37 * P8 * (2 * Radioabs * XX1) ^ 18)
        Xf1 = PX1 - PX2 + PX3 - PX4 + PX5
        ''''''''''''''''Y
        Q2 = 362880
        Q3 = 39916800
        Q4 = 6227020800
        Q5 = 1307674368000
        Q6 = 355687428096000
        Q7 = 121645100408832000
        PX1 = XX1 ^ 3 / (3 * (2 * Radioabs * XX1))
        PX2 = (XX1 ^ 7) / (42 * (2 * Radioabs * XX1) ^ 3)
        PX3 = (XX1 ^ 11) / (1320 * (2 * Radioabs * XX1) ^ 5)
        PX4 = (XX1 ^ 15) / (75600 * (2 * Radioabs * XX1) ^ 7)
        PX5 = (XX1 ^ 19) / (19 * Q2 * (2 * Radioabs * XX1) ^ 9)
        PX6 = (XX1 ^ 23) / (23 * Q3 * (2 * Radioabs * XX1) ^ 11)
        PX7 = (XX1 ^ 27) / (27 * Q4 * (2 * Radioabs * XX1) ^ 13)
        PX8 = (XX1 ^ 31) / (31 * Q5 * (2 * Radioabs * XX1) ^ 15)
        PX9 = (XX1 ^ 35) / (35 * Q6 * (2 * Radioabs * XX1) ^ 17)
        PX10 = (XX1 ^ 39) / (39 * Q7 * (2 * Radioabs * XX1) ^ 19)
        ' Yf1 likewise stops after the fifth term; with longitud = 50 and radio = 200 it gives
        ' about 2.081, and Xf1 about 49.922.
        Yf1 = PX1 - PX2 + PX3 - PX4 + PX5

    End Sub


    '*************************************************************************************************************************************************
End Module
