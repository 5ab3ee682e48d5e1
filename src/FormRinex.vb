''' <summary>
''' Lets the user pick a source folder of files with r27 or rt27 extensions and a destination
''' folder, then runs an external converter executable once for each selected row to write its
''' output into the destination. Load reads the last used folders from record 60 of dataconvert.cfg,
''' fills both grids and looks for the converter folder. Convertir_Click writes each file pair into
''' an INI parameter file, launches the converter with it, and refreshes the destination list after
''' each run. Row selection in Datagrid1 is the marking used for conversion: the selection handlers
''' keep Convertir enabled only while at least one row is selected. rut_salir saves the source and
''' destination folders back to record 60 on exit.
''' </summary>
Public Class FormRinex

    ''' <summary>
    ''' Source, destination and converter folders. caminoPRG is used directly before the executable
    ''' name, so it must end with a backslash. The two other folders have no trailing backslash, and
    ''' "\" is added wherever they are used.
    ''' </summary>
    Private caminoOri As String
    Private caminoDesti As String
    Private caminoPRG As String
    ''' <summary>
    ''' Localized texts filled in Load. frase0 is the title of every message box this form shows,
    ''' and the others are the message bodies.
    ''' </summary>
    Private frase0 As String
    Private frase1 As String
    Private frase2 As String
    Private frase3 As String
    Private frase4 As String
    Private frase5 As String
    Private frase6 As String
    Private frase7 As String
    ''' <summary>
    ''' Resource names for the normal button, folder and arrow images of the current theme. The
    ''' MouseLeave handlers reload from these names to undo the hover images.
    ''' </summary>
    Private AAboton As String
    Private AAcarpeta As String
    Private AAderecha As String


    ''' <summary>
    ''' Closing the window by any route saves the folders through rut_salir.
    ''' </summary>
    Private Sub FormRinex_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        rut_salir()
    End Sub


    ''' <summary>
    ''' The order matters. Theme images and texts come first, then the saved folders are read and
    ''' checked, then the grids are filled, and last the converter folder is searched for. A found
    ''' folder therefore replaces the saved cs3.
    ''' </summary>
    Private Sub FormRinex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim regfich As regisconfig
        regfich = New regisconfig()

        ' formatover 1 selects the standard image set and 2 selects the OEM set. The same names
        ' are used later by every hover-leave handler.
        If formatover = 1 Then
            '    definir format normal de programa
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAderecha = "fletxa_dreta-1"
        End If
        If formatover = 2 Then
            '    definir format normal de programa
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAderecha = "fletxa_dreta-OEM"
        End If

        salir.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAboton), System.Drawing.Image)
        marcarTodos.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAboton), System.Drawing.Image)
        desmarcarTodos.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAboton), System.Drawing.Image)
        eligeOrigen.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAcarpeta), System.Drawing.Image)
        eligeDesti.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAcarpeta), System.Drawing.Image)
        Convertir.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAderecha), System.Drawing.Image)

        Me.BackColor = colorfons
        Me.Text = CType(leeretiqueta("Conversion_RINEX", "me"), String)
        salir.Text = CType(leeretiqueta("Conversion_RINEX", "salir"), String)

        Grup1.Text = CType(leeretiqueta("Conversion_RINEX", "Grup1"), String)
        marcarTodos.Text = CType(leeretiqueta("Conversion_RINEX", "marcarTodos"), String)
        desmarcarTodos.Text = CType(leeretiqueta("Conversion_RINEX", "desmarcarTodos"), String)
        Datagrid1.Columns(0).HeaderText = CType(leeretiqueta("Conversion_RINEX", "DataGrid1_0"), String)
        Datagrid1.Columns(1).HeaderText = CType(leeretiqueta("Conversion_RINEX", "DataGrid1_1"), String)
        Grup2.Text = CType(leeretiqueta("Conversion_RINEX", "Grup2"), String)
        DataGrid2.Columns(0).HeaderText = CType(leeretiqueta("Conversion_RINEX", "DataGrid2_0"), String)
        DataGrid2.Columns(1).HeaderText = CType(leeretiqueta("Conversion_RINEX", "DataGrid2_1"), String)

        ' These texts are kept in fields because they are needed later by the conversion and
        ' selection handlers, not only during Load.
        frase0 = CType(leeretiqueta("Conversion_RINEX", "frase0"), String)
        frase1 = CType(leeretiqueta("Conversion_RINEX", "frase1"), String)
        frase2 = CType(leeretiqueta("Conversion_RINEX", "frase2"), String)
        frase3 = CType(leeretiqueta("Conversion_RINEX", "frase3"), String)
        frase4 = CType(leeretiqueta("Conversion_RINEX", "frase4"), String)
        frase5 = CType(leeretiqueta("Conversion_RINEX", "frase5"), String)
        frase6 = CType(leeretiqueta("Conversion_RINEX", "frase6"), String)
        frase7 = CType(leeretiqueta("Conversion_RINEX", "frase7"), String)


        Grup1.Text = "  " & Grup1.Text & "  "
        Grup2.Text = "  " & Grup2.Text & "  "

        ' llegim la configuracio de directoris ultim accedit
        Dim reclen As Integer
        Dim nf As Integer
        ' Len of the structure gives the fixed record length. Every FileOpen of dataconvert.cfg in
        ' this form uses the same length so that record 60 lines up.
        reclen = Len(regfich)
        nf = FreeFile()
        ' Random-access file whose record length is the size of regisconfig. cs1, cs2 and cs3 all
        ' live in record 60, which is read here and rewritten by rut_hallarutaPGMrinex,
        ' Convertir_Click and rut_salir.
        FileOpen(nf, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , reclen)
        FileGet(nf, regfich, 60)

        caminoOri = Trim(regfich.cs1)
        caminoDesti = Trim(regfich.cs2)
        caminoPRG = Trim(regfich.cs3)
        FileClose(nf)


        ' A saved folder that no longer exists falls back to the root of drive C. This lets both
        ' lists be filled without error.
        If IO.Directory.Exists(caminoOri & "\") = False Then
            caminoOri = "C:\"
        End If
        If IO.Directory.Exists(caminoDesti & "\") = False Then
            caminoDesti = "C:\"
        End If

        ' The text box and the field are set together because Convertir_Click reads the text boxes
        ' for its existence checks and reads the fields for the INI paths.
        carpetaorigen.Text = caminoOri
        rut_cargar_DataGrid1()

        carpetadestino.Text = caminoDesti
        rut_listar_ficheros()


        ' The arrow stays disabled, with its greyed image, until a row is selected.
        ' rut_cargar_DataGrid1 clears the default first-row selection to support this.
        Convertir.Enabled = False
        Convertir.BackgroundImage = My.Resources.fletxa_dreta_3

        '---------
        '31 juliol 2014
        ' no calen les variables anteriors ja que les comuns van a modul_variables
        vcadena00 = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)
        ' These shared variables are the input to FormSelec_Path. After that dialog, vcadena00 and
        ' vcadena11 are read back as its cancel flag and the chosen folder.
        vcadena11 = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFilesX86)

        ' Runs after the config has been read, so a converter found in either Program Files folder
        ' overrides the cs3 value that was saved.
        rut_hallarutaPGMrinex()
        '--------
    End Sub

    ''' <summary>
    ''' A newly chosen source folder reloads Datagrid1, which also clears any previous selection.
    ''' </summary>
    Private Sub eligeOrigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeOrigen.Click
        ' aqui podriem si cal establir per defecte una carpeta base
        FolderDialog1.SelectedPath = caminoOri
        If FolderDialog1.ShowDialog() = DialogResult.OK Then
            caminoOri = Trim(FolderDialog1.SelectedPath)
            carpetaorigen.Text = caminoOri
            rut_cargar_DataGrid1()
        End If
    End Sub

    ''' <summary>
    ''' A newly chosen destination folder only refreshes the output list. Nothing is written to the
    ''' config until rut_salir runs.
    ''' </summary>
    Private Sub eligeDesti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeDesti.Click
        ' aqui podriem si cal establir per defecte una carpeta base

        FolderDialog2.SelectedPath = caminoDesti
        If FolderDialog2.ShowDialog() = DialogResult.OK Then
            caminoDesti = Trim(FolderDialog2.SelectedPath)
            carpetadestino.Text = caminoDesti
            rut_listar_ficheros()
        End If
    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Call rut_salir()
    End Sub

    ''' <summary>
    ''' Runs in this order: the parameter dialog, locating the converter, checking the folders,
    ''' counting the selected rows, then one converter run per selected row.
    ''' </summary>
    Private Sub Convertir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Convertir.Click

        Dim xeta As Integer
        Dim vnom As String
        Dim trobat As String

        Dim pIniArray As New cIniArray
        ' Any runtime error jumps to the handler at the end. The handler shows the error text and
        ' re-enables the arrow and resets the progress bar.
        On Error GoTo 8000
        ' ------
        ' obrir formulari parametres per convertToRinex
        FormparamRinex.ShowDialog()
        ' FormparamRinex sets finalizar to cancel. It is reset here so that the next click is not
        ' cancelled as well.
        If finalizar Then
            finalizar = False
            Exit Sub
        End If

        ' comprovem que exiteix la ruta on hi ha el programa convertToRinex.exe
        Do
