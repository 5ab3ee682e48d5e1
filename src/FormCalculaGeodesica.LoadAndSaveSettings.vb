' Sets up and tears down the geodesic calculation form. On load it picks button, folder, pencil
' and arrow images by formatover, fills captions and message strings through leeretiqueta, loads
' tables, fills the combo boxes, and then restores earlier selections from record 49 of
' dataconvert.cfg. salir_Click writes the current selections back into that same record and
' shrinks the shared work arrays before closing. Load and save share the regisconfig layout, so
' both must use the same record number and record length. CheckDatum switches between two display
' modes, copies its state to checkDatumArchi and clears the unit combo selections.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters here: the frase strings must be loaded before the combos are
    ''' filled with them, and the saved indices are applied only after the lists are built.
    ''' </summary>
    Private Sub FormCalculaGeodesica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim tamreserk As Integer
        Dim nfisicok As Integer
        Dim Uc1 As Integer
        Dim Uc2 As Integer
        Dim a1 As Integer
        Dim Uc5 As Integer
        Dim Uc5B As Integer
        Dim UC6B As Integer
        Dim Colorant As Color
        Dim regisretro As regisconfig

        Dim n1 As String


        ' ReDim without Preserve throws away any earlier contents; upper bounds of 1600 and 38
        ' give 1601 by 39 elements.
        ReDim mattabla(1600, 38)
        ReDim mattablaelipsoides(250, 3)

        ' A formatover value other than 1 or 2 leaves the AA names as they already were, and the
        ' GetObject calls below use those names.
        If formatover = 1 Then
            'por defecto
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAedit = "llapis-1"
            AAizquierda = "fletxa_esquerra-1"
            AAderecha = "fletxa_dreta-1"
        End If

        If formatover = 2 Then
            'formato OEM
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAedit = "llapis_OK-OEM"
            AAizquierda = "fletxa_esquerra-OEM"
            AAderecha = "fletxa_dreta-OEM"
        End If

        ' ResourceManager.GetObject returns Nothing for a name it doesn't hold, and that leaves
        ' the control with no background image; the Object result is converted implicitly to an
        ' Image.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        FFgenerar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Calcular_7param.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        EditPais.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        EditPaisArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        EditProyec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        EditProyecArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        eligeentra.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligesal.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        calcula_Iz_De.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)
        calcula_De_Iz.BackgroundImage = My.Resources.ResourceManager.GetObject(AAizquierda)

        Me.BackColor = colorfons

        Page1.BackColor = colorfons
        Page2.BackColor = colorfons

        Me.Text = leeretiqueta("Cal_geodesica", "me")
        Page1.Text = leeretiqueta("Cal_geodesica", "Page1")
        Page2.Text = leeretiqueta("Cal_geodesica", "Page2")

        salir.Text = leeretiqueta("Cal_geodesica", "salir")

        GroupBox1.Text = leeretiqueta("Cal_geodesica", "GroupBox1")
        grupProyectadas2.Text = leeretiqueta("Cal_geodesica", "grupProyectadas2")
        grupGeodesicas2.Text = leeretiqueta("Cal_geodesica", "grupGeodesicas2")
        grupGeocentricas1.Text = leeretiqueta("Cal_geodesica", "grupGeocentricas1")
        CheckDatum.Text = leeretiqueta("Cal_geodesica", "CheckDatum")
        Label2.Text = leeretiqueta("Cal_geodesica", "Label2")
        Label3.Text = leeretiqueta("Cal_geodesica", "Label3")
        LabelDatum.Text = leeretiqueta("Cal_geodesica", "LabelDatum")
        Label5.Text = leeretiqueta("Cal_geodesica", "Label5")
        Label1.Text = leeretiqueta("Cal_geodesica", "Label1")
        Label6.Text = leeretiqueta("Cal_geodesica", "Label6")
        Label7.Text = leeretiqueta("Cal_geodesica", "Label7")
        Label8.Text = leeretiqueta("Cal_geodesica", "Label8")
        Label20.Text = leeretiqueta("Cal_geodesica", "Label20")

        Label24.Text = leeretiqueta("Cal_geodesica", "Label24")
        LabelHuso1.Text = leeretiqueta("Cal_geodesica", "LabelHuso1")
        LabelHemi1.Text = leeretiqueta("Cal_geodesica", "LabelHemi1")
        ' palabra1 is kept as a field because GroupBox2 takes its caption from it further down,
        ' not from a leeretiqueta key of its own.
        palabra1 = leeretiqueta("Cal_geodesica", "palabra1")
        palabra2 = leeretiqueta("Cal_geodesica", "palabra2")

        grupconvertir.Text = leeretiqueta("Cal_geodesica", "grupconvertir")
        checkDatumArchi.Text = leeretiqueta("Cal_geodesica", "checkDatumArchi")
        Label55.Text = leeretiqueta("Cal_geodesica", "Label55")
        Label54.Text = leeretiqueta("Cal_geodesica", "Label54")
        LabelDatumArchi.Text = leeretiqueta("Cal_geodesica", "LabelDatumArchi")
        Label18.Text = leeretiqueta("Cal_geodesica", "Label18")

        GroupBox3.Text = leeretiqueta("Cal_geodesica", "GroupBox3")

        labelmodo.Text = leeretiqueta("Cal_geodesica", "labelmodo")

        Label57.Text = leeretiqueta("Cal_geodesica", "Label57")
        Label61.Text = leeretiqueta("Cal_geodesica", "Label61")
        Label14.Text = leeretiqueta("Cal_geodesica", "Label14")
        GroupBox2.Text = palabra1

        Label59.Text = leeretiqueta("Cal_geodesica", "Label59")
        Label58.Text = leeretiqueta("Cal_geodesica", "Label58")
        Label65.Text = leeretiqueta("Cal_geodesica", "Label65")
        Label27.Text = leeretiqueta("Cal_geodesica", "Label27")

        Checkcabecera.Text = leeretiqueta("Cal_geodesica", "Checkcabecera")

        Label63.Text = leeretiqueta("Cal_geodesica", "Label63")

        FFgenerar.Text = leeretiqueta("Cal_geodesica", "FFgenerar")


        Calcular_7param.Text = leeretiqueta("Cal_geodesica", "Calcular_7param")


        Check7Param.Text = leeretiqueta("Cal_geodesica", "Check7Param")


        menuPais_añadir.Text = leeretiqueta("Cal_geodesica", "menuPais_añadir")
        menuPais_copiar.Text = leeretiqueta("Cal_geodesica", "menuPais_copiar")
        menuPais_eliminar.Text = leeretiqueta("Cal_geodesica", "menuPais_eliminar")

        frase0 = leeretiqueta("Cal_geodesica", "frase0")
        frase1 = leeretiqueta("Cal_geodesica", "frase1")
        frase2 = leeretiqueta("Cal_geodesica", "frase2")
        frase3 = leeretiqueta("Cal_geodesica", "frase3")
        ' frase4 and frase39 join two entries with Chr(10), so each appears as a two-line message.
        frase4 = leeretiqueta("Cal_geodesica", "frase4A") + Chr(10) + leeretiqueta("Cal_geodesica", "frase4B")
        frase5 = leeretiqueta("Cal_geodesica", "frase5")
        frase6 = leeretiqueta("Cal_geodesica", "frase6")
        frase7 = leeretiqueta("Cal_geodesica", "frase7")
        frase8 = leeretiqueta("Cal_geodesica", "frase8")
        frase9 = leeretiqueta("Cal_geodesica", "frase9")
        frase10 = leeretiqueta("Cal_geodesica", "frase10")
        frase11 = leeretiqueta("Cal_geodesica", "frase11")
        frase12 = leeretiqueta("Cal_geodesica", "frase12")
        frase13 = leeretiqueta("Cal_geodesica", "frase13")
        frase14 = leeretiqueta("Cal_geodesica", "frase14")
        frase15 = leeretiqueta("Cal_geodesica", "frase15")
        frase16 = leeretiqueta("Cal_geodesica", "frase16")
        frase17 = leeretiqueta("Cal_geodesica", "frase17")
        frase18 = leeretiqueta("Cal_geodesica", "frase18")
        frase19 = leeretiqueta("Cal_geodesica", "frase19")
        frase20 = leeretiqueta("Cal_geodesica", "frase20")
        frase21 = leeretiqueta("Cal_geodesica", "frase21")
        frase22 = leeretiqueta("Cal_geodesica", "frase22")
        frase23 = leeretiqueta("Cal_geodesica", "frase23")
        frase24 = leeretiqueta("Cal_geodesica", "frase24")
        frase25 = leeretiqueta("Cal_geodesica", "frase25")
        frase26 = leeretiqueta("Cal_geodesica", "frase26")
        frase27 = leeretiqueta("Cal_geodesica", "frase27")
        frase28 = leeretiqueta("Cal_geodesica", "frase28")
        frase29 = leeretiqueta("Cal_geodesica", "frase29")
        frase30 = leeretiqueta("Cal_geodesica", "frase30")
        frase31 = leeretiqueta("Cal_geodesica", "frase31")
        frase32 = leeretiqueta("Cal_geodesica", "frase32")
        frase33 = leeretiqueta("Cal_geodesica", "frase33")
        frase34 = leeretiqueta("Cal_geodesica", "frase34")
        frase35 = leeretiqueta("Cal_geodesica", "frase35")
        frase36 = leeretiqueta("Cal_geodesica", "frase36")
        frase37 = leeretiqueta("Cal_geodesica", "frase37")
        frase38 = leeretiqueta("Cal_geodesica", "frase38")
        frase39 = leeretiqueta("Cal_geodesica", "frase39A") + Chr(10) + leeretiqueta("Cal_geodesica", "frase39B")
        frase40 = leeretiqueta("Cal_geodesica", "frase40")
        frase42 = leeretiqueta("Cal_geodesica", "frase42")
        frase43 = leeretiqueta("Cal_geodesica", "frase43")
        frase44 = leeretiqueta("Cal_geodesica", "frase44")
        frase45 = leeretiqueta("Cal_geodesica", "frase45")
        frase46 = leeretiqueta("Cal_geodesica", "frase46")
        frase47 = leeretiqueta("Cal_geodesica", "frase47")
        frase48 = leeretiqueta("Cal_geodesica", "frase48")
        frase49 = leeretiqueta("Cal_geodesica", "frase49")
        frase50 = leeretiqueta("Cal_geodesica", "frase50")
        frase51 = leeretiqueta("Cal_geodesica", "frase51")

        ' The tables are loaded before actualizar_Pais builds the country list, so that list
        ' exists when the saved country index is checked against ComboPais.Items.Count.
        cargar_tabla()

        FormEditCalGeo.cargar_tabla_elipsoides()

        ElipsoPais = ""

        ' Setting Checked raises CheckedChanged only when the value changes; if the handler runs
        ' here, it rebuilds Combo2, and the fills just below rebuild it again either way.
        CheckDatum.Checked = True
        checkDatumArchi.Checked = True

        cambiocombo2 = False

        Cambios()

        ' Combo1, Combo2 and their Archi twins all get frase20, frase19 and frase18 in that order,
        ' so index 0 to 2 means the same item in each; the saved indices restored later depend on
        ' this.
        Combo1.Items.Clear()
        combo1Archi.Items.Clear()
        Combo1.Items.Add(frase20)
        combo1Archi.Items.Add(frase20)
        Combo1.Items.Add(frase19)
        combo1Archi.Items.Add(frase19)
        Combo1.Items.Add(frase18)
        combo1Archi.Items.Add(frase18)
        Combo2.Items.Clear()
        combo2Archi.Items.Clear()
        Combo2.Items.Add(frase20)
        combo2Archi.Items.Add(frase20)
        Combo2.Items.Add(frase19)
        combo2Archi.Items.Add(frase19)
        Combo2.Items.Add(frase18)
        combo2Archi.Items.Add(frase18)

        Combogrados1.Items.Clear()
        Combogrados1.Items.Add(frase1)
        Combogrados1.Items.Add(frase2)
        Combogrados1.Items.Add(frase3)
        ' Setting Text to an item's string selects that item, so the degree format starts on
        ' frase1.
        Combogrados1.Text = frase1
        combogrados2.Items.Clear()
        combogrados2.Items.Add(frase1)
        combogrados2.Items.Add(frase2)
        combogrados2.Items.Add(frase3)
        combogrados2.Text = frase1

        comboLon1.Items.Clear()
        comboLon1.Items.Add("E")
        comboLon1.Items.Add("W")
        comboLon1.Text = "E"
        comboLat1.Items.Clear()
        comboLat1.Items.Add("N")
        comboLat1.Items.Add("S")
        comboLat1.Text = "N"

        comboLon2.Items.Clear()
        comboLon2.Items.Add("E")
        comboLon2.Items.Add("W")
        comboLon2.Text = "E"
        comboLat2.Items.Clear()
        comboLat2.Items.Add("N")
        comboLat2.Items.Add("S")
        comboLat2.Text = "N"

        Huso1.Items.Clear()
        ' Str puts a leading space before positive numbers, e.g. Str(5) gives " 5", and Trim
        ' removes it, so the zone list holds "1" through "60".
        For i = 1 To 60
            n1 = Trim(Str(i))
            Huso1.Items.Add(n1)
        Next
        Huso1.Text = "1"
        Hemi1.Items.Clear()
        Hemi1.Items.Add("N")
        Hemi1.Items.Add("S")
        Hemi1.Text = "N"
        Combodeci.Items.Clear()
        Combodeci.Items.Add("3")
        Combodeci.Items.Add("4")
        Combodeci.Text = "3"


        actualizar_Pais()

        buscar_Pais_Proyeccion_mayoritaria()

        borrar_cuadros()

        ' Both fixed groups are 265 by 170 and sit side by side at a top of 334, with left edges
        ' at 48 and 417.
        grupofijo1.Left = 48
        grupofijo1.Top = 334
        grupofijo1.Width = 265
        grupofijo1.Height = 170
        grupofijo2.Left = 417
        grupofijo2.Top = 334
        grupofijo2.Width = 265
        grupofijo2.Height = 170


        ' Len of the structure variable gives the random-access record length; load and save
        ' compute it the same way, so record 49 starts at the same byte offset, (49 - 1) times the
        ' length, in both.
        tamreserk = Len(regisretro)

        nfisicok = FreeFile()

        FileOpen(nfisicok, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tamreserk)

        ' Reads the stored record into regisretro; its ci and ccheck1 fields hold the indices and
        ' the flag written by salir_Click.
        FileGet(nfisicok, regisretro, 49)

        Uc1 = regisretro.ci1
        Uc2 = regisretro.ci2
        Uc5 = regisretro.ci3
        a1 = regisretro.ci4


        Uc5B = regisretro.ci5
        UC6B = regisretro.ci6

        ' A saved index is checked only against the upper end of the list: with 5 countries, a
        ' stored 7 gives -1 (no selection), and a stored -1 stays -1.
        If Uc1 <= (ComboPais.Items.Count - 1) Then
            ComboPais.SelectedIndex = Uc1
        Else
            ComboPais.SelectedIndex = -1
        End If

        If Uc2 <= (ComboProyec.Items.Count - 1) Then
            ComboProyec.SelectedIndex = Uc2
        Else
            ComboProyec.SelectedIndex = -1
        End If
        If Uc5 <= (ComboDatum.Items.Count - 1) Then
            ComboDatum.SelectedIndex = Uc5
        Else
            ComboDatum.SelectedIndex = -1
        End If
        ' The geoid index is checked against ComboGeoide alone and applied to both geoid combos.
        If a1 <= (ComboGeoide.Items.Count - 1) Then
            ComboGeoide.SelectedIndex = a1
            ComboGeoideArchi.SelectedIndex = a1
        Else
            ComboGeoide.SelectedIndex = -1
            ComboGeoideArchi.SelectedIndex = -1
        End If

        ' If the saved flag is False, CheckedChanged fires and clears Combo1 and Combo2 to -1,
        ' which is why their saved indices are applied only after this line.
        CheckDatum.Checked = regisretro.ccheck1

        ' Values outside 0 to 2 fall back to 2, the frase18 entry; a -1 saved when nothing was
        ' selected therefore comes back as the third item.
        If Uc5B < 0 Or Uc5B > 2 Then Uc5B = 2
        If UC6B < 0 Or UC6B > 2 Then UC6B = 2
        Combo1.SelectedIndex = Uc5B
        combo1Archi.SelectedIndex = Uc5B
        ' A second guard on Combo2: if its list has fewer items than the index needs, the first
        ' item is selected instead.
        If UC6B > (Combo2.Items.Count - 1) Then UC6B = 0
        Combo2.SelectedIndex = UC6B
        combo2Archi.SelectedIndex = UC6B

        ' The file stays open only for the single read; all values come from the one record.
        FileClose(nfisicok)

        rut_cargar_matzonaUSO()

        Husoforzado = False


        ' Each of the six option buttons is set to its "p" or "g" choice, giving a fixed starting
        ' state whatever was shown last.
        opZ1p.Checked = True
        opZ2p.Checked = True
        opH1p.Checked = True
        opH2p.Checked = True
        opH1g.Checked = True
        opH2g.Checked = True

        ' Flags used during calculation start cleared, so no earlier state carries into a new
        ' session of the form.
        CalOndulacionFets = False
        recalcular_ProProUTM = False
        finalizar_calculos = False
        nuevopais = False

        aplicaorigen = False

        ' The second page is usable only when tipomenu is 4; TabControl1_Click also sends tipomenu
        ' 1 back to the first tab.
        If tipomenu = 4 Then
            Page2.Enabled = True
        Else
            Page2.Enabled = False
        End If
        ' Input and output separators both start as "espacios", and the stored previous
        ' coordinates and NN values are reset to 0.
        separador = "espacios"
        separadorOut = "espacios"
        LonPant = 0
        LonP1ant = 0
        LatPant = 0
        LatP1ant = 0
        NN11ant = 0
        NN21ant = 0
        NN12ant = 0
        NN22ant = 0
        ' Copies CheckDatum to checkDatumArchi again, because CheckedChanged doesn't fire when the
        ' loaded flag equals the current one.
        If CheckDatum.Checked = True Then
            checkDatumArchi.Checked = True
        Else
            checkDatumArchi.Checked = False
        End If

        recalcular_proyec_proyecUTM = False

        ' The seven-parameter option starts unticked, with its calculate button hidden and
        ' disabled.
        Check7Param.Checked = False
        Calcular_7param.Visible = False
        Calcular_7param.Enabled = False
        finalizar = False

    End Sub

    ''' <summary>
    ''' Saves with a read-modify-write of record 49: the record is read first, so any regisconfig
    ''' fields not set here keep their stored values when the whole record is written back.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Dim c9 As Integer
        Dim z1 As Integer
        Dim z3 As Integer
        Dim z4 As Integer
        Dim z5 As Integer
        Dim z6 As Integer
        Dim tamreserk As Integer
        Dim nfisicok As Integer
        Dim registretro As regisconfig


        tamreserk = Len(registretro)

        nfisicok = FreeFile()

        FileOpen(nfisicok, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tamreserk)

        FileGet(nfisicok, registretro, 49)


        registretro.ccheck1 = CheckDatum.Checked


        ' SelectedIndex is stored as is, -1 when nothing is selected; on load, -1 stays -1 for the
        ' first four combos and turns into 2 for Combo1 and Combo2.
        z4 = ComboPais.SelectedIndex
        registretro.ci1 = z4
        z5 = ComboProyec.SelectedIndex
        registretro.ci2 = z5
        z6 = ComboDatum.SelectedIndex
        registretro.ci3 = z6
        c9 = ComboGeoide.SelectedIndex
        registretro.ci4 = c9


        ' Only Combo1 and Combo2 are saved; on load the Archi combos take the same indices.
        z1 = Combo1.SelectedIndex
        registretro.ci5 = z1
        z3 = Combo2.SelectedIndex
        registretro.ci6 = z3

        FilePut(nfisicok, registretro, 49)

        FileClose(nfisicok)


        ' The shared arrays are cut down to their smallest working size, e.g. (1, 3) gives 2 by 4
        ' elements, and their contents are dropped before the form goes away.
        ReDim matORI(1, 3)
        ReDim matDESTI(1, 3)
        ReDim matloccalresi(1, 7)
        ReDim matUtiles(1)


        ' The form is hidden before Close, so it disappears at once while closing goes on.
        Me.Hide()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Sends the closed event to salir's click handler, which holds the code that saves the
    ''' settings.
    ''' </summary>
    Private Sub FormCalculaGeodesica_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub

    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        ' With tipomenu 1, choosing the second tab shows frase51 through mensaje and then puts the
        ' first tab back.
        If (TabControl1.SelectedIndex = 1) And (tipomenu = 1) Then
            mensaje(frase51, "A", frase0, respuesta)
            TabControl1.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Switches the form between its two modes and leaves every unit combo unselected, so the user
    ''' has to choose the units again after each switch.
    ''' </summary>
    Private Sub CheckDatum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDatum.CheckedChanged
        Dim dato As String
        Dim proyec As String


        ' Keeps the file-conversion checkbox in step with the single-point one.
        If CheckDatum.Checked = True Then
            checkDatumArchi.Checked = True
        Else
            checkDatumArchi.Checked = False
        End If


        ' The input boxes are cleared and the fixed groups shown in both modes, before the branch
        ' sets captions.
        borrar_cuadros()
        grupofijo1.Visible = True
        grupofijo2.Visible = True
        ' Checked mode shows the zone, hemisphere and zone-letter controls and refills Combo2 and
        ' combo2Archi with the same three items used at load.
        If CheckDatum.Checked = True Then
            grupProyectadas1.Text = frase22
            grupGeodesicas1.Text = frase22
            grupGeocentricas1.Text = frase22
            LabelHuso1.Visible = True
            Huso1.Visible = True
            LabelHemi1.Visible = True
            Hemi1.Visible = True
            letrauso.Visible = True
            Combo2.Items.Clear()
            combo2Archi.Items.Clear()
            Combo2.Items.Add(frase20)
            combo2Archi.Items.Add(frase20)
            Combo2.Items.Add(frase19)
            combo2Archi.Items.Add(frase19)
            Combo2.Items.Add(frase18)
            combo2Archi.Items.Add(frase18)
        Else
            grupProyectadas1.Text = frase21
            grupGeodesicas1.Text = frase21
            grupGeocentricas1.Text = frase21
            LabelHuso1.Visible = False
            Huso1.Visible = False
            LabelHemi1.Visible = False
            Hemi1.Visible = False
            letrauso.Visible = False
            comboModoArchi.Items.Clear()
            comboModoArchi.Items.Add(frase21)
            comboModoArchi.SelectedIndex = 0
        End If

        ' All four unit combos are set to no selection, so results computed with the old units
        ' can't be reused; at load, saved indices are applied after this runs.
        Combo1.SelectedIndex = -1
        combo1Archi.SelectedIndex = -1
        Combo2.SelectedIndex = -1
        combo2Archi.SelectedIndex = -1

        ' The trimmed country and projection texts go to determina_Zona_ZonaDatum, and Cambios
        ' runs after it.
        dato = Trim(ComboPais.Text)
        proyec = Trim(ComboProyec.Text)
        determina_Zona_ZonaDatum(dato, proyec)

        Cambios()

    End Sub

End Class
