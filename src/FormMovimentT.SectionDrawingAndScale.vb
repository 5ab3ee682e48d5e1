' Draws a cross-section profile from the rows of matcortes onto the ventatu picture box, and works
' out the world-to-pixel mapping for ventatu and ventaplan. dibuja_seccion reads colors and grid
' settings from the dataconvert.cfg random-access file. It then sets the visible world window for
' the current zoom mode through the calculo_tamaño_* routines. Next it walks matcortes as a pen
' path: each row moves the current point (xtrazo, ytrazo) by a point, line or arc, and passes
' pixel endpoints to pinta_circulo, pinta_recta or pinta_arco3 through shared form fields. The
' calculo routines must run before any drawing, because they set escala, increx and increy, which
' every conversion reads.
Imports System.Math
Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the section image from scratch on each call: it replaces the backing bitmap, picks
    ''' the world window from zoom, then replays every cut row in order as one continuous path whose
    ''' current point carries from row to row.
    ''' </summary>
    Private Sub dibuja_seccion()
        Dim l As Integer
        Dim beta, e0, e1, gamm, n0, n1, t0, t1, fi0, fi1 As Double
        Dim distx2, disty2 As Double
        Dim deltay0 As Double
        Dim deltax0 As Double
        Dim area1 As Double
        Dim area2_1 As Double
        Dim area2_2 As Double
        Dim area2 As Double
        Dim xc1, xc2, yc1, yc2, t2, r2 As Double
        Dim xxcen1, yycen1 As Double
        Dim xxcen2, yycen2 As Double
        Dim xpos1, xpos2, ypos1, ypos2 As Double
        Dim xxo1, yyo1, rr1 As Double
        Dim xi1, yi1, xf1, yf1, Am1, Bm1, Aa, Ba, Di, Ea As Double
        Dim centro As String
        Dim dist, distt As Double
        Dim tg As Double
        Dim vuelta As Integer
        Dim longarco, acimut, dguion, dd As Double
        Dim dibuj As String
        Dim pp, pp1, xa, ya, xb, yb As Double
        Dim xq, yq, xj, yj As Double
        Dim xxx1, yyy1, xxx2, yyy2 As Double
        Dim angudan As Single

        Dim av As Double
        Dim ff As Double
        Dim h, hh As Double
        Dim x, y As Double
        Dim xxt, yyt, xxi, yyi As Double

        Dim ik As Integer
        Dim lx0, ly0 As Single
        Dim pp0 As Double
        Dim fi, cosfi, sinfi, beta0, beta1, lx2, ly2, pp2 As Double
        Dim lx1, ly1 As Single
        Dim xx0, yy0, enhiesta, tgg, distyy, x1, y1, x2, y2, coss, sinn, angu, angarco, angini2, angfin2, angini3, angfin3 As Double
        Dim primero, haycambios As Boolean
        Dim destino As String
        Dim quecambio As String
        Dim primerarco As Boolean
        Dim distan As Double
        Dim lx, ly As Double
        Dim newxx1, newyy1, newxx2, newyy2, newxxar, newyyar, newxxar2, newyyar2 As Double
        Dim xxt1, xxt2, yyt1, yyt2 As Double
        Dim longi, distan0, distan1, xmin1, xmin2, ymin1, ymin2 As Double
        Dim distan2, xmin3, xmin4, ymin3, ymin4 As Double
        Dim newxxar3, newyyar3, distan3 As Double

        Dim ix1, ix2, iy1, iy2 As Double
        Dim radioo, r1, rt2, ang1, ang2 As Double

        Dim a, b As Double

        Dim xtrazo, ytrazo As Double
        Dim totidegrids As Integer

        Dim regash As New regisconfig
        Dim cc As Color
        Dim ca As Color
        Dim ck As Color
        Dim ct As Color
        Dim cl As Color
        Dim crn As Color

        Dim longitud As Integer
        Dim archivo As Integer

        ' The record length is Len(regash), so records 4 to 6 are read with the same layout used
        ' to write them. Record 1 is overwritten with a newly constructed regisconfig whose only
        ' field set here is ccheck1 = True.
        longitud = Len(regash)
        archivo = FreeFile()
        FileOpen(archivo, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
        regash.ccheck1 = True
        FilePut(archivo, regash, 1)
        FileGet(archivo, regash, 4)
        activagrids = regash.ccheck1
        gridxys = regash.cd1
        totidegrids = regash.cd2
        FileGet(archivo, regash, 5)
        autogrids = regash.ccheck1
        cc = Color.FromArgb(regash.cd1)
        ca = Color.FromArgb(regash.cd2)
        cl = Color.FromArgb(regash.cd3)
        ck = Color.FromArgb(regash.cd4)
        FileGet(archivo, regash, 6)
        ct = Color.FromArgb(regash.cd1)
        crn = Color.FromArgb(regash.cd2)
        FileClose(archivo)

        ' A stored zero in either grid setting falls back to 5.
        If gridxys = 0 Then gridxys = 5
        If totidegrids = 0 Then totidegrids = 5

        ' With no cuts the sub returns here, after the config file has already been written and
        ' closed but before the picture or the view is touched.
        If totcortes = 0 Then Exit Sub


        ventatu.BackColor = cc
        ' The old Graphics objects and the previous image are disposed only after the new bitmap
        ' is in place. This way ventatu never shows a disposed image, and g always draws onto the
        ' bitmap it displays.
        If g IsNot Nothing Then g.Dispose()
        If gmom IsNot Nothing Then gmom.Dispose()
        Dim bmpant As Image = ventatu.Image
        bmp = New Bitmap(ventatu.Width, ventatu.Height)
        g = Graphics.FromImage(bmp)
        ventatu.Image = bmp
        If bmpant IsNot Nothing Then bmpant.Dispose()
        gmom = ventatu.CreateGraphics()

        ' Takes the extent of columns 1 and 2 of mattramos over rows 1 to totlimites: t0/fi0
        ' become the min/max of column 1, and t1/fi1 the min/max of column 2.
        t0 = mattramos(1, 1)
        t1 = mattramos(1, 2)
        fi0 = t0
        fi1 = t1
        For l = 1 To totlimites
            If mattramos(l, 1) < t0 Then t0 = mattramos(l, 1)
            If mattramos(l, 1) > fi0 Then fi0 = mattramos(l, 1)
            If mattramos(l, 2) < t1 Then t1 = mattramos(l, 2)
            If mattramos(l, 2) > fi1 Then fi1 = mattramos(l, 2)
        Next
        ' Zoom 0 fits that extent with a margin. It stores the resulting window as the fixed
        ' window, and stores the scale as escalatot for the zoom-out limit below.
        If zoom = 0 Then
            xmin = t0
            xmax = fi0
            ymin = t1
            ymax = fi1
            calculo_tamaño_visu_tu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            t0 = xminfijo
            fi0 = xmaxfijo
            escalatot = escala
        End If
        If zoom = 1 Then
            ' Zoom 1 zooms in by trimming a quarter of the fixed window off each side. For
            ' example, x 0..100 becomes 25..75, half the width around the same center.
            distt = (xmaxfijo - xminfijo) / 4
            disty2 = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + distt
            xmax = xmaxfijo - distt
            ymin = yminfijo + disty2
            ymax = ymaxfijo - disty2
            calculo_tamaño_proporcional_tu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        If zoom = 2 Then
            ' Zoom 2 doubles the window around its center (0..100 becomes -50..150). It is skipped
            ' once escala has fallen below half of the full-fit escalatot.
            If Not (escala < escalatot / 2) Then
                distt = (xmaxfijo - xminfijo) / 2
                disty2 = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - distt
                xmax = xmaxfijo + distt
                ymin = yminfijo - disty2
                ymax = ymaxfijo + disty2
                calculo_tamaño_proporcional_tu()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If
        If zoom = 3 Then
            ' Zoom 3 fits the window held in cxxmin/cxxmax/cyymin/cyymax.
            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax
            calculo_tamaño_proporcional_tu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        If zoom = 7 Then
            ' Zoom 7 changes no window; it only restores the previous zoom mode value.
            zoom = zoomant
        End If
        pintacolor = ca
        pintatipolinea = 1
        ' Two passes over all cuts. z equals ik, so the ik 3 to 5 lines are never reached.
        ' Coordinates are divided by z, which halves them on the second pass.
        For ik = 1 To 2
            d = 1
            If ik = 1 Then z = 1
            If ik = 2 Then z = 2
            If ik = 3 Then z = 3
            If ik = 4 Then z = 4
            If ik = 5 Then z = 5

            For l = 1 To totcortes

                n0 = matcortes(l, 1)
                n1 = matcortes(l, 2)
                beta = matcortes(l, 3)
                e1 = matcortes(l, 4)
                radio = matcortes(l, 5)

                dibuj = Trim(matcortesstr(l, 1))
                centro = Trim(matcortesstr(l, 2))
                ' Accepts "fa"/"tr" as aliases for "NO"/"SI" in the arc side flag.
                If centro = "fa" Then centro = "NO"
                If centro = "tr" Then centro = "SI"


                n0 = n0 / (z / d)
                n1 = n1 / (z / d)



                ' "Punto I" starts the path. It draws a 3-pixel circle at the point and makes the
                ' point the current pen position. On the second pass the point is also shifted one
                ' unit left after halving.
                If dibuj = "Punto I" Then
                    If ik = 2 Then
                        n0 -= 1
                    End If
                    deltax0 = (n0 - xmin)
                    deltay0 = (n1 - ymin)
                    ' World to pixel: subtract the window minimum, multiply by escala and add the
                    ' centering offset. The y value is then flipped against the control height
                    ' with a 3-pixel inset, so world y increases upward.
                    lx0 = deltax0 * escala + increx
                    ly0 = deltay0 * escala + increy
                    radio = 3
                    xextremo1 = lx0
                    yextremo1 = ly0
                    yextremo1 = ventatu.Height - yextremo1 - 3
                    pinta_circulo()
                    xtrazo = n0
                    ytrazo = n1
                End If


                ' "Línea HV" treats (n0, n1) as a displacement from the current point, draws to
                ' the result and moves the pen there.
                If dibuj = "Línea HV" Then

                    n0 = xtrazo + n0
                    n1 = ytrazo + n1

                    deltax0 = xtrazo - xmin
                    deltay0 = ytrazo - ymin

                    lx0 = deltax0 * escala + increx
                    ly0 = deltay0 * escala + increy

                    deltax0 = (n0 - xmin)
                    deltay0 = (n1 - ymin)

                    lx1 = deltax0 * escala + increx
                    ly1 = deltay0 * escala + increy


                    xextremo1 = lx0
                    yextremo1 = ly0
                    yextremo1 = ventatu.Height - yextremo1 - 3
                    xextremo2 = lx1
                    yextremo2 = ly1
                    yextremo2 = ventatu.Height - yextremo2 - 3

                    pinta_recta()

                    xtrazo = n0
                    ytrazo = n1

                End If

                If dibuj = "Línea PD" Then

                    ' "Línea PD" takes n0 as the horizontal run and beta as a percent grade. For
                    ' example, n0 = 10 and beta = 2 gives a rise of 0.2, and the segment is then
                    ' drawn relative to the current point.
                    n1 = n0 * beta / 100

                    n0 = xtrazo + n0
                    n1 = ytrazo + n1

                    deltax0 = xtrazo - xmin
                    deltay0 = ytrazo - ymin

                    lx0 = deltax0 * escala + increx
                    ly0 = deltay0 * escala + increy

                    deltax0 = (n0 - xmin)
                    deltay0 = (n1 - ymin)

                    lx1 = deltax0 * escala + increx
                    ly1 = deltay0 * escala + increy


                    xextremo1 = lx0
                    yextremo1 = ly0
                    yextremo1 = ventatu.Height - yextremo1 - 3
                    xextremo2 = lx1
                    yextremo2 = ly1
                    yextremo2 = ventatu.Height - yextremo2 - 3

                    pinta_recta()

                    xtrazo = n0
                    ytrazo = n1

                End If

                ' "Línea F" draws to the absolute point (n0, n1), not to an offset.
                If dibuj = "Línea F" Then


                    deltax0 = xtrazo - xmin
                    deltay0 = ytrazo - ymin

                    lx0 = deltax0 * escala + increx
                    ly0 = deltay0 * escala + increy

                    deltax0 = (n0 - xmin)
                    deltay0 = (n1 - ymin)

                    lx1 = deltax0 * escala + increx
                    ly1 = deltay0 * escala + increy


                    xextremo1 = lx0
                    yextremo1 = ly0
                    yextremo1 = ventatu.Height - yextremo1 - 3
                    xextremo2 = lx1
                    yextremo2 = ly1
                    yextremo2 = ventatu.Height - yextremo2 - 3

                    pinta_recta()

                    xtrazo = n0
                    ytrazo = n1

                End If


                ' "Arc CA" has its center at (n0, n1). The radius is the distance from the current
                ' point to that center, and e1 is the swept angle. The direction is forced to "D",
                ' so the "I" branches here never run.
                If dibuj = "Arc CA" Then
                    radio = Sqrt(((xtrazo - n0) ^ 2) + ((ytrazo - n1) ^ 2))
                    dibuj = "D"

                    coss = (ytrazo - n1)
                    sinn = (xtrazo - n0)
                    ' Atan2(dy, dx) gives the angle of the center-to-current-point radius, which
                    ' is shifted into 0..2π before conversion.
                    angini = Atan2(coss, sinn)

                    If angini < 0 Then
                        angini = 2 * pi + angini
                    End If
                    angconvert = angini
                    conver_pi_cen()
                    angini = angconvert


                    If dibuj = "D" Then
                        ' After conversion, the angle is treated on a 400-unit full turn. Adding a
                        ' quarter turn (100) and wrapping at 400 turns the radial direction into
                        ' the heading passed to pinta_arco3 as acimuttrazo.
                        angini = angini + 100
                        If angini > 400 Then angini = angini - 400
                    End If
                    If dibuj = "I" Then
                        angini = angini - 100
                        If angini < 0 Then angini = angini + 400
                    End If

                    ' Arc length = 2π·radio·e1/400. For example, radio 10 and e1 = 100 gives about
                    ' 15.708, a quarter circle.
                    longarco = 2 * pi * radio * e1 / 400
                    If dibuj = "D" Then
                        ' The sign of radiotrazo carries the turn side to pinta_arco3: positive
                        ' for "D" and negative for "I".
                        radiotrazo = radio
                    Else
                        radiotrazo = -radio
                    End If
                    xxtrazo = xtrazo
                    yytrazo = ytrazo
                    longitrazo = longarco
                    acimuttrazo = angini
                    pinta_arco3()
                    ' pinta_arco3 leaves the arc end in xxxpos/yyypos, which becomes the new
                    ' current point.
                    xtrazo = xxxpos
                    ytrazo = yyypos

                End If

                ' "Arc A" works the same way as "Arc CA", but with the center fixed at the origin
                ' (0, 0).
                If dibuj = "Arc A" Then
                    radio = Sqrt(((xtrazo - 0) ^ 2) + ((ytrazo - 0) ^ 2))
                    dibuj = "D"

                    coss = (ytrazo - 0)
                    sinn = (xtrazo - 0)
                    angini = Atan2(coss, sinn)

                    If angini < 0 Then
                        angini = 2 * pi + angini
                    End If
                    angconvert = angini
                    conver_pi_cen()
                    angini = angconvert


                    If dibuj = "D" Then
                        angini = angini + 100
                        If angini > 400 Then angini = angini - 400
                    End If
                    If dibuj = "I" Then
                        angini = angini - 100
                        If angini < 0 Then angini = angini + 400
                    End If

                    longarco = 2 * pi * radio * e1 / 400
                    If dibuj = "D" Then
                        radiotrazo = radio
                    Else
                        radiotrazo = -radio
                    End If
                    xxtrazo = xtrazo
                    yytrazo = ytrazo
                    longitrazo = longarco
                    acimuttrazo = angini
                    pinta_arco3()
                    xtrazo = xxxpos
                    ytrazo = yyypos

                End If


                ' "Arc FR" draws an arc of radius radio from the current point to (n0, n1). It
                ' first solves for the circle center through both points.
                If dibuj = "Arc FR" Then

                    newxx1 = xtrazo
                    newyy1 = ytrazo

                    ' When the two points share an x or a y, the radius and that coordinate are
                    ' nudged by tiny amounts so that ff below is never zero. Flags record each
                    ' nudge so it can be undone afterwards.
                    If xtrazo = n0 Or ytrazo = n1 Then
                        radio += 0.00001
                        hh = -1
                    Else
                        hh = 0
                    End If
                    If xtrazo = n0 Then
                        n0 += 0.000001
                        newxxar = -1
                    Else
                        newxxar = 0
                    End If
                    If ytrazo = n1 Then
                        n1 += 0.000001
                        newyyar = -1
                    Else
                        newyyar = 0
                    End If

                    newxx2 = n0
                    newyy2 = n1

                    ' x and y are each point's circle equation without the center terms.
                    ' Subtracting them gives the line av·cx + ff·cy = h, so cy = xxt − yyt·cx.
                    x = Pow(newxx1, 2) + Pow(newyy1, 2) - Pow(radio, 2)
                    y = Pow(newxx2, 2) + Pow(newyy2, 2) - Pow(radio, 2)

                    h = y - x
                    av = 2 * (newxx2 - newxx1)
                    ff = 2 * (newyy2 - newyy1)

                    xxt = h / ff
                    If h = 0 Then xxt = 0

                    yyt = av / ff
                    If av = 0 Then yyt = 0
                    ' If ff is zero, both line coefficients are replaced by 999999.
                    If ff = 0 Then
                        xxt = 999999
                        yyt = 999999
                    End If

                    ' Substituting cy into the first circle gives x2·cx² + y2·cx + lx2 = 0, whose
                    ' two roots xxi and yyi are the candidate center x values.
                    x2 = Pow(yyt, 2) + 1
                    y2 = (2 * newyy1 * yyt) - (2 * xxt * yyt) - (2 * newxx1)
                    lx2 = -(2 * newyy1 * xxt) + Pow(xxt, 2) + x

                    ' If the points are more than 2·radio apart, the discriminant is negative and
                    ' Sqrt returns NaN, which carries into the center.
                    xxi = (-y2 + Sqrt(Pow(y2, 2) - (4 * x2 * lx2))) / (2 * x2)
                    yyi = (-y2 - Sqrt(Pow(y2, 2) - (4 * x2 * lx2))) / (2 * x2)

                    ' Of the two candidate centers, the one with the smaller y is kept. For
                    ' example, from (0,0) to (2,2) with radio 2, the candidates are (2,0) and
                    ' (0,2), and (2,0) is chosen.
                    xxx1 = xxt - (yyt * xxi)
                    yyy1 = xxt - (yyt * yyi)
                    If xxx1 < yyy1 Then
                        xxx2 = xxi
                        yyy2 = xxx1
                    Else
                        xxx2 = yyi
                        yyy2 = yyy1
                    End If

                    xxx2 = Round(xxx2, 3)
                    yyy2 = Round(yyy2, 3)

                    ' Undoes the nudges so the stored end point and the radius used for the arc
                    ' length are the originals.
                    If hh = -1 Then
                        radio -= 0.00001
                    End If
                    If newxxar = -1 Then
                        n0 -= 0.000001
                    End If
                    If newyyar = -1 Then
                        n1 -= 0.000001
                    End If

                    ' centro "NO" draws turning "D", and any other value draws "I". The start
                    ' heading gets the matching ±100 shift, while angini2 keeps the unshifted
                    ' radial angle.
                    If UCase(centro) = "NO" Then
                        dibuj = "D"
                    Else
                        dibuj = "I"
                    End If

                    coss = (ytrazo - yyy2)
                    sinn = (xtrazo - xxx2)
                    angini = Atan2(coss, sinn)
                    If angini < 0 Then
                        angini = 2 * pi + angini
                    End If
                    angconvert = angini
                    conver_pi_cen()
                    angini = angconvert
                    angini2 = angini
                    If dibuj = "D" Then
                        angini = angini + 100
                        If angini > 400 Then angini = angini - 400
                    End If
                    If dibuj = "I" Then
                        angini = angini - 100
                        If angini < 0 Then angini = angini + 400
                    End If

                    If UCase(centro) = "NO" Then
                        dibuj = "D"
                    Else
                        dibuj = "I"
                    End If

                    coss = (n1 - yyy2)
                    sinn = (n0 - xxx2)
                    angfin = Atan2(coss, sinn)
                    If angfin < 0 Then
                        angfin = 2 * pi + angfin
                    End If
                    angconvert = angfin
                    conver_pi_cen()
                    angfin = angconvert
                    angfin2 = angfin
                    If dibuj = "D" Then
                        angfin = angfin + 100
                        If angfin > 400 Then angfin = angfin - 400
                    End If
                    If dibuj = "I" Then
                        angfin = angfin - 100
                        If angfin < 0 Then angfin = angfin + 400
                    End If

                    ' The sweep e1 runs from the start radial angle to the end radial angle in the
                    ' chosen direction, wrapping through 400. For example, with "NO", angini2 =
                    ' 350 and angfin2 = 50 gives 400 − 350 + 50 = 100.
                    If UCase(centro) = "NO" Then
                        If angini2 < angfin2 Then
                            e1 = angfin2 - angini2
                        Else
                            e1 = 400 - angini2 + angfin2
                        End If
                    Else
                        If angini2 > angfin2 Then
                            e1 = angini2 - angfin2
                        Else
                            e1 = 400 - angfin2 + angini2
                        End If
                    End If


                    longarco = 2 * pi * radio * e1 / 400
                    If dibuj = "D" Then
                        radiotrazo = radio
                    Else
                        radiotrazo = -radio
                    End If
                    xxtrazo = xtrazo
                    yytrazo = ytrazo
                    longitrazo = longarco
                    acimuttrazo = angini
                    pinta_arco3()
                    xtrazo = xxxpos
                    ytrazo = yyypos

                End If

            Next
        Next

        ' When cotarasan is nonzero, a one-unit horizontal tick from x = −0.5 to 0.5 at y = 0 is
        ' drawn in color cl, using the same mapping as the path.
        If cotarasan <> 0 Then
            x1 = -0.5
            y1 = 0
            x2 = 0.5
            y2 = 0

            deltax0 = (x1 - xmin)
            deltay0 = (y1 - ymin)

            lx0 = deltax0 * escala + increx
            ly0 = deltay0 * escala + increy

            deltax0 = (x2 - xmin)
            deltay0 = (y2 - ymin)

            lx1 = deltax0 * escala + increx
            ly1 = deltay0 * escala + increy


            xextremo1 = lx0
            yextremo1 = ly0
            xextremo2 = lx1
            yextremo2 = ly1

            pintacolor = cl
            pintatipolinea = 1

            yextremo1 = ventatu.Height - yextremo1 - 3
            yextremo2 = ventatu.Height - yextremo2 - 3

            pinta_recta()
        End If


    End Sub

    ''' <summary>
    ''' Fits the world box into ventaplan, leaving a 20-pixel margin on every side. It uses the
    ''' smaller of the two axis scales so that the whole box fits without distortion.
    ''' </summary>
    Private Sub calculo_tamaño_visu()

        Dim escala1, escala2 As Object
        Dim ancho_canvas, alto_canvas As Object

        ancho_canvas = ventaplan.Width - 40
        alto_canvas = ventaplan.Height - 40

        escala1 = ancho_canvas / (xmax - xmin)
        escala2 = alto_canvas / (ymax - ymin)
        If escala2 < escala1 Then
            escala = escala2
        Else
            escala = escala1
        End If
        ' The offsets center the leftover space plus the margin. For example, in a 440×340 control
        ' showing x 0..100 and y 0..50, the canvas is 400×300, so escala = min(4, 6) = 4, increx =
        ' 20 and increy = 70.
        increx = (ancho_canvas - ((xmax - xmin) * escala)) / 2 + 20
        increy = (alto_canvas - ((ymax - ymin) * escala)) / 2 + 20
        increxx = increx
        increyy = increy
        ' Back-projects the control's pixel edges into world units. In the example above, x spans
        ' −5..105 and y spans −17.5..67.5; the callers keep these as the fixed window.
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventaplan.Width - increx) / escala) + xmin
        yminventa = ((ventaplan.Height - ventaplan.Height - increy) / escala) + ymin
        ymaxventa = ((ventaplan.Height - 0 - increy) / escala) + ymin

    End Sub

    ''' <summary>
    ''' Same fit as calculo_tamaño_visu, but measured on ventatu, the section picture box.
    ''' </summary>
    Private Sub calculo_tamaño_visu_tu()

        Dim escala1, escala2 As Object
        Dim ancho_canvas, alto_canvas As Object

        ancho_canvas = ventatu.Width - 40
        alto_canvas = ventatu.Height - 40

        escala1 = ancho_canvas / (xmax - xmin)
        escala2 = alto_canvas / (ymax - ymin)
        If escala2 < escala1 Then
            escala = escala2
        Else
            escala = escala1
        End If
        increx = (ancho_canvas - ((xmax - xmin) * escala)) / 2 + 20
        increy = (alto_canvas - ((ymax - ymin) * escala)) / 2 + 20
        increxx = increx
        increyy = increy
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventatu.Width - increx) / escala) + xmin
        yminventa = ((ventatu.Height - ventatu.Height - increy) / escala) + ymin
        ymaxventa = ((ventatu.Height - 0 - increy) / escala) + ymin

    End Sub

    ''' <summary>
    ''' Fits without the 20-pixel margin, filling the whole ventaplan. If either extent is zero it
    ''' returns early, leaving escala, the offsets and the window values from the previous call.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional()

        Dim escala1, escala2 As Object
        Dim ancho_canvas, alto_canvas As Object


        ancho_canvas = ventaplan.Width
        alto_canvas = ventaplan.Height
        If (xmax - xmin = 0) Or (ymax - ymin = 0) Then
            Exit Sub
        End If

        escala1 = ancho_canvas / (xmax - xmin)
        escala2 = alto_canvas / (ymax - ymin)
        If escala2 < escala1 Then
            escala = escala2
        Else
            escala = escala1
        End If
        increy = (alto_canvas - ((ymax - ymin) * escala)) / 2
        increx = (ancho_canvas - ((xmax - xmin) * escala)) / 2
        increxx = increx
        increyy = increy
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventaplan.Width - increx) / escala) + xmin
        yminventa = ((ventaplan.Height - ventaplan.Height - increy) / escala) + ymin
        ymaxventa = ((ventaplan.Height - increy) / escala) + ymin


    End Sub


    ''' <summary>
    ''' Margin-free fit measured on ventatu. It is used by the zoom modes so a zoomed window fills
    ''' the control; a zero extent leaves the earlier scale and window in place.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional_tu()

        Dim escala1, escala2 As Object
        Dim ancho_canvas, alto_canvas As Object


        ancho_canvas = ventatu.Width
        alto_canvas = ventatu.Height
        If (xmax - xmin = 0) Or (ymax - ymin = 0) Then
            Exit Sub
        End If

        escala1 = ancho_canvas / (xmax - xmin)
        escala2 = alto_canvas / (ymax - ymin)
        If escala2 < escala1 Then
            escala = escala2
        Else
            escala = escala1
        End If
        increy = (alto_canvas - ((ymax - ymin) * escala)) / 2
        increx = (ancho_canvas - ((xmax - xmin) * escala)) / 2
        increxx = increx
        increyy = increy
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventatu.Width - increx) / escala) + xmin
        yminventa = ((ventatu.Height - ventatu.Height - increy) / escala) + ymin
        ymaxventa = ((ventatu.Height - increy) / escala) + ymin


    End Sub


End Class
