' Mouse handlers on the drawing surface ventatu run a small state machine: accionmom steps a
' window zoom (1010, 2010, back to 0) and a chained distance measurement (1012, then 2012), while
' accion 1009 marks a middle-button pan. Pixels become world units through escala, increx/increy
' and xmin/ymin with the y axis flipped. When capturar is set, points are snapped with
' rut_buscarextremo_trazoeje_trazofondo, whose output of 99999 means nothing was found.
' inicializa_grid lays out a 16-row, two-column grid that actualiza_lista_datos fills from
' matcortes. modelo_Data_Convert turns a station text file into an intermediate random-access file
' and then builds the station lists from it.
Imports System.Threading
Imports System.Math
Imports OpenNETCF.IO
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.Desktop.Communication
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Drawing.Printing

Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Control.MouseButtons, the button state at the moment of the event, rather than
    ''' e.Button. The left, right and middle tests are separate If blocks, so each one is checked on
    ''' every press.
    ''' </summary>
    Private Sub ventatu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventatu.MouseDown

        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

            ' The first window corner is taken from coordenadax/coordenaday, which MouseMove keeps
            ' in world units. It is not converted from e.
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010

            ElseIf accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                ' The two corners are sorted so that the min value is never above the max value,
                ' whatever the drag direction. For example, clicks at (50,20) and then (10,40)
                ' give x 10..50 and y 20..40.
                If cxx2mom < cxx3mom Then
                    cxxmin = cxx2mom : cxxmax = cxx3mom
                Else
                    cxxmin = cxx3mom : cxxmax = cxx2mom
                End If
                If cyy2mom < cyy3mom Then
                    cyymin = cyy2mom : cyymax = cyy3mom
                Else
                    cyymin = cyy3mom : cyymax = cyy2mom
                End If

                accionmom = 0
                ' zoom is set to 3 just before dibuja_seccion reads the new limits. Both pan paths
                ' set 4 instead.
                zoom = 3
                ventatu.Cursor = Cursors.Default
                dibuja_seccion()

            ElseIf accionmom = 1012 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012

                If capturar Then
                    Dim c As Double
                    Dim d As Double
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, c, d)
                    If c <> 99999 And d <> 99999 Then
                        cxx2mom = c
                        cyy2mom = d
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"


            ElseIf accionmom = 2012 Then
                ' distanciamedida is the length that MouseMove last computed, from the previous
                ' start to the cursor.
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012

                If capturar Then
                    Dim c As Double
                    Dim d As Double
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, c, d)
                    If c <> 99999 And d <> 99999 Then
                        cxx2mom = c
                        cyy2mom = d
                    End If
                End If
                ToolProceso1.Text = "Señalar siguiente punto"
                ventatu.Refresh()
            End If

        End If


        ' A right click ends any pending mode through rut_deshabilitar_acciones.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Right Then
            rut_deshabilitar_acciones()
        End If

        ' A middle press starts a pan and stores its anchor cxx4/cyy4 in world units.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
            accion = 1009
            cxx4 = coordenadax : cyy4 = coordenaday : ventatu.Cursor = Cursors.Hand
        End If
    End Sub


    ''' <summary>
    ''' Takes focus on every move, updates the world coordinates and the status text, and then draws
    ''' the rubber band or snap marker for the current mode. Each drawing branch calls Refresh
    ''' before it draws on gmom, so the previous frame is erased.
    ''' </summary>
    Private Sub ventatu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventatu.MouseMove

        ventatu.Select()

        Dim alto As Single
        Dim ancho As Single
        Dim pendporc As Double

        ' While the middle button is held, each move sets xxxx2/yyyy2 to the offset from the
        ' anchor and redraws with zoom 4. The anchor itself is not moved here. The control is
        ' disabled during the redraw, and DoEvents lets pending messages run.
        If accion = 1009 Then
            If Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then

                ventatu.Enabled = False
                ' x = (pixel - increx) / escala + xmin. For y, the pixel row is counted from the
                ' bottom, less 3. Example: escala 2, increx 10, xmin 100 and e.X 50 give (50 - 10)
                ' / 2 + 100 = 120. With Height 403, e.Y 100, increy 0 and ymin 0, y = (403 - 100 -
                ' 3) / 2 = 150.
                coordenadax = (e.X - increx) / escala + xmin
                coordenaday = ((ventatu.Height - e.Y - 3) - increy) / escala + ymin

                Application.DoEvents()
                cxx3 = coordenadax : cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_seccion()
                ventatu.Enabled = True
                ventatu.Refresh()

            Else
                cxx3 = coordenadax : cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3 : cyy4 = cyy3
                ventatu.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_seccion()
                ventatu.Refresh()
            End If

        End If


        If accion <> 1009 Then
            ' When increx, escala and xmin are all zero, the coordinate is shown as 0 instead of
            ' being divided by a zero escala.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escala + xmin
            End If

            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = ((ventatu.Height - e.Y - 3) - increy) / escala + ymin
            End If

            ' Both values are formatted to three decimals and passed through rutpunto before the
            ' status text is built.
            Dim nomb100 As String = Format(coordenadax, "##0.000")
            rutpunto(nomb100)
            Dim nomb101 As String = Format(coordenaday, "##0.000")
            rutpunto(nomb101)
            ToolCoordenadas.Text = nomb100 & "  ,  " & nomb101
            Application.DoEvents()
        End If


        ' Window rubber band. It uses the inverse mapping, px = (x - xmin) * escala + increx and
        ' py = Height - ((y - ymin) * escala + increy + 3).
        If accionmom = 2010 Then
            Dim lapiz As New Pen(Color.Blue, 1)
            cxx3mom = coordenadax : cyy3mom = coordenaday
            Dim cxxf1 As Single 'Xn-1
            Dim cxxf2 As Single 'Xn
            Dim cyyf1 As Single 'Yn-1
            Dim cyyf2 As Single 'Yn
            cxxf1 = (cxx2mom - xmin) * escala + increx
            cyyf1 = -((cyy2mom - ymin) * escala + increy + 3 - ventatu.Height)
            cxxf2 = (cxx3mom - xmin) * escala + increx
            cyyf2 = -((cyy3mom - ymin) * escala + increy + 3 - ventatu.Height)

            ' The ends are swapped so that the width and height given to DrawRectangle are never
            ' negative.
            If cxxf2 < cxxf1 Then
                Dim cxx As Single
                cxx = cxxf2 : cxxf2 = cxxf1 : cxxf1 = cxx
            End If
            If cyyf2 < cyyf1 Then
                Dim cyy As Single
                cyy = cyyf2 : cyyf2 = cyyf1 : cyyf1 = cyy
            End If

            alto = (cyyf2 - cyyf1) : ancho = (cxxf2 - cxxf1)
            ventatu.Refresh()
            ' pmom keeps a reference to the pen that was last used for the rubber band.
            pmom = lapiz
            gmom.DrawRectangle(lapiz, cxxf1, cyyf1, ancho, alto)
        End If

        ' While waiting for the first measuring point, only the snap target is marked. If the
        ' pointer is within Npixels of the target on both axes, the cursor jumps onto it, a
        ' 12-pixel red square is drawn centred on it, and cxx3mom/cyy3mom take the snapped world
        ' point.
        If accionmom = 1012 Then
            Dim lapizo As New Pen(Color.Orange, 1)
            Dim lapizr As New Pen(Color.Red, 1)
            ventatu.Refresh()
            cxx3mom = coordenadax : cyy3mom = coordenaday

            Dim c As Double
            Dim d As Double
            If capturar Then
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, c, d)
                If c <> 99999 And d <> 99999 Then
                    Dim cxxf2 As Single
                    Dim cyyf2 As Single
                    cxxf2 = (c - xmin) * escala + increx
                    cyyf2 = -((d - ymin) * escala + increy + 3 - ventatu.Height)

                    '  Cursor nuevo

                    If cxxf2 - Npixels < e.X And e.X < cxxf2 + Npixels And cyyf2 - Npixels < e.Y And e.Y < cyyf2 + Npixels Then
                        ' Adds the form and control origins plus fixed pixel offsets to turn the
                        ' control-relative point into a screen position for Cursor.Position.
                        Dim colocar1 As New Point(CInt(Me.Left + cxxf2 + ventatu.Left + 2 + 8), CInt(Me.Top + cyyf2 + ventatu.Top + 12 + 6 + 6 + 1 + 2 + 5))
                        Cursor.Position = colocar1
                        cxxf2 = cxxf2 - 6 : cyyf2 = cyyf2 - 6
                        ancho = 12 : alto = 12
                        gmom.DrawRectangle(lapizr, cxxf2, cyyf2, ancho, alto)
                        cxx3mom = c : cyy3mom = d
                        ' Blocks the UI thread for half a second after the jump.
                        Thread.Sleep(500)
                    End If
                End If

            End If
            lapizo.Dispose()
            lapizr.Dispose()
        End If

        ' Draws the segment from the start point to the cursor, or to its snapped point. It then
        ' reports the horizontal run, the rise and the slope as a percentage.
        If accionmom = 2012 Then

            Dim lapizo As New Pen(Color.Orange, 1)
            Dim lapizr As New Pen(Color.Red, 1)
            ventatu.Refresh()
            cxx3mom = coordenadax : cyy3mom = coordenaday

            Dim c As Double
            Dim d As Double

            If capturar Then
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, c, d)
                If c <> 99999 And d <> 99999 Then
                    Dim cxxf3 As Single
                    Dim cyyf3 As Single
                    cxxf3 = (c - xmin) * escala + increx
                    cyyf3 = -((d - ymin) * escala + increy + 3 - ventatu.Height)
                    cxxf3 = cxxf3 - 6 : cyyf3 = cyyf3 - 6
                    ancho = 12 : alto = 12
                    gmom.DrawRectangle(lapizr, cxxf3, cyyf3, ancho, alto)
                    cxx3mom = c : cyy3mom = d
                End If
            End If

            Dim cxxf1 As Single 'Xn-1
            Dim cxxf2 As Single 'Xn
            Dim cyyf1 As Single 'Yn-1
            Dim cyyf2 As Single 'Yn
            cxxf1 = (cxx2mom - xmin) * escala + increx
            cyyf1 = -((cyy2mom - ymin) * escala + increy + 3 - ventatu.Height)
            cxxf2 = (cxx3mom - xmin) * escala + increx
            cyyf2 = -((cyy3mom - ymin) * escala + increy + 3 - ventatu.Height)
            ' ancho and alto are world-unit differences here, not pixels. The rise keeps its sign,
            ' while the run is made positive below.
            alto = cyy3mom - cyy2mom : ancho = cxx3mom - cxx2mom
            ' A zero run is replaced with 0.00001, and the clamps below then hold the slope in
            ' range. For example, a rise of 1 gives 100 / 0.00001 = 10,000,000, which is shown as
            ' 999999.999.
            If ancho = 0 Then ancho = 0.00001

            If ancho < 0 Then ancho = -ancho

            ' Slope in percent. For example, a run of 20 with a rise of -1 gives -5.
            pendporc = 100 * alto / ancho
            If pendporc > 999999 Then pendporc = 999999.999
            If pendporc < -999999 Then pendporc = -999999.999
            ' Euclidean length in world units. For example, (0,0) to (3,4) gives 5.
            distanciamedida = Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            ' The pen held in pmom is disposed, and the orange pen takes its place. That pen stays
            ' alive as pmom, so it is not disposed here.
            If pmom IsNot Nothing Then pmom.Dispose()
            pmom = lapizo
            gmom.DrawLine(lapizo, cxxf1, cyyf1, cxxf2, cyyf2)
            lapizr.Dispose()

            ToolInfo1.Text = Format(ancho, "0.000")
            ToolInfo2.Text = Format(alto, "0.000")
            ToolInfo3.Text = Format(pendporc, "0.000")
            ' The label is placed 20 pixels right of and below the end of the line, offset by
            ' ventatu's position within the form. The next click in MouseDown hides it.
            If distanciamedida <> 0 Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                dinamicDist.Top = CInt(cyyf2 + ventatu.Top + 20)
                dinamicDist.Left = CInt(cxxf2 + ventatu.Left + 20)
            End If
        End If


        ' With no mode active and capturar set, the nearest snap point is marked, and its
        ' coordinates are shown beside it. The label is hidden when no point is found.
        If accion = 0 And accionmom = 0 Then
            If capturar Then
                Dim lapizr As New Pen(Color.Red, 1)
                ventatu.Refresh()
                Dim c As Double
                Dim d As Double
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, c, d)
                If c <> 99999 And d <> 99999 Then
                    Dim cxxf2, cyyf2 As Single
                    Dim cxxf3 As Single
                    Dim cyyf3 As Single
                    cxxf2 = (c - xmin) * escala + increx
                    cyyf2 = -((d - ymin) * escala + increy + 3 - ventatu.Height)

                    cxxf3 = cxxf2 - 6 : cyyf3 = cyyf2 - 6
                    ancho = 12 : alto = 12
                    gmom.DrawRectangle(lapizr, cxxf3, cyyf3, ancho, alto)

                    dinamicDist.Visible = True
                    dinamicDist.Text = Format(c, "0.000") & " , " & Format(d, "0.000")
                    dinamicDist.Top = CInt(cyyf2 + ventatu.Top + 10)
                    dinamicDist.Left = CInt(cxxf2 + ventatu.Left + 10)
                Else
                    dinamicDist.Visible = False

                End If
                lapizr.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ends a pan on release. The release position is converted to world units, the final offset is
    ''' set, the anchor moves there, and the view is redrawn with zoom 4.
    ''' </summary>
    Private Sub ventatu_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventatu.MouseUp

        If accion = 1009 Then


            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = ((ventatu.Height - e.Y - 3) - increy) / escala + ymin

            cxx3 = coordenadax : cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3 : cyy4 = cyy3
            zoom = 4


            dibuja_seccion()
            ventatu.Cursor = Cursors.Cross
            accion = 0
            ventatu.Refresh()
            ' Called after Refresh, so that Refresh does not paint over what it draws.
            rut_dibuja_NoPermanentes()
            Panel1.Focus()
        End If

    End Sub


    Private Sub ventatu_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventatu.MouseEnter
        ' activaruedamouse is true only while the pointer is over ventatu.
        activaruedamouse = True
    End Sub

    Private Sub ventatu_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventatu.MouseLeave

        activaruedamouse = False
    End Sub

    ''' <summary>
    ''' Column 0 holds the labels taken from the frase strings. Column 1 holds the value cells,
    ''' which are Lavender or LemonChiffon with blue text. Rows 2, 4, 7 and 13 carry space-padded
    ''' text in both columns and are not written by actualiza_lista_datos. The frase3/frase4 label
    ''' pair repeats in rows 5-6, 8-9 and 14-15.
    ''' </summary>
    Private Sub inicializa_grid()

        graficgridtunel.RowCount = 16

        Dim columna As Integer
        Dim fila As Integer

        fila = 0 : columna = 0
        graficgridtunel.Item(columna, fila).Value = "P.K.:"
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 0 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 1 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 1 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 2 : columna = 0
        graficgridtunel.Item(columna, fila).Value = "              " & frase14
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 2 : columna = 1
        graficgridtunel.Item(columna, fila).Value = "     " & frase16
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 3 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase19
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 3 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.Lavender


        fila = 4 : columna = 0
        graficgridtunel.Item(columna, fila).Value = "                " & frase15
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 4 : columna = 1
        graficgridtunel.Item(columna, fila).Value = "            " & frase20
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 5 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase3
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 5 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 6 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase4
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 6 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 7 : columna = 0
        graficgridtunel.Item(columna, fila).Value = "                " & frase15
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 7 : columna = 1
        graficgridtunel.Item(columna, fila).Value = "            " & frase21
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 8 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase3
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 8 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 9 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase4
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 9 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 10 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase17
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 10 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 11 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase18
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 11 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 12 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase22
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 12 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 13 : columna = 0
        graficgridtunel.Item(columna, fila).Value = "                " & frase23
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 13 : columna = 1
        graficgridtunel.Item(columna, fila).Value = "            " & frase24
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 14 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase3
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 14 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 15 : columna = 0
        graficgridtunel.Item(columna, fila).Value = frase4
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 15 : columna = 1
        graficgridtunel.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridtunel.Item(columna, fila).Style.ForeColor = Color.Blue

    End Sub

    ''' <summary>
    ''' pk and the elevation come from row 0 of matcortes. Every other value comes from row
    ''' posicortes. Each value is written into column 1 of the row that inicializa_grid labelled for
    ''' it, and the section is then redrawn.
    ''' </summary>
    Private Sub actualiza_lista_datos()
        Dim contfin As Integer
        Dim columna As Integer
        Dim fila As Integer

        ' pk and cotarasan are shared fields, so this overwrites them before dibuja_seccion runs.
        pk = matcortes(0, 0)
        cotarasan = matcortes(0, 2)

        contfin = posicortes

        Dim canal As Double
        Dim pkcanal As Double
        Dim altocanal As Double
        Dim cota As Double
        Dim cotafinal As Double
        Dim unidad_canal As String
        Dim unidad_altura As String
        Dim canalextra As Double
        Dim altoextra As Double
        Dim pkextra As Double
        Dim cotaextrapk As Double
        Dim pkportalext As Double
        Dim cotaportalext As Double
        Dim distancia As Double

        canal = matcortes(contfin, 1)
        pkcanal = matcortes(contfin, 2)
        altocanal = matcortes(contfin, 3)
        cota = matcortes(contfin, 4)
        cotafinal = matcortes(contfin, 5) 'cota del siguiente punto
        unidad_canal = Trim(matcortesstr(contfin, 1))
        unidad_altura = Trim(matcortesstr(contfin, 2))
        canalextra = matcortes(contfin, 7)  'canal extrapolacion
        pkextra = matcortes(contfin, 8) 'pk extrapo
        altoextra = matcortes(contfin, 9)   'altura extrapo
        cotaextrapk = matcortes(contfin, 10)  'cota extrapo
        pkportalext = matcortes(contfin, 11)  'pk portal extrapo
        cotaportalext = matcortes(contfin, 12)  'cota portal extrapo
        distancia = matcortes(contfin, 13)  'distancia medida

        fila = 0 : columna = 0
        graficgridtunel(columna, fila).Selected = False

        fila = 0 : columna = 1
        graficgridtunel(columna, fila).Value = pk

        fila = 1 : columna = 1
        ' 9999 is the value that modelo_Data_Convert stores when a station's elevation reads as
        ' zero. It is shown as "----".
        If cotarasan <> 9999 Then
            graficgridtunel(columna, fila).Value = Format(cotarasan, "0.000")
        Else
            graficgridtunel(columna, fila).Value = "----"
        End If

        fila = 3 : columna = 1
        graficgridtunel(columna, fila).Value = unidad_canal

        fila = 5 : columna = 1
        graficgridtunel(columna, fila).Value = Format(canalextra, "0.000")

        fila = 6 : columna = 1
        graficgridtunel(columna, fila).Value = Format(pkextra, "0.000")

        fila = 8 : columna = 1
        graficgridtunel(columna, fila).Value = Format(altoextra, "0.000")

        fila = 9 : columna = 1
        graficgridtunel(columna, fila).Value = Format(cotaextrapk, "0.000")

        fila = 10 : columna = 1
        graficgridtunel(columna, fila).Value = Format(cotafinal, "0.000")

        fila = 11 : columna = 1
        graficgridtunel(columna, fila).Value = Format(cota, "0.000")

        fila = 12 : columna = 1
        graficgridtunel(columna, fila).Value = Format(distancia, "0.000")

        fila = 14 : columna = 1
        graficgridtunel(columna, fila).Value = Format(pkportalext, "0.000")

        fila = 15 : columna = 1
        graficgridtunel(columna, fila).Value = Format(cotaportalext, "0.000")

        dibuja_seccion()

    End Sub

    ''' <summary>
    ''' The text file holds header lines (PK, elevation, point count N, template name), each
    ''' followed by N element lines (a type in two tokens, distance, elevation, slope, angle,
    ''' radius, complement). The first pass writes one record per line from record 4 onward. The
    ''' second pass reads those records back into the combo, localpk and the template tables.
    ''' </summary>
    Private Sub modelo_Data_Convert()

        Dim contador As Integer
        Dim cont2 As Integer
        Dim tablon(10) As String
        Dim car As String
        Dim kkk As Integer
        Dim cotaini As Double
        Dim longituni As Integer
        Dim longiregistro1 As Integer
        Dim conjunto As String
        Dim vinicial As Integer
        Dim numpun As Integer
        Dim plantillanueva As Boolean

        Dim numfich As Integer = FreeFile()
        ' numfich is closed before the method returns. numfichmedio is a shared field and is left
        ' open after a normal finish.
        FileOpen(numfich, nomseccion2tot, OpenMode.Input)
        ' The record length comes from the structure itself, so each FilePut/FileGet slot holds
        ' exactly one regmediosecctu.
        longiregistro1 = Len(regmediosecctu) ''Para los sin PK

        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mtu", Mode:=OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=longiregistro1)
        ' Record 1 gets setupk 9. totmedio starts at 3, so the first data record is number 4,
        ' which is where the second pass begins.
        regmediosecctu.setupk = 9
        FilePut(numfichmedio, regmediosecctu, 1)
        totmedio = 3
        vinicial = 0
        cont2 = 0

        Dim contbarra As Integer
        contbarra = 0

        convereje.proceso.Text = frase5
        repregraf.proceso.Text = frase5
        Do
            Dim textolinea As String
            car = LineInput(numfich)
            longituni = Len(car)
            ' Empty lines are skipped. Continue Do still evaluates the EOF test.
            If longituni = 0 Then Continue Do
            contbarra = 1
            contador = 0
            textolinea = ""
            ' contbarra is the 1-based character position, and contador counts tokens. A space, a
            ' comma or any character code below 33 ends a token. Each character is appended and
            ' stored in tablon(contador) at once. For example, "12.5, 100 3 T1" gives tablon(1) to
            ' tablon(4) = "12.5", "100", "3", "T1". GoTo siguecar2 jumps to the loop test.
            Do
                conjunto = Mid(car, contbarra, 1)
                Dim convasc As Integer
                convasc = Asc(conjunto)
                If conjunto = " " Or conjunto = "," Or convasc < 33 Then
                    contbarra = contbarra + 1
                    If contbarra <= longituni Then
                        GoTo siguecar2
                    Else
                        Exit Do
                    End If
                Else
                    contador = contador + 1
siguecar:           conjunto = Mid(car, contbarra, 1)
                    Dim convasc2 As Integer
                    convasc2 = Asc(conjunto)
                    If conjunto = " " Or conjunto = "," Or convasc2 < 33 Then
                        textolinea = ""
                        GoTo siguecar2
                    Else
                        textolinea = textolinea & conjunto
                        tablon(contador) = textolinea
                        contbarra = contbarra + 1
                        If contbarra <= longituni Then
                            GoTo siguecar
                        Else
                            Exit Do
                        End If
                    End If
                End If
siguecar2:  Loop Until contbarra > longituni
            ' Slots 1 to 10 each pass through rutina_punto by way of the shared palabra variable,
            ' which is set before the call and read back after it.
            For kkk = 1 To 10
                palabra = tablon(kkk)
                rutina_punto()
                tablon(kkk) = palabra
            Next

            ' vinicial counts the element lines still expected for the current station. While it
            ' is 0, the next non-empty line is read as a header.
            If vinicial = 0 Then
                pk = Val(tablon(1))
                cotaini = Val(tablon(2))
                plantilla = tablon(4)
                ' Val returns 0 for an empty or non-numeric token, so a missing elevation is
                ' stored as 9999.
                If cotaini = 0 Then cotaini = 9999
                regmediosecctu.setupk = pk
                regmediosecctu.setucota = cotaini
                regmediosecctu.setunumpun = Val(tablon(3))
                regmediosecctu.setudista = 0
                regmediosecctu.setuplantilla = Trim(tablon(4))

                totmedio = totmedio + 1
                FilePut(numfichmedio, regmediosecctu, totmedio)
                ' A header with a count of 0 leaves vinicial at 0, so the next line is also read
                ' as a header. A count above maximsec closes both files and calls rutina_salir.
                vinicial = Val(tablon(3))
                If vinicial > maximsec Then
                    MsgBox(frase6, MsgBoxStyle.Critical, frase0)
                    FileClose(numfich)
                    FileClose(numfichmedio)
                    rutina_salir()
                    Exit Sub
                End If
            Else
                If vinicial <> 0 Then

                    ' An element record carries its station's pk and numpun 0. The second pass
                    ' uses numpun 0 to tell element records from header records.
                    regmediosecctu.setupk = pk
                    regmediosecctu.setunumpun = 0
                    regmediosecctu.setutipo = Trim(tablon(1)) & " " & Trim(tablon(2))
                    regmediosecctu.setudista = Val(tablon(3))
                    regmediosecctu.setucota = Val(tablon(4))
                    regmediosecctu.setupendiente = Val(tablon(5))
                    regmediosecctu.setuangulo = Val(tablon(6))
                    regmediosecctu.seturadio = Val(tablon(7))
                    regmediosecctu.setucomplement = Trim(tablon(8))

                    totmedio = totmedio + 1
                    FilePut(numfichmedio, regmediosecctu, totmedio)
                    vinicial = vinicial - 1
                End If

                ' Only slots 1 to 4 are cleared after an element line.
                tablon(1) = ""
                tablon(2) = ""
                tablon(3) = ""
                tablon(4) = ""
            End If


        Loop Until EOF(numfich)

        FileClose(numfich)


        ' Second pass over the intermediate file, from the first data record to the last one
        ' written.
        convereje.proceso.Text = frase7
        repregraf.proceso.Text = frase7
        ToolComboPK.Items.Clear()
        posimat = 0
        totmatplanstr = 0
        ' localpk is filled from index 1: (record number, PK, elevation, point count). Combo item
        ' i and the TrackBar value i correspond to localpk(i + 1). The stations and, once per
        ' template name, the template's elements also go into matlistpk, matlistplantilla and
        ' matplanstr (surface "---"), which ToolComboPK_SelectedIndexChanged draws from, as the
        ' TXL reader leaves them.
        For kkk = 4 To totmedio

            FileGet(numfichmedio, regmediosecctu, kkk)
            pk = regmediosecctu.setupk
            cotarasan = regmediosecctu.setucota
            numpun = regmediosecctu.setunumpun
            plantilla = regmediosecctu.setuplantilla
            If numpun <> 0 Then
                ToolComboPK.Items.Add(pk)
                posimat = posimat + 1
                localpk(posimat, 0) = kkk
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = numpun
                localplantilla(posimat) = plantilla
                nlistpk = posimat
                matlistpk(posimat, 1) = pk
                matlistpk(posimat, 2) = cotarasan
                matlistplantilla(posimat, 1) = Trim(plantilla)
                matlistplantilla(posimat, 2) = "[---]"
                ' plantillanueva keeps the value set at the latest header. The element records
                ' that follow are copied only when that template name had not been seen before.
                plantillanueva = True
                ' A linear search over the names already stored. For example, if two stations both
                ' use "T1", only the first station's elements are copied.
                For contador = 1 To totmatplanstr
                    If matplanstr(contador, 0) = Trim(plantilla) Then plantillanueva = False
                Next
                If plantillanueva Then
                    totmatplanstr = totmatplanstr + 1
                    matplanstr(totmatplanstr, 0) = Trim(plantilla)
                    matplanstr(totmatplanstr, 1) = CStr(numpun)
                    matplanstr(totmatplanstr, 8) = "---"
                End If
            ElseIf plantillanueva Then
                totmatplanstr = totmatplanstr + 1
                matplanstr(totmatplanstr, 1) = regmediosecctu.setutipo
                matplanstr(totmatplanstr, 2) = Str(regmediosecctu.setudista)
                matplanstr(totmatplanstr, 3) = Str(regmediosecctu.setucota)
                matplanstr(totmatplanstr, 4) = Str(regmediosecctu.setupendiente)
                matplanstr(totmatplanstr, 5) = Str(regmediosecctu.setuangulo)
                matplanstr(totmatplanstr, 6) = Str(regmediosecctu.seturadio)
                matplanstr(totmatplanstr, 7) = regmediosecctu.setucomplement
            End If

        Next
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' The TrackBar runs from 0 to posimat - 1, which matches the combo item indices.
        TrackBar1.Maximum = posimat - 1
        ' PerformClick raises ToolPrimerPerfil's Click event as if the user had clicked it.
        ToolPrimerPerfil.PerformClick()

    End Sub


End Class
