' Sets up the points replanning form on load and tears it down on exit. Load picks icon resource
' names from formatover, applies them and the background colour, and reads texts through
' leeretiqueta into tooltips and the frase strings. It then fills two two-column grids with
' captions and cell colours. Next it opens the intermediate random-access file and reads record 1
' to get the point count. It calls rutpasa_fich_array_parametros, rut_calcula_parametros and
' cargar_puntos in that order. salir_Click closes the same file through the shared numfichmedio
' number, so the file stays open for the whole life of the form.
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    'varibles per poder sortir


    Private Sub FormReplanProyec_Puntos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' j is the row index and i the column index in every Item(i, j) call below, because
        ' DataGridView.Item takes the column first and then the row.
        Dim j As Integer
        Dim i As Integer

        Dim regis_configur As regisconfig
        ' longitud receives the byte size of the regmedioplan record and is passed to FileOpen as
        ' the record length.
        Dim longitud As Integer

        regis_configur = New regisconfig

        'canvi d iatges depenet de la versio
        If formatover = 1 Then
            ' Only formatover values 1 and 2 set the AA names. With any other value the names keep
            ' whatever they held before, and the images below are loaded from those names.
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAlupamenos = "lupamenos-1"
            AAlupamas = "lupamas-1"
            AAlupatot = "lupatot-1"
            AAlupaventa = "lupaventa-1"
            AAmano = "mano-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAcentrar = "fletxa_centre-1"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If

        ' The second set uses the "-OEM" suffix for every name except AAcaptura2, which is the
        ' same in both branches.
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAfichero = "dataconvert-OEM"
            AAlupamenos = "lupamenos-OEM"
            AAlupamas = "lupamas-OEM"
            AAlupatot = "lupatot-OEM"
            AAlupaventa = "lupaventa-OEM"
            AAmano = "mano-OEM"
            AAconfigura = "configura-OEM"
            AADXF = "dxf-OEM"
            AAcentrar = "fletxa_centre-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If

        'disposar imatges damunt els botons
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ' ResourceManager.GetObject returns Nothing for a name it does not find, so an unknown
        ' name leaves a button without an image instead of raising an error. The four profile
        ' navigation buttons share the AAboton image as their background.
        ToolCentrar.Image = My.Resources.ResourceManager.GetObject(AAcentrar)
        ToolPrimerPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMenosPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMasPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolUltimoPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolZoomMenos.Image = My.Resources.ResourceManager.GetObject(AAlupamenos)
        ToolZoomMas.Image = My.Resources.ResourceManager.GetObject(AAlupamas)
        ToolZoomTot.Image = My.Resources.ResourceManager.GetObject(AAlupatot)
        ToolZoomVentana.Image = My.Resources.ResourceManager.GetObject(AAlupaventa)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolMedir.Image = My.Resources.ResourceManager.GetObject(AAmedir)

        ' The shared colorfons value colours both the form and TrackBar1, so the track bar blends
        ' into the form.
        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons

        ' From here to the intermediate file section every runtime error is skipped and the next
        ' statement runs. A missing label or a bad grid cell never stops the load.
        On Error Resume Next

        ' Every frase string is emptied first. If a later leeretiqueta call fails, Resume Next
        ' skips its assignment, and the string stays empty instead of keeping text from an earlier
        ' load.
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
        frase21 = ""
        frase22 = ""
        frase23 = ""
        frase24 = ""
        frase25 = ""
        frase26 = ""
        frase27 = ""
        frase28 = ""
        frase29 = ""

        ' //////////////// : llegim les etiquetes
        Me.Text = leeretiqueta("grafic_puntos", "me")
        ' Each text comes from leeretiqueta with a section name and a key. The window title, the
        ' grid headers and the ToolZoomVentana tip use the grafic_puntos section, and the other
        ' texts use replanproyec_puntos.
        graficgridpunt.Columns(0).HeaderText = leeretiqueta("grafic_puntos", "graficgridpunt_0")
        graficgridpunt.Columns(1).HeaderText = leeretiqueta("grafic_puntos", "graficgridpunt_1")

        ToolFichero.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolFichero")
        SalirToolStripMenuItem.Text = leeretiqueta("replanproyec_puntos", "SalirTool")

        'llegir etiquetes amb maneta toolstrip
        ToolStripLabel1.Text = leeretiqueta("replanproyec_puntos", "Label1")
        ToolCentrar.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolCentrar")
        ToolComboNP.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolComboNP")
        ToolPrimerPerfil.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolPrimerPerfil")
        ToolMenosPerfil.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolMenosPerfil")
        ToolMasPerfil.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolMasPerfil")
        ToolUltimoPerfil.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolUltimoPerfil")
        ToolZoomMenos.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_puntos", "ToolZoomVentana")
        ToolMedir.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolMedir")
        ToolDXF.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolDXF")
        ToolConfig.ToolTipText = leeretiqueta("replanproyec_puntos", "ToolConfig")

        ' These strings are stored in fields rather than shown at once. They are kept for use as
        ' grid captions and by other members of the class.
        frase0 = leeretiqueta("replanproyec_puntos", "frase0")
        frase1 = leeretiqueta("replanproyec_puntos", "frase1")
        frase2 = leeretiqueta("replanproyec_puntos", "frase2")
        frase3 = leeretiqueta("replanproyec_puntos", "frase3")
        frase4 = leeretiqueta("replanproyec_puntos", "frase4")
        frase5 = leeretiqueta("replanproyec_puntos", "frase5")
        frase6 = leeretiqueta("replanproyec_puntos", "frase6")
        frase7 = leeretiqueta("replanproyec_puntos", "frase7")
        frase8 = leeretiqueta("replanproyec_puntos", "frase8")
        frase9 = leeretiqueta("replanproyec_puntos", "frase9")
        frase10 = leeretiqueta("replanproyec_puntos", "frase10")


        frase12 = leeretiqueta("replanproyec_puntos", "frase12")
        frase13 = leeretiqueta("replanproyec_puntos", "frase13")
        frase14 = leeretiqueta("replanproyec_puntos", "frase14")
        frase15 = leeretiqueta("replanproyec_puntos", "frase15")

        ' frase16, frase17, frase18 and frase27 get two leading spaces. Three of them become the
        ' captions of the dark gray separator rows 3, 8 and 13, and the spaces indent those
        ' captions.
        frase16 = "  " + leeretiqueta("replanproyec_puntos", "frase16")
        frase17 = "  " + leeretiqueta("replanproyec_puntos", "frase17")
        frase18 = "  " + leeretiqueta("replanproyec_puntos", "frase18")

        frase19 = leeretiqueta("replanproyec_puntos", "frase19")
        frase20 = leeretiqueta("replanproyec_puntos", "frase20")
        frase21 = leeretiqueta("replanproyec_puntos", "frase21")
        frase22 = leeretiqueta("replanproyec_puntos", "frase22")
        frase23 = leeretiqueta("replanproyec_puntos", "frase23")
        frase24 = leeretiqueta("replanproyec_puntos", "frase24")
        frase25 = leeretiqueta("replanproyec_puntos", "frase25")
        frase26 = leeretiqueta("replanproyec_puntos", "frase26")
        frase27 = "  " + leeretiqueta("replanproyec_puntos", "frase27")
        frase28 = leeretiqueta("replanproyec_puntos", "frase28")
        frase29 = leeretiqueta("replanproyec_puntos", "frase29")

        ' Twenty rows gives indexes 0 to 19, and each one is filled below. Column 0 holds a
        ' caption on LightGray, and column 1 is left for a value on Lavender or LemonChiffon with
        ' blue text.
        graficgridpunt.RowCount = 20

        j = 0
        i = 0
        ' Row 0 shows the pattern used for each data row: the caption goes in column 0 and only
        ' styling goes in column 1.
        graficgridpunt.Item(i, j).Value = frase1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 0
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 1
        i = 0
        graficgridpunt.Item(i, j).Value = frase21
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 1
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 2
        i = 0
        graficgridpunt.Item(i, j).Value = frase19
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 2
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 3
        i = 0
        graficgridpunt.Item(i, j).Value = frase16
        graficgridpunt.Item(i, j).Style.BackColor = Color.DarkGray
        j = 3
        i = 1
        ' Separator rows put three spaces in column 1 and paint both cells DarkGray, which gives a
        ' solid band across the grid.
        graficgridpunt.Item(i, j).Value = "   "
        graficgridpunt.Item(i, j).Style.BackColor = Color.DarkGray

        j = 4
        i = 0
        ' Rows 4 to 6 and rows 9 to 11 repeat the same captions, frase4, frase5 and frase2, on
        ' LemonChiffon. Each group sits under its own separator.
        graficgridpunt.Item(i, j).Value = frase4
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 4
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 5
        i = 0
        graficgridpunt.Item(i, j).Value = frase5
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 5
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 6
        i = 0
        graficgridpunt.Item(i, j).Value = frase2
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 6
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 7
        i = 0
        graficgridpunt.Item(i, j).Value = frase3
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 7
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 8
        i = 0
        graficgridpunt.Item(i, j).Value = frase17
        graficgridpunt.Item(i, j).Style.BackColor = Color.DarkGray
        j = 8
        i = 1
        graficgridpunt.Item(i, j).Value = "   "
        graficgridpunt.Item(i, j).Style.BackColor = Color.DarkGray

        j = 9
        i = 0
        graficgridpunt.Item(i, j).Value = frase4
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 9
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 10
        i = 0
        graficgridpunt.Item(i, j).Value = frase5
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 10
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 11
        i = 0
        graficgridpunt.Item(i, j).Value = frase2
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 11
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.LemonChiffon
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 12
        i = 0
        graficgridpunt.Item(i, j).Value = frase22
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 12
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 13
        i = 0
        graficgridpunt.Item(i, j).Value = frase27
        graficgridpunt.Item(i, j).Style.BackColor = Color.DarkGray
        j = 13
        i = 1
        graficgridpunt.Item(i, j).Value = "   "
        graficgridpunt.Item(i, j).Style.BackColor = Color.DarkGray

        j = 14
        i = 0
        graficgridpunt.Item(i, j).Value = frase25
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 14
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 15
        i = 0
        graficgridpunt.Item(i, j).Value = frase26
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 15
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 16
        i = 0
        graficgridpunt.Item(i, j).Value = frase28
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 16
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 17
        i = 0
        graficgridpunt.Item(i, j).Value = frase23
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 17
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 18
        i = 0
        graficgridpunt.Item(i, j).Value = frase24
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 18
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        j = 19
        i = 0
        graficgridpunt.Item(i, j).Value = frase20
        graficgridpunt.Item(i, j).Style.BackColor = Color.LightGray
        j = 19
        i = 1
        graficgridpunt.Item(i, j).Style.BackColor = Color.Lavender
        graficgridpunt.Item(i, j).Style.ForeColor = Color.Blue

        ' DoEvents processes pending window messages, such as painting the grids just filled,
        ' before the file work starts. It can also run queued user input while Load is still in
        ' progress.
        Application.DoEvents()

        'passar a fisic:
        zoom = 0
        ' Drawing state is reset here. finalizar must start False because it is tested after
        ' cargar_puntos to decide whether the form exits at once.
        valorrueda = 0
        calculadografpunt = False
        finalizar = False

        'afegim camps al datagridview1 de perfil eix////////////////////////////////
        graficgridEje.RowCount = 7

        ' graficgridEje gets seven rows. Each row has a literal padded caption in column 0 and a
        ' colon in column 1, and these captions are not read through leeretiqueta.
        j = 0
        i = 0
        graficgridEje.Item(i, j).Value = " Tipo   "

        j = 0
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        j = 1
        i = 0
        graficgridEje.Item(i, j).Value = " PK     "

        j = 1
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        j = 2
        i = 0
        graficgridEje.Item(i, j).Value = " X      "

        j = 2
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        j = 3
        i = 0
        graficgridEje.Item(i, j).Value = " Y      "

        j = 3
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        j = 4
        i = 0
        graficgridEje.Item(i, j).Value = " Acimut "

        j = 4
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        j = 5
        i = 0
        graficgridEje.Item(i, j).Value = " Radio  "

        j = 5
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        j = 6
        i = 0
        graficgridEje.Item(i, j).Value = " Param. "

        j = 6
        i = 1
        graficgridEje.Item(i, j).Value = ":"

        ' ClearSelection removes the default highlight of the first cell, so no row looks selected
        ' when the grid is later shown.
        graficgridEje.ClearSelection()

        ' The grid is filled but left hidden, and Load does not make it visible.
        graficgridEje.Visible = False

        '/////////////////////////////////////////////////////////////

        'obrim fiche7ro mitjana eix en planta
        On Error GoTo 0
        ' Error trapping is off from here on, so a failure while opening or reading the file is
        ' raised to the caller of Load. Using the structure size as the record length means record
        ' n starts at byte (n - 1) × longitud. For example, with a 40-byte record, record 3 starts
        ' at byte 80.
        longitud = Len(regmedioplan)
        ' FreeFile returns a file number not in use. Keeping it in numfichmedio lets salir_Click
        ' close the same file.
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase + "\intermedio.mej", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        FileGet(numfichmedio, regmedioplan, 1)  ' We read 1 record from this file.

        ' The ppk field of record 1 is taken as the point count. CInt rounds a fractional value to
        ' the nearest integer, with ties going to the even number (12.5 gives 12). A value outside
        ' the Integer range fails, and that failure is raised.
        totmedioeje = CInt(regmedioplan.ppk)    'total de punts al final del fitxer

        'passar a fisic:
        rutpasa_fich_array_parametros() 'passem del fitxer al array el valor dels parametres del perfil eix

        ' The three calls run only after the file is open and totmedioeje has been set from record
        ' 1. The file-to-array copy comes first, so the calculation works on the loaded
        ' parameters.
        rut_calcula_parametros() 'calcula els parametres dels elements en planta i els passa al grid

        ' finalizar was set to False before these calls, so a True value at the test below can
        ' only come from one of them.
        cargar_puntos()

        ' When finalizar is True, it is cleared and the exit menu item's Click is raised through
        ' PerformClick. Exit Sub then skips the dinamicDist setup that a normal load ends with.
        If finalizar = True Then
            finalizar = False
            SalirToolStripMenuItem.PerformClick() 'simular que hem clicat sallir
            Exit Sub
        End If

        ' On a normal load, the dynamic distance label ends empty and hidden.
        dinamicDist.Text = ""
        dinamicDist.Visible = False

    End Sub
    'rutina de sortida franquicia i consultsa
    Private Sub salir_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The flag is cleared before the form goes away. The file opened in Load is then closed
        ' through the shared numfichmedio, which frees that file number.
        llamarepregrafpunt = False

        FileClose(numfichmedio)

        ' Hide removes the form from view at once. Close then raises the closing events, and a
        ' form shown without a dialog is disposed.
        Me.Hide()
        Me.Close()

    End Sub
End Class
