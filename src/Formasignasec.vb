' Lets the user pick a folder of .sec templates and .mtu assignment files, load one assignment as
' chainage ranges paired with a template and a layer string, edit those rows and write the file
' back. Loading parses the text into records of a random-access scratch file, intermedio.mtu, and
' rebuilds matgrid from them. llenar_grid copies matgrid into grid1, and guardar expands each row
' through carga_plantilla or carga_plantilla_ver2 into template lines. The handlers share three
' fields: registro (last used matgrid row, -1 when none), Ver (1 or 2, set both by the loaded file
' and by the template picked in Combosec) and cambios (unsaved edits, checked before leaving,
' switching, creating or renaming). Picking an .mpl file separately fills intermedio.mpl and shows
' its first and last chainage.
Partial Public Class Formasignasec
    ''' <summary>
    ''' Full paths of the chosen .mpl file and of the loaded .mtu assignment. An empty nomasignatot
    ''' makes guardar return without writing, and eliminarAsign empties it when the loaded file is
    ''' deleted.
    ''' </summary>
    Dim nomplantatot, nomasignatot As String
    ''' <summary>
    ''' Assignment rows shown in grid1: column 1 is the start chainage, 2 the end chainage, 3 the
    ''' template name and 4 the layer string such as "[A]*[B]", where * marks a checked layer. Only
    ''' rows 0 to registro are valid, and guardar, borrar and editar read no further.
    ''' </summary>
    Dim matgrid(200, 4) As String
    ''' <summary>
    ''' Rows of the template currently expanded by carga_plantilla or carga_plantilla_ver2, indices
    ''' 0 to totmedio, with columns 1 to 7 taken from the fields of each .sec line. guardar reads
    ''' them right after each load, before the next template overwrites them.
    ''' </summary>
    Dim matfilas(30, 7) As String
    ''' <summary>
    ''' Rows of the template chosen in Combosec, indices 0 to totmedioTot. Only column 1 is read
    ''' back, by actualiza_checklistCap, to list the layer headings.
    ''' </summary>
    Dim matfilasTot(300, 7) As String
    ''' <summary>
    ''' Layer headings of one layer string as parsed by extraccion_capas, filled from index 1.
    ''' Column 0 is the bracketed heading, and column 1 is "1" when a * followed it, else "0".
    ''' </summary>
    Dim matcapas(30, 1) As String
    Dim plantilla As String
    ''' <summary>
    ''' Localised texts loaded in Load from the Asign_sec section. They are passed to mensaje as
    ''' message text or as its third argument, and frase2 and frase3 become the Boton1 captions when
    ''' leaving and entering edit mode.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8, frase9, frase10 As String
    Dim frase11, frase12, frase13, frase14, frase15, frase16, frase17, frase18, frase19 As String
    ''' <summary>
    ''' totmedio is a last-index counter reused by the template loaders (last matfilas row) and by
    ''' ListAsign_SelectedIndexChanged (last record written to intermedio.mtu). registro is the last
    ''' valid matgrid row, -1 when empty, but it also serves as a line countdown while an assignment
    ''' is read. registroselec is the row opened by editar, totmedioTot is the last matfilasTot row,
    ''' and Ver picks the file layout, 1 or 2.
    ''' </summary>
    Dim totmedio, registro, registroselec, totmedioTot, Ver As Integer
    ''' <summary>
    ''' Set after any row change made with Boton1 or borrar. Cleared by guardar and by the prompts
    ''' that discard or save changes.
    ''' </summary>
    Dim cambios As Boolean
    ''' <summary>
    ''' Resource names of the normal button and folder images, chosen in Load from formatover. The
    ''' hover handlers restore these on mouse leave.
    ''' </summary>
    Dim AAboton, AAcarpeta As String

    ''' <summary>
    ''' Closing the window goes through salir, so the unsaved-changes prompt runs on close as well
    ''' as on the exit button.
    ''' </summary>
    Private Sub Formasignasec_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub

    ''' <summary>
    ''' Sets images and localised texts and reads the template folder from the configuration file.
    ''' It leaves the data group and row buttons disabled until an assignment is selected in
    ''' ListAsign.
    ''' </summary>
    Private Sub Formasignasec_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim lon As Integer
        Dim corfic As Integer
        Dim reg1 As New regisconfig
        ' formatover 1 or 2 selects which pair of image resources the buttons use. Any other value
        ' leaves both names unset.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If
        nuevoAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        renomAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminarAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligecarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Me.BackColor = colorfons
        ' From here on any runtime error skips to the next statement, so a missing label or an
        ' unreadable configuration file does not stop the form from loading. The frase texts are
        ' blanked first, so a failed lookup leaves them empty rather than Nothing.
        On Error Resume Next
        frase0 = "" : frase1 = "" : frase2 = "" : frase3 = "" : frase4 = "" : frase5 = "" : frase6 = "" : frase7 = "" : frase8 = "" : frase9 = "" : frase10 = ""
        frase11 = "" : frase12 = "" : frase13 = "" : frase14 = "" : frase15 = "" : frase16 = "" : frase17 = "" : frase18 = "" : frase19 = ""
        Me.Text = leeretiqueta("Asign_sec", "me")
        GroupBox1.Text = leeretiqueta("Asign_sec", " GroupBox1")
        Label4.Text = leeretiqueta("Asign_sec", "Label4")
        Label1.Text = leeretiqueta("Asign_sec", "Label1")
        Label3.Text = leeretiqueta("Asign_sec", "Label3")

        grupodat.Text = leeretiqueta("Asign_sec", "grupodat")
        Label2.Text = leeretiqueta("Asign_sec", " Label2")
        grid1.Columns(0).HeaderText = leeretiqueta("Asign_sec", "grid1_0")
        grid1.Columns(1).HeaderText = leeretiqueta("Asign_sec", "grid1_1")
        grid1.Columns(2).HeaderText = leeretiqueta("Asign_sec", "grid1_2")
        grid1.Columns(3).HeaderText = leeretiqueta("Asign_sec", "grid1_3")
        GrupSec.Text = leeretiqueta("Asign_sec", "GrupSec")
        nuevoAsign.Text = leeretiqueta("Asign_sec", "nuevoAsign")
        renomAsign.Text = leeretiqueta("Asign_sec", "renomAsign")
        eliminarAsign.Text = leeretiqueta("Asign_sec", "eliminarAsign")
        borrar.Text = leeretiqueta("Asign_sec", "borrar")
        editar.Text = leeretiqueta("Asign_sec", "editar")
        guardar.Text = leeretiqueta("Asign_sec", "guardar")
        Boton1.Text = leeretiqueta("Asign_sec", "Boton1")
        salir.Text = leeretiqueta("Asign_sec", "salir")
        frase0 = leeretiqueta("Asign_sec", "frase0")
        frase1 = leeretiqueta("Asign_sec", "frase1")
        frase2 = leeretiqueta("Asign_sec", "frase2")
        frase3 = leeretiqueta("Asign_sec", "frase3")
        frase4 = leeretiqueta("Asign_sec", "frase4")
        frase5 = leeretiqueta("Asign_sec", "frase5")
        frase6 = leeretiqueta("Asign_sec", "frase6")
        frase7 = leeretiqueta("Asign_sec", "frase7")
        frase8 = leeretiqueta("Asign_sec", "frase8")
        frase9 = leeretiqueta("Asign_sec", "frase9")
        frase10 = leeretiqueta("Asign_sec", "frase10")
        frase11 = leeretiqueta("Asign_sec", "frase11")
        frase12 = leeretiqueta("Asign_sec", "frase12")
        frase13 = leeretiqueta("Asign_sec", "frase13")
        frase14 = leeretiqueta("Asign_sec", "frase14")
        frase15 = leeretiqueta("Asign_sec", "frase15")
        frase16 = leeretiqueta("Asign_sec", "frase16")
        frase17 = leeretiqueta("Asign_sec", "frase17")
        frase18 = leeretiqueta("Asign_sec", "frase18")
        frase19 = leeretiqueta("Asign_sec", "frase19")


        ' The configuration file is opened in random mode with the length of one regisconfig
        ' record. Record 39 holds the template folder in cs3, the same record that eligecarpeta
        ' writes back.
        lon = Len(reg1)
        corfic = FreeFile()
        FileOpen(corfic, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lon)
        FileGet(corfic, reg1, 39)
        direccionplantillas = reg1.cs3
        ' Setting carpetaselec.Text raises carpetaselec_TextChanged, which fills ListAsign with
        ' the folder's .mtu files and Combosec with its .sec templates.
        carpetaselec.Text = Trim(direccionplantillas)
        FileClose(corfic)
        ' The row buttons show the boto_3 image while disabled. ListAsign_SelectedIndexChanged
        ' enables them once an assignment is loaded.
        grupodat.Enabled = False
        borrar.Enabled = False
        borrar.BackgroundImage = My.Resources.boto_3
        editar.Enabled = False
        editar.BackgroundImage = My.Resources.boto_3
        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.boto_3
        Boton1.Enabled = False
        Boton1.BackgroundImage = My.Resources.boto_3
        ChecklistCap.Enabled = False
        ChecklistCap.BackColor = Color.Silver
        cambios = False
        Aviso.Text = frase19
    End Sub

    ''' <summary>
    ''' Asks for an .mpl file, starting in camino. On OK the path is kept in nomplantatot and
    ''' nomantmenu, camino is set from solopath after halla_solo_path runs, and the path is shown in
    ''' nomplanta.
    ''' </summary>
    Private Sub eligeplanta_Click(sender As Object, e As EventArgs) Handles eligeplanta.Click
        dialogoplanta.Reset()
        dialogoplanta.InitialDirectory = camino
        dialogoplanta.Filter = "MPL(.mpl)|*.mpl"
        If dialogoplanta.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomplantatot = dialogoplanta.FileName
            nomantmenu = nomplantatot
            halla_solo_path()
            camino = solopath
            ' Assigning nomplanta.Text raises nomplanta_TextChanged, which parses the file.
            ' Choosing the same path again changes no text, so nothing is reparsed.
            nomplanta.Text = nomplantatot
        End If
    End Sub

    ''' <summary>
    ''' With unsaved changes, an answer of 6 saves through guardar before hiding, and 7 discards
    ''' them. Any other answer hides the form with cambios still set. Hide keeps the form instance
    ''' and its fields for the next show.
    ''' </summary>
    Private Sub salir_Click(sender As Object, e As EventArgs) Handles salir.Click
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            Else
                If respuesta = 6 Then
                    cambios = False
                    guardar.PerformClick()
                End If
            End If
        End If
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Reads the chosen .mpl text file and writes one regismedioplanta record per data line into
    ''' the scratch file intermedio.mpl, then shows the chainage of the first and last data records
    ''' in textpkmin and textpkmax. Data records start at 4 because aum starts at 3 and is raised
    ''' before each write. With three data lines they go to records 4, 5 and 6.
    ''' </summary>
    Private Sub nomplanta_TextChanged(sender As System.Object, e As System.EventArgs) Handles nomplanta.TextChanged
        Dim c, indi, j, p, q, aum, lon, posi, primata As Integer
        Dim ca, dato, car As String
        Dim pkinicial, pkfinal As Double
        Dim pasasecun As New regismedioplanta
        Dim plantamedio As New regismedioplanta
        Dim camino1(20) As String

        ' Each FreeFile is followed at once by its FileOpen, since FreeFile returns the lowest
        ' unused number and two calls before opening would give the same one.
        q = FreeFile()
        FileOpen(q, nomplantatot, OpenMode.Input) ' Open file.
        lon = Len(pasasecun)
        j = FreeFile()
        FileOpen(j, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lon)
        ' Record 1 gets a ppk of 9 as a marker; records 2 and 3 are not written here.
        pasasecun.ppk = 9
        FilePut(j, pasasecun, 1)
        aum = 3
        posi = 0
        indi = 0
        c = 0
        Do
            ca = LineInput(q)
            c = c + 1
            ' The first two lines are a header. c is reused by the For loops below, so after the
            ' first element it is always above 3 and no later line is skipped but an empty one,
            ' as Asc raises on the empty text Mid returns there.
            If c < 3 Or Len(ca) = 0 Then Continue Do

            ' Splits the line into camino1(1), camino1(2) and so on, with spaces, commas and any
            ' character below code 33 as separators. The outer branch skips separators. The deni
            ' branch appends characters to dato until a separator, then Continue Do returns with p
            ' still on that separator, so the outer branch skips it. For "rec, 10.5 3" this gives
            ' rec, 10.5 and 3.
            lon = Len(ca) : p = 1 : indi = 0 : dato = ""
            Do        ' Parse at comma.
                car = Mid(ca, p, 1)
                primata = Asc(car)
                If car = " " Or car = "," Or primata < 33 Then
                    p = p + 1
                    If p <= lon Then Continue Do
                Else
                    indi = indi + 1
deni:
                    car = Mid(ca, p, 1)
                    primata = Asc(car)
                    If car = " " Or car = "," Or primata < 33 Then
                        dato = ""
                        Continue Do
                    Else
                        dato = dato + car
                        camino1(indi) = dato
                    End If
                    p = p + 1
                    If p <= lon Then GoTo deni
                End If
                Exit Do
            Loop
            For c = 1 To 10
                rutpunto(camino1(c))
            Next
            ' The first field picks the element type: rec gives 1, cir 2 and clo 3. posi is not
            ' reset per line, so any other word keeps the previous line's type, or 0 before the
            ' first match.
            If Trim(camino1(1)) = "rec" Then posi = 1
            If Trim(camino1(1)) = "cir" Then posi = 2
            If Trim(camino1(1)) = "clo" Then posi = 3
            plantamedio.ptipo = posi
            ' Fields 2 to 8 fill the numeric members in order. Val reads digits up to the first
            ' character it cannot use, so a missing or non-numeric field gives 0.
            plantamedio.ppk = Val(camino1(2))
            plantamedio.pxx = Val(camino1(3))
            plantamedio.pyy = Val(camino1(4))
            plantamedio.paz = Val(camino1(5))
            plantamedio.plongi = Val(camino1(6))
            plantamedio.pradio = Val(camino1(7))
            plantamedio.pparam = Val(camino1(8))
            aum = aum + 1
            FilePut(j, plantamedio, aum)
            For c = 1 To 10
                camino1(c) = ""
            Next
        Loop While Not EOF(q)

        ' Record 4 is the first data line and record aum the last one. The two boxes therefore
        ' show the chainage of the first and the last line of the file, with no search for the
        ' smallest or largest value.
        FileGet(j, plantamedio, 4)
        pkinicial = plantamedio.ppk
        textpkmin.Text = Format(pkinicial, "0.000")

        FileGet(j, plantamedio, aum)
        pkfinal = plantamedio.ppk
        textpkmax.Text = Format(pkfinal, "0.000")
        FileClose(q)
        FileClose(j)
    End Sub


    ''' <summary>
    ''' Refills ListAsign with the names of the .mtu files in the selected folder, without the
    ''' four-character extension, in the order Dir returns them. Dir() without arguments continues
    ''' the search started with the pattern.
    ''' </summary>
    Private Sub actualizar_ListAsign()
        Dim pathname, aux As String
        pathname = Dir(Trim(carpetaselec.Text & "\*.mtu"), FileAttribute.Normal)
        If pathname = "" Then
            ListAsign.Items.Clear()
        Else
            ListAsign.Items.Clear()
            While pathname <> ""
                aux = Mid$(pathname, 1, Len(pathname) - 4)
                ListAsign.Items.Add(aux)
                pathname = Dir()       ' Get next item.
            End While
        End If
    End Sub

    Private Sub llenar_grid()
        Dim fila As Integer
        ' One grid row per matgrid row (0 to 200): start and end chainage, template and layer
        ' string of rows 0 to registro, the rest blank.
        grid1.RowCount = 201
        For fila = 0 To 200
            If fila <= registro Then
                ' A blank matgrid cell shows as 0.000 here, since Val of empty text is 0.
                grid1.Item(0, fila).Value = Format(Val(matgrid(fila, 1)), "0.000")
                grid1.Item(1, fila).Value = Format(Val(matgrid(fila, 2)), "0.000")
                grid1.Item(2, fila).Value = matgrid(fila, 3)
                grid1.Item(3, fila).Value = matgrid(fila, 4)
            Else
                grid1.Item(0, fila).Value = ""
                grid1.Item(1, fila).Value = ""
                grid1.Item(2, fila).Value = ""
                grid1.Item(3, fila).Value = ""
            End If
        Next fila
    End Sub

    ''' <summary>
    ''' Refills Combosec with "None" followed by the upper-cased names of the .sec templates in the
    ''' selected folder. "None" lets a row have no template: carga_plantilla returns no rows for it
    ''' and guardar writes no template block for it.
    ''' </summary>
    Private Sub actualizar_combo()
        Dim pathname, aux As String
        pathname = Dir(Trim(carpetaselec.Text & "\*.sec"), FileAttribute.Normal)
        ' When the folder has no .sec files, the combo is emptied.
        If pathname = "" Then
            Combosec.Items.Clear()
        Else
            Combosec.Items.Clear()
            Combosec.Items.Add("None")
            While pathname <> ""
                aux = Mid$(pathname, 1, Len(pathname) - 4)
                ' Later paths are built from this upper-cased text plus .sec, which still finds
                ' the file where file names are not case-sensitive, as on Windows.
                aux = UCase(aux)
                Combosec.Items.Add(aux)
                pathname = Dir()       ' Get next item.
            End While
        End If
    End Sub
    ''' <summary>
    ''' Sets registro to -1, so llenar_grid blanks every grid row, and clears columns 0 to 3 of
    ''' matgrid rows 0 to 100.
    ''' </summary>
    Private Sub nomseccionnueva_TextChanged(sender As System.Object, e As System.EventArgs)
        Dim i As Integer
        registro = -1
        For i = 0 To 100
            matgrid(i, 0) = ""
            matgrid(i, 1) = ""
            matgrid(i, 2) = ""
            matgrid(i, 3) = ""
        Next i
        llenar_grid()
    End Sub

    ''' <summary>
    ''' Adds a row or applies an edited one, depending on Boton1's caption. The literal words
    ''' "Añadir"/"Add" select adding and "Aplicar"/"Apply" select applying, so the localised frase2
    ''' and frase3 captions decide which branch runs. The checks depend on the form-wide Ver, which
    ''' the last loaded file or picked template set.
    ''' </summary>
    Private Sub Boton1_Click(sender As System.Object, e As System.EventArgs) Handles Boton1.Click
        Dim i As Integer
        Dim tipolinea As String
        Dim valo1, valo2, valo3 As Double
        Dim cadena0, cadena1, cadena3, cadena4 As String
        If Boton1.Text = "Añadir" Or Boton1.Text = "Add" Then
            ' An empty or non-numeric chainage becomes "0" before validation.
            If Val(Textpkini.Text) = 0 Then Textpkini.Text = "0"
            If Val(Textpkfin.Text) = 0 Then Textpkfin.Text = "0"
            rutpunto(Textpkini.Text)
            rutpunto(Textpkfin.Text)
            ' In Ver 1 a range must not run backwards: a start of 300 with an end of 200 is
            ' refused.
            If Ver = 1 Then
                If Val(Textpkfin.Text) < Val(Textpkini.Text) Then
                    mensaje(frase16, "A", frase8, respuesta)
                    Exit Sub
                End If
            End If
            ' In Ver 1 a new row must start after the end of the last row. With a last row of 100
            ' to 250, a start of 250 is refused and 250.001 accepted.
            If registro >= 0 And Ver = 1 Then
                valo2 = Val(matgrid(registro, 2))
                valo1 = Val(Textpkini.Text)
                If valo1 <= valo2 Then
                    cadena1 = frase5 & Str(valo1) & frase6 & Str(valo2) & frase7
                    cadena0 = "A"
                    mensaje(cadena1, "A", frase8, respuesta)
                    Exit Sub
                End If
            End If
            ' Ver 2 rows have no end, so a new start only must not fall below the last row's
            ' start. After 100, a start of 100 is accepted and 99 refused.
            If registro >= 0 And Ver = 2 Then
                valo3 = Val(matgrid(registro, 1))
                valo1 = Val(Textpkini.Text)
                If valo1 < valo3 Then
                    mensaje(frase17, "A", frase8, respuesta)
                    Exit Sub
                End If
            End If
            ' The new row goes after the last one, and llenar_grid then shows rows 0 to the new
            ' registro.
            registro = registro + 1
            If grid1.RowCount < registro Then Exit Sub
            tipolinea = ""
            ' In Ver 2 the layer string lists every item of ChecklistCap in order, with * after
            ' each checked one; Trim drops trailing spaces before the *. Items [A] and [B] with
            ' only [B] checked give "[A][B]*". extraccion_capas and editar parse this format back.
            If Ver = 2 Then
                For i = 0 To ChecklistCap.Items.Count - 1
                    tipolinea = tipolinea & ChecklistCap.Items(i)
                    If (ChecklistCap.GetItemChecked(i)) Then tipolinea = Trim(tipolinea) & "*"
                Next
            End If
            matgrid(registro, 1) = Textpkini.Text
            matgrid(registro, 2) = Textpkfin.Text
            matgrid(registro, 3) = Combosec.Text
            matgrid(registro, 4) = tipolinea
            grid1.Item(0, registro).Selected = True
            ' The inputs are reset for the next row, and the layer list is emptied and disabled.
            ' The next Ver 2 row therefore needs its template chosen again to get its layers.
            Combosec.Text = ""
            Textpkini.Text = "0"
            Textpkfin.Text = "0"
            Combosec.Text = ""
            tipolinea = ""
            Combosec.SelectedIndex = -1
            Textpkini.Focus()
            llenar_grid()
            ChecklistCap.Items.Clear()
            ChecklistCap.Enabled = False
            ChecklistCap.BackColor = Color.Silver

            cambios = True
        End If
        ' Apply writes the edited values back into row registroselec. The order checks compare
        ' only with the row before it: row 0 skips them, and the row after is not checked.
        If Boton1.Text = "Aplicar" Or Boton1.Text = "Apply" Then
            rutpunto(Textpkini.Text)
            rutpunto(Textpkfin.Text)
            If Ver = 1 Then
                If Val(Textpkfin.Text) < Val(Textpkini.Text) Then
                    mensaje(frase16, "A", frase8, respuesta)
                    Exit Sub
                End If
            End If
            If registroselec > 0 And Ver = 1 Then
                valo2 = Val(matgrid(registroselec - 1, 2))
                valo1 = Val(Textpkini.Text)
                If valo1 <= valo2 Then
                    cadena1 = frase5 & Str(valo1) & frase6 & Str(valo2) & frase7
                    cadena0 = "A"
                    mensaje(cadena1, "A", frase8, respuesta)
                    Exit Sub
                End If
            End If
            If registroselec > 0 And Ver = 2 Then
                valo3 = Val(matgrid(registroselec - 1, 1))
                valo1 = Val(Textpkini.Text)
                If valo1 < valo3 Then
                    mensaje(frase17, "A", frase8, respuesta)
                    Exit Sub
                End If
            End If
            tipolinea = ""
            If Ver = 2 Then
                For i = 0 To ChecklistCap.Items.Count - 1
                    tipolinea = tipolinea & ChecklistCap.Items(i)
                    If (ChecklistCap.GetItemChecked(i)) Then tipolinea = Trim(tipolinea) & "*"
                Next
            End If
            matgrid(registroselec, 1) = Textpkini.Text
            matgrid(registroselec, 2) = Textpkfin.Text
            matgrid(registroselec, 3) = Combosec.Text
            matgrid(registroselec, 4) = tipolinea
            llenar_grid()
            grid1.Item(0, registroselec).Selected = True
            Textpkini.Text = "0"
            Textpkfin.Text = "0"
            Combosec.Text = ""
            tipolinea = ""
            Combosec.SelectedIndex = -1
            ' Restores the add caption and re-enables the grid and the buttons that editar_Click
            ' locked.
            Boton1.Text = frase2
            ChecklistCap.Items.Clear()
            ChecklistCap.Enabled = False
            ChecklistCap.BackColor = Color.Silver
            grid1.Enabled = True
            nuevoAsign.Enabled = True
            nuevoAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            nuevoAsign.ForeColor = Color.White
            renomAsign.Enabled = True
            renomAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            renomAsign.ForeColor = Color.White
            eliminarAsign.Enabled = True
            eliminarAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            renomAsign.ForeColor = Color.White
            borrar.Enabled = True
            borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            borrar.ForeColor = Color.White
            editar.Enabled = True
            editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
            guardar.Enabled = True
            guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White
            cambios = True
        End If
    End Sub

    ''' <summary>
    ''' After the user answers 6, deletes the first selected grid row among rows 0 to registro; with
    ''' no selected row nothing changes. Rows below move up one place and row 200 is blanked.
    ''' Deleting row 0 of three rows moves rows 1 and 2 to 0 and 1 and leaves registro at 1.
    ''' </summary>
    Private Sub borrar_Click(sender As System.Object, e As System.EventArgs) Handles borrar.Click
        Dim i, po As Integer
        If registro = -1 Then Exit Sub

        mensaje(frase18, "SN", frase0, respuesta)
        If respuesta = "7" Then Exit Sub
        If respuesta = "6" Then
            For i = 0 To registro
                If grid1.Item(0, i).Selected Then
                    po = i
                    GoTo aquisi
                End If
            Next
            Exit Sub
        End If
        Exit Sub
