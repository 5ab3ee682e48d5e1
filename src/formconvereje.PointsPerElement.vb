' Assigns each surveyed point, held in alist as X, Y and number, to the plan-alignment element of
' matplanta that it projects onto, and keeps snapshot copies of that element table.
' determinacion_puntos_tramo copies the points into a local matrix and walks the elements from
' index 4 in order. Each element scans forward from the point after the last one claimed by the
' element before it, and writes the first and last claimed indices into pminicio and pmfinal. A
' point that no element claims is moved between its closest neighbouring pair, alist is rebuilt in
' the new order, and the whole pass runs again. The four copy routines move 24 fields of a
' matplanta range to or from matplanta3 or matplanta4, so callers can save a range and later
' restore it.
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections
Imports System.Math


Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills pminicio, pmfinal and, for straights, pmiterable for elements 4 to totmedio - 1,
    ''' reordering alist as a side effect; totmedio must index an element whose pmxx and pmyy give
    ''' the end of the element before it.
    ''' </summary>
    Private Sub determinacion_puntos_tramo(totmedio As Integer)
        Dim ydif, xdif, k As Double
        Dim yang2, xang2, i, incremz, combiz, altfi, j, por1, por2, por3, por4 As Double
        Dim xj, yj, xang, yang As Double
        Dim contad, distan As Integer
        Dim ang As Double
        Dim lcr, distprev, l5, pdi, pf, rad As Double
        Dim m2, yy3, x3, y3, x2, y2, x1, y1, a, b, f3, xini, yini, q, n0 As Double
        Dim pp1, pp2, npt, npt1, npt2, posfin, posini As Integer
        Dim prevangl2, prevangl1, incremrasan, difangul As Double
        Dim c5, dd, xc, yc, xp3, yp3, p3 As Double
        Dim px, py, pz, alfa4, r4, r3 As Double
        Dim angsi1, angsi4, ydip, yf3, xf3, ff4, yi3, xi3 As Double
        Dim xcencal, ycencal, alfa5, yy4, aw, ay, xini3, yini3, yy6 As Double
        Dim az, p7, ww1, ww2, ww3, p, pi, ca1, tau1, az1, distanc5 As Double
        Dim X8, Y8, C7, xc1, yc1, p2, Np7, XD8, YD8, AZD8, p8 As Double
        Dim das8, p9, X9, dd1, ff1, az2, az3, g4, distanc4 As Double
        Dim nueva_longitud As Double
        Dim prevangl As Double
        Dim ddd4 As Integer
        Dim alfa, alfa3 As Double
        Dim min_ini As Integer
        Dim mini_y, mini_alfa As Double
        Dim PASA_TODO_RECTA As Boolean
        Dim xa, ya, xb, yb As Double
        Dim beta As Double
        Dim dj2, tet1 As Double
        Dim j2, col2, k3, k4, posfal As Integer
        Dim altant, altpos As Integer
        Dim proyeccion, n2, xa1, ya1, lperp, dtang, csw As Double
        Dim rad1, rad2, xa2, ya2, xb2, yb2, m2b, n2b As Double
        Dim lp1, lp2, dif4, xy1, xy2 As Double
        ' Row per point: column 0 is the claimed flag (1 once any element accepts it), columns 1
        ' to 3 are X, Y and point number, and column 4 is the last element index that examined the
        ' point. Row totpun + 1 is used as scratch space when rows are moved.
        Dim matmintramo(30000, 4) As Double
        Dim matini As regismatXY
        Dim matfin As regismatXY
        'Paso del arraylist a matriz para trabajar mas comodo.

        On Error GoTo 14464
            Dim ncol1, ncol2, k1, k2 As Integer
            Dim mindif1, mindif2, KK, j1 As Double
            Dim IT(), IC() As Integer
            Dim DT(), DC(), CT(), CC() As Double
            Dim oal As regismatXY
            matini = New regismatXY
            ' totpun is the last valid index of alist, so totpun + 1 points are copied.
            For ncol1 = 0 To totpun
                oal = alist.Item(ncol1)
                With oal
                    matmintramo(ncol1, 0) = 0
                    matmintramo(ncol1, 1) = oal.mpunX
                    matmintramo(ncol1, 2) = oal.mpunY
                    matmintramo(ncol1, 3) = oal.mpunN
                End With

                ' After the loop matini refers to the last list item; it is the record filled and
                ' re-added when alist is rebuilt below.
                matini = oal
            Next
10:
            ' -2 marks an element that has not yet received a point range; elements that claim no
            ' new points keep it.
            For n0 = 4 To totmedio
                matplanta(n0).pminicio = -2
                matplanta(n0).pmfinal = -2
            Next
            posfin = 0
            posini = 0
            ' The loop stops one short of totmedio because every branch reads element j2 + 1 as
            ' the end of element j2.
            For j2 = 4 To totmedio - 1
                If j2 = 4 Then
                    ' prevangl holds the index of the last point closed into a range, so -1 makes
                    ' the first element scan from point 0; it is reset here on every restart from
                    ' label 10.
                    prevangl = -1
                End If
                altfi = matplanta(j2).pmtipo
                col2 = 0
                ' Types 1 and 11 are handled as a straight from this element's start point to the
                ' next element's start point.
                If altfi = 1 Or altfi = 11 Then
                    pasa_TODO_RECTA = True
                    xa = matplanta(j2).pmxx
                    ya = matplanta(j2).pmyy
                    xb = matplanta(j2 + 1).pmxx
                    yb = matplanta(j2 + 1).pmyy
                    halla_angulo_centesimal(xa, ya, xb, yb, ang)
                    alfa = ang
                    dj2 = Sqrt((xb - xa) ^ 2 + (yb - ya) ^ 2)
                    ' Slope and intercept of the line through the stretch ends. The foot of the
                    ' perpendicular from each point is found by projecting it onto the stretch
                    ' direction.
                    mini_y = (ya - yb) / (xa - xb)
                    mini_alfa = (xa * yb - xb * ya) / (xa - xb)
                    ' Every branch below closes the scan the same way: an accepted point resets
                    ' the miss counter col2, and after five misses in a row, or on any miss within
                    ' the last five points, the range is closed and the scan ends.
                    For k = prevangl + 1 To totpun
                        xp = matmintramo(k, 1)
                        yp = matmintramo(k, 2)
                        halla_angulo_centesimal(xa, ya, xp, yp, ang)
                        alfa3 = ang
                        calcula_dif_ang(alfa, alfa3, 1, difangul)
                        ' Point 0 is exempt from the angular test, so it is accepted whenever its
                        ' foot falls within the stretch length.
                        If k = 0 Then
                            proyeccion = 0
                        Else
                            proyeccion = difangul
                        End If
                        'mide la perpendicular a la tangente
                        xdif = xb - xa
                        ydif = yb - ya
                        ' tet1 is the position of the foot along a to b, as a fraction of the
                        ' stretch. Example: a = (0,0), b = (10,0), p = (4,3) gives tet1 = 0.4,
                        ' foot (4,0), lperp = 3 and dtang = 4.
                        tet1 = ((xp - xa) * xdif + (yp - ya) * ydif) / (xdif ^ 2 + ydif ^ 2)
                        xa1 = xa + tet1 * xdif
                        ya1 = ya + tet1 * ydif
                        lperp = Sqrt((xa1 - xp) ^ 2 + (ya1 - yp) ^ 2)
                        dtang = Sqrt((xa1 - xa) ^ 2 + (ya1 - ya) ^ 2)
                        ' dtang is an unsigned distance, so a point behind a with a short foot
                        ' distance passes the length test; the angle bounds of 100 and 300 are
                        ' what reject it. Rounding both lengths to four decimals lets a point
                        ' whose foot lands on b pass.
                        If Round(dtang, 4) <= Round(dj2, 4) And (proyeccion <= 100 Or proyeccion >= 300) Then
                            'hay proyeccion
                            If lperp >= 2 Then
                                pasa_todo_recta = False
                            End If
                            col2 = 0
                            posfin = k
                            matmintramo(k, 0) = 1
                            matmintramo(k, 4) = j2
                            ' Reaching the last point closes the range at once, whatever the miss
                            ' count.
                            If k = totpun And pasa_todo_recta = True Then
                                matplanta(j2).pminicio = prevangl + 1
                                matplanta(j2).pmfinal = posfin
                                matplanta(j2).pmiterable = True
                                Exit For
                            ElseIf k = totpun And pasa_todo_recta = False Then
                                matplanta(j2).pminicio = prevangl + 1
                                matplanta(j2).pmfinal = posfin
                                matplanta(j2).pmiterable = False
                                Exit For
                            End If
                        Else
                            ' Rejected points are still stamped with this element, so column 4
                            ' ends up holding whichever element looked at the point last.
                            matmintramo(k, 4) = j2
                            col2 = col2 + 1
                            ' Example: last accepted point 9, points 10 to 14 rejected; at k = 14
                            ' col2 is 5 and the range becomes prevangl + 1 to 9.
                            If col2 = 5 Or k > totpun - 5 Then
                                ' posfin equal to posini means nothing new was accepted since the
                                ' last closed range, so the element keeps -2 and prevangl does not
                                ' move. Because posini starts at 0, a first element that claims
                                ' only point 0 records no range.
                                If posfin <> posini Then
                                    If pasa_TODO_RECTA = True Then
                                        matplanta(j2).pminicio = prevangl + 1
                                        matplanta(j2).pmfinal = posfin
                                        matplanta(j2).pmiterable = True
                                        ' The next element starts scanning at posfin + 1, so
                                        ' rejected points after posfin are offered to it.
                                        prevangl = posfin
                                        posini = posfin
                                    Else
                                        matplanta(j2).pminicio = prevangl + 1
                                        matplanta(j2).pmfinal = posfin
                                        matplanta(j2).pmiterable = False
                                        prevangl = posfin
                                        posini = posfin
                                    End If
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' Types 2, 22, 222 and 2222 are arcs around the stored centre, running from this
                ' element's start to the next element's start.
                If altfi = 2 Or altfi = 22 Or altfi = 222 Or altfi = 2222 Then
                    xa = matplanta(j2).pmxx
                    ya = matplanta(j2).pmyy
                    radio = matplanta(j2).pmradio
                    xc = matplanta(j2).pmXcentro
                    yc = matplanta(j2).pmYcentro
                    xb = matplanta(j2 + 1).pmxx
                    yb = matplanta(j2 + 1).pmyy
                    halla_angulo_centesimal(xc, yc, xa, ya, ang)
                    alfa = ang
                    halla_angulo_centesimal(xc, yc, xb, yb, ang)
                    alfa4 = ang
                    ' csw is the angular difference from the start radius to the end radius; a
                    ' point is inside the arc when its own difference from the start radius lies
                    ' between 0 and csw.
                    calcula_dif_ang(alfa, alfa4, radio, aw)
                    csw = aw
                    For k = prevangl + 1 To totpun
                        xp = matmintramo(k, 1)
                        yp = matmintramo(k, 2)
                        halla_angulo_centesimal(xc, yc, xp, yp, ang)
                        alfa3 = ang
                        calcula_dif_ang(alfa, alfa3, radio, aw)
                        proyeccion = aw
                        ' Differences above 350 are moved down by 400, so a point slightly before
                        ' the start (for example 395) becomes -5 instead of lying far beyond the
                        ' end.
                        If aw > 350 Then proyeccion = aw - 400
                        ' Only the first element also takes points with a negative difference, so
                        ' points before the start of the alignment are claimed by element 4.
                        If (proyeccion >= 0 And proyeccion <= csw) Or (j2 = 4 And proyeccion < 0) Then
                            'hay proyeccion
                            col2 = 0
                            posfin = k
                            matmintramo(k, 0) = 1
                            matmintramo(k, 4) = j2
                            If k = totpun Then
                                matplanta(j2).pminicio = prevangl + 1
                                matplanta(j2).pmfinal = posfin
                                Exit For
                            End If
                        Else
                            matmintramo(k, 4) = j2
                            col2 = col2 + 1
                            If col2 = 5 Or k > totpun - 5 Then
                                If posfin <> posini Then
                                    matplanta(j2).pminicio = prevangl + 1
                                    matplanta(j2).pmfinal = posfin
                                    prevangl = posfin
                                    posini = posfin
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Type 3 is a transition. It is scanned around a centre taken from its
                ' neighbouring arc. Only the pairings straight to arc, arc to straight and arc to
                ' arc are scanned; other pairings leave the range at -2.
                If altfi = 3 Then
                    altant = matplanta(j2 - 1).pmtipo
                    rad1 = matplanta(j2 - 1).pmradio
                    altpos = matplanta(j2 + 1).pmtipo
                    rad2 = matplanta(j2 + 1).pmradio
                    xa = matplanta(j2).pmxx
                    ya = matplanta(j2).pmyy
                    rad = matplanta(j2).pmradio
                    az = matplanta(j2).pmaz
                    xb = matplanta(j2 + 1).pmxx
                    yb = matplanta(j2 + 1).pmyy
                    az1 = matplanta(j2 + 1).pmaz
                    lcr = Abs(rad)
                    ' Only type 1 counts as a straight neighbour here; type 11 does not.
                    If altant = 1 Then 'recta-clotoide-
                        az = matplanta(j2 - 1).pmaz
                    End If
                    ' The centre always comes from the arc next to the transition.
                    If altant = 1 And (altpos = 2 Or altpos = 22 Or altpos = 222 Or altpos = 2222) Then
                        'recta-clotoide-curva
                        xc = matplanta(j2 + 1).pmXcentro
                        yc = matplanta(j2 + 1).pmYcentro
                    End If
                    If (altant = 2 Or altant = 22 Or altant = 222 Or altant = 2222) And altpos = 1 Then
                        'curva-transicion-recta
                        xc = matplanta(j2 - 1).pmXcentro
                        yc = matplanta(j2 - 1).pmYcentro
                    End If
                    ' Between two arcs the centre of the smaller-radius arc is used; with equal
                    ' radii neither assignment runs and xc, yc keep their earlier values.
                    If (altant = 2 Or altant = 22 Or altant = 222 Or altant = 2222) And (altpos = 2 Or altpos = 22 Or altpos = 222 Or altpos = 2222) Then
                        If Abs(rad1) > Abs(rad2) Then
                            xc = matplanta(j2 + 1).pmXcentro
                            yc = matplanta(j2 + 1).pmYcentro
                            'curva-transicion-curva
                        End If
                        If Abs(rad1) < Abs(rad2) Then
                            xc = matplanta(j2 - 1).pmXcentro
                            yc = matplanta(j2 - 1).pmYcentro
                            'curva-transicion-curva
                        End If
                    End If
                    ' For straight and arc neighbours a working centre is built: the point where
                    ' the normal to the straight, at the transition end that touches it, meets the
                    ' line through the arc centre and the transition end that touches the arc.
                    If altant = 1 And (altpos = 2 Or altpos = 22 Or altpos = 222 Or altpos = 2222) Or (altant = 2 Or altant = 22 Or altant = 222 Or altant = 2222) And altpos = 1 Then
                        If altant = 1 And (altpos = 2 Or altpos = 22 Or altpos = 222 Or altpos = 2222) Then
                            xa = matplanta(j2 - 1).pmxx
                            ya = matplanta(j2 - 1).pmyy
                            xb = matplanta(j2).pmxx
                            yb = matplanta(j2).pmyy
                            mini_y = (ya - yb) / (xa - xb)
                            mini_alfa = (xa * yb - xb * ya) / (xa - xb)
                            m2 = -1 / mini_y
                            n2 = yb - m2 * xb
                            xa2 = xc
                            ya2 = yc
                            xb2 = matplanta(j2 + 1).pmxx
                            yb2 = matplanta(j2 + 1).pmyy
                            m2b = (ya2 - yb2) / (xa2 - xb2)
                            n2b = (xa2 * yb2 - xb2 * ya2) / (xa2 - xb2)
                            ' The fraction is chosen so that (xcencal - xb, ycencal - yb) is
                            ' perpendicular to the straight direction (xb - xa, yb - ya), which
                            ' puts the working centre on the normal at the straight's end point
                            ' xb, yb.
                            xcencal = xa2 - ((xa2 - xb) * (xb - xa) + (ya2 - yb) * (yb - ya)) / ((xb2 - xa2) * (xb - xa) + (yb2 - ya2) * (yb - ya)) * (xb2 - xa2)
                            ycencal = ya2 - ((xa2 - xb) * (xb - xa) + (ya2 - yb) * (yb - ya)) / ((xb2 - xa2) * (xb - xa) + (yb2 - ya2) * (yb - ya)) * (yb2 - ya2)
                        End If
                        ' Mirror case: the straight now starts at element j2 + 1, so the normal is
                        ' taken at xa, ya and the radial line passes through this element's own
                        ' start.
                        If (altant = 2 Or altant = 22 Or altant = 222 Or altant = 2222) And altpos = 1 Then
                            xa = matplanta(j2 + 1).pmxx
                            ya = matplanta(j2 + 1).pmyy
                            xb = matplanta(j2 + 2).pmxx
                            yb = matplanta(j2 + 2).pmyy
                            mini_y = (ya - yb) / (xa - xb)
                            mini_alfa = (xa * yb - xb * ya) / (xa - xb)
                            m2 = -1 / mini_y
                            n2 = ya - m2 * xa
                            xa2 = xc
                            ya2 = yc
                            xb2 = matplanta(j2).pmxx
                            yb2 = matplanta(j2).pmyy
                            m2b = (ya2 - yb2) / (xa2 - xb2)
                            n2b = (xa2 * yb2 - xb2 * ya2) / (xa2 - xb2)
                            xcencal = xa2 - ((xa2 - xa) * (xb - xa) + (ya2 - ya) * (yb - ya)) / ((xb2 - xa2) * (xb - xa) + (yb2 - ya2) * (yb - ya)) * (xb2 - xa2)
                            ycencal = ya2 - ((xa2 - xa) * (xb - xa) + (ya2 - ya) * (yb - ya)) / ((xb2 - xa2) * (xb - xa) + (yb2 - ya2) * (yb - ya)) * (yb2 - ya2)
                        End If

                        ' When the azimuths at both ends differ by less than 0.01 the normal and
                        ' radial lines are nearly parallel, the denominator above nears zero, and
                        ' the arc centre is used instead.
                        calcula_dif_ang(az, az1, rad, difangul)
                        If difangul < 0.01 Then
                            xcencal = xc
                            ycencal = yc
                        End If

                        xa = matplanta(j2).pmxx
                        ya = matplanta(j2).pmyy
                        xb = matplanta(j2 + 1).pmxx
                        yb = matplanta(j2 + 1).pmyy
                        halla_angulo_centesimal(xcencal, ycencal, xa, ya, ang)
                        alfa = ang
                        halla_angulo_centesimal(xcencal, ycencal, xb, yb, ang)
                        alfa4 = ang
                        calcula_dif_ang(alfa, alfa4, rad, difangul)
                        csw = difangul
                        For k = prevangl + 1 To totpun
                            xp = matmintramo(k, 1)
                            yp = matmintramo(k, 2)
                            halla_angulo_centesimal(xcencal, ycencal, xp, yp, ang)
                            alfa3 = ang
                            calcula_dif_ang(alfa, alfa3, rad, difangul)
                            proyeccion = difangul
                            ' The 0.0001 margin lets a point lying exactly on the end radius pass
                            ' despite rounding. Unlike the arc branch, there is no lower bound
                            ' here.
                            If proyeccion <= csw + 0.0001 Then
                                'hay proyeccion
                                col2 = 0
                                posfin = k
                                matmintramo(k, 0) = 1
                                matmintramo(k, 4) = j2
                                If k = totpun Then
                                    matplanta(j2).pminicio = prevangl + 1
                                    matplanta(j2).pmfinal = posfin
                                    Exit For
                                End If
                            Else
                                matmintramo(k, 4) = j2
                                col2 = col2 + 1
                                If col2 = 5 Or k > totpun - 5 Then
                                    If posfin <> posini Then
                                        matplanta(j2).pminicio = prevangl + 1
                                        matplanta(j2).pmfinal = posfin
                                        prevangl = posfin
                                        posini = posfin
                                    End If
                                    Exit For
                                End If
                            End If
                        Next 'totpun
                    End If
                    ' Arc-to-arc transitions are scanned around the chosen arc centre with no
                    ' tolerance, and the range closes only after five misses in a row, not near
                    ' the end of the list.
                    If (altant = 2 Or altant = 22 Or altant = 222 Or altant = 2222) And (altpos = 2 Or altpos = 22 Or altpos = 222 Or altpos = 2222) Then
                        'curva-transicion-curva
                        xa = matplanta(j2).pmxx
                        ya = matplanta(j2).pmyy
                        xb = matplanta(j2 + 1).pmxx
                        yb = matplanta(j2 + 1).pmyy
                        halla_angulo_centesimal(xc, yc, xa, ya, ang)
                        alfa = ang
                        halla_angulo_centesimal(xc, yc, xb, yb, ang)
                        alfa4 = ang
                        calcula_dif_ang(alfa, alfa4, rad, aw)
                        csw = aw
                        For k = prevangl + 1 To totpun
                            xp = matmintramo(k, 1)
                            yp = matmintramo(k, 2)
                            halla_angulo_centesimal(xc, yc, xp, yp, ang)
                            alfa3 = ang
                            calcula_dif_ang(alfa, alfa3, rad, aw)
                            proyeccion = aw
                            If proyeccion <= csw Then
                                'hay proyeccion
                                col2 = 0
                                posfin = k
                                matmintramo(k, 0) = 1
                                matmintramo(k, 4) = j2
                                If k = totpun Then
                                    matplanta(j2).pminicio = prevangl + 1
                                    matplanta(j2).pmfinal = posfin
                                    Exit For
                                End If
                            Else
                                matmintramo(k, 4) = j2
                                col2 = col2 + 1
                                If col2 = 5 Then
                                    If posfin <> posini Then
                                        matplanta(j2).pminicio = prevangl + 1
                                        matplanta(j2).pmfinal = posfin
                                        prevangl = posfin
                                        posini = posfin
                                    End If
                                    Exit For
                                End If
                            End If
                        Next 'totpun
                    End If
                End If
1000:
            Next 'matplanta
            'pasar a matriz definitiva.
            For k3 = 0 To totpun
                ' A zero flag means no element claimed this point; it is moved to where it fits
                ' best and the assignment restarts.
                If matmintramo(k3, 0) = 0 Then
                    posfal = k3
                    xp = matmintramo(k3, 1)
                    yp = matmintramo(k3, 2)
                    distanc5 = 9999
                    posicio = k3 - 1

                    ' Each consecutive pair of points is tried as a place to insert the point.
                    ' When the pair would include the point itself, its other neighbour is used
                    ' instead, and the pair that starts at the point is skipped.
                    For k4 = 0 To totpun - 1
                        If k4 + 1 = k3 Then
                            xa1 = matmintramo(k4, 1)
                            ya1 = matmintramo(k4, 2)
                            xa2 = matmintramo(k4 + 2, 1)
                            ya2 = matmintramo(k4 + 2, 2)
                        Else
                            xa1 = matmintramo(k4, 1)
                            ya1 = matmintramo(k4, 2)
                            xa2 = matmintramo(k4 + 1, 1)
                            ya2 = matmintramo(k4 + 1, 2)
                        End If
                        If k4 = k3 Then
                            GoTo 2022
                        End If
                        lp1 = Sqrt((xa1 - xp) ^ 2 + (ya1 - yp) ^ 2)
                        lp2 = Sqrt((xa2 - xp) ^ 2 + (ya2 - yp) ^ 2)
                        halla_angulo_centesimal(xp, yp, xa1, ya1, ang)
                        alfa = ang
                        halla_angulo_centesimal(xp, yp, xa2, ya2, ang)
                        alfa4 = ang
                        calcula_dif_ang(alfa, alfa4, 1, dif4)
                        ' Pairs are skipped when the angle at the point between the two neighbours
                        ' is below 90 or above 300, so only pairs lying around the point, not both
                        ' on one side, are candidates.
                        If dif4 < 90 Or dif4 > 300 Then
                            GoTo 2022
                        End If
                        ' Of the pairs that remain, the one with the smallest sum of distances to
                        ' the point wins, and the point is to go right after index posicio.
                        If lp1 + lp2 < distanc5 Then
                            distanc5 = lp1 + lp2
                            posicio = k4
                        End If
2022:
                    Next
                    ' If the point already sits right after the best pair, the whole method
                    ' returns, so any later unclaimed points are not examined.
                    If posicio + 1 = k3 Then Exit Sub

                    'colocar en su sitio el punto el posfal
                    If posicio + 1 < posfal Then
                        'paso temporal
                        matmintramo(totpun + 1, 0) = matmintramo(posfal, 0)
                        matmintramo(totpun + 1, 1) = matmintramo(posfal, 1)
                        matmintramo(totpun + 1, 2) = matmintramo(posfal, 2)
                        matmintramo(totpun + 1, 3) = matmintramo(posfal, 3)
                        matmintramo(totpun + 1, 4) = matmintramo(posfal, 4)
                        ' Moving the point earlier: rows posicio + 1 to posfal - 1 shift up one
                        ' place, working backwards so no row is overwritten before it is copied.
                        ' Example: posfal = 8, posicio = 2 moves rows 3 to 7 into 4 to 8, and the
                        ' point goes to row 3.
                        For k = posfal - 1 To posicio + 1 Step -1
                            matmintramo(k + 1, 0) = matmintramo(k, 0)
                            matmintramo(k + 1, 1) = matmintramo(k, 1)
                            matmintramo(k + 1, 2) = matmintramo(k, 2)
                            matmintramo(k + 1, 3) = matmintramo(k, 3)
                            matmintramo(k + 1, 4) = matmintramo(k, 4)
                        Next
                        matmintramo(posicio + 1, 0) = matmintramo(totpun + 1, 0)
                        matmintramo(posicio + 1, 1) = matmintramo(totpun + 1, 1)
                        matmintramo(posicio + 1, 2) = matmintramo(totpun + 1, 2)
                        matmintramo(posicio + 1, 3) = matmintramo(totpun + 1, 3)
                        matmintramo(posicio + 1, 4) = matmintramo(totpun + 1, 4)
                    End If
                    ' Moving the point later: rows after posfal shift down one, so the target
                    ' becomes posicio, not posicio + 1. Example: posfal = 3, posicio = 7 moves
                    ' rows 4 to 7 into 3 to 6, and the point goes to row 7, just before the old
                    ' row 8.
                    If posicio + 1 > posfal Then
                        matmintramo(totpun + 1, 0) = matmintramo(posfal, 0)
                        matmintramo(totpun + 1, 1) = matmintramo(posfal, 1)
                        matmintramo(totpun + 1, 2) = matmintramo(posfal, 2)
                        matmintramo(totpun + 1, 3) = matmintramo(posfal, 3)
                        matmintramo(totpun + 1, 4) = matmintramo(posfal, 4)
                        For k = posfal + 1 To posicio
                            matmintramo(k - 1, 0) = matmintramo(k, 0)
                            matmintramo(k - 1, 1) = matmintramo(k, 1)
                            matmintramo(k - 1, 2) = matmintramo(k, 2)
                            matmintramo(k - 1, 3) = matmintramo(k, 3)
                            matmintramo(k - 1, 4) = matmintramo(k, 4)
                        Next
                        matmintramo(posicio, 0) = matmintramo(totpun + 1, 0)
                        matmintramo(posicio, 1) = matmintramo(totpun + 1, 1)
                        matmintramo(posicio, 2) = matmintramo(totpun + 1, 2)
                        matmintramo(posicio, 3) = matmintramo(totpun + 1, 3)
                        matmintramo(posicio, 4) = matmintramo(totpun + 1, 4)
                    End If

                    ' alist is rebuilt from the reordered matrix; matini's number and coordinates
                    ' are overwritten before each Add.
                    alist.Clear()
                    For k4 = 0 To totpun
                        npt = matmintramo(k4, 3)
                        xy1 = matmintramo(k4, 1)
                        xy2 = matmintramo(k4, 2)
                        matini.mpunN = npt
                        matini.mpunX = xy1
                        matini.mpunY = xy2
                        alist.Add(matini)
                    Next
                    ' The element pass repeats on the reordered matrix, which is not copied again
                    ' from alist.
                    GoTo 10 'empezar otra vez el bucle comprueba.
                End If
            Next

            Exit Sub
14464:
            ' Any run-time error jumps here; the error number and description are read into locals
            ' and the method ends, leaving matplanta and alist as far as they had got.
            Dim numerror As Integer
            Dim stre As String
            numerror = Err.Number
            stre = Err.Description
    End Sub
    ''' <summary>
    ''' Copies elements inicio to fin, both inclusive, of matplanta into matplanta3, field by field;
    ''' pmiterable is not among the fields copied. If inicio is greater than fin, nothing is copied.
    ''' </summary>
    Private Sub copia_matplanta(inicio As Integer, fin As Integer)
        Dim k As Integer
        For k = inicio To fin
            matplanta3(k).pmanali = matplanta(k).pmanali
            matplanta3(k).pmpk = matplanta(k).pmpk
            matplanta3(k).pmxx = matplanta(k).pmxx
            matplanta3(k).pmyy = matplanta(k).pmyy
            matplanta3(k).pmradio = matplanta(k).pmradio
            matplanta3(k).pmparam = matplanta(k).pmparam
            matplanta3(k).pmaz = matplanta(k).pmaz
            matplanta3(k).pmlongi = matplanta(k).pmlongi
            matplanta3(k).pmtipo = matplanta(k).pmtipo
            matplanta3(k).pmxxV = matplanta(k).pmxxV
            matplanta3(k).pmyyV = matplanta(k).pmyyV
            matplanta3(k).pmXo = matplanta(k).pmXo
            matplanta3(k).pmTT = matplanta(k).pmTT
            matplanta3(k).pmTaucen = matplanta(k).pmTaucen
            matplanta3(k).pmradio3vari = matplanta(k).pmradio3vari
            matplanta3(k).pminicio = matplanta(k).pminicio
            matplanta3(k).pmfinal = matplanta(k).pmfinal
            matplanta3(k).pmXcentro = matplanta(k).pmXcentro
            matplanta3(k).pmYcentro = matplanta(k).pmYcentro
            matplanta3(k).pmlongiori = matplanta(k).pmlongiori
            matplanta3(k).pmradioori = matplanta(k).pmradioori
            matplanta3(k).pminiclox = matplanta(k).pminiclox
            matplanta3(k).pminicloy = matplanta(k).pminicloy
            matplanta3(k).pminicloaz = matplanta(k).pminicloaz
        Next k
    End Sub
    ''' <summary>
    ''' Reverse of copia_matplanta: writes the matplanta3 snapshot back over the same range of
    ''' matplanta, so both routines must list the same fields.
    ''' </summary>
    Private Sub restablece_matplanta(inicio As Integer, fin As Integer)
        Dim k As Integer
        For k = inicio To fin
            matplanta(k).pmanali = matplanta3(k).pmanali
            matplanta(k).pmpk = matplanta3(k).pmpk
            matplanta(k).pmxx = matplanta3(k).pmxx
            matplanta(k).pmyy = matplanta3(k).pmyy
            matplanta(k).pmradio = matplanta3(k).pmradio
            matplanta(k).pmparam = matplanta3(k).pmparam
            matplanta(k).pmaz = matplanta3(k).pmaz
            matplanta(k).pmlongi = matplanta3(k).pmlongi
            matplanta(k).pmtipo = matplanta3(k).pmtipo
            matplanta(k).pmxxV = matplanta3(k).pmxxV
            matplanta(k).pmyyV = matplanta3(k).pmyyV
            matplanta(k).pmXo = matplanta3(k).pmXo
            matplanta(k).pmTT = matplanta3(k).pmTT
            matplanta(k).pmTaucen = matplanta3(k).pmTaucen
            matplanta(k).pmradio3vari = matplanta3(k).pmradio3vari
            matplanta(k).pminicio = matplanta3(k).pminicio
            matplanta(k).pmfinal = matplanta3(k).pmfinal
            matplanta(k).pmXcentro = matplanta3(k).pmXcentro
            matplanta(k).pmYcentro = matplanta3(k).pmYcentro
            matplanta(k).pmlongiori = matplanta3(k).pmlongiori
            matplanta(k).pmradioori = matplanta3(k).pmradioori
            matplanta(k).pminiclox = matplanta3(k).pminiclox
            matplanta(k).pminicloy = matplanta3(k).pminicloy
            matplanta(k).pminicloaz = matplanta3(k).pminicloaz
        Next k
    End Sub
    ''' <summary>
    ''' Same copy as copia_matplanta but into matplanta4, a second snapshot slot kept apart from
    ''' matplanta3.
    ''' </summary>
    Private Sub copia_2_matplanta(inicio As Integer, fin As Integer)
        Dim k As Integer
        For k = inicio To fin
            matplanta4(k).pmanali = matplanta(k).pmanali
            matplanta4(k).pmpk = matplanta(k).pmpk
            matplanta4(k).pmxx = matplanta(k).pmxx
            matplanta4(k).pmyy = matplanta(k).pmyy
            matplanta4(k).pmradio = matplanta(k).pmradio
            matplanta4(k).pmparam = matplanta(k).pmparam
            matplanta4(k).pmaz = matplanta(k).pmaz
            matplanta4(k).pmlongi = matplanta(k).pmlongi
            matplanta4(k).pmtipo = matplanta(k).pmtipo
            matplanta4(k).pmxxV = matplanta(k).pmxxV
            matplanta4(k).pmyyV = matplanta(k).pmyyV
            matplanta4(k).pmXo = matplanta(k).pmXo
            matplanta4(k).pmTT = matplanta(k).pmTT
            matplanta4(k).pmTaucen = matplanta(k).pmTaucen
            matplanta4(k).pmradio3vari = matplanta(k).pmradio3vari
            matplanta4(k).pminicio = matplanta(k).pminicio
            matplanta4(k).pmfinal = matplanta(k).pmfinal
            matplanta4(k).pmXcentro = matplanta(k).pmXcentro
            matplanta4(k).pmYcentro = matplanta(k).pmYcentro
            matplanta4(k).pmlongiori = matplanta(k).pmlongiori
            matplanta4(k).pmradioori = matplanta(k).pmradioori
            matplanta4(k).pminiclox = matplanta(k).pminiclox
            matplanta4(k).pminicloy = matplanta(k).pminicloy
            matplanta4(k).pminicloaz = matplanta(k).pminicloaz
        Next k
    End Sub
    ''' <summary>
    ''' Restores matplanta from the matplanta4 snapshot over the inclusive range; pmiterable in
    ''' matplanta is left as it is.
    ''' </summary>
    Private Sub restablece_2_matplanta(inicio As Integer, fin As Integer)
        Dim k As Integer
        For k = inicio To fin
            matplanta(k).pmanali = matplanta4(k).pmanali
            matplanta(k).pmpk = matplanta4(k).pmpk
            matplanta(k).pmxx = matplanta4(k).pmxx
            matplanta(k).pmyy = matplanta4(k).pmyy
            matplanta(k).pmradio = matplanta4(k).pmradio
            matplanta(k).pmparam = matplanta4(k).pmparam
            matplanta(k).pmaz = matplanta4(k).pmaz
            matplanta(k).pmlongi = matplanta4(k).pmlongi
            matplanta(k).pmtipo = matplanta4(k).pmtipo
            matplanta(k).pmxxV = matplanta4(k).pmxxV
            matplanta(k).pmyyV = matplanta4(k).pmyyV
            matplanta(k).pmXo = matplanta4(k).pmXo
            matplanta(k).pmTT = matplanta4(k).pmTT
            matplanta(k).pmTaucen = matplanta4(k).pmTaucen
            matplanta(k).pmradio3vari = matplanta4(k).pmradio3vari
            matplanta(k).pminicio = matplanta4(k).pminicio
            matplanta(k).pmfinal = matplanta4(k).pmfinal
            matplanta(k).pmXcentro = matplanta4(k).pmXcentro
            matplanta(k).pmYcentro = matplanta4(k).pmYcentro
            matplanta(k).pmlongiori = matplanta4(k).pmlongiori
            matplanta(k).pmradioori = matplanta4(k).pmradioori
            matplanta(k).pminiclox = matplanta4(k).pminiclox
            matplanta(k).pminicloy = matplanta4(k).pminicloy
            matplanta(k).pminicloaz = matplanta4(k).pminicloaz
        Next k
    End Sub
End Class
