' Handles deleting the last alignment element, the zoom buttons, importing and exporting
' alignments through format converters, and undo. The working alignment is a random-access file
' opened on numfichmedio that holds totmedio records. Each edit pushes a snapshot onto ARlist,
' with posicionAR as the cursor, and undo writes that snapshot back into the file. Import converts
' the chosen file into intermedio.mpl and reopens it as the working file, while export hands the
' open file number and record count to a converter. After a data change the grid is refilled,
' values are recalculated and dibuja_planta redraws the plan.
Imports System.Math
Imports System.Drawing.Color
Imports System.Drawing
Imports System.Security.Cryptography
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes only the last element of the alignment. It finds the selected grid row and asks for
    ''' confirmation. It then stores an undo snapshot and marks the record as deleted, then shrinks
    ''' the count and refreshes the grid, the controls and the drawing.
    ''' </summary>
    Private Sub rut_borrar()

        Dim regismedioplan As New regismedioplanta

        Dim i As Int32 = 0
        Dim pkantes As Double
        Dim azantes As Double
        Dim anchoantes As Double
        Dim peraltoantes As Double
        Dim cambiarasantes As Double
        Dim tipoantes As Integer
        ' The loop includes totregistro, and a later selected row overwrites an earlier one. If no
        ' row is selected, registroselec keeps whatever value it held before.
        For i = 0 To totregistro
            Dim estaseleccionado As Boolean = Datagrid1(0, i).Selected
            If estaseleccionado = True Then
               registroselec = i
            End If
        Next

        ' With more than four records, the last data row is highlighted if the scan found another
        ' one. registroselec still holds the scanned row, so the test on deletion below is
        ' unaffected.
        If totmedio > 4 Then
            If registroselec <> totregistro - 1 Then Datagrid1(0, totregistro - 1).Selected = True
        End If


        ' A reply of 7 abandons the delete before anything is recorded or written.
        mensaje(frase25, "SN", frase0, respuesta)
        If respuesta = 7 Then Exit Sub

        ' Only the last grid row (totregistro - 1) can be deleted, and it corresponds to file
        ' record totmedio - 1. Selecting any other row makes the method do nothing after the
        ' question.
        If registroselec = totregistro - 1 Then
            ' Reads the record before it is altered, so the undo entry holds its full original
            ' values, coordinates included.
            FileGet(numfichmedio, regmedioplan, totmedio - 1)
            pkantes = regmedioplan.ppk
            azantes = regmedioplan.paz
            anchoantes = regmedioplan.plongi
            peraltoantes = regmedioplan.pradio
            cambiarasantes = regmedioplan.pparam
            tipoantes = regmedioplan.ptipo

            ' The undo entry stores the record number, the action name "borrar" and every field.
            ' ToolDeshacer_Click uses these to rewrite the record exactly.
            elementoAR.plARregistro = totmedio - 1
            elementoAR.plARaccion = "borrar"
            elementoAR.plARpk = pkantes
            elementoAR.plARxx = regmedioplan.pxx
            elementoAR.plARyy = regmedioplan.pyy
            elementoAR.plARaz = azantes
            elementoAR.plARlongi = anchoantes
            elementoAR.plARradio = peraltoantes
            elementoAR.plARparam = cambiarasantes
            elementoAR.plARtipo = tipoantes
            ' Drops redo entries beyond the cursor before appending. For example, with 5 entries
            ' and posicionAR = 2, entries 3 and 4 are removed, the new entry lands at index 3 and
            ' posicionAR becomes 3.
            If posicionAR < ARlist.Count - 1 Then ARlist.RemoveRange(posicionAR + 1, ARlist.Count - 1 - posicionAR)
            ARlist.Add(elementoAR)
            posicionAR = ARlist.Count - 1
            ' With a fresh entry undo becomes available, and redo is disabled because the redo
            ' tail was just discarded.
            ToolDeshacer.Enabled = True
            ToolRehacer.Enabled = False
            cambios = True

            'para borrar es: tipo=5, long=0 , radio=0 y param=0
            FileGet(numfichmedio, regmedioplan, totmedio - 1)

            ' The record is not removed from the file. It gets type 5 with zero length, radius and
            ' parameter, and lowering totmedio then leaves it outside the active range.
            regmedioplan.ptipo = 5
            regmedioplan.plongi = 0
            regmedioplan.pradio = 0
            regmedioplan.pparam = 0
            FilePut(numfichmedio, regmedioplan, totmedio - 1)


            ' The count only drops above four records. At four or fewer the record is already
            ' marked and the undo entry pushed, but the method exits without recalculating or
            ' redrawing.
            If totmedio > 4 Then
                totmedio = totmedio - 1
            Else
                Exit Sub
            End If


            ' The geometry is recalculated before the grid is refilled, so the grid shows values
            ' that follow the shortened alignment.
            recalcular_trazado()
            rellenar_grid()

            ' Clears the entry boxes and re-enables the element-type options. The start-chainage
            ' option stays off because a start point already exists.
            If totmedio > 0 Then
                oppkini.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True
                Textpk.Text = ""
                Textx.Text = ""
                Texty.Text = ""
                Textacimut.Text = ""
                Textlon.Text = ""
                Textrad.Text = ""
                Textclot.Text = ""
            End If
            aconseja_elemento_posterior()

            ' The drawing limits are recomputed before redrawing, so the view fits the alignment
            ' without the deleted element.
            recalcula_MaxMin()
            dibuja_planta()

        End If


    End Sub
    ''' <summary>
    ''' Loads the background drawing named in nomfondotot into alist, together with the layer count
    ''' and layer table, then restores the default cursor.
    ''' </summary>
    Private Sub cargar_fondoDXF()


        cargar_fondoDXF_matcapas(nomfondotot, alist, totcapas, matcapas)

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub



#Region "Menu Zoom"


    ''' <summary>
    ''' Each zoom handler sets a numeric zoom code that dibuja_planta reads. This one uses 0, resets
    ''' accion to 0 with the default cursor and redraws at once.
    ''' </summary>
    Private Sub zoomtot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomtot.Click

        ' Moves keyboard focus from the toolbar button to the drawing panel.
        Panel1.Focus()
        accion = 0
        ventaplan.Cursor = Cursors.Default
        zoom = 0
        dibuja_planta()

    End Sub

    ''' <summary>
    ''' Code 1 with an immediate redraw. accion is left as it was.
    ''' </summary>
    Private Sub zoommas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoommas.Click

        Panel1.Focus()
        zoom = 1
        dibuja_planta()

    End Sub

    ''' <summary>
    ''' Code 2 with an immediate redraw.
    ''' </summary>
    Private Sub zoommenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoommenos.Click

        Panel1.Focus()
        zoom = 2
        dibuja_planta()

    End Sub

    ''' <summary>
    ''' Code 4 with accion 1009 and a hand cursor. It only arms the mode and does not redraw, so
    ''' drawing waits for the following mouse input.
    ''' </summary>
    Private Sub zoomdespla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomdespla.Click

        Panel1.Focus()
        zoom = 4
        accion = 1009

        ventaplan.Cursor = Cursors.Hand


    End Sub
    ''' <summary>
    ''' Code 3 with accion 1010 and a cross cursor. Like the pan mode, it sets the mode without
    ''' drawing.
    ''' </summary>
    Private Sub zoomventana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomventana.Click

        Panel1.Focus()
        zoom = 3
        accion = 1010

        ventaplan.Cursor = Cursors.Cross


    End Sub
    ''' <summary>
    ''' Each zoom button swaps between its _1 image when the pointer leaves and its _2 image while
    ''' the pointer moves over it.
    ''' </summary>
    Private Sub zoommenos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoommenos.MouseLeave
        zoommenos.BackgroundImage = My.Resources.lupamenos_1
    End Sub
    Private Sub zoommenos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoommenos.MouseMove
        zoommenos.BackgroundImage = My.Resources.lupamenos_2
    End Sub

    Private Sub zoommas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoommas.MouseLeave
        zoommas.BackgroundImage = My.Resources.lupamas_1
    End Sub
    Private Sub zoommas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoommas.MouseMove
        zoommas.BackgroundImage = My.Resources.lupamas_2
    End Sub

    Private Sub zoomtot_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomtot.MouseLeave
        zoomtot.BackgroundImage = My.Resources.lupatot_1
    End Sub
    Private Sub zoomtot_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoomtot.MouseMove
        zoomtot.BackgroundImage = My.Resources.lupatot_2
    End Sub

    Private Sub zoomventana_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomventana.MouseLeave
        zoomventana.BackgroundImage = My.Resources.lupaventa_1
    End Sub
    Private Sub zoomventana_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoomventana.MouseMove
        zoomventana.BackgroundImage = My.Resources.lupaventa_2
    End Sub

    Private Sub zoomdespla_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomdespla.MouseLeave
        zoomdespla.BackgroundImage = My.Resources.mano_1
    End Sub
    Private Sub zoomdespla_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles zoomdespla.MouseMove
        zoomdespla.BackgroundImage = My.Resources.mano_2
    End Sub

#End Region

    Private Sub ToolFichero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolFichero.Click

    End Sub

    ''' <summary>
    ''' Imports an alignment. It recalls the last import directory, offers to save the current
    ''' alignment and drop the background, and runs the converter chosen by the filter into
    ''' intermedio.mpl. That file is then reopened as the working file and the form is rebuilt
    ''' around it.
    ''' </summary>
    Private Sub ImportarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportarToolStripMenuItem.Click

        'para guardar la direccion dataconvert
        Dim regisconfig As New regisconfig

        Dim regismedioplan As New regismedioplanta

        Dim longitud_registro As Integer
        Dim numfichi As Int32

        ' Random mode needs the record length, taken from the configuration structure. Record 41
        ' holds the import directory in field cs3.
        longitud_registro = Len(regisconfig)
        numfichi = FreeFile()
        FileOpen(numfichi, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud_registro)
        FileGet(numfichi, regisconfig, 41)
        camino = Trim(regisconfig.cs3)
        FileClose(numfichi)

        '-----------------------------------------------------------

        If totmedio > 3 Then
            If cambios = True Then
                mensaje(frase7, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    cambios = False

                    rut_guardar()

                End If
            Else
                mensaje(frase30, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    rut_guardar()
                End If
            End If

            ' A reply of 6 drops the loaded background and clears its entity list.
            If fondoplantacargado = True Then
                mensaje(frase26, "SN", frase0, respuesta)
                If respuesta = 6 Then
                    fondoplantacargado = False
                    alist.Clear()
                End If
            End If
        End If

        dialogoplanta.FileName = ""
        dialogoplanta.InitialDirectory = camino
        ' The order of the filters sets FilterIndex from 1 to 13, and the If chain below relies on
        ' that order. A filter added or reordered here must be matched there.
        dialogoplanta.Filter = "CLIP|*.plt|ISPOL|*.ali;*.res|INROADS|*.xml;*.asc;*.txt;*.pla|MDT|*.eje|LANDXML|*.xml|GOOGLE EARTH|*.kml|TRIMBLE ROADS|*.rxl|MXROAD|*.txt|CARTOMAP|*.txt|PROTOPO|*.asc;*.plt|HTRAZADO|*.sal|SIERRASOFT|*.gdx|GEODIMETER 3D|*#1"

        Dim resp As DialogResult = dialogoplanta.ShowDialog()

        If resp = Windows.Forms.DialogResult.OK Then
            ' After a confirmed choice the current alignment is closed and the counters reset
            ' before the new file is checked. A missing file therefore still leaves the form
            ' empty.
            cerrar_planta()

            calculadografpla = False
            nomplanta2tot = ""
            totregistro = 0
            registroselec = 0
            Datagrid1.RowCount = 1

            ' The old working file is closed before numfichmedio is reused for the converted file.
            FileClose(numfichmedio)
            cambios = False

            nomplanta2tot = dialogoplanta.FileName
            nomantmenu = nomplanta2tot
            halla_solo_nom2()
            ' Removes the last four characters, for example "eje1.plt" becomes "eje1". The code
            ' assumes a three-letter extension.
            nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)

            nomantmenu = nomplanta2tot
            halla_solo_path()
            camino = solopath

            Dim grafi As Integer
            grafi = dialogoplanta.FilterIndex

            '-----------------------------------------------------------

            '#######################################################CONVERSIONES 3#######################################

            'cambio de directorio
            longitud_registro = Len(regisconfig)
            ' Stores the directory of the chosen file back into record 41, so the next import
            ' opens there.
            numfichi = FreeFile()
            FileOpen(numfichi, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud_registro)
            FileGet(numfichi, regisconfig, 41)
            regisconfig.cs3 = Trim(camino)
            FilePut(numfichi, regisconfig, 41)
            FileClose(numfichi)
            '############################################

            Dim seconv As String = ""

            ' Dir returns an empty string when the file does not exist. That case shows the
            ' not-found message and leaves the method.
            seconv = Dir(nomplanta2tot)

            If seconv <> "" Then

                '-------------------------------------------------- CONVERSIONES ------------------------------------



                Dim nomfileort, nomfileinter As String
                Dim tipo As Integer
                Dim totconver As Integer
                Dim pkcli, xcli, ycli, azcli, longicli As Double
                Dim radiocli As Double
                Dim anguloiteracion As Double

                Dim forzarsignopk As String

                ' Every converter reads the original file, writes intermediate records to
                ' intermedio.mpl and returns their count in totconver.
                nomfileinter = direccionbase + "\intermedio.mpl"
                nomfileort = nomplanta2tot
                forzarsignopk = ""

                'CLIP
                If grafi = 1 Then converplan_de_CLIP(nomfileort, nomfileinter, totconver, forzarsignopk)
                'ISPOL
                If grafi = 2 Then converplan_de_ISPOL(nomfileort, nomfileinter, totconver, forzarsignopk)
                'INROADS
                If grafi = 3 Then converplan_de_INROADS(nomfileort, nomfileinter, totconver, forzarsignopk)
                'MDT
                If grafi = 4 Then converplan_de_MDT(nomfileort, nomfileinter, totconver, forzarsignopk)
                'LANDXML
                If grafi = 5 Then converplan_de_LANDXML(nomfileort, nomfileinter, totconver, forzarsignopk)
                'GOOGLE
                If grafi = 6 Then converplan_de_GOOGLE(nomfileort, nomfileinter, totconver, forzarsignopk)
                'TRIMBLE
                If grafi = 7 Then converplan_de_TRIMBLE(nomfileort, nomfileinter, totconver, forzarsignopk)
                'MX ROAD
                If grafi = 8 Then converplan_de_MXROAD(nomfileort, nomfileinter, totconver, forzarsignopk)
                'CARTOMAP
                If grafi = 9 Then converplan_de_CARTOMAP(nomfileort, nomfileinter, totconver, forzarsignopk)
                'PROTOPO
                If grafi = 10 Then converplan_de_PROTOPO(nomfileort, nomfileinter, totconver, forzarsignopk)
                'HTRAZADO
                If grafi = 11 Then converplan_de_HTRAZADO(nomfileort, nomfileinter, totconver, forzarsignopk)
                'SIERRASOFT
                If grafi = 12 Then converplan_de_SIERRASOFT(nomfileort, nomfileinter, totconver, forzarsignopk)
                'GEODIMETER 3D
                If grafi = 13 Then converplan_de_GEODIMETER3D(nomfileort, nomfileinter, totconver, forzarsignopk)

                ' The converted count becomes the working record count used by every later call.
                totmedio = totconver

                '----------------------------------------------------------------------------------

                lonregmedio = Len(regismedioplan)
                ' Reopens the intermediate file under a new file number with the record length of
                ' the alignment structure.
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, nomfileinter, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregmedio)

                ' Reads the last converted element. When it is type 1 or 2 it is analysed, and the
                ' resulting exit azimuth is written into record totmedio, the record after it.
                FileGet(numfichmedio, regismedioplan, totmedio - 1)
                tipo = regismedioplan.ptipo
                pkcli = regismedioplan.ppk
                xcli = regismedioplan.pxx
                ycli = regismedioplan.pyy
                longicli = regismedioplan.plongi
                azcli = regismedioplan.paz
                radiocli = regismedioplan.pradio
                anguloiteracion = regismedioplan.pparam

                ' analiza_recta works on the shared *traz values and leaves its results in xsal,
                ' ysal and azsal. Only azsal is stored.
                If tipo = 1 Then
                    pktraz = pkcli
                    xtraz = xcli
                    ytraz = ycli
                    aztraz = azcli
                    longitraz = longicli
                    analiza_recta()


                    'pone datos de recta de salida
                    Dim xsali, ysali, azsali As Double
                    xsali = xsal
                    ysali = ysal
                    azsali = azsal
                    FileGet(numfichmedio, regismedioplan, totmedio)
                    regismedioplan.paz = azsali
                    FilePut(numfichmedio, regismedioplan, totmedio)

                End If
                ' The same step for type 2, which also needs the radius in radiotraz.
                If tipo = 2 Then
                    pktraz = pkcli
                    xtraz = xcli
                    ytraz = ycli
                    aztraz = azcli
                    longitraz = longicli
                    radiotraz = radiocli
                    analiza_circulo()

                    'pone datos de recta de salida
                    Dim xsali, ysali, azsali As Double
                    xsali = xsal
                    ysali = ysal
                    azsali = azsal
                    FileGet(numfichmedio, regismedioplan, totmedio)
                    regismedioplan.paz = azsali
                    FilePut(numfichmedio, regismedioplan, totmedio)

                End If


                ' Refills the grid and switches the form into editing mode. Save, export, edit and
                ' delete are enabled, the value boxes are locked and the element-type options are
                ' enabled.
                rellenar_grid()

                Grupo2.Enabled = True

                'ANULACION BLOqUES
                insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                insertar.ForeColor = Color.White
                Datagrid1.Enabled = True
                cancelar.Enabled = False
                cancelar.BackgroundImage = My.Resources.boto_3
                cancelar.ForeColor = Color.White

                GuardarToolStripMenuItem.Enabled = True
                GuardarComoToolStripMenuItem.Enabled = True
                ExportarToolStripMenuItem.Enabled = True
                ToolEditar.Enabled = True
                ToolBorrar.Enabled = True
                ExportarDXFtoolMenu.Enabled = True

                oppkini.Enabled = False
                Textpk.Enabled = False
                Textx.Enabled = False
                Texty.Enabled = False
                Textacimut.Enabled = False
                Textlon.Enabled = False
                Textrad.Enabled = False
                Textclot.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True

                aconseja_elemento_posterior()

            End If
            If seconv = "" Then
                mensaje(frase8 + " " + Trim(nombrefich.Text) + " " + frase9, "A", frase0, respuesta)
                Exit Sub
            End If

            '---------------------------------------------------------------------------------------------------

            ' LO HE CREADO PARA QUE CUANDO IMPORTAS O INSERTAS RECTOS O CLOTOIDES PUEDAS GRAFICAR WEB

            cargar_graficos()

            ' These steps run only after a successful conversion, because a missing file exits
            ' earlier. They load the graphics, copy the file into the parameter arrays and compute
            ' all plan parameters.
            rutpasa_fich_array_parametros()

            'CALCULA TODOS LOS PARAMETROS DE PLANTA
            rut_calcula_parametros()

            ' The longitudinal carto tool needs both an alignment of more than three records and a
            ' loaded background.
            If totmedio > 3 And fondoplantacargado = True Then ToolCartoLongi.Enabled = True

        Else

            ' When the dialog is cancelled with fewer than four records, totregistro is set to -1
            ' so the grid counts as empty.
            If totmedio < 4 Then
                totregistro = -1
            End If

        End If


    End Sub

    ''' <summary>
    ''' Exports the working alignment to the format chosen by FilterIndex. The index order here has
    ''' no MXROAD entry, so from 8 onward the numbers differ from the import list.
    ''' </summary>
    Private Sub ExportarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarToolStripMenuItem.Click

        dialogoguarda.FileName = ""
        dialogoguarda.InitialDirectory = camino
        dialogoguarda.Filter = "CLIP|*.plt|ISPOL|*.ali|INROADS|*.xml|MDT|*.eje|LANDXML|*.xml|GOOGLE EARTH|*.kml|TRIMBLE ROADS|*.rxl|CARTOMAP|*.txt|PROTOPO|*.asc|HTRAZADO|*.sal|SIERRASOFT|*.gdx|GEODIMETER 3D|*#1"


        ' Only a confirmed dialog exports. The new directory is kept in camino in memory only and
        ' is not written to dataconvert.cfg, unlike on import.
        Dim resp As DialogResult = dialogoguarda.ShowDialog()

        If resp = Windows.Forms.DialogResult.OK Then


            nomplanta2tot = dialogoguarda.FileName
            nomantmenu = nomplanta2tot

            halla_solo_path()
            camino = solopath

            Dim grafi As Integer
            grafi = dialogoguarda.FilterIndex

            '-------------------------------------------------- CONVERSIONES ------------------------------------

            'variables conversion
            Dim nomfileort, nomfileinter As String
            Dim posivar As Integer
            Dim totvar As Integer
            Dim forzarsignopk As String
            Dim seforzarsigno As Integer
            Dim tenforz As Boolean = True

            nomfileinter = direccionbase + "\intermedio.mpl"
            nomfileort = nomplanta2tot
            ' Converters receive the open file number and the record count instead of a file name
            ' for the working data. tenforz is True and the sign values start empty and 0.
            posivar = numfichmedio
            totvar = totmedio
            forzarsignopk = ""
            seforzarsigno = 0

            'CLIP
            If grafi = 1 Then converplan_a_CLIP(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'ISPOL
            If grafi = 2 Then converplan_a_ISPOL(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'INROADS
            If grafi = 3 Then converplan_a_INROADS(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'MDT
            If grafi = 4 Then converplan_a_MDT(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'LANDXML
            If grafi = 5 Then converplan_a_LANDXML(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'GOOGLE
            If grafi = 6 Then converplan_a_GOOGLE(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'TRIMBLE
            If grafi = 7 Then converplan_a_TRIMBLE(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'CARTOMAP
            If grafi = 8 Then converplan_a_CARTOMAP(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'PROTOPO
            If grafi = 9 Then converplan_a_PROTOPO(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'HTRAZADO
            If grafi = 10 Then converplan_a_HTRAZADO(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'SIERRASOFT
            If grafi = 11 Then converplan_a_SIERRASOFT(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)
            'GEODIMETER3D
            If grafi = 12 Then converplan_a_GEODIMETER3D(tenforz, nomfileort, nomfileinter, posivar, totvar, forzarsignopk, seforzarsigno)

        End If

    End Sub

    ''' <summary>
    ''' Undoes the entry at posicionAR according to its action name. The local accion string here is
    ''' separate from the form's numeric accion mode used by the zoom handlers.
    ''' </summary>
    Private Sub ToolDeshacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDeshacer.Click


        Dim regismedioplan As New regismedioplanta

        elementoAR = ARlist.Item(posicionAR)

        Dim registro_canbio As Integer
        Dim accion As String
        Dim pkantes As Double
        Dim azantes As Double
        Dim anchoantes As Double
        Dim peraltoantes As Double
        Dim cambiarasantes As Double
        Dim tipoantes As Integer
        Dim xxantes As Double
        Dim yyantes As Double

        accion = elementoAR.plARaccion

        ' Undoing an addition lowers both counts and zeroes length, radius and parameter of the
        ' record now beyond the active range. Its type is left unchanged.
        If accion = "añadir" Then
            totmedio = totmedio - 1

            FileGet(numfichmedio, regmedioplan, totmedio)
            regmedioplan.plongi = 0
            regmedioplan.pradio = 0
            regmedioplan.pparam = 0
            FilePut(numfichmedio, regmedioplan, totmedio)

            totregistro = totregistro - 1
            Textlon.Text = ""
            Textrad.Text = ""
            Textclot.Text = ""
            rellenar_grid()
            If totregistro >= 0 Then
                oppkini.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True
            End If
            aconseja_elemento_posterior()

            calculadografpla = False

            ' The limits are recomputed with argument 5, and zoom code 8 is set before redrawing.
            recalcula_MaxMin_limitado(5)

            zoom = 8
            dibuja_planta()

            ' The cursor moves one entry back, and undo is disabled once it falls below zero. Redo
            ' is enabled, and the entry stays in ARlist.
            posicionAR = posicionAR - 1
            If posicionAR < 0 Then ToolDeshacer.Enabled = False
            ToolRehacer.Enabled = True
        End If


        ' Undoing a deletion writes the stored snapshot back at its original record number. It
        ' then raises totmedio, reversing the decrease made in rut_borrar.
        If accion = "borrar" Then

            elementoAR = ARlist.Item(posicionAR)

            registro_canbio = elementoAR.plARregistro
            accion = elementoAR.plARaccion
            pkantes = elementoAR.plARpk
            xxantes = elementoAR.plARxx
            yyantes = elementoAR.plARyy
            azantes = elementoAR.plARaz
            anchoantes = elementoAR.plARlongi
            peraltoantes = elementoAR.plARradio
            cambiarasantes = elementoAR.plARparam
            tipoantes = elementoAR.plARtipo

            regmedioplan.ptipo = tipoantes
            regmedioplan.ppk = pkantes
            regmedioplan.pxx = xxantes
            regmedioplan.pyy = yyantes
            regmedioplan.paz = azantes
            regmedioplan.plongi = anchoantes
            regmedioplan.pradio = peraltoantes
            regmedioplan.pparam = cambiarasantes
            FilePut(numfichmedio, regmedioplan, registro_canbio)

            totmedio = totmedio + 1

            recalcular_trazado()
            Textlon.Text = "" : Textrad.Text = "" : Textclot.Text = ""

            rellenar_grid()

            If totregistro >= 0 Then
                oppkini.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True
            End If
            aconseja_elemento_posterior()

            calculadografpla = False

            recalcula_MaxMin_limitado(5)

            zoom = 8
            dibuja_planta()

            posicionAR = posicionAR - 1
            ' When the cursor falls below zero both buttons end up disabled, so the next line
            ' empties ARlist. Undoing the first entry therefore discards the whole history, redo
            ' included.
            If posicionAR < 0 Then ToolDeshacer.Enabled = False Else ToolDeshacer.Enabled = True
            If posicionAR > -1 Then ToolRehacer.Enabled = True Else ToolRehacer.Enabled = False
            If ToolDeshacer.Enabled = False And ToolRehacer.Enabled = False Then ARlist.Clear()
        End If

        ' Undoing a modification rewrites the previous values of the record. The record count
        ' stays as it is.
        If accion = "modificar" Then

            elementoAR = ARlist.Item(posicionAR)

            registro_canbio = elementoAR.plARregistro
            accion = elementoAR.plARaccion
            pkantes = elementoAR.plARpk
            xxantes = elementoAR.plARxx
            yyantes = elementoAR.plARyy
            azantes = elementoAR.plARaz
            anchoantes = elementoAR.plARlongi
            peraltoantes = elementoAR.plARradio
            cambiarasantes = elementoAR.plARparam
            tipoantes = elementoAR.plARtipo

            regmedioplan.ptipo = tipoantes
            regmedioplan.ppk = pkantes
            regmedioplan.pxx = xxantes
            regmedioplan.pyy = yyantes
            regmedioplan.paz = azantes
            regmedioplan.plongi = anchoantes
            regmedioplan.pradio = peraltoantes
            regmedioplan.pparam = cambiarasantes
            FilePut(numfichmedio, regmedioplan, registro_canbio)

            recalcular_trazado()
            Textlon.Text = "" : Textrad.Text = "" : Textclot.Text = ""

            rellenar_grid()
            If totregistro >= 0 Then
                oppkini.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True
            End If
            aconseja_elemento_posterior()

            calculadografpla = False
            recalcula_MaxMin_limitado(5)

            zoom = 8
            dibuja_planta()

            posicionAR = posicionAR - 1
            If posicionAR < 0 Then ToolDeshacer.Enabled = False
            ToolRehacer.Enabled = True
        End If

    End Sub
End Class
