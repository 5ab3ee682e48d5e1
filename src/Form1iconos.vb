''' <summary>
''' Main icon menu that lays out and themes its buttons for one of two editions, checks the
''' installation's license at load, and opens each tool's dialog on click. Load picks images, icon
''' and colours by formatover, then asks controlalog for an external license result. Failing that,
''' controla derives two machine-bound keys from the machine name, the C: volume serial and the
''' first baseboard's serial or model. The first line of Data.clv is compared with each key to
''' choose basic or Plus mode; with no match formclave is shown, an accepted entry is written to
''' Data.clv and the check runs again. The ena_tunelico and ena_editor flags set there gate the
''' tunnel and editor buttons, while hover handlers swap each button between its edition, hover and
''' greyed images.
''' </summary>
Public Class Form1iconos

    ''' <summary>
    ''' Padded, unencoded machine-name, disk-serial and board strings left by the last encrip or
    ''' encripp call; Load turns them into the code shown in formclave.
    ''' </summary>
    Dim cadena1, cadena2, cadena3 As String
    ''' <summary>
    ''' Hold the three encripp outputs from controla, each eight characters; Load then overwrites
    ''' them with the interleaved blocks that make up the Plus key.
    ''' </summary>
    Dim vcadena1p, vcadena2p, vcadena3p As String
    ''' <summary>
    ''' These flags and ena_editor gate the tunnel and editor buttons: when False a click shows the
    ''' Plus-only message instead of opening the dialog, and hover images are not swapped.
    ''' </summary>
    Dim ena_tunelico As Boolean
    Dim ena_editor As Boolean
    ''' <summary>
    ''' Title and text of the Plus-only message, set for Spanish or English in Load; any other
    ''' idioma leaves them unset.
    ''' </summary>
    Dim frase0, frase1 As String
    ''' <summary>
    ''' Resource names of each button's normal image for the current edition, chosen in Load and
    ''' reused by the hover and click handlers to put the button back.
    ''' </summary>
    Dim nomtransfer, nomconverpun, nomconvereje, nomeditor, nomtunel, nomutilidades, nomconfiguracion, nomayuda As String
    ''' <summary>
    ''' nomverbasic, nomverplus and nomverregresion name the tipover image that shows which mode the
    ''' license check selected.
    ''' </summary>
    Dim nomicono, nomverbasic, nomverplus, nomverregresion, nomverstandard, nomveradvanced As String

    ''' <summary>
    ''' Themes the form, then runs the license check. The paths out are an external license (all
    ''' tools, regression image), the ND prefix case (all tools, tipomenuA 0), a Data.clv line
    ''' matching the basic key (tunnel and editor greyed) or the Plus key, or the key dialog. The
    ''' dialog loop repeats until a key matches, the user cancels, or the dialog ends with neither
    ''' outcome.
    ''' </summary>
    Private Sub Form1iconos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Num, cadena, cad As String
        Dim ND, ND0, ND1 As String
        Dim FD, FD0, FD1 As String
        Dim pallog, contra, clave As String
        Dim c1, c2, c3 As String
        Dim numfich As Integer
        Dim okconfig As Integer
        Dim matri(10, 1) As Integer

        ' Until On Error Resume Next below, any failure, such as a missing icon file next to the
        ' executable, jumps to error1, which shows the access error and closes the form.
        On Error GoTo error1
        nomtransfer = ""
        nomconverpun = ""
        nomconvereje = ""
        nomeditor = ""
        nomtunel = ""
        nomutilidades = ""
        nomconfiguracion = ""

        ' Folder of the executable; Data.clv, dataconvert.cfg, the .ico files and the manuals are
        ' all opened relative to it.
        direccionbase = Application.StartupPath
        ' Layout runs before the images are chosen; both depend only on formatover.
        presentacion_pantalla()

        ' formatover 1 and 2 pick the two editions; with any other value the resource names stay
        ' empty.
        If formatover = 1 Then
            Me.Text = "  Data Convert  "
            Me.BackgroundImage = My.Resources.portada_2
            nomtransfer = "transfer_files"
            nomconverpun = "puntos-1"
            nomconvereje = "ejes-1"
            nomeditor = "editor_ejes-1"
            nomtunel = "tuneles-1"
            nomutilidades = "utilidades-1"
            nomconfiguracion = "configuracion-1"
            nomayuda = "dataconvert-1"
            nomicono = "dataconvertico.ico"
            nomverbasic = "basic_tipo"
            nomverplus = "plus_tipo"
            nomverregresion = "axis_regression"
        End If

        If formatover = 2 Then
            Me.Text = "  Office Software  "
            Me.BackgroundImage = My.Resources.dataconvert_gris
            nomtransfer = "transfer_files-1"
            nomconverpun = "puntos-OEM"
            nomconvereje = "ejes-OEM"
            nomeditor = "editor_ejes-OEM"
            nomtunel = "tuneles-OEM"
            nomutilidades = "utilidades-OEM"
            nomconfiguracion = "configuracion-OEM"
            nomayuda = "dataconvert-OEM"
            nomicono = "office software"
            nomverbasic = "ESTANDARD"
            nomverplus = "ADVANCED"
            nomverregresion = "regression_axis-OEM"
        End If

        ' Looks each image up by the name chosen above, so the edition choice needs no per-button
        ' branching here.
        transferico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtransfer)
        converpuntosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconverpun)
        converejesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconvereje)
        editor.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditor)
        tunelico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunel)
        utilidadesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomutilidades)
        configuracionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconfiguracion)
        ayuda.BackgroundImage = My.Resources.ResourceManager.GetObject(nomayuda)

        ' Any formatover other than 1 gets the second edition's icon, whereas the blocks above
        ' handle only the values 1 and 2.
        If formatover = 1 Then
            Me.Icon = New System.Drawing.Icon(direccionbase & "\DataConvert.ico")
        Else
            Me.Icon = New System.Drawing.Icon(direccionbase & "\Office Software.ico")
        End If

        If formatover = 1 Then
            ' colorfons and the help list below get the same colour: steel blue for edition 1,
            ' grey (124,124,124) otherwise.
            colorfons = Color.SteelBlue
        Else
            colorfons = Color.FromArgb(124, 124, 124)
        End If

        If formatover = 1 Then
            ListBox1.BackColor = Color.SteelBlue
        Else
            ListBox1.BackColor = Color.FromArgb(124, 124, 124)
        End If

        Me.TopMost = False

        pallog = ""
        ND = ""
        FD = ""
        modul_rutinas.configuraciones_tolerancias()
        Idiomas_Menus()

        If idioma = "español" Then
            frase0 = "Atención."
            frase1 = "Opción solo disponible en la versión Plus."
        End If

        If idioma = "ingles" Then
            frase0 = "Warning."
            frase1 = "This option is only available in Plus version."
        End If

        ' Version text, date text and the three phase colours are set before any license branch,
        ' so every path out of Load leaves them assigned.
        versionmenu = "  2.4"
        fechamenu = " 19 _ Mayo _ 2016"
        colorfase0 = Color.LemonChiffon
        colorfase1 = Color.Pink
        colorfase2 = Color.PaleGreen

        ' From here errors are ignored and execution moves on to the next statement; a failed file
        ' read, for example, leaves its target as it was.
        On Error Resume Next

