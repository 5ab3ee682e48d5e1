' Geometry routines for road alignment in centesimal degrees (gons, 400 to a full turn): the
' centre of a circle through three points, the turning angle between two azimuths, and two solvers
' that fit a spiral–arc–spiral between two straights from a radius and two spiral lengths. Each
' solver intersects the straights for the vertex, gets each spiral's end offsets from a power
' series, and crosses two parallels offset by R plus the shift to get the arc centre. From the
' centre it gets tangent lengths, tangent points and the arc length left between the spirals. The
' solvers pass values through module-level fields (angconvert, and xtraz, ytraz, longitraz, aztraz
' with xsal, ysal), each set just before its call and read back just after it, so that order must
' be kept.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module Modul_rutinas

    ''' <summary>
    ''' Solves the two linear equations that equal distances from the centre (g, h) to points 1, 2
    ''' and 2, 3 give. For (1,0), (0,1), (-1,0): a = 0, b = -2, c = 0, d = -2, e = -4, f = 4, so g =
    ''' 0 / 8 = 0, h = 0 / -2 = 0, the origin.
    ''' </summary>
    Public Sub arco_por3puntos(ByVal xx1 As Double, ByVal yy1 As Double, ByVal xx2 As Double, ByVal yy2 As Double, ByVal xx3 As Double, ByVal yy3 As Double, ByRef xcentro As Double, ByRef ycentro As Double)
        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim d As Double
        Dim e As Double
        Dim f As Double
        Dim g As Double
        Dim h As Double
        Dim k As Double
        Dim L As Double

        ' a and b come from point 3 against point 2, and c and d from point 1 against point 2;
        ' each pair is one equation a = 2g(xx3−xx2) + b·h in the unknown centre.
        a = Math.Pow(xx3, 2) - Math.Pow(xx2, 2) + Math.Pow(yy3, 2) - Math.Pow(yy2, 2)
        b = 2 * yy3 - 2 * yy2
        c = Math.Pow(xx1, 2) - Math.Pow(xx2, 2) + Math.Pow(yy1, 2) - Math.Pow(yy2, 2)
        d = 2 * yy1 - 2 * yy2

        e = (d * 2 * xx2) - (d * 2 * xx3)
        f = (b * 2 * xx2) - (b * 2 * xx1)
        ' f − e is zero when the three points are collinear, and g then comes out infinite or NaN
        ' with no error raised.
        g = ((a * d) - (b * c)) / (f - e)
        ' h is back-substituted from the point 2/3 equation, so b must not be zero; when yy2
        ' equals yy3, the division gives infinity or NaN.
        h = (a + (2 * g * (xx2 - xx3))) / b

        xcentro = g
        ycentro = h

    End Sub

    ''' <summary>
    ''' Returns in difang the angle turned from ang1 to ang2 in gons, kept in [0, 400). Positive
    ''' radiogiro measures ang2 − ang1, negative measures ang1 − ang2. A radius of exactly zero
    ''' leaves difang with whatever value the caller passed in.
    ''' </summary>
    Public Sub calcula_dif_ang(ByVal ang1 As Double, ByVal ang2 As Double, ByVal radiogiro As Double, ByRef difang As Double)
        ' Example: radiogiro < 0, ang1 = 30, ang2 = 350 gives 30 + (400 − 350) = 80; equal angles
        ' give 0.
        If radiogiro < 0 Then
            If ang1 < ang2 Then
                difang = ang1 + (400 - ang2)
            End If
            If ang1 >= ang2 Then
                difang = ang1 - ang2
            End If
        End If
        ' Example: radiogiro > 0, ang1 = 350, ang2 = 50 gives 50 + (400 − 350) = 100.
        If radiogiro > 0 Then
            If ang1 <= ang2 Then
                difang = ang2 - ang1
            End If
            If ang1 > ang2 Then
                difang = ang2 + (400 - ang1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the azimuths of both straights from the caller. Its ByRef outputs are the vertex, each
    ''' spiral's end offsets (Xo, Yo), the tangent lengths, the spiral angles in gons, the arc
    ''' centre, the two tangent points and the arc length. The sign of radio3 picks the turning
    ''' side; only its absolute value is used as the radius.
    ''' </summary>
    Public Sub r_cl_a_cl_r(ByVal acimut1 As Double, ByVal acimut5 As Double, ByVal xxx1 As Double, ByVal yyy1 As Double, ByVal xxx2 As Double, ByVal yyy2 As Double, ByVal xxx5 As Double, ByVal yyy5 As Double, ByVal xxx6 As Double, ByVal yyy6 As Double, ByVal radio3 As Double, ByVal Lclot2 As Double, ByVal Lclot4 As Double, ByRef Xo1 As Double, ByRef Yo1 As Double, ByRef Xo2 As Double, ByRef Yo2 As Double, ByRef TT1 As Double, ByRef TT2 As Double, ByRef Tau1cen As Double, ByRef Tau2cen As Double, ByRef Xv As Double, ByRef Yv As Double, ByRef XXo As Double, ByRef YYo As Double, ByRef Xtin As Double, ByRef Ytin As Double, ByRef Xtout As Double, ByRef Ytout As Double, ByRef longiARC As Double)
        Dim acimut3 As Double
        Dim acimut4 As Double
        Dim acimuto1 As Double
        Dim acimuto2 As Double
        Dim acimuto5 As Double
        Dim angulo As Double
        Dim minordifang As Double
        Dim minDista As Double
        Dim diferencia As Double
        Dim angulo_vuelta As Double
        Dim L As Double
        Dim Mm As Double
        Dim N As Double
        Dim o As Double
        Dim p As Double
        Dim q As Double
        Dim r As Double
        Dim S As Double
        Dim t As Double
        Dim u As Double
        Dim n1 As Double
        Dim n2 As Double
        Dim A As Double
        Dim b As Double
        Dim c As Double
        Dim d As Double
        Dim ss As Double
        Dim tt As Double
        Dim ecur1 As Double
        Dim ecur2 As Double
        Dim trez1cl As Double
        Dim trez2cl As Double
        Dim e As Double
        Dim f As Double
        Dim g As Double
        Dim h As Double
        Dim i As Double
        Dim j As Double
        Dim k As Double
        Dim m As Double
        Dim ymn As Double
        Dim v As Double
        Dim w As Double
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim aa As Double
        Dim ab As Double
        Dim ac As Double
        Dim ad As Double
        Dim ae As Double
        Dim af As Double
        Dim ag As Double
        Dim ah As Double
        Dim ai As Double
        Dim aj As Double
        Dim ak As Double
        Dim al As Double
        Dim am As Double
        Dim an As Double
        Dim ao As Double
        Dim ap As Double
        Dim aq As Double
        Dim ar As Double
        Dim aas As Double
        Dim at As Double
        Dim au As Double
        Dim av As Double
        Dim aw As Double
        Dim ax As Double

        ' Holds π, so x * 200 / angulo_vuelta turns radians into gons.
        angulo_vuelta = Math.PI

        ' Each straight is taken as its direction (z, ae) (and (ab, ag)), and Xv, Yv is where they
        ' cross. Parallel straights make z·ag − ae·ab zero, a case that is not handled.
        z = xxx2 - xxx1
        ae = yyy2 - yyy1
        ab = xxx6 - xxx5
        ag = yyy6 - yyy5

        Xv = xxx1 + z * ((xxx5 - xxx1) * ag - (yyy5 - yyy1) * ab) / (z * ag - ae * ab)
        Yv = yyy1 + ae * ((xxx5 - xxx1) * ag - (yyy5 - yyy1) * ab) / (z * ag - ae * ab)

        ' A zero radius makes every division by 2 * m below infinite or NaN, which the Stop check
        ' at the end catches.
        m = Math.Abs(radio3)

        x = Lclot2
        y = Lclot4

        ' ah is the spiral's turned angle in radians, L / (2R). For L = 100 and R = 500 it is 0.1
        ' rad, and Tau1cen is 0.1 · 200 / π ≈ 6.366 gon.
        ah = x / (2 * m)
        Tau1cen = ah * 200 / (angulo_vuelta)

        ' These constants are only the divisors of the later series terms; they are reloaded
        ' before each series because v, w, n1, n2, A and b are reused with other values.
        v = 40320
        w = 3628800
        n1 = 479001600
        n2 = 87178291200
        A = 20922789888000
        b = 6402373705728000
        Mm = x
        N = Math.Pow(x, 5) / (10 * Math.Pow(2 * m * x, 2))
        o = Math.Pow(x, 9) / (216 * Math.Pow(2 * m * x, 4))
        p = Math.Pow(x, 13) / (9360 * Math.Pow(2 * m * x, 6))
        q = Math.Pow(x, 17) / (17 * v * Math.Pow(2 * m * x, 8))
        r = Math.Pow(x, 21) / (21 * w * Math.Pow(2 * m * x, 10))
        S = Math.Pow(x, 25) / (25 * n1 * Math.Pow(2 * m * x, 12))
        t = Math.Pow(x, 29) / (29 * n2 * Math.Pow(2 * m * x, 14))
        u = Math.Pow(x, 33) / (33 * A * Math.Pow(2 * m * x, 16))
        ao = Math.Pow(x, 37) / (37 * b * Math.Pow(2 * m * x, 18))

        ' ss is the along-tangent coordinate of the spiral end, an alternating series in x^(4k+1)
        ' / (2·m·x)^(2k). For L = 100, R = 500: 100 − 100^5 / (10·100000²) = 100 − 0.1, so ss ≈
        ' 99.900.
        ss = Mm - N + o - p + q - r + S - t + u - ao

        'ijm= Acos(ft)+ gt - f, radianes
        v = 362880
        w = 39916800
        n1 = 6227020800
        n2 = 1307674368000
        A = 355687428096000
        b = 121645100408832000
        ' This series gives the offset of the spiral end from the tangent; its first term is L² /
        ' (6R), so L = 100, R = 500 gives ≈ 3.333, and the next term brings tt to ≈ 3.331.
        Mm = Math.Pow(x, 3) / (3 * (2 * m * x))
        N = Math.Pow(x, 7) / (42 * Math.Pow(2 * m * x, 3))
        o = Math.Pow(x, 11) / (1320 * Math.Pow(2 * m * x, 5))
        p = Math.Pow(x, 15) / (75600 * Math.Pow(2 * m * x, 7))
        q = Math.Pow(x, 19) / (19 * v * Math.Pow(2 * m * x, 9))
        r = Math.Pow(x, 23) / (23 * w * Math.Pow(2 * m * x, 11))
        S = Math.Pow(x, 27) / (27 * n1 * Math.Pow(2 * m * x, 13))
        t = Math.Pow(x, 31) / (31 * n2 * Math.Pow(2 * m * x, 15))
        u = Math.Pow(x, 35) / (35 * A * Math.Pow(2 * m * x, 17))
        ao = Math.Pow(x, 39) / (39 * b * Math.Pow(2 * m * x, 19))

        tt = Mm - N + o - p + q - r + S - t + u - ao

        ' ecur1 is the shift of the arc inward from the straight: 500·cos(0.1) + 3.331 − 500 ≈
        ' 0.833 for the example above.
        ecur1 = (m * Math.Cos(ah)) + tt - m
        ' Xo1 is the distance along the tangent from the spiral start to the foot of the shifted
        ' centre: 99.900 − 500·sin(0.1) ≈ 49.983. Yo1 ≈ 500.833 is the centre's distance from the
        ' straight.
        Xo1 = ss - (m * Math.Sin(ah))
        Yo1 = ecur1 + m

        ' The same two series are repeated for the exit spiral with length y = Lclot4, so unequal
        ' spiral lengths give different shifts and offsets at each end.
        ap = y / (2 * m)
        Tau2cen = ap * 200 / (angulo_vuelta)

        v = 40320
        w = 3628800
        n1 = 479001600
        n2 = 87178291200
        A = 20922789888000
        b = 6402373705728000

        Mm = y
        N = Math.Pow(y, 5) / (10 * Math.Pow(2 * m * y, 2))
        o = Math.Pow(y, 9) / (216 * Math.Pow(2 * m * y, 4))
        p = Math.Pow(y, 13) / (9360 * Math.Pow(2 * m * y, 6))
        q = Math.Pow(y, 17) / (17 * v * Math.Pow(2 * m * y, 8))
        r = Math.Pow(y, 21) / (21 * w * Math.Pow(2 * m * y, 10))
        S = Math.Pow(y, 25) / (25 * n1 * Math.Pow(2 * m * y, 12))
        t = Math.Pow(y, 29) / (29 * n2 * Math.Pow(2 * m * y, 14))
        u = Math.Pow(y, 33) / (33 * A * Math.Pow(2 * m * y, 16))
        ao = Math.Pow(y, 37) / (37 * b * Math.Pow(2 * m * y, 18))

        ss = Mm - N + o - p + q - r + S - t + u - ao
        'ijm= Acos(ft)+ gt - f, radianes

        v = 362880
        w = 39916800
        n1 = 6227020800
        n2 = 1307674368000
        A = 355687428096000
        b = 121645100408832000

        Mm = Math.Pow(y, 3) / (3 * (2 * m * y))
        N = Math.Pow(y, 7) / (42 * Math.Pow(2 * m * y, 3))
        o = Math.Pow(y, 11) / (1320 * Math.Pow(2 * m * y, 5))
        p = Math.Pow(y, 15) / (75600 * Math.Pow(2 * m * y, 7))
        q = Math.Pow(y, 19) / (19 * v * Math.Pow(2 * m * y, 9))
        r = Math.Pow(y, 23) / (23 * w * Math.Pow(2 * m * y, 11))
        S = Math.Pow(y, 27) / (27 * n1 * Math.Pow(2 * m * y, 13))
        t = Math.Pow(y, 31) / (31 * n2 * Math.Pow(2 * m * y, 15))
        u = Math.Pow(y, 35) / (35 * A * Math.Pow(2 * m * y, 17))
        ao = Math.Pow(y, 39) / (39 * b * Math.Pow(2 * m * y, 19))

        tt = Mm - N + o - p + q - r + S - t + u - ao

        ecur2 = m * Math.Cos(ap) + tt - m
        Xo2 = ss - (m * Math.Sin(ap))
        Yo2 = ecur2 + m

        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        ''''''convierte el acimut1 a cuadricula con el acimut
        If radio3 > 0 Then
            ' Turns the first straight's azimuth a right angle (100 gon) toward the curve side,
            ' wrapping into range, to give the direction of the normal that the offset line is
            ' built along.
            acimuto1 = acimut1 + 100
            If acimuto1 > 400 Then
                acimuto1 = acimuto1 - 400
            End If
        Else
            acimuto1 = acimut1 - 100
            If acimuto1 < 0 Then
                acimuto1 = acimuto1 + 400
            End If
        End If
        ' The conversion goes through the shared angconvert: it is written, conver_cen_pi is
        ' called with no arguments, and the result is read back at once, before anything else can
        ' overwrite it. The value read back is then used directly in Cos and Sin.
        angconvert = acimuto1
        conver_cen_pi()
        trez1cl = angconvert
        acimuto1 = trez1cl

        ' The construction steps R + ecur1 along the normal from a point of the first straight and
        ' draws a parallel through it, with direction (aa, af). That parallel is the line
        ' the shifted circle centre must lie on. The matching parallel to the second straight
        ' follows, and the two cross at the arc centre XXo, YYo.
        ai = xxx1 + (m + ecur1) * Cos(acimuto1)
        aj = yyy1 + (m + ecur1) * Sin(acimuto1)
        aa = z
        af = ae

        ' Same right-angle turn for the second straight, used to build its offset by R + ecur2.
        If radio3 > 0 Then
            acimuto5 = acimut5 + 100
            If acimuto5 > 400 Then
                acimuto5 = acimuto5 - 400
            End If
        Else
            acimuto5 = acimut5 - 100
            If acimuto5 < 0 Then
                acimuto5 = acimuto5 + 400
            End If
        End If
        angconvert = acimuto5
        conver_cen_pi()
        trez2cl = angconvert
        acimuto5 = trez2cl

        ak = xxx5 + (m + ecur2) * Cos(acimuto5)
        al = yyy5 + (m + ecur2) * Sin(acimuto5)

        ac = ab
        ' ah no longer holds the spiral angle here; it is reused as the y step of the second
        ' straight, which is safe only because Tau1cen, ecur1 and Xo1 were already taken from it.
        ah = ag
        XXo = ai + aa * ((ak - ai) * ah - (al - aj) * ac) / (aa * ah - af * ac)
        YYo = aj + af * ((ak - ai) * ah - (al - aj) * ac) / (aa * ah - af * ac)

        ' acimut4 is the azimuth from the arc centre to the vertex and is the reference for both
        ' tangent-length angles.
        halla_angulo_centesimal(XXo, YYo, Xv, Yv, angulo)
        acimut4 = angulo

        ' acimut3 is the first straight's normal turned the opposite way from acimuto1, so it
        ' points from the centre side back toward the straight.
        If radio3 > 0 Then
            acimut3 = acimut1 - 100
        Else
            acimut3 = acimut1 + 100
        End If
        If acimut3 < 0 Then
            acimut3 = acimut3 + 400
        End If
        If acimut3 > 400 Then
            acimut3 = acimut3 - 400
        End If

        If radio3 > 0 Then
            acimuto2 = acimut5 - 100
        Else
            acimuto2 = acimut5 + 100
        End If
        If acimuto2 < 0 Then
            acimuto2 = acimuto2 + 400
        End If
        If acimuto2 > 400 Then
            acimuto2 = acimuto2 - 400
        End If

        ' Smallest angle between the two azimuths across the 0/400 seam: for acimut4 = 390 and
        ' acimut3 = 10, Abs gives 380, and the branch replaces it with 400 − 390 + 10 = 20.
        aq = Abs(acimut4 - acimut3)
        If acimut4 > 300 And acimut3 < 200 Then
            aq = 400 - acimut4 + acimut3
        End If
        If acimut3 > 300 And acimut4 < 200 Then
            aq = 400 - acimut3 + acimut4
        End If
        ar = (aq * Math.PI) / 200

        aas = Abs(acimuto2 - acimut4)
        If acimut4 > 300 And acimuto2 < 200 Then
            aas = 400 - acimut4 + acimuto2
        End If
        If acimuto2 > 300 And acimut4 < 200 Then
            aas = 400 - acimuto2 + acimut4
        End If
        at = (aas * Math.PI) / 200

        ' In the right triangle from the centre, the leg R + shift and the angle at the centre
        ' give the tangent distance from the centre's foot to the vertex. Abs drops the sign the
        ' tangent can have outside the first quadrant.
        TT1 = Math.Tan(ar) * (m + ecur1)
        TT2 = Math.Tan(at) * (m + ecur2)
        TT1 = Abs(TT1)
        TT2 = Abs(TT2)

        e = acimut1 * Math.PI / 200

        ' The entry tangent point lies back along the first straight from the vertex by Xo1 + TT1.
        ' Azimuths here are taken with Sin for x and Cos for y.
        Xtin = Xv - ((Xo1 + TT1) * Sin(e))
        Ytin = Yv - ((Xo1 + TT1) * Cos(e))

        f = acimut5 * Math.PI / 200

        ' The exit tangent point lies forward along the second straight from the vertex by Xo2 +
        ' TT2.
        Xtout = Xv + ((Xo2 + TT2) * Sin(f))
        Ytout = Yv + ((Xo2 + TT2) * Cos(f))

        ' The total turn between the straights, with the sign of radio3 choosing the direction in
        ' which it is measured.
        calcula_dif_ang(acimut1, acimut5, radio3, minordifang)
        ax = minordifang
        aw = (ax * Math.PI) / 200

        ' The arc keeps what the two spirals do not turn: with a 50 gon turn and 6.366 gon per
        ' spiral, diferencia = 37.268 gon.
        diferencia = ax - Tau1cen - Tau2cen

        ' Arc length is the fraction diferencia / 400 of the full circumference: 2π·500·37.268 /
        ' 400 ≈ 292.7. Abs hides a negative diferencia, where the spirals together turn more than
        ' the straights do.
        longiARC = Abs(2 * Math.PI * m * diferencia / 400)


        ' Stop suspends execution when any tangent length or spiral angle came out NaN, for
        ' example from a zero radius or parallel straights.
        If Double.IsNaN(TT1) Or Double.IsNaN(TT2) Or longiARC < 0 Or Double.IsNaN(Tau1cen) Or Double.IsNaN(Tau2cen) Then
            Stop
        End If

    End Sub

    ''' <summary>
    ''' Runs the same solve but derives acimut1 and acimut5 from the two point pairs and returns
    ''' them to the caller. It also returns, in Xo1x/Xo1y and Xo2x/Xo2y, points got from the routine
    ''' driven by xtraz, ytraz, longitraz and aztraz, which start from xxx2, yyy2 and from xxx5,
    ''' yyy5.
    ''' </summary>
    Public Sub r_cl_a_cl_r_norm_pararel(ByVal xxx1 As Double, ByVal yyy1 As Double, ByVal xxx2 As Double, ByVal yyy2 As Double, ByVal xxx5 As Double, ByVal yyy5 As Double, ByVal xxx6 As Double, ByVal yyy6 As Double, ByVal radio3 As Double, ByVal Lclot2 As Double, ByVal Lclot4 As Double, ByRef Xo1 As Double, ByRef Yo1 As Double, ByRef Xo2 As Double, ByRef Yo2 As Double, ByRef TT1 As Double, ByRef TT2 As Double, ByRef Tau1cen As Double, ByRef Tau2cen As Double, ByRef Xv As Double, ByRef Yv As Double, ByRef XXo As Double, ByRef YYo As Double, ByRef Xtin As Double, ByRef Ytin As Double, ByRef Xtout As Double, ByRef Ytout As Double, ByRef longiARC As Double, ByRef acimut1 As Double, ByRef acimut5 As Double, ByRef Xo1x As Double, ByRef Xo1y As Double, ByRef Xo2x As Double, ByRef Xo2y As Double)
        Dim acimut3 As Double
        Dim acimut4 As Double
        Dim acimuto1 As Double
        Dim acimuto2 As Double
        Dim acimuto5 As Double
        Dim angulo As Double
        Dim minordifang As Double
        Dim minDista As Double
        Dim diferencia As Double
        Dim angulo_vuelta As Double
        Dim L As Double
        Dim Mm As Double
        Dim N As Double
        Dim o As Double
        Dim p As Double
        Dim q As Double
        Dim r As Double
        Dim S As Double
        Dim t As Double
        Dim u As Double
        Dim n1 As Double
        Dim n2 As Double
        Dim A As Double
        Dim b As Double
        Dim c As Double
        Dim d As Double
        Dim ss As Double
        Dim tt As Double
        Dim ecur1 As Double
        Dim ecur2 As Double
        Dim trez1cl As Double
        Dim trez2cl As Double
        Dim e As Double
        Dim f As Double
        Dim g As Double
        Dim h As Double
        Dim i As Double
        Dim j As Double
        Dim k As Double
        Dim m As Double
        Dim ymn As Double
        Dim v As Double
        Dim w As Double
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim aa As Double
        Dim ab As Double
        Dim ac As Double
        Dim ad As Double
        Dim ae As Double
        Dim af As Double
        Dim ag As Double
        Dim ah As Double
        Dim ai As Double
        Dim aj As Double
        Dim ak As Double
        Dim al As Double
        Dim am As Double
        Dim an As Double
        Dim ao As Double
        Dim ap As Double
        Dim aq As Double
        Dim ar As Double
        Dim aas As Double
        Dim at As Double
        Dim au As Double
        Dim av As Double
        Dim aw As Double
        Dim ax As Double

        angulo_vuelta = Math.PI

        ' Each straight's azimuth runs from its first point toward its second, so point order
        ' fixes the direction of travel and the turning angle later taken from calcula_dif_ang.
        halla_angulo_centesimal(xxx1, yyy1, xxx2, yyy2, angulo)
        acimut1 = angulo

        ' Reuses angulo as the output for the second straight after the first value has already
        ' been copied out.
        halla_angulo_centesimal(xxx5, yyy5, xxx6, yyy6, angulo)
        acimut5 = angulo

        z = xxx2 - xxx1
        ae = yyy2 - yyy1
        ab = xxx6 - xxx5
        ag = yyy6 - yyy5

        Xv = xxx1 + z * ((xxx5 - xxx1) * ag - (yyy5 - yyy1) * ab) / (z * ag - ae * ab)
        Yv = yyy1 + ae * ((xxx5 - xxx1) * ag - (yyy5 - yyy1) * ab) / (z * ag - ae * ab)

        m = Math.Abs(radio3)

        x = Lclot2
        y = Lclot4

        ah = x / (2 * m)
        Tau1cen = ah * 200 / (angulo_vuelta)

        v = 40320
        w = 3628800
        n1 = 479001600
        n2 = 87178291200
        A = 20922789888000
        b = 6402373705728000
        Mm = x
        N = Math.Pow(x, 5) / (10 * Math.Pow(2 * m * x, 2))
        o = Math.Pow(x, 9) / (216 * Math.Pow(2 * m * x, 4))
        p = Math.Pow(x, 13) / (9360 * Math.Pow(2 * m * x, 6))
        q = Math.Pow(x, 17) / (17 * v * Math.Pow(2 * m * x, 8))
        r = Math.Pow(x, 21) / (21 * w * Math.Pow(2 * m * x, 10))
        S = Math.Pow(x, 25) / (25 * n1 * Math.Pow(2 * m * x, 12))
        t = Math.Pow(x, 29) / (29 * n2 * Math.Pow(2 * m * x, 14))
        u = Math.Pow(x, 33) / (33 * A * Math.Pow(2 * m * x, 16))
        ao = Math.Pow(x, 37) / (37 * b * Math.Pow(2 * m * x, 18))

        ss = Mm - N + o - p + q - r + S - t + u - ao

        'ijm= Acos(ft)+ gt - f, radianes
        v = 362880
        w = 39916800
        n1 = 6227020800
        n2 = 1307674368000
        A = 355687428096000
        b = 121645100408832000
        Mm = Math.Pow(x, 3) / (3 * (2 * m * x))
        N = Math.Pow(x, 7) / (42 * Math.Pow(2 * m * x, 3))
        o = Math.Pow(x, 11) / (1320 * Math.Pow(2 * m * x, 5))
        p = Math.Pow(x, 15) / (75600 * Math.Pow(2 * m * x, 7))
        q = Math.Pow(x, 19) / (19 * v * Math.Pow(2 * m * x, 9))
        r = Math.Pow(x, 23) / (23 * w * Math.Pow(2 * m * x, 11))
        S = Math.Pow(x, 27) / (27 * n1 * Math.Pow(2 * m * x, 13))
        t = Math.Pow(x, 31) / (31 * n2 * Math.Pow(2 * m * x, 15))
        u = Math.Pow(x, 35) / (35 * A * Math.Pow(2 * m * x, 17))
        ao = Math.Pow(x, 39) / (39 * b * Math.Pow(2 * m * x, 19))

        tt = Mm - N + o - p + q - r + S - t + u - ao

        ecur1 = (m * Math.Cos(ah)) + tt - m
        Xo1 = ss - (m * Math.Sin(ah))
        Yo1 = ecur1 + m

        ap = y / (2 * m)
        Tau2cen = ap * 200 / (angulo_vuelta)

        v = 40320
        w = 3628800
        n1 = 479001600
        n2 = 87178291200
        A = 20922789888000
        b = 6402373705728000

        Mm = y
        N = Math.Pow(y, 5) / (10 * Math.Pow(2 * m * y, 2))
        o = Math.Pow(y, 9) / (216 * Math.Pow(2 * m * y, 4))
        p = Math.Pow(y, 13) / (9360 * Math.Pow(2 * m * y, 6))
        q = Math.Pow(y, 17) / (17 * v * Math.Pow(2 * m * y, 8))
        r = Math.Pow(y, 21) / (21 * w * Math.Pow(2 * m * y, 10))
        S = Math.Pow(y, 25) / (25 * n1 * Math.Pow(2 * m * y, 12))
        t = Math.Pow(y, 29) / (29 * n2 * Math.Pow(2 * m * y, 14))
        u = Math.Pow(y, 33) / (33 * A * Math.Pow(2 * m * y, 16))
        ao = Math.Pow(y, 37) / (37 * b * Math.Pow(2 * m * y, 18))

        ss = Mm - N + o - p + q - r + S - t + u - ao
        'ijm= Acos(ft)+ gt - f, radianes

        v = 362880
        w = 39916800
        n1 = 6227020800
        n2 = 1307674368000
        A = 355687428096000
        b = 121645100408832000

        Mm = Math.Pow(y, 3) / (3 * (2 * m * y))
        N = Math.Pow(y, 7) / (42 * Math.Pow(2 * m * y, 3))
        o = Math.Pow(y, 11) / (1320 * Math.Pow(2 * m * y, 5))
        p = Math.Pow(y, 15) / (75600 * Math.Pow(2 * m * y, 7))
        q = Math.Pow(y, 19) / (19 * v * Math.Pow(2 * m * y, 9))
        r = Math.Pow(y, 23) / (23 * w * Math.Pow(2 * m * y, 11))
        S = Math.Pow(y, 27) / (27 * n1 * Math.Pow(2 * m * y, 13))
        t = Math.Pow(y, 31) / (31 * n2 * Math.Pow(2 * m * y, 15))
        u = Math.Pow(y, 35) / (35 * A * Math.Pow(2 * m * y, 17))
        ao = Math.Pow(y, 39) / (39 * b * Math.Pow(2 * m * y, 19))

        tt = Mm - N + o - p + q - r + S - t + u - ao

        ecur2 = m * Math.Cos(ap) + tt - m
        Xo2 = ss - (m * Math.Sin(ap))
        Yo2 = ecur2 + m

        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        '########################################################################################################
        ''''''convierte el acimut1 a cuadricula con el acimut
        If radio3 > 0 Then
            acimuto1 = acimut1 + 100
            If acimuto1 > 400 Then
                acimuto1 = acimuto1 - 400
            End If
        Else
            acimuto1 = acimut1 - 100
            If acimuto1 < 0 Then
                acimuto1 = acimuto1 + 400
            End If
        End If
        angconvert = acimuto1
        conver_cen_pi()
        trez1cl = angconvert
        acimuto1 = trez1cl

        ai = xxx1 + (m + ecur1) * Cos(acimuto1)
        aj = yyy1 + (m + ecur1) * Sin(acimuto1)
        aa = z
        af = ae

        If radio3 > 0 Then
            acimuto5 = acimut5 + 100
            If acimuto5 > 400 Then
                acimuto5 = acimuto5 - 400
            End If
        Else
            acimuto5 = acimut5 - 100
            If acimuto5 < 0 Then
                acimuto5 = acimuto5 + 400
            End If
        End If
        angconvert = acimuto5
        conver_cen_pi()
        trez2cl = angconvert
        acimuto5 = trez2cl

        ak = xxx5 + (m + ecur2) * Cos(acimuto5)
        al = yyy5 + (m + ecur2) * Sin(acimuto5)

        ac = ab
        ah = ag
        XXo = ai + aa * ((ak - ai) * ah - (al - aj) * ac) / (aa * ah - af * ac)
        YYo = aj + af * ((ak - ai) * ah - (al - aj) * ac) / (aa * ah - af * ac)

        halla_angulo_centesimal(XXo, YYo, Xv, Yv, angulo)
        acimut4 = angulo

        If radio3 > 0 Then
            acimut3 = acimut1 - 100
        Else
            acimut3 = acimut1 + 100
        End If
        If acimut3 < 0 Then
            acimut3 = acimut3 + 400
        End If
        If acimut3 > 400 Then
            acimut3 = acimut3 - 400
        End If

        If radio3 > 0 Then
            acimuto2 = acimut5 - 100
        Else
            acimuto2 = acimut5 + 100
        End If
        If acimuto2 < 0 Then
            acimuto2 = acimuto2 + 400
        End If
        If acimuto2 > 400 Then
            acimuto2 = acimuto2 - 400
        End If

        aq = Abs(acimut4 - acimut3)
        If acimut4 > 300 And acimut3 < 200 Then
            aq = 400 - acimut4 + acimut3
        End If
        If acimut3 > 300 And acimut4 < 200 Then
            aq = 400 - acimut3 + acimut4
        End If
        ar = (aq * Math.PI) / 200

        aas = Abs(acimuto2 - acimut4)
        If acimut4 > 300 And acimuto2 < 200 Then
            aas = 400 - acimut4 + acimuto2
        End If
        If acimuto2 > 300 And acimut4 < 200 Then
            aas = 400 - acimuto2 + acimut4
        End If
        at = (aas * Math.PI) / 200

        TT1 = Math.Tan(ar) * (m + ecur1)
        TT2 = Math.Tan(at) * (m + ecur2)
        TT1 = Abs(TT1)
        TT2 = Abs(TT2)

        e = acimut1 * Math.PI / 200

        Xtin = Xv - ((Xo1 + TT1) * Sin(e))
        Ytin = Yv - ((Xo1 + TT1) * Cos(e))

        f = acimut5 * Math.PI / 200

        Xtout = Xv + ((Xo2 + TT2) * Sin(f))
        Ytout = Yv + ((Xo2 + TT2) * Cos(f))

        calcula_dif_ang(acimut1, acimut5, radio3, minordifang)
        ax = minordifang
        aw = (ax * Math.PI) / 200

        ' Same arc-length rule as in r_cl_a_cl_r: the total turn less both spiral angles, scaled
        ' by 2π·m / 400.
        diferencia = ax - Tau1cen - Tau2cen

        longiARC = Abs(2 * Math.PI * m * diferencia / 400)

        '####################################################################################################

        xtraz = xxx2
        ' The shared inputs are set from the first straight's second point with the distance Xo1
        ' and its azimuth; the result is then read from xsal and ysal.
        ytraz = yyy2
        longitraz = Xo1
        aztraz = acimut1
        analiza_recta()
        Xo1x = xsal
        Xo1y = ysal

        ' For the second straight, the distance is Xo2 and the azimuth is reversed with 200 gon,
        ' starting from its first point.
        xtraz = xxx5
        ytraz = yyy5
        longitraz = Xo2
        ' Wraps only values above 400, so acimut5 = 200 leaves aztraz at exactly 400.
        aztraz = acimut5 + 200
        If aztraz > 400 Then
            aztraz = aztraz - 400
        End If

        analiza_recta()
        Xo2x = xsal
        Xo2y = ysal

    End Sub

End Module
