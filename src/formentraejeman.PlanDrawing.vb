' Renders the plan view of a road alignment into the ventaplan picture box. It reads display
' settings from the random-access file dataconvert.cfg, works out the visible world window for the
' requested zoom mode, then draws an optional coordinate grid, the alignment elements held in
' records 4 to totmedio of file numfichmedio, station ticks and labels, and an optional background
' drawing held in alist. Each element record carries a type (1 straight, 2 arc, 3 clothoid), start
' station, start point, azimuth in gradians, radius, length and parameter, and the next record
' supplies its end. Points along elements come from analiza_recta, analiza_circulo and
' analiza_rep_clotoide, which read form fields such as xtraz, ytraz, aztraz and longitraz and
' return xsal, ysal and azsal, so those fields must be set just before each call. A table of
' regular station points, matdibupla, is built once while calculadografpla is False and reused on
' later redraws.
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything is drawn on bitmap bmp through g. Each world point becomes pixels as (x - xmin) *
    ''' escala + increx and (y - ymin) * escala + increy, and y is then flipped as Height - y - 3.
    ''' The window fields and escala must therefore be final before any drawing starts, which is why
    ''' the zoom handling comes first.
    ''' </summary>
    Private Sub dibuja_planta()
        Dim difxx, difyy, xxmin, ymin2 As Double
        Dim xp1, yp1, xp2, yp2 As Single
        Dim angtexto As Single
        Dim angimagen, valang As Double
        Dim i As Integer
        Dim traz1, traz2, es, tolad, sentido, sentido2 As Double
        Dim ColorFondo, colorfrejilla, colorrejillap, colorequiv, colorpi, colorcapa, colorlineazoom, colorpifiajes As Color
        Dim longtramo, difp, difgx, difgy, difz, difw As Double
        Dim penventa As SolidBrush
        Dim fuenteventa As Font
        Dim Reg3 As regisfondo
        Dim cero3 As Single
        Dim escalaant, grosor, paso, longi As Double
        Dim amin, colorf2, almin, numdivgrid As Integer
        Dim parametro As Double
        Dim pasogrid As Single
        Dim ipkp, cmod As Double
        Dim varixtex1, variytex1, varixtex2, variytex2 As Double
        Dim radio2, resan As Double
        Dim regis As regisconfig
        Dim cadena3, tmpcadenaori, cadenaaux, cadini, tipo As String
        Dim ptipo As Integer
        Dim valor As Single
        Dim difypkp As Integer
        Dim xmaxant, difx, xminant, x2, xfin, xini, dxx, xact, va As Double
        Dim ymaxant, dify, yminant, y2, yfin, yini, dyy, yact, vali As Double
        Dim azpk, s, pkbase, pk1, pkinicio, pk2, xpk, ypk As Double
        Dim ang As Single
        Dim difx1pk, difx2pk, distancia1xy, distxy As Double
        Dim penta As SolidBrush
        Dim fuente As Font
        Dim tamadist As Integer
        Dim distca As Double
        Dim textopk As String
        Dim ang2 As Single
        Dim aztexto2, azpk2, distancia2xy, distxy2 As Double
        Dim penta2 As SolidBrush
        Dim fuente2 As Font
        Dim tamadist2 As Integer
        Dim pkini1, tmppkp, tammaximo, pkmaestro, sumapk150, pkini, mitextopk2 As Double
        Dim textopk2 As String
        Dim signo As Boolean
        Dim xpk2, ypk2 As Double
        Dim capa As String
        Dim fuente3 As Font
        Dim numdibupl, limiteinferiorfoto As Integer
        Dim difttex As Double
        Dim cadena1, cadena2 As String
        Dim pentext As SolidBrush

        graficgridEje.Visible = False
        graficgridcarto.Visible = False
        ' A Bitmap cannot have a zero dimension, since its constructor rejects it, so the routine
        ' stops before creating one for a collapsed control.
        If ventaplan.Width = 0 Or ventaplan.Height = 0 Then Exit Sub
        ' The previous Graphics and image are disposed before they are replaced, so their GDI
        ' resources are released on each redraw. The new bitmap is attached to the picture box at
        ' once.
        If g IsNot Nothing Then g.Dispose()
        If ventaplan.Image IsNot Nothing Then ventaplan.Image.Dispose()
        bmp = New Bitmap(ventaplan.Width, ventaplan.Height)
        g = Graphics.FromImage(bmp)
        ventaplan.Image = bmp
        ' Element records start at 4, so totmedio below 4 means there is no alignment. If a
        ' background is loaded and no window has been set yet, the background's extents become
        ' both the view window and the plan extents. Those extents are computed first when all
        ' four are still zero.
        If totmedio < 4 And alist.Count <> 0 And xmin = 0 And ymin = 0 Then
            If xminfondo = 0 And yminfondo = 0 And xmaxfondo = 0 And ymaxfondo = 0 Then rut_calculamaxmin_fondo()
            xmin = xminfondo
            xmax = xmaxfondo
            ymin = yminfondo
            ymax = ymaxfondo
            xminplan = xmin
            xmaxplan = xmax
            yminplan = ymin
            ymaxplan = ymax
        End If
        ' An all-zero window, or neither elements nor a background, leaves the blank bitmap and
        ' draws nothing more.
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then Exit Sub
        If totmedio < 4 And alist.Count = 0 Then Exit Sub
        ' The record length is the size of the regisconfig structure, so every record of
        ' dataconvert.cfg has that layout. Record 100 is written, and then record 1 with ccheck1
        ' forced to True, before any setting is read.
        amin = Len(regis)
        almin = FreeFile()
        ' The file is opened in Random mode for reading and writing. Each FileGet and FilePut
        ' below addresses a whole record by number, and the file is closed before any drawing
        ' starts.
        FileOpen(almin, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, amin)
        FilePut(almin, regis, 100)
        regis.ccheck1 = True
        FilePut(almin, regis, 1)
        ' Record 8 holds the grid switch, the fixed grid step (cd1) and the division count for the
        ' automatic grid (cd2). It also holds the background switch (ci1 nonzero shows it) and
        ' ci2, kept in difypkp and used later as the alpha value for background colours.
        FileGet(almin, regis, 8)
        activagridp = regis.ccheck1
        gridxyp = regis.cd1
        numdivgrid = regis.cd2
        If regis.ci1 = 0 Then
            enseñafondo = False
        Else
            enseñafondo = True
        End If
        difypkp = regis.ci2
        ' Record 9 holds the automatic-grid switch and two packed ARGB colours. cd1 becomes the
        ' picture box background and cd2 the colour of the alignment lines.
        FileGet(almin, regis, 9)
        autogridp = regis.ccheck1
        colorrejillap = Color.FromArgb(regis.cd1)
        colorfrejilla = Color.FromArgb(regis.cd2)
        ' Record 10 holds the station settings. ccheck1 turns on labels at every element start,
        ' and ci1 and cs1 give their size and font. ci2 = 1 and ci3 = 1 switch on master and
        ' intermediate regular ticks. ci4 and cs2 give the size and font of master labels, and ci5
        ' and ci6 give the master and intermediate intervals.
        FileGet(almin, regis, 10)
        dibupkp = regis.ccheck1
        tamtextop = regis.ci1
        fuentep = Trim(regis.cs1)
        If regis.ci2 = 1 Then
            dibupkp2 = True
        Else
            dibupkp2 = False
        End If
        If regis.ci3 = 1 Then
            dibupkp3 = True
        Else
            dibupkp3 = False
        End If
        tamtextop2 = regis.ci4
        fuentep2 = Trim(regis.cs2)
        distamaestras = regis.ci5
        distanormales = regis.ci6
        ' Intervals below 100 for masters and below 10 for intermediates are raised to those
        ' values and written back to record 10. The record is re-read first, so only ci5 or ci6
        ' changes. This keeps the tick loops from stepping by zero.
        If distamaestras < 100 Then
            distamaestras = 100
            FileGet(almin, regis, 10)
            regis.ci5 = distamaestras
            FilePut(almin, regis, 10)
        End If
        If distanormales < 10 Then
            distanormales = 10
            FileGet(almin, regis, 10)
            regis.ci6 = distanormales
            FilePut(almin, regis, 10)
        End If
        ' These colours still come from record 10. cd1 marks the element selected in valcombopk,
        ' cd2 draws the grid and its labels, and cd3 draws the station labels.
        colorpifiajes = Color.FromArgb(regis.cd1)
        colorpi = Color.FromArgb(regis.cd2)
        colorlineazoom = Color.FromArgb(regis.cd3)
        FileClose(almin)
        ' A background colour equal to the line colour would hide the alignment, so a fixed
        ' palette replaces both, along with the highlight and grid colours.
        If colorrejillap = colorfrejilla Then
            colorrejillap = Color.Black
            colorfrejilla = Color.Lime
            colorpifiajes = Color.Magenta
            colorpi = Color.Gray
        End If
        ColorFondo = Color.LightSalmon
        fuenteventa = New Font("Arial", 8)
        penventa = New SolidBrush(colorpi)
        ' With no alignment records nothing more is drawn, even when a background is loaded.
        If totmedio = 0 Then Exit Sub
        ' The bitmap is created afresh after BackColor changes. gmom is a separate Graphics on the
        ' control itself, disposed and recreated each time so only one is held.
        ventaplan.BackColor = colorrejillap
        If g IsNot Nothing Then g.Dispose()
        If ventaplan.Image IsNot Nothing Then ventaplan.Image.Dispose()
        bmp = New Bitmap(ventaplan.Width, ventaplan.Height)
        g = Graphics.FromImage(bmp)
        ventaplan.Image = bmp
        If gmom IsNot Nothing Then gmom.Dispose()
        gmom = ventaplan.CreateGraphics()
        ' Regular station points are computed only while calculadografpla is False. After that the
        ' matdibupla table is reused, so the flag must return to False whenever the alignment, the
        ' intervals or the tick switches change.
        If calculadografpla = False Then
            If dibupkp2 = True Then
                ' Record 4 is the first element and record totmedio the end point, so pkinicio and
                ' pk1 are the start and end stations.
                FileGet(numfichmedio, regmedioplan, 4)
                pkinicio = regmedioplan.ppk
                FileGet(numfichmedio, regmedioplan, totmedio)
                pk1 = regmedioplan.ppk
                ' The first station is the start station cut to a whole multiple of the master
                ' interval, or raised to that interval when the start lies between 0 and it. For
                ' example, start 1234.5 with masters at 100 gives 1234, then 1200, and start 40
                ' gives 100. The intermediate branch also divides by the master interval, so 1200
                ' stays 1200.
                pkbase = Int(pkinicio)
                If dibupkp2 = True Then
                    If pkbase < distamaestras And pkbase <> 0 Then pkbase = distamaestras
                    If pkbase > distamaestras Then
                        pkbase = Int(pkbase / distamaestras) * distamaestras
                    End If
                End If
                If dibupkp3 = True Then
                    If pkbase < distanormales And pkbase <> 0 Then pkbase = distanormales
                    If pkbase > distanormales Then
                        pkbase = Int(pkbase / distamaestras) * distamaestras
                    End If
                End If

                ' Each pass takes one station s and scans the elements for the one whose range,
                ' ipkp <= s < pk2, contains it. A station before the start matches nothing and
                ' adds no entry. conta counts entries and indexes matdibupla from 1.
                s = pkbase
                conta = 0
                Do
                    ' Records 4 to totmedio - 1 are elements. Each also reads record i + 1, whose
                    ' station pk2 is the element's end station.
                    For i = 4 To totmedio - 1
                        FileGet(numfichmedio, regmedioplan, i)
                        ptipo = regmedioplan.ptipo
                        ipkp = regmedioplan.ppk
                        x2 = regmedioplan.pxx
                        y2 = regmedioplan.pyy
                        sentido = regmedioplan.paz
                        radio2 = regmedioplan.pradio
                        longi = regmedioplan.plongi
                        parametro = regmedioplan.pparam
                        FileGet(numfichmedio, regmedioplan, i + 1)
                        pk2 = regmedioplan.ppk
                        xfin = regmedioplan.pxx
                        yfin = regmedioplan.pyy
                        ' Rounding to six decimals lets a start stored as 1199.9999999 count as
                        ' 1200, so it still takes station 1200.
                        ipkp = Math.Round(ipkp, 6)
                        If ipkp <= s And s < pk2 Then
                            If ptipo = 1 Then
                                If longi = 0 Then Continue For
                                pktraz = ipkp
                                xtraz = x2
                                ytraz = y2
                                aztraz = sentido
                                longtramo = longi
                                radiotraz = radio2
                                xini = x2
                                yini = y2
                                xact = x2
                                yact = y2
                                ' longitraz is the distance from the element start to the station.
                                ' For example, an element starting at 1150 with station 1200 asks
                                ' analiza_recta for the point 50 units along the line.
                                longitraz = s - ipkp
                                Call analiza_recta()
                                xpk = xsal
                                ypk = ysal
                                azpk = azsal
                                trazoant = "recta"
                                conta = conta + 1
                                ' Each entry stores the station in column 0 and x, y and azimuth
                                ' in columns 1 to 3, with the element type in matdibuplatip. The
                                ' tick pass looks these up later.
                                matdibuplatip(conta) = 1
                                matdibupla(conta, 0) = s
                                matdibupla(conta, 1) = xpk
                                matdibupla(conta, 2) = ysal
                                matdibupla(conta, 3) = azsal

                            End If
                            ' Arcs take the same inputs, and analiza_circulo also reads the radius
                            ' in radiotraz.
                            If ptipo = 2 Then
                                If longi = 0 Then Continue For
                                pktraz = ipkp
                                xtraz = x2
                                ytraz = y2
                                aztraz = sentido
                                longtramo = longi
                                radiotraz = radio2
                                xini = x2
                                yini = y2
                                xact = x2
                                yact = y2
                                longitraz = s - ipkp
                                Call analiza_circulo()
                                xpk = xsal
                                ypk = ysal
                                azpk = azsal
                                trazoant = "arco"
                                conta = conta + 1
                                matdibuplatip(conta) = 2
                                matdibupla(conta, 0) = s
                                matdibupla(conta, 1) = xpk
                                matdibupla(conta, 2) = ysal
                                matdibupla(conta, 3) = azsal
                            End If
                            If ptipo = 3 Then
                                If longi = 0 Then Continue For
                                pktraz = ipkp
                                xtraz = x2
                                ytraz = y2
                                aztraz = sentido
                                longtramo = longi
                                radiotraz = radio2
                                paramtraz = parametro
                                xini = x2
                                yini = y2
                                ' A clothoid's shape depends on its neighbours. The previous
                                ' record gives the incoming radius and parameter and sets
                                ' trazoant, and the following record gives the outgoing ones and
                                ' sets trazopos. For the first element (i = 4), trazoant keeps
                                ' whatever value it already held.
                                If i > 4 Then
                                    FileGet(numfichmedio, regmedioplan, i - 1)
                                    radioanttraz = regmedioplan.pradio
                                    paramanttraz = regmedioplan.pparam
                                    If regmedioplan.ptipo = 1 Then
                                        trazoant = "recta"
                                    End If
                                    If regmedioplan.ptipo = 2 Then
                                        trazoant = "arco"
                                    End If
                                    If regmedioplan.ptipo = 3 Then
                                        trazoant = "clotoide"
                                    End If
                                End If
                                FileGet(numfichmedio, regmedioplan, i + 1)
                                pkpostraz = regmedioplan.ppk
                                radiopostraz = regmedioplan.pradio
                                parampostraz = regmedioplan.pparam
                                xpostraz = regmedioplan.pxx
                                ypostraz = regmedioplan.pyy
                                azpostraz = regmedioplan.paz
                                ' On the last element the first test already holds, so the
                                ' outgoing shape is taken as an arc with the clothoid's own
                                ' radius. A following record of type 5 is handled the same way
                                ' after a line, and as a line after an arc.
                                If i = totmedio - 1 Or (regmedioplan.ptipo = 5 And trazoant = "recta") Then
                                    trazopos = "arco"
                                    radiopostraz = radiotraz
                                    parampostraz = 0
                                Else
                                    If i = totmedio - 1 Or (regmedioplan.ptipo = 5 And trazoant = "arco") Then
                                        trazopos = "recta"
                                        radiopostraz = 0
                                        parampostraz = 0
                                    Else
                                        If regmedioplan.ptipo = 1 Then
                                            trazopos = "recta"
                                        End If
                                        If regmedioplan.ptipo = 2 Then
                                            trazopos = "arco"
                                        End If
                                        If regmedioplan.ptipo = 3 Then
                                            trazopos = "clotoide"
                                        End If
                                    End If
                                End If
                                ' Position, radius and parameter are set again after the neighbour
                                ' lookups, so analiza_rep_clotoide starts from this element's own
                                ' values.
                                xact = x2
                                yact = y2
                                longitraz = s - ipkp
                                aztraz = sentido
                                radiotraz = radio2
                                paramtraz = parametro
                                Call analiza_rep_clotoide()
                                xpk = xsal
                                ypk = ysal
                                azpk = azsal
                                trazoant = "clotoide"
                                conta = conta + 1
                                matdibuplatip(conta) = 3
                                matdibupla(conta, 0) = s
                                matdibupla(conta, 1) = xpk
                                matdibupla(conta, 2) = ypk
                                matdibupla(conta, 3) = azpk
                            End If

                        End If
                    Next
                    ' Stations advance by the intermediate interval when both tick kinds are on,
                    ' and by the master interval otherwise, until the end station pk1. For
                    ' example, base 1200, intermediates 20 and end 1290 give 1200, 1220 and so on
                    ' up to 1280.
                    If dibupkp2 = True And dibupkp3 = True Then
                        s = s + distanormales
                        If s < pk1 Then Continue Do
                    End If
                    If dibupkp2 = True And dibupkp3 = False Then
                        s = s + distamaestras
                        If s < pk1 Then Continue Do
                    End If
                    Exit Do
                Loop
            End If
            ' The flag is set even when regular ticks are off, so later calls skip the build
            ' either way.
            calculadografpla = True
        End If
        ' zoom 0 fits the whole alignment. calculo_tamaño_visu sizes the window and scale from the
        ' plan extents, and that scale is kept in escalatot as the reference for zooming out.
        If zoom = 0 Then
            xmin = xminplan
            xmax = xmaxplan
            ymin = yminplan
            ymax = ymaxplan
            Call calculo_tamaño_visu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            escalatot = escala
        End If
        If zoom = 1 Then
            ' zoom 1 keeps the central half of the fixed window by taking a quarter off each side,
            ' so 0..400 becomes 100..300. If the result is 0.01 or less across, the routine stops
            ' and leaves a blank bitmap.
            difx = (xmaxfijo - xminfijo) / 4
            dify = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + difx
            xmax = xmaxfijo - difx
            ymin = yminfijo + dify
            ymax = ymaxfijo - dify
            Call calculo_tamaño_proporcional()
            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                Exit Sub
            End If
        End If
        If zoom = 2 Then
            ' zoom 2 doubles the window about its centre, so 100..300 becomes 0..400. It acts only
            ' while the current scale is not below half of the full-view scale in escalatot.
            If Not (escala < escalatot / 2) Then
                difx = (xmaxfijo - xminfijo) / 2
                dify = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - difx
                xmax = xmaxfijo + difx
                ymin = yminfijo - dify
                ymax = ymaxfijo + dify
                Call calculo_tamaño_proporcional()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If
        If zoom = 3 Then
            ' zoom 3 uses the rectangle cxxmin..cyymax. The previous window and scale are saved
            ' and restored if the result is 0.01 or less across.
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaant = escala
            xmin = cxxmin : xmax = cxxmax : ymin = cyymin : ymax = cyymax
            Call calculo_tamaño_proporcional()
            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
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
        If zoom = 4 Then
            ' zoom 4 pans by xxxx2 and yyyy2 in world units and keeps the window size.
            xmin = xmin + xxxx2
            xmax = xmax + xxxx2
            ymin = ymin + yyyy2
            ymax = ymax + yyyy2
            Call calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        If zoom = 5 Then
            ' zoom 5 zooms in about the point coordenadax, coordenaday by halving its distance to
            ' each edge of the fixed window, and escala doubles. For example, window 0..400 around
            ' 100 becomes 50..250. zoom is then set to -1, so a later redraw keeps this window
            ' instead of repeating the step.
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaant = escala
            difz = (coordenadax - xminfijo) / 2
            xmin = coordenadax - difz
            difz = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + difz
            difw = (coordenaday - yminfijo) / 2
            ymin = coordenaday - difw
            difw = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + difw
            escala = escala * 2
            ' calculo_tamaño_rueda fits the window to the new scale. The saved window and scale
            ' come back if the result is 0.01 or less across.
            Call calculo_tamaño_rueda()
            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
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
            zoom = -1
        End If
        If zoom = 6 Then
            ' zoom 6 is the reverse: the distance to each edge doubles about the point, so 50..250
            ' around 100 gives 0..400, and escala halves. It is skipped when escala is not
            ' positive.
            If Not (escala <= 0) Then
                difz = (coordenadax - xminfijo) * 2
                xmin = coordenadax - difz
                difz = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + difz
                difw = (coordenaday - yminfijo) * 2
                ymin = coordenaday - difw
                difw = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + difw
                escala = escala / 2
                Call calculo_tamaño_rueda()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
                zoom = -1
            End If
        End If
        If zoom = 7 Then
            ' zoom 7 restores the mode held in zoomant. Only mode 8 below can still act on that
            ' value here; any other mode redraws the current window.
            zoom = zoomant
        End If
        If zoom = 8 Then
            ' zoom 8 re-sizes the current window with calculo_tamaño_proporcional and keeps the
            ' result as the fixed window.
            Call calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        ' ---------------------grid en planta-------------------------------
        If activagridp = True Then

            ' The grid step is based on the shorter side of the window, so that side gets about
            ' numdivgrid divisions.
            difgx = xmaxfijo - xminfijo
            difgy = ymaxfijo - yminfijo
            If difgx < difgy Then
                difp = difgx
            Else
                difp = difgy
            End If
            ' With the automatic grid, the short side is divided by numdivgrid before rounding.
            ' For example, a short side of 1500 with 10 divisions gives 150.
            If autogridp = True Then
                '-------determina modulo----
                pasogrid = difp / numdivgrid
                ' The step is rounded to a 1, 2, 5 series: 150 becomes 200 and 42 becomes 50.
                ' Above 1000 it is cut to whole thousands, so 2700 becomes 2000. A step under
                ' 0.01 matches no band and skips the grid.
                If pasogrid >= 1000 Then
                    pasogrid = Fix(pasogrid / 1000)
                    pasogrid = pasogrid * 1000
                ElseIf pasogrid < 1000 And pasogrid >= 100 Then
                    If pasogrid < 130 Then pasogrid = 100
                    If pasogrid >= 130 And pasogrid <= 300 Then pasogrid = 200
                    If pasogrid > 300 And pasogrid < 800 Then pasogrid = 500
                    If pasogrid >= 800 Then pasogrid = 1000
                ElseIf pasogrid < 100 And pasogrid >= 10 Then
                    If pasogrid < 13 Then pasogrid = 10
                    If pasogrid >= 13 And pasogrid <= 30 Then pasogrid = 20
                    If pasogrid > 30 And pasogrid < 80 Then pasogrid = 50
                    If pasogrid >= 80 Then pasogrid = 100
                ElseIf pasogrid < 10 And pasogrid >= 1 Then
                    If pasogrid < 1.3 Then pasogrid = 1
                    If pasogrid >= 1.3 And pasogrid <= 3 Then pasogrid = 2
                    If pasogrid > 3 And pasogrid < 8 Then pasogrid = 5
                    If pasogrid >= 8 Then pasogrid = 10
                ElseIf pasogrid < 1 And pasogrid >= 0.1 Then
                    If pasogrid < 0.13 Then pasogrid = 0.1
                    If pasogrid >= 0.13 And pasogrid <= 0.3 Then pasogrid = 0.2
                    If pasogrid > 0.3 And pasogrid < 0.8 Then pasogrid = 0.5
                    If pasogrid >= 0.8 Then pasogrid = 1
                ElseIf pasogrid < 0.1 And pasogrid >= 0.01 Then
                    If pasogrid < 0.013 Then pasogrid = 0.01
                    If pasogrid >= 0.013 And pasogrid <= 0.03 Then pasogrid = 0.02
                    If pasogrid > 0.03 And pasogrid < 0.08 Then pasogrid = 0.05
                    If pasogrid >= 0.08 Then pasogrid = 0.1
                Else
                    GoTo finrejilla
                End If
                ' Floor rounds down, so xminfijo 1234 with step 100 gives 1200. The loop adds the
                ' step before drawing and skips lines below xminfijo, so the first line drawn is
                ' 1300.
                xxmin = Math.Floor(xminfijo / pasogrid)
                xxmin = Math.Floor(xxmin * pasogrid)
                difxx = pasogrid
                ymin2 = Math.Floor(yminfijo / pasogrid)
                ymin2 = Math.Floor(ymin2 * pasogrid)
                difyy = pasogrid
            Else
                ' A fixed step comes from gridxyp, and zero means no grid. The start is one step
                ' below the multiple reached by truncating toward zero, so the loop's first
                ' increment lands on that multiple. For example, xminfijo 1234 with step 100 gives
                ' 1100; 1200 is skipped and 1300 is drawn. For a negative minimum, -1234 gives
                ' -1300 and then -1200.
                If gridxyp <> 0 Then
                    difxx = gridxyp
                    difyy = gridxyp
                    cero3 = Fix(xminfijo / difxx)
                    xxmin = (cero3 - 1) * difxx
                    cmod = Fix(xxmin / difxx)
                    xxmin = cmod * difxx
                    cero3 = Fix(yminfijo / difyy)
                    ymin2 = (cero3 - 1) * difyy
                    cmod = Fix(ymin2 / difyy)
                    ymin2 = cmod * difyy
                Else
                    GoTo finrejilla
                End If
            End If
            '---------------------------grid en el plano--------------------
            Do
                ' For the vertical lines, the step is added before each test and lines left of the
                ' window are skipped. The loop ends at the first line at or past the right edge.
                ' Each line spans the window from bottom to top.
                xxmin = xxmin + difxx
                If xxmin < xminfijo Then Continue Do
                If xxmin >= xmaxfijo Then Exit Do
                x2 = xxmin
                y2 = yminfijo
                xfin = xxmin
                yfin = ymaxfijo
                dxx = x2 - xmin
                dyy = y2 - ymin
                ' The offset from the window origin is multiplied by escala, and the margin increx
                ' or increy is added.
                xp1 = (dxx * escala) + increx
                yp1 = (dyy * escala) + increy
                dxx = xfin - xmin
                dyy = yfin - ymin
                xp2 = (dxx * escala) + increx
                yp2 = (dyy * escala) + increy
                xextremo1 = xp1
                yextremo1 = yp1
                xextremo2 = xp2
                yextremo2 = yp2
                ' pinta_recta reads the end points, colour and pattern from the form fields just
                ' set. Grid lines are solid in colorpi.
                pintacolor = colorpi
                pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                '======esto lo hago porque la orientacion y de la pantalla
                ' esta al reves que la logica del problema--------------------------
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                Call pinta_recta()
                cadenatext = Format(xxmin, "0.000")
                ' The x value is written with three decimals at the line's bottom end, rotated 270
                ' degrees.
                DrawRotatedText(g, fuenteventa, penventa, cadenatext, xextremo1, yextremo1, 270)
            Loop
            Do
                ' Horizontal lines follow the same pattern from the bottom edge upward. Each is
                ' labelled unrotated at its left end with its y value.
                ymin2 = ymin2 + difyy
                If ymin2 < yminfijo Then Continue Do
                If ymin2 >= ymaxfijo Then Exit Do
                x2 = xminfijo
                y2 = ymin2
                xfin = xmaxfijo
                yfin = ymin2
                dxx = x2 - xmin
                dyy = y2 - ymin
                xp1 = (dxx * escala) + increx
                yp1 = (dyy * escala) + increy
                dxx = xfin - xmin
                dyy = yfin - ymin
                xp2 = (dxx * escala) + increx
                yp2 = (dyy * escala) + increy
                xextremo1 = xp1
                yextremo1 = yp1
                xextremo2 = xp2
                yextremo2 = yp2
                pintacolor = colorpi
                pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                '======esto lo hago porque la orientacion y de la pantalla
                ' esta al reves que la logica del problema--------------------------
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                Call pinta_recta()
                cadenatext = Format(ymin2, "0.000")
                DrawRotatedText(g, fuenteventa, penventa, cadenatext, xextremo1, yextremo1, 0)
            Loop

        End If
