' Holds the profile form's code for four jobs: loading a background longitudinal profile, finding
' the extents of that background, the zoom toolbar buttons, and undo/redo of edits to the vertical
' alignment records. rut_Fondos reads a saved folder from record 41 of dataconvert.cfg and passes
' it to FormSelec_nom through the shared vcadena strings. It then loads an MLO or ASC/TXT
' background, redraws, and saves the chosen folder back. The zoom handlers only set the shared
' zoom, accion and cursor state, and some of them also call dibuja_alzado. Undo and redo walk
' ARlist through the cursor posicionAR and write entries into the random-access file numfichmedio,
' then rebuild the alignment, grid and drawing in the same fixed order.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When modo is "substituir" the existing background lines in alistLongi are cleared before
    ''' loading; any other value adds the new file to what is already loaded. The config file is
    ''' opened twice: once to read the last folder and once, after loading, to store the folder
    ''' chosen.
    ''' </summary>
    Private Sub rut_Fondos(ByVal modo As String)
        Dim longitud As Integer
        Dim vcadena As String
        Dim numfich As Integer
        Dim canal As Integer
        Dim registroconfig As regisconfig

        registroconfig = New regisconfig
        ' Random mode needs a fixed record length, so it is taken from the size of the structure;
        ' cs3 of record 41 holds the background folder.
        longitud = Len(registroconfig)
        numfich = FreeFile()
        FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        canal = numfich
        FileGet(canal, registroconfig, 41)
        camino = Trim(registroconfig.cs3)
        FileClose(numfich)

        Panel1.Focus()
        ' The dialog shares these strings with this form in both directions: on entry vcadena3 is
        ' the start folder and vcadena4 the filter, and on return vcadena4 carries the folder and
        ' vcadena3 the chosen file name.
        vcadena1 = "  " & frase18
        vcadena2 = frase19
        vcadena3 = camino
        vcadena4 = "longitudinal|*.mlo|Texto|*.txt|ASCii|*.asc|todos|*.*"
        vcadena5 = "abrir"
        FormSelec_nom.ShowDialog()
        camino = Trim(vcadena4)
        vcadena = Trim(vcadena3)
        ' An empty name is read as a cancel. Exiting here comes before the "substituir" clear and
        ' before the config write, so a cancelled dialog leaves the current background and the
        ' saved folder unchanged.
        If vcadena = "" Then
            Exit Sub
        End If
        If modo = "substituir" Then alistLongi.Clear()
        nomfondotot = Trim(vcadena)
        nomantmenu = Trim(vcadena)
        halla_terminacion()
        Dim terminac As String = termin
        ToolProceso1.Text = frase20
        ' DoEvents lets the status text paint before the load, which can hold the UI thread for
        ' some time.
        Application.DoEvents()
        If terminac = "mlo" Then
            cargar_fondoMLO()
            fondoalzacargado = True
        Else
            cargar_fondo_ASC_TXT_multiple()
            fondoalzacargado = True
        End If
        dibuja_alzado()
        ToolProceso1.Text = ""
        Application.DoEvents()
        ToolDXF.Enabled = True
        SubstituirLonToolStrip.Visible = True
        EliminarLonToolStrip.Visible = True
        ' The record is read again before it is written so that only cs3 changes and the record's
        ' other fields go back as they were read.
        longitud = Len(registroconfig)
        numfich = FreeFile()
        FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        canal = numfich
        FileGet(canal, registroconfig, 41)
        registroconfig.cs3 = camino
        FilePut(numfich, registroconfig, 41)
        FileClose(numfich)

    End Sub

    ''' <summary>
    ''' Finds the bounding box of every background segment in alistLongi. The box is seeded from the
    ''' first item's start point, so at least one item must be present or Item(0) raises an
    ''' out-of-range error.
    ''' </summary>
    Private Sub rut_calculamaxmin_fondo()
        Dim regisfondo As regisfondo
        regisfondo = Me.alistLongi.Item(0)
        Me.xminfondo = regisfondo.fx1
        Me.yminfondo = regisfondo.fy1
        Me.xmaxfondo = regisfondo.fx1
        Me.ymaxfondo = regisfondo.fy1
        Dim numfondo As Integer
        Dim xi As Double
        Dim yi As Double
        Dim xf As Double
        Dim yf As Double
        For numfondo = 0 To Me.alistLongi.Count - 1
            regisfondo = Me.alistLongi.Item(numfondo)
            xi = regisfondo.fx1
            yi = regisfondo.fy1
            xf = regisfondo.fx2
            yf = regisfondo.fy2
            ' Start coordinates always count. An end coordinate of exactly zero is skipped as if
            ' the segment had no end. Example: the first item starts at (3,4) and a later item
            ' runs from (5,10) to (0,0); the box becomes x 3..5 and y 4..10, not 0..5 and 0..10.
            If xi < Me.xminfondo Then Me.xminfondo = xi
            If xf <> 0 And xf < Me.xminfondo Then Me.xminfondo = xf
            If yi < Me.yminfondo Then Me.yminfondo = yi
            If yf <> 0 And yf < Me.yminfondo Then Me.yminfondo = yf
            If xi > Me.xmaxfondo Then Me.xmaxfondo = xi
            If xf <> 0 And xf > Me.xmaxfondo Then Me.xmaxfondo = xf
            If yi > Me.ymaxfondo Then Me.ymaxfondo = yi
            If yf <> 0 And yf > Me.ymaxfondo Then Me.ymaxfondo = yf
        Next numfondo
    End Sub
    ''' <summary>
    ''' Resets to the full view: zoom 0 and redraw. Setting accion to 0 and restoring the default
    ''' cursor also cancels any window or pan mode armed by the two handlers below.
    ''' </summary>
    Private Sub zoomtot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomtot.Click
        Panel1.Focus()
        accion = 0
        ventaalza.Cursor = Cursors.Default
        zoom = 0
        dibuja_alzado()
    End Sub

    ''' <summary>
    ''' Zoom codes 1 and 2 redraw at once, with no further input.
    ''' </summary>
    Private Sub zoommas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoommas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_alzado()
    End Sub

    Private Sub zoommenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoommenos.Click
        Panel1.Focus()
        zoom = 2
        dibuja_alzado()
    End Sub

    ''' <summary>
    ''' Pan and window zoom do not redraw here. They only arm a mode through zoom, accion and the
    ''' cursor, and the next action on ventaalza finishes it.
    ''' </summary>
    Private Sub zoomdespla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomdespla.Click
        Panel1.Focus()
        zoom = 4
        accion = 1009
        ventaalza.Cursor = Cursors.Hand
    End Sub

    Private Sub zoomventana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomventana.Click
        Panel1.Focus()
        zoom = 3
        accion = 1010
        ventaalza.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Each of the five zoom buttons swaps to its "_2" image while the mouse moves over it and back
    ''' to "_1" when the mouse leaves.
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

    ''' <summary>
    ''' posicionAR points at the last applied entry in ARlist. Undo reverts that entry and then
    ''' steps the cursor back one. The button is disabled once the cursor drops below zero, so the
    ''' Item call is not reached with a negative index. Only one of the three action blocks can
    ''' match.
    ''' </summary>
    Private Sub ToolDeshacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDeshacer.Click
        Me.elementoAR = Me.ARlist.Item(Me.posicionAR)
        Dim alARaccion As String
        Dim alARregistro As Integer
        Dim alARpk As Double
        Dim alARcota As Double
        Dim alARkv As Double
        Dim alARlongi As Double
        Dim alARpenentra As Double
        Dim alARpensale As Double
        Dim alARpkinitram As Double
        Dim alARpkfintram As Double
        alARaccion = elementoAR.alARaccion
        ' An added record is undone only by lowering the counters; no record in the file is
        ' rewritten.
        If alARaccion = "añadir" Then
            totmedio = totmedio - 1
            totregistro = totregistro - 1
            Me.TextPk.Text = ""
            Me.TextLongi.Text = ""
            Me.Textcota.Text = ""
            Me.Textkv.Text = ""
            Me.Textlongitud.Text = ""
            Me.Textpsale.Text = ""
            ' The alignment is recalculated only if more than four records remain. Example:
            ' totmedio 5 falls to 4, so recalcular_trazado is skipped, but the grid and drawing
            ' are still refreshed.
            If totmedio > 4 Then recalcular_trazado()
            rellenar_grid()
            If oppkentra.Checked = True Then
                TextPk.Focus()
            Else
                TextLongi.Focus()
            End If
            ' Every branch ends the same way: clear calculadografalza, recompute the limits with
            ' recalcula_MaxMin_limitado(5), set zoom 8, then redraw. The limits must be current
            ' before dibuja_alzado runs.
            calculadografalza = False
            recalcula_MaxMin_limitado(5)
            zoom = 8
            dibuja_alzado()
            Me.posicionAR = Me.posicionAR - 1
            If Me.posicionAR < 0 Then Me.ToolDeshacer.Enabled = False
            ToolRehacer.Enabled = True
        End If
        ' An undone deletion writes the saved field values back at the stored record number and
        ' raises totmedio by one. Only the unsuffixed fields are used here.
        If alARaccion = "borrar" Then
            Me.elementoAR = Me.ARlist.Item(Me.posicionAR)
            alARregistro = elementoAR.alARregistro
            alARaccion = elementoAR.alARaccion
            alARpk = elementoAR.alARpk
            alARcota = elementoAR.alARcota
            alARkv = elementoAR.alARkv
            alARlongi = elementoAR.alARlongi
            alARpenentra = elementoAR.alARpenentra
            alARpensale = elementoAR.alARpensale
            alARpkinitram = elementoAR.alARpkinitram
            alARpkfintram = elementoAR.alARpkfintram

            Me.regmedioalza.apk = alARpk
            Me.regmedioalza.acota = alARcota
            Me.regmedioalza.akv = alARkv
            Me.regmedioalza.alongi = alARlongi
            Me.regmedioalza.apenentra = alARpenentra
            Me.regmedioalza.apensale = alARpensale
            Me.regmedioalza.apkinitram = alARpkinitram
            Me.regmedioalza.apkfintram = alARpkfintram
            FilePut(Me.numfichmedio, Me.regmedioalza, alARregistro)
            totmedio = totmedio + 1

            recalcular_trazado()
            rellenar_grid()
            If oppkentra.Checked = True Then
                TextPk.Focus()
            Else
                TextLongi.Focus()
            End If
            TextPk.Text = ""
            TextLongi.Text = ""
            Textcota.Text = ""
            Textkv.Text = ""
            Textlongitud.Text = ""
            Textpsale.Text = ""
            calculadografalza = False
            recalcula_MaxMin_limitado(5)
            zoom = 8
            dibuja_alzado()
            Me.posicionAR = Me.posicionAR - 1
            If Me.posicionAR < 0 Then
                Me.ToolDeshacer.Enabled = False
            Else
                Me.ToolDeshacer.Enabled = True
            End If
            ' Redo stays enabled after undoing a deletion, as after the other undos.
            Me.ToolRehacer.Enabled = True
        End If
        ' An undone modification writes the unsuffixed fields, the values before the change, back
        ' over the record. analiza_trazado_alzado runs between two grid fills, so the grid is
        ' filled once from the recalculated alignment and again after the analysis.
        If alARaccion = "modificar" Then
            Me.elementoAR = Me.ARlist.Item(Me.posicionAR)
            alARregistro = elementoAR.alARregistro
            alARaccion = elementoAR.alARaccion
            alARpk = elementoAR.alARpk
            alARcota = elementoAR.alARcota
            alARkv = elementoAR.alARkv
            alARlongi = elementoAR.alARlongi
            alARpenentra = elementoAR.alARpenentra
            alARpensale = elementoAR.alARpensale
            alARpkinitram = elementoAR.alARpkinitram
            alARpkfintram = elementoAR.alARpkfintram

            Me.regmedioalza.apk = alARpk
            Me.regmedioalza.acota = alARcota
            Me.regmedioalza.akv = alARkv
            Me.regmedioalza.alongi = alARlongi
            Me.regmedioalza.apenentra = alARpenentra
            Me.regmedioalza.apensale = alARpensale
            Me.regmedioalza.apkinitram = alARpkinitram
            Me.regmedioalza.apkfintram = alARpkfintram
            FilePut(Me.numfichmedio, Me.regmedioalza, alARregistro)
            recalcular_trazado()
            rellenar_grid()
            analiza_trazado_alzado()
            rellenar_grid()
            If oppkentra.Checked = True Then
                TextPk.Focus()
            Else
                TextLongi.Focus()
            End If
            TextPk.Text = ""
            TextLongi.Text = ""
            Textcota.Text = ""
            Textkv.Text = ""
            Textlongitud.Text = ""
            Textpsale.Text = ""
            calculadografalza = False
            recalcula_MaxMin_limitado(5)
            zoom = 8
            dibuja_alzado()
            Me.posicionAR = Me.posicionAR - 1
            If Me.posicionAR < 0 Then Me.ToolDeshacer.Enabled = False
            ToolRehacer.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Redo applies the entry just after the cursor, posicionAR + 1. The Count check only guards an
    ''' empty list; the upper bound depends on the button being disabled once the cursor reaches the
    ''' last entry.
    ''' </summary>
    Private Sub ToolRehacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolRehacer.Click
        If Me.ARlist.Count > 0 Then
            Me.elementoAR = Me.ARlist.Item(Me.posicionAR + 1)
            Dim alARregistro As Integer
            Dim alARaccion As String
            Dim alARpk As Double
            Dim alARcota As Double
            Dim alARkv As Double
            Dim alARlongi As Double
            Dim alARpenentra As Double
            Dim alARpensale As Double
            Dim alARpkinitram As Double
            Dim alARpkfintram As Double
            Dim alARpkpos As Double
            Dim alARcotapos As Double
            Dim alARkvpos As Double
            Dim alARlongipos As Double
            Dim alARpenentrapos As Double
            Dim alARpensalepos As Double
            Dim alARpkinitrampos As Double
            Dim alARpkfintrampos As Double
            alARregistro = elementoAR.alARregistro
            alARaccion = elementoAR.alARaccion
            alARpk = elementoAR.alARpk
            alARcota = elementoAR.alARcota
            alARkv = elementoAR.alARkv
            alARlongi = elementoAR.alARlongi
            alARpenentra = elementoAR.alARpenentra
            alARpensale = elementoAR.alARpensale
            alARpkinitram = elementoAR.alARpkinitram
            alARpkfintram = elementoAR.alARpkfintram

            ' The "pos" fields hold the values after a modification. Only the "modificar" branch
            ' uses them; "añadir" writes the unsuffixed fields again.
            alARpkpos = elementoAR.alARpkpos
            alARcotapos = elementoAR.alARcotapos
            alARkvpos = elementoAR.alARkvpos
            alARlongipos = elementoAR.alARlongipos
            alARpenentrapos = elementoAR.alARpenentrapos
            alARpensalepos = elementoAR.alARpensalepos
            alARpkinitrampos = elementoAR.alARpkinitrampos
            alARpkfintrampos = elementoAR.alARpkfintrampos
            ' Redoing an addition writes the stored values at the saved record number and raises
            ' totmedio.
            If alARaccion = "añadir" Then
                totmedio = totmedio + 1
                Me.regmedioalza.apk = alARpk
                Me.regmedioalza.acota = alARcota
                Me.regmedioalza.akv = alARkv
                Me.regmedioalza.alongi = alARlongi
                Me.regmedioalza.apenentra = alARpenentra
                Me.regmedioalza.apensale = alARpensale
                Me.regmedioalza.apkinitram = alARpkinitram
                Me.regmedioalza.apkfintram = alARpkfintram

                FilePut(Me.numfichmedio, Me.regmedioalza, alARregistro)
                ' The cursor moves before the rebuild. When it lands on the last entry of ARlist,
                ' nothing is left to redo.
                Me.posicionAR = Me.posicionAR + 1
                If Me.posicionAR = Me.ARlist.Count - 1 Then Me.ToolRehacer.Enabled = False
                If Me.posicionAR >= 0 Then Me.ToolDeshacer.Enabled = True
                recalcular_trazado()
                rellenar_grid()
                If oppkentra.Checked = True Then
                    TextPk.Focus()
                Else
                    TextLongi.Focus()
                End If
                TextPk.Text = ""
                TextLongi.Text = ""
                Textcota.Text = ""
                Textkv.Text = ""
                Textlongitud.Text = ""
                Textpsale.Text = ""
                calculadografalza = False
                recalcula_MaxMin_limitado(5)
                zoom = 8
                dibuja_alzado()
            End If
            ' Redoing a deletion only lowers the counters, matching how an addition is undone; the
            ' file is not rewritten.
            If alARaccion = "borrar" Then
                totmedio = totmedio - 1
                totregistro = totregistro - 1
                recalcular_trazado()
                rellenar_grid()
                If oppkentra.Checked = True Then
                    TextPk.Focus()
                Else
                    TextLongi.Focus()
                End If
                TextPk.Text = ""
                TextLongi.Text = ""
                Textcota.Text = ""
                Textkv.Text = ""
                Textlongitud.Text = ""
                Textpsale.Text = ""
                calculadografalza = False
                recalcula_MaxMin_limitado(5)
                zoom = 8
                dibuja_alzado()
                Me.posicionAR = Me.posicionAR + 1
                If Me.posicionAR > -1 Then Me.ToolDeshacer.Enabled = True
                ' Redo stays enabled only while another entry lies beyond the cursor. Example:
                ' with 3 entries and the cursor now at 1, entry 2 is still available.
                If Me.posicionAR + 1 < Me.ARlist.Count Then
                    Me.ToolRehacer.Enabled = True
                Else
                    Me.ToolRehacer.Enabled = False
                End If
            End If

            If alARaccion = "modificar" Then
                ' The record is read first so that its fields other than these eight keep their
                ' file values when it is written back with the "pos" values.
                FileGet(Me.numfichmedio, Me.regmedioalza, alARregistro)
                Me.regmedioalza.apk = alARpkpos
                Me.regmedioalza.acota = alARcotapos
                Me.regmedioalza.akv = alARkvpos
                Me.regmedioalza.alongi = alARlongipos
                Me.regmedioalza.apenentra = alARpenentrapos
                Me.regmedioalza.apensale = alARpensalepos
                Me.regmedioalza.apkinitram = alARpkinitrampos
                Me.regmedioalza.apkfintram = alARpkfintrampos
                FilePut(Me.numfichmedio, Me.regmedioalza, alARregistro)
                Me.posicionAR = Me.posicionAR + 1
                If Me.posicionAR = Me.ARlist.Count - 1 Then Me.ToolRehacer.Enabled = False
                If Me.posicionAR >= 0 Then Me.ToolDeshacer.Enabled = True
                recalcular_trazado()
                rellenar_grid()
                analiza_trazado_alzado()
                rellenar_grid()
                If oppkentra.Checked = True Then
                    TextPk.Focus()
                Else
                    TextLongi.Focus()
                End If
                TextPk.Text = ""
                TextLongi.Text = ""
                Textcota.Text = ""
                Textkv.Text = ""
                Textlongitud.Text = ""
                Textpsale.Text = ""
                calculadografalza = False
                recalcula_MaxMin_limitado(5)
                zoom = 8
                dibuja_alzado()
            End If
        End If
    End Sub
End Class