2:
        ' Label 2 is where an accepted key re-enters the check after being written to Data.clv.
        Num = System.Environment.MachineName.ToString

        ' pallog comes back as the marker text when an external license is found, else empty; ND
        ' and FD carry values from the same lookup.
        controlalog(pallog, ND, FD)

        ' External license: every tool is available, tipomenuA is 6 and the regression image is
        ' shown.
        If pallog = "babe" Then
            NDmenu = ND
            FDmenu = FD
            vcadena1 = ""
            ena_tunelico = True
            ena_editor = True
            tipomenuA = 6

            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverregresion)

            Exit Sub
        End If

        ' Without an external license, an ND starting with this prefix still unlocks every tool
        ' but sets tipomenuA to 0 and leaves the version image unchanged.
        If pallog = "" And Mid(ND, 1, 7) = "0051DCE" Then
            NDmenu = ND
            FDmenu = FD
            vcadena1 = ""
            ena_tunelico = True
            ena_editor = True
            tipomenuA = 0

            Exit Sub
        End If

        ' Starts empty so that a missing or unreadable Data.clv, whose errors are ignored here,
        ' compares unequal to both keys and leads to the dialog.
        cad = ""
        numfich = FreeFile()
        FileOpen(numfich, direccionbase & "\Data.clv", OpenMode.Input)
        cad = LineInput(numfich)
        FileClose(numfich)

        ' Recomputes vcadena1..3 and vcadena1p..3p from the current machine on every pass,
        ' including after a key was saved.
        controla()

        ' Basic key: the encrip codes in disk, board, machine order, joined by hyphens into 26
        ' characters.
        clave = vcadena2 & "-" & vcadena3 & "-" & vcadena1
        c1 = vcadena3p
        c2 = vcadena2p
        c3 = vcadena1p

        ' Interleaves the encripp codes one character at a time in the order machine, disk, board,
        ' giving 24 characters cut into blocks of eight. With machine m1..m8, disk d1..d8 and
        ' board b1..b8, the first block is m1 d1 b1 m2 d2 b2 m3 d3, the next b3 m4 d4 b4 m5 d5 b5
        ' m6, the last d6 b6 m7 d7 b7 m8 d8 b8. The copies in c1..c3 are needed because the fields
        ' are overwritten while later blocks still read the originals.
        vcadena1p = Mid(c3, 1, 1) & Mid(c2, 1, 1) & Mid(c1, 1, 1) & Mid(c3, 2, 1) & Mid(c2, 2, 1) & Mid(c1, 2, 1) & Mid(c3, 3, 1) & Mid(c2, 3, 1)
        vcadena3p = Mid(c1, 3, 1) & Mid(c3, 4, 1) & Mid(c2, 4, 1) & Mid(c1, 4, 1) & Mid(c3, 5, 1) & Mid(c2, 5, 1) & Mid(c1, 5, 1) & Mid(c3, 6, 1)
        vcadena2p = Mid(c2, 6, 1) & Mid(c1, 6, 1) & Mid(c3, 7, 1) & Mid(c2, 7, 1) & Mid(c1, 7, 1) & Mid(c3, 8, 1) & Mid(c2, 8, 1) & Mid(c1, 8, 1)
        ' Plus key: the last block, then the middle one, then the first, joined by hyphens.
        contra = vcadena2p & "-" & vcadena3p & "-" & vcadena1p

