' Derives output file names for the planta, alzado, seccion and peralte outputs and the job files
' from the input paths and the format chosen in formatofin, lets the user replace them through
' save dialogs, and opens them for viewing. State passes through module variables: full paths live
' in the ...tot variables, helpers take input in palabra or nomantmenu and return it in palabra,
' solonom or solopath, so each input must be set just before its call. Writing a text box fires
' its TextChanged handler, so the renombra methods also drive which view buttons are enabled.
' eligeEjeUnic_Click ties it together by picking one input file and, for some input formats,
' running the renombra methods for each part the search form reports.
Imports Data_Convert.Modul_rutinas
Imports Data_Convert.Modul_variables
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' A non-blank name enables the view button; blanking it also disables graficplan2, which the
    ''' non-blank case never re-enables.
    ''' </summary>
    Private Sub nomplanta2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomplanta2.TextChanged
        If Trim(nomplanta2.Text) <> "" Then
            verplanta2.Enabled = True
        Else
            verplanta2.Enabled = False
            graficplan2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' This handler has no body, so a change to nomalzado2 enables nothing, unlike the other three
    ''' name boxes.
    ''' </summary>
    Private Sub nomalzado2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomalzado2.TextChanged

    End Sub

    Private Sub nomseccion2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomseccion2.TextChanged
        If Trim(nomseccion2.Text) <> "" Then
            verseccion2.Enabled = True
        Else
            verseccion2.Enabled = False
            graficsec2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other name boxes, but peralte has no graphic button to disable.
    ''' </summary>
    Private Sub nomperalte2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomperalte2.TextChanged
        If Trim(nomperalte2.Text) <> "" Then
            verperalte2.Enabled = True
        Else
            verperalte2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Fires when renombra_nomplanta2 or eligeplanta3_Click writes nomjob. tipapliplan is enabled
    ''' only for the TXL format; for any other non-blank case it keeps its previous state.
    ''' </summary>
    Private Sub nomjob_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomjob.TextChanged
        If Trim(nomjob.Text) <> "" Then
            verplanta3.Enabled = True
            If modelofin = "TRIMBLE ROADS (RXL/DC)" Then tipapliplan.Enabled = False
            If modelofin = "TRIMBLE TUNEL (TXL)" Then tipapliplan.Enabled = True
        Else
            verplanta3.Enabled = False
            graficplan3.Enabled = False
            graficalza3.Enabled = False
            graficsec3.Enabled = False
            tipapliplan.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' modelofin is re-read from formatofin on each call. A format matched by none of the If lines
    ''' leaves termi and terminacion as an earlier call set them.
    ''' </summary>
    Private Sub renombra_nomplanta2()
        modelofin = Trim(formatofin.SelectedItem)
        If modelofin = "GEODIMETER CU-ROAD 2D" Then termi = "" : terminacion = " "
        If modelofin = "GEODIMETER CU-ROAD 3D" Then termi = "#1" : terminacion = " "
        If modelofin = "TRIMBLE ROADS (RXL/DC)" Then termi = "" : terminacion = "RXL"

        ' For the RXL/DC format nomctra is filled from nomplanta when that has text, otherwise
        ' from the single input file nomEjeUnictot, passed first through halla_solo_nom2 and then
        ' rutina_solo_nombre via palabra.
        If modelofin = "TRIMBLE ROADS (RXL/DC)" Then
            If nomplanta.Text <> "" Then
                palabra = nomplanta.Text 'qd-03
                rutina_solo_nombre()
                nomctra.Text = palabra
            Else
                nomantmenu = nomEjeUnictot
                halla_solo_nom2()
                nomctra.Text = solonom
                palabra = nomctra.Text
                rutina_solo_nombre()
                nomctra.Text = palabra
            End If
        End If

        ' The RXL/DC terminacion was already set above; these lines finish the table before
        ' palabra is reused below.
        If modelofin = "TRIMBLE TUNEL (TXL)" Then termi = "" : terminacion = "TXL"
        If modelofin = "SPECTRA SURVEY PRO" Then termi = "" : terminacion = "rd5"
        If modelofin = "SPECTRA PRECISION FOCUS2" Then termi = "" : terminacion = "hf2"
        If modelofin = "MDT" Then termi = "" : terminacion = "eje"
        If modelofin = "CLIP" Then termi = "" : terminacion = "plt"
        If modelofin = "ISPOL" Then termi = "" : terminacion = "ali"
        If modelofin = "INROADS" Then termi = "" : terminacion = "xml"
        If modelofin = "LANDXML" Then termi = "" : terminacion = "xml"
        If modelofin = "DATACONVERT" Then termi = "" : terminacion = "mpl"
        If modelofin = "CARTOMAP" Then termi = "_pl" : terminacion = "txt"
        If modelofin = "HTRAZADO" Then termi = "_pl" : terminacion = "sal"
        If modelofin = "PROTOPO" Then termi = "" : terminacion = "asc"
        If modelofin = "SIERRASOFT" Then termi = "_pl" : terminacion = "gdx"
        If modelofin = "GOOGLE EARTH" Then termi = "" : terminacion = "kml"
        ' One derived name feeds three targets, so planta2, job and job4 all start with the same
        ' path. modelofin must already hold the current format when nomjob.Text is written,
        ' because nomjob_TextChanged reads it.
        palabra = nomplantatot
        rutina_sustitucion_termi()
        nomplanta2tot = palabra
        nomjobtot = palabra
        nomjobtot4 = palabra
        nomantmenu = nomplanta2tot
        halla_solo_nom2()
        nomplanta2.Text = solonom
        nomjob.Text = solonom
        nomjob4.Text = solonom
    End Sub
    ''' <summary>
    ''' Same flow as renombra_nomplanta2 for the alzado output, starting from nomalzadotot;
    ''' GEODIMETER CU-ROAD 2D has no entry here.
    ''' </summary>
    Private Sub renombra_nomalzado2()
        modelofin = Trim(formatofin.SelectedItem)
        If modelofin = "GEODIMETER CU-ROAD 3D" Then termi = "#2" : terminacion = " "
        If modelofin = "TRIMBLE ROADS (RXL/DC)" Then termi = "" : terminacion = "DC"
        If modelofin = "MDT" Then termi = "" : terminacion = "ras"
        If modelofin = "CLIP" Then termi = "" : terminacion = "alz"
        If modelofin = "ISPOL" Then termi = "" : terminacion = "ras"
        If modelofin = "DATACONVERT" Then termi = "" : terminacion = "maz"
        If modelofin = "CARTOMAP" Then termi = "_az" : terminacion = "txt"
        If modelofin = "HTRAZADO" Then termi = "_az" : terminacion = "sal"
        If modelofin = "PROTOPO" Then termi = "" : terminacion = "dat"
        If modelofin = "SIERRASOFT" Then termi = "_az" : terminacion = "gdx"
        If modelofin = "SPECTRA PRECISION FOCUS2" Then termi = "" : terminacion = "vf2"

        palabra = nomalzadotot
        rutina_sustitucion_termi()
        nomalzado2tot = palabra
        nomantmenu = nomalzado2tot
        halla_solo_nom2()
        nomalzado2.Text = solonom

    End Sub
    ''' <summary>
    ''' Unlike the planta and alzado tables, most branches here assign only terminacion, so termi
    ''' keeps whatever value the last assignment left, possibly from another renombra method.
    ''' </summary>
    Private Sub renombra_nomseccion2()
        modelofin = Trim(formatofin.SelectedItem)
        If modelofin = "GEODIMETER CU-ROAD 3D" Then termi = "#3" : terminacion = " "
        If modelofin = "TRIMBLE ROADS (RXL/DC)" Then terminacion = "DC"
        If modelofin = "MDT" Then terminacion = "tra"
        If modelofin = "CLIP" Then terminacion = "trv"
        If modelofin = "ISPOL" Then terminacion = "sc1"
        ' Mid with start Len-2 and length 3 takes the last three characters: for "eje1.mtu"
        ' (length 8) it reads Mid(s, 6, 3) = "mtu", so the output keeps the mtu ending; any other
        ' ending gives "mse". With an empty nomsecciontot terminacion is left unchanged.
        If modelofin = "DATACONVERT" And nomsecciontot <> "" Then
            If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) <> "mtu" Then terminacion = "mse"
            If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) = "mtu" Then terminacion = "mtu"
        End If
        If modelofin = "CARTOMAP" Then termi = "_se" : terminacion = "txt"
        If modelofin = "HTRAZADO" Then termi = "_se" : terminacion = "sal"
        ' The second PROTOPO line also sets termi, so both together yield termi "_se" and
        ' terminacion "txt".
        If modelofin = "PROTOPO" Then terminacion = "txt"
        If modelofin = "PROTOPO" Then termi = "_se" : terminacion = "txt"
        palabra = nomsecciontot
        rutina_sustitucion_termi()
        nomseccion2tot = palabra
        nomantmenu = nomseccion2tot
        halla_solo_nom2()
        nomseccion2.Text = solonom

    End Sub
    ''' <summary>
    ''' Only six formats have peralte endings; for the rest termi and terminacion carry over from
    ''' earlier calls before rutina_sustitucion_termi runs.
    ''' </summary>
    Private Sub renombra_nomperalte2()
        modelofin = Trim(formatofin.SelectedItem)
        If modelofin = "GEODIMETER CU-ROAD 3D" Then termi = "#6" : terminacion = " "
        If modelofin = "CLIP" Then terminacion = "asc"
        If modelofin = "MDT" Then terminacion = "per"
        If modelofin = "DATACONVERT" Then terminacion = "mpr"
        If modelofin = "ISPOL" Then terminacion = "vol"
        If modelofin = "HTRAZADO" Then termi = "_pe" : terminacion = "sal"


        palabra = nomperaltetot
        rutina_sustitucion_termi()
        nomperalte2tot = palabra
        nomantmenu = nomperalte2tot
        halla_solo_nom2()
        nomperalte2.Text = solonom
    End Sub

    ''' <summary>
    ''' A chosen path replaces the derived one in nomplanta2tot; the box shows the halla_solo_nom2
    ''' result while the full path is kept for viewing.
    ''' </summary>
    Private Sub eligeplanta2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta2.Click
        Panel1.Focus()
        If dialogosalvaplanta2.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomplanta2tot = dialogosalvaplanta2.FileName
            nomantmenu = nomplanta2tot
            halla_solo_nom2()
            nomplanta2.Text = solonom
        End If

    End Sub
    Private Sub eligealzado2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligealzado2.Click
        Panel1.Focus()
        If dialogosalvaalzado2.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomalzado2tot = dialogosalvaalzado2.FileName
            nomantmenu = nomalzado2tot
            halla_solo_nom2()
            nomalzado2.Text = solonom
        End If

    End Sub
    Private Sub eligeseccion2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeseccion2.Click
        Panel1.Focus()

        If dialogosalvaseccion2.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomseccion2tot = dialogosalvaseccion2.FileName
            nomantmenu = nomseccion2tot
            halla_solo_nom2()
            nomseccion2.Text = solonom
        End If
    End Sub

    Private Sub eligeperalte2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeperalte2.Click
        Panel1.Focus()

        If dialogosalvaperalte2.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomperalte2tot = dialogosalvaperalte2.FileName
            nomantmenu = nomperalte2tot
            halla_solo_nom2()
            nomperalte2.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' visualizar_fichero1 receives its path through vcadena1, so it must be set first; the four
    ''' view handlers differ only in which ...tot variable they pass.
    ''' </summary>
    Private Sub verplanta2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verplanta2.Click
        Panel1.Focus()
        vcadena1 = nomplanta2tot
        visualizar_fichero1()
    End Sub

    Private Sub veralzado2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles veralzado2.Click
        Panel1.Focus()
        vcadena1 = nomalzado2tot
        visualizar_fichero1()
    End Sub

    Private Sub verseccion2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verseccion2.Click
        Panel1.Focus()
        vcadena1 = nomseccion2tot
        visualizar_fichero1()
    End Sub

    Private Sub verperalte2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verperalte2.Click
        Panel1.Focus()
        vcadena1 = nomperalte2tot
        visualizar_fichero1()
    End Sub

    ''' <summary>
    ''' Shares dialogosalvaplanta2 with eligeplanta2 and eligeplanta4. When nomjob has text,
    ''' quita_terminacion is run on it and its solonom result is offered as the proposed file name.
    ''' </summary>
    Private Sub eligeplanta3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta3.Click
        Panel1.Focus()
        If nomjob.Text = "" Then
            dialogosalvaplanta2.FileName = ""
        Else
            nomantmenu = nomjob.Text
            quita_terminacion()
            dialogosalvaplanta2.FileName = solonom
        End If

        If dialogosalvaplanta2.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' nomjob receives the full path here while nomctra gets the halla_solo_nom2 result;
            ' writing nomjob fires nomjob_TextChanged.
            nomjobtot = dialogosalvaplanta2.FileName
            nomantmenu = nomjobtot
            halla_solo_nom2()
            nomctra.Text = solonom
            nomjob.Text = nomjobtot

        End If
    End Sub

    ''' <summary>
    ''' Views nomjobtot, which eligeplanta3 and eligeplanta4 both set.
    ''' </summary>
    Private Sub verplanta3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verplanta3.Click
        Panel1.Focus()
        vcadena1 = nomjobtot
        visualizar_fichero1()
    End Sub

    ''' <summary>
    ''' Same dialog flow as eligeplanta3_Click, but for the nomjob4 box.
    ''' </summary>
    Private Sub eligeplanta4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta4.Click
        Panel1.Focus()
        If nomjob4.Text = "" Then
            dialogosalvaplanta2.FileName = ""
        Else
            nomantmenu = nomjob4.Text
            quita_terminacion()
            dialogosalvaplanta2.FileName = solonom
        End If

        If dialogosalvaplanta2.ShowDialog = Windows.Forms.DialogResult.OK Then

            nomjobtot4 = dialogosalvaplanta2.FileName
            nomantmenu = nomjobtot4
            halla_solo_nom2()
            nomjob4.Text = solonom
            ' The slot 4 choice also overwrites nomjobtot and nomplanta2tot, so verplanta2,
            ' verplanta3 and verplanta4 then all open this file.
            nomjobtot = nomjobtot4
            nomplanta2tot = nomjobtot4
        End If
    End Sub

    ''' <summary>
    ''' Reads nomjobtot, not nomjobtot4; the two match after eligeplanta4 or renombra_nomplanta2,
    ''' but eligeplanta3 changes nomjobtot alone.
    ''' </summary>
    Private Sub verplanta4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verplanta4.Click
        Panel1.Focus()
        vcadena1 = nomjobtot
        visualizar_fichero1()
    End Sub

    Private Sub eligeEjeUnic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeEjeUnic.Click
        Panel1.Focus()
        ' Reset clears earlier dialog settings before InitialDirectory and Filter are applied.
        ' camino is then replaced by the chosen file's solopath result, so the next open starts in
        ' that folder.
        dialogoEjeUnic.Reset()
        dialogoEjeUnic.InitialDirectory = camino
        dialogoEjeUnic.Filter = filtroplanta
        If dialogoEjeUnic.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomEjeUnictot = dialogoEjeUnic.FileName
            nomantmenu = nomEjeUnictot
            halla_solo_nom2()
            nomEjeUnic.Text = solonom
            nomantmenu = nomEjeUnictot
            halla_solo_path()
            camino = solopath

            ' The edit button is enabled only after a non-empty selection, so editEjeUnic_Click
            ' always has a path to pass.
            If nomEjeUnictot <> "" Then
                editEjeUnic.Enabled = True
                editEjeUnic.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
            End If

            ' These strings must match formatoini's items exactly; the input list uses "TRIMBLE
            ' ROADS (RXL)", not the output list's "(RXL/DC)". The search form gets its inputs
            ' through vcadena6, vcadena4 and vcadena00 and runs modally, so vcadena11, vcadena22
            ' and vcadena33 are read only after it closes.
            If formatoini.Text = "LANDXML" Or formatoini.Text = "TRIMBLE ROADS (RXL)" Or formatoini.Text = "GOOGLE EARTH" Then
                vcadena6 = formatoini.Text
                vcadena4 = nomEjeUnictot
                vcadena00 = "todo"
                formBusqueda_entradaUnica.ShowDialog()
                ' An empty vcadena11 means no planta part was found: the flag is cleared and the
                ' controls are disabled with the carpeta_3 and llistat_3 images.
                If vcadena11 = "" Then 'planta
                    plantacheck = False
                    nomplanta2.Enabled = False
                    eligeplanta2.Enabled = False
                    verplanta2.Enabled = False
                    eligeplanta2.BackgroundImage = My.Resources.carpeta_3
                    verplanta2.BackgroundImage = My.Resources.llistat_3
                Else
                    plantacheck = True
                    nomplantatot = nomEjeUnictot
                    cambios()
                    renombra_nomplanta2()
                End If

                If vcadena22 = "" Then 'alzado
                    alzadocheck = False
                    nomalzado2.Enabled = False
                    eligealzado2.Enabled = False
                    veralzado2.Enabled = False
                    eligealzado2.BackgroundImage = My.Resources.carpeta_3
                    veralzado2.BackgroundImage = My.Resources.llistat_3
                Else
                    ' The view button is not enabled here, and since nomalzado2_TextChanged is
                    ' empty, writing nomalzado2 in renombra_nomalzado2 does not enable it either.
                    alzadocheck = True
                    nomalzadotot = nomEjeUnictot
                    nomalzado2.Enabled = True
                    eligealzado2.Enabled = True
                    eligealzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
                    renombra_nomalzado2()
                End If
                If vcadena33 = "" Then 'seccion
                    seccioncheck = False
                    nomseccion2.Enabled = False
                    eligeseccion2.Enabled = False
                    verseccion2.Enabled = False
                    eligeseccion2.BackgroundImage = My.Resources.carpeta_3
                    verseccion2.BackgroundImage = My.Resources.llistat_3
                Else
                    ' verseccion2 is enabled indirectly when renombra_nomseccion2 writes a
                    ' non-blank nomseccion2 and fires its TextChanged handler.
                    seccioncheck = True
                    nomsecciontot = nomEjeUnictot
                    nomseccion2.Enabled = True
                    eligeseccion2.Enabled = True
                    eligeseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
                    renombra_nomseccion2()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the full path of the single input file, not the name shown in nomEjeUnic.
    ''' </summary>
    Private Sub editEjeUnic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editEjeUnic.Click
        Panel1.Focus()
        editar_fichero11(nomEjeUnictot)
    End Sub
End Class
