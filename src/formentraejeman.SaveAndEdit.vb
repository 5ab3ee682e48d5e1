' Writes the alignment table held in Datagrid1 to an .mpl text file, and puts the form into edit
' mode for one selected row. rut_guardar writes straight to the path in nomplanta2tot; when that
' is blank, or nombrefich still shows frase24, it hands over to rut_guardarcomo. rut_guardarcomo
' asks for a name through dialogoguarda and stores the chosen folder in record 41 of
' dataconvert.cfg. Both write one layout: a header line, an extra "p.i" line for the first row,
' then one fixed-width line per row, with the last row tagged "p.f". Rows run from 0 to
' totregistro, and -1 means the table is empty. rut_editar copies a row into the text boxes,
' enables only the fields its segment type uses, and sets modoeditar and the button captions for
' editing.
Partial Class formentraejeman
    Inherits System.Windows.Forms.Form

    Private Sub rut_guardar()
        If Trim(nomplanta2tot) = "" Or Trim(nombrefich.Text) = Trim(frase24) Then
            rut_guardarcomo()

        Else

            Dim nombreguardar As String
            Dim i As Double
            Dim x As Double
            Dim y As Double
            Dim sal As Double
            Dim rad As Double
            Dim clot As Double
            Dim pkreal As Double

            Dim palabra1 As String
            Dim palabra2 As String
            Dim palabra3 As String
            Dim palabra4 As String
            Dim palabra5 As String
            Dim palabra6 As String
            Dim clase As String
            Dim registro2 As String

            Dim cacho1 As String
            Dim cacho2 As String

            Dim auxreg As regisconfig

            Dim longitud As Integer
            Dim resp As Integer
            Dim archi As Integer

            ' cacho1 is the row at totregistro-1 and cacho2 the row before it, so a table with
            ' rows 0..3 checks rows 2 and 1. Both start blank, so the tests stay false when the
            ' table is too short to have those rows.
            cacho1 = ""
            cacho2 = ""
            If totregistro > 0 Then cacho1 = Datagrid1.Item(0, totregistro - 1).Value
            If cacho1 = "Clotoide" Then
                If totregistro >= 2 Then
                    cacho2 = Datagrid1.Item(0, totregistro - 2).Value
                End If
                ' If an Arco is followed by a Clotoide at the end of the table, frase16 is shown.
                ' On a reply of 6 the form leaves edit mode, selects oprecta, sets the length to
                ' 0.01 and clicks insertar. This happens before anything is written, so whatever
                ' insertar changes in the grid is part of the saved rows.
                If cacho2 = "Arco" Then


                    mensaje(frase16, "SN", frase0, respuesta)
                    If respuesta = 6 Then
                        modoeditar = False
                        oprecta.Checked = True
                        Textlon.Text = "0.01"
                        insertar.PerformClick()

                    End If
                Else
                    ' This is the mirror case: Recta then Clotoide shows frase17 and, on 6, does
                    ' the same 0.01 insertion with opcircu selected.
                    If cacho2 = "Recta" Then

                        mensaje(frase17, "SN", frase0, respuesta)
                        If respuesta = 6 Then
                            modoeditar = False
                            opcircu.Checked = True
                            Textlon.Text = "0.01"
                            insertar.PerformClick()

                        End If

                    End If


                End If

            End If

            If nombrefich.Text = Trim(frase24) Then
                nombreguardar = ""

                dialogoguarda.FileName = Trim(frase24)
                dialogoguarda.InitialDirectory = camino
                dialogoguarda.Filter = "MPL(.mpl)|*.mpl"
                If dialogoguarda.ShowDialog() = DialogResult.OK Then

                    nombreguardar = dialogoguarda.FileName

                    nomantmenu = nombreguardar
                    halla_solo_nom2()

                    nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)
                    nomantmenu = nombreguardar
                    halla_solo_path()
                    camino = solopath

                    longitud = Len(auxreg)

                    archi = FreeFile()
                    FileOpen(archi, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)

                    FileGet(archi, auxreg, 41)

                    auxreg.cs3 = Trim(camino)
                    FilePut(archi, auxreg, 41)

                    FileClose(archi)


                Else
                    Exit Sub
                End If

                nomplanta2tot = nombreguardar


            End If

            ' OpenMode.Output creates the file or empties an existing one, so the whole table is
            ' rewritten on every save.
            nombreguardar = nomplanta2tot

            resp = FreeFile()
            FileOpen(resp, nombreguardar, OpenMode.Output)
            registro2 = frase12
            PrintLine(resp, registro2)
            ToolProceso1.Text = frase13


            ' totregistro is the index of the last row, so the inclusive loop visits every row;
            ' rows 0..3 give four row lines plus the extra p.i line.
            For lasi = 0 To totregistro

                cacho1 = Datagrid1.Item(0, lasi).Value
                pkreal = Datagrid1.Item(1, lasi).Value
                x = Datagrid1.Item(2, lasi).Value
                y = Datagrid1.Item(3, lasi).Value
                i = Datagrid1.Item(4, lasi).Value
                sal = Datagrid1.Item(5, lasi).Value
                rad = Datagrid1.Item(6, lasi).Value
                clot = Datagrid1.Item(7, lasi).Value
                ' rutina_punto works on the shared field palabra, so each formatted value is
                ' copied into palabra, processed, and read back. These three steps have to stay in
                ' this order for each value.
                palabra1 = Format(pkreal, "####0.000000")
                palabra = palabra1
                rutina_punto()
                palabra1 = palabra
                palabra2 = Format(x, "######0.000000")
                palabra = palabra2
                rutina_punto()
                palabra2 = palabra
                palabra3 = Format(y, "#######.000000")
                palabra = palabra3
                rutina_punto()
                palabra3 = palabra
                palabra4 = Format(i, "##0.0000000000")
                palabra = palabra4
                rutina_punto()
                palabra4 = palabra
                palabra5 = Format(rad, "####0.00000")
                palabra = palabra5
                rutina_punto()
                palabra5 = palabra
                palabra6 = Format(clot, "####0.000000")
                palabra = palabra6
                rutina_punto()
                palabra6 = palabra

                Dim palabre4 As String
                ' Column 5 is formatted here but written before the radius and clothoid fields on
                ' the line.
                palabre4 = Format(sal, "####0.000000")
                palabra = palabre4
                rutina_punto()
                palabre4 = palabra
                ' Tags map as Recta→rec, Arco→cir and Clotoide→clo. The last row is always tagged
                ' p.f whatever its type, and a row of any other type gets an empty tag.
                clase = ""
                If cacho1 = "Recta" Then clase = "rec"
                If cacho1 = "Arco" Then clase = "cir"
                If cacho1 = "Clotoide" Then clase = "clo"
                If lasi = totregistro Then clase = "p.f"

                ' Leading spaces give fixed widths of 12, 14, 14, 14, 11 and 12 for pk, x, y,
                ' column 4, radius and clothoid, and 12 for column 5. For example, an 11-character
                ' pk such as 1234.500000 gets one space in front. Longer values are written as
                ' they are, without trimming.
                While Len(palabra1) < 12
                    palabra1 = " " & palabra1
                End While

                While Len(palabra2) < 14
                    palabra2 = " " & palabra2
                End While
                While Len(palabra3) < 14
                    palabra3 = " " & palabra3
                End While
                While Len(palabra4) < 14
                    palabra4 = " " & palabra4
                End While
                While Len(palabra5) < 11
                    palabra5 = " " & palabra5
                End While
                While Len(palabra6) < 12
                    palabra6 = " " & palabra6
                End While
                While Len(palabre4) < 12
                    palabre4 = " " & palabre4
                End While
                ' The first row is written twice. The first copy is a p.i line whose last three
                ' fields are fixed zero strings that fit the same widths (a space plus 12, 11 and
                ' 12 characters). The second copy carries the row's own tag.
                If lasi = 0 Then
                    registro2 = "p.i " & palabra1 & " " & palabra2 & " " & palabra3 & " " & palabra4 & "     0.000000     0.00000     0.000000"
                    PrintLine(resp, registro2)
                End If
                registro2 = clase & " " & palabra1 & " " & palabra2 & " " & palabra3 & " " & palabra4 & " " & palabre4 & " " & palabra5 & " " & palabra6
                PrintLine(resp, registro2)


            Next

            ' cambios is cleared and recienguardado set only after the file has closed; an
            ' exception while writing skips these lines and leaves both flags unchanged.
            FileClose(resp)
            mensaje(frase14, "A", frase0, respuesta)
            ToolProceso1.Text = " "
            cambios = False
            recienguardado = True


        End If

    End Sub
    ''' <summary>
    ''' Always asks for a file name, and returns at once when the table is empty.
    ''' </summary>
    Private Sub rut_guardarcomo()
        If totregistro = -1 Then
            Exit Sub
        End If


        Dim nombreguardar As String
        Dim i As Double
        Dim x As Double
        Dim y As Double
        Dim sal As Double
        Dim rad As Double
        Dim clot As Double
        Dim pkreal As Double
        Dim palabra1 As String
        Dim palabra2 As String
        Dim palabra3 As String
        Dim palabra4 As String
        Dim palabra5 As String
        Dim palabra6 As String
        Dim clase As String
        Dim registro2 As String

        Dim cacho1 As String
        Dim cacho2 As String

        Dim auxreg As regisconfig

        Dim longitud As Integer
        Dim resp As Integer
        Dim archi As Integer


        ' This is the same trailing Arco/Recta-then-Clotoide check as in rut_guardar. It runs
        ' before the dialog, so the 0.01 insertion can happen even if the user then cancels.
        cacho1 = ""
        cacho2 = ""
        If totregistro > 0 Then cacho1 = Datagrid1.Item(0, totregistro - 1).Value
        If cacho1 = "Clotoide" Then
            If totregistro >= 2 Then
                cacho2 = Datagrid1.Item(0, totregistro - 2).Value
            End If
            If cacho2 = "Arco" Then
                mensaje(frase16, "SN", frase0, respuesta)
                If respuesta = 6 Then

                    modoeditar = False
                    oprecta.Checked = True
                    Textlon.Text = "0.01"
                    insertar.PerformClick()
                End If
            Else
                If cacho2 = "Recta" Then
                    mensaje(frase17, "SN", frase0, respuesta)
                    If respuesta = 6 Then
                        modoeditar = False
                        opcircu.Checked = True
                        Textlon.Text = "0.01"
                        insertar.PerformClick()

                    End If
                End If
            End If
        End If

        nombreguardar = ""

        ' An empty FileName means the dialog opens with no suggested name, in the folder held in
        ' camino.
        dialogoguarda.FileName = ""
        dialogoguarda.InitialDirectory = camino
        dialogoguarda.Filter = "MPL(.mpl)|*.mpl"
        If dialogoguarda.ShowDialog() = DialogResult.OK Then

            nombreguardar = dialogoguarda.FileName
            nomantmenu = nombreguardar
            halla_solo_nom2()
            ' The name box gets solonom minus its last four characters, so eje1.mpl is shown as
            ' eje1.
            nombrefich.Text = Mid(solonom, 1, Len(solonom) - 4)
            nomantmenu = nombreguardar
            halla_solo_path()
            camino = solopath
            ' dataconvert.cfg is opened for random access with a record length equal to the size
            ' of regisconfig. Record 41 is read, its cs3 is replaced with the chosen folder, and
            ' the record is written back in the same place.
            longitud = Len(auxreg)

            archi = FreeFile()
            FileOpen(archi, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)

            FileGet(archi, auxreg, 41)

            auxreg.cs3 = Trim(camino)
            FilePut(archi, auxreg, 41)

            FileClose(archi)


        Else
            ' Cancelling leaves nomplanta2tot, the file on disk and the cambios and recienguardado
            ' flags unchanged.
            Exit Sub
        End If

        ' Once nomplanta2tot is set, later calls to rut_guardar write to this path without showing
        ' the dialog.
        nomplanta2tot = nombreguardar

        ' Writes the same header, p.i, row and p.f layout as rut_guardar. The two loops must be
        ' kept in step so both commands produce identical files.
        resp = FreeFile()
        FileOpen(resp, nombreguardar, OpenMode.Output)
        registro2 = frase12
        PrintLine(resp, registro2)
        ToolProceso1.Text = frase13


        For lasi = 0 To totregistro

            cacho1 = Datagrid1.Item(0, lasi).Value
            pkreal = Datagrid1.Item(1, lasi).Value
            x = Datagrid1.Item(2, lasi).Value
            y = Datagrid1.Item(3, lasi).Value
            i = Datagrid1.Item(4, lasi).Value
            sal = Datagrid1.Item(5, lasi).Value
            rad = Datagrid1.Item(6, lasi).Value
            clot = Datagrid1.Item(7, lasi).Value
            palabra1 = Format(pkreal, "####0.000000")
            palabra = palabra1
            rutina_punto()
            palabra1 = palabra
            palabra2 = Format(x, "######0.000000")
            palabra = palabra2
            rutina_punto()
            palabra2 = palabra
            palabra3 = Format(y, "#######.000000")
            palabra = palabra3
            rutina_punto()
            palabra3 = palabra
            palabra4 = Format(i, "##0.0000000000")
            palabra = palabra4
            rutina_punto()
            palabra4 = palabra
            palabra5 = Format(rad, "####0.00000")
            palabra = palabra5
            rutina_punto()
            palabra5 = palabra
            palabra6 = Format(clot, "####0.000000")
            palabra = palabra6
            rutina_punto()
            palabra6 = palabra

            Dim palabre4 As String
            palabre4 = Format(sal, "####0.000000")

            palabra = palabre4
            rutina_punto()
            palabre4 = palabra
            clase = ""
            If cacho1 = "Recta" Then clase = "rec"
            If cacho1 = "Arco" Then clase = "cir"
            If cacho1 = "Clotoide" Then clase = "clo"
            If lasi = totregistro Then clase = "p.f"
            While Len(palabra1) < 12
                palabra1 = " " & palabra1
            End While
            While Len(palabra2) < 14
                palabra2 = " " & palabra2
            End While
            While Len(palabra3) < 14
                palabra3 = " " & palabra3
            End While
            While Len(palabra4) < 14
                palabra4 = " " & palabra4
            End While
            While Len(palabra5) < 11
                palabra5 = " " & palabra5
            End While
            While Len(palabra6) < 12
                palabra6 = " " & palabra6
            End While
            While Len(palabre4) < 12
                palabre4 = " " & palabre4
            End While
            If lasi = 0 Then
                registro2 = "p.i " & palabra1 & " " & palabra2 & " " & palabra3 & " " & palabra4 & "     0.000000     0.00000     0.000000"
                PrintLine(resp, registro2)

            End If
            registro2 = clase & " " & palabra1 & " " & palabra2 & " " & palabra3 & " " & palabra4 & " " & palabre4 & " " & palabra5 & " " & palabra6
            PrintLine(resp, registro2)


        Next

        FileClose(resp)
        mensaje(frase14, "A", frase0, respuesta)
        ToolProceso1.Text = " "
        cambios = False
        recienguardado = True

    End Sub
    ''' <summary>
    ''' Prepares the form to edit one table row, and does nothing on an empty table.
    ''' </summary>
    Private Sub rut_editar()

        If totregistro = -1 Then
            Exit Sub
        End If

        ' The segment-type and input-mode options are locked so the row's type cannot change while
        ' it is being edited.
        oppkini.Enabled = False
        oprecta.Enabled = False
        opcircu.Enabled = False
        opcloto.Enabled = False
        oplon.Enabled = False
        oppksal.Enabled = False

        ' Unless the edit comes from a double click, the row comes from the grid selection, and
        ' the last selected row in column 0 wins. Choosing the final row moves both the selection
        ' and registroselecEdit up one row, so with rows 0..4, choosing row 4 edits row 3.
        If directodobleclick = False Then
            For cont = 0 To totregistro
                If Datagrid1.Item(0, cont).Selected = True Then
                    registroselecEdit = cont

                    If registroselecEdit = totregistro And totregistro > 0 Then
                        Datagrid1.Item(0, totregistro - 1).Selected = True
                        registroselecEdit = totregistro - 1
                    End If

                End If
            Next
        End If

        ' The boxes are filled from row registroselec, while registroselecEdit decides which
        ' fields open. For the first row, Textpk, Textx, Texty and Textacimut are editable too.
        If registroselecEdit = 0 Then

            Textpk.Text = Datagrid1.Item(1, registroselec).Value
            Textx.Text = Datagrid1.Item(2, registroselec).Value
            Texty.Text = Datagrid1.Item(3, registroselec).Value
            Textacimut.Text = Datagrid1.Item(4, registroselec).Value

            Textrad.Text = Datagrid1.Item(6, registroselec).Value
            Textclot.Text = Datagrid1.Item(7, registroselec).Value


            ' With oplon checked, the length box shows column 5 as stored. Otherwise it shows pk
            ' plus column 5: pk 100 and 25.5 give "125.5" through the "0.######" format. Both
            ' strings go through rutpunto first, because Val only reads a period as the decimal
            ' separator.
            If oplon.Checked = True Then
                Textlon.Text = Datagrid1.Item(5, registroselec).Value
            Else
                Dim palabra3 As String
                Dim palabra1 As String
                Dim palabra2 As Double
                palabra1 = Datagrid1.Item(1, registroselec).Value
                rutpunto(palabra1)
                palabra3 = Datagrid1.Item(5, registroselec).Value
                rutpunto(palabra3)
                palabra2 = Val(palabra1) + Val(palabra3)
                Textlon.Text = Format(palabra2, "0.######")
            End If

            Textpk.Enabled = True
            Textx.Enabled = True
            Texty.Enabled = True
            Textacimut.Enabled = True
            ' A Recta opens length only, an Arco opens length and radius, and a Clotoide opens
            ' radius and Textclot but not length.
            If Datagrid1.Item(0, registroselec).Value = "Recta" Then
                Textlon.Enabled = True
                Textrad.Enabled = False
                Textclot.Enabled = False
            End If
            If Datagrid1.Item(0, registroselec).Value = "Arco" Then
                Textlon.Enabled = True
                Textrad.Enabled = True
                Textclot.Enabled = False
            End If
            If Datagrid1.Item(0, registroselec).Value = "Clotoide" Then
                Textlon.Enabled = False
                Textrad.Enabled = True
                Textclot.Enabled = True
            End If

            Textpk.Focus()

        End If

        ' For any later row, Textpk, Textx, Texty and Textacimut stay disabled and only the
        ' segment fields open.
        If registroselecEdit > 0 Then

            Textpk.Text = Datagrid1.Item(1, registroselec).Value
            Textx.Text = Datagrid1.Item(2, registroselec).Value
            Texty.Text = Datagrid1.Item(3, registroselec).Value
            Textacimut.Text = Datagrid1.Item(4, registroselec).Value

            Textrad.Text = Datagrid1.Item(6, registroselec).Value
            Textclot.Text = Datagrid1.Item(7, registroselec).Value

            If oplon.Checked = True Then
                Textlon.Text = Datagrid1.Item(5, registroselec).Value
            Else
                Dim palabra3 As String
                Dim palabra1 As String
                Dim palabra2 As Double
                palabra1 = Datagrid1.Item(1, registroselec).Value
                rutpunto(palabra1)
                palabra3 = Datagrid1.Item(5, registroselec).Value
                rutpunto(palabra3)
                palabra2 = Val(palabra1) + Val(palabra3)
                Textlon.Text = Format(palabra2, "0.######")

            End If

            Textpk.Enabled = False
            Textx.Enabled = False
            Texty.Enabled = False
            Textacimut.Enabled = False
            If Datagrid1.Item(0, registroselec).Value = "Recta" Then
                Textlon.Enabled = True
                Textrad.Enabled = False
                Textclot.Enabled = False
            End If
            If Datagrid1.Item(0, registroselec).Value = "Arco" Then
                Textlon.Enabled = True
                Textrad.Enabled = True
                Textclot.Enabled = False
            End If
            If Datagrid1.Item(0, registroselec).Value = "Clotoide" Then
                Textlon.Enabled = False
                Textrad.Enabled = True
                Textclot.Enabled = True
            End If

        End If

        ' Colours are reset to black on white before color_casillas runs, so it starts from the
        ' same state each time.
        Textpk.ForeColor = Color.Black
        Textx.ForeColor = Color.Black
        Texty.ForeColor = Color.Black
        Textacimut.ForeColor = Color.Black
        Textlon.ForeColor = Color.Black
        Textrad.ForeColor = Color.Black
        Textclot.ForeColor = Color.Black

        Textpk.BackColor = Color.White
        Textx.BackColor = Color.White
        Texty.BackColor = Color.White
        Textacimut.BackColor = Color.White
        Textlon.BackColor = Color.White
        Textrad.BackColor = Color.White
        Textclot.BackColor = Color.White

        color_casillas()

        ' modoeditar and the frase4 and frase5 captions put the form in edit mode. cancelar
        ' becomes usable, with the image whose resource name is held in AAboton.
        modoeditar = True

        Grupo2.Text = frase4
        insertar.Text = frase5

        cancelar.Enabled = True

        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White

        Textpk.Focus()

    End Sub

End Class