finrejilla:
        ' With totmedio at 4 or less there is no element with an end record, so no element, tick
        ' or label is drawn.
        If totmedio > 4 Then
            For i = 4 To totmedio - 1
                ' Each element uses its own record i and the next record i + 1. The next record
                ' gives the end point, the end azimuth (sentido2) and the following radius
                ' (resan).
                FileGet(numfichmedio, regmedioplan, i)
                ptipo = regmedioplan.ptipo
                ipkp = regmedioplan.ppk
                x2 = regmedioplan.pxx
                y2 = regmedioplan.pyy
                sentido = regmedioplan.paz
                radio2 = regmedioplan.pradio
                longi = regmedioplan.plongi
                parametro = regmedioplan.pparam
                FileGet(numfichmedio, regmedioplan, i + 1)
                xfin = regmedioplan.pxx
                yfin = regmedioplan.pyy
                sentido2 = regmedioplan.paz
                resan = regmedioplan.pradio
                ' traz1 and traz2 are the perpendiculars at the element start, the azimuth plus
                ' and minus 100 gradians wrapped into 0..400. es and tolad are the same at the
                ' end. For example, azimuth 350 gives traz1 50 and traz2 250.
                traz1 = sentido + 100
                If traz1 >= 400 Then traz1 = traz1 - 400
                traz2 = sentido - 100
                If traz2 < 0 Then traz2 = traz2 + 400
                es = sentido2 + 100
                If es >= 400 Then es = es - 400
                tolad = sentido2 - 100
                If tolad < 0 Then tolad = tolad + 400
                ' Rounding to six decimals gives the value that is compared with valcombopk below.
                ipkp = Math.Round(ipkp, 6)
                If ptipo = 1 Then
                    ' A straight element is one segment from its start to the next record's point.
                    If longi = 0 Then Continue For
                    ' ------------------------------
                    dxx = x2 - xmin
                    dyy = y2 - ymin
                    xp1 = (dxx * escala) + increx
                    yp1 = (dyy * escala) + increy
                    dxx = xfin - xmin
                    dyy = yfin - ymin
                    xp2 = (dxx * escala) + increx
                    yp2 = (dyy * escala) + increy
                    xextremo1 = xp1
                    yextremo1 = yp1
                    xextremo2 = xp2
                    yextremo2 = yp2
                    ' A valcombopk equal to this element's station marks it as selected. It is
                    ' then drawn dashed (11) in colorpifiajes instead of solid in colorfrejilla.
                    If valcombopk = ipkp Then
                        pintacolor = colorpifiajes
                        pintatipolinea = 11 ' Solid --> 11 (traza) --> 111 (punto)

                    Else
                        pintacolor = colorfrejilla
                        pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                    End If
                    '======esto lo hago porque la orientacion y de la pantalla
                    ' esta al reves que la logica del problema--------------------------
                    yextremo1 = ventaplan.Height - yextremo1 - 3
                    yextremo2 = ventaplan.Height - yextremo2 - 3
                    Call pinta_recta()
                    ' The tick's side follows the neighbouring curvature. It uses the previous
                    ' element's radius, or, for the first element with zero radius, the following
                    ' element's radius.
                    If i > 4 Then
                        FileGet(numfichmedio, regmedioplan, i - 1)
                        radio2 = regmedioplan.pradio
                    End If
                    If i = 4 And radio2 = 0 Then radio2 = resan
                    ' The tick is computed in pixel space from the start pixel, with arms of 60
                    ' and 8 pixels, so its size does not change with zoom. A non-negative radius
                    ' puts the long arm on the traz1 side and a negative one on the traz2 side,
                    ' the same side where the station label goes.
                    If dibupkp = True Then
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 >= 0 Then
                            aztraz = traz1
                            longitraz = 60
                        Else
                            aztraz = traz1
                            longitraz = 8
                        End If
                        Call analiza_recta()
                        varixtex1 = xsal
                        variytex1 = ysal
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 >= 0 Then
                            aztraz = traz2
                            longitraz = 8
                        Else
                            aztraz = traz2
                            longitraz = 60
                        End If
                        Call analiza_recta()
                        varixtex2 = xsal
                        variytex2 = ysal
                        xextremo1 = varixtex1
                        ' The y flip is applied to the tick ends only after analiza_recta, because
                        ' the perpendicular azimuths are measured in the unflipped orientation.
                        yextremo1 = ventaplan.Height - variytex1 - 3
                        xextremo2 = varixtex2
                        yextremo2 = ventaplan.Height - variytex2 - 3
                        Call pinta_recta()
                    End If
                End If
                If ptipo = 2 Then
                    If longi = 0 Then Continue For
                    pktraz = ipkp
                    xtraz = x2
                    ytraz = y2
                    aztraz = sentido
                    longtramo = longi
                    radiotraz = radio2
                    xini = x2
                    yini = y2
                    ' Arcs are drawn as 30 chords. longitraz grows by length / 30 from the element
                    ' start, and each call returns the point that far along, which is joined to
                    ' the previous point in xact, yact. The 0.000001 slack lets the last point, at
                    ' the full length, pass despite rounding. For example, length 90 gives points
                    ' at 3, 6 and so on up to 90.
                    paso = longtramo / 30
                    xact = x2
                    yact = y2
                    longitraz = paso
                    Do
                        ' Each point is measured from the element start by a cumulative length,
                        ' not stepped from the previous point.
                        Call analiza_circulo()
                        va = xsal
                        vali = ysal
                        x2 = xact
                        y2 = yact
                        xfin = va
                        yfin = vali

                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        dxx = xfin - xmin
                        dyy = yfin - ymin
                        xp2 = (dxx * escala) + increx
                        yp2 = (dyy * escala) + increy
                        xextremo1 = xp1
                        yextremo1 = yp1
                        xextremo2 = xp2
                        yextremo2 = yp2
                        If valcombopk = ipkp Then
                            pintacolor = colorpifiajes
                            pintatipolinea = 11 ' Solid --> 11 (traza) --> 111 (punto)
                        Else
                            pintacolor = colorfrejilla
                            pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                        End If
                        '======esto lo hago porque la orientacion y de la pantalla
                        ' esta al reves que la logica del problema--------------------------
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        yextremo2 = ventaplan.Height - yextremo2 - 3
                        Call pinta_recta()
                        xact = va
                        yact = vali
                        longitraz = longitraz + paso
                    Loop While longitraz <= longtramo + 0.000001
                    trazoant = "arco"
                    ' The start pixel is computed again because the chord loop overwrote x2 and
                    ' y2.
                    dxx = xini - xmin
                    dyy = yini - ymin
                    xp1 = (dxx * escala) + increx
                    yp1 = (dyy * escala) + increy
                    If dibupkp = True Then
                        xtraz = xp1
                        ytraz = yp1
                        ' Arcs and clothoids test radius > 0, so a zero radius puts the long arm
                        ' on the traz2 side. Lines test >= 0 instead.
                        If radio2 > 0 Then
                            aztraz = traz1
                            longitraz = 60
                        Else
                            aztraz = traz1
                            longitraz = 8
                        End If
                        Call analiza_recta()
                        varixtex1 = xsal
                        variytex1 = ysal
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 > 0 Then
                            aztraz = traz2
                            longitraz = 8
                        Else
                            aztraz = traz2
                            longitraz = 60
                        End If
                        Call analiza_recta()
                        varixtex2 = xsal
                        variytex2 = ysal
                        xextremo1 = varixtex1
                        yextremo1 = ventaplan.Height - variytex1 - 3
                        xextremo2 = varixtex2
                        yextremo2 = ventaplan.Height - variytex2 - 3
                        Call pinta_recta()

                    End If
                End If
                ' Clothoids repeat the neighbour lookup of the table build, with extra neighbour
                ' rules further down.
                If ptipo = 3 Then
                    If longi = 0 Then Continue For
                    pktraz = ipkp
                    xtraz = x2
                    ytraz = y2
                    aztraz = sentido
                    longtramo = longi
                    radiotraz = radio2
                    paramtraz = parametro
                    xini = x2
                    yini = y2
                    If i > 4 Then
                        FileGet(numfichmedio, regmedioplan, i - 1)
                        radioanttraz = regmedioplan.pradio
                        paramanttraz = regmedioplan.pparam
                        If regmedioplan.ptipo = 1 Then
                            trazoant = "recta"
                        End If
                        If regmedioplan.ptipo = 2 Then
                            trazoant = "arco"
                        End If
                        If regmedioplan.ptipo = 3 Then
                            trazoant = "clotoide"
                        End If
                    End If
                    FileGet(numfichmedio, regmedioplan, i + 1)
                    pkpostraz = regmedioplan.ppk
                    radiopostraz = regmedioplan.pradio
                    parampostraz = regmedioplan.pparam
                    xpostraz = regmedioplan.pxx
                    ypostraz = regmedioplan.pyy
                    azpostraz = regmedioplan.paz
                    If regmedioplan.ptipo = 1 Then
                        trazopos = "recta"
                    End If
                    If regmedioplan.ptipo = 2 Then
                        trazopos = "arco"
                    End If
                    If regmedioplan.ptipo = 3 Then
                        trazopos = "clotoide"
                    End If
                    ' On the last element, an incoming line implies an outgoing arc with this
                    ' radius, and an incoming arc implies an outgoing line. A line followed by a
                    ' clothoid is treated as leading into an arc. A clothoid followed by a line
                    ' makes the incoming shape an arc with this radius.
                    If i = totmedio - 1 And trazoant = "recta" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If i = totmedio - 1 And trazoant = "arco" Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    If trazoant = "recta" And trazopos = "clotoide" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If trazoant = "clotoide" And trazopos = "recta" Then
                        trazoant = "arco"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                    End If
                    ' The clothoid is drawn as 30 chords like an arc, with the same 0.000001 slack
                    ' on the final length.
                    paso = longtramo / 30
                    xact = x2
                    yact = y2
                    longitraz = paso
                    Do
                        ' aztraz, radiotraz and paramtraz are set before every call, so each point
                        ' uses this element's values whatever the routine leaves in those fields.
                        aztraz = sentido
                        radiotraz = radio2
                        paramtraz = parametro
                        Call analiza_rep_clotoide()
                        va = xsal
                        vali = ysal
                        valor = azsal
                        x2 = xact
                        y2 = yact
                        xfin = va
                        yfin = vali
                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        dxx = xfin - xmin
                        dyy = yfin - ymin
                        xp2 = (dxx * escala) + increx
                        yp2 = (dyy * escala) + increy
                        xextremo1 = xp1
                        yextremo1 = yp1
                        xextremo2 = xp2
                        yextremo2 = yp2
                        If valcombopk = ipkp Then
                            pintacolor = colorpifiajes
                            pintatipolinea = 11 ' Solid --> 11 (traza) --> 111 (punto)
                        Else
                            pintacolor = colorfrejilla
                            pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                        End If
                        '======esto lo hago porque la orientacion y de la pantalla
                        ' esta al reves que la logica del problema--------------------------
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        yextremo2 = ventaplan.Height - yextremo2 - 3
                        Call pinta_recta()
                        xact = va
                        yact = vali
                        longitraz = longitraz + paso
                    Loop While longitraz <= longtramo + 0.000001
                    trazoant = "clotoide"
                    ' The start pixel is computed again because the chord loop overwrote x2 and
                    ' y2.
                    dxx = xini - xmin
                    dyy = yini - ymin
                    xp1 = (dxx * escala) + increx
                    yp1 = (dyy * escala) + increy
                    If dibupkp = True Then
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 > 0 Then
                            aztraz = traz1
                            longitraz = 60
                        Else
                            aztraz = traz1
                            longitraz = 8
                        End If
                        Call analiza_recta()
                        varixtex1 = xsal
                        variytex1 = ysal
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 > 0 Then
                            aztraz = traz2
                            longitraz = 8
                        Else
                            aztraz = traz2
                            longitraz = 60
                        End If
                        Call analiza_recta()
                        varixtex2 = xsal
                        variytex2 = ysal
                        xextremo1 = varixtex1
                        yextremo1 = ventaplan.Height - variytex1 - 3
                        xextremo2 = varixtex2
                        yextremo2 = ventaplan.Height - variytex2 - 3
                        Call pinta_recta()

                    End If

                End If
                ' After the last element, an end tick is drawn at the final record across the end
                ' azimuth (es and tolad). Its side follows the last element's radius, or the one
                ' before when that is zero.
                If i = totmedio - 1 Then
                    FileGet(numfichmedio, regmedioplan, i)
                    radio2 = regmedioplan.pradio
                    If radio2 = 0 And i > 4 Then
                        FileGet(numfichmedio, regmedioplan, i - 1)
                        radio2 = regmedioplan.pradio
                    End If
                    ' Record totmedio holds only the end point and end azimuth, with no element of
                    ' its own.
                    FileGet(numfichmedio, regmedioplan, i + 1)
                    x2 = regmedioplan.pxx
                    y2 = regmedioplan.pyy
                    sentido = regmedioplan.paz


                    dxx = x2 - xmin
                    dyy = y2 - ymin
                    xp1 = (dxx * escala) + increx
                    yp1 = (dyy * escala) + increy
                    If dibupkp = True Then
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 >= 0 Then
                            aztraz = es
                            longitraz = 60
                        Else
                            aztraz = es
                            longitraz = 8
                        End If
                        Call analiza_recta()
                        varixtex1 = xsal
                        variytex1 = ysal
                        xtraz = xp1
                        ytraz = yp1
                        If radio2 >= 0 Then
                            aztraz = tolad
                            longitraz = 8
                        Else
                            aztraz = tolad
                            longitraz = 60
                        End If
                        Call analiza_recta()
                        varixtex2 = xsal
                        variytex2 = ysal
                        xextremo1 = varixtex1
                        yextremo1 = ventaplan.Height - variytex1 - 3
                        xextremo2 = varixtex2
                        yextremo2 = ventaplan.Height - variytex2 - 3
                        Call pinta_recta()

                    End If
                End If

            Next
            If dibupkp = True Then
                ' Element labels use the font and size from record 10 and the colour from cd3.
                fuente = New Font(fuentep, tamtextop)
                penta = New SolidBrush(colorlineazoom)
                ' Labels go at every element start and at the end point, so the loop runs to
                ' totmedio inclusive.
                For i = 4 To totmedio
                    FileGet(numfichmedio, regmedioplan, i)
                    ipkp = regmedioplan.ppk
                    x2 = regmedioplan.pxx
                    y2 = regmedioplan.pyy
                    sentido = regmedioplan.paz
                    radio2 = regmedioplan.pradio
                    If radio2 = 0 And i > 4 Then
                        FileGet(numfichmedio, regmedioplan, i - 1)
                        radio2 = regmedioplan.pradio
                    End If
                    ' Stations are written as kilometres+metres. After rounding to three decimals,
                    ' the integer part is split into its last three digits and the rest. For
                    ' example, 1234.5678 gives "1234.568" and then " 1+234.568", and 56.2 gives "
                    ' 0+056.200".
                    ipkp = Math.Round(ipkp, 3)
                    textopk = Format(ipkp, "0.000")
                    cadini = textopk
                    cadenaaux = ""
                    tmpcadenaori = Mid(cadini, 1, Len(cadini) - 4)
                    cadena3 = Mid(cadini, Len(cadini) - 3, 4)
                    ' An integer part of one to three digits is zero-padded to three after "0+",
                    ' so a station below 1, such as 0.5, becomes "0+000.500".
                    If Len(tmpcadenaori) > 3 Then
                        cadenaaux = Mid(tmpcadenaori, 1, Len(tmpcadenaori) - 3) & "+" & Mid(tmpcadenaori, Len(tmpcadenaori) - 2, 3)
                    End If
                    If Len(tmpcadenaori) = 3 Then
                        cadenaaux = "0" & "+" & tmpcadenaori
                    End If
                    If Len(tmpcadenaori) = 2 Then
                        cadenaaux = "0" & "+" & "0" & tmpcadenaori
                    End If
                    If Len(tmpcadenaori) = 1 Then
                        cadenaaux = "0" & "+" & "00" & tmpcadenaori
                    End If
                    cadini = cadenaaux & cadena3
                    textopk = " " & cadini
                    ' tamadist, the label length plus one, pushes labels on the negative-radius
                    ' side farther out.
                    tamadist = Len(textopk) + 1
                    ' The text angle is the azimuth turned from gradians to degrees (times 0.9)
                    ' and moved into about 90..450, which equals the azimuth in degrees modulo
                    ' 360. For example, 150 gradians gives 135 + 270 = 405, then 45, then 135, and
                    ' 100 gradians gives 450, the same direction as 90.
                    ang = sentido * 0.9
                    ang = ang + 270
                    If ang > 360 Then ang = ang - 360
                    ang = ang + 90
                    ' At the end point, the side comes from the last element's radius, or from the
                    ' one before it when that is zero and totmedio is at least 6.
                    If totmedio > 4 And i = totmedio Then
                        FileGet(numfichmedio, regmedioplan, i - 1)
                        radio2 = regmedioplan.pradio
                        If radio2 = 0 And totmedio >= 6 Then
                            FileGet(numfichmedio, regmedioplan, i - 2)
                            radio2 = regmedioplan.pradio
                        End If
                    End If
                    ' The anchor moves 6 pixels forward along the azimuth (6 / escala in world
                    ' units) and then sideways. For a non-negative radius it moves 60 pixels to
                    ' the plus-100 side. Otherwise it moves to the minus-100 side by 60 pixels
                    ' plus tamadist times the font size divided by 1.3333333, so longer labels
                    ' start farther out.
                    distxy = 6 / escala
                    xtraz = x2 : ytraz = y2
                    aztraz = sentido
                    longitraz = distxy
                    Call analiza_recta()
                    x2 = xsal
                    y2 = ysal
                    distancia1xy = 60 / escala
                    If radio2 >= 0 Then
                        difx1pk = sentido + 100
                        ' This wraps only above 400, so a sum of exactly 400 stays 400, which
                        ' points the same way as 0.
                        If difx1pk > 400 Then difx1pk = difx1pk - 400
                        xtraz = x2 : ytraz = y2
                        aztraz = difx1pk
                        longitraz = distancia1xy
                    Else
                        distca = tamtextop / 1.3333333
                        difx2pk = sentido - 100
                        If difx2pk < 0 Then difx2pk = difx2pk + 400
                        xtraz = x2 : ytraz = y2
                        aztraz = difx2pk
                        longitraz = distancia1xy + (tamadist * distca) / escala
                    End If
                    Call analiza_recta()
                    x2 = xsal
                    y2 = ysal
                    dxx = x2 - xmin
                    dyy = y2 - ymin
                    xp1 = (dxx * escala) + increx
                    yp1 = (dyy * escala) + increy
                    xextremo1 = xp1
                    yextremo1 = yp1
                    '======esto lo hago porque la orientacion y de la pantalla
                    ' esta al reves que la logica del problema--------------------------
                    yextremo1 = ventaplan.Height - yextremo1 - 3
                    DrawRotatedText(g, fuente, penta, textopk, xextremo1, yextremo1, ang)
                Next

            End If
            ' ------------------------------------Pk2---------------------------------------
            If dibupkp2 = True Then
                ' Regular ticks step from a rounded base as in the table build. Each station is
                ' looked up in matdibupla, and stations with no entry get no tick.
                fuente2 = New Font(fuentep2, tamtextop2)
                penta2 = New SolidBrush(colorlineazoom)
                signo = False
                pintacolor = colorfrejilla

                FileGet(numfichmedio, regmedioplan, 4)
                pkini = regmedioplan.ppk
                FileGet(numfichmedio, regmedioplan, totmedio)
                sumapk150 = regmedioplan.ppk
                ' The base is rounded exactly as in the table build, so this sequence repeats the
                ' stations stored in matdibupla.
                tmppkp = Int(pkini)
                tammaximo = pkini
                If dibupkp2 = True Then
                    If tmppkp < distamaestras And tmppkp <> 0 Then tmppkp = distamaestras
                    If tmppkp > distamaestras Then
                        tmppkp = Int(tmppkp / distamaestras) * distamaestras
                    End If
                End If
                If dibupkp3 = True Then
                    If tmppkp < distanormales And tmppkp <> 0 Then tmppkp = distanormales
                    If tmppkp > distanormales Then
                        tmppkp = Int(tmppkp / distamaestras) * distamaestras
                    End If
                End If

                pkini1 = tmppkp
                ' When the rounded base equals the exact start station, that station is not looked
                ' up and the loop moves straight to the next one.
                If pkini1 = tammaximo Then
                    GoTo cambiaelmedio
                End If
