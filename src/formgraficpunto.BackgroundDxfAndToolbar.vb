' Reads a DXF drawing into alist as background line segments and texts, and runs the point
' viewer's toolbar: stepping through points, centering, zooming, measuring, configuring and
' exiting. cargar_fondoDXF reads the ENTITIES section pair by pair and turns POLYLINE, LWPOLYLINE,
' TEXT and COTA/COTAS inserts into regisfondo records. ToolDXF_Click writes the current points to
' an intermediate random-access file, shows the import dialog, reloads the background and stores
' the chosen directory in the configuration file. The navigation buttons only change ToolComboNP's
' selection; its SelectedIndexChanged handler then loads that point into the form's fields and
' recenters the view through ToolCentrar. The handlers talk through form fields such as zoom,
' accionmom and the view limits, set before each dibuja_puntos call.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    'datos DXF

    Private Sub cargar_fondoDXF()
        ' One record is filled and passed to alist.Add for each segment or text; the fields are
        ' set again before each Add, except the closing LWPOLYLINE segment, which keeps the type,
        ' width, text and color of the segment added just before it.
        Dim reg As New regisfondo
        ' dgrosor and dcolor keep their values across entities, so an entity without its own group
        ' 370 or 62 takes the width or color read earlier in the file.
        Dim dgrosor As Double
        Dim dcolor As Integer
        ' dx1/dy1 hold the start of the next segment and dx2/dy2 its end; after each segment the
        ' end becomes the new start.
        Dim dx1 As Double, dx2 As Double, dy1 As Double, dy2 As Double
        Dim cont As Integer
        Dim aa1 As String, aa2 As String
        Dim primervertice As Boolean
        Dim cerrada As Boolean
        ' px0/py0 keep the first vertex so a closed polyline can be joined back to it.
        Dim px0 As Double, py0 As Double

        Dim canalfondo As Integer = FreeFile()
        FileOpen(canalfondo, nomfondotot, OpenMode.Input)

        Cursor.Current = Cursors.WaitCursor

        ' Lines are skipped until one reads exactly ENTITIES; from there the file is read as pairs
        ' of lines, a group code and then its value. Without that line the loop runs to the end of
        ' file and nothing is added.
        While Not EOF(canalfondo)
            lineatxt = LineInput(canalfondo)
            If lineatxt = "ENTITIES" Then
                ' A pair that does not start a handled entity falls through to siguiente and is
                ' dropped, which is how unknown entities and leftover groups are skipped.
                Do While Not (EOF(canalfondo))
                    aa1 = LineInput(canalfondo)
                    aa2 = LineInput(canalfondo)
