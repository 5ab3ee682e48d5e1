' Handles the file menu and toolbar of the elevation form: opening native .maz files, importing
' and exporting through per-format converters, saving, exiting, editing, deleting, DXF output and
' configuration. Open and import share one path: read the last-used folder from record 41 of
' dataconvert.cfg, offer to save pending work and drop the loaded background, show the dialog,
' reset grid and selection state, close the current working file, write the chosen folder back to
' record 41, then load the data, fill the grid, enable the editing controls and load the graphics.
' Import differs in that the chosen file is converted into intermedio.mpl, which is then opened as
' the shared record file numfichmedio, and the record count the converter leaves becomes totmedio.
' Export and DXF output read from that same open handle and count.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

#Region "ABRIR FICHEROS"

    Private Sub AbrirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirToolStripMenuItem.Click
        Dim nombre As String
        Dim resp As String
        Dim tipovia As String
        Dim longi As New regisconfig
        Grupo2.Enabled = True
        ' Len of the structure gives the fixed record length Random access needs; opening with any
        ' other length would misalign every record read from the file.
        Dim lonreg As Integer = Len(longi)
        Dim numfich As Integer = FreeFile()
        FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
        ' Record 41 holds, in cs3, the folder last used, which becomes the starting folder of the
        ' dialog.
        FileGet(numfich, longi, 41)
        camino = Trim(longi.cs3)
        FileClose(numfich)
        ' The prompts only run when totmedio is 4 or more; with three records or fewer nothing is
        ' treated as loaded work.
        If totmedio > 3 Then
            ' With unsaved changes, a reply of 6 clears the flag and saves.
            If cambios = True Then
                mensaje(frase7, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    cambios = False
                    rut_guardar()
                End If
            End If
            ' Reached both when there were no changes and right after the block above saved, since
            ' that block has just set cambios to False, so in that case the user is asked this
            ' second question too and a reply of 6 saves again.
            If cambios = False Then
                mensaje(frase22, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    rut_guardar()
                End If
            End If
            ' A loaded background is kept unless the reply is 6, which clears the flag and empties
            ' alist.
            If fondoalzacargado Then
                mensaje(frase23, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    fondoalzacargado = False
                    alist.Clear()
                End If
            End If
        End If

        ' Clearing FileName keeps the previous choice from being offered again in the dialog.
        dialogoalza.FileName = ""
        dialogoalza.InitialDirectory = camino
        dialogoalza.Filter = "MAZ(.maz)|*.maz"
        Dim resp1 As DialogResult = dialogoalza.ShowDialog()
        ' On OK, everything tied to the current file is reset before loading: graph flag, file
        ' name, grid down to one row, record counters and selection.
        If resp1 = Windows.Forms.DialogResult.OK Then
            cerrar_alzado()
            calculadografalza = False
            nomalzado2tot = ""
            oppkentra.Checked = True
            totregistro = 0
            registroselec = 0
            Datagrid1.RowCount = 1

            ' The current working file is closed before the load opens the new one.
            FileClose(numfichmedio)
            cambios = False
            nomalzado2tot = dialogoalza.FileName
            nomantmenu = nomalzado2tot
            halla_solo_nom2()
            ' Drops the last four characters of the bare name, the extension, for the label; for
            ' example "tramo1.maz" becomes "tramo1".
            nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)
            nomantmenu = nomalzado2tot
            ' solonom and solopath are read right after these calls, so each call must come before
            ' its value is used; the folder then becomes the new camino.
            halla_solo_path()
            camino = solopath
            lonreg = Len(longi)
            numfich = FreeFile()
            ' The folder of the chosen file is written back to record 41 so the next dialog starts
            ' there; the record is read first so its other fields are kept unchanged.
            FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
            FileGet(numfich, longi, 41)
            longi.cs3 = Trim(camino)
            FilePut(numfich, longi, 41)
            FileClose(numfich)
            nombre = ""
            ' Dir returns an empty string when the file does not exist, which selects between
            ' loading below and the warning further down.
            nombre = Dir(nomalzado2tot)
            If nombre <> "" Then
                ' The order matters: the file is read, the trace analysed, and only then is the
                ' grid filled.
                abrir_fichero_alza()
                analiza_trazado_alzado()
                rellenar_grid()
                Grupo2.Enabled = True
                ' The insert button image is looked up by the resource name held in AAboton.
                insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                insertar.ForeColor = Color.White
                Datagrid1.Enabled = True
                cancelar.Enabled = False
                cancelar.BackgroundImage = My.Resources.boto_3
                cancelar.ForeColor = Color.White
                GuardarToolStripMenuItem.Enabled = True
                GuardarComoToolStripMenuItem.Enabled = True
                ExportarToolStripMenuItem.Enabled = True
                ToolDXF.Enabled = True
                ToolEditar.Enabled = True
                ToolBorrar.Enabled = True
                TextPk.Enabled = True
                Textcota.Enabled = True
                ' Textkv stays disabled with fewer than five records, for example with totmedio =
                ' 4.
                If totmedio < 5 Then
                    Textkv.Enabled = False
                Else
                    Textkv.Enabled = True
                End If
                Textlongitud.Enabled = False
                Textpsale.Enabled = False
                color_casillas()
                oppkentra.Checked = True
                oplonentra.Enabled = True
            End If
            ' For a missing file a warning is built from frase10, the shown name and frase11,
            ' shown with type "A", and the handler ends without loading graphics.
            If nombre = "" Then
                resp = frase10 & " " & Trim(nombrefich.Text) & " " & frase11
                tipovia = "A"
                mensaje(resp, tipovia, frase0, respuesta)
                Exit Sub
            Else
                cargar_graficos()
            End If
        Else
            ' When the dialog is cancelled with fewer than four records, totregistro is set to -1.
            If totmedio < 4 Then
                totregistro = -1
            End If
        End If
    End Sub

    Private Sub GuardarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarToolStripMenuItem.Click
        rut_guardar()
    End Sub

    Private Sub GuardarComoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarComoToolStripMenuItem.Click
        rut_guardarcomo()
    End Sub

    ''' <summary>
    ''' Follows the same steps as opening, except that the chosen file goes through a format
    ''' converter and the converted result becomes the working file.
    ''' </summary>
    Private Sub ImportarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportarToolStripMenuItem.Click
        Dim nregis As Integer
        Dim longi As New regisconfig
        Grupo2.Enabled = True
        Dim lonreg As Integer = Len(longi)
        Dim numfich As Integer = FreeFile()
        FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
        FileGet(numfich, longi, 41)
        camino = Trim(longi.cs3)
        FileClose(numfich)
        If totmedio > 3 Then
            If cambios = True Then
                mensaje(frase7, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    cambios = False
                    rut_guardar()
                End If
            End If
            If cambios = False Then
                mensaje(frase22, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    rut_guardar()
                End If
            End If
            If fondoalzacargado Then
                mensaje(frase23, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    fondoalzacargado = False
                    alist.Clear()
                End If
            End If
        End If

        dialogoalza.FileName = ""
        dialogoalza.InitialDirectory = camino
        ' The order of the entries fixes the 1-based FilterIndex values tested below: 1 is CLIP
        ' and 12 is GEODIMETER 3D.
        dialogoalza.Filter = "CLIP|*.alz|ISPOL|*.ras;*.res|INROADS|*.xml;*.asc;*.txt;*.alz|MDT|*.ras|LANDXML|*.xml|TRIMBLE ROADS|*.rxl|MXROAD|*.txt|CARTOMAP|*.txt|PROTOPO|*.dat;*.per|HTRAZADO|*.sal|SIERRASOFT|*.gdx|GEODIMETER 3D|*#2"
        Dim nombre As String
        Dim resp As String
        Dim tipovia As String
        Dim resp1 As DialogResult = dialogoalza.ShowDialog()

        If resp1 = Windows.Forms.DialogResult.OK Then
            cerrar_alzado()
            calculadografalza = False
            nomalzado2tot = ""
            oppkentra.Checked = True
            totregistro = 0
            registroselec = 0
            Datagrid1.RowCount = 1

            FileClose(numfichmedio)
            cambios = False
            nomalzado2tot = dialogoalza.FileName
            nomantmenu = nomalzado2tot
            halla_solo_nom2()
            nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)
            nomantmenu = nomalzado2tot
            halla_solo_path()
            camino = solopath
            ' FilterIndex picks the converter; for example choosing the PROTOPO entry gives 9.
            Dim filtro3 As Integer = dialogoalza.FilterIndex
            lonreg = Len(longi)
            numfich = FreeFile()
            FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
            FileGet(numfich, longi, 41)
            longi.cs3 = Trim(camino)
            FilePut(numfich, longi, 41)
            FileClose(numfich)
            nombre = ""
            nombre = Dir(nomalzado2tot)
            If nombre <> "" Then
                ' Every converter is given the same destination, intermedio.mpl in the base
                ' folder.
                Dim desti As String = direccionbase & "\intermedio.mpl"
                Dim ori As String = nomalzado2tot
                Dim coment As String = ""
                If filtro3 = 1 Then
                    converalza_de_CLIP(ori, desti, nregis, coment)
                End If
                If filtro3 = 2 Then
                    converalza_de_ISPOL(ori, desti, nregis, coment)
                End If
                If filtro3 = 3 Then
                    converalza_de_INROADS(ori, desti, nregis, coment)
                End If
                If filtro3 = 4 Then
                    converalza_de_MDT(ori, desti, nregis, coment)
                End If
                If filtro3 = 5 Then
                    converalza_de_LANDXML(ori, desti, nregis, coment)
                End If
                If filtro3 = 6 Then
                    converalza_de_TRIMBLE(ori, desti, nregis, coment)
                End If
                If filtro3 = 7 Then
                    converalza_de_MXROAD(ori, desti, nregis, coment)
                End If
                If filtro3 = 8 Then
                    converalza_de_CARTOMAP(ori, desti, nregis, coment)
                End If
                If filtro3 = 9 Then
                    converalza_de_PROTOPO(ori, desti, nregis, coment)
                End If
                If filtro3 = 10 Then
                    converalza_de_HTRAZADO(ori, desti, nregis, coment)
                End If
                If filtro3 = 11 Then
                    converalza_de_SIERRASOFT(ori, desti, nregis, coment)
                End If
                If filtro3 = 12 Then
                    converalza_de_GEODIMETER3D(ori, desti, nregis, coment)
                End If
                ' totmedio takes nregis as it stands after the converter call; nregis is never
                ' assigned in this method, so it starts at 0.
                totmedio = nregis
                lonregmedio = Len(regmedioalza)
                numfichmedio = FreeFile()
                ' Reopens numfichmedio on the converted file with the record length of
                ' regmedioalza; the grid, export and DXF handlers read through this handle.
                FileOpen(numfichmedio, desti, OpenMode.Random, OpenAccess.ReadWrite, , lonregmedio)
                rellenar_grid()
                Grupo2.Enabled = True
                insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                insertar.ForeColor = Color.White
                Datagrid1.Enabled = True
                cancelar.Enabled = False
                cancelar.BackgroundImage = My.Resources.boto_3
                cancelar.ForeColor = Color.White
                GuardarToolStripMenuItem.Enabled = True
                GuardarComoToolStripMenuItem.Enabled = True
                ExportarToolStripMenuItem.Enabled = True
                ToolDXF.Enabled = True
                ToolEditar.Enabled = True
                ToolBorrar.Enabled = True
                TextPk.Enabled = True
                Textcota.Enabled = True
                If totmedio < 5 Then
                    Textkv.Enabled = False
                Else
                    Textkv.Enabled = True
                End If
                Textlongitud.Enabled = False
                Textpsale.Enabled = False
                color_casillas()
                oppkentra.Checked = True
                oplonentra.Enabled = True
            End If
            If nombre = "" Then
                resp = frase10 & " " & Trim(nombrefich.Text) & " " & frase11
                tipovia = "A"
                mensaje(resp, tipovia, frase0, respuesta)
                Exit Sub
            Else
                cargar_graficos()
            End If
        Else
            If totmedio < 4 Then
                totregistro = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports the working data through a format converter; nothing on the form is reset or
    ''' reloaded.
    ''' </summary>
    Private Sub ExportarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarToolStripMenuItem.Click
        dialogoguarda.FileName = ""
        dialogoguarda.InitialDirectory = camino
        ' This list has 11 entries and no MXROAD, so from 7 on the indexes differ from the import
        ' list: here 7 is CARTOMAP and 11 is GEODIMETER 3D.
        dialogoguarda.Filter = "CLIP|*.alz|ISPOL|*.ras|INROADS|*.xml|MDT|*.ras|LANDXML|*.xml|TRIMBLE ROADS|*.rxl|CARTOMAP|*.txt|PROTOPO|*.dat|HTRAZADO|*.sal|SIERRASOFT|*.gdx|GEODIMETER 3D|*#2"
        Dim resp1 As DialogResult = dialogoguarda.ShowDialog()
        If resp1 = Windows.Forms.DialogResult.OK Then
            nomalzado2tot = dialogoguarda.FileName
            nomantmenu = nomalzado2tot
            halla_solo_path()
            camino = solopath
            Dim filtro3 As Integer = dialogoguarda.FilterIndex
            Dim desti As String = direccionbase & "\intermedio.mpl"
            Dim ori As String = nomalzado2tot
            ' Each converter receives the open handle of the working file and its record count,
            ' along with the target path.
            Dim filtro2 As Integer = numfichmedio
            Dim nregis As Integer = totmedio
            Dim coment As String = ""
            If filtro3 = 1 Then
                converalza_a_CLIP(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 2 Then
                converalza_a_ISPOL(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 3 Then
                converalza_a_INROADS(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 4 Then
                converalza_a_MDT(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 5 Then
                converalza_a_LANDXML(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 6 Then
                converalza_a_TRIMBLE(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 7 Then
                converalza_a_CARTOMAP(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 8 Then
                converalza_a_PROTOPO(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 9 Then
                converalza_a_HTRAZADO(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 10 Then
                converalza_a_SIERRASOFT(ori, desti, filtro2, nregis, coment)
            End If
            If filtro3 = 11 Then
                converalza_a_GEODIMETER3D(ori, desti, filtro2, nregis, coment)
            End If
        End If
    End Sub

#End Region

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rut_salir()
    End Sub

    Private Sub ToolEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolEditar.Click
        rut_editar()
    End Sub

    Private Sub ToolBorrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBorrar.Click
        rut_borrar()
    End Sub

    ''' <summary>
    ''' Writes the working records and the loaded background into two temporary files in the base
    ''' folder, then opens the DXF dialog.
    ''' </summary>
    Private Sub ToolDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDXF.Click
        Dim resp As New Formdxf_alza
        Dim lonreg As Integer
        Dim numfich As Integer
        Dim i As Integer
        Dim x1 As Double, x2 As Double
        Dim y1 As Double, y2 As Double
        Dim longifon As New regisfondoalza
        Panel1.Focus()
        lonreg = Len(regmedioalza)
        numfich = FreeFile()
        FileOpen(numfich, direccionbase & "\intermedioDXF.maz", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
        ' Records 3 to totmedio are copied at the same record numbers; records 1 and 2 are not
        ' written to the DXF copy.
        For i = 3 To totmedio
            FileGet(numfichmedio, regmedioalza, i)
            FilePut(numfich, regmedioalza, i)
        Next
        ' totmedioalzadxf keeps the record count alongside the copied file.
        totmedioalzadxf = totmedio
        FileClose(numfich)
        '-----------------------------------------------------
        lonreg = Len(longifon)
        Dim numfich2 As Integer = FreeFile()
        FileOpen(numfich2, direccionbase & "\intermedioFondoDXF.fon", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
        ' Record 1 of the background file is a header whose secx1 holds the last record number
        ' used, 3 when no background segments are written.
        longifon.secx1 = 3
        FilePut(numfich2, longifon, 1)
        If fondoalzacargado Then
            If alistLongi.Count <> 0 Then
                ' Segments are written from record 4 on, so with two background segments they land
                ' in records 4 and 5, k ends at 5, and that value is stored back in the header.
                Dim k As Integer = 3
                For i = 0 To alistLongi.Count - 1
                    Dim fondoalzatemp As regisfondo = CType(alistLongi(i), regisfondo)
                    x1 = fondoalzatemp.fx1
                    y1 = fondoalzatemp.fy1
                    x2 = fondoalzatemp.fx2
                    y2 = fondoalzatemp.fy2
                    k = k + 1
                    longifon.secx1 = x1
                    longifon.secy1 = y1
                    longifon.secx2 = x2
                    longifon.secy2 = y2
                    FilePut(numfich2, longifon, k)
                Next
                FileGet(numfich2, longifon, 1)  'Coge el total de registros que hay en el regisfondo
                longifon.secx1 = k
                FilePut(numfich2, longifon, 1)  'y los vuelve a meter
            End If
        End If
        FileClose(numfich2)
        ' The DXF dialog is shown only after both temporary files have been closed.
        resp.ShowDialog()
    End Sub

    ''' <summary>
    ''' vcadena4 is set to "alzado" before the configuration dialog opens; afterwards zoom is reset
    ''' to 0 and the elevation is redrawn.
    ''' </summary>
    Private Sub ToolConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim resp As New FormCFG
        Panel1.Focus()
        vcadena4 = "alzado"
        resp.ShowDialog()
        zoom = 0 : dibuja_alzado()
    End Sub

    Private Sub ToolImportLongi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolImportLongi.Click
        Dim nombre As String = ""
        Dim longi As New regisconfig
        Dim resp As String = ""

        ' Makes MenuStrip1 the context menu of ventaalza and forces a layout pass on it.
        ventaalza.ContextMenuStrip = MenuStrip1
        ventaalza.ContextMenuStrip.PerformLayout()
        Dim minimo As Integer

    End Sub
End Class
