' Drives the toolbar, combo box and menu of an elevation view, and loads a background polyline
' into alistLongi. Choosing an entry in ToolComboPK scans the open random-access file numfichmedio
' from record 4 to totmedio for the record whose rounded pk matches. It works out that record's
' start and end elevations and copies them into form-level fields before calling
' actualiza_lista_datos. ToolLongitudinal_Click asks whether to add or replace, gets a file name
' from FormSelec_nom and has cargar_fondoMLO turn the file's coordinate lines into consecutive
' segments. ToolDXF_Click writes the vertex records and those segments to two intermediate random
' files that Formdxf_alza reads. numfichmedio must stay open until SalirToolStripMenuItem_Click
' closes it, and the last folder used is kept in record 41 of dataconvert.cfg.
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads one line from numfichasc and appends its first two space-separated tokens to pkstr and
    ''' cotastr, which are not cleared here, so the caller must reset them first; e.g. "  12.5
    ''' 340.2" adds "12.5" and "340.2".
    ''' </summary>
    Private Sub procesa_verticeinicial_anterior()
        lineatxt = LineInput(numfichasc)
        posicio = 1
        ' Mid past the end of the line returns an empty string, so this loop stops on an all-space
        ' line instead of running on.
        Do While Mid(lineatxt, posicio, 1) = " "
            posicio = posicio + 1
        Loop
        Do While Mid(lineatxt, posicio, 1) <> " " And posicio <= Len(lineatxt)
            pkstr = pkstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do While Mid(lineatxt, posicio, 1) = " "
            posicio = posicio + 1
        Loop
        Do While Mid(lineatxt, posicio, 1) <> " " And posicio <= Len(lineatxt)
            cotastr = cotastr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
    End Sub

    ''' <summary>
    ''' Copies every vertex record from 4 to totmedio into alist in file order, starting at the same
    ''' record that ToolComboPK_SelectedIndexChanged scans first.
    ''' </summary>
    Private Sub rut_cargafichero_al_Array()
        Dim l As Integer
        Dim posic As Integer
        Dim regismat As New regismatalza
        For l = 4 To totmedio
            posic = l
            FileGet(numfichmedio, regmedioalza, posic)
            regismat.mapk = regmedioalza.apk
            regismat.macota = regmedioalza.acota
            regismat.makv = regmedioalza.akv
            regismat.malongi = regmedioalza.alongi
            regismat.mapenentra = regmedioalza.apenentra
            regismat.mapensale = regmedioalza.apensale
            regismat.mapkinitram = regmedioalza.apkinitram
            regismat.mapkfintram = regmedioalza.apkfintram
            alist.Add(regismat)
        Next
    End Sub

    Private Sub cargar_fondoMLO()
        ' With no file name, nothing is read and alistLongi is left as it was.
        If Trim(nomfondotot) = "" Then Exit Sub
        Dim control As Integer
        Dim descr(10) As String
        Dim lnuevo As Integer
        Dim palabr As String
        ' Room for 10000 points; slot 0 is never filled because z is incremented before each
        ' store.
        Dim coordenadas(10000, 1) As Double
        Dim l As Integer
        Dim nument As Double
        Dim ndo As Integer
        Dim fichfondo As Integer
        Dim eleme As Integer
        Dim codascii As Integer
        Dim c As Integer
        Dim control3 As String
        Dim d As String
        Dim z As Integer
        Dim r As Integer
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim regisat As New regisfondo
        Dim matriz As Integer()

        fichfondo = FreeFile()
        FileOpen(fichfondo, nomfondotot, OpenMode.Input)
        Try
        z = 0
        control = 0
        lnuevo = 0
        ndo = 0
        l = 0
        Do
            palabr = LineInput(fichfondo)
            l = l + 1
            ' The first two lines of the file are skipped whatever they contain.
            If l < 3 Then Continue Do
            nument = Len(palabr)
            ' Blank lines add no point.
            If nument = 0 Then Continue Do
            c = 1
            ndo = 0
            d = ""
            ' Tokenises the line: space, comma and any character below code 33 are separators, and
            ' the Nth token found goes into descr(N).
            Do
                control3 = Mid(palabr, c, 1)
                codascii = Asc(control3)
                If control3 = " " Or control3 = "," Or codascii < 33 Then
                    c = c + 1
                    If c <= nument Then Continue Do Else Exit Do
                Else
                    ndo = ndo + 1
' Inner scan that accumulates one token; on a separator it jumps back to the outer loop, which
' sees the same separator and steps past it.
sigcaracter:
                    control3 = Mid(palabr, c, 1)
                    codascii = Asc(control3)
                    If control3 = " " Or control3 = "," Or codascii < 33 Then
                        d = ""
                        Continue Do
                    End If
                    d = d & control3
                    descr(ndo) = d
                    c = c + 1
                    ' A token that reaches the end of the line falls through to Exit Do, ending
                    ' the scan for this line.
                    If c <= nument Then GoTo sigcaracter
                End If
                Exit Do
            Loop
            ' Each token slot goes through rutina_punto by way of the shared field palabra, and
            ' the result is written back.
            For c = 1 To 10
                palabra = descr(c)
                rutina_punto()
                descr(c) = palabra
            Next
            ' Every non-blank line past the second adds a point, so one with no tokens gives (0,0)
            ' because Val of an empty string is 0; e.g. "100.5,200.25 0" gives x 100.5 and y
            ' 200.25, and the third token is ignored.
            z = z + 1
            coordenadas(z, 0) = Val(descr(1))
            coordenadas(z, 1) = Val(descr(2))
            For c = 1 To 10
                descr(c) = ""
            Next
        Loop While Not EOF(fichfondo)
        Finally
        ' The Finally block closes the file even when reading fails, but the exception still
        ' propagates.
        ReDim matriz(0)
        matriz(0) = fichfondo
        FileClose(matriz)
        End Try
        ' Only more than two points produce segments, and z points give z-1 segments joining each
        ' point to the next.
        If z > 2 Then
            For r = 1 To z - 1
                x1 = coordenadas(r, 0)
                y1 = coordenadas(r, 1)
                x2 = coordenadas(r + 1, 0)
                y2 = coordenadas(r + 1, 1)
                regisat.ftipo = "recta"
                regisat.fx1 = x1
                regisat.fy1 = y1
                regisat.fz1 = 0
                regisat.fx2 = x2
                regisat.fy2 = y2
                regisat.fz2 = 0
                ' Each segment gets a flat z of 0, width 15, colour number 30 and no text.
                regisat.fgrosor = 15
                regisat.ftexto = ""
                regisat.fnumcolor = 30
                alistLongi.Add(regisat)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the bounding box of all segments in alistLongi; Item(0) requires the list to be
    ''' non-empty.
    ''' </summary>
    Private Sub rut_calculamaxmin_fondo()
        Dim n As Integer
        Dim regis As New regisfondo
        regis = alistLongi.Item(0)
        xminfondo = regis.fx1
        yminfondo = regis.fy1
        xmaxfondo = regis.fx1
        ymaxfondo = regis.fy1
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        For n = 0 To alistLongi.Count - 1
            regis = alistLongi.Item(n)
            x1 = regis.fx1
            y1 = regis.fy1
            x2 = regis.fx2
            y2 = regis.fy2
            If x1 < xminfondo Then xminfondo = x1
            ' An x2 or y2 of exactly 0 is not counted, so a segment (5,5)-(0,8) alone leaves
            ' xminfondo at 5, although a 0 in x1 or y1 is still counted.
            If x2 <> 0 And x2 < xminfondo Then xminfondo = x2
            If y1 < yminfondo Then yminfondo = y1
            If y2 <> 0 And y2 < yminfondo Then yminfondo = y2
            If x1 > xmaxfondo Then xmaxfondo = x1
            If x2 <> 0 And x2 > xmaxfondo Then xmaxfondo = x2
            If y1 > ymaxfondo Then ymaxfondo = y1
            If y2 <> 0 And y2 > ymaxfondo Then ymaxfondo = y2
        Next
    End Sub

    ''' <summary>
    ''' Closes the vertex file, turns back on the two graficalza buttons of convereje and repregraf,
    ''' and hides the form before closing it.
    ''' </summary>
    Private Sub SalirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SalirToolStripMenuItem.Click
        llamarepregrafalza = False
        llamaconvereje = False
        Dim matriz(0) As Integer
        matriz(0) = numfichmedio
        FileClose(matriz)
        convereje.graficalza2.Enabled = True
        convereje.graficalza3.Enabled = True
        repregraf.graficalza2.Enabled = True
        repregraf.graficalza3.Enabled = True
        Me.Hide()
        ' Posted: a close asked for during Load then takes effect once Load has ended, as on
        ' Windows (Mono would dispose the form inside Show).
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    Private Sub ToolPrimerPerfil_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolPrimerPerfil.Click
        Panel1.Focus()
        ' zoom 7 is set before the index changes, because the change raises SelectedIndexChanged,
        ' which loads the new record; if the index is already 0 the event does not fire.
        zoom = 7
        ToolComboPK.SelectedIndex = 0
    End Sub

    Private Sub ToolMenosPerfil_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolMenosPerfil.Click
        Dim n As Integer
        Panel1.Focus()
        zoom = 7
        n = ToolComboPK.SelectedIndex
        ' Staying on the first entry rather than going below index 0.
        If n > 0 Then
            ToolComboPK.SelectedIndex = n - 1
        End If
    End Sub

    Private Sub ToolMasPerfil_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolMasPerfil.Click
        Dim n As Integer
        Dim m As Integer
        Panel1.Focus()
        zoom = 7
        m = ToolComboPK.Items.Count
        n = ToolComboPK.SelectedIndex
        ' Upper bound check, so the last entry never moves past Items.Count - 1.
        If n < m - 1 Then
            ToolComboPK.SelectedIndex = n + 1
        End If
    End Sub

    Private Sub ToolUltimoPerfil_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolUltimoPerfil.Click
        Dim n As Integer
        Panel1.Focus()
        zoom = 7
        ' With an empty combo this sets SelectedIndex to -1, which clears the selection.
        n = ToolComboPK.Items.Count
        ToolComboPK.SelectedIndex = n - 1
    End Sub

    Private Sub ToolZoomMenos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolZoomMenos.Click
        Panel1.Focus()
        ' Zoom modes 2, 1 and 0 act at once through dibuja_alzado, unlike modes 3 and 4, which
        ' only change the cursor and wait for the mouse.
        zoom = 2
        dibuja_alzado()
    End Sub

    Private Sub ToolZoomMas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_alzado()
    End Sub

    Private Sub ToolZoomTot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        ' Resets accion and the cursor so any pending interactive mode ends with the full view.
        accion = 0
        ventaalza.Cursor = Cursors.Default
        zoom = 0
        dibuja_alzado()
    End Sub

    Private Sub ToolZoomVentana_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        zoom = 3
        ' Arms window zoom with 1010, not the 2010 value that rut_dibuja_NoPermanentes checks
        ' before drawing the rubber-band rectangle.
        accionmom = 1010
        ventaalza.Cursor = Cursors.Cross
    End Sub

    Private Sub ToolConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolConfig.Click
        Dim forcfg As New FormCFG
        Panel1.Focus()
        ' Tells FormCFG through the shared vcadena4 field which view it is configuring; the view
        ' is redrawn after the dialog closes so new settings apply.
        vcadena4 = "alzado"
        forcfg.ShowDialog()
        forcfg.Dispose()
        dibuja_alzado()
    End Sub

    Private Sub ToolComboPK_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolComboPK.SelectedIndexChanged
        Dim i As Integer
        Dim dpkap As Double
        Dim dcotaap As Double
        Dim dlongiap As Double
        Dim dpentraap As Double
        Dim dpsaleap As Double
        Dim dkvap As Double
        Dim dpkinit As Double
        Dim dpkfint As Double
        Dim dpkant As Double
        Dim dcotaant As Double
        Dim dlongiant As Double
        Dim dpkfintant As Double
        Dim dpksig As Double
        Dim dcotasig As Double
        Dim dlongisig As Double
        Dim dpkinitsig As Double
        Dim dcotainitram1 As Double
        Dim dcotafintram1 As Double

        ' Each pass reads the previous, current and next records so the elevation formulas below
        ' can use neighbours; the loop stops at the first match.
        For i = 4 To totmedio
            If i > 4 Then
                FileGet(numfichmedio, regmedioalza, i - 1)
                dpkant = regmedioalza.apk
                dcotaant = regmedioalza.acota
                dlongiant = regmedioalza.alongi
                dpkfintant = regmedioalza.apkfintram
            End If
            FileGet(numfichmedio, regmedioalza, i)
            dpkap = regmedioalza.apk
            dcotaap = regmedioalza.acota
            dlongiap = regmedioalza.alongi
            dpentraap = regmedioalza.apenentra
            dpsaleap = regmedioalza.apensale
            dkvap = regmedioalza.akv
            dpkinit = regmedioalza.apkinitram
            dpkfint = regmedioalza.apkfintram
            If i < totmedio Then
                FileGet(numfichmedio, regmedioalza, i + 1)
                dpksig = regmedioalza.apk
                dcotasig = regmedioalza.acota
                dlongisig = regmedioalza.alongi
                dpkinitsig = regmedioalza.apkinitram
            End If

            ' Rounding to 3 decimals lets the stored pk equal the value shown in the combo.
            dpkap = Math.Round(dpkap, 3)

            If dpkap = ToolComboPK.SelectedItem Then
                ' First record: start is its own elevation, and end is the next record's elevation
                ' or a projection with the leaving slope; e.g. cota 100, pk 1000, pkfin 1050,
                ' slope 2 gives 100 + 50 × 0.02 = 101.
                If i = 4 Then
                    dcotainitram1 = dcotaap
                    If dlongisig = 0 Then dcotafintram1 = dcotasig
                    If dlongisig <> 0 Then dcotafintram1 = dcotaap + (dpkfint - dpkap) * (dpsaleap / 100)
                End If
                ' Middle records: with zero length, start projects back from this vertex with the
                ' entering slope reversed (cota 100, pk 1000, previous pkfin 980, slope 3 gives
                ' 100 - 20 × 0.03 = 99.4); with positive length, start projects forward from the
                ' previous vertex.
                If i <> 4 And i <> totmedio Then
                    If dlongiap = 0 Then
                        If dlongiant = 0 Then dcotainitram1 = dcotaap
                        If dlongiant <> 0 Then dcotainitram1 = dcotaap + (dpkap - dpkfintant) * (-dpentraap / 100)
                        If dlongisig = 0 Then dcotafintram1 = dcotasig
                        If dlongisig <> 0 Then dcotafintram1 = dcotaap + (dpkinitsig - dpkap) * (dpsaleap / 100)
                    End If
                    If dlongiap > 0 Then
                        dcotainitram1 = dcotaant + (dpkinit - dpkant) * (dpentraap / 100)
                        dcotafintram1 = dcotaap + (dpkfint - dpkap) * (dpsaleap / 100)
                    End If
                End If
                ' Last record: end is its own elevation; when there is only one record (totmedio
                ' 4) both this block and the first-record block run, and this one wins.
                If i = totmedio Then
                    If dlongiant = 0 Then
                        dcotainitram1 = dcotaap
                    End If
                    If dlongiant <> 0 Then
                        dcotainitram1 = dcotaap + (dpkap - dpkfintant) * (-dpentraap / 100)
                    End If
                    dcotafintram1 = dcotaap
                End If
                ' The matched values go into the shared form fields that actualiza_lista_datos
                ' reads.
                dpk = dpkap
                dcota = dcotaap
                dlongi = dlongiap
                dpenentra = dpentraap
                dpensale = dpsaleap
                dkv = dkvap
                dpkinitram = dpkinit
                dpkfintram = dpkfint
                dcotainitram = dcotainitram1
                dcotafintram = dcotafintram1
                actualiza_lista_datos()
                ' Keeps TrackBar1 on the same index as the combo.
                TrackBar1.Value = ToolComboPK.SelectedIndex
                Exit For
            End If
        Next
    End Sub

    Private Sub ToolDXF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolDXF.Click
        Dim formd As New Formdxf_alza
        Panel1.Focus()
        Dim i As Integer
        Dim l As Integer
        Dim fichint As Integer
        Dim monum As Integer
        Dim fichintfon As Integer
        Dim tamafondo As Integer
        Dim regisfondot As New regisfondo
        Dim regisfondoal As New regisfondoalza
        Dim z As Integer
        Dim xinicio As Double
        Dim yinicio As Double
        Dim xfin As Double
        Dim yfin As Double
        '                                SACAR EL ALZADO AL FICHERO INTERMEDIO .maz PARA LUEGO LEERLO
        '                                DESDE EL PROCEDIMIENTO DE CREACION DEL DXF

        monum = Len(regmedioalza)
        ' Copies records 3 to totmedio to the same record numbers in intermedioDXF.maz, using the
        ' vertex record length, and passes the count in totmedioalzadxf.
        fichint = FreeFile()
        FileOpen(fichint, direccionbase & "\intermedioDXF.maz", OpenMode.Random, OpenAccess.ReadWrite, , monum)
        For i = 3 To totmedio
            FileGet(numfichmedio, regmedioalza, i)
            FilePut(fichint, regmedioalza, i)
        Next
        totmedioalzadxf = totmedio
        Dim matriz(0) As Integer
        matriz(0) = fichint
        FileClose(matriz)

        '                                    SACAR EL FONDO AL FICHERO INTERMEDIO O SACAR SOLO EL PRIMER REGISTRO
        '                                                          PARA INDICAR QUE NO HAY FONDO

        tamafondo = Len(regisfondoal)

        fichintfon = FreeFile()
        ' Record 1 of the background file is a header whose secx1 holds the last record number
        ' used; it stays 3 when there are no segments.
        FileOpen(fichintfon, direccionbase & "\intermedioFondoDXF.fon", OpenMode.Random, OpenAccess.ReadWrite, , tamafondo)

        regisfondoal.secx1 = 3   '                                          SECCION ALZADO.
        FilePut(fichintfon, regisfondoal, 1)

        If fondoalzacargado = True Then
            If alistLongi.Count <> 0 Then
                ' Segments are written from record 4 onward, so l ends as the last record written;
                ' e.g. five segments fill records 4 to 8 and the header becomes 8.
                l = 3
                For z = 0 To alistLongi.Count - 1
                    regisfondot = alistLongi.Item(z)
                    xinicio = regisfondot.fx1
                    yinicio = regisfondot.fy1
                    xfin = regisfondot.fx2
                    yfin = regisfondot.fy2
                    l = l + 1
                    regisfondoal.secx1 = xinicio
                    regisfondoal.secy1 = yinicio
                    regisfondoal.secx2 = xfin
                    regisfondoal.secy2 = yfin
                    FilePut(fichintfon, regisfondoal, l)
                Next
                FileGet(fichintfon, regisfondoal, 1)
                regisfondoal.secx1 = l
                FilePut(fichintfon, regisfondoal, 1)
            End If
        End If
        matriz(0) = fichintfon
        FileClose(matriz)
        ' The DXF form reads both intermediate files only after both have been closed.
        formd.ShowDialog()
    End Sub

    Private Sub ToolLongitudinal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolLongitudinal.Click
        Dim vcon As Boolean
        Dim vvv As Integer
        Dim vlimpiar As String = ""
        Dim archmlo As String = ""
        Dim control As Integer
        Dim jdu As New regisconfig
        If fondoalzacargado = True Then
            ' Response 6 adds to the loaded background, 7 replaces it and 8 cancels; any other
            ' response leaves vlimpiar empty, which also keeps the existing segments.
            mensaje(frase25, "ASC", frase0, respuesta)
            If respuesta = 6 Then
                vcon = True
                vlimpiar = "añadir"
            End If
            If respuesta = 7 Then
                vcon = True
                vlimpiar = "sustituir"
            End If
            If respuesta = 8 Then
                vcon = False
                Exit Sub
            End If
        Else
            vcon = True
            vlimpiar = "añadir"
        End If
        vvv = Len(jdu)
        control = FreeFile()
        ' Record 41 of dataconvert.cfg holds the last folder used, and its record length comes
        ' from Len(regisconfig).
        FileOpen(control, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , vvv)
        FileGet(control, jdu, 41)
        camino = Trim(jdu.cs3)
        FileClose(control)
        Panel1.Focus()
        vcadena1 = "  " & frase26
        vcadena2 = frase27
        vcadena3 = camino
        vcadena4 = "longitudinal(.mlo)|*.mlo"
        vcadena5 = "abrir"
        ' FormSelec_nom is driven through shared fields: vcadena3 goes in as the start folder and
        ' comes back as the chosen file, and vcadena4 goes in as the filter and comes back as the
        ' folder.
        FormSelec_nom.ShowDialog()
        camino = Trim(vcadena4)
        archmlo = Trim(vcadena3)
        ' Cancelling returns before alistLongi is cleared, so a cancelled replace keeps the old
        ' background.
        If archmlo = "" Then
            Return
        Else
            If vlimpiar = "sustituir" Then alistLongi.Clear()
            nomfondotot = Trim(archmlo)
            cargar_fondoMLO()
            ' The flag is set even if the file gave two or fewer points and so added no segment.
            fondoalzacargado = True
            dibuja_alzado()
            vvv = Len(jdu)
            control = FreeFile()
            ' The folder is saved only after a file was chosen and loaded.
            FileOpen(control, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , vvv)
            FileGet(control, jdu, 41)
            jdu.cs3 = camino
            FilePut(control, jdu, 41)
            FileClose(control)
        End If
    End Sub

    ''' <summary>
    ''' Pan mode: zoom 4 and accion 1009 set the state, and the hand cursor shows it while the mouse
    ''' does the work.
    ''' </summary>
    Private Sub rut_zoomdespla()
        Panel1.Focus()
        zoom = 4
        accion = 1009
        ventaalza.Cursor = Cursors.Hand
    End Sub

    Private Sub ToolMedir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolMedir.Click
        Panel1.Focus()
        ' Arms measuring with 1012 and shows the four info fields that rut_dibuja_NoPermanentes
        ' fills with dx, dy, slope and distance.
        accionmom = 1012
        ventaalza.Cursor = Cursors.Cross
        ToolProceso1.Text = "Señalar primer punto"
        ToolText1.Visible = True
        ToolInfo1.Visible = True
        ToolInfo1.Text = ""
        ToolText2.Visible = True
        ToolInfo2.Visible = True
        ToolInfo2.Text = ""
        ToolText3.Visible = True
        ToolInfo3.Visible = True
        ToolInfo3.Text = ""
        ToolText4.Visible = True
        ToolInfo4.Visible = True
        ToolInfo4.Text = ""
    End Sub

    Private Sub rut_dibuja_NoPermanentes()
        Dim difx As Single
        Dim dify As Single
        Dim porce As Double
        Dim dx1 As Single
        Dim dy1 As Single
        Dim dx2 As Single
        Dim dy2 As Single
        Dim tmp As Single
        '                                             Controlar el zoom ventana
        If accionmom = 2010 Then
            ' World to screen: x = (x - xmin) × escalax + increx and y is flipped; e.g. Height
            ' 400, ymin 0, escalay 2, increy 10, y 50 gives 400 - 3 - 100 - 10 = 287.
            dx1 = (cxx2mom - xmin) * escalax + increx
            dy1 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            dx2 = (cxx3mom - xmin) * escalax + increx
            dy2 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            ' Corners are ordered so the rectangle starts top-left with non-negative width and
            ' height.
            If dx2 < dx1 Then
                tmp = dx2
                dx2 = dx1
                dx1 = tmp
            End If
            If dy2 < dy1 Then
                tmp = dy2
                dy2 = dy1
                dy1 = tmp
            End If
            dify = dy2 - dy1
            difx = dx2 - dx1
            ' Refresh erases the previous rubber band before the new one is drawn on gmom.
            ventaalza.Refresh()
            gmom.DrawRectangle(pmom, dx1, dy1, difx, dify)
        End If
        '                                              Medir distancias
        If accionmom = 2012 Then
            ' The second point follows the current cursor, so the readout updates as the mouse
            ' moves.
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            dx1 = (cxx2mom - xmin) * escalax + increx
            dy1 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            dx2 = (cxx3mom - xmin) * escalax + increx
            dy2 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            dify = cyy3mom - cyy2mom
            difx = cxx3mom - cxx2mom
            ' A zero dx is replaced to avoid division by zero, and dx is made positive so the
            ' slope sign comes only from dy; e.g. from (10,5) to (0,7) gives dx 10, dy 2, slope
            ' 20.
            If difx = 0 Then difx = 0.00001
            If difx < 0 Then difx = -difx
            porce = 100 * dify / difx
            ' Large slopes are capped.
            If porce > 999999 Then porce = 999999.999
            If porce < -999999 Then porce = -999999.999
            ' The distance is measured in world units, not pixels.
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            ventaalza.Refresh()

            gmom.DrawLine(pmom, dx1, dy1, dx2, dy2)
            ToolInfo1.Text = Format(difx, "0.000")
            ToolInfo2.Text = Format(dify, "0.000")
            ToolInfo3.Text = Format(porce, "0.000")
            ToolInfo4.Text = Format(distanciamedida, "0.000")
        End If
    End Sub

    Private Sub ToolCaptura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolCaptura.Click
        ' Toggles capturar and swaps the button image to match, using the resource names held in
        ' AAcaptura2 and AAcaptura.
        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If
    End Sub
End Class