' Jumping here re-tests the pair already in aa1/aa2 without reading more lines; inner loops use it
' when the 0 group they just consumed starts the next entity, which would otherwise be lost.
otraentidad:
                    'fin
                    If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                        FileClose(canalfondo)
                        GoTo otro
                    End If
                    'polilinia cerrada
                    If Trim(aa1) = "0" And aa2 = "POLYLINE" Then
                        primervertice = True
                        cerrada = False

                        Do While Not EOF(canalfondo)
                            aa1 = LineInput(canalfondo)
                            aa2 = LineInput(canalfondo)
                            'fin
                            If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                FileClose(canalfondo)
                                GoTo otro
                            End If
                            ' At SEQEND dx1/dy1 hold the last vertex, so a closed polyline gets
                            ' its segment back to the first one.
                            If Trim(aa1) = "0" And aa2 = "SEQEND" Then
                                If cerrada = True Then
                                    reg.ftipo = "recta"
                                    reg.fx1 = dx1
                                    reg.fy1 = dy1
                                    reg.fx2 = px0
                                    reg.fy2 = py0
                                    reg.fgrosor = dgrosor
                                    reg.ftexto = ""
                                    reg.fnumcolor = dcolor
                                    alist.Add(reg)
                                End If
                                GoTo siguiente
                            End If
                            ' Any 370 pair inside the polyline, from the header or a vertex,
                            ' replaces the width used for the following segments.
                            If Trim(aa1) = "370" Then
                                dgrosor = CDbl(Val(aa2))
                            End If
                            ' Only the 70 group read before the first vertex counts as the closed
                            ' flag; bit 1 decides, so 1 or 9 means closed and 0 or 8 open.
                            If Trim(aa1) = "70" And primervertice = True Then
                                cerrada = ((CInt(Val(aa2)) And 1) = 1)
                            End If
                            ' The first vertex only stores its point; each later vertex adds the
                            ' segment from the previous point when its group 70 is read. Example:
                            ' closed vertices (0,0), (10,0), (10,5) give (0,0)-(10,0),
                            ' (10,0)-(10,5), and at SEQEND (10,5)-(0,0).
                            If Trim(aa1) = "0" And aa2 = "VERTEX" Then
                                Do While Not EOF(canalfondo)
                                    aa1 = LineInput(canalfondo)
                                    aa2 = LineInput(canalfondo)
                                    If Trim(aa1) = "62" Then dcolor = CInt(Val(aa2))
                                    ' The first vertex leaves this loop as soon as its 20 arrives,
                                    ' so its remaining groups are read by the outer POLYLINE loop.
                                    If Trim(aa1) = "10" And primervertice = True Then
                                        dx1 = CDbl(Val(aa2))
                                    End If
                                    If Trim(aa1) = "20" And primervertice = True Then
                                        dy1 = CDbl(Val(aa2))
                                        px0 = dx1
                                        py0 = dy1
                                        primervertice = False
                                        Exit Do
                                    End If
                                    If Trim(aa1) = "10" And primervertice = False Then
                                        dx2 = CDbl(Val(aa2))
                                    End If
                                    If Trim(aa1) = "20" And primervertice = False Then
                                        dy2 = CDbl(Val(aa2))
                                    End If
                                    If Trim(aa1) = "70" And primervertice = False Then
                                        reg.ftipo = "recta"
                                        reg.fx1 = dx1
                                        reg.fy1 = dy1
                                        reg.fx2 = dx2
                                        reg.fy2 = dy2
                                        reg.fgrosor = dgrosor
                                        reg.ftexto = ""
                                        reg.fnumcolor = dcolor
                                        alist.Add(reg)
                                        dx1 = dx2
                                        dy1 = dy2
                                        Exit Do
                                    End If
                                Loop
                            End If
                        Loop
                    End If
                    'polilinia
                    If Trim(aa1) = "0" And aa2 = "LWPOLYLINE" Then
                        Dim cont3 As Integer
                        cerrada = False
                        Do While Not EOF(canalfondo)
                            aa1 = LineInput(canalfondo)
                            aa2 = LineInput(canalfondo)
                            'fin
                            If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                FileClose(canalfondo)
                                GoTo otro
                            End If
                            ' A 0 group before group 90 means the entity has ended, so the new one
                            ' is handled at otraentidad.
                            If Trim(aa1) = "0" Then
                                GoTo otraentidad   'hay un dos ceros
                            End If
                            If Trim(aa1) = "62" Then dcolor = CInt(Val(aa2))
                            ' Vertex reading starts only after group 90, so the closed flag in
                            ' group 70 is seen only when it follows 90.
                            If Trim(aa1) = "90" Then
                                cont3 = CInt(Val(aa2))
                                Do While Not EOF(canalfondo)
                                    aa1 = LineInput(canalfondo)
                                    aa2 = LineInput(canalfondo)
                                    If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                        FileClose(canalfondo)
                                        GoTo otro
                                    End If
                                    If Trim(aa1) = "0" Then
                                        primervertice = True
                                        GoTo otraentidad
                                    End If
                                    ' Bit 1 of the flag in group 70 marks a closed polyline.
                                    If Trim(aa1) = "70" Then cerrada = ((CInt(Val(aa2)) And 1) = 1)

                                    ' The pair after the first 10 is taken as its Y without
                                    ' checking its group code.
                                    If Trim(aa1) = "10" Then
                                        dx1 = CDbl(Val(aa2))
                                        aa1 = LineInput(canalfondo)
                                        aa2 = LineInput(canalfondo)
                                        dy1 = CDbl(Val(aa2))
                                        px0 = dx1
                                        py0 = dy1
                                        ' cont counts vertices read; each 20 adds one, so when
                                        ' cont equals cont3 the last segment is in. Example: cont3
                                        ' = 4, closed, vertices A to D: AB at 2, BC at 3, CD at 4,
                                        ' then DA and a jump to siguiente.
                                        cont = 1
                                        Do While Not EOF(canalfondo)
                                            aa1 = LineInput(canalfondo)
                                            aa2 = LineInput(canalfondo)
                                            If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                                FileClose(canalfondo)
                                                GoTo otro
                                            End If
                                            If Trim(aa1) = "0" Then
                                                primervertice = True
                                                GoTo otraentidad
                                            End If
                                            ' An X alone waits for its Y; the segment is added on
                                            ' its 20, and other pairs (width, bulge) are skipped.
                                            If Trim(aa1) = "10" Then
                                                dx2 = CDbl(Val(aa2))
                                                Continue Do
                                            End If
                                            If Trim(aa1) = "20" Then
                                                dy2 = CDbl(Val(aa2))
                                            Else
                                                Continue Do
                                            End If
                                            cont = cont + 1
                                            reg.ftipo = "recta"
                                            reg.fx1 = dx1
                                            reg.fy1 = dy1
                                            reg.fx2 = dx2
                                            reg.fy2 = dy2
                                            ' LWPOLYLINE segments get a fixed width of 10 instead
                                            ' of a group 370 value.
                                            reg.fgrosor = 10
                                            reg.ftexto = ""
                                            reg.fnumcolor = dcolor
                                            alist.Add(reg)

                                            dx1 = dx2
                                            dy1 = dy2
                                            ' A closed polyline adds the segment from its last vertex
                                            ' back to the first.
                                            If cont = cont3 And cerrada = True Then
                                                reg.fx1 = dx1
                                                reg.fy1 = dy1
                                                reg.fx2 = px0
                                                reg.fy2 = py0
                                                alist.Add(reg)
                                            End If
                                            If cont = cont3 Then GoTo siguiente
                                        Loop
                                    End If
                                Loop
                            End If
                        Loop
                    End If
                    'insert
                    If Trim(aa1) = "0" And aa2 = "INSERT" Then

                        Do While Not EOF(canalfondo)
                            aa1 = LineInput(canalfondo)
                            aa2 = LineInput(canalfondo)
                            'fin
                            If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                FileClose(canalfondo)
                                GoTo otro
                            End If
                            ' The color is taken only from groups read before the block name.
                            If Trim(aa1) = "62" Then dcolor = CInt(Val(aa2))
                            ' Other block names jump to siguiente, and their remaining groups are
                            ' dropped by the main loop.
                            If Trim(aa1) = "2" And Not (aa2 = "COTA") And Not (aa2 = "COTAS") Then GoTo siguiente
                            If Trim(aa1) = "2" And (aa2 = "COTA" Or aa2 = "COTAS") Then
                                Do While Not EOF(canalfondo)
                                    aa1 = LineInput(canalfondo)
                                    aa2 = LineInput(canalfondo)
                                    'fin
                                    If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                        FileClose(canalfondo)
                                        GoTo otro
                                    End If
                                    ' The insert point, not the text's own position, becomes the
                                    ' position of the texto_cota record.
                                    If Trim(aa1) = "10" Then
                                        dx1 = CDbl(Val(aa2))
                                    End If
                                    If Trim(aa1) = "20" Then
                                        dy1 = CDbl(Val(aa2))
                                    End If
                                    ' A 0 group other than TEXT ends the insert without a text and
                                    ' is handled as the next entity.
                                    If Trim(aa1) = "0" And Not (aa2 = "TEXT") Then
                                        GoTo otraentidad
                                    End If
                                    If Trim(aa1) = "0" And aa2 = "TEXT" Then
                                        Do While Not EOF(canalfondo)
                                            aa1 = LineInput(canalfondo)
                                            aa2 = LineInput(canalfondo)
                                            ' Inside this TEXT only group 1 is looked at, so its
                                            ' own position and color groups are ignored.
                                            If Trim(aa1) = "1" Then
                                                reg.ftipo = "texto_cota"
                                                reg.fx1 = dx1
                                                reg.fy1 = dy1
                                                reg.fx2 = 0
                                                reg.fy2 = 0
                                                reg.fgrosor = 10
                                                reg.ftexto = Trim(aa2)
                                                reg.fnumcolor = dcolor
                                                alist.Add(reg)
                                                GoTo siguiente
                                            End If
                                        Loop
                                    End If
                                Loop
                            End If
                        Loop
                    End If
                    ' Position and color are gathered until group 1, then the record is added; a
                    ' 10 or 20 missing before group 1 leaves the previous value.
                    If Trim(aa1) = "0" And aa2 = "TEXT" Then
                        Do While Not EOF(canalfondo)
                            aa1 = LineInput(canalfondo)
                            aa2 = LineInput(canalfondo)
                            If Trim(aa1) = "0" And aa2 = "ENDSEC" Then
                                FileClose(canalfondo)
                                GoTo otro
                            End If
                            If Trim(aa1) = "62" Then dcolor = CInt(Val(aa2))
                            If Trim(aa1) = "10" Then
                                dx1 = CDbl(Val(aa2))
                            End If
                            If Trim(aa1) = "20" Then
                                dy1 = CDbl(Val(aa2))
                            End If
                            If Trim(aa1) = "1" Then
                                reg.ftipo = "texto"
                                reg.fx1 = dx1
                                reg.fy1 = dy1
                                reg.fx2 = 0
                                reg.fy2 = 0
                                reg.fgrosor = 10
                                reg.ftexto = Trim(aa2)
                                reg.fnumcolor = dcolor
                                alist.Add(reg)
                                Exit Do
                            End If
                        Loop
                    End If
