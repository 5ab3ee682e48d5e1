' Edits section files (extension .sec) in the folder shown in carpetaselec, and the rows of the
' selected section shown in grid1. Rows being edited live in matfilas, counted by totmedio (-1
' when empty). The whole section, including group header rows whose first column is a name in
' square brackets, lives in matfilasTot, counted by totmedioTot. Guardar_Seccion writes
' matfilasTot back to the file, and first copies matfilas into it when Ver is 1. The cambios flag
' marks unsaved edits: row editing sets it and saving clears it. Boton1 either adds or updates a
' row depending on its caption, which editar switches.
Partial Public Class Formsecctunel
    Inherits System.Windows.Forms.Form

    ' Cálculo del número total de filas

    ' Cálculo del número total de filas

    ' registro grid a corregir

    ' ver definicion codigo

    Private Sub renomSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renomSec.Click
        Dim cajtexto As Integer
        Dim texto As String
        Dim vorigsec As String
        Dim fichdestino As String
        Dim ficherosec As String
        Dim texabuscar As String
        Dim entrad As Integer
        Dim salid As Integer
        ' Unsaved edits are offered for saving before the rename, because the rename rereads the
        ' file from disk. A Yes saves the section named in selactual.
        If cambios Then
            mensaje(frase17, "SN", frase0, respuesta)
            If respuesta = vbNo Then
                cambios = False
            ElseIf respuesta = vbYes Then
                ' 6 = SI
                cambios = False
                ' Guardar_Seccion ends by refreshing and reselecting the list, so the shown name
                ' is kept and put back for the rename below.
                texabuscar = ListSec.Text
                Guardar_Seccion(selactual)
                ListSec.Text = texabuscar
            End If
        End If
        ' FormSelec_1 takes its input and gives its result through shared strings: vcadena1 and
        ' vcadena2 are its captions, vcadena4 is the current name and vcadena3 is the name
        ' returned. A returned name equal to the current one means the dialog was cancelled.
        vcadena1 = frase18
        vcadena2 = frase19
        vcadena4 = ListSec.Text
        FormSelec_1.ShowDialog()
        fichdestino = vcadena3
        ' si se cancela
        If vcadena4 = vcadena3 Then
            Exit Sub
        End If
        If Trim(fichdestino) = "" Then
            Exit Sub
        End If
        ' ver si no hay ficheros para copiar
        If Trim(ListSec.Text) = "" Then
            mensaje(frase12, "A", frase0, respuesta)
            Exit Sub
        End If

        ' The rename is a copy followed by a delete: each line of the old file is written to the
        ' new name, which Output mode creates or overwrites, and only then is the old file
        ' removed.
        ficherosec = carpetaselec.Text + "\" + ListSec.Text + ".sec"
        entrad = FreeFile()
        FileOpen(entrad, ficherosec, OpenMode.Input)

        vorigsec = carpetaselec.Text + "\" + fichdestino + ".sec"
        salid = FreeFile()
        FileOpen(salid, vorigsec, OpenMode.Output)
        Do
            texto = LineInput(entrad)
            PrintLine(salid, texto)
        Loop While Not EOF(entrad)
        FileClose(entrad)

        FileClose(salid)

        Kill(ficherosec)
        ' After the list is rebuilt from disk, the new name is selected so that the renamed
        ' section stays current.
        actualizar_lista()
        For cajtexto = 0 To ListSec.Items.Count - 1
            texabuscar = ListSec.Items(cajtexto)
            If fichdestino = texabuscar Then
                ListSec.SelectedIndex = cajtexto
                Exit Sub
            End If
        Next
    End Sub

    Private Sub renomCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renomCap.Click
        Dim cajtexto As Integer
        Dim capnueva As String


        If Trim(ListCap.Text) = "" Then
            Exit Sub
        End If
        vcadena1 = frase18
        vcadena2 = frase19
        vcadena4 = Trim(ListCap.Text)
        ' List entries carry brackets, so the first and last characters are dropped before the
        ' name is offered for editing, for example "[ROCA]" becomes "ROCA".
        vcadena4 = Mid(vcadena4, 2, Len(vcadena4) - 2)
        FormSelec_1.ShowDialog()
        capnueva = vcadena3
        ' si se cancela
        If vcadena4 = vcadena3 Then
            Exit Sub
        End If
        If Trim(capnueva) = "" Then
            Exit Sub
        End If
        ' ver si no hay ficheros para copiar
        If Trim(ListCap.Text) = "" Then
            mensaje(frase20, "A", frase0, respuesta)
            Exit Sub
        End If
        ' Every row whose first column matches the bracketed name is renamed, duplicates included.
        ' Only the array in memory changes, so cambios is set and the file is written on the next
        ' save.
        For cajtexto = 0 To totmedioTot
            If (matfilasTot(cajtexto, 1) = ListCap.Text) Then
                matfilasTot(cajtexto, 1) = "[" + Trim(capnueva) + "]"
            End If
        Next
        cambios = True
        actualizar_listaCap()
    End Sub

    Private Sub eliminarSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eliminarSec.Click
        Dim Filasmaxi, Columnasmaxi As Integer
        Dim CEL1, CEL2 As Integer
        Dim ficherosec As String

        mensaje(frase16, "SN", frase0, respuesta)
        ' "7" and "6" are the message box results for No and Yes.
        If respuesta = "7" Then
            Exit Sub
        End If
        If respuesta = "6" Then
            ' 6 = SI
            ficherosec = carpetaselec.Text + "\" + ListSec.Text + ".sec"
            ' The file is deleted only when a section name is actually shown. After that the grid
            ' is reset to 30 blank rows of 7 columns. matfilas and totmedio are left as they were.
            If Trim(ListSec.Text) <> "" Then
                Kill(ficherosec)
                mensaje(frase14, "A", frase0, respuesta)
                ListSec.Text = ""
                actualizar_lista()
                grid1.RowCount = 30
                For Filasmaxi = 0 To 29
                    For Columnasmaxi = 0 To 6
                        CEL1 = Filasmaxi
                        CEL2 = Columnasmaxi
                        grid1(CEL2, CEL1).Value = ""
                        grid1(CEL2, CEL1).Value = ""
                        grid1(CEL2, CEL1).Value = ""
                        grid1(CEL2, CEL1).Value = ""
                    Next Columnasmaxi
                Next Filasmaxi
            End If
        End If
    End Sub

    Private Sub eliminarCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eliminarCap.Click
        Dim cajtexto, cajtexto2, busqueda1, busqueda2 As Integer
        Dim capreferenc, capdelante As String
        mensaje(frase22, "SN", frase0, respuesta)
        If respuesta = "7" Then
            Exit Sub
        End If
        If respuesta = "6" Then
            ' 6 = SI
            ' Buscar las secciones cuya capa coincide
            busqueda1 = -1
            For cajtexto = 0 To totmedioTot
                If Trim(matfilasTot(cajtexto, 1)) = Trim(ListCap.Text) Then
                    busqueda1 = cajtexto
                    If cajtexto = totmedioTot Then
                        busqueda2 = cajtexto
                        Exit For
                    End If
                    For cajtexto2 = cajtexto + 1 To totmedioTot
                        If Mid(Trim(matfilasTot(cajtexto2, 1)), 1, 1) = "[" Then
                            busqueda2 = cajtexto2 - 1
                            Exit For
                        End If
                        If cajtexto2 = totmedioTot Then
                            busqueda2 = totmedioTot
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            If busqueda1 = -1 Or Trim(ListCap.Text) = "" Then
                Exit Sub
            End If

            ' borrar las secciones en matfilastot
            cajtexto = busqueda1 - 1
            For cajtexto2 = busqueda2 + 1 To totmedioTot
                cajtexto = cajtexto + 1
                matfilasTot(cajtexto, 1) = matfilasTot(cajtexto2, 1)
                matfilasTot(cajtexto, 2) = matfilasTot(cajtexto2, 2)
                matfilasTot(cajtexto, 3) = matfilasTot(cajtexto2, 3)
                matfilasTot(cajtexto, 4) = matfilasTot(cajtexto2, 4)
                matfilasTot(cajtexto, 5) = matfilasTot(cajtexto2, 5)
                matfilasTot(cajtexto, 6) = matfilasTot(cajtexto2, 6)
                matfilasTot(cajtexto, 7) = matfilasTot(cajtexto2, 7)
            Next
            ' For example, with totmedioTot = 9 and a block from row 3 to row 5, rows 6-9 move to
            ' rows 3-6 and the count becomes 9 - 2 - 1 = 6.
            totmedioTot = totmedioTot - (busqueda2 - busqueda1) - 1
            ' se han borrado las secciones consecutivas
            capreferenc = ListSec.Text
            ' The change is written to disk at once. The list is then rebuilt and the same section
            ' is reselected.
            Guardar_Seccion(capreferenc)
            actualizar_lista()
            For cajtexto = 0 To ListSec.Items.Count - 1
                capdelante = ListSec.Items(cajtexto)
                If capreferenc = capdelante Then
                    ListSec.SelectedIndex = cajtexto
                End If
            Next
            actualizar_listaCap()
        End If
    End Sub

    Private Sub borrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles borrar.Click
        ' borrar el contenido del grid1 y de matfilas
        Dim anillo As Integer
        Dim regmedio As Integer
        Dim regabo As Integer

        If totmedio = -1 Then
            Exit Sub
        End If
        ' 999 marks that no row is selected. If several rows are selected, the last one found
        ' wins.
        regabo = 999
        For anillo = 0 To totmedio
            If grid1(0, anillo).Selected Then
                regabo = anillo
            End If
        Next
        If regabo = 999 Then
            Exit Sub
        End If
        ' Each row from the selected one up to 29 takes the values of the row below it, so
        ' matfilas must have a row 30, which is then blanked.
        For regmedio = regabo To 29
            matfilas(regmedio, 1) = matfilas(regmedio + 1, 1)
            matfilas(regmedio, 2) = matfilas(regmedio + 1, 2)
            matfilas(regmedio, 3) = matfilas(regmedio + 1, 3)
            matfilas(regmedio, 4) = matfilas(regmedio + 1, 4)
            matfilas(regmedio, 5) = matfilas(regmedio + 1, 5)
            matfilas(regmedio, 6) = matfilas(regmedio + 1, 6)
            matfilas(regmedio, 7) = matfilas(regmedio + 1, 7)
        Next
        ' borrar el que va sobrando
        matfilas(30, 1) = ""
        matfilas(30, 2) = ""
        matfilas(30, 3) = ""
        matfilas(30, 4) = ""
        matfilas(30, 5) = ""
        matfilas(30, 6) = ""
        matfilas(30, 7) = ""
        totmedio = totmedio - 1
        cambios = True
        ' Rellenar el GRID de Acuerdo con la matriz resultante
        llenar_grid()
        Combo2.Focus()
    End Sub

    Private Sub editar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editar.Click
        Dim anillo As Integer
        If totmedio = -1 Then
            Exit Sub
        End If
        ' If no row is selected, registro keeps its previous value and that row is loaded.
        For anillo = 0 To totmedio
            If grid1(0, anillo).Selected Then
                registro = anillo
            End If
        Next
        Combo2.Text = grid1(0, registro).Value
        TextH.Text = grid1(1, registro).Value
        TextV.Text = grid1(2, registro).Value
        TextP.Text = grid1(3, registro).Value
        TextAng.Text = grid1(4, registro).Value
        TextR.Text = grid1(5, registro).Value
        Combo3.Text = grid1(6, registro).Value

        ' The frase9 caption puts Boton1 into update mode. Delete, edit and save stay disabled
        ' until the update is confirmed, so registro cannot be moved or the rows shifted
        ' underneath it.
        Boton1.Text = frase9
        borrar.BackgroundImage = My.Resources.boto_3
        editar.BackgroundImage = My.Resources.boto_3
        guardar.BackgroundImage = My.Resources.boto_3
        editar.Enabled = False
        guardar.Enabled = False
        borrar.Enabled = False
        cambios = True
        TextH.Focus()
    End Sub

    Private Sub Boton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Boton1.Click
        ' Add mode: each number is passed through rutina_punto, blank or zero fields become "0",
        ' and the row is appended after the last one.
        If Boton1.Text = frase11 Then
            palabra = TextH.Text
            rutina_punto()
            TextH.Text = palabra

            palabra = TextV.Text
            rutina_punto()
            TextV.Text = palabra

            palabra = TextP.Text
            rutina_punto()
            TextP.Text = palabra

            palabra = TextAng.Text
            rutina_punto()
            TextAng.Text = palabra

            palabra = TextR.Text
            rutina_punto()
            TextR.Text = palabra

            ' Si no hay entradas en algún campo, colocar cero. The commas are already points here,
            ' so a value such as 0,5 is not taken for zero.
            If Val(TextH.Text) = 0 Then TextH.Text = "0"
            If Val(TextV.Text) = 0 Then TextV.Text = "0"
            If Val(TextP.Text) = 0 Then TextP.Text = "0"
            If Val(TextAng.Text) = 0 Then TextAng.Text = "0"
            If Val(TextR.Text) = 0 Then TextR.Text = "0"

            ' se va añadiendo en la matriz
            totmedio = totmedio + 1
            matfilas(totmedio, 1) = Combo2.Text
            matfilas(totmedio, 2) = TextH.Text
            matfilas(totmedio, 3) = TextV.Text
            matfilas(totmedio, 4) = TextP.Text
            matfilas(totmedio, 5) = TextAng.Text
            matfilas(totmedio, 6) = TextR.Text
            matfilas(totmedio, 7) = Combo3.Text
            registro = totmedio
            ' Mostrar grid de Acuerdo con la matriz resultante
            llenar_grid()
            ' The new row is selected and the input fields are reset to their defaults for the
            ' next entry.
            grid1(0, totmedio).Selected = True
            Combo2.Text = ""
            TextH.Text = "0"
            TextV.Text = "0"
            TextP.Text = "0"
            TextAng.Text = "0"
            TextR.Text = "0"
            Combo3.Text = "NO"
            Combo2.Focus()
            cambios = True
        End If
        ' The two modes are separate If blocks, not ElseIf. The update block switches the caption
        ' back to frase11 only at its end, after the add check has already run, so one click never
        ' does both.
        If Boton1.Text = frase9 Then
            palabra = TextH.Text
            rutina_punto()
            TextH.Text = palabra

            palabra = TextV.Text
            rutina_punto()
            TextV.Text = palabra

            palabra = TextP.Text
            rutina_punto()
            TextP.Text = palabra

            palabra = TextAng.Text
            rutina_punto()
            TextAng.Text = palabra

            palabra = TextR.Text
            rutina_punto()
            TextR.Text = palabra

            ' se va dejando en la matriz
            matfilas(registro, 1) = Combo2.Text
            matfilas(registro, 2) = TextH.Text
            matfilas(registro, 3) = TextV.Text
            matfilas(registro, 4) = TextP.Text
            matfilas(registro, 5) = TextAng.Text
            matfilas(registro, 6) = TextR.Text
            matfilas(registro, 7) = Combo3.Text
            ' Mostrar grid de Acuerdo con la matriz resultante
            llenar_grid()
            grid1(0, registro).Selected = True
            Combo2.Text = ""
            TextH.Text = "0"
            TextV.Text = "0"
            TextP.Text = "0"
            TextAng.Text = "0"
            TextR.Text = "0"
            Combo3.Text = "NO"
            Boton1.Text = frase11
            borrar.Enabled = True
            ' AAboton holds the resource name of the normal button image that replaces the
            ' disabled one.
            borrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            borrar.ForeColor = Color.White
            editar.Enabled = True
            editar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
            guardar.Enabled = True
            guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White
            cambios = True
        End If
    End Sub

    Private Sub guardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardar.Click
        Dim capref, secref As String

        If Trim(ListSec.Text) = "" Then
            mensaje(frase12, "A", frase0, respuesta)
            Exit Sub
        End If
        ' Si hay que guardar desde la VISUALIZACION GRadCap
        If Ver = 1 Then
            secref = ListSec.Text
            Guardar_Seccion(secref)
        End If

        ' Si hay que guardar seccion y capa(s) desde REVISION DE SECCIONES
        If Ver = 2 Then
            capref = capactual
            Guardar_Capa(capref)
            secref = ListSec.Text
            Guardar_Seccion(secref)
        End If
    End Sub

    Private Sub Guardar_Seccion(ByVal nombreseccion As String)
        Dim anillo As Integer
        Dim numE, numR, numC, numB, numT As Double
        Dim ficherosec, A, capaantig As String
        Dim Z, E, R, C, B, t, r2 As String
        ' The first line of the existing file is read and written back unchanged. Opening the file
        ' for Output empties it, so everything after that line is rebuilt from matfilasTot.
        ficherosec = carpetaselec.Text + "\" + nombreseccion + ".sec"
        numfichasc = FreeFile()
        FileOpen(numfichasc, ficherosec, OpenMode.Input)
        A = LineInput(numfichasc)
        FileClose(numfichasc)
        numfichasc = FreeFile()
        FileOpen(numfichasc, ficherosec, OpenMode.Output)
        PrintLine(numfichasc, A)
        ' Si Ver = 1 llenar array de matfilasTot
        If Ver = 1 Then
            For anillo = 0 To totmedio
                matfilasTot(anillo, 1) = matfilas(anillo, 1)
                matfilasTot(anillo, 2) = matfilas(anillo, 2)
                matfilasTot(anillo, 3) = matfilas(anillo, 3)
                matfilasTot(anillo, 4) = matfilas(anillo, 4)
                matfilasTot(anillo, 5) = matfilas(anillo, 5)
                matfilasTot(anillo, 6) = matfilas(anillo, 6)
                matfilasTot(anillo, 7) = matfilas(anillo, 7)
            Next
            totmedioTot = totmedio
        End If

        ' pasar con PUNTO los valores de x coma. 
        For anillo = 0 To totmedioTot
            Z = matfilasTot(anillo, 1)
            E = matfilasTot(anillo, 2)
            R = matfilasTot(anillo, 3)
            C = matfilasTot(anillo, 4)
            B = matfilasTot(anillo, 5)
            t = matfilasTot(anillo, 6)
            r2 = matfilasTot(anillo, 7)

            palabra = E
            rutina_punto()
            E = palabra

            palabra = R
            rutina_punto()
            R = palabra

            palabra = B
            rutina_punto()
            B = palabra

            palabra = C
            rutina_punto()
            C = palabra

            palabra = t
            rutina_punto()
            t = palabra

            ' Header rows starting with "[" keep their other columns as stored. Only data rows are
            ' reformatted.
            If Mid(Z, 1, 1) <> "[" Then
                ' Damos formato a los valores para pasarlos a texto
                numE = Val(E)
                E = Format(numE, "0.000")
                numR = Val(R)
                R = Format(numR, "0.000")
                numC = Val(C)
                C = Format(numC, "0.000")
                numB = Val(B)
                B = Format(numB, "0.0000")
                numT = Val(t)
                t = Format(numT, "0.000")

                ' Format follows the current culture and may write a decimal comma, so the
                ' formatted text goes through rutina_punto again.
                palabra = E
                rutina_punto()
                E = palabra

                palabra = R
                rutina_punto()
                R = palabra

                palabra = B
                rutina_punto()
                B = palabra

                palabra = C
                rutina_punto()
                C = palabra

                palabra = t
                rutina_punto()
                t = palabra
            End If

            ' Rellenar hasta 11 posiciones
            Do While Len(R) < 11
                R = " " + R
            Loop
            Do While Len(B) < 11
                B = " " + B
            Loop
            ' Rellenar hasta 9 posiciones
            Do While Len(E) < 9
                E = " " + E
            Loop
            Do While Len(Z) < 9
                Z = " " + Z
            Loop
            Do While Len(C) < 9
                C = " " + C
            Loop
            Do While Len(t) < 9
                t = " " + t
            Loop
            ' Each line is six spaces, then six padded fields separated by single spaces, then the
            ' seventh column unpadded.
            A = "      " + Z + " " + E + " " + R + " " + C + " " + B + " " + t + " " + r2
            PrintLine(numfichasc, A)
        Next
        FileClose(numfichasc)
        mensaje(frase13, "A", frase0, respuesta)

        ' Clearing cambios after the write means the rename prompt will not ask again for these
        ' rows.
        cambios = False

        actualizar_lista()
        ' The list is rebuilt from the folder and the saved section is reselected by exact name.
        For anillo = 0 To ListSec.Items.Count - 1
            capaantig = ListSec.Items(anillo)
            If nombreseccion = capaantig Then
                ListSec.SelectedIndex = anillo
                Exit Sub
            End If
        Next
    End Sub
End Class
