' Lets the user pick a code table file and a block folder, and saves each chosen folder into a
' fixed-length record of dataconvert.cfg. It also writes one straight segment to an open DXF file
' as group-code/value line pairs, and swaps button images and text colors on hover. The click
' handlers pass data through shared module variables: they call helpers with no arguments and read
' solonom and solopath afterwards. RUT_RECTA expects numfichdxf to be open for output and
' xx1..zz2, cap and incremento to be set before each call.
Imports Data_Convert.Modul_variables
Imports Data_Convert.Modul_rutinas
Partial Public Class Formdxf_pun
    Inherits System.Windows.Forms.Form

    Private Sub eligetablacod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligetablacod.Click
        ' Cleared first so that a cancelled dialog leaves nomcodtot empty rather than holding an
        ' earlier choice.
        nomcodtot = ""
        dialogocod.FileName = ""
        dialogocod.InitialDirectory = caminocod
        dialogocod.Filter = "CODIGO(.cod)|*.cod"
        If dialogocod.ShowDialog = DialogResult.OK Then
            nomcodtot = dialogocod.FileName
            ' nomantmenu is set to the full path before each helper call; only solonom and
            ' solopath are read back.
            nomantmenu = dialogocod.FileName
            halla_solo_nom2()
            nomcod.Text = solonom
            nomantmenu = nomcodtot
            halla_solo_path()
            caminocod = solopath
            ' Random mode needs the record length to match the regconfig structure, or the record
            ' numbers would point at the wrong bytes.
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            ' Record 43 is read before it is written, so its other fields keep their stored values
            ' and only cs3 changes.
            FileGet(numfichconfig, regconfig, 43)
            regconfig.cs3 = Trim(caminocod)
            FilePut(numfichconfig, regconfig, 43)
            FileClose(numfichconfig)
        End If
    End Sub


    Private Sub eligecarpetablocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligecarpetablocs.Click
        dialogocarpetablocs.ShowDialog()
        carpetaDXFbloques = dialogocarpetablocs.SelectedPath
        ' A cancelled dialog gives an empty path. carpetaDXFbloques is already overwritten at this
        ' point, but the config file and the label stay unchanged.
        If Trim(carpetaDXFbloques) = "" Then
            mensaje(frase26, "A", frase0, respuesta)
            Exit Sub
        End If
        carpetablocs.Text = carpetaDXFbloques
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        ' The same read-modify-write pattern as the code table handler, on record 44, also using
        ' the cs3 field.
        FileGet(numfichconfig, regconfig, 44)
        regconfig.cs3 = Trim(carpetaDXFbloques)
        FilePut(numfichconfig, regconfig, 44)
        FileClose(numfichconfig)
    End Sub


    Private Sub RUT_RECTA()

        ' Str puts a leading space before non-negative numbers. Each string is then passed through
        ' rutpunto before it is written.
        xx1p = Str(xx1) : rutpunto(xx1p) : yy1p = Str(yy1) : rutpunto(yy1p) : zz1p = Str(zz1) : rutpunto(zz1p)
        xx2p = Str(xx2) : rutpunto(xx2p) : yy2p = Str(yy2) : rutpunto(yy2p) : zz2p = Str(zz2) : rutpunto(zz2p)
        ' The counter goes up once per segment and is written as the entity handle, so each
        ' segment gets its own value; for example, 10 becomes 11 and is written as " 11".
        incremento = incremento + 1

        ' Each code line is followed by its value: 0 starts the entity, 5 is the handle, 330 the
        ' owner, 8 the layer from cap, 10/20/30 the start point and 11/21/31 the end point.
        linea = 0 : PrintLine(numfichdxf, linea)
        linea = "LINE" : PrintLine(numfichdxf, linea)
        linea = 5 : PrintLine(numfichdxf, linea)
        linea = Str(incremento) : PrintLine(numfichdxf, linea)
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
    ''' The normal image is restored only while the button is enabled, so a disabled button keeps
    ''' whatever image it has.
    ''' </summary>
    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        If generar.Enabled = True Then
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Unlike MouseLeave, this sets the hover look even when the button is disabled.
    ''' </summary>
    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Both hover handlers check Enabled, so a disabled picker never changes image.
    ''' </summary>
    Private Sub eligetablacod_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligetablacod.MouseLeave
        If eligetablacod.Enabled = True Then eligetablacod.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligetablacod_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligetablacod.MouseMove
        If eligetablacod.Enabled = True Then eligetablacod.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligecarpetablocs_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligecarpetablocs.MouseLeave
        If eligecarpetablocs.Enabled = True Then eligecarpetablocs.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligecarpetablocs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligecarpetablocs.MouseMove
        If eligecarpetablocs.Enabled = True Then eligecarpetablocs.BackgroundImage = My.Resources.carpeta_2
    End Sub
End Class
