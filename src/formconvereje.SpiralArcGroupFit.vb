' Refits each recognised five-element group in the shared matplanta array, a straight of type 1, a
' type 3 element, a middle element of type 2, 222 or 2222, another type 3 element and a type 1
' straight, so that the group joins its neighbouring straights, and reports through valido whether
' the fit stays close to the original tangents. A first pass fixes the sign of the middle radius
' and reclassifies the middle type. One of three solvers then places the points, and
' analiza_clotoide and analiza_circulo re-trace them through shared form fields: the *traz inputs
' and the xsal, ysal and azsal outputs. Groups are walked in steps of four, so each exit straight
' becomes the next group's entry straight.
Imports System.Math

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

#Region "Revisión de trazado"

    ''' <summary>
    ''' Walks matplanta from index initramo. It stops when the index equals fintramo exactly, when
    ''' fewer than five elements remain before totmedio, or at the first index where no group is
    ''' recognised. The elements are rewritten in place. The valido flag starts True; groups of type
    ''' 2 and 2222 set it to True or False, and groups of type 222 only ever set it to False.
    ''' </summary>
    Private Sub comprobacion_tramos(ByVal initramo As Double, ByVal fintramo As Double, ByVal totmedio As Integer, ByRef valido As Boolean)
        Dim ii As Integer
        Dim tipo1 As Integer, tipo2 As Integer, tipo3 As Integer, tipo4 As Integer, tipo5 As Integer, tipoc As Integer
        Dim azcirc As Double, kaz1ll As Double, kaz1rr As Double, aztan1 As Double, aztan2 As Double
        Dim pkc1 As Double, gir1 As Double, pkc2 As Double, gir2 As Double
        Dim azini As Double, azfin As Double, azim As Double, difneg As Double, difpos As Double
        Dim xaux As Double, yaux As Double
        Dim difent As Double, difsal As Double, difaz As Double
        Dim long1 As Double, long2 As Double, lclot As Double, lcirc As Double
        Dim dist1 As Double, dist2 As Double, slr As Double, srl As Double
        Dim pend1 As Double, pend2 As Double, ord1 As Double, ord2 As Double
        Dim param1 As Double, param2 As Double, rad As Double
        Dim ljos As Double, xcc As Double, sgir As Double, gjos As Double, sali As Double, lon As Double
        Dim xcc1 As Double, ycc1 As Double, xs1 As Double, ys1 As Double
        Dim xefec1 As Double, yefec1 As Double, xefec2 As Double, yefec2 As Double
        Dim xc1 As Double, yc1 As Double, xc2 As Double, yc2 As Double
        Dim xcc2 As Double, ycc2 As Double
        Dim xt1 As Double, yt1 As Double, xt2 As Double, yt2 As Double
        Dim xs As Double, ys As Double
        Dim xcorte As Double, ycorte As Double
        Dim xcentro As Double, ycentro As Double
        Dim xcirc As Double, ycirc As Double
        Dim xll As Double, yll As Double, sxll As Double, syll As Double
        Dim xlr As Double, ylr As Double, sxlr As Double, sylr As Double
        Dim xrl As Double, yrl As Double
        Dim xrr As Double, yrr As Double, sxrr As Double, syrr As Double
        Dim xa As Double, ya As Double, sxa As Double, sya As Double

        ' The Double initramo is converted to the Integer ii, rounding to the nearest integer.
        ii = initramo
        valido = True
        Do
            ' The check is an exact equality, so a step of four that jumps over fintramo keeps the
            ' loop running until one of the later exits is reached.
            If ii = fintramo Then Exit Do
            ' The guard keeps ii + 4 inside totmedio, but each group also reads matplanta(ii + 5),
            ' the element after its exit straight.
            If ii + 4 < totmedio Then
                tipo1 = matplanta(ii).pmtipo
                tipo2 = matplanta(ii + 1).pmtipo
                tipo3 = matplanta(ii + 2).pmtipo
                tipo4 = matplanta(ii + 3).pmtipo
                tipo5 = matplanta(ii + 4).pmtipo
                ' This first pass accepts any of the three middle types. It only normalises the
                ' radius sign and the middle type code, so that exactly one of the three solver
                ' blocks below matches when the types are read again.
                If tipo1 = 1 And tipo2 = 3 And (tipo3 = 2 Or tipo3 = 222 Or tipo3 = 2222) And tipo4 = 3 And tipo5 = 1 Then
                    xll = matplanta(ii).pmxx
                    yll = matplanta(ii).pmyy
                    kaz1ll = matplanta(ii).pmaz
                    xlr = matplanta(ii + 1).pmxx
                    ylr = matplanta(ii + 1).pmyy
                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    kaz1rr = matplanta(ii + 4).pmaz
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    rad = matplanta(ii + 2).pmradio
                    azini = matplanta(ii).pmaz
                    ' The class field radio is loaded here as well as the local rad. Both the sign
                    ' test and the negation below use it.
                    radio = matplanta(ii + 2).pmradio
                    azfin = matplanta(ii + 4).pmaz
                    ' The azimuth difference is taken once with sense 1 and once with sense -1.
                    ' This gives the turn between the entry and exit azimuths measured both ways
                    ' round.
                    Call calcula_dif_ang(azini, azfin, 1, difaz)
                    difpos = difaz
                    Call calcula_dif_ang(azini, azfin, -1, difaz)
                    difneg = difaz
                    ' The sign is only reconsidered when one of the two turns is under 5 angular
                    ' units, meaning the stored azimuths are nearly aligned in one direction.
                    If difpos < 5 Or difneg < 5 Then
                        ' When the positive-sense turn is the smaller one, a negative radius is
                        ' flipped to positive. All three inner elements ii + 1 to ii + 3 get the
                        ' same value, so they agree in sign.
                        If (difpos < difneg And radio < 0) Then
                            rad = -radio
                            matplanta(ii + 1).pmradio = -radio
                            matplanta(ii + 2).pmradio = -radio
                            matplanta(ii + 3).pmradio = -radio
                        End If
                        ' This is the mirror case: a negative-sense turn is smaller, so a positive
                        ' radius is flipped negative. Equal turns leave the sign unchanged.
                        If (difpos > difneg And radio > 0) Then
                            rad = -radio
                            matplanta(ii + 1).pmradio = -radio
                            matplanta(ii + 2).pmradio = -radio
                            matplanta(ii + 3).pmradio = -radio
                        End If
                    End If
                    ' The azimuths are recomputed from the actual points. The entry straight runs
                    ' from ll to lr, and the exit straight runs from rr to the following element
                    ' a.
                    Call halla_angulo_centesimal(xll, yll, xlr, ylr, azim)
                    azini = azim
                    ' Both straights are written in slope-intercept form, y = pend * x + ord, so
                    ' that their intersection can be solved directly. A vertical straight (equal x
                    ' values) makes the denominator zero.
                    pend1 = (yll - ylr) / (xll - xlr)
                    ord1 = (xll * ylr - xlr * yll) / (xll - xlr)
                    Call halla_angulo_centesimal(xrr, yrr, xa, ya, azim)
                    azfin = azim
                    pend2 = (yrr - ya) / (xrr - xa)
                    ord2 = (xrr * ya - xa * yrr) / (xrr - xa)
                    ' These are the x and y of the point where the two lines cross, from pend1 * x
                    ' + ord1 = pend2 * x + ord2.
                    xcorte = (ord1 - ord2) / (pend2 - pend1)
                    ycorte = ord1 + pend1 * xcorte
                    ' The turn between the two tangent azimuths is measured in the sense given by
                    ' rad, so its sign after the flip above decides which way round the difference
                    ' is taken.
                    Call calcula_dif_ang(azini, azfin, rad, difaz)
                    ' This turn, on a scale where 200 is a half turn, picks the middle type. For
                    ' example, 190 gives type 2, 197 gives 2222 and 205 gives 222. A turn of
                    ' exactly 200 falls into no branch and keeps the earlier type.
                    If difaz < 195 Then
                        matplanta(ii + 2).pmtipo = 2
                    End If
                    If difaz >= 195 And difaz < 200 Then
                        matplanta(ii + 2).pmtipo = 2222
                    End If
                    If difaz > 200 Then
                        matplanta(ii + 2).pmtipo = 222
                    End If
                End If
            End If

            ' The types are re-read because the first pass may just have rewritten the middle
            ' type.
            If ii + 4 < totmedio Then

                tipo1 = matplanta(ii).pmtipo
                tipo2 = matplanta(ii + 1).pmtipo
                tipo3 = matplanta(ii + 2).pmtipo
                tipo4 = matplanta(ii + 3).pmtipo
                tipo5 = matplanta(ii + 4).pmtipo

                ' The first solver block handles middle type 2. It uses r_cl_a_cl_r, which takes
                ' the stored entry and exit azimuths and the two transition lengths.
                If tipo1 = 1 And tipo2 = 3 And tipo3 = 2 And tipo4 = 3 And tipo5 = 1 Then

                    xll = matplanta(ii).pmxx
                    yll = matplanta(ii).pmyy
                    kaz1ll = matplanta(ii).pmaz
                    xlr = matplanta(ii + 1).pmxx
                    ylr = matplanta(ii + 1).pmyy
                    slr = matplanta(ii + 1).pmlongi
                    long1 = slr
                    param1 = matplanta(ii + 1).pmparam
                    rad = matplanta(ii + 2).pmradio
                    xrl = matplanta(ii + 3).pmxx
                    yrl = matplanta(ii + 3).pmyy
                    srl = matplanta(ii + 3).pmlongi
                    long2 = srl
                    param2 = matplanta(ii + 3).pmparam
                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    kaz1rr = matplanta(ii + 4).pmaz
                    ' The type of the element after the group is saved before anything is
                    ' rewritten. It later decides whether that element's azimuth is overwritten.
                    tipoc = matplanta(ii + 5).pmtipo
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    ' These copies keep the original points of both straights. The final check
                    ' compares the refitted tangents against them.
                    sxll = xll
                    syll = yll
                    sxlr = xlr
                    sylr = ylr
                    sxrr = xrr
                    syrr = yrr
                    sxa = xa
                    sya = ya
                    ' The solver returns, among other values, the new start of the entry
                    ' transition (xefec1, yefec1), the arc centre, and lclot, which is stored
                    ' below as the arc length of element ii + 2.
                    Call r_cl_a_cl_r(kaz1ll, kaz1rr, xll, yll, xlr, ylr, xrr, yrr, xa, ya, rad, long1, long2, sali, lon, xefec2, yefec2, sgir, gjos, ljos, xcc, xs, ys, xcentro, ycentro, xefec1, yefec1, xc1, yc1, lclot)
                    ' The entry straight is shortened or lengthened to end at the new transition
                    ' start. Its length and azimuth are rewritten, and the transition at ii + 1
                    ' inherits the same azimuth so that the joint stays tangent.
                    dist1 = Sqrt((xll - xefec1) ^ 2 + (yll - yefec1) ^ 2)
                    Call halla_angulo_centesimal(xll, yll, xefec1, yefec1, azim)
                    kaz1ll = azim
                    matplanta(ii).pmlongi = dist1
                    matplanta(ii).pmaz = kaz1ll
                    matplanta(ii + 1).pmaz = kaz1ll
                    matplanta(ii + 1).pmxx = xefec1
                    matplanta(ii + 1).pmyy = yefec1
                    ' These shared *traz fields are the inputs that analiza_clotoide reads. The
                    ' start point, azimuth, length, radius and parameter come from element ii + 1,
                    ' with a straight before and an arc of radius radiotraz after.
                    pktraz = 0
                    xtraz = matplanta(ii + 1).pmxx
                    ytraz = matplanta(ii + 1).pmyy
                    aztraz = matplanta(ii + 1).pmaz
                    longitraz = matplanta(ii + 1).pmlongi
                    radiotraz = matplanta(ii + 1).pmradio
                    paramtraz = matplanta(ii + 1).pmparam
                    trazoant = "recta"
                    trazopos = "arco"
                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = radiotraz
                    parampostraz = 0
                    Call analiza_clotoide()
                    ' The traced end of the entry transition becomes the start of the arc. The arc
                    ' takes lclot as its length and the solver's centre as its centre.
                    matplanta(ii + 2).pmxx = xsal
                    matplanta(ii + 2).pmyy = ysal
                    matplanta(ii + 2).pmaz = azsal
                    matplanta(ii + 2).pmlongi = lclot
                    matplanta(ii + 2).pmXcentro = xcentro
                    matplanta(ii + 2).pmYcentro = ycentro

                    ' The arc is traced from its new start with its radius and its length lclot.
                    ' The end point from analiza_circulo becomes the start of the exit transition
                    ' at ii + 3.
                    xcirc = matplanta(ii + 2).pmxx
                    ycirc = matplanta(ii + 2).pmyy
                    azcirc = matplanta(ii + 2).pmaz
                    radio = matplanta(ii + 2).pmradio
                    lcirc = matplanta(ii + 2).pmlongi
                    pktraz = 0
                    xtraz = xcirc
                    ytraz = ycirc
                    aztraz = azcirc
                    radiotraz = radio
                    longitraz = lcirc
                    Call analiza_circulo()
                    matplanta(ii + 3).pmxx = xsal
                    matplanta(ii + 3).pmyy = ysal
                    matplanta(ii + 3).pmaz = azsal

                    ' The exit transition is traced with the arc before it and a straight after
                    ' it. Its end point gives the new start of the exit straight at ii + 4.
                    pktraz = 0
                    xtraz = matplanta(ii + 3).pmxx
                    ytraz = matplanta(ii + 3).pmyy
                    aztraz = matplanta(ii + 3).pmaz
                    longitraz = matplanta(ii + 3).pmlongi
                    radiotraz = matplanta(ii + 3).pmradio
                    paramtraz = matplanta(ii + 3).pmparam
                    trazoant = "arco"
                    trazopos = "recta"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                    radiopostraz = 0
                    parampostraz = 0
                    Call analiza_clotoide()
                    matplanta(ii + 4).pmxx = xsal
                    matplanta(ii + 4).pmyy = ysal

                    ' In this block the traced end point replaces the xc1 and yc1 returned by the
                    ' solver, so the final exit check uses the traced position.
                    xc1 = xsal
                    yc1 = ysal

                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    ' The exit straight is re-measured from its new start to the next element, and
                    ' its length and azimuth are rewritten.
                    dist2 = Sqrt((xrr - xa) ^ 2 + (yrr - ya) ^ 2)
                    Call halla_angulo_centesimal(xrr, yrr, xa, ya, azim)
                    kaz1rr = azim
                    matplanta(ii + 4).pmlongi = dist2
                    matplanta(ii + 4).pmaz = kaz1rr
                    ' The azimuth of the following element is overwritten unless its saved type is
                    ' 1 or 11.
                    If tipoc <> 1 And tipoc <> 11 Then
                        matplanta(ii + 5).pmaz = kaz1rr
                    End If

                    ' The entry azimuth is taken again from the saved original points. It is
                    ' compared with the azimuth from ll to the new transition start.
                    Call halla_angulo_centesimal(sxll, syll, sxlr, sylr, azim)
                    kaz1ll = azim

                    dist1 = Sqrt((xll - xefec1) ^ 2 + (yll - yefec1) ^ 2)
                    Call halla_angulo_centesimal(xll, yll, xefec1, yefec1, azim)
                    aztan1 = azim
                    ' The difference is measured in the radius sense. Values near 0 or near 400
                    ' both mean the tangents nearly agree, so 3 and 395 pass.
                    Call calcula_dif_ang(kaz1ll, aztan1, rad, difaz)
                    difent = difaz

                    ' The same comparison is made for the exit: the original azimuth from rr to a
                    ' against the azimuth from the fitted exit point xc1, yc1 to a.
                    Call halla_angulo_centesimal(sxrr, syrr, sxa, sya, azim)
                    kaz1rr = azim
                    dist2 = Sqrt((xc1 - xa) ^ 2 + (yc1 - ya) ^ 2)
                    Call halla_angulo_centesimal(xc1, yc1, xa, ya, azim)
                    aztan2 = azim
                    Call calcula_dif_ang(kaz1rr, aztan2, rad, difaz)
                    difsal = difaz
                    ' The group fails if either straight shrinks below 1 unit, or if either
                    ' tangent turns by more than 10 units either way. For example, difent = 15 or
                    ' difsal = 380 makes valido False.
                    If dist1 < 1 Or dist2 < 1 Or (difent > 10 And difent < 390) Or (difsal > 10 And difsal < 390) Then
                        valido = False
                    Else
                        valido = True
                    End If

                    ' The index advances by four, so element ii + 4, the refitted exit straight,
                    ' is tested next as the entry straight of a following group.
                    ii = ii + 4
                    Continue Do
                End If
            End If

            If ii + 4 < totmedio Then
                tipo1 = matplanta(ii).pmtipo
                tipo2 = matplanta(ii + 1).pmtipo
                tipo3 = matplanta(ii + 2).pmtipo
                tipo4 = matplanta(ii + 3).pmtipo
                tipo5 = matplanta(ii + 4).pmtipo
                ' The second solver block handles middle type 2222. Its solver,
                ' r_cl_a_cl_r_norm_pararel, also receives the entry and exit azimuths and returns
                ' a second centre and a second point (xcc1, ycc1, xs1, ys1). The propagation that
                ' follows matches the type 2 block.
                If tipo1 = 1 And tipo2 = 3 And tipo3 = 2222 And tipo4 = 3 And tipo5 = 1 Then
                    xll = matplanta(ii).pmxx
                    yll = matplanta(ii).pmyy
                    kaz1ll = matplanta(ii).pmaz
                    xlr = matplanta(ii + 1).pmxx
                    ylr = matplanta(ii + 1).pmyy
                    slr = matplanta(ii + 1).pmlongi
                    long1 = slr
                    param1 = matplanta(ii + 1).pmparam
                    rad = matplanta(ii + 2).pmradio
                    xrl = matplanta(ii + 3).pmxx
                    yrl = matplanta(ii + 3).pmyy
                    srl = matplanta(ii + 3).pmlongi
                    long2 = srl
                    param2 = matplanta(ii + 3).pmparam
                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    kaz1rr = matplanta(ii + 4).pmaz
                    tipoc = matplanta(ii + 5).pmtipo
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    sxll = xll
                    syll = yll
                    sxlr = xlr
                    sylr = ylr
                    sxrr = xrr
                    syrr = yrr
                    sxa = xa
                    sya = ya
                    ' Unlike the type 2 block, xc1 and yc1 are not replaced by the traced exit
                    ' point later on, so the exit check uses the position returned by this solver.
                    Call r_cl_a_cl_r_norm_pararel(xll, yll, xlr, ylr, xrr, yrr, xa, ya, rad, long1, long2, sali, lon, xefec2, yefec2, sgir, gjos, ljos, xcc, xs, ys, xcentro, ycentro, xefec1, yefec1, xc1, yc1, lclot, kaz1ll, kaz1rr, xcc1, ycc1, xs1, ys1)
                    ' The entry straight is rewritten exactly as in the type 2 block, with its
                    ' length and azimuth taken from ll to the solver's transition start.
                    dist1 = Sqrt((xll - xefec1) ^ 2 + (yll - yefec1) ^ 2)
                    Call halla_angulo_centesimal(xll, yll, xefec1, yefec1, azim)
                    kaz1ll = azim
                    matplanta(ii).pmlongi = dist1
                    matplanta(ii).pmaz = kaz1ll
                    matplanta(ii + 1).pmaz = kaz1ll
                    matplanta(ii + 1).pmxx = xefec1
                    matplanta(ii + 1).pmyy = yefec1
                    pktraz = 0
                    xtraz = matplanta(ii + 1).pmxx
                    ytraz = matplanta(ii + 1).pmyy
                    aztraz = matplanta(ii + 1).pmaz
                    longitraz = matplanta(ii + 1).pmlongi
                    radiotraz = matplanta(ii + 1).pmradio
                    paramtraz = matplanta(ii + 1).pmparam
                    trazoant = "recta"
                    trazopos = "arco"
                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = radiotraz
                    parampostraz = 0
                    Call analiza_clotoide()
                    matplanta(ii + 2).pmxx = xsal
                    matplanta(ii + 2).pmyy = ysal
                    matplanta(ii + 2).pmaz = azsal
                    matplanta(ii + 2).pmlongi = lclot
                    matplanta(ii + 2).pmXcentro = xcentro
                    matplanta(ii + 2).pmYcentro = ycentro

                    xcirc = matplanta(ii + 2).pmxx
                    ycirc = matplanta(ii + 2).pmyy
                    azcirc = matplanta(ii + 2).pmaz
                    radio = matplanta(ii + 2).pmradio
                    lcirc = matplanta(ii + 2).pmlongi
                    pktraz = 0
                    xtraz = xcirc
                    ytraz = ycirc
                    aztraz = azcirc
                    radiotraz = radio
                    longitraz = lcirc
                    Call analiza_circulo()
                    matplanta(ii + 3).pmxx = xsal
                    matplanta(ii + 3).pmyy = ysal
                    matplanta(ii + 3).pmaz = azsal
                    pktraz = 0
                    xtraz = matplanta(ii + 3).pmxx
                    ytraz = matplanta(ii + 3).pmyy
                    aztraz = matplanta(ii + 3).pmaz
                    longitraz = matplanta(ii + 3).pmlongi
                    radiotraz = matplanta(ii + 3).pmradio
                    paramtraz = matplanta(ii + 3).pmparam
                    trazoant = "arco"
                    trazopos = "recta"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                    radiopostraz = 0
                    parampostraz = 0
                    Call analiza_clotoide()
                    ' The traced end of the exit transition moves the start of the exit straight,
                    ' which is then re-measured to element ii + 5.
                    matplanta(ii + 4).pmxx = xsal
                    matplanta(ii + 4).pmyy = ysal
                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    dist2 = Sqrt((xrr - xa) ^ 2 + (yrr - ya) ^ 2)
                    Call halla_angulo_centesimal(xrr, yrr, xa, ya, azim)
                    kaz1rr = azim
                    matplanta(ii + 4).pmlongi = dist2
                    matplanta(ii + 4).pmaz = kaz1rr
                    ' As in the type 2 block, a following element of type 1 or 11 keeps its own
                    ' azimuth.
                    If tipoc <> 1 And tipoc <> 11 Then
                        matplanta(ii + 5).pmaz = kaz1rr
                    End If
                    Call halla_angulo_centesimal(sxll, syll, sxlr, sylr, azim)
                    kaz1ll = azim

                    dist1 = Sqrt((xll - xefec1) ^ 2 + (yll - yefec1) ^ 2)
                    Call halla_angulo_centesimal(xll, yll, xefec1, yefec1, azim)
                    aztan1 = azim
                    Call calcula_dif_ang(kaz1ll, aztan1, rad, difaz)
                    difent = difaz

                    Call halla_angulo_centesimal(sxrr, syrr, sxa, sya, azim)
                    kaz1rr = azim
                    dist2 = Sqrt((xc1 - xa) ^ 2 + (yc1 - ya) ^ 2)
                    Call halla_angulo_centesimal(xc1, yc1, xa, ya, azim)
                    aztan2 = azim
                    Call calcula_dif_ang(kaz1rr, aztan2, rad, difaz)
                    difsal = difaz
                    ' The tolerances are the same as in the type 2 block: each straight must be at
                    ' least 1 unit long, and each tangent must stay within 10 units of the
                    ' original, in either sense.
                    If dist1 < 1 Or dist2 < 1 Or (difent > 10 And difent < 390) Or (difsal > 10 And difsal < 390) Then
                        valido = False
                    Else
                        valido = True
                    End If

                    ii = ii + 4
                    Continue Do
                End If
            End If

            ' The third solver block handles middle type 222. Its solver,
            ' r_cl_a_cl_r_complementario, is driven by the transition parameters param1 and param2
            ' rather than by the lengths, and it does not take the stored azimuths.
            If ii + 4 < totmedio Then
                tipo1 = matplanta(ii).pmtipo
                tipo2 = matplanta(ii + 1).pmtipo
                tipo3 = matplanta(ii + 2).pmtipo
                tipo4 = matplanta(ii + 3).pmtipo
                tipo5 = matplanta(ii + 4).pmtipo
                If tipo1 = 1 And tipo2 = 3 And tipo3 = 222 And tipo4 = 3 And tipo5 = 1 Then
                    xll = matplanta(ii).pmxx
                    yll = matplanta(ii).pmyy
                    kaz1ll = matplanta(ii).pmaz
                    xlr = matplanta(ii + 1).pmxx
                    ylr = matplanta(ii + 1).pmyy
                    slr = matplanta(ii + 1).pmlongi
                    long1 = slr
                    param1 = matplanta(ii + 1).pmparam
                    rad = matplanta(ii + 2).pmradio
                    xrl = matplanta(ii + 3).pmxx
                    yrl = matplanta(ii + 3).pmyy
                    srl = matplanta(ii + 3).pmlongi
                    long2 = srl
                    param2 = matplanta(ii + 3).pmparam
                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    kaz1rr = matplanta(ii + 4).pmaz
                    tipoc = matplanta(ii + 5).pmtipo
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    sxll = xll
                    syll = yll
                    sxlr = xlr
                    sylr = ylr
                    sxrr = xrr
                    syrr = yrr
                    sxa = xa
                    sya = ya
                    ' The solver's xc2, yc2 serve as the new start of the entry transition, and
                    ' xt2, yt2 serve as the exit point used in the final check.
                    Call r_cl_a_cl_r_complementario(xll, yll, xlr, ylr, xrr, yrr, xa, ya, rad, param1, param2, sali, xcc1, ycc1, xefec2, xs1, ys1, xc2, yc2, xt1, yt1, xcc2, ycc2, xt2, yt2, xs, ys, xcentro, ycentro, lclot, pkc1, pkc2, gir1, gir2, xaux, yaux)
                    xefec1 = xc2
                    yefec1 = yc2

                    xc1 = xt2
                    yc1 = yt2
                    Call halla_angulo_centesimal(xll, yll, xefec1, yefec1, azim)
                    kaz1ll = azim
                    dist1 = Sqrt((xll - xefec1) ^ 2 + (yll - yefec1) ^ 2)

                    ' The entry straight, the two transitions and the arc are then rewritten with
                    ' the same sequence of analiza_clotoide and analiza_circulo calls as in the
                    ' other two blocks.
                    matplanta(ii).pmlongi = dist1
                    matplanta(ii).pmaz = kaz1ll
                    matplanta(ii + 1).pmaz = kaz1ll
                    matplanta(ii + 1).pmxx = xefec1
                    matplanta(ii + 1).pmyy = yefec1
                    pktraz = 0
                    xtraz = matplanta(ii + 1).pmxx
                    ytraz = matplanta(ii + 1).pmyy
                    aztraz = matplanta(ii + 1).pmaz
                    longitraz = matplanta(ii + 1).pmlongi
                    radiotraz = matplanta(ii + 1).pmradio
                    paramtraz = matplanta(ii + 1).pmparam
                    trazoant = "recta"
                    trazopos = "arco"
                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = radiotraz
                    parampostraz = 0
                    Call analiza_clotoide()
                    matplanta(ii + 2).pmxx = xsal
                    matplanta(ii + 2).pmyy = ysal
                    matplanta(ii + 2).pmaz = azsal
                    matplanta(ii + 2).pmlongi = lclot
                    matplanta(ii + 2).pmXcentro = xcentro
                    matplanta(ii + 2).pmYcentro = ycentro

                    xcirc = matplanta(ii + 2).pmxx
                    ycirc = matplanta(ii + 2).pmyy
                    azcirc = matplanta(ii + 2).pmaz
                    radio = matplanta(ii + 2).pmradio
                    lcirc = matplanta(ii + 2).pmlongi
                    pktraz = 0
                    xtraz = xcirc
                    ytraz = ycirc
                    aztraz = azcirc
                    radiotraz = radio
                    longitraz = lcirc
                    Call analiza_circulo()
                    matplanta(ii + 3).pmxx = xsal
                    matplanta(ii + 3).pmyy = ysal
                    matplanta(ii + 3).pmaz = azsal
                    pktraz = 0
                    xtraz = matplanta(ii + 3).pmxx
                    ytraz = matplanta(ii + 3).pmyy
                    aztraz = matplanta(ii + 3).pmaz
                    longitraz = matplanta(ii + 3).pmlongi
                    radiotraz = matplanta(ii + 3).pmradio
                    paramtraz = matplanta(ii + 3).pmparam
                    trazoant = "arco"
                    trazopos = "recta"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                    radiopostraz = 0
                    parampostraz = 0
                    Call analiza_clotoide()
                    matplanta(ii + 4).pmxx = xsal
                    matplanta(ii + 4).pmyy = ysal

                    ' The exit straight is re-measured from the traced end of the exit transition,
                    ' but the check below measures from xt2, yt2 as returned by the solver.
                    xrr = matplanta(ii + 4).pmxx
                    yrr = matplanta(ii + 4).pmyy
                    xa = matplanta(ii + 5).pmxx
                    ya = matplanta(ii + 5).pmyy
                    dist2 = Sqrt((xrr - xa) ^ 2 + (yrr - ya) ^ 2)
                    Call halla_angulo_centesimal(xrr, yrr, xa, ya, azim)
                    kaz1rr = azim
                    matplanta(ii + 4).pmlongi = dist2
                    matplanta(ii + 4).pmaz = kaz1rr
                    If tipoc <> 1 And tipoc <> 11 Then
                        matplanta(ii + 5).pmaz = kaz1rr
                    End If
                    Call halla_angulo_centesimal(sxll, syll, sxlr, sylr, azim)
                    kaz1ll = azim

                    ' The entry check uses xc2, yc2, which are the same values as xefec1, yefec1
                    ' above.
                    dist1 = Sqrt((xll - xc2) ^ 2 + (yll - yc2) ^ 2)
                    Call halla_angulo_centesimal(xll, yll, xc2, yc2, azim)
                    aztan1 = azim
                    Call calcula_dif_ang(kaz1ll, aztan1, rad, difaz)
                    difent = difaz

                    Call halla_angulo_centesimal(sxrr, syrr, sxa, sya, azim)
                    kaz1rr = azim
                    dist2 = Sqrt((xt2 - xa) ^ 2 + (yt2 - ya) ^ 2)
                    Call halla_angulo_centesimal(xt2, yt2, xa, ya, azim)
                    aztan2 = azim
                    Call calcula_dif_ang(kaz1rr, aztan2, rad, difaz)
                    difsal = difaz
                    ' Only a failing 222 group advances the index and continues the loop. A
                    ' passing 222 group falls through to the exit below, so no later group is
                    ' examined.
                    If dist1 < 1 Or dist2 < 1 Or (difent > 10 And difent < 390) Or (difsal > 10 And difsal < 390) Then
                        valido = False
                        ii = ii + 4
                        Continue Do
                    End If
                End If
            End If
            ' This is reached whenever no group matched at the current index, or after a 222 group
            ' that passed its check.
            Exit Do
        Loop
    End Sub

#End Region

End Class
