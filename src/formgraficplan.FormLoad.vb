' Prepares the plan-view form when it loads. It chooses a set of toolbar image resource names from
' formatover and applies them, then makes sure the configuration file can be opened. It reads the
' caption, tooltips and message strings through leeretiqueta and lays out three two-column grids
' from those strings. It then resets the view state and, when opened from convereje or
' repregrafplan, runs the loader that matches modelofin before fitting the view. Order matters:
' the frase strings must be read before the grids use them, and finalizar must be reset before the
' loaders run, because they may set it.
Imports OpenNETCF.IO.Serial
Imports System.Math


Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Most of the variables written here, such as the AA names, frase0 to frase28, zoom and the
    ''' cxx and cyy coordinates, are declared outside this method, so the values set here are what
    ''' the rest of the class reads.
    ''' </summary>
    Private Sub formgraficplan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Integer
        Dim y As Integer
        Dim RespuestaS As New regisconfig
        Dim ll As Integer
        Dim archtextconfig As Integer
        ' Only formatover values 1 and 2 assign resource names. Any other value leaves the AA
        ' variables as they already were before GetObject is called with them.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAlupamenos = "lupamenos-1"
            AAlupamas = "lupamas-1"
            AAlupatot = "lupatot-1"
            AAlupaventa = "lupaventa-1"
            AAmano = "mano-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If
        ' The OEM set changes every image name except the two capture names. AAcaptura uses a
        ' different picture and AAcaptura2 is the same in both sets.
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
            AAmedir = "medir-OEM"

            AAcaptura = "fletxa_centre-1"
            AAcaptura2 = "seleccio_punt-2"
        End If
        ' ResourceManager.GetObject returns Nothing for a name it does not find, so a missing
        ' resource leaves the button without an image instead of failing. The four profile
        ' navigation buttons share AAboton as a BackgroundImage, while the other buttons get their
        ' picture through Image.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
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
        ' The form and the track bar share colorfons so the slider blends into the form
        ' background.
        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons
        ' Len of a regisconfig instance gives the record length needed to open the file in Random
        ' mode. Opening with ReadWrite creates the file if it does not exist, and it is closed
        ' again at once, so the only effect is that the file exists. Any error here reaches the
        ' caller, because On Error Resume Next is not active yet.
        ll = Len(RespuestaS)
        archtextconfig = FreeFile()
        FileOpen(archtextconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , ll)
        FileClose(archtextconfig)

        ' From here to the end of the method, a failing statement is skipped. This includes errors
        ' that come back from the loader routines and from leeretiqueta, and execution carries on
        ' with the next line.
        On Error Resume Next
        ' The strings are cleared first because an assignment that fails under Resume Next is
        ' skipped. A label that cannot be read then stays empty instead of keeping text from an
        ' earlier load.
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
        '----------------------------------------------------------

        Me.Text = leeretiqueta("grafic_planta", "me")
        ' Column 0 of graficgridplan holds field names and column 1 holds their values. Both
        ' headers come from the grafic_planta label section.
        graficgridplan.Columns(0).HeaderText = leeretiqueta("grafic_planta", "graficgridplan_0")
        graficgridplan.Columns(1).HeaderText = leeretiqueta("grafic_planta", "graficgridplan_1")
        ToolFichero.ToolTipText = leeretiqueta("grafic_planta", "ToolFichero")
        SalirToolStripMenuItem.Text = leeretiqueta("grafic_planta", "SalirTool")
        ToolComboPK.ToolTipText = leeretiqueta("grafic_planta", "ToolComboPK")
        ToolPrimerPerfil.ToolTipText = leeretiqueta("grafic_planta", "ToolPrimerPerfil")
        ToolMenosPerfil.ToolTipText = leeretiqueta("grafic_planta", "ToolMenosPerfil")
        ToolMasPerfil.ToolTipText = leeretiqueta("grafic_planta", "ToolMasPerfil")
        ToolUltimoPerfil.ToolTipText = leeretiqueta("grafic_planta", "ToolUltimoPerfil")
        ToolZoomMenos.ToolTipText = leeretiqueta("grafic_planta", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("grafic_planta", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("grafic_planta", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_planta", "ToolZoomVentana")
        ToolMedir.ToolTipText = leeretiqueta("grafic_planta", "ToolMedir")
        ToolConfig.ToolTipText = leeretiqueta("grafic_planta", "ToolConfig")
        ToolDXF.ToolTipText = leeretiqueta("grafic_planta", "ToolDXF")
        ImportarCartografíaDeFondoToolStripMenuItem.Text = leeretiqueta("grafic_planta", "ImportarCartoTool")
        ExportarDXFtoolMenu.Text = leeretiqueta("grafic_planta", "ExportarCartoTool")

        ' Only some of these strings feed the grids below (frase1 to frase12, frase27 and
        ' frase28). The rest are kept for messages shown elsewhere in the class.
        frase0 = leeretiqueta("grafic_planta", "frase0")
        frase1 = leeretiqueta("grafic_planta", "frase1")
        frase2 = leeretiqueta("grafic_planta", "frase2")
        frase3 = leeretiqueta("grafic_planta", "frase3")
        frase4 = leeretiqueta("grafic_planta", "frase4")
        frase5 = leeretiqueta("grafic_planta", "frase5")
        frase6 = leeretiqueta("grafic_planta", "frase6")
        frase7 = leeretiqueta("grafic_planta", "frase7")
        frase8 = leeretiqueta("grafic_planta", "frase8")
        frase9 = leeretiqueta("grafic_planta", "frase9")
        frase10 = leeretiqueta("grafic_planta", "frase10")
        frase11 = leeretiqueta("grafic_planta", "frase11")
        frase12 = leeretiqueta("grafic_planta", "frase12")
        frase13 = leeretiqueta("grafic_planta", "frase13")
        frase14 = leeretiqueta("grafic_planta", "frase14")
        frase15 = leeretiqueta("grafic_planta", "frase15")
        frase16 = leeretiqueta("grafic_planta", "frase16")
        frase17 = leeretiqueta("grafic_planta", "frase17")
        frase18 = leeretiqueta("grafic_planta", "frase18")
        frase19 = leeretiqueta("grafic_planta", "frase19")
        frase20 = leeretiqueta("grafic_planta", "frase20")
        frase21 = leeretiqueta("grafic_planta", "frase21")
        frase22 = leeretiqueta("grafic_planta", "frase22")
        frase23 = leeretiqueta("grafic_planta", "frase23")
        frase24 = leeretiqueta("grafic_planta", "frase24")
        frase25 = leeretiqueta("grafic_planta", "frase25")
        frase26 = leeretiqueta("grafic_planta", "frase26")
        frase27 = leeretiqueta("grafic_planta", "frase27")
        frase28 = leeretiqueta("grafic_planta", "frase28")

        '----------------------------------------------------------
        convereje.graficplan2.Enabled = False
        ' The graficplan2 and graficplan3 entries on both convereje and repregraf are disabled.
        ' Nothing in this method enables them again.
        convereje.graficplan3.Enabled = False
        repregraf.graficplan2.Enabled = False
        repregraf.graficplan3.Enabled = False

        'define afegueix mes diferents documents de textT1,T2,T3 etc-----------------------------
        graficgridplan.RowCount = 14
        ' The layout uses 14 rows. Rows 1 and 6 are the start and end headings, with a blank
        ' DarkGray value cell, so they act as separators. Rows 0 and 11 to 13 use DarkGray for the
        ' field name, while the LightGray rows describe the start point or the end point. Value
        ' cells get blue text on Lavender, or on LemonChiffon for the X and Y coordinate rows.
        y = 0
        x = 0
        ' The type row's value cell gets only styling here. Its value is left for whatever fills
        ' the grid later.
        graficgridplan.Item(x, y).Value = frase1 'TIPUS
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 0
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 1
        x = 0
        graficgridplan.Item(x, y).Value = frase3 'INICI
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 1
        x = 1
        ' Spaces instead of an empty value make the heading row look like a solid DarkGray band,
        ' with no editable-looking value cell.
        graficgridplan.Item(x, y).Value = "    "
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 2
        x = 0
        graficgridplan.Item(x, y).Value = frase2 'P.K.
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 2
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 3
        x = 0
        graficgridplan.Item(x, y).Value = frase10 'AZIMUT
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 3
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 4
        x = 0
        ' The coordinate rows (4, 5, 9 and 10) use LemonChiffon so the X and Y values stand out
        ' from the other Lavender value cells.
        graficgridplan.Item(x, y).Value = frase4 'X INICI
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 4
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.LemonChiffon
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 5
        x = 0
        graficgridplan.Item(x, y).Value = frase5 'Y INICI
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 5
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.LemonChiffon
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 6
        x = 0
        graficgridplan.Item(x, y).Value = frase6 'FINAL
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 6
        x = 1
        graficgridplan.Item(x, y).Value = "     "
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 7
        x = 0
        ' Rows 7 and 8 use the same labels as rows 2 and 3 (P.K. and azimuth), under the end
        ' heading instead of the start one.
        graficgridplan.Item(x, y).Value = frase2 'P.K.
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 7
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 8
        x = 0
        graficgridplan.Item(x, y).Value = frase10 'AZIMUT
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 8
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 9
        x = 0
        graficgridplan.Item(x, y).Value = frase7 'X FINAL
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 9
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.LemonChiffon
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 10
        x = 0
        graficgridplan.Item(x, y).Value = frase8 'Y FINAL
        graficgridplan.Item(x, y).Style.BackColor = Color.LightGray
        y = 10
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.LemonChiffon
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 11
        x = 0
        ' Length, radius and parameter describe the whole element rather than one end, so their
        ' names use DarkGray like the headings instead of LightGray.
        graficgridplan.Item(x, y).Value = frase9 'LONGITUD
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 11
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 12
        x = 0
        graficgridplan.Item(x, y).Value = frase11 'RADI
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 12
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue
        y = 13
        x = 0
        graficgridplan.Item(x, y).Value = frase12 'PARÀMETRE
        graficgridplan.Item(x, y).Style.BackColor = Color.DarkGray
        y = 13
        x = 1
        graficgridplan.Item(x, y).Style.BackColor = Color.Lavender
        graficgridplan.Item(x, y).Style.ForeColor = Color.Blue

        'define afegueix mes diferents documents de carto-----------------------------
        graficgridcarto.RowCount = 5
        ' The cartography grid has five rows: name, type, X, Y and Z. Column 0 holds the padded
        ' name and column 1 holds only a ":" separator, ready for values added later. The grid
        ' starts hidden.
        y = 0
        x = 0
        graficgridcarto.Item(x, y).Value = " " & frase28 'NOM CARTO
        y = 0
        x = 1
        graficgridcarto.Item(x, y).Value = ":"
        y = 1
        x = 0
        graficgridcarto.Item(x, y).Value = " " & frase27 'NOM TIPOLOGIA
        y = 1
        x = 1
        graficgridcarto.Item(x, y).Value = ":"
        y = 2
        x = 0
        graficgridcarto.Item(x, y).Value = " X      "
        y = 2
        x = 1
        graficgridcarto.Item(x, y).Value = ":"
        y = 3
        x = 0
        graficgridcarto.Item(x, y).Value = " Y      "
        y = 3
        x = 1
        graficgridcarto.Item(x, y).Value = ":"
        y = 4
        x = 0
        graficgridcarto.Item(x, y).Value = " Z      "
        y = 4
        x = 1
        graficgridcarto.Item(x, y).Value = ":"
        ' Clearing the selection means that no cell appears highlighted when the grid is shown
        ' later.
        graficgridcarto.ClearSelection()
        graficgridcarto.Visible = False

        'define afegueix mes diferents documents de eje-----------------------------
        graficgridEje.RowCount = 7
        ' Unlike the other two grids, the axis grid uses fixed Spanish labels instead of
        ' leeretiqueta. Each label is padded to eight characters so the ":" column lines up. This
        ' grid also starts hidden.
        y = 0
        x = 0
        graficgridEje.Item(x, y).Value = " Tipo   "
        y = 0
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        y = 1
        x = 0
        graficgridEje.Item(x, y).Value = " PK     "
        y = 1
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        y = 2
        x = 0
        graficgridEje.Item(x, y).Value = " X      "
        y = 2
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        y = 3
        x = 0
        graficgridEje.Item(x, y).Value = " Y      "
        y = 3
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        y = 4
        x = 0
        graficgridEje.Item(x, y).Value = " Acimut "
        y = 4
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        y = 5
        x = 0
        graficgridEje.Item(x, y).Value = " Radio  "
        y = 5
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        y = 6
        x = 0
        graficgridEje.Item(x, y).Value = " Param. "
        y = 6
        x = 1
        graficgridEje.Item(x, y).Value = ":"
        graficgridEje.ClearSelection()
        graficgridEje.Visible = False


        'actiualitza els events en temps real-----------------------------
        Application.DoEvents()
        ' DoEvents lets pending paint and input messages run before the long loading step. The
        ' zoom, wheel, cursor and capture coordinates are then zeroed and both flags cleared, so
        ' each load starts from a fresh view whatever the previous use of the form left behind.
        zoom = 0
        valorrueda = 0
        coordenadax = 0
        coordenaday = 0
        cxx3 = 0
        cyy3 = 0
        cxx4 = 0
        cyy4 = 0
        calculadografpla = False
        finalizar = False

        ' The model data is loaded only when one of the two calling flags is set; otherwise the
        ' form opens with empty data. Matching uses the exact modelofin text, and a name with no
        ' branch loads nothing. Both Geodimeter 2D and 3D go to the same routine.
        If llamaconvereje = True Or llamarepregrafplan = True Then
            If modelofin = "DATACONVERT" Then
                modelo_Data_Convert()
            End If
            If modelofin = "MDT" Then
                modelo_MDT()
            End If
            If modelofin = "CLIP" Then
                modelo_CLIP()
            End If
            If modelofin = "ISPOL" Then
                modelo_ISPOL()
            End If
            If modelofin = "INROADS" Then
                modelo_INROADS()
            End If
            If modelofin = "LANDXML" Then
                modelo_LANDXML()
            End If
            If modelofin = "GOOGLE EARTH" Then
                modelo_GOOGLE()
            End If
            If modelofin = "CARTOMAP" Then
                modelo_CARTOMAP()
            End If
            If modelofin = "HTRAZADO" Then
                modelo_HTRAZADO()
            End If
            If modelofin = "PROTOPO" Then
                modelo_PROTOPO()
            End If
            If modelofin = "SIERRASOFT" Then
                modelo_SIERRASOFT()
            End If
            If modelofin = "GEODIMETER CU-ROAD 2D" Or modelofin = "GEODIMETER CU-ROAD 3D" Then
                modelo_GEODIMETER_3D()
            End If
            If modelofin = "SPECTRA PRECISION FOCUS2" Then
                modelo_FOCUS2()
            End If
        End If

        ' The Trimble models also require the job file name to have the matching extension. For
        ' example, a nomjobtot ending in "eje.rxl" gives Mid(..., Len - 3, 4) = ".rxl", which
        ' UCase turns into ".RXL". That satisfies the ROADS branch, so the extension check ignores
        ' case.
        If (llamaconvereje = True Or llamarepregrafplan = True) And (modelofin = "TRIMBLE ROADS (RXL/DC)" Or modelofin = "TRIMBLE TUNEL (TXL)") Then
            If modelofin = "TRIMBLE ROADS (RXL/DC)" And UCase(Mid(nomjobtot, Len(nomjobtot) - 3, 4)) = ".RXL" Then
                modelo_trimble_RXL_TXL()
            End If
            If modelofin = "TRIMBLE TUNEL (TXL)" And UCase(Mid(nomjobtot, Len(nomjobtot) - 3, 4)) = ".TXL" Then
                modelo_trimble_RXL_TXL()
            End If
        End If
        ' A loader that sets finalizar asks for the form to close. The flag is reset and the exit
        ' menu item's Click handler is triggered, but the lines after this still run.
        If finalizar = True Then
            finalizar = False
            SalirToolStripMenuItem.PerformClick()
        End If
        ' The view is fitted only after the loaders have filled the data. After that, ventaplan is
        ' shown and the four info label pairs and the distance readout are hidden and emptied, so
        ' no value from an earlier session remains visible.
        rut_zoomdespla()
        ventaplan.Visible = True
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


    End Sub

End Class