aquisi:
        If po > registro Then Exit Sub
        For i = po To 199
            matgrid(i, 1) = matgrid(i + 1, 1)
            matgrid(i, 2) = matgrid(i + 1, 2)
            matgrid(i, 3) = matgrid(i + 1, 3)
            matgrid(i, 4) = matgrid(i + 1, 4)
        Next i
        matgrid(200, 1) = ""
        matgrid(200, 2) = ""
        matgrid(200, 3) = ""
        matgrid(200, 4) = ""
        registro = registro - 1
        cambios = True
        llenar_grid()
    End Sub

    ''' <summary>
    ''' Loads one row into the input fields and switches Boton1 to apply mode. The loop keeps the
    ''' last selected index it meets, so with several rows selected the highest index wins, and with
    ''' none selected registroselec keeps its previous value. The values come from grid1's formatted
    ''' text, not from matgrid.
    ''' </summary>
    Private Sub editar_Click(sender As System.Object, e As System.EventArgs) Handles editar.Click
        Dim i, pos, pos1, pos2, aum0, pos3, aum, pos0 As Integer
        Dim valor As String
        Dim matse(20, 1) As String
        Dim se1 As String
        Dim trobat As Boolean
amos:
        If registro = -1 Then Exit Sub

        For i = 0 To registro
            If grid1.Item(0, i).Selected Then registroselec = i
        Next
        Textpkini.Text = grid1.Item(0, registroselec).Value
        Textpkfin.Text = grid1.Item(1, registroselec).Value
        Combosec.Text = grid1.Item(2, registroselec).Value
        valor = grid1.Item(3, registroselec).Value
        pos0 = 0
        ' Parses the layer string into matse from index 1. Each [...] becomes one entry, flagged
        ' "1" when a * follows the closing bracket, so "[A][B]*" gives [A] with 0 and [B] with 1.
        ' Setting i past the bracket (and the *) makes the outer loop resume after it.
        For i = 1 To Len(valor)
            If Mid(valor, i, 1) = "[" Then
                pos = i
                For pos1 = pos + 1 To Len(valor)
                    If Mid(valor, pos1, 1) = "]" Then
                        pos2 = pos1
                        pos0 = pos0 + 1
                        matse(pos0, 0) = Mid(valor, pos, pos2 - pos + 1)
                        matse(pos0, 1) = "0"
                        If pos1 < Len(valor) Then
                            If Mid(valor, pos2 + 1, 1) = "*" Then
                                matse(pos0, 1) = "1"
                                pos1 = pos1 + 1
                            End If
                        End If
                        i = pos1
                        Exit For
                    End If
                Next
            End If
        Next i
        ' Ticks or clears each checklist item whose text matches a parsed heading. Items not named
        ' in the row's string keep their current state.
        For i = 0 To ChecklistCap.Items.Count - 1
            se1 = ChecklistCap.Items(i)
            For pos3 = 1 To pos0
                If Trim(se1) = Trim(matse(pos3, 0)) And matse(pos3, 1) = "1" Then ChecklistCap.SetItemChecked(i, True)
                If Trim(se1) = Trim(matse(pos3, 0)) And matse(pos3, 1) = "0" Then ChecklistCap.SetItemChecked(i, False)
            Next
        Next
        ' While a row is being edited, the grid and the other buttons are locked, so registroselec
        ' cannot change before apply.
        grid1.Enabled = False
        nuevoAsign.Enabled = False
        nuevoAsign.BackgroundImage = My.Resources.boto_3
        renomAsign.Enabled = False
        renomAsign.BackgroundImage = My.Resources.boto_3
        eliminarAsign.Enabled = False
        eliminarAsign.BackgroundImage = My.Resources.boto_3
        borrar.Enabled = False
        borrar.BackgroundImage = My.Resources.boto_3
        editar.Enabled = False
        editar.BackgroundImage = My.Resources.boto_3
        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.boto_3
        Boton1.Text = frase3
        Textpkini.Focus()
    End Sub

    ''' <summary>
    ''' Writes matgrid rows 0 to registro to nomasignatot, replacing its contents. The layout is
    ''' chosen from the first row alone: a blank layer string there means Ver 1, otherwise Ver 2,
    ''' and this resets the form-wide Ver. Without rows or without a loaded file, it returns before
    ''' opening anything and cambios stays as it was.
    ''' </summary>
    Private Sub guardar_Click(sender As System.Object, e As System.EventArgs) Handles guardar.Click
        Dim i, rasante, j, h, valor, k, kapas, p, p1, z, p1capa, p2capa, totecp, totecp1, aum3, posli, totecapas As Integer
        Dim capasecpla, pp1, rasante2, Cl2spk, Cl1pk, Cl1k1, Cl1k2, Cl1k3, Cl1k4, Cl1k5 As String
        Dim Cl1pk1, Cl1k, Cl2pk, Cl2k1, Cl2k2, Cl2k3, Cl2k4, Cl2k5, aux, material As String
        Dim capastemp, capastempnuevo, resultad, variable, kstr, pkini, pkfina, tipolinea As String
        Dim pkinici, pkfinapl, Cl1spk, Cl1r, Cl1rspk, kk, materi, cp1, cp2, cp3, separame, valcapa As Double
        Dim totreg(400) As String
        Dim yadetra As Boolean

        If registro = -1 Then Exit Sub

        If nomasignatot = "" Then Exit Sub

        h = FreeFile()
        FileOpen(h, nomasignatot, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        tipolinea = matgrid(0, 4)
        If Trim(tipolinea) = "" Then Ver = 1 Else Ver = 2
        If Ver = 1 Then
            For i = 0 To registro
                pkfina = matgrid(i, 2)
                pkini = matgrid(i, 1)
                capasecpla = matgrid(i, 3)
                tipolinea = matgrid(i, 4)
                pkinici = Val(pkini)
                pkini = Format(pkinici, "0.000")
                pkfinapl = Val(pkfina)
                pkfina = Format(pkfinapl, "0.000")
                rutpunto(pkini)
                rutpunto(pkfina)
                ' Loads the row's template into matfilas, filtered by the row's layer string.
                ' totecp is its last index, or -1 for "None".
                carga_plantilla(capasecpla, tipolinea, totecp)
                ' The header line holds the start chainage padded to 11 characters, a fixed
                ' 0.0000, the number of template lines and the template name. Str puts a leading
                ' space before a non-negative number, so three lines give " 3", and "None" gives "
                ' 0" with no lines after it.
                pp1 = Str(totecp + 1)
                While Len(pkini) < 11
                    pkini = " " & pkini
                End While
                While Len(pkfina) < 11
                    pkfina = " " & pkfina
                End While
                While Len(pp1) < 2
                    pp1 = " " & pp1
                End While
                aux = pkini & "      0.0000        " & pp1 & "    " & capasecpla
                PrintLine(h, aux)
                ' One line per template row: six spaces, then matfilas columns 1 to 6
                ' right-aligned to 9, 9, 11, 9, 11 and 9 characters, then column 7 unpadded.
                ' Column 5 gets four decimals, and columns 2, 3, 4 and 6 get three.
                For rasante = 0 To totecp
                    Cl1k2 = matfilas(rasante, 2)
                    Cl1k = matfilas(rasante, 1)
                    Cl1k1 = matfilas(rasante, 3)
                    Cl1k3 = matfilas(rasante, 4)
                    Cl1pk = matfilas(rasante, 5)
                    Cl1k5 = matfilas(rasante, 6)
                    Cl1k4 = matfilas(rasante, 7)
                    rutpunto(Cl1k2)
                    rutpunto(Cl1k1)
                    rutpunto(Cl1pk)
                    rutpunto(Cl1k3)
                    rutpunto(Cl1k5)
                    ' Val only accepts a dot as decimal separator, while Format follows the
                    ' current culture. Each value passes through rutpunto both before Val and
                    ' after Format.
                    Cl1spk = Val(Cl1k2)
                    Cl1k2 = Format(Cl1spk, "0.000")
                    Cl1rspk = Val(Cl1k1)
                    Cl1k1 = Format(Cl1rspk, "0.000")
                    Cl1r = Val(Cl1k3)
                    Cl1k3 = Format(Cl1r, "0.000")
                    kk = Val(Cl1pk)
                    Cl1pk = Format(kk, "0.0000")
                    materi = Val(Cl1k5)
                    Cl1k5 = Format(materi, "0.000")
                    rutpunto(Cl1k2)
                    rutpunto(Cl1k1)
                    rutpunto(Cl1pk)
                    rutpunto(Cl1k3)
                    rutpunto(Cl1k5)
                    While Len(Cl1k1) < 11
                        Cl1k1 = " " & Cl1k1
                    End While
                    While Len(Cl1pk) < 11
                        Cl1pk = " " & Cl1pk
                    End While
                    While Len(Cl1k2) < 9
                        Cl1k2 = " " & Cl1k2
                    End While
                    While Len(Cl1k) < 9
                        Cl1k = " " & Cl1k
                    End While
                    While Len(Cl1k3) < 9
                        Cl1k3 = " " & Cl1k3
                    End While
                    While Len(Cl1k5) < 9
                        Cl1k5 = " " & Cl1k5
                    End While
                    aux = "      " & Cl1k & " " & Cl1k2 & " " & Cl1k1 _
                    & " " & Cl1k3 & " " & Cl1pk & " " & Cl1k5 & " " _
                    & Cl1k4
                    PrintLine(h, aux)
                Next
                ' When start and end differ, the same template block is repeated at the end
                ' chainage, and loading merges these start and end blocks back into one row. A row
                ' with equal start and end gets a single block.
                If pkini <> pkfina Then
                    aux = pkfina & "      0.0000        " & pp1 & "    " & capasecpla
                    PrintLine(h, aux)
                    For rasante = 0 To totecp
                        Cl1k2 = matfilas(rasante, 2)
                        Cl1k = matfilas(rasante, 1)
                        Cl1k1 = matfilas(rasante, 3)
                        Cl1k3 = matfilas(rasante, 4)
                        Cl1pk = matfilas(rasante, 5)
                        Cl1k5 = matfilas(rasante, 6)
                        Cl1k4 = matfilas(rasante, 7)
                        rutpunto(Cl1k2)
                        rutpunto(Cl1k1)
                        rutpunto(Cl1pk)
                        rutpunto(Cl1k3)
                        rutpunto(Cl1k5)
                        Cl1spk = Val(Cl1k2)
                        Cl1k2 = Format(Cl1spk, "0.000")
                        Cl1rspk = Val(Cl1k1)
                        Cl1k1 = Format(Cl1rspk, "0.000")
                        Cl1r = Val(Cl1k3)
                        Cl1k3 = Format(Cl1r, "0.000")
                        kk = Val(Cl1pk)
                        Cl1pk = Format(kk, "0.0000")
                        materi = Val(Cl1k5)
                        Cl1k5 = Format(materi, "0.000")
                        rutpunto(Cl1k2)
                        rutpunto(Cl1k1)
                        rutpunto(Cl1pk)
                        rutpunto(Cl1k3)
                        rutpunto(Cl1k5)
                        While Len(Cl1k1) < 11
                            Cl1k1 = " " & Cl1k1
                        End While
                        While Len(Cl1pk) < 11
                            Cl1pk = " " & Cl1pk
                        End While
                        While Len(Cl1k2) < 9
                            Cl1k2 = " " & Cl1k2
                        End While
                        While Len(Cl1k) < 9
                            Cl1k = " " & Cl1k
                        End While
                        While Len(Cl1k3) < 9
                            Cl1k3 = " " & Cl1k3
                        End While
                        While Len(Cl1k5) < 9
                            Cl1k5 = " " & Cl1k5
                        End While
                        aux = "      " & Cl1k & " " & Cl1k2 & " " & Cl1k1 _
                        & " " & Cl1k3 & " " & Cl1pk & " " & Cl1k5 & " " _
                        & Cl1k4
                        PrintLine(h, aux)
                    Next
                End If
            Next i
            FileClose(h)
        End If
        ' Ver 2 writes each row as a header with its start chainage, its number of layers and its
        ' template. One line follows per layer, with its heading padded to 17 characters and "1"
        ' or "0" for the *. After all rows comes one block per distinct template, in first-use
        ' order, holding every line of that template.
        If Ver = 2 Then
            totecapas = 0
            For i = 0 To registro
                pkfina = matgrid(i, 2)
                pkini = matgrid(i, 1)
                capasecpla = matgrid(i, 3)
                tipolinea = matgrid(i, 4)
                ' totreg collects each template name once, in the order in which rows first use
                ' it.
                yadetra = False
                For posli = 1 To totecapas
                    If totreg(posli) = capasecpla Then yadetra = True
                Next
                If yadetra = False Then
                    totecapas = totecapas + 1
                    totreg(totecapas) = capasecpla
                End If
                extraccion_capas(tipolinea, totecp1)

                pkini = Format(Val(pkini), "0.000")
                rutpunto(pkini)
                rasante2 = Str(totecp1)
                ' Unlike Ver 1, the start chainage is not padded and no end chainage is written.
                ' Loading gives Ver 2 rows an end of 0.
                aux = pkini & "      0.0000        " & rasante2 & "    " & capasecpla
                PrintLine(h, aux)
                For kapas = 1 To totecp1
                    capastemp = matcapas(kapas, 0)
                    capastempnuevo = matcapas(kapas, 1)
                    Do Until Len(capastemp) >= 17
                        capastemp = capastemp & " "
                    Loop
                    aux = "      " & capastemp & "     " & capastempnuevo
                    PrintLine(h, aux)
                Next
            Next i
            For i = 1 To totecapas
                capasecpla = totreg(i)
                ' "None" or no template names no .sec file, so it gets no template block.
                If capasecpla = "None" Or Trim(capasecpla) = "" Then Continue For
                carga_plantilla_ver2(capasecpla, totecp)
                ' The block opens with the template name in double brackets.
                ' ListAsign_SelectedIndexChanged takes this as the sign of a Ver 2 file.
                aux = "[[" & capasecpla & "]]       "
                PrintLine(h, aux)
                For rasante = 0 To totecp
                    Cl1k2 = matfilas(rasante, 2)
                    Cl1k = matfilas(rasante, 1)
                    Cl1k1 = matfilas(rasante, 3)
                    Cl1k3 = matfilas(rasante, 4)
                    Cl1pk = matfilas(rasante, 5)
                    Cl1k5 = matfilas(rasante, 6)
                    Cl1k4 = matfilas(rasante, 7)
                    rutpunto(Cl1k2)
                    rutpunto(Cl1k1)
                    rutpunto(Cl1pk)
                    rutpunto(Cl1k3)
                    rutpunto(Cl1k5)
                    Cl1spk = Val(Cl1k2)
                    Cl1k2 = Format(Cl1spk, "0.000")
                    Cl1rspk = Val(Cl1k1)
                    Cl1k1 = Format(Cl1rspk, "0.000")
                    Cl1r = Val(Cl1k3)
                    Cl1k3 = Format(Cl1r, "0.000")
                    kk = Val(Cl1pk)
                    Cl1pk = Format(kk, "0.0000")
                    materi = Val(Cl1k5)
                    Cl1k5 = Format(materi, "0.000")
                    rutpunto(Cl1k2)
                    rutpunto(Cl1k1)
                    rutpunto(Cl1pk)
                    rutpunto(Cl1k3)
                    rutpunto(Cl1k5)
                    While Len(Cl1k1) < 11
                        Cl1k1 = " " & Cl1k1
                    End While
                    While Len(Cl1pk) < 11
                        Cl1pk = " " & Cl1pk
                    End While
                    While Len(Cl1k2) < 9
                        Cl1k2 = " " & Cl1k2
                    End While
                    While Len(Cl1k) < 9
                        Cl1k = " " & Cl1k
                    End While
                    While Len(Cl1k3) < 9
                        Cl1k3 = " " & Cl1k3
                    End While
                    While Len(Cl1k5) < 9
                        Cl1k5 = " " & Cl1k5
                    End While
                    ' Heading rows get the heading padded to 17 characters and, in place of column
                    ' 2, the count of lines under it set by carga_plantilla_ver2. The other fields
                    ' are left blank.
                    If Mid(Cl1k, 1, 1) = "[" Then
                        While Len(Cl1k) < 17
                            Cl1k = Cl1k & " "
                        End While
                        Cl1k2 = Str(Val(Cl1k2))
                        Cl1k1 = ""
                        Cl1k3 = ""
                        Cl1pk = ""
                        Cl1k5 = ""
                        Cl1k4 = ""
                    End If
                    aux = "      " & Cl1k & " " & Cl1k2 & " " & Cl1k1 _
                    & " " & Cl1k3 & " " & Cl1pk & " " & Cl1k5 & " " _
                    & Cl1k4
                    PrintLine(h, aux)
                Next
            Next
            FileClose(h)
        End If

        ' Shows the saved message and clears cambios. This is reached only after a file was
        ' written.
        mensaje(frase9, "A", frase0, respuesta)
        cambios = False
    End Sub

    ''' <summary>
    ''' Enter (code 13) moves the focus from the start chainage to the end chainage; the next two
    ''' handlers carry it on to Combosec and then to Boton1.
    ''' </summary>
    Private Sub Textpkini_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textpkini.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            Textpkfin.Focus()
        End If
    End Sub

    Private Sub Textpkfin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textpkfin.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            Combosec.Focus()
        End If
    End Sub

    Private Sub Combosec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combosec.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            Boton1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Loads template plantilla from the selected folder into matfilas and returns its last index
    ''' in totmedioplantilla. The first line is skipped, and the outer loop stops at an empty line.
    ''' With a blank capasseccion every line becomes a row; otherwise only the blocks of headings
    ''' named in capasseccion are kept. A line "a b 1 2 3 4 5 6" becomes column 1 "a b" and columns
    ''' 2 to 7 "1" to "6".
    ''' </summary>
    Private Sub carga_plantilla(ByVal plantilla As String, ByVal capasseccion As String, ByRef totmedioplantilla As Integer)
        Dim pos, c, corfic, pp, t1 As Integer
        Dim dt(10) As String
        Dim car, nomplan, capasnueva, valor, del1, del2 As String
        Dim vfc, lon As Integer
        ' "None" or no template names no .sec file: no rows.
        If plantilla = "None" Or Trim(plantilla) = "" Then totmedioplantilla = -1 : Exit Sub
        nomplan = carpetaselec.Text & "\" & plantilla & ".sec"
        vfc = FreeFile()
        FileOpen(vfc, nomplan, OpenMode.Input) ' Open file.
        totmedio = -1
        Do While Not EOF(vfc)
            valor = LineInput(vfc)
            c = c + 1
            lon = Len(valor)
            If c = 1 Then Continue Do
            If lon = 0 Then Exit Do
            ' dt is cleared before each line, so a short line keeps no fields from the one before.
            For corfic = 1 To 10
                dt(corfic) = ""
            Next
            pos = 1 : corfic = 0 : car = ""
            ' Same splitting as in nomplanta_TextChanged: fields separated by spaces, commas or
            ' characters below code 33 go to dt(1), dt(2) and so on.
            Do Until pos > lon        ' Parse at comma.
                del1 = Mid(valor, pos, 1)
                t1 = Asc(del1)
                If del1 = " " Or del1 = "," Or t1 < 33 Then
                    pos = pos + 1
                    If pos <= lon Then Continue Do
                Else
                    corfic = corfic + 1
deni:
                    del1 = Mid(valor, pos, 1)
                    t1 = Asc(del1)
                    If del1 = " " Or del1 = "," Or t1 < 33 Then
                        car = ""
                        Continue Do
                    Else
                        car = car + del1
                        dt(corfic) = car
                        pos = pos + 1
                        If pos <= lon Then GoTo deni
                    End If
                End If
                Exit Do
            Loop
            Dim v_despk, v_despk1, v_sec, v_sec1, v_backv1, v_backv2, v_frontv1, v_frontv2, v_coltuneplan As String
            Dim v_da, v_ve, v_clotuneplan As String
            v_despk = "" : v_despk1 = "" : v_sec = "" : v_sec1 = "" : v_backv1 = "" : v_backv2 = "" : v_frontv1 = "" : v_frontv2 = "" : v_coltuneplan = ""
            v_da = "" : v_ve = "" : v_clotuneplan = ""
            For corfic = 1 To 6
                rutpunto(dt(corfic))
            Next

            ' Without a layer string, every line is stored as a row, headings included.
            If Trim(capasseccion) = "" Then
                v_despk = dt(1) & " " & dt(2)
                v_despk1 = dt(3)
                v_sec = dt(4)
                v_sec1 = dt(5)
                v_backv1 = dt(6)
                v_backv2 = dt(7)
                v_coltuneplan = dt(8)
                totmedio = totmedio + 1
                matfilas(totmedio, 1) = v_despk
                matfilas(totmedio, 2) = v_despk1
                matfilas(totmedio, 3) = v_sec
                matfilas(totmedio, 4) = v_sec1
                matfilas(totmedio, 5) = v_backv1
                matfilas(totmedio, 6) = v_backv2
                matfilas(totmedio, 7) = v_coltuneplan
            End If
            ' With a layer string, this loop runs once per outer line and leaves through Exit Do
            ' unless a heading's block sends it back. Only a line starting with [ whose text
            ' occurs in capasseccion is used. InStr ignores case and only tests presence, so a
            ' heading counts whether or not a * follows it in the string. The heading row keeps
            ' only its text, and the inner While reads the lines that follow.
            Do While Trim(capasseccion) <> ""

                v_despk = dt(1) & " " & dt(2)
                v_despk1 = dt(3)
                v_sec = dt(4)
                v_sec1 = dt(5)
                v_backv1 = dt(6)
                v_backv2 = dt(7)
                v_coltuneplan = dt(8)
                If Mid(dt(1), 1, 1) = "[" Then
                    capasnueva = dt(1)
                    pp = InStr(1, capasseccion, capasnueva, vbTextCompare)
                    If pp <> 0 Then
                        v_despk = dt(1)
                        v_despk1 = ""
                        v_sec = ""
                        v_backv1 = ""
                        v_sec1 = ""
                        v_backv2 = ""
                        v_frontv1 = ""
                        v_coltuneplan = ""
                        totmedio = totmedio + 1
                        matfilas(totmedio, 1) = v_despk
                        matfilas(totmedio, 2) = v_despk1
                        matfilas(totmedio, 3) = v_sec
                        matfilas(totmedio, 4) = v_sec1
                        matfilas(totmedio, 5) = v_backv1
                        matfilas(totmedio, 6) = v_backv2
                        matfilas(totmedio, 7) = v_coltuneplan
                        ' After a matching heading, lines are read here up to end of file or an
                        ' empty line.
                        While Not EOF(vfc)
                            valor = LineInput(vfc)
                            c = c + 1
                            lon = Len(valor)
                            If c = 1 Then Continue While
                            If lon = 0 Then Exit While
                            For corfic = 1 To 10
                                dt(corfic) = ""
                            Next
                            pos = 1 : corfic = 0 : car = ""
                            Do        ' Parse at comma.
                                del1 = Mid(valor, pos, 1)
                                t1 = Asc(del1)
                                If del1 = " " Or del1 = "," Or t1 < 33 Then
                                    pos = pos + 1
                                    If pos <= lon Then Continue Do
                                Else
                                    corfic = corfic + 1
deni1:
                                    del1 = Mid(valor, pos, 1)
                                    t1 = Asc(del1)
                                    If del1 = " " Or del1 = "," Or t1 < 33 Then
                                        car = ""
                                        Continue Do
                                    Else
                                        car = car + del1
                                        dt(corfic) = car
                                        pos = pos + 1
                                        If pos <= lon Then GoTo deni1
                                    End If
                                End If
                                Exit Do
                            Loop
                            v_despk = "" : v_despk1 = "" : v_sec = "" : v_sec1 = "" : v_backv1 = "" : v_backv2 = "" : v_frontv1 = "" : v_frontv2 = "" : v_coltuneplan = ""
                            v_da = "" : v_ve = "" : v_clotuneplan = ""
                            For corfic = 1 To 6
                                rutpunto(dt(corfic))
                            Next
                            v_despk = dt(1) & " " & dt(2)
                            v_despk1 = dt(3)
                            v_sec = dt(4)
                            v_sec1 = dt(5)
                            v_backv1 = dt(6)
                            v_backv2 = dt(7)
                            v_coltuneplan = dt(8)
                            ' A heading inside the block ends it. Continue Do restarts the
                            ' enclosing loop with this heading in dt, which opens a new block if
                            ' the heading is listed, or else returns to the outer loop, where the
                            ' lines under an unlisted heading are skipped. An empty line ends only
                            ' the inner While, and the outer loop goes on reading after it.
                            If Mid(dt(1), 1, 1) = "[" Then Continue Do
                            totmedio = totmedio + 1
                            matfilas(totmedio, 1) = v_despk
                            matfilas(totmedio, 2) = v_despk1
                            matfilas(totmedio, 3) = v_sec
                            matfilas(totmedio, 4) = v_sec1
                            matfilas(totmedio, 5) = v_backv1
                            matfilas(totmedio, 6) = v_backv2
                            matfilas(totmedio, 7) = v_coltuneplan
                        End While
                    End If
                End If
                Exit Do
            Loop
        Loop
        totmedioplantilla = totmedio
        FileClose(vfc)
    End Sub
    ''' <summary>
    ''' Loads the whole template with no layer filter, skipping the first line and stopping at the
    ''' first empty line. It then replaces column 2 of each heading row with the number of
    ''' non-heading rows under it. Rows [A], r, r, [B], r give 2 for [A] and 1 for [B]. A heading
    ''' directly followed by another heading keeps the column 2 value from its own line.
    ''' </summary>
    Private Sub carga_plantilla_ver2(ByVal plantilla As String, ByRef totmedioplantilla As Integer)
        Dim lon As Integer
        Dim i, pos, pos1, c, t1, cp1, separame As Integer
        Dim capasnueva, aux, del1 As String
        Dim dt(10) As String
        Dim car, nomplan, valor, del2 As String
        Dim vfc As Integer
        Dim rasante, rasante2, mat1, kapas, kapas1 As Integer
        Dim vcamat, v_despk, v_despk1, v_sec, v_sec1 As String
        Dim v_backv1, v_backv2, v_frontv1, v_frontv2, v_coltuneplan, v_da, v_ve, v_clotuneplan As String
        If plantilla = "None" Then Exit Sub
        nomplan = carpetaselec.Text & "\" & plantilla & ".sec"

        vfc = FreeFile()
        FileOpen(vfc, nomplan, OpenMode.Input) ' Open file.
        totmedio = -1
        c = 0
        Do While Not EOF(vfc)
            For i = 1 To 10
                dt(i) = ""
            Next
            valor = LineInput(vfc)
            c = c + 1
            lon = Len(valor)
            If c = 1 Then Continue Do
            If lon = 0 Then Exit Do
            pos = 1 : pos1 = 0 : car = ""
            Do Until pos > lon        ' Parse at comma.
                del1 = Mid(valor, pos, 1)
                t1 = Asc(del1)
                If del1 = " " Or del1 = "," Or t1 < 33 Then
                    pos = pos + 1
                    If pos <= lon Then Continue Do
                Else
                    pos1 = pos1 + 1
deni:
                    del1 = Mid(valor, pos, 1)
                    t1 = Asc(del1)
                    If del1 = " " Or del1 = "," Or t1 < 33 Then
                        car = ""
                        Continue Do
                    Else
                        car = car + del1
                        dt(pos1) = car
                        pos = pos + 1
                        If pos <= lon Then GoTo deni
                    End If
                End If
                Exit Do
            Loop
            v_despk = "" : v_despk1 = "" : v_sec = "" : v_sec1 = "" : v_backv1 = "" : v_backv2 = "" : v_frontv1 = "" : v_frontv2 = "" : v_coltuneplan = ""
            v_da = "" : v_ve = "" : v_clotuneplan = ""
            For pos1 = 1 To 6
                rutpunto(dt(pos1))
            Next
            v_despk = dt(1) & " " & dt(2)
            v_despk1 = dt(3)
            v_sec = dt(4)
            v_sec1 = dt(5)
            v_backv1 = dt(6)
            v_backv2 = dt(7)
            v_coltuneplan = dt(8)
            totmedio = totmedio + 1
            matfilas(totmedio, 1) = v_despk
            matfilas(totmedio, 2) = v_despk1
            matfilas(totmedio, 3) = v_sec
            matfilas(totmedio, 4) = v_sec1
            matfilas(totmedio, 5) = v_backv1
            matfilas(totmedio, 6) = v_backv2
            matfilas(totmedio, 7) = v_coltuneplan
            For pos1 = 1 To 10
                dt(pos1) = ""
            Next
        Loop
        FileClose(vfc)
        totmedioplantilla = totmedio

        ' Counting pass: for a heading at cp1, the inner For counts rows until the next heading,
        ' moves rasante there, and Continue Do starts counting for that heading. The outer For
        ' then resumes after the last heading reached.
        For rasante = 0 To totmedioplantilla
            vcamat = matfilas(rasante, 1)
            Do While Mid(vcamat, 1, 1) = "["
                cp1 = rasante
                separame = 0
                For rasante2 = cp1 + 1 To totmedioplantilla
                    vcamat = matfilas(rasante2, 1)
                    If Mid(vcamat, 1, 1) <> "[" Then
                        separame = separame + 1
                        matfilas(cp1, 2) = separame
                    End If
                    If Mid(vcamat, 1, 1) = "[" Then
                        rasante = rasante2
                        Continue Do
                    End If
                Next
                Exit Do
            Loop
        Next
    End Sub
    ''' <summary>
    ''' Parses a layer string into matcapas from index 1 and returns the count. "[A]*[B]" gives 2,
    ''' with [A] flagged "1" and [B] "0". Text outside brackets is ignored, and a [ without a
    ''' closing ] adds nothing.
    ''' </summary>
    Private Sub extraccion_capas(ByVal capasseccion As String, ByRef coleccioncapas As Integer)
        Dim poss1, poss2, pos, pos1 As Integer
        coleccioncapas = 0
        For pos = 1 To Len(capasseccion)
            If Mid(capasseccion, pos, 1) = "[" Then
                poss1 = pos
                For pos1 = poss1 + 1 To Len(capasseccion)
                    If Mid(capasseccion, pos1, 1) = "]" Then
                        poss2 = pos1
                        coleccioncapas = coleccioncapas + 1
                        matcapas(coleccioncapas, 0) = Mid(capasseccion, poss1, poss2 - poss1 + 1)
                        matcapas(coleccioncapas, 1) = "0"
                        If pos1 < Len(capasseccion) Then
                            If Mid(capasseccion, poss2 + 1, 1) = "*" Then
                                matcapas(coleccioncapas, 1) = "1"
                                pos1 = pos1 + 1
                            End If
                        End If
                        pos = pos1
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Lets the user choose the template folder and stores it in record 39 of the configuration
    ''' file. Record 39 is read before cs3 is changed, so its other fields are written back as read.
    ''' On cancel, the current folder is written back unchanged.
    ''' </summary>
    Private Sub eligecarpeta_Click(sender As Object, e As EventArgs) Handles eligecarpeta.Click
        Dim con, corfic As Integer
        Dim reg1 As New regisconfig
        FolderDialog1.SelectedPath = direccionplantillas
        If FolderDialog1.ShowDialog() = DialogResult.OK Then
            carpetaselec.Text = FolderDialog1.SelectedPath
            direccionplantillas = FolderDialog1.SelectedPath
        End If
        con = Len(reg1)
        corfic = FreeFile()
        FileOpen(corfic, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , con)
        FileGet(corfic, reg1, 39)
        reg1.cs3 = direccionplantillas
        FilePut(corfic, reg1, 39)
        FileClose(corfic)
    End Sub

    ''' <summary>
    ''' Any change of the folder text, including the one in Load, refreshes both the assignment list
    ''' and the template combo.
    ''' </summary>
    Private Sub carpetaselec_TextChanged(sender As Object, e As EventArgs) Handles carpetaselec.TextChanged
        actualizar_ListAsign()
        actualizar_combo()
    End Sub

    ''' <summary>
    ''' Hover look shared by the buttons: MouseMove shows boto_2 with dark red text, and MouseLeave
    ''' restores the AAboton image with white text.
    ''' </summary>
    Private Sub salir_MouseLeave(sender As Object, e As EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub
    Private Sub salir_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' The folder buttons swap between carpeta_2 on hover and the AAcarpeta image.
    ''' </summary>
    Private Sub eligeplanta_MouseLeave(sender As Object, e As EventArgs) Handles eligeplanta.MouseLeave
        eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligeplanta_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta.MouseMove
        eligeplanta.BackgroundImage = My.Resources.carpeta_2
    End Sub
    Private Sub eligecarpeta_MouseLeave(sender As Object, e As EventArgs) Handles eligecarpeta.MouseLeave
        eligecarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligecarpeta_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eligecarpeta.MouseMove
        eligecarpeta.BackgroundImage = My.Resources.carpeta_2

    End Sub
    Private Sub nuevoAsign_MouseLeave(sender As Object, e As EventArgs) Handles nuevoAsign.MouseLeave
        nuevoAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        nuevoAsign.ForeColor = Color.White
    End Sub
    Private Sub nuevoAsign_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles nuevoAsign.MouseMove
        nuevoAsign.BackgroundImage = My.Resources.boto_2
        nuevoAsign.ForeColor = Color.DarkRed

    End Sub
    Private Sub renomAsign_MouseLeave(sender As Object, e As EventArgs) Handles renomAsign.MouseLeave
        renomAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        renomAsign.ForeColor = Color.White
    End Sub
    Private Sub renomAsign_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles renomAsign.MouseMove
        renomAsign.BackgroundImage = My.Resources.boto_2
        renomAsign.ForeColor = Color.DarkRed

    End Sub
    Private Sub eliminarAsign_MouseLeave(sender As Object, e As EventArgs) Handles eliminarAsign.MouseLeave
        eliminarAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminarAsign.ForeColor = Color.White
    End Sub
    Private Sub eliminarAsign_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eliminarAsign.MouseMove
        eliminarAsign.BackgroundImage = My.Resources.boto_2
        eliminarAsign.ForeColor = Color.DarkRed
    End Sub
    Private Sub borrar_MouseLeave(sender As Object, e As EventArgs) Handles borrar.MouseLeave
        borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        borrar.ForeColor = Color.White
    End Sub
    Private Sub borrar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles borrar.MouseMove
        borrar.BackgroundImage = My.Resources.boto_2
        borrar.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' editar changes its look only while enabled, so its boto_3 image stays while it is disabled.
    ''' </summary>
    Private Sub editar_MouseLeave(sender As Object, e As EventArgs) Handles editar.MouseLeave
        If editar.Enabled Then
            editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
        End If
    End Sub
    Private Sub editar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles editar.MouseMove
        If editar.Enabled Then
            editar.BackgroundImage = My.Resources.boto_2
            editar.ForeColor = Color.DarkRed
        End If
    End Sub
    Private Sub guardar_MouseLeave(sender As Object, e As EventArgs) Handles guardar.MouseLeave
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White
    End Sub
    Private Sub guardar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        guardar.BackgroundImage = My.Resources.boto_2
        guardar.ForeColor = Color.DarkRed
    End Sub

    Private Sub Boton1_MouseLeave(sender As Object, e As EventArgs) Handles Boton1.MouseLeave
        Boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Boton1.ForeColor = Color.White
    End Sub
    Private Sub Boton1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Boton1.MouseMove
        Boton1.BackgroundImage = My.Resources.boto_2
        Boton1.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Moving the pointer over the form's free area gives Panel1 the focus.
    ''' </summary>
    Private Sub Formasignasec_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub
    ''' <summary>
    ''' Loads the selected .mtu assignment into matgrid. After the unsaved-changes prompt, the text
    ''' is parsed line by line into regismediosecctunel records of the scratch file intermedio.mtu,
    ''' one per chainage header, starting at record 4 after a marker in record 1. Ver 1 records are
    ''' then merged into chainage ranges and Ver 2 records each become one row. Grid and buttons are
    ''' then enabled, and nomasignatot points at the file for guardar.
    ''' </summary>
    Private Sub ListAsign_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListAsign.SelectedIndexChanged
        Dim q, totmedio1, corfic, j, registro1, i, lon As Integer
        Dim posi, pos, corfic1, t1 As Integer
        Dim reg As New regismediosecctunel
        Dim planta0, capa0, capa1, valor, valor1, total_lineas, se2, del1 As String
        Dim pk_inici, plantilla0, pk0 As Double
        Dim pasasecun As New regismediosecctunel
        Dim tipolinea1(20) As String
        Dim plantamedio As New regismediosecctunel
        Dim dat, dat0, pkpla, pkrep, pk1Añape0, pk2Añape0, plantilla1, doscopias As String
        Dim pk1Añape, pk1Aña, pk2Añape, pk2Aña, espasoaño, separame As Double
        ' An empty selection loads nothing.
        If Trim(ListAsign.Text) = "" Then Exit Sub
        ' Answer 7 discards the changes and jumps past the checklist reset, and answer 6 saves
        ' first. Any other answer falls through to the reset and loading with cambios still set.
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
                GoTo seguimos
            Else
                If respuesta = 6 Then
                    cambios = False
                    guardar.PerformClick()
                End If
            End If
        End If
        ChecklistCap.Items.Clear()
        ChecklistCap.Enabled = False
        ChecklistCap.BackColor = Color.Silver
seguimos:

        nomasignatot = carpetaselec.Text & "\" & ListAsign.Text & ".mtu"
        corfic = FreeFile()
        FileOpen(corfic, nomasignatot, OpenMode.Input) ' Open file.
        lon = Len(reg)
        j = FreeFile()
        ' The scratch file uses the record length of regismediosecctunel. Records left from a
        ' longer earlier load stay past totmedio but are never read, since every loop below stops
        ' at totmedio.
        FileOpen(j, direccionbase & "\intermedio.mtu", OpenMode.Random, OpenAccess.ReadWrite, , lon)
        reg.setupk = 9
        FilePut(j, reg, 1)
        ' totmedio counts records written, starting from 3 so the first lands in record 4.
        ' registro is a countdown here: 0 means the next line is a header, and after a header it
        ' holds the number of template lines still to come.
        totmedio = 3
        posi = 0
        totmedio1 = 0
        registro = 0
        ' Ver starts at 1 and becomes 2 only when a [[ line is found in header position.
        Ver = 1
        Do While Not EOF(corfic)
            total_lineas = LineInput(corfic)
            If total_lineas = "" Then Continue Do
            lon = Len(total_lineas)
            ' Same splitting as the other parsers, into tipolinea1(1) onward.
            pos = 1 : corfic1 = 0 : dat = ""
            Do Until pos > lon        ' Parse at comma.
                del1 = Mid(total_lineas, pos, 1)
                t1 = Asc(del1)
                If del1 = " " Or del1 = "," Or t1 < 33 Then
                    pos = pos + 1
                    If pos <= lon Then Continue Do
                Else
                    corfic1 = corfic1 + 1
deni:
                    del1 = Mid(total_lineas, pos, 1)
                    t1 = Asc(del1)
                    If del1 = " " Or del1 = "," Or t1 < 33 Then
                        dat = ""
                        Continue Do
                    Else
                        dat = dat + del1
                        tipolinea1(corfic1) = dat
                    End If
                    pos = pos + 1
                    If pos <= lon Then GoTo deni
                End If
                Exit Do
            Loop
            For i = 1 To 10
                rutpunto(tipolinea1(i))
            Next
            ' A header line gives a new record: field 1 is the chainage, 2 the value kept in
            ' setucota, 3 the number of lines that follow and 4 the template name. A line starting
            ' with [[ in header position is the first template block of a Ver 2 file. Reading
            ' stops there, since the blocks hold no row data.
            If registro = 0 Then
                If Mid(tipolinea1(1), 1, 2) = "[[" Then
                    Ver = 2
                    GoTo sigue1
                End If
                pk_inici = Val(tipolinea1(1))
                pk0 = Val(tipolinea1(2))
                reg.setupk = pk_inici
                reg.setucota = pk0
                reg.setunumpun = Val(tipolinea1(3))
                reg.setudista = 0
                reg.setuplantilla = tipolinea1(4)
                reg.setucapas = " "
                totmedio = totmedio + 1
                FilePut(j, reg, totmedio)
                registro = Val(tipolinea1(3))
            Else
                If registro <> 0 Then
                    ' Inside a block only heading lines count. The heading is appended to the
                    ' current record's setucapas, with * when its second field is non-zero and a
                    ' space otherwise. Lines "[A] 1" then "[B] 0" build "[A]*[B] ", and Trim drops
                    ' the trailing space before the next append.
                    If Mid(tipolinea1(1), 1, 1) = "[" Then
                        If Val(tipolinea1(2)) = 0 Then
                            doscopias = " "
                        Else
                            doscopias = "*"
                        End If
                        FileGet(j, reg, totmedio)
                        dat = Trim(reg.setucapas)
                        dat = dat & tipolinea1(1) & doscopias
                        reg.setucapas = dat
                        FilePut(j, reg, totmedio)
                    End If
                    registro = registro - 1
                End If
                tipolinea1(1) = "" : tipolinea1(2) = "" : tipolinea1(3) = "" : tipolinea1(4) = ""
            End If
        Loop

sigue1:
        FileClose(corfic)
        ' Ver 1: consecutive records with the same template and layer string merge into one row
        ' from the first chainage to the last. Records 0 A, 100 A, 100 B and 300 B give rows 0 to
        ' 100 with A and 100 to 300 with B, matching the start and end blocks that guardar writes.
        If Ver <> 2 Then
            registro = -1
            ' An empty assignment has no record 4; reading past the end fails on Mono.
            If totmedio > 3 Then FileGet(j, reg, 4)
            pk1Aña = reg.setupk : plantilla1 = Trim(reg.setuplantilla) : capa0 = Trim(reg.setucapas)
            ' The loop starts at record 4 itself, so a single data record also gives its row. For
            ' an empty file it never runs, so registro stays -1 and no row is shown.
            For q = 4 To totmedio
                FileGet(j, reg, q)
                pk0 = reg.setupk : planta0 = Trim(reg.setuplantilla) : capa1 = Trim(reg.setucapas)
                If plantilla1 = planta0 And capa0 = capa1 Then
                    pk2Aña = pk0
                    pk2Añape = pk0
                    ' The last record closes the open run, since no later record will reach the
                    ' else branch.
                    If q = totmedio Then
                        registro = registro + 1
                        matgrid(registro, 1) = Str(pk1Aña)
                        matgrid(registro, 2) = Str(pk2Aña)
                        matgrid(registro, 3) = plantilla1
                        matgrid(registro, 4) = capa0
                    End If
                Else
                    ' A change of template or layer string closes the run before it and starts a
                    ' new one at this record. If this is the last record, it also forms a row on
                    ' its own, with equal start and end.
                    registro = registro + 1
                    matgrid(registro, 1) = Str(pk1Aña)
                    matgrid(registro, 2) = Str(pk2Añape)
                    matgrid(registro, 3) = plantilla1
                    matgrid(registro, 4) = capa0
                    pk1Aña = pk0
                    plantilla1 = planta0
                    pk2Aña = pk0
                    pk2Añape = pk0
                    capa0 = capa1
                    If q = totmedio Then
                        registro = registro + 1
                        matgrid(registro, 1) = Str(pk1Aña)
                        matgrid(registro, 2) = Str(pk2Aña)
                        matgrid(registro, 3) = plantilla1
                        matgrid(registro, 4) = capa0
                    End If
                End If
            Next
        End If

        ' Ver 2: each record, which is one header of the file, becomes a row with end 0.
        If Ver = 2 Then
            registro = -1
            For q = 4 To totmedio
                FileGet(j, reg, q)
                pk1Aña = reg.setupk : plantilla1 = Trim(reg.setuplantilla) : capa0 = Trim(reg.setucapas)
                registro = registro + 1
                matgrid(registro, 1) = Str(pk1Aña)
                matgrid(registro, 2) = 0
                matgrid(registro, 3) = plantilla1
                matgrid(registro, 4) = capa0
            Next
        End If
        FileClose(j)
        llenar_grid()
        grupodat.Enabled = True
        borrar.Enabled = True
        borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        borrar.ForeColor = Color.White
        editar.Enabled = True
        editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        editar.ForeColor = Color.White
        guardar.Enabled = True
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White
        Boton1.Enabled = True
        Boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Boton1.ForeColor = Color.White
        ' Ver 2 rows have no end chainage, so the end chainage box is disabled for them.
        If Ver = 1 Then
            Textpkfin.BackColor = Color.White
            Textpkfin.Enabled = True
        End If
        If Ver = 2 Then
            Textpkfin.BackColor = Color.Silver
            Textpkfin.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Creates an empty assignment file under a name asked through FormSelec_1, which is given
    ''' vcadena1 and vcadena2; the answer is read from vcadena3. It then refreshes the list and
    ''' selects the new entry, which loads it through ListAsign_SelectedIndexChanged. A blank answer
    ''' creates nothing.
    ''' </summary>
    Private Sub nuevoAsign_Click(sender As Object, e As EventArgs) Handles nuevoAsign.Click
        Dim cor, fic As Integer
        Dim sec, nomcap As String
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            Else
                If respuesta = 6 Then
                    cambios = False
                    guardar.PerformClick()
                End If
            End If
        End If
        vcadena1 = "Nueva Asignación" : vcadena2 = "Nombre : " : FormSelec_1.ShowDialog()
        If Trim(vcadena3) = "" Then Exit Sub
        If Trim(vcadena3) <> "" Then
            sec = carpetaselec.Text & "\" & Trim(vcadena3) & ".mtu"
            ' An existing assignment with the same name is emptied only if the user agrees.
            If Dir(sec) <> "" Then
                mensaje(leeretiqueta("Mallas", "frase8"), "SN", frase0, respuesta)
                If respuesta = 7 Then Exit Sub
            End If
            ' Opening for Output and closing at once leaves a zero-length file, and loading it
            ' gives no rows.
            fic = FreeFile()
            FileOpen(fic, sec, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            FileClose(fic)
            actualizar_ListAsign()
            ' The match is by exact text, so the entry is selected only if the list shows the name
            ' as typed.
            For cor = 0 To ListAsign.Items.Count - 1
                nomcap = ListAsign.Items(cor)
                If vcadena3 = nomcap Then
                    ListAsign.SelectedIndex = cor
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' After the unsaved-changes prompt, renames the selected assignment by copying its lines into
    ''' the new file and then deleting the old one. vcadena4 passes the current name to FormSelec_1.
    ''' An unchanged or blank answer, or no selected assignment, stops before any file is touched.
    ''' </summary>
    Private Sub renomAsign_Click(sender As Object, e As EventArgs) Handles renomAsign.Click
        Dim aux, nomcapaactual, nomcapanew, nomficnew, dat As String
        Dim car, car1, totasig, di As Integer
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            Else
                If respuesta = 6 Then
                    cambios = False
                    guardar.PerformClick()
                End If
            End If
        End If
        vcadena1 = frase10 : vcadena2 = frase11 : vcadena4 = ListAsign.Text
        FormSelec_1.ShowDialog()
        nomcapanew = vcadena3
        If vcadena4 = vcadena3 Then Exit Sub
        If Trim(nomcapanew) = "" Then Exit Sub
        If Trim(ListAsign.Text) = "" Then
            mensaje(frase12, "A", frase0, respuesta)
            Exit Sub
        End If
        nomficnew = carpetaselec.Text & "\" & nomcapanew & ".mtu"
        ' An existing assignment with the new name is overwritten only if the user agrees.
        If Dir(nomficnew) <> "" Then
            mensaje(leeretiqueta("Mallas", "frase8"), "SN", frase0, respuesta)
            If respuesta = 7 Then Exit Sub
        End If
        nomcapaactual = carpetaselec.Text & "\" & ListAsign.Text & ".mtu"
        ' Lines are copied one at a time with LineInput and PrintLine, so each written line ends
        ' with a line break. The old file is removed only after both files are closed.
        car = FreeFile()
        FileOpen(car, nomcapaactual, OpenMode.Input) ' Open file.
        car1 = FreeFile()
        FileOpen(car1, nomficnew, OpenMode.Output) ' Open file.
        Do Until EOF(car)
            aux = LineInput(car)
            PrintLine(car1, aux)
        Loop
        FileClose(car)
        FileClose(car1)
        Kill(nomcapaactual)
        ' Selecting the new name reloads it, which also sets nomasignatot to the new path.
        actualizar_ListAsign()
        For totasig = 0 To ListAsign.Items.Count - 1
            dat = ListAsign.Items(totasig)
            If nomcapanew = dat Then
                ListAsign.SelectedIndex = totasig
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes the selected assignment file after the user answers 6. If it was the loaded one, the
    ''' form forgets it, so guardar cannot write it back.
    ''' </summary>
    Private Sub eliminarAsign_Click(sender As Object, e As EventArgs) Handles eliminarAsign.Click
        Dim respuest, planid, para, fil, pos As Integer
        Dim sec As String
        mensaje(frase13, "SN", frase0, respuesta)
        If respuesta = "7" Then Exit Sub
        If respuesta = "6" Then
            sec = carpetaselec.Text & "\" & ListAsign.Text & ".mtu"
            If Trim(ListAsign.Text) = "" Then Exit Sub
            Kill(sec)
            ' The comparison is with the path as built here, so the loaded state is cleared only
            ' when the same folder and name produced nomasignatot.
            If sec = nomasignatot Then
                nomasignatot = ""
                registro = -1
                cambios = False
            End If
            mensaje(frase14, "A", frase0, respuesta)
            ListAsign.Text = ""
            actualizar_ListAsign()
            ' Only grid columns 0 to 2 are blanked. matgrid keeps the deleted assignment's rows.
            For fil = 0 To grid1.RowCount - 1
                For para = 0 To 2
                    planid = fil
                    pos = para
                    grid1.Item(pos, planid).Value = ""
                    planid = fil
                    pos = para
                    grid1.Item(pos, planid).Value = ""
                    planid = fil
                    pos = para
                    grid1.Item(pos, planid).Value = ""
                    planid = fil
                    pos = para
                    grid1.Item(pos, planid).Value = ""
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the template chosen in Combosec into matfilasTot, sets Ver from its first line and
    ''' refills the layer checklist through cargar_matfilas. "None" or an empty choice only empties
    ''' the checklist.
    ''' </summary>
    Private Sub Combosec_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combosec.SelectedIndexChanged
        Dim i, pos, pos1, corfic, j, c, lon, t1 As Integer
        Dim capaseccion(10) As String
        Dim car, nomplan, capasnueva, valor, del1, del2 As String
        Dim vfc As Integer
        If Combosec.Text = "None" Then
            ChecklistCap.Items.Clear()
            ChecklistCap.Enabled = False
            ChecklistCap.BackColor = Color.Silver
        End If
        If Combosec.Text = "" Or Combosec.Text = "None" Then Exit Sub
        nomplan = carpetaselec.Text & "\" & Combosec.Text & ".sec"
        vfc = FreeFile()
        FileOpen(vfc, nomplan, OpenMode.Input) ' Open file.
        totmedioTot = -1
        c = 0
        Do
            valor = LineInput(vfc)
            c = c + 1
            lon = Len(valor)
            If c = 1 Then
                ' A first line ending in "_V2" marks a Ver 2 template. This sets the form-wide Ver
                ' that Boton1 uses to validate rows. A line under three characters is padded first,
                ' as the sections form does.
                If Len(valor) < 3 Then valor = valor + "   "
                If Mid(valor, Len(valor) - 2, 3) = "_V2" Then
                    Ver = 2
                Else
                    Ver = 1
                End If
            Else
                If lon = 0 Then Exit Do
                ' Unlike the other parsers, only spaces and characters below code 33 separate
                ' fields here. A comma stays part of the field, so "[A], 1" gives "[A],".
                pos = 1 : pos1 = 0 : car = ""
                Do Until pos > lon
                    del1 = Mid(valor, pos, 1)
                    t1 = Asc(del1)
                    If del1 = " " Or t1 < 33 Then
                        pos = pos + 1
                        If pos <= lon Then Continue Do
                    Else
                        pos1 = pos1 + 1
deni:
                        del1 = Mid(valor, pos, 1)
                        t1 = Asc(del1)
                        If del1 = " " Or t1 < 33 Then
                            car = ""
                            Continue Do
                        Else
                            car = car + del1
                            capaseccion(pos1) = car
                            pos = pos + 1
                            If pos <= lon Then GoTo deni
                        End If
                    End If
                    Exit Do
                Loop
                Dim v_despk, v_despk1, v_sec, v_sec1, v_backv1, v_backv2, v_frontv1, v_frontv2, v_coltuneplan As String
                Dim v_da, v_ve, v_clotuneplan, v_coltuneplan1 As String
                v_despk = "" : v_despk1 = "" : v_sec = "" : v_sec1 = "" : v_backv1 = "" : v_backv2 = "" : v_frontv1 = "" : v_frontv2 = "" : v_coltuneplan = "" : v_coltuneplan1 = ""
                v_da = "" : v_ve = "" : v_clotuneplan = ""
                For i = 1 To 7
                    rutpunto(capaseccion(i))
                Next
                ' Columns 1 to 7 are filled as in carga_plantilla, with fields 1 and 2 joined by a
                ' space in column 1.
                v_despk = capaseccion(1) & " " & capaseccion(2)
                v_despk1 = capaseccion(3)
                v_sec = capaseccion(4)
                v_sec1 = capaseccion(5)
                v_backv1 = capaseccion(6)
                v_backv2 = capaseccion(7)
                v_coltuneplan = capaseccion(8)
                totmedioTot = totmedioTot + 1
                matfilasTot(totmedioTot, 1) = v_despk
                matfilasTot(totmedioTot, 2) = v_despk1
                matfilasTot(totmedioTot, 3) = v_sec
                matfilasTot(totmedioTot, 4) = v_sec1
                matfilasTot(totmedioTot, 5) = v_backv1
                matfilasTot(totmedioTot, 6) = v_backv2
                matfilasTot(totmedioTot, 7) = v_coltuneplan
                ' The fields are cleared before the next line, so a short line keeps none of the
                ' previous values.
                For pos1 = 1 To 8
                    capaseccion(pos1) = ""
                Next

            End If
        Loop While Not EOF(vfc)
        FileClose(vfc)
        cargar_matfilas()
    End Sub

    ''' <summary>
    ''' Ver 1 templates have no selectable layers, so the checklist is emptied and disabled. Ver 2
    ''' enables it and lists the template's headings.
    ''' </summary>
    Private Sub cargar_matfilas()
        If Ver = 1 Then
            ChecklistCap.Items.Clear()
            ChecklistCap.Enabled = False
            ChecklistCap.BackColor = Color.Silver
        End If
        If Ver = 2 Then
            ChecklistCap.Items.Clear()
            ChecklistCap.Enabled = True
            ChecklistCap.BackColor = Color.White
            actualiza_checklistCap()
        End If
    End Sub

    ''' <summary>
    ''' Adds, in file order and unticked, the column 1 text of every matfilasTot row starting with
    ''' [. Boton1 later joins these items into the layer string, and editar ticks them from a row's
    ''' string.
    ''' </summary>
    Private Sub actualiza_checklistCap()
        Dim i As Integer, aux1 As String
        ChecklistCap.Items.Clear()
        For i = 0 To totmedioTot
            aux1 = matfilasTot(i, 1)
            If Mid(aux1, 1, 1) = "[" Then
                ChecklistCap.Items.Add(aux1)
            End If
        Next
    End Sub
End Class
