' Prepares this form when it loads and resets it when the user starts a new document. Load picks
' icon resource names by formatover, fills captions, tooltips and grid headers from leeretiqueta
' under the "edit_alzado" section, and caches the frase0 to frase25 messages that the New handler
' uses in prompts and in the default file name. Load opens the scratch file intermedio.mpl in
' Random mode, writes record 1 with apk set to 9 and sets totmedio to 3. New closes that handle
' and repeats those steps, so Load must have run first. New treats totmedio above 3 as work worth
' guarding with save prompts.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form


    Private Sub formentraalzaman_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' formatover chooses the icon set: 1 gives the numbered images and 2 the OEM ones. Any
        ' other value leaves the AA names as they were, and the GetObject calls below use those.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAeditar = "llapis-1"
            AAborrar = "editor_creu-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAimportLongi = "editor_curva-1"
            AAdeshacer = "undo-1"
            AArehacer = "do-1"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAfichero = "dataconvert-OEM"
            AAeditar = "llapis_OK-OEM"
            AAborrar = "editor_creu-OEM"
            AAconfigura = "configura-OEM"
            AADXF = "dxf-OEM"
            AAimportLongi = "editor_curva-OEM"
            AAdeshacer = "undo-OEM"
            AArehacer = "do-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If
        ' GetObject looks each resource up by the name chosen above; a name with no matching
        ' resource returns Nothing, so that button shows no image.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ToolEditar.Image = My.Resources.ResourceManager.GetObject(AAeditar)
        ToolBorrar.Image = My.Resources.ResourceManager.GetObject(AAborrar)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolImportLongi.Image = My.Resources.ResourceManager.GetObject(AAimportLongi)
        ToolDeshacer.Image = My.Resources.ResourceManager.GetObject(AAdeshacer)
        ToolRehacer.Image = My.Resources.ResourceManager.GetObject(AArehacer)
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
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
        ' Each text comes from leeretiqueta, keyed by the "edit_alzado" section and a per-control
        ' key.
        Me.Text = leeretiqueta("edit_alzado", "me")
        grupo3.Text = leeretiqueta("edit_alzado", "grupo3")
        Label6.Text = leeretiqueta("edit_alzado", "Label6")
        Grupo2.Text = leeretiqueta("edit_alzado", "Grupo2")
        opkv.Text = leeretiqueta("edit_alzado", "opkv")
        oplongitud.Text = leeretiqueta("edit_alzado", "oplongitud")
        oppsale.Text = leeretiqueta("edit_alzado", "oppsale")
        Label1.Text = leeretiqueta("edit_alzado", "Label1")
        Label7.Text = leeretiqueta("edit_alzado", "Label7")
        Label2.Text = leeretiqueta("edit_alzado", "Label2")
        Label3.Text = leeretiqueta("edit_alzado", "Label3")
        Label4.Text = leeretiqueta("edit_alzado", "Label4")
        Label5.Text = leeretiqueta("edit_alzado", "Label5")
        insertar.Text = leeretiqueta("edit_alzado", "insertar")
        cancelar.Text = leeretiqueta("edit_alzado", "cancelar")
        Datagrid1.Columns(0).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_0")
        Datagrid1.Columns(1).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_1")
        Datagrid1.Columns(2).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_2")
        Datagrid1.Columns(3).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_3")
        Datagrid1.Columns(4).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_4")
        Datagrid1.Columns(5).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_5")
        Datagrid1.Columns(6).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_6")
        Datagrid1.Columns(7).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_7")
        Datagrid1.Columns(8).HeaderText = leeretiqueta("edit_alzado", "Datagrid1_8")

        ToolFichero.ToolTipText = leeretiqueta("edit_alzado", "ToolFichero")
        NuevoToolStripMenuItem.Text = leeretiqueta("edit_alzado", "NuevoTool")
        AbrirToolStripMenuItem.Text = leeretiqueta("edit_alzado", "AbrirTool")
        GuardarToolStripMenuItem.Text = leeretiqueta("edit_alzado", "GuardarTool")
        GuardarComoToolStripMenuItem.Text = leeretiqueta("edit_alzado", "GuardarComoTool")
        ImportarToolStripMenuItem.Text = leeretiqueta("edit_alzado", "ImportarTool")
        ExportarToolStripMenuItem.Text = leeretiqueta("edit_alzado", "ExportarTool")
        SalirToolStripMenuItem.Text = leeretiqueta("edit_alzado", "SalirTool")
        ToolEditar.ToolTipText = leeretiqueta("edit_alzado", "ToolEditar")
        ToolBorrar.ToolTipText = leeretiqueta("edit_alzado", "ToolBorrar")
        ToolDXF.ToolTipText = leeretiqueta("edit_alzado", "ToolDXF")
        ToolConfig.ToolTipText = leeretiqueta("edit_alzado", "ToolConfig")

        ToolImportLongitudinal.ToolTipText = leeretiqueta("edit_alzado", "ToolImportLongi")
        AñadirLonToolStrip.Text = leeretiqueta("edit_alzado", "AñadirLonTool")
        SubstituirLonToolStrip.Text = leeretiqueta("edit_alzado", "SubstituirLonTool")
        EliminarLonToolStrip.Text = leeretiqueta("edit_alzado", "EliminarLonTool")
        AñadirLongitudinalToolStripMenuItem.Text = leeretiqueta("edit_alzado", "AñadirLonTool")
        SubstituirLongitudinalToolStripMenuItem.Text = leeretiqueta("edit_alzado", "SubstituirLonTool")
        EliminarLongitudinalToolStripMenuItem.Text = leeretiqueta("edit_alzado", "EliminarLonTool")
        CancelarToolStripMenuItem.Text = leeretiqueta("edit_alzado", "CancelarToolStrip")

        frase0 = leeretiqueta("edit_alzado", "frase0")
        frase1 = leeretiqueta("edit_alzado", "frase1")
        frase2 = leeretiqueta("edit_alzado", "frase2")
        frase3 = leeretiqueta("edit_alzado", "frase3")
        frase4 = leeretiqueta("edit_alzado", "frase4")
        frase5 = leeretiqueta("edit_alzado", "frase5")
        frase6 = leeretiqueta("edit_alzado", "frase6")
        frase7 = leeretiqueta("edit_alzado", "frase7")
        frase8 = leeretiqueta("edit_alzado", "frase8")
        frase9 = leeretiqueta("edit_alzado", "frase9")
        frase10 = leeretiqueta("edit_alzado", "frase10")
        frase11 = leeretiqueta("edit_alzado", "frase11")
        frase12 = leeretiqueta("edit_alzado", "frase12")
        frase13 = leeretiqueta("edit_alzado", "frase13")
        frase14 = leeretiqueta("edit_alzado", "frase14")
        frase15 = leeretiqueta("edit_alzado", "frase15")
        frase16 = leeretiqueta("edit_alzado", "frase16")
        frase17 = leeretiqueta("edit_alzado", "frase17")
        frase18 = leeretiqueta("edit_alzado", "frase18")
        frase19 = leeretiqueta("edit_alzado", "frase19")
        frase20 = leeretiqueta("edit_alzado", "frase20")
        frase21 = leeretiqueta("edit_alzado", "frase21")
        frase22 = leeretiqueta("edit_alzado", "frase22")
        frase23 = leeretiqueta("edit_alzado", "frase23")
        frase24 = leeretiqueta("edit_alzado", "frase24")
        frase25 = leeretiqueta("edit_alzado", "frase25")

        ' These overwrite the texts just read for the Grupo2 and insertar keys, so the form opens
        ' showing frase2 and frase1 instead.
        Grupo2.Text = frase2
        insertar.Text = frase1
        ' Entry group, grid and Cancel start disabled; the New handler enables Grupo2 when a
        ' document is started.
        Grupo2.Enabled = False
        Datagrid1.Enabled = False
        cancelar.Enabled = False
        grupo4.Enabled = True 'textpk
        grupo5.Enabled = False  'filtro
        modoeditar = False
        cambios = False
        ' totregistro -1 and totmedio 3 form the empty state that New restores and that its
        ' totmedio > 3 test compares against.
        totregistro = -1
        totmedio = 3
        contamat = 0
        opkv.Checked = True
        oppkentra.Checked = True
        oplonentra.Enabled = False


        'preparo el fichero mediox
        lonregmedio = Len(regmedioalza)
        ' FreeFile gives an unused file number. Records are Len(regmedioalza) bytes long, so every
        ' FilePut or FileGet on this handle must use that structure.
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonregmedio)
        ' Record 1 is written with apk = 9 before any data, and totmedio restarts at 3; New
        ' repeats these exact steps after reopening the file.
        regmedioalza.apk = 9
        FilePut(numfichmedio, regmedioalza, 1)
        totmedio = 3

        Datagrid1.Enabled = False
        GuardarToolStripMenuItem.Enabled = False
        GuardarComoToolStripMenuItem.Enabled = False
        ExportarToolStripMenuItem.Enabled = False
        ToolDXF.Enabled = False
        ToolEditar.Enabled = False
        ToolBorrar.Enabled = False
        nombrefich.Text = " "
        nomalzado2tot = ""
        ' Zero offsets, unit scales and zoom 0 start the drawing with no transform.
        increx = 0
        xmin = 0
        increy = 0
        ymin = 0
        escalax = 1
        escalay = 1
        zoom = 0
        color_casillas()
        salirclosed = False
        directodobleclick = False
        ventaalza.BorderStyle = BorderStyle.None

        ' Reads the current culture's decimal separator once, at load, into sep.
        sep = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator

        ' The four text/info pairs of the status strip start hidden and empty.
        ToolText1.Visible = False
        ToolInfo1.Visible = False
        ToolInfo1.Text = ""
        ToolText2.Visible = False
        ToolInfo2.Visible = False
        ToolInfo2.Text = ""
        ToolText3.Visible = False
        ToolInfo3.Visible = False
        ToolInfo3.Text = ""
        ToolText4.Visible = False
        ToolInfo4.Visible = False
        ToolInfo4.Text = ""

        dinamicDist.Text = ""
        dinamicDist.Visible = False

        ' At load only the Add entry of the longitudinal toolbar menu is visible.
        SubstituirLonToolStrip.Visible = False
        EliminarLonToolStrip.Visible = False
    End Sub


    ''' <summary>
    ''' Starts a new document. It first offers to save or drop the current work when totmedio shows
    ''' entries, then resets the grid and the scratch file and names the document from the
    ''' configured folder.
    ''' </summary>
    Private Sub NuevoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NuevoToolStripMenuItem.Click
        Dim reg1conf As Data_Convert.Modul_variables.regisconfig
        Dim lr1conf, numficheroconf As Integer
        ' Record 41 of dataconvert.cfg supplies the folder in field cs3; the file is opened and
        ' closed around this single read.
        lr1conf = Len(reg1conf)
        numficheroconf = FreeFile()
        FileOpen(numficheroconf, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lr1conf)
        FileGet(numficheroconf, reg1conf, 41)
        camino = Trim(reg1conf.cs3)
        FileClose(numficheroconf)

        ' Prompts appear only when totmedio has grown past the 3 set at load.
        If totmedio > 3 Then
            If cambios Then
                ' respuesta 6 saves and 8 abandons the New. Any other answer goes on to the
                ' background check with the changes unsaved, because cambios stays True and skips
                ' the next prompt.
                mensaje(frase7, "SNC", frase0, respuesta)
                If respuesta = 6 Then
                    ' recienguardado is cleared before saving, so a cancelled Save As leaves it
                    ' False and abandons the New, keeping the profile.
                    recienguardado = False
                    rut_guardar()
                    If recienguardado = False Then Exit Sub
                    ' The jump skips the remaining prompts, including the background one, so after
                    ' a successful save a loaded background is kept.
                    GoTo continuar
                ElseIf respuesta = 8 Then
                    Exit Sub
                End If
            End If

            ' Unchanged work that was never saved still gets a prompt. recienguardado is already
            ' False here, so the check after rut_guardar tells whether the save went through.
            If cambios = False And recienguardado = False Then
                mensaje(frase22, "SNC", frase0, respuesta)
                If respuesta = 6 Then
                    rut_guardar()
                    If recienguardado = False Then Exit Sub
                    GoTo continuar
                ElseIf respuesta = 8 Then
                    Exit Sub
                End If
            End If

            ' Answer 6 drops the loaded background and clears alist, 8 cancels the New, and any
            ' other answer keeps the background.
            If fondoalzacargado Then
                mensaje(frase23, "SNC", frase0, respuesta)
                If respuesta = 6 Then
                    fondoalzacargado = False
                    alist.Clear()
                ElseIf respuesta = 8 Then
                    Exit Sub
                End If
            End If
        End If

continuar:
        ' desactivamos la opcio de "Guardar" y "Guardar como"
        GuardarToolStripMenuItem.Enabled = False
        GuardarComoToolStripMenuItem.Enabled = False
        ExportarToolStripMenuItem.Enabled = False

        ' From here on the previous document is discarded; the menus that need a document stay
        ' disabled until something is entered.
        cerrar_alzado()
        calculadografalza = False
        nomalzado2tot = ""
        totregistro = 0
        registroselec = 0
        Datagrid1.RowCount = 1

        ' The handle from Load is closed and the same file reopened under a fresh FreeFile number.
        ' Random mode keeps the existing bytes, so only the rewritten record 1 and totmedio = 3
        ' mark the file as empty.
        FileClose(numfichmedio)
        cambios = False
        ' No separator is inserted, so camino must already end with one. For example, with frase24
        ' = "perfil", the name is camino & "perfil.maz".
        nomalzado2tot = camino & Trim(frase24) & ".maz"
        nomantmenu = nomalzado2tot  'Path y nombre del alzado2 en disco definitivo para sustituir
        halla_solo_nom2()
        ' Drops the last four characters, the length of ".maz", so "perfil.maz" shows as "perfil".
        ' solonom must hold at least four characters, or Mid raises an error for the negative
        ' length.
        nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)

        'preparo el fichero mediox
        lonregmedio = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonregmedio)
        regmedioalza.apk = 9
        FilePut(numfichmedio, regmedioalza, 1)
        totmedio = 3


        ' Unlike at load, the entry group is enabled and the cursor is placed in TextPk, ready for
        ' the first point.
        Grupo2.Enabled = True
        insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        insertar.ForeColor = Color.White
        cancelar.Enabled = False      'Cancelar
        cancelar.BackgroundImage = My.Resources.boto_3
        cancelar.ForeColor = Color.White
        TextPk.Enabled = True
        Textcota.Enabled = True
        ' Only TextPk and Textcota accept input at first; the other three boxes stay disabled.
        Textkv.Enabled = False
        Textlongitud.Enabled = False
        Textpsale.Enabled = False
        color_casillas()
        TextPk.Focus()
        Datagrid1.Enabled = False
        grupo5.Enabled = False   'desactivamos el filtro
        oppkentra.Checked = True   'Pk de entrada
        ' totregistro ends at -1, the same empty value Load sets, overriding the 0 assigned above.
        totregistro = -1
        ' The drawing is redrawn last, after every reset value is in place.
        cargar_graficos()
    End Sub

End Class