buscapk:
                ' Matching is by exact equality with the stored station. It holds because both
                ' sides come from the same base plus the same additions. A table built with other
                ' intervals or tick switches gives no matches.
                For i = 1 To conta
                    If pkini1 = matdibupla(i, 0) Then
                        ptipo = matdibuplatip(i)
                        xpk2 = matdibupla(i, 1)
                        ypk2 = matdibupla(i, 2)
                        azpk2 = matdibupla(i, 3)
                        GoTo cambioq
                    End If
                Next
                GoTo cambiaelmedio

cambioq:
                ' A station that is a whole multiple of the master interval is a master; for
                ' example, 1300 with masters at 100 is one and 1320 is not. Masters get a tick of
                ' 8 pixels on the plus side and 33 on the minus side, plus a label. Other stations
                ' get a short tick of 4 pixels on each side.
                pkmaestro = Int(pkini1 / distamaestras) * distamaestras
                If pkini1 - pkmaestro = 0 Then
                    signo = True
                Else
                    signo = False
                End If
                ' The tick perpendiculars come from the azimuth stored for this station, not from
                ' the element start.
                traz1 = azpk2 + 100
                If traz1 >= 400 Then traz1 = traz1 - 400
                traz2 = azpk2 - 100
                If traz2 < 0 Then traz2 = traz2 + 400

                dxx = xpk2 - xmin
                dyy = ypk2 - ymin
                xp1 = (dxx * escala) + increx
                yp1 = (dyy * escala) + increy
                xtraz = xp1
                ytraz = yp1
                aztraz = traz1
                If signo = True Then
                    longitraz = 8
                Else
                    longitraz = 4
                End If
                Call analiza_recta()
                varixtex1 = xsal
                variytex1 = ysal
                xtraz = xp1
                ytraz = yp1
                aztraz = traz2
                If signo = True Then
                    longitraz = 33
                Else
                    longitraz = 4
                End If
                Call analiza_recta()
                varixtex2 = xsal
                variytex2 = ysal
                xextremo1 = varixtex1
                yextremo1 = ventaplan.Height - variytex1 - 3
                xextremo2 = varixtex2
                yextremo2 = ventaplan.Height - variytex2 - 3
                Call pinta_recta()
                If signo = True Then

                    ' Master labels use the same kilometre+metre format and angle rule as element
                    ' labels. They sit on the minus-100 side at 33 pixels plus a text allowance,
                    ' after a 6 pixel step forward.
                    pkini1 = Math.Round(pkini1, 3)
                    textopk2 = Format(pkini1, "0.000")
                    cadini = textopk2
                    cadenaaux = ""
                    tmpcadenaori = Mid(cadini, 1, Len(cadini) - 4)
                    cadena3 = Mid(cadini, Len(cadini) - 3, 4)
                    If Len(tmpcadenaori) > 3 Then
                        cadenaaux = Mid(tmpcadenaori, 1, Len(tmpcadenaori) - 3) & "+" & Mid(tmpcadenaori, Len(tmpcadenaori) - 2, 3)
                    End If
                    If Len(tmpcadenaori) = 3 Then
                        cadenaaux = "0" & "+" & tmpcadenaori
                    End If
                    If Len(tmpcadenaori) = 2 Then
                        cadenaaux = "0" & "+" & "0" & tmpcadenaori
                    End If
                    If Len(tmpcadenaori) = 1 Then
                        cadenaaux = "0" & "+" & "00" & tmpcadenaori
                    End If
                    cadini = cadenaaux & cadena3
                    textopk2 = " " & cadini
                    tamadist2 = Len(textopk2) + 1
                    ang2 = azpk2 * 0.9
                    ang2 = ang2 + 270
                    If ang2 > 360 Then ang2 = ang2 - 360
                    ang2 = ang2 + 90
                    ' Unlike the tick, the label offsets are computed in world units from the
                    ' stored point, with the pixel distances divided by escala.
                    distxy2 = 6 / escala
                    xtraz = xpk2
                    ytraz = ypk2
                    aztraz = azpk2
                    longitraz = distxy2
                    Call analiza_recta()
                    xpk2 = xsal
                    ypk2 = ysal
                    distancia2xy = 33 / escala
                    mitextopk2 = tamtextop2 / 1.3333333
                    aztexto2 = azpk2 - 100
                    If aztexto2 < 0 Then aztexto2 = aztexto2 + 400
                    xtraz = xpk2
                    ytraz = ypk2
                    aztraz = aztexto2
                    longitraz = distancia2xy + (tamadist2 * mitextopk2) / escala
                    Call analiza_recta()
                    x2 = xsal
                    y2 = ysal
                    dxx = x2 - xmin
                    dyy = y2 - ymin
                    xp1 = (dxx * escala) + increx
                    yp1 = (dyy * escala) + increy
                    xextremo1 = xp1
                    yextremo1 = yp1
                    '======esto lo hago porque la orientacion y de la pantalla
                    ' esta al reves que la logica del problema--------------------------
                    yextremo1 = ventaplan.Height - yextremo1 - 3
                    DrawRotatedText(g, fuente2, penta2, textopk2, xextremo1, yextremo1, ang2)
                End If

