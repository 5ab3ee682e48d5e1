' Fills the configuration dialog when it loads. Button images and the background colour come from
' shared values. Saved settings are then read from numbered records of a random-access file in the
' base directory, and each one is written both into a shared variable and into the dialog's
' checkboxes, combos, colour swatches and trackbars. The record reads sit in four guarded blocks
' between the code that fills the combo lists, and all of them use one record buffer, so the last
' block depends on the record read just before it. Out-of-range stored numbers are replaced by
' defaults, then the tab named by vcadena4 is selected and every caption is fetched by key.
Partial Public Class FormCFG
    Inherits Form

    Private Sub FormCFG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Text forms of the numeric grid settings, built with Str before they go into combos and
        ' text boxes.
        Dim gridxya, gridxyptxt, gridxypuntxt, gridxy, gridyatxt As String
        ' fal holds the record length and r6 the file number. leido records whether the file is
        ' long enough for every record read below.
        Dim fal, r6 As Integer, leido As Boolean
        Dim numfijoptxt, numfijopuntxt, numfijostxt, numfijoxatxt, numfijoyatxt As String
        ' One buffer is reused for every FileGet, and each read overwrites all its fields, so a
        ' value must be copied out before the next record is read.
        Dim regis As New regisconfig()
        ' Only values 1 and 2 pick a resource name. Any other value leaves aaboton as it already
        ' was, and that value is used for all six buttons.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecerpun.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecerp.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecera.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecers.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)

        ' The form, the four tab pages and the three trackbars share the colour in colorfons.
        Me.BackColor = colorfons
        Puntos.BackColor = colorfons
        Plantas.BackColor = colorfons
        Alzados.BackColor = colorfons
        Secciones.BackColor = colorfons
        TrackBarVisibilidadpun.BackColor = colorfons
        TrackBarVisibilidad.BackColor = colorfons
        TrackBarVisibilidadalza.BackColor = colorfons

        ' Errors are ignored from here to the end of the method. A missing or short file skips all
        ' record reads, and a bad colour or a value the trackbar rejects skips only that statement,
        ' so the controls keep their designer values and loading carries on.
        On Error Resume Next
        ' Len of the structure gives the fixed record size used by FileOpen and by every FileGet
        ' record number.
        fal% = Len(regis)
        ' FreeFile returns a file number not already in use, so this channel cannot clash with
        ' other open files.
        r6% = FreeFile()
        FileOpen(r6%, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , fal%)
        ' Record 17 is the highest one read, so the file must hold at least 17 whole records. For
        ' example, with fal = 100 it needs 1700 bytes. If the open failed, this assignment is
        ' skipped and leido keeps its default False.
        leido = LOF(r6%) >= 17 * fal%
        If leido Then
        ' Records are numbered from 1. Records 4 to 6 feed the controls whose names end in "s".
        FileGet(r6%, regis, 4) '-------------------------------------------------------------------Leemos Grids importadas 
        activagrids = regis.ccheck1
        gridxys = regis.cd1
        numfijolineass = regis.cd2
        ' Str puts a leading space before non-negative numbers, for example Str(10) gives " 10".
        ' That padded text is what goes into the combo and text box.
        gridxy = Str(gridxys)
        numfijostxt = Str(numfijolineass)

        ' These Text values are set before the combo's item list is cleared and refilled further
        ' down.
        Checkgrids.Checked = activagrids
        ComboGridXs.Text = gridxy
        numfijos.Text = numfijostxt

        FileGet(r6%, regis, 5)
        autogrids = regis.ccheck1
        ' A True flag selects the fixed-count option and False selects the interval option, so
        ' exactly one of the pair is set from the file.
        If autogrids = True Then nfijos.Checked = True Else intervalos.Checked = True

        ' Each colour swatch is rebuilt from a single packed ARGB number stored in the record.
        colfondos.BackColor = Color.FromArgb(regis.cd1)
        colsuperficie.BackColor = Color.FromArgb(regis.cd2)
        colrasantes.BackColor = Color.FromArgb(regis.cd3)
        colejes.BackColor = Color.FromArgb(regis.cd4)

        FileGet(r6%, regis, 6)
        coltramos.BackColor = Color.FromArgb(regis.cd1)
        colrejillas.BackColor = Color.FromArgb(regis.cd2)
        colsuperficieselec.BackColor = Color.FromArgb(regis.cd3)
        End If

        ' The item lists are filled whether or not the file was read, so the drop-downs always
        ' offer these choices.
        ComboGridXs.Items.Clear()
        ComboGridXs.Items.Add("sin")
        ComboGridXs.Items.Add("0.1")
        ComboGridXs.Items.Add("0.2")
        ComboGridXs.Items.Add("0.5")
        ComboGridXs.Items.Add("  1") : ComboGridXs.Items.Add("  2")
        ComboGridXs.Items.Add("  5") : ComboGridXs.Items.Add(" 10")
        ComboMaestras.Items.Clear()
        ComboMaestras.Items.Add("1000")
        ComboMaestras.Items.Add("500")
        ComboMaestras.Items.Add("200")
        ComboMaestras.Items.Add("100")
        ComboNormales.Items.Clear()
        ComboNormales.Items.Add("100")
        ComboNormales.Items.Add("50")
        ComboNormales.Items.Add("20")
        ComboNormales.Items.Add("10")

        ' Records 8 to 10 feed the controls whose names end in "p".
        If leido Then
        FileGet(r6%, regis, 8)
        activagridp = regis.ccheck1
        gridxyp = regis.cd1
        numfijolineasp = regis.cd2
        gridxyptxt = Str(gridxyp)
        numfijoptxt = Str(numfijolineasp)

        CheckGridp.Checked = activagridp
        ComboGridXp.Text = gridxyptxt

        numfijop.Text = numfijoptxt
        ' Any nonzero value checks the box.
        If regis.ci1 = 0 Then CheckFondo.Checked = False Else CheckFondo.Checked = True
        visibilidadfondo = regis.ci2
        ' The range check runs first. A stored -5 or 300 becomes 255, a 0 becomes 150, and 80
        ' stays 80, so the trackbar always gets a value from 1 to 255.
        If visibilidadfondo < 0 Or visibilidadfondo > 255 Then visibilidadfondo = 255
        If visibilidadfondo = 0 Then visibilidadfondo = 150
        TrackBarVisibilidad.Value = visibilidadfondo

        FileGet(r6%, regis, 9)
        autogridp = regis.ccheck1
        If autogridp = True Then nfijop.Checked = True Else intervalop.Checked = True

        colfondop.BackColor = Color.FromArgb(regis.cd1)
        colejep.BackColor = Color.FromArgb(regis.cd2)

        FileGet(r6%, regis, 10)
        dibupkp = regis.ccheck1
        ' Any flag other than 0 or 1 is treated as 0, so the two flags below end up False unless
        ' the record holds exactly 1.
        If regis.ci2 <> 0 And regis.ci2 <> 1 Then regis.ci2 = 0
        If regis.ci3 <> 0 And regis.ci3 <> 1 Then regis.ci3 = 0
        If regis.ci2 = 1 Then dibupkp2 = True Else dibupkp2 = False
        If regis.ci3 = 1 Then dibupkp3 = True Else dibupkp3 = False
        coltramop.BackColor = Color.FromArgb(regis.cd1)
        colrejillap.BackColor = Color.FromArgb(regis.cd2)
        coltextpkp.BackColor = Color.FromArgb(regis.cd3)
        tamtextop = regis.ci1
        ' Text sizes outside 8 to 16 fall back to 8, which matches the smallest entry in the size
        ' lists.
        If tamtextop < 8 Or tamtextop > 16 Then tamtextop = 8
        tamtextop2 = regis.ci4
        If tamtextop2 < 8 Or tamtextop2 > 16 Then tamtextop2 = 8
        distamaestras = regis.ci5
        distanormales = regis.ci6
        ' Each distance is forced into its range by falling back to the lower bound. A stored 1500
        ' becomes 100 and a 15 becomes 20. In-range values not in the lists, such as 300, are kept
        ' and shown as typed text.
        If distamaestras < 100 Or distamaestras > 1000 Then distamaestras = 100
        If distanormales < 20 Or distanormales > 100 Then distanormales = 20
        ComboMaestras.Text = Str(distamaestras)
        ComboNormales.Text = Str(distanormales)
        ' A first character with a code below 65 ("A"), such as a space, digit or control
        ' character, means no usable font name is stored, and "Arial" is used instead. For an
        ' empty trimmed string, Asc raises an error, the whole If is skipped, and the name stays
        ' empty.
        fuentep = Trim(regis.cs1)
        If Asc(Mid(fuentep, 1, 1)) < 65 Then fuentep = "Arial"
        fuentep2 = Trim(regis.cs2)
        If Asc(Mid(fuentep2, 1, 1)) < 65 Then fuentep2 = "Arial"
        Checkpkp.Checked = dibupkp

        combofuentep.Text = fuentep
        ' The integer size is converted implicitly to the combo's text.
        Combotamañotextp.Text = tamtextop
        Checkpkp2.Checked = dibupkp2
        Combofuentep2.Text = fuentep2
        Combotamañotextp2.Text = tamtextop2
        Checkpkp3.Checked = dibupkp3
        End If
        ' This runs even when nothing was read. The third option is enabled only while the second
        ' is checked, and disabling it also clears it, so it can never stay checked on its own.
        If Checkpkp2.Checked = True Then
            Checkpkp3.Enabled = True
        Else
            Checkpkp3.Enabled = False
            Checkpkp3.Checked = False
        End If

        ComboGridXp.Items.Clear()
        ComboGridXp.Items.Add("sin")
        ComboGridXp.Items.Add("50")
        ComboGridXp.Items.Add("100")
        ComboGridXp.Items.Add("200")
        ComboGridXp.Items.Add("400")
        ComboGridXp.Items.Add("500")
        ComboGridXp.Items.Add("1000")
        ComboGridXp.Items.Add("2000")
        combofuentep.Items.Clear()
        combofuentep.Items.Add("Arial")
        combofuentep.Items.Add("Courier New")
        combofuentep.Items.Add("Microsoft Sans Serif")
        combofuentep.Items.Add("Times New Roman")
        Combofuentep2.Items.Clear()
        Combofuentep2.Items.Add("Arial")
        Combofuentep2.Items.Add("Courier New")
        Combofuentep2.Items.Add("Microsoft Sans Serif")
        Combofuentep2.Items.Add("Times New Roman")
        Combotamañotextp.Items.Clear()
        Combotamañotextp.Items.Add("8")
        Combotamañotextp.Items.Add("9")
        Combotamañotextp.Items.Add("10")
        Combotamañotextp.Items.Add("12")
        Combotamañotextp.Items.Add("14")
        Combotamañotextp.Items.Add("16")
        Combotamañotextp2.Items.Clear()
        Combotamañotextp2.Items.Add("8")
        Combotamañotextp2.Items.Add("9")
        Combotamañotextp2.Items.Add("10")
        Combotamañotextp2.Items.Add("12")
        Combotamañotextp2.Items.Add("14")
        Combotamañotextp2.Items.Add("16")
        '----------------------------------------ALZADOS-------------------------------------------
        ComboGridxa.Items.Clear()
        ComboGridxa.Items.Add("sin")
        ComboGridxa.Items.Add("100")
        ComboGridxa.Items.Add("200")
        ComboGridxa.Items.Add("400")
        ComboGridxa.Items.Add("500")
        ComboGridxa.Items.Add("1000")
        ComboGridxa.Items.Add("2000")
        ComboGridxa.Items.Add("5000")
        ComboGridya.Items.Clear()
        ComboGridya.Items.Add("sin")
        ComboGridya.Items.Add("5")
        ComboGridya.Items.Add("10")
        ComboGridya.Items.Add("20")
        ComboGridya.Items.Add("40")
        ComboGridya.Items.Add("50")
        ComboGridya.Items.Add("100")
        ComboGridya.Items.Add("200")

        ' Records 12, 13, 14, 16 and 17 feed the alzado and point controls in this block.
        If leido Then
        FileGet(r6%, regis, 12)
        activagrida = regis.ccheck1
        gridxa = regis.cd1
        gridya = regis.cd2
        numfijolineasxa = regis.cd3
        numfijolineasya = regis.cd4
        gridxya = Str(gridxa)
        gridyatxt = Str(gridya)
        numfijoxatxt = Str(numfijolineasxa)
        numfijoyatxt = Str(numfijolineasya)

        Checkgrida.Checked = activagrida
        ' Val turns the padded text back into a number. Zero means no grid, so the first item,
        ' "sin", is selected instead. This works because the lists were filled just above.
        If Val(gridxya) <> 0 Then ComboGridxa.Text = gridxya Else ComboGridxa.SelectedIndex = 0
        If Val(gridyatxt) <> 0 Then ComboGridya.Text = gridyatxt Else ComboGridya.SelectedIndex = 0
        numfijoxa.Text = numfijoxatxt
        numfijoya.Text = numfijoyatxt

        FileGet(r6%, regis, 13)
        autogrida = regis.ccheck1
        If autogrida = True Then nfijoa.Checked = True Else intervaloa.Checked = True

        colfondoa.BackColor = Color.FromArgb(regis.cd1)
        colpendientea.BackColor = Color.FromArgb(regis.cd2)
        colrasantea.BackColor = Color.FromArgb(regis.cd3)
        colverticea.BackColor = Color.FromArgb(regis.cd4)

        FileGet(r6%, regis, 14)
        colrejillaa.BackColor = Color.FromArgb(regis.cd1)
        ' The stored ratio is converted to text. A zero or non-numeric result falls back to 4 for
        ' the horizontal value and 1 for the vertical value.
        TextrelacionHz.Text = regis.cd2
        If Val(TextrelacionHz.Text) = 0 Then TextrelacionHz.Text = "4"
        TextrelacionV.Text = regis.cd3
        If Val(TextrelacionV.Text) = 0 Then TextrelacionV.Text = "1"
        colLongia.BackColor = Color.FromArgb(regis.cd4)
        ' Only an exact 1 checks this box. Any other stored value, nonzero ones included, leaves
        ' it unchecked.
        If regis.ci1 = 1 Then CheckFondoalza.Checked = True Else CheckFondoalza.Checked = False
        ' The same clamp as the plan trackbar is used: outside 0 to 255 gives 255, and 0 gives
        ' 150.
        visibilidadfondo = regis.ci2
        If visibilidadfondo < 0 Or visibilidadfondo > 255 Then visibilidadfondo = 255
        If visibilidadfondo = 0 Then visibilidadfondo = 150
        TrackBarVisibilidadalza.Value = visibilidadfondo

        FileGet(r6%, regis, 16)
        activagridpun = regis.ccheck1
        gridxypun = regis.cd1
        ' In this record the fixed line count comes from ci1, not cd2. The swatch colours below
        ' also take cd3, cd2 and cd4 in that order, so the field layout differs from the other
        ' grid records.
        numfijolineaspun = regis.ci1
        gridxypuntxt = Str(gridxypun)
        numfijopuntxt = Str(numfijolineaspun)

        checkgridpun.Checked = activagridpun
        CombogridXpun.Text = gridxypuntxt
        numfijopun.Text = numfijopuntxt
        colfondopun.BackColor = Color.FromArgb(regis.cd3)
        coliconopun.BackColor = Color.FromArgb(regis.cd2)
        colrejillapun.BackColor = Color.FromArgb(regis.cd4)
        If regis.ci2 = 0 Then CheckFondopun.Checked = False Else CheckFondopun.Checked = True
        visibilidadfondopun = regis.ci3
        ' The clamp is the same as for the other trackbars: outside 0 to 255 gives 255, and 0
        ' gives 150.
        If visibilidadfondopun < 0 Or visibilidadfondopun > 255 Then visibilidadfondopun = 255
        If visibilidadfondopun = 0 Then visibilidadfondopun = 150
        TrackBarVisibilidadpun.Value = visibilidadfondopun

        FileGet(r6%, regis, 17)
        autogridpun = regis.ccheck1
        If autogridpun = True Then nfijopun.Checked = True Else intervalopun.Checked = True

        coltexcota.BackColor = Color.FromArgb(regis.cd1)
        coltexNP.BackColor = Color.FromArgb(regis.cd2)
        coltexcodic.BackColor = Color.FromArgb(regis.cd3)
        colpunt.BackColor = Color.FromArgb(regis.cd4)
        ' The show-text checkboxes are set only for an exact 1 and cleared for any other value.
        vertexcota = regis.ci1
        vertexNP = regis.ci2
        vertexcodic = regis.ci3
        iconopun = regis.ci4
        If vertexcota = 1 Then Checkvercota.Checked = True Else Checkvercota.Checked = False
        If vertexNP = 1 Then CheckverNP.Checked = True Else CheckverNP.Checked = False
        If vertexcodic = 1 Then Checkvercodic.Checked = True Else Checkvercodic.Checked = False
        ' Only values 1, 2 and 3 select an icon option. Any other value leaves the icon options as
        ' the designer set them.
        If iconopun = 1 Then opcioncruz.Checked = True
        If iconopun = 2 Then opcionaspa.Checked = True
        If iconopun = 3 Then opcionpunto.Checked = True
        End If

        Combofuentepun.Items.Clear()
        Combofuentepun.Items.Add("Arial")
        Combofuentepun.Items.Add("Courier New")
        Combofuentepun.Items.Add("Microsoft Sans Serif")
        Combofuentepun.Items.Add("Times New Roman")
        Combotamañotextpun.Items.Clear()
        Combotamañotextpun.Items.Add("6")
        Combotamañotextpun.Items.Add("7")
        Combotamañotextpun.Items.Add("8")
        Combotamañotextpun.Items.Add("9")
        Combotamañotextpun.Items.Add("10")
        Combotamañotextpun.Items.Add("12")
        Combotamañotextpun.Items.Add("14")
        Combotamañotextpun.Items.Add("16")
        ' No record is read here. regis still holds record 17, so the font name and size come from
        ' that record's cs1 and ci5. Any FileGet added before this block would change where they
        ' come from.
        If leido Then
        fuentepun = Trim(regis.cs1)
        ' The first-character test is the same as for the plan fonts, including keeping an empty
        ' name when Asc fails.
        If Asc(Mid(fuentepun, 1, 1)) < 65 Then fuentepun = "Arial"
        tamtextopun = regis.ci5
        ' Only a zero size is replaced by 8. Unlike the plan sizes, other values are not
        ' range-checked.
        If tamtextopun = 0 Then tamtextopun = 8
        Combofuentepun.Text = fuentepun
        Combotamañotextpun.Text = tamtextopun
        End If

        CombogridXpun.Items.Clear()
        CombogridXpun.Items.Add("sin")
        CombogridXpun.Items.Add("50")
        CombogridXpun.Items.Add("100")
        CombogridXpun.Items.Add("200")
        CombogridXpun.Items.Add("400")
        CombogridXpun.Items.Add("500")
        CombogridXpun.Items.Add("1000")
        CombogridXpun.Items.Add("2000")
        ' The file is closed only after all blocks have run. If the open failed, the error from
        ' this call is skipped.
        FileClose(r6%)

        ' Only these four strings select a tab. Any other value leaves the tab control on its
        ' current page.
        If vcadena4 = "puntos" Then TabControl1.SelectedIndex = 0
        If vcadena4 = "planta" Then TabControl1.SelectedIndex = 1
        If vcadena4 = "alzado" Then TabControl1.SelectedIndex = 2
        If vcadena4 = "seccion" Then TabControl1.SelectedIndex = 3
        '-----------------------------------------------------------------------------------------------------------------------------------------------
        Me.Text = leeretiqueta("CFG", "me")
        Puntos.Text = leeretiqueta("CFG", "Puntos")
        GroupBox8.Text = leeretiqueta("CFG", "GroupBox8")
        Label37.Text = leeretiqueta("CFG", "Label37")
        Label36.Text = leeretiqueta("CFG", "Label36")
        Label35.Text = leeretiqueta("CFG", "Label35")
        Label34.Text = leeretiqueta("CFG", "Label34")
        Label33.Text = leeretiqueta("CFG", "Label33")
        Label38.Text = leeretiqueta("CFG", "Label38")
        Label39.Text = leeretiqueta("CFG", "Label39")
        restablecerpun.Text = leeretiqueta("CFG", "restablecerpun")
        checkgridpun.Text = leeretiqueta("CFG", "CheckGridpun")
        nfijopun.Text = leeretiqueta("CFG", "nfijopun")
        intervalopun.Text = leeretiqueta("CFG", "intervalopun")
        GroupBox13.Text = leeretiqueta("CFG", "GroupBox13")
        CheckFondopun.Text = leeretiqueta("CFG", "CheckFondopun")
        Label42.Text = leeretiqueta("CFG", "Label42")
        GroupBox10.Text = leeretiqueta("CFG", "GroupBox10")
        Checkvercota.Text = leeretiqueta("CFG", "Checkvercota")
        CheckverNP.Text = leeretiqueta("CFG", "CheckverNP")
        Checkvercodic.Text = leeretiqueta("CFG", "Checkvercodic")
        Label44.Text = leeretiqueta("CFG", "Label44")
        Label45.Text = leeretiqueta("CFG", "Label45")
        GroupBox11.Text = leeretiqueta("CFG", "GroupBox11")
        Plantas.Text = leeretiqueta("CFG", "Plantas")
        GroupBox1.Text = leeretiqueta("CFG", "GroupBox1")
        Label5.Text = leeretiqueta("CFG", "Label5")
        Label8.Text = leeretiqueta("CFG", "Label8")
        Label9.Text = leeretiqueta("CFG", "Label9")
        Label10.Text = leeretiqueta("CFG", "Label10")
        Label1.Text = leeretiqueta("CFG", "Label1")
        restablecerp.Text = leeretiqueta("CFG", "restablecerp")
        CheckGridp.Text = leeretiqueta("CFG", "CheckGridp")
        nfijop.Text = leeretiqueta("CFG", "nfijop")
        intervalop.Text = leeretiqueta("CFG", "intervalop")
        GroupBox12.Text = leeretiqueta("CFG", "GroupBox12")
        CheckFondo.Text = leeretiqueta("CFG", "CheckFondo")
        Label41.Text = leeretiqueta("CFG", "Label41")
        GroupBox4.Text = leeretiqueta("CFG", "GroupBox4")
        Label4.Text = leeretiqueta("CFG", "Label4")
        Label2.Text = leeretiqueta("CFG", "Label2")
        Label27.Text = leeretiqueta("CFG", "Label27")
        Checkpkp.Text = leeretiqueta("CFG", "Checkpkp")
        Checkpkp2.Text = leeretiqueta("CFG", "Checkpkp2")
        Checkpkp3.Text = leeretiqueta("CFG", "Checkpkp3")
        Alzados.Text = leeretiqueta("CFG", "Alzados")
        GroupBox5.Text = leeretiqueta("CFG", "GroupBox5")
        Label22.Text = leeretiqueta("CFG", "Label22")
        Label20.Text = leeretiqueta("CFG", "Label20")
        Label19.Text = leeretiqueta("CFG", "Label19")
        Label18.Text = leeretiqueta("CFG", "Label18")
        Label7.Text = leeretiqueta("CFG", "Label7")
        Label46.Text = leeretiqueta("CFG", "Label46")
        Label43.Text = leeretiqueta("CFG", "Label43")
        restablecera.Text = leeretiqueta("CFG", "restablecera")
        Checkgrida.Text = leeretiqueta("CFG", "Checkgrida")
        nfijoa.Text = leeretiqueta("CFG", "nfijoa")
        intervaloa.Text = leeretiqueta("CFG", "intervaloa")
        CheckFondoalza.Text = leeretiqueta("CFG", "CheckFondoalza")
        GroupBox7.Text = leeretiqueta("CFG", "GroupBox7")
        Secciones.Text = leeretiqueta("CFG", "Secciones")
        GroupBox2.Text = leeretiqueta("CFG", "GroupBox2")
        Label16.Text = leeretiqueta("CFG", "Label16")
        Label15.Text = leeretiqueta("CFG", "Label15")
        Label47.Text = leeretiqueta("CFG", "Label47")
        Label14.Text = leeretiqueta("CFG", "Label14")
        Label13.Text = leeretiqueta("CFG", "Label13")
        Label12.Text = leeretiqueta("CFG", "Label12")
        Label11.Text = leeretiqueta("CFG", "Label11")
        restablecers.Text = leeretiqueta("CFG", "restablecers")
        Checkgrids.Text = leeretiqueta("CFG", "Checkgrids")
        nfijos.Text = leeretiqueta("CFG", "nfijos")
        intervalos.Text = leeretiqueta("CFG", "intervalos")
        ' The two buttons at the bottom are labelled last, after all four tab pages.
        aplicar.Text = leeretiqueta("CFG", "aplicar")
        cancelar.Text = leeretiqueta("CFG", "cancelar")
    End Sub
End Class
