' Loads and re-evaluates survey observations for this form. On load it sets localized captions,
' then reads the last folder used and three tolerances from fixed records of a random-access
' configuration file. Choosing a .dc or .jxl file runs a pipeline: read the point records, group
' repeated pointings, compute derived values and the standard deviation, then fill the points grid
' and the summary grid. Checking or unchecking all rows reruns only the calculation and
' grid-filling steps on the list already loaded. The steps pass data through the shared list
' ListaPtos_ACU and through globals set by the path and extension helpers, so they must run in the
' order given.
Imports System
Partial Public Class FormDatosCDCI
    Inherits Form

    ''' <summary>
    ''' Runs once when the form loads; it also leaves save and apply disabled until a file has
    ''' produced points.
    ''' </summary>
    Private Sub FormDatosCDCI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim rCfg As regisconfig = Nothing
        Dim longitud_registro As Integer
        Dim Num_reg As Integer
        Dim ugsdc As Color
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        Me.Text = leeretiqueta("datos_CDCI", "me")
        Label1.Text = leeretiqueta("datos_CDCI", "Label1")
        salir.Text = leeretiqueta("datos_CDCI", "salir")
        aplicar.Text = leeretiqueta("datos_CDCI", "aplicar")

        guardar.Text = leeretiqueta("datos_CDCI", "guardar")

        GridEst.Columns(0).HeaderText = leeretiqueta("datos_CDCI", "GridEst_0")
        GridEst.Columns(1).HeaderText = leeretiqueta("datos_CDCI", "GridEst_1")
        GridEst.Columns(2).HeaderText = leeretiqueta("datos_CDCI", "GridEst_2")

        GridPunt.Columns(0).HeaderText = leeretiqueta("datos_CDCI", "GridPunt_0")
        GridPunt.Columns(1).HeaderText = leeretiqueta("datos_CDCI", "GridPunt_1")
        GridPunt.Columns(2).HeaderText = leeretiqueta("datos_CDCI", "GridPunt_2")
        GridPunt.Columns(3).HeaderText = leeretiqueta("datos_CDCI", "GridPunt_3")
        GridPunt.Columns(6).HeaderText = leeretiqueta("datos_CDCI", "GridPunt_6")

        frase0 = leeretiqueta("datos_CDCI", "frase0")
        frase1 = leeretiqueta("datos_CDCI", "frase1")
        frase2 = leeretiqueta("datos_CDCI", "frase2")
        frase3 = leeretiqueta("datos_CDCI", "frase3")
        frase4 = leeretiqueta("datos_CDCI", "frase4")
        frase5 = leeretiqueta("datos_CDCI", "frase5")
        frase6 = leeretiqueta("datos_CDCI", "frase6")
        frase7 = leeretiqueta("datos_CDCI", "frase7")
        frase8 = leeretiqueta("datos_CDCI", "frase8")

        fraseA1 = leeretiqueta("datos_CDCI", "fraseA1")
        fraseA2 = leeretiqueta("datos_CDCI", "fraseA2")
        fraseA3 = leeretiqueta("datos_CDCI", "fraseA3")
        fraseA4 = leeretiqueta("datos_CDCI", "fraseA4")
        fraseA5 = leeretiqueta("datos_CDCI", "fraseA5")
        fraseA6 = leeretiqueta("datos_CDCI", "fraseA6")
        fraseA7 = leeretiqueta("datos_CDCI", "fraseA7")
        fraseA8 = leeretiqueta("datos_CDCI", "fraseA8")
        fraseA9 = leeretiqueta("datos_CDCI", "fraseA9")
        fraseA10 = leeretiqueta("datos_CDCI", "fraseA10")

        ' Every record is Len(rCfg) bytes long, so FileGet with record number 40 or 46 reads that
        ' fixed slot. Record 40 holds the last folder used by this form, and record 46 holds the
        ' distance, horizontal and vertical tolerances.
        longitud_registro = Len(rCfg)
        Num_reg = FreeFile()
        FileOpen(Num_reg, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud_registro)
        FileGet(Num_reg, rCfg, 40)
        ultimadireccionCDCI = Trim(rCfg.cs3)
        FileGet(Num_reg, rCfg, 46)
        TolDist = rCfg.cd1
        TolHz = rCfg.cd2
        TolV = rCfg.cd3

        FileClose(Num_reg)

        ' boto_3 is the image used while a button is disabled, and boto_1 is the image used once a
        ' file has yielded points.
        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.boto_3
        guardar.ForeColor = Drawing.Color.White
        aplicar.Enabled = False
        aplicar.BackgroundImage = My.Resources.boto_3
        aplicar.ForeColor = Drawing.Color.White
        textK.Text = "1"

    End Sub

    Private Sub eligeACU_Click(sender As Object, e As EventArgs) Handles eligeACU.Click

        Dim filtro As String
        Dim longitud_registro As Integer
        Dim Num_reg As Integer
        Dim orde As String
        Dim ugsdc As Color
        Dim rCfg As regisconfig = Nothing

        ' When points are already loaded, the user is asked before they are replaced. A reply of 7
        ' leaves everything as it was, and a reply of 6 clears the list, the summary array and
        ' both grids. Any other reply carries on without clearing.
        If ListaPtos_ACU.Count > 0 Then
            mensaje(frase7, "SN", frase0, respuesta)
            If respuesta = 7 Then
                Exit Sub
            ElseIf respuesta = 6 Then
                ListaPtos_ACU.Clear()
                matResumen.Initialize()
                GridEst.RowCount = 0
                GridPunt.RowCount = 0
            End If
        End If

        filtro = "Fichero DC(*.dc)|*.dc|Fichero JXL(*.jxl)|*.jxl|Todos los Archivos(*.*)|*.*"
        dialogoACU.Reset()
        dialogoACU.Filter = filtro
        dialogoACU.InitialDirectory = ultimadireccionCDCI
        If dialogoACU.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The name helpers read nomantmenu and return their results in solonom, solopath and
            ' termin. nomantmenu is therefore reset to the full file name before each call.
            nomfichACU = dialogoACU.FileName
            nomantmenu = nomfichACU
            halla_solo_nom2()
            nomACU.Text = solonom
            nomantmenu = nomfichACU
            halla_solo_path()
            ultimadireccionCDCI = solopath

            nomantmenu = nomfichACU
            halla_terminacion()
            orde = termin
            ' The extension is compared case-insensitively. Any other extension runs no reader, so
            ' the button state below follows whatever the list already holds.
            If UCase(orde) = "DC" Then ejecutar_lista_procesos()
            If UCase(orde) = "JXL" Then ejecutar_lista_procesos_JXL()

            If ListaPtos_ACU.Count > 0 Then
                guardar.Enabled = True
                guardar.BackgroundImage = My.Resources.boto_1
                guardar.ForeColor = Drawing.Color.White
                aplicar.Enabled = True
                aplicar.BackgroundImage = My.Resources.boto_1
                aplicar.ForeColor = Drawing.Color.White
            Else
                guardar.Enabled = False
                guardar.BackgroundImage = My.Resources.boto_3
                aplicar.Enabled = False
                aplicar.BackgroundImage = My.Resources.boto_3
            End If

        End If
        ' Record 40 is written back even when the dialog is cancelled. In that case it stores the
        ' folder read at load or taken from the previous choice.
        longitud_registro = Len(rCfg)
        Num_reg = FreeFile()
        FileOpen(Num_reg, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud_registro)
        FileGet(Num_reg, rCfg, 40)
        rCfg.cs3 = Trim(ultimadireccionCDCI)
        FilePut(Num_reg, rCfg, 40)

        FileClose(Num_reg)

    End Sub

    Private Sub salir_Click(sender As Object, e As EventArgs) Handles salir.Click
        Me.Hide()
    End Sub

    Private Sub guardar_Click(sender As Object, e As EventArgs) Handles guardar.Click
        Dim filtro As String
        filtro = "Formato Completo (*.asc)|*.asc|Formato Resumido (*.asc)|*.asc|Formato Topcal (*.obs)|*.obs|Formato MDT (*.lea)|*.lea"
        dialogoSalva.Reset()
        dialogoSalva.InitialDirectory = camino
        dialogoSalva.Filter = filtro ' descripcion inclusión filtro
        If dialogoSalva.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomfichSalva = dialogoSalva.FileName
            ' FilterIndex is 1-based, so tipofich is 1 for full, 2 for summary, 3 for Topcal and 4
            ' for MDT format. imprimir is then called with that value and nomfichSalva set.
            tipofich = dialogoSalva.FilterIndex

            imprimir()

        End If

    End Sub

    Private Sub ayuda_Click(sender As Object, e As EventArgs) Handles ayuda.Click

        ' Places the help list right-aligned with the help button and 5 pixels above it, before
        ' toggling it.
        ListAyuda.Left = ayuda.Left + ayuda.Width - ListAyuda.Width
        ListAyuda.Top = ayuda.Top - ListAyuda.Height - 5

        ' Each time the list is shown it is refilled with the ten help phrases read at load; a
        ' second click hides it.
        If Not ListAyuda.Visible Then
            ListAyuda.Visible = True
            ListAyuda.Items.Clear()
            ListAyuda.Items.Add(fraseA1)
            ListAyuda.Items.Add(fraseA2)
            ListAyuda.Items.Add(fraseA3)
            ListAyuda.Items.Add(fraseA4)
            ListAyuda.Items.Add(fraseA5)
            ListAyuda.Items.Add(fraseA6)
            ListAyuda.Items.Add(fraseA7)
            ListAyuda.Items.Add(fraseA8)
            ListAyuda.Items.Add(fraseA9)
            ListAyuda.Items.Add(fraseA10)

        Else
            ListAyuda.Visible = False
        End If

    End Sub

    Private Sub desmarcaTot_Click(sender As Object, e As EventArgs) Handles desmarcaTot.Click
        Dim j As Integer
        If GridPunt.RowCount = 0 Then Exit Sub
        ' The current cell is moved to column 1, away from the check column, before every check
        ' value is set. The grid is sized to one row per loaded point so that each index j exists.
        GridPunt.CurrentCell = GridPunt(1, 0)
        GridPunt.RowCount = ListaPtos_ACU.Count
        For j = 0 To ListaPtos_ACU.Count - 1
            GridPunt(0, j).Value = False
        Next
        GridPunt(1, 0).Selected = False
        ' Only the calculations and grids are rerun. Reading and grouping are not repeated, so
        ' point names keep any suffixes already given.
        ejecutar_lista_procesos_modificaciones()
    End Sub

    Private Sub marcaTot_Click(sender As Object, e As EventArgs) Handles marcaTot.Click
        Dim j As Integer
        If GridPunt.RowCount = 0 Then Exit Sub
        GridPunt.CurrentCell = GridPunt(1, 0)
        GridPunt.RowCount = ListaPtos_ACU.Count
        For j = 0 To ListaPtos_ACU.Count - 1
            GridPunt(0, j).Value = True
        Next
        GridPunt(1, 0).Selected = False
        ejecutar_lista_procesos_modificaciones()
    End Sub

    Private Sub ejecutar_lista_procesos()
        ' Full pipeline for a newly chosen DC file. Grouping must follow reading, and the grids
        ' are filled only after the values they show are computed.
        Dim autom As Boolean = True
        ListaPtos_ACU.Clear()
        realizar_lecturas_puntos()
        comprobacion_errores_tomapuntos()
        calcular_parametros_adicionales()

        calcular_DesviacionTipica()
        llenar_gridPunt(autom)
        calcular_parametros_GridEst()
        llenar_gridEst()
    End Sub

    Private Sub ejecutar_lista_procesos_modificaciones()
        ' Same calculation chain as the full pipeline, but without rereading the file; it passes
        ' False to llenar_gridPunt where the full pipeline passes True.
        Dim autom As Boolean = False
        calcular_parametros_adicionales()

        calcular_DesviacionTipica()
        llenar_gridPunt(autom)
        calcular_parametros_GridEst()
        llenar_gridEst()
    End Sub

    ''' <summary>
    ''' Reads the chosen file twice. The first pass counts lines to validate the file and size the
    ''' progress bar, and the second pass dispatches each line by its first two characters.
    ''' </summary>
    Private Sub realizar_lecturas_puntos()
        Dim cadena As String 'guarda la linea completa
        Dim posicion As String
        Dim contadblestastion As Integer = 0
        Dim contador As Integer
        Dim maximo As Integer = 0
        Dim Num_reg As Integer

        Num_reg = FreeFile()
        FileOpen(Num_reg, nomfichACU, OpenMode.Input)

        Do While Not EOF(Num_reg)
            cadena = LineInput(Num_reg)
            ' D9 and 79 lines are the point records; a file with none of them is rejected before
            ' any parsing.
            If Mid(cadena, 1, 2) = "D9" Or Mid(cadena, 1, 2) = "79" Then
                contadblestastion += 1
            End If

            ' maximo bounds the progress bar. A line found in both lists below (00NM, D2 or 77)
            ' adds 2, so three such lines give 6.
            If Mid(cadena, 1, 4) = "00NM" Or Mid(cadena, 1, 2) = "D2" Or Mid(cadena, 1, 2) = "E0" Or Mid(cadena, 1, 2) = "E1" Or Mid(cadena, 1, 2) = "77" Or Mid(cadena, 1, 2) = "D9" Then
                maximo += 1

            End If
            If Mid(cadena, 1, 4) = "00NM" Or Mid(cadena, 1, 2) = "D2" Or Mid(cadena, 1, 2) = "02" Or Mid(cadena, 1, 2) = "07" Or Mid(cadena, 1, 2) = "77" Or Mid(cadena, 1, 2) = "79" Then
                maximo += 1
            End If
        Loop
        FileClose(Num_reg)
        ' With no point records, a message is shown and nothing is parsed, so the list stays
        ' empty.
        If contadblestastion = 0 Then
            mensaje(frase2, "A", frase0, respuesta)
            guardar.Enabled = False
            guardar.BackgroundImage = My.Resources.boto_3
        Else
            progreso1.Minimum = 0
            progreso1.Maximum = maximo
            progreso1.Value = 0
            contador = 0
            Num_reg = FreeFile()
            FileOpen(Num_reg, nomfichACU, OpenMode.Input)

            Do While Not EOF(Num_reg)
                cadena = LineInput(Num_reg)
                posicion = Mid(cadena, 1, 2)
                ' Each recognised prefix advances the progress bar once and goes to its handler.
                ' E0 and 02 share procesar_Est_i, E1 and 07 share procesar_refomision, and D9 and
                ' 79 share procesar_Puntos. Case "00" matches any line starting with 00, not only
                ' 00NM.
                Select Case posicion
                    Case "00"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Unidades(cadena)
                    Case "E0"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Est_i(cadena)
                    Case "E1"
                        contador += 1
                        progreso1.Value = contador
                        procesar_refomision(cadena)
                    Case "77"
                        contador += 1
                        progreso1.Value = contador
                        procesar_mprisma_Kprisma(cadena)
                    Case "D9"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Puntos(cadena)
                    Case "D2"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Presion_Temp_K(cadena)
                    Case "00"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Unidades(cadena)
                    Case "02"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Est_i(cadena)
                    Case "07"
                        contador += 1
                        progreso1.Value = contador
                        procesar_refomision(cadena)
                    Case "77"
                        contador += 1
                        progreso1.Value = contador
                        procesar_mprisma_Kprisma(cadena)
                    Case "79"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Puntos(cadena)
                    Case "D2"
                        contador += 1
                        progreso1.Value = contador
                        procesar_Presion_Temp_K(cadena)
                End Select
            Loop
            ' The bar is reset once the file has been parsed.
            progreso1.Value = 0
            FileClose(Num_reg)

        End If
    End Sub

    ''' <summary>
    ''' Looks for runs of consecutive observations that share station and point number but whose
    ''' pointings differ. Each run is passed to sufija_puntos with a letter suffix, from its first
    ''' index to its last.
    ''' </summary>
    Private Sub comprobacion_errores_tomapuntos()
        Dim I As Integer
        ' 64 is one below the character code of A. The first run therefore gets "_A", the second
        ' "_B", and so on.
        Dim punteretes As Integer = 64
        Dim nombre, nombrenew As String
        Dim AHb4, AVb4, AHa4, AVa4, dife, difsuma, difsuma2 As Double
        Dim letae As Integer
        Dim letap As String
        Dim Estacion_Antes, Npunto_Antes As String
        Dim Estacion_Despues, Npunto_Despues As String
        Dim AHraw_a, AVraw_a, AHraw_b, AVraw_b As Double
        Dim estadentror As Boolean = False
        Dim puntosencontrados, puntosrepetidos As Double
        Dim FPR As Integer
        Dim punterobase As Integer

        ' With fewer than two observations there is no pair to compare.
        If ListaPtos_ACU.Count < 2 Then
            Exit Sub
        End If

        Punto_ACU = ListaPtos_ACU.Item(0)
        Estacion_Antes = Punto_ACU.Estacion
        Npunto_Antes = Punto_ACU.Npunto
        nombre = Punto_ACU.Codigo
        AHb4 = Punto_ACU.AHraw
        AVb4 = Punto_ACU.AVraw
        For I = 1 To ListaPtos_ACU.Count - 1
            Punto_ACU = ListaPtos_ACU.Item(I)
            Estacion_Despues = Punto_ACU.Estacion
            Npunto_Despues = Punto_ACU.Npunto
            AHa4 = Punto_ACU.AHraw
            AVa4 = Punto_ACU.AVraw

            ' Only consecutive observations with the same trimmed station and point number are
            ' compared by angle.
            If Trim(Estacion_Despues) = Trim(Estacion_Antes) And Trim(Npunto_Despues) = Trim(Npunto_Antes) Then ' entonces puede que se trate de un puntero.

                ' The horizontal difference is the smaller of the two calcula_dif_ang results for
                ' directions 1 and -1. A value above 190 is replaced by its distance from 200, so
                ' 199.95 becomes 0.05 and readings half a circle apart count as the same pointing.
                calcula_dif_ang(AHa4, AHb4, 1, dife)
                difsuma = dife
                calcula_dif_ang(AHa4, AHb4, -1, dife)
                difsuma2 = dife
                If difsuma < difsuma2 Then
                    puntosencontrados = difsuma
                Else
                    puntosencontrados = difsuma2
                End If
                If puntosencontrados > 190 Then
                    puntosencontrados = puntosencontrados - 200
                    If puntosencontrados < 0 Then puntosencontrados = -puntosencontrados
                End If

                ' Vertical readings of 200 or more are folded to 400 minus the reading before
                ' comparing, so 302.3 becomes 97.7.
                If AVa4 < 200 Then
                    AHraw_a = AVa4
                Else
                    AHraw_a = 400 - AVa4
                End If


                If AVb4 < 200 Then
                    AHraw_b = AVb4
                Else
                    AHraw_b = 400 - AVb4
                End If

                calcula_dif_ang(AHraw_a, AHraw_b, 1, dife)
                difsuma = dife
                calcula_dif_ang(AHraw_a, AHraw_b, -1, dife)
                difsuma2 = dife
                If difsuma < difsuma2 Then
                    puntosrepetidos = difsuma
                Else
                    puntosrepetidos = difsuma2
                End If
                ' When both differences are under 0.2, the observation repeats the same pointing
                ' and the pair simply moves on.
                If (puntosencontrados < 0.2 And puntosrepetidos < 0.2) Then
                    Estacion_Antes = Estacion_Despues
                    Npunto_Antes = Npunto_Despues

                    AHb4 = AHa4
                    AVb4 = AVa4

                Else

                    ' A differing pointing while a run is open closes that run at the previous
                    ' observation.
                    If estadentror Then

                        estadentror = False
                        FPR = I - 1
                        punteretes = punteretes + 1
                        letap = "_" & Chr(punteretes)
                        sufija_puntos(ListaPtos_ACU, punterobase, FPR, letap)

                        I = I - 1
                        Punto_ACU = ListaPtos_ACU.Item(I)
                        Estacion_Antes = Punto_ACU.Estacion
                        Npunto_Antes = Punto_ACU.Npunto
                        AHb4 = Punto_ACU.AHraw
                        AVb4 = Punto_ACU.AVraw
                    Else

                        ' With no run open, a differing pointing starts a run at the current
                        ' observation.
                        estadentror = True
                        punterobase = I
                        Estacion_Antes = Estacion_Despues
                        Npunto_Antes = Npunto_Despues
                        AHb4 = AHa4
                        AVb4 = AVa4

                    End If
                End If
            Else
                ' A change of station or point number closes any open run in the same way,
                ' stepping back so the current observation is examined again.
                If estadentror Then
                    estadentror = False
                    FPR = I - 1
                    punteretes = punteretes + 1
                    letap = "_" & Chr(punteretes)
                    sufija_puntos(ListaPtos_ACU, punterobase, FPR, letap)

                    I = I - 1
                    Punto_ACU = ListaPtos_ACU.Item(I)
                    Estacion_Antes = Punto_ACU.Estacion
                    Npunto_Antes = Punto_ACU.Npunto
                    AHb4 = Punto_ACU.AHraw
                    AVb4 = Punto_ACU.AVraw
                Else
                    Estacion_Antes = Estacion_Despues
                    Npunto_Antes = Npunto_Despues
                    AHb4 = AHa4
                    AVb4 = AVa4
                End If
            End If
        Next I
        ' A run still open at the end of the list is closed the same way.
        If estadentror Then
            punteretes = punteretes + 1
            letap = "_" & Chr(punteretes)
            sufija_puntos(ListaPtos_ACU, punterobase, ListaPtos_ACU.Count - 1, letap)
        End If

    End Sub

End Class
