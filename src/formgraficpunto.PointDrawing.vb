' Redraws the point view of the form. It reads display settings from two records of a
' random-access configuration file and picks the visible world window from the current zoom mode.
' It can then draw a labelled grid, draws every point with a marker and up to three labels, and
' can overlay background lines and texts from alist. The world window (xmin..ymax), escala,
' increx/increy and the fixed window xminfijo..ymaxfijo are shared form fields. The
' calculo_tamaño_* helpers leave their result in xminventa..ymaxventa, so each zoom branch copies
' those values only after the helper runs. Every line or marker is passed to pinta_recta or
' pinta_circulo through xextremo1/yextremo1/xextremo2/yextremo2 and pintacolor/pintatipolinea, so
' these are set before each call.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms
Imports hasp_net_windows
Imports System.Math
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a fresh bitmap on each call, so the whole view is redrawn rather than patched; zoom
    ''' modes 5 and 6 set zoom to -1 so a later call does not repeat the wheel step.
    ''' </summary>
    Private Sub dibuja_puntos()
        Dim rxx As Single
        Dim regconfig As regisconfig
        Dim rfondo As regisfondo
        Dim ckfondo1, ckfondo2 As Boolean

        Dim bfondo, ColorFon, coltext, colortrazo, colorfondo As Color
        Dim ColorNoP1, ColorNoP2, ColorNoP3, ColorNoP5, ColorNoP6 As Color
        Dim fuent, fuentnp As Font
        Dim hx1, hx2, gx, numcolor As Integer
        Dim rxw As Single
        Dim db, dg, da, dgy As Double
        Dim g2, s2, grosor, nummalla As Double
        Dim lado, anchura, altura As Double

        Dim x, y, x2, y2, h, dummyC, dummyC2 As Double
        Dim dx, dy, xx, yy As Double
        Dim xminant, yminant, xmaxant, ymaxant, escalaant As Double
        Dim xpant1, ypant1, xpant2, ypant2 As Single
        Dim angulofuente As Single
        Dim lenreg As Integer
        Dim arch As Integer, cont As Integer
        Dim planofondo1 As String, planofondo2 As String
        Dim cadenapinto1, cadenapinto2, cadenapinto3, tipofondo, textodibujo As String
        Dim pen, pincelnombre, pincelcota, pincelcodigo, pincelfondo As System.Drawing.SolidBrush
        Dim numpuntos2() As Integer
        Dim incrmed As Integer, limitemed As Integer
        Dim identicol As Integer
        Dim desfase, paso As Integer

        ' A zero-sized picture box cannot back a Bitmap, all-zero extents mean nothing has been
        ' loaded, and with no points there is nothing to draw.
        If ventapunt.Width = 0 Or ventapunt.Height = 0 Then Exit Sub
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then Exit Sub
        If totmedio < 1 Then Exit Sub

        ' The record length is the structure size, so each record number in the file addresses one
        ' whole regisconfig.
        lenreg = Len(regconfig)
        arch = FreeFile()
        FileOpen(arch, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lenreg)
        FilePut(arch, regconfig, 100)
        regconfig.ccheck1 = True
        FilePut(arch, regconfig, 1)
        FileGet(arch, regconfig, 16)
        ' Record 16: grid on/off, fixed grid spacing g2, divisor s2 for automatic spacing, marker
        ' colour, view background, grid colour, background-layer switch and the alpha (incrmed)
        ' used for background items.
        ckfondo1 = regconfig.ccheck1 : g2 = regconfig.cd1 : s2 = regconfig.ci1
        bfondo = Color.FromArgb(regconfig.cd2)
        ColorFon = Color.FromArgb(regconfig.cd3)
        ColorNoP5 = Color.FromArgb(regconfig.cd4)
        If regconfig.ci2 = 0 Then enseñafondo = False Else enseñafondo = True
        incrmed = regconfig.ci3
        ' Record 17: automatic-spacing switch, colours for elevation, name, code and highlighted
        ' point, the three label switches, marker style hx1, font size hx2 and font name cs1.
        FileGet(arch, regconfig, 17)
        ckfondo2 = regconfig.ccheck1
        coltext = Color.FromArgb(regconfig.cd1)
        ColorNoP2 = Color.FromArgb(regconfig.cd2)
        ColorNoP3 = Color.FromArgb(regconfig.cd3)
        ColorNoP6 = Color.FromArgb(regconfig.cd4)
        identicol = regconfig.ci1
        limitemed = regconfig.ci2
        gx = regconfig.ci3
        hx1 = regconfig.ci4
        hx2 = regconfig.ci5
        planofondo1 = Trim(regconfig.cs1)
        ' FileClose takes a parameter array of file numbers, so the single open file is closed by
        ' wrapping its number in an array.
        ReDim numpuntos2(0)
        numpuntos2(0) = arch
        FileClose(numpuntos2)

        ' If unselected markers would match the view background they would be invisible, so a
        ' fixed black/white/magenta/gray palette replaces the configured colours.
        If ColorFon = bfondo Then
            ColorFon = Color.Black
            bfondo = Color.White
            ColorNoP6 = Color.Magenta
            ColorNoP5 = Color.Gray
        End If
        ColorNoP1 = Color.LightSalmon

        fuentnp = New Font("Arial", 8)
        pen = New SolidBrush(ColorNoP5)

        If totmedio = 0 Then Exit Sub
        ventapunt.BackColor = ColorFon
        ' g draws into the bitmap shown as the picture box image, while gmom draws directly on the
        ' control surface.
        bmp = New Bitmap(ventapunt.Width, ventapunt.Height)
        g = Graphics.FromImage(bmp)
        ventapunt.Image = bmp
        gmom = ventapunt.CreateGraphics

        ' Mode 0 fits all points: the window becomes the point extents, and the resulting window
        ' and scale are kept as the fixed window and the full-extent scale.
        If zoom = 0 Then
            xmin = xminpun : xmax = xmaxpun : ymin = yminpun : ymax = ymaxpun
            calculo_tamaño_visu()
            xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            escalatot = escala
        End If

        ' Mode 1 zooms in by trimming a quarter from each side of the fixed window, e.g. x 0..100
        ' gives dx = 25 and a window of 25..75, half the width around the same centre.
        If zoom = 1 Then
            xminant = xmin : yminant = ymin : xmaxant = xmax : ymaxant = ymax : escalaant = escala
            Dim increantx As Double = increx
            Dim increanty As Double = increy
            dx = (xmaxfijo - xminfijo) / 4 : dy = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + dx : xmax = xmaxfijo - dx : ymin = yminfijo + dy : ymax = ymaxfijo - dy
            calculo_tamaño_proporcional()
            ' A result narrower than 0.05 units in either direction is refused and the previous
            ' window, scale and offsets are restored.
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            Else
                xmin = xminant : ymin = yminant : xmax = xmaxant : ymax = ymaxant : escala = escalaant
                increx = increantx : increy = increanty : increxx = increx : increyy = increy
            End If
        End If

        ' Mode 2 zooms out by adding half the span on each side, e.g. 0..100 becomes -50..150,
        ' twice the width; it does nothing once escala is below 0.00001.
        If zoom = 2 Then
            If escala < 0.00001 Then
            Else
                dx = (xmaxfijo - xminfijo) / 2 : dy = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - dx : xmax = xmaxfijo + dx : ymin = yminfijo - dy : ymax = ymaxfijo + dy
                calculo_tamaño_proporcional()
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            End If
        End If

        ' Mode 3 shows the rectangle in cxxmin..cyymax and falls back to the previous window and
        ' scale when the result is 0.05 units or narrower.
        If zoom = 3 Then
            xminant = xmin : yminant = ymin : xmaxant = xmax : ymaxant = ymax : escalaant = escala
            xmin = cxxmin : xmax = cxxmax : ymin = cyymin : ymax = cyymax : calculo_tamaño_proporcional()
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            Else
                xmin = xminant : ymin = yminant : xmax = xmaxant : ymax = ymaxant : escala = escalaant
            End If
        End If

        ' Mode 4 pans by shifting the current window by xxxx2 and yyyy2 world units.
        If zoom = 4 Then
            xmin = xmin + xxxx2 : xmax = xmax + xxxx2 : ymin = ymin + yyyy2 : ymax = ymax + yyyy2
            calculo_tamaño_proporcional()
            xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
        End If

        ' Mode 5 is a wheel zoom-in around the cursor point: each side's distance to it is halved,
        ' so the cursor keeps its relative position. With fixed x 0..100 and cursor 40, the window
        ' becomes 20..70 and the scale is doubled.
        If zoom = 5 Then
            xminant = xmin : yminant = ymin : xmaxant = xmax : ymaxant = ymax : escalaant = escala
            xx = (coordenadax - xminfijo) / 2 : xmin = coordenadax - xx
            xx = (xmaxfijo - coordenadax) / 2 : xmax = coordenadax + xx
            yy = (coordenaday - yminfijo) / 2 : ymin = coordenaday - yy
            yy = (ymaxfijo - coordenaday) / 2 : ymax = coordenaday + yy
            escala = 2 * escala
            calculo_tamaño_rueda()
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            Else
                xmin = xminant : ymin = yminant : xmax = xmaxant : ymax = ymaxant : escala = escalaant
            End If
            zoom = -1
        End If

        ' Mode 6 is the wheel zoom-out: distances to the cursor are doubled (fixed 0..100, cursor
        ' 40 gives -40..160) and the scale is halved. Below escala 0.00001 nothing changes and
        ' zoom keeps the value 6.
        If zoom = 6 Then
            If escala < 0.00001 Then
            Else
                xx = (coordenadax - xminfijo) * 2 : xmin = coordenadax - xx
                xx = (xmaxfijo - coordenadax) * 2 : xmax = coordenadax + xx
                yy = (coordenaday - yminfijo) * 2 : ymin = coordenaday - yy
                yy = (ymaxfijo - coordenaday) * 2 : ymax = coordenaday + yy
                escala = escala / 2
                calculo_tamaño_rueda()
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
                zoom = -1
            End If
        End If

        ' Mode 7 only restores the earlier zoom mode; the window is left as it is for this redraw.
        If zoom = 7 Then
            zoom = zoomant
        End If

        If ckfondo1 = True Then
            ' The grid spacing is based on the shorter side of the fixed window, so both
            ' directions share one spacing.
            anchura = xmaxfijo - xminfijo : altura = ymaxfijo - yminfijo
            If anchura < altura Then lado = anchura Else lado = altura
            ' Automatic spacing rounds lado / s2 to a 1-2-5 step of its decade, e.g. lado 600 and
            ' s2 4 give 150, which becomes 200. Above 1000 it is truncated to whole thousands
            ' (3700 gives 3000). Any value that fits none of the ranges, such as one below 0.01,
            ' skips the grid.
            If ckfondo2 = True Then
                rxw = lado / s2
                If rxw > 1000 Then
                    rxw = Fix(rxw / 1000)
                    rxw = rxw * 1000
                ElseIf rxw < 1000 And rxw >= 100 Then
                    If rxw < 130 Then rxw = 100
                    If rxw >= 130 And rxw <= 300 Then rxw = 200
                    If rxw > 300 And rxw < 800 Then rxw = 500
                    If rxw >= 800 Then rxw = 1000
                ElseIf rxw < 100 And rxw >= 10 Then
                    If rxw < 13 Then rxw = 10
                    If rxw >= 13 And rxw <= 30 Then rxw = 20
                    If rxw > 30 And rxw < 80 Then rxw = 50
                    If rxw >= 80 Then rxw = 100
                ElseIf rxw < 10 And rxw >= 1 Then
                    If rxw < 1.3 Then rxw = 1
                    If rxw >= 1.3 And rxw <= 3 Then rxw = 2
                    If rxw > 3 And rxw < 8 Then rxw = 5
                    If rxw >= 8 Then rxw = 10
                ElseIf rxw < 1 And rxw >= 0.1 Then
                    If rxw < 0.13 Then rxw = 0.1
                    If rxw >= 0.13 And rxw <= 0.3 Then rxw = 0.2
                    If rxw > 0.3 And rxw < 0.8 Then rxw = 0.5
                    If rxw >= 0.8 Then rxw = 1
                ElseIf rxw < 0.1 And rxw >= 0.01 Then
                    If rxw < 0.013 Then rxw = 0.01
                    If rxw >= 0.013 And rxw <= 0.03 Then rxw = 0.02
                    If rxw > 0.03 And rxw < 0.08 Then rxw = 0.05
                    If rxw >= 0.08 Then rxw = 0.1
                Else : GoTo salto
                End If
                ' The start only needs to lie at or below the window edge, because the loops step
                ' past values below xminfijo/yminfijo. For spacing 0.2 and xminfijo 3.7 the start
                ' is 3, and the first drawn line is at 3.8.
                db = Floor(xminfijo / rxw) : db = Floor(db * rxw) : dg = rxw
                da = Floor(yminfijo / rxw) : da = Floor(da * rxw) : dgy = rxw

            ElseIf g2 <> 0 Then
                dg = g2 : dgy = g2
                rxx = Fix(xminfijo / dg)
                db = (rxx - 1) * dg
                nummalla = Fix(db / dg)
                db = nummalla * dg

                rxx = Fix(yminfijo / dgy)
                da = (rxx - 1) * dgy
                nummalla = Fix(da / dgy)
                da = nummalla * dgy
            Else : GoTo salto
            End If

            ' The loop increments before testing, so the start value itself is never drawn. It
            ' ends at the first multiple not below xmaxfijo.
            Do
                db = db + dg
                If db < xminfijo Then Continue Do
                If Not (db < xmaxfijo) Then Exit Do
                x = db : y = yminfijo : x2 = db : y2 = ymaxfijo
                ' World to screen: subtract the window origin, multiply by escala and add the
                ' offset. Screen y is then flipped as Height - y - 3 because pixel rows grow
                ' downward.
                dummyC = x - xmin : dummyC2 = y - ymin
                xpant1 = (dummyC * escala) + increx
                ypant1 = (dummyC2 * escala) + increy
                dummyC = x2 - xmin : dummyC2 = y2 - ymin
                xpant2 = (dummyC * escala) + increx
                ypant2 = (dummyC2 * escala) + increy
                xextremo1 = xpant1 : yextremo1 = ypant1 : xextremo2 = xpant2 : yextremo2 = ypant2
                pintacolor = ColorNoP5 : pintatipolinea = 1
                yextremo1 = ventapunt.Height - yextremo1 - 3 : yextremo2 = ventapunt.Height - yextremo2 - 3
                pinta_recta()
                cadenatext = Format(db, "0.000")
                ' The x value is written at the bottom end of each vertical line, rotated 270
                ' degrees, with three decimals.
                DrawRotatedText(g, fuentnp, pen, cadenatext, xextremo1, yextremo1, 270)
            Loop

            Do
                da = da + dgy
                If da < yminfijo Then Continue Do
                If Not (da < ymaxfijo) Then Exit Do
                x = xminfijo : y = da : x2 = xmaxfijo : y2 = da
                dummyC = x - xmin : dummyC2 = y - ymin
                xpant1 = (dummyC * escala) + increx
                ypant1 = (dummyC2 * escala) + increy
                dummyC = x2 - xmin : dummyC2 = y2 - ymin
                xpant2 = (dummyC * escala) + increx
                ypant2 = (dummyC2 * escala) + increy
                xextremo1 = xpant1 : yextremo1 = ypant1 : xextremo2 = xpant2 : yextremo2 = ypant2
                pintacolor = ColorNoP5 : pintatipolinea = 1
                yextremo1 = ventapunt.Height - yextremo1 - 3 : yextremo2 = ventapunt.Height - yextremo2 - 3
                pinta_recta()
                cadenatext = Format(da, "0.000")
                ' The y value is written unrotated at the left end of each horizontal line.
                DrawRotatedText(g, fuentnp, pen, cadenatext, xextremo1, yextremo1, 0)
            Loop
        End If
