' Sets up an elevation chart window and tears it down again. On load it picks toolbar icon
' resource names from formatover, applies the images and the background colour, and fills the
' caption, grid headers, tooltips and the frase strings through leeretiqueta. It then disables
' graficalza2 and graficalza3 on convereje and repregraf, builds a 13-row two-column grid from
' frase1 to frase13, and, only when llamaconvereje or llamarepregrafalza is set, runs the model
' routine chosen by modelofin. salir_Click undoes that shared state: it clears both flags, closes
' file number numfichmedio and re-enables the four graficalza entries.
Imports System.Drawing.Drawing2D
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The labels must be read before the grid is filled, because the grid's first column takes its
    ''' text from frase1 to frase13 and the final error message uses frase0.
    ''' </summary>
    Private Sub Formgraficalza_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' veg is the column index and vef the row index, since DataGridView.Item takes the column
        ' first and the row second.
        Dim veg As Integer
        Dim vef As Integer

        Dim resls As regisconfig
        ' Stays empty unless the error handler stores the first failure's description; it is
        ' tested at the end to decide whether to warn.
        Dim errcarga As String = ""

        '--------------------------------
        ' dades del format en que es mostra el software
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
            AAcartolongi = "editor_curva-1"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If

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
            AAcartolongi = "editor_curva-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            ' Both formats give AAcaptura2 the same name, and nothing in this handler reads
            ' AAcaptura or AAcaptura2.
            AAcaptura2 = "seleccio_punt-2"
        End If

        ' These assignments run before the error trap is set, so a failure here is not collected
        ' into errcarga. GetObject returns Object, which is converted implicitly to an Image.
        ToolFichero.Image = (My.Resources.ResourceManager.GetObject(AAfichero))
        ' The four profile navigation buttons share the same background resource, and their icons
        ' are left as they are.
        ToolPrimerPerfil.BackgroundImage = (My.Resources.ResourceManager.GetObject(AAboton))
        ToolMenosPerfil.BackgroundImage = (My.Resources.ResourceManager.GetObject(AAboton))
        ToolMasPerfil.BackgroundImage = (My.Resources.ResourceManager.GetObject(AAboton))
        ToolUltimoPerfil.BackgroundImage = (My.Resources.ResourceManager.GetObject(AAboton))

        ToolZoomMenos.Image = (My.Resources.ResourceManager.GetObject(AAlupamenos))
        ToolZoomMas.Image = (My.Resources.ResourceManager.GetObject(AAlupamas))

        ToolZoomTot.Image = (My.Resources.ResourceManager.GetObject(AAlupatot))
        ToolZoomVentana.Image = (My.Resources.ResourceManager.GetObject(AAlupaventa))

        ToolConfig.Image = (My.Resources.ResourceManager.GetObject(AAconfigura))
        ToolDXF.Image = (My.Resources.ResourceManager.GetObject(AADXF))
        ToolMedir.Image = (My.Resources.ResourceManager.GetObject(AAmedir))
        ToolLongitudinal.Image = (My.Resources.ResourceManager.GetObject(AAcartolongi))


        '--------------------------------

        Me.BackColor = colorfons

        TrackBar1.BackColor = colorfons

        ' Every statement after this point carries on past a failure, so a label that cannot be
        ' read or a model routine that fails leaves the form open with whatever was set up to
        ' then. The first failure is shown to the user once loading ends.
        On Error GoTo fallocarga

        ' Clearing first means that, under Resume Next, a label whose read fails leaves its frase
        ' empty instead of keeping a value from an earlier load.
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

        ' Each call passes the group "grafic_alzado" and a key named after the control or variable
        ' being filled.
        Me.Text = leeretiqueta("grafic_alzado", "me")

        graficgridalza.Columns.Item(0).HeaderText = leeretiqueta("grafic_alzado", "graficgridalza_0")
        graficgridalza.Columns.Item(1).HeaderText = leeretiqueta("grafic_alzado", "graficgridalza_1")

        ToolComboPK.ToolTipText = leeretiqueta("grafic_alzado", "ToolComboPK")
        ToolPrimerPerfil.ToolTipText = leeretiqueta("grafic_alzado", "ToolPrimerPerfil")
        ToolMenosPerfil.ToolTipText = leeretiqueta("grafic_alzado", "ToolMenosPerfil")
        ToolMasPerfil.ToolTipText = leeretiqueta("grafic_alzado", "ToolMasPerfil")
        ToolUltimoPerfil.ToolTipText = leeretiqueta("grafic_alzado", "ToolUltimoPerfil")

        ToolZoomMenos.ToolTipText = leeretiqueta("grafic_alzado", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("grafic_alzado", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("grafic_alzado", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_alzado", "ToolZoomVentana")

        ToolMedir.ToolTipText = leeretiqueta("grafic_alzado", "ToolMedir")
        ToolDXF.ToolTipText = leeretiqueta("grafic_alzado", "ToolDXF")
        ToolConfig.ToolTipText = leeretiqueta("grafic_alzado", "ToolConfig")

        ' Of the strings read here, this handler uses only frase0 to frase13; frase14 to frase27
        ' are only stored.
        frase0 = leeretiqueta("grafic_alzado", "frase0")
        frase1 = leeretiqueta("grafic_alzado", "frase1")
        frase2 = leeretiqueta("grafic_alzado", "frase2")
        frase3 = leeretiqueta("grafic_alzado", "frase3")
        frase4 = leeretiqueta("grafic_alzado", "frase4")
        frase5 = leeretiqueta("grafic_alzado", "frase5")
        frase6 = leeretiqueta("grafic_alzado", "frase6")
        frase7 = leeretiqueta("grafic_alzado", "frase7")
        frase8 = leeretiqueta("grafic_alzado", "frase8")
        frase9 = leeretiqueta("grafic_alzado", "frase9")
        frase10 = leeretiqueta("grafic_alzado", "frase10")
        frase11 = leeretiqueta("grafic_alzado", "frase11")
        frase12 = leeretiqueta("grafic_alzado", "frase12")
        frase13 = leeretiqueta("grafic_alzado", "frase13")
        frase14 = leeretiqueta("grafic_alzado", "frase14")
        frase15 = leeretiqueta("grafic_alzado", "frase15")
        frase16 = leeretiqueta("grafic_alzado", "frase16")
        frase17 = leeretiqueta("grafic_alzado", "frase17")
        frase18 = leeretiqueta("grafic_alzado", "frase18")
        frase19 = leeretiqueta("grafic_alzado", "frase19")
        frase20 = leeretiqueta("grafic_alzado", "frase20")
        frase21 = leeretiqueta("grafic_alzado", "frase21")
        frase22 = leeretiqueta("grafic_alzado", "frase22")
        frase23 = leeretiqueta("grafic_alzado", "frase23")
        frase24 = leeretiqueta("grafic_alzado", "frase24")
        frase25 = leeretiqueta("grafic_alzado", "frase25")
        frase26 = leeretiqueta("grafic_alzado", "frase26")
        frase27 = leeretiqueta("grafic_alzado", "frase27")

        ' These stay disabled while the window is open; salir_Click is the only code here that
        ' sets them back to True.
        convereje.graficalza2.Enabled = False
        convereje.graficalza3.Enabled = False
        repregraf.graficalza2.Enabled = False
        repregraf.graficalza3.Enabled = False

        ' RowCount must be set before the cells are addressed; rows 0 to 12 are used below, and
        ' any higher index would fail.
        graficgridalza.RowCount = 13
        vef = 0
        veg = 0
        ' Row 0 has a DarkGray label, but its value cell is styled like a data cell. Rows 7 and 10
        ' are the ones darkened across both columns.
        graficgridalza.Item(veg, vef).Value = frase1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.DarkGray

        vef = 0
        veg = 1
        ' Value cells are only styled here; their contents are not set by this handler.
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 1
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase2
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 1
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue


        vef = 2
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase3
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 2
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 3
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase4
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 3
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 4
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase5
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 4
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 5
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase6
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 5
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 6
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase7
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 6
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue


        ' Row 7 acts as a section separator: both cells are DarkGray, and the value column holds
        ' four spaces instead of staying empty.
        vef = 7
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase8
        graficgridalza.Item(veg, vef).Style.BackColor = Color.DarkGray

        vef = 7
        veg = 1
        graficgridalza.Item(veg, vef).Value = "    "
        graficgridalza.Item(veg, vef).Style.BackColor = Color.DarkGray

        vef = 8
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase9
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 8
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 9
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase10
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 9
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        ' Row 10 is the second separator and follows the same pattern as row 7.
        vef = 10
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase11
        graficgridalza.Item(veg, vef).Style.BackColor = Color.DarkGray

        vef = 10
        veg = 1
        graficgridalza.Item(veg, vef).Value = "    "
        graficgridalza.Item(veg, vef).Style.BackColor = Color.DarkGray

        vef = 11
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase12
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 11
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        vef = 12
        veg = 0
        graficgridalza.Item(veg, vef).Value = frase13
        graficgridalza.Item(veg, vef).Style.BackColor = Color.LightGray

        vef = 12
        veg = 1
        graficgridalza.Item(veg, vef).Style.BackColor = Color.Lavender
        graficgridalza.Item(veg, vef).Style.ForeColor = Color.Blue

        ' Lets the form handle pending window messages, such as painting the grid just built,
        ' before the model routines run.
        Application.DoEvents()

        ' The zoom and wheel values restart at 0 on every load, whatever state an earlier display
        ' left them in.
        zoom = 0
        valorrueda = 0

        ' Each modelofin string is compared exactly and the strings differ, so at most one routine
        ' runs. If nothing matches, the grid keeps only its labels.
        If llamaconvereje = True Or llamarepregrafalza = True Then
            ' The colon puts the call on the same line, while the If stays a block form closed by
            ' the End If below.
            If modelofin = "DATACONVERT" Then : modelo_Data_Convert()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "MDT" Then : modelo_MDT()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "CLIP" Then : modelo_CLIP()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "ISPOL" Then : modelo_ISPOL()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "INROADS" Then : modelo_INROADS()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "LANDXML" Then : modelo_LANDXML()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "CARTOMAP" Then : modelo_CARTOMAP()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "HTRAZADO" Then : modelo_HTRAZADO()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "GEODIMETER CU-ROAD 3D" Then : modelo_GEODIMETER_3D()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "PROTOPO" Then : modelo_PROTOPO()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "SIERRASOFT" Then : modelo_SIERRASOFT()
            End If
            '----------------------------------------------------------------------------------------
            If modelofin = "SPECTRA PRECISION FOCUS2" Then : modelo_FOCUS2()
            End If
            '----------------------------------------------------------------------------------------
        End If

        ' The two Trimble model names are chosen by file extension rather than by name alone, and
        ' both extensions lead to the same routine.
        If llamaconvereje = True Or llamarepregrafalza = True Then

            If modelofin = "TRIMBLE ROADS (RXL/DC)" Or modelofin = "TRIMBLE TUNEL (TXL)" Then
                ' Mid$ from Len minus 3 for 4 characters takes the last four: "job.rxl" has length
                ' 7, so it starts at 4 and gives ".rxl", which UCase turns into ".RXL". A
                ' nomjobtot shorter than four characters gives a start of zero or less, which
                ' raises an error that the handler records before carrying on.
                If UCase(Mid$(nomjobtot, Len(nomjobtot) - 3, 4)) = ".RXL" Then : modelo_trimble_RXL_TXL()
                End If
                If UCase(Mid$(nomjobtot, Len(nomjobtot) - 3, 4)) = ".TXL" Then : modelo_trimble_RXL_TXL()
                End If
            End If
        End If


        ' These are reset after the model routines, so the four info boxes and the distance label
        ' always start hidden and empty, whatever those routines set.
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

        ' Reports only the first failure, once, after everything else has run, passing frase0 and
        ' respuesta to mensaje.
        If errcarga <> "" Then mensaje(errcarga, "A", frase0, respuesta)
        ' Keeps the normal path from falling through into the error handler below.
        Exit Sub
fallocarga:
        ' Later failures are not recorded, because errcarga is only written while it is still
        ' empty.
        If errcarga = "" Then errcarga = Err.Description
        ' Continues at the statement after the one that failed, which is why the rest of the load
        ' still runs.
        Resume Next
    End Sub

    Private Sub salir_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' FileClose takes a parameter array of file numbers, so this one-element array closes only
        ' the file numbered numfichmedio.
        Dim gf() As Integer
        ' Clearing both flags means a later load does not run the model routines unless a caller
        ' sets a flag again.
        llamarepregrafalza = False
        llamaconvereje = False
        ReDim gf(0)
        gf(0) = numfichmedio
        FileClose(gf)
        ' Re-enables the entries that the load handler disabled.
        convereje.graficalza2.Enabled = True
        convereje.graficalza3.Enabled = True
        repregraf.graficalza2.Enabled = True
        repregraf.graficalza3.Enabled = True

        ' The window is hidden before it is closed.
        Me.Hide()
        Me.Close()
    End Sub

End Class
