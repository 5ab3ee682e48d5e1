' Tracks the mouse over the plan panel ventaplan and handles the File and toolbar menu commands of
' the form. Each move turns the pixel position into world coordinates with escala, increx, increy,
' xmin and ymin, and the inverse formula turns world points back into pixels for drawing on gmom.
' The form fields accion and accionmom choose the mode: drag-and-redraw, rectangle rubber band,
' two-step measuring with snapping to the points that rut_buscarextremo_trazoeje_trazofondo
' returns, or idle snap hints. Open and New read record 41 of dataconvert.cfg to get the start
' folder, and Open writes the chosen folder back to it. Both ask about saving and background
' clearing before cerrar_planta resets the current plan.
Imports System.Drawing.Drawing2D
Imports System.Security.AccessControl

Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' State for the measuring tool. cxx2mom/cyy2mom hold the first point in world units,
    ''' cxx3mom/cyy3mom hold the current (possibly snapped) second point, and capturar turns
    ''' snapping on.
    ''' </summary>
    Dim accionmom As Integer,
    capturar As Boolean,
    cxx2mom As Double, cyy2mom As Double,
    cxx3mom As Double, cyy3mom As Double,
    distanciamedida As Double

    ''' <summary>
    ''' The mode blocks below are checked one after another, not as exclusive branches. When accion
    ''' is 1009 and the button is released during the move, the first block sets accion to 0, so the
    ''' idle-hint block at the end can also run in the same event.
    ''' </summary>
    Private Sub ventaplan_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseMove

        Dim altomedia As Single
        Dim anchomedia As Single
        Dim bestx As Double
        Dim besty As Double

        If accion = 1009 Then
            If MouseButtons = Windows.Forms.MouseButtons.Middle Then

                ' The panel stays disabled while dibuja_planta redraws so that it takes no further
                ' input. DoEvents lets pending messages run before the new point is used.
                ventaplan.Enabled = False
                coorXant = MousePosition.X
                coorYant = MousePosition.Y
                '///////////////////////////////////////
                coordenadax = (e.X - increx) / escala + xmin
                ' Inverse of the drawing transform: y grows upward in world units. For example,
                ' with a height of 500, e.Y of 100, increy of 10, escala of 2 and ymin of 0, the
                ' result is (500-100-3-10)/2 = 193.5.
                coordenaday = (ventaplan.Height - e.Y - 3 - increy) / escala + ymin
                Application.DoEvents()
                cxx3 = coordenadax
                cyy3 = coordenaday
                ' xxxx2/yyyy2 hold the offset from the anchor (cxx4,cyy4) to the current point,
                ' and dibuja_planta is called with zoom mode 4. The anchor is not moved here, so
                ' each redraw measures from the same start.
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_planta()
                If Not (vcadena1 = "dibucompletado") Then
                    ' Raises the form's own MouseMove with the same arguments, unless vcadena1
                    ' holds "dibucompletado".
                    Me.OnMouseMove(e)
                End If
                ventaplan.Enabled = True
                ventaplan.Refresh()

            Else

                ' The middle button is no longer held, so the move is finished. The last offset is
                ' applied, the anchor moves to the current point, and accion returns to 0.
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3
                cyy4 = cyy3
                ventaplan.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_planta()
                ventaplan.Refresh()

            End If

        End If

        If accion <> 1009 Then
            ' When increx, escala and xmin are all zero, no view has been set yet, so the
            ' coordinate is shown as 0 instead of dividing by a zero escala.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escala + xmin
            End If
            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = (ventaplan.Height - e.Y - 3 - increy) / escala + ymin
            End If
            Dim ccoordenadax As String
            ' Both coordinates go to the status text with three decimals, such as "12.500  ,
            ' -3.250".
            ccoordenadax = Format(coordenadax, "##0.000")
            rutpunto(ccoordenadax)
            Dim ccoordenaday As String
            ccoordenaday = Format(coordenaday, "##0.000")
            rutpunto(ccoordenaday)
            ToolCoordenadas.Text = ccoordenadax + "  ,  " + ccoordenaday
            Application.DoEvents()
        End If


        If accion = 2010 Then

            Dim pp1 As New Pen(Color.Blue, 1)
            cxx3 = coordenadax
            cyy3 = coordenaday
            Dim x1, y1, x2, y2, x3 As Single
            ' World to pixel: px = (x-xmin)*escala+increx and py =
            ' height-3-increy-(y-ymin)*escala. With the numbers above, 193.5 maps back to pixel
            ' row 100.
            x1 = (cxx2 - xmin) * escala + increx
            y1 = -((cyy2 - ymin) * escala + increy + 3 - ventaplan.Height)
            x2 = (cxx3 - xmin) * escala + increx
            y2 = -((cyy3 - ymin) * escala + increy + 3 - ventaplan.Height)
            ' The corners are swapped so that x1,y1 is the top-left corner. This keeps the width
            ' and height non-negative for DrawRectangle, whatever direction the drag goes.
            If x2 < x1 Then x3 = x2 : x2 = x1 : x1 = x3
            If y2 < y1 Then x3 = y2 : y2 = y1 : y1 = x3
            altomedia = y2 - y1
            anchomedia = x2 - x1
            ' The panel is repainted before the outline is drawn, so only the current rectangle
            ' shows instead of a trail of them.
            ventaplan.Refresh()
            gmom.DrawRectangle(pp1, x1, y1, anchomedia, altomedia)
            pp1.Dispose()
        End If


        'MOVIENDO EN PRIMER PUNTO
        If accionmom = 1012 Then
            Dim ppon As New Pen(Color.Orange, 1)
            Dim ppred As New Pen(Color.Red, 1)
            ventaplan.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            If capturar Then
                ' The search reports 99999 in bestx/besty when it finds no point, and the test
                ' below treats that as no snap.
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, bestx, besty)
                If bestx <> 99999 And besty <> 99999 Then
                    Dim xx3mom As Single
                    Dim yy3mom As Single
                    xx3mom = (bestx - xmin) * escala + increx
                    yy3mom = -((besty - ymin) * escala + increy + 3 - ventaplan.Height)
                    ' The cursor snaps only when the mouse lies inside a square of Npixels on each
                    ' side of the candidate point. The constants in the next line add the panel
                    ' and form offsets so the screen position lands on that pixel.
                    If xx3mom - Npixels < e.X And e.X < xx3mom + Npixels And yy3mom - Npixels < e.Y And e.Y < yy3mom + Npixels Then
                        Dim pointmouse As System.Drawing.Point
                        ' Cursor.Position uses screen coordinates, so the form position, the panel
                        ' position and fixed border offsets are added to the panel pixel.
                        pointmouse = New System.Drawing.Point(Me.Left + xx3mom + ventaplan.Left + 2 + 8, Me.Top + yy3mom + ventaplan.Top + 12 + 6 + 6 + 1 + 2 + 5)
                        Cursor.Position = pointmouse
                        xx3mom -= 6
                        yy3mom -= 6
                        anchomedia = 12
                        altomedia = 12
                        ' The red square is 12 by 12 pixels, moved by 6 so that it is centred on
                        ' the snapped point.
                        gmom.DrawRectangle(ppred, xx3mom, yy3mom, anchomedia, altomedia)
                        cxx3mom = bestx
                        cyy3mom = besty
                        ' The UI thread pauses half a second after a snap, which keeps the cursor
                        ' on the point before the next move can pull it away.
                        Threading.Thread.Sleep(500)
                    End If
                End If
            End If
            ppon.Dispose()
            ppred.Dispose()
        End If
        'MOVIENDO EN EL SEGUNDO PUNTO
        If accionmom = 2012 Then
            Dim ppon As New Pen(Color.Orange, 1)
            Dim ppred As New Pen(Color.Red, 1)

            ' Second measuring step. The line always runs from the fixed first point to the
            ' current point, and the current point is replaced by the snapped point when one is
            ' found.
            ventaplan.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            If capturar Then
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, bestx, besty)
                If bestx <> 99999 And besty <> 99999 Then
                    Dim xx3capt As Single
                    Dim yy3capt As Single
                    xx3capt = (bestx - xmin) * escala + increx
                    yy3capt = -((besty - ymin) * escala + increy + 3 - ventaplan.Height)
                    xx3capt = xx3capt - 6
                    yy3capt = yy3capt - 6
                    anchomedia = 12
                    altomedia = 12
                    gmom.DrawRectangle(ppred, xx3capt, yy3capt, anchomedia, altomedia)

                    cxx3mom = bestx
                    cyy3mom = besty
                End If
            End If
            ppred.Dispose()
            Dim xx2mom As Single
            Dim yy2mom As Single
            Dim xx3mom As Single
            Dim yy3mom As Single
            xx2mom = (cxx2mom - xmin) * escala + increx
            yy2mom = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
            xx3mom = (cxx3mom - xmin) * escala + increx
            yy3mom = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
            ' These are signed differences in world units, not swapped. From (10,5) to (13,9) the
            ' width is 3, the height is 4 and distanciamedida is 5.
            altomedia = cyy3mom - cyy2mom
            anchomedia = cxx3mom - cxx2mom
            Dim angulo As Double
            halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, angulo)
            ' When the two points are the same, the angle is set to 0 no matter what
            ' halla_angulo_centesimal returned.
            If cxx2mom = cxx3mom And cyy2mom = cyy3mom Then angulo = 0
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            pmom = ppon
            gmom.DrawLine(ppon, xx2mom, yy2mom, xx3mom, yy3mom)
            ToolInfo1.Text = Format(anchomedia, "0.000")
            ToolInfo2.Text = Format(altomedia, "0.000")
            ToolInfo3.Text = Format(angulo, "0.0000")

            ' The floating label shows only for a non-zero length. It sits 20 pixels right of and
            ' below the endpoint, shifted by the panel's position on the form.
            If distanciamedida <> 0 Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                dinamicDist.Top = CInt(yy3mom + 20 + ventaplan.Top)
                dinamicDist.Left = CInt(xx3mom + 20 + ventaplan.Left)
            End If
        End If
        ' Idle hint: with no tool active and snapping on, the nearest snap point gets a red square
        ' and its coordinates. The label is hidden when none is found.
        If accion = 0 And accionmom = 0 Then
            If capturar Then
                Dim ppred As New Pen(Color.Red, 1)
                ventaplan.Refresh()
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, bestx, besty)
                If bestx <> 99999 And besty <> 99999 Then
                    Dim xx3mom As Single
                    Dim yy3mom As Single
                    Dim Mx3mom As Single
                    Dim My3mom As Single
                    xx3mom = (bestx - xmin) * escala + increx
                    yy3mom = -((besty - ymin) * escala + increy + 3 - ventaplan.Height)
                    Mx3mom = xx3mom - 6
                    My3mom = yy3mom - 6
                    anchomedia = 12
                    altomedia = 12

                    gmom.DrawRectangle(ppred, Mx3mom, My3mom, anchomedia, altomedia)
                    dinamicDist.Visible = True
                    dinamicDist.Text = Format(bestx, "0.000") & " , " & Format(besty, "0.000")
                    dinamicDist.Top = CInt(yy3mom + ventaplan.Top + 10)
                    dinamicDist.Left = CInt(xx3mom + ventaplan.Left + 10)
                Else
                    dinamicDist.Visible = False
                End If
                ppred.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button ends a 1009 drag the same way the move handler does: it applies the
    ''' last offset, moves the anchor, resets accion and redraws unless vcadena1 is
    ''' "dibucompletado".
    ''' </summary>
    Private Sub ventaplan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseUp
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = (ventaplan.Height - e.Y - 3 - increy) / escala + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            accion = 0
            ventaplan.Cursor = Cursors.Cross
            If Not (vcadena1 = "dibucompletado") Then
                zoom = 4
                dibuja_planta()
            End If
            ventaplan.Refresh()

        End If
    End Sub


    Private Sub ToolConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim Formconfig As New FormCFG
        Panel1.Focus()
        ' vcadena4 is set before the modal dialog opens, and the plan is redrawn after it closes
        ' so that any settings changed there show up.
        vcadena4 = "planta"
        Formconfig.ShowDialog()
        dibuja_planta()
    End Sub

    Private Sub ToolEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolEditar.Click
        rut_editar()
    End Sub

    Private Sub ToolBorrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBorrar.Click
        rut_borrar()
    End Sub

    Private Sub ToolCartoLongi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCartoLongi.Click
        rut_ObtenerLongitudinal()

    End Sub

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rut_salir()
    End Sub


    Private Sub AbrirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirToolStripMenuItem.Click

        Dim registroconfig As regisconfig
        registroconfig = New regisconfig
        Dim longitudregconf As Integer
        Dim numer As Integer
        ' dataconvert.cfg is a random-access file with records of Len(regisconfig). Field cs3 of
        ' record 41 holds the folder the file dialog starts in.
        longitudregconf = Len(registroconfig)
        numer = FreeFile()
        FileOpen(numer, (direccionbase & "\dataconvert.cfg"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitudregconf)
        FileGet(numer, registroconfig, 41)
        camino = Trim(registroconfig.cs3)
        FileClose(numer)
        Dim archivo As String
        ' The prompts appear only when totmedio is above 3, the value New leaves for an empty
        ' plan. A respuesta of 6 saves or clears the background. Unsaved changes and an unchanged
        ' plan each have their own message.
        If totmedio > 3 Then
            If cambios Then
                mensaje(frase7, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    cambios = False
                    rut_guardar()
                End If
            Else
                mensaje(frase30, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    rut_guardar()
                End If
            End If
            If fondoplantacargado Then
                mensaje(frase26, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    fondoplantacargado = False
                    alist.Clear()

                End If
            End If
        End If

        dialogoplanta.FileName = ""
        dialogoplanta.InitialDirectory = camino
        dialogoplanta.Filter = "MPL(.mpl)|*.mpl"

        ' The current plan is closed only after the dialog returns OK, so cancelling leaves the
        ' loaded plan as it was.
        If dialogoplanta.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            cerrar_planta()
            calculadografpla = False
            nomplanta2tot = ""
            totregistro = 0
            registroselec = 0
            Datagrid1.RowCount = 1
            FileClose(numfichmedio)
            cambios = False
            nomplanta2tot = dialogoplanta.FileName
            nomantmenu = nomplanta2tot
            halla_solo_nom2()
            ' The last four characters are cut from the file name for display, so "eje1.mpl" shows
            ' as "eje1".
            nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)
            nomantmenu = nomplanta2tot
            halla_solo_path()
            camino = solopath
            longitudregconf = Len(registroconfig)
            numer = FreeFile()
            FileOpen(numer, (direccionbase & "\dataconvert.cfg"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitudregconf)
            FileGet(numer, registroconfig, 41)
            ' The chosen file's folder is written back to record 41, so the next Open or New
            ' starts there.
            registroconfig.cs3 = Trim(camino)
            FilePut(numer, registroconfig, 41)
            FileClose(numer)
            Dim Fic As String = ""
            ' Dir returns an empty string when the file does not exist. In that case the controls
            ' stay as they are and the method leaves after the message, without loading the
            ' graphics.
            Fic = Dir(nomplanta2tot)
            If Fic <> "" Then
                abrir_fichero_planta()
                rellenar_grid()
                Grupo2.Enabled = True
                insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                insertar.ForeColor = Color.White
                Datagrid1.Enabled = True
                cancelar.Enabled = False
                cancelar.BackgroundImage = My.Resources.boto_3
                cancelar.ForeColor = Color.White
                GuardarToolStripMenuItem.Enabled = True
                GuardarComoToolStripMenuItem.Enabled = True
                ExportarToolStripMenuItem.Enabled = True
                ToolEditar.Enabled = True
                ToolBorrar.Enabled = True

                ExportarDXFtoolMenu.Enabled = True
                oppkini.Enabled = False
                Textpk.Enabled = False
                Textx.Enabled = False
                Texty.Enabled = False
                Textacimut.Enabled = False
                Textlon.Enabled = False
                Textrad.Enabled = False
                Textclot.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True
                aconseja_elemento_posterior()

            End If
            If Fic = "" Then
                archivo = frase8 & " " & Trim(nombrefich.Text) & " " & frase9
                mensaje(archivo, "A", frase0, respuesta)
                Exit Sub
            End If

            cargar_graficos()
            ' The longitudinal tool needs both plan elements beyond the initial count and a loaded
            ' background.
            If totmedio > 3 And fondoplantacargado Then
                ToolCartoLongi.Enabled = True
            End If

        Else
            ' After a cancelled dialog, totregistro is set to -1 when the plan has fewer than four
            ' records, the same value New gives it.
            If totmedio < 4 Then
                totregistro = -1
            End If
        End If
    End Sub

    Private Sub GuardarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarToolStripMenuItem.Click
        rut_guardar()
    End Sub

    Private Sub GuardarComoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarComoToolStripMenuItem.Click
        rut_guardarcomo()
    End Sub

    Private Sub NuevoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NuevoToolStripMenuItem.Click

        Dim registroconfig As regisconfig
        registroconfig = New regisconfig
        Dim longitudregconf As Integer
        Dim numer As Integer
        longitudregconf = Len(registroconfig)
        numer = FreeFile()
        FileOpen(numer, (direccionbase & "\dataconvert.cfg"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitudregconf)
        FileGet(numer, registroconfig, 41)
        camino = Trim(registroconfig.cs3)
        FileClose(numer)
        ' With the three-choice prompts, 8 abandons the New. After a successful save, GoTo jumps
        ' past the other prompts. Declining the changes prompt skips the unchanged-plan prompt,
        ' because cambios is still True.
        If totmedio > 3 Then
            If cambios Then
                mensaje(frase7, "SNC", frase0, respuesta)
                If respuesta = 6 Then
                    ' A cancelled Save As leaves recienguardado False and abandons the New.
                    recienguardado = False
                    rut_guardar()
                    If Not recienguardado Then Exit Sub
                    GoTo continuar
                ElseIf respuesta = 8 Then
                    Exit Sub
                End If
            End If
            If Not cambios And Not recienguardado Then
                mensaje(frase30, "SNC", frase0, respuesta)
                If respuesta = 6 Then
                    rut_guardar()
                    If Not recienguardado Then Exit Sub
                    GoTo continuar
                ElseIf respuesta = 8 Then
                    Exit Sub
                End If
            End If
            If fondoplantacargado Then
                mensaje(frase26, "SNC", frase0, respuesta)
                If respuesta = 6 Then
                    fondoplantacargado = False
                    alist.Clear()
                ElseIf respuesta = 8 Then
                    Exit Sub
                End If
            End If
        End If

continuar:
        ' A new, empty plan has nothing to save or export, so these menu items stay off until
        ' elements exist.
        GuardarToolStripMenuItem.Enabled = False
        GuardarComoToolStripMenuItem.Enabled = False
        ExportarToolStripMenuItem.Enabled = False
        ExportarDXFtoolMenu.Enabled = False

        cerrar_planta()
        calculadografpla = False
        nomplanta2tot = ""
        totregistro = 0
        registroselec = 0
        Datagrid1.RowCount = 1
        FileClose(numfichmedio)
        cambios = False
        ' The default name is camino, frase24 and ".mpl" joined with no separator added in
        ' between.
        nomplanta2tot = camino & Trim(frase24) & ".mpl"
        nomantmenu = nomplanta2tot
        halla_solo_nom2()
        nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)

        'CREAR NUEVO FICHERO
        '///////////////////////////////////////////////////////////////
        lonregmedio = Len(regmedioplan)
        ' A fresh working file intermedio.mpl is opened in the base folder with records of
        ' Len(regmedioplan). Record 1 is written with ppk set to 9, and totmedio starts at 3,
        ' which makes the prompts above stay silent until more is added.
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, (direccionbase & "\intermedio.mpl"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregmedio)
        regmedioplan.ppk = 9
        FilePut(numfichmedio, regmedioplan, 1)
        totmedio = 3
        Grupo2.Enabled = True
        insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        insertar.ForeColor = Color.White
        Datagrid1.Enabled = False
        ' Only the starting-point option is available at first. The straight, circular and
        ' clothoid element options and the grid stay disabled until a start exists.
        oppkini.Enabled = True
        oprecta.Enabled = False
        opcircu.Enabled = False
        opcloto.Enabled = False
        oppkini.Checked = True
        totregistro = -1
        cargar_graficos()
    End Sub
End Class