' siguiente is the end of the entity loop, so jumping here reads the next pair.
siguiente:
                Loop
            End If
        End While

' Reached through the ENDSEC jumps, and also when the end of file ends the outer loop; the cursor
' is reset in both cases.
otro:
        Cursor.Current = Cursors.Default
        FileClose(canalfondo)

    End Sub

    ''' <summary>
    ''' Each navigation button only changes SelectedIndex; the SelectedIndexChanged handler loads
    ''' the point and may recenter, setting zoom to 3 over the 7 set here.
    ''' </summary>
    Private Sub ToolPrimerPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolPrimerPerfil.Click
        Panel1.Focus()
        zoom = 7
        Me.ToolComboNP.SelectedIndex = 0
    End Sub

    Private Sub ToolMenosPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMenosPerfil.Click
        Panel1.Focus()
        zoom = 7
        Dim indice As Integer = Me.ToolComboNP.SelectedIndex
        ' At the first point nothing changes.
        If indice > 0 Then
            Me.ToolComboNP.SelectedIndex = indice - 1
        End If
    End Sub

    Private Sub ToolMasPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMasPerfil.Click
        Panel1.Focus()
        zoom = 7

        Dim maximo As Integer = Me.ToolComboNP.Items.Count

        Dim indice As Integer = Me.ToolComboNP.SelectedIndex
        ' The last index is Items.Count - 1, so the selection stops at the end of the list.
        If indice < maximo - 1 Then
            Me.ToolComboNP.SelectedIndex = indice + 1
        End If
    End Sub

    Private Sub ToolUltimoPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolUltimoPerfil.Click
        Panel1.Focus()
        zoom = 7
        Dim maximo As Integer = Me.ToolComboNP.Items.Count
        ' With an empty list this sets -1, which clears the selection.
        Me.ToolComboNP.SelectedIndex = maximo - 1
    End Sub
    Private Sub ToolComboNP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolComboNP.SelectedIndexChanged
        ' Points are rows 1 to totmedio; matnomcod holds name (0) and code (1), matvalxyz holds x
        ' (0), y (1) and z (2). Names are compared trimmed and the first match wins.
        For i As Integer = 1 To Me.totmedio
            Dim nnpuntito As String = matnomcod(i, 0)
            If Trim(nnpuntito) = Trim(Me.ToolComboNP.SelectedItem) Then
                Me.dNP = matnomcod(i, 0)
                Me.dcodic = matnomcod(i, 1)
                Me.dcota = matvalxyz(i, 2)
                Me.dxx = matvalxyz(i, 0)
                Me.dyy = matvalxyz(i, 1)

                Call actualiza_lista_datos()
                ' The trackbar follows the combo index, so its range must cover every index or
                ' setting Value throws.
                TrackBar1.Value = ToolComboNP.SelectedIndex
                ' The first selection after primerdibujo is set only clears the flag; later
                ' selections recenter through ToolCentrar.
                If Me.primerdibujo = True Then
                    Me.primerdibujo = False
                Else
                    Me.ToolCentrar.PerformClick()
                End If
                Exit For
            End If
        Next
    End Sub
    Private Sub ToolCentrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolCentrar.Click
        'situa el puntito en el centro
        Panel1.Focus()
        ' The name must equal the combo text exactly here, with no trimming as in the selection
        ' handler.
        For i As Integer = 1 To Me.totmedio
            Dim nnp As String = matnomcod(i, 0)
            Dim cx As Double = matvalxyz(i, 0)
            Dim cy As Double = matvalxyz(i, 1)
            If nnp = Me.ToolComboNP.Text Then
                ' The window keeps its width and height and moves its center to the point.
                ' Example: xmin 0, xmax 40, cx 100 gives cxxmin 80 and cxxmax 120.
                cxxmin = cx - (xmax - xmin) / 2
                cxxmax = cx + (xmax - xmin) / 2

                cyymin = cy - (ymax - ymin) / 2
                cyymax = cy + (ymax - ymin) / 2
                zoom = 3
                dibuja_puntos()
                Exit For
            End If
        Next
    End Sub
    Private Sub ToolZoomMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        Panel1.Focus()
        zoom = 2
        dibuja_puntos()
    End Sub
    Private Sub ToolZoomMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_puntos()
    End Sub
    Private Sub ToolZoomTot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        ' The full view also cancels any pending action and restores the default cursor.
        accion = 0
        Me.ventapunt.Cursor = Cursors.Default
        zoom = 0
        dibuja_puntos()
    End Sub

    Private Sub ToolZoomVentana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        ' Unlike the other zoom buttons this does not redraw; it only sets zoom, action code 1010
        ' and a cross cursor on ventapunt.
        zoom = 3
        accionmom = 1010
        Me.ventapunt.Cursor = Cursors.Cross
    End Sub
    Private Sub ToolDXF_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim form_inter_dxf_pun As New Formdxf_pun
        Dim tlon1, grabfich1, num, lon1 As Integer
        Dim registro1 As regisconfig, registro2 As regismediopuntos
        Dim vdirec As String
        registro2 = New regismediopuntos
        registro1 = New regisconfig

        Panel1.Focus()
        ' vcadena1 records whether a background is already loaded before the dialog opens.
        If fondoplantacargado = True Then
            vcadena1 = "fondoplantacargadoSI"
        Else
            vcadena1 = "fondoplantacargadoNO"
        End If
        ' The record length comes from Len of the structure, so each FilePut fills one fixed-size
        ' slot.
        lon1 = Len(registro2)
        num = FreeFile()
        FileOpen(num, direccionbase & "\intermedioDXF.mpu", OpenMode.Random, OpenAccess.ReadWrite, , lon1)
        For i As Integer = 1 To Me.totmedio
            registro2.nnpunto = Me.matnomcod(i, 0)
            registro2.ncodic = Me.matnomcod(i, 1)
            registro2.ncoorx = Me.matvalxyz(i, 0)
            registro2.ncoory = Me.matvalxyz(i, 1)
            registro2.ncoorz = Me.matvalxyz(i, 2)
            ' Point i goes to record i + 3, leaving records 1 to 3 for the header; totmediopundxf
            ' holds the last record number written.
            FilePut(num, registro2, i + 3)
        Next
        totmediopundxf = Me.totmedio + 3 'contando cabecera
        FileClose(num)
        form_inter_dxf_pun.ShowDialog()
        ' After the modal dialog closes, vcadena3 says whether to import, vcadena2 whether to
        ' replace the current background, and vcadena4 gives the file; without sustituir the new
        ' entities are appended to alist.
        If vcadena3 = "importarSI" Then
            If vcadena2 = "sustituir" Then
                Me.alist.Clear()
            End If
            nomfondotot = Trim(vcadena4)
            cargar_fondoDXF()
            Me.fondoplantacargado = True
            dibuja_puntos()
            'guardar nombre en config-----------------------------------------------------------
            nomantmenu = Me.nomfondotot
            Call halla_solo_path()
            vdirec = solopath
            tlon1 = Len(registro1)
            grabfich1 = FreeFile()
            FileOpen(grabfich1, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tlon1)
            ' Record 16 is read, changed and written back, so only cs3 changes and its other
            ' fields keep their values.
            FileGet(grabfich1, registro1, 16)
            registro1.cs3 = vdirec
            FilePut(grabfich1, registro1, 16)
            FileClose(grabfich1)
        End If
    End Sub
    Private Sub ToolConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim form_cfg As New FormCFG
        Panel1.Focus()
        ' vcadena4 is set before the dialog opens, and the points are redrawn after it is disposed
        ' so that changes show.
        vcadena4 = "puntos"
        form_cfg.ShowDialog()
        form_cfg.Dispose()
        dibuja_puntos()
    End Sub
    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click

        Call rut_salir()

    End Sub
    Private Sub rut_salir()
        ' Both flags are cleared and the channel numfichmedio is closed before the form is hidden
        ' and closed.
        llamaconverpunt = False
        llamarepregrafpunt = False
        FileClose(Me.numfichmedio)
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub ToolMedir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMedir.Click
        Panel1.Focus()
        ' Measuring uses action code 1012 with a cross cursor and a prompt for the first point;
        ' the four label and info pairs are shown and emptied for new readings.
        accionmom = 1012
        Me.ventapunt.Cursor = Cursors.Cross
        Me.ToolProceso1.Text = "Señalar primer punto"
        Me.ToolText1.Visible = True : Me.ToolInfo1.Visible = True
        Me.ToolInfo1.Text = ""
        Me.ToolText2.Visible = True : Me.ToolInfo2.Visible = True
        Me.ToolInfo2.Text = ""
        Me.ToolText3.Visible = True : Me.ToolInfo3.Visible = True
        Me.ToolInfo3.Text = ""
        Me.ToolText4.Visible = True : Me.ToolInfo4.Visible = True
        Me.ToolInfo4.Text = ""

    End Sub
End Class
