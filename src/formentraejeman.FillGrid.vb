' Fills the form's data grid from the records of the file opened as numfichmedio, one row per
' record from number 4 to totmedio, showing element type, station, coordinates, azimuth, length,
' radius and parameter as formatted text. It relies on totmedio and numfichmedio being set
' beforehand, reads each record into regmedioplan, and leaves totregistro at the last row index
' written. cargar_graficos recomputes extents, blanks the proceso labels on convereje and
' repregraf, resets zoom and calls dibuja_planta.
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    Private Sub rellenar_grid()

        ' With fewer than four records there are no grid rows, and RowCount would be zero or
        ' negative.
        If totmedio < 4 Then Exit Sub

        'numero de registros de la ficha de datos
        Datagrid1.RowCount = totmedio - 3

        Dim pp_tipo_med As Integer
        Dim pp_az_med As Double
        Dim pp_radio_med As Double
        Dim pp_longi_med As Double
        Dim pp_param_med As Double
        Dim pp_pk_med As Double
        Dim pp_xx_med As Double
        Dim pp_yy_med As Double
        Dim pcapa2 As String
        Dim pcapa3 As String
        Dim pcapa4 As String
        Dim pcapa5 As String
        Dim pcapa6 As String
        Dim pcapa7 As String
        Dim pcapa8 As String
        Dim pproceso As String = ""

        'totmedio es el total de elementos
        'empezamos en el elemento 4 puesto que los tres primeros se corresponde a los dos ultimos alineacion y regatear y alineacion adicional
        Dim posicion As Integer
        ' Starting at -1 makes the first increment write row 0.
        totregistro = -1
        For posicion = 4 To totmedio
            FileGet(numfichmedio, regmedioplan, posicion)

            pp_tipo_med = regmedioplan.ptipo
            pp_pk_med = regmedioplan.ppk
            pp_xx_med = regmedioplan.pxx
            pp_yy_med = regmedioplan.pyy
            pp_longi_med = regmedioplan.plongi
            pp_az_med = regmedioplan.paz
            pp_radio_med = regmedioplan.pradio
            pp_param_med = regmedioplan.pparam

            ' A type code other than 1, 2 or 3 keeps the previous record's text.
            If pp_tipo_med = 1 Then pproceso = "Recta"
            If pp_tipo_med = 2 Then pproceso = "Arco"
            If pp_tipo_med = 3 Then pproceso = "Clotoide"
            ' The final record never shows a type name.
            If posicion = totmedio Then pproceso = ""

            pcapa4 = Format(pp_pk_med, "0.000000")
            pcapa2 = Format(pp_xx_med, "0.000000")
            pcapa3 = Format(pp_yy_med, "0.000000")
            pcapa5 = Format(pp_longi_med, "0.000000")
            pcapa6 = Format(pp_az_med, "0.000000")
            ' Radius uses five decimals and the other values six.
            pcapa7 = Format(pp_radio_med, "0.00000")
            pcapa8 = Format(pp_param_med, "0.000000")

            'finalmente escribimos en el grid
            totregistro += 1
            ' Column order is type, station, X, Y, azimuth, length, radius, parameter, which
            ' differs from the pcapa numbering.
            Datagrid1(0, totregistro).Value = pproceso
            Datagrid1(1, totregistro).Value = pcapa4
            Datagrid1(2, totregistro).Value = pcapa2
            Datagrid1(3, totregistro).Value = pcapa3
            Datagrid1(4, totregistro).Value = pcapa6
            Datagrid1(5, totregistro).Value = pcapa5
            Datagrid1(6, totregistro).Value = pcapa7
            Datagrid1(7, totregistro).Value = pcapa8
        Next

        'se puede insertar
        Datagrid1.Enabled = True
        Datagrid1.FirstDisplayedScrollingRowIndex = 0
        ' The view scrolls to the top, but the selected cell is the first column of the last row.
        Datagrid1(0, totregistro).Selected = True

        If totmedio > 3 Then oppkini.Enabled = False

    End Sub
    Private Sub cargar_graficos()

        recalcula_MaxMin()
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        ' Zoom is reset so that dibuja_planta starts from the extents just recomputed.
        zoom = 0
        dibuja_planta()

    End Sub
End Class
