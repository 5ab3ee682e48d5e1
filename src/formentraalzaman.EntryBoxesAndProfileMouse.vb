' Handles the entry boxes, option buttons, data grid and the drawing area ventaalza on this form.
' The key handlers filter numeric input and move focus along the entry chain with Enter. The
' option handlers choose which boxes are enabled, and color_casillas recolours them. Grid clicks
' and drawing-area clicks set registroselec and redraw through dibuja_alzado; the shared zoom
' value tells dibuja_alzado what kind of redraw to do. The drawing-area mouse handlers share
' accion and accionmom as state machines for panning, window zoom and distance measuring, and
' convert between pixels and world coordinates with increx/escalax/xmin and increy/escalay/ymin.
Imports System.Math
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Enter moves focus to Textcota. Enter is a control character, so it also passes the filter
    ''' below and is not swallowed.
    ''' </summary>
    Private Sub Textpk_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPk.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            Textcota.Focus()
        End If

        ' Accepts digits, the sep character, '.', '-' and control keys such as Backspace. Setting
        ' e.Handled for anything else drops the key before it reaches the box. The Or operators
        ' evaluate every test, which does no harm here.
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) _
       Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same Enter target as TextPk, but the filter leaves out '-', so a minus sign can't be typed
    ''' in this box.
    ''' </summary>
    Private Sub TextLongi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextLongi.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            Textcota.Focus()
        End If

        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) _
       Or e.KeyChar = "." Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter continues the chain from TextPk or TextLongi on to Textkv.
    ''' </summary>
    Private Sub Textcota_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textcota.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            Textkv.Focus()
        End If

        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) _
       Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in the last box of the chain moves focus to the insertar button.
    ''' </summary>
    Private Sub Textkv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textkv.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            insertar.Focus()
        End If

        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) _
       Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' No Enter handling here, and no '-' allowed, unlike Textpsale below.
    ''' </summary>
    Private Sub Textlongitud_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textlongitud.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) _
       Or e.KeyChar = "." Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextPk, minus sign included, but Enter does not move focus.
    ''' </summary>
    Private Sub Textpsale_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textpsale.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) _
       Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The three option handlers keep TextPk and Textcota enabled and TextLongi disabled. Each one
    ''' enables exactly one of Textkv, Textlongitud or Textpsale. color_casillas sits outside the
    ''' If, so it also runs on the event raised for the button being unchecked; by then the enabled
    ''' states may not be final yet, and the checked button's event repaints them.
    ''' </summary>
    Private Sub opkv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opkv.CheckedChanged
        If opkv.Checked Then
            TextPk.Enabled = True
            TextLongi.Enabled = False
            Textcota.Enabled = True
            Textkv.Enabled = True
            Textlongitud.Enabled = False
            Textpsale.Enabled = False
        End If
        color_casillas()
    End Sub

    Private Sub oplongitud_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oplongitud.CheckedChanged
        If oplongitud.Checked Then
            TextPk.Enabled = True
            TextLongi.Enabled = False
            Textcota.Enabled = True
            Textkv.Enabled = False
            Textlongitud.Enabled = True
            Textpsale.Enabled = False
        End If
        color_casillas()
    End Sub

    Private Sub oppsale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oppsale.CheckedChanged
        If oppsale.Checked Then
            TextPk.Enabled = True
            TextLongi.Enabled = False
            Textcota.Enabled = True
            Textkv.Enabled = False
            Textlongitud.Enabled = False
            Textpsale.Enabled = True
        End If
        color_casillas()
    End Sub




    ''' <summary>
    ''' Finds the row whose column-0 cell is selected and stores it in registroselec. If no row is
    ''' selected, registroselec keeps its old value. When several are selected, the loop keeps
    ''' going, so the highest index wins unless the last row stops it.
    ''' </summary>
    Private Sub Datagrid1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid1.CellClick
        Dim i As Integer
        Dim tot2 As Integer
        For i = 0 To Me.totregistro
            If Datagrid1(0, i).Selected Then
                Me.registroselec = i
                ' The last row is never kept as the selection when other rows exist. For example,
                ' with totregistro = 4 and row 4 selected, registroselec becomes 3. With a single
                ' row (totregistro = 0), row 0 stays selected.
                If i = Me.totregistro And i > 0 Then
                    'reposicionarme al penultimo registo
                    Me.registroselec = i - 1
                    Exit For
                End If
            End If
        Next i
        ' zoom 7 is the redraw code used after a row is chosen; ventaalza_MouseDown uses the same
        ' code when a row is picked in the drawing.
        zoom = 7
        dibuja_alzado()
    End Sub

    ''' <summary>
    ''' Stores the selected row in registroselecEdit, where the highest selected index wins. Picking
    ''' row 0 checks oppkentra, whose handler enables TextPk and disables TextLongi.
    ''' </summary>
    Private Sub Datagrid1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid1.CellDoubleClick
        Dim i As Integer
        Dim tot2 As Integer
        For i = 0 To Me.totregistro
            If Datagrid1(0, i).Selected Then
                Me.registroselecEdit = i
                If i = 0 Then 'el primer registro solo pk y cota, no longitud
                    oppkentra.Checked = True
                End If

            End If
        Next i
        ' The flag is set before rut_editar runs, so that routine can tell the edit came from a
        ' double click.
        directodobleclick = True
        rut_editar()

    End Sub

    ''' <summary>
    ''' Right click leaves edit mode through the Cancel button's own handler and selects the last
    ''' row, if the grid has one.
    ''' </summary>
    Private Sub Datagrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Datagrid1.MouseDown
        If MouseButtons = Windows.Forms.MouseButtons.Right Then 'BOTON DERECHO
            If modoeditar Then
                cancelar.PerformClick()
            End If
            If Me.totregistro > -1 Then
                Datagrid1(0, Me.totregistro).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any pointer movement over the grid gives it focus, so keyboard and wheel input go to the
    ''' grid while the pointer is over it.
    ''' </summary>
    Private Sub Datagrid1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Datagrid1.MouseMove
        Datagrid1.Select()
    End Sub

    ''' <summary>
    ''' Ignored while accion is 1009, the middle-button pan started in ventaalza_MouseDown, so the
    ''' wheel can't change the zoom during a drag.
    ''' </summary>
    Private Sub formentraalzaman_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If accion = 1009 Then
            Exit Sub
        End If

        ' Acts only when the pointer lies strictly inside the rectangle given by ventaalza's Left,
        ' Top, Width and Height. A positive Delta redraws with zoom code 5 and a negative one with
        ' code 6. A Delta of zero does nothing.
        If e.Location.X > ventaalza.Left And _
            e.Location.X < ventaalza.Left + ventaalza.Width And _
            e.Location.Y > ventaalza.Top And _
            e.Location.Y < ventaalza.Top + ventaalza.Height Then

            'esta dentro de ventaalza
            If e.Delta > 0 Then
                zoom = 5
                dibuja_alzado()
            End If

            If e.Delta < 0 Then
                zoom = 6
                dibuja_alzado()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Lays out the controls with fixed offsets. For example, a 1200 x 800 form gives VentaFondo
    ''' 895 x 523, ventaalza 833 x 469, and Datagrid1.Top = 800 - 223 + 30 - 21 = 586, with the grid
    ''' as wide as VentaFondo.
    ''' </summary>
    Private Sub formentraalzaman_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        'cambio el size de las ventanas 
        VentaFondo.Width = Me.Width - 305
        VentaFondo.Height = Me.Height - 256 - 21
        ventaalza.Width = VentaFondo.Width - 62
        ventaalza.Height = VentaFondo.Height - 54
        Grupo2.Top = 84
        grupo3.Top = 42
        Datagrid1.Top = Me.Height - 223 + 30 - 21
        Datagrid1.Width = VentaFondo.Width

        ' Graphics are reloaded only once totmedio is positive, so resizing an empty form only
        ' moves the controls.
        If totmedio > 0 Then
            cargar_graficos()
        End If
    End Sub

    ''' <summary>
    ''' Paints each entry box DarkGray when it is disabled and White when it is enabled, so the
    ''' colour always follows the Enabled state set just before.
    ''' </summary>
    Private Sub color_casillas()

        Dim colorcasilla As Color
        If TextPk.Enabled = False Then
            TextPk.BackColor = Color.DarkGray
        Else
            TextPk.BackColor = Color.White
        End If

        If TextLongi.Enabled = False Then
            TextLongi.BackColor = Color.DarkGray
        Else
            TextLongi.BackColor = Color.White
        End If

        If Textcota.Enabled = False Then
            Textcota.BackColor = Color.DarkGray
        Else
            Textcota.BackColor = Color.White
        End If

        If Textkv.Enabled = False Then
            Textkv.BackColor = Color.DarkGray
        Else
            Textkv.BackColor = Color.White
        End If

        If Textlongitud.Enabled = False Then
            Textlongitud.BackColor = Color.DarkGray
        Else
            Textlongitud.BackColor = Color.White
        End If

        If Textpsale.Enabled = False Then
            Textpsale.BackColor = Color.DarkGray
        Else
            Textpsale.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Same rule as color_casillas but with LightGoldenrodYellow for disabled boxes, and TextPk is
    ''' not touched.
    ''' </summary>
    Private Sub color_casillas_2()
        Dim colorcasilla As Color

        If TextLongi.Enabled = False Then
            TextLongi.BackColor = Color.LightGoldenrodYellow
        Else
            TextLongi.BackColor = Color.White
        End If

        If Textcota.Enabled = False Then
            Textcota.BackColor = Color.LightGoldenrodYellow
        Else
            Textcota.BackColor = Color.White
        End If

        If Textkv.Enabled = False Then
            Textkv.BackColor = Color.LightGoldenrodYellow
        Else
            Textkv.BackColor = Color.White
        End If

        If Textlongitud.Enabled = False Then
            Textlongitud.BackColor = Color.LightGoldenrodYellow
        Else
            Textlongitud.BackColor = Color.White
        End If

        If Textpsale.Enabled = False Then
            Textpsale.BackColor = Color.LightGoldenrodYellow
        Else
            Textpsale.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Makes TextPk and TextLongi mutually exclusive: exactly one is enabled and white, the other
    ''' disabled and dark grey. The colours are set directly here rather than through
    ''' color_casillas.
    ''' </summary>
    Private Sub oppkentra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oppkentra.CheckedChanged
        Dim colorcasilla As Color
        If oppkentra.Checked Then
            TextPk.Enabled = True
            TextPk.BackColor = Color.White
            TextLongi.Enabled = False
            TextLongi.BackColor = Color.DarkGray
        Else
            TextPk.Enabled = False
            TextPk.BackColor = Color.DarkGray
            TextLongi.Enabled = True
            TextLongi.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Right click on Grupo2 behaves like a right click on the grid: it cancels edit mode and
    ''' selects the last row when one exists.
    ''' </summary>
    Private Sub Grupo2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grupo2.MouseDown
        If MouseButtons = Windows.Forms.MouseButtons.Right Then 'BOTON DERECHO
            If modoeditar Then
                cancelar.PerformClick()
            End If
            If Me.totregistro > -1 Then
                Datagrid1(0, Me.totregistro).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the normal look: the background image is looked up by the resource name held in
    ''' AAboton. It is restored only while the button is enabled.
    ''' </summary>
    Private Sub insertar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles insertar.MouseLeave
        If insertar.Enabled = True Then
            insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            insertar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' The hover look, image boto_2 with dark red text, is applied on every move; the MouseLeave
    ''' handler undoes it.
    ''' </summary>
    Private Sub insertar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles insertar.MouseMove
        insertar.BackgroundImage = My.Resources.boto_2
        insertar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        If cancelar.Enabled = True Then
            cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            cancelar.ForeColor = Color.White
        End If
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub


    ''' <summary>
    ''' Right click on the form itself only cancels edit mode. Unlike the grid and Grupo2 handlers,
    ''' it does not select the last row.
    ''' </summary>
    Private Sub formentraalzaman_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If MouseButtons = Windows.Forms.MouseButtons.Right Then 'BOTON DERECHO
            If modoeditar Then
                cancelar.PerformClick()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Any movement over the bare form sends focus to Panel1.
    ''' </summary>
    Private Sub formentraalzaman_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub


    ''' <summary>
    ''' A middle-button double click recomputes the extents with recalcula_MaxMin and redraws with
    ''' zoom code 0. It also sets accion back to 0, ending the pan that the middle-button press
    ''' started in MouseDown.
    ''' </summary>
    Private Sub ventaalza_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Middle Then

            Panel1.Focus()

            recalcula_MaxMin()
            accion = 0
            zoom = 0 'visualiza sin aplicar zoom +
            dibuja_alzado()
            ventaalza.Cursor = Cursors.Cross
        End If

    End Sub


    ''' <summary>
    ''' Left clicks drive two accionmom state machines: 1010→2010→0 for window zoom, and 1012→2012
    ''' for measuring. Both use coordenadax/coordenaday as last stored by MouseMove, not e. With no
    ''' action pending, a left click picks the grid row under the pointer instead. Right and middle
    ''' clicks are handled afterwards.
    ''' </summary>
    Private Sub ventaalza_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseDown
        Dim reg As Integer
        Dim xxt As Double
        Dim yyt As Double

        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            ' First corner of the zoom window is stored; the next left click supplies the second.
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday

                accionmom = 2010
                Exit Sub
            ElseIf accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday

                'realizar zoom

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

                accionmom = 0
                zoom = 3
                ventaalza.Cursor = Cursors.Default
                dibuja_alzado()
                Exit Sub
            ElseIf accionmom = 1012 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday

                accionmom = 2012

                If capturar Then 'busca el extremo
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xxt, yyt)
                    If Not xxt = 99999 And Not yyt = 99999 Then
                        cxx2mom = xxt
                        cyy2mom = yyt
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"
                Exit Sub

            ElseIf accionmom = 2012 Then
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                cxx2mom = coordenadax
                cyy2mom = coordenaday

                accionmom = 2012

                If capturar Then 'busca el extremo
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xxt, yyt)
                    If Not xxt = 99999 And Not yyt = 99999 Then
                        cxx2mom = xxt
                        cyy2mom = yyt
                    End If
                End If

                ToolProceso1.Text = "Señalar siguiente punto"
                ventaalza.Refresh()
                Exit Sub
            End If

            ' Pixel to world x. For example, with increx 20, escalax 10 and xmin 100, e.X = 70
            ' gives (70 - 20) / 10 + 100 = 105.
            xxt = (e.X - increx) / escalax + xmin

            For reg = 0 To Me.totregistro
                ' Columns 6 and 7 hold each row's start and end x. The half-open test means a
                ' point exactly on a boundary belongs to the later row. Only the first match is
                ' used, and a miss changes nothing.
                If xxt >= Datagrid1(6, reg).Value And xxt < Datagrid1(7, reg).Value Then
                    registroselec = reg

                    Datagrid1(0, registroselec).Selected = True
                    accion = 0 'solo pet click izquierdo
                    zoom = 7
                    dibuja_alzado()
                    ventaalza.Refresh()
                    Exit Sub
                End If
            Next reg

        End If

        ' Right click cancels edit mode and selects the last grid row, then decides whether the
        ' context menu is offered.
        If MouseButtons = Windows.Forms.MouseButtons.Right Then
            If modoeditar Then
                cancelar.PerformClick()
            End If
            If totregistro > -1 Then
                Datagrid1(0, totregistro).Selected = True
            End If

            ' With a zoom or measuring action pending, the right click ends it through
            ' rut_deshabilitar_acciones. The menu is removed so this click does not open it.
            If Not accionmom = 0 Then

                rut_deshabilitar_acciones()
                ventaalza.ContextMenuStrip = Nothing

            Else
                ' Menu items 1 and 2 are shown only when fondoalzacargado is set.
                If Not fondoalzacargado Then
                    MenuStrip1.Items(1).Visible = False
                    MenuStrip1.Items(2).Visible = False
                Else
                    MenuStrip1.Items(1).Visible = True
                    MenuStrip1.Items(2).Visible = True
                End If
                ventaalza.ContextMenuStrip = MenuStrip1

            End If

        End If

        ' Middle press starts a pan. The anchor cxx4/cyy4 is taken from the last MouseMove
        ' coordinates, and accion 1009 makes the wheel and move handlers treat the drag as a pan.
        If MouseButtons = Windows.Forms.MouseButtons.Middle Then
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventaalza.Cursor = Cursors.Hand
        End If

    End Sub

    Private Sub ventaalza_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaalza.MouseEnter
        activaruedamouse = True
    End Sub

    Private Sub ventaalza_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaalza.MouseLeave
        activaruedamouse = False
    End Sub


    ''' <summary>
    ''' On every move this converts the pointer to world coordinates and shows them in the status
    ''' bar. It then draws the overlay for the active state: a pan redraw, the zoom rectangle, the
    ''' snap box, the measuring line, or the idle snap hint. Each overlay refreshes ventaalza first
    ''' and then draws on gmom, so the previous overlay is wiped before the new one is drawn.
    ''' </summary>
    Private Sub ventaalza_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseMove
        Dim kmtex As String
        Dim cotatex As String
        Dim alto As Single
        Dim ancho As Single
        ventaalza.Select()
        ' Pan in progress: while the middle button is held, the view is redrawn on each move. Once
        ' a move arrives without it, the pan is finished.
        If accion = 1009 Then

            If MouseButtons = Windows.Forms.MouseButtons.Middle Then
                ' ventaalza is disabled around DoEvents so the messages it pumps can't deliver
                ' another mouse event to this control before the redraw finishes.
                ventaalza.Enabled = False
                coordenadax = (e.X - increx) / escalax + xmin
                coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
                Application.DoEvents()
                cxx3 = coordenadax
                cyy3 = coordenaday
                ' The offset is always anchor minus current position, and cxx4 is not updated
                ' during the drag. For example, anchor x 105 and current x 103 give xxxx2 = 2.
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_alzado()
                ventaalza.Enabled = True
                ventaalza.Refresh()
            Else 'ultimo dibujo
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3 'para sobrepasar el valor
                cyy4 = cyy3
                ventaalza.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_alzado()
                ventaalza.Refresh()
            End If

        End If

        If Not accion = 1009 Then

            ' Before any drawing, increx, xmin and escalax are all zero, and the coordinate is
            ' forced to 0 instead of dividing by escalax. The y test works the same way.
            If increx = 0 And xmin = 0 And escalax = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escalax + xmin
            End If
            If increy = 0 And ymin = 0 And escalay = 0 Then
                coordenaday = 0
            Else
                ' Pixel rows grow downwards, so y is flipped against the control height, with a
                ' further 3-pixel offset. For example, Height 400, increy 10, escalay 2, ymin 50
                ' and e.Y 287 give (400 - 287 - 3 - 10) / 2 + 50 = 100.
                coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
            End If

            ' Both values are formatted with three decimals and passed through rutpunto before
            ' being joined into the status text.
            kmtex = Format(coordenadax, "##0.000")
            rutpunto(kmtex)
            cotatex = Format(coordenaday, "##0.000")
            rutpunto(cotatex)
            ToolCoordenadas.Text = kmtex & "  ,  " & cotatex
            Application.DoEvents()
        End If

        'FORMAR LINEA DE DOS PUNTOS DINAMICA PARA ZOOM



        If accionmom = 2010 Then
            Dim consa As Single
            Dim consb As Single
            Dim consc As Single
            Dim consd As Single
            Dim pz3 As New Pen(Color.Blue, 1)
            cxx3mom = coordenadax
            cyy3mom = coordenaday


            ' World to pixel, the inverse of the conversion above. The y form expands to Height -
            ' 3 - increy - (y - ymin) * escalay, so y = 100 maps back to row 287 in the example
            ' above.
            consa = CSng((cxx2mom - xmin) * escalax + increx)
            consc = CSng(-((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height))
            consb = CSng((cxx3mom - xmin) * escalax + increx)
            consd = CSng(-((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height))
            Dim x2 As Single

            ' The corners are swapped so width and height come out non-negative whichever way the
            ' user drags, because DrawRectangle expects its top-left corner first.
            If consb < consa Then 'siempre en la que la siguiente esta inferior
                x2 = consb
                consb = consa
                consa = x2
            End If

            If consd < consc Then 'siempre en la que la siguiente esta inferior
                x2 = consd
                consd = consc
                consc = x2
            End If

            alto = consd - consc
            ancho = consb - consa

            ' Refresh repaints the control first, wiping the previous rubber-band rectangle before
            ' the new one is drawn.
            ventaalza.Refresh()
            pmom = pz3
            gmom.DrawRectangle(pz3, consa, consc, ancho, alto)


        End If


        'BUSCAR CALSE PUNTOS TRAZOMEDIO O TRAZO FONDO

        If accionmom = 1012 Then
            Dim pm3 As New Pen(Color.Orange, 1)
            Dim pmrojo As New Pen(Color.Red, 1)
            Dim xxxz As Double
            Dim yyyz As Double
            ' Waiting for the first measuring point: the live point follows the pointer unless a
            ' snap point is close enough.
            ventaalza.Refresh()

            cxx3mom = coordenadax
            cyy3mom = coordenaday

            If capturar Then
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xxxz, yyyz)
                If (Not xxxz = 99999) And (Not yyyz = 99999) Then
                    Dim a As Single
                    Dim b As Single
                    'BUSCAR DISTANCIA A COORDENADAS
                    a = CSng((xxxz - xmin) * escalax + increx)
                    b = CSng(-((yyyz - ymin) * escalay + increy + 3 - ventaalza.Height))

                    ' The snap counts only when the pointer lies strictly within Npixels of the
                    ' snap point on both axes, a square window in pixels.
                    If a - Npixels < e.X And e.X < a + Npixels And b - Npixels < e.Y And e.Y < b + Npixels Then
                        'cursadentro
                        Dim p As Point
                        ' Moves the system cursor onto the snap point, converting control pixels
                        ' to screen position with the form and control offsets plus fixed pixel
                        ' margins.
                        p = New Point(CInt(Me.Left + a + ventaalza.Left + 8), _
                                      CInt(Me.Top + b + ventaalza.Top + 25 + 5))
                        Cursor.Position = p

                        'pintar recuadro
                        a = a - 6
                        b = b - 6
                        ancho = 12
                        alto = 12

                        ' The red 12 x 12 box is centred on the snap point because its corner is
                        ' shifted 6 pixels up and left.
                        gmom.DrawRectangle(pmrojo, a, b, ancho, alto)

                        cxx3mom = xxxz
                        cyy3mom = yyyz
                        ' The UI thread blocks for half a second here, and no other input is
                        ' processed during that time.
                        System.Threading.Thread.Sleep(500)

                    End If

                End If
            End If
            pm3.Dispose()
            pmrojo.Dispose()
        End If

        If accionmom = 2012 Then
            Dim pm3 As New Pen(Color.Orange, 1)
            Dim pmrojo As New Pen(Color.Red, 1)
            Dim xxxz As Double
            Dim yyyz As Double
            Dim a As Single
            Dim b As Single

            ' Measuring: this draws the segment from the fixed start cxx2mom/cyy2mom to the live
            ' point, snapped when capturar finds a point within Npixels, and updates the distance
            ' readouts.
            ventaalza.Refresh()

            cxx3mom = coordenadax
            cyy3mom = coordenaday

            If capturar Then
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xxxz, yyyz)
                If (Not xxxz = 99999) And (Not yyyz = 99999) Then
                    'BUSCAR DISTANCIA A COORDENADAS
                    a = CSng((xxxz - xmin) * escalax + increx)
                    b = CSng(-((yyyz - ymin) * escalay + increy + 3 - ventaalza.Height))

                    If a - Npixels < e.X And e.X < a + Npixels And b - Npixels < e.Y And e.Y < b + Npixels Then
                        'cursadentro
                        'pintar recuadro
                        a = a - 6
                        b = b - 6
                        ancho = 12
                        alto = 12

                        gmom.DrawRectangle(pmrojo, a, b, ancho, alto)

                        cxx3mom = xxxz
                        cyy3mom = yyyz
                    End If

                End If
            End If

            Dim x1 As Single
            Dim y1 As Single
            Dim x2 As Single
            Dim y2 As Single

            ' Both ends go through the same world-to-pixel mapping as the zoom rectangle.
            x1 = CSng((cxx2mom - xmin) * escalax + increx)
            y1 = CSng(-((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height))
            x2 = CSng((cxx3mom - xmin) * escalax + increx)
            y2 = CSng(-((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height))

            Dim distanciax As Single
            Dim distanciay As Single
            Dim pendiente As Double

            ' distanciay keeps its sign, while distanciax is made positive below, so the sign of
            ' the slope follows the vertical direction only.
            distanciay = CSng(cyy3mom - cyy2mom)
            distanciax = CSng(cxx3mom - cxx2mom)

            ' A zero horizontal run is replaced by 0.00001 so the slope division never divides by
            ' zero; the cap below then limits the result.
            If distanciax = 0 Then
                distanciax = 0.00001
            End If
            If distanciax < 0 Then
                distanciax = -distanciax
            End If
            ' Slope in percent. For example, start (100, 50) and live point (120, 53) give 100 * 3
            ' / 20 = 15, and a straight-line distance of Sqrt(400 + 9) ≈ 20.224.
            pendiente = 100 * distanciay / distanciax
            ' Caps the shown slope for near-vertical segments.
            If pendiente > 999999 Then
                pendiente = 999999.999
            End If
            If pendiente < -999999 Then
                pendiente = -999999.999
            End If

            'BUSCAR DISTANCIA ENTRE DOS PUNTOS

            distanciamedida = Sqrt(((cxx2mom - cxx3mom) ^ 2) + ((cyy2mom - cyy3mom) ^ 2))

            pmom = pm3
            gmom.DrawLine(pm3, x1, y1, x2, y2)

            ToolInfo1.Text = Format(distanciax, "0.000")
            ToolInfo2.Text = Format(distanciay, "0.000")
            ToolInfo3.Text = Format(pendiente, "0.000")
            ' The floating label is placed 20 pixels right of and below the live end. It is shown
            ' only for a non-zero length, so it stays as it was while the pointer sits on the
            ' start point.
            If Not distanciamedida = 0 Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")

                dinamicDist.Top = CInt(y2 + ventaalza.Top + 20)
                dinamicDist.Left = CInt(x2 + ventaalza.Left + 20)

            End If
            pmrojo.Dispose()

        End If

        ' Idle with capturar on: this only highlights the snap point near the pointer and shows
        ' its coordinates in dinamicDist, 10 pixels off the point. With no snap point, or the
        ' pointer outside the Npixels window, the label is hidden.
        If accion = 0 And accionmom = 0 Then
            If capturar Then
                Dim xxxz As Double
                Dim yyyz As Double
                Dim a As Single
                Dim b As Single

                Dim pmrojo As New Pen(Color.Red, 1)
                ventaalza.Refresh()

                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xxxz, yyyz)
                If (Not xxxz = 99999) And (Not yyyz = 99999) Then

                    'BUSCAR DISTANCIA A COORDENADAS

                    a = CSng((xxxz - xmin) * escalax + increx)
                    b = CSng(-((yyyz - ymin) * escalay + increy + 3 - ventaalza.Height))

                    If a - Npixels < e.X And e.X < a + Npixels And b - Npixels < e.Y And e.Y < b + Npixels Then
                        'cursadentro
                        'pintar recuadro
                        Dim x1 As Single = a - 6
                        Dim y1 As Single = b - 6
                        ancho = 12
                        alto = 12

                        gmom.DrawRectangle(pmrojo, x1, y1, ancho, alto)

                        dinamicDist.Visible = True
                        dinamicDist.Text = Format(xxxz, "0.000") & " , " & Format(yyyz, "0.000")
                        dinamicDist.Top = CInt(b + ventaalza.Top + 10)
                        dinamicDist.Left = CInt(a + ventaalza.Left + 10)

                    Else 'no ha pillado


                        dinamicDist.Visible = False

                    End If

                Else
                    dinamicDist.Visible = False
                End If
                pmrojo.Dispose()


            End If
        End If

    End Sub

    ''' <summary>
    ''' Releasing any button during a pan finishes it. This recomputes the position from e, applies
    ''' the last anchor-minus-current offset with zoom code 4, resets the anchor, and returns accion
    ''' to 0 so the wheel and move handlers work normally again.
    ''' </summary>
    Private Sub ventaalza_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseUp
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escalax + xmin
            coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3 'para sobrepasar el valor
            cyy4 = cyy3
            zoom = 4
            dibuja_alzado()
            ventaalza.Cursor = Cursors.Cross
            accion = 0
            ventaalza.Refresh()
            ' rut_dibuja_NoPermanentes runs after Refresh, the same refresh-then-draw order the
            ' MouseMove overlays follow.
            rut_dibuja_NoPermanentes()
            Me.Focus()
        End If
    End Sub


End Class
