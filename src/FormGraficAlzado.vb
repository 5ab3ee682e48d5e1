' Draws a chart of height against chainage into the picture boxes ventaalza and VentaFondo. Each
' record in alist is a point, with mapk across and macota up; points are joined by straight legs,
' and a parabolic curve is drawn wherever malongi is nonzero, over an optional grid and the
' background segments in alistLongi. Settings and colours are read from records 12 to 14 of
' dataconvert.cfg. The value of zoom then decides how the window xmin..ymax and the scales escalax
' and escalay are set, and the window the calculo_ routines leave in xminventa..ymaxventa is
' copied into xminfijo..ymaxfijo. Every shape is drawn by loading the shared fields
' xextremo1..yextremo2, pintacolor, pintatipolinea and radio and then calling a pinta_ routine, so
' those fields must be set just before each call. A world point becomes a pixel as (value - min) *
' scale + offset, and y is flipped against the box height.
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    Private Sub dibuja_alzado()
        ' A bitmap cannot be made with zero width or height, so a collapsed box leaves the method
        ' before anything is allocated.
        If ventaalza.Width = 0 Or ventaalza.Height = 0 Then Exit Sub
        ' These blank images are in place before the early exits below, so the boxes show
        ' empty when there is nothing to draw.
        ' Only the bitmaps these boxes show are released: bmp and bmp2 are shared, and another
        ' graphic window may still show the ones it made.
        If g IsNot Nothing Then g.Dispose()
        If bmp IsNot Nothing And ventaalza.Image Is bmp Then bmp.Dispose()
        bmp = New Bitmap(ventaalza.Width, ventaalza.Height)
        g = Graphics.FromImage(bmp)
        ventaalza.Image = bmp
        If g2 IsNot Nothing Then g2.Dispose()
        If bmp2 IsNot Nothing And VentaFondo.Image Is bmp2 Then bmp2.Dispose()
        bmp2 = New Bitmap(VentaFondo.Width, VentaFondo.Height)
        g2 = Graphics.FromImage(bmp2)
        VentaFondo.Image = bmp2
        Dim c As Integer, d As Integer
        Dim regC As New regisconfig
        Dim liFon As Color, liAla As Color, liRoj As Color, liGri As Color
        Dim yl1 As Double

        Dim x1, y1, x2, y2 As Single

        Dim txmin As Double, tymin As Double, txmax As Double, tymax As Double
        Dim resist As Double, nsal As Double

        Dim difer As Double, difer2 As Double

        Dim x3, y3 As Single
        Dim ro, zz As Double
        Dim vertice, todosvertices(,) As Double
        Dim regM As regismatalza, regisfonarray As regisfondo
        Dim longi As Double, areabex1 As Double, areabey1 As Double
        Dim versale As Double, verticepre As Double
        Dim postot As Integer
        Dim limicolre As Color, limicol As Color
        Dim numero As Double
        Dim kk3 As Single, kk4 As Single, kk1 As Double, kk2 As Double, kname As Double
        Dim liata As Double, liatapre As Double, liatavert2 As Double, hasiatavert2 As Double
        Dim hasiatram1 As Double, hasiatram2 As Double, hasiatramcda1 As Double, hasiatramcda2 As Double
        Dim hasiatramcda2pre As Double, phi As Double
        Dim cota As Double
        Dim longreg As Integer, nfile As Integer, numdivx As Integer, numdivy As Integer
        Dim ejex As Double, ejey As Double, gradlong As Integer
        ' Rows run from 0 to 55; the curve routine below fills rows 1 to 31.
        ReDim todosvertices(55, 2)

        Dim kxx4 As Single
        Dim ue As Double
        Dim xp, yp, Increxdb, Increydb, xk, yk, xt, yt As Double
        Dim xp2, yp2, xk2, yk2 As Single
        Dim kkk1, kkk2 As Double

        ' Random-access records have a fixed length, which Len of the structure supplies; FileGet
        ' and FilePut then address whole records by number.
        longreg = Len(regC)
        nfile = FreeFile()
        FileOpen(nfile, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longreg)
        ' Record 100 receives the structure as it stands, and record 1 is then written with
        ' ccheck1 set to True, before the settings are read back from records 12, 13 and 14.
        FilePut(nfile, regC, 100)
        regC.ccheck1 = True
        FilePut(nfile, regC, 1)
        ' Record 12 holds the grid settings: whether the grid is on, the manual steps in x and y,
        ' and the numbers of divisions the automatic grid uses.
        FileGet(nfile, regC, 12)
        activagrida = regC.ccheck1
        gridxa = regC.cd1
        gridya = regC.cd2
        numdivx = CInt(regC.cd3)
        numdivy = CInt(regC.cd4)
        ' Record 13 holds the automatic-grid flag and four ARGB colours: background, legs, curves,
        ' and the highlight for the selected point.
        FileGet(nfile, regC, 13)
        autogrida = regC.ccheck1
        liFon = Color.FromArgb(CInt(regC.cd1))
        limicol = Color.FromArgb(CInt(regC.cd2))
        liRoj = Color.FromArgb(CInt(regC.cd3))
        limicolre = Color.FromArgb(CInt(regC.cd4))
        ' Record 14 holds the grid colour, two axis factors, the background-line colour, the
        ' switch for background lines (on when ci1 is 1) and the value later passed to
        ' pinta_recta_fondo.
        FileGet(nfile, regC, 14)
        liGri = Color.FromArgb(CInt(regC.cd1))
        ejex = regC.cd2
        ejey = regC.cd3
        liAla = Color.FromArgb(CInt(regC.cd4))
        If regC.ci1 = 1 Then
            verlongitudinal = True
        Else
            verlongitudinal = False
        End If
        gradlong = regC.ci2
        FileClose(nfile)
        ' relacionejes is the y factor over the x factor, so factors of 1 and 10 give 10.
        relacionejes = ejey / ejex
        ' If the background matches the curve colour or the leg colour, those lines would vanish,
        ' so the whole palette is reset to a fixed default set.
        If liFon = liRoj Or liFon = limicol Then
            liFon = Color.Black
            limicol = Color.Lime
            liRoj = Color.Red
            limicolre = Color.Magenta
            liGri = Color.Gray
        End If
        ' With fewer than four totmedio, background segments present and no window yet (xmin and
        ' ymin both 0), the window is taken from the extents of the background data. Those extents
        ' are computed first when all four are still zero, and the result is also kept as the
        ' full-view extents.
        If totmedio < 4 And Not alistLongi.Count = 0 And xmin = 0 And ymin = 0 Then
            If xminfondo = 0 And yminfondo = 0 And xmaxfondo = 0 And ymaxfondo = 0 Then rut_calculamaxmin_fondo()
            xmin = xminfondo
            xmax = xmaxfondo
            ymin = yminfondo
            ymax = ymaxfondo
            xminalza = xmin
            xmaxalza = xmax
            yminalza = ymin
            ymaxalza = ymax
        End If
        ' Nothing to draw: either no extents at all, or too few totmedio and no background
        ' segments. The boxes keep the blank images made above.
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then Exit Sub
        If totmedio < 4 And alistLongi.Count = 0 Then Exit Sub
        ventaalza.BackColor = liFon

        ' The bitmaps are recreated now that drawing goes ahead; gmom and gmom2 draw directly onto
        ' the controls rather than into the bitmaps.
        If g IsNot Nothing Then g.Dispose()
        If bmp IsNot Nothing And ventaalza.Image Is bmp Then bmp.Dispose()
        bmp = New Bitmap(ventaalza.Width, ventaalza.Height)
        g = Graphics.FromImage(bmp)
        ventaalza.Image = bmp
        If gmom IsNot Nothing Then gmom.Dispose()
        gmom = ventaalza.CreateGraphics()
        If g2 IsNot Nothing Then g2.Dispose()
        If bmp2 IsNot Nothing And VentaFondo.Image Is bmp2 Then bmp2.Dispose()
        bmp2 = New Bitmap(VentaFondo.Width, VentaFondo.Height)
        g2 = Graphics.FromImage(bmp2)
        VentaFondo.Image = bmp2
        If gmom2 IsNot Nothing Then gmom2.Dispose()
        gmom2 = VentaFondo.CreateGraphics()
        ' zoom 0 is the full view: the window is reset to the stored full extents and fitted to
        ' the box, and its scales are saved as escalatotx and escalatoty.
        If zoom = 0 Then
            xmin = xminalza
            xmax = xmaxalza
            ymin = yminalza
            ymax = ymaxalza

            calculo_tamaño_visu_xy()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa

            escalatotx = escalax
            escalatoty = escalay

        End If
        ' zoom 1 zooms in on the middle half. With xminfijo 0 and xmaxfijo 400, difer is 100 and
        ' the window becomes 100..300.
        If zoom = 1 Then
            txmin = xmin
            tymin = ymin
            txmax = xmax
            tymax = ymax
            escalaantx = escalax
            escalaanty = escalay

            difer = (xmaxfijo - xminfijo) / 4
            difer2 = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + difer
            xmax = xmaxfijo - difer
            ymin = yminfijo + difer2
            ymax = ymaxfijo - difer2
            calculo_tamaño_proporcional_xy()

            ' A fitted window 0.005 wide or high, or smaller, is refused, and the previous window
            ' and scales saved above are put back.
            If (xmaxventa - xminventa > 0.005 And ymaxventa - yminventa > 0.005) Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = txmin
                ymin = tymin
                xmax = txmax
                ymax = tymax
                escalax = escalaantx
                escalay = escalaanty
            End If

        End If

        ' zoom 2 widens the window by 1/400 of its span on each side, so 0..400 becomes -1..401.
        ' It is skipped while either scale is zero or negative.
        If zoom = 2 Then
            If Not (escalax <= 0 Or escalay <= 0) Then
                difer = (xmaxfijo - xminfijo) / 400
                difer2 = (ymaxfijo - yminfijo) / 400
                xmin = xminfijo - difer
                xmax = xmaxfijo + difer
                ymin = yminfijo - difer2
                ymax = ymaxfijo + difer2
                calculo_tamaño_proporcional_xy()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If
        ' zoom 3 fits the rectangle held in cxxmin..cyymax, and keeps the previous window if the
        ' result is 0.01 or less on either axis.
        If zoom = 3 Then
            txmin = xmin
            tymin = ymin
            txmax = xmax
            tymax = ymax
            escalaantx = escalax
            escalaanty = escalay
            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax
            calculo_tamaño_escalarelativa_xy()

            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = txmin
                ymin = tymin
                xmax = txmax
                ymax = tymax
                escalax = escalaantx
                escalay = escalaanty
            End If
        End If
        ' zoom 4 pans: the offsets xxxx2 and yyyy2 are added to both ends of each axis, so the
        ' spans do not change.
        If zoom = 4 Then

            xmin = xmin + xxxx2
            xmax = xmax + xxxx2
            ymin = ymin + yyyy2
            ymax = ymax + yyyy2
            calculo_tamaño_proporcional_xy_desplazamiento()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        ' zoom 5 zooms in about coordenadax, coordenaday by halving the distance from that point
        ' to each edge and doubling the scales. A point at 100 in a window of 0..400 gives 50..250
        ' in x.
        If zoom = 5 Then
            txmin = xmin
            tymin = ymin
            txmax = xmax
            tymax = ymax
            escalaantx = escalax
            escalaanty = escalay

            resist = (coordenadax - xminfijo) / 2
            xmin = coordenadax - resist
            resist = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + resist

            nsal = (coordenaday - yminfijo) / 2
            ymin = coordenaday - nsal
            nsal = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + nsal

            escalax = escalax * 2
            escalay = escalay * 2
            calculo_tamaño_rueda_xy()
            If xmaxventa - xminventa > 0.005 And ymaxventa - yminventa > 0.005 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = txmin
                ymin = tymin
                xmax = txmax
                ymax = tymax
                escalax = escalaantx
                escalay = escalaanty
            End If

        End If
        ' zoom 6 reverses zoom 5: the distances to each edge are doubled and the scales halved, so
        ' 100 in 0..400 gives -100..700. It is skipped while a scale is not positive.
        If zoom = 6 Then
            If Not (escalax <= 0 Or escalay <= 0) Then

                resist = (coordenadax - xminfijo) * 2
                xmin = coordenadax - resist
                resist = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + resist

                nsal = (coordenaday - yminfijo) * 2
                ymin = coordenaday - nsal
                nsal = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + nsal

                escalax = escalax / 2
                escalay = escalay / 2
                calculo_tamaño_rueda_xy()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If

        End If
        ' zoom 7 sets zoom back to zoomant and refits the current window proportionally, so the
        ' next redraw repeats the earlier mode.
        If zoom = 7 Then
            zoom = zoomant
            calculo_tamaño_proporcional_xy()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If

        ' The grid covers the fitted window xminfijo..xmaxfijo by yminfijo..ymaxfijo. Vertical
        ' lines are labelled with their x value and horizontal lines with their y value.
        If activagrida Then
            kkk1 = xmaxfijo - xminfijo
            kkk2 = ymaxfijo - yminfijo
            If autogrida = True Then

                ' The automatic step is the span divided by the division count. Steps under 1000
                ' snap to 1, 2 or 5 times a power of ten, and larger steps are cut down to whole
                ' thousands. A span of 1500 in 10 divisions gives 150, which snaps to 200; a step
                ' of 2700 becomes 2000.
                kk3 = kkk1 / numdivx
                If kk3 >= 1000 Then
                    kk3 = Fix(kk3 / 1000)
                    kk3 = kk3 * 1000
                ElseIf kk3 < 1000 And kk3 >= 100 Then
                    If kk3 < 130 Then kk3 = 100
                    If kk3 >= 130 And kk3 <= 300 Then kk3 = 200
                    If kk3 > 300 And kk3 < 800 Then kk3 = 500
                    If kk3 >= 800 Then kk3 = 1000
                ElseIf kk3 < 100 And kk3 >= 10 Then
                    If kk3 < 13 Then kk3 = 10
                    If kk3 >= 13 And kk3 <= 30 Then kk3 = 20
                    If kk3 > 30 And kk3 < 80 Then kk3 = 50
                    If kk3 >= 80 Then kk3 = 100
                ElseIf kk3 < 10 And kk3 >= 1 Then
                    If kk3 < 1.3 Then kk3 = 1
                    If kk3 >= 1.3 And kk3 <= 3 Then kk3 = 2
                    If kk3 > 3 And kk3 < 8 Then kk3 = 5
                    If kk3 >= 8 Then kk3 = 10
                ElseIf kk3 < 1 And kk3 >= 0.1 Then
                    If kk3 < 0.13 Then kk3 = 0.1
                    If kk3 >= 0.13 And kk3 <= 0.3 Then kk3 = 0.2
                    If kk3 > 0.3 And kk3 < 0.8 Then kk3 = 0.5
                    If kk3 >= 0.8 Then kk3 = 1
                ElseIf kk3 < 0.1 Then
                    If kk3 < 0.013 Then kk3 = 0.01
                    If kk3 >= 0.013 And kk3 <= 0.03 Then kk3 = 0.02
                    If kk3 > 0.03 And kk3 < 0.08 Then kk3 = 0.05
                    If kk3 >= 0.08 Then kk3 = 0.1
                Else
                    ' Every real step matches one of the branches above, so this is reached only
                    ' when the step is not a number. Grid lines are then skipped, but the frame is
                    ' still drawn.
                    GoTo finrejilla
                End If
                ' The first grid value is the window minimum truncated to a multiple of the step,
                ' and the loop adds one step before drawing. With xminfijo 437 and a step of 200,
                ' this gives 400, and the first line falls at 600.
                areabex1 = Fix(xminfijo / kk3)
                areabex1 = Fix(areabex1 * kk3)
                kk1 = kk3
                ' The y step is picked the same way, from the y span and numdivy.
                kk4 = kkk2 / numdivy
                If kk4 >= 1000 Then
                    kk4 = Fix(kk4 / 1000)
                    kk4 = kk4 * 1000
                ElseIf kk4 < 1000 And kk4 >= 100 Then
                    If kk4 < 130 Then kk4 = 100
                    If kk4 >= 130 And kk4 <= 300 Then kk4 = 200
                    If kk4 > 300 And kk4 < 800 Then kk4 = 500
                    If kk4 >= 800 Then kk4 = 1000
                ElseIf kk4 < 100 And kk4 >= 10 Then
                    If kk4 < 13 Then kk4 = 10
                    If kk4 >= 13 And kk4 <= 30 Then kk4 = 20
                    If kk4 > 30 And kk4 < 80 Then kk4 = 50
                    If kk4 >= 80 Then kk4 = 100
                ElseIf kk4 < 10 And kk4 >= 1 Then
                    If kk4 < 1.3 Then kk4 = 1
                    If kk4 >= 1.3 And kk4 <= 3 Then kk4 = 2
                    If kk4 > 3 And kk4 < 8 Then kk4 = 5
                    If kk4 >= 8 Then kk4 = 10
                ElseIf kk4 < 1 And kk4 >= 0.1 Then
                    If kk4 < 0.13 Then kk4 = 0.1
                    If kk4 >= 0.13 And kk4 <= 0.3 Then kk4 = 0.2
                    If kk4 > 0.3 And kk4 < 0.8 Then kk4 = 0.5
                    If kk4 >= 0.8 Then kk4 = 1
                ElseIf kk4 < 0.1 Then
                    If kk4 < 0.013 Then kk4 = 0.01
                    If kk4 >= 0.013 And kk4 <= 0.03 Then kk4 = 0.02
                    If kk4 > 0.03 And kk4 < 0.08 Then kk4 = 0.05
                    If kk4 >= 0.08 Then kk4 = 0.1
                Else
                    GoTo finrejilla
                End If
                areabey1 = Fix(yminfijo / kk4)
                areabey1 = Fix(areabey1 * kk4)
                kk2 = kk4
            Else
                ' A manual step starts one step below the truncated minimum. With gridxa 50 and
                ' xminfijo 437, kxx4 is 8 and the start is 350; the loop skips 400 and draws its
                ' first line at 450. When gridxa is zero, kk1 stays zero and no vertical lines are
                ' drawn.
                If gridxa <> 0 Then
                    kk1 = gridxa
                    kxx4 = Fix(xminfijo / kk1)
                    areabex1 = (kxx4 - 1) * kk1
                    kname = Fix(areabex1 / kk1)
                    areabex1 = kname * kk1
                End If
                If gridya <> 0 Then
                    kk2 = gridya
                    kxx4 = Fix(yminfijo / kk2)
                    areabey1 = (kxx4 - 1) * kk2
                    kname = Fix(areabey1 / kk2)
                    areabey1 = kname * kk2
                End If

            End If
            ' Lines are drawn only when the step in use, kk1, is nonzero. This also keeps a
            ' zero step from looping forever.
            If kk1 <> 0 Then
                ' Each pass steps first, skips values still below the window minimum and stops at
                ' the first value at or past the maximum, so every line lies within the window.
                Do
                    areabex1 = areabex1 + kk1
                    If areabex1 < xminfijo Then
                        Continue Do
                    Else
                        If areabex1 >= xmaxfijo Then Exit Do

                    End If
                    xp = areabex1
                    yp = yminfijo
                    xk = areabex1
                    yk = ymaxfijo
                    Increxdb = xp - xmin
                    Increydb = yp - ymin
                    ' Grid values use the same world-to-pixel transform as the chart, so the lines
                    ' stay in register with the drawn points at any zoom.
                    x1 = Increxdb * escalax + increx
                    y1 = Increydb * escalay + increy
                    Increxdb = xk - xmin
                    Increydb = yk - ymin
                    x2 = Increxdb * escalax + increx
                    y2 = Increydb * escalay + increy
                    xextremo1 = x1
                    yextremo1 = y1
                    xextremo2 = x2
                    yextremo2 = y2

                    xp2 = x1
                    yp2 = y1
                    xk2 = x2
                    yk2 = y2
                    pintacolor = liGri
                    pintatipolinea = 1
                    ' Vertical grid lines flip y against the box height without the 3-pixel margin
                    ' that the other shapes use.
                    yextremo1 = ventaalza.Height - yextremo1
                    yextremo2 = ventaalza.Height - yextremo2
                    pinta_recta()

                    ' The label starts 60 pixels right of the line, minus 4 pixels per character
                    ' of text, and 45 pixels below the flipped line start.
                    FormatoTexto_Clip(areabex1, cadenatext)
                    xp2 = xp2 - Len(cadenatext) * 4 + 60
                    yp2 = ventaalza.Height - yp2 + 27 + 18
                    yk2 = ventaalza.Height - yk2 + 27 + 18
                    pinta_texto22(xp2, yp2, xk2, yk2, 10)
                Loop
            End If
            ' Horizontal lines step the same way. A line is drawn only when it lies above the
            ' bottom 30 pixels, but its label, the y value rounded to 3 decimals, is always drawn.
            If kk2 <> 0 Then
                Do
                    areabey1 = areabey1 + kk2
                    If areabey1 < yminfijo Then
                        Continue Do
                    Else
                        If areabey1 >= ymaxfijo Then Exit Do
                    End If
                    xp = xminfijo
                    yp = areabey1
                    xk = xmaxfijo
                    yk = areabey1
                    Increxdb = xp - xmin
                    Increydb = yp - ymin
                    x1 = Increxdb * escalax + increx
                    y1 = Increydb * escalay + increy
                    Increxdb = xk - xmin
                    Increydb = yk - ymin
                    x2 = Increxdb * escalax + increx
                    y2 = Increydb * escalay + increy
                    xextremo1 = x1
                    yextremo1 = y1
                    xextremo2 = x2
                    yextremo2 = y2

                    xp2 = x1
                    yp2 = y1
                    xk2 = x2
                    yk2 = y2
                    pintacolor = liGri
                    pintatipolinea = 1
                    xextremo1 = (xextremo1)
                    xextremo2 = (xextremo2)
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    yextremo2 = ventaalza.Height - yextremo2 - 3
                    If yextremo1 < ventaalza.Height - 30 Then pinta_recta()

                    cadenatext = " " + Str(Math.Round(areabey1, 3))
                    yp2 = ventaalza.Height - yp2 + 27 + 2
                    yk2 = ventaalza.Height - yk2 + 27 + 2
                    pinta_texto22(xp2, yp2, xk2, yk2, 10)
                Loop
            End If
        End If

