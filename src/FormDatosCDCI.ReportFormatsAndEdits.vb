' Writes survey observations to an open VB file channel in several fixed-width text layouts, and
' copies edits made through a context menu on the GridPunt grid back into the point list. The
' report routines read two shared sources: the summary matrix matResumen (rows 1 to cuentaresumen,
' columns 1 to 11) and the zero-based list ListaPtos_ACU. They pad every field through espaciar so
' that the columns line up. An edit starts at a menu handler, which records the current cell and a
' mode string in modocambio; rut_modificaciones then rewrites grid cells, and
' rut_GuardaCambioEnFichero copies each changed cell into the list item with the same row index.
' The channel passed as CanalSalida must already be open for output, since only PrintLine is
' called on it.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Imports Data_Convert.Modul_rutinas
Imports Data_Convert.Modul_variables

Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Prints the matResumen summary block under the frase3 header, then two blank lines, then one
    ''' detail line per ListaPtos_ACU item under the frase4 header built below.
    ''' </summary>
    Private Sub GeneraFormatoCompleto(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, _
                                        ByVal ListaPtos As Collection)
        ' Several of these names are reused as scratch buffers for unrelated fields in the detail
        ' loop; the concatenation order, not the variable names, is what matches the frase4
        ' columns.
        Dim AH, AV, DI, K, CorRef, CorCurv, Est, Pto, cod, PAV, PresAtm, TempAire, PPM, DistCorregida, ComentNivelizacion, ComentOrigen, DesH, DesV, DesD, DesP, StdDesH, StdDesV, StdDesD As String
        Dim aux As String

        aux = "  " + frase3
        PrintLine(CanalSalida, aux)
        aux = "  ------------------------------------------------------------------------------------------------------------------------"
        PrintLine(CanalSalida, aux)
        'primero grabamos la cabecera
        For i = 1 To cuentaresumen
            ' Text columns use "d" to pad on the right to width 10; numeric columns use "a" to pad
            ' on the left and "p" to turn any comma into a dot. A field longer than its width is
            ' kept whole and shifts every later column to the right.
            Est = Trim(matResumen(i, 1)) : espaciar(Est, 10, "d", "t")
            Pto = Trim(matResumen(i, 2)) : espaciar(Pto, 10, "d", "t")
            cod = Trim(matResumen(i, 3)) : espaciar(cod, 10, "d", "t")
            AH = Trim(matResumen(i, 4)) : espaciar(AH, 5, "a", "p")
            AV = Trim(matResumen(i, 5)) : espaciar(AV, 5, "a", "p")
            DI = Trim(matResumen(i, 6)) : espaciar(DI, 9, "a", "p")
            K = Trim(matResumen(i, 7)) : espaciar(K, 9, "a", "p")
            CorRef = Trim(matResumen(i, 8)) : espaciar(CorRef, 10, "a", "p")
            CorCurv = Trim(matResumen(i, 9)) : espaciar(CorCurv, 10, "a", "p")
            PAV = Trim(matResumen(i, 10)) : espaciar(PAV, 9, "a", "p")
            PresAtm = Trim(matResumen(i, 11)) : espaciar(PresAtm, 10, "a", "p")

            aux = "  " + Est + "  " + Pto + "  " + cod + "  " + AH + "  " + AV + "  " + DI + "  " + K + "  " + CorRef + "  " + CorCurv + "  " + PAV + "  " + PresAtm
            PrintLine(CanalSalida, aux)
        Next i
        aux = "" : PrintLine(CanalSalida, aux)
        aux = "" : PrintLine(CanalSalida, aux)

        ' The spacing in this header is aligned by hand to the widths passed to espaciar in the
        ' loop below, so changing a width means re-spacing this text.
        frase4 = "Estación    Nº punto    Código      i(m)   m(m)    cara   AH raw     AV raw      DI raw     K     Cor Ref   Cor Curv   AV" + _
            "        K prisma  Temp. Presión   ppm    Cor Dist     DI        Std Des H   Std Des V   Std Des D"

        aux = "  " + frase4
        PrintLine(CanalSalida, aux)
        aux = "  ------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
        PrintLine(CanalSalida, aux)

        ' Punto_ACU is a shared variable, not a local one, so this loop leaves it holding the last
        ' point of the list.
        For i As Integer = 0 To ListaPtos_ACU.Count - 1
            Punto_ACU = ListaPtos_ACU.Item(i)

            Est = Trim(Punto_ACU.Estacion) : espaciar(Est, 10, "d", "t")
            Pto = Trim(Punto_ACU.Npunto) : espaciar(Pto, 10, "d", "t")
            cod = Trim(Punto_ACU.Codigo) : espaciar(cod, 10, "d", "t")
            ' Format follows the current culture, so on a comma-decimal system 1.5 becomes
            ' "1,500", which the "p" option then rewrites as "1.500".
            AH = Format(Punto_ACU.i, "0.000") : espaciar(AH, 5, "a", "p")
            AV = Format(Punto_ACU.m, "0.000") : espaciar(AV, 5, "a", "p")
            ' From here on the variable names no longer describe their content: ComentNivelizacion
            ' holds cara, DesH holds AVraw, PPM holds Temperatura and TempAire holds ppm.
            ComentNivelizacion = Format(Punto_ACU.cara, "0") : espaciar(ComentNivelizacion, 4, "a", "p")
            ComentOrigen = Format(Punto_ACU.AHraw, "0.0000") : espaciar(ComentOrigen, 9, "a", "p")
            DesH = Format(Punto_ACU.AVraw, "0.0000") : espaciar(DesH, 9, "a", "p")
            DistCorregida = Format(Punto_ACU.DIraw, "0.0000") : espaciar(DistCorregida, 10, "a", "p")
            PresAtm = Format(Punto_ACU.Konstante, "0.000") : espaciar(PresAtm, 6, "a", "p")
            CorRef = Format(Punto_ACU.CorRef, "0.0000") : espaciar(CorRef, 7, "a", "p")
            CorCurv = Format(Punto_ACU.CorCurv, "0.0000") : espaciar(CorCurv, 8, "a", "p")
            DesV = Format(Punto_ACU.AV, "0.0000") : espaciar(DesV, 9, "a", "p")
            K = Format(Punto_ACU.kprisma, "0.000") : espaciar(K, 7, "a", "p")
            PPM = Format(Punto_ACU.Temperatura, "0") : espaciar(PPM, 5, "a", "p")
            PAV = Format(Punto_ACU.presion, "0") : espaciar(PAV, 6, "a", "p")
            TempAire = Format(Punto_ACU.ppm, "0.0") : espaciar(TempAire, 5, "a", "p")
            DesD = Format(Punto_ACU.CorDist, "0.0000") : espaciar(DesD, 10, "a", "p")
            DesP = Format(Punto_ACU.DI, "0.0000") : espaciar(DesP, 10, "a", "p")

            ' A deviation of exactly zero prints as blanks of the same width, so the column stays
            ' aligned but empty; a nonzero 0.04 still prints as "0.0".
            If Punto_ACU.DesviacionH = 0 Then
                StdDesH = ""
            Else
                StdDesH = Format(Punto_ACU.DesviacionH, "0.0")
            End If
            espaciar(StdDesH, 8, "a", "p")
            If Punto_ACU.DesviacionV = 0 Then
                StdDesV = ""
            Else
                StdDesV = Format(Punto_ACU.DesviacionV, "0.0")
            End If
            espaciar(StdDesV, 10, "a", "p")
            If Punto_ACU.DesviacionD = 0 Then
                StdDesD = ""
            Else
                StdDesD = Format(Punto_ACU.DesviacionD, "0.0")
            End If
            espaciar(StdDesD, 10, "a", "p")

            aux = "  " + Est + "  " + Pto + "  " + cod + "  " + AH + "  " + AV + "  " + ComentNivelizacion + "  " + ComentOrigen + "  " + DesH + "  " + DistCorregida + "  " + PresAtm + "  " + CorRef + "  " + CorCurv + "  " + DesV + "  " + K + "  " + PPM + "  " + PAV + "  " + TempAire + "  " + DesD + "  " + DesP + "  " + StdDesH + "  " + StdDesV + "  " + StdDesD
            PrintLine(CanalSalida, aux)

        Next i

        ' Runs once, after every line has been written, passing frase5 and frase0 to mensaje; each
        ' report routine ends with the same call.
        mensaje(frase5, "A", frase0, respuesta)

    End Sub
    ''' <summary>
    ''' Writes only the matResumen summary block, with the same header, widths and separators as the
    ''' first part of GeneraFormatoCompleto, followed by two blank lines.
    ''' </summary>
    Private Sub GeneraFormatoResumido(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, _
                                        ByVal ListaPtos As Collection)
        Dim AH, AV, DI, K, CorRef, CorCurv, Est, Pto, cod, PAV, PresAtm As String
        Dim aux As String

        'primero grabamos la cabecera
        aux = "  " + frase3
        PrintLine(CanalSalida, aux)
        aux = "  ----------------------------------------------------------------------------------------------------------------------"
        PrintLine(CanalSalida, aux)

        For i = 1 To cuentaresumen
            Est = Trim(matResumen(i, 1)) : espaciar(Est, 10, "d", "t")
            Pto = Trim(matResumen(i, 2)) : espaciar(Pto, 10, "d", "t")
            cod = Trim(matResumen(i, 3)) : espaciar(cod, 10, "d", "t")
            AH = Trim(matResumen(i, 4)) : espaciar(AH, 5, "a", "p")
            AV = Trim(matResumen(i, 5)) : espaciar(AV, 5, "a", "p")
            DI = Trim(matResumen(i, 6)) : espaciar(DI, 9, "a", "p")
            K = Trim(matResumen(i, 7)) : espaciar(K, 9, "a", "p")
            CorRef = Trim(matResumen(i, 8)) : espaciar(CorRef, 10, "a", "p")
            CorCurv = Trim(matResumen(i, 9)) : espaciar(CorCurv, 10, "a", "p")
            PAV = Trim(matResumen(i, 10)) : espaciar(PAV, 9, "a", "p")
            PresAtm = Trim(matResumen(i, 11)) : espaciar(PresAtm, 10, "a", "p")

            aux = "  " + Est + "  " + Pto + "  " + cod + "  " + AH + "  " + AV + "  " + DI + "  " + K + "  " + CorRef + "  " + CorCurv + "  " + PAV + "  " + PresAtm
            PrintLine(CanalSalida, aux)
        Next i
        aux = "" : PrintLine(CanalSalida, aux)
        aux = "" : PrintLine(CanalSalida, aux)

        mensaje(frase5, "A", frase0, respuesta)

    End Sub

    ''' <summary>
    ''' Writes one line per matResumen row with no header, using 16-character station and point
    ''' fields and reordering the matrix columns as 1, 2, 6, 7, 8, 5, 4, 3.
    ''' </summary>
    Private Sub GeneraFormatoTopcalnuevo(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, _
                                        ByVal ListaMedia As Collection)

        Dim Act, Est, ComentOrigen, Pto, cod, PAV, PresAtm, ComentNivelizacion, Dato9, Dato11 As String
        Dim aux As String

        'primero grabamos la cabecera
        For i = 1 To cuentaresumen
            Est = Trim(matResumen(i, 1)) : espaciar(Est, 16, "d", "t")
            Pto = Trim(matResumen(i, 2)) : espaciar(Pto, 16, "d", "t")
            ' Column 3 is right-aligned to 16 characters with no comma replacement, unlike the
            ' numeric columns, which use "p".
            ComentOrigen = Trim(matResumen(i, 3)) : espaciar(ComentOrigen, 16, "a", "t")
            Act = Trim(matResumen(i, 4)) : espaciar(Act, 5, "a", "p")
            PAV = Trim(matResumen(i, 5)) : espaciar(PAV, 5, "a", "p")
            cod = Trim(matResumen(i, 6)) : espaciar(cod, 8, "a", "p")
            ComentNivelizacion = Trim(matResumen(i, 7)) : espaciar(ComentNivelizacion, 8, "a", "p")
            PresAtm = Trim(matResumen(i, 8)) : espaciar(PresAtm, 9, "a", "p")
            Dato9 = Trim(matResumen(i, 9)) : espaciar(Dato9, 9, "a", "p")
            Dato11 = Trim(matResumen(i, 11)) : espaciar(Dato11, 9, "a", "p")

            ' No leading spaces are added here, so each line starts at the first character, unlike
            ' the other layouts, which indent by two spaces.
            aux = Est + "  " + Pto + "  " + cod + "  " + ComentNivelizacion + "  " + PresAtm + "  " + PAV + "  " + Act + "  " + ComentOrigen
            PrintLine(CanalSalida, aux)

        Next i
        mensaje(frase5, "A", frase0, respuesta)

    End Sub
    ''' <summary>
    ''' Produces a line-typed text file: a version line, one "B F" line with fixed values, a line
    ''' holding a single space, then "S" and "E" lines built from matResumen.
    ''' </summary>
    Private Sub GeneraFormatoMDTnuevo(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, ByVal ListaMedia As Collection)

        Dim aux As String
        Dim Max, x, AH, AV, DIS As Double
        Dim i As Integer
        Dim EstAct, est, ord, alt, codigo, entrada, entradanueva, ordenadaestpro, cadAH, cadAV, cadDIS As String

        ' The first row's column 1 is read before the loop, so matResumen must hold at least one
        ' row.
        EstAct = Trim(matResumen(1, 1))
        aux = "# Versión: 2"
        PrintLine(CanalSalida, aux)
        aux = "B F " & EstAct & " 1000.000 1000.000 100.000 1.00000000 "
        PrintLine(CanalSalida, aux)
        aux = " " : PrintLine(CanalSalida, aux)
        ' Holds the previous row's column 2 value; it is declared as String but initialised from
        ' 0, so it starts as "0", and the first row emits an S line unless its column 2 is exactly
        ' "0".
        Dim ordenadaest As String = 0

        For i = 1 To cuentaresumen
            EstAct = Trim(matResumen(i, 1))
            est = Trim(matResumen(i, 2))
            codigo = Trim(matResumen(i, 3))
            ' Each numeric column passes through rutpunto before Val; Val reads only a dot as the
            ' decimal separator and stops at the first other character, so an unconverted "12,5"
            ' would yield 12.
            entrada = matResumen(i, 4) : rutpunto(entrada) : max = Val(entrada)
            entrada = matResumen(i, 5) : rutpunto(entrada) : x = Val(entrada)
            entrada = matResumen(i, 6) : rutpunto(entrada) : AH = Val(entrada)
            entrada = matResumen(i, 7) : rutpunto(entrada) : AV = Val(entrada)
            entrada = matResumen(i, 8) : rutpunto(entrada) : DIS = Val(entrada)

            ' An S line is written whenever column 2 differs from the previous row, so rows must
            ' be grouped by that value: rows A, A, B give S, E, E, S, E, while A, B, A give three
            ' S lines. Each S line carries the current row's column 1 and its column 4 with three
            ' decimals.
            If ordenadaest <> est Then
                ordenadaest = est
                ord = EstAct
                entradanueva = Format(max, "0.000") : espaciar(entradanueva, 5, "a", "p")
                aux = "S " & ord & " " & entradanueva & " 0.0000"
                PrintLine(CanalSalida, aux)
            End If
            ordenadaestpro = est
            cadAH = Format(AH, "0.0000") : espaciar(cadAH, 6, "a", "p")
            cadAV = Format(AV, "0.0000") : espaciar(cadAV, 6, "a", "p")
            cadDIS = Format(DIS, "0.0000") : espaciar(cadDIS, 6, "a", "p")
            alt = Format(x, "0.000") : espaciar(alt, 5, "a", "p")
            ' The code field is right-aligned to 16 characters; the " " option leaves any commas
            ' untouched.
            codigo = codigo : espaciar(codigo, 16, "a", " ")

            ' Each E line repeats column 2 and gives columns 6, 7 and 8 with four decimals, then
            ' column 5 with three decimals.
            aux = "E " & ordenadaestpro & " " & cadAH & " " & cadAV & " " & cadDIS & " " & alt & " " & codigo
            PrintLine(CanalSalida, aux)

        Next i

        mensaje(frase5, "A", frase0, respuesta)

    End Sub

    '********************************************************************************************************************************************
    '******************************      Rutinas para modificar datos mediante el menu del cursor       *********************************************
    '********************************************************************************************************************************************
    Private Sub SoloEste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoloEste.Click

        ' Each of the four menu handlers records the grid's current cell and a mode literal, then
        ' delegates; the value that gets applied comes from the context menu's first item, not
        ' from the handler.
        Dim RowIndex, ColIndex As Integer
        RowIndex = GridPunt.CurrentCell.RowIndex
        ColIndex = GridPunt.CurrentCell.ColumnIndex
        modocambio = "SoloEste"  'es un cambio de un solo punto

        rut_modificaciones(RowIndex, ColIndex)

    End Sub
    Private Sub TodosLosPuntos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TodosLosPuntos.Click

        Dim RowIndex, ColIndex As Integer
        RowIndex = GridPunt.CurrentCell.RowIndex
        ColIndex = GridPunt.CurrentCell.ColumnIndex
        modocambio = "TodosLosPuntosMismoValor"  'es un cambio de todos los puntos con el valor actual 

        rut_modificaciones(RowIndex, ColIndex)

    End Sub
    Private Sub TodosLosPuntosColumna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TodosLosPuntosColumna.Click

        Dim RowIndex, ColIndex As Integer
        RowIndex = GridPunt.CurrentCell.RowIndex
        ColIndex = GridPunt.CurrentCell.ColumnIndex
        modocambio = "TodaLaColumna"  'es un cambio de todo la columna 

        rut_modificaciones(RowIndex, ColIndex)

    End Sub
    Private Sub PuntosSeleccionados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PuntosSeleccionados.Click

        Dim RowIndex, ColIndex As Integer
        RowIndex = GridPunt.CurrentCell.RowIndex
        ColIndex = GridPunt.CurrentCell.ColumnIndex
        modocambio = "PuntosSeleccionados"  'es un cambio de puntos seleccionados

        rut_modificaciones(RowIndex, ColIndex)

    End Sub

    ''' <summary>
    ''' Pads cadena in place to at least num characters: "a" adds spaces on the left, "d" adds them
    ''' on the right, and any other tipo pads nothing; longer input is never cut. For example, "1,5"
    ''' with width 5, "a" and "p" becomes "  1.5".
    ''' </summary>
    Private Sub espaciar(ByRef cadena As String, ByVal num As Integer, Optional ByVal tipo As String = "d", Optional ByVal rutpun As String = " ")

        If tipo = "a" Then ' ajusta por la derecha 
            Do While Len(cadena) < num ' rellena con espacios por la izda para cuadrar columnas
                cadena = " " + cadena
            Loop
        End If

        If tipo = "d" Then ' ajusta por la izquierda
            Do While Len(cadena) < num
                cadena = cadena + " " ' rellena con espacios por la drcha para cuadrar columnas
            Loop
        End If

        ' The comma replacement runs after padding; callers pass "t" or " " for text fields so
        ' that commas inside codes or names are kept.
        If rutpun = "p" Then ' ponemos punto decimal 
            For j = 1 To Len(cadena)
                If Mid(cadena, j, 1) = "," Then Mid(cadena, j, 1) = "."
            Next
        End If

    End Sub

    ''' <summary>
    ''' Does nothing until gridpuntcargado is set. The mode strings compared here must match the
    ''' literals set by the menu handlers exactly. An unmatched mode changes no cells but still
    ''' locks the column and runs the process list.
    ''' </summary>
    Private Sub rut_modificaciones(ByVal fila As Integer, ByVal columna As Integer)
        Dim nuevovalor As String
        Dim Chr13 As String = ""

        ''confirmamos que esta cargado el datagrid2 
        If gridpuntcargado = True Then
            ' The text of the first menu item is taken as the new value in every mode.
            nuevovalor = Me.ContextMenu1.Items(0).Text ' cogemos el valor del menu del raton que lleva el nuevo valor
            '**********************************************************************
            If modocambio = "SoloEste" Then ' es un punto 
                GridPunt.Item(columna, fila).Value = nuevovalor
                ' Each changed row is copied into ListaPtos_ACU at the same index, so grid rows
                ' must stay in the list's order; after reordering the grid, values would be
                ' written into the wrong points.
                rut_GuardaCambioEnFichero(fila, columna)
            End If

            If modocambio = "TodosLosPuntosMismoValor" Then
                ' guardamos una copia del valor del punto actual para buscar los puntos con ese valor, para modificarlos con el nuevo 
                valoranterior = CStr(GridPunt.Item(columna, fila).Value)
                ' llegamos al punto y comprobamos si es al valor buscado para poder cambiar su valor
                For a As Integer = 0 To GridPunt.RowCount - 1
                    ' The cell's Object value is compared with a string at run time; the clicked
                    ' row itself matches and is rewritten too.
                    If GridPunt.Item(columna, a).Value = valoranterior Then
                        ' para modificar el valor del punto
                        GridPunt.Item(columna, a).Value = nuevovalor
                        rut_GuardaCambioEnFichero(a, columna)
                    End If
                Next a
            End If

            If modocambio = "TodaLaColumna" Then
                ' recorremos toda la columna y cambiamos los valores
                For b As Integer = 0 To GridPunt.RowCount - 1
                    ' para modificar el valor del punto
                    GridPunt.Item(columna, b).Value = nuevovalor
                    rut_GuardaCambioEnFichero(b, columna)
                Next b
            End If

            If modocambio = "PuntosSeleccionados" Then
                ' recorremos la lista de puntos seleccionados y cambiamos los valores

                For c As Integer = 0 To GridPunt.RowCount - 1
                    ' Selection is checked cell by cell in the current column only, so a row that
                    ' is selected through another column is skipped.
                    If GridPunt.Item(columna, c).Selected = True Then
                        ' para modificar el valor del punto
                        GridPunt.Item(columna, c).Value = nuevovalor
                        rut_GuardaCambioEnFichero(c, columna)
                    End If

                Next c

            End If

            GridPunt.Columns(columna).ReadOnly = True

            ' Runs once per menu action, after every cell in that action has been written back,
            ' not once per cell.
            ejecutar_lista_procesos_modificaciones()
            '**********************************************************************

        End If

    End Sub
    ''' <summary>
    ''' Copies one grid cell into the list item at index fila; only columns 1 to 5, 10, 14, 15 and
    ''' 16 are mapped, so edits in other columns change the grid alone. Numeric columns go through
    ''' Val, which yields 0 for non-numeric text and stops at a comma, so "12,5" is stored as 12.
    ''' </summary>
    Private Sub rut_GuardaCambioEnFichero(ByVal fila As Integer, ByVal columna As Integer)

        Punto_ACU = ListaPtos_ACU.Item(fila)

        If columna = 1 Then
            Punto_ACU.Estacion = GridPunt.Item(columna, fila).Value
        End If
        If columna = 2 Then
            Punto_ACU.Npunto = GridPunt.Item(columna, fila).Value
        End If
        If columna = 3 Then
            Punto_ACU.Codigo = GridPunt.Item(columna, fila).Value
        End If
        If columna = 4 Then
            Punto_ACU.i = Val(GridPunt.Item(columna, fila).Value)
        End If
        If columna = 5 Then
            Punto_ACU.m = Val(GridPunt.Item(columna, fila).Value)
        End If
        If columna = 10 Then
            Punto_ACU.Konstante = Val(GridPunt.Item(columna, fila).Value)
        End If
        If columna = 14 Then 'K PRISMA
            Punto_ACU.kprisma = Val(GridPunt.Item(columna, fila).Value)
        End If
        If columna = 15 Then 'TEMEPERATURA
            Punto_ACU.Temperatura = Val(GridPunt.Item(columna, fila).Value)
        End If
        If columna = 16 Then 'PRESION
            Punto_ACU.presion = Val(GridPunt.Item(columna, fila).Value)
        End If

        ' Storing the item back keeps the list in step even when Punto_ACU holds a copy of the
        ' element rather than a reference to it.
        ListaPtos_ACU.Item(fila) = Punto_ACU

    End Sub


End Class
