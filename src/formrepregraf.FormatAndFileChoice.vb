' Drives the output side of a conversion form: it reacts to the chosen output format for axes,
' points or cartography, shows the matching option group and prepares the save dialogs for it.
' Each group that is shown is placed at (38, 162), and any other axis group is hidden so that only
' one sits there. Every dialog filter is also copied into a filtro field, because the plan,
' elevation, section and cant pickers Reset their dialog and then restore the filter from that
' field. The pickers store the full chosen path in a tot field and pass it through the shared
' nomantmenu and solonom fields to get a short name for display; the view buttons hand that full
' path to visualizar_fichero1 through vcadena1. tipo_conversiones should therefore run before any
' picker, or the dialogs open with whatever filter they had before.
Partial Public Class formrepregraf
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Three independent blocks handle the axis, points and cartography options; each acts only if
    ''' its option is checked and its combo box has a selection, and leaves everything as it was
    ''' otherwise.
    ''' </summary>
    Private Sub tipo_conversiones()
        If opcionejes.Checked Then
            ' Strings.Trim turns a missing selection (Nothing) into an empty string, so the
            ' following test also covers the case where nothing is selected.
            modelofin = Trim(formatoeje.SelectedItem)
            If modelofin <> "" Then
                ' These formats share grupconvertir2. A format that matches none of the four group
                ' tests leaves the groups exactly as the previous format left them.
                If modelofin = "CU - Roadline 2D" Or modelofin = "CU - Roadline 3D" Or modelofin = "MDT" Or modelofin = "CLIP" Or modelofin = "ISPOL" Or modelofin = "CARTOMAP" Or modelofin = "DATACONVERT" Or modelofin = "GEODIMETER CU-ROAD 3D" Or modelofin = "GEODIMETER CU-ROAD 2D" Or modelofin = "HTRAZADO" Or modelofin = "PROTOPO" Or modelofin = "SIERRASOFT" Or modelofin = "SPECTRA PRECISION FOCUS2" Then
                    grupconvertir2.Left = 38
                    grupconvertir2.Top = 162
                    grupconvertir2.Visible = True
                    grupconvertir2.Enabled = True
                    grupconvertir3.Visible = False
                    grupconvertir3.Enabled = False
                    grupconvertir4.Visible = False
                    grupconvertir4.Enabled = False
                End If
                ' Each time this runs for the roads format, the defaults ROAD1 and interval 10
                ' overwrite whatever the user had typed in nomctra and intervalopk.
                If modelofin = "TRIMBLE ROADS (RXL/DC)" Then
                    grupconvertir3.Left = 38
                    grupconvertir3.Top = 162
                    grupconvertir3.Visible = True
                    grupconvertir3.Enabled = True
                    grupconvertir2.Visible = False
                    grupconvertir2.Enabled = False
                    grupconvertir4.Visible = False
                    grupconvertir4.Enabled = False
                    nomctra.Text = "ROAD1"
                    intervalopk.Text = "10"
                End If
                ' The tunnel format uses the same group as roads and differs only in its default
                ' name, TUNNEL1.
                If modelofin = "TRIMBLE TUNEL (TXL)" Then
                    grupconvertir3.Left = 38
                    grupconvertir3.Top = 162
                    grupconvertir3.Visible = True
                    grupconvertir3.Enabled = True
                    grupconvertir2.Visible = False
                    grupconvertir2.Enabled = False
                    grupconvertir4.Visible = False
                    grupconvertir4.Enabled = False
                    nomctra.Text = "TUNNEL1"
                    intervalopk.Text = "10"
                End If
                ' One group serves three formats, and its caption is set to the format name so the
                ' user can see which one is active.
                If modelofin = "LANDXML" Or modelofin = "INROADS" Or modelofin = "GOOGLE EARTH" Then
                    grupconvertir4.Left = 38
                    grupconvertir4.Top = 162
                    grupconvertir4.Visible = True
                    grupconvertir4.Enabled = True
                    grupconvertir2.Visible = False
                    grupconvertir2.Enabled = False
                    grupconvertir3.Visible = False
                    grupconvertir3.Enabled = False
                    If modelofin = "LANDXML" Then
                        grupconvertir4.Text = "LANDXML"
                    End If
                    If modelofin = "INROADS" Then
                        grupconvertir4.Text = "INROADS"
                    End If
                    If modelofin = "GOOGLE EARTH" Then
                        grupconvertir4.Text = "GOOGLE EARTH"
                    End If
                End If
                ' cambios runs here so the component check boxes match the new format before the
                ' filters are set.
                cambios()
                ' A Filter string is made of description|pattern pairs, so a string with four
                ' parts gives two entries in the type list. A format that sets no elevation,
                ' section or cant filter keeps the filter left by an earlier format. For example,
                ' choosing MDT and then INROADS leaves filtroalzado at RAS.
                If modelofin = "TRIMBLE ROADS (RXL/DC)" Then
                    dialogosalvaplanta2.Filter = "archivos RXL(.rxl)|*.rxl|archivos ACU(*.DC)|*.DC"
                    filtroplanta = "archivos RXL(.rxl)|*.rxl|archivos ACU(*.DC)|*.DC"
                End If
                If modelofin = "TRIMBLE TUNEL (TXL)" Then
                    dialogosalvaplanta2.Filter = "archivos TXL(.txl)|*.txl"
                    filtroplanta = "archivos TXL(.txl)|*.txl"
                End If
                ' Only MDT and DATACONVERT set a cant (peralte) filter; the other formats never
                ' touch filtroperalte.
                If modelofin = "MDT" Then
                    dialogosalvaplanta2.Filter = "EJE(.eje)|*.eje"
                    filtroplanta = "EJE(.eje)|*.eje"
                    dialogosalvaalzado2.Filter = "RAS(.ras)|*.ras"
                    filtroalzado = "RAS(.ras)|*.ras"
                    dialogosalvaseccion2.Filter = "TRA(.tra)|*.tra"
                    filtroseccion = "TRA(.tra)|*.tra"
                    dialogosalvaperalte2.Filter = "PER(.per)|*.per"
                    filtroperalte = "PER(.per)|*.per"
                End If
                If modelofin = "CLIP" Then
                    dialogosalvaplanta2.Filter = "PLT(.plt)|*.plt"
                    filtroplanta = "PLT(.plt)|*.plt"
                    dialogosalvaalzado2.Filter = "ALZ(.alz)|*.alz"
                    filtroalzado = "ALZ(.alz)|*.alz"
                    dialogosalvaseccion2.Filter = "TRV(.trv)|*.trv"
                    filtroseccion = "TRV(.trv)|*.trv"
                End If
                If modelofin = "ISPOL" Then
                    dialogosalvaplanta2.Filter = "ALI(.ali)|*.ali"
                    filtroplanta = "ALI(.ali)|*.ali"
                    dialogosalvaalzado2.Filter = "RAS(.ras)|*.ras"
                    filtroalzado = "RAS(.ras)|*.ras"
                    dialogosalvaseccion2.Filter = "SC1(.sc1)|*.sc1"
                    filtroseccion = "SC1(.sc1)|*.sc1"
                End If
                If modelofin = "INROADS" Then
                    dialogosalvaplanta2.Filter = "XML(.xml)|*.xml"
                    filtroplanta = "XML(.xml)|*.xml"
                End If
                If modelofin = "LANDXML" Then
                    dialogosalvaplanta2.Filter = "XML(.xml)|*.xml"
                    filtroplanta = "XML(.xml)|*.xml"
                End If
                If modelofin = "GOOGLE EARTH" Then
                    dialogosalvaplanta2.Filter = "KML(.kml)|*.kml"
                    filtroplanta = "KML(.kml)|*.kml"
                End If
                If modelofin = "CARTOMAP" Then
                    dialogosalvaplanta2.Filter = "TXT(.txt)|*.txt"
                    filtroplanta = "TXT(.txt)|*.txt"
                    dialogosalvaalzado2.Filter = "TXT(.txt)|*.txt"
                    filtroalzado = "TXT(.txt)|*.txt"
                    dialogosalvaseccion2.Filter = "TXT(.txt)|*.txt"
                    filtroseccion = "TXT(.txt)|*.txt"
                End If
                ' The *.* pattern accepts any extension, so a file chosen for this format is not
                ' checked by its extension.
                If modelofin = "GEODIMETER CU-ROAD 3D" Then
                    dialogosalvaplanta2.Filter = "todos los archivos(*.*)|*.*"
                    filtroplanta = "todos los archivos(*.*)|*.*"
                    dialogosalvaalzado2.Filter = "todos los archivos(*.*)|*.*"
                    filtroalzado = "todos los archivos(*.*)|*.*"
                    dialogosalvaseccion2.Filter = "todos los archivos(*.*)|*.*"
                    filtroseccion = "todos los archivos(*.*)|*.*"
                End If
                If modelofin = "GEODIMETER CU-ROAD 2D" Then
                    dialogosalvaplanta2.Filter = "todos los archivos(*.*)|*.*"
                    filtroplanta = "todos los archivos(*.*)|*.*"
                End If
                If modelofin = "HTRAZADO" Then
                    dialogosalvaplanta2.Filter = "ASCII(.sal)|*.sal"
                    filtroplanta = "ASCII(.sal)|*.sal"
                    dialogosalvaalzado2.Filter = "ASCII(.sal)|*.sal"
                    filtroalzado = "ASCII(.sal)|*.sal"
                    dialogosalvaseccion2.Filter = "ASCII(.sal)|*.sal"
                    filtroseccion = "ASCII(.sal)|*.sal"
                End If
                If modelofin = "PROTOPO" Then
                    dialogosalvaplanta2.Filter = "ASCII(.asc)|*.asc"
                    filtroplanta = "ASCII(.asc)|*.asc"
                    dialogosalvaalzado2.Filter = "ASCII(.dat)|*.dat"
                    filtroalzado = "ASCII(.dat)|*.dat"
                    dialogosalvaseccion2.Filter = "ASCII(.txt)|*.txt"
                    filtroseccion = "ASCII(.txt)|*.txt"
                End If
                If modelofin = "SIERRASOFT" Then
                    dialogosalvaplanta2.Filter = "ASCII(.gdx)|*.gdx"
                    filtroplanta = "ASCII(.gdx)|*.gdx"
                    dialogosalvaalzado2.Filter = "ASCII(.gdx)|*.gdx"
                    filtroalzado = "ASCII(.gdx)|*.gdx"
                    dialogosalvaseccion2.Filter = "ASCII(.txt)|*.txt"
                    filtroseccion = "ASCII(.txt)|*.txt"
                End If
                If modelofin = "DATACONVERT" Then
                    dialogosalvaplanta2.Filter = "MPL(.mpl)|*.mpl"
                    filtroplanta = "MPL(.mpl)|*.mpl"
                    dialogosalvaalzado2.Filter = "MAZ(.maz)|*.maz"
                    filtroalzado = "MAZ(.maz)|*.maz"
                    ' Two pairs, so the section dialog offers MSE and MTU as separate choices in
                    ' its type list.
                    dialogosalvaseccion2.Filter = "MSE(.mse)|*.mse|MTU(.mtu)|*.mtu"
                    filtroseccion = "MSE(.mse)|*.mse|MTU(.mtu)|*.mtu"
                    dialogosalvaperalte2.Filter = "MPR(.mpr)|*.mpr"
                    filtroperalte = "MPR(.mpr)|*.mpr"
                End If
                If modelofin = "SPECTRA PRECISION FOCUS2" Then
                    dialogosalvaplanta2.Filter = "Spectra Focus2(.hf2)|*.hf2"
                    filtroplanta = "Spectra Focus2(.hf2)|*.hf2"
                    dialogosalvaalzado2.Filter = "Spectra Focus2(.vf2)|*.vf2"
                    filtroalzado = "Spectra Focus2(.vf2)|*.vf2"
                End If
            End If
        End If
        ' The points group is shown for any non-empty selection. An item that matches none of the
        ' five names below still shows the group but leaves the points filter unchanged.
        If opcionpuntos.Checked Then
            modelopun = Trim(formatopun.SelectedItem)
            If modelopun <> "" Then
                grupPunt.Left = 38
                grupPunt.Top = 162
                grupPunt.Visible = True
                grupPunt.Enabled = True
                If modelopun = "ASCII" Then
                    ' ASCII offers three choices: .asc, .txt and all files. The dialog starts on
                    ' the first one.
                    dialogosalvapuntos.Filter = "ASCII(.asc)|*.asc|ASCII(.txt)|*.txt|todos los archivos(*.*)|*.*"
                    filtropuntos = "ASCII(.asc)|*.asc|ASCII(.txt)|*.txt|todos los archivos(*.*)|*.*"
                End If
                If modelopun = "DXF" Then
                    dialogosalvapuntos.Filter = "AutoCad(.dxf)|*.dxf"
                    filtropuntos = "AutoCad(.dxf)|*.dxf"
                End If
                If modelopun = "LandXML" Then
                    dialogosalvapuntos.Filter = "XML(.xml)|*.xml"
                    filtropuntos = "XML(.xml)|*.xml"
                End If
                If modelopun = "Google Earth" Then
                    dialogosalvapuntos.Filter = "Google(.kml)|*.kml"
                    filtropuntos = "Google(.kml)|*.kml"
                End If
                If modelopun = "DC (Trimble)" Then
                    dialogosalvapuntos.Filter = "Trimble(.DC)|*.DC"
                    filtropuntos = "Trimble(.DC)|*.DC"
                End If
            End If
        End If

        ' Cartography filters are chosen by list position, not by text. Index 0 gives DXF/KML and
        ' index 1 gives the text formats; any other index shows the group but keeps the old
        ' filter.
        If opcioncartografia.Checked Then
            modelocarto = Trim(formatocartograf.SelectedItem)
            If modelocarto <> "" Then
                grupCarto.Left = 38
                grupCarto.Top = 162
                grupCarto.Visible = True
                grupCarto.Enabled = True
                If formatocartograf.SelectedIndex = 0 Then
                    dialogosalvacartograf.Filter = "AutoCad|*.dxf|Google|*.kml"
                    filtrocartograf = "AutoCad|*.dxf|Google|*.kml"
                End If
                If formatocartograf.SelectedIndex = 1 Then
                    dialogosalvacartograf.Filter = "Texto|*.txt|ASCii|*.asc|Longitudinal|*.mlo|todos|*.*"
                    filtrocartograf = "Texto|*.txt|ASCii|*.asc|Longitudinal|*.mlo|todos|*.*"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the plan, elevation and section check boxes according to modelofin. Formats outside
    ''' these three tests, such as the Trimble, LANDXML, INROADS or Google Earth ones, change
    ''' nothing here, so the boxes keep the state set by the previous format. SPECTRA leaves Checkse
    ''' untouched, and only the 2D Geodimeter format disables any box.
    ''' </summary>
    Private Sub cambios()
        If modelofin = "DATACONVERT" Or modelofin = "MDT" Or modelofin = "CLIP" Or modelofin = "ISPOL" Or modelofin = "CARTOMAP" Or modelofin = "HTRAZADO" Or modelofin = "PROTOPO" Or modelofin = "SIERRASOFT" Or modelofin = "GEODIMETER CU-ROAD 3D" Then
            Checkpl.Enabled = True
            Checkal.Enabled = True
            Checkse.Enabled = True
        End If
        If modelofin = "SPECTRA PRECISION FOCUS2" Then
            Checkpl.Enabled = True
            Checkal.Enabled = True
        End If
        If modelofin = "GEODIMETER CU-ROAD 2D" Then
            Checkpl.Enabled = True
            Checkal.Enabled = False
            Checkse.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The first block controls the picker button; the second decides whether view and graph are
    ''' usable, which needs both the box checked and a non-blank file name. When the box is
    ''' unchecked, both blocks disable the view button, and only the first also swaps in the greyed
    ''' images.
    ''' </summary>
    Private Sub Checkpl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkpl.CheckedChanged
        If Not Checkpl.Checked Then
            eligeplanta2.Enabled = False
            eligeplanta2.BackgroundImage = My.Resources.carpeta_3
            verplanta2.Enabled = False
            verplanta2.BackgroundImage = My.Resources.llistat_3
        Else
            eligeplanta2.Enabled = True
            ' GetObject looks up a resource by the name held in AAcarpeta and returns an Object,
            ' which is assigned as the button image. An unknown name gives Nothing, which clears
            ' the image.
            eligeplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
        If Checkpl.Checked And Trim(nomplanta2.Text) <> "" Then
            verplanta2.Enabled = True
            verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            graficplan2.Enabled = True
        Else
            verplanta2.Enabled = False
            graficplan2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the plan handler for the elevation controls, using nomalzado2 as the file-name
    ''' test.
    ''' </summary>
    Private Sub Checkal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkal.CheckedChanged
        If Not Checkal.Checked Then
            eligealzado2.Enabled = False
            eligealzado2.BackgroundImage = My.Resources.carpeta_3
            veralzado2.Enabled = False
            veralzado2.BackgroundImage = My.Resources.llistat_3
        Else
            eligealzado2.Enabled = True
            eligealzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
        If Checkal.Checked And Trim(nomalzado2.Text) <> "" Then
            veralzado2.Enabled = True
            veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            graficalza2.Enabled = True
        Else
            veralzado2.Enabled = False
            graficalza2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the plan handler for the section controls, using nomseccion2 as the file-name
    ''' test.
    ''' </summary>
    Private Sub Checkse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkse.CheckedChanged
        If Not Checkse.Checked Then
            eligeseccion2.Enabled = False
            eligeseccion2.BackgroundImage = My.Resources.carpeta_3
            verseccion2.Enabled = False
            verseccion2.BackgroundImage = My.Resources.llistat_3
        Else
            eligeseccion2.Enabled = True
            eligeseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
        If Checkse.Checked And Trim(nomseccion2.Text) <> "" Then
            verseccion2.Enabled = True
            verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            graficsec2.Enabled = True
        Else
            verseccion2.Enabled = False
            graficsec2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reset clears the dialog's filter, initial folder and file name, so the filter is restored
    ''' from filtroplanta and the folder from camino. On Cancel, nothing is changed.
    ''' </summary>
    Private Sub eligeplanta2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta2.Click
        dialogosalvaplanta2.Reset()
        dialogosalvaplanta2.InitialDirectory = camino
        dialogosalvaplanta2.Filter = filtroplanta
        If dialogosalvaplanta2.ShowDialog = DialogResult.OK Then
            ' The full path is kept in nomplanta2tot for the view button; nomantmenu is the input
            ' that halla_solo_nom2 reads to produce solonom, the short name shown in the text box.
            nomplanta2tot = dialogosalvaplanta2.FileName
            nomantmenu = nomplanta2tot
            halla_solo_nom2()
            ' Setting the text fires nomplanta2_TextChanged, which enables the view and graph
            ' buttons when Checkpl is checked.
            nomplanta2.Text = solonom
            ' nomantmenu is set to the full path again so that halla_solo_path works from it, not
            ' from whatever the previous call left there.
            nomantmenu = nomplanta2tot
            halla_solo_path()
            ' The chosen folder becomes camino, so the next picker opens there, and it is handed
            ' to rut_guardacamino.
            camino = solopath
            rut_guardacamino(camino)
        End If
    End Sub

    ''' <summary>
    ''' This works like the plan picker. Setting nomalzado2.Text fires its change handler, which can
    ''' also enable or disable Checkse.
    ''' </summary>
    Private Sub eligealzado2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligealzado2.Click
        dialogosalvaalzado2.Reset()
        dialogosalvaalzado2.InitialDirectory = camino
        dialogosalvaalzado2.Filter = filtroalzado
        If dialogosalvaalzado2.ShowDialog = DialogResult.OK Then
            nomalzado2tot = dialogosalvaalzado2.FileName
            nomantmenu = nomalzado2tot
            halla_solo_nom2()
            nomalzado2.Text = solonom
            nomantmenu = nomalzado2tot
            halla_solo_path()
            camino = solopath
            rut_guardacamino(camino)
        End If
    End Sub

    ''' <summary>
    ''' This works like the plan picker, using the section dialog, filtroseccion and nomseccion2tot.
    ''' </summary>
    Private Sub eligeseccion2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeseccion2.Click
        dialogosalvaseccion2.Reset()
        dialogosalvaseccion2.InitialDirectory = camino
        dialogosalvaseccion2.Filter = filtroseccion
        If dialogosalvaseccion2.ShowDialog = DialogResult.OK Then
            nomseccion2tot = dialogosalvaseccion2.FileName
            nomantmenu = nomseccion2tot
            halla_solo_nom2()
            nomseccion2.Text = solonom
            nomantmenu = nomseccion2tot
            halla_solo_path()
            camino = solopath
            rut_guardacamino(camino)
        End If
    End Sub

    ''' <summary>
    ''' This works like the plan picker for the cant file. Its filter only holds a value once MDT or
    ''' DATACONVERT has been chosen.
    ''' </summary>
    Private Sub eligeperalte2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeperalte2.Click
        dialogosalvaperalte2.Reset()
        dialogosalvaperalte2.InitialDirectory = camino
        dialogosalvaperalte2.Filter = filtroperalte
        If dialogosalvaperalte2.ShowDialog = DialogResult.OK Then
            nomperalte2tot = dialogosalvaperalte2.FileName
            nomantmenu = nomperalte2tot
            halla_solo_nom2()
            nomperalte2.Text = solonom
            nomantmenu = nomperalte2tot
            halla_solo_path()
            camino = solopath
            rut_guardacamino(camino)
        End If
    End Sub

    ''' <summary>
    ''' There is no Reset and camino is not updated, so the shared plan dialog keeps the filter and
    ''' folder from its last use. The result goes into nomjobtot, which the fourth group's picker
    ''' also writes, so picking in one group replaces the path the other group will view.
    ''' </summary>
    Private Sub eligeplanta3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta3.Click
        If dialogosalvaplanta2.ShowDialog = DialogResult.OK Then
            nomjobtot = dialogosalvaplanta2.FileName
            nomantmenu = nomjobtot
            halla_solo_nom2()
            nomjob.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' This is the same as the third-group picker but shows the name in nomjob4; both share
    ''' nomjobtot.
    ''' </summary>
    Private Sub eligeplanta4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta4.Click
        If dialogosalvaplanta2.ShowDialog = DialogResult.OK Then
            nomjobtot = dialogosalvaplanta2.FileName
            nomantmenu = nomjobtot
            halla_solo_nom2()
            nomjob4.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' Uses the points dialog exactly as tipo_conversiones configured it, with no Reset and no
    ''' change of folder.
    ''' </summary>
    Private Sub eligepunt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligepunt.Click
        If dialogosalvapuntos.ShowDialog = DialogResult.OK Then
            nompuntostot = dialogosalvapuntos.FileName
            nomantmenu = nompuntostot
            halla_solo_nom2()
            nompunt.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' Uses the cartography dialog as tipo_conversiones configured it; the chosen folder is not
    ''' saved.
    ''' </summary>
    Private Sub eligecarto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligecarto.Click
        If dialogosalvacartograf.ShowDialog = DialogResult.OK Then
            nomcartotot = dialogosalvacartograf.FileName
            nomantmenu = nomcartotot
            halla_solo_nom2()
            nomcarto.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' Each view button passes the full stored path through vcadena1. If nothing has been picked
    ''' yet, the field holds whatever value it had before.
    ''' </summary>
    Private Sub verplanta2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verplanta2.Click
        vcadena1 = nomplanta2tot
        visualizar_fichero1()
    End Sub

    Private Sub veralzado2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles veralzado2.Click
        vcadena1 = nomalzado2tot
        visualizar_fichero1()
    End Sub

    Private Sub verseccion2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verseccion2.Click
        vcadena1 = nomseccion2tot
        visualizar_fichero1()
    End Sub

    Private Sub verperalte2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verperalte2.Click
        vcadena1 = nomperalte2tot
        visualizar_fichero1()
    End Sub

    ''' <summary>
    ''' The third and fourth groups both view nomjobtot, so each shows the file picked most recently
    ''' in either group.
    ''' </summary>
    Private Sub verplanta3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verplanta3.Click
        vcadena1 = nomjobtot
        visualizar_fichero1()
    End Sub

    Private Sub verplanta4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verplanta4.Click
        vcadena1 = nomjobtot
        visualizar_fichero1()
    End Sub

    Private Sub verpunt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verpunt.Click
        vcadena1 = nompuntostot
        visualizar_fichero1()
    End Sub

    Private Sub vercarto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vercarto.Click
        vcadena1 = nomcartotot
        visualizar_fichero1()
    End Sub

    ''' <summary>
    ''' This repeats the enabling test from Checkpl_CheckedChanged when the name changes. It also
    ''' sets the graph button image, chosen by the resource name in AAgraficplan.
    ''' </summary>
    Private Sub nomplanta2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomplanta2.TextChanged
        If Checkpl.Checked And Trim(nomplanta2.Text) <> "" Then
            verplanta2.Enabled = True
            verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            graficplan2.Enabled = True
            graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
        Else
            verplanta2.Enabled = False
            graficplan2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Besides the view and graph buttons, this gates the section check box: Checkse is enabled
    ''' only while elevation is checked and named. Clearing the elevation name disables Checkse even
    ''' if cambios had enabled it.
    ''' </summary>
    Private Sub nomalzado2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomalzado2.TextChanged
        If Checkal.Checked And Trim(nomalzado2.Text) <> "" Then
            Checkse.Enabled = True
            veralzado2.Enabled = True
            veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            graficalza2.Enabled = True
            graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
        Else
            Checkse.Enabled = False
            veralzado2.Enabled = False
            graficalza2.Enabled = False
        End If
    End Sub

End Class