10:
            ' Dir returns an empty string when the executable is missing. The loop keeps asking
            ' for a folder until the file is found or the selection dialog is cancelled.
            trobat = Dir(caminoPRG & "convertToRinex.exe", FileAttribute.Normal)
            If trobat = "" Then
                Call mensaje(frase5 & " " & caminoPRG, "A", frase0, respuesta)
                ' pedir ruta correcte------
                vcadena1 = "Selección"
                vcadena2 = "Localización programa Rinex"

                ' el formulari te la capacitat de tractar nomes les dades passades pels sistemes
                ' per això s'ha redefinit en el modul_variables
                FormSelec_Path.ShowDialog()
                ' ----------------
                ' controlem sortida pel boto cancelar
                If vcadena00 = "cancelar" Then
                    Exit Sub
                End If
                ' vcadena11 holds the folder picked in FormSelec_Path. The backslash is added so
                ' that it can be joined directly with the executable name on the next pass of the
                ' loop.
                caminoPRG = vcadena11 & "\"
                ' Stored in cs3 of record 60 so the chosen folder is remembered next time.
                Dim regPRG As New regisconfig()
                Dim nfPRG As Integer = FreeFile()
                FileOpen(nfPRG, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(regPRG))
                FileGet(nfPRG, regPRG, 60)
                regPRG.cs3 = Trim(caminoPRG)
                FilePut(nfPRG, regPRG, 60)
                FileClose(nfPRG)

            Else
                Exit Do
            End If
        Loop

        Dim vruta, vrtempre, vrinex As String
        Dim vfile As String
        Dim vfilecom As String
        Dim vparam As String

        ' vruta already ends with a backslash. The two grid folders get one here so that all three
        ' paths are checked in the same form.
        vruta = caminoPRG
        vrtempre = Trim(carpetaorigen.Text) & "\"
        vrinex = Trim(carpetadestino.Text) & "\"
        If IO.Directory.Exists(vruta) = False Then
            Call mensaje(frase2 & " " & vruta, "A", frase0, respuesta)
            Exit Sub
        End If
        If IO.Directory.Exists(vrtempre) = False Then
            Call mensaje(frase2 & " " & vrtempre, "A", frase0, respuesta)
            Exit Sub
        End If
        If IO.Directory.Exists(vrinex) = False Then
            Call mensaje(frase2 & " " & vrinex, "A", frase0, respuesta)
            Exit Sub
        End If

        Dim DosComilles As String = ControlChars.Quote


        ' The quotes keep paths with spaces, such as Program Files, as one argument. The full
        ' command is "<folder>convertToRinex.exe" @"<base>\ParamFile.txt".
        vfile = DosComilles & vruta & "convertToRinex.exe" & DosComilles
        ' The same parameter file is rewritten for every file. The converter receives its path
        ' prefixed with @.
        vfilecom = direccionbase & "\ParamFile.txt"

        vparam = DosComilles & vfilecom & DosComilles

        Dim i, n As Integer
        Dim primer, segon, arxiuf As String


        Dim nfxx As Integer = 0
        ' aqui hem de comprovar que hi ha marcats
        ' aixi podem registrar quants teniem marcats

        If Datagrid1.RowCount = 0 Then
            Exit Sub
        End If

        ' Only selected rows count. With no selection the method stops here, before the arrow is
        ' disabled.
        For n = 0 To Datagrid1.RowCount - 1
            If Datagrid1.Rows(n).Selected = True Then
                nfxx = nfxx + 1
            End If
        Next
        If nfxx = 0 Then
            Call mensaje(frase3, "A", frase0, respuesta)
            Exit Sub
        End If


        ' Disabled for the whole batch so that the button cannot start a second run while Shell is
        ' waiting.
        Convertir.Enabled = False
        Convertir.BackgroundImage = My.Resources.fletxa_dreta_3

        Progress1.Minimum = 0
        ' The bar runs to twice the number of selected files, and the i-th file sets it to 2*i.
        ' For example, 3 selected files give a maximum of 6 and values 2, 4 and 6.
        Progress1.Maximum = nfxx * 2

        Progress1.Value = 1
        Progress1.PerformStep()

        i = 0

        ' intentar cargar DataGrid sol amb els arxius marcats, en funció de tipus
        ' i amb el marcat de l'apartat anterior.

        For n = 0 To Datagrid1.RowCount - 1
            If Datagrid1.Rows(n).Selected = True Then
                i = i + 1
                Progress1.Value = i * 2
                Progress1.PerformStep()
                Application.DoEvents()

                primer = CType(Datagrid1.Item(0, n).Value, System.String)
                segon = CType(Datagrid1.Item(1, n).Value, System.String)

                ' Column 0 holds the name and column 1 the extension, as loaded by
                ' rut_cargar_DataGrid1. For example, "base" and "r27" give "base.r27".
                arxiuf = Trim(primer) & "." & Trim(segon)
                vnom = arxiuf

                ' vnom passes through elimina_terminacion before it is used as the output name.
                ' arxiuf stays unchanged as the input name.
                Call elimina_terminacion(vnom)
                ' DatFile is the full input path in the source folder, and ObsFile is the output
                ' path in the destination folder. Both are written under the section ParamFile.
                pIniArray.IniWrite(vfilecom, "ParamFile", "DatFile", caminoOri & "\" & arxiuf)
                pIniArray.IniWrite(vfilecom, "ParamFile", "ObsFile", caminoDesti & "\" & vnom)

                procesos.Text = frase1 & "  " & arxiuf
                Application.DoEvents()

                ' Wait is True and the timeout is -1, so this call blocks until the converter
                ' exits. Files are therefore converted one at a time, and the parameter file is
                ' not rewritten while the converter is using it.
                xeta = Shell(vfile & " @" & vparam, AppWinStyle.MinimizedFocus, True, -1)

                ' descarreguem el llistat de elements en el caminoDesti

                rut_listar_ficheros()

                ' DoEvents lets the cleared label and the progress bar repaint while the loop is
                ' still running.
                procesos.Text = ""
                Application.DoEvents()



            End If
        Next
        Convertir.Enabled = True

        Convertir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)

        ' Str puts a leading space before positive numbers, so 3 files produce " 3" followed by
        ' two spaces and frase4.
        If i = 0 Then
            Call mensaje(frase3, "A", frase0, respuesta)
        Else
            Call mensaje(Str(i) & "  " & frase4, "A", frase0, respuesta)
        End If

        Progress1.Value = 0
        procesos.Text = ""
        Application.DoEvents()

        Exit Sub

        ' manipulacio dada d'error
8000:
        ' The error number and description are only shown as a message. The same cleanup as the
        ' normal end is done, apart from DoEvents.
        xeta = Err.Number
        vnom = Err.Description
        Call mensaje(vnom, "A", frase0, respuesta)
        Convertir.Enabled = True
        Convertir.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAderecha), System.Drawing.Image)
        Progress1.Value = 0
        procesos.Text = ""

    End Sub

    ''' <summary>
    ''' Clearing the selection goes through rut_analiza_DataGrid1 so that the arrow is disabled
    ''' again.
    ''' </summary>
    Private Sub desmarcarTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desmarcarTodos.Click
        Dim n As Integer
        If Datagrid1.RowCount = 0 Then
            Exit Sub
        End If
        For n = 0 To Datagrid1.RowCount - 1
            Datagrid1.Rows(n).Selected = False
        Next
        Call rut_analiza_DataGrid1()
    End Sub

    ''' <summary>
    ''' Selecting every row enables the arrow through rut_analiza_DataGrid1.
    ''' </summary>
    Private Sub marcarTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles marcarTodos.Click
        Dim n As Integer
        If Datagrid1.RowCount = 0 Then
            Exit Sub
        End If
        For n = 0 To Datagrid1.RowCount - 1
            Datagrid1.Rows(n).Selected = True
        Next
        Call rut_analiza_DataGrid1()
    End Sub

    ''' <summary>
    ''' Each button pairs MouseLeave, which restores the themed image and white text, with
    ''' MouseMove, which shows the shared hover image and dark red text. The hover images do not
    ''' depend on formatover.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAboton), System.Drawing.Image)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub marcarTodos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles marcarTodos.MouseLeave
        marcarTodos.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAboton), System.Drawing.Image)
        marcarTodos.ForeColor = Color.White
    End Sub
    Private Sub marcarTodos_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles marcarTodos.MouseMove
        marcarTodos.BackgroundImage = My.Resources.boto_2
        marcarTodos.ForeColor = Color.DarkRed
    End Sub

    Private Sub desmarcarTodos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles desmarcarTodos.MouseLeave
        desmarcarTodos.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAboton), System.Drawing.Image)
        desmarcarTodos.ForeColor = Color.White
    End Sub
    Private Sub desmarcarTodos_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles desmarcarTodos.MouseMove
        desmarcarTodos.BackgroundImage = My.Resources.boto_2
        desmarcarTodos.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The folder buttons change only their image on hover, not their text color.
    ''' </summary>
    Private Sub eligeorigen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeOrigen.MouseLeave
        eligeOrigen.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAcarpeta), System.Drawing.Image)

    End Sub

    Private Sub eligeorigen_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeOrigen.MouseMove
        eligeOrigen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligedesti_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeDesti.MouseLeave
        eligeDesti.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAcarpeta), System.Drawing.Image)
    End Sub

    Private Sub eligedesti_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeDesti.MouseMove
        eligeDesti.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Restores the enabled arrow image when the pointer leaves the button.
    ''' </summary>
    Private Sub Convertir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Convertir.MouseLeave
        Convertir.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAderecha), System.Drawing.Image)
    End Sub
    Private Sub Convertir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Convertir.MouseMove
        Convertir.BackgroundImage = My.Resources.fletxa_dreta_2
    End Sub

    ''' <summary>
    ''' Checks the ConvertToRinex folder under Program Files first, then under Program Files (x86).
    ''' The first one that exists is saved in cs3 with its trailing backslash and copied to
    ''' caminoPRG. If neither exists, the value read from the config is kept.
    ''' </summary>
    Private Sub rut_hallarutaPGMrinex()
        Dim reclen As Integer
        Dim nf As Integer

        '30 julio 2014
        ' aqui buscaremos la ruta del programa convertToRinex.exe de Trimble
        ' tanto en las versiones en ProgramFiles como en ProgramFilesx86

        Dim regfich As regisconfig
        regfich = New regisconfig()
        '-----------
        Dim vadir1 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        Dim userPath As String
        Dim vadir2 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
        userPath = vadir1 & "\Trimble\ConvertToRinex\"
        Dim userPathX86 As String = vadir2 & "\Trimble\ConvertToRinex\"

        ' The record is read before it is changed, so cs1 and cs2 are written back unchanged
        ' together with the new cs3.
        If IO.Directory.Exists(userPath) Then
            '---------------
            reclen = Len(regfich)
            nf = FreeFile()
            FileOpen(nf, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , reclen)
            FileGet(nf, regfich, 60)
            regfich.cs3 = Trim(userPath)
            FilePut(nf, regfich, 60)
            FileClose(nf)
            caminoPRG = Trim(userPath)
        Else
            ' Tried only when the first folder is missing. Its result is saved in the same record
            ' 60.
            If IO.Directory.Exists(userPathX86) Then
                ' enregistrem el valor
                '---------------
                reclen = Len(regfich)
                nf = FreeFile()
                FileOpen(nf, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , reclen)
                FileGet(nf, regfich, 60)
                regfich.cs3 = Trim(userPathX86)
                FilePut(nf, regfich, 60)
                FileClose(nf)
                caminoPRG = Trim(userPathX86)

            Else
                ' no hay ruta x86 ni x64
                Exit Sub
            End If
        End If

    End Sub


    ''' <summary>
    ''' Record 60 is read first so that cs3 survives when cs1 and cs2 are replaced with the current
    ''' folders. Both the exit button and FormClosed lead here.
    ''' </summary>
    Private Sub rut_salir()
        Dim reclen As Integer
        Dim nf As Integer

        Dim regfich As regisconfig
        regfich = New regisconfig()

        reclen = Len(regfich)
        nf = FreeFile()
        FileOpen(nf, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , reclen)
        FileGet(nf, regfich, 60)
        regfich.cs1 = Trim(caminoOri)
        regfich.cs2 = Trim(caminoDesti)
        FilePut(nf, regfich, 60)
        FileClose(nf)

        ' Hides the form before closing it.
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills Datagrid1 with every *.r27 file and then every *.rt27 file in caminoOri. Each name is
    ''' split into a base name and an extension. Row i takes array slot i+1.
    ''' </summary>
    Private Sub rut_cargar_DataGrid1()
        Dim esta As String
        Dim cts As String()
        Dim i, j As Integer
        Dim p1 As String
        Dim p2 As String
        Dim l As Integer

        ' Names are stored from index 1; the array grows when both patterns together exceed 400
        ' names.
        cts = New String(400) {}
        j = 0
        Datagrid1.RowCount = 0
        esta = Dir(Trim(caminoOri & "\*.r27"))
        If esta = "" Then
        Else
            Do While esta <> ""
                j = j + 1
                ' The array starts with slots 0 to 400. When j reaches 401 it grows to 0 to 802,
                ' doubling from the current count, and keeps the names already stored.
                If j > UBound(cts) Then ReDim Preserve cts(j * 2)
                cts(j) = esta
                esta = Dir()
            Loop
        End If
        ' Dir with a new pattern starts a new listing. Names from the second pattern continue the
        ' same count j.
        esta = Dir(Trim(caminoOri & "\*.rt27"))
        If esta = "" Then
        Else
            Do While esta <> ""
                j = j + 1
                If j > UBound(cts) Then ReDim Preserve cts(j * 2)
                cts(j) = esta
                esta = Dir()
            Loop
        End If

        If j <> 0 Then

            ' Setting RowCount creates empty rows that are then filled cell by cell, in the same
            ' order the files were found.
            Datagrid1.RowCount = j
            p1 = ""
            p2 = ""
            For i = 0 To j - 1
                Call halla_solo_nombre(cts(i + 1), p1)
                Call halla_solo_terminacion(cts(i + 1), p2)
                l = i
                Datagrid1(0, l).Value = p1
                l = i
                Datagrid1(1, l).Value = p2
            Next
            ' The grid selects the first row after filling. Clearing it keeps the arrow disabled
            ' until the user chooses rows.
            Datagrid1.Rows(0).Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Lists the files in caminoDesti whose extension part, as returned by separa_terminacion, has
    ''' three characters: two ASCII digits followed by g, h, n or o. Each one is shown with a type
    ''' label.
    ''' </summary>
    Private Sub rut_listar_ficheros()
        Dim car1, car2, car3 As String
        Dim esta As String
        Dim tip As String
        Dim j, i As Integer
        Dim cts As String()
        Dim p1 As String
        Dim p2 As String
        Dim kl, ln, l As Integer

        p1 = ""
        p2 = ""
        j = 0


        cts = New String(1000) {}

        DataGrid2.RowCount = 0
        esta = Dir(Trim(caminoDesti & "\*.*"))
        If esta = "" Then
            Exit Sub
        End If

        Do While esta <> ""

            Call separa_terminacion(esta, p1, p2)

            ' ASCII codes 48 to 57 are the digits 0 to 9. For example, "14o" passes, while "r27"
            ' and "1ao" are skipped.
            If Len(p2) = 3 Then
                car1 = Mid(p2, 1, 1)
                car2 = Mid(p2, 2, 1)
                car3 = Mid(p2, 3, 1)
                kl = Asc(car1)
                ln = Asc(car2)

                If kl >= 48 And kl <= 57 And ln >= 48 And ln <= 57 And (car3 = "g" Or car3 = "h" Or car3 = "n" Or car3 = "o") Then
                    j = j + 1
                    cts(j) = esta

                End If

            End If

            esta = Dir()
        Loop
        ' Rows are created only after counting, from slots 1 to j.
        DataGrid2.RowCount = j
        For i = 0 To j - 1
            p2 = ""
            tip = cts(i + 1)
            ' The label comes from the last character of the whole file name. Because of the
            ' filter above, this is always one of the four accepted letters. These labels are
            ' fixed in the code and not read through leeretiqueta.
            If Mid(tip, Len(tip), 1) = "o" Then
                p2 = "RINEX"
            End If
            If Mid(tip, Len(tip), 1) = "g" Then
                p2 = "Efeméride"
            End If
            If Mid(tip, Len(tip), 1) = "n" Then
                p2 = "Efeméride"
            End If
            If Mid(tip, Len(tip), 1) = "h" Then
                p2 = "Desconocido"
            End If

            l = i
            DataGrid2(0, l).Value = tip
            l = i
            DataGrid2(1, l).Value = p2
        Next

    End Sub

    ''' <summary>
    ''' Disables the arrow first, then enables it again if any row is selected. With no rows it
    ''' stays disabled.
    ''' </summary>
    Private Sub rut_analiza_DataGrid1()
        Dim i As Integer

        Convertir.Enabled = False
        Convertir.BackgroundImage = My.Resources.fletxa_dreta_3

        For i = 0 To Datagrid1.RowCount - 1
            If Datagrid1.Rows(i).Selected = True Then
                Convertir.Enabled = True
                Convertir.BackgroundImage = DirectCast(My.Resources.ResourceManager.GetObject(AAderecha), System.Drawing.Image)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs on every change of the selection, including the changes made by the select-all and
    ''' clear-all buttons. It updates the count label and the arrow state.
    ''' </summary>
    Private Sub Datagrid1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Datagrid1.SelectionChanged
        Dim i, conta As Integer
        If Datagrid1.RowCount = 0 Then
            Exit Sub
        End If
        conta = 0
        For i = 0 To Datagrid1.RowCount - 1

            If Datagrid1.Rows(i).Selected = True Then
                conta = conta + 1
            End If
        Next
        ' Str adds a leading space, so 2 selected rows show frase6, three spaces, "2", two spaces
        ' and frase7.
        indicaNumSelec.Text = frase6 & "  " & Str(conta) & "  " & frase7

        Call rut_analiza_DataGrid1()
    End Sub


End Class