cambiaelmedio:
                ' The station advances by the intermediate interval when both kinds are on, and by
                ' the master interval otherwise. The search repeats while the station is below the
                ' end station in sumapk150.
                If dibupkp2 = True And dibupkp3 = True Then
                    pkini1 = pkini1 + distanormales
                    If pkini1 < sumapk150 Then GoTo buscapk
                End If
                If dibupkp2 = True And dibupkp3 = False Then
                    pkini1 = pkini1 + distamaestras
                    If pkini1 < sumapk150 Then GoTo buscapk
                End If
            End If
            '---------------fin Pk2--------------------

        End If
        ' The background is painted in two passes over alist, even indices first and then odd
        ' ones, with a Refresh and DoEvents after each so half of it shows early. For example,
        ' five items draw 0, 2, 4 and then 1, 3.
        If enseñafondo = True Then
            If alist.Count <> 0 Then

                ' Background text uses the same font and size as the element station labels.
                fuente3 = New Font(fuentep, tamtextop)
                numdibupl = 0

                limiteinferiorfoto = 2
                difttex = 0
                vcadena1 = ""
Repetirdibujo:
                For i = numdibupl To alist.Count - 1 Step limiteinferiorfoto
                    ' Each item is a regisfondo holding a type, two points, text, thickness,
                    ' colour number, layer and rotation.
                    Reg3 = alist.Item(i)
                    x2 = Reg3.fx1
                    y2 = Reg3.fy1
                    xfin = Reg3.fx2
                    yfin = Reg3.fy2
                    tipo = Reg3.ftipo
                    cadena1 = Reg3.ftexto
                    grosor = Reg3.fgrosor
                    colorf2 = Reg3.fnumcolor
                    capa = Reg3.fcapa
                    difttex = Reg3.frotacion
                    colorequiv = Color.White
                    cadena2 = "AutoCad-VB"
                    ' rut_equivalencia_colores turns the item's colour number into a Color under
                    ' the AutoCad-VB mapping. colorequiv is preset to White before the call.
                    Call rut_equivalencia_colores(cadena2, colorf2, colorequiv)
                    ColorFondo = colorequiv
                    colorcapa = colorequiv
                    ' A white or black item on a background of the same colour is swapped to black
                    ' or white, so it stays visible.
                    If colorrejillap = colorcapa And colorrejillap = Color.White Then colorcapa = Color.Black
                    If colorrejillap = colorcapa And colorrejillap = Color.Black Then colorcapa = Color.White
                    ' difypkp from record 8 is the alpha of the text brush and is also passed to
                    ' the line and circle painters. Color.FromArgb requires it to be from 0 to
                    ' 255.
                    pentext = New SolidBrush(Color.FromArgb(difypkp, colorcapa))
                    If tipo = "recta" Then

                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        dxx = xfin - xmin
                        dyy = yfin - ymin
                        xp2 = (dxx * escala) + increx
                        yp2 = (dyy * escala) + increy
                        xextremo1 = xp1
                        yextremo1 = yp1
                        xextremo2 = xp2
                        yextremo2 = yp2
                        ' Thickness picks the pattern: under 26 is solid, 26 to 99 is dashed (11),
                        ' and 100 and over is pattern 111.
                        If grosor < 26 Then
                            pintacolor = ColorFondo
                            pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                        End If
                        If grosor >= 26 And grosor < 100 Then
                            pintacolor = ColorFondo
                            pintatipolinea = 11 ' Solid --> 11 (traza) --> 111 (punto)
                        End If
                        If grosor >= 100 Then
                            pintacolor = ColorFondo
                            pintatipolinea = 111 ' Solid --> 11 (traza) --> 111 (punto)
                        End If
                        '======esto lo hago porque la orientacion y de la pantalla
                        ' esta al reves que la logica del problema--------------------------
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        yextremo2 = ventaplan.Height - yextremo2 - 3
                        Call pinta_recta_fondo(difypkp)
                    End If
                    If tipo = "circulo" Then
                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        ' The circle's centre is fx1, fy1 and its radius is fx2 in world units,
                        ' scaled to pixels. Thickness 26 and over gives pattern 11.
                        radio = xfin * escala
                        xextremo1 = xp1
                        yextremo1 = yp1
                        xextremo2 = xp2
                        yextremo2 = yp2


                        If grosor < 26 Then
                            pintacolor = ColorFondo
                            pintatipolinea = 1 ' Solid --> 11 (traza) --> 111 (punto)
                        Else
                            pintacolor = ColorFondo
                            pintatipolinea = 11 ' Solid --> 11 (traza) --> 111 (punto)

                        End If

                        '======esto lo hago porque la orientacion y de la pantalla
                        ' esta al reves que la logica del problema--------------------------
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        yextremo2 = ventaplan.Height - yextremo2 - 3
                        Call pinta_circulo_fondo(difypkp)
                    End If
                    If tipo = "texto" Then
                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        xextremo1 = xp1
                        yextremo1 = yp1
                        ' A text item's own rotation, frotacion, goes through imagen_angul to get
                        ' the screen angle. Only anchors strictly inside the control are drawn.
                        angtexto = difttex
                        Call imagen_angul(angtexto, angimagen)
                        '====se hace porque el y viene al reves de la pantalla
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        If xextremo1 > 0 And xextremo1 < ventaplan.Width And (yextremo1 > 0 And yextremo1 < ventaplan.Height) Then

                            DrawRotatedText(g, fuente3, pentext, cadena1, xextremo1, yextremo1, angimagen)
                        End If
                    End If

                    If tipo = "Mtexto" Then
                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        xextremo1 = xp1
                        yextremo1 = yp1
                        ' An Mtexto's direction is the vector (fx2, fy2). halla_ang_rad gives its
                        ' angle in radians from the origin, which is turned into degrees before
                        ' imagen_angul.
                        Call halla_ang_rad(0, 0, xfin, yfin, valang)
                        angtexto = valang * 360 / (2 * pi)
                        Call imagen_angul(angtexto, angimagen)
                        '====se hace porque el y viene al reves de la pantalla
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        If xextremo1 > 0 And xextremo1 < ventaplan.Width And (yextremo1 > 0 And yextremo1 < ventaplan.Height) Then
                            DrawRotatedText(g, fuente3, pentext, cadena1, xextremo1, yextremo1, angimagen)
                        End If
                    End If

                    If tipo = "texto_cota" Then
                        dxx = x2 - xmin
                        dyy = y2 - ymin
                        xp1 = (dxx * escala) + increx
                        yp1 = (dyy * escala) + increy
                        xextremo1 = xp1
                        yextremo1 = yp1
                        '====se hace porque el y viene al reves de la pantalla
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        ' cadena1 is a local copy, so the prefix leaves the item in alist
                        ' unchanged. This type skips the bounds test that the other text types
                        ' use.
                        cadena1 = "_ " & cadena1
                        ' texto_cota has no rotation of its own, so it is drawn level.
                        DrawRotatedText(g, fuente3, pentext, cadena1, xextremo1, yextremo1, 0)
                    End If
                    pentext.Dispose()

                    ' While accion is 1009, drawing stops as soon as the mouse has moved from
                    ' coorXant, coorYant, and vcadena1 is left empty. Otherwise both passes finish
                    ' and vcadena1 becomes dibucompletado. MousePosition is in screen coordinates,
                    ' so coorXant and coorYant must be as well.
                    If accion = 1009 Then
                        Dim pt As Point
                        pt = System.Windows.Forms.Control.MousePosition
                        xp1 = pt.X
                        pt = System.Windows.Forms.Control.MousePosition
                        yp1 = pt.Y
                        If xp1 <> coorXant Or yp1 <> coorYant Then
                            vcadena1 = ""
                            Exit Sub
                        End If
                    End If
                Next
                ' Refresh repaints the control from bmp, and DoEvents lets the partial drawing
                ' show between passes.
                ventaplan.Refresh()
                Application.DoEvents()
                ' numdibupl runs 0 and then 1. After the second pass, 1 + 1 reaches
                ' limiteinferiorfoto and the drawing is marked complete.
                If numdibupl + 1 >= limiteinferiorfoto Then
                Else
                    numdibupl = numdibupl + 1
                    GoTo Repetirdibujo
                End If
                vcadena1 = "dibucompletado"
            End If
        End If
    End Sub


End Class
