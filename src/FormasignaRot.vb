' Manages a folder of .rot files, each holding rows of pk, rotation and horizontal and vertical
' offsets. It lists the files, creates, renames and deletes them, loads one into the matgrid array
' shown in grid1, edits its rows and writes them back in fixed-width columns. The folder comes
' from record 39 of dataconvert.cfg and is saved back there when changed, and setting
' carpetaselec.Text refreshes the list. Selecting a file loads it and enables the row buttons,
' with registro marking the last used row, cambios flagging unsaved edits and nomasignatot naming
' the loaded file. Creating, renaming or selecting a file, and leaving the form, first offer to
' save through guardar. Picking an .mpl file separately parses its lines into the random-access
' file intermedio.mpl and shows its first and last pk.
Partial Public Class FormasignaRot
    ' FORMULARIO PARA CREAR - EDITAR  -ELIMINAR ARCHIVOS  "ROT"

    Private nomplantatot As String
    ''' <summary>
    ''' Full path of the loaded .rot file. It is empty when no file is loaded, and guardar then
    ''' writes nothing.
    ''' </summary>
    Private nomasignatot As String
    Private plantilla As String

    ''' <summary>
    ''' Localized message texts loaded in the Load handler from the "Asignarot" labels. frase0 is
    ''' the third argument of every mensaje call, and frase2 and frase3 switch Boton1 between its
    ''' add and apply modes.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    Dim frase14 As String
    Dim frase15 As String
    Dim frase16 As String

    Dim totmedio As Int32
    ''' <summary>
    ''' Index of the last valid matgrid row, or -1 when the loaded file has no rows. llenar_grid,
    ''' borrar, editar, guardar and Boton1 all treat rows 0 to registro as the data.
    ''' </summary>
    Dim registro As Integer
    ''' <summary>
    ''' Row copied into the text boxes by editar, which Boton1's apply branch writes back to.
    ''' </summary>
    Dim registroselec As Integer
    Dim totmedioTot As Integer
    Dim Ver As Integer
    ''' <summary>
    ''' Rows 0 to 200 hold the loaded file as text, with columns 1 to 4 holding pk, rotation, H
    ''' offset and V offset; column 0 is not used.
    ''' </summary>
    Dim matgrid(200, 4) As String
    Dim matfilas(30, 7) As String
    Dim matfilasTot(300, 7) As String
    ''' <summary>
    ''' Set by row edits and cleared by guardar or by a No answer. While it is set, changing file or
    ''' leaving the form asks whether to save.
    ''' </summary>
    Dim cambios As Boolean

    ''' <summary>
    ''' Resource names picked from formatover, so the hover MouseLeave handlers can restore the
    ''' themed image.
    ''' </summary>
    Dim AAboton As String
    Dim AAcarpeta As String
    ''' <summary>
    ''' Sets theme images and localized texts, reads the templates folder from the config file and
    ''' leaves the row buttons disabled until a file is selected.
    ''' </summary>
    Private Sub FormasignaRot_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim opcabecera As New regisconfig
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
        'Color Fondo Carta
        Me.BackColor = colorfons

        ' From here on, any error in the rest of Load is skipped instead of stopping the form from
        ' opening, so a missing label or config record leaves the earlier value in place.
        On Error Resume Next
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
        Me.Text = leeretiqueta("Asignarot", "me")
        GroupBox1.Text = leeretiqueta("Asignarot", "GroupBox1")
        Label4.Text = leeretiqueta("Asignarot", "Label4")
        Label1.Text = leeretiqueta("Asignarot", "Label1")
        Label3.Text = leeretiqueta("Asignarot", "Label3")
        GrupSec.Text = leeretiqueta("Asignarot", "GrupSec")
        grupodat.Text = leeretiqueta("Asignarot", "grupodat")
        Label2.Text = leeretiqueta("Asignarot", "Label2")
        grid1.Columns(0).HeaderText = leeretiqueta("Asignarot", "grid1_0")
        grid1.Columns(1).HeaderText = leeretiqueta("Asignarot", "grid1_1")
        grid1.Columns(2).HeaderText = leeretiqueta("Asignarot", "grid1_2")
        grid1.Columns(3).HeaderText = leeretiqueta("Asignarot", "grid1_3")
        nuevoAsign.Text = leeretiqueta("Asignarot", "nuevoAsign")
        renomAsign.Text = leeretiqueta("Asignarot", "renomAsign")
        eliminarAsign.Text = leeretiqueta("Asignarot", "eliminarAsign")
        borrar.Text = leeretiqueta("Asignarot", "borrar")
        editar.Text = leeretiqueta("Asignarot", "editar")
        guardar.Text = leeretiqueta("Asignarot", "guardar")
        Boton1.Text = leeretiqueta("Asignarot", "Boton1")
        salir.Text = leeretiqueta("Asignarot", "salir")
        frase0 = leeretiqueta("Asignarot", "frase0")
        frase1 = leeretiqueta("Asignarot", "frase1")
        frase2 = leeretiqueta("Asignarot", "frase2")
        frase3 = leeretiqueta("Asignarot", "frase3")
        frase4 = leeretiqueta("Asignarot", "frase4")
        frase5 = leeretiqueta("Asignarot", "frase5")
        frase6 = leeretiqueta("Asignarot", "frase6")
        frase7 = leeretiqueta("Asignarot", "frase7")
        frase8 = leeretiqueta("Asignarot", "frase8")
        frase9 = leeretiqueta("Asignarot", "frase9")
        frase10 = leeretiqueta("Asignarot", "frase10")
        frase11 = leeretiqueta("Asignarot", "frase11")
        frase12 = leeretiqueta("Asignarot", "frase12")
        frase13 = leeretiqueta("Asignarot", "frase13")
        frase14 = leeretiqueta("Asignarot", "frase14")
        frase15 = leeretiqueta("Asignarot", "frase15")
        frase16 = leeretiqueta("Asignarot", "frase16")

        Dim tama As Integer
        Dim opcionReg As New regisconfig
        ' This local file number hides the registro field, so reading the config leaves the row
        ' count untouched.
        Dim registro As Integer
        'cargar configuración programa
        tama = Len(opcabecera)
        ' dataconvert.cfg is a random-access file of regisconfig records, so the record length
        ' must be Len of that structure. Record 39 holds the templates folder in cs3.
        registro = FreeFile()
        FileOpen(registro, direccionbase + "\dataconvert.cfg", OpenMode.Random,
          OpenAccess.ReadWrite, , tama)
        FileGet(registro, opcionReg, 39)
        opcabecera = opcionReg
        direccionplantillas = opcabecera.cs3
        ' Assigning the text fires carpetaselec_TextChanged, which fills ListAsign with the .rot
        ' files of that folder.
        carpetaselec.Text = Trim(direccionplantillas)
        FileClose(registro)

        'estado inicial de los botones
        grupodat.Enabled = False
        borrar.Enabled = False
        borrar.BackgroundImage = My.Resources.boto_3
        editar.Enabled = False
        editar.BackgroundImage = My.Resources.boto_3
        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.boto_3
        Boton1.Enabled = False
        Boton1.BackgroundImage = My.Resources.boto_3
        cambios = False
    End Sub


    Private Sub salir_Click(sender As Object, e As EventArgs) Handles salir.Click
        ' Answer 7 discards the edits. Answer 6 saves them through guardar before the form hides;
        ' any other answer hides the form with cambios still set.
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            ElseIf respuesta = 6 Then
                cambios = False
                guardar.PerformClick()
            End If
        End If
        Hide()
    End Sub


    ''' <summary>
    ''' Opens the .mpl picker in the last used folder (camino). Setting nomplanta.Text afterwards
    ''' starts the parse in nomplanta_TextChanged.
    ''' </summary>
    Private Sub eligeplanta_Click(sender As Object, e As EventArgs) Handles eligeplanta.Click
        dialogoplanta.Reset()
        dialogoplanta.InitialDirectory = camino
        dialogoplanta.Filter = "MPL(.mpl)|*.mpl"

        If dialogoplanta.ShowDialog = DialogResult.OK Then
            nomplantatot = dialogoplanta.FileName
            ' halla_solo_path is called after nomantmenu is set and leaves the folder in solopath,
            ' which becomes the next starting folder.
            nomantmenu = nomplantatot
            halla_solo_path()
            camino = solopath
            nomplanta.Text = nomplantatot
        End If
    End Sub

    ''' <summary>
    ''' Parses the .mpl file named in nomplantatot rather than the box text, so nomplantatot must be
    ''' set before the text changes. Each data line becomes one regismedioplanta record in
    ''' intermedio.mpl.
    ''' </summary>
    Private Sub nomplanta_TextChanged(sender As Object, e As EventArgs) Handles nomplanta.TextChanged
        Dim xr(20) As String, fcar, longi, av, reg0, reg1, reg2, reg3, numrot, tstring, i As Integer
        Dim regmed As New regismedioplanta
        Dim totmedio As Int32
        Dim pkinicio, pkfin As Double
        Dim datocadena, palabra, avu As String

        reg0 = FreeFile()
        FileOpen(reg0, nomplantatot, OpenMode.Input)
        longi = Len(regmed)
        'reg1 se utiliza para generar el archivo intermedio
        reg1 = FreeFile()
        FileOpen(reg1, direccionbase + "\intermedio.mpl", OpenMode.Random,
        OpenAccess.ReadWrite, , longi)
        ' Record 1 is a header record with ppk 9.0. Data records start at 4 because tstring starts
        ' at 3 and is incremented before each write.
        regmed.ppk = 9.0
        FilePut(reg1, regmed, 1)

        'reg0 se utiliza para leer datos del archivo original *.mpl
        tstring = 3  'inicio lectura de la planta 
        fcar = 0
        reg2 = 0
        reg3 = 0
        av = 0
        ' The first two lines are skipped. Each later nonblank line is split into tokens in xr(1),
        ' xr(2) and so on, breaking on spaces, commas and any character below code 33. For
        ' example, "rec, 10.5 20" gives xr(1)="rec", xr(2)="10.5", xr(3)="20".
        Do
            datocadena = LineInput(reg0)
            av = av + 1
            If av < 3 Then
                Continue Do
            End If
            If datocadena = "" Then
                Continue Do
            End If
            longi = Len(datocadena)
            fcar = 1
            reg2 = 0
            palabra = ""
