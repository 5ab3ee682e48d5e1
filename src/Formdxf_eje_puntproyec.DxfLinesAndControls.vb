' Writes DXF entities to the open file numfichdxf as alternating group-code and value lines, and
' runs a dialog that picks a DXF to generate or a background drawing to import. The writer
' routines take coordinates, radius, angles and layer name from shared fields (xx1 to zz2,
' radioarc, ang1, ang2, cap). Each number goes through Str and then rutpunto, and each entity gets
' a handle from a running counter. A run of VERTEX records ends with FINAL_POLILINEA's SEQEND. The
' other handlers swap hover images and colours, gate dependent controls, and leave the chosen
' import mode and path in vcadena2, vcadena3 and vcadena4 before closing.
Partial Public Class Formdxf_eje_puntproyec
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes one 3D-polyline VERTEX (subclass AcDbVertex and AcDb3dPolylineVertex, flag group 70).
    ''' Its handle comes from numverti, a counter separate from the incremento used by lines and
    ''' arcs.
    ''' </summary>
    Private Sub RUT_VERTICE()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        ' The counter is bumped before use, so the first vertex after numverti = 0 gets handle "
        ' 1". Str puts a leading space before positive numbers.
        numverti = numverti + 1
        Dim codigo As String
        codigo = Str(numverti)
        ' cap is sanitized in place and written back. Any entity written afterwards also uses the
        ' uppercased, underscore-joined layer name.
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap
        '
        linea = 0 : PrintLine(numfichdxf, linea)
        linea = "VERTEX" : PrintLine(numfichdxf, linea)
        linea = 5 : PrintLine(numfichdxf, linea)
        linea = codigo : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbEntity" : PrintLine(numfichdxf, linea)
        linea = 8 : PrintLine(numfichdxf, linea)
        linea = cap : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbVertex" : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDb3dPolylineVertex" : PrintLine(numfichdxf, linea)
        linea = 10 : PrintLine(numfichdxf, linea)
        linea = xx1p : PrintLine(numfichdxf, linea)
        linea = 20 : PrintLine(numfichdxf, linea)
        linea = yy1p : PrintLine(numfichdxf, linea)
        linea = 30 : PrintLine(numfichdxf, linea)
        linea = zz1p : PrintLine(numfichdxf, linea)
        ' Group 70 holds the vertex flags. Under the DXF standard, 32 marks a 3D polyline vertex.
        linea = 70 : PrintLine(numfichdxf, linea)
        linea = "32" : PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Closes a sequence of VERTEX entities with the SEQEND marker that DXF expects after the last
    ''' vertex.
    ''' </summary>
    Private Sub FINAL_POLILINEA()
        linea = 0 : PrintLine(numfichdxf, linea)
        linea = "SEQEND" : PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes a LINE from (xx1,yy1,zz1) to (xx2,yy2,zz2). Groups 10/20/30 hold the start point and
    ''' 11/21/31 the end point. Layer cap is written as it stands.
    ''' </summary>
    Private Sub RUT_RECTA()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        xx2p = Str(xx2)
        rutpunto(xx2p)
        yy2p = Str(yy2)
        rutpunto(yy2p)
        zz2p = Str(zz2)
        rutpunto(zz2p)
        ' incremento is shared with RUT_ARCO, so lines and arcs get consecutive handles in the
        ' order they are written.
        incremento = incremento + 1
        linea = 0 : PrintLine(numfichdxf, linea)
        linea = "LINE" : PrintLine(numfichdxf, linea)
        linea = 5 : PrintLine(numfichdxf, linea)
        linea = Str(incremento) : PrintLine(numfichdxf, linea)
        ' Group 330 is the owner handle. Every line and arc here writes the same fixed value.
        linea = 330 : PrintLine(numfichdxf, linea)
        linea = "1F" : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbEntity" : PrintLine(numfichdxf, linea)
        linea = 8 : PrintLine(numfichdxf, linea)
        linea = cap : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbLine" : PrintLine(numfichdxf, linea)
        linea = 10 : PrintLine(numfichdxf, linea)
        linea = xx1p : PrintLine(numfichdxf, linea)
        linea = 20 : PrintLine(numfichdxf, linea)
        linea = yy1p : PrintLine(numfichdxf, linea)
        linea = 30 : PrintLine(numfichdxf, linea)
        linea = zz1p : PrintLine(numfichdxf, linea)
        linea = 11 : PrintLine(numfichdxf, linea)
        linea = xx2p : PrintLine(numfichdxf, linea)
        linea = 21 : PrintLine(numfichdxf, linea)
        linea = yy2p : PrintLine(numfichdxf, linea)
        linea = 31 : PrintLine(numfichdxf, linea)
        linea = zz2p : PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes an ARC centred at (xx1,yy1,zz1) with radius radioarc and start and end angles ang1
    ''' and ang2. DXF requires the AcDbCircle subclass (centre, radius) before AcDbArc (angles 50
    ''' and 51).
    ''' </summary>
    Private Sub RUT_ARCO()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        radiop = Str(radioarc)
        rutpunto(radiop)
        anginip = Str(ang1)
        rutpunto(anginip)
        angfinp = Str(ang2)
        rutpunto(angfinp)
        incremento = incremento + 1
        linea = 0 : PrintLine(numfichdxf, linea)
        linea = "ARC" : PrintLine(numfichdxf, linea)
        linea = 5 : PrintLine(numfichdxf, linea)
        linea = Str(incremento) : PrintLine(numfichdxf, linea)
        linea = 330 : PrintLine(numfichdxf, linea)
        linea = "1F" : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbEntity" : PrintLine(numfichdxf, linea)
        linea = 8 : PrintLine(numfichdxf, linea)
        linea = cap : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbCircle" : PrintLine(numfichdxf, linea)
        linea = 10 : PrintLine(numfichdxf, linea)
        linea = xx1p : PrintLine(numfichdxf, linea)
        linea = 20 : PrintLine(numfichdxf, linea)
        linea = yy1p : PrintLine(numfichdxf, linea)
        linea = 30 : PrintLine(numfichdxf, linea)
        linea = zz1p : PrintLine(numfichdxf, linea)
        linea = 40 : PrintLine(numfichdxf, linea)
        linea = radiop : PrintLine(numfichdxf, linea)
        linea = 100 : PrintLine(numfichdxf, linea)
        linea = "AcDbArc" : PrintLine(numfichdxf, linea)
        linea = 50 : PrintLine(numfichdxf, linea)
        linea = anginip : PrintLine(numfichdxf, linea)
        linea = 51 : PrintLine(numfichdxf, linea)
        linea = angfinp : PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Turns nombrecap into a layer name: uppercase, with every space replaced by "_". For example,
    ''' "eje 1" becomes "EJE_1". An empty string is returned unchanged because the loop does not
    ''' run.
    ''' </summary>
    Private Sub DEPURA_NOMBRE()

        Dim i As Integer
        nombrecap = UCase(nombrecap)
        For i = 1 To Len(nombrecap)
            If Mid(nombrecap, i, 1) = " " Then
                ' The Mid statement overwrites the character in place, so the string length and
                ' the positions of later characters stay the same.
                Mid(nombrecap, i, 1) = "_"
            End If
        Next
    End Sub

    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        dialogogen.Filter = "archivos gráfico(.dxf)|*.dxf"
        If dialogogen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The full path is kept in both nomgentot and nomantmenu, while the text box shows
            ' solonom.
            nomgentot = dialogogen.FileName
            nomantmenu = dialogogen.FileName
            halla_solo_nom2()
            nomgen.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' The X and Y axis combos only matter when the grid is shown, so they are enabled only while
    ''' mostrargrid is checked.
    ''' </summary>
    Private Sub mostrargrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mostrargrid.CheckedChanged
        If mostrargrid.Checked = False Then
            comboejex.Enabled = False
            comboejey.Enabled = False
        Else
            comboejex.Enabled = True
            comboejey.Enabled = True
        End If

    End Sub

    Private Sub mostrartexto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' On leave, the normal image is looked up by the resource name held in AAcarpeta. On move, it
    ''' is swapped for the fixed hover image carpeta_2.
    ''' </summary>
    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' The normal look is restored only while the button is enabled.
    ''' </summary>
    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        If generar.Enabled = True Then
            generar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The decimal options turn orange while hovered and white on leave, but only while enabled.
    ''' </summary>
    Private Sub deci2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci2.MouseLeave
        If deci2.Enabled = True Then deci2.ForeColor = Color.White
    End Sub

    Private Sub deci2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci2.MouseMove
        If deci2.Enabled = True Then deci2.ForeColor = Color.Orange
    End Sub

    Private Sub deci3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci3.MouseLeave
        If deci3.Enabled = True Then deci3.ForeColor = Color.White
    End Sub

    Private Sub deci3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci3.MouseMove
        If deci3.Enabled = True Then deci3.ForeColor = Color.Orange
    End Sub

    ''' <summary>
    ''' Any pointer movement over the form background moves keyboard focus to Panel1.
    ''' </summary>
    Private Sub Formdxf_eje_puntproyec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Checkpkp3 depends on Checkpkp2. Unchecking Checkpkp2 also clears Checkpkp3, so it cannot
    ''' stay checked while disabled.
    ''' </summary>
    Private Sub Checkpkp2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkpkp2.CheckedChanged
        Select Case Checkpkp2.Checked
            Case True : Checkpkp3.Enabled = True
            Case False : Checkpkp3.Enabled = False : Checkpkp3.Checked = False
        End Select
    End Sub

    Private Sub eligefondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefondo.Click
        Dim direcorigen As String, tamano As Integer, numreg As Integer
        Dim regisc As regisconfig
        regisc = New regisconfig
        Dim nomfichorigen As String
        ' When a background drawing is already loaded, the user chooses: respuesta 6 adds to it, 7
        ' replaces it, and 8 cancels with import off. Any other answer leaves vcadena2 and
        ' vcadena3 as they were and continues.
        If vcadena1 = "fondoplantacargadoSI" Then
            mensaje(frase4, "ASC", frase0, respuesta)
            If respuesta = 6 Then vcadena3 = "importarSI" : vcadena2 = "añadir"
            If respuesta = 7 Then vcadena3 = "importarSI" : vcadena2 = "sustituir"
            If respuesta = 8 Then vcadena3 = "importarNO" : Exit Sub
        Else
            ' With no background loaded, the import always adds.
            vcadena3 = "importarSI" : vcadena2 = "añadir"
        End If
        'abrir registro de dataconvert.cfg
        tamano = Len(regisc)
        numreg = FreeFile()
        FileOpen(numreg, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tamano)
        FileGet(numreg, regisc, 8)
        direcorigen = Trim(regisc.cs3)
        FileClose(numreg)
        Panel1.Focus()
        ' Reset clears earlier dialog settings before InitialDirectory and Filter are set again.
        dialogofondo.Reset()
        dialogofondo.InitialDirectory = direcorigen
        dialogofondo.Filter = "dibujo(.dxf)|*.dxf"
        If dialogofondo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomfichorigen = dialogofondo.FileName
            ' Setting this text fires nomDXFimport_TextChanged, which enables importar.
            nomDXFimport.Text = nomfichorigen
        End If
    End Sub

    Private Sub importar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles importar.Click
        ' The path is copied into vcadena4 before closing, so it is still available after the form
        ' is gone.
        vcadena4 = nomDXFimport.Text
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub nomDXFimport_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomDXFimport.TextChanged
        ' Blank or all-space text leaves importar as it is. Once a path appears, the button gets
        ' its normal image and colour.
        If Trim(nomDXFimport.Text) <> "" Then
            importar.Enabled = True
            importar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            importar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' The folder button shows its hover image and restores its normal one only while enabled.
    ''' </summary>
    Private Sub eligefondo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligefondo.MouseLeave
        If eligefondo.Enabled = True Then eligefondo.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligefondo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefondo.MouseMove
        If eligefondo.Enabled = True Then eligefondo.BackgroundImage = My.Resources.carpeta_2
    End Sub
End Class
