' Exports the loaded drawing records in alist to a DXF file and manages which layers are active.
' The export copies a template DXF pair by pair, inserts one LAYER record per distinct layer name
' and, at the ENTITIES section, writes polylines and texts through helper routines that take their
' inputs from shared fields such as cap, colocap, xx1e and texto. The layer button shows or hides
' CheckList. Hiding it copies each layer's check state into the records' factivado flags and
' redraws, and the export then skips records whose flag is off. The exit routine closes the file
' numbered by numfichmedio before closing the form.
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is exported for an empty alist. FormSelec_nom receives its inputs through the shared
    ''' vcadena1 to vcadena5 fields and returns the chosen path in vcadena3, where a blank value
    ''' means the user cancelled.
    ''' </summary>
    Private Sub ToolDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDXF.Click
        If alist.Count = 0 Then Exit Sub

        Dim fondo As regisfondo
        Dim rcap As regisconfig
        Dim textof, texbase As String
        Dim tiempo As Single = 1.4F
        Dim frac As Single = tiempo
        Dim totvert, fichmedio As Integer
        Dim longi As Integer
        Dim arraycapas(2000, 2) As String
        Dim j, k, z, q1, q2, i As Integer
        Dim capa, parcial As String
        Dim linea As String
        Dim x1, x2, x3, y1, y2, y3, z1, z2, z3 As Double
        longi = Len(rcap)
        fichmedio = FreeFile()
        ' Random access with a record length of Len(rcap) lets FileGet read record 8 directly. Its
        ' cs3 field, trimmed, is offered as the default output name.
        FileOpen(fichmedio, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longi)
        FileGet(fichmedio, rcap, 8)
        textof = Trim(rcap.cs3)
        FileClose(fichmedio)
        vcadena1 = "  " + frase1
        vcadena2 = frase2
        vcadena3 = textof
        vcadena4 = "dibujo(.dxf)|*.dxf"
        vcadena5 = "generar"
        FormSelec_nom.ShowDialog()
        If Trim(vcadena3) = "" Then Exit Sub             ' ha pulsado CANCELAR
        textof = Trim(vcadena4)
        texbase = Trim(vcadena3)
        If Trim(texbase) = "" Then
            mensaje(frase3, "A", frase0, respuesta)
            Exit Sub
        End If

        ' totvert is the last valid index of alist and bounds both the entity loop and the
        ' progress bar.
        totvert = (alist.Count - 1)

        numfichdxf = FreeFile()
        ' OpenMode.Output creates or truncates the chosen file. The template DXFBASE_2.dxf in
        ' direccionbase must exist, since it supplies every part of the output that the code does
        ' not generate.
        FileOpen(numfichdxf, texbase, OpenMode.Output)
        Dim linjj As String
        Dim namebase As String = direccionbase + "\DXFBASE_2.dxf"
        Dim numfi As Integer = FreeFile()

        FileOpen(numfi, namebase, OpenMode.Input)

        Dim total_Capas As Integer
        Dim ver As Integer = 3 ' AUTOCAD 2000

        ' VERIFICACION DE SI UNA CAPA YA EXISTE 
        '*************************************

        escala = 1000 'POSICION DE VISUALIZACION "ZOOM 1"

        ' Builds the distinct layer list in arraycapas rows 1 to total_Capas by a linear search
        ' for each matcapas entry, and a name already present jumps to label 70 and is skipped.
        ' Column 2 holds colour 7 as text for every layer. Example: matcapas = A, B, A gives
        ' total_Capas = 2 with rows A and B. The array allows at most 2000 distinct names.
        total_Capas = 0
        For j = 1 To totcapas
            cap = matcapas(j)
            For k = 1 To total_Capas
                If cap = arraycapas(k, 1) Then
                    GoTo 70
                End If
            Next k
            total_Capas = total_Capas + 1
            arraycapas(total_Capas, 1) = matcapas(j)
            arraycapas(total_Capas, 2) = 7 ' COLOR BLANCO
70:     Next j
        ' From here on, total_Capas holds the distinct count. The shared totcapas keeps its value
        ' for the layer check list and later exports.

        ' MODIFICACION DE NOMBRE DE CAPAS PARA CUMPLIR REGLAS AUTOCAD

        For J = 1 To total_Capas
            ' DEPURA_NOMBRE works on the shared nombrecap, so the name is loaded before the call
            ' and read back after it.
            cap = arraycapas(J, 1)
            nombrecap = cap
            DEPURA_NOMBRE()
            arraycapas(J, 1) = nombrecap
        Next J
        ' Each inserted layer record increments incremento before writing it as its group 5
        ' handle, so the layers get 501, 502 and so on.
        incremento = 500 'control de ID de capas 

        'COPIAR DE FICHERO DXF_BASE HASTA LAYER
        '***************************************
        ver = 3 'DATOS PARA AUTOCAD2000
        ' The template is read as group code and value pairs, two lines per pass. Every pair not
        ' handled below reaches label 7 and is copied unchanged, which keeps codes and values
        ' aligned, so the template must hold them strictly in pairs. Label 5 ends a pass without
        ' copying and is used after the output for that pair has already been written.
        Do
            linea = LineInput(numfi)
            linjj = LineInput(numfi)

            ' After 0/TABLE is copied, the next pair names the table. Every named table except
            ' LAYER goes to label 7, which does the same copy that falling through would do.
            If Trim(linea) = "0" And Trim(linjj) = "TABLE" Then ' NO SALE ENTITIES
                PrintLine(numfichdxf, linea)
                PrintLine(numfichdxf, linjj)
                linea = LineInput(numfi)
                linjj = LineInput(numfi)
                If Trim(linea) = "2" And Trim(linjj) = "VPORT" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "LTYPE" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "LAYER" Then
                    PrintLine(numfichdxf, linea)
                    PrintLine(numfichdxf, linjj)
                    ' The 36 lines after the LAYER name are copied unchanged ahead of the new
                    ' records. Because 36 is even, the pair alignment survives.
                    For j = 1 To 36
                        linea = LineInput(numfi)
                        PrintLine(numfichdxf, linea)
                    Next j
                    ' INTRODUCCION DE CAPAS NUEVAS
                    For j = 1 To total_Capas
                        ' Writes one LAYER record per distinct name: handle (5), extension
                        ' dictionary group (102/360/102), owner (330), subclass markers (100),
                        ' name (2), flags 0 (70), colour from column 2 (62), linetype Continuous
                        ' (6), lineweight (370) and plot style (390). parcial is a String, so the
                        ' numeric codes are written as their text.
                        incremento = incremento + 1
                        parcial = 0
                        PrintLine(numfichdxf, parcial)
                        parcial = "LAYER"
                        PrintLine(numfichdxf, parcial)
                        parcial = 5
                        PrintLine(numfichdxf, parcial)
                        parcial = Str(incremento)
                        PrintLine(numfichdxf, parcial)
                        parcial = 102
                        PrintLine(numfichdxf, parcial)
                        parcial = "{ACAD_XDICTIONARY"
                        PrintLine(numfichdxf, parcial)
                        parcial = 360
                        PrintLine(numfichdxf, parcial)
                        parcial = "4AB"
                        PrintLine(numfichdxf, parcial)
                        parcial = 102
                        PrintLine(numfichdxf, parcial)
                        parcial = "}"
                        PrintLine(numfichdxf, parcial)
                        parcial = 330
                        PrintLine(numfichdxf, parcial)
                        parcial = "2"
                        PrintLine(numfichdxf, parcial)
                        parcial = 100
                        PrintLine(numfichdxf, parcial)
                        parcial = "AcDbSymbolTableRecord"
                        PrintLine(numfichdxf, parcial)
                        parcial = 100
                        PrintLine(numfichdxf, parcial)
                        parcial = "AcDbLayerTableRecord"
                        PrintLine(numfichdxf, parcial)
                        parcial = 2
                        PrintLine(numfichdxf, parcial)
                        parcial = arraycapas(j, 1)
                        PrintLine(numfichdxf, parcial)
                        parcial = 70
                        PrintLine(numfichdxf, parcial)
                        parcial = "0"
                        PrintLine(numfichdxf, parcial)
                        parcial = 62
                        PrintLine(numfichdxf, parcial)
                        parcial = arraycapas(j, 2)
                        PrintLine(numfichdxf, parcial)
                        parcial = 6
                        PrintLine(numfichdxf, parcial)
                        parcial = "Continuous"
                        PrintLine(numfichdxf, parcial)
                        parcial = 370
                        PrintLine(numfichdxf, parcial)
                        parcial = "-3"
                        PrintLine(numfichdxf, parcial)
                        parcial = 390
                        PrintLine(numfichdxf, parcial)
                        parcial = "F"
                        PrintLine(numfichdxf, parcial)
                    Next j
                    ' Later passes copy the template's remaining LAYER content, so the new records
                    ' sit between the 36 copied lines and whatever follows them.
                    GoTo 5
                End If
                If Trim(linea) = "2" And Trim(linjj) = "STYLE" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "VIEW" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "APPID" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "DIMSTYLE" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "BLOCK_RECORD" Then
                    GoTo 7
                End If
                If Trim(linea) = "2" And Trim(linjj) = "BLOCKS" Then
                    GoTo 7
                End If
            End If
            ' The generated entities go right after the ENTITIES name pair, and later passes copy
            ' the template's own lines that follow it.
            If Trim(linea) = "2" And Trim(linjj) = "ENTITIES" Then
                PrintLine(numfichdxf, linea)
                PrintLine(numfichdxf, linjj)
                ToolProgres1.Minimum = 0
                ToolProgres1.Maximum = totvert
                ToolProgres1.Value = 0
                ' ENTIDADES ********************
                i = 0

                ' Every branch must advance i before jumping to label 10, which is the End While
                ' and therefore re-tests the loop condition. Records with factivado off are
                ' skipped, so layers unchecked in CheckList are left out.
                While i <= totvert
                    ToolProgres1.Value = i
                    fondo = alist.Item(i)
                    If fondo.factivado = False Then i = i + 1 : GoTo 10
                    If fondo.ftipo = "recta" Then
                        q1 = i
                        capa = fondo.fcapa
                        colorcapa = fondo.fnumcolor
                        x1 = fondo.fx1
                        y1 = fondo.fy1
                        z1 = fondo.fz1
                        x2 = fondo.fx2
                        y2 = fondo.fy2
                        z2 = fondo.fz2
                        x3 = x2
                        y3 = y2
                        z3 = z2


                        ' Chains the following records into one polyline while they stay on the
                        ' same layer and each starts at the previous end point, comparing only x
                        ' and y. k ends as the number of chained segments. Example: starting at i
                        ' = 0, the segments (0,0)-(1,0), (1,0)-(1,1) and then (2,2)-(3,3) on one
                        ' layer give k = 2, q2 = 1 and numvertices = 3, and the next pass starts
                        ' at i = 2.
                        k = 1
                        While q1 + k <= totvert
                            fondo = alist.Item(q1 + k)
                            If capa = fondo.fcapa And x3 = fondo.fx1 And y3 = fondo.fy1 Then
                                x3 = fondo.fx2
                                y3 = fondo.fy2
                                z3 = fondo.fz2
                                k = k + 1
                            Else : Exit While
                            End If
                        End While
                        q2 = i + k - 1
                        numvertices = 2 + k - 1
                        If ver = 2 Then
                            colocap = colorcapa
                            cap = Trim(capa)
                            INICIO_POLILINEA_2D()
                            xx1e = x1
                            yy1e = y1
                            zz1e = z1
                            ESCALAR()
                            cap = Trim(capa)
                            RUT_VERTICE_2D()           'VERTICE INICIAL FIJADO
                            For z = q1 To q2                    'VERTICES SIGUIENTES
                                fondo = alist.Item(z)
                                x2 = fondo.fx2
                                y2 = fondo.fy2
                                xx1e = x2
                                yy1e = y2
                                zz1e = z2
                                ESCALAR()
                                cap = Trim(capa)
                                RUT_VERTICE_2D()
                            Next z
                            i = q1 + k
                            GoTo 10
                        End If
                        ' ver is set to 3 above, so this branch is the one taken. The polyline
                        ' takes the colour of its first segment. Its first vertex is the start of
                        ' record q1, and each further vertex is the end point of a record from q1
                        ' to q2, placed in xx1e, yy1e and zz1e before ESCALAR is called.
                        If ver = 3 Then
                            colocap = colorcapa
                            cap = Trim(capa)
                            INICIO_POLILINEA()
                            xx1e = x1
                            yy1e = y1
                            zz1e = z1
                            ESCALAR()
                            cap = Trim(capa)
                            RUT_VERTICE()           'VERTICE INICIAL FIJADO
                            For z = q1 To q2                    'VERTICES SIGUIENTES
                                fondo = alist.Item(z)
                                x2 = fondo.fx2
                                y2 = fondo.fy2
                                z2 = fondo.fz2
                                xx1e = x2
                                yy1e = y2
                                zz1e = z2
                                ESCALAR()
                                cap = Trim(capa)
                                RUT_VERTICE()
                            Next z
                            FINAL_POLILINEA()
                            ' Advancing to q1 + k jumps past the chained records, so none of them
                            ' is written twice.
                            i = q1 + k
                            GoTo 10
                        End If
                    End If

                    ' Plain texts and Mtexts are placed at their first point with z set to 0.
                    ' incli is set to 0 and s to frac (1.4) before RUTINA_TEXTO is called.
                    If fondo.ftipo = "texto" Or fondo.ftipo = "Mtexto" Then
                        capa = fondo.fcapa
                        colocap = fondo.fnumcolor
                        x1 = fondo.fx1
                        y1 = fondo.fy1
                        texto = fondo.ftexto
                        xx1e = x1
                        yy1e = y1
                        zz1e = 0
                        ESCALAR()
                        cap = Trim(capa)
                        incli = 0
                        s = frac
                        RUTINA_TEXTO()
                        i = i + 1 : GoTo 10
                    End If
                    ' Dimension texts take the same path as plain texts, and the stored string is
                    ' written unchanged.
                    If fondo.ftipo = "texto_cota" Then
                        capa = fondo.fcapa
                        colocap = fondo.fnumcolor
                        x1 = fondo.fx1
                        y1 = fondo.fy1
                        'escribo sin modificar
                        texto = fondo.ftexto

                        xx1e = x1
                        yy1e = y1
                        zz1e = 0
                        ESCALAR()
                        cap = Trim(capa)
                        incli = 0
                        s = frac
                        RUTINA_TEXTO()
                        i = i + 1 : GoTo 10
                    End If 'fondo.texto_cota
                    ' Records whose type is not recta, texto, Mtexto or texto_cota are passed
                    ' over.
                    i = i + 1
10:             End While
                GoTo 5
            End If
7:          PrintLine(numfichdxf, linea)            'copiando
            PrintLine(numfichdxf, linjj)
5:      Loop Until EOF(numfi)

        ' Both files are closed once the loop reaches the end of the template. The progress bar is
        ' then reset and the message frase4 is shown.
        FileClose(numfi)
        FileClose(numfichdxf)
        ToolProgres1.Value = 0

        mensaje(frase4, "A", frase0, respuesta)

    End Sub
    ''' <summary>
    ''' Closes the shared file number numfichmedio before hiding and closing the form. The Salir
    ''' menu item routes here.
    ''' </summary>
    Private Sub rut_salir()
        FileClose(numfichmedio)
        Me.Hide()
        Close()
    End Sub

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rut_salir()
    End Sub


    Private Sub Tooldesplegarcapas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tooldesplegarcapas.Click
        ' The button toggles CheckList. Hiding it applies the choices: each record takes factivado
        ' from the check state of the first item, among the first totcapas items, whose text
        ' equals its layer, and label 11 then moves on to the next record. A record whose layer
        ' has no matching item keeps its flag. CheckList must hold at least totcapas items.
        If CheckList.Visible = True Then
            CheckList.Visible = False
            Dim fondo As regisfondo
            Dim i, k As Integer
            Dim nombre As String
            For i = 0 To alist.Count - 1
                fondo = alist.Item(i)
                nombre = fondo.fcapa
                For k = 0 To totcapas - 1
                    If CheckList.Items.Item(k) = nombre Then
                        If CheckList.GetItemChecked(k) = True Then
                            fondo.factivado = True
                            ' The updated record is stored back at the same index of alist.
                            alist.Item(i) = fondo
                        Else
                            fondo.factivado = False
                            alist.Item(i) = fondo
                        End If
                        GoTo 11
                    End If
                Next k
11:             ' listo pasa al siguiente registro
            Next i
            Tooldesplegarcapas.BackgroundImage = My.Resources.down1
            Tooldesplegarcapas.ToolTipText = frase5
            ToolDesmarcaTot.Visible = False
            ToolMarcaTot.Visible = False
            ' dibuja_fondo is called only after all the flags are updated, so it sees the whole
            ' new selection.
            dibuja_fondo()

        Else
            ' Showing the list focuses it and reveals ToolMarcaTot and ToolDesmarcaTot. The flags
            ' stay untouched until the list is hidden again.
            CheckList.Visible = True
            CheckList.Select()
            Tooldesplegarcapas.BackgroundImage = My.Resources.up1
            Tooldesplegarcapas.ToolTipText = frase6
            ToolDesmarcaTot.Visible = True
            ToolMarcaTot.Visible = True
        End If
    End Sub
End Class
