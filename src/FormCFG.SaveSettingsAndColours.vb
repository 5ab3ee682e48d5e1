' Settings dialog whose Apply handler copies the values of its check boxes, combo boxes, text
' boxes, track bars and colour swatches into shared variables. It then writes them, through one
' reused regisconfig record, into fixed record numbers of the random-access file dataconvert.cfg
' under direccionbase. Each colour lives only in its swatch button's BackColor: a swatch click
' opens ColorDialog1 preset to the current colour, and the reset buttons overwrite groups of
' swatches with fixed colours, so neither reaches the file until Apply runs. Cancel and closing
' the window only hide the form. Two grid check boxes mirror each other, one check box gates
' another, and the remaining handlers recolour buttons and labels while the mouse is over them.
Partial Public Class FormCFG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only records 4, 5, 6, 8, 9, 10, 12, 13, 14, 16 and 17 are written, so records 1 to 3, 7, 11
    ''' and 15 keep whatever the file already holds. The shared variables are assigned before the
    ''' file is opened, so if the open fails they already hold the new values while the file keeps
    ''' the old ones.
    ''' </summary>
    Private Sub aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aplicar.Click
        Dim longr, fp As Integer

        Dim registre As New regisconfig

        ' Val reads the leading number of the text and gives 0 for empty or non-numeric text, so a
        ' blank grid combo stores 0 rather than raising an error, and "12 m" gives 12.
        gridxys = Val(ComboGridXs.Text)
        numfijolineass = Val(numfijos.Text)
        ' Each check box is copied into a Boolean flag; this one ends up in ccheck1 of record 4,
        ' and autogrids below in ccheck1 of records 5 and 6.
        If Checkgrids.Checked = True Then
            activagrids = True
        Else
            activagrids = False
        End If
        If nfijos.Checked = True Then
            autogrids = True
        Else
            autogrids = False
        End If

        ' Font sizes go through Val while font names are only trimmed, so a size typed as text
        ' becomes 0, but a font name is saved exactly as written, without any check.
        tamtextop = Val(Combotamañotextp.Text)
        fuentep = Trim(combofuentep.Text)
        tamtextop2 = Val(Combotamañotextp2.Text)
        fuentep2 = Trim(Combofuentep2.Text)

        ' These go to cd1 and cd2 of record 8, beside the background switch and visibility in ci1
        ' and ci2.
        gridxyp = Val(ComboGridXp.Text)
        numfijolineasp = Val(numfijop.Text)


        If CheckGridp.Checked = True Then
            activagridp = True
        Else
            activagridp = False
        End If
        If nfijop.Checked = True Then
            autogridp = True
        Else
            autogridp = False
        End If


        ' dibupkp is stored as a Boolean in ccheck1 of record 10, whereas dibupkp2 and dibupkp3
        ' are stored there as 1 or 0 in ci2 and ci3.
        If Checkpkp.Checked = True Then
            dibupkp = True
        Else
            dibupkp = False
        End If

        If Checkpkp2.Checked = True Then
            dibupkp2 = True
        Else
            dibupkp2 = False
        End If

        If Checkpkp3.Checked = True Then
            dibupkp3 = True
        Else
            dibupkp3 = False
        End If

        ' The background switch is kept as 0 or 1 in a local Integer because it goes only into the
        ' file (ci1 of record 8), while the track bar value is kept in a shared variable as well.
        Dim fondodibujov As Integer
        If Me.CheckFondo.Checked = False Then
            fondodibujov = 0
        Else
            fondodibujov = 1
        End If
        visibilidadfondo = TrackBarVisibilidad.Value

        'Alzados
        gridxa = Val(ComboGridxa.Text)
        gridya = Val(ComboGridya.Text)
        ' The fixed line counts for the two axes end up in cd3 and cd4 of record 12, after the two
        ' grid steps in cd1 and cd2.
        numfijolineasxa = Val(numfijoxa.Text)
        numfijolineasya = Val(numfijoya.Text)

        If Checkgrida.Checked = True Then
            activagrida = True
        Else
            activagrida = False
        End If

        If nfijoa.Checked = True Then
            autogrida = True
        Else
            autogrida = False
        End If

        ' A ratio that is zero, negative, empty or non-numeric is replaced in the text box itself,
        ' so the Val calls at record 14 read the corrected value; for example, an empty horizontal
        ' box becomes "20" and is stored as cd2 = 20, and "-3" in the vertical box becomes "1".
        If Val(TextrelacionHz.Text) <= 0 Then
            TextrelacionHz.Text = "20"
        End If
        If Val(TextrelacionV.Text) <= 0 Then
            TextrelacionV.Text = "1"
        End If

        ' Like the switch for record 8, this 0 or 1 goes only to the file, as ci1 of record 14.
        Dim fondodibujoalza As Integer
        If Me.CheckFondoalza.Checked = False Then
            fondodibujoalza = 0
        Else
            fondodibujoalza = 1
        End If
        visibilidadfondoalza = TrackBarVisibilidadalza.Value

        'Ponts singulars

        tamtextopun = Val(Combotamañotextpun.Text)
        ' Font name, grid step and fixed line count end up in cs1 of record 17, cd1 of record 16
        ' and ci1 of record 16.
        fuentepun = Trim(Combofuentepun.Text)
        gridxypun = Val(CombogridXpun.Text)
        numfijolineaspun = Val(numfijopun.Text)


        If checkgridpun.Checked = True Then
            activagridpun = True
        Else
            activagridpun = False
        End If
        ' autogridpun is written as ccheck1 of record 17, while activagridpun goes to ccheck1 of
        ' record 16.
        If nfijopun.Checked = True Then
            autogridpun = True
        Else
            autogridpun = False
        End If
        ' These three visibility choices are stored as 1 or 0 rather than as Booleans, and go into
        ' ci1, ci2 and ci3 of record 17.
        If Checkvercota.Checked = True Then
            vertexcota = 1
        Else
            vertexcota = 0
        End If

        If CheckverNP.Checked = True Then
            vertexNP = 1
        Else
            vertexNP = 0
        End If

        If Checkvercodic.Checked = True Then
            vertexcodic = 1
        Else
            vertexcodic = 0
        End If


        ' This switch and the track bar value below go to ci2 and ci3 of record 16.
        Dim fondodibujopun As Integer
        If Me.CheckFondopun.Checked = False Then
            fondodibujopun = 0
        Else
            fondodibujopun = 1
        End If
        visibilidadfondopun = TrackBarVisibilidadpun.Value

        ' The three options are tested one after another, so if none is checked iconopun keeps its
        ' earlier value, and if more than one were checked the last test wins: opcionpunto over
        ' opcionaspa over opcioncruz.
        If opcioncruz.Checked = True Then iconopun = 1
        If opcionaspa.Checked = True Then iconopun = 2
        If opcionpunto.Checked = True Then iconopun = 3

        '''''''''ESCRITURA DE DADES AL FITXER '''''''''


        On Error Resume Next
        ' The record length comes from the size of a freshly built regisconfig, and FilePut places
        ' record n at offset (n - 1) × longr; with a length of 100, record 4 would start at offset
        ' 300. Under On Error Resume Next only the open is checked, so from here on an error in
        ' any FilePut moves on to the next statement without a message.
        longr = Len(registre)
        ' FreeFile gives an unused file number, which every FilePut and the FileClose below then
        ' use.
        fp = FreeFile()
        FileOpen(fp, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longr)
        ' A file that cannot be opened is reported, and the form stays open with nothing saved.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        'Planta
        registre.ccheck1 = activagrids
        registre.cd1 = gridxys
        registre.cd2 = numfijolineass
        ' Record 4 gets ccheck1, cd1 and cd2; the other fields still hold whatever the new
        ' registre was created with.
        FilePut(fp, registre, 4)
        ' The same registre is reused for every record, and only some fields are set before each
        ' FilePut, so unset fields carry earlier values into the file; record 6, for example,
        ' still holds ccheck1 = autogrids and cd4 from colejes.
        registre.ccheck1 = autogrids
        ' ToArgb packs alpha, red, green and blue into one signed 32-bit Integer, so opaque
        ' colours are negative: Color.Black is stored as -16777216 and Color.White as -1.
        registre.cd1 = colfondos.BackColor.ToArgb
        registre.cd2 = colsuperficie.BackColor.ToArgb
        registre.cd3 = colrasantes.BackColor.ToArgb
        registre.cd4 = colejes.BackColor.ToArgb
        FilePut(fp, registre, 5)
        registre.cd1 = coltramos.BackColor.ToArgb
        registre.cd2 = colrejillas.BackColor.ToArgb
        registre.cd3 = colsuperficieselec.BackColor.ToArgb
        FilePut(fp, registre, 6)
        '''''''''PERFIL'''''''''
        registre.ccheck1 = activagridp
        registre.cd1 = gridxyp
        registre.cd2 = numfijolineasp
        registre.ci1 = fondodibujov
        registre.ci2 = visibilidadfondo
        ' Record 8 carries over cd3 and cd4 from records 6 and 5, because only the five fields
        ' above are set for it.
        FilePut(fp, registre, 8)
        registre.ccheck1 = autogridp
        registre.cd1 = colfondop.BackColor.ToArgb
        registre.cd2 = colejep.BackColor.ToArgb

        ' Record 9 sets only ccheck1, cd1 and cd2, so its ci1 and ci2 repeat the background switch
        ' and visibility written in record 8.
        FilePut(fp, registre, 9)
        registre.ccheck1 = dibupkp
        registre.cd1 = coltramop.BackColor.ToArgb
        registre.cd2 = colrejillap.BackColor.ToArgb
        registre.cd3 = coltextpkp.BackColor.ToArgb
        registre.ci1 = tamtextop
        registre.cs1 = fuentep
        registre.ci4 = tamtextop2
        registre.cs2 = fuentep2

        ' Unchecking Checkpkp2 also clears Checkpkp3, so after that dibupkp3 is saved as 0 here.
        If dibupkp2 = True Then
            registre.ci2 = 1
        Else
            registre.ci2 = 0
        End If

        If dibupkp3 = True Then
            registre.ci3 = 1
        Else
            registre.ci3 = 0
        End If
        ' The combo text itself, not a Val result, is assigned to ci5 and ci6.
        registre.ci5 = ComboMaestras.Text
        registre.ci6 = ComboNormales.Text
        FilePut(fp, registre, 10)
        ' calculadografpla is cleared only on this path, after the file has opened; the early exit
        ' on a failed open leaves it unchanged.
        calculadografpla = False


        'Lateral
        registre.ccheck1 = activagrida
        registre.cd1 = gridxa
        registre.cd2 = gridya
        registre.cd3 = numfijolineasxa
        registre.cd4 = numfijolineasya
        ' Record 12 is the only one holding two grid steps and two fixed line counts, one for each
        ' axis.
        FilePut(fp, registre, 12)
        registre.ccheck1 = autogrida
        registre.cd1 = colfondoa.BackColor.ToArgb
        registre.cd2 = colpendientea.BackColor.ToArgb
        registre.cd3 = colrasantea.BackColor.ToArgb
        registre.cd4 = colverticea.BackColor.ToArgb
        FilePut(fp, registre, 13)
        registre.cd1 = colrejillaa.BackColor.ToArgb
        ' These read the ratios corrected above, so a zero or negative ratio is never written; an
        ' untouched bad entry is stored as 20 and 1.
        registre.cd2 = Val(TextrelacionHz.Text)
        registre.cd3 = Val(TextrelacionV.Text)
        registre.cd4 = colLongia.BackColor.ToArgb

        registre.ci1 = fondodibujoalza
        registre.ci2 = visibilidadfondoalza
        ' ci1 and ci2 hold the background switch and visibility, the same layout as record 8.
        FilePut(fp, registre, 14)
        '''''''''PUNTS SINGULARS'''''''''

        registre.ccheck1 = activagridpun
        registre.cd1 = gridxypun
        ' Here the fixed line count goes into ci1 instead of cd2 as in the other views, and the
        ' colours shift into cd2 to cd4.
        registre.ci1 = numfijolineaspun
        registre.cd2 = coliconopun.BackColor.ToArgb
        registre.cd3 = colfondopun.BackColor.ToArgb
        registre.cd4 = colrejillapun.BackColor.ToArgb
        registre.ci2 = fondodibujopun
        registre.ci3 = visibilidadfondopun
        FilePut(fp, registre, 16)
        registre.ccheck1 = autogridpun
        registre.cd1 = coltexcota.BackColor.ToArgb
        registre.cd2 = coltexNP.BackColor.ToArgb
        registre.cd3 = coltexcodic.BackColor.ToArgb
        registre.cd4 = colpunt.BackColor.ToArgb
        registre.ci1 = vertexcota
        registre.ci2 = vertexNP
        registre.ci3 = vertexcodic
        registre.ci4 = iconopun
        registre.ci5 = tamtextopun
        registre.cs1 = fuentepun
        ' Record 17 is the fullest record, using cd1 to cd4, ci1 to ci5 and cs1.
        FilePut(fp, registre, 17)

        ' FileClose frees the file number taken from FreeFile.
        FileClose(fp)

        ' zoom is set to 7 and the form is hidden only when the file opened; hiding keeps the form
        ' and its control values instead of disposing them.
        zoom = 7
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Cancel hides the form without writing the file, changing the shared variables or putting the
    ''' controls back to their saved values.
    ''' </summary>
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Closing the window from its frame runs the Cancel path.
    ''' </summary>
    Private Sub FormCFG_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cancelar.PerformClick()
    End Sub

    ''' <summary>
    ''' Presetting ColorDialog1 to the swatch colour makes the dialog open on the current choice,
    ''' and on Cancel the swatch is left alone. The swatch BackColor is the only place the choice is
    ''' kept until aplicar_Click reads it with ToArgb; this one becomes cd1 of record 9, and every
    ''' colour button below follows the same pattern with its own control.
    ''' </summary>
    Private Sub colfondo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colfondop.Click
        ColorDialog1.Color = colfondop.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colfondop.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Saved as cd2 of record 9.
    ''' </summary>
    Private Sub coleje_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colejep.Click
        ColorDialog1.Color = colejep.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colejep.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Saved as cd1 of record 10.
    ''' </summary>
    Private Sub coltramo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles coltramop.Click
        ColorDialog1.Color = coltramop.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coltramop.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Saved as cd2 of record 10.
    ''' </summary>
    Private Sub colrejilla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colrejillap.Click
        ColorDialog1.Color = colrejillap.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colrejillap.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Saved as cd3 of record 10.
    ''' </summary>
    Private Sub coltextpkp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles coltextpkp.Click
        ColorDialog1.Color = coltextpkp.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coltextpkp.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Resets the five swatches saved in records 9 and 10; the file changes only when aplicar_Click
    ''' runs afterwards.
    ''' </summary>
    Private Sub restablecer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecerp.Click
        colfondop.BackColor = Color.Black
        colejep.BackColor = Color.Lime
        coltramop.BackColor = Color.Magenta
        colrejillap.BackColor = Color.Gray
        coltextpkp.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Saved as cd1 of record 5; colsuperficie, colrasantes and colejes below fill cd2 to cd4 of
    ''' the same record.
    ''' </summary>
    Private Sub colfondos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colfondos.Click
        ColorDialog1.Color = colfondos.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colfondos.BackColor = ColorDialog1.Color
    End Sub
    Private Sub colsuperficie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colsuperficie.Click
        ColorDialog1.Color = colsuperficie.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colsuperficie.BackColor = ColorDialog1.Color
    End Sub
    ''' <summary>
    ''' Saved as cd3 of record 6.
    ''' </summary>
    Private Sub colsuperficieselec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colsuperficieselec.Click
        ColorDialog1.Color = colsuperficieselec.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colsuperficieselec.BackColor = ColorDialog1.Color
    End Sub
    Private Sub colrasantes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colrasantes.Click
        ColorDialog1.Color = colrasantes.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colrasantes.BackColor = ColorDialog1.Color
    End Sub
    Private Sub colejes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colejes.Click
        ColorDialog1.Color = colejes.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colejes.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' coltramos and colrejillas are saved as cd1 and cd2 of record 6.
    ''' </summary>
    Private Sub coltramos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles coltramos.Click
        ColorDialog1.Color = coltramos.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coltramos.BackColor = ColorDialog1.Color
    End Sub
    Private Sub colrejillas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colrejillas.Click
        ColorDialog1.Color = colrejillas.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colrejillas.BackColor = ColorDialog1.Color
    End Sub
    ''' <summary>
    ''' Resets the seven swatches that feed records 5 and 6, without touching the file.
    ''' </summary>
    Private Sub restablecers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecers.Click
        colfondos.BackColor = Color.Black
        colsuperficie.BackColor = Color.Yellow
        colsuperficieselec.BackColor = Color.Lime
        colrasantes.BackColor = Color.Red
        colejes.BackColor = Color.White
        coltramos.BackColor = Color.Magenta
        colrejillas.BackColor = Color.Gray
    End Sub

    ''' <summary>
    ''' Saved as cd1 of record 13; colpendientea, colrasantea and colverticea fill cd2 to cd4.
    ''' </summary>
    Private Sub colfondoa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colfondoa.Click
        ColorDialog1.Color = colfondoa.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colfondoa.BackColor = ColorDialog1.Color
    End Sub

    Private Sub colpendientea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colpendientea.Click
        ColorDialog1.Color = colpendientea.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colpendientea.BackColor = ColorDialog1.Color
    End Sub

    Private Sub colrasantea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colrasantea.Click
        ColorDialog1.Color = colrasantea.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colrasantea.BackColor = ColorDialog1.Color
    End Sub

    Private Sub colverticea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colverticea.Click
        ColorDialog1.Color = colverticea.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colverticea.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Saved as cd1 of record 14, beside the two ratios.
    ''' </summary>
    Private Sub colrejillaa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colrejillaa.Click
        ColorDialog1.Color = colrejillaa.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colrejillaa.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Saved as cd4 of record 14.
    ''' </summary>
    Private Sub colLongia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colLongia.Click
        ColorDialog1.Color = colLongia.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colLongia.BackColor = ColorDialog1.Color
    End Sub


    ''' <summary>
    ''' Resets the six swatches of records 13 and 14, colLongia among them.
    ''' </summary>
    Private Sub restablecera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecera.Click
        colfondoa.BackColor = Color.Black
        colpendientea.BackColor = Color.Lime
        colrasantea.BackColor = Color.Red
        colverticea.BackColor = Color.Magenta
        colrejillaa.BackColor = Color.Gray
        colLongia.BackColor = Color.DarkOrange
    End Sub

    ''' <summary>
    ''' Saved as cd3 of record 16.
    ''' </summary>
    Private Sub colfondopun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colfondopun.Click
        ColorDialog1.Color = colfondopun.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colfondopun.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' coltexNP goes to cd2 of record 17, next to coltexcota in cd1 and coltexcodic in cd3.
    ''' </summary>
    Private Sub coltexNP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles coltexNP.Click
        ColorDialog1.Color = coltexNP.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coltexNP.BackColor = ColorDialog1.Color
    End Sub

    Private Sub coltexcota_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles coltexcota.Click
        ColorDialog1.Color = coltexcota.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coltexcota.BackColor = ColorDialog1.Color

    End Sub

    Private Sub coltexcodic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles coltexcodic.Click
        ColorDialog1.Color = coltexcodic.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coltexcodic.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Saved as cd4 of record 17.
    ''' </summary>
    Private Sub colpunt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colpunt.Click
        ColorDialog1.Color = colpunt.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colpunt.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Saved as cd2 of record 16.
    ''' </summary>
    Private Sub coliconopun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles coliconopun.Click
        ColorDialog1.Color = coliconopun.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then coliconopun.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Saved as cd4 of record 16.
    ''' </summary>
    Private Sub colrejillapun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colrejillapun.Click
        ColorDialog1.Color = colrejillapun.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then colrejillapun.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Resets the seven swatches of records 16 and 17.
    ''' </summary>
    Private Sub restablecerpun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecerpun.Click
        colfondopun.BackColor = Color.Black
        coltexNP.BackColor = Color.Lime
        coltexcota.BackColor = Color.Red
        coltexcodic.BackColor = Color.Aqua
        colpunt.BackColor = Color.Magenta
        colrejillapun.BackColor = Color.Gray
        coliconopun.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Checkpkp3 can be used only while Checkpkp2 is checked; unchecking Checkpkp2 also clears
    ''' Checkpkp3, so a disabled choice is not saved as 1 in ci3 of record 10.
    ''' </summary>
    Private Sub Checkpkp2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkpkp2.CheckedChanged
        If Checkpkp2.Checked = True Then Checkpkp3.Enabled = True
        If Checkpkp2.Checked = False Then
            Checkpkp3.Enabled = False
            Checkpkp3.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' MouseMove fires on every movement over the button, so the hover image and colour are
    ''' assigned again and again while the pointer moves, and MouseLeave restores the image named by
    ''' aaboton. ResourceManager.GetObject returns Nothing for a name not found in the resources,
    ''' which would leave the button with no background image. The other buttons below repeat this
    ''' pair.
    ''' </summary>
    Private Sub aplicar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aplicar.MouseLeave
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aplicar.ForeColor = Color.White
    End Sub

    Private Sub aplicar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aplicar.MouseMove
        aplicar.BackgroundImage = My.Resources.boto_2
        aplicar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    Private Sub restablecerp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecerp.MouseLeave
        restablecerp.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecerp.ForeColor = Color.White
    End Sub

    Private Sub restablecerp_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles restablecerp.MouseMove
        restablecerp.BackgroundImage = My.Resources.boto_2
        restablecerp.ForeColor = Color.DarkRed
    End Sub

    Private Sub restablecera_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecera.MouseLeave
        restablecera.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecera.ForeColor = Color.White
    End Sub

    Private Sub restablecera_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles restablecera.MouseMove
        restablecera.BackgroundImage = My.Resources.boto_2
        restablecera.ForeColor = Color.DarkRed
    End Sub

    Private Sub restablecers_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecers.MouseLeave
        restablecers.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecers.ForeColor = Color.White
    End Sub

    Private Sub restablecers_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles restablecers.MouseMove
        restablecers.BackgroundImage = My.Resources.boto_2
        restablecers.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' These controls change only their text colour on hover, with no background image.
    ''' </summary>
    Private Sub intervalop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles intervalop.MouseLeave
        intervalop.ForeColor = Color.White
    End Sub

    Private Sub intervalop_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles intervalop.MouseMove
        intervalop.ForeColor = Color.Orange
    End Sub

    Private Sub nfijop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nfijop.MouseLeave
        nfijop.ForeColor = Color.White
    End Sub

    Private Sub nfijop_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nfijop.MouseMove
        nfijop.ForeColor = Color.Orange
    End Sub

    Private Sub nfijoa_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nfijoa.MouseLeave
        nfijoa.ForeColor = Color.White
    End Sub

    Private Sub nfijoa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nfijoa.MouseMove
        nfijoa.ForeColor = Color.Orange
    End Sub

    Private Sub intervaloa_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles intervaloa.MouseLeave
        intervaloa.ForeColor = Color.White
    End Sub

    Private Sub intervaloa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles intervaloa.MouseMove
        intervaloa.ForeColor = Color.Orange
    End Sub

    Private Sub nfijos_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nfijos.MouseLeave
        nfijos.ForeColor = Color.White
    End Sub

    Private Sub nfijos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nfijos.MouseMove
        nfijos.ForeColor = Color.Orange
    End Sub

    Private Sub intervalos_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles intervalos.MouseLeave
        intervalos.ForeColor = Color.White
    End Sub

    Private Sub intervalos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles intervalos.MouseMove
        intervalos.ForeColor = Color.Orange
    End Sub

    ''' <summary>
    ''' The form's own MouseMove fires only while the pointer is over the form surface, not over its
    ''' child controls, and each time it moves keyboard focus to Panel1.
    ''' </summary>
    Private Sub FormCFG_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub


    ''' <summary>
    ''' Same hover pair as the other buttons, for the reset button of records 16 and 17.
    ''' </summary>
    Private Sub restablecerpun_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restablecerpun.MouseLeave
        restablecerpun.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        restablecerpun.ForeColor = Color.White
    End Sub

    Private Sub restablecerpun_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles restablecerpun.MouseMove
        restablecerpun.BackgroundImage = My.Resources.boto_2
        restablecerpun.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The two grid check boxes mirror each other. Setting Checked to the value it already has
    ''' raises no CheckedChanged, so when one box changes, the other follows and the round trip
    ''' stops after one step instead of looping. After either box is changed, the grid flags saved
    ''' in records 8 and 16 therefore agree.
    ''' </summary>
    Private Sub checkgridpun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkgridpun.CheckedChanged
        If checkgridpun.Checked = True Then
            CheckGridp.Checked = True
        Else : CheckGridp.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' The other half of the mirror kept with checkgridpun.
    ''' </summary>
    Private Sub CheckGridp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckGridp.CheckedChanged
        If CheckGridp.Checked = True Then
            checkgridpun.Checked = True
        Else : checkgridpun.Checked = False
        End If
    End Sub

End Class
