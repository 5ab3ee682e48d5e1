' Handles leaving the editing form, loading DXF background cartography, finding the background's
' extents and handing the current plan to the DXF export dialog. Remembered folders are kept in
' the cs3 field of fixed-length records in dataconvert.cfg, opened in random mode with the
' record's own length. Importing reads a folder, lets FormSelec_nom pick a file through the shared
' vcadena variables, fills alist through cargar_fondoDXF, redraws and stores the chosen folder
' back. Background entities live in alist, and their extents go into the xminfondo to ymaxfondo
' fields.
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides whether the form may close, storing cerrarformulario and possibly running
    ''' rut_guardar, and closes it at guardat.
    ''' </summary>
    Private Sub rut_salir()
        Dim reg As regisconfig
        ' With a background loaded and totregistro at -1, reply 6 closes at once and reply 7 stays
        ' open. Any other reply also reaches guardat, because the next block needs totregistro
        ' other than -1.
        If fondoplantacargado And totregistro = -1 Then
            mensaje(frase31, "SN", frase0, respuesta)
            If respuesta = 6 Then
                cerrarformulario = True
                GoTo guardat
            End If
            If respuesta = 7 Then
                cerrarformulario = False 'selecciono cancelar no hacer nada 
                Exit Sub
            End If
        End If
        If totregistro <> -1 Then
            Dim longitud As Integer
            longitud = Len(reg)
            Dim fichero As Integer
            fichero = FreeFile()
            FileOpen(fichero, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
            ' Record 41 is read whole and rewritten so that only cs3 changes and the record's
            ' other fields keep their values.
            FileGet(fichero, reg, 41)
            reg.cs3 = Trim(camino)
            FilePut(fichero, reg, 41)
            FileClose(fichero)
            ' A plan saved just before needs no prompt.
            If recienguardado Then GoTo guardat
            ' Both branches ask a question. Reply 6 saves, reply 8 stays open, and reply 7 closes
            ' without saving.
            If cambios Then
                cerrarformulario = True
                mensaje(frase7, "SNC", frase0, respuesta)
                If respuesta = 6 Then rut_guardar()
                If respuesta = 8 Then cerrarformulario = False : Exit Sub 'selecciono cancelar no hacer nada 
                ' A cancelled Save As keeps the form open.
                If respuesta = 6 And Not recienguardado Then cerrarformulario = False : Exit Sub
            ElseIf Not cambios Then
                cerrarformulario = True
                mensaje(frase30, "SNC", frase0, respuesta)
                If respuesta = 6 Then rut_guardar()
                If respuesta = 8 Then cerrarformulario = False : Exit Sub 'selecciono cancelar no hacer nada 
                If respuesta = 6 And Not recienguardado Then cerrarformulario = False : Exit Sub
            End If
        End If
guardat:
        ' Mono's grid clears its selection while being disposed, which would run
        ' Datagrid1_SelectionChanged on disposed controls.
        Datagrid1.ClearSelection()
        ' FileClose without arguments closes every file opened through FileOpen, including any
        ' plan file still open.
        FileClose()
        salirclosed = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Expects at least one entry in alist, because entry 0 seeds the extents and an empty list
    ''' fails on that read.
    ''' </summary>
    Private Sub rut_calculamaxmin_fondo()
        Dim regisaux As regisfondo
        'pongo los maximos y minimos a los primeros valores de la lista'
        regisaux = DirectCast(alist(0), regisfondo)
        With regisaux
            xminfondo = .fx1
            yminfondo = .fy1
            xmaxfondo = .fx1
            ymaxfondo = .fy1
        End With
        Dim n As Integer
        For n = 0 To alist.Count - 1
            regisaux = DirectCast(alist(n), regisfondo)
            Dim x1 As Double, x2 As Double, y1 As Double, y2 As Double
            With regisaux
                ' Circles and Mtexto count only their first point. For example, a line from (2,3)
                ' to (7,0) gives an x range of 2 to 7, and y2 = 0 is skipped, so y only reaches 3.
                If .ftipo <> "circulo" And .ftipo <> "Mtexto" Then
                    x1 = .fx1 : y1 = .fy1 : x2 = .fx2 : y2 = .fy2
                Else
                    x1 = .fx1 : y1 = .fy1 : x2 = x1 : y2 = y1
                End If
                If x1 < xminfondo Then xminfondo = x1
                ' A second coordinate of 0 is taken as unset (a dimension text, texto_cota, stores
                ' 0, 0 there) and is ignored, as in the other forms' rut_calculamaxmin_fondo.
                If x2 <> 0 And x2 < xminfondo Then xminfondo = x2
                If y1 < yminfondo Then yminfondo = y1
                If y2 <> 0 And y2 < yminfondo Then yminfondo = y2

                If x1 > xmaxfondo Then xmaxfondo = x1
                If x2 <> 0 And x2 > xmaxfondo Then xmaxfondo = x2
                If y1 > ymaxfondo Then ymaxfondo = y1
                If y2 <> 0 And y2 > ymaxfondo Then ymaxfondo = y2
            End With
        Next

    End Sub

    Private Sub ImportarCartografíaDeFondoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportarCartografíaDeFondoToolStripMenuItem.Click
        Dim camino As String, cargado As Boolean, longitud As Integer, fichero As Integer
        Dim fondodxf As String = "", nomdxf As String
        Dim reg As regisconfig
        ' Reply 6 adds to the loaded background, reply 7 replaces it and reply 8 leaves the menu
        ' action.
        If fondoplantacargado Then
            mensaje(frase18, "ASC", frase0, respuesta)
            If respuesta = 6 Then cargado = True : fondodxf = "añadir"
            If respuesta = 7 Then cargado = True : fondodxf = "sustituir"
            If respuesta = 8 Then cargado = False : Exit Sub
        Else
            cargado = True
            fondodxf = "añadir"
        End If

        longitud = Len(reg)
        fichero = FreeFile()
        FileOpen(fichero, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        ' The last folder used for background DXF files is kept in cs3 of record 8.
        FileGet(fichero, reg, 8)
        camino = Trim(reg.cs3)
        FileClose(fichero)
        Panel1.Focus()

        vcadena1 = "  " & frase27 'Busca dibujo'
        vcadena2 = frase28
        vcadena3 = camino
        vcadena4 = "dibujo(.dxf)|*.dxf"
        vcadena5 = "abrir"
        FormSelec_nom.ShowDialog()


        ' The dialog returns the folder in vcadena4 and the file name in vcadena3. An empty name
        ' means nothing was chosen.
        camino = Trim(vcadena4)
        nomdxf = Trim(vcadena3)
        If nomdxf = "" Then GoTo salir
        If fondodxf = "sustituir" Then
            alist.Clear()
            xminfondo = 0 : yminfondo = 0 : xmaxfondo = 0 : ymaxfondo = 0
            ' Plan extents are reset only when totmedio is below 4, so a plan with records from 4
            ' onward keeps its extents.
            If totmedio < 4 Then xmin = 0 : ymin = 0 : xmax = 0 : ymax = 0
        End If
        nomfondotot = Trim(nomdxf)
        ToolProceso1.Text = frase23 ' carga cartografia fondo '
        Application.DoEvents()
        Call cargar_fondoDXF()
        fondoplantacargado = True

        dibuja_planta()
        ToolProceso1.Text = "" : Application.DoEvents()
        ' The longitudinal cartography tool needs both plan records beyond 3 and a background.
        If totmedio > 3 And fondoplantacargado Then ToolCartoLongi.Enabled = True
        longitud = Len(reg)
        fichero = FreeFile()
        FileOpen(fichero, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        FileGet(fichero, reg, 8)
        reg.cs3 = camino
        ' Stores the folder just browsed so the next import starts there.
        FilePut(fichero, reg, 8)
        FileClose(fichero)

salir:
    End Sub

    Private Sub ExportarDXFtoolMenu_Click(sender As Object, e As EventArgs) Handles ExportarDXFtoolMenu.Click

        Dim dibu As New Formdxf_eje()

        Dim longitud As Integer, fichero As Integer

        Dim n As Integer
        Dim reg As regisconfig
        reg = Nothing
        Panel1.Focus()

        longitud = Len(regmedioplan)
        fichero = FreeFile()
        FileOpen(fichero, direccionbase & "\intermedioDXF.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        ' Copies records 3 to totmedio from numfichmedio into intermedioDXF.mpl at the same record
        ' numbers. With totmedio below 3 nothing is copied.
        For n = 3 To totmedio
            FileGet(numfichmedio, regmedioplan, n)
            FilePut(fichero, regmedioplan, n)
        Next
        totmedioplandxf = totmedio
        FileClose(fichero)

        ' Formdxf_eje is shown modally after the copy and totmedioplandxf are in place, and it is
        ' disposed once it closes.
        dibu.ShowDialog()
        dibu.Dispose()

    End Sub
End Class
