' Writes a DXF drawing by streaming a template DXF through, line by line, and splicing generated
' content into it. gendxf_Click reads the template as group-code/value pairs and copies them
' unchanged, with two additions: one LAYER record per distinct layer name after the template's
' layer table header, and the records of alist right after the ENTITIES header. Records become
' polylines (runs of chained segments) or texts through drawing helpers. The code hands data to
' these helpers through shared form fields such as cap, colocap and the coordinates ESCALAR
' prepares, so it sets those fields before each helper call.
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

#Region "Rutinas de Dibujo"
    ''' <summary>
    ''' Runs the whole export: it chooses the output path, removes duplicate layer names, then
    ''' processes template pairs until the template ends. Nothing is written when alist is empty or
    ''' the chosen name is blank, because the output file is opened only after both checks.
    ''' </summary>
    Private Sub gendxf_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim basedxf, nomfiche As String
        Dim nresp As Integer
        Dim linea1, linea2 As String
        ' Row j holds a layer name in column 1 and its color index in column 2. Indexes start at
        ' 1, so at most 2000 distinct layers fit.
        Dim vcap(2000, 2) As String
        Dim numfichbase As Integer
        Dim i, j, k, encon, selector, signo, longdato, numfich As Integer
        Dim inicio, fin, modo As Integer
        Dim capaanterior As String
        Dim VX11, VY11, VZ11, VX22, VY22, VZ22, xx1ante, yy1ante, zz1ante As Double
        Dim reg As New regisconfig
        Dim vreg As regisfondo
        Dim regta As New regismediopuntos
        If alist.Count = 0 Then
            Exit Sub
        End If
        ' In Random mode the record length must match the structure size, which is why Len(reg) is
        ' used. FileGet then reads record 8, and record numbers start at 1.
        longdato = Len(reg)
        numfich = FreeFile()
        FileOpen(numfich, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longdato)
        FileGet(numfich, reg, 8)
        basedxf = Trim(reg.cs3)
        FileClose(numfich)
        ' The selection dialog exchanges data through the shared vcadena fields. Before ShowDialog
        ' they carry the captions, the stored cs3 value and the file filter. Afterwards vcadena3
        ' is read as the output path and vcadena4 back into basedxf.
        vcadena1 = "  " + frase1
        vcadena2 = frase2
        vcadena3 = basedxf
        vcadena4 = "dibujo(.dxf)|*.dxf"
        vcadena5 = "generar"
        FormSelec_nom.ShowDialog()
        basedxf = Trim(vcadena4)
        nomfiche = Trim(vcadena3)
        If Trim(nomfiche) = "" Then
            mensaje(frase3, "A", frase0, respuesta)
            Exit Sub
        End If
        ' Highest index in alist, used as the inclusive bound of both the entity loop and the
        ' progress bar.
        Dim totpuntos As Integer = alist.Count - 1
        ' FreeFile is called again only after the previous number has been opened, so the output
        ' file and the template file get distinct numbers.
        numfichdxf = FreeFile()
        FileOpen(numfichdxf, nomfiche, OpenMode.Output)
        Dim direcb As String
        direcb = direccionbase + "\DXFBASE_2.dxf"
        numfichbase = FreeFile()
        FileOpen(numfichbase, direcb, OpenMode.Input)
        selector = 3
        Dim tamtexto As Single = 1.4F
        ' With escala at 1000, ESCALAR leaves coordinates unchanged, since x / 1000 * 1000 is x.
        escala = 1000
        Dim tamcota As Single = tamtexto
        ' Removes duplicates from matcapas(1..totcapas) with a linear search over the names kept
        ' so far, and gives each new name color 7. For example A, B, A gives k = 2, so totcapas
        ' then counts distinct names, not matcapas entries.
        k = 0
        For i = 1 To totcapas
            cap = matcapas(i)
            For j = 1 To k
                If cap = vcap(j, 1) Then GoTo pasiva
            Next
            k = k + 1
            vcap(k, 1) = matcapas(i)
            vcap(k, 2) = "7"
pasiva:
        Next
        totcapas = k
        ' DEPURA_NOMBRE works on the shared nombrecap field, so each name is copied in, processed
        ' and copied back into vcap.
        For i = 1 To totcapas
            cap = vcap(i, 1)
            nombrecap = cap
            DEPURA_NOMBRE()
            vcap(i, 1) = nombrecap
        Next
        ' Layer handles are numbered from incremento + 1, so the first generated layer gets 501
        ' and the second gets 502.
        incremento = 500
        ' modo picks the polyline helpers: 3 uses the 3D routines ending with FINAL_POLILINEA, and
        ' 2 uses the 2D ones. It is fixed at 3 here.
        modo = 3
250:    '****** INICIO DE CODIGO ******
300:
        ' The template is read as DXF group-code/value pairs. Every path back to label 300
        ' consumes an even number of lines, so linea1 stays a group code and linea2 its value.
        linea1 = LineInput(numfichbase)
        linea2 = LineInput(numfichbase)
        ' After a TABLE marker the next pair names the table. Every name except LAYER is written
        ' out unchanged through label 322.
        If Trim(linea1) = "0" And Trim(linea2) = "TABLE" Then
323:        PrintLine(numfichdxf, linea1)
            PrintLine(numfichdxf, linea2)
            linea1 = LineInput(numfichbase)
            linea2 = LineInput(numfichbase)
            If (Trim(linea1) = "2" And Trim(linea2) = "VPORT") Or _
                (Trim(linea1) = "2" And Trim(linea2) = "LTYPE") Then
                GoTo 322
            ElseIf Trim(linea1) = "2" And Trim(linea2) = "LAYER" Then
                ' The 36 lines after the LAYER name are copied from the template as they are, and
                ' the generated layers follow them. The count is even, so pair alignment holds.
                PrintLine(numfichdxf, linea1)
                PrintLine(numfichdxf, linea2)
                For i = 1 To 36
                    linea1 = LineInput(numfichbase)
                    PrintLine(numfichdxf, linea1)
                Next i
                For i = 1 To totcapas
                    ' Each generated layer uses fixed group codes: 5 for the handle, 2 for the
                    ' name, 70 for flags 0, 62 for the color from vcap, 6 for linetype Continuous
                    ' and 370 for lineweight -3. Integers assigned to linea1 are written as their
                    ' text.
                    incremento = incremento + 1
326:                linea1 = 0
                    PrintLine(numfichdxf, linea1)
327:                linea1 = "LAYER"
                    PrintLine(numfichdxf, linea1)
328:                linea1 = 5
                    PrintLine(numfichdxf, linea1)
329:                linea1 = Str(incremento)
                    PrintLine(numfichdxf, linea1)
330:                linea1 = 102
                    PrintLine(numfichdxf, linea1)
331:                linea1 = "{ACAD_XDICTIONARY"
                    PrintLine(numfichdxf, linea1)
332:                linea1 = 360
                    PrintLine(numfichdxf, linea1)
333:                linea1 = "4AB"
                    PrintLine(numfichdxf, linea1)
334:                linea1 = 102
                    PrintLine(numfichdxf, linea1)
335:                linea1 = "}"
                    PrintLine(numfichdxf, linea1)
336:                linea1 = 330
                    PrintLine(numfichdxf, linea1)
337:                linea1 = "2"
                    PrintLine(numfichdxf, linea1)
338:                linea1 = 100
                    PrintLine(numfichdxf, linea1)
339:                linea1 = "AcDbSymbolTableRecord"
                    PrintLine(numfichdxf, linea1)
340:                linea1 = 100
                    PrintLine(numfichdxf, linea1)
341:                linea1 = "AcDbLayerTableRecord"
                    PrintLine(numfichdxf, linea1)
342:                linea1 = 2
                    PrintLine(numfichdxf, linea1)
344:                linea1 = vcap(i, 1)
                    PrintLine(numfichdxf, linea1)
346:                linea1 = 70
                    PrintLine(numfichdxf, linea1)
348:                linea1 = "0"
                    PrintLine(numfichdxf, linea1)
350:                linea1 = 62
                    PrintLine(numfichdxf, linea1)
352:                linea1 = vcap(i, 2)
                    PrintLine(numfichdxf, linea1)
353:                linea1 = 6
                    PrintLine(numfichdxf, linea1)
354:                linea1 = "Continuous"
                    PrintLine(numfichdxf, linea1)
355:                linea1 = 370
                    PrintLine(numfichdxf, linea1)
356:                linea1 = "-3"
                    PrintLine(numfichdxf, linea1)
357:                linea1 = 390
                    PrintLine(numfichdxf, linea1)
358:                linea1 = "F"
                    PrintLine(numfichdxf, linea1)
                Next i
                ' Skips the write at 322 because the TABLE and LAYER pairs were already written.
                GoTo 380
            ElseIf (Trim(linea1) = "2" And Trim(linea2) = "STYLE") Or _
                   (Trim(linea1) = "2" And Trim(linea2) = "VIEW") Or _
                   (Trim(linea1) = "2" And Trim(linea2) = "APPID") Or _
                   (Trim(linea1) = "2" And Trim(linea2) = "DIMSTYLE") Or _
                   (Trim(linea1) = "2" And Trim(linea2) = "BLOCK_RECORD") Or _
                   (Trim(linea1) = "2" And Trim(linea2) = "BLOCKS") Then
                GoTo 322
            End If
        End If
        ' Generated entities go immediately after the ENTITIES header. Whatever the template holds
        ' after that header is then copied through unchanged.
        If Trim(linea1) = "2" And Trim(linea2) = "ENTITIES" Then
            PrintLine(numfichdxf, linea1)
            PrintLine(numfichdxf, linea2)
            ToolProgres1.Minimum = 0
            ToolProgres1.Maximum = totpuntos
            ToolProgres1.Value = 0
            i = 0
            ' Each branch advances i itself, by one or by a whole run, so every path through the
            ' body must move it forward.
            Do While i <= totpuntos
                ToolProgres1.Value = i
                vreg = CType(alist.Item(i), regisfondo)
                With vreg
                    ' A deactivated record produces nothing and only advances i.
                    If vreg.factivado = False Then
                        i = i + 1
                        Continue Do
                    End If
                    ' Collects a run of recta records that continue one another. The next record
                    ' joins when it is a recta with exactly the same fcapa text and its start x, y
                    ' exactly equal the previous end x, y; z is not compared. encon ends as the
                    ' number of records in the run.
                    If vreg.ftipo = "recta" Then
                        inicio = i
                        capaanterior = vreg.fcapa
                        colorcapa = vreg.fnumcolor
                        VX11 = vreg.fx1
                        VY11 = vreg.fy1
                        VZ11 = vreg.fz1
                        VX22 = vreg.fx2
                        VY22 = vreg.fy2
                        VZ22 = vreg.fz2
                        xx1ante = VX22
                        yy1ante = VY22
                        zz1ante = VZ22
                        encon = 1
                        Do
                            ' If the run is still growing when the end of alist is reached,
                            ' control jumps to 420, which writes the run out.
                            If inicio + encon > totpuntos Then GoTo 420
                            vreg = CType(alist.Item(inicio + encon), regisfondo)
                            If vreg.ftipo = "recta" And capaanterior = vreg.fcapa And xx1ante = vreg.fx1 And yy1ante = vreg.fy1 Then
                                xx1ante = vreg.fx2
                                yy1ante = vreg.fy2
                                zz1ante = vreg.fz2
                            Else
                                Exit Do
                            End If
                            encon = encon + 1
                        Loop
                        ' Example: a run at records 5, 6 and 7, broken at 8, gives encon = 3, fin
                        ' = 7 and numvertices = 4. The four vertices are the start of record 5
                        ' plus the ends of 5, 6 and 7.
                        fin = i + encon - 1
                        numvertices = 2 + encon - 1
                        If modo = 2 Then
                            colocap = colorcapa
                            cap = Trim(capaanterior)
                            INICIO_POLILINEA_2D()
                            xx1e = VX11
                            yy1e = VY11
                            zz1e = VZ11
                            ESCALAR()
                            cap = Trim(capaanterior)
                            RUT_VERTICE_2D()
                            For j = inicio To fin
                                vreg = CType(alist.Item(j), regisfondo)
                                With vreg
                                    VX22 = vreg.fx2
                                    VY22 = vreg.fy2
                                    xx1e = VX22
                                    yy1e = VY22
                                    zz1e = VZ22
                                    ESCALAR()
                                    cap = Trim(capaanterior)
                                    RUT_VERTICE_2D()
                                End With
                            Next j
                            i = inicio + encon
                            Continue Do
                        ElseIf modo = 3 Then
                            ' The first vertex is the start point of the run, followed by one
                            ' vertex per record end. cap is set again before every helper call,
                            ' and FINAL_POLILINEA closes the polyline.
                            colocap = colorcapa
                            cap = Trim(capaanterior)
                            INICIO_POLILINEA()
                            xx1e = VX11
                            yy1e = VY11
                            zz1e = VZ11
                            ESCALAR()
                            cap = Trim(capaanterior)
                            RUT_VERTICE()
                            For j = inicio To fin
                                vreg = CType(alist.Item(j), regisfondo)
                                With vreg
                                    VX22 = vreg.fx2
                                    VY22 = vreg.fy2
                                    VZ22 = vreg.fz2
                                    xx1e = VX22
                                    yy1e = VY22
                                    zz1e = VZ22
                                    ESCALAR()
                                    cap = Trim(capaanterior)
                                    RUT_VERTICE()
                                End With
                            Next j
                            FINAL_POLILINEA()
                            ' i moves to the record that broke the run, so that record is examined
                            ' next as a new entity.
                            i = inicio + encon
                            Continue Do
                        End If
                        GoTo 450
420:                    fin = i + encon - 1
                        numvertices = 2 + encon - 1
                        If modo = 2 Then
                            colocap = colorcapa
                            cap = Trim(capaanterior)
                            INICIO_POLILINEA_2D()
                            xx1e = VX11
                            yy1e = VY11
                            ' The 2D path places every vertex at z 0.
                            zz1e = 0
                            ESCALAR()
                            cap = Trim(capaanterior)
                            RUT_VERTICE_2D()
                            For j = inicio To fin
                                vreg = CType(alist.Item(j), regisfondo)
                                With vreg
                                    VX22 = vreg.fx2
                                    VY22 = vreg.fy2
                                    xx1e = VX22
                                    yy1e = VY22
                                    zz1e = 0
                                    ESCALAR()
                                    cap = Trim(capaanterior)
                                    RUT_VERTICE_2D()
                                End With
                            Next j
                            i = fin + 1
                            Continue Do
                        ElseIf modo = 3 Then
                            colocap = colorcapa
                            cap = Trim(capaanterior)
                            INICIO_POLILINEA()
                            xx1e = VX11
                            yy1e = VY11
                            zz1e = VZ11
                            ESCALAR()
                            cap = Trim(capaanterior)
                            RUT_VERTICE()
                            For j = inicio To fin
                                vreg = CType(alist.Item(j), regisfondo)
                                With vreg
                                    VX22 = vreg.fx2
                                    VY22 = vreg.fy2
                                    VZ22 = vreg.fz2
                                    xx1e = VX22
                                    yy1e = VY22
                                    zz1e = VZ22
                                    ESCALAR()
                                    cap = Trim(capaanterior)
                                    RUT_VERTICE()
                                End With
                            Next j
                            FINAL_POLILINEA()
                            i = inicio + encon
                            Continue Do
                        End If
450:
                    End If
                    ' Both text kinds are written the same way: at fx1, fy1 on z 0, with no
                    ' rotation and the fixed height tamcota of 1.4.
                    If vreg.ftipo = "texto" Then
                        capaanterior = vreg.fcapa
                        colocap = vreg.fnumcolor
                        VX11 = vreg.fx1
                        VY11 = vreg.fy1
                        texto = vreg.ftexto
                        xx1e = VX11
                        yy1e = VY11
                        zz1e = 0
                        ESCALAR()
                        cap = Trim(capaanterior)
                        incli = 0
                        s = tamcota
                        RUTINA_TEXTO()
                        i = i + 1
                    ElseIf vreg.ftipo = "texto_cota" Then
                        capaanterior = vreg.fcapa
                        colocap = vreg.fnumcolor
                        VX11 = vreg.fx1
                        VY11 = vreg.fy1
                        texto = vreg.ftexto
                        xx1e = VX11
                        yy1e = VY11
                        zz1e = 0
                        ESCALAR()
                        cap = Trim(capaanterior)
                        incli = 0
                        s = tamcota
                        RUTINA_TEXTO()
                        i = i + 1
                    Else
                        ' Any other ftipo (such as circulo) is skipped, so later records are
                        ' still written.
                        i = i + 1
                    End If
                End With
            Loop
            ' Goes on copying the rest of the template after the generated entities.
            GoTo 380
        End If
322:    PrintLine(numfichdxf, linea1)
        ' Writes the current pair out unchanged; every template pair that needs no rewriting ends
        ' up here.
        PrintLine(numfichdxf, linea2)
380:    If Not (EOF(numfichbase)) Then GoTo 300
600:

        '****** FIN DE CODIGO ******
        FileClose(numfichbase)
        FileClose(numfichdxf)
        FileClose(nresp)
        ' The progress bar is reset before the closing message.
        ToolProgres1.Value = 0
        mensaje(frase4, "A", frase0, respuesta)
    End Sub

    ''' <summary>
    ''' Turns the e-suffixed input coordinates into the fields the drawing helpers take by dividing
    ''' x and y by escala and multiplying by 1000; z passes through unscaled. With escala 1000, 12.5
    ''' stays 12.5, and with escala 500 it becomes 25. escala must not be zero.
    ''' </summary>
    Private Sub ESCALAR()
        xx1 = xx1e / escala * 1000
        yy1 = yy1e / escala * 1000
        ' gendxf_Click sets only xx1e, yy1e and zz1e before each call.
        xx2 = xx2e / escala * 1000
        yy2 = yy2e / escala * 1000
        zz1 = zz1e
        zz2 = zz2e
    End Sub

#End Region

End Class