101:
        ' Both sides are trimmed, so surrounding spaces in Data.clv do not matter; the basic key
        ' is tested before the Plus key.
        If Trim(cad) = Trim(clave) Then
            vcadena1 = ""
            tipomenu = 1
            ' Basic mode: tunnel and editor are flagged off and drawn greyed, while their buttons
            ' stay enabled so a click can show the Plus-only message.
            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverbasic)
            ena_tunelico = False
            tunelico.BackgroundImage = My.Resources.tuneles_3
            ena_editor = False
            editor.BackgroundImage = My.Resources.editor_ejes_3
            Exit Sub
        End If
10:
        If Trim(cad) = Trim(contra) Then
            vcadena1 = ""
            tipomenu = 4
            tipover.BackgroundImage = My.Resources.ResourceManager.GetObject(nomverplus)
            ena_tunelico = True
            ena_editor = True
            Exit Sub
        End If

        ' No key matched, so the code shown to the user is built from the padded raw strings.
        ' sustitucion replaces '-', '.' and spaces, then the eight characters are reordered as
        ' positions 5,2,6,1,8,4,3,7. For a machine named MY-PC, padding gives MY-PC14a,
        ' substitution MY*PC14a, and the reorder CY1MaP*4.
        sustitucion(cadena1)
        cadena = Mid(cadena1, 5, 1) & Mid(cadena1, 2, 1) & Mid(cadena1, 6, 1) & Mid(cadena1, 1, 1) & Mid(cadena1, 8, 1) & Mid(cadena1, 4, 1) & Mid(cadena1, 3, 1) & Mid(cadena1, 7, 1)
        Num = cadena
        sustitucion(cadena2)
        cadena = Mid(cadena2, 5, 1) & Mid(cadena2, 2, 1) & Mid(cadena2, 6, 1) & Mid(cadena2, 1, 1) & Mid(cadena2, 8, 1) & Mid(cadena2, 4, 1) & Mid(cadena2, 3, 1) & Mid(cadena2, 7, 1)
        FD0 = cadena
        sustitucion(cadena3)
        cadena = Mid(cadena3, 5, 1) & Mid(cadena3, 2, 1) & Mid(cadena3, 6, 1) & Mid(cadena3, 1, 1) & Mid(cadena3, 8, 1) & Mid(cadena3, 4, 1) & Mid(cadena3, 3, 1) & Mid(cadena3, 7, 1)
        ND0 = cadena
        ' The machine, disk and board parts, in that order and separated by ' - ', are left in
        ' vcadena1 before the dialog opens.
        vcadena1 = Num & " - " & FD0 & " - " & ND0
        ' After the modal dialog closes, vcadena3 is read as the outcome and vcadena2 as the
        ' entered key.
        formclave.ShowDialog()

        ' Cancelling greys and disables every tool button; only the help button stays usable.
        If vcadena3 = "cancelar" Then
            transferico.Enabled = False
            transferico.BackgroundImage = My.Resources.transfer_files_3
            converpuntosico.Enabled = False
            converpuntosico.BackgroundImage = My.Resources.puntos_3
            converejesico.Enabled = False
            converejesico.BackgroundImage = My.Resources.ejes_3
            editor.Enabled = False
            editor.BackgroundImage = My.Resources.editor_ejes_3
            tunelico.Enabled = False
            tunelico.BackgroundImage = My.Resources.tuneles_3
            utilidadesico.Enabled = False
            utilidadesico.BackgroundImage = My.Resources.utilidades_3
            configuracionico.Enabled = False
            configuracionico.BackgroundImage = My.Resources.configuracion_3
        End If

        ' An accepted entry replaces Data.clv with the trimmed key and loops back to label 2,
        ' where controla rebuilds both keys and the new file line is compared again. Any other
        ' outcome ends Load with the buttons as they are.
        If vcadena3 = "aceptar" Then
            numfich = FreeFile()
            FileOpen(numfich, direccionbase & "\Data.clv", OpenMode.Output)
            PrintLine(numfich, Trim(vcadena2))
            FileClose(numfich)
        Else
            Exit Sub
        End If

        GoTo 2

