' Handles the plan-view window's menu and toolbar actions and its background cartography:
' importing a DXF background, zoom and measuring modes, stepping through chainage profiles,
' finding and highlighting background segments, and closing the window. Modes are passed to the
' rest of the form through shared integer codes (zoom, accion, accionmom) and cursor changes,
' while data moves through shared lists: alist holds background segments and alisteje holds axis
' elements. Every routine here turns world coordinates into pixels the same way, (x - xmin) *
' escala + increx, with Y flipped against ventaplan's height. Axis records come from the
' random-access file numfichmedio starting at record 4. rutpasa_fich_array_parametros must fill
' alisteje before rut_calcula_parametros derives slopes, centres and radial azimuths from it.
Option Strict Off
Imports System.Drawing.Drawing2D

Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks how a new background combines with one already loaded, reads the remembered path from
    ''' record 8 of dataconvert.cfg, runs the file dialog, loads and redraws, then saves the
    ''' returned path back into the same record.
    ''' </summary>
    Private Sub ImportarCartografíaDeFondoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportarCartografíaDeFondoToolStripMenuItem.Click
        Dim archibase3 As String
        Dim cargarfondo As Boolean
        Dim lonfondo As Integer
        Dim modofondo As String = ""
        Dim ii As Integer
        Dim registroconfig As regisconfig
        Dim nomfond As String = ""

        ' The mensaje answer picks the mode: 6 adds to the current background, 7 replaces it and 8
        ' cancels before any file is touched.
        If fondoplantacargado = True Then
            mensaje(frase23, "ASC", frase0, respuesta)
            If respuesta = 6 Then
                cargarfondo = True
                modofondo = "añadir"
            End If
            If respuesta = 7 Then
                cargarfondo = True
                modofondo = "sustituir"
            End If
            If respuesta = 8 Then
                cargarfondo = False
                Exit Sub
            End If
        Else
            cargarfondo = True
            modofondo = "añadir"
        End If

        ' Len of the structure gives the fixed record length that random access needs, so record 8
        ' is found at the right offset.
        lonfondo = Len(registroconfig)
        ii = FreeFile()
        FileOpen(ii, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonfondo)
        FileGet(ii, registroconfig, 8)
        archibase3 = Trim(registroconfig.cs3)
        FileClose(ii)
        Panel1.Focus()
        ' FormSelec_nom reads its inputs and returns its results through the vcadena globals:
        ' vcadena3 carries the stored path in and the chosen name out, and vcadena4 carries the
        ' filter in and the value to remember in cs3 out.
        vcadena1 = "  " & frase24
        vcadena2 = frase25
        vcadena3 = archibase3
        vcadena4 = "dibujo(.dxf)|*.dxf"
        vcadena5 = "abrir"
        FormSelec_nom.ShowDialog()
        archibase3 = Trim(vcadena4)
        nomfond = Trim(vcadena3)
        ' An empty name ends the import with nothing loaded and the config record left as it was.
        If nomfond = "" Then
            Exit Sub
        End If
        ' Only replace mode clears alist; in add mode the segments already loaded are kept.
        If modofondo = "sustituir" Then alist.Clear()
        nomfondotot = Trim(nomfond)
        ToolProceso1.Text = frase26
        ' DoEvents lets the status text paint before the load blocks the UI thread.
        Application.DoEvents()
        cargar_fondoDXF()
        fondoplantacargado = True
        dibuja_planta()
        ToolProceso1.Text = ""
        Application.DoEvents()
        ' Record 8 is read again before writing, so its other fields go back unchanged and only
        ' cs3 is replaced.
        lonfondo = Len(registroconfig)
        ii = FreeFile()
        FileOpen(ii, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonfondo)
        FileGet(ii, registroconfig, 8)
        registroconfig.cs3 = archibase3
        FilePut(ii, registroconfig, 8)
        FileClose(ii)
    End Sub

    ''' <summary>
    ''' Only sets mode codes and the hand cursor and does not redraw; other handlers act on zoom 4
    ''' and accion 1009.
    ''' </summary>
    Private Sub rut_zoomdespla()
        Panel1.Focus()
        zoom = 4
        accion = 1009
        ventaplan.Cursor = Cursors.Hand
    End Sub


    ''' <summary>
    ''' Draws the temporary shape for the current accionmom: a rectangle between two picked points
    ''' for 2010, or a measuring line with its readouts for 2012.
    ''' </summary>
    Private Sub rut_dibuja_NoPermanentes()
        Dim ang As Double
        Dim difx, dify As Single
        Dim sumihor, sumiver As Single
        Dim maxhor, maxver, sumaux As Single

        If accionmom = 2010 Then
            ' Example: xmin 0, escala 2, increx 10 and x 5 give pixel x 20; with ymin 0, increy
            ' 10, a height of 400 and y 5, pixel y is -(10 + 10 + 3 - 400) = 377, so larger Y goes
            ' up the screen.
            sumihor = (cxx2mom - xmin) * escala + increx
            sumiver = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)

            maxhor = (cxx3mom - xmin) * escala + increx
            maxver = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
            ' The corners are swapped so DrawRectangle always gets the top-left corner and
            ' positive sizes, whichever way the points were picked.
            If maxhor < sumihor Then
                sumaux = maxhor
                maxhor = sumihor
                sumihor = sumaux
            End If
            If maxver < sumiver Then
                sumaux = maxver
                maxver = sumiver
                sumiver = sumaux
            End If
            dify = maxver - sumiver
            difx = maxhor - sumihor


            ' Refresh repaints the panel and wipes the previous temporary shape before the new one
            ' is drawn on gmom.
            ventaplan.Refresh()
            gmom.DrawRectangle(pmom, sumihor, sumiver, difx, dify)
        End If
        ' In mode 2012 the current cursor position becomes the second point, so the line follows
        ' the mouse.
        If accionmom = 2012 Then
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            sumihor = (cxx2mom - xmin) * escala + increx
            sumiver = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
            maxhor = (cxx3mom - xmin) * escala + increx
            maxver = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
            ' The readouts are in world units, not pixels; for example, (0,0) to (3,4) shows
            ' 3.000, 4.000 and a distance of 5.000.
            dify = cyy3mom - cyy2mom
            difx = cxx3mom - cxx2mom
            halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, ang)
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            ventaplan.Refresh()
            gmom.DrawLine(pmom, sumihor, sumiver, maxhor, maxver)

            ToolInfo1.Text = Format(difx, "0.000")
            ToolInfo2.Text = Format(dify, "0.000")
            ToolInfo3.Text = Format(ang, "0.0000")
            ToolInfo4.Text = Format(distanciamedida, "0.000")
        End If

    End Sub

    ''' <summary>
    ''' Highlights the selected background segment together with the run of neighbouring list
    ''' entries on the same layer that touch it end to end; -1 draws nothing.
    ''' </summary>
    Private Sub rut_dibuja_secmentFondo(ByVal secmentoselec As Integer)
        Dim pen1 As New Pen(Color.Red, 1)
        Dim pen2 As New Pen(Color.White, 1)
        Dim dashValues(3) As Single
        Dim original(1000) As Integer
        Dim i As Integer
        Dim rcapa, capa As String
        Dim precx As Double, precy As Double
        Dim x1, x2, y1, y2 As Double
        Dim x3, y3 As Double
        Dim px1, py1, px2, py2 As Single
        Dim it, conjunto As Integer
        conjunto = 0
        If secmentoselec <> -1 Then
            elemento = alist(secmentoselec)
            xx1Carto = elemento.fx1 : yy1Carto = elemento.fy1
            xx2Carto = elemento.fx2 : yy2Carto = elemento.fy2
            capa = elemento.fcapa
            precx = xx1Carto : precy = yy1Carto
            x3 = xx2Carto : y3 = yy2Carto
            'SI ENTRE PLUTARES TIENE PUNTOS COINCIDENTES,LOS TRAZA
            conjunto = conjunto + 1 : original(conjunto) = secmentoselec
            ' Walks backward while each entry is on the same layer and shares an endpoint with the
            ' last accepted one, and stops at the first entry that fails either test.
            i = secmentoselec - 1
            Do While i > -1
                elemento = alist(i)
                x1 = elemento.fx1 : y1 = elemento.fy1
                x2 = elemento.fx2 : y2 = elemento.fy2
                rcapa = elemento.fcapa
                If capa = rcapa Then
                    If (precx = x1 And precy = y1) Or (precx = x2 And precy = y2) Or (x3 = x1 And y3 = y1) Or (x3 = x2 And y3 = y2) Then
                        ' The capacity doubles when full, so long chains keep growing without an
                        ' index error.
                        If conjunto = UBound(original) Then ReDim Preserve original(conjunto * 2)
                        conjunto = conjunto + 1 : original(conjunto) = i
                        ' The comparison endpoints move to the entry just accepted, so the chain
                        ' follows connected segments and not only the selected one.
                        precx = x1 : precy = y1
                        x3 = x2 : y3 = y2
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
                i = i - 1
            Loop
            ' The endpoints are reset to the selected segment before the forward walk, which uses
            ' the same rules.
            precx = xx1Carto : precy = yy1Carto
            x3 = xx2Carto : y3 = yy2Carto
            i = secmentoselec + 1
            Do While i < alist.Count
                elemento = alist(i)
                x1 = elemento.fx1 : y1 = elemento.fy1
                x2 = elemento.fx2 : y2 = elemento.fy2
                rcapa = elemento.fcapa
                If capa = rcapa Then
                    If (precx = x1 And precy = y1) Or (precx = x2 And precy = y2) Or (x3 = x1 And y3 = y1) Or (x3 = x2 And y3 = y2) Then
                        If conjunto = UBound(original) Then ReDim Preserve original(conjunto * 2)
                        conjunto = conjunto + 1 : original(conjunto) = i
                        precx = x1 : precy = y1
                        x3 = x2 : y3 = y2
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
                i = i + 1
            Loop
            ventaplan.Refresh()
            For it = 1 To conjunto
                elemento = alist(original(it))
                x1 = elemento.fx1 : y1 = elemento.fy1
                x2 = elemento.fx2 : y2 = elemento.fy2
                px1 = (x1 - xmin) * escala + increx
                py1 = -((y1 - ymin) * escala + increy + 3 - ventaplan.Height)
                px2 = (x2 - xmin) * escala + increx
                py2 = -((y2 - ymin) * escala + increy + 3 - ventaplan.Height)
                precx = px1 : precy = py1
                x3 = px2 : y3 = py2
                ' A solid red line covered by a white 2-on, 2-off dash on the same pixels makes
                ' each chained segment show as alternating red and white.
                pintacolor = Color.Red
                pintatipolinea = 11
                pen1.DashStyle = DashStyle.Solid
                pmomCarto = pen1
                gmom.DrawLine(pmomCarto, px1, py1, px2, py2)
                dashValues(0) = 2 : dashValues(1) = 2
                dashValues(2) = 2 : dashValues(3) = 2
                pen2.DashStyle = DashStyle.Custom
                pen2.DashPattern = dashValues
                pmomCarto = pen2
                gmom.DrawLine(pmomCarto, px1, py1, px2, py2)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Copies axis records 4 to totmedio from numfichmedio into alisteje, keeping only records with
    ''' a length and the closing record, and counts them in toteje.
    ''' </summary>
    Private Sub rutpasa_fich_array_parametros()
        Dim ppk, paz, pparam, plongi, pradio, pxx, pyy As Double
        Dim ptipo As Integer
        ' With totmedio of 4 or less, neither toteje nor alisteje is touched.
        If totmedio > 4 Then
            toteje = 0
            For i = 4 To totmedio
                FileGet(numfichmedio, regmedioplan, i)
                ppk = regmedioplan.ppk
                pxx = regmedioplan.pxx : pyy = regmedioplan.pyy
                paz = regmedioplan.paz
                pradio = regmedioplan.pradio
                pparam = regmedioplan.pparam
                plongi = regmedioplan.plongi
                ptipo = regmedioplan.ptipo
                ' Zero-length records are skipped unless they are the last one. Example: records 4
                ' to 7 with lengths 100, 0, 50 and 30 keep records 4, 6 and 7, so toteje ends at
                ' 3.
                If Not i = totmedio And plongi = 0 Then Continue For
                ' The last record becomes a closing point with type and length 0;
                ' rut_calcula_parametros uses it only as the end of the element before it.
                If i = totmedio Then
                    plongi = 0 : ptipo = 0
                End If

                toteje = toteje + 1

                elementoeje.protipo = ptipo : elementoeje.propk = ppk
                elementoeje.proX = pxx : elementoeje.proY = pyy : elementoeje.proZ = 0
                elementoeje.proAz = paz
                elementoeje.prolongitud = plongi
                elementoeje.proradio = pradio : elementoeje.proparam = pparam
                ' The derived fields stay zero until rut_calcula_parametros fills them.
                elementoeje.proX2 = 0 : elementoeje.proY2 = 0
                elementoeje.proxcentro = 0 : elementoeje.proycentro = 0
                elementoeje.proM = 0 : elementoeje.proN = 0
                elementoeje.proAzperpen1 = 0 : elementoeje.proAzperpen2 = 0
                ' Entries are appended and alisteje is not cleared here.
                alisteje.Add(elementoeje)
            Next
        End If


    End Sub

    ''' <summary>
    ''' Leaves the plan window: clears the call flags, closes the files, re-enables the graficplan2
    ''' and graficplan3 items on the convereje and repregraf forms, hides the form and queues its
    ''' close.
    ''' </summary>
    Private Sub rut_salir()
        llamarepregrafplan = False
        llamaconvereje = False
        FileClose(numfichmedio)
        convereje.graficplan2.Enabled = True
        convereje.graficplan3.Enabled = True
        repregraf.graficplan2.Enabled = True
        repregraf.graficplan3.Enabled = True
        Me.Hide()
        ' FileClose with no arguments closes every file opened with FileOpen, not just
        ' numfichmedio.
        FileClose() 'aqui se cierra el archivo de ejes y el cartográfico

        salirclosed = True
        ' Posted: a close asked for during Load then takes effect once Load has ended, as on
        ' Windows (Mono would dispose the form inside Show).
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rut_salir()
    End Sub

    ''' <summary>
    ''' The profile buttons only change the combo index; ToolComboPK_SelectedIndexChanged then loads
    ''' that element, with zoom already set to 7.
    ''' </summary>
    Private Sub ToolPrimerPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolPrimerPerfil.Click
        Panel1.Focus()
        zoom = 7
        ToolComboPK.SelectedIndex = 0
    End Sub

    Private Sub ToolMenosPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMenosPerfil.Click
        Panel1.Focus()
        zoom = 7
        ' The bounds check keeps the index from going below the first item.
        If ToolComboPK.SelectedIndex > 0 Then ToolComboPK.SelectedIndex = ToolComboPK.SelectedIndex - 1
    End Sub

    Private Sub ToolMasPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMasPerfil.Click
        Panel1.Focus()
        zoom = 7
        ' The bounds check keeps the index from going past the last item.
        If ToolComboPK.SelectedIndex < ToolComboPK.Items.Count - 1 Then ToolComboPK.SelectedIndex = ToolComboPK.SelectedIndex + 1
    End Sub

    Private Sub ToolUltimoPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolUltimoPerfil.Click
        Panel1.Focus()
        zoom = 7
        ' With an empty list this sets -1, which clears the selection.
        ToolComboPK.SelectedIndex = ToolComboPK.Items.Count - 1
    End Sub

    Private Sub ToolZoomMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        Panel1.Focus()
        ' Only the zoom code changes here; dibuja_planta acts on codes 2 and 1 when it redraws.
        zoom = 2
        dibuja_planta()
    End Sub

    Private Sub ToolZoomMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_planta()
    End Sub

    Private Sub ToolZoomTot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        ' Besides zoom 0, this resets accion and the cursor, so it also leaves the mode set by
        ' rut_zoomdespla.
        accion = 0
        ventaplan.Cursor = Cursors.Default
        zoom = 0
        dibuja_planta()
    End Sub

    Private Sub ToolZoomVentana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        ' No redraw happens here; the window zoom waits for points picked while accionmom is 1010.
        zoom = 3
        accionmom = 1010
        ventaplan.Cursor = Cursors.Cross
    End Sub

    Private Sub ToolConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim nuevoform As New FormCFG
        Panel1.Focus()
        ' FormCFG receives its context through vcadena4, and the plan is redrawn after the dialog
        ' so changed settings show.
        vcadena4 = "planta"
        nuevoform.ShowDialog()
        dibuja_planta()
    End Sub

    Private Sub ToolMedir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMedir.Click
        Panel1.Focus()
        ' Starts measuring in mode 1012 and shows the four readouts empty;
        ' rut_dibuja_NoPermanentes fills them in mode 2012, and rut_deshabilitar_acciones hides
        ' them.
        accionmom = 1012
        ventaplan.Cursor = Cursors.Cross
        ToolProceso1.Text = "Señalar primer punto"
        ToolText1.Visible = True
        ToolInfo1.Visible = True
        ToolInfo1.Text = ""
        ToolText2.Visible = True
        ToolInfo2.Visible = True
        ToolInfo2.Text = ""
        ToolText3.Visible = True
        ToolInfo3.Visible = True
        ToolInfo3.Text = ""
        ToolText4.Visible = True
        ToolInfo4.Visible = True
        ToolInfo4.Text = ""
    End Sub

    ''' <summary>
    ''' The element whose start chainage (rounded as in the list) is the chosen one fills the data
    ''' grid with its start and, from the next record, its end; actualiza_lista_datos redraws.
    ''' </summary>
    Private Sub ToolComboPK_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolComboPK.SelectedIndexChanged
        Dim i As Integer
        ' The loop stops at totmedio - 1, so record i + 1 always exists for the end values, and
        ' the first matching record wins.
        For i = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, i)
            ' Rounding to 6 decimals matches how the chainages are listed; under Option Strict Off
            ' the comparison with SelectedItem is late-bound.
            If Math.Round(regmedioplan.ppk, 6) = ToolComboPK.SelectedItem Then
                dtipo = regmedioplan.ptipo
                dpk = regmedioplan.ppk
                daz = regmedioplan.paz
                dxx = regmedioplan.pxx
                dyy = regmedioplan.pyy
                dlongi = regmedioplan.plongi
                dradio = regmedioplan.pradio
                dparam = regmedioplan.pparam
                FileGet(numfichmedio, regmedioplan, i + 1)
                dpkfin = regmedioplan.ppk
                dazfin = regmedioplan.paz
                dxxfin = regmedioplan.pxx
                dyyfin = regmedioplan.pyy
                actualiza_lista_datos()
                TrackBar1.Value = ToolComboPK.SelectedIndex
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns in secmentoselec the index of the background line whose perpendicular foot is
    ''' nearest to the point and within Npixels on screen, and stores that foot in the element; -1
    ''' means none qualified.
    ''' </summary>
    Private Sub rut_localizarsecmento_cartografia(ByVal coorXpun As Double, ByVal coorYpun As Double, ByRef secmentoselec As Integer)
        Dim no, mo As Double
        Dim analesal, longsegmento As Double, acenta As Integer
        Dim auxx0, auxy0, auxx1, auxy1, auxx, auxy, mm, nn, difx, dify As Double
        Dim xini, yini, azini, xfin, yfin, azfin As Double
        Dim pkcirc, azcirc, radiocirc, perimetro As Double
        Dim coopixelx As Double
        Dim nsegmentos As Double

        Dim vectellimi(100) As Integer
        Dim [long], mmin As Double
        Dim ind, ind2 As Integer
        Dim yi As String

        ' mmin starts at 99999 world units, so any qualifying distance replaces it.
        mmin = 99999
        ind = 0
        secmentoselec = -1  'secmento activo fondo
        For ii = 0 To alist.Count - 1
            elemento = alist(ii)
            ' Prefilter: a line is kept only if the sum of distances from the point to its two
            ' ends is under twice its length. For (0,0)-(10,0) and the point (5,3), 5.831 + 5.831
            ' is under 20, so it is kept.
            If elemento.ftipo = "recta" Then

                auxx0 = elemento.fx1
                auxy0 = elemento.fy1
                difx = elemento.fz1
                auxx1 = elemento.fx2
                auxy1 = elemento.fy2
                dify = elemento.fz2
                [long] = Math.Sqrt((auxx1 - auxx0) ^ 2 + (auxy1 - auxy0) ^ 2)
                no = Math.Sqrt((coorXpun - auxx0) ^ 2 + (coorYpun - auxy0) ^ 2)
                mo = Math.Sqrt((coorXpun - auxx1) ^ 2 + (coorYpun - auxy1) ^ 2)
                If no + mo < 2 * [long] Then
                    ind = ind + 1
                    If ind > UBound(vectellimi) Then ReDim Preserve vectellimi(ind * 2)
                    vectellimi(ind) = ii
                End If

            End If
        Next
        ' Second pass, over the candidate indices only.
        If Not ind = 0 Then
            For ii = 1 To ind
                ind2 = vectellimi(ii)
                elemento = alist(ind2)
                yi = elemento.ftipo
                auxx0 = elemento.fx1
                auxy0 = elemento.fy1
                difx = elemento.fz1
                auxx1 = elemento.fx2
                auxy1 = elemento.fy2
                dify = elemento.fz2
                If yi = "recta" Then
                    ' The foot is the intersection of the line (slope mm, intercept nn) with its
                    ' perpendicular through the point (slope -1/mm).
                    mm = (auxy0 - auxy1) / (auxx0 - auxx1)
                    nn = (auxx0 * auxy1 - auxx1 * auxy0) / (auxx0 - auxx1)
                    mo = -1 / mm
                    no = coorYpun - mo * coorXpun
                    auxx = (nn - no) / (mo - mm)
                    auxy = nn + mm * auxx
                    ' For vertical or horizontal lines the Double divisions give infinity or NaN
                    ' instead of failing, so these branches replace the result; for the example
                    ' above the foot is (5,0).
                    If auxx0 = auxx1 Then
                        auxx = auxx0 : auxy = coorYpun
                    ElseIf auxy0 = auxy1 Then
                        auxx = coorXpun : auxy = auxy0
                    End If
                    ' The foot must lie within the segment's X and Y ranges, so points beyond
                    ' either end are rejected.
                    If ((auxx0 <= auxx And auxx <= auxx1) Or (auxx0 >= auxx And auxx >= auxx1)) And ((auxy0 <= auxy And auxy <= auxy1) Or (auxy0 >= auxy And auxy >= auxy1)) Then
                        analesal = Math.Sqrt((coorXpun - auxx) ^ 2 + (coorYpun - auxy) ^ 2)
                        'traduzco a pixels
                        coopixelx = analesal * escala
                        ' The distance in pixels (3 * escala 2 = 6 in the example) must be under
                        ' Npixels; the strict < keeps the earlier segment on ties.
                        If Math.Abs(analesal) < Math.Abs(mmin) And coopixelx < Npixels Then
                            secmentoselec = ind2
                            mmin = analesal
                            elemento = alist(ind2)
                            ' The foot point is stored in the element and written back into alist.
                            elemento.fxcorte = auxx
                            elemento.fycorte = auxy
                            alist(ind2) = elemento
                        End If

                    End If
                End If

                If yi = "circulo" Then
                    perimetro = 2 * pi * radiocirc
                    If perimetro < 0 Then perimetro = -perimetro
                    nsegmentos = [long] / perimetro * 16
                    nsegmentos = Math.Truncate(nsegmentos)
                    If nsegmentos = 0 Then nsegmentos = 1
                    longsegmento = [long] / nsegmentos
                    xini = auxx0
                    yini = auxy0
                    azini = azcirc
                    For acenta = 1 To CInt(nsegmentos)
                        pktraz = pkcirc
                        xtraz = xini
                        ytraz = yini
                        aztraz = azini
                        longitraz = longsegmento
                        radiotraz = radiocirc
                        analiza_circulo()
                        xfin = xsal
                        yfin = ysal
                        azfin = azsal
                        mm = (yini - yfin) / (xini - xfin)
                        nn = (xini * yfin - xfin * yini) / (xini - xfin)
                        mo = -1 / mm
                        no = coorYpun - mo * coorXpun
                        auxx = (nn - no) / (mo - mm)
                        auxy = nn + mm * auxx
                        If ((xini <= auxx And auxx <= xfin) Or (xini >= auxx And auxx >= xfin)) And ((yini <= auxy And auxy <= yfin) Or (yini >= auxy And auxy >= yfin)) Then
                            analesal = Math.Sqrt((coorXpun - auxx) ^ 2 + (coorYpun - auxy) ^ 2)
                            'traduzco a pixels
                            coopixelx = analesal * escala
                            If Math.Abs(analesal) < Math.Abs(mmin) And coopixelx < Npixels Then
                                secmentoselec = ind2
                                mmin = analesal
                                elemento = alist(ind2)
                                elemento.fxcorte = auxx
                                elemento.fycorte = auxy
                                alist(ind2) = elemento
                            End If
                        End If
                        xini = xfin
                        yini = yfin
                        azini = azfin
                    Next acenta
                End If
            Next ii

        End If

    End Sub

    ''' <summary>
    ''' Cancels measuring in mode 1012 or 2012 by clearing the readouts, cursor and mode, and hides
    ''' the cartography and axis grids if they are showing.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()
        If accionmom = 1012 Or accionmom = 2012 Then
            dinamicDist.Visible = False
            accionmom = 0
            ToolProceso1.Text = ""
            ToolText1.Visible = False
            ToolInfo1.Visible = False
            ToolInfo1.Text = ""
            ToolText2.Visible = False
            ToolInfo2.Visible = False
            ToolInfo2.Text = ""
            ToolText3.Visible = False
            ToolInfo3.Visible = False
            ToolInfo3.Text = ""
            ToolText4.Visible = False
            ToolInfo4.Visible = False
            ToolInfo4.Text = ""
            ventaplan.Cursor = Cursors.Default
            ventaplan.Refresh()
        End If

        If versecmentoCarto = True Then
            versecmentoCarto = False
            graficgridcarto.Visible = False
            Me.Refresh()
        End If
        If graficgridEje.Visible = True Then
            graficgridEje.Visible = False
            Me.Refresh()
        End If

    End Sub

    Private Sub rut_calcula_parametros()
        'si un punto es fin de recta y principio de arco como se soluciona?
        Dim xj, xjmas1, yjmas1, Azcentro, yj, Azj, radiometro As Double
        Dim j, tipoxj, tipoxjmas1 As Integer

        Dim Az, Az1 As Double
        Dim tramo, xpunto, ypunto, Azp, [long] As Double
        Dim mx1, mx0, my0, ny1, nx0, ny0 As Double
        Dim ptipo As Integer
        Dim xpperpen1, ypperpen1, xpperpen2, ypperpen2 As Double
        Dim xpr, ypr, angperpen As Double

        ' Each element is paired with the next one as its end, so the loop stops at toteje - 2 and
        ' leaves the closing point untouched.
        For j = 0 To toteje - 2
            If Not j = 0 Then
                elementoeje = alisteje(j - 1)
                tipoxj = elementoeje.protipo
                xj = elementoeje.proX
                yj = elementoeje.proY
                Azj = elementoeje.proAz
                radiometro = elementoeje.proradio
            End If
            ' The next element's point and azimuth are the current element's end point and end
            ' tangent.
            elementoeje = alisteje(j + 1)
            tipoxjmas1 = elementoeje.protipo
            xjmas1 = elementoeje.proX
            yjmas1 = elementoeje.proY
            Az = elementoeje.proAz
            Az1 = elementoeje.proradio

            elementoeje = alisteje(j)
            ptipo = elementoeje.protipo
            xpunto = elementoeje.proX
            ypunto = elementoeje.proY
            Azp = elementoeje.proAz
            [long] = elementoeje.prolongitud
            radiometro = elementoeje.proradio
            tramo = elementoeje.proparam
            xpperpen1 = 0 : ypperpen1 = 0
            xpperpen2 = 0 : ypperpen2 = 0
            mx1 = 0
            ny1 = 0
            If ptipo = 1 Then   'es recta
                ' For a straight element, this is the slope and intercept of the line from its
                ' start to the next point, stored in proM and proN.
                mx1 = (ypunto - yjmas1) / (xpunto - xjmas1)
                ny1 = (xpunto * yjmas1 - xjmas1 * ypunto) / (xpunto - xjmas1)
                elementoeje.proM = mx1
                elementoeje.proN = ny1
            End If
            ' Azimuths use a 400-unit circle, so adding or subtracting 100 turns a quarter: the
            ' centre lies to the right of the tangent when the radius is positive and to the left
            ' when it is negative. Example: Azp 350 gives 450, which wraps to 50.
            If ptipo = 2 Then   'es circulo
                If radiometro > 0 Then
                    Azcentro = Azp + 100
                    If Azcentro > 400 Then Azcentro = Azcentro - 400
                End If
                If radiometro < 0 Then
                    Azcentro = Azp - 100
                    If Azcentro < 0 Then Azcentro = Azcentro + 400
                End If
                pktraz = 0
                aztraz = Azcentro
                xtraz = xpunto
                ytraz = ypunto
                radiotraz = 0
                paramtraz = 0
                If radiometro > 0 Then
                    longitraz = radiometro
                Else
                    longitraz = -radiometro
                End If

                ' analiza_recta reads the traz globals and returns in xp and yp the point |radius|
                ' along aztraz from the start, which is the centre.
                analiza_recta()
                xpperpen1 = xp
                ypperpen1 = yp
                elementoeje.proxcentro = xpperpen1
                elementoeje.proycentro = ypperpen1
                ' Each radial azimuth is the start-to-centre direction turned half a circle, so
                ' proAzperpen1 points from the centre to the start (Azp) and proAzperpen2 from the
                ' centre to the end (Az).
                If radiometro < 0 Then
                    xpperpen2 = Azp + 100
                    If xpperpen2 > 400 Then xpperpen2 = xpperpen2 - 400
                End If
                If radiometro > 0 Then
                    xpperpen2 = Azp - 100
                    If xpperpen2 < 0 Then xpperpen2 = xpperpen2 + 400
                End If
                If radiometro < 0 Then
                    ypperpen2 = Az + 100
                    If ypperpen2 > 400 Then ypperpen2 = ypperpen2 - 400
                End If
                If radiometro > 0 Then
                    ypperpen2 = Az - 100
                    If ypperpen2 < 0 Then ypperpen2 = ypperpen2 + 400
                End If

                elementoeje.proAzperpen1 = xpperpen2
                elementoeje.proAzperpen2 = ypperpen2
            End If
            ' The centre is where the normal at the start (Azp + 100) meets the normal at the next
            ' point (Az + 100); each normal is a line through the point and a second point 100
            ' units along it.
            If ptipo = 3 Then   'medio perpendicular 
                Azcentro = Azp + 100
                If Azcentro > 400 Then Azcentro = Azcentro - 400
                pktraz = 0
                aztraz = Azcentro
                xtraz = xpunto
                ytraz = ypunto
                radiotraz = 0
                paramtraz = 0
                longitraz = 100
                analiza_recta()
                xpr = xp
                ypr = yp
                'halla recta perpendicular
                mx0 = (ypunto - ypr) / (xpunto - xpr)
                nx0 = (xpunto * ypr - xpr * ypunto) / (xpunto - xpr)
                Azcentro = Az + 100
                If Azcentro > 400 Then Azcentro = Azcentro - 400
                pktraz = 0
                aztraz = Azcentro
                xtraz = xjmas1
                ytraz = yjmas1
                radiotraz = 0
                paramtraz = 0
                longitraz = 100
                analiza_recta()
                xpr = xp
                ypr = yp
                'halla recta perpendicular
                my0 = (yjmas1 - ypr) / (xjmas1 - xpr)
                ny0 = (xjmas1 * ypr - xpr * yjmas1) / (xjmas1 - xpr)
                ' The two normal lines meet where their y = m * x + n equations are equal.
                xpperpen1 = (nx0 - ny0) / (my0 - mx0)
                ypperpen1 = nx0 + mx0 * xpperpen1
                elementoeje.proxcentro = xpperpen1
                elementoeje.proycentro = ypperpen1
                ' The radial azimuths here are measured directly from the centre to the start and
                ' to the end points.
                halla_angulo_centesimal(xpperpen1, ypperpen1, xpunto, ypunto, angperpen)
                xpperpen2 = angperpen
                halla_angulo_centesimal(xpperpen1, ypperpen1, xjmas1, yjmas1, angperpen)
                ypperpen2 = angperpen
                elementoeje.proAzperpen1 = xpperpen2
                elementoeje.proAzperpen2 = ypperpen2

            End If

            ' The end point is stored for every element type, then the updated element is written
            ' back to alisteje(j).
            elementoeje.proX2 = xjmas1
            elementoeje.proY2 = yjmas1


            alisteje(j) = elementoeje
        Next

    End Sub

End Class