L5:         Do        'lectura de los datos 
                ' Skips separators. At the end of the line it leaves the loop; otherwise it starts
                ' a new token with index reg2.
                avu = Mid(datocadena, fcar, 1)
                reg3 = Asc(avu)
                If avu = " " Or avu = "," Or reg3 < 33 Then
                    fcar = fcar + 1
                    If (fcar <= longi) Then GoTo L5
                    Exit Do
                End If
                reg2 = reg2 + 1
L3:             'lectura de caracteres
                ' Adds one character to the current token and stores it in xr(reg2) after every
                ' character, so the token is complete as soon as a separator or the end of the
                ' line is reached.
                avu = Mid(datocadena, fcar, 1)
                reg3 = Asc(avu)
                If avu = " " Or avu = "," Or reg3 < 33 Then
                    palabra = ""
                    GoTo L5
                End If
                palabra = palabra & avu
                xr(reg2) = palabra
                fcar = fcar + 1
                If fcar <= longi Then GoTo L3
                Exit Do
            Loop

            For i = 1 To 10   'quita los puntos  y números con más de 1 decimal
                rutpunto(xr(i))
            Next i

            'aqui primero lee tipo entrada: rec o circ
            If Trim(xr(1)) = "rec" Then numrot = 1     'tipo rectangular
            If Trim(xr(1)) = "cir" Then numrot = 2     'tipo circular
            If Trim(xr(1)) = "clo" Then numrot = 3     'tipo circular cerrado
            regmed.ptipo = numrot
            regmed.ppk = Val(xr(2))
            regmed.pxx = Val(xr(3))
            regmed.pyy = Val(xr(4))
            regmed.paz = Val(xr(5))
            regmed.plongi = Val(xr(6))
            regmed.pradio = Val(xr(7))
            regmed.pparam = Val(xr(8))

            ' With five data lines the records are 4 to 8 and tstring ends at 8. That is why
            ' record 4 gives the first pk and record tstring gives the last.
            tstring = tstring + 1
            FilePut(reg1, regmed, tstring)

            For i = 1 To 10    'limpia el array
                xr(i) = ""
            Next i

        Loop Until EOF(reg0)
        FileGet(reg1, regmed, 4)	       ' pk inicio
        pkinicio = regmed.ppk
        textpkmin.Text = Format(pkinicio, "0.000")
        FileGet(reg1, regmed, tstring)	       ' pk final
        pkfin = regmed.ppk
        textpkmax.Text = Format(pkfin, "0.000")

        FileClose(reg0)
        FileClose(reg1)
    End Sub


    ''' <summary>
    ''' Lets the user pick the templates folder and saves it into cs3 of config record 39. The
    ''' record is rewritten even when the dialog is cancelled, and then it keeps the same folder.
    ''' </summary>
    Private Sub eligecarpeta_Click(sender As Object, e As EventArgs) Handles eligecarpeta.Click
        Dim reg0 As Integer
        Dim longi As Integer
        Dim opcionReg As New regisconfig
        Dim opcabecera As New regisconfig
        Dim tama As Integer
        Dim registro As Integer

        FolderDialog1.SelectedPath = direccionplantillas
        If FolderDialog1.ShowDialog = DialogResult.OK Then
            ' Changing this text fires carpetaselec_TextChanged, which refreshes the file list.
            carpetaselec.Text = FolderDialog1.SelectedPath
            direccionplantillas = FolderDialog1.SelectedPath
        End If

        'guardar cambios en el archivo de configuracion

        ' Open file.
        longi = Len(opcabecera)
        reg0 = FreeFile()
        FileOpen(reg0, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longi)

        ' Read record 39
        FileGet(reg0, opcionReg, 39)
        opcabecera = opcionReg
        opcabecera.cs3 = direccionplantillas
        FilePut(reg0, opcabecera, 39)

        ' Close file.
        FileClose(reg0)
    End Sub

    Private Sub carpetaselec_TextChanged(sender As Object, e As EventArgs) Handles carpetaselec.TextChanged
        Call actualizar_ListAsign()
    End Sub

    ''' <summary>
    ''' Asks for a name through FormSelec_1 (prompt in vcadena1 and vcadena2, answer in vcadena3),
    ''' then creates an empty .rot file and selects it.
    ''' </summary>
    Private Sub nuevoAsign_Click(sender As Object, e As EventArgs) Handles nuevoAsign.Click
        Dim totasign As Int32
        Dim aux1 As String
        Dim aux2 As String
        Dim reg As Int32
        Dim nomasign As String


        'Lee si hay cambios sin grabar
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            ElseIf respuesta = 6 Then
                cambios = False
                guardar.PerformClick()
            End If
        End If

        vcadena1 = "Nueva Asignación de Rotaciones"
        vcadena2 = "Nombre : "
        FormSelec_1.ShowDialog()
        If Trim(vcadena3) = "" Then Return
        If Trim(vcadena3) <> "" Then
            aux2 = carpetaselec.Text & "\" & Trim(vcadena3) & ".rot"
            ' An existing one is emptied only if the user agrees.
            If Dir(aux2) <> "" Then
                mensaje(leeretiqueta("Mallas", "frase8"), "SN", frase0, respuesta)
                If respuesta = 7 Then Return
            End If
            reg = FreeFile()
            ' Opening for Output creates the file, or truncates an existing one to zero length, so
            ' the confirmation above guards existing data.
            FileOpen(reg, aux2, OpenMode.Output)

            FileClose(reg)
            Call actualizar_ListAsign()

            'seleccciona el nuevo registro
            For totasign = 0 To ListAsign.Items.Count - 1
                aux2 = ListAsign.Items.Item(totasign)
                If vcadena3 = aux2 Then
                    ' Setting SelectedIndex fires ListAsign_SelectedIndexChanged, which loads the
                    ' new, empty file.
                    ListAsign.SelectedIndex = totasign
                    Exit For
                End If
            Next totasign
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected file after the current name has been offered in vcadena4. It returns on
    ''' an unchanged or empty name and reports frase12 when nothing is selected.
    ''' </summary>
    Private Sub renomAsign_Click(sender As Object, e As EventArgs) Handles renomAsign.Click
        Dim aux0 As Int32
        Dim aux1 As String
        Dim aux2 As String
        Dim reg1, reg2 As Int32
        Dim aux3, aux4 As String


        'Lee si hay cambios sin grabar
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            ElseIf respuesta = 6 Then
                cambios = False
                guardar.PerformClick()
            End If
        End If

        vcadena1 = frase10
        vcadena2 = frase11
        vcadena4 = ListAsign.Text
        FormSelec_1.ShowDialog()
        aux4 = vcadena3
        If vcadena4 = vcadena3 Then Return
        If Trim(aux4) = "" Then Return
        If Trim(ListAsign.Text) = "" Then
            mensaje(frase12, "A", frase0, respuesta)
            Return
        End If
        aux3 = carpetaselec.Text & "\" & aux4 & ".rot"
        ' An existing file with the new name is overwritten only if the user agrees.
        If Dir(aux3) <> "" Then
            mensaje(leeretiqueta("Mallas", "frase8"), "SN", frase0, respuesta)
            If respuesta = 7 Then Return
        End If

        aux2 = carpetaselec.Text & "\" & ListAsign.Text & ".rot"
        reg1 = FreeFile()
        FileOpen(reg1, aux2, OpenMode.Input)

        reg2 = FreeFile()
        Try
            ' If the new file cannot be opened, the already opened source is closed before the
            ' error is rethrown, so its file number is not left open.
            FileOpen(reg2, aux3, OpenMode.Output)
        Catch
            FileClose(reg1)
            Throw
        End Try

        ' Renaming is a line-by-line copy to the new name followed by deleting the old file. Both
        ' files are closed before Kill.
        Do While EOF(reg1) = False
            aux1 = LineInput(reg1)
            PrintLine(reg2, aux1)
        Loop

        FileClose(reg1)
        FileClose(reg2)
        Kill(aux2)

        'refresca listbox
        Call actualizar_ListAsign()
        'seleccciona el nuevo registro
        For aux0 = 0 To ListAsign.Items.Count - 1
            aux1 = ListAsign.Items.Item(aux0)
            If aux4 = aux1 Then
                ' Selecting the renamed entry reloads it through ListAsign_SelectedIndexChanged.
                ListAsign.SelectedIndex = aux0
                Exit For
            End If
        Next aux0
    End Sub

    Private Sub eliminarAsign_Click(sender As Object, e As EventArgs) Handles eliminarAsign.Click
        Dim aux1 As String
        Dim j As Integer
        Dim i As Integer

        ' Deletes the selected file after confirmation. Answer 7 cancels, and an empty selection
        ' deletes nothing.
        mensaje(frase13, "SN", frase0, respuesta)
        If respuesta = "7" Then Return
        If respuesta = "6" Then
            aux1 = carpetaselec.Text & "\" & ListAsign.Text & ".rot"
            If Trim(ListAsign.Text) = "" Then
            Else
                Kill(aux1)
                ' If the deleted file is the loaded one, the form forgets it: registro -1 makes
                ' borrar and editar return, and the empty nomasignatot makes guardar return.
                If aux1 = nomasignatot Then
                    nomasignatot = ""
                    registro = -1
                    cambios = False
                End If
                mensaje(frase14, "A", frase0, respuesta)
                ListAsign.Text = ""
                Call actualizar_ListAsign()

                ' Blanks all four columns of every grid row, whichever file was deleted.
                For j = 0 To grid1.RowCount - 1
                    For i = 0 To 3
                        grid1.Item(i, j).Value = ""
                    Next i
                Next j
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds all 201 grid rows from matgrid, showing rows 0 to registro with three decimals. For
    ''' example, " 12.5" shows as "12.500", and rows past registro show blank, so rows left over
    ''' from a longer file stay hidden.
    ''' </summary>
    Private Sub llenar_grid()
        Dim fila As Integer, col As Integer
        ' One grid row per matgrid row (0 to 200): pk, rotation and the H and V offsets of rows 0
        ' to registro, the rest blank.
        grid1.RowCount = 201
        For fila = 0 To 200
            For col = 0 To 3
                If fila <= registro Then
                    grid1.Item(col, fila).Value = Format(Val(matgrid(fila, col + 1)), "0.000")
                Else
                    grid1.Item(col, fila).Value = ""
                End If
            Next col
        Next fila
    End Sub

    ''' <summary>
    ''' Lists the .rot files of carpetaselec without their extension. For example, "tramo1.rot"
    ''' becomes "tramo1", since the last four characters are cut. Dir$() with no argument returns
    ''' the next match of the same pattern until it returns an empty string.
    ''' </summary>
    Private Sub actualizar_ListAsign()
        Dim aux, aux1, filenombre As String
        filenombre = carpetaselec.Text + "\*.rot"
        aux = Dir(Trim(filenombre))
        If aux = "" Then
            ListAsign.Items.Clear()
            Return
        End If
        ListAsign.Items.Clear()
        Do While aux <> ""
            aux = Mid$(aux, 1, Len(aux) - 4)
            ListAsign.Items.Add(aux)
            aux = Dir$()
        Loop
    End Sub


    ''' <summary>
    ''' Loads the selected file into matgrid and enables the row tools. The save prompt runs before
    ''' nomasignatot is reassigned, so a Yes writes the pending edits into the previously loaded
    ''' file.
    ''' </summary>
    Private Sub ListAsign_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListAsign.SelectedIndexChanged
        Dim xr(20) As String, fcar, longi, reg0, reg3, reg4, numrot, tstring, i As Integer
        Dim datocadena, aux1, av, avu As String


        If Trim(ListAsign.Text) = "" Then Return   'comprueba si hay selección

        'Lee si hay cambios sin grabar
        If cambios Then
            mensaje(frase15, "SN", frase0, respuesta)
            If respuesta = 7 Then
                cambios = False
            ElseIf respuesta = 6 Then
                cambios = False
                guardar.PerformClick()
            End If
        End If

        nomasignatot = carpetaselec.Text & "\" & ListAsign.Text & ".rot"

        reg0 = FreeFile()
        FileOpen(reg0, nomasignatot, OpenMode.Input)

        tstring = 0
        ' The counter restarts at -1 so the first nonblank line becomes row 0. Three nonblank
        ' lines leave registro at 2. matgrid has 201 rows, so a file can hold at most 201 of them.
        registro = -1

        Do While EOF(reg0) = False
            datocadena = LineInput(reg0)
            If datocadena = "" Then
                Continue Do
            End If

            longi = Len(datocadena)
            fcar = 1
            reg3 = 0
            av = ""
' Same tokenizer as in nomplanta_TextChanged: tokens split on spaces, commas and control
' characters go into xr(1), xr(2) and so on.
L5:         Do        'lectura de los datos 
                avu = Mid$(datocadena, fcar, 1)
                reg4 = Asc(avu)
                If avu = " " Or avu = "," Or reg4 < 33 Then
                    fcar = fcar + 1
                    If fcar <= longi Then GoTo L5
                    Exit Do
                End If

                reg3 = reg3 + 1
L3:             'lectura de caracteres
                avu = Mid$(datocadena, fcar, 1)
                reg4 = Asc(avu)
                If avu = " " Or avu = "," Or reg4 < 33 Then
                    av = ""
                    GoTo L5
                End If
                av = av & avu
                xr(reg3) = av
                fcar = fcar + 1
                If fcar <= longi Then GoTo L3
                Exit Do
            Loop

            For i = 1 To 10   'quita los puntos  y números con más de 1 decimal
                rutpunto(xr(i))
            Next i

            registro = registro + 1

            ' Only the first four tokens are kept, as pk, rotation, H and V. Str(Val(...)) stores
            ' a number text with a leading space for non-negative values, which Val reads back
            ' unchanged.
            matgrid(registro, 1) = Str(Val(xr(1)))
            matgrid(registro, 2) = Str(Val(xr(2)))
            matgrid(registro, 3) = Str(Val(xr(3)))
            matgrid(registro, 4) = Str(Val(xr(4)))
            xr(1) = ""
            xr(2) = ""
            xr(3) = ""
            xr(4) = ""

        Loop
        FileClose(reg0)

        Call llenar_grid()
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
    End Sub


    ''' <summary>
    ''' Removes the first selected row in column 0 after confirmation. If no row up to registro is
    ''' selected, the loop ends with j = registro + 1 and nothing is removed.
    ''' </summary>
    Private Sub borrar_Click(sender As Object, e As EventArgs) Handles borrar.Click
        Dim j As Integer
        Dim registrob As Integer

        If registro = -1 Then Return

        mensaje(frase16, "SN", frase0, respuesta)
        If respuesta = "7" Then
            Return
        ElseIf respuesta = "6" Then

            For j = 0 To registro
                If grid1(0, j).Selected = True Then
                    registrob = j
                    Exit For
                End If
            Next j
            If j > registro Then Return
            If registrob > registro Then Return

            ' Shifts every later row up one place and blanks row 200. For example, with registro
            ' 4, deleting row 1 moves rows 2 to 4 into 1 to 3, and registro becomes 3.
            For j = registrob To 199
                matgrid(j, 1) = matgrid(j + 1, 1)
                matgrid(j, 2) = matgrid(j + 1, 2)
                matgrid(j, 3) = matgrid(j + 1, 3)
                matgrid(j, 4) = matgrid(j + 1, 4)
            Next j
            matgrid(200, 1) = ""
            matgrid(200, 2) = ""
            matgrid(200, 3) = ""
            matgrid(200, 4) = ""
            registro = registro - 1
            cambios = True
            llenar_grid()
        End If

    End Sub


    ''' <summary>
    ''' Starts edit mode. The row is the last selected row in column 0; if none is selected,
    ''' registroselec keeps its previous value.
    ''' </summary>
    Private Sub editar_Click(sender As Object, e As EventArgs) Handles editar.Click
        Dim j As Integer

        If registro = -1 Then Return
        For j = 0 To registro
            If grid1(0, j).Selected = True Then
                registroselec = j
            End If
        Next j

        Textpk.Text = grid1(0, registroselec).Value
        Textrotacion.Text = grid1(1, registroselec).Value
        TextdistejeH.Text = grid1(2, registroselec).Value
        TextdistejeV.Text = grid1(3, registroselec).Value

        ' Locks the grid and the file and row buttons so that registroselec and the loaded file
        ' stay fixed until Boton1 applies the edit. salir stays active.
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
        ' Boton1 picks its branch from its own text, so frase3 must read "Aplicar" or "Apply" for
        ' the edit to be applied.
        Boton1.Text = frase3
        Textpk.Focus()
    End Sub


    ''' <summary>
    ''' Rewrites the loaded file from matgrid rows 0 to registro, one line per row, then clears
    ''' cambios.
    ''' </summary>
    Private Sub guardar_Click(sender As Object, e As EventArgs) Handles guardar.Click
        Dim i As Integer
        Dim linbufer, pk1, pk2, rot1, dis1, dis2 As String
        Dim pk3, pk4, rot3, dis3, dis4 As Double
        Dim reg0 As Integer
        Dim regp As Integer

        ' If there is no open file, this returns before the file is opened, leaving the file on
        ' disk as it was. With no rows the open file is rewritten empty.
        If nomasignatot = "" Then Return

        ' carga los datos en el archivo 
        reg0 = FreeFile()
        FileOpen(reg0, nomasignatot, OpenMode.Output)

        For i = 0 To registro
            pk3 = Val(matgrid(i, 1))
            rot3 = Val(matgrid(i, 2))
            dis3 = Val(matgrid(i, 3))
            dis4 = Val(matgrid(i, 4))

            ' Each value is formatted to three decimals and left-padded to 11 characters. For
            ' example, 12.5 becomes "12.500" and then five spaces plus "12.500". Fields are joined
            ' by two spaces, so a line is 50 characters, which the space-splitting loader reads
            ' back.
            pk2 = Format(pk3, "0.000")
            rot1 = Format(rot3, "0.000")
            dis1 = Format(dis3, "0.000")
            dis2 = Format(dis4, "0.000")

            rutpunto(pk2)
            rutpunto(rot1)
            rutpunto(dis1)
            rutpunto(dis2)

            Do While Len(pk2) < 11
                pk2 = " " & pk2
            Loop

            Do While Len(rot1) < 11
                rot1 = " " & rot1
            Loop

            Do While Len(dis1) < 11
                dis1 = " " & dis1
            Loop

            Do While Len(dis2) < 11
                dis2 = " " & dis2
            Loop

            linbufer = pk2 + "  " + rot1 + "  " + dis1 + "  " + dis2
            PrintLine(reg0, linbufer)
        Next i
        FileClose(reg0)
        mensaje(frase9, "A", frase0, respuesta)
        cambios = False
    End Sub

    ''' <summary>
    ''' Add mode appends the text box values as a new row. Apply mode writes them to registroselec
    ''' and leaves edit mode. The mode is chosen by comparing the button text with literal Spanish
    ''' and English words.
    ''' </summary>
    Private Sub Boton1_Click(sender As Object, e As EventArgs) Handles Boton1.Click
        If Boton1.Text = "Añadir" Or Boton1.Text = "Add" Then
            ' Blank or non-numeric entries, for which Val gives 0, are stored as "0".
            If Val(Textpk.Text) = 0 Then Textpk.Text = "0"
            If Val(Textrotacion.Text) = 0 Then Textrotacion.Text = "0"
            If Val(TextdistejeH.Text) = 0 Then TextdistejeH.Text = "0"
            If Val(TextdistejeV.Text) = 0 Then TextdistejeV.Text = "0"

            rutpunto(Textpk.Text)
            rutpunto(Textrotacion.Text)
            rutpunto(TextdistejeH.Text)
            rutpunto(TextdistejeV.Text)

            ' registro grows before the store, so the new row goes right after the last one.
            ' Selecting its grid cell makes it the target of a later borrar or editar.
            registro = registro + 1
            If grid1.RowCount < registro Then Return
            matgrid(registro, 1) = Textpk.Text
            matgrid(registro, 2) = Textrotacion.Text
            matgrid(registro, 3) = TextdistejeH.Text
            matgrid(registro, 4) = TextdistejeV.Text
            grid1(0, registro).Selected = True

            Textpk.Text = "0"
            Textrotacion.Text = "0"
            TextdistejeH.Text = "0"
            TextdistejeV.Text = "0"
            Textpk.Focus()

            Call llenar_grid()
            cambios = True
        End If

        If Boton1.Text = "Aplicar" Or Boton1.Text = "Apply" Then
            rutpunto(Textpk.Text)
            rutpunto(Textrotacion.Text)
            rutpunto(TextdistejeH.Text)
            rutpunto(TextdistejeV.Text)

            matgrid(registroselec, 1) = Textpk.Text
            matgrid(registroselec, 2) = Textrotacion.Text
            matgrid(registroselec, 3) = TextdistejeH.Text
            matgrid(registroselec, 4) = TextdistejeV.Text

            Call llenar_grid()
            grid1(0, registroselec).Selected = True
            Textpk.Text = "0"
            Textrotacion.Text = "0"
            TextdistejeH.Text = "0"
            TextdistejeV.Text = "0"

            ' frase2 puts Boton1 back into add mode, and the locked buttons are re-enabled with
            ' the themed image.
            Boton1.Text = frase2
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