salto:

        fuent = New Font(planofondo1, hx2)
        pincelnombre = New SolidBrush(ColorNoP2) : pincelcota = New SolidBrush(coltext) : pincelcodigo = New SolidBrush(ColorNoP3)
        ' The combo box text is the name of the point to highlight.
        palabra = ToolComboNP.Text

        ' Point arrays are 1-based: matnomcod holds name (0) and code (1), and matvalxyz holds x,
        ' y and elevation.
        For cont = 1 To totmedio
            cadenapinto1 = matnomcod(cont, 0) : cadenapinto2 = matnomcod(cont, 1)
            x = matvalxyz(cont, 0) : y = matvalxyz(cont, 1) : h = matvalxyz(cont, 2)
            cadenapinto3 = Format(h, "0.000")
            dummyC = x - xmin : dummyC2 = y - ymin
            xpant1 = (dummyC * escala) + increx
            ypant1 = (dummyC2 * escala) + increy

            ' Only the point whose trimmed name equals the combo text gets the highlight colour
            ' and line style 11.
            If Trim(ToolComboNP.Text) = Trim(cadenapinto1) Then pintacolor = ColorNoP6 : pintatipolinea = 11 Else pintacolor = bfondo : pintatipolinea = 1

            ' Marker styles: 1 is an 8-pixel plus, 2 an 8-pixel X, 3 a circle of radius 1 with
            ' style 100; any other value draws no marker.
            If hx1 = 1 Then
                xextremo1 = xpant1 - 4 : xextremo2 = xpant1 + 4 : yextremo1 = ventapunt.Height - ypant1 - 3 : yextremo2 = ventapunt.Height - ypant1 - 3
                pinta_recta()
                xextremo1 = xpant1 : xextremo2 = xpant1 : yextremo1 = ventapunt.Height - ypant1 - 3 - 4 : yextremo2 = ventapunt.Height - ypant1 - 3 + 4
                pinta_recta()
            End If
            If hx1 = 2 Then
                xextremo1 = xpant1 - 4 : xextremo2 = xpant1 + 4 : yextremo1 = ventapunt.Height - ypant1 - 3 - 4 : yextremo2 = ventapunt.Height - ypant1 - 3 + 4
                pinta_recta()
                xextremo1 = xpant1 - 4 : xextremo2 = xpant1 + 4 : yextremo1 = ventapunt.Height - ypant1 - 3 + 4 : yextremo2 = ventapunt.Height - ypant1 - 3 - 4
                pinta_recta()
            End If
            If hx1 = 3 Then
                xextremo1 = xpant1 : yextremo1 = ventapunt.Height - ypant1 - 3
                radio = 1 : pintatipolinea = 100 : pinta_circulo()
            End If

            ' Labels sit 6 pixels right of the point, with the name in the middle row, the
            ' elevation one text line above and the code one line below. With hx2 = 8 and marker
            ' row P, they start at P-7, P-17 and P+3.
            If limitemed = 1 Then
                textodibujo = cadenapinto1 : angulofuente = 0 : xextremo1 = xpant1 + 6
                yextremo1 = ventapunt.Height - ypant1 - 3 - (hx2 / 2) - 3
                DrawRotatedText(g, fuent, pincelnombre, textodibujo, xextremo1, yextremo1, angulofuente)
            End If

            If identicol = 1 Then
                textodibujo = cadenapinto3 : angulofuente = 0 : xextremo1 = xpant1 + 6
                yextremo1 = ventapunt.Height - ypant1 - 3 - (hx2 / 2) - 3 - hx2 - 2
                DrawRotatedText(g, fuent, pincelcota, textodibujo, xextremo1, yextremo1, angulofuente)
            End If

            If gx = 1 Then
                textodibujo = cadenapinto2 : angulofuente = 0 : xextremo1 = xpant1 + 6
                yextremo1 = ventapunt.Height - ypant1 - 3 - (hx2 / 2) - 3 + hx2 + 2
                DrawRotatedText(g, fuent, pincelcodigo, textodibujo, xextremo1, yextremo1, angulofuente)
            End If
        Next

        If enseñafondo = True Then
            If alist.Count <> 0 Then
                If ColorFon = colorfondo And ColorFon = Color.White Then colorfondo = Color.Black
                If ColorFon = colorfondo And ColorFon = Color.Black Then colorfondo = Color.White

                ' Background items are drawn in two interleaved passes, even indexes first and
                ' then odd, with a refresh and DoEvents after each pass. The picture fills in
                ' early and the UI keeps responding.
                desfase = 0 : paso = 2
                ' vcadena1 only becomes "dibucompletado" when both passes finish; an interrupted
                ' draw leaves it empty.
                vcadena1 = ""
                Do
                    For cont = desfase To alist.Count - 1 Step paso
                        rfondo = alist.Item(cont) : x = rfondo.fx1 : y = rfondo.fy1 : x2 = rfondo.fx2 : y2 = rfondo.fy2
                        tipofondo = rfondo.ftipo : textodibujo = rfondo.ftexto : grosor = rfondo.fgrosor : numcolor = rfondo.fnumcolor : colortrazo = Color.White
                        planofondo2 = "AutoCad-VB"
                        ' The item's colour number is mapped to colortrazo under the "AutoCad-VB"
                        ' scheme, with colortrazo preset to white before the lookup.
                        rut_equivalencia_colores(planofondo2, numcolor, colortrazo)
                        ColorNoP1 = colortrazo : colorfondo = colortrazo
                        ' A new brush is made per item, so the previous one is disposed first;
                        ' incrmed becomes the brush alpha.
                        If pincelfondo IsNot Nothing Then pincelfondo.Dispose()
                        pincelfondo = New SolidBrush(Color.FromArgb(incrmed, colorfondo))

                        If tipofondo = "recta" Then
                            dummyC = x - xmin : dummyC2 = y - ymin
                            xpant1 = (dummyC * escala) + increx
                            ypant1 = (dummyC2 * escala) + increy
                            dummyC = x2 - xmin : dummyC2 = y2 - ymin
                            xpant2 = (dummyC * escala) + increx
                            ypant2 = (dummyC2 * escala) + increy
                            xextremo1 = xpant1 : yextremo1 = ypant1 : xextremo2 = xpant2 : yextremo2 = ypant2
                            ' Items with a thickness of 26 or more are drawn with line style 11
                            ' instead of 1.
                            If grosor < 26 Then pintacolor = ColorNoP1 : pintatipolinea = 1 Else pintacolor = ColorNoP1 : pintatipolinea = 11
                            yextremo1 = ventapunt.Height - yextremo1 - 3 : yextremo2 = ventapunt.Height - yextremo2 - 3
                            ' A line is drawn when at least one endpoint's x and at least one
                            ' endpoint's y fall inside the picture box. A segment that crosses the
                            ' view with both ends outside in the same axis is skipped.
                            If ((xextremo1 > 0 And xextremo1 < ventapunt.Width) Or (xextremo2 > 0 And xextremo2 < ventapunt.Width)) And ((yextremo1 > 0 And yextremo1 < ventapunt.Height) Or (yextremo2 > 0 And yextremo2 < ventapunt.Height)) Then pinta_recta_fondo(incrmed)
                        End If
                        If tipofondo = "texto" Then
                            dummyC = x - xmin : dummyC2 = y - ymin
                            xpant1 = (dummyC * escala) + increx
                            ypant1 = (dummyC2 * escala) + increy
                            xextremo1 = xpant1 : yextremo1 = ypant1
                            yextremo1 = ventapunt.Height - yextremo1 - 3
                            ' Texts are drawn only when their anchor point lies inside the picture
                            ' box.
                            If xextremo1 > 0 And xextremo1 < ventapunt.Width And (yextremo1 > 0 And yextremo1 < ventapunt.Height) Then
                                DrawRotatedText(g, fuent, pincelfondo, textodibujo, xextremo1, yextremo1, angulofuente)
                            End If
                        End If

                        If tipofondo = "texto_cota" Then
                            dummyC = x - xmin : dummyC2 = y - ymin
                            xpant1 = (dummyC * escala) + increx
                            ypant1 = (dummyC2 * escala) + increy
                            xextremo1 = xpant1 : yextremo1 = ypant1
                            yextremo1 = ventapunt.Height - yextremo1 - 3
                            ' Elevation texts are prefixed with an underscore and a space.
                            textodibujo = "_" & " " & textodibujo
                            If xextremo1 > 0 And xextremo1 < ventapunt.Width And yextremo1 > 0 And yextremo1 < ventapunt.Height Then
                                DrawRotatedText(g, fuent, pincelfondo, textodibujo, xextremo1, yextremo1, angulofuente)
                            End If
                        End If

                        ' In action 1009, any mouse movement since coorXant/coorYant abandons the
                        ' background drawing at once, so a new redraw is not held up.
                        ' Control.MousePosition is in screen coordinates.
                        If accion = 1009 Then
                            xpant1 = Control.MousePosition.X : ypant1 = Control.MousePosition.Y
                            If xpant1 <> coorXant Or ypant1 <> coorYant Then GoTo salida
                        End If
                    Next
                    ventapunt.Refresh()
                    Application.DoEvents()
                    If desfase + 1 < paso Then desfase = desfase + 1 Else Exit Do
                Loop
                vcadena1 = "dibucompletado"
            End If
        End If

salida:
        ' Reached both after normal completion and after an interrupted background draw, so the
        ' non-permanent elements are always drawn last. The fonts and brushes are released here;
        ' pincelfondo exists only if a background item was drawn.
        Call rut_dibuja_NoPermanentes()
        fuent.Dispose() : fuentnp.Dispose() : pen.Dispose()
        pincelnombre.Dispose() : pincelcota.Dispose() : pincelcodigo.Dispose()
        If pincelfondo IsNot Nothing Then pincelfondo.Dispose()
    End Sub

End Class
