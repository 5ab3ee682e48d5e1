' Sets up the form that edits slope, ditch and median profiles for a chosen carriageway count, and
' handles its exit and elevation-file selection. On load it reads the profile folders from a
' random-access configuration file, disables every editing control and fills fixed combo lists.
' Picking a carriageway count in ComboNcalza unlocks the tabs, shows or hides Datagrid1 columns 6
' to 10 and enlarges the form. On exit, each profile type whose change flag is set gets a save
' prompt before its file is closed. All open FileOpen file numbers are then released and the form
' closes.
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

#Region "Declaración de variables"
#End Region

    Private Sub Formentrasecman_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        activadotalud = False
        activadocuneta = False
        'RECUPERO EL PATH DE LOS TALUDES, CUNETAS
#Disable Warning BC42016
        ' The record length is the size of the regconfig structure, so each Random-mode FileGet
        ' reads exactly one whole record.
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite,,
                 lonregconfig)
        ' Record 44 supplies the slope folder in cs2 and the ditch folder in cs3, and record 45
        ' supplies the median folder in cs2. Trim strips the surrounding spaces from each value.
        FileGet(numfichconfig, regconfig, 44)
        caminotalud = Trim(regconfig.cs2)
        caminocuneta = Trim(regconfig.cs3)
        FileGet(numfichconfig, regconfig, 45)
        caminomediana = Trim(regconfig.cs2)
        FileClose(numfichconfig)