' Reached only from failures before On Error Resume Next.
error1:
30000:
        MsgBox("Error de acceso al programa, posiblemente no tenga permisos suficientes.", MsgBoxStyle.Information, "Atención")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Asks Modul_LL for an external license and records the result in record 50 of
    ''' dataconvert.cfg. Returns pallog as the marker when the license flag is True and empty
    ''' otherwise. ND starts empty before the lookup. With no error handler of its own, a failure
    ''' here abandons the rest of the procedure, and Load, under Resume Next, continues after the
    ''' call.
    ''' </summary>
    Private Sub controlalog(ByRef pallog As String, ByRef ND As String, ByRef FD As String)


        Dim reg_conf As New Modul_variables.regisconfig
        Dim tamconf As Integer
        Dim numconf As Integer

        Dim num_log As String = ""
        Dim usu_log As String = ""
        Dim lice_log As Boolean = False
        ND = ""

        Call Modul_LL.ana_compro_LL(lice_log, num_log, usu_log, ND, FD)

        If lice_log = True Then
            pallog = "babe"
        Else
            pallog = ""
        End If

        ' dataconvert.cfg is opened as a random-access file whose records are the size of
        ' regisconfig. Record 50 is read, ci1 is set to 6 when an external license exists or ND
        ' has the prefix, and the record is written back, unchanged in the other cases.
        tamconf = Len(reg_conf)
        numconf = FreeFile()
        FileOpen(numconf, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, tamconf)
        FileGet(numconf, reg_conf, 50)
        If lice_log = True Then
            reg_conf.ci1 = 6
            tipomenuA = 6
        End If

        If lice_log = False And Mid(ND, 1, 7) = "0051DCE" Then
            reg_conf.ci1 = 6
        End If

        FilePut(numconf, reg_conf, 50)
        FileClose(numconf)

    End Sub

    ''' <summary>
    ''' Reads the machine name, the C: volume serial and the first baseboard's serial number, or its
    ''' product name when the serial is empty or '00000000', and encodes each twice: encripp into
    ''' vcadena1p..3p and encrip into vcadena1..3. Both passes pad the same inputs, so cadena1..3
    ''' end up holding the same padded strings either way.
    ''' </summary>
    Private Sub controla()
        Dim resp1 As String
        Dim num_serie As String = ""
        Dim modelo As String = ""
        Dim Num As String

        Dim Server As String
        Dim Disco As System.Management.ManagementObject
        Dim PidDisco As System.Management.ManagementObjectSearcher
        Dim Boletin As System.Management.ManagementObject
        Dim num_serie_disco As String
        Dim numero_serie_disco As String

        Server = "C"
        ' A volume without a serial gets a fixed placeholder text, which is then padded or cut to
        ' eight characters like any other value.
        Disco = New System.Management.ManagementObject("win32_logicaldisk.deviceid=""" + Server + ":""")
        Num = System.Environment.MachineName.ToString
        ' Where the runtime has no WMI (Mono throws NotImplementedException) the drive and the board
        ' give no information, as a drive with no serial does, and the key is still computed.
        Try
        Disco.Get()

        If Not Disco("VolumeSerialNumber") Is Nothing Then
            num_serie_disco = Disco("VolumeSerialNumber").ToString
        Else : num_serie_disco = "No Information Avalaible"

        End If

        numero_serie_disco = num_serie_disco

        ' Only the first baseboard returned is used. The inner Try skips a board whose properties
        ' cannot be read; if that board is the first, whatever was not yet read stays empty and
        ' later boards are still ignored.
        PidDisco = New System.Management.ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_BaseBoard")
        Dim Contador As Integer
        Contador = 0

        For Each Boletin In PidDisco.Get

            Try

                Contador = Contador + 1
                If Contador = 1 Then
                    num_serie = Boletin.GetPropertyValue("SerialNumber").ToString
                    modelo = Boletin.GetPropertyValue("Product").ToString
                End If

            Catch

            End Try
        Next
        Catch ex As NotImplementedException
            numero_serie_disco = "No Information Avalaible"
        End Try

        cadena1 = ""
        cadena2 = ""
        cadena3 = ""

        resp1 = Trim(Num)
        ' posi selects the padding and encoding variant: 1 for the machine name, 2 for the disk, 3
        ' for the board.
        posi = 1
        encripp(resp1, posi, cadena1, cadena2, cadena3)
        vcadena1p = resp1

        resp1 = Trim(numero_serie_disco)
        posi = 2

        encripp(resp1, posi, cadena1, cadena2, cadena3)
        vcadena2p = resp1

        ' An empty or all-zero board serial falls back to the product name; when both are empty
        ' the padding alone fills the block, so '' becomes 22c33333.
        If num_serie <> "" And num_serie <> "00000000" Then
            resp1 = Trim(num_serie)
            posi = 3
            encripp(resp1, posi, cadena1, cadena2, cadena3)
            vcadena3p = resp1
        Else
            resp1 = Trim(modelo)
            posi = 3
            encripp(resp1, posi, cadena1, cadena2, cadena3)
            vcadena3p = resp1
        End If

        ' Cleared again so the encrip pass starts from the same empty state; it then stores the
        ' basic-key codes in vcadena1..3.
        cadena1 = ""
        cadena2 = ""
        cadena3 = ""

        resp1 = Trim(Num)
        posi = 1
        encrip(resp1, posi, cadena1, cadena2, cadena3)
        vcadena1 = resp1

        resp1 = Trim(numero_serie_disco)
        posi = 2

        encrip(resp1, posi, cadena1, cadena2, cadena3)
        vcadena2 = resp1

        If num_serie <> "" And num_serie <> "00000000" Then
            resp1 = Trim(num_serie)
            posi = 3
            encrip(resp1, posi, cadena1, cadena2, cadena3)
            vcadena3 = resp1
        Else
            resp1 = Trim(modelo)
            posi = 3
            encrip(resp1, posi, cadena1, cadena2, cadena3)
            vcadena3 = resp1
        End If

    End Sub


    ''' <summary>
    ''' Turns one identifier into an eight-character code of ASCII letters and digits, replacing
    ''' cadena in place. tipo 1, 2 and 3 each use their own pad characters, shift and remap
    ''' constants, and store the padded input in cadena1, cadena2 or cadena3. Any other tipo leaves
    ''' cadena empty.
    ''' </summary>
    Private Sub encrip(ByRef cadena As String, ByVal tipo As Integer, ByRef cadena1 As String, ByRef cadena2 As String, ByRef cadena3 As String)
        Dim cad, pal As String
        Dim asci As Integer
        Dim di As Integer
        Dim suma As String = ""
        Dim i, hh, hh1, hh2, hh3, hh4, hh5, ua As Integer

        ' Values of eight or more characters keep only the first eight; shorter ones get '1', then
        ' '4', then 'a', then 'c' until eight, so PC becomes PC14accc.
        If tipo = 1 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena & "1"
                If Len(cadena) < 8 Then
                    cadena = cadena & "4"
                End If

                If Len(cadena) < 8 Then
                    cadena = cadena & "a"
                End If

                While Len(cadena) < 8
                    cadena = cadena & "c"
                End While
            End If

            suma = ""
            cadena1 = cadena

            For ua = 1 To Len(cadena)
                pal = Mid(cadena, ua, 1)
                asci = Asc(pal)
                ' Any character other than an ASCII letter or digit is treated as 'A' before
                ' shifting.
                If asci < 48 Or (asci > 57 And asci < 65) Or (asci > 90 And asci < 97) Or asci > 122 Then
                    asci = 65
                End If
                ' Shifts by position plus 2, then moves codes that land between the digit and
                ' letter ranges or past 'z' back onto letters. PC14accc encodes to SG6Lhklm: '4'
                ' at position 4 gives 58, between '9' and 'A', which becomes 72+4, 'L'.
                asci = asci + ua + 2
                If asci < 48 Then
                    asci = 74 + ua
                End If

                If asci > 57 And asci < 65 Then
                    asci = 72 + ua
                End If

                If asci > 90 And asci < 97 Then
                    asci = 98 + ua
                End If

                If asci > 122 Then
                    asci = 70 + ua
                End If

                suma = suma & Chr(asci)
            Next
        End If

        ' Disk variant: pads with '2', '1', 'a', then 'R', and shifts by position plus 3.
        If tipo = 2 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena & "2"
                If Len(cadena) < 8 Then
                    cadena = cadena & "1"
                End If

                If Len(cadena) < 8 Then
                    cadena = cadena & "a"
                End If
                While Len(cadena) < 8
                    cadena = cadena & "R"
                End While
            End If

            suma = ""
            cadena2 = cadena

            For hh = 1 To Len(cadena)
                pal = Mid(cadena, hh, 1)
                asci = Asc(pal)
                If asci < 48 Or (asci > 57 And asci < 65) Or (asci > 90 And asci < 97) Or asci > 122 Then
                    asci = 65
                End If
                asci = asci + hh + 3
                If asci < 48 Then
                    asci = 66 + hh
                End If

                If asci > 57 And asci < 65 Then
                    asci = 70 + hh
                End If

                If asci > 90 And asci < 97 Then
                    asci = 97 + hh
                End If

                If asci > 122 Then
                    asci = 67 + hh
                End If

                suma = suma & Chr(asci)
            Next
        End If

        ' Board variant: pads with '2', '2', 'c', then '3', and shifts by position plus 3.
        If tipo = 3 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena & "2"
                If Len(cadena) < 8 Then
                    cadena = cadena & "2"
                End If

                If Len(cadena) < 8 Then
                    cadena = cadena & "c"
                End If

                While Len(cadena) < 8
                    cadena = cadena & "3"
                End While
            End If
            suma = ""
            cadena3 = cadena

            For i = 1 To Len(cadena)
                pal = Mid(cadena, i, 1)
                asci = Asc(pal)
                If asci < 48 Or (asci > 57 And asci < 65) Or (asci > 90 And asci < 97) Or asci > 122 Then
                    asci = 65
                End If
                asci = asci + i + 3
                If asci < 48 Then
                    asci = 74 + i
                End If

                If asci > 57 And asci < 65 Then
                    asci = 71 + i
                End If

                If asci > 90 And asci < 97 Then
                    asci = 99 + i
                End If

                If asci > 122 Then
                    asci = 68 + i
                End If

                suma = suma & Chr(asci)
            Next
        End If

        ' Replaces the input with the code; the padded input remains only in cadena1..3.
        cadena = suma

    End Sub

    ''' <summary>
    ''' Same padding and structure as encrip but with other shifts and remap constants, so one
    ''' identifier yields a different code; these codes feed the interleaved Plus key.
    ''' </summary>
    Private Sub encripp(ByRef cadena As String, ByVal tipo As Integer, ByRef cadena1 As String, ByRef cadena2 As String, ByRef cadena3 As String)
        Dim cad, pal As String
        Dim asci As Integer
        Dim di As Integer
        Dim suma As String = ""
        Dim i, hh, hh1, hh2, hh3, hh4, hh5, ua As Integer

        If tipo = 1 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena & "1"
                If Len(cadena) < 8 Then
                    cadena = cadena & "4"
                End If

                If Len(cadena) < 8 Then
                    cadena = cadena & "a"
                End If

                While Len(cadena) < 8
                    cadena = cadena & "c"
                End While
            End If

            suma = ""
            cadena1 = cadena

            For ua = 1 To Len(cadena)
                pal = Mid(cadena, ua, 1)
                asci = Asc(pal)
                If asci < 48 Or (asci > 57 And asci < 65) Or (asci > 90 And asci < 97) Or asci > 122 Then
                    asci = 65
                End If
                ' The shift here is position plus 4 rather than plus 2, so PC14accc encodes to
                ' UI8Jjmno: '4' at position 4 gives 60, which becomes 70+4, 'J'.
                asci = asci + ua + 4
                If asci < 48 Then
                    asci = 74 + ua
                End If

                If asci > 57 And asci < 65 Then
                    asci = 70 + ua
                End If

                If asci > 90 And asci < 97 Then
                    asci = 99 + ua
                End If

                If asci > 122 Then
                    asci = 68 + ua
                End If

                suma = suma & Chr(asci)
            Next
        End If

        If tipo = 2 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena & "2"
                If Len(cadena) < 8 Then
                    cadena = cadena & "1"
                End If

                If Len(cadena) < 8 Then
                    cadena = cadena & "a"
                End If

                While Len(cadena) < 8
                    cadena = cadena & "R"
                End While
            End If

            suma = ""
            cadena2 = cadena

            For hh = 1 To Len(cadena)
                pal = Mid(cadena, hh, 1)
                asci = Asc(pal)
                If asci < 48 Or (asci > 57 And asci < 65) Or (asci > 90 And asci < 97) Or asci > 122 Then
                    asci = 65
                End If
                ' The disk shift here is position plus 2 rather than plus 3.
                asci = asci + hh + 2
                If asci < 48 Then
                    asci = 66 + hh
                End If

                If asci > 57 And asci < 65 Then
                    asci = 71 + hh
                End If

                If asci > 90 And asci < 97 Then
                    asci = 99 + hh
                End If

                If asci > 122 Then
                    asci = 70 + hh
                End If

                suma = suma & Chr(asci)
            Next
        End If

        If tipo = 3 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena & "2"
                If Len(cadena) < 8 Then
                    cadena = cadena & "2"
                End If

                If Len(cadena) < 8 Then
                    cadena = cadena & "c"
                End If

                While Len(cadena) < 8
                    cadena = cadena & "3"
                End While
            End If
            suma = ""
            cadena3 = cadena

            For i = 1 To Len(cadena)
                pal = Mid(cadena, i, 1)
                asci = Asc(pal)
                If asci < 48 Or (asci > 57 And asci < 65) Or (asci > 90 And asci < 97) Or asci > 122 Then
                    asci = 65
                End If
                ' The board shift is position plus 1. Codes between '9' and 'A' go to lowercase
                ' and codes between 'Z' and 'a' to uppercase, the reverse of every other variant.
                asci = asci + i + 1
                If asci < 48 Then
                    asci = 74 + i
                End If

                If asci > 57 And asci < 65 Then
                    asci = 100 + i
                End If

                If asci > 90 And asci < 97 Then
                    asci = 68 + i
                End If

                If asci > 122 Then
                    asci = 67 + i
                End If

                suma = suma & Chr(asci)
            Next
        End If

        cadena = suma

    End Sub

    ''' <summary>
    ''' Replaces '-' with '*', '.' with '$' and space with 'A' in place; the Mid statement keeps the
    ''' length, so the later position reorder still sees eight characters.
    ''' </summary>
    Private Sub sustitucion(ByRef palabra As String)

        Dim i As Integer

        For i = 1 To Len(palabra)
            If Mid(palabra, i, 1) = "-" Then
                Mid(palabra, i, 1) = "*"
            End If
            If Mid(palabra, i, 1) = "." Then
                Mid(palabra, i, 1) = "$"
            End If
            If Mid(palabra, i, 1) = " " Then
                Mid(palabra, i, 1) = "A"
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Greys and disables the button, then shows the transfer dialog modally; ShowDialog blocks
    ''' until it closes, after which the edition image is put back.
    ''' </summary>
    Private Sub transferico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles transferico.Click

        Panel1.Focus()
        transferico.Enabled = False
        transferico.BackgroundImage = My.Resources.transfer_files_3
        Cursor.Current = Cursors.WaitCursor
        FormTransfer.ShowDialog()
        transferico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtransfer)

    End Sub

    ''' <summary>
    ''' Hover images change only while the button is enabled, so a greyed button keeps its greyed
    ''' image under the pointer.
    ''' </summary>
    Private Sub transferico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles transferico.MouseLeave
        If transferico.Enabled = True Then
            transferico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtransfer)
        End If
    End Sub

    Private Sub transferico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles transferico.MouseMove
        If transferico.Enabled = True Then
            transferico.BackgroundImage = My.Resources.transfer_files_2
        End If
    End Sub


    ''' <summary>
    ''' Same disable, modal dialog and restore sequence as the transfer button, for
    ''' formconverpuntos.
    ''' </summary>
    Private Sub converpuntosico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles converpuntosico.Click

        Panel1.Focus()
        converpuntosico.Enabled = False
        converpuntosico.BackgroundImage = My.Resources.puntos_3
        formconverpuntos.ShowDialog()
        converpuntosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconverpun)

    End Sub

    Private Sub converpuntosico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles converpuntosico.MouseLeave
        If converpuntosico.Enabled = True Then
            converpuntosico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconverpun)
        End If
    End Sub

    Private Sub converpuntosico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles converpuntosico.MouseMove
        If converpuntosico.Enabled = True Then
            converpuntosico.BackgroundImage = My.Resources.puntos_2
        End If
    End Sub

    ''' <summary>
    ''' Same sequence again, for formconvereje.
    ''' </summary>
    Private Sub converejesico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles converejesico.Click

        Panel1.Focus()
        converejesico.Enabled = False
        converejesico.BackgroundImage = My.Resources.ejes_3
        formconvereje.ShowDialog()
        converejesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconvereje)

    End Sub

    Private Sub converejesico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles converejesico.MouseLeave
        If converejesico.Enabled = True Then
            converejesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconvereje)
        End If
    End Sub

    Private Sub converejesico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles converejesico.MouseMove
        If converejesico.Enabled = True Then
            converejesico.BackgroundImage = My.Resources.ejes_2
        End If
    End Sub

    ''' <summary>
    ''' Opens Form2iconos only when the tunnel flag is on; otherwise shows the Plus-only message
    ''' built from frase1 and frase0.
    ''' </summary>
    Private Sub tunelico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tunelico.Click

        Panel1.Focus()
        If ena_tunelico = True Then
            tunelico.Enabled = False
            tunelico.BackgroundImage = My.Resources.tuneles_3
            Form2iconos.ShowDialog()
            tunelico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunel)
        Else
            mensaje(frase1, "A", frase0, respuesta)
        End If
        ' Resets utilities and configuration, and the tunnel and editor when available, to the
        ' edition images, whichever branch ran.
        restablecer_botones()

    End Sub

    ''' <summary>
    ''' Needs both the flag and Enabled, so in basic mode the greyed image set by Load stays under
    ''' the pointer.
    ''' </summary>
    Private Sub tunelico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tunelico.MouseLeave
        If ena_tunelico = True And tunelico.Enabled = True Then
            tunelico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunel)
        End If
    End Sub

    Private Sub tunelico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tunelico.MouseMove
        If ena_tunelico = True And tunelico.Enabled = True Then
            tunelico.BackgroundImage = My.Resources.tuneles_2
        End If
    End Sub

    ''' <summary>
    ''' Same disable, modal dialog and restore sequence, for Form3iconos.
    ''' </summary>
    Private Sub utilidadesico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles utilidadesico.Click

        Panel1.Focus()
        utilidadesico.Enabled = False
        utilidadesico.BackgroundImage = My.Resources.utilidades_3
        Form3iconos.ShowDialog()
        utilidadesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomutilidades)

    End Sub

    Private Sub utilidadesico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles utilidadesico.MouseLeave
        If utilidadesico.Enabled = True Then
            utilidadesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomutilidades)
        End If
    End Sub

    Private Sub utilidadesico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles utilidadesico.MouseMove
        If utilidadesico.Enabled = True Then
            utilidadesico.BackgroundImage = My.Resources.utilidades_2
        End If

    End Sub

    Private Sub configuracionico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles configuracionico.Click

        Panel1.Focus()
        configuracionico.Enabled = False
        configuracionico.BackgroundImage = My.Resources.configuracion_3
        Form4iconos.ShowDialog()
        ' Restores this button's image together with the others once Form4iconos closes.
        restablecer_botones()

    End Sub

    Private Sub configuracionico_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles configuracionico.MouseLeave
        If configuracionico.Enabled = True Then
            configuracionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconfiguracion)
        End If
    End Sub

    Private Sub configuracionico_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles configuracionico.MouseMove
        If configuracionico.Enabled = True Then
            configuracionico.BackgroundImage = My.Resources.configuracion_2
        End If
    End Sub

    ''' <summary>
    ''' Toggles the help list; ListBox1_Click and the list's MouseLeave hide it again.
    ''' </summary>
    Private Sub ayuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ayuda.Click

        Panel1.Focus()
        If ListBox1.Visible = False Then
            ListBox1.Visible = True
        Else
            ListBox1.Visible = False
        End If

    End Sub

    Private Sub ayuda_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ayuda.MouseLeave
        ayuda.BackgroundImage = My.Resources.ResourceManager.GetObject(nomayuda)
    End Sub

    ''' <summary>
    ''' Help hover ignores Enabled and always swaps images.
    ''' </summary>
    Private Sub ayuda_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ayuda.MouseMove
        ayuda.BackgroundImage = My.Resources.dataconvert_2
    End Sub

    ''' <summary>
    ''' Item 0 opens the manual for the current language, item 1 an about box and item 2 the
    ''' registration dialog; every click ends by hiding the list and restoring the help image.
    ''' </summary>
    Private Sub ListBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        Dim numerolista As Integer
        Dim direc As String = ""
        numerolista = ListBox1.SelectedIndex

        If numerolista = 0 Then

            If idioma = "español" Then
                direc = direccionbase & "\Manual_ESP.chm"
            End If

            If idioma = "ingles" Then
                direc = direccionbase & "\Manual_ENG.chm"
            End If

            ' The manual opens only in edition 1; it is started through the shell's open verb, so
            ' the system's handler for .chm files shows it maximised.
            If formatover = 1 Then
                Dim myProcess As New Process()
                Dim myProcessStartInfo As New ProcessStartInfo(direc)

                myProcessStartInfo.Verb = "open"
                myProcessStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                myProcess.StartInfo = myProcessStartInfo
                myProcess.Start()
                Console.Read()
            End If

        End If

        If numerolista = 1 Then

            ' A new about box is created on each click and disposed once its modal display ends.
            Dim x As New formacerca_de
            ListBox1.Visible = False
            ayuda.BackgroundImage = My.Resources.dataconvert_3
            Panel1.Focus()
            x.ShowDialog()
            x.Dispose()

        End If

        If numerolista = 2 Then

            ListBox1.Visible = False
            ayuda.BackgroundImage = My.Resources.dataconvert_3
            Panel1.Focus()
            formregistro.ShowDialog()

        End If

        ListBox1.Visible = False
        ayuda.BackgroundImage = My.Resources.ResourceManager.GetObject(nomayuda)

    End Sub

    ''' <summary>
    ''' Moving the pointer off the list hides it without a selection.
    ''' </summary>
    Private Sub ListBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.MouseLeave
        Me.ListBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Same gating as the tunnel button, using ena_editor and Form5iconos.
    ''' </summary>
    Private Sub editor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editor.Click

        Panel1.Focus()
        If ena_editor = True Then
            editor.Enabled = False
            editor.BackgroundImage = My.Resources.editor_ejes_3
            Form5iconos.ShowDialog()
            editor.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditor)
        Else
            mensaje(frase1, "A", frase0, respuesta)
        End If
        restablecer_botones()

    End Sub

    Private Sub editor_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editor.MouseLeave
        If ena_editor = True And editor.Enabled = True Then
            editor.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditor)
        End If
    End Sub

    Private Sub editor_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editor.MouseMove
        If ena_editor = True And editor.Enabled = True Then
            editor.BackgroundImage = My.Resources.editor_ejes_2
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Formprueba1.Show()
    End Sub

    ''' <summary>
    ''' Puts back the edition images of utilities and configuration unconditionally, and of tunnel
    ''' and editor only when their flag is on, so basic mode keeps its greyed images; Enabled is not
    ''' touched.
    ''' </summary>
    Private Sub restablecer_botones()

        If ena_tunelico = True Then
            tunelico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomtunel)
        End If
        utilidadesico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomutilidades)
        If ena_editor = True Then
            editor.BackgroundImage = My.Resources.ResourceManager.GetObject(nomeditor)
        End If
        configuracionico.BackgroundImage = My.Resources.ResourceManager.GetObject(nomconfiguracion)

    End Sub

    ''' <summary>
    ''' Sizes the form and places buttons and labels for the edition. Edition 1 is 649 wide with a
    ''' small transfer button at the lower right and Label7 hidden. Edition 2 is 762 wide with a
    ''' tall transfer button at the left and Label7 under it; the other buttons and labels move 132
    ''' pixels right, the help button and list 125.
    ''' </summary>
    Private Sub presentacion_pantalla()
        If formatover = 1 Then
            Me.Width = 649
            Me.Height = 456
            transferico.Width = 31
            transferico.Height = 71
            transferico.Left = 593
            transferico.Top = 332
            Label7.Visible = False
            Label7.Left = 564
            Label7.Top = 277
            converpuntosico.Left = 110
            converpuntosico.Top = 74
            Label1.Left = 106
            Label1.Top = 180
            converejesico.Left = 270
            converejesico.Top = 74
            Label2.Left = 254
            Label2.Top = 180
            editor.Left = 430
            editor.Top = 74
            Label3.Left = 434
            Label3.Top = 180
            tunelico.Left = 110
            tunelico.Top = 249
            Label4.Left = 132
            Label4.Top = 360
            utilidadesico.Left = 270
            utilidadesico.Top = 249
            Label5.Left = 266
            Label5.Top = 360
            configuracionico.Left = 430
            configuracionico.Top = 249
            Label6.Left = 412
            Label6.Top = 360
            ayuda.Left = 594
            ayuda.Top = 14
            ListBox1.Left = 550
            ListBox1.Top = 48
        End If

        If formatover = 2 Then
            Me.Width = 762
            Me.Height = 456
            transferico.Width = 110
            transferico.Height = 286
            transferico.Left = 82
            transferico.Top = 74
            Label7.Visible = True
            Label7.Left = 96
            Label7.Top = 360
            converpuntosico.Left = 242
            converpuntosico.Top = 74
            Label1.Left = 238
            Label1.Top = 180
            converejesico.Left = 402
            converejesico.Top = 74
            Label2.Left = 386
            Label2.Top = 180
            editor.Left = 562
            editor.Top = 74
            Label3.Left = 566
            Label3.Top = 180
            tunelico.Left = 242
            tunelico.Top = 249
            Label4.Left = 264
            Label4.Top = 360
            utilidadesico.Left = 402
            utilidadesico.Top = 249
            Label5.Left = 398
            Label5.Top = 360
            configuracionico.Left = 562
            configuracionico.Top = 249
            Label6.Left = 544
            Label6.Top = 360
            ayuda.Left = 719
            ayuda.Top = 14
            ListBox1.Left = 675
            ListBox1.Top = 48
        End If

    End Sub
End Class
