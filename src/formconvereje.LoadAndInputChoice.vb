' Sets up a conversion form that turns road alignment files from one chosen format into another,
' and enables its input fields step by step. On load it picks themed image names, clears and
' reloads the language strings, and fills the source and destination format lists through
' inicializar. Choosing either format first rejects a pair where both are the same, then hands
' over to tipo_conversiones. Ticking plan, profile, cross-section and superelevation boxes, or
' typing their file names, opens the next controls in the chain. The handlers share module-level
' state (modeloini, modelofin, cambio and the AA image names), and closing the form stores the
' current path in the configuration file.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    Private Sub formconvereje_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' formatover picks which set of resource names the buttons use; any value other than 1 or
        ' 2 leaves the AA names as they were before this form loaded.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAedit = "llapis-1"
            AAver = "llistat-1"
            AAgrafic = "puntos-11"
            AAgraficplan = "planta_111"
            AAgraficalza = "alzado-1"
            AAgraficsec = "seccion_tipo-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAedit = "llapis_OK-OEM"
            AAver = "llistat_OK-OEM"
            AAgrafic = "sortida_grafica-OEM"
            AAgraficplan = "planta_OK-OEM"
            AAgraficalza = "alzado_OK-OEM"
            AAgraficsec = "seccion_tipo_OK-OEM"
        End If

        ' ResourceManager.GetObject looks the image up by the name chosen above and returns
        ' Nothing when no resource has that name, which leaves the button without an image.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligeEjeUnic.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        Me.BackColor = Data_Convert.colorfons

        ' Every frase string is emptied before Idiomas runs, so no value from an earlier showing
        ' of the form carries over unless it is set again afterwards.
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase5a = ""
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
        frase17 = ""
        frase18 = ""
        frase19 = ""
        frase20 = ""
        frase21 = ""
        frase22 = ""
        frase23 = ""
        frase24 = ""
        frase25 = ""
        frase26 = ""
        frase27 = ""
        frase28 = ""
        frase29 = ""
        frase30 = ""
        frase31 = ""
        frase32 = ""
        frase33 = ""
        frase34 = ""
        frase35 = ""
        frase36 = ""
        frase37 = ""
        frase38 = ""
        frase39 = ""
        frase40 = ""
        frase41 = ""
        frase42 = ""
        frase43 = ""
        frase44 = ""
        frase45 = ""
        frase46 = ""
        frase47 = ""
        frase48 = ""
        frase49 = ""
        frase50 = ""
        frase51 = ""
        frase52 = ""
        frase53 = ""
        frase54 = ""
        frase55 = ""
        frase56 = ""
        frase57 = ""
        frase58 = ""
        frase59 = ""
        frase60 = ""
        frase61 = ""
        frase62 = ""
        frase63 = ""
        frase64 = ""
        frase65 = ""
        frase66 = ""
        frase67 = ""
        frase68 = ""
        frase69 = ""
        frase70 = ""
        frase71 = ""
        frase72 = ""
        frase73 = ""
        frase74 = ""
        frase75 = ""
        frase76 = ""
        frase77 = ""
        frase78 = ""
        frase79 = ""
        frase80 = ""
        frase81 = ""
        frase82 = ""
        frase83 = ""
        frase84 = ""
        frase85 = ""
        frase86 = ""
        frase87 = ""
        frase88 = ""
        frase89 = ""
        frase90 = ""
        frase91 = ""
        frase92 = ""
        frase93 = ""
        frase94 = ""
        frase95 = ""
        frase96 = ""
        frase97 = ""
        frase98 = ""
        frase99 = ""
        frase100 = ""
        frase101 = ""
        frase102 = ""
        frase103 = ""
        frase104 = ""
        frase105 = ""
        frase106 = ""
        frase107 = ""
        frase108 = ""
        frase109 = ""
        frase110 = ""
        frase111 = ""
        frase112 = ""
        frase113 = ""
        frase114 = ""
        frase115 = ""
        frase116 = ""
        frase117 = ""
        frase118 = ""
        frase119 = ""
        frase120 = ""
        frase121 = ""
        frase122 = ""
        frase123 = ""
        frase124 = ""
        frase125 = ""
        frase126 = ""
        frase127 = ""
        frase128 = ""
        frase129 = ""
        frase130 = ""
        frase131 = ""
        frase132 = ""
        frase133 = ""
        frase134 = ""
        frase135 = ""
        frase136 = ""
        frase137 = ""
        frase138 = ""
        frase139 = ""
        frase140 = ""
        frase141 = ""
        frase142 = ""
        frase143 = ""
        frase144 = ""
        frase145 = ""
        frase146 = ""
        frase147 = ""
        frase148 = ""
        frase149 = ""
        frase150 = ""
        frase151 = ""
        frase152 = ""
        frase153 = ""


        ' The order matters: language strings come first, then tolerance settings, and inicializar
        ' last, because inicializar adds the regression entry whose text depends on idioma.
        Idiomas()

        configuraciones_tolerancias()

        inicializar()
        ' Both flags are cleared on each load, so a finish or double-exit state from a previous
        ' conversion does not leak into this one.
        Data_Convert.finalizar = False
        Data_Convert.doblesalida = False
        mismonombre = False
        ' GroupBox1 is placed 60 pixels to the right of the formato control's width before the
        ' form is given its fixed size of 1085 by 415.
        GroupBox1.Left = formato.Width + 60
        Me.Width = 1085
        Me.Height = 415

        ' Until the user picks a source format, the source model defaults to the Spanish
        ' regression-axis name.
        modeloini = "EJE REGRESION"

    End Sub

    ''' <summary>
    ''' Saves the current path into the configuration file, resets the controls and closes the form,
    ''' then re-enables the launcher icon on Form1iconos that was greyed while this form was open.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click

        Dim regi, tamreg, q As Integer

        Dim registro As regisconfig


        ' With On Error Resume Next, a missing or unreadable dataconvert.cfg skips the file steps
        ' silently and the form still closes.
        On Error Resume Next
        ' Len of the structure gives the fixed record length that random-access mode needs to find
        ' each record in the file.
        tamreg = Len(registro)

        q = FreeFile()


        FileOpen(q, direccionbase & "\dataconvert.cfg", OpenMode.Random, , , tamreg)


        regi = 1
        ' Record regi + 40, that is record 41, is read whole and only its cs3 field is replaced.
        ' Writing the same record back therefore keeps every other field it holds.
        FileGet(q, registro, regi + 40)
        registro.cs3 = Trim(camino)
        FilePut(q, registro, regi + 40)


        FileClose(q)

        inicializar()

        Me.Hide()
        Me.Close()
        Form1iconos.converejesico.Enabled = True
        Form1iconos.converejesico.BackgroundImage = My.Resources.ejes_1

    End Sub

    ''' <summary>
    ''' Clears and refills both format lists and returns every input control to its starting state.
    ''' Lists are cleared before filling, so calling it again never duplicates entries.
    ''' </summary>
    Private Sub inicializar()

        ' The source list always has 15 fixed formats, plus one regression-axis entry whose text
        ' follows idioma. If idioma is neither "español" nor "ingles", no regression entry is
        ' added.
        formatoini.Items.Clear()
        formatoini.Items.Add("CLIP")
        formatoini.Items.Add("ISPOL")
        formatoini.Items.Add("INROADS")
        formatoini.Items.Add("MDT")
        formatoini.Items.Add("LANDXML")
        formatoini.Items.Add("GOOGLE EARTH")
        formatoini.Items.Add("TRIMBLE ROADS (RXL)")
        formatoini.Items.Add("MXROAD")
        formatoini.Items.Add("CARTOMAP")
        formatoini.Items.Add("PROTOPO")
        formatoini.Items.Add("HTRAZADO")
        formatoini.Items.Add("SIERRASOFT")
        formatoini.Items.Add("GEODIMETER CU-ROAD 2D")
        formatoini.Items.Add("GEODIMETER CU-ROAD 3D")
        formatoini.Items.Add("DATACONVERT")
        If idioma = "español" Then
            formatoini.Items.Add("EJE REGRESION")
        End If
        If idioma = "ingles" Then
            formatoini.Items.Add("REGRESSION AXIS")
        End If

        ' With tipomenu = 4 the destination list has 17 entries. Any other value leaves 9 (RXL/DC,
        ' MDT, LANDXML, Google Earth, two Spectra formats, both Geodimeter formats and
        ' DATACONVERT), with the tunnel format and the other third-party formats left out.
        formatofin.Items.Clear()
        formatofin.Items.Add("TRIMBLE ROADS (RXL/DC)")
        If tipomenu = 4 Then
            formatofin.Items.Add("TRIMBLE TUNEL (TXL)")
        End If
        If tipomenu = 4 Then
            formatofin.Items.Add("CLIP")
        End If
        If tipomenu = 4 Then
            formatofin.Items.Add("ISPOL")
        End If
        If tipomenu = 4 Then
            formatofin.Items.Add("INROADS")
        End If
        formatofin.Items.Add("MDT")
        formatofin.Items.Add("LANDXML")
        formatofin.Items.Add("GOOGLE EARTH")
        If tipomenu = 4 Then
            formatofin.Items.Add("CARTOMAP")
        End If
        If tipomenu = 4 Then
            formatofin.Items.Add("PROTOPO")
        End If
        If tipomenu = 4 Then
            formatofin.Items.Add("HTRAZADO")
        End If
        If tipomenu = 4 Then
            formatofin.Items.Add("SIERRASOFT")
        End If
        formatofin.Items.Add("SPECTRA SURVEY PRO")
        formatofin.Items.Add("SPECTRA PRECISION FOCUS2")
        formatofin.Items.Add("GEODIMETER CU-ROAD 2D")
        formatofin.Items.Add("GEODIMETER CU-ROAD 3D")
        formatofin.Items.Add("DATACONVERT")

        tipapliplan.Items.Clear()
        tipapliplan.Items.Add("Perpendicular")
        tipapliplan.Items.Add("Vertical")

        ' Vertical is set as the default way the plan is applied, and the control itself stays
        ' disabled further down until a later step enables it.
        tipapliplan.Text = "Vertical"

        System.Windows.Forms.Application.DoEvents()

        formatoini.ForeColor = Color.Black
        formatoini.SelectedItem = ""
        conversion.Enabled = False
        conversion.BackgroundImage = My.Resources.boto_3
        conversion.ForeColor = Color.White

        grupconvertir.Enabled = False

        ' Only Checkplanta is left enabled. The profile, section and superelevation boxes start
        ' disabled and are opened one after another by the handlers below. Unchecking a box that
        ' was checked raises its CheckedChanged handler, so those handlers run here while the
        ' other controls are only partly reset.
        Checkplanta.Checked = False
        Checkplanta.Enabled = True
        nomplanta.Enabled = False
        eligeplanta.Enabled = False
        editplanta.Enabled = False
        Checkalzado.Checked = False
        Checkalzado.Enabled = False
        nomalzado.Enabled = False
        eligealzado.Enabled = False
        editalzado.Enabled = False
        Checkseccion.Checked = False
        Checkseccion.Enabled = False
        nomseccion.Enabled = False
        eligeseccion.Enabled = False
        editseccion.Enabled = False
        Checkperalte.Checked = False
        Checkperalte.Enabled = False
        nomperalte.Enabled = False
        eligeperalte.Enabled = False
        editperalte.Enabled = False
        editEjeUnic.Enabled = False

        ' Setting a name box to "" raises its TextChanged handler only when it held text. When it
        ' does, that handler re-reads both format lists and calls the matching renombra routine.
        nomplanta.Text = ""
        nomalzado.Text = ""
        nomseccion.Text = ""
        nomperalte.Text = ""
        nomplanta2.Text = ""
        nomalzado2.Text = ""
        nomseccion2.Text = ""
        nomperalte2.Text = ""
        nomjob.Text = ""
        nomplantatot = ""
        nomalzadotot = ""
        nomsecciontot = ""
        nomperaltetot = ""
        nomEjeUnic.Text = ""

        formatoini.ForeColor = Color.Black
        formatoini.SelectedItem = ""

        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()

        ' The second, third and fourth output groups are hidden here; this method never makes them
        ' visible again.
        grupconvertir2.Visible = False
        grupconvertir3.Visible = False
        grupconvertir4.Visible = False

        formatofin.ForeColor = Color.Black

        grupconvertir2.Enabled = False
        nomplanta2.Enabled = False
        eligeplanta2.Enabled = False
        verplanta2.Enabled = False
        graficplan2.Enabled = False
        nomalzado2.Enabled = False
        eligealzado2.Enabled = False
        veralzado2.Enabled = False
        graficalza2.Enabled = False
        nomseccion2.Enabled = False
        eligeseccion2.Enabled = False
        verseccion2.Enabled = False
        graficsec2.Enabled = False
        nomperalte2.Enabled = False
        eligeperalte2.Enabled = False
        verperalte2.Enabled = False
        nomjob.Enabled = False
        nomctra.Enabled = False
        intervalopk.Enabled = False
        eligeplanta3.Enabled = False
        verplanta3.Enabled = False
        tipapliplan.Enabled = False
        graficplan3.Enabled = False
        graficalza3.Enabled = False
        graficsec3.Enabled = False


        formatofin.ForeColor = Color.Black


        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs when the source format changes. It refuses a source equal to the destination and guards
    ''' the regression-axis source, then lets tipo_conversiones set up the conversion.
    ''' </summary>
    Private Sub formatoini_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatoini.SelectedValueChanged
        Dim modelop As Boolean
        Dim dire, zona, tipoterreno, sinomen As String

        ' The comparison uses the displayed text of both lists, so picking the same name on both
        ' sides shows frase132, disables the conversion group and stops before cambio or modeloini
        ' change.
        If formatoini.Text = formatofin.Text Then
            mensaje(frase132, "A", frase0, respuesta)
            grupconvertir.Enabled = False
            Exit Sub
        End If

        ' cambio records that the source list, not the destination list, was the one that changed
        ' last.
        cambio = "ini"

        modeloini = Trim(formatoini.SelectedItem)

        ' Both spellings are tested because inicializar adds the regression entry in Spanish or
        ' English depending on idioma.
        If modeloini = "EJE REGRESION" Or modeloini = "REGRESSION AXIS" Then
            ' The regression source is allowed to go ahead only when tipomenuA is 6 and
            ' ana_compro_LL leaves modelop True. When modelop is False, zona is shown as the
            ' message and the form is reset.
            If tipomenuA = 6 Then
                sinomen = ""
                zona = ""
                tipoterreno = ""
                dire = ""
                ana_compro_LL(modelop, sinomen, zona, tipoterreno, dire)
                If modelop = False Then
                    mensaje(zona, "A", frase0, respuesta)
                    ' Each rejection path stores the current menu type (1 or 4) through
                    ' guardar_tipo and updates the matching icon. It then reloads tolerances and
                    ' calls inicializar, which clears the lists and so drops the invalid choice.
                    ' It exits without calling tipo_conversiones.
                    If tipomenu = 1 Then
                        guardar_tipo(1)
                        Form1iconos.tipover.BackgroundImage = My.Resources.basic_tipo
                    End If
                    If tipomenu = 4 Then
                        guardar_tipo(4)
                        Form1iconos.tipover.BackgroundImage = My.Resources.plus_tipo
                    End If
                    configuraciones_tolerancias()
                    inicializar()
                    Exit Sub
                End If
            Else
                mensaje(frase133, "A", frase0, respuesta)
                If tipomenu = 1 Then
                    guardar_tipo(1)
                    Form1iconos.tipover.BackgroundImage = My.Resources.basic_tipo
                End If
                If tipomenu = 4 Then
                    guardar_tipo(4)
                    Form1iconos.tipover.BackgroundImage = My.Resources.plus_tipo
                End If
                configuraciones_tolerancias()
                inicializar()
                Exit Sub
            End If
        End If

        Call tipo_conversiones()

    End Sub

    ''' <summary>
    ''' Runs when the destination format changes. After the same-format check it refreshes the
    ''' second-group names and greys out every view and graphic button of groups 2 to 4 before
    ''' tipo_conversiones runs.
    ''' </summary>
    Private Sub formatofin_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatofin.SelectedValueChanged

        If formatoini.Text = formatofin.Text Then
            mensaje(frase132, "A", frase0, respuesta)

            grupconvertir.Enabled = False
            Exit Sub
        End If

        ' The renombra routines run before cambio is set, so they still see the cambio value left
        ' by the previous list change.
        Call renombra_nomplanta2()
        Call renombra_nomalzado2()
        Call renombra_nomseccion2()
        Call renombra_nomperalte2()

        cambio = "fin"

        ' Each view and graphic button is disabled and given its grey _3 image. Nothing else in
        ' this file re-enables them, so a new destination always starts with them closed.
        verplanta2.Enabled = False
        verplanta2.BackgroundImage = My.Resources.llistat_3
        veralzado2.Enabled = False
        veralzado2.BackgroundImage = My.Resources.llistat_3
        verseccion2.Enabled = False
        verseccion2.BackgroundImage = My.Resources.llistat_3

        graficplan2.Enabled = False
        graficplan2.BackgroundImage = My.Resources.planta_333
        graficalza2.Enabled = False
        graficalza2.BackgroundImage = My.Resources.alzado_3
        graficsec2.Enabled = False
        graficsec2.BackgroundImage = My.Resources.seccion_tipo_3

        verplanta3.Enabled = False
        verplanta3.BackgroundImage = My.Resources.llistat_3

        graficplan3.Enabled = False
        graficplan3.BackgroundImage = My.Resources.planta_333
        graficalza3.Enabled = False
        graficalza3.BackgroundImage = My.Resources.alzado_3
        graficsec3.Enabled = False
        graficsec3.BackgroundImage = My.Resources.seccion_tipo_3

        verplanta4.Enabled = False
        verplanta4.BackgroundImage = My.Resources.llistat_3

        graficplan4.Enabled = False
        graficplan4.BackgroundImage = My.Resources.planta_333
        graficalza4.Enabled = False
        graficalza4.BackgroundImage = My.Resources.alzado_3
        graficsec4.Enabled = False
        graficsec4.BackgroundImage = My.Resources.seccion_tipo_3

        Call tipo_conversiones()

    End Sub

    ''' <summary>
    ''' modelofin is refreshed from the destination list before cambios runs, so cambios sees the
    ''' destination chosen now rather than one stored earlier.
    ''' </summary>
    Private Sub Checkplanta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkplanta.CheckedChanged

        modelofin = Trim(formatofin.SelectedItem)

        Call cambios()

    End Sub

    ''' <summary>
    ''' Opens or closes the profile inputs in both the first and second groups to match the
    ''' checkbox, using the themed folder image when enabled and the grey one when disabled.
    ''' </summary>
    Private Sub Checkalzado_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkalzado.CheckedChanged

        If Checkalzado.Checked = True Then
            nomalzado.Enabled = True
            eligealzado.Enabled = True
            eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            ' The edit button is enabled only when a profile file name has already been entered;
            ' an empty or blank name keeps it disabled.
            If Trim(nomalzado.Text) <> "" Then
                editalzado.Enabled = True
            End If
        End If
        If Checkalzado.Checked = True Then
            nomalzado2.Enabled = True
            eligealzado2.Enabled = True
            eligealzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        End If
        If Checkalzado.Checked = False Then
            nomalzado.Enabled = False
            eligealzado.Enabled = False
            editalzado.Enabled = False

            eligealzado.BackgroundImage = My.Resources.carpeta_3
            editalzado.BackgroundImage = My.Resources.llapis_3
        End If

        If Checkalzado.Checked = False Then
            nomalzado2.Enabled = False
            eligealzado2.Enabled = False
            veralzado2.Enabled = False

            eligealzado2.BackgroundImage = My.Resources.carpeta_3
            veralzado2.BackgroundImage = My.Resources.llistat_3
        End If
        If Checkalzado.Checked = True And Trim(nomalzado.Text) <> "" Then
            editalzado.Enabled = True
            editalzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If

        ' The cross-section checkbox is unlocked only when profile is checked and has a name.
        ' Unchecking profile does not disable or uncheck Checkseccion.
        If Checkalzado.Checked = True And Trim(nomalzado.Text) <> "" Then
            Checkseccion.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the profile handler for cross-sections, and also ties Checktalud directly to this
    ''' checkbox state.
    ''' </summary>
    Private Sub Checkseccion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkseccion.CheckedChanged

        If Checkseccion.Checked = True Then
            nomseccion.Enabled = True
            eligeseccion.Enabled = True
            eligeseccion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            If Trim(nomseccion.Text) <> "" Then
                editseccion.Enabled = True
            End If
        End If
        If Checkseccion.Checked = True Then
            nomseccion2.Enabled = True
            eligeseccion2.Enabled = True
            eligeseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If

        ' Checktalud is enabled whenever sections are checked and disabled otherwise, whatever its
        ' own checked state is.
        If Checkseccion.Checked = True Then
            Checktalud.Enabled = True
        Else
            Checktalud.Enabled = False
        End If

        If Checkseccion.Checked = True And Trim(nomseccion.Text) <> "" Then
            editseccion.Enabled = True
            editseccion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If

        If Checkseccion.Checked = False Then
            nomseccion.Enabled = False
            eligeseccion.Enabled = False
            editseccion.Enabled = False
            eligeseccion.BackgroundImage = My.Resources.carpeta_3
            editseccion.BackgroundImage = My.Resources.llapis_3
        End If

        If Checkseccion.Checked = False Then
            nomseccion2.Enabled = False
            eligeseccion2.Enabled = False
            eligeseccion2.BackgroundImage = My.Resources.carpeta_3
            verseccion2.Enabled = False
            verseccion2.BackgroundImage = My.Resources.llistat_3
        End If


    End Sub

    ''' <summary>
    ''' Opens or closes the superelevation inputs in both groups; the edit button needs a non-blank
    ''' name, and unchecking greys every related button.
    ''' </summary>
    Private Sub Checkperalte_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkperalte.CheckedChanged

        If Checkperalte.Checked = True Then
            nomperalte.Enabled = True
            eligeperalte.Enabled = True
            eligeperalte.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
        If Checkperalte.Checked = True Then
            nomperalte2.Enabled = True
            eligeperalte2.Enabled = True
            eligeperalte2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
        If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then
            editperalte.Enabled = True
            editperalte.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If
        If Checkperalte.Checked = False Then
            nomperalte.Enabled = False
            eligeperalte.Enabled = False
            editperalte.Enabled = False
            eligeperalte.BackgroundImage = My.Resources.carpeta_3
            editperalte.BackgroundImage = My.Resources.llapis_3
        End If

        If Checkperalte.Checked = False Then
            nomperalte2.Enabled = False
            eligeperalte2.Enabled = False
            verperalte2.Enabled = False
            eligeperalte2.BackgroundImage = My.Resources.carpeta_3
            verperalte2.BackgroundImage = My.Resources.llistat_3
        End If

    End Sub

    ''' <summary>
    ''' Typing a plan file name enables its edit button, refreshes the second-group name and, for
    ''' most destinations, unlocks the profile checkbox. Clearing the name does not disable the edit
    ''' button again.
    ''' </summary>
    Private Sub nomplanta_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomplanta.TextChanged
        If Trim(nomplanta.Text) <> "" Then
            editplanta.Enabled = True
            editplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If

        Call renombra_nomplanta2()

        modeloini = formatoini.SelectedItem
        modelofin = formatofin.SelectedItem

        ' For Geodimeter CU-ROAD 2D, Spectra Survey Pro and Google Earth destinations, the profile
        ' checkbox stays locked, so the profile, section chain cannot be started from a plan name.
        If Trim(nomplanta.Text) <> "" And modelofin <> "GEODIMETER CU-ROAD 2D" And modelofin <> "SPECTRA SURVEY PRO" And modelofin <> "GOOGLE EARTH" Then
            Checkalzado.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Enables editing once a profile name exists and refreshes the second-group name. Unlike the
    ''' profile checkbox handler, it does not unlock Checkseccion.
    ''' </summary>
    Private Sub nomalzado_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomalzado.TextChanged

        If Trim(nomalzado.Text) <> "" Then
            editalzado.Enabled = True
            editalzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If

        Call renombra_nomalzado2()

        ' Both models are re-read from the lists on every keystroke; here modeloini is taken
        ' without the Trim that the source-list handler applies.
        modeloini = formatoini.SelectedItem
        modelofin = formatofin.SelectedItem

    End Sub

    Private Sub nomseccion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomseccion.TextChanged


        If Trim(nomseccion.Text) <> "" Then
            editseccion.Enabled = True
            editseccion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If

        Call renombra_nomseccion2()

        modeloini = formatoini.SelectedItem
        modelofin = formatofin.SelectedItem

    End Sub

    ''' <summary>
    ''' Unlike the other name handlers, this one does not refresh modeloini or modelofin; it only
    ''' enables editing and updates the second-group superelevation name.
    ''' </summary>
    Private Sub nomperalte_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomperalte.TextChanged
        If Trim(nomperalte.Text) <> "" Then
            editperalte.Enabled = True
            editperalte.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If

        Call renombra_nomperalte2()

    End Sub

End Class
