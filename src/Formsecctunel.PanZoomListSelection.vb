' Drives the section editor form: Enter-key focus jumps, grid row selection, panning and zooming
' of the drawing area with a live cursor coordinate readout, the template folder choice saved to
' the config file, and the loading of .sec files into row tables. Picking a section in ListSec
' parses the file into matfilasTot, and cargar_matfilas then either copies every row into matfilas
' (version 1 files) or enables the layer controls and calls actualizar_listaCap (version 2 files),
' where ListCap later copies one bracketed group. The handlers share form-level state: increx,
' increy and escala set the view that pinta_sec draws, totmedio bounds the working rows, selactual
' and capactual name what is loaded, and cambios triggers a save prompt before anything is
' replaced. The remaining handlers swap button images on hover.
Partial Public Class Formsecctunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' tipotraz is re-read from Combo2 on every keypress, so Enter moves focus to Combo3 only while
    ''' the trace type currently reads "Arc FR".
    ''' </summary>
    Private Sub TextR_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextR.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And tipotraz = "Arc FR" Then
            Combo3.Focus()
        End If
    End Sub
    ''' <summary>
    ''' For "Línea PD" the perimeter box is the last input, so Enter goes straight to Boton1.
    ''' </summary>
    Private Sub TextP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextP.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And tipotraz = "Línea PD" Then
            Boton1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Completes the "Arc FR" Enter chain TextR, then Combo3, then Boton1.
    ''' </summary>
    Private Sub Combo3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And tipotraz = "Arc FR" Then
            Boton1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Scans rows 0 to totmedio for a selected first-column cell; the last match wins, and registro
    ''' keeps its previous value when the click selected only cells in other columns.
    ''' </summary>
    Private Sub grid1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid1.CellClick
        For i = 0 To totmedio
            If grid1.Item(0, i).Selected = True Then
                registro = i
            End If
        Next
        pinta_sec()
    End Sub
    Private Sub desplamasv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplamasv.Click
        ' Offsets are in pixels and each step is one drawing unit at the current scale, so at
        ' escala 10 a click shifts the view by 10 pixels.
        increy = increy - (1.0! * escala)
        pinta_sec()
    End Sub
    Private Sub desplamenosv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplamenosv.Click
        increy = increy + (1.0! * escala)
        pinta_sec()
    End Sub
    Private Sub desplamash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles desplamash.Click
        increx = increx - (1.0! * escala)
        pinta_sec()
    End Sub
    Private Sub desplamenosh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplamenosh.Click
        increx = increx + (1.0! * escala)
        pinta_sec()
    End Sub
    Private Sub zoommenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoommenos.Click
        ' Halving is allowed only while the result stays at or above 2.5, so from the default 10
        ' the scale can go to 5 and then 2.5, and a further click does nothing.
        If escala / 2 >= 2.5 Then
            escala = escala / 2.0!
            pinta_sec()
        End If
    End Sub
    Private Sub zoommas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoommas.Click
        ' The guard tests three times the scale while the step doubles it: from 10, the checks 30,
        ' 60 and 120 pass (giving 20, 40, 80), and at 80 the check 240 exceeds 160, so 80 is the
        ' largest scale reachable from the default.
        If escala * 3 <= 160 Then
            escala = escala * 2.0!
            pinta_sec()
        End If
    End Sub
    Private Sub centrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles centrar.Click
        ' Puts the drawing origin at the centre of ventagraf and restores scale 10, the value the
        ' zoom limits above count from.
        increx = ventagraf.Width / 2
        increy = ventagraf.Height / 2
        escala = 10.0!
        pinta_sec()
    End Sub
    Private Sub ventagraf_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventagraf.MouseMove
        ' Inverts the drawing transform: X is (pixel - increx) / escala, and Y is measured from
        ' the bottom edge because screen Y grows downward; with Height 400, increx = increy = 200,
        ' escala 10 and the mouse at (250, 100), the readout is 5.00 and 10.00.
        coordenadax = (e.X - increx) / escala
        textcoorx.Text = Format(coordenadax, "##0.00")
        coordenaday = (ventagraf.Height - e.Y - increy) / escala
        textcoory.Text = Format(coordenaday, "##0.00")
        ' Lets the two text boxes repaint while the mouse keeps moving.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Stores the template folder in dataconvert.cfg, a random-access file whose record length is
    ''' the size of the regisconfig structure.
    ''' </summary>
    Private Sub eligecarpeta_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles eligecarpeta.Click
        Dim l1 As Integer
        Dim i As Integer
        Dim regisconfig1 As regisconfig
        regisconfig1 = Nothing
        FolderDialog1.SelectedPath = direccionplantillas
        If FolderDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Assigning carpetaselec.Text raises TextChanged, which reloads the section list from
            ' the new folder.
            carpetaselec.Text = FolderDialog1.SelectedPath
            direccionplantillas = FolderDialog1.SelectedPath
        End If
        ' The record is read, only its cs3 field is replaced and it is written back to the same
        ' slot 39, so the other fields of that record keep their stored values; this runs even
        ' when the dialog is cancelled and then rewrites the unchanged path.
        l1 = Len(regisconfig1)
        i = FreeFile()
        FileOpen(i, direccionbase + "\dataconvert.cfg" _
        , OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, l1)
        FileGet(i, regisconfig1, 39)
        regisconfig1.cs3 = direccionplantillas
        FilePut(i, regisconfig1, 39)
        FileClose(i)
    End Sub
    Private Sub carpetaselec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles carpetaselec.TextChanged
        ' The section list follows the folder text, including the assignment made in
        ' eligecarpeta_Click.
        actualizar_lista()
    End Sub
    Private Sub eligecarpeta_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles eligecarpeta.MouseLeave
        ' The normal image is looked up by the resource name held in AAcarpeta, while the hover
        ' image is a fixed resource.
        eligecarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligecarpeta_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligecarpeta.MouseMove
        eligecarpeta.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub Formsecctunel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Hovering over the form body pulls keyboard focus to Panel1.
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Loads the selected section file into matfilasTot; a blank selection does nothing.
    ''' </summary>
    Private Sub ListSec_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListSec.SelectedIndexChanged
        Dim palabra1(10) As String
        Dim car As String
        Dim contcar As Integer
        Dim l1 As String
        Dim l2 As Integer
        Dim car2 As Integer
        Dim carm As Integer
        Dim parte As String
        If Trim(ListSec.Text) = "" Then
        Else
            ' Editing is disabled and the buttons greyed until cargar_matfilas or a layer pick
            ' re-enables them.
            GrupDat.Enabled = False
            borrar.BackgroundImage = My.Resources.boto_3
            editar.BackgroundImage = My.Resources.boto_3
            guardar.BackgroundImage = My.Resources.boto_3
            Boton1.BackgroundImage = My.Resources.boto_3
            ' Reply 7 drops pending changes, 6 saves them, and any other reply leaves cambios set;
            ' the save uses Ver and selactual, which still describe the previously loaded section
            ' because the new file's header has not been read yet.
            If cambios = True Then
                Call mensaje(frase17, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    cambios = False
                ElseIf respuesta = 6 Then
                    cambios = False
                    If Ver = 1 Then
                        Dim scaparecer1 As String
                        ' ListSec.Text is captured before the save and reassigned afterwards so
                        ' the section just picked stays selected.
                        scaparecer1 = ListSec.Text
                        Guardar_Seccion(selactual)
                        ListSec.Text = scaparecer1
                    End If
                    If Ver = 2 Then
                        'primero guarda la capa actual
                        Dim scaparecer1 As String
                        scaparecer1 = ListCap.Text
                        Guardar_Capa(scaparecer1)
                        ListCap.Text = scaparecer1
                        Dim scaparecer2 As String
                        scaparecer2 = ListSec.Text
                        Guardar_Seccion(selactual)
                        ListSec.Text = scaparecer2
                    End If
                End If
            End If
            Dim cfich1 As String
            cfich1 = carpetaselec.Text + "\" + ListSec.Text + ".sec"
            numfichasc = FreeFile()
            FileOpen(numfichasc, cfich1, OpenMode.Input)
            ' -1 means no rows; each data line increments before storing, so after n lines the
            ' count is n - 1.
            totmedioTot = -1
            Dim c1 As Integer

            c1 = 0
            Do While Not EOF(numfichasc)
                l1 = LineInput(numfichasc)
                c1 = c1 + 1
                l2 = Len(l1)
                If c1 = 1 Then
                    ' The first line is the header and marks version 2 when it ends in "_V2";
                    ' short lines are padded so Mid never starts below position 1, e.g. "A"
                    ' becomes "A   " and reads as version 1.
                    If Len(l1) < 3 Then
                        l1 = l1 + "   "
                    End If
                    If Mid(l1, Len(l1) - 2, 3) = "_V2" Then
                        Ver = 2
                    Else
                        Ver = 1
                    End If
                Else
                    ' An empty data line stops the reading; lines after it are not loaded.
                    If l2 = 0 Then
                        Exit Do
                    End If
                    ' Splits the line into words separated by spaces or any character with a code
                    ' below 33; the outer loop skips separators and the inner loop builds one word
                    ' in palabra1(contcar), jumping back to sigue5 at the next separator without
                    ' consuming it. Example: "P1 A 3.5 -2" gives words 1 to 4 as "P1", "A", "3.5",
                    ' "-2".
                    car2 = 1
                    contcar = 0
                    parte = ""
                    Do
                        car = Mid(l1, car2, 1)
                        carm = Asc(car)
                        If car = " " Or carm < 33 Then
                            car2 = car2 + 1
                            If car2 <= l2 Then
                                GoTo sigue5
                            Else
                                Exit Do
                            End If
                        End If
                        contcar = contcar + 1
                        Do
                            car = Mid(l1, car2, 1)
                            carm = Asc(car)
                            If car = " " Or carm < 33 Then
                                parte = ""
                                GoTo sigue5
                            End If
                            parte = parte + car
                            palabra1(contcar) = parte
                            car2 = car2 + 1
                            If car2 > l2 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
sigue5:
                    Loop
                    Dim idN As String = ""
                    Dim Punto1X As String = ""
                    Dim Punto1Y As String = ""
                    Dim radio As String = ""
                    Dim ang1 As String = ""
                    Dim ang2 As String = ""
                    Dim radio1 As String = ""
                    'Lec punto 1
                    For i = 1 To 8
                        ' rutina_punto reads and rewrites the shared field palabra, so each word
                        ' is passed in through it and the result stored back.
                        palabra = palabra1(i)
                        rutina_punto()
                        palabra1(i) = palabra

                    Next
                    ' Words 1 and 2 joined by a space form the row id; a one-word layer heading
                    ' such as "[Sup]" becomes "[Sup] " with a trailing space, which is why the
                    ' layer search trims before comparing. Words 3 to 8 fill columns 2 to 7.
                    idN = palabra1(1) & " " & palabra1(2)
                    Punto1X = palabra1(3)
                    Punto1Y = palabra1(4)
                    radio = palabra1(5)
                    ang1 = palabra1(6)
                    ang2 = palabra1(7)
                    radio1 = palabra1(8)

                    totmedioTot = totmedioTot + 1
                    matfilasTot(totmedioTot, 1) = idN
                    matfilasTot(totmedioTot, 2) = Punto1X
                    matfilasTot(totmedioTot, 3) = Punto1Y
                    matfilasTot(totmedioTot, 4) = radio
                    matfilasTot(totmedioTot, 5) = ang1
                    matfilasTot(totmedioTot, 6) = ang2
                    matfilasTot(totmedioTot, 7) = radio1
                    For i = 1 To 8
                        ' Clears the words so a shorter next line does not inherit values from
                        ' this one.
                        palabra1(i) = ""
                    Next

                End If
            Loop
            FileClose(numfichasc)
            Call cargar_matfilas()

        End If
    End Sub
    ''' <summary>
    ''' Version 1 files copy every row into the working table and disable the layer controls;
    ''' version 2 files leave totmedio at -1 so the grid starts empty until a layer is picked in
    ''' ListCap. selactual records the section name used by later saves.
    ''' </summary>
    Private Sub cargar_matfilas()
        If Ver = 1 Then
            For c = 0 To totmedioTot
                matfilas(c, 1) = matfilasTot(c, 1)
                matfilas(c, 2) = matfilasTot(c, 2)
                matfilas(c, 3) = matfilasTot(c, 3)
                matfilas(c, 4) = matfilasTot(c, 4)
                matfilas(c, 5) = matfilasTot(c, 5)
                matfilas(c, 6) = matfilasTot(c, 6)
                matfilas(c, 7) = matfilasTot(c, 7)
            Next
            totmedio = totmedioTot
            GrupDat.Enabled = True
            GrupSuper.Enabled = False
            nuevoCap.Enabled = False
            nuevoCap.BackgroundImage = My.Resources.boto_3
            renomCap.Enabled = False
            renomCap.BackgroundImage = My.Resources.boto_3
            eliminarCap.Enabled = False
            eliminarCap.BackgroundImage = My.Resources.boto_3
            ListCap.Items.Clear()

            borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            borrar.ForeColor = Color.White
            editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
            guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White
            Boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            Boton1.ForeColor = Color.White
            selactual = ListSec.Text
            Call llenar_grid()
        End If
        If Ver = 2 Then
            actualizar_listaCap()
            GrupSuper.Enabled = True
            nuevoCap.Enabled = True
            nuevoCap.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            nuevoCap.ForeColor = Color.White
            renomCap.Enabled = True
            renomCap.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            renomCap.ForeColor = Color.White
            eliminarCap.Enabled = True
            eliminarCap.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            eliminarCap.ForeColor = Color.White
            totmedio = -1
            selactual = ListSec.Text
            Call llenar_grid()
        End If
    End Sub
    ''' <summary>
    ''' On pending changes, reply 6 saves the layer held in capactual (the one being left) and then
    ''' the section, restoring the newly picked layer name afterwards.
    ''' </summary>
    Private Sub ListCap_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListCap.SelectedIndexChanged
        Dim palabra1(10) As String
        If cambios = True Then
            Call mensaje(frase21, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            ElseIf respuesta = 6 Then
                cambios = False
                Dim scaparecer1 As String
                Dim scaparecer2 As String
                scaparecer1 = ListCap.Text
                scaparecer2 = capactual
                Guardar_Capa(scaparecer2)
                scaparecer2 = ListSec.Text
                Guardar_Seccion(scaparecer2)
                ListCap.Text = scaparecer1
            End If
        End If
        'Busca en matfilasTot
        For ii = 0 To totmedioTot
            ' Copies the rows after the matching heading up to the next id starting with "["; with
            ' ids "[A] ", "p1", "p2", "[B] " and "[A]" picked, rows 1 and 2 go to matfilas 0 and 1
            ' and totmedio ends at 1. For the last layer the copy runs to totmedioTot, and if no
            ' heading matches totmedio keeps its previous value.
            If Trim(matfilasTot(ii, 1)) = Trim(ListCap.Text) Then
                totmedio = -1
                For j = ii + 1 To totmedioTot
                    If Mid(Trim(matfilasTot(j, 1)), 1, 1) = "[" Then
                        GoTo sigue1
                    End If
                    totmedio = totmedio + 1
                    matfilas(totmedio, 1) = matfilasTot(j, 1)
                    matfilas(totmedio, 2) = matfilasTot(j, 2)
                    matfilas(totmedio, 3) = matfilasTot(j, 3)
                    matfilas(totmedio, 4) = matfilasTot(j, 4)
                    matfilas(totmedio, 5) = matfilasTot(j, 5)
                    matfilas(totmedio, 6) = matfilasTot(j, 6)
                    matfilas(totmedio, 7) = matfilasTot(j, 7)
                Next
            End If
        Next
sigue1:
        GrupDat.Enabled = True
        borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        borrar.ForeColor = Color.White
        editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        editar.ForeColor = Color.White
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White
        Boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Boton1.ForeColor = Color.White
        capactual = ListCap.Text
        Call llenar_grid()
    End Sub
    ''' <summary>
    ''' Clears columns 1 to 6 of working rows 0 to 30, redraws the grid, sets the row count to
    ''' empty, and resets the type combos and input boxes to their first entry and "0".
    ''' </summary>
    Private Sub nuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'limpia fichas número de 0 a 30
        For i = 0 To 30
            matfilas(i, 1) = ""
            matfilas(i, 2) = ""
            matfilas(i, 3) = ""
            matfilas(i, 4) = ""
            matfilas(i, 5) = ""
            matfilas(i, 6) = ""
        Next
        'pone a cero el contador de filas del grid
        'pone el tipo de gráfico al primero de la lista para que quede en blanco
        Call llenar_grid()
        totmedio = -1
        Combo2.SelectedIndex = 0
        Combo2.Focus()
        Combo3.SelectedIndex = 0
        'pone a cero los valores de los controles para la inserción de nuevos elementos que van debajo del grid
        TextH.Text = "0" 'coord x 
        TextV.Text = "0" 'coord y
        TextP.Text = "0" 'perímetro
        TextAng.Text = "0" 'angulo
        TextR.Text = "0" 'radio
    End Sub
    ''' <summary>
    ''' FormSelec_1 is shown with vcadena1 and vcadena2 as its title and prompt and returns the name
    ''' in vcadena3; an empty name does nothing.
    ''' </summary>
    Private Sub nuevoCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nuevoCap.Click
        Dim cfich1 As String
        Dim linea As String
        vcadena1 = "Nueva Superficie"
        vcadena2 = "Nombre : "
        FormSelec_1.ShowDialog()
        If Trim(vcadena3) = "" Then
        ElseIf Trim(vcadena3) <> "" Then
            ' Names longer than 18 characters are cut to 16, so a 20-character name keeps 16 while
            ' one of 17 or 18 stays whole.
            If Len(vcadena3) > 18 Then
                vcadena3 = Mid(vcadena3, 1, 16)
            End If
            Dim scaparecer As String
            scaparecer = ListSec.Text
            cfich1 = carpetaselec.Text + "\" + ListSec.Text + ".sec"
            numfichasc = FreeFile()
            FileOpen(numfichasc, cfich1, OpenMode.Append)
            ' The new layer is just a bracketed heading line appended to the end of the section
            ' file.
            linea = "[" & Trim(vcadena3) & "]"
            PrintLine(numfichasc, linea)
            FileClose(numfichasc)

            ' Reloads the section list and reselects the same section by matching item text, then
            ' refreshes the layer list.
            Call actualizar_lista()
            For ii = 0 To ListSec.Items.Count - 1
                linea = ListSec.Items(ii)
                If scaparecer = linea Then
                    ListSec.SelectedIndex = ii
                End If
            Next
            Call actualizar_listaCap()
        End If
    End Sub
    Private Sub cerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Disables editing, greys the four action buttons and redraws the grid.
        GrupDat.Enabled = False
        borrar.BackgroundImage = My.Resources.boto_3
        editar.BackgroundImage = My.Resources.boto_3
        guardar.BackgroundImage = My.Resources.boto_3
        Boton1.BackgroundImage = My.Resources.boto_3
        Call llenar_grid()
    End Sub
    Private Sub eliminarSec_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles eliminarSec.MouseLeave
        eliminarSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminarSec.ForeColor = Color.White
    End Sub
    Private Sub eliminarSec_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eliminarSec.MouseMove
        eliminarSec.BackgroundImage = My.Resources.boto_2
        eliminarSec.ForeColor = Color.DarkRed
    End Sub

    Private Sub nuevoSec_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles nuevoSec.MouseLeave
        nuevoSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        nuevoSec.ForeColor = Color.White
    End Sub
    Private Sub nuevoSec_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nuevoSec.MouseMove
        nuevoSec.BackgroundImage = My.Resources.boto_2
        nuevoSec.ForeColor = Color.DarkRed
    End Sub
    Private Sub renomSec_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles renomSec.MouseLeave
        renomSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        renomSec.ForeColor = Color.White
    End Sub
    Private Sub renomSec_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles renomSec.MouseMove
        renomSec.BackgroundImage = My.Resources.boto_2
        renomSec.ForeColor = Color.DarkRed
    End Sub
    Private Sub renomCap_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles renomCap.MouseLeave
        ' The layer and edit buttons change image only while enabled, so hovering cannot replace
        ' the grey image set when they are disabled.
        If renomCap.Enabled Then
            renomCap.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            renomCap.ForeColor = Color.White
        End If
    End Sub
    Private Sub renomCap_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles renomCap.MouseMove
        If renomCap.Enabled Then
            renomCap.BackgroundImage = My.Resources.boto_2
            renomCap.ForeColor = Color.DarkRed
        End If
    End Sub

    Private Sub nuevoCap_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles nuevoCap.MouseLeave
        If nuevoCap.Enabled Then
            nuevoCap.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            nuevoCap.ForeColor = Color.White
        End If
    End Sub
    Private Sub nuevoCap_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nuevoCap.MouseMove
        If nuevoCap.Enabled Then
            nuevoCap.BackgroundImage = My.Resources.boto_2
            nuevoCap.ForeColor = Color.DarkRed
        End If
    End Sub
    Private Sub eliminarCap_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles eliminarCap.MouseLeave
        If eliminarCap.Enabled Then
            eliminarCap.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            eliminarCap.ForeColor = Color.White
        End If
    End Sub
    Private Sub eliminarCap_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eliminarCap.MouseMove
        If eliminarCap.Enabled Then
            eliminarCap.BackgroundImage = My.Resources.boto_2
            eliminarCap.ForeColor = Color.DarkRed
        End If
    End Sub

    Private Sub borrar_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles borrar.MouseLeave
        ' These buttons are greyed by image only, not disabled, and restore their normal look on
        ' every leave.
        borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        borrar.ForeColor = Color.White
    End Sub
    Private Sub borrar_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles borrar.MouseMove
        borrar.BackgroundImage = My.Resources.boto_2
        borrar.ForeColor = Color.DarkRed
    End Sub
    Private Sub editar_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles editar.MouseLeave
        If editar.Enabled Then
            editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
        End If
    End Sub
    Private Sub editar_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editar.MouseMove
        If editar.Enabled Then
            editar.BackgroundImage = My.Resources.boto_2
            editar.ForeColor = Color.DarkRed
        End If
    End Sub
    Private Sub guardar_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles guardar.MouseLeave
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White
    End Sub
    Private Sub guardar_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        guardar.BackgroundImage = My.Resources.boto_2
        guardar.ForeColor = Color.DarkRed
    End Sub
    Private Sub Boton1_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Boton1.MouseLeave
        Boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Boton1.ForeColor = Color.White
    End Sub
    Private Sub Boton1_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Boton1.MouseMove
        Boton1.BackgroundImage = My.Resources.boto_2
        Boton1.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub
    Private Sub salir_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub zoommenos_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles zoommenos.MouseLeave
        ' Normal zoom and arrow images are looked up by the resource names held in the AA
        ' variables, while the hover images are fixed resources.
        zoommenos.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupamenos)
    End Sub
    Private Sub zoommenos_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoommenos.MouseMove
        zoommenos.BackgroundImage = My.Resources.lupamenos_2
    End Sub
    Private Sub zoommas_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles zoommas.MouseLeave
        zoommas.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupamas)
    End Sub
    Private Sub zoommas_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoommas.MouseMove
        zoommas.BackgroundImage = My.Resources.lupamas_2
    End Sub
    Private Sub desplamasv_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles desplamasv.MouseLeave
        desplamasv.BackgroundImage = My.Resources.ResourceManager.GetObject(AAarriba)
    End Sub
    Private Sub desplamasv_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles desplamasv.MouseMove
        desplamasv.BackgroundImage = My.Resources.fletxa_adalt_2
    End Sub
    Private Sub desplamenosv_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles desplamenosv.MouseLeave
        ' Restores the down-arrow image named by AAabajo when the pointer leaves.
        desplamenosv.BackgroundImage = My.Resources.ResourceManager.GetObject(AAabajo)
    End Sub
End Class
