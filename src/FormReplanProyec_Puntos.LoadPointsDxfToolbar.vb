' Loads surveyed and projected points from a random-access intermediate file into shared arrays,
' fills the point selector, fixes the drawing extents, and handles the toolbar that moves between
' points and zooms the view. Navigation buttons only change ToolComboNP's selected index; the
' resulting TextChanged event finds the point, copies its values into the d* fields, refreshes the
' data list and keeps TrackBar1 in step. Zoom buttons set a zoom code and then call dibuja_puntos.
' Background drawings come from cargar_fondoDXF, while cargar_fondoDXF_anterior holds an older
' line-by-line DXF reader that turns polylines, dimension blocks and texts into regisfondo records
' in alist.
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads intermediado points from intermedio.mpp in the base folder. Record 1 is a header whose
    ''' punproX holds the number of the last record, records 2 and 3 are skipped, and records 4 to
    ''' that number are points. Each point is stored at the next 1-based index totmedio of the
    ''' shared arrays. Example: a header value of 10 reads records 4 to 10, giving totmedio = 7.
    ''' </summary>
    Private Sub cargar_puntos()
        Dim regpun As regismatPunto_proyec
        Dim j As Integer
        Dim dAz As Double
        Dim errorlectura As Integer
        Dim reclong As Integer
        Dim finfichero As Integer
        Dim punproNP As String
        Dim punprocodigo As String
        Dim punpropk As Double
        Dim punprodista As Double
        Dim punproX As Double
        Dim punproY As Double
        Dim punproZ As Double
        Dim punproXpro As Double
        Dim punproYpro As Double
        Dim punproZpro As Double
        Dim punproTipo As Integer
        Dim punproAcimut As Double
        Dim punproRadio As Double
        Dim punproParam As Double
        Dim punproPKinitramplan As Double
        Dim punproPKfintramplan As Double
        Dim Padislado As Integer
        Dim numreg As Integer
        Dim i As Integer

        errorlectura = 0
        On Error GoTo noabrirficheroX
        ' Random mode needs a fixed record length, so the size of the regismatPunto_proyec
        ' structure must match the layout used to write the file.
        reclong = Len(regpun)
        finfichero = FreeFile()
        FileOpen(finfichero, direccionbase & "\intermedio.mpp", OpenMode.Random, OpenAccess.ReadWrite, , reclong)
        FileGet(finfichero, regpun, 1)
        ' CInt rounds the Double header field to the nearest whole number. If the result is below
        ' 4, the loop does not run and the empty-file branch below is taken.
        Padislado = CInt(regpun.punproX)
        totmedio = 0
        For j = 4 To Padislado
            FileGet(finfichero, regpun, j)
            punproNP = regpun.punproNP
            punproX = regpun.punproX
            punproY = regpun.punproY
            punproZ = regpun.punproZ
            punprocodigo = regpun.punprocodigo
            punpropk = regpun.punpropk
            punprodista = regpun.punprodista
            punproXpro = regpun.punproXpro
            punproYpro = regpun.punproYpro
            punproZpro = regpun.punproZpro
            dAz = regpun.punproAcimut
            punproRadio = regpun.punproRadio
            punproParam = regpun.punproParam
            punproTipo = regpun.punproTipo
            punproPKinitramplan = regpun.punproPKinitramplan
            punproPKfintramplan = regpun.punproPKfintramplan

            totmedio = totmedio + 1
            matnomcod(totmedio, 0) = punproNP
            matnomcod(totmedio, 1) = punprocodigo
            matvalxyz(totmedio, 0) = punproX
            matvalxyz(totmedio, 1) = punproY
            matvalxyz(totmedio, 2) = punproZ
            matnomcodpro(totmedio, 0) = punproNP
            ' The projected copy keeps the point name but gets an empty code.
            matnomcodpro(totmedio, 1) = ""
            matvalxyzpro(totmedio, 0) = punproXpro
            matvalxyzpro(totmedio, 1) = punproYpro
            matvalxyzpro(totmedio, 2) = punproZpro
            ' Column layout used by the rest of the form: 0 pk, 1 distance, 2 type, 3 azimuth, 4
            ' radius, 5 parameter, 6 and 7 the start and end pk of the planimetry section.
            matvalpk_d_tip_Az_R_A(totmedio, 0) = punpropk
            matvalpk_d_tip_Az_R_A(totmedio, 1) = punprodista
            matvalpk_d_tip_Az_R_A(totmedio, 2) = punproTipo
            matvalpk_d_tip_Az_R_A(totmedio, 3) = dAz
            matvalpk_d_tip_Az_R_A(totmedio, 4) = punproRadio
            matvalpk_d_tip_Az_R_A(totmedio, 5) = punproParam
            matvalpk_d_tip_Az_R_A(totmedio, 6) = punproPKinitramplan
            matvalpk_d_tip_Az_R_A(totmedio, 7) = punproPKfintramplan
        Next j
        FileClose(finfichero)

        ' With no point records, the user is warned and finalizar is set. This happens before the
        ' combo or trackbar is touched, so both keep their old contents.
        If totmedio = 0 Then
            mensaje(frase7, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        ' Combo index k holds point k+1, so combo index + 1 is the array row used elsewhere in
        ' this form.
        ToolComboNP.Items.Clear()
        For i = 1 To totmedio
            ToolComboNP.Items.Add(matnomcod(i, 0))
        Next i

        ' A single point, or points that share an X or a Y, would give a zero-width window, so
        ' each span is widened to 30 units. Example: one point at (100, 200) gives a window from
        ' 100 to 130 by 200 to 230.
        rut_busquedaMinMaxXY()
        If totmedio = 1 Then
            xmax = xmin + 30
            ymax = ymin + 30
        End If
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
        ' The full point extents are kept in the *pun fields, apart from xmin..ymax, which later
        ' zooming can change.
        xminpun = xmin
        xmaxpun = xmax
        yminpun = ymin
        ymaxpun = ymax
        primerdibujo = True

        TrackBar1.Minimum = 0
        ' The trackbar range 0..Count-1 matches the combo indexes, which lets TextChanged set
        ' TrackBar1.Value to i - 1.
        TrackBar1.Maximum = ToolComboNP.Items.Count - 1
        zoom = 0
        ' Selecting index 0 raises TextChanged, which loads the first point's data. That handler
        ' sets zoom to 7.
        ToolComboNP.SelectedIndex = 0

        Exit Sub
' Error 9 is VB's "subscript out of range". It is raised when the file holds more points than the
' shared arrays can take; it is reported with frase12 and ends the form through finalizar. Any
' other error number leaves the routine without a message.
noabrirficheroX:
        errorlectura = Err.Number
        If errorlectura = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
        Else
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Delegates the DXF parsing to cargar_fondoDXF_matcapas, which fills alist and the layer
    ''' tables. totmediofondo becomes the last 0-based index of alist, or -1 when it is empty.
    ''' </summary>
    Private Sub cargar_fondoDXF()
        cargar_fondoDXF_matcapas(nomfondotot, alist, totcapas, matcapas)
        totmediofondo = alist.Count - 1
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads a DXF as pairs of lines, a group code followed by its value. Lines are skipped until
    ''' one equals ENTITIES. From there each entity adds regisfondo records to alist, until a
    ''' 0/ENDSEC pair or the end of file is reached. Every inner loop checks for ENDSEC so that a
    ''' truncated entity still ends the read at finlectura.
    ''' </summary>
    Private Sub cargar_fondoDXF_anterior()
        Dim valy As String
        Dim valcolor As Integer
        Dim regisf As regisfondo
        Dim grosor As Double
        Dim puntox, puntoy As Double
        Dim puntox1, puntoy1 As Double
        Dim valor1 As String
        Dim faux1 As String
        Dim kcorrim As Integer
        Dim contpoli As Integer
        Dim cerrarpoli As Boolean
        Dim finfichero As Integer

        regisf = New regisfondo
        finfichero = FreeFile()
        FileOpen(finfichero, nomfondotot, OpenMode.Input)
        Cursor.Current = Cursors.WaitCursor

        Do While Not EOF(finfichero)
            lineatxt = LineInput(finfichero)
            faux1 = "ENTITIES"
            If lineatxt = faux1 Then

                Do While Not EOF(finfichero)
                    valor1 = LineInput(finfichero)
                    valy = LineInput(finfichero)
' Inner loops jump back here with valor1/valy already holding the 0/name pair of the next entity.
' That pair is then classified without reading another line, so no entity is lost.
analizarentidad:
                    faux1 = "ENDSEC"
                    If Trim(valor1) = "0" And valy = faux1 Then
                        FileClose(finfichero)
                        GoTo finlectura
                    End If
                    faux1 = "POLYLINE"
                    If Trim(valor1) = "0" And valy = faux1 Then
                        ' Here cerrarpoli marks that the polyline's first vertex has not been read
                        ' yet.
                        cerrarpoli = True
                        Do While Not EOF(finfichero)
                            valor1 = LineInput(finfichero)
                            valy = LineInput(finfichero)
                            faux1 = "ENDSEC"
                            If Trim(valor1) = "0" And valy = faux1 Then
                                FileClose(finfichero)
                                GoTo finlectura
                            End If
                            faux1 = "SEQEND"
                            If Trim(valor1) = "0" And valy = faux1 Then
                                Exit Do
                            End If
                            '10->x1;20->y1;30->z1;11->x2;21->y2;70->numerolados;73->vtx
                            '62->colorscad
                            If Trim(valor1) = "370" Then
                                ' Group 370 is the lineweight. It applies to every segment of this
                                ' polyline.
                                grosor = Val(valy)
                            End If
                            faux1 = "VERTEX"
                            ' The first VERTEX gives only the start point (10/20) and clears
                            ' cerrarpoli. Each later VERTEX stores its 10/20 in puntox1/puntoy1
                            ' and, on reaching its code 70, emits a segment from the previous
                            ' point and moves the start forward. Example: vertices (0,0), (5,0),
                            ' (5,5) give the segments (0,0)-(5,0) and (5,0)-(5,5). A vertex
                            ' without a code 70 adds no segment.
                            If Trim(valor1) = "0" And valy = faux1 Then
                                Do While Not EOF(finfichero)
                                    valor1 = LineInput(finfichero)
                                    valy = LineInput(finfichero)

                                    If Trim(valor1) = "62" Then
                                        valcolor = CInt(Val(valy))
                                    End If

                                    ' puntoX and puntox are the same variable, because VB names
                                    ' are not case sensitive. Comparing cerrarpoli with 0 is true
                                    ' when it is False.
                                    If Trim(valor1) = "10" And cerrarpoli Then
                                        puntoX = Val(valy)
                                    ElseIf Trim(valor1) = "20" And cerrarpoli Then
                                        puntoY = Val(valy)
                                        cerrarpoli = False
                                        Exit Do
                                    ElseIf Trim(valor1) = "10" And cerrarpoli = 0 Then
                                        puntox1 = Val(valy)
                                    ElseIf Trim(valor1) = "20" And cerrarpoli = 0 Then
                                        puntoy1 = Val(valy)
                                    ElseIf Trim(valor1) = "70" And cerrarpoli = 0 Then
                                        regisf.ftipo = "recta"
                                        regisf.fx1 = puntox
                                        regisf.fy1 = puntoy
                                        regisf.fx2 = puntox1
                                        regisf.fy2 = puntoy1
                                        regisf.fgrosor = grosor
                                        regisf.ftexto = ""
                                        regisf.fnumcolor = valcolor
                                        alist.Add(regisf)
                                        puntox = puntox1
                                        puntoy = puntoy1
                                        Exit Do
                                    End If
                                Loop
                            End If
                        Loop
                    End If
                    faux1 = "LWPOLYLINE"
                    ' LWPOLYLINE vertices sit inline. Group 90 gives the vertex count, and kcorrim
                    ' counts the vertices used so far. When kcorrim reaches that count the entity
                    ' ends at siguienteentidad. Any 0 code before that hands over to
                    ' analizarentidad.
                    If Trim(valor1) = "0" And valy = faux1 Then
                        Do While Not EOF(finfichero)
                            valor1 = LineInput(finfichero)
                            valy = LineInput(finfichero)
                            faux1 = "ENDSEC"
                            If Trim(valor1) = "0" And valy = faux1 Then
                                FileClose(finfichero)
                                GoTo finlectura
                            ElseIf Trim(valor1) = "0" Then
                                GoTo analizarentidad
                            ElseIf Trim(valor1) = "90" Then
                                ' Val returns a Double, which is converted implicitly when
                                ' assigned to the Integer contpoli.
                                contpoli = Val(valy)
                                Do While Not EOF(finfichero)
                                    valor1 = LineInput(finfichero)
                                    valy = LineInput(finfichero)
                                    faux1 = "ENDSEC"
                                    If Trim(valor1) = "0" And valy = faux1 Then
                                        FileClose(finfichero)
                                        GoTo finlectura
                                    ElseIf Trim(valor1) = "0" Then
                                        cerrarpoli = True
                                        GoTo analizarentidad
                                    ElseIf Trim(valor1) = "10" Then
                                        puntoX = Val(valy)
                                        ' The pair after the first 10 is taken as its Y without
                                        ' checking the group code.
                                        valor1 = LineInput(finfichero)
                                        valy = LineInput(finfichero)
                                        puntoY = Val(valy)
                                        kcorrim = 1
                                        Do While Not EOF(finfichero)
                                            valor1 = LineInput(finfichero)
                                            valy = LineInput(finfichero)
                                            faux1 = "ENDSEC"
                                            If Trim(valor1) = "0" And valy = faux1 Then
                                                FileClose(finfichero)
                                                GoTo finlectura
                                            ElseIf Trim(valor1) = "0" Then
                                                cerrarpoli = True
                                                GoTo analizarentidad
                                            ElseIf Trim(valor1) = "10" Then
                                                puntox1 = Val(valy)
                                                Continue Do
                                            ElseIf Trim(valor1) = "20" Then
                                                puntoy1 = Val(valy)
                                            End If
                                            ' Each pair whose code is neither 0 nor 10 reaches
                                            ' this point. It adds a segment from the previous
                                            ' point to (puntox1, puntoy1) with a fixed width of
                                            ' 10. Example: contpoli = 3 stops after two segments.
                                            kcorrim = kcorrim + 1
                                            regisf.ftipo = "recta"
                                            regisf.fx1 = puntoX
                                            regisf.fy1 = puntoY
                                            regisf.fx2 = puntox1
                                            regisf.fy2 = puntoy1
                                            regisf.fgrosor = 10
                                            regisf.ftexto = ""
                                            regisf.fnumcolor = valcolor
                                            alist.Add(regisf)
                                            puntoX = puntox1
                                            puntoY = puntoy1
                                            If kcorrim = contpoli Then GoTo siguienteentidad
                                        Loop
                                    End If
                                Loop
                            End If
                        Loop
                    End If
                    'bloques: desviados y cotas
                    faux1 = "INSERT"
                    ' Only INSERT blocks named COTA or COTAS are read. Any other block name (group
                    ' 2) leaves the loop, and reading goes on with the next pair. A group 62 seen
                    ' before the name sets the color.
                    If Trim(valor1) = "0" And valy = faux1 Then
                        Do While Not EOF(finfichero)
                            valor1 = LineInput(finfichero)
                            valy = LineInput(finfichero)
                            faux1 = "ENDSEC"
                            If Trim(valor1) = "0" And valy = faux1 Then
                                FileClose(finfichero)
                                GoTo finlectura
                            End If
                            faux1 = "COTA"
                            If Trim(valor1) = "62" Then
                                valcolor = CInt(Val(valy))
                            End If
                            faux1 = "COTAS"
                            If Trim(valor1) = "2" And valy <> "COTA" And valy <> faux1 Then
                                Exit Do
                            End If
                            ' cota
                            faux1 = "COTA"
                            ' Inside a dimension block, 10/20 give the insertion point. The first
                            ' following TEXT entity's group 1 string becomes a "texto_cota" record
                            ' placed at that point. Any other entity type is handed back to
                            ' analizarentidad.
                            If Trim(valor1) = "2" And (valy = faux1 Or valy = "COTAS") Then
                                Do While Not EOF(finfichero)
                                    valor1 = LineInput(finfichero)
                                    valy = LineInput(finfichero)
                                    faux1 = "ENDSEC"
                                    If Trim(valor1) = "0" And valy = faux1 Then
                                        FileClose(finfichero)
                                        GoTo finlectura
                                    End If
                                    If Trim(valor1) = "10" Then
                                        puntoX = Val(valy)
                                    ElseIf Trim(valor1) = "20" Then
                                        puntoY = Val(valy)
                                    ElseIf Trim(valor1) = "0" And valy <> "TEXT" Then
                                        GoTo analizarentidad
                                    ElseIf Trim(valor1) = "0" And valy = "TEXT" Then
                                        Do While Not EOF(finfichero)
                                            valor1 = LineInput(finfichero)
                                            valy = LineInput(finfichero)
                                            If Trim(valor1) = "1" Then
                                                regisf.ftipo = "texto_cota"
                                                regisf.fx1 = puntoX
                                                regisf.fy1 = puntoY
                                                regisf.fx2 = 0
                                                regisf.fy2 = 0
                                                regisf.fgrosor = 10
                                                regisf.ftexto = Trim(valy)
                                                regisf.fnumcolor = valcolor
                                                alist.Add(regisf)
                                                GoTo siguienteentidad
                                            End If
                                        Loop
                                    End If
                                Loop
                            End If
                        Loop
                    End If
                    faux1 = "0" : faux1 = "TEXT"
                    ' A plain TEXT entity uses 62 for its color and 10/20 for its position. Its
                    ' group 1 value, trimmed, becomes a "texto" record; this requires 10/20 to
                    ' come before group 1, or the previous coordinates are used.
                    If Trim(valor1) = "0" And valy = faux1 Then
                        Do While Not EOF(finfichero)
                            valor1 = LineInput(finfichero)
                            valy = LineInput(finfichero)
                            faux1 = "ENDSEC"
                            If Trim(valor1) = "0" And valy = faux1 Then
                                FileClose(finfichero)
                                GoTo finlectura
                            End If
                            '10->x1;20->y1
                            faux1 = "62"
                            If Trim(valor1) = "62" Then
                                valcolor = CInt(Val(valy))
                            End If
                            If Trim(valor1) = "10" Then
                                puntoX = Val(valy)
                            ElseIf Trim(valor1) = "20" Then
                                puntoY = Val(valy)
                            ElseIf Trim(valor1) = "1" Then
                                regisf.ftipo = "texto"
                                regisf.fx1 = puntoX
                                regisf.fy1 = puntoY
                                regisf.fx2 = 0
                                regisf.fy2 = 0
                                regisf.fgrosor = 10
                                regisf.ftexto = Trim(valy)
                                regisf.fnumcolor = valcolor
                                alist.Add(regisf)
                                Exit Do
                            End If
                        Loop
                    End If
' After each entity the outer loop reads a new code/value pair. Any entity type not handled above
' is skipped pair by pair until a recognized 0 pair comes up.
siguienteentidad:
                Loop
            End If
        Loop
finlectura:
        Cursor.Current = Cursors.Default
        FileClose(finfichero)
    End Sub

    ''' <summary>
    ''' Clears llamarepregrafpunt and closes the file handle held in numfichmedio before closing the
    ''' form.
    ''' </summary>
    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        llamarepregrafpunt = False
        FileClose(numfichmedio)
        Me.Hide()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Centres the view on the point whose name equals the combo text, keeping the current window
    ''' size. Example: xmin 0, xmax 100 and a point at x = 250 give cxxmin 200 and cxxmax 300. If no
    ''' name matches, nothing is redrawn.
    ''' </summary>
    Private Sub ToolCentrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCentrar.Click
        Dim i As Integer
        Dim asunto As String
        Dim auxx, auxy As Double

        Panel1.Focus()
        For i = 1 To totmedio
            asunto = matnomcod(i, 0)
            auxx = matvalxyz(i, 0)
            auxy = matvalxyz(i, 1)
            If asunto = ToolComboNP.Text Then
                cxxmin = auxx - (xmax - xmin) / 2
                cxxmax = auxx + (xmax - xmin) / 2
                cyymin = auxy - (ymax - ymin) / 2
                cyymax = auxy + (ymax - ymin) / 2
                zoom = 3
                dibuja_puntos()
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Finds the selected point by a linear search on trimmed names and copies all of its values
    ''' into the d* fields read by actualiza_lista_datos. It then sets zoom to 7 and moves TrackBar1
    ''' to the matching combo index.
    ''' </summary>
    Private Sub ToolComboNP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolComboNP.TextChanged
        Dim i As Integer
        Dim asunto As String
        ' The numbers of the first and the last point names; Val gives 0 for a name such as P1.
        Dim numlimit1 As Integer = Val(matnomcod(1, 0))
        Dim numlimit2 As Integer = Val(matnomcod(totmedio, 0))

        For i = 1 To totmedio
            asunto = matnomcod(i, 0)
            If Trim(asunto) = Trim(ToolComboNP.Text) Then
                dNP = matnomcod(i, 0)
                dcodic = matnomcod(i, 1)
                dcota = matvalxyz(i, 2)
                dxx = matvalxyz(i, 0)
                dyy = matvalxyz(i, 1)
                dcotapro = matvalxyzpro(i, 2)
                dxxpro = matvalxyzpro(i, 0)
                dyypro = matvalxyzpro(i, 1)
                dpk = matvalpk_d_tip_Az_R_A(i, 0)
                ddista = matvalpk_d_tip_Az_R_A(i, 1)
                dtipo = matvalpk_d_tip_Az_R_A(i, 2)
                dAz = matvalpk_d_tip_Az_R_A(i, 3)
                dradio = matvalpk_d_tip_Az_R_A(i, 4)
                dparam = matvalpk_d_tip_Az_R_A(i, 5)
                dpkini = matvalpk_d_tip_Az_R_A(i, 6)
                dpkfin = matvalpk_d_tip_Az_R_A(i, 7)
                actualiza_lista_datos()
                zoom = 7
                TrackBar1.Value = i - 1
                Exit Sub
            End If
        Next i
        'mensaje de no encontrado y permanece seleccionando el primero
        mensaje(frase29, "A", frase0, respuesta)
        ' Setting Text raises TextChanged again, this time with an existing name. Example: names
        ' run from 100 to 150; typing 90 selects 100, and typing 200 selects 150. A missing number
        ' inside the range stays in the box after the message.
        If Val(Trim(ToolComboNP.Text)) <= numlimit1 Then ToolComboNP.Text = matnomcod(1, 0)
        If Val(Trim(ToolComboNP.Text)) > numlimit2 Then ToolComboNP.Text = matnomcod(totmedio, 0)
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex changes the combo text, so TextChanged loads the first point.
    ''' </summary>
    Private Sub ToolPrimerPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPrimerPerfil.Click
        Panel1.Focus()
        zoom = 7
        ToolComboNP.SelectedIndex = 0
    End Sub
    Private Sub ToolMenosPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMenosPerfil.Click
        Dim i As Integer

        Panel1.Focus()
        zoom = 7
        i = ToolComboNP.SelectedIndex
        ' Stops at the first entry instead of wrapping around.
        If i > 0 Then
            ToolComboNP.SelectedIndex = i - 1
        End If
    End Sub
    Private Sub ToolMasPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMasPerfil.Click
        Dim i, j As Integer

        Panel1.Focus()
        zoom = 7
        j = ToolComboNP.Items.Count
        i = ToolComboNP.SelectedIndex
        ' Stops at the last entry; index Count-1 is the last valid one.
        If i < j - 1 Then
            ToolComboNP.SelectedIndex = i + 1
        End If
    End Sub
    Private Sub ToolUltimoPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolUltimoPerfil.Click
        Dim i As Integer

        Panel1.Focus()
        zoom = 7
        ' Selects the last entry, Count-1, which TextChanged then loads.
        i = ToolComboNP.Items.Count
        ToolComboNP.SelectedIndex = i - 1
    End Sub
    Private Sub ToolZoomMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        Panel1.Focus()
        ' zoom is a mode code read by dibuja_puntos. This button uses 2 and the next one uses 1.
        zoom = 2
        dibuja_puntos()
    End Sub
    Private Sub ToolZoomMas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_puntos()
    End Sub
    Private Sub ToolZoomTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        ' Clears accion and restores the default cursor before drawing with zoom 0.
        accion = 0
        ventapunt.Cursor = Cursors.Default
        zoom = 0
        dibuja_puntos()
    End Sub
    ''' <summary>
    ''' Does not redraw. It only sets zoom 3, accionmom 1010 and a cross cursor, and the window is
    ''' chosen later on ventapunt.
    ''' </summary>
    Private Sub ToolZoomVentana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        zoom = 3
        accionmom = 1010
        ventapunt.Cursor = Cursors.Cross
    End Sub
    Private Sub ToolConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim formu As New FormCFG

        Panel1.Focus()
        ' vcadena4 tells FormCFG which settings to show. Because ShowDialog is modal, the redraw
        ' after it uses the settings chosen in the dialog.
        vcadena4 = "puntos"
        formu.ShowDialog()
        dibuja_puntos()
    End Sub
End Class