#Region "color de los botones"
    ''' <summary>
    ''' Hover handlers: moving over a button shows boto_2 (or carpeta_2) with dark red text, and
    ''' leaving restores the theme image chosen in Load with white text.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    Private Sub eligeplanta_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles eligeplanta.MouseLeave
        eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta.MouseMove
        eligeplanta.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligecarpeta_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles eligecarpeta.MouseLeave
        eligecarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligecarpeta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligecarpeta.MouseMove
        eligecarpeta.BackgroundImage = My.Resources.carpeta_2
    End Sub
    Private Sub nuevoAsign_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles nuevoAsign.MouseLeave
        nuevoAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        nuevoAsign.ForeColor = Color.White
    End Sub

    Private Sub nuevoAsign_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nuevoAsign.MouseMove
        nuevoAsign.BackgroundImage = My.Resources.boto_2
        nuevoAsign.ForeColor = Color.DarkRed
    End Sub
    Private Sub renomAsign_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles renomAsign.MouseLeave
        renomAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        renomAsign.ForeColor = Color.White
    End Sub

    Private Sub renomAsign_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles renomAsign.MouseMove
        renomAsign.BackgroundImage = My.Resources.boto_2
        renomAsign.ForeColor = Color.DarkRed
    End Sub
    Private Sub eliminarAsign_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles eliminarAsign.MouseLeave
        eliminarAsign.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminarAsign.ForeColor = Color.White
    End Sub

    Private Sub eliminarAsign_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eliminarAsign.MouseMove
        eliminarAsign.BackgroundImage = My.Resources.boto_2
        eliminarAsign.ForeColor = Color.DarkRed
    End Sub
    Private Sub borrar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles borrar.MouseLeave
        borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        borrar.ForeColor = Color.White
    End Sub

    Private Sub borrar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles borrar.MouseMove
        borrar.BackgroundImage = My.Resources.boto_2
        borrar.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' Restores only while enabled, so during edit mode editar keeps the greyed boto_3 image set by
    ''' editar_Click.
    ''' </summary>
    Private Sub editar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles editar.MouseLeave
        If editar.Enabled = True Then
            editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
        End If
    End Sub

    Private Sub editar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editar.MouseMove
        editar.BackgroundImage = My.Resources.boto_2
        editar.ForeColor = Color.DarkRed
    End Sub
    Private Sub guardar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles guardar.MouseLeave
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White
    End Sub

    Private Sub guardar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        guardar.BackgroundImage = My.Resources.boto_2
        guardar.ForeColor = Color.DarkRed
    End Sub
    Private Sub Boton1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Boton1.MouseLeave
        Boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Boton1.ForeColor = Color.White
    End Sub

    Private Sub Boton1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Boton1.MouseMove
        Boton1.BackgroundImage = My.Resources.boto_2
        Boton1.ForeColor = Color.DarkRed
    End Sub
#End Region

#Region "introduccion de datos"
    ''' <summary>
    ''' Enter moves focus along pk, rotation, H offset and V offset, then to Boton1, so a row can be
    ''' keyed in without the mouse.
    ''' </summary>
    Private Sub Textpk_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textpk.KeyPress
        If e.KeyChar = Chr(13) Then
            Textrotacion.Focus()
        End If
    End Sub

    Private Sub Textrotacion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textrotacion.KeyPress
        If e.KeyChar = Chr(13) Then
            TextdistejeH.Focus()
        End If
    End Sub

    Private Sub TextdistejeH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextdistejeH.KeyPress
        If e.KeyChar = Chr(13) Then
            TextdistejeV.Focus()
        End If
    End Sub

    Private Sub TextdistejeV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextdistejeV.KeyPress
        If e.KeyChar = Chr(13) Then
            Boton1.Focus()
        End If
    End Sub

#End Region


End Class