' The frame along the box edges is drawn whenever the grid is on, including after the automatic
' step was refused.
finrejilla:
        If activagrida Then
            pintacolor = liGri
            pintatipolinea = 1
            xextremo1 = 0
            yextremo1 = 0
            xextremo2 = 0
            yextremo2 = ventaalza.Height
            pinta_recta()
            xextremo1 = 0
            yextremo1 = ventaalza.Height - 3
            xextremo2 = ventaalza.Width - 3
            yextremo2 = ventaalza.Height - 3
            pinta_recta()
            xextremo1 = ventaalza.Width - 3
            yextremo1 = ventaalza.Height
            xextremo2 = ventaalza.Width - 3
            yextremo2 = 0
            pinta_recta()
            xextremo1 = ventaalza.Width - 3
            yextremo1 = 0
            xextremo2 = 0
            yextremo2 = 0
            pinta_recta()
        End If

        'SI VAMOS A DIBUJAR UNA RECTA PERPENDICULAR AL EJE X
        ' DEBEMOS TRAZAR PRIMERO LAS UNIONES DE CADA TRAMO
        'Y LUEGO DIBUJAR A CADA LADO LA RECTA PERPENDICULAR

        palabra = ToolComboPK.Text
        ' numero is the value of palabra after rutina_punto has run. A record counts as selected
        ' when its mapk equals numero to 3 decimals.
        rutina_punto()

        numero = Val(palabra)
        postot = alist.Count - 1
        ' First pass: each record is joined to the next by a type-2 line in the leg colour, with
        ' radius-4 circles at both ends.
        For c = 0 To postot
            regM = alist(c)
            cota = regM.mapk
            longi = regM.macota
            vertice = regM.malongi
            hasiatram1 = regM.mapenentra
            hasiatram2 = regM.mapensale
            ' For the last record, ue and liata take its own values, so its segment shrinks
            ' to a point.
            If c < postot Then

                regM = alist(c + 1)
                ue = regM.mapk
                liata = regM.macota
            Else
                ue = cota
                liata = longi
            End If
            xp = cota
            yp = longi
            xk = ue
            yk = liata
            Increxdb = xp - xmin
            Increydb = yp - ymin
            x1 = Increxdb * escalax + increx
            y1 = Increydb * escalay + increy
            Increxdb = xk - xmin
            Increydb = yk - ymin
            x2 = Increxdb * escalax + increx
            y2 = Increydb * escalay + increy
            ' When the next point is the selected one, the ends are swapped, so the line is drawn
            ' from the selected point back toward this one.
            If Math.Round(numero, 3) <> Math.Round(ue, 3) Then
                xextremo1 = x1
                yextremo1 = y1
                xextremo2 = x2
                yextremo2 = y2
            Else
                xextremo1 = x2
                yextremo1 = y2
                xextremo2 = x1
                yextremo2 = y1
            End If

            pintacolor = limicol
            pintatipolinea = 2
            yextremo1 = ventaalza.Height - yextremo1 - 3
            yextremo2 = ventaalza.Height - yextremo2 - 3
            pinta_recta()
            radio = 4
            pintatipolinea = 1
            xextremo1 = x1
            yextremo1 = y1
            yextremo1 = ventaalza.Height - yextremo1 - 3
            pinta_circulo()
            xextremo1 = x2
            yextremo1 = y2
            yextremo1 = ventaalza.Height - yextremo1 - 3
            pinta_circulo()
            'asignamos si es el pk seleccionado para combo
            If Math.Round(numero, 3) = Math.Round(cota, 3) Then
                ' The selected point also gets a larger radius-6 circle in the highlight colour,
                ' drawn with pintatipolinea 100; the line type is then put back to 1.
                pintacolor = limicolre
                pintatipolinea = 100
                radio = 6
                xextremo1 = x1
                yextremo1 = y1
                yextremo1 = ventaalza.Height - yextremo1 - 3
                pinta_circulo()
                pintatipolinea = 1
            End If
        Next c


        'HACEMOS AHORA LAS LINEAS DIAGONALES
        For c = 0 To postot
            ' Second pass, the curves. versale and liatapre hold the previous record's position
            ' and height; for the first record they keep their starting value of zero.
            If c > 0 Then
                regM = alist(c - 1)
                versale = regM.mapk
                liatapre = regM.macota
            End If

            regM = alist(c)

            cota = regM.mapk
            longi = regM.macota
            vertice = regM.malongi
            hasiatram1 = regM.mapenentra
            hasiatram2 = regM.mapensale
            hasiatramcda1 = regM.mapkinitram
            hasiatramcda2 = regM.mapkfintram
            phi = regM.makv
            If c < postot Then
                regM = alist(c + 1)
                ue = regM.mapk
                liata = regM.macota
            End If

            ' Only records with a nonzero malongi get a curve. liatavert2 follows the incoming
            ' grade mapenentra, in per cent, from the previous point to mapkinitram, and
            ' hasiatavert2 follows mapensale from this point to mapkfintram. A previous point at 0
            ' with height 100, a grade of 2 and a curve start at 150 give 103.
            If vertice > 0 Then
                'calculamos las coordenadas del vertice para los dos extremos del tramo
                'simulamos asi un tramo parabolico con el vertice en el punto medio
                liatavert2 = liatapre + (hasiatramcda1 - versale) * (hasiatram1 / 100)
                hasiatavert2 = longi + (hasiatramcda2 - cota) * (hasiatram2 / 100)
                'ahora calculamos la parabola desde el extremo inicial al vertice
                posi = 1
                todosvertices(posi, 1) = hasiatramcda1
                todosvertices(posi, 2) = liatavert2
                ' There are 15 equal steps from the curve start to this record's position. Each
                ' height is the incoming grade line plus distance squared over 2*makv, so with a
                ' step of 10 and makv 5000 the fifth point adds 50^2/10000 = 0.25.
                ro = (cota - hasiatramcda1) / 15
                For d = 1 To 15
                    yl1 = liatavert2 + d * ro * (hasiatram1 / 100)
                    zz = ((d * ro) ^ 2) / (2 * phi)
                    posi = posi + 1
                    todosvertices(posi, 1) = hasiatramcda1 + d * ro
                    todosvertices(posi, 2) = yl1 + zz
                Next d

                'ahora calculamos desde el vertice hasta el extremo final
                ro = (hasiatramcda2 - cota) / 15
                ' The next 15 steps follow the outgoing grade, and the added offset is taken from
                ' the gap between malongi/2 and the distance travelled. With the start point, this
                ' gives 31 entries in rows 1 to 31.
                For d = 1 To 15
                    yl1 = longi + d * ro * (hasiatram2 / 100)
                    zz = (vertice / 2 - d * ro) ^ 2 / (2 * phi)
                    posi = posi + 1
                    todosvertices(posi, 1) = cota + d * ro
                    todosvertices(posi, 2) = yl1 + zz
                Next d
                ' The 31 points are joined by 30 short lines: in the highlight colour with type 11
                ' for the selected record, and in the curve colour otherwise.
                For d = 1 To posi - 1
                    'dibujamos una recta de un resto menos vertices

                    xp = todosvertices(d, 1)
                    yp = todosvertices(d, 2)
                    xk = todosvertices(d + 1, 1)
                    yk = todosvertices(d + 1, 2)
                    Increxdb = xp - xmin
                    Increydb = yp - ymin
                    x1 = Increxdb * escalax + increx
                    y1 = Increydb * escalay + increy
                    Increxdb = xk - xmin
                    Increydb = yk - ymin
                    x2 = Increxdb * escalax + increx
                    y2 = Increydb * escalay + increy
                    xextremo1 = x1
                    yextremo1 = y1
                    xextremo2 = x2
                    yextremo2 = y2

                    If Math.Round(numero, 3) = Math.Round(cota, 3) Then
                        pintacolor = limicolre
                        pintatipolinea = 11
                    Else
                        pintacolor = liRoj
                        pintatipolinea = 1
                    End If
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    yextremo2 = ventaalza.Height - yextremo2 - 3
                    pinta_recta()
                    ' A 20-pixel vertical tick marks the curve's first point, and the matching
                    ' block below marks its last point.
                    If d = 1 Then
                        xextremo1 = x1
                        yextremo1 = y1
                        xextremo2 = x1
                        yextremo2 = y1
                        yextremo1 = ventaalza.Height - yextremo1 - 3 + 10
                        yextremo2 = ventaalza.Height - yextremo2 - 3 - 10
                        pintacolor = liRoj
                        pinta_recta()

                    End If
                    If d = posi - 1 Then
                        xextremo1 = x2
                        yextremo1 = y2
                        xextremo2 = x2
                        yextremo2 = y2
                        yextremo1 = ventaalza.Height - yextremo1 - 3 + 10
                        yextremo2 = ventaalza.Height - yextremo2 - 3 - 10
                        pintacolor = liRoj
                        pinta_recta()
                    End If
                Next d

                'ADEMAS MARCAMOS CON UN CIRCULO EL VERTICE DE LA CURVA
                If Math.Round(numero, 3) = Math.Round(cota, 3) Then
                    ' For the selected record, the curve start and end get circles, and dashed
                    ' lines run from the point (mapk, macota) to each end.
                    xp = hasiatramcda1
                    yp = liatavert2
                    xk = hasiatramcda2
                    yk = hasiatavert2
                    xt = cota
                    yt = longi
                    Increxdb = xp - xmin
                    Increydb = yp - ymin
                    x1 = Increxdb * escalax + increx
                    y1 = Increydb * escalay + increy
                    Increxdb = xk - xmin
                    Increydb = yk - ymin
                    x2 = Increxdb * escalax + increx
                    y2 = Increydb * escalay + increy
                    Increxdb = xt - xmin
                    Increydb = yt - ymin
                    x3 = Increxdb * escalax + increx
                    y3 = Increydb * escalay + increy
                    pintacolor = limicolre
                    pintatipolinea = 1
                    radio = 4
                    xextremo1 = x1
                    yextremo1 = y1
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    pinta_circulo()
                    xextremo1 = x2
                    yextremo1 = y2
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    pinta_circulo()
                    pintatipolinea = 1
                    pintacolor = limicolre
                    pintatipolinea = 2
                    xextremo1 = x3
                    yextremo1 = y3
                    xextremo2 = x1
                    yextremo2 = y1
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    yextremo2 = ventaalza.Height - yextremo2 - 3
                    pinta_recta()
                    xextremo1 = x3
                    yextremo1 = y3
                    xextremo2 = x2
                    yextremo2 = y2
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    yextremo2 = ventaalza.Height - yextremo2 - 3
                    pinta_recta()
                End If

            End If

        Next c

        ' matvertices is filled from row 1 with each record's mapk and macota, and totvertices
        ' keeps the count.
        posi = 0
        For c = 0 To postot
            regM = alist(c)
            cota = regM.mapk
            longi = regM.macota
            posi = posi + 1
            matvertices(posi, 1) = cota
            matvertices(posi, 2) = longi
        Next c
        totvertices = posi


        'DIBUJAMOS EL RANURADO
        For c = 0 To postot
            ' Third pass, the straight parts. verticepre and hasiatramcda2pre carry the previous
            ' record's malongi and curve end; both are zero for the first record, so no join is
            ' drawn there.
            If c > 0 Then
                regM = alist(c - 1)
                versale = regM.mapk
                liatapre = regM.macota
                verticepre = regM.malongi
                hasiatramcda2pre = regM.mapkfintram
            End If
            regM = alist(c)
            cota = regM.mapk
            longi = regM.macota
            vertice = regM.malongi
            hasiatram1 = regM.mapenentra
            hasiatram2 = regM.mapensale
            hasiatramcda1 = regM.mapkinitram
            hasiatramcda2 = regM.mapkfintram
            phi = regM.makv
            If c < postot Then
                regM = alist(c + 1)
                ue = regM.mapk
                liata = regM.macota
            End If
            'SI TIENE LONGITUD DE CURVA NULA, SIGNIFICA QUE EL TRAMO ES CERRADO,
            'Y DEBEMOS PONER UNA LINEA PARALELA AL TRAMO. LA HACEMOS PARALELA AL INICIO CON MISMA COTA
            If vertice = 0 Then
                ' halla_cota is used by setting pkbuscado and then reading cotabuscada, so each
                ' result is taken before the next call. For a record without a curve, two solid
                ' lines run from the height at mapkinitram through the point to the height at
                ' mapkfintram.
                pkbuscado = hasiatramcda1
                halla_cota()
                xp = hasiatramcda1
                yp = cotabuscada
                xk = cota
                yk = longi
                pkbuscado = hasiatramcda2
                halla_cota()
                xt = hasiatramcda2
                yt = cotabuscada

                Increxdb = xp - xmin
                Increydb = yp - ymin
                x1 = Increxdb * escalax + increx
                y1 = Increydb * escalay + increy
                Increxdb = xk - xmin
                Increydb = yk - ymin
                x2 = Increxdb * escalax + increx
                y2 = Increydb * escalay + increy
                Increxdb = xt - xmin
                Increydb = yt - ymin
                x3 = Increxdb * escalax + increx
                y3 = Increydb * escalay + increy
                xextremo1 = x1
                yextremo1 = y1
                xextremo2 = x2
                yextremo2 = y2

                pintacolor = liRoj
                pintatipolinea = 1
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3
                pinta_recta()
                xextremo1 = x2
                yextremo1 = y2
                xextremo2 = x3
                yextremo2 = y3

                pintacolor = liRoj
                pintatipolinea = 1
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3
                pinta_recta()

            End If
            'ESTUDIAMOS LOS CASOS IMPLICADOS EN UN TRAMO NO CERRADO
            'HACIENDO TODOS LOS CASOS QUE SE PUEDAN DAR
            If Not verticepre = 0 And Not vertice = 0 Then
                ' When both this record and the previous one have curves, a straight line joins
                ' the end of the previous curve to the start of this one, each at the height
                ' halla_cota gives for it.
                pkbuscado = hasiatramcda2pre
                halla_cota()
                xp = hasiatramcda2pre
                yp = cotabuscada
                pkbuscado = hasiatramcda1
                halla_cota()
                xk = hasiatramcda1
                yk = cotabuscada

                Increxdb = xp - xmin
                Increydb = yp - ymin
                x1 = Increxdb * escalax + increx
                y1 = Increydb * escalay + increy
                Increxdb = xk - xmin
                Increydb = yk - ymin
                x2 = Increxdb * escalax + increx
                y2 = Increydb * escalay + increy
                xextremo1 = x1
                yextremo1 = y1
                xextremo2 = x2
                yextremo2 = y2

                pintacolor = liRoj
                pintatipolinea = 1
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3
                pinta_recta()

            End If

        Next c

        ' Background segments are drawn only when record 14 switched them on. Each segment uses
        ' the same transform and is passed to pinta_recta_fondo with the gradlong value.
        If alistLongi.Count <> 0 And verlongitudinal = True Then
            For c = 0 To alistLongi.Count - 1
                regisfonarray = alistLongi(c)
                xp = regisfonarray.fx1
                yp = regisfonarray.fy1
                xk = regisfonarray.fx2
                yk = regisfonarray.fy2
                Increxdb = xp - xmin
                Increydb = yp - ymin
                x1 = Increxdb * escalax + increx
                y1 = Increydb * escalay + increy
                Increxdb = xk - xmin
                Increydb = yk - ymin
                x2 = Increxdb * escalax + increx
                y2 = Increydb * escalay + increy
                xextremo1 = x1
                yextremo1 = y1
                xextremo2 = x2
                yextremo2 = y2
                pintatipolinea = 1
                pintacolor = liAla
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3
                pinta_recta_fondo(gradlong)


            Next c

        End If

        ' Called last, so whatever it draws comes after every part of the chart above.
        rut_dibuja_NoPermanentes()

    End Sub
End Class
