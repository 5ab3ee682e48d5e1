' Handles the load, close, mouse and resize events of a point-viewing form. On load it fills
' captions in Spanish or English and builds a five-row label/value grid. It then calls a
' point-file reader chosen by modelofin, and either closes the form when a reader sets finalizar
' or clicks zoomdespla to draw. Mouse wheel and middle double-click set the zoom code and call
' dibuja_puntos, and resizing repositions the drawing area, grid and panels before redrawing. Both
' the close event and salir_Click clear llamarepregrafpunt and close file number numfichmedio.
Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' When the form closes, this clears the same flag and closes the same file as salir_Click.
    ''' </summary>
    Private Sub formgraficpunt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        llamarepregrafpunt = False
        FileClose(numfichmedio)
        Me.Hide()
    End Sub

    Private Sub formgraficpunt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim columna As Int32
        Dim fila As Int32
        Dim registro1 As New regisconfig

        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons

        ' From here on, any runtime error is skipped and execution continues with the next
        ' statement, so a failing caption, grid cell or reader does not stop the load.
        On Error Resume Next

        ' All 24 message strings are reset first, so any string that the language blocks below do
        ' not set stays empty instead of keeping text from an earlier load.
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = ""
        frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""
        frase15 = ""
        frase16 = ""
        frase17 = ""
        frase18 = ""
        frase19 = ""
        frase20 = ""
        frase21 = ""
        frase22 = ""
        frase23 = ""


        If idioma = "español" Then
            Me.Text = "Puntos"

            graficgridpunt.Columns(0).HeaderText = "Dato"
            graficgridpunt.Columns(1).HeaderText = "Valor"

            Label1.Text = "NP :"
            salir.Text = "Salir"

            frase0 = "Atención"
            frase1 = "NP:"
            frase2 = "Cota:"
            frase3 = "Código"
            frase4 = "coordenada X (m):"
            frase5 = "coordenada Y (m):"
            frase6 = "Formato Multiple"
            frase7 = "El fichero de puntos seleccionado esta vacio."
            frase8 = "El archivo origen NO está en formato LandXML"
            frase9 = "El archivo origen NO está en formato Google KML"
            frase10 = "Siete parámetros"
            frase11 = "Sin transformación"

            frase13 = "Leyendo fichero puntos. "
            frase14 = "Cargando perfiles al módulo gráfico."

            frase16 = "El archivo origen planta NO está en formato Inroads - XML"
            frase17 = "El archivo origen planta NO está en formato LandXML"
            frase18 = "No se ha localizado ninguna planta en este archivo origen en formato LandXML"
            frase19 = "El archivo origen planta NO está en formato RXL"
            frase20 = "El archivo origen planta NO está en formato TXL"
            frase21 = "Generando listado de plantas."

        End If
        ' This block leaves Label1 and frase6 to frase11 unset, so in English those keep their
        ' current or empty values.
        If idioma = "ingles" Then

            Me.Text = "Points"
            graficgridpunt.Columns(0).HeaderText = "Data"
            graficgridpunt.Columns(1).HeaderText = "Value"

            salir.Text = "Exit"

            frase0 = "Warning"
            frase1 = "PN:"
            frase2 = "Elevation:"
            frase3 = "Code"
            frase4 = "coordinate X (m):"
            frase5 = "coordinate Y (m):"

            frase13 = "Reading plan file. "
            frase14 = "Loading profiles onto graphic module."


            frase16 = "Plan source file NOT in Inroads format - XML"
            frase17 = "Plan source file NOT in format - LandXML"
            frase18 = "No plan has been found in LandXML format in this source file"
            frase19 = "Plan source file NOT in format - RXL"
            frase20 = "Plan source file NOT in format - TXL"
            frase21 = "Generando listado de plantas."


        End If


        ' Column 0 holds the labels frase1 to frase5 and column 1 holds the values. Rows 0, 2 and
        ' 3 get Lavender value cells with blue text and row 4 gets LemonChiffon, while row 1's
        ' value is a blank placeholder painted DarkGray like its label.
        graficgridpunt.RowCount = 5
        fila = 0
        columna = 0
        graficgridpunt.Item(columna, fila).Value = frase1
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 0
        columna = 1
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridpunt.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 1
        columna = 0
        graficgridpunt.Item(columna, fila).Value = frase2
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 1
        columna = 1
        graficgridpunt.Item(columna, fila).Value = "    "
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.DarkGray

        fila = 2
        columna = 0
        graficgridpunt.Item(columna, fila).Value = frase3
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 2
        columna = 1
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridpunt.Item(columna, fila).Style.ForeColor = Color.Blue

        fila = 3
        columna = 0
        graficgridpunt.Item(columna, fila).Value = frase4
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 3
        columna = 1
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.Lavender
        graficgridpunt.Item(columna, fila).Style.ForeColor = Color.Blue


        fila = 4
        columna = 0
        graficgridpunt.Item(columna, fila).Value = frase5
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.LightGray

        fila = 4
        columna = 1
        graficgridpunt.Item(columna, fila).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(columna, fila).Style.ForeColor = Color.Blue

        ' Lets the form repaint the grid before a reader starts reading the file.
        Application.DoEvents()

        ' zoom is a code read by dibuja_puntos: 0 is set here, on middle double-click and on
        ' resize, 5 on a forward wheel turn and 6 on a backward turn.
        zoom = 0
        valorrueda = 0


        ' finalizar is cleared before reading so that only a reader run in this load can set it
        ' and trigger the early close below.
        calculadografpunt = False
        finalizar = False

        ' Readers run only when one of these two flags is set. The three ASCII layouts share
        ' modelo_ASCii, and a modelofin matching none of the seven values loads nothing.
        If llamaconvereje = True Or llamarepregrafplan = True Then

            If modelofin = "N,X,Y,Z,C" Then
                modelo_ASCii()
            End If

            If modelofin = "N,Y,X,Z,C" Then
                modelo_ASCii()
            End If


            If modelofin = "Formato Multiple" Then
                modelo_ASCii()
            End If


            If modelofin = "DXF" Then
                modelo_DXF()
            End If


            If modelofin = "LandXML" Then
                modelo_LANDXML()
            End If


            If modelofin = "Google Earth" Then
                modelo_Google()
            End If


            If modelofin = "DC (Trimble)" Then
                modelo_DC()
            End If

        End If

        ' The flag is reset before closing so the next load starts clear, and Exit Sub skips the
        ' initial draw.
        If finalizar = True Then
            finalizar = False
            salir.PerformClick()
            Exit Sub
        End If

        ' Clicking zoomdespla produces the first view once loading has finished.
        zoomdespla.PerformClick()

    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        llamarepregrafpunt = False

        FileClose(numfichmedio)

        Me.Hide()
        Me.Close()

    End Sub

    ''' <summary>
    ''' A middle-button double-click resets the view by setting accion and zoom to 0, redrawing, and
    ''' restoring the cross cursor.
    ''' </summary>
    Private Sub ventapunt_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Panel1.Focus()

            accion = 0
            zoom = 0
            dibuja_puntos()
            ventapunt.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub Formgraficpunt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Panel1.Focus()


    End Sub


    Private Sub formgraficpunt_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The wheel acts only when the pointer is strictly inside ventapunt's bounds. For example,
        ' with Left 27 and Width 500, X must be 28 to 526. A Delta of 0 does nothing.
        If e.Location.X > ventapunt.Left And e.Location.X < ventapunt.Left + ventapunt.Width Then
            If e.Location.Y > ventapunt.Top And e.Location.Y < ventapunt.Top + ventapunt.Height Then


                If e.Delta > 0 Then

                    zoom = 5
                    dibuja_puntos()

                End If

                If e.Delta < 0 Then

                    zoom = 6
                    dibuja_puntos()

                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' For example, with Me.Width 1000 and a grid 250 wide, the grid's Left is 713 and ventapunt is
    ''' 682 wide, ending at 709, so a 4-pixel gap separates them.
    ''' </summary>
    Private Sub formgraficpunt_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

        graficgridpunt.Top = 22
        graficgridpunt.Left = Me.Width - graficgridpunt.Width - 37

        ventapunt.Top = 22
        ventapunt.Left = 27
        ventapunt.Width = Me.Width - 27 - 4 - graficgridpunt.Width - 37
        ventapunt.Height = Me.Height - 150

        ' Panel3 starts 1 pixel above ventapunt's bottom edge so the two overlap, and it is 31
        ' pixels tall.
        Panel3.Top = 22 + ventapunt.Height - 1
        Panel3.Left = 27
        Panel3.Width = ventapunt.Width
        Panel3.Height = 31

        ' Panel2 takes its position and width from ventapunt.
        Panel2.Top = 22 + ventapunt.Height + 28 + 1
        Panel2.Left = 27
        Panel2.Width = ventapunt.Width

        TrackBar1.Left = 3
        TrackBar1.Width = Panel3.Width - 6

        ' This keeps the exit button 100 pixels from Panel2's right edge whatever the form width.
        salir.Left = Panel2.Width - 100

        ' The zoom code is reset to 0 so the redraw only fits the points to the new window size.
        zoom = 0

        dibuja_puntos()

    End Sub

End Class
