' Turns mouse actions on the section view ventasec into interactive tools, and converts a section
' header text file into a random-access working file. Two state variables drive the mouse
' handlers: accion=1009 marks a middle-button pan, while accionmom steps through left-click
' sequences, 1010 then 2010 for a zoom window and 1012 then 2012 for chained measurements.
' MouseMove draws rubber-band feedback and MouseDown fixes the points. Pixel and model coordinates
' are linked through escala, increx, increy, xmin and ymin, and points can snap to trace ends
' found by rut_buscarextremo_trazoeje_trazofondo. modelo_Data_Convert writes one record per
' section header and per point, then indexes the headers in localpk, ToolComboPK and TrackBar1.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

#Region "Eventos ventasec"

    ''' <summary>
    ''' Left clicks advance the accionmom state machine using coordenadax/coordenaday, which
    ''' MouseMove keeps current, rather than e. Right clicks cancel through
    ''' rut_deshabilitar_acciones, and the middle button starts a pan.
    ''' </summary>
    Private Sub ventasec_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventasec.MouseDown

        If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

            ' First corner of a zoom window is stored, and the 2010 state makes MouseMove draw the
            ' rubber-band rectangle.
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
            ElseIf accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                ' Corners are ordered so that cxxmin<=cxxmax and cyymin<=cyymax whichever way the
                ' box was dragged; clicks at (50,8) then (20,3) give x 20..50 and y 3..8.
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
                ' accionmom=0 ends the tool, and dibuja_seccion is then called in zoom mode 3 with
                ' the finished window.
                accionmom = 0
                zoom = 3
                ventasec.Cursor = Cursors.Default
                dibuja_seccion()
            ElseIf accionmom = 1012 Then
                ' coincidencia con algun punto del levantamiento
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                ' determinar si existe un extremo del trazo en las proximidades del punto seleccionado
                If capturar = True Then
                    Dim cxc, cyc As Double
                    ' With snapping on, the clicked point is replaced by a nearby trace end; 99999
                    ' in either output means no end was found.
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxc, cyc)
                    If cxc <> 99999 And cyc <> 99999 Then
                        cxx2mom = cxc : cyy2mom = cyc
                    End If
                End If

                ToolProceso1.Text = "Señalar segundo punto"

            ElseIf accionmom = 2012 Then
                ' The length shown is the one MouseMove computed for the segment just finished, so
                ' it is recorded before this click starts the next segment.
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                ' coincidencia con algun punto del levantamiento
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                ' The state stays 2012, so each click closes one segment and opens the next from
                ' the same point until a right click cancels.
                accionmom = 2012
                ' determinar si existe un extremo del trazo en las proximidades del punto seleccionado
                If capturar = True Then
                    Dim cxc, cyc As Double
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxc, cyc)
                    If cxc <> 99999 And cyc <> 99999 Then
                        cxx2mom = cxc : cyy2mom = cyc
                    End If
                End If

                ToolProceso1.Text = "Señalar siguiente punto"
                ventasec.Refresh()
            End If

        ElseIf System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Right Then
            rut_deshabilitar_acciones()

        ElseIf System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
            'Realizar zoom
            accion = 1009
            ' cxx4/cyy4 anchor the pan in model units, and MouseMove and MouseUp measure the drag
            ' from this anchor.
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventasec.Cursor = Cursors.Hand

        End If

    End Sub
    Private Sub ventasec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventasec.MouseMove

        ventasec.Select()

        If accion = 1009 Then
            ' While the middle button is held, the view is redrawn with zoom=4 using the offset
            ' xxxx2/yyyy2 from the anchor to the cursor. The anchor is not moved here, so the
            ' offset grows with the drag. ventasec is disabled during the redraw and DoEvents, so
            ' it gets no input meanwhile.
            If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
                ventasec.Enabled = False
                coordenadax = (e.X - increx) / escala + xmin
                coordenaday = (ventasec.Height - e.Y - 3 - increy) / escala + ymin
                System.Windows.Forms.Application.DoEvents()
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_seccion()
                ventasec.Enabled = True
                ventasec.Refresh()

            Else
                ' Reached when accion is still 1009 but the middle button is no longer down. The
                ' pan is completed here the same way as in MouseUp.
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3
                cyy4 = cyy3
                ventasec.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_seccion()
                ventasec.Refresh()
            End If
        End If

        If accion <> 1009 Then
            ' Maps pixels to model units, flipping Y because screen Y grows downward, with a fixed
            ' 3-pixel margin. With escala=2, increx=10 and xmin=100, e.X=50 gives
            ' (50-10)/2+100=120. While increx, escala and xmin are all zero, 0 is shown instead.
            If increx = 0 And escala = 0 And xmin = 0 Then coordenadax = 0 Else coordenadax = (e.X - increx) / escala + xmin
            If increy = 0 And escala = 0 And ymin = 0 Then coordenaday = 0 Else coordenaday = (ventasec.Height - e.Y - 3 - increy) / escala + ymin
            Dim carx, cary As String
            carx = Format(coordenadax, "##0.000") : Call rutpunto(carx)
            cary = Format(coordenaday, "##0.000") : Call rutpunto(cary)
            'Visualizar el estado de las coordenadas del puntero del raton
            ToolCoordenadas.Text = carx & "  ,  " & cary
            System.Windows.Forms.Application.DoEvents()
        End If

        ' Visualizar cotas rasantes y/o medias, durante la realización de acciones
        If accionmom = 2010 Then
            Dim re As New Pen(Color.Blue, 1)
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            Dim x1, x2, y1, y2 As Single
            ' Inverse mapping from model units to pixels; with the numbers above, x=120 maps back
            ' to (120-100)*2+10=50.
            x1 = (cxx2mom - xmin) * escala + increx
            y1 = -((cyy2mom - ymin) * escala + increy + 3 - ventasec.Height)
            x2 = (cxx3mom - xmin) * escala + increx
            y2 = -((cyy3mom - ymin) * escala + increy + 3 - ventasec.Height)
            Dim auxi As Single
            ' Swapping keeps width and height non-negative, since DrawRectangle draws nothing for
            ' negative sizes.
            If x2 < x1 Then auxi = x2 : x2 = x1 : x1 = auxi
            If y2 < y1 Then auxi = y2 : y2 = y1 : y1 = auxi
            Dim hh, ww As Single
            ' Refresh repaints the control and erases the previous rubber band before the new one
            ' is drawn on gmom.
            ventasec.Refresh()
            pmom = re
            hh = y2 - y1
            ww = x2 - x1
            gmom.DrawRectangle(re, x1, y1, ww, hh)
        End If
        If accionmom = 1012 Then
            Dim re As New Pen(Color.Orange, 1)
            Dim reproxima As New Pen(Color.Red, 1)
            ventasec.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            Dim cxc, cyc As Double
            If capturar = True Then
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxc, cyc)
                If cxc <> 99999 And cyc <> 99999 Then
                    Dim aa, bb As Single
                    aa = (cxc - xmin) * escala + increx
                    bb = -((cyc - ymin) * escala + increy + 3 - ventasec.Height)
                    ' The cursor jumps onto the found trace end only when it is within Npixels of
                    ' it in screen space. Cursor.Position is in screen coordinates, so the form
                    ' and ventasec positions plus fixed pixel offsets are added.
                    If aa - Npixels < e.X And e.X < aa + Npixels And bb - Npixels < e.Y And e.Y < bb + Npixels Then
                        Dim cc As Point
                        cc = New Point(Me.Left + aa + ventasec.Left + 2 + 8, Me.Top + bb + ventasec.Top + 12 + 6 + 6 + 1 + 2 + 5)
                        System.Windows.Forms.Cursor.Position = cc
                        aa = aa - 6 : bb = bb - 6 : Dim hh, ww As Single : ww = 12 : hh = 12
                        gmom.DrawRectangle(reproxima, aa, bb, ww, hh)
                        cxx3mom = cxc : cyy3mom = cyc
                        ' Each snap blocks the UI thread for 500 ms.
                        System.Threading.Thread.Sleep(500)
                    End If
                End If
            End If
        End If

        If accionmom = 2012 Then
            Dim hh, ww As Single, porcentaje As Double
            Dim re As New Pen(Color.Orange, 1)
            Dim reproxima As New Pen(Color.Red, 1)
            ventasec.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            Dim cxc, cyc As Double
            If capturar = True Then
                ' Unlike the first point, the moving end snaps to any trace end the search
                ' returns, without the Npixels test.
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxc, cyc)
                If cxc <> 99999 And cyc <> 99999 Then
                    Dim aa, bb As Single
                    aa = (cxc - xmin) * escala + increx
                    bb = -((cyc - ymin) * escala + increy + 3 - ventasec.Height)
                    aa = aa - 6 : bb = bb - 6 : ww = 12 : hh = 12
                    gmom.DrawRectangle(reproxima, aa, bb, ww, hh)
                    cxx3mom = cxc : cyy3mom = cyc
                End If
            End If

            Dim x1, x2, y1, y2 As Single
            x1 = (cxx2mom - xmin) * escala + increx
            y1 = -((cyy2mom - ymin) * escala + increy + 3 - ventasec.Height)
            x2 = (cxx3mom - xmin) * escala + increx
            y2 = -((cyy3mom - ymin) * escala + increy + 3 - ventasec.Height)
            ' hh is the signed rise and ww is the run forced positive, so the grade keeps the sign
            ' of the rise. A zero run becomes 0.00001 to avoid dividing by zero.
            hh = (cyy3mom - cyy2mom)
            ww = (cxx3mom - cxx2mom)
            If ww = 0.0! Then
                ww = 0.00001
            End If
            If ww < 0 Then
                ww = -ww
            End If
            ' Grade in percent: from (0,0) to (4,-1) gives ww=4, hh=-1 and -25. A vertical segment
            ' with rise 1 gives 100*1/0.00001=10000000, which is clamped to 999999.999.
            porcentaje = 100 * hh / ww
            If porcentaje > 999999 Then
                porcentaje = 999999.999
            End If
            If porcentaje < -999999 Then
                porcentaje = -999999.999
            End If

            ' Straight-line length, sqrt(17)≈4.123 for the example above; MouseDown reports it
            ' when the point is fixed.
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            pmom = re
            gmom.DrawLine(re, x1, y1, x2, y2)

            ToolInfo1.Text = Format(ww, "0.000")
            ToolInfo2.Text = Format(hh, "0.000")
            ToolInfo3.Text = Format(porcentaje, "0.000")
            If distanciamedida <> 0.0 Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                ' The distance label follows the moving end, placed 20 pixels right of and below
                ' it.
                dinamicDist.Top = y2 + ventasec.Top + 20
                dinamicDist.Left = x2 + ventasec.Left + 20
            End If
        End If

        ' With no tool active and snapping on, hovering marks the nearest trace end with a red
        ' 12-pixel square centred on it and shows its coordinates; otherwise the label is hidden.
        If accion = 0 And accionmom = 0 Then
            If capturar = True Then
                Dim cxc, cyc As Double
                Dim reproxima As New Pen(Color.Red, 1)
                ventasec.Refresh()

                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxc, cyc)
                If cxc <> 99999 And cyc <> 99999 Then
                    Dim aa, bb, aa2, bb2 As Single
                    aa = (cxc - xmin) * escala + increx
                    bb = -((cyc - ymin) * escala + increy + 3 - ventasec.Height)
                    aa2 = aa - 6 : bb2 = bb - 6 : Dim hh, ww As Single : ww = 12 : hh = 12
                    gmom.DrawRectangle(reproxima, aa2, bb2, ww, hh)

                    dinamicDist.Visible = True
                    dinamicDist.Text = Format(cxc, "0.000") & " , " & Format(cyc, "0.000")
                    dinamicDist.Top = bb + ventasec.Top + 10
                    dinamicDist.Left = aa + ventasec.Left + 10
                Else
                    dinamicDist.Visible = False
                End If
                reproxima.Dispose()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Ends a middle-button pan: the final offset from the anchor is applied with zoom=4, the
    ''' anchor moves to the release point and the cross cursor returns.
    ''' </summary>
    Private Sub ventasec_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventasec.MouseUp

        If accion = 1009 Then
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = (ventasec.Height - e.Y - 3 - increy) / escala + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            zoom = 4
            dibuja_seccion()

            ventasec.Cursor = Cursors.Cross
            accion = 0
            ventasec.Refresh()
            rut_dibuja_NoPermanentes()
        End If

    End Sub
    Private Sub ventasec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventasec.MouseEnter
        ' activaruedamouse is true only while the pointer is over ventasec.
        activaruedamouse = True
    End Sub
    Private Sub ventasec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventasec.MouseLeave
        activaruedamouse = False
    End Sub

#End Region

    ''' <summary>
    ''' Each non-blank line is either a header, giving a section's chainage, level and point count,
    ''' or one of the point lines that follow it. Every line becomes one fixed-length record in
    ''' intermediate.mse, and the headers are then gathered into localpk for navigation.
    ''' </summary>
    Private Sub modelo_Data_Convert()

        '''''''''''''''''''''' PARTE I : GENERAR FICHERO MEDIO de SECCIONES A PARTIR DEL FICHERO DE CABECERAS .SEC2 '''''''''''''''''''''''''''''''

        '       -1-    ABRIR EL FICHERO ORIGINAL DE CABECERAS DE LAS SECCIONES (.SEC2) E IDENTIFICAR LAS MEDIAS

        ' abrir el fichero intermedio de cabeceras de secciones (.sec2)

        Dim numfich, numdatos, secuencial1, secuencial2, clave, cotaperfil, puntoperfil, cuentapuntos As Integer
        numfich = FreeFile()
        FileOpen(numfich, nomseccion2tot, OpenMode.Input)
        Dim tamlineareg As Integer = Len(regmediosecc)
        numfichmedio = FreeFile()
        ' Record length equals Len(regmediosecc), so record n sits at a fixed offset. Record 1
        ' gets sepk=9, and data starts at record 4 because secuencial2 starts at 3 and is
        ' incremented before each write.
        FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , tamlineareg)
        regmediosecc.sepk = 9
        FilePut(numfichmedio, regmediosecc, 1)

        Dim cc(10) As String, km As String, c1, dato As String, codigo As Integer, codigopk, cota2 As Double, ab, bb, c As Integer
        ' puntoperfil counts the points still expected for the current section; 0 means the next
        ' non-blank line is read as a header.
        secuencial2 = 3
        secuencial1 = 0
        clave = 0
        puntoperfil = 0
        formconvereje.proceso.Text = frase17
        formrepregraf.proceso.Text = frase17
        Try
        Do
            ' aquí leemos cada perfil (a partir del siguiente a la cabecera)
            c1 = LineInput(numfich)
            numdatos = Len(c1)
            ' Blank lines leave the state unchanged; Continue Do jumps to the EOF test.
            If numdatos = 0 Then Continue Do
            cotaperfil = 1 : clave = 0 : dato = ""
10:         Do
                ' aquí localizamos los datos de cada perfil
                km = Mid(c1, cotaperfil, 1)
                codigo = Asc(km)
                ' Spaces, commas and characters below code 33 separate fields. Label 10 skips
                ' them, and label 11 builds a field in cc(clave), rewriting it after each
                ' character. "12.5, 300 4" yields cc(1)="12.5", cc(2)="300" and cc(3)="4".
                If km = " " Or km = "," Or codigo < 33 Then
                    cotaperfil += 1 : If cotaperfil <= numdatos Then GoTo 10
                Else
                    clave += 1
11:                 km = Mid(c1, cotaperfil, 1) : codigo = Asc(km)
                    If km = " " Or km = "," Or codigo < 33 Then
                        ' dato is cleared so the next field starts empty. The scan ends through
                        ' Exit Do once cotaperfil passes the line length.
                        dato = "" : GoTo 10
                    Else
                        dato = dato & km
                    End If
                    cc(clave) = dato
                    cotaperfil += 1 : If cotaperfil <= numdatos Then GoTo 11
                End If
                Exit Do
            Loop Until 0 = 1

            ' aquí leemos cada perfil
            For ab = 1 To 10
                ' Each field passes through rutina_punto via the shared variable palabra before
                ' any Val conversion.
                palabra = cc(ab) : rutina_punto() : cc(ab) = palabra
            Next
            If puntoperfil = 0 Then
                pk = Val(cc(1))
                cota2 = Val(cc(2))
                ' A header level of zero is stored as 9999. A point count of -1 skips that header
                ' and leaves puntoperfil at 0.
                If cota2 = 0 Then cota2 = 9999
                cuentapuntos = Val(cc(3))
                If Val(cc(3)) = -1 Then
                    puntoperfil = 0
                Else
                    ' In header records senumpun holds the point count and sedista is 0; the later
                    ' scan uses a non-zero senumpun to tell headers from points.
                    With regmediosecc
                        .sepk = pk
                        .secota = cota2
                        .senumpun = cuentapuntos
                        .sedista = 0
                        .secodig = ""
                        secuencial2 = secuencial2 + 1
                        FilePut(numfichmedio, regmediosecc, secuencial2)
                    End With
                    puntoperfil = cuentapuntos
                    ' A section with more than maximsec points stops the conversion: both files
                    ' are closed and rutina_salir runs before the method returns.
                    If puntoperfil > maximsec Then
                        mensaje(frase27, "A", frase0, respuesta)
                        FileClose(numfich)
                        FileClose(numfichmedio)
                        rutina_salir() : Exit Sub
                    End If
                End If
            ElseIf puntoperfil <> 0 Then
                ' Point records carry the current pk, the offset from cc(1), the level from cc(2),
                ' senumpun=0 and a code joining cc(3) and cc(4).
                With regmediosecc
                    .sepk = pk
                    .secota = Val(cc(2))
                    .senumpun = 0
                    .sedista = Val(cc(1))
                    .secodig = cc(3) & " " & cc(4)
                    secuencial2 = secuencial2 + 1
                    FilePut(numfichmedio, regmediosecc, secuencial2)
                End With
                puntoperfil = puntoperfil - 1
            End If
            ' Only the fields a point row uses are cleared, after every line, the header too. This
            ' stops a shorter next line from inheriting values from this one.
            cc(1) = "" : cc(2) = "" : cc(3) = "" : cc(4) = ""
        Loop While Not (EOF(numfich))
        Catch
            ' On any error the input file is closed and the exception is rethrown.
            FileClose(numfich)
            Throw
        End Try
        FileClose(numfich)

        ' intermediate.mse stays open, and its file number is kept in numfichmediosecc for later
        ' reads.
        numfichmediosecc = numfichmedio

        formconvereje.proceso.Text = frase18 : formrepregraf.proceso.Text = frase18

        ' En esta primera toma de datos identifico todas las secciones medias del proyecto que son el limite 
        ' de los sectores del levantamiento.

        '                       CONSTRUCCIÓN DEL ARRAY DE PKS MEDIOS

        ' Se observa que a partir de la posicion 4 de la estructura FileGet(numfichmedio, regmediosecc, c) 
        ' aparecen el resto de todas las secciones que componen el levantamiento.

        ToolComboPK.Items.Clear()
        posimat = 0
        ' Records are rescanned from 4. Each header adds a combo entry and a localpk row, numbered
        ' from 1 by posimat, holding record number, pk, level and point count.
        For c = 4 To secuencial2
            FileGet(numfichmedio, regmediosecc, c)
            pk = regmediosecc.sepk
            cotarasan = regmediosecc.secota
            cuentapuntos = regmediosecc.senumpun
            If cuentapuntos <> 0 Then
                ToolComboPK.Items.Add(pk)
                posimat += 1
                localpk(posimat, 0) = c
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = cuentapuntos
            End If
        Next c

        formconvereje.proceso.Text = " " : formrepregraf.proceso.Text = " "

        ' The track bar gets one position per indexed section, 0 to posimat-1.
        TrackBar1.Minimum = 0 : TrackBar1.Maximum = posimat - 1
        ' PerformClick raises ToolPrimerPerfil's Click event as if the button were pressed.
        ToolPrimerPerfil.PerformClick()

    End Sub

End Class
