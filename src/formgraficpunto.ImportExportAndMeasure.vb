' Handles background cartography import, point export to DXF and interactive measuring on the
' point plot window. Import reads the last DXF path from record 8 of the random-access
' dataconvert.cfg, runs the file dialog through the shared vcadena globals, loads the drawing into
' alist and writes the chosen path back to the same record. Export writes every measured point
' into intermedioDXF.mpu from record 4 onward and then opens Formdxf_pun. The accionmom code
' selects which temporary rubber-band shape is drawn. Snapping searches both the points and the
' background line endpoints.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    Private Sub ImportarCartografíaDeFondoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImportarCartografíaDeFondoToolStripMenuItem.Click
        Dim sustcarg As String = ""
        Dim cargarfondo As Boolean

        ' When a background is already loaded, the reply code decides the action: 6 adds to the
        ' current drawing, 7 replaces it and 8 cancels.
        If fondoplantacargado = True Then
            mensaje(frase19, "ASC", frase0, respuesta)
            If respuesta = 6 Then
                cargarfondo = True
                sustcarg = "añadir"
            End If
            If respuesta = 7 Then
                cargarfondo = True
                sustcarg = "sustituir"
            End If
            If respuesta = 8 Then
                cargarfondo = False
                Exit Sub
            End If
        Else
            cargarfondo = True
            sustcarg = "añadir"
        End If

        Dim lon0 As Integer, fichconf As Integer
        Dim vaciotipo As regisconfig
        Dim namefichDXFconf As String
        Dim nombrefichP As String = ""

        ' The record length of the config file is the size of regisconfig, so the FileGet with
        ' record number 8 reads the fixed slot where field cs3 holds the last DXF location.
        lon0 = Len(vaciotipo)
        fichconf = FreeFile()
        FileOpen(fichconf, direccionbase & "\dataconvert.cfg", OpenMode.Random, , , lon0)
        FileGet(fichconf, vaciotipo, 8)
        namefichDXFconf = Trim(vaciotipo.cs3)
        FileClose(fichconf)

        Panel1.Focus()
        ' The selection form takes its inputs through vcadena1 to vcadena5. On return, vcadena3
        ' holds the chosen file name and vcadena4 holds the value that is saved back to the
        ' config.
        vcadena1 = "  " & frase17
        vcadena2 = frase18
        vcadena3 = namefichDXFconf
        vcadena4 = "dibujo(.dxf)|*.dxf"
        vcadena5 = "abrir"
        FormSelec_nom.ShowDialog()

        namefichDXFconf = Trim(vcadena4)
        nombrefichP = Trim(vcadena3)
        ' An empty name means the dialog was cancelled, so nothing is loaded and the config is
        ' left unchanged.
        If nombrefichP = "" Then
            Exit Sub
        End If

        ' The list is cleared only when replacing, so with "añadir" the new DXF entities are
        ' appended to the existing ones.
        If sustcarg = "sustituir" Then
            alist.Clear()
        End If

        nomfondotot = Trim(nombrefichP)
        ToolProceso1.Text = frase23
        ' DoEvents lets the status text repaint before the load blocks the UI thread.
        Application.DoEvents()
        cargar_fondoDXF()
        fondoplantacargado = True
        dibuja_puntos()
        ToolProceso1.Text = ""
        Application.DoEvents()

        lon0 = Len(vaciotipo)
        fichconf = FreeFile()
        FileOpen(fichconf, direccionbase & "\dataconvert.cfg", OpenMode.Random, , , lon0)
        ' Record 8 is read again before it is written, so the other fields in that record keep
        ' their stored values and only cs3 changes.
        FileGet(fichconf, vaciotipo, 8)
        vaciotipo.cs3 = namefichDXFconf
        FilePut(fichconf, vaciotipo, 8)
        FileClose(fichconf)
    End Sub

    Private Sub ExportarDXFtoolMenu_Click(sender As System.Object, e As System.EventArgs) Handles ExportarDXFtoolMenu.Click
        Dim formdxfpun As New Formdxf_pun
        Dim vaciotipo As regismediopuntos
        Dim lon0 As Integer, fichmedpun As Integer, rec As Integer

        Panel1.Focus()
        If fondoplantacargado = True Then
            ' The DXF export form reads this flag to learn whether a background drawing is
            ' present.
            vcadena1 = "fondoplantacargadoSI"
        Else
            vcadena1 = "fondoplantacargadoNO"
        End If

        lon0 = Len(vaciotipo)
        fichmedpun = FreeFile()
        FileOpen(fichmedpun, direccionbase & "\intermedioDXF.mpu", OpenMode.Random, , , lon0)
        For rec = 1 To totmedio
            vaciotipo.nnpunto = matnomcod(rec, 0)
            vaciotipo.ncodic = matnomcod(rec, 1)
            vaciotipo.ncoorx = matvalxyz(rec, 0)
            vaciotipo.ncoory = matvalxyz(rec, 1)
            vaciotipo.ncoorz = matvalxyz(rec, 2)
            ' Point n is stored in record n+3, so records 1 to 3 are not written here. With 10
            ' points the data occupies records 4 to 13, and totmediopundxf becomes 13, the last
            ' record number.
            FilePut(fichmedpun, vaciotipo, rec + 3)
        Next
        totmediopundxf = totmedio + 3
        FileClose(fichmedpun)
        formdxfpun.ShowDialog()

    End Sub

    Private Sub rut_dibuja_NoPermanentes()
        Dim lx0 As Single, ly0 As Single
        Dim mlx1 As Single, mly1 As Single
        Dim lx1 As Single, ly1 As Single, lx2 As Single, ly2 As Single
        Dim aux As Single
        Dim momangcent As Double

        If accionmom = 2010 Then
            'Modo real
            lx1 = (cxx2mom - xmin) * escala + increx
            ' Screen Y is flipped: y = Height - 3 - increy - (cy - ymin)*escala, so larger world Y
            ' values appear higher on the panel.
            ly1 = -((cyy2mom - ymin) * escala + increy + 3 - ventapunt.Height)
            lx2 = (cxx3mom - xmin) * escala + increx
            ly2 = -((cyy3mom - ymin) * escala + increy + 3 - ventapunt.Height)
            ' The corners are swapped so that the rectangle starts at its top-left corner with
            ' non-negative sizes. lx0 holds the height and ly0 the width, which is why they are
            ' passed as (ly0, lx0).
            If lx2 < lx1 Then
                aux = lx2
                lx2 = lx1
                lx1 = aux
            End If
            If ly2 < ly1 Then
                aux = ly2
                ly2 = ly1
                ly1 = aux
            End If
            lx0 = ly2 - ly1
            ly0 = lx2 - lx1
            ' Refresh erases the previous temporary shape before the new one is drawn with gmom.
            ventapunt.Refresh()
            gmom.DrawRectangle(pmom, lx1, ly1, ly0, lx0)
        End If
        If accionmom = 2012 Then
            'modo real
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            lx1 = (cxx2mom - xmin) * escala + increx
            ly1 = -((cyy2mom - ymin) * escala + increy + 3 - ventapunt.Height)
            lx2 = (cxx3mom - xmin) * escala + increx
            ly2 = -((cyy3mom - ymin) * escala + increy + 3 - ventapunt.Height)
            mlx1 = cyy3mom - cyy2mom
            mly1 = cxx3mom - cxx2mom
            halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, momangcent)
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            ventapunt.Refresh()
            gmom.DrawLine(pmom, lx1, ly1, lx2, ly2)
            ' The readouts show ΔX, ΔY, the centesimal angle and the distance. From (0,0) to (3,4)
            ' they read 3.000, 4.000, the angle and 5.000.
            ToolInfo1.Text = Format((mly1), "0.000")
            ToolInfo2.Text = Format((mlx1), "0.000")
            ToolInfo3.Text = Format((momangcent), "0.0000")
            ToolInfo4.Text = Format((distanciamedida), "0.000")
        End If
    End Sub

    Private Sub ToolCaptura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click
        If capturar = False Then
            capturar = True
            ' The toggle swaps the icon, loaded by resource name, to reflect the current capture
            ' state.
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If
    End Sub

    Private Sub rut_buscarextremo_puntos_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double, ByRef tipoextrem As String)
        'devuelve el punto extremo más cercano al lugar donde se hace click con el ratón
        Dim rec As Integer
        Dim distanciacompa, distanciamenor As Double
        Dim recmenor As Integer, recordmenor As Integer
        Dim mtipoindice As String
        Dim mlx1, mly1, mlz1 As Double
        Dim mlx2, mly2, mlz2 As Double
        Dim opcprovi As String = ""

        ' 99999 acts as both the starting distance and the "nothing found" result. Candidates
        ' farther away than that are never chosen.
        Xextrem = 99999
        Yextrem = 99999
        distanciacompa = 99999
        distanciamenor = 99999
        recmenor = 0
        recordmenor = -1
        For rec = 1 To totmedio
            mlx1 = matvalxyz(rec, 0)
            mly1 = matvalxyz(rec, 1)
            distanciacompa = Math.Sqrt((coordenadax - mlx1) ^ 2 + (coordenaday - mly1) ^ 2)
            ' The comparison is strict, so on equal distances the earlier candidate wins, and
            ' measured points are checked before the background.
            If distanciacompa < distanciamenor Then
                distanciamenor = distanciacompa
                recmenor = rec
                opcprovi = "puntos"
            End If
        Next
        ' Background endpoints are considered only while the background is shown, and only for
        ' "recta" entities, where both ends fx1/fy1 and fx2/fy2 are tested.
        If enseñafondo = True Then
            If alist.Count <> 0 Then
                For rec = 0 To alist.Count - 1
                    'Encontrar el tipo de dibujo
                    elemento = alist(rec)
                    mtipoindice = elemento.ftipo
                    mlx1 = elemento.fx1
                    mly1 = elemento.fy1
                    mlz1 = elemento.fz1
                    mlx2 = elemento.fx2
                    mly2 = elemento.fy2
                    mlz2 = elemento.fz2
                    If mtipoindice = "recta" Then
                        distanciacompa = Math.Sqrt((coordenadax - mlx1) ^ 2 + (coordenaday - mly1) ^ 2)
                        If distanciacompa < distanciamenor Then
                            distanciamenor = distanciacompa
                            recordmenor = rec
                            opcprovi = "fondo1"
                        End If
                        distanciacompa = Math.Sqrt((coordenadax - mlx2) ^ 2 + (coordenaday - mly2) ^ 2)
                        If distanciacompa < distanciamenor Then
                            distanciamenor = distanciacompa
                            recordmenor = rec
                            opcprovi = "fondo2"
                        End If
                    End If
                Next
            End If
        End If


        ' The world distance is scaled to pixels and compared with Npixels. With escala 2 and a
        ' nearest distance of 4, the value 8 snaps only if Npixels is above 8.
        If escala * Math.Abs(distanciamenor) < Npixels Then
            If opcprovi = "puntos" Then
                Xextrem = matvalxyz(recmenor, 0)
                Yextrem = matvalxyz(recmenor, 1)
                ' tipoextrem is "p" for a measured point and "f" for a background endpoint. When
                ' nothing is in range it keeps the caller's value.
                tipoextrem = "p"
            End If

            If opcprovi = "fondo1" Then
                elemento = alist(recordmenor)
                Xextrem = elemento.fx1
                Yextrem = elemento.fy1
                tipoextrem = "f"
            End If

            If opcprovi = "fondo2" Then
                elemento = alist(recordmenor)
                Xextrem = elemento.fx2
                Yextrem = elemento.fy2
                tipoextrem = "f"
            End If
        Else
            Xextrem = 99999
            Yextrem = 99999
        End If
    End Sub

    Private Sub rut_deshabilitar_acciones()
        ' Only the measuring modes 1012 and 2012 are reset. Other accionmom values keep their
        ' state and UI.
        If accionmom = 1012 Or accionmom = 2012 Then
            dinamicDist.Visible = False
            accionmom = 0
            ToolProceso1.Text = ""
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

            ventapunt.Cursor = Cursors.Default
            ' The refresh repaints the panel without the temporary measurement line.
            ventapunt.Refresh()
        End If
    End Sub

End Class
