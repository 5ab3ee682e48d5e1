' Part of the form that loads a point file and draws its points in ventapunt, beside a five-row
' grid and a point combo box. The Load handler sets the icons and localized text, resets the view
' state, and then calls the loader chosen by modelopun. modelo_ASCii parses a delimited text file
' into the shared arrays matnomcod and matvalxyz, fills ToolComboNP and TrackBar1 so that an index
' there matches a point, and stores the drawing extent in xminpun to ymaxpun. A loader that fails
' or is cancelled sets finalizar, and Load then closes the form. The mouse and resize handlers set
' the zoom code and call dibuja_puntos to redraw.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Icons and text are set first, then the file is loaded, and the status labels are hidden
    ''' last, so a load that ends in closing the form still runs through the whole handler.
    ''' </summary>
    Private Sub formgraficpunto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim valorfil, valorcol As Integer
        Dim regisconfig As New Modul_variables.regisconfig

        ' formatover picks one of two icon sets by resource name. Any other value leaves the AA
        ' names as they were already set.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAlupamenos = "lupamenos-1"
            AAlupamas = "lupamas-1"
            AAlupatot = "lupatot-1"
            AAlupaventa = "lupaventa-1"
            AAmano = "mano-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAcentrar = "fletxa_centre-1"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAfichero = "dataconvert-OEM"
            AAlupamenos = "lupamenos-OEM"
            AAlupamas = "lupamas-OEM"
            AAlupatot = "lupatot-OEM"
            AAlupaventa = "lupaventa-OEM"
            AAmano = "mano-OEM"
            AAconfigura = "configura-OEM"
            AADXF = "dxf-OEM"
            AAcentrar = "fletxa_centre-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If

        ' ResourceManager.GetObject looks up each image by the name chosen above, so the same
        ' assignments serve both icon sets.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ToolCentrar.Image = My.Resources.ResourceManager.GetObject(AAcentrar)
        ToolPrimerPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMenosPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMasPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolUltimoPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolZoomMenos.Image = My.Resources.ResourceManager.GetObject(AAlupamenos)
        ToolZoomMas.Image = My.Resources.ResourceManager.GetObject(AAlupamas)
        ToolZoomTot.Image = My.Resources.ResourceManager.GetObject(AAlupatot)
        ToolZoomVentana.Image = My.Resources.ResourceManager.GetObject(AAlupaventa)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolMedir.Image = My.Resources.ResourceManager.GetObject(AAmedir)

        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons

        ' From here on, an error in this handler skips to the next line instead of stopping the
        ' load.
        On Error Resume Next

        ' The phrases are cleared first so that, under Resume Next, a failed lookup leaves an
        ' empty string rather than text from a previous load. frase20 to frase23 are cleared but
        ' not reloaded here.
        frase0 = "" : frase1 = "" : frase2 = "" : frase3 = "" : frase4 = "" : frase5 = "" : frase6 = "" : frase7 = ""
        frase8 = "" : frase9 = "" : frase10 = "" : frase11 = "" : frase12 = "" : frase13 = "" : frase14 = "" : frase15 = ""
        frase16 = "" : frase17 = "" : frase18 = "" : frase19 = "" : frase20 = "" : frase21 = "" : frase22 = "" : frase23 = ""

        Me.Text = leeretiqueta("grafic_puntos", "me")
        graficgridpunt.Columns(0).HeaderText = leeretiqueta("grafic_puntos", "graficgridpunt_0")
        graficgridpunt.Columns(1).HeaderText = leeretiqueta("grafic_puntos", "graficgridpunt_1")

        ToolFichero.ToolTipText = leeretiqueta("grafic_puntos", "ToolFichero")
        SalirToolStripMenuItem.Text = leeretiqueta("grafic_puntos", "SalirTool")
        ToolCentrar.ToolTipText = leeretiqueta("grafic_puntos", "ToolCentrar")
        ToolComboNP.ToolTipText = leeretiqueta("grafic_puntos", "ToolComboNP")
        ToolPrimerPerfil.ToolTipText = leeretiqueta("grafic_puntos", "ToolPrimerPerfil")
        ToolMenosPerfil.ToolTipText = leeretiqueta("grafic_puntos", "ToolMenosPerfil")
        ToolMasPerfil.ToolTipText = leeretiqueta("grafic_puntos", "ToolMasPerfil")
        ToolUltimoPerfil.ToolTipText = leeretiqueta("grafic_puntos", "ToolUltimoPerfil")
        ToolZoomMenos.ToolTipText = leeretiqueta("grafic_puntos", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("grafic_puntos", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("grafic_puntos", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_puntos", "ToolZoomVentana")
        ToolMedir.ToolTipText = leeretiqueta("grafic_puntos", "ToolMedir")
        ToolConfig.ToolTipText = leeretiqueta("grafic_puntos", "ToolConfig")
        ToolDXF.ToolTipText = leeretiqueta("grafic_puntos", "ToolDXF")
        ImportarCartografíaDeFondoToolStripMenuItem.Text = leeretiqueta("grafic_puntos", "ImportarCartoTool")
        ExportarDXFtoolMenu.Text = leeretiqueta("grafic_puntos", "ExportarCartoTool")

        frase0 = leeretiqueta("grafic_puntos", "frase0")
        frase1 = leeretiqueta("grafic_puntos", "frase1")
        frase2 = leeretiqueta("grafic_puntos", "frase2")
        frase3 = leeretiqueta("grafic_puntos", "frase3")
        frase4 = leeretiqueta("grafic_puntos", "frase4")
        frase5 = leeretiqueta("grafic_puntos", "frase5")
        frase6 = leeretiqueta("grafic_puntos", "frase6")
        frase7 = leeretiqueta("grafic_puntos", "frase7")
        frase8 = leeretiqueta("grafic_puntos", "frase8")
        frase9 = leeretiqueta("grafic_puntos", "frase9")
        frase10 = leeretiqueta("grafic_puntos", "frase10")
        frase11 = leeretiqueta("grafic_puntos", "frase11")
        frase12 = leeretiqueta("grafic_puntos", "frase12")
        frase13 = leeretiqueta("grafic_puntos", "frase13")
        frase14 = leeretiqueta("grafic_puntos", "frase14")
        frase15 = leeretiqueta("grafic_puntos", "frase15")
        frase16 = leeretiqueta("grafic_puntos", "frase16")
        frase17 = leeretiqueta("grafic_puntos", "frase17")
        frase18 = leeretiqueta("grafic_puntos", "frase18")
        frase19 = leeretiqueta("grafic_puntos", "frase19")

        ' The five rows take frase1, frase4, frase5, frase2 and frase3 as captions in column 0.
        ' Column 1 holds the values, with rows 0 to 2 in Lavender and rows 3 and 4 in
        ' LemonChiffon.
        graficgridpunt.RowCount = 5
        valorfil = 0 : valorcol = 0
        graficgridpunt(valorcol, valorfil).Value = frase1
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LightGray
        valorfil = 0 : valorcol = 1
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.Lavender
        graficgridpunt(valorcol, valorfil).Style.ForeColor = Color.Blue
        valorfil = 1 : valorcol = 0
        graficgridpunt(valorcol, valorfil).Value = frase4
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LightGray
        valorfil = 1 : valorcol = 1
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.Lavender
        graficgridpunt(valorcol, valorfil).Style.ForeColor = Color.Blue
        valorfil = 2 : valorcol = 0
        graficgridpunt(valorcol, valorfil).Value = frase5
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LightGray
        valorfil = 2 : valorcol = 1
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.Lavender
        graficgridpunt(valorcol, valorfil).Style.ForeColor = Color.Blue
        valorfil = 3 : valorcol = 0
        graficgridpunt(valorcol, valorfil).Value = frase2
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LightGray
        valorfil = 3 : valorcol = 1
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LemonChiffon
        graficgridpunt(valorcol, valorfil).Style.ForeColor = Color.Blue
        valorfil = 4 : valorcol = 0
        graficgridpunt(valorcol, valorfil).Value = frase3
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LightGray
        valorfil = 4 : valorcol = 1
        graficgridpunt(valorcol, valorfil).Style.BackColor = Color.LemonChiffon
        graficgridpunt(valorcol, valorfil).Style.ForeColor = Color.Blue
        ' Processes pending window messages so the grid and labels are painted before a possibly
        ' long load begins.
        System.Windows.Forms.Application.DoEvents()

        ' The view state is reset before loading, so the first drawing after a load starts from
        ' zoom code 0.
        zoom = 0
        valorrueda = 0
        calculadografpunt = False
        finalizar = False
        ' A loader runs only when one of the two calling flags is set. modelopun must match a name
        ' exactly; an unmatched value loads nothing and leaves finalizar False.
        If llamaconverpunt = True Or llamarepregrafpunt = True Then
            If modelopun = "ASCII" Then modelo_ASCii()
            If modelopun = "DXF" Then modelo_DXF()
            If modelopun = "LandXML" Then modelo_LANDXML()
            If modelopun = "Google Earth" Then modelo_Google()
            If modelopun = "DC (Trimble)" Then modelo_DC()
            If modelopun = "JXL (Trimble)" Then modelo_JXL()
        End If
        ' A loader sets finalizar when the file is empty, when the user cancels or when a
        ' load error occurs. It is cleared before closing so it does not carry into a later
        ' load.
        If finalizar = True Then
            finalizar = False : SalirToolStripMenuItem.PerformClick()
        End If

        ' The four info pairs and the distance label start hidden and empty whatever the load
        ' result.
        ToolText1.Visible = False : ToolInfo1.Visible = False : ToolInfo1.Text = ""
        ToolText2.Visible = False : ToolInfo2.Visible = False : ToolInfo2.Text = ""
        ToolText3.Visible = False : ToolInfo3.Visible = False : ToolInfo3.Text = ""
        ToolText4.Visible = False : ToolInfo4.Visible = False : ToolInfo4.Text = ""
        dinamicDist.Text = "" : dinamicDist.Visible = False
    End Sub
    ''' <summary>
    ''' A middle-button double-click on the drawing resets the zoom code and action to 0, redraws,
    ''' and restores the cross cursor.
    ''' </summary>
    Private Sub ventapunt_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Panel1.Focus() : accion = 0 : zoom = 0
            dibuja_puntos()
            ventapunt.Cursor = Cursors.Cross
        End If
    End Sub
    ''' <summary>
    ''' Form MouseMove fires only over the form's own surface, not over its child controls. Each
    ''' such move puts focus back on Panel1.
    ''' </summary>
    Private Sub formgraficpunto_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub
    Private Sub formgraficpunto_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' The pointer must lie strictly inside the bounds of ventapunt, so a wheel turn on its
        ' edge or elsewhere on the form is ignored.
        If e.Location.X > ventapunt.Left And e.Location.X < ventapunt.Left + ventapunt.Width And e.Location.Y > ventapunt.Top And e.Location.Y < ventapunt.Top + ventapunt.Height Then
            ' Wheel forward sets zoom code 5 and wheel back sets code 6, which dibuja_puntos
            ' reads. A zero Delta does nothing.
            If e.Delta > 0 Then
                zoom = 5
                dibuja_puntos()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_puntos()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lays out the controls from the form size. For example, a 1000 by 700 form with a 300-wide
    ''' grid gives a drawing of 1000-12-4-300-25 = 659 by 700-145 = 555.
    ''' </summary>
    Private Sub formgraficpunto_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ventapunt.Top = 44
        ventapunt.Left = 12
        ventapunt.Width = Me.Width - 12 - 4 - graficgridpunt.Width - 25
        ventapunt.Height = Me.Height - 120 - 25
        Panel3.Width = ventapunt.Width : Panel3.Height = 31
        ' Panel3 sits under the drawing and overlaps it by one pixel (top 44+555-1 = 598 in the
        ' example), with the trackbar filling its width.
        Panel3.Top = ventapunt.Top + ventapunt.Height - 1 : Panel3.Left = 12
        TrackBar1.Left = 0 : TrackBar1.Top = 0 : TrackBar1.Width = Panel3.Width - 2
        graficgridpunt.Top = 44
        ' The grid starts 3 pixels right of the drawing, at 12+659+3 = 674 in the example.
        graficgridpunt.Left = 12 + ventapunt.Width + 3
        ' After each resize the zoom code is set back to 0 before the drawing is redrawn.
        zoom = 0
        dibuja_puntos()
    End Sub
    ''' <summary>
    ''' Reads a text point file into matnomcod (name, extra value) and matvalxyz (X, Y, Z) from
    ''' index 1 upward, with totmedio as the count. Any failure or cancel sets finalizar for the
    ''' Load handler.
    ''' </summary>
    Private Sub modelo_ASCii()
        Dim matcolumna(30), modoagrupapun As String
        Dim lineaentrada1, valor1 As String
        Dim carbus As String
        Dim valorcod As Boolean
        Dim numcol As Integer
        Dim num1 As Integer
        Dim numfila As Integer
        Dim numcodigos As Integer
        Dim cadintrodatos As String
        Dim contacol As Integer
        Dim nummedpunt As New regismediopuntos
        Dim fichero As String
        Dim conta As Integer
        Dim codigos As String
        Dim X, Y, Z As Double
        Dim filinicio As Integer

        ReDim matcadena(100) : Dim matxyz(10, 5) As Double
        Dim matcolumna_def(5) As String

        ' numfichasc is a form field that keeps the number of an earlier load. It is cleared so
        ' that erren2 closes the file only once this load has opened it.
        numfichasc = 0
        On Error GoTo erren2

        ' vcadena1 is loaded with the file path here, so only the error dialog further down can
        ' change it to "cancelar".
        vcadena1 = nompuntostot

        ' A call from conversion takes the five column roles from vcadena111 to vcadena555 and
        ' skips one header line. Otherwise FormMultiple8 is shown, and the roles and skip count
        ' are read from tipodatosal and vcadena3 after it closes.
        If llamaconverpunt = True Then
            tipodatosal(1) = vcadena111
            tipodatosal(2) = vcadena222
            tipodatosal(3) = vcadena333
            tipodatosal(4) = vcadena444
            tipodatosal(5) = vcadena555
            vcadena3 = "1"
        Else
            vcadena3 = "modalidad_1"
            FormMultiple8.ShowDialog()
        End If
10:
        matcolumna_def(1) = tipodatosal(1)
        matcolumna_def(2) = tipodatosal(2)
        matcolumna_def(3) = tipodatosal(3)
        matcolumna_def(4) = tipodatosal(4)
        matcolumna_def(5) = tipodatosal(5)
        ' Val gives 0 for "modalidad_1", so if vcadena3 is left unchanged no line is skipped.
        filinicio = Val(vcadena3)
        'ahora toca el bucle de apertura del fichero ascii y la seleccion del contenido
        numfichasc = FreeFile()
        'ocupamos en el espacio de memoria un lugar para el fichero  ( abierto solo para lectura )
        FileOpen(numfichasc, nompuntostot, OpenMode.Input)
        totmedio = 0 : numfila = 0 : numcodigos = 0
        codigos = ""
        valor1 = ""
        For num1 = 1 To 10
            matcolumna(num1) = " "
        Next num1
        ' A file with no lines at all is reported with frase7 and aborts before any array is
        ' touched.
        If EOF(numfichasc) Then
            mensaje(frase7, "A", frase0, respuesta)
            FileClose(numfichasc) : FileClose(numfichmedio)
            finalizar = True
            Exit Sub
        End If

        Do Until EOF(numfichasc)
55:         lineaentrada1 = LineInput(numfichasc)
            numfila += 1

            ' Lines numbered up to filinicio are skipped; with filinicio = 1 only the first line
            ' is dropped.
            If numfila > filinicio Then
                lineaentrada1 = Trim(lineaentrada1)
                If lineaentrada1 = "" Then GoTo claborarcad
                fichero = Mid(lineaentrada1, 1, 1)
                conta = Asc(fichero)
                If (conta >= 48 And conta <= 57) Or (conta >= 65 And conta <= 90) Or (conta >= 97 And conta <= 122) Then
                    valorcod = True

                End If
                num1 = Len(lineaentrada1)
                ' Lines of one character are skipped as well as empty ones, so they never become
                ' points.
                If num1 = 0 Or num1 = 1 Then GoTo claborarcad
                ' The GoTo loop splits the line into fields. Label 1024 skips separators (space,
                ' comma and any code below 33), and label 1030 builds a field until the next
                ' separator. For example "P1, 100.5 200 12" gives fields P1, 100.5, 200 and 12 in
                ' matcolumna 1 to 4.
                numcol = 1 : contacol = 0 : carbus = ""
1024:           fichero = Mid(lineaentrada1, numcol, 1)
                conta = Asc(fichero)
                If conta = 0 Or fichero = " " Or fichero = "," Or conta < 33 Then
                    numcol += 1
                    If numcol <= num1 Then GoTo 1024
                    GoTo 1034
                End If

                contacol += 1
1030:           fichero = Mid(lineaentrada1, numcol, 1)
                conta = Asc(fichero)
                ' A character with code 0 inside a field is dropped without ending the field.
                If conta = 0 Then GoTo 1032
                If fichero = " " Or fichero = "," Or conta < 33 Then
                    carbus = "" : GoTo 1024
                End If
                carbus += fichero
                ' The partial field is stored after each character, so the slot ends up holding
                ' the whole field. A line with more than 30 fields overflows matcolumna and jumps
                ' to erren2 with error 9.
                matcolumna(contacol) = carbus
1032:           numcol += 1
                If numcol <= num1 Then GoTo 1030

1034:           modoagrupapun = 0 : X = 0 : Y = 0 : Z = 0
                cadintrodatos = ""
                ' Each of the first five fields passes through rutpunto before the roles are
                ' applied.
                For numcol = 1 To 5
                    rutpunto(matcolumna(numcol))
                Next numcol

                ' A line whose fields 2 to 4 all read as 0 is kept in matcadena for the error
                ' dialog but still becomes a point below. More than 100 such lines overflow
                ' matcadena and raise error 9.
                If Val(matcolumna(2)) = 0 And Val(matcolumna(3)) = 0 And Val(matcolumna(4)) = 0 Then
                    numcodigos += 1 : matcadena(numcodigos) = lineaentrada1
                End If

                ' The column roles in matcolumna_def pick the fields: frase1 for the name, X, Y
                ' and Z for coordinates, and frase3 or "extraCodic" for the extra value. A role
                ' that no column has leaves X, Y or Z at 0. A missing field gives " " as the name
                ' and "" as the extra value.
                For contacol = 1 To 5
                    If matcolumna_def(contacol) = frase1 Then codigos = matcolumna(contacol) 'codi 
                    If matcolumna_def(contacol) = "X" Then X = Val(matcolumna(contacol))
                    If matcolumna_def(contacol) = "Y" Then Y = Val(matcolumna(contacol))
                    If matcolumna_def(contacol) = "Z" Then Z = Val(matcolumna(contacol))
                    If matcolumna_def(contacol) = frase3 Or matcolumna_def(contacol) = "extraCodic" Then valor1 = Trim(matcolumna(contacol))
                Next contacol

                ' Every line that survives the skips adds one point, even when its coordinates are
                ' all 0.
                totmedio += 1
                matnomcod(totmedio, 0) = codigos
                matnomcod(totmedio, 1) = valor1
                matvalxyz(totmedio, 0) = X
                matvalxyz(totmedio, 1) = Y
                matvalxyz(totmedio, 2) = Z

            End If
claborarcad:
58:         For num1 = 1 To 10
                matcolumna(num1) = " "
            Next num1
        Loop
        FileClose(numfichasc)
        ' posi passes the number of suspect lines to the error dialog. Choosing cancel there
        ' aborts the load.
        If numcodigos <> 0 Then
            Dim formerrores As New Formerrores_pun_2
            posi = numcodigos
            formerrores.ShowDialog()
            If vcadena1 = "cancelar" Then
                FileClose(numfichasc) : FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If
        End If

        ' The suspect lines are discarded once the dialog is done.
        ReDim matcadena(1)
        ' If every line was skipped, the load is reported as empty just like an empty file.
        If totmedio = 0 Then
            mensaje(frase7, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        ToolComboNP.Items.Clear()
        ' The combo holds names in point order, so combo index i-1 is point i, and the trackbar
        ' range 0 to Count-1 matches those indices.
        For num1 = 1 To totmedio
            ToolComboNP.Items.Add(matnomcod(num1, 0))
        Next num1

        ' rut_busquedaMinMaxXY sets xmin to ymax. A single point, or a zero width or height, is
        ' widened to 30 units; for example xmin = xmax = 500 gives xmax = 530.
        rut_busquedaMinMaxXY()
        If totmedio = 1 Then
            xmax = xmin + 30 : ymax = ymin + 30
        End If
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
        xminpun = xmin : xmaxpun = xmax : yminpun = ymin : ymaxpun = ymax
        ' primerdibujo marks the next drawing as the first one after this load.
        primerdibujo = True : TrackBar1.Minimum = 0 : TrackBar1.Maximum = ToolComboNP.Items.Count - 1
        zoom = 0 : accion = 0

        ToolComboNP.SelectedIndex = 0

        ' Leaving here keeps the normal path from falling into the error handler.
        Exit Sub

erren2:
35474:  contacol = Err.Number
        ' FileClose(0) would close every open file.
        If numfichasc <> 0 Then FileClose(numfichasc)
        ' Error 9 is a subscript out of range, such as too many fields or suspect lines, and is
        ' reported with frase12. Any other error shows its own description. Both cases end the
        ' load with finalizar set.
        If contacol = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
    End Sub
End Class
