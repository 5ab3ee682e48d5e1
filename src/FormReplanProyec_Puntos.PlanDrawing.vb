' Redraws the plan view in the ventapunt picture box into a new bitmap: settings from the
' dataconvert.cfg random-access file, any pending zoom or pan that sets the world window, the
' coordinate grid, surveyed points, project points, the alignment stored in the records of
' numfichmedio with ticks and station labels, a circle around the selected point, and the
' background figures in alist. Every stage maps world to pixel coordinates with xmin, ymin,
' escala, increx and increy, so the window is settled first. Drawing helpers and geometry routines
' take their inputs and return results through Modul_variables fields set just before each call.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports hasp_net_windows
Imports System.Security.Permissions
Imports System.Threading 'sleep
Imports Microsoft.Win32
Imports System.Globalization 'referente a decimales
Imports System.Management 'win 32_logicaldisk
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns at once when the box has no size, the window has no extents or there are no points.
    ''' When Modul_variables.accion is 1009 it stops as soon as the mouse leaves coorXant/coorYant,
    ''' leaving a partly drawn bitmap and vcadena1 set to "Nofinalizado" (or empty during the
    ''' background stage); a full run ends with vcadena1 = "dibucompletado".
    ''' </summary>
    Private Sub dibuja_puntos()
        Dim angulo As Single
        Dim angimagen, angrad, incx, incy As Double
        Dim tipolinea As Integer
        Dim xrej, yrej As Double
        Dim xp2, yp2 As Single
        Dim regisfic As Modul_variables.regisconfig = Nothing
        Dim colfondo As Color = Nothing
        Dim colcota As Color = Nothing
        Dim colnombre As Color = Nothing
        Dim colcodigo As Color = Nothing
        Dim colrejilla As Color = Nothing
        Dim colseleccion As Color = Nothing
        Dim colpuntos As Color = Nothing
        Dim capa As String = ""
        Dim c As Integer
        Dim azder1, azizq1, azder2, azizq2, az1, az2 As Double
        Dim rejilla, rejillaauto As Boolean
        Dim cota, longtramo, anchomin, anchox, anchoy, despx, despy As Double
        Dim pincelcodigo, pincelcota, pincelrejilla, pincelnombre As SolidBrush
        Dim fuentepuntos, fuenterejilla As Font
        Dim regfondo As Modul_variables.regisfondo
        Dim verfondo As Boolean
        Dim nrej As Single
        Dim escalaant As Double
        Dim fuente As String
        Dim intervalorej, grosor As Double
        Dim tipomarca As Integer
        Dim paso, longi As Double
        Dim lonreg, numcolor, numfich, tamrejillap As Integer
        Dim divrej, param1 As Double
        Dim intervalo As Single
        Dim pkselec, pk1, pk2, nrej2, xm1, ym1, xm2, ym2, radio1, radio2 As Double
        Dim codpunto, cotatexto, partedec, parteent, cadekm, nompunto, cadepk, tipofig As String
        Dim tamfuente As Integer
        Dim texto As String
        Dim tipotramo As Integer
        Dim azclot As Single
        Dim vercodigo, vercota, vernombre, transpfondo As Integer
        Dim xp1 As Single
        Dim xmaxant, medx, xminant, x1, x2, xult, xini, difx, xant, xsig As Double
        Dim yp1 As Single
        Dim ymaxant, medy, yminant, y1, y2, yult, yini, dify, yant, ysig As Double
        Dim azpk, pkmarca, pkfinal, pkinicial, pksig, xpk, ypk, azt1, azt2, despl, distexto As Double
        Dim pkred As Double
        Dim pincelpk As SolidBrush
        Dim numcar As Integer
        Dim anchocar, azt3, xmarca, distexto2, despl2 As Double
        Dim pincelpk2 As SolidBrush
        Dim numcar2 As Integer
        Dim pkmarca2, pkred2, pkinicio, pkmaestra, pkfin, pkini, anchocar2 As Double
        Dim esmaestra As Boolean
        Dim ymarca, azmarca As Double
        Dim pasada, pasos As Integer
        Dim rotacion As Double
        Dim programacol As String
        Dim pincelfig As SolidBrush

        ' A zero width or height would make the Bitmap constructor below throw, and a window whose
        ' four limits are all zero has not been sized yet, so both cases leave the previous
        ' picture as it is.
        If ventapunt.Width = 0 Or ventapunt.Height = 0 Then
            Exit Sub
        End If

        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then
            Exit Sub
        End If
        ' totmedio is the count of surveyed points, stored from index 1 in matnomcod and
        ' matvalxyz; the point loops below run 1 To totmedio.
        If totmedio < 1 Then
            Exit Sub
        End If
        ' The graficgridEje control is hidden whenever the plan is redrawn.
        If graficgridEje.Visible Then graficgridEje.Visible = False

        'lee configuración de puntos y rejilla
        lonreg = Len(regisfic)
        ' The record length passed to FileOpen is the size of the regisconfig structure, so each
        ' FileGet/FilePut record number addresses one whole settings record.
        numfich = FreeFile()
        FileOpen(numfich, Modul_variables.direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
        ' Writing the default record at position 100 makes the random-access file at least 100
        ' records long, so the reads of records 16 and 17 that follow stay inside the file even
        ' when it was new. Record 1 is then overwritten with a default record whose ccheck1 is
        ' True.
        FilePut(numfich, regisfic, 100)
        regisfic.ccheck1 = True
        FilePut(numfich, regisfic, 1)
        ' Record 16 holds the grid switch, its manual spacing (cd1), the number of divisions for
        ' automatic spacing (ci1) and the point, background and grid colours, kept as ARGB
        ' integers in Double fields and turned back into colours with CInt.
        FileGet(numfich, regisfic, 16)
        rejilla = regisfic.ccheck1
        intervalorej = regisfic.cd1
        divrej = regisfic.ci1
        colpuntos = Color.FromArgb(CInt(regisfic.cd2))
        colfondo = Color.FromArgb(CInt(regisfic.cd3))
        colrejilla = Color.FromArgb(CInt(regisfic.cd4))
        ' Record 17 holds the automatic-grid switch, the label and selection colours, the three
        ' label switches (1 means shown), the marker shape 1, 2 or 3, and the font size and
        ' family; cs1 is trimmed because fixed-length string fields come back padded.
        FileGet(numfich, regisfic, 17)
        rejillaauto = regisfic.ccheck1
        colcota = Color.FromArgb(CInt(regisfic.cd1))
        colnombre = Color.FromArgb(CInt(regisfic.cd2))
        colcodigo = Color.FromArgb(CInt(regisfic.cd3))
        colseleccion = Color.FromArgb(CInt(regisfic.cd4))
        vercota = regisfic.ci1
        vernombre = regisfic.ci2
        vercodigo = regisfic.ci3
        tipomarca = regisfic.ci4
        tamfuente = regisfic.ci5
        fuente = Trim(regisfic.cs1)
        FileClose(numfich)
        ' Label fonts and brushes are built from the settings just read; grid labels always use
        ' Arial 8.
        fuentepuntos = New Font(fuente, tamfuente)
        fuenterejilla = New Font("Arial", 8)
        pincelnombre = New SolidBrush(colnombre)
        pincelcota = New SolidBrush(colcota)
        pincelcodigo = New SolidBrush(colcodigo)
        pincelrejilla = New SolidBrush(colrejilla)
        ' When background and point colours match, the points would be invisible, so a preset dark
        ' scheme replaces the four colours for this redraw only; the settings file is not changed.
        If colfondo = colpuntos Then
            colfondo = Color.Black
            colpuntos = Color.White
            colseleccion = Color.Magenta
            colrejilla = Color.Gray
        End If
        If totmedio = 0 Then
            Exit Sub
        End If
        ' The box background takes the configured colour; a new Bitmap starts fully transparent,
        ' so this colour shows wherever nothing is drawn.
        ventapunt.BackColor = colfondo
        ' A new bitmap is made on every redraw and shown by ventapunt. Everything drawn through g
        ' lands in it and appears after Refresh.
        ' Only the bitmap this box shows is released; other graphic windows may still show theirs.
        Dim bmpant As Bitmap = If(ventapunt.Image Is Modul_variables.bmp, Modul_variables.bmp, Nothing)
        ' The previous Graphics and bitmap are kept until the zoom handling below is done, because
        ' the zoom-in branch may reject the new window and put them back; they are disposed only
        ' after that.
        Dim gant As Graphics = Modul_variables.g
        ' gmom is a Graphics on the box's screen surface from CreateGraphics; the old one is
        ' disposed before a new one is made, so only one is alive at a time.
        If Modul_variables.gmom IsNot Nothing Then Modul_variables.gmom.Dispose()
        Modul_variables.bmp = New Bitmap(ventapunt.Width, ventapunt.Height)
        Modul_variables.g = Graphics.FromImage(Modul_variables.bmp)
        ventapunt.Image = Modul_variables.bmp
        Modul_variables.gmom = ventapunt.CreateGraphics()

        'calcula tamaño de ventana de dibujo
        If Modul_variables.zoom = 0 Then
            ' Zoom mode 0 fits everything: the window starts from the extents of all points
            ' (xminpun..ymaxpun), calculo_tamaño_visu derives the visible window and escala, and
            ' the result is stored as the stored window xminfijo..ymaxfijo and as escalatot, the
            ' full-extent scale.
            xmin = xminpun
            xmax = xmaxpun
            ymin = yminpun
            ymax = ymaxpun
            calculo_tamaño_visu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            escalatot = escala
        End If
        If Modul_variables.zoom = 1 Then
            ' Zoom mode 1 zooms in around the centre of the stored window by cutting a quarter of
            ' its width and height off each side. For a stored X range 0..400, medx is 100 and the
            ' requested range becomes 100..300, half as wide.
            medx = (xmaxfijo - xminfijo) / 4
            medy = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + medx
            xmax = xmaxfijo - medx
            ymin = yminfijo + medy
            ymax = ymaxfijo - medy
            calculo_tamaño_proporcional()
            ' A resulting window of 0.05 units or less in either direction is rejected: the stored
            ' window stays as it was and the redraw ends here.
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                ' On rejection the bitmap just created is dropped and the previous bitmap and
                ' Graphics are put back, so the box keeps showing the old picture.
                If bmpant IsNot Nothing Then
                    ventapunt.Image = bmpant
                    Modul_variables.g.Dispose()
                    Modul_variables.bmp.Dispose()
                    Modul_variables.bmp = bmpant
                    Modul_variables.g = gant
                End If
                Exit Sub
            End If
        End If
        If Modul_variables.zoom = 2 Then
            ' Zoom mode 2 zooms out by adding half the width and height on each side, doubling
            ' both. For a stored X range 0..400, medx is 200 and the range becomes -200..600. Once
            ' escala is below 0.00001 the request is ignored, which bounds how far the view can be
            ' zoomed out.
            If Not (escala < 0.00001) Then
                medx = (xmaxfijo - xminfijo) / 2
                medy = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - medx
                xmax = xmaxfijo + medx
                ymin = yminfijo - medy
                ymax = ymaxfijo + medy
                calculo_tamaño_proporcional()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If
        If Modul_variables.zoom = 3 Then
            ' Zoom mode 3 shows the world rectangle cxxmin..cyymax. The current window and scale
            ' are saved first so that a rectangle of 0.05 units or less can be undone by restoring
            ' xmin..ymax and escala; the stored window is then left as it was.
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaant = escala
            xmin = Modul_variables.cxxmin
            xmax = Modul_variables.cxxmax
            ymin = Modul_variables.cyymin
            ymax = Modul_variables.cyymax
            calculo_tamaño_proporcional()
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escala = escalaant
            End If
        End If
        If Modul_variables.zoom = 4 Then
            ' Zoom mode 4 pans: the offsets xxxx2 and yyyy2, in world units, shift the whole
            ' window before the proportional size is recomputed.
            xmin += Modul_variables.xxxx2
            xmax += Modul_variables.xxxx2
            ymin += Modul_variables.yyyy2
            ymax += Modul_variables.yyyy2
            calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        If Modul_variables.zoom = 5 Then
            ' Zoom mode 5 zooms in around coordenadax/coordenaday: each side's distance from that
            ' point is halved, so the point keeps its place on screen, and escala is doubled
            ' before calculo_tamaño_rueda. With a stored X range 0..400 and the point at 100, the
            ' new range is 50..250. A window of 0.05 units or less restores the saved window and
            ' scale.
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaant = escala
            despx = (Modul_variables.coordenadax - xminfijo) / 2
            xmin = Modul_variables.coordenadax - despx
            despx = (xmaxfijo - Modul_variables.coordenadax) / 2
            xmax = Modul_variables.coordenadax + despx
            despy = (Modul_variables.coordenaday - yminfijo) / 2
            ymin = Modul_variables.coordenaday - despy
            despy = (ymaxfijo - Modul_variables.coordenaday) / 2
            ymax = Modul_variables.coordenaday + despy
            escala *= 2
            calculo_tamaño_rueda()
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escala = escalaant
            End If
            ' The mode is set to -1 so that a later redraw without a new request does not zoom
            ' again; no branch handles -1.
            Modul_variables.zoom = -1
        End If
        If Modul_variables.zoom = 6 Then
            ' Zoom mode 6 reverses mode 5: distances from coordenadax/coordenaday are doubled and
            ' escala is halved. With a stored X range 0..400 and the point at 100, the new range
            ' is -100..700. Below the minimum scale nothing changes and the mode is not reset to
            ' -1.
            If Not (escala < 0.00001) Then
                despx = (Modul_variables.coordenadax - xminfijo) * 2
                xmin = Modul_variables.coordenadax - despx
                despx = (xmaxfijo - Modul_variables.coordenadax) * 2
                xmax = Modul_variables.coordenadax + despx
                despy = (Modul_variables.coordenaday - yminfijo) * 2
                ymin = Modul_variables.coordenaday - despy
                despy = (ymaxfijo - Modul_variables.coordenaday) * 2
                ymax = Modul_variables.coordenaday + despy
                escala /= 2
                calculo_tamaño_rueda()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
                Modul_variables.zoom = -1
            End If
        End If
        ' Mode 7 switches back to the mode saved in zoomant; no window is recomputed for it during
        ' this redraw.
        If Modul_variables.zoom = 7 Then Modul_variables.zoom = zoomant
        ' From here on the new bitmap is kept, so the previous Graphics and bitmap are released.
        If gant IsNot Nothing Then gant.Dispose()
        If bmpant IsNot Nothing Then bmpant.Dispose()

        'dibuja la rejilla de coordenadas
        If rejilla Then
            ' Grid spacing is derived from the shorter side of the stored window, so the number of
            ' lines is governed by the tighter direction.
            anchox = xmaxfijo - xminfijo
            anchoy = ymaxfijo - yminfijo
            If anchox < anchoy Then
                anchomin = anchox
            Else
                anchomin = anchoy
            End If
            If rejillaauto Then
                ' Automatic spacing divides that side by divrej and snaps the result to 1, 2 or 5
                ' times a power of ten between 0.01 and 1000. For a shorter side of 1500 and
                ' divrej 10 the raw value is 150, which lies between 130 and 300 and becomes 200.
                ' Values above 1000 are cut down to whole thousands, so 2750 becomes 2000.
                intervalo = CSng(anchomin / divrej)
                If intervalo > 1000 Then
                    intervalo = Fix(intervalo / 1000)
                    intervalo *= 1000
                ElseIf intervalo < 1000 And intervalo >= 100 Then
                    If intervalo < 130 Then intervalo = 100
                    If intervalo >= 130 And intervalo <= 300 Then intervalo = 200
                    If intervalo > 300 And intervalo < 800 Then intervalo = 500
                    If intervalo >= 800 Then intervalo = 1000
                ElseIf intervalo < 100 And intervalo >= 10 Then
                    If intervalo < 13 Then intervalo = 10
                    If intervalo >= 13 And intervalo <= 30 Then intervalo = 20
                    If intervalo > 30 And intervalo < 80 Then intervalo = 50
                    If intervalo >= 80 Then intervalo = 100
                ElseIf intervalo < 10 And intervalo >= 1 Then
                    If intervalo < 1.3 Then intervalo = 1
                    If intervalo >= 1.3 And intervalo <= 3 Then intervalo = 2
                    If intervalo > 3 And intervalo < 8 Then intervalo = 5
                    If intervalo >= 8 Then intervalo = 10
                ElseIf intervalo < 1 And intervalo >= 0.1 Then
                    If intervalo < 0.13 Then intervalo = 0.1F
                    If intervalo >= 0.13 And intervalo <= 0.3 Then intervalo = 0.2F
                    If intervalo > 0.3 And intervalo < 0.8 Then intervalo = 0.5F
                    If intervalo >= 0.8 Then intervalo = 1
                ElseIf intervalo < 0.1 And intervalo >= 0.01 Then
                    If intervalo < 0.013 Then intervalo = 0.01F
                    If intervalo >= 0.013 And intervalo <= 0.03 Then intervalo = 0.02F
                    If intervalo > 0.03 And intervalo < 0.08 Then intervalo = 0.05F
                    If intervalo >= 0.08 Then intervalo = 0.1F
                Else
                    ' A raw spacing below 0.01, or exactly 1000, matches none of the branches and
                    ' the grid is not drawn.
                    GoTo finrejilla
                End If
                ' The start is a multiple of the spacing at or below the window's lower edge;
                ' because the loops below add the spacing before drawing, the first line is the
                ' next multiple. For xminfijo 1234 and spacing 200, xrej is 1200 and the first
                ' line drawn is at 1400.
                xrej = Floor(xminfijo / intervalo)
                xrej = Floor(xrej * intervalo)
                incx = intervalo
                yrej = Floor(yminfijo / intervalo)
                yrej = Floor(yrej * intervalo)
                incy = intervalo
            Else
                If intervalorej <> 0 Then
                    ' A manual spacing starts one step below the truncated multiple, because
                    ' truncation goes toward zero and would start above the edge for negative
                    ' coordinates. For xminfijo -1234 and spacing 50 the start is -1250; for 1234
                    ' it is 1150 and the first line drawn is 1250. A spacing of zero draws no
                    ' grid.
                    incx = intervalorej
                    incy = intervalorej
                    nrej = CSng(Fix(xminfijo / incx))
                    xrej = (nrej - 1) * incx
                    nrej2 = Fix(xrej / incx)
                    xrej = nrej2 * incx
                    nrej = CSng(Fix(yminfijo / incy))
                    yrej = (nrej - 1) * incy
                    nrej2 = Fix(yrej / incy)
                    yrej = nrej2 * incy
                Else
                    GoTo finrejilla
                End If
            End If
            ' Vertical lines: each step advances xrej, skips values left of the window and stops
            ' at its right edge; every line spans the full stored height.
            Do
                xrej += incx
                If xrej < xminfijo Then Continue Do
                If Not (xrej < xmaxfijo) Then Exit Do
                x1 = xrej
                y1 = yminfijo
                x2 = xrej
                y2 = ymaxfijo
                difx = x1 - xmin
                dify = y1 - ymin
                ' World to pixel conversion used throughout: the offset from xmin/ymin times
                ' escala plus the margins increx/increy. Pixel Y here still grows upward; it is
                ' flipped just before drawing.
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                difx = x2 - xmin
                dify = y2 - ymin
                xp2 = CSng(difx * escala + increx)
                yp2 = CSng(dify * escala + increy)
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = yp1
                Modul_variables.xextremo2 = xp2
                Modul_variables.yextremo2 = yp2
                Modul_variables.pintacolor = colrejilla
                Modul_variables.pintatipolinea = 1
                ' Pixel Y is flipped against the box height, less 3, because world Y grows upward
                ' and screen Y downward. pinta_recta reads its endpoints, colour and line style
                ' from these Modul_variables fields, so all of them are set before the call.
                Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                Modul_grafic.pinta_recta()
                ' The X value labels the bottom end of each vertical line, rotated 270 degrees,
                ' with three decimals.
                Modul_variables.cadenatext = Format(xrej, "0.000")
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuenterejilla, pincelrejilla, Modul_variables.cadenatext, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), 270)
            Loop
            ' Horizontal lines use the same stepping in Y; each spans the full stored width and is
            ' labelled unrotated at its left end.
            Do
                yrej += incy
                If yrej < yminfijo Then Continue Do
                If Not (yrej < ymaxfijo) Then Exit Do
                x1 = xminfijo
                y1 = yrej
                x2 = xmaxfijo
                y2 = yrej
                difx = x1 - xmin
                dify = y1 - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                difx = x2 - xmin
                dify = y2 - ymin
                xp2 = CSng(difx * escala + increx)
                yp2 = CSng(dify * escala + increy)
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = yp1
                Modul_variables.xextremo2 = xp2
                Modul_variables.yextremo2 = yp2
                Modul_variables.pintacolor = colrejilla
                Modul_variables.pintatipolinea = 1
                Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                Modul_grafic.pinta_recta()
                Modul_variables.cadenatext = Format(yrej, "0.000")
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuenterejilla, pincelrejilla, Modul_variables.cadenatext, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), 0)
            Loop
        End If
