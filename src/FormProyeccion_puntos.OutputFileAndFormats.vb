' FormProyeccion_puntos gathers input and output file choices and writes the rows of Datagrid1 to
' a text file. Changing formatoeje sets the dialog filters used by the planta and alzado pickers.
' The two rut_ routines call the reader that matches that same text. Picking the points file saves
' its full path, bare name and folder in shared variables. It then shows FormMultiple8 modally and
' reads back the field types, the separator and the count of lines to discard. The caminoeje
' folder is shared: picking a planta or alzado file updates it, and the planta, alzado and output
' dialogs all open there.
Partial Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the output file in three steps: it checks the name, picks a separator and header from
    ''' the option boxes, and then writes one line for each of the first totpuntos grid rows.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generar.Click
        Dim c As Integer, separa, reg, lineaentera, n As String, fich As Integer
        Dim x As String, y As String, z As String, xx As String, yy As String, zz As String, dist As String
        Dim xmodif As String, ymodif As String, zmodif As String, x52 As String, y52 As String
        Dim valoralz As String

        ' Trim means a name made only of spaces is also rejected, and the method returns before
        ' any file is opened.
        If Trim(nomgen.Text) = "" Then
            mensaje(frase5, "A", frase0, respuesta)
            Exit Sub
        End If

        n = (nomgen.Text)

        ' FreeFile gives a file number not in use, and OpenMode.Output creates the file or
        ' overwrites an existing one.
        fich = FreeFile()
        FileOpen(fich, n, OpenMode.Output)
        ' The separator starts as one space and each checked option overwrites it in turn. If
        ' several boxes are checked, the tab check runs last and wins. If none is checked, rows
        ' are joined by a single space and no header is written.
        separa = " "
        If opcionespasal.Checked = True Then separa = "  "
        If opcioncomasal.Checked = True Then separa = ","
        If opciontabsal.Checked = True Then separa = Chr(9)

        ' Each separator mode has two headers, one for when Checkalzado is checked and one for
        ' when it isn't. The header and the dash rule under it must match the column set that the
        ' row builder below writes.
        If opcionespasal.Checked = True Then
            If Checkalzado.Checked = True Then
                reg = frase13
                lineaentera = reg
                PrintLine(fich, lineaentera)
                lineaentera = "------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
                PrintLine(fich, lineaentera)
            Else
                reg = frase6
                lineaentera = reg
                PrintLine(fich, lineaentera)
                lineaentera = "---------------------------------------------------------------------------------------------------------------------------------------------------------"
                PrintLine(fich, lineaentera)
            End If
        End If

        If opcioncomasal.Checked = True Then
            If Checkalzado.Checked = True Then
                reg = frase14
                lineaentera = reg
                PrintLine(fich, lineaentera)
                lineaentera = "--------------------------------------------------------------------------------------------------------------"
                PrintLine(fich, lineaentera)
            Else
                reg = frase8
                lineaentera = reg
                PrintLine(fich, lineaentera)
                lineaentera = "-------------------------------------------------------------------------------------------"
                PrintLine(fich, lineaentera)
            End If
        End If

        If opciontabsal.Checked = True Then
            If Checkalzado.Checked = True Then
                reg = frase15
                lineaentera = reg
                PrintLine(fich, lineaentera)
                lineaentera = "-------------------------------------------------------------------------------------------------------------------------------------------------------------"
                PrintLine(fich, lineaentera)
            Else
                reg = frase9
                lineaentera = reg
                PrintLine(fich, lineaentera)
                lineaentera = "-----------------------------------------------------------------------------------------------------------------------------------------------"
                PrintLine(fich, lineaentera)
            End If
        End If

        ' Each row reads fourteen cells, columns 0 to 13, so the grid must have at least totpuntos
        ' rows and fourteen columns.
        For c = 0 To totpuntos - 1

            reg = Trim(Datagrid1.Item(0, c).Value)
            x = Trim(Datagrid1.Item(1, c).Value)
            xx = Trim(Datagrid1.Item(2, c).Value)
            y = Trim(Datagrid1.Item(3, c).Value)
            yy = Trim(Datagrid1.Item(4, c).Value)
            z = Trim(Datagrid1.Item(5, c).Value)
            zz = Trim(Datagrid1.Item(6, c).Value)
            dist = Trim(Datagrid1.Item(7, c).Value)
            xmodif = Trim(Datagrid1.Item(8, c).Value)
            ymodif = Trim(Datagrid1.Item(9, c).Value)
            zmodif = Trim(Datagrid1.Item(10, c).Value)
            x52 = Trim(Datagrid1.Item(11, c).Value)
            y52 = Trim(Datagrid1.Item(12, c).Value)
            valoralz = Trim(Datagrid1.Item(13, c).Value)

            ' Padding happens only in space mode so the columns line up. The name is padded on the
            ' right to 6 characters and the numbers on the left to 11. For example, "12.5" gets 7
            ' leading spaces. Longer values are not cut, so they push the following columns out of
            ' line. valoralz is never padded.
            If opcionespasal.Checked = True Then
                Do While Len(reg) < 6
                    reg = reg & " "
                Loop
                Do While Len(x) < 11
                    x = " " & x
                Loop
                Do While Len(xx) < 11
                    xx = " " & xx
                Loop
                Do While Len(y) < 11
                    y = " " & y
                Loop
                Do While Len(yy) < 11
                    yy = " " & yy
                Loop
                Do While Len(z) < 11
                    z = " " & z
                Loop
                Do While Len(zz) < 11
                    zz = " " & zz
                Loop
                Do While Len(dist) < 11
                    dist = " " & dist
                Loop

                Do While Len(xmodif) < 11
                    xmodif = " " & xmodif
                Loop
                Do While Len(ymodif) < 11
                    ymodif = " " & ymodif
                Loop
                Do While Len(zmodif) < 11
                    zmodif = " " & zmodif
                Loop

                Do While Len(x52) < 11
                    x52 = " " & x52
                Loop
                Do While Len(y52) < 11
                    y52 = " " & y52
                Loop
            End If

            ' With Checkalzado checked, all fourteen values are written. Without it, zz and ymodif
            ' are left out and twelve are written. Both are still padded above, so only the join
            ' differs.
            If Checkalzado.Checked = True Then
                lineaentera = reg & separa & x & separa & xx & separa & y & separa & yy & separa & z & separa & zz & separa & dist & separa & xmodif & separa & ymodif & separa & zmodif & separa & x52 & separa & y52 & separa & valoralz
            Else
                ' For example, in comma mode a row without alzado reads
                ' name,x,xx,y,yy,z,dist,xmodif,zmodif,x52,y52,valoralz.
                lineaentera = reg & separa & x & separa & xx & separa & y & separa & yy & separa & z & separa & dist & separa & xmodif & separa & zmodif & separa & x52 & separa & y52 & separa & valoralz
            End If

            PrintLine(fich, lineaentera)

        Next c

        ' The file is closed before the confirmation message, so the data is written out by the
        ' time frase7 is shown.
        FileClose(fich)

        mensaje(frase7, "A", frase0, respuesta)

    End Sub
    ''' <summary>
    ''' Reset clears any earlier dialog settings before the folder and filter are set again. The
    ''' last filter entry, labelled with frase4, accepts any file.
    ''' </summary>
    Private Sub eligepuntos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligepuntos.Click
        Dim mascara As String
        dialogopuntos.Reset()
        dialogopuntos.InitialDirectory = caminopuntos
        mascara = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" & frase4 & "(*.*)|*.*"
        dialogopuntos.Filter = (mascara)
        If dialogopuntos.ShowDialog() = DialogResult.OK Then
            nompuntostot = dialogopuntos.FileName
            ' The chosen path is put into nomantmenu before each helper call, and the results are
            ' read back from solonom and solopath.
            nomantmenu = nompuntostot
            halla_solo_nom2()
            ' This drops the last four characters as the extension, so "puntos.txt" becomes
            ' "puntos". A name shorter than four characters is kept as it is.
            nompuntsolo = If(Len(solonom) >= 4, Mid(solonom, 1, Len(solonom) - 4), solonom)
            nomantmenu = nompuntostot
            halla_solo_path()
            ' caminopuntos is kept only for this dialog, so the next points pick opens in the same
            ' folder.
            caminopuntos = solopath


            nompuntos.Text = (nompuntostot)
            ' The vcadena globals pass data to and from FormMultiple8. The path and "modalidad_3"
            ' go in, and the dialog's results are read only after ShowDialog returns.
            vcadena1 = (nompuntostot)
            vcadena2 = ""
            vcadena3 = "modalidad_3"
            FormMultiple8.ShowDialog()
            ' The five field types come from tipodatosal slots 1 to 5; slot 0 is not copied.
            campoIN(1) = tipodatosal(1)
            campoIN(2) = tipodatosal(2)
            campoIN(3) = tipodatosal(3)
            campoIN(4) = tipodatosal(4)
            campoIN(5) = tipodatosal(5)
            separaIN = vcadena2
            ' Val reads only a leading number. If vcadena3 still holds "modalidad_3", Val gives 0
            ' and no lines are discarded.
            descartarlineas = Val(vcadena3)
        End If
    End Sub

    Private Sub eligeplanta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta.Click

        Panel1.Focus()
        dialogoplanta.Reset()
        ' The dialog opens in the shared caminoeje folder and uses filtroplan, which
        ' formatoeje_SelectedIndexChanged sets. Picking a file moves caminoeje to that file's
        ' folder for the later dialogs.
        dialogoplanta.InitialDirectory = caminoeje
        dialogoplanta.Filter = (filtroplan)
        If dialogoplanta.ShowDialog() = DialogResult.OK Then

            nomplantatot = dialogoplanta.FileName
            nomantmenu = nomplantatot
            halla_solo_path()
            caminoeje = solopath

            nomplanta.Text = (nomplantatot)

        End If
    End Sub
    ''' <summary>
    ''' This works like the planta picker but uses filtroalza. GOOGLE EARTH sets no alzado filter,
    ''' so after that choice filtroalza keeps whatever an earlier format left in it.
    ''' </summary>
    Private Sub eligealzado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligealzado.Click
        Panel1.Focus()
        dialogoorigenalza.Reset()
        dialogoorigenalza.InitialDirectory = caminoeje
        dialogoorigenalza.Filter = (filtroalza)
        If dialogoorigenalza.ShowDialog() = DialogResult.OK Then

            nomalzatot = dialogoorigenalza.FileName
            nomantmenu = nomalzatot
            halla_solo_path()
            caminoeje = solopath

            nomalzado.Text = (nomalzatot)

        End If
    End Sub

    ''' <summary>
    ''' Only the output name is stored here. caminoeje is not updated, and the filter offers only
    ''' .txt and .asc files.
    ''' </summary>
    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        Dim mascara As String

        dialogogen.Reset()
        dialogogen.InitialDirectory = caminoeje
        mascara = "texto(.txt)|*.txt|ascii(.asc)|*.asc"
        dialogogen.Filter = (mascara)
        If dialogogen.ShowDialog() = DialogResult.OK Then

            nomfichgentot = dialogogen.FileName


            nomgen.Text = (nomfichgentot)

        End If
    End Sub

    ''' <summary>
    ''' Each comparison runs on its own against the trimmed text. Text that matches none of them
    ''' leaves both filters as they were.
    ''' </summary>
    Private Sub formatoeje_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatoeje.SelectedIndexChanged
        If Trim(formatoeje.Text) = "POLILINEA" Then filtroplan = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "CLIP" Then filtroplan = "Clip(.plt)|*.plt|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "ISPOL" Then filtroplan = "Ispol(.ali)|*.ali|Ispol(.res)|*.res|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "INROADS" Then filtroplan = "texto(.asc)|*.asc|TEXTO(.txt)|*.txt|texto(.pla)|*.pla|formato(.xml)|*.xml|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "MDT" Then filtroplan = "MDT(.eje)|*.eje|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "LANDXML" Then filtroplan = "LandXML(.xml)|*.xml|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "GOOGLE EARTH" Then filtroplan = "Google(.kml)|*.kml"
        If Trim(formatoeje.Text) = "TRIMBLE ROADS (RXL)" Then filtroplan = "Trimble Roads(.rxl)|*.rxl|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "MXROAD" Then filtroplan = "texto(.txt)|*.txt|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "CARTOMAP" Then filtroplan = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "PROTOPO" Then filtroplan = "ascii(.asc)|*.asc|PLT(.plt)|*.plt|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "HTRAZADO" Then filtroplan = "ascii(.sal)|*.sal|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "SIERRASOFT" Then filtroplan = "GDX(.gdx)|*.gdx|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "DATACONVERT" Then filtroplan = "MPL(.mpl)|*.mpl|" & frase4 & "(*.*)|*.*"

        If Trim(formatoeje.Text) = "CLIP" Then filtroalza = "ALZ(.alz)|*.alz|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "ISPOL" Then filtroalza = "Ispol(.ras)|*.ras|Ispol(.res)|*.res|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "INROADS" Then filtroalza = "texto(.asc)|*.asc|TEXTO(.txt)|*.txt|texto(.alz)|*.alz|formato(.xml)|*.xml|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "MDT" Then filtroalza = "RAS(.ras)|*.ras|ascii(.asc)|*.asc|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "LANDXML" Then filtroalza = "LandXML(.xml)|*.xml|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "TRIMBLE ROADS (RXL)" Then filtroalza = "Trimble Roads(.rxl)|*.rxl|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "MXROAD" Then filtroalza = "texto(.txt)|*.txt|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "CARTOMAP" Then filtroalza = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "PROTOPO" Then filtroalza = "DAT(.dat)|*.dat|PER(.per)|*.per|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "HTRAZADO" Then filtroalza = "ascii(.sal)|*.sal|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "SIERRASOFT" Then filtroalza = "GDX(.gdx)|*.gdx|" & frase4 & "(*.*)|*.*"
        If Trim(formatoeje.Text) = "DATACONVERT" Then filtroalza = "MAZ(.maz)|*.maz|" & frase4 & "(*.*)|*.*"

        ' Any non-empty format enables the planta check box and picker. Both branches set the same
        ' background image.
        If (Trim(formatoeje.Text)) <> "" Then
            Checkplanta.Enabled = True
            eligeplanta.Enabled = True
            eligeplanta.BackgroundImage = My.Resources.carpeta_3
        Else
            Checkplanta.Enabled = False
            eligeplanta.Enabled = False
            eligeplanta.BackgroundImage = My.Resources.carpeta_3

        End If
    End Sub

    ''' <summary>
    ''' The dispatch uses the same trimmed text as the filter setup, so text that matches no format
    ''' calls no reader.
    ''' </summary>
    Private Sub rut_formato_entrada_planta()
        If Trim(formatoeje.Text) = "CLIP" Then entra_planta_CLIP()
        If Trim(formatoeje.Text) = "ISPOL" Then entra_planta_ISPOL()
        If Trim(formatoeje.Text) = "INROADS" Then entra_planta_INROADS()
        If Trim(formatoeje.Text) = "MDT" Then entra_planta_MDT()
        If Trim(formatoeje.Text) = "LANDXML" Then entra_planta_LANDXML()
        If Trim(formatoeje.Text) = "GOOGLE EARTH" Then entra_planta_Google()
        If Trim(formatoeje.Text) = "TRIMBLE ROADS (RXL)" Then entra_planta_TRIMBLE_ROADS_RXL()
        If Trim(formatoeje.Text) = "MXROAD" Then entra_planta_MXROAD()
        If Trim(formatoeje.Text) = "CARTOMAP" Then entra_planta_CARTOMAP()
        If Trim(formatoeje.Text) = "PROTOPO" Then entra_planta_PROTOPO()
        If Trim(formatoeje.Text) = "HTRAZADO" Then entra_planta_HTRAZADO()
        If Trim(formatoeje.Text) = "SIERRASOFT" Then entra_planta_SIERRASOFT()
        If Trim(formatoeje.Text) = "DATACONVERT" Then entra_planta_DATACONVERT()
    End Sub

    ''' <summary>
    ''' GOOGLE EARTH has no alzado reader here, in line with its missing alzado filter. For that
    ''' format nothing is called.
    ''' </summary>
    Private Sub rut_formato_entrada_alzado()
        If Trim(formatoeje.Text) = "CLIP" Then entra_alzado_CLIP()
        If Trim(formatoeje.Text) = "ISPOL" Then entra_alzado_ISPOL()
        If Trim(formatoeje.Text) = "INROADS" Then entra_alzado_INROADS()
        If Trim(formatoeje.Text) = "MDT" Then entra_alzado_MDT()
        If Trim(formatoeje.Text) = "LANDXML" Then entra_alzado_LANDXML()
        If Trim(formatoeje.Text) = "TRIMBLE ROADS (RXL)" Then entra_alzado_TRIMBLE_ROADS_RXL()
        If Trim(formatoeje.Text) = "MXROAD" Then entra_alzado_MXROAD()
        If Trim(formatoeje.Text) = "CARTOMAP" Then entra_alzado_CARTOMAP()
        If Trim(formatoeje.Text) = "PROTOPO" Then entra_alzado_PROTOPO()
        If Trim(formatoeje.Text) = "HTRAZADO" Then entra_alzado_HTRAZADO()
        If Trim(formatoeje.Text) = "SIERRASOFT" Then entra_alzado_SIERRASOFT()
        If Trim(formatoeje.Text) = "DATACONVERT" Then entra_alzado_DATACONVERT()
    End Sub
End Class
