Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

#Region "Menú contextual de GridPunt (como en FormDatosCDCI)"

    Private Sub GridPunt_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridPunt.CellContentClick
        'si se desmarca o marca una lectura se recalculan medias y desviaciones
        If completado = True Then ejecutar_lista_procesos_modificaciones()
    End Sub

    ''' <summary>
    ''' Prepares the context menu for the clicked cell: item 0 carries its value, items 2 to 4 edit
    ''' one point and item 5 the selected ones. Only editable columns open it.
    ''' </summary>
    Private Function rut_prepara_menu(ByVal fila As Integer, ByVal columna As Integer) As Boolean
        Dim cadena As String
        ' Editable columns are 1 to 5, 10 and 14 to 16, the same set rut_GuardaCambioEnFichero
        ' stores. Because OrElse short-circuits, a header row (fila -1) or a header column never
        ' reaches GridPunt.Item. The clicked cell must also be selected.
        If fila < 0 OrElse Not (columna >= 1 And columna <= 5 Or columna = 10 Or (columna >= 14 And columna <= 16)) OrElse
           GridPunt.Item(columna, fila).Selected = False Then
            ' Items 0 and 1 are not touched when the menu is refused. Returning False stops the
            ' double-click handler from showing it.
            For k As Integer = 2 To 5
                ContextMenu1.Items(k).Enabled = False
            Next
            Return False
        End If
        ' numceldasselec counts selected cells in the clicked column only. Since the clicked cell
        ' is selected here, the count is at least 1.
        numceldasselec = 0
        For cuenta As Integer = 0 To GridPunt.RowCount - 1
            If GridPunt.Item(columna, cuenta).Selected = True Then numceldasselec += 1
        Next cuenta
        cadena = CStr(GridPunt.Item(columna, fila).Value)
        rutpunto(cadena)
        ' rut_modificaciones reads this text back as the new value. Whatever item 0 holds when a
        ' mode item is clicked is what gets written.
        ContextMenu1.Items(0).Text = cadena
        ' With one selected cell, items 2 to 4 are active and item 5 is not. With two or more,
        ' only item 5 is active.
        ContextMenu1.Items(2).Enabled = (numceldasselec = 1)
        ContextMenu1.Items(3).Enabled = (numceldasselec = 1)
        ContextMenu1.Items(4).Enabled = (numceldasselec = 1)
        ContextMenu1.Items(5).Enabled = (numceldasselec > 1)
        Return True
    End Function

    ''' <summary>
    ''' Preparing the menu happens here. Showing it happens in GridPunt_MouseClick.
    ''' </summary>
    Private Sub GridPunt_CellMouseUp(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles GridPunt.CellMouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then rut_prepara_menu(e.RowIndex, e.ColumnIndex)
    End Sub

    ''' <summary>
    ''' The menu is shown whenever the grid has rows, even when rut_prepara_menu returned False. In
    ''' that case items 2 to 5 are disabled.
    ''' </summary>
    Private Sub GridPunt_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridPunt.MouseClick
        'con el boton derecho sale el menu de la celda pulsada
        If e.Button = System.Windows.Forms.MouseButtons.Right And GridPunt.RowCount > 0 Then ContextMenu1.Show(GridPunt, e.Location)
    End Sub

    ''' <summary>
    ''' Unlike the right click, a double click uses the current cell and shows the menu only when
    ''' rut_prepara_menu accepts that cell.
    ''' </summary>
    Private Sub GridPunt_DoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridPunt.MouseDoubleClick
        If GridPunt.CurrentCell Is Nothing Then Exit Sub
        If rut_prepara_menu(GridPunt.CurrentCell.RowIndex, GridPunt.CurrentCell.ColumnIndex) Then
            GridPunt.Focus()
            ContextMenu1.Show(GridPunt, e.Location)
        End If
    End Sub

    Private Sub GridPunt_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridPunt.MouseMove
        If ListAyuda.Visible = True Then ListAyuda.Visible = False
    End Sub

    ''' <summary>
    ''' One handler serves the form, Page2 and gridCoordenadas, so a click on the coordinates grid
    ''' itself also hides it.
    ''' </summary>
    Private Sub FormCalTop_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick, Page2.MouseClick, gridCoordenadas.MouseClick
        'un clic fuera de ellos cierra la ayuda y las coordenadas
        ListAyuda.Visible = False
        gridCoordenadas.Visible = False
    End Sub

    ''' <summary>
    ''' The mode strings set by these four handlers must match the literals tested in
    ''' rut_modificaciones exactly, or no row is changed.
    ''' </summary>
    Private Sub SoloEste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoloEste.Click
        modocambio = "SoloEste"  'es un cambio de un solo punto
        rut_modificaciones(GridPunt.CurrentCell.RowIndex, GridPunt.CurrentCell.ColumnIndex)
    End Sub

    Private Sub TodosLosPuntos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TodosLosPuntos.Click
        modocambio = "TodosLosPuntosMismoValor"  'todos los puntos con el valor actual
        rut_modificaciones(GridPunt.CurrentCell.RowIndex, GridPunt.CurrentCell.ColumnIndex)
    End Sub

    Private Sub TodosLosPuntosColumna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TodosLosPuntosColumna.Click
        modocambio = "TodaLaColumna"  'toda la columna
        rut_modificaciones(GridPunt.CurrentCell.RowIndex, GridPunt.CurrentCell.ColumnIndex)
    End Sub

    Private Sub PuntosSeleccionados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PuntosSeleccionados.Click
        modocambio = "PuntosSeleccionados"  'los puntos seleccionados
        rut_modificaciones(GridPunt.CurrentCell.RowIndex, GridPunt.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Writes the value of menu item 0 into the cells the mode names, stores them in the reading
    ''' and recalculates.
    ''' </summary>
    Private Sub rut_modificaciones(ByVal fila As Integer, ByVal columna As Integer)
        Dim nuevovalor As String
        If gridpuntcargado = False Then Exit Sub
        nuevovalor = ContextMenu1.Items(0).Text
        ' The old value is read before the loop, so every comparison uses the value from before
        ' any cell was overwritten. For example, with rows "A","B","A", current row 0 and new
        ' value "C", rows 0 and 2 change.
        valoranterior = CStr(GridPunt.Item(columna, fila).Value)
        For a As Integer = 0 To GridPunt.RowCount - 1
            ' TodaLaColumna rewrites every row. PuntosSeleccionados tests selection in this column
            ' only.
            If (modocambio = "SoloEste" And a = fila) Or
               (modocambio = "TodosLosPuntosMismoValor" And CStr(GridPunt.Item(columna, a).Value) = valoranterior) Or
               modocambio = "TodaLaColumna" Or
               (modocambio = "PuntosSeleccionados" And GridPunt.Item(columna, a).Selected) Then
                GridPunt.Item(columna, a).Value = nuevovalor
                ' Each changed row is stored at once, so ListaPtos_ACU matches the grid before the
                ' recalculation.
                rut_GuardaCambioEnFichero(a, columna)
            End If
        Next a
        ' The edited column is left read-only after the change.
        GridPunt.Columns(columna).ReadOnly = True
        ' Only the recalculation chain runs. The points are not read again from their source.
        ejecutar_lista_procesos_modificaciones()
    End Sub

    ''' <summary>
    ''' Text columns are stored as typed. Numeric columns go through Val, so "1,5" is stored as 1.
    ''' The row index must match the list index in ListaPtos_ACU.
    ''' </summary>
    Private Sub rut_GuardaCambioEnFichero(ByVal fila As Integer, ByVal columna As Integer)
        Dim valor As String = CStr(GridPunt.Item(columna, fila).Value)
        Punto_ACU = ListaPtos_ACU.Item(fila)
        Select Case columna
            Case 1 : Punto_ACU.Estacion = valor
            Case 2 : Punto_ACU.Npunto = valor
            Case 3 : Punto_ACU.Codigo = valor
            Case 4 : Punto_ACU.i = Val(valor)
            Case 5 : Punto_ACU.m = Val(valor)
            Case 10 : Punto_ACU.Konstante = Val(valor)
            Case 14 : Punto_ACU.kprisma = Val(valor)
            Case 15 : Punto_ACU.Temperatura = Val(valor)
            Case 16 : Punto_ACU.presion = Val(valor)
        End Select
        ' The item is stored back at the same index even when the column matches no case.
        ListaPtos_ACU.Item(fila) = Punto_ACU
    End Sub

    ''' <summary>
    ''' Shows the station of the current reading and the point it measures (X, Y, h): the station
    ''' from the file, the point from the angles and the distance, as
    ''' calcular_parametros_adicionales_2 does.
    ''' </summary>
    Private Sub Coordenadas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coordenadas.Click
        Dim zenit As Double
        If GridPunt.CurrentCell Is Nothing Then Exit Sub
        Punto_ACU = ListaPtos_ACU.Item(GridPunt.CurrentCell.RowIndex)
        Dim cota As Double
        ' If no station row matches, X, Y and the height stay 0.
        xtraz = 0 : ytraz = 0
        For i As Integer = 1 To totEstaciones
            If Trim(mat_estaciones(i, 1)) = Trim(Punto_ACU.Estacion) Then
                xtraz = Val(mat_estaciones(i, 2))
                ytraz = Val(mat_estaciones(i, 3))
                cota = Val(mat_estaciones(i, 4))
                Exit For
            End If
        Next
        gridCoordenadas.RowCount = 2
        gridCoordenadas.Item(0, 0).Value = Trim(Punto_ACU.Estacion)
        gridCoordenadas.Item(1, 0).Value = Format(xtraz, "0.000")
        gridCoordenadas.Item(2, 0).Value = Format(ytraz, "0.000")
        gridCoordenadas.Item(3, 0).Value = Format(cota, "0.000")
        ' conversion_cen_pi fills zenit from AVraw. Math.Cos and Math.Sin then treat zenit as
        ' radians.
        conversion_cen_pi(Punto_ACU.AVraw, zenit)
        pktraz = 0
        aztraz = Punto_ACU.AHraw
        ' For example, DIraw 100, kprisma 0 and zenit 0.1 give longitraz 99.500 here. The height
        ' below adds 9.983 to cota + i - m.
        longitraz = (Punto_ACU.DIraw + Punto_ACU.kprisma) * Math.Cos(zenit)
        ' analiza_recta receives the station as origin through xtraz, ytraz, aztraz and longitraz.
        ' Its xsal and ysal are shown in row 1.
        analiza_recta()
        gridCoordenadas.Item(0, 1).Value = Trim(Punto_ACU.Npunto)
        gridCoordenadas.Item(1, 1).Value = Format(xsal, "0.000")
        gridCoordenadas.Item(2, 1).Value = Format(ysal, "0.000")
        gridCoordenadas.Item(3, 1).Value = Format(cota + Punto_ACU.i - Punto_ACU.m + (Punto_ACU.DIraw + Punto_ACU.kprisma) * Math.Sin(zenit), "0.000")
        ' The panel is placed with its right edge on the grid's right edge and 5 pixels above the
        ' grid.
        gridCoordenadas.Left = GridPunt.Left + GridPunt.Width - gridCoordenadas.Width
        gridCoordenadas.Top = GridPunt.Top - gridCoordenadas.Height - 5
        gridCoordenadas.Visible = True
        gridCoordenadas.BringToFront()
        gridCoordenadas.CurrentCell = Nothing
        gridCoordenadas.ClearSelection()
    End Sub

    ''' <summary>
    ''' The help list opens and closes on the same button. Its ten phrases are reloaded each time it
    ''' opens.
    ''' </summary>
    Private Sub ayuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ayuda.Click
        ListAyuda.Left = ayuda.Left + ayuda.Width - ListAyuda.Width
        ListAyuda.Top = ayuda.Top - ListAyuda.Height - 5
        If Not ListAyuda.Visible Then
            ListAyuda.Items.Clear()
            ListAyuda.Items.AddRange(New Object() {fraseA1, fraseA2, fraseA3, fraseA4, fraseA5, fraseA6, fraseA7, fraseA8, fraseA9, fraseA10})
            ListAyuda.Visible = True
        Else
            ListAyuda.Visible = False
        End If
    End Sub

#End Region

End Class