#Enable Warning BC42016
        '----------------
        Grup2.Enabled = False
        TabControl1.Enabled = False
        TabControl1.Visible = False
        ' At height 175 only the upper part of the form shows until a carriageway count is chosen;
        ' ComboNcalza_SelectedIndexChanged then sets the height to 590.
        Me.Height = 175
        ComboNcalza.Items.Clear()
        ComboNcalza.Items.Add("1")
        ComboNcalza.Items.Add("2")
        Datagrid1.RowCount = 1 '*******************
        opcion1peralte.Checked = True
        CheckPeralte.Checked = False
        Grup1Tab2.Enabled = False
        grup2Tab2.Enabled = False
        ' Hides column 1 and shows columns 2 and 3; the 270 width fits the narrower grid.
        DataGrid2.Columns(1).Visible = False
        DataGrid2.Columns(2).Visible = True
        DataGrid2.Columns(3).Visible = True
        DataGrid2.Width = 270
        '********************************
        'preparando talud
        nomtalud.Enabled = True
        eligetalud.Enabled = True
        DataGrid3.Enabled = False
        guardartalud.Enabled = False
        guardarcomtalud.Enabled = False
        borrartalud.Enabled = False
        insertartalud.Enabled = False
        añadirtalud.Enabled = False
        ' While this flag is False, salir_Click does not offer to save slope changes.
        cambiotalud = False
        'cuneta
        nomcuneta.Enabled = True
        eligecuneta.Enabled = True
        Datagrid4.Enabled = False
        guardarcuneta.Enabled = False
        guardarcomcuneta.Enabled = False
        borrarcuneta.Enabled = False
        insertarcuneta.Enabled = False
        añadircuneta.Enabled = False
        cambiocuneta = False
        '************************
        'vacio los COMBOBOXES
        Dim item1 As System.Windows.Forms.DataGridViewComboBoxColumn 'para las cunetas
        ' The implicit conversion needs column 1 of Datagrid7 to be a combo-box column, or the
        ' assignment fails at load.
        item1 = Datagrid7.Columns.Item(1)
        item1.Items.Clear()
        item1.Items.Add("Punto Bajo")
        item1.Items.Add("Cuneta Fija")
        item1.Items.Add("Cuneta Variable")
        '********************MODOS DE ANCHURA*********************
        Dim item3 As System.Windows.Forms.DataGridViewComboBoxColumn
        ' Column 5 of Datagrid7 offers only the two width modes added below.
        item3 = Datagrid7.Columns.Item(5)
        item3.Items.Clear()
        item3.Items.Add("Superior")
        item3.Items.Add("Inferior")
        ' Records the grid's row count once the columns are set up.
        totfilasgrid7 = Datagrid7.RowCount
        'preparando
        nommediana.Enabled = True
        eligemediana.Enabled = True
        Datagrid7.Enabled = False
        guardarmediana.Enabled = False
        guardarcommediana.Enabled = False
        borrarmediana.Enabled = False
        insertarmediana.Enabled = False
        añadirmediana.Enabled = False
        cambiomediana = False

        generalista_taludes()
        generalista_cunetas()

    End Sub

    Private Sub ComboNcalza_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboNcalza.SelectedIndexChanged
        ' Clearing the selection locks the group and the tabs again, but the height and tab
        ' visibility are left unchanged.
        If ComboNcalza.Text = "" Then
            Grup2.Enabled = False
            TabControl1.Enabled = False
        Else
            Grup2.Enabled = True
            TabControl1.Enabled = True
            TabControl1.Visible = True
            ' A count of "1" hides columns 6 to 10; any other text, such as "2", shows them.
            If ComboNcalza.Text = "1" Then
                Datagrid1.Columns(6).Visible = False
                Datagrid1.Columns(7).Visible = False
                Datagrid1.Columns(8).Visible = False
                Datagrid1.Columns(9).Visible = False
                Datagrid1.Columns(10).Visible = False
            Else
                Datagrid1.Columns(6).Visible = True
                Datagrid1.Columns(7).Visible = True
                Datagrid1.Columns(8).Visible = True
                Datagrid1.Columns(9).Visible = True
                Datagrid1.Columns(10).Visible = True
            End If
            Me.Height = 590

        End If
    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        If cambiotalud = True Then
            respuesta = MsgBox("¿Desea guardar los cambios realizados, en la ventana de taludes?", MsgBoxStyle.YesNo, "Atención.")
            ' MsgBox returns 7 for No and 6 for Yes, so only the answer decides whether saving
            ' runs before the file is closed.
            If respuesta = 7 Then 'NO
                cerrar_talud()
                FileClose(numfichmediotalud)
            End If
            If respuesta = 6 Then 'si
                ' PerformClick runs the save handler while the slope file is still open, and
                ' cerrar_talud follows afterwards.
                guardartalud.PerformClick()
                cerrar_talud()
                FileClose(numfichmediotalud)
            End If
            ' The grid is emptied and the flag reset whatever the answer, so the prompt is not
            ' shown again.
            DataGrid3.RowCount = 0
            cambiotalud = False
        End If
        If cambiocuneta = True Then
            respuesta = MsgBox("¿Desea guardar los cambios realizados, en la ventana de cunetas?", MsgBoxStyle.YesNo, "Atención.")
            If respuesta = 7 Then 'NO
                cerrar_cuneta()
                FileClose(numfichmediocun)
            End If
            If respuesta = 6 Then 'si
                guardarcuneta.PerformClick()
                cerrar_cuneta()
                FileClose(numfichmediocun)
            End If
            Datagrid4.RowCount = 0
            cambiocuneta = False
        End If

        If cambiomediana = True Then
            respuesta = MsgBox("¿Desea guardar los cambios realizados, en la ventana de medianas?", MsgBoxStyle.YesNo, "Atención.")
            If respuesta = 7 Then 'NO
                cerrar_mediana()
                FileClose(numfichmediomedi)
            End If
            If respuesta = 6 Then 'si
                guardarmediana.PerformClick()
                cerrar_mediana()
                FileClose(numfichmediomedi)
            End If
            Datagrid7.RowCount = 0
            cambiomediana = False

        End If
        ' Called with no arguments, FileClose releases every file still open through FileOpen,
        ' including any the branches above did not close.
        FileClose()
        Me.Close()
    End Sub

    Private Sub eligealza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligealza.Click
        Dim existe As String
        ' The name is cleared first, so a cancelled dialog leaves nomalzado2tot empty.
        nomalzado2tot = ""
        dialogoalza.FileName = ""
        dialogoalza.InitialDirectory = camino
        dialogoalza.Filter = "MAZ(.maz)|*.maz"
        If dialogoalza.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomalzado2tot = dialogoalza.FileName
            nomantmenu = nomalzado2tot
            ' solonom becomes the displayed name and solopath becomes camino. The next dialog
            ' therefore opens in the folder of this file.
            halla_solo_nom2()
            nomalzado2.Text = solonom
            nomantmenu = nomalzado2tot
            halla_solo_path()
            camino = solopath
            existe = ""
            ' Dir returns an empty string when no normal file matches the chosen path, and that
            ' result takes the warning branch.
            existe = Dir(nomalzado2tot, FileAttribute.Normal)
            If existe <> "" Then
            Else
                nomalzado2.Text = ""
                MsgBox("Fichero de Alzado no localizado.", MsgBoxStyle.Exclamation, "Atención.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub


End Class
