' Handles mouse input on the drawing surface ventapunt and converts geographic coordinates to UTM
' plane coordinates. The mouse handlers turn pixel positions into world coordinates through
' escala, increx, increy, xmin and ymin. They drive two shared mode fields: accionmom steps
' through window zoom (1010 then 2010) and distance measuring (1012 then 2012), and accion holds
' middle-button panning (1009). Redraws go through dibuja_puntos after zoom is set. When capturar
' is on, rut_buscarextremo_puntos_trazofondo supplies a snap target, with 99999 meaning none.
' rut_ObtencionConversion_Google parses "lon,lat,height" tokens into matriz and fills UTM easting
' and northing via FFtrans_Geodesicas_ProyectadasUTM.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the button from Control.MouseButtons rather than e.Button, and uses the world position
    ''' coordenadax/coordenaday that MouseMove last stored. Each left-click branch advances one mode
    ''' and exits, so a single click never runs two steps. In 2012 the mode is kept, so measuring
    ''' chains segments until a right click.
    ''' </summary>
    Private Sub ventapunt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseDown
        Dim tipo As String = ""
        Dim xcap, ycap As Double

        If Control.MouseButtons = System.Windows.Forms.MouseButtons.Left Then
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
                Exit Sub
            End If

            If accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                ' Orders the two corners so the min/max extent is right whatever the drag
                ' direction; clicks at x=50 then x=10 give cxxmin=10 and cxxmax=50.
                If cxx2mom < cxx3mom Then
                    cxxmin = cxx2mom
                    cxxmax = cxx3mom
                Else
                    cxxmin = cxx3mom
                    cxxmax = cxx2mom
                End If
                If cyy2mom < cyy3mom Then
                    cyymin = cyy2mom
                    cyymax = cyy3mom
                Else
                    cyymin = cyy3mom
                    cyymax = cyy2mom
                End If
                ' The mode is cleared before redrawing, so the next MouseMove no longer draws the
                ' rubber-band rectangle.
                accionmom = 0
                zoom = 3
                ventapunt.Cursor = Cursors.Default
                dibuja_puntos()
                Exit Sub
            End If

            If accionmom = 1012 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar Then
                    rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, xcap, ycap, tipo)
                    ' Both snap coordinates must differ from the 99999 sentinel; otherwise the raw
                    ' cursor position is kept as the start point.
                    If Not (xcap = 99999) And Not (ycap = 99999) Then
                        cxx2mom = xcap
                        cyy2mom = ycap
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"
                Exit Sub
            End If

            If accionmom = 2012 Then
                ' Shows the distance computed by the last MouseMove, which already used the
                ' snapped end point if there was one.
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                ' The clicked point becomes the start of the next segment, so the previous end
                ' point is the new origin.
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar Then
                    rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, xcap, ycap, tipo)
                    If Not (xcap = 99999) And Not (ycap = 99999) Then
                        cxx2mom = xcap
                        cyy2mom = ycap
                    End If
                End If
                ToolProceso1.Text = "Señalar siguiente punto"
                ventapunt.Refresh()
                Exit Sub
            End If
        End If

        If Control.MouseButtons = System.Windows.Forms.MouseButtons.Right Then
            ' Right click only ends measuring in the 2012 state; in any other mode it does nothing
            ' here.
            If accionmom = 2012 Then rut_deshabilitar_acciones()
        End If

        If Control.MouseButtons = System.Windows.Forms.MouseButtons.Middle Then
            ' Panning uses accion, not accionmom, and cxx4/cyy4 keep the world point where the
            ' drag began.
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventapunt.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Tracks the cursor in world coordinates and draws the transient overlay for the current mode
    ''' on gmom. Each overlay branch calls ventapunt.Refresh before drawing, so the previous frame's
    ''' overlay is erased first; drawing before the refresh would be wiped at once.
    ''' </summary>
    Private Sub ventapunt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseMove
        Dim alto, ancho As Single
        Dim angulo As Double
        Dim cadx, cady As String
        Dim tipo As String = ""
        ventapunt.Select()
        Dim xcap, ycap As Double
        Dim lapiz As Pen
        Dim x1, x2, tmpx, y1, y2, tmpy As Single
        Dim lapiz1, lapiz2, lapiz3 As Pen
        Dim px, py As Single
        Dim lapiz4, lapiz5, lapiz6 As Pen
        Dim xa, xb, ya, yb As Single
        Dim lapiz7, lapiz8 As Pen
        Dim xp, xarc, yp, yarc As Single

        ' While the middle button is held, the offset from the press point to the cursor is stored
        ' in xxxx2/yyyy2 and the view is redrawn with zoom 4. If the button is already up when
        ' this runs, the pan is finished here instead: the anchor moves to the cursor and accion
        ' returns to 0.
        If accion = 1009 Then
            If Control.MouseButtons = System.Windows.Forms.MouseButtons.Middle Then
                ' A disabled control gets no mouse input, so the DoEvents below cannot re-enter
                ' this handler during the redraw.
                ventapunt.Enabled = False
                coorXant = Control.MousePosition.X
                coorYant = Control.MousePosition.Y
                coordenadax = (e.X - increx) / escala + xmin
                ' Screen y grows downward, so it is flipped against the control height. For
                ' example, Height 403, e.Y 100, increy 0, escala 2 and ymin 1000 give
                ' (403-100-3)/2+1000 = 1150. With e.X 40, increx 20 and xmin 500, x is
                ' (40-20)/2+500 = 510.
                coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin
                Application.DoEvents()
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_puntos()
                ventapunt.Enabled = True
                ventapunt.Refresh()
            Else
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3
                cyy4 = cyy3
                ventapunt.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_puntos()
                ventapunt.Refresh()
            End If
        End If

        If Not (accion = 1009) Then
            ' When the mapping is still all zero, no view has been set up yet, and the coordinate
            ' is reported as 0 instead of dividing by a zero scale.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escala + xmin
            End If
            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin
            End If
            cadx = Format(coordenadax, "##0.000")
            rutpunto(cadx)
            cady = Format(coordenaday, "##0.000")
            rutpunto(cady)
            ToolCoordenadas.Text = cadx & "  ,  " & cady
            Application.DoEvents()
        End If

        If accionmom = 2010 Then
            lapiz = New Pen(Color.Blue, 1)
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            ' Inverse mapping from world to pixels: x = (wx-xmin)*escala+increx, y =
            ' Height-3-((wy-ymin)*escala+increy). With the numbers above, 1150 maps back to pixel
            ' row 100.
            x1 = (cxx2mom - xmin) * escala + increx
            y1 = -((cyy2mom - ymin) * escala + increy + 3 - ventapunt.Height)
            x2 = (cxx3mom - xmin) * escala + increx
            y2 = -((cyy3mom - ymin) * escala + increy + 3 - ventapunt.Height)
            ' Swapping keeps the width and height positive, so the rectangle is drawn from its
            ' top-left corner whichever way the cursor moved.
            If x2 < x1 Then
                tmpx = x2
                x2 = x1
                x1 = tmpx
            End If
            If y2 < y1 Then
                tmpy = y2
                y2 = y1
                y1 = tmpy
            End If
            alto = y2 - y1
            ancho = x2 - x1
            ventapunt.Refresh()
            pmom = lapiz
            gmom.DrawRectangle(lapiz, x1, y1, ancho, alto)
        End If

        If accionmom = 1012 Then
            lapiz1 = New Pen(Color.Orange, 1)
            lapiz3 = New Pen(Color.Red, 1)
            lapiz2 = New Pen(Color.Orange, 1)
            ventapunt.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            If capturar Then
                rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, xcap, ycap, tipo)
                If Not (xcap = 99999) And Not (ycap = 99999) Then
                    px = (xcap - xmin) * escala + increx
                    py = -((ycap - ymin) * escala + increy + 3 - ventapunt.Height)
                    ' Snaps only when the cursor is within Npixels of the target on both axes.
                    ' Cursor.Position is in screen coordinates, so the target pixel is shifted by
                    ' the form and control positions plus fixed border allowances.
                    If px - Npixels < e.X And e.X < px + Npixels And py - Npixels < e.Y And e.Y < py + Npixels Then
                        System.Windows.Forms.Cursor.Position = New Point(Me.Left + px + ventapunt.Left + 2 + 8, Me.Top + py + ventapunt.Top + 12 + 6 + 6 + 1 + 2 + 5)
                        px = px - 6
                        py = py - 6
                        ancho = 12
                        alto = 12
                        ' A "p" target gets a 12-pixel circle and any other type a 12-pixel
                        ' square, both centred on the point by the -6 shifts.
                        If tipo = "p" Then
                            gmom.DrawArc(lapiz2, px, py, ancho, alto, 0, 360)
                        Else
                            gmom.DrawRectangle(lapiz3, px, py, ancho, alto)
                        End If
                        cxx3mom = xcap
                        cyy3mom = ycap
                        ' Blocks the UI thread for half a second after each snap.
                        System.Threading.Thread.Sleep(500)
                    End If
                End If
            End If
            lapiz1.Dispose()
            lapiz2.Dispose()
            lapiz3.Dispose()
        End If

        If accionmom = 2012 Then
            lapiz4 = New Pen(Color.Orange, 1)
            lapiz6 = New Pen(Color.Red, 1)
            lapiz5 = New Pen(Color.Orange, 1)
            ventapunt.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            If capturar Then
                rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, xcap, ycap, tipo)
                If Not (xcap = 99999) And Not (ycap = 99999) Then
                    xa = (xcap - xmin) * escala + increx
                    ya = -((ycap - ymin) * escala + increy + 3 - ventapunt.Height)
                    xa = xa - 6
                    ya = ya - 6
                    ancho = 12
                    alto = 12
                    If tipo = "p" Then
                        gmom.DrawArc(lapiz5, xa, ya, ancho, alto, 0, 360)
                    Else
                        gmom.DrawRectangle(lapiz6, xa, ya, ancho, alto)
                    End If
                    ' A found target replaces the cursor as the segment's end point, so the line,
                    ' deltas and distance below are measured to the snapped point.
                    cxx3mom = xcap
                    cyy3mom = ycap
                End If
            End If
            lapiz5.Dispose()
            lapiz6.Dispose()
            xa = (cxx2mom - xmin) * escala + increx
            ya = -((cyy2mom - ymin) * escala + increy + 3 - ventapunt.Height)
            xb = (cxx3mom - xmin) * escala + increx
            yb = -((cyy3mom - ymin) * escala + increy + 3 - ventapunt.Height)
            ' ancho and alto are world-unit deltas from the start point. For a start at (0,0) and
            ' an end at (3,4) they are 3 and 4, and distanciamedida is 5.
            alto = cyy3mom - cyy2mom
            ancho = cxx3mom - cxx2mom
            halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, angulo)
            ' A zero-length segment has no direction, so its angle is forced to 0.
            If cxx2mom = cxx3mom And cyy2mom = cyy3mom Then angulo = 0
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            pmom = lapiz4
            gmom.DrawLine(lapiz4, xa, ya, xb, yb)
            ToolInfo1.Text = Format(ancho, "0.000")
            ToolInfo2.Text = Format(alto, "0.000")
            ToolInfo3.Text = Format(angulo, "0.0000")
            ' A zero distance leaves the floating label as it was; otherwise the label follows the
            ' end point, 20 pixels right and below.
            If Not (distanciamedida = 0) Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                dinamicDist.Top = yb + ventapunt.Top + 20
                dinamicDist.Left = xb + ventapunt.Left + 20
            End If
        End If

        ' In idle mode with snapping on, the nearest target is marked and its world coordinates
        ' are shown beside it; the label is hidden when nothing is found. With capturar off, the
        ' label is not touched here.
        If accion = 0 And accionmom = 0 Then
            If capturar Then
                lapiz8 = New Pen(Color.Red, 1)
                lapiz7 = New Pen(Color.Orange, 1)
                ventapunt.Refresh()
                rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, xcap, ycap, tipo)
                If Not (xcap = 99999) And Not (ycap = 99999) Then
                    xp = (xcap - xmin) * escala + increx
                    yp = -((ycap - ymin) * escala + increy + 3 - ventapunt.Height)
                    xarc = xp - 6
                    yarc = yp - 6
                    ancho = 12
                    alto = 12
                    If tipo = "p" Then
                        gmom.DrawArc(lapiz7, xarc, yarc, ancho, alto, 0, 360)
                    Else
                        gmom.DrawRectangle(lapiz8, xarc, yarc, ancho, alto)
                    End If
                    dinamicDist.Visible = True
                    dinamicDist.Text = Format(xcap, "0.000") & " , " & Format(ycap, "0.000")
                    dinamicDist.Top = yp + ventapunt.Top + 10
                    dinamicDist.Left = xp + ventapunt.Left + 10
                Else
                    dinamicDist.Visible = False
                End If
                lapiz7.Dispose()
                lapiz8.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finishes a pan: the final offset is applied, and the anchor moves to the release point so
    ''' the next pan starts from here. rut_dibuja_NoPermanentes runs after Refresh, so the overlays
    ''' it draws are not erased by the repaint.
    ''' </summary>
    Private Sub ventapunt_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseUp
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            zoom = 4
            dibuja_puntos()
            accion = 0
            ventapunt.Cursor = Cursors.Cross
            ' A second redraw with zoom 4 happens unless vcadena1 holds "dibucompletado".
            If vcadena1 <> "dibucompletado" Then
                zoom = 4
                dibuja_puntos()
            End If
            ventapunt.Refresh()
            rut_dibuja_NoPermanentes()
        End If
    End Sub

    ''' <summary>
    ''' Hovering sets zoom to 10 and gives the track bar focus, so wheel and keyboard input reach
    ''' it.
    ''' </summary>
    Private Sub TrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseMove
        zoom = 10
        TrackBar1.Select()
    End Sub

    ''' <summary>
    ''' The track bar value is used directly as the combo index, so its range must not exceed the
    ''' combo's item count or SelectedIndex throws.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ToolComboNP.SelectedIndex = TrackBar1.Value
    End Sub

    ''' <summary>
    ''' Tokens are separated by spaces; tabs are stripped only at the start. matriz must be a
    ''' two-dimensional array with rows from 1 to at least the token count and at least 5 columns.
    ''' Columns 1 to 3 receive Val of each comma field, so empty or non-numeric fields become 0. For
    ''' example, "-3.7,40.4,650 -3.8,40.5" gives rows (-3.7, 40.4, 650) and (-3.8, 40.5, 0). A token
    ''' with no comma leaves longitude and latitude at 0 and takes the whole token as the height.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As System.Array, ByRef total As Integer)

        ' OBTENCIÓN COORDENADAS (PROCEDENTE GOOGLE EARTH) Y PASO A UTM-COORDENADAS PLANAS
        Dim ii As Integer
        Dim ambito As String
        Dim cadena2 As String
        Dim cadena As String
        Dim altura As Double
        Dim fraccion As Double
        Dim altitud As Double
        Dim latitud As Double, latgrados As Double, latminutos As Double, latsegundos As Double
        Dim longitud As Double, longrados As Double, lonminutos As Double, lonsegundos As Double
        Dim longcad As Integer
        Dim caracter As Integer
        Dim pos As Integer
        Dim punto As Integer = 1, nelem As Integer = 0
        Dim xsal, ysal, zsal, zzsal, zorto, kk, wwgrad, wwmin, wwseg As Double

        Dim ccad, ccad2, ccad3 As String


        cadena2 = texto

        ' TRATAMIENTO DE LA CADENA (DESCARTE DE ESPACIOS Y TABULADORES INICIALES)
        If Strings.Right(cadena2, 1) <> " " Then
            ' The trailing space lets InStr find the end of the last token; without it the last
            ' token would be dropped, because the loop stops when no space remains.
            cadena2 = cadena2 & " "
        End If
        Do
            longcad = Len(cadena2)
            If longcad = 0 Then Exit Do
            caracter = Asc(Mid(cadena2, 1, 1))
            If Mid(cadena2, 1, 1) = " " Or caracter = 9 Then
                cadena2 = Mid(cadena2, 2, longcad - 1)
            Else
                Exit Do
            End If
        Loop

        Do

            ' POSICIONES SUCESIVAS DE ESPACIOS EN LA CADENA, al separar cada palabra separada por espacios
            pos = InStr(1, cadena2, " ", CompareMethod.Text)

            If pos <> 0 Then
                cadena = Mid(cadena2, 1, pos - 1)
                ' longcad keeps the length measured after trimming. Since cadena2 only gets
                ' shorter, that count is never below the remaining length, and Mid simply returns
                ' the rest.
                cadena2 = Mid(cadena2, pos + 1, longcad - pos)
                ' Repeated spaces produce empty tokens, which are skipped without using a row.
                If cadena = "" Then Continue Do

                ccad = ""
                ccad2 = ""
                ccad3 = ""

                ' determina con coma
                punto = 1
                ' punto moves past each comma found, so the first field goes to ccad, the second
                ' to ccad2, and whatever follows goes to ccad3.
                pos = InStr(1, cadena, ",", CompareMethod.Text)
                If pos <> 0 Then
                    ccad = Mid(cadena, 1, pos - 1)
                    punto = pos + 1
                End If

                pos = InStr(punto, cadena, ",", CompareMethod.Text)
                If pos <> 0 Then
                    ccad2 = Mid(cadena, punto, pos - punto)
                    punto = pos + 1
                ElseIf punto > 1 Then
                    ' With one comma the rest is the latitude and the height is left empty.
                    ccad2 = Mid(cadena, punto)
                    punto = Len(cadena) + 1
                End If

                ccad3 = Mid(cadena, punto, Len(cadena) - (punto - 1))

                nelem = nelem + 1

                ' Val only accepts a period as the decimal separator, whatever the current culture
                ' is.
                matriz(nelem, 1) = Val(ccad)
                matriz(nelem, 2) = Val(ccad2)
                matriz(nelem, 3) = Val(ccad3)
            Else
                Exit Do
            End If
        Loop

        total = nelem

        ' Pasaje de geodésicas a UTM-coordenadas planas

        For ii = 1 To total
            longitud = matriz(ii, 1)
            latitud = matriz(ii, 2)
            altura = matriz(ii, 3)

            ' Fix truncates toward zero, so a negative angle gives negative parts. For example,
            ' -3.7 gives -3 degrees, -42 minutes and about 0 seconds, and these recombine to -3.7
            ' in the conversion.
            longrados = Fix(longitud)
            fraccion = longitud - longrados
            lonminutos = Fix(fraccion * 60)
            lonsegundos = (fraccion * 60 - lonminutos) * 60

            latgrados = Fix(latitud)
            fraccion = latitud - latgrados
            latminutos = Fix(fraccion * 60)
            latsegundos = (fraccion * 60 - latminutos) * 60

            altitud = altura
            ' "global" selects the WGS84 semi-axes in the conversion. Only easting and northing
            ' are kept; the height, convergence and scale outputs are discarded.
            ambito = "global"

            Call FFtrans_Geodesicas_ProyectadasUTM(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, altitud, zorto, xsal, ysal, zsal, zzsal, kk, wwgrad, wwmin, wwseg)

            matriz(ii, 4) = xsal
            matriz(ii, 5) = ysal
        Next ii

    End Sub

    ''' <summary>
    ''' Projects a geodetic point onto its own UTM zone using Transverse Mercator series in the
    ''' longitude difference from the zone's central meridian. The scale factor is 0.9996, with a
    ''' 500000 false easting and a 10000000 false northing for southern latitudes. It also returns
    ''' the meridian convergence as degrees, minutes and seconds and the point scale factor kk.
    ''' Zorto is passed through unchanged as ZZsal.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim g0 As Double
        Dim g1 As Double
        Dim g2 As Double
        Dim g3 As Double
        Dim g4 As Double
        Dim h0 As Double
        Dim h1 As Double
        Dim h2 As Double
        Dim U As Double
        Dim n As Double
        Dim m As Double
        Dim k4 As Double
        Dim k6 As Double
        Dim k8 As Double
        Dim e As Double
        Dim e2 As Double
        Dim ep As Double
        Dim ep2 As Double
        Dim A As Double
        Dim B As Double
        Dim k As Double
        Dim huso As Integer

        Dim hu10 As Double
        Dim fidec As Double
        Dim fi As Double
        Dim lambda As Double
        Dim lam As Double
        Dim lamrad As Double
        Dim W1 As Double
        Dim iBand As Double
        Dim v As Double
        Dim rad As Object = Math.PI

        Dim Gdeg As Double
        Dim G As Double
        Dim xx As Double, yy As Double


        If ambito = "global" Then
            A = 6378137
            B = 6356752.314245
        End If

        k = 0.9996

        ' modelo elipsoidal
        '  e^2= (a^2-b^2)/a^2
        e2 = ((A ^ 2) - (B ^ 2)) / (A ^ 2)
        e = e2 ^ 0.5

        '  e'^2=(a^2-b^2)/b^2
        ep2 = ((A ^ 2) - (B ^ 2)) / (B ^ 2)
        ep = ep2 ^ 0.5

        ' pasaje de coordenadas geodésicas (grad-min-seg) a decimales y posteriormente a radianes
        lam = (lonsegundos / 60 + lonminutos) / 60 + longrados
        fidec = (latsegundos / 60 + latminutos) / 60 + latgrados
        lamrad = lam * (rad / 180)
        fi = fidec * (rad / 180)

        ' Determinación del huso
        huso = Fix((180 + lam) / 6) + 1

        ' meridiano central del huso
        lambda = (huso - 30) * 6 - 3

        ' Determinación de la FILA-BANDA
        iBand = Fix(fidec / 8 + 11)


        ' ******************************************************************************
        '*        GEODÉSICAS A PLANAS
        '********************************************************************************

        W1 = A / (1 - e2 * Math.Sin(fi) ^ 2) ^ 0.5

        ' v squared is e'^2·cos^2(fi). hu10 is the longitude difference in radians: -0.7° for the
        ' example above.
        v = ep * Math.Cos(fi)
        hu10 = (lam - lambda) * rad / 180

        ' The g and h terms are the series coefficients. Odd powers of hu10 build the easting, and
        ' even powers add to the meridian arc for the northing.
        g0 = W1 * Math.Cos(fi)
        g1 = -0.5 * W1 * (Math.Cos(fi) ^ 2) * Math.Tan(fi)
        g2 = -1.0 / 6.0 * W1 * (Math.Cos(fi) ^ 3) * (1 - (Math.Tan(fi) ^ 2) + v ^ 2)
        g3 = 1.0 / 24.0 * W1 * (Math.Cos(fi) ^ 4) * Math.Tan(fi) * (5 - (Math.Tan(fi) ^ 2) + 9 * v ^ 2 + 4 * v ^ 4)
        g4 = 1.0 / 120.0 * W1 * (Math.Cos(fi) ^ 5) * (5 - 18 * Math.Tan(fi) ^ 2 + Math.Tan(fi) ^ 4 + 14 * v ^ 2 - 58 * v ^ 2 * Math.Tan(fi) ^ 2)

        h0 = -1.0 / 720.0 * W1 * (Math.Cos(fi) ^ 6) * Math.Tan(fi) * (61 - 58 * Math.Tan(fi) ^ 2 + Math.Tan(fi) ^ 4 + 270 * v ^ 2 - 330 * v ^ 2 * Math.Tan(fi) ^ 2)
        h1 = -1.0 / 5040.0 * W1 * (Math.Cos(fi) ^ 7) * (61 - 479 * Math.Tan(fi) ^ 2 + 179 * Math.Tan(fi) ^ 4 - Math.Tan(fi) ^ 6)
        h2 = 1.0 / 40320 * W1 * (Math.Cos(fi) ^ 8) * Math.Tan(fi) * (1385 - 3111 * Math.Tan(fi) ^ 2 + 543 * Math.Tan(fi) ^ 4 - Math.Tan(fi) ^ 6)

        ' coeficientes de la serie del arco de meridiano
        n = 1 + 3 / 4 * e ^ 2 + 45 / 64 * e ^ 4 + 175 / 256 * e ^ 6 + 11025 / 16384 * e ^ 8
        m = 3 / 4 * e ^ 2 + 15 / 16 * e ^ 4 + 525 / 512 * e ^ 6 + 2205 / 2048 * e ^ 8
        k4 = 15 / 64 * e ^ 4 + 105 / 256 * e ^ 6 + 2205 / 4096 * e ^ 8
        k6 = 35 / 512 * e ^ 6 + 315 / 2048 * e ^ 8
        k8 = 315 / 16384 * e ^ 8

        ' arco de meridiano
        U = A * (1 - e2) * (n * fi - m / 2 * Math.Sin(2 * fi) + k4 / 4 * Math.Sin(4 * fi) - k6 / 6 * Math.Sin(6 * fi) + k8 / 8 * Math.Sin(8 * fi))

        ' coordenadas x e y en el plano
        xx = (g0 * hu10 - g2 * hu10 ^ 3 + g4 * hu10 ^ 5 - h1 * hu10 ^ 7) * k
        yy = (U - g1 * hu10 ^ 2 + g3 * hu10 ^ 4 - h0 * hu10 ^ 6 + h2 * hu10 ^ 8) * k

        ' Calculation of the meridian convergence and the scale factor at P
        G = hu10 * Math.Sin(fi) + (hu10 ^ 3 / 3 * Math.Sin(fi) * Math.Cos(fi) ^ 2 * (1 + 3 * v ^ 2 + 2 * v ^ 4)) + (hu10 ^ 5 / 15 * Math.Sin(fi) * Math.Cos(fi) ^ 4 * (2 - Math.Tan(fi) ^ 2))
        ' The convergence is computed in radians, converted to degrees, then split with Fix just
        ' as the input angles are.
        Gdeg = G * 180 / rad
        kk = k * (1 + hu10 ^ 2 / 2 * Math.Cos(fi) ^ 2 * (1 - Math.Tan(fi) ^ 2 + v ^ 2)) * (1 + hu10 ^ 2 / 2 * Math.Sin(fi) ^ 2)

        ' Bestimmung von w in Grad-Minuten-Sekunden
        wwgrad = Fix(Gdeg)
        wwmin = Fix((Gdeg - wwgrad) * 60)
        wwseg = ((Gdeg - wwgrad) * 60 - wwmin) * 60

        fidec = (latsegundos / 60 + latminutos) / 60 + latgrados

        Xsal = xx + 500000
        ' yy is negative south of the equator, so the false northing keeps southern northings
        ' positive.
        If fidec >= 0 Then
            Ysal = yy
        Else
            Ysal = 10000000 + yy
        End If
        Zsal = Helip
        ZZsal = Zorto

    End Sub
End Class