finrejilla:
        ' The combo text is copied to Modul_variables.palabra, and pkselec is reset on each redraw
        ' so a station from an earlier selection is not reused.
        Modul_variables.palabra = ToolComboNP.Text
        pkselec = Double.NaN

        'pintar los puntos
        For c = 1 To totmedio
            ' Surveyed points: column 0 of matnomcod is the name and column 1 the code; matvalxyz
            ' holds X, Y and the elevation, which is printed with three decimals.
            nompunto = matnomcod(c, 0)
            codpunto = matnomcod(c, 1)
            x1 = matvalxyz(c, 0)
            y1 = matvalxyz(c, 1)
            cota = matvalxyz(c, 2)
            cotatexto = Format(cota, "0.000")
            difx = x1 - xmin
            dify = y1 - ymin
            xp1 = CSng(difx * escala + increx)
            yp1 = CSng(dify * escala + increy)
            ' The point whose trimmed name equals the trimmed combo text gets the selection colour
            ' and line style 11; all others use style 1. Every point with that name is
            ' highlighted, not just the first.
            If Trim(ToolComboNP.Text) = Trim(nompunto) Then
                Modul_variables.pintacolor = colseleccion
                tipolinea = 11
            Else
                Modul_variables.pintacolor = colpuntos
                tipolinea = 1
            End If
            ' The selected point's station is remembered here, so that the axis element containing
            ' it can be highlighted later. It stays NaN when no name matches, so no range holds it.
            If Trim(ToolComboNP.Text) = Trim(nompunto) Then pkselec = matvalpk_d_tip_Az_R_A(c, 0)
            ' Marker shape from the settings: 1 draws an 8-pixel plus sign, 2 an 8-by-8 cross, 3 a
            ' circle of radius 2 with style 100. Any other value draws no marker, but labels are
            ' still drawn.
            If tipomarca = 1 Then
                Modul_variables.pintatipolinea = tipolinea
                Modul_variables.xextremo1 = xp1 - 4
                Modul_variables.xextremo2 = xp1 + 4
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3
                Modul_grafic.pinta_recta()
                Modul_variables.pintatipolinea = tipolinea
                Modul_variables.xextremo1 = xp1
                Modul_variables.xextremo2 = xp1
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - 4
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3 + 4
                Modul_grafic.pinta_recta()
            End If
            If tipomarca = 2 Then
                Modul_variables.pintatipolinea = tipolinea
                Modul_variables.xextremo1 = xp1 - 4
                Modul_variables.xextremo2 = xp1 + 4
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - 4
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3 + 4
                Modul_grafic.pinta_recta()
                Modul_variables.pintatipolinea = tipolinea
                Modul_variables.xextremo1 = xp1 - 4
                Modul_variables.xextremo2 = xp1 + 4
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 + 4
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3 - 4
                Modul_grafic.pinta_recta()
            End If
            If tipomarca = 3 Then
                Modul_variables.pintatipolinea = tipolinea
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3
                Modul_variables.radio = 2
                Modul_variables.pintatipolinea = 100
                Modul_grafic.pinta_circulo()
            End If
            ' Labels start 6 pixels right of the point. The name sits half a font size plus 3
            ' pixels above it, the elevation one font size plus 2 pixels higher, the code one font
            ' size plus 2 pixels lower. With tamfuente 10 the three rows are 8 pixels above, 20
            ' above and 4 below the point's pixel row.
            If vernombre = 1 Then
                texto = nompunto
                angulo = 0
                Modul_variables.xextremo1 = xp1 + 6
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - tamfuente / 2 - 3
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelnombre, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
            End If
            If vercota = 1 Then
                texto = cotatexto
                angulo = 0
                Modul_variables.xextremo1 = xp1 + 6
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - tamfuente / 2 - 3 - tamfuente - 2
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelcota, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
            End If
            If vercodigo = 1 Then
                texto = codpunto
                angulo = 0
                Modul_variables.xextremo1 = xp1 + 6
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - tamfuente / 2 - 3 + tamfuente + 2
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelcodigo, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
            End If
            ' When accion is 1009 the drawing can be interrupted: if the mouse's screen position
            ' differs from coorXant/coorYant, the redraw stops here with vcadena1 = "Nofinalizado"
            ' and the bitmap holds only what was drawn so far. The same check closes each later
            ' stage.
            If Modul_variables.accion = 1009 Then
                xp1 = MousePosition.X
                yp1 = MousePosition.Y
                If xp1 <> Modul_variables.coorXant Or yp1 <> Modul_variables.coorYant Then
                    Modul_variables.vcadena1 = "Nofinalizado"
                    Exit Sub
                End If
            End If
        Next
        ' Refresh shows what has been drawn so far, and DoEvents lets pending window messages run
        ' before the next stage starts.
        ventapunt.Refresh()
        Application.DoEvents()

        'pintar los puntos de proyecto
        For c = 1 To totmedio
            ' Project points use the same count totmedio as the surveyed points and read
            ' matnomcodpro and matvalxyzpro. Only names and elevations are labelled here; the
            ' selection match on the name applies as above.
            nompunto = matnomcodpro(c, 0)
            codpunto = matnomcodpro(c, 1)
            x1 = matvalxyzpro(c, 0)
            y1 = matvalxyzpro(c, 1)
            cota = matvalxyzpro(c, 2)
            cotatexto = Format(cota, "0.000")
            difx = x1 - xmin
            dify = y1 - ymin
            xp1 = CSng(difx * escala + increx)
            yp1 = CSng(dify * escala + increy)
            If Trim(ToolComboNP.Text) = Trim(nompunto) Then
                Modul_variables.pintacolor = colseleccion
                Modul_variables.pintatipolinea = 11
            Else
                Modul_variables.pintacolor = colpuntos
                Modul_variables.pintatipolinea = 1
            End If
            If tipomarca = 1 Then
                Modul_variables.xextremo1 = xp1 - 4
                Modul_variables.xextremo2 = xp1 + 4
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3
                Modul_grafic.pinta_recta()
                Modul_variables.xextremo1 = xp1
                Modul_variables.xextremo2 = xp1
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - 4
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3 + 4
                Modul_grafic.pinta_recta()
            End If
            If tipomarca = 2 Then
                Modul_variables.xextremo1 = xp1 - 4
                Modul_variables.xextremo2 = xp1 + 4
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - 4
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3 + 4
                Modul_grafic.pinta_recta()
                Modul_variables.xextremo1 = xp1 - 4
                Modul_variables.xextremo2 = xp1 + 4
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 + 4
                Modul_variables.yextremo2 = ventapunt.Height - yp1 - 3 - 4
                Modul_grafic.pinta_recta()
            End If
            If tipomarca = 3 Then
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3
                Modul_variables.radio = 2
                Modul_variables.pintatipolinea = 100
                Modul_grafic.pinta_circulo()
            End If
            If vernombre = 1 Then
                texto = nompunto
                angulo = 0
                Modul_variables.xextremo1 = xp1 + 6
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - tamfuente / 2 - 3
                ' CInt throws OverflowException outside the Int32 range, so a label whose position
                ' lies that far from the view is skipped instead of ending the redraw with an
                ' error.
                If Modul_variables.xextremo1 > -2147483648.0 And Modul_variables.xextremo1 < 2147483647.0 And Modul_variables.yextremo1 > -2147483648.0 And Modul_variables.yextremo1 < 2147483647.0 Then
                    Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelnombre, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
                End If
            End If
            If vercota = 1 Then
                texto = cotatexto
                angulo = 0
                Modul_variables.xextremo1 = xp1 + 6
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3 - tamfuente / 2 - 3 - tamfuente - 2
                If Modul_variables.xextremo1 > -2147483648.0 And Modul_variables.xextremo1 < 2147483647.0 And Modul_variables.yextremo1 > -2147483648.0 And Modul_variables.yextremo1 < 2147483647.0 Then
                    Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelcota, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
                End If
            End If
            If Modul_variables.accion = 1009 Then
                xp1 = MousePosition.X
                yp1 = MousePosition.Y
                If xp1 <> Modul_variables.coorXant Or yp1 <> Modul_variables.coorYant Then
                    Modul_variables.vcadena1 = "Nofinalizado"
                    Exit Sub
                End If
            End If
        Next
        ventapunt.Refresh()
        Application.DoEvents()

        'dibuja la directriz
        Dim coleje As Color = Nothing
        Dim colpkmaestro As Color = Nothing
        Dim coltextopk As Color = Nothing
        Dim colfig As Color = Nothing
        Dim colfigura As Color = Nothing
        Dim colrelleno As Color = Nothing
        ' The same size and extent checks guard the alignment stage, which also needs totmedioeje
        ' of at least 4, since the alignment loops start at record 4.
        If ventapunt.Width = 0 Or ventapunt.Height = 0 Then
            Exit Sub
        End If
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then
            Exit Sub
        End If
        If totmedioeje < 4 Then
            Exit Sub
        End If
        ' Settings are reopened for the alignment: record 8 gives activagridp, gridxyp, the
        ' background switch (ci1 non-zero) and its alpha (ci2); record 41 the path kept in camino;
        ' record 9 the auto-grid switch and the background and axis colours; record 10 the station
        ' label options.
        lonreg = Len(regisfic)
        numfich = FreeFile()
        FileOpen(numfich, Modul_variables.direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
        FilePut(numfich, regisfic, 100)
        regisfic.ccheck1 = True
        FilePut(numfich, regisfic, 1)
        FileGet(numfich, regisfic, 8)
        Modul_variables.activagridp = regisfic.ccheck1
        Modul_variables.gridxyp = regisfic.cd1
        tamrejillap = CInt(regisfic.cd2)
        If regisfic.ci1 = 0 Then
            verfondo = False
        Else
            verfondo = True
        End If
        transpfondo = regisfic.ci2
        FileGet(numfich, regisfic, 41)
        Modul_variables.camino = Trim(regisfic.cs3)
        FileGet(numfich, regisfic, 9)
        Modul_variables.autogridp = regisfic.ccheck1
        colfondo = Color.FromArgb(CInt(regisfic.cd1))
        coleje = Color.FromArgb(CInt(regisfic.cd2))
        FileGet(numfich, regisfic, 10)
        ' From record 10: dibupkp turns on ticks and labels at the element ends, dibupkp2 the
        ' marks stepped by distamaestras, dibupkp3 the finer step by distanormales; each kind has
        ' its own text size and font.
        Modul_variables.dibupkp = regisfic.ccheck1
        Modul_variables.tamtextop = regisfic.ci1
        Modul_variables.fuentep = Trim(regisfic.cs1)
        If regisfic.ci2 = 1 Then
            Modul_variables.dibupkp2 = True
        Else
            Modul_variables.dibupkp2 = False
        End If
        If regisfic.ci3 = 1 Then
            Modul_variables.dibupkp3 = True
        Else
            Modul_variables.dibupkp3 = False
        End If
        Modul_variables.tamtextop2 = regisfic.ci4
        Modul_variables.fuentep2 = Trim(regisfic.cs2)
        Modul_variables.distamaestras = regisfic.ci5
        Modul_variables.distanormales = regisfic.ci6
        ' Spacings below 100 (master) or 10 (normal) are raised to those minimums and written back
        ' into record 10, so later redraws read the raised values. The record is read again before
        ' each write so only that field changes.
        If Modul_variables.distamaestras < 100 Then
            Modul_variables.distamaestras = 100
            FileGet(numfich, regisfic, 10)
            regisfic.ci5 = Modul_variables.distamaestras
            FilePut(numfich, regisfic, 10)
        End If
        If Modul_variables.distanormales < 10 Then
            Modul_variables.distanormales = 10
            FileGet(numfich, regisfic, 10)
            regisfic.ci6 = Modul_variables.distanormales
            FilePut(numfich, regisfic, 10)
        End If
        ' Whichever branch ran, regisfic now holds record 10, so the master mark, grid and label
        ' colours come from it.
        colpkmaestro = Color.FromArgb(CInt(regisfic.cd1))
        colrejilla = Color.FromArgb(CInt(regisfic.cd2))
        coltextopk = Color.FromArgb(CInt(regisfic.cd3))
        FileClose(numfich)
        ' Same rule as for the points: when background and axis colour match, a preset dark scheme
        ' is used for this redraw.
        If colfondo = coleje Then
            colfondo = Color.Black
            coleje = Color.Lime
            colpkmaestro = Color.Magenta
            colrejilla = Color.Gray
        End If
        colfig = Color.LightSalmon
        If totmedioeje = 0 Then
            Exit Sub
        End If

        'calcula las posiciones de los pks
        If Not Modul_variables.calculadografpla Then
            ' Mark positions are computed only while calculadografpla is False, and only when
            ' master marks are on; the flag is set afterwards either way, so later redraws reuse
            ' matdibupla and conta as they stand.
            If Modul_variables.dibupkp2 Then
                FileGet(numfichmedio, regmedioplan, 4)
                pkinicial = regmedioplan.ppk
                FileGet(numfichmedio, regmedioplan, totmedioeje)
                pkfinal = regmedioplan.ppk
                ' The first mark is the whole part of the start station rounded down to a multiple
                ' of the master spacing, or raised to that spacing when smaller. With spacing 100,
                ' a start of 1234.5 gives 1200, a start of 50 gives 100 and a start of 0 stays 0.
                ' The normal-spacing branch also rounds to the master spacing.
                pkred = Int(pkinicial)
                If Modul_variables.dibupkp2 Then
                    If pkred < Modul_variables.distamaestras And pkred <> 0 Then pkred = Modul_variables.distamaestras
                    If pkred > Modul_variables.distamaestras Then pkred = Int(pkred / Modul_variables.distamaestras) * Modul_variables.distamaestras
                End If
                If Modul_variables.dibupkp3 Then
                    If pkred < Modul_variables.distanormales And pkred <> 0 Then pkred = Modul_variables.distanormales
                    If pkred > Modul_variables.distanormales Then pkred = Int(pkred / Modul_variables.distamaestras) * Modul_variables.distamaestras
                End If
                pkmarca = pkred
                conta = 0
calculamarcas:
                ' For each mark station the whole alignment is scanned, element c running from
                ' record c to record c+1; conta counts stored marks, so the work grows with marks
                ' times elements.
                For c = 4 To totmedioeje - 1
                    FileGet(numfichmedio, regmedioplan, c)
                    tipotramo = regmedioplan.ptipo
                    pk1 = regmedioplan.ppk
                    x1 = regmedioplan.pxx
                    y1 = regmedioplan.pyy
                    az1 = regmedioplan.paz
                    radio1 = regmedioplan.pradio
                    longi = regmedioplan.plongi
                    param1 = regmedioplan.pparam
                    FileGet(numfichmedio, regmedioplan, c + 1)
                    pksig = regmedioplan.ppk
                    x2 = regmedioplan.pxx
                    y2 = regmedioplan.pyy
                    pk1 = Math.Round(pk1, 6)
                    ' Only a mark strictly inside an element is stored; a mark exactly at an
                    ' element's start or end station is not, and the drawing stage below then
                    ' finds no entry for it. pk1 is rounded to 6 decimals before the test.
                    If pk1 < pkmarca And pkmarca < pksig Then
                        ' Element type 1 is a straight, 2 a circular arc, 3 a transition curve, as
                        ' the names set in trazoant show; zero-length elements are passed over.
                        If tipotramo = 1 Then
                            If longi = 0 Then Continue For
                            Modul_variables.pktraz = pk1
                            Modul_variables.xtraz = x1
                            Modul_variables.ytraz = y1
                            Modul_variables.aztraz = az1
                            longtramo = longi
                            Modul_variables.radiotraz = radio1
                            xini = x1
                            yini = y1
                            xant = x1
                            yant = y1
                            ' The geometry routines take the element start (xtraz, ytraz), its
                            ' azimuth, radius and the distance along it in longitraz, and return
                            ' the position and azimuth at that distance in xsal, ysal and azsal.
                            Modul_variables.longitraz = pkmarca - pk1
                            Modul_rutinas.analiza_recta()
                            xpk = Modul_variables.xsal
                            ypk = Modul_variables.ysal
                            azpk = Modul_variables.azsal
                            Modul_variables.trazoant = "recta"
                            conta = conta + 1
                            ' Each stored mark keeps its element type in matdibuplatip and, in
                            ' matdibupla, the station, X, Y and azimuth; conta is raised before
                            ' storing, so index 0 is never written.
                            matdibuplatip(conta) = 1
                            matdibupla(conta, 0) = pkmarca
                            matdibupla(conta, 1) = xpk
                            matdibupla(conta, 2) = Modul_variables.ysal
                            matdibupla(conta, 3) = Modul_variables.azsal
                        End If
                        If tipotramo = 2 Then
                            If longi = 0 Then Continue For
                            Modul_variables.pktraz = pk1
                            Modul_variables.xtraz = x1
                            Modul_variables.ytraz = y1
                            Modul_variables.aztraz = az1
                            longtramo = longi
                            Modul_variables.radiotraz = radio1
                            xini = x1
                            yini = y1
                            xant = x1
                            yant = y1
                            Modul_variables.longitraz = pkmarca - pk1
                            Modul_rutinas.analiza_circulo()
                            xpk = Modul_variables.xsal
                            ypk = Modul_variables.ysal
                            azpk = Modul_variables.azsal
                            Modul_variables.trazoant = "arco"
                            conta = conta + 1
                            matdibuplatip(conta) = 2
                            matdibupla(conta, 0) = pkmarca
                            matdibupla(conta, 1) = xpk
                            matdibupla(conta, 2) = Modul_variables.ysal
                            matdibupla(conta, 3) = Modul_variables.azsal
                        End If
                        If tipotramo = 3 Then
                            If longi = 0 Then Continue For
                            ' A transition curve also needs its neighbours: from the previous
                            ' record (only after the first element) its radius, parameter and
                            ' type, and from the next record its station, radius, parameter,
                            ' position and azimuth.
                            Modul_variables.pktraz = pk1
                            Modul_variables.xtraz = x1
                            Modul_variables.ytraz = y1
                            Modul_variables.aztraz = az1
                            longtramo = longi
                            Modul_variables.radiotraz = radio1
                            Modul_variables.paramtraz = param1
                            xini = x1
                            yini = y1
                            If c > 4 Then
                                FileGet(numfichmedio, regmedioplan, c - 1)
                                Modul_variables.radioanttraz = regmedioplan.pradio
                                Modul_variables.paramanttraz = regmedioplan.pparam
                                If regmedioplan.ptipo = 1 Then Modul_variables.trazoant = "recta"
                                If regmedioplan.ptipo = 2 Then Modul_variables.trazoant = "arco"
                                If regmedioplan.ptipo = 3 Then Modul_variables.trazoant = "clotoide"
                            End If
                            FileGet(numfichmedio, regmedioplan, c + 1)
                            Modul_variables.pkpostraz = regmedioplan.ppk
                            Modul_variables.radiopostraz = regmedioplan.pradio
                            Modul_variables.parampostraz = regmedioplan.pparam
                            Modul_variables.xpostraz = regmedioplan.pxx
                            Modul_variables.ypostraz = regmedioplan.pyy
                            Modul_variables.azpostraz = regmedioplan.paz
                            ' The last element has no following element type to use, so one is
                            ' inferred from the previous type: after a straight the next is
                            ' treated as an arc with this element's radius, after an arc as a
                            ' straight with radius 0.
                            If c <> totmedioeje - 1 Then
                                If regmedioplan.ptipo = 1 Then Modul_variables.trazopos = "recta"
                                If regmedioplan.ptipo = 2 Then Modul_variables.trazopos = "arco"
                                If regmedioplan.ptipo = 3 Then Modul_variables.trazopos = "clotoide"
                            Else
                                If Modul_variables.trazoant = "recta" Then
                                    Modul_variables.trazopos = "arco"
                                    Modul_variables.radiopostraz = radio1
                                    Modul_variables.parampostraz = 0
                                End If
                                If Modul_variables.trazoant = "arco" Then
                                    Modul_variables.trazopos = "recta"
                                    Modul_variables.radiopostraz = 0
                                    Modul_variables.parampostraz = 0
                                End If
                            End If
                            xant = x1
                            yant = y1
                            Modul_variables.longitraz = pkmarca - pk1
                            Modul_variables.aztraz = az1
                            Modul_variables.radiotraz = radio1
                            Modul_variables.paramtraz = param1
                            Modul_rutinas.analiza_rep_clotoide()
                            xpk = Modul_variables.xsal
                            ypk = Modul_variables.ysal
                            azpk = Modul_variables.azsal
                            Modul_variables.trazoant = "clotoide"
                            conta = conta + 1
                            matdibuplatip(conta) = 3
                            matdibupla(conta, 0) = pkmarca
                            matdibupla(conta, 1) = xpk
                            matdibupla(conta, 2) = Modul_variables.ysal
                            matdibupla(conta, 3) = Modul_variables.azsal
                        End If
                    End If
                Next
                ' The next mark station is the current one plus the normal spacing when normal
                ' marks are on, or the master spacing otherwise, and the scan repeats below the
                ' end station. For a start of 1200 with spacings 100 and 20, marks are sought at
                ' 1200, 1220, 1240 and so on.
                If Modul_variables.dibupkp2 And Modul_variables.dibupkp3 Then
                    pkmarca += Modul_variables.distanormales
                    If pkmarca < pkfinal Then GoTo calculamarcas
                End If
                If Modul_variables.dibupkp2 And Not Modul_variables.dibupkp3 Then
                    pkmarca += Modul_variables.distamaestras
                    If pkmarca < pkfinal Then GoTo calculamarcas
                End If
            End If
            Modul_variables.calculadografpla = True
        End If

        'dibuja el eje en planta
        For c = 4 To totmedioeje - 1
            ' Alignment drawing: each element runs from its record c to the next record c+1, so
            ' the last record only supplies end values.
            FileGet(numfichmedio, regmedioplan, c)
            tipotramo = regmedioplan.ptipo
            pk1 = regmedioplan.ppk
            x1 = regmedioplan.pxx
            y1 = regmedioplan.pyy
            az1 = regmedioplan.paz
            radio1 = regmedioplan.pradio
            longi = regmedioplan.plongi
            param1 = regmedioplan.pparam
            FileGet(numfichmedio, regmedioplan, c + 1)
            pk2 = regmedioplan.ppk
            x2 = regmedioplan.pxx
            y2 = regmedioplan.pyy
            az2 = regmedioplan.paz
            radio2 = regmedioplan.pradio
            ' The first element has no predecessor, so a zero radius there takes the next record's
            ' radius, which decides on which side the start tick is long.
            If c = 4 And radio1 = 0 Then radio1 = radio2
            ' Azimuths run 0 to 400 per full turn, so adding or subtracting 100 gives the right
            ' and left perpendiculars, wrapped back into range. With az1 = 350, azder1 is 50 and
            ' azizq1 is 250.
            azder1 = az1 + 100
            If azder1 >= 400 Then azder1 -= 400
            azizq1 = az1 - 100
            If azizq1 < 0 Then azizq1 += 400
            azder2 = az2 + 100
            If azder2 >= 400 Then azder2 -= 400
            azizq2 = az2 - 100
            If azizq2 < 0 Then azizq2 += 400
            pk1 = Math.Round(pk1, 6)
            If tipotramo = 1 Then
                If longi = 0 Then Continue For
                difx = x1 - xmin
                dify = y1 - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                difx = x2 - xmin
                dify = y2 - ymin
                xp2 = CSng(difx * escala + increx)
                yp2 = CSng(dify * escala + increy)
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = yp1
                Modul_variables.xextremo2 = xp2
                Modul_variables.yextremo2 = yp2
                ' The element holding the selected point's station, pk1 to pk2 inclusive, is drawn
                ' in blue with style 11; a station on a shared boundary highlights both elements.
                If pk1 <= pkselec And pkselec <= pk2 Then
                    Modul_variables.pintacolor = Color.Blue
                    Modul_variables.pintatipolinea = 11
                Else
                    Modul_variables.pintacolor = coleje
                    Modul_variables.pintatipolinea = 1
                End If
                Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                Modul_grafic.pinta_recta()
                ' The tick side for a straight depends on the previous element's radius, so it is
                ' reloaded from record c-1 except for the first element.
                If c > 4 Then
                    FileGet(numfichmedio, regmedioplan, c - 1)
                    radio1 = regmedioplan.pradio
                End If
                ' The start tick is built in pixel units: from the unflipped pixel point it runs
                ' 60 pixels on one perpendicular and 8 on the other, long side to the right for a
                ' zero or positive radius and to the left for a negative one. Pixel Y is flipped
                ' only afterwards, so the world azimuth still points the right way.
                If Modul_variables.dibupkp Then
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 >= 0 Then
                        Modul_variables.aztraz = azder1
                        Modul_variables.longitraz = 60
                    Else
                        Modul_variables.aztraz = azder1
                        Modul_variables.longitraz = 8
                    End If
                    Modul_rutinas.analiza_recta()
                    xm1 = Modul_variables.xsal
                    ym1 = Modul_variables.ysal
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 >= 0 Then
                        Modul_variables.aztraz = azizq1
                        Modul_variables.longitraz = 8
                    Else
                        Modul_variables.aztraz = azizq1
                        Modul_variables.longitraz = 60
                    End If
                    Modul_rutinas.analiza_recta()
                    xm2 = Modul_variables.xsal
                    ym2 = Modul_variables.ysal
                    Modul_variables.xextremo1 = xm1
                    Modul_variables.yextremo1 = ventapunt.Height - ym1 - 3
                    Modul_variables.xextremo2 = xm2
                    Modul_variables.yextremo2 = ventapunt.Height - ym2 - 3
                    Modul_grafic.pinta_recta()
                End If
            End If
            If tipotramo = 2 Then
                If longi = 0 Then Continue For
                Modul_variables.pktraz = pk1
                Modul_variables.xtraz = x1
                Modul_variables.ytraz = y1
                Modul_variables.aztraz = az1
                longtramo = longi
                Modul_variables.radiotraz = radio1
                xini = x1
                yini = y1
                ' Arcs are drawn as chords. The step is about 1/20 of a length unit, adjusted so
                ' the length is an exact multiple: for a length of 12.5 the step is 12.5/12/20,
                ' about 0.052, giving 240 chords; a length below 1 is split into 20 chords.
                If Math.Truncate(longtramo) > 0 Then
                    paso = longtramo / Math.Truncate(longtramo) / 20
                Else
                    paso = longtramo / 20
                End If
                xant = x1
                yant = y1
                Modul_variables.longitraz = paso
                Do
                    ' Each chord runs from the previous point to the point at the cumulative
                    ' distance longitraz from the element start; the 0.000001 tolerance in the
                    ' loop test keeps the last step, at the full length, despite rounding in the
                    ' repeated additions.
                    Modul_rutinas.analiza_circulo()
                    xsig = Modul_variables.xsal
                    ysig = Modul_variables.ysal
                    x1 = xant
                    y1 = yant
                    x2 = xsig
                    y2 = ysig
                    difx = x1 - xmin
                    dify = y1 - ymin
                    xp1 = CSng(difx * escala + increx)
                    yp1 = CSng(dify * escala + increy)
                    difx = x2 - xmin
                    dify = y2 - ymin
                    xp2 = CSng(difx * escala + increx)
                    yp2 = CSng(dify * escala + increy)
                    Modul_variables.xextremo1 = xp1
                    Modul_variables.yextremo1 = yp1
                    Modul_variables.xextremo2 = xp2
                    Modul_variables.yextremo2 = yp2
                    If pk1 <= pkselec And pkselec <= pk2 Then
                        Modul_variables.pintacolor = Color.Blue
                        Modul_variables.pintatipolinea = 11
                    Else
                        Modul_variables.pintacolor = coleje
                        Modul_variables.pintatipolinea = 1
                    End If
                    Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                    Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                    Modul_grafic.pinta_recta()
                    xant = xsig
                    yant = ysig
                    xult = xsig
                    yult = ysig
                    Modul_variables.longitraz += paso
                Loop While Modul_variables.longitraz <= longtramo + 0.000001
                Modul_variables.trazoant = "arco"
                difx = xini - xmin
                dify = yini - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                ' The arc's start tick uses the arc's own radius, with the long side to the right
                ' only for a strictly positive radius.
                If Modul_variables.dibupkp Then
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 > 0 Then
                        Modul_variables.aztraz = azder1
                        Modul_variables.longitraz = 60
                    Else
                        Modul_variables.aztraz = azder1
                        Modul_variables.longitraz = 8
                    End If
                    Modul_rutinas.analiza_recta()
                    xm1 = Modul_variables.xsal
                    ym1 = Modul_variables.ysal
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 > 0 Then
                        Modul_variables.aztraz = azizq1
                        Modul_variables.longitraz = 8
                    Else
                        Modul_variables.aztraz = azizq1
                        Modul_variables.longitraz = 60
                    End If
                    Modul_rutinas.analiza_recta()
                    xm2 = Modul_variables.xsal
                    ym2 = Modul_variables.ysal
                    Modul_variables.xextremo1 = xm1
                    Modul_variables.yextremo1 = ventapunt.Height - ym1 - 3
                    Modul_variables.xextremo2 = xm2
                    Modul_variables.yextremo2 = ventapunt.Height - ym2 - 3
                    Modul_grafic.pinta_recta()
                End If
            End If
            If tipotramo = 3 Then
                If longi = 0 Then Continue For
                Modul_variables.pktraz = pk1
                Modul_variables.xtraz = x1
                Modul_variables.ytraz = y1
                Modul_variables.aztraz = az1
                longtramo = longi
                Modul_variables.radiotraz = radio1
                Modul_variables.paramtraz = param1
                xini = x1
                yini = y1
                ' Neighbour data for the transition curve is loaded as in the mark computation
                ' above, including the inferred type after the last element.
                If c > 4 Then
                    FileGet(numfichmedio, regmedioplan, c - 1)
                    Modul_variables.radioanttraz = regmedioplan.pradio
                    Modul_variables.paramanttraz = regmedioplan.pparam
                    If regmedioplan.ptipo = 1 Then Modul_variables.trazoant = "recta"
                    If regmedioplan.ptipo = 2 Then Modul_variables.trazoant = "arco"
                    If regmedioplan.ptipo = 3 Then Modul_variables.trazoant = "clotoide"
                End If
                FileGet(numfichmedio, regmedioplan, c + 1)
                Modul_variables.pkpostraz = regmedioplan.ppk
                Modul_variables.radiopostraz = regmedioplan.pradio
                Modul_variables.parampostraz = regmedioplan.pparam
                Modul_variables.xpostraz = regmedioplan.pxx
                Modul_variables.ypostraz = regmedioplan.pyy
                Modul_variables.azpostraz = regmedioplan.paz
                If c <> totmedioeje - 1 Then
                    If regmedioplan.ptipo = 1 Then Modul_variables.trazopos = "recta"
                    If regmedioplan.ptipo = 2 Then Modul_variables.trazopos = "arco"
                    If regmedioplan.ptipo = 3 Then Modul_variables.trazopos = "clotoide"
                Else
                    If Modul_variables.trazoant = "recta" Then
                        Modul_variables.trazopos = "arco"
                        Modul_variables.radiopostraz = Modul_variables.radiotraz
                        Modul_variables.parampostraz = 0
                    End If
                    If Modul_variables.trazoant = "arco" Then
                        Modul_variables.trazopos = "recta"
                        Modul_variables.radiopostraz = 0
                        Modul_variables.parampostraz = 0
                    End If
                End If
                ' Two further substitutions are made only when drawing: a straight before and a
                ' transition curve after make the next element count as an arc of this radius, and
                ' a transition curve before and a straight after make the previous one count as an
                ' arc of this radius.
                If Modul_variables.trazoant = "recta" And Modul_variables.trazopos = "clotoide" Then
                    Modul_variables.trazopos = "arco"
                    Modul_variables.radiopostraz = Modul_variables.radiotraz
                    Modul_variables.parampostraz = 0
                End If
                If Modul_variables.trazoant = "clotoide" And Modul_variables.trazopos = "recta" Then
                    Modul_variables.trazoant = "arco"
                    Modul_variables.radioanttraz = Modul_variables.radiotraz
                    Modul_variables.paramanttraz = 0
                End If
                If Math.Truncate(longtramo) > 0 Then
                    paso = longtramo / Math.Truncate(longtramo) / 20
                Else
                    paso = longtramo / 20
                End If
                xant = x1
                yant = y1
                Modul_variables.longitraz = paso
                Do
                    ' The azimuth, radius and parameter are set again before every call, while
                    ' xtraz/ytraz stay at the element start and longitraz holds the cumulative
                    ' distance from it.
                    Modul_variables.aztraz = az1
                    Modul_variables.radiotraz = radio1
                    Modul_variables.paramtraz = param1
                    Modul_rutinas.analiza_rep_clotoide()
                    xsig = Modul_variables.xsal
                    ysig = Modul_variables.ysal
                    azclot = CSng(Modul_variables.azsal)
                    x1 = xant
                    y1 = yant
                    x2 = xsig
                    y2 = ysig
                    difx = x1 - xmin
                    dify = y1 - ymin
                    xp1 = CSng(difx * escala + increx)
                    yp1 = CSng(dify * escala + increy)
                    difx = x2 - xmin
                    dify = y2 - ymin
                    xp2 = CSng(difx * escala + increx)
                    yp2 = CSng(dify * escala + increy)
                    Modul_variables.xextremo1 = xp1
                    Modul_variables.yextremo1 = yp1
                    Modul_variables.xextremo2 = xp2
                    Modul_variables.yextremo2 = yp2
                    If pk1 <= pkselec And pkselec <= pk2 Then
                        Modul_variables.pintacolor = Color.Blue
                        Modul_variables.pintatipolinea = 11
                    Else
                        Modul_variables.pintacolor = coleje
                        Modul_variables.pintatipolinea = 1
                    End If
                    Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                    Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                    Modul_grafic.pinta_recta()
                    xant = xsig
                    yant = ysig
                    xult = xsig
                    yult = ysig
                    Modul_variables.longitraz += paso
                Loop While Modul_variables.longitraz <= longtramo + 0.000001
                Modul_variables.trazoant = "clotoide"
                difx = xini - xmin
                dify = yini - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                If Modul_variables.dibupkp Then
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 > 0 Then
                        Modul_variables.aztraz = azder1
                        Modul_variables.longitraz = 60
                    Else
                        Modul_variables.aztraz = azder1
                        Modul_variables.longitraz = 8
                    End If
                    Modul_rutinas.analiza_recta()
                    xm1 = Modul_variables.xsal
                    ym1 = Modul_variables.ysal
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 > 0 Then
                        Modul_variables.aztraz = azizq1
                        Modul_variables.longitraz = 8
                    Else
                        Modul_variables.aztraz = azizq1
                        Modul_variables.longitraz = 60
                    End If
                    Modul_rutinas.analiza_recta()
                    xm2 = Modul_variables.xsal
                    ym2 = Modul_variables.ysal
                    Modul_variables.xextremo1 = xm1
                    Modul_variables.yextremo1 = ventapunt.Height - ym1 - 3
                    Modul_variables.xextremo2 = xm2
                    Modul_variables.yextremo2 = ventapunt.Height - ym2 - 3
                    Modul_grafic.pinta_recta()
                End If
            End If
            ' After the last element a tick is drawn at the end record, across its azimuth
            ' (azder2/azizq2); its side follows the last element's radius, or that of the element
            ' before when it is zero and at least three elements exist.
            If c = totmedioeje - 1 Then
                FileGet(numfichmedio, regmedioplan, c)
                radio1 = regmedioplan.pradio
                If radio1 = 0 And c >= 6 Then
                    FileGet(numfichmedio, regmedioplan, c - 1)
                    radio1 = regmedioplan.pradio
                End If
                FileGet(numfichmedio, regmedioplan, c + 1)
                x1 = regmedioplan.pxx
                y1 = regmedioplan.pyy
                az1 = regmedioplan.paz
                difx = x1 - xmin
                dify = y1 - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                If Modul_variables.dibupkp Then
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 >= 0 Then
                        Modul_variables.aztraz = azder2
                        Modul_variables.longitraz = 60
                    Else
                        Modul_variables.aztraz = azder2
                        Modul_variables.longitraz = 8
                    End If
                    Modul_rutinas.analiza_recta()
                    xm1 = Modul_variables.xsal
                    ym1 = Modul_variables.ysal
                    Modul_variables.xtraz = xp1
                    Modul_variables.ytraz = yp1
                    If radio1 >= 0 Then
                        Modul_variables.aztraz = azizq2
                        Modul_variables.longitraz = 8
                    Else
                        Modul_variables.aztraz = azizq2
                        Modul_variables.longitraz = 60
                    End If
                    Modul_rutinas.analiza_recta()
                    xm2 = Modul_variables.xsal
                    ym2 = Modul_variables.ysal
                    Modul_variables.xextremo1 = xm1
                    Modul_variables.yextremo1 = ventapunt.Height - ym1 - 3
                    Modul_variables.xextremo2 = xm2
                    Modul_variables.yextremo2 = ventapunt.Height - ym2 - 3
                    Modul_grafic.pinta_recta()
                End If
            End If
            If Modul_variables.accion = 1009 Then
                xp1 = MousePosition.X
                yp1 = MousePosition.Y
                If xp1 <> Modul_variables.coorXant Or yp1 <> Modul_variables.coorYant Then
                    Modul_variables.vcadena1 = "Nofinalizado"
                    Exit Sub
                End If
            End If
        Next
        ventapunt.Refresh()
        Application.DoEvents()
        Modul_variables.pintacolor = coleje

        'pinta los pks de los puntos de tangencia
        If Modul_variables.dibupkp Then
            ' Station labels at the element ends, including the final record: each label is moved
            ' 6 pixels forward along the axis and then 60 pixels sideways, to the side of the long
            ' tick.
            pincelpk = New SolidBrush(coltextopk)
            For c = 4 To totmedioeje
                FileGet(numfichmedio, regmedioplan, c)
                pk1 = regmedioplan.ppk
                x1 = regmedioplan.pxx
                y1 = regmedioplan.pyy
                az1 = regmedioplan.paz
                radio1 = regmedioplan.pradio
                If radio1 = 0 And c > 4 Then
                    FileGet(numfichmedio, regmedioplan, c - 1)
                    radio1 = regmedioplan.pradio
                End If
                ' Stations are shown as kilometres+metres: the value is formatted with three
                ' decimals and the integer part split before its last three digits. 12345.678
                ' becomes "12+345.678" and 45.2 becomes "0+045.200". A leading space is added and
                ' numcar counts the text plus one.
                pk1 = Math.Round(pk1, 3)
                texto = Format(pk1, "0.000")
                cadepk = texto
                cadekm = ""
                parteent = Mid(cadepk, 1, Len(cadepk) - 4)
                partedec = Mid(cadepk, Len(cadepk) - 3, 4)
                If Len(parteent) > 3 Then cadekm = Mid(parteent, 1, Len(parteent) - 3) & "+" & Mid(parteent, Len(parteent) - 2, 3)
                If Len(parteent) = 3 Then cadekm = "0+" & parteent
                If Len(parteent) = 2 Then cadekm = "0+0" & parteent
                If Len(parteent) = 1 Then cadekm = "0+00" & parteent
                cadepk = cadekm & partedec
                texto = " " & cadepk
                numcar = Len(texto) + 1
                ' The azimuth is converted to degrees (times 0.9, since 400 units make a turn),
                ' turned by 270 with a wrap above 360, then by 90 more. For an azimuth of 50 the
                ' angle is 45 + 270 = 315, then 405.
                angulo = CSng(az1 * 0.9)
                angulo += 270
                If angulo > 360 Then angulo -= 360
                angulo += 90
                ' At the final record the radius comes from the last element, or from the one
                ' before it when that is zero and at least two elements exist.
                If totmedioeje > 4 And c = totmedioeje Then
                    FileGet(numfichmedio, regmedioplan, c - 1)
                    radio1 = regmedioplan.pradio
                    If radio1 = 0 And totmedioeje >= 6 Then
                        FileGet(numfichmedio, regmedioplan, c - 2)
                        radio1 = regmedioplan.pradio
                    End If
                End If
                ' Offsets are given in pixels and divided by escala to get world units, because
                ' the label position is worked out in world coordinates and converted to pixels
                ' afterwards.
                despl = 6 / escala
                Modul_variables.xtraz = x1
                Modul_variables.ytraz = y1
                Modul_variables.aztraz = az1
                Modul_variables.longitraz = despl
                Modul_rutinas.analiza_recta()
                x1 = Modul_variables.xsal
                y1 = Modul_variables.ysal
                distexto = 60 / escala
                If radio1 >= 0 Then
                    azt1 = az1 + 100
                    If azt1 > 400 Then azt1 -= 400
                    Modul_variables.xtraz = x1
                    Modul_variables.ytraz = y1
                    Modul_variables.aztraz = azt1
                    Modul_variables.longitraz = distexto
                Else
                    ' For a negative radius the label goes to the left and is pushed further out
                    ' by the estimated text width, numcar characters of tamtextop / 1.3333333
                    ' pixels each.
                    anchocar = Modul_variables.tamtextop / 1.3333333
                    azt2 = az1 - 100
                    If azt2 < 0 Then azt2 += 400
                    Modul_variables.xtraz = x1
                    Modul_variables.ytraz = y1
                    Modul_variables.aztraz = azt2
                    Modul_variables.longitraz = distexto + numcar * anchocar / escala
                End If
                Modul_rutinas.analiza_recta()
                x1 = Modul_variables.xsal
                y1 = Modul_variables.ysal
                difx = x1 - xmin
                dify = y1 - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = yp1
                Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelpk, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
                If Modul_variables.accion = 1009 Then
                    xp1 = MousePosition.X
                    yp1 = MousePosition.Y
                    If xp1 <> Modul_variables.coorXant Or yp1 <> Modul_variables.coorYant Then
                        Modul_variables.vcadena1 = "Nofinalizado"
                        Exit Sub
                    End If
                End If
            Next
        End If
        ventapunt.Refresh()
        Application.DoEvents()

        'pinta los pks maestros y normales
        If Modul_variables.dibupkp2 Then
            ' Station marks are drawn from the positions stored in matdibupla, walking the same
            ' station sequence as the computation: same first station, same step.
            pincelpk2 = New SolidBrush(coltextopk)
            esmaestra = False
            Modul_variables.pintacolor = coleje
            FileGet(numfichmedio, regmedioplan, 4)
            pkini = regmedioplan.ppk
            FileGet(numfichmedio, regmedioplan, totmedioeje)
            pkfin = regmedioplan.ppk
            pkred2 = Int(pkini)
            pkinicio = pkini
            If Modul_variables.dibupkp2 Then
                If pkred2 < Modul_variables.distamaestras And pkred2 <> 0 Then pkred2 = Modul_variables.distamaestras
                If pkred2 > Modul_variables.distamaestras Then pkred2 = Int(pkred2 / Modul_variables.distamaestras) * Modul_variables.distamaestras
            End If
            If Modul_variables.dibupkp3 Then
                If pkred2 < Modul_variables.distanormales And pkred2 <> 0 Then pkred2 = Modul_variables.distanormales
                If pkred2 > Modul_variables.distanormales Then pkred2 = Int(pkred2 / Modul_variables.distamaestras) * Modul_variables.distamaestras
            End If
            pkmarca2 = pkred2
            ' A first mark equal to the start station is not looked up, since marks are stored
            ' only strictly inside an element; the walk continues with the next step.
            If pkmarca2 = pkinicio Then GoTo finmarca
buscamarca:
            ' Marks are found by exact equality of station values; a station with no stored entry
            ' is passed over.
            For c = 1 To conta
                If pkmarca2 = matdibupla(c, 0) Then
                    tipotramo = matdibuplatip(c)
                    xmarca = matdibupla(c, 1)
                    ymarca = matdibupla(c, 2)
                    azmarca = matdibupla(c, 3)
                    GoTo pintamarca
                End If
            Next
            GoTo finmarca
pintamarca:
            ' A mark is a master mark when its station is a whole multiple of the master spacing.
            ' With spacings 100 and 20, 1300 is a master mark and 1320 a normal one.
            pkmaestra = Int(pkmarca2 / Modul_variables.distamaestras) * Modul_variables.distamaestras
            If pkmarca2 - pkmaestra = 0 Then
                esmaestra = True
            Else
                esmaestra = False
            End If
            azder1 = azmarca + 100
            If azder1 >= 400 Then azder1 -= 400
            azizq1 = azmarca - 100
            If azizq1 < 0 Then azizq1 += 400
            difx = xmarca - xmin
            dify = ymarca - ymin
            xp1 = CSng(difx * escala + increx)
            yp1 = CSng(dify * escala + increy)
            Modul_variables.xtraz = xp1
            Modul_variables.ytraz = yp1
            Modul_variables.aztraz = azder1
            ' Master marks get a tick 8 pixels to the right and 33 to the left, normal marks 4
            ' pixels each side; as with the end ticks, lengths are in pixels.
            If esmaestra Then
                Modul_variables.longitraz = 8
            Else
                Modul_variables.longitraz = 4
            End If
            Modul_rutinas.analiza_recta()
            xm1 = Modul_variables.xsal
            ym1 = Modul_variables.ysal
            Modul_variables.xtraz = xp1
            Modul_variables.ytraz = yp1
            Modul_variables.aztraz = azizq1
            If esmaestra Then
                Modul_variables.longitraz = 33
            Else
                Modul_variables.longitraz = 4
            End If
            Modul_rutinas.analiza_recta()
            xm2 = Modul_variables.xsal
            ym2 = Modul_variables.ysal
            Modul_variables.xextremo1 = xm1
            Modul_variables.yextremo1 = ventapunt.Height - ym1 - 3
            Modul_variables.xextremo2 = xm2
            Modul_variables.yextremo2 = ventapunt.Height - ym2 - 3
            Modul_grafic.pinta_recta()
            ' Only master marks are labelled, always on the left, 33 pixels out plus the estimated
            ' text width from tamtextop2, in the same kilometres+metres format and angle rule as
            ' the end labels.
            If esmaestra Then
                pkmarca2 = Math.Round(pkmarca2, 3)
                texto = Format(pkmarca2, "0.000")
                cadepk = texto
                cadekm = ""
                parteent = Mid(cadepk, 1, Len(cadepk) - 4)
                partedec = Mid(cadepk, Len(cadepk) - 3, 4)
                If Len(parteent) > 3 Then cadekm = Mid(parteent, 1, Len(parteent) - 3) & "+" & Mid(parteent, Len(parteent) - 2, 3)
                If Len(parteent) = 3 Then cadekm = "0+" & parteent
                If Len(parteent) = 2 Then cadekm = "0+0" & parteent
                If Len(parteent) = 1 Then cadekm = "0+00" & parteent
                cadepk = cadekm & partedec
                texto = " " & cadepk
                numcar2 = Len(texto) + 1
                angulo = CSng(azmarca * 0.9)
                angulo += 270
                If angulo > 360 Then angulo -= 360
                angulo += 90
                despl2 = 6 / escala
                Modul_variables.xtraz = xmarca
                Modul_variables.ytraz = ymarca
                Modul_variables.aztraz = azmarca
                Modul_variables.longitraz = despl2
                Modul_rutinas.analiza_recta()
                xmarca = Modul_variables.xsal
                ymarca = Modul_variables.ysal
                distexto2 = 33 / escala
                anchocar2 = Modul_variables.tamtextop2 / 1.3333333
                azt3 = azmarca - 100
                If azt3 < 0 Then azt3 += 400
                Modul_variables.xtraz = xmarca
                Modul_variables.ytraz = ymarca
                Modul_variables.aztraz = azt3
                Modul_variables.longitraz = distexto2 + numcar2 * anchocar2 / escala
                Modul_rutinas.analiza_recta()
                x1 = Modul_variables.xsal
                y1 = Modul_variables.ysal
                difx = x1 - xmin
                dify = y1 - ymin
                xp1 = CSng(difx * escala + increx)
                yp1 = CSng(dify * escala + increy)
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = yp1
                Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelpk2, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
            End If
finmarca:
            ' Advance by the normal spacing when normal marks are on, otherwise by the master
            ' spacing, while below the end station.
            If Modul_variables.dibupkp2 And Modul_variables.dibupkp3 Then
                pkmarca2 += Modul_variables.distanormales
                If pkmarca2 < pkfin Then GoTo buscamarca
            End If
            If Modul_variables.dibupkp2 And Not Modul_variables.dibupkp3 Then
                pkmarca2 += Modul_variables.distamaestras
                If pkmarca2 < pkfin Then GoTo buscamarca
            End If
        End If

        'marca el punto seleccionado
        For c = 1 To totmedio
            ' The selected surveyed point gets a second, larger circle (radius 4), drawn after the
            ' alignment so it lies on top of it.
            nompunto = matnomcod(c, 0)
            codpunto = matnomcod(c, 1)
            x1 = matvalxyz(c, 0)
            y1 = matvalxyz(c, 1)
            cota = matvalxyz(c, 2)
            cotatexto = Format(cota, "0.000")
            difx = x1 - xmin
            dify = y1 - ymin
            xp1 = CSng(difx * escala + increx)
            yp1 = CSng(dify * escala + increy)
            If Trim(ToolComboNP.Text) = Trim(nompunto) Then
                Modul_variables.pintacolor = colseleccion
                Modul_variables.pintatipolinea = tipolinea
                Modul_variables.xextremo1 = xp1
                Modul_variables.yextremo1 = ventapunt.Height - yp1 - 3
                Modul_variables.radio = 4
                Modul_variables.pintatipolinea = 100
                Modul_grafic.pinta_circulo()
            End If
            If Modul_variables.accion = 1009 Then
                xp1 = MousePosition.X
                yp1 = MousePosition.Y
                If xp1 <> Modul_variables.coorXant Or yp1 <> Modul_variables.coorYant Then
                    Modul_variables.vcadena1 = "Nofinalizado"
                    Exit Sub
                End If
            End If
        Next
        ventapunt.Refresh()
        Application.DoEvents()
        ' The main drawing is complete here; the background stage below clears vcadena1 while it
        ' runs and sets it again when both passes finish.
        Modul_variables.vcadena1 = "dibucompletado"

        'pinta las figuras de fondo
        If verfondo Then
            ' Background figures are drawn only when the switch from record 8 is on and alist
            ' holds figures; they come last, over everything else, with transpfondo as their
            ' alpha.
            If alist.Count <> 0 Then
                If colfondo = colrelleno And colfondo = Color.White Then colrelleno = Color.Black
                If colfondo = colrelleno And colfondo = Color.Black Then colrelleno = Color.White
                ' Two passes: the first draws figures 0, 2, 4 and so on, the second 1, 3, 5, with
                ' a refresh after each, so half of the figures appear before the rest are drawn.
                pasada = 0
                pasos = 2
                rotacion = 0
                Modul_variables.vcadena1 = ""
                Do
                    For c = pasada To alist.Count - 1 Step pasos
                        regfondo = alist(c)
                        x1 = regfondo.fx1
                        y1 = regfondo.fy1
                        x2 = regfondo.fx2
                        y2 = regfondo.fy2
                        tipofig = regfondo.ftipo
                        texto = regfondo.ftexto
                        grosor = regfondo.fgrosor
                        numcolor = regfondo.fnumcolor
                        capa = regfondo.fcapa
                        rotacion = regfondo.frotacion
                        colfigura = Color.White
                        programacol = "AutoCad-VB"
                        ' The figure's colour number is mapped to a Color by
                        ' rut_equivalencia_colores, returned through colfigura, which starts as
                        ' white before the call.
                        Modul_rutinas.rut_equivalencia_colores(programacol, numcolor, colfigura)
                        colfig = colfigura
                        colrelleno = colfigura
                        ' The brush takes transpfondo as its alpha channel, so 255 is opaque and 0
                        ' invisible.
                        pincelfig = New SolidBrush(Color.FromArgb(transpfondo, colrelleno))
                        If tipofig = "recta" Then
                            difx = x1 - xmin
                            dify = y1 - ymin
                            xp1 = CSng(difx * escala + increx)
                            yp1 = CSng(dify * escala + increy)
                            difx = x2 - xmin
                            dify = y2 - ymin
                            xp2 = CSng(difx * escala + increx)
                            yp2 = CSng(dify * escala + increy)
                            Modul_variables.xextremo1 = xp1
                            Modul_variables.yextremo1 = yp1
                            Modul_variables.xextremo2 = xp2
                            Modul_variables.yextremo2 = yp2
                            ' Line width picks the line style: below 26 style 1, 26 to 99 style
                            ' 11, 100 or more style 111; the alpha goes to pinta_recta_fondo.
                            If grosor < 26 Then
                                Modul_variables.pintacolor = colfig
                                Modul_variables.pintatipolinea = 1
                            End If
                            If grosor >= 26 And grosor < 100 Then
                                Modul_variables.pintacolor = colfig
                                Modul_variables.pintatipolinea = 11
                            End If
                            If grosor >= 100 Then
                                Modul_variables.pintacolor = colfig
                                Modul_variables.pintatipolinea = 111
                            End If
                            Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                            Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                            Modul_grafic.pinta_recta_fondo(transpfondo)
                        End If
                        If tipofig = "circulo" Then
                            difx = x1 - xmin
                            dify = y1 - ymin
                            xp1 = CSng(difx * escala + increx)
                            yp1 = CSng(dify * escala + increy)
                            ' For a circle the first point is the centre and fx2 holds the radius
                            ' in world units, so multiplying by escala gives pixels.
                            Modul_variables.radio = x2 * escala
                            Modul_variables.xextremo1 = xp1
                            Modul_variables.yextremo1 = yp1
                            Modul_variables.xextremo2 = xp2
                            Modul_variables.yextremo2 = yp2
                            If grosor < 26 Then
                                Modul_variables.pintacolor = colfig
                                Modul_variables.pintatipolinea = 1
                            Else
                                Modul_variables.pintacolor = colfig
                                Modul_variables.pintatipolinea = 11
                            End If
                            Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                            Modul_variables.yextremo2 = ventapunt.Height - Modul_variables.yextremo2 - 3
                            Modul_grafic.pinta_circulo_fondo(transpfondo)
                        End If
                        If tipofig = "texto" Then
                            difx = x1 - xmin
                            dify = y1 - ymin
                            xp1 = CSng(difx * escala + increx)
                            yp1 = CSng(dify * escala + increy)
                            Modul_variables.xextremo1 = xp1
                            Modul_variables.yextremo1 = yp1
                            ' For "texto" figures the stored rotation goes through imagen_angul,
                            ' which returns the drawing angle in angimagen.
                            angulo = CSng(rotacion)
                            Modul_grafic.imagen_angul(angulo, angimagen)
                            Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                            ' Text is drawn only when its anchor pixel lies inside the box, which
                            ' also keeps the CInt conversions in range.
                            If Modul_variables.xextremo1 > 0 And Modul_variables.xextremo1 < ventapunt.Width And (Modul_variables.yextremo1 > 0 And Modul_variables.yextremo1 < ventapunt.Height) Then
                                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelfig, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), CSng(angimagen))
                            End If
                        End If
                        If tipofig = "Mtexto" Then
                            difx = x1 - xmin
                            dify = y1 - ymin
                            xp1 = CSng(difx * escala + increx)
                            yp1 = CSng(dify * escala + increy)
                            Modul_variables.xextremo1 = xp1
                            Modul_variables.yextremo1 = yp1
                            ' For "Mtexto" figures the second point is a direction vector:
                            ' halla_ang_rad gives its angle from the origin in radians, converted
                            ' to degrees by 360 / 2π.
                            Modul_rutinas.halla_ang_rad(0, 0, x2, y2, angrad)
                            angulo = CSng(angrad * 360 / (2 * pi))
                            Modul_grafic.imagen_angul(angulo, angimagen)
                            Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                            If Modul_variables.xextremo1 > 0 And Modul_variables.xextremo1 < ventapunt.Width And (Modul_variables.yextremo1 > 0 And Modul_variables.yextremo1 < ventapunt.Height) Then
                                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelfig, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), CSng(angimagen))
                            End If
                        End If
                        If tipofig = "texto_cota" Then
                            difx = x1 - xmin
                            dify = y1 - ymin
                            xp1 = CSng(difx * escala + increx)
                            yp1 = CSng(dify * escala + increy)
                            Modul_variables.xextremo1 = xp1
                            Modul_variables.yextremo1 = yp1
                            Modul_variables.yextremo1 = ventapunt.Height - Modul_variables.yextremo1 - 3
                            ' Elevation texts get a "_ " prefix and are drawn horizontally.
                            texto = "_ " & texto
                            angulo = 0
                            If Modul_variables.xextremo1 > 0 And Modul_variables.xextremo1 < ventapunt.Width And Modul_variables.yextremo1 > 0 And Modul_variables.yextremo1 < ventapunt.Height Then
                                Modul_grafic.DrawRotatedText(Modul_variables.g, fuentepuntos, pincelfig, texto, CInt(Modul_variables.xextremo1), CInt(Modul_variables.yextremo1), angulo)
                            End If
                        End If
                        ' A new brush is made for every figure, so each one is disposed right
                        ' after use.
                        pincelfig.Dispose()
                        ' An interruption here stops without setting "Nofinalizado", so vcadena1
                        ' stays empty.
                        If Modul_variables.accion = 1009 Then
                            xp1 = MousePosition.X
                            yp1 = MousePosition.Y
                            If xp1 <> Modul_variables.coorXant Or yp1 <> Modul_variables.coorYant Then
                                Exit Sub
                            End If
                        End If
                    Next
                    ventapunt.Refresh()
                    Application.DoEvents()
                    ' The loop ends after the second pass, when pasada is 1 and pasos is 2.
                    If pasada + 1 >= pasos Then Exit Do
                    pasada += 1
                Loop
                ' vcadena1 becomes "dibucompletado" again only after both passes finish.
                Modul_variables.vcadena1 = "dibucompletado"
            End If
        End If
    End Sub


End Class
