' Manages the tunnel section files kept in one folder and shows the rows of the selected section
' in a grid. On load, the form picks a button skin from `formatover` and fills its captions and
' `frase` messages through `leeretiqueta`. It then reads the sections folder from record 39 of
' dataconvert.cfg and leaves only the section group usable. The list helpers fill `ListSec` from
' the *.sec files in that folder and `ListCap` from the shared `matfilasTot` table, while
' `llenar_grid` copies the shared `matfilas` rows into `grid1`. Both the exit path and the
' new-section path first offer to save when `cambios` is True.
Partial Public Class Formsecctunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message texts for dialogs, such as `frase17` and `frase0`, which are passed to `mensaje` as
    ''' the prompt and title. Load sets each one to "" before reading it, so a lookup that fails
    ''' under On Error Resume Next leaves "" instead of Nothing.
    ''' </summary>
    Private frase0 As String, frase1 As String, frase2 As String, frase3 As String, frase4 As String _
, frase5 As String, frase6 As String, frase7 As String, frase8 As String, frase9 As String _
, frase10 As String, frase11 As String, frase12 As String, frase13 As String, frase14 As String _
, frase15 As String, frase16 As String, frase17 As String, frase18 As String, frase19 As String _
, frase20 As String, frase21 As String, frase22 As String, frase23 As String

    ''' <summary>
    ''' Closing from the window frame is sent through the exit button, so the save prompt in
    ''' `salir_Click` also runs in that case.
    ''' </summary>
    Private Sub Formsecctunel_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub
    Private Sub Formsecctunel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim longitud As Integer, numfich As Integer
        Dim regist1 As New regisconfig
        ' Value 1 selects the "-1" image set and value 2 selects the "-OEM" set. Any other value
        ' leaves the `AA` names as they were, so the images come from whatever names were set
        ' earlier.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAlupamenos = "lupamenos-1"
            AAlupamas = "lupamas-1"
            AAcentrar = "fletxa_centre-1"
            AAarriba = "fletxa_adalt-1"
            AAabajo = "fletxa_abaix-1"
            AAizquierda = "fletxa_esquerra-1"
            AAderecha = "fletxa_dreta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAlupamenos = "lupamenos-OEM"
            AAlupamas = "lupamas-OEM"
            AAcentrar = "fletxa_centre-OEM"
            AAarriba = "fletxa_adalt-OEM"
            AAabajo = "fletxa_abaix-OEM"
            AAizquierda = "fletxa_esquerra-OEM"
            AAderecha = "fletxa_dreta-OEM"
        End If
        ' `ResourceManager.GetObject` looks the image up by name and returns Nothing when no
        ' resource has that name, which leaves the button without a background.
        nuevoSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        renomSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminarSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligecarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        desplamasv.BackgroundImage = My.Resources.ResourceManager.GetObject(AAarriba)
        desplamenosv.BackgroundImage = My.Resources.ResourceManager.GetObject(AAabajo)
        desplamenosh.BackgroundImage = My.Resources.ResourceManager.GetObject(AAizquierda)
        desplamash.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)
        zoommenos.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupamenos)
        zoommas.BackgroundImage = My.Resources.ResourceManager.GetObject(AAlupamas)
        centrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcentrar)

        Me.BackColor = colorfons

        ' From here to the end of Load, a failing line is skipped and the next one runs. A missing
        ' caption key or an unreadable config file therefore does not stop the form from opening.
        On Error Resume Next
        frase0 = "" : frase1 = "" : frase2 = "" : frase3 = "" : frase4 = "" _
            : frase5 = "" : frase6 = "" : frase7 = "" : frase8 = "" : frase9 = "" _
            : frase10 = "" : frase11 = "" : frase12 = "" : frase13 = "" : frase14 = "" _
            : frase15 = "" : frase16 = "" : frase17 = "" : frase18 = "" : frase19 = "" _
            : frase20 = "" : frase21 = "" : frase22 = "" : frase23 = ""

        Me.Text = leeretiqueta("edit_secciones_tunel", "me")

        Label4.Text = leeretiqueta("edit_secciones_tunel", "Label4")
        eliminarSec.Text = leeretiqueta("edit_secciones_tunel", "eliminarSec")

        grid1.Columns(0).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_0")
        grid1.Columns(1).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_1")
        grid1.Columns(2).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_2")
        grid1.Columns(3).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_3")
        grid1.Columns(4).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_4")
        grid1.Columns(5).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_5")
        grid1.Columns(6).HeaderText = leeretiqueta("edit_secciones_tunel", "grid1_6")

        GrupSec.Text = leeretiqueta("edit_secciones_tunel", "Grupsec")
        nuevoSec.Text = leeretiqueta("edit_secciones_tunel", "nuevoSec")
        renomSec.Text = leeretiqueta("edit_secciones_tunel", "renomSec")
        eliminarSec.Text = leeretiqueta("edit_secciones_tunel", "eliminarSec")
        GrupSuper.Text = leeretiqueta("edit_secciones_tunel", "Grupsuper")
        nuevoCap.Text = leeretiqueta("edit_secciones_tunel", "nuevoCap")
        renomCap.Text = leeretiqueta("edit_secciones_tunel", "renomCap")
        eliminarCap.Text = leeretiqueta("edit_secciones_tunel", "eliminarCap")
        borrar.Text = leeretiqueta("edit_secciones_tunel", "borrar")
        editar.Text = leeretiqueta("edit_secciones_tunel", "editar")
        guardar.Text = leeretiqueta("edit_secciones_tunel", "guardar")
        Boton1.Text = leeretiqueta("edit_secciones_tunel", "Boton1")
        salir.Text = leeretiqueta("edit_secciones_tunel", "salir")

        frase0 = leeretiqueta("edit_secciones_tunel", "frase0")
        frase1 = leeretiqueta("edit_secciones_tunel", "frase1")
        frase2 = leeretiqueta("edit_secciones_tunel", "frase2")
        frase3 = leeretiqueta("edit_secciones_tunel", "frase3")
        frase4 = leeretiqueta("edit_secciones_tunel", "frase4")
        frase5 = leeretiqueta("edit_secciones_tunel", "frase5")
        frase6 = leeretiqueta("edit_secciones_tunel", "frase6")
        frase7 = leeretiqueta("edit_secciones_tunel", "frase7")
        frase8 = leeretiqueta("edit_secciones_tunel", "frase8")
        frase9 = leeretiqueta("edit_secciones_tunel", "frase9")
        frase10 = leeretiqueta("edit_secciones_tunel", "frase10")
        frase11 = leeretiqueta("edit_secciones_tunel", "frase11")
        frase12 = leeretiqueta("edit_secciones_tunel", "frase12")
        frase13 = leeretiqueta("edit_secciones_tunel", "frase13")
        frase14 = leeretiqueta("edit_secciones_tunel", "frase14")
        frase15 = leeretiqueta("edit_secciones_tunel", "frase15")
        frase16 = leeretiqueta("edit_secciones_tunel", "frase16")
        frase17 = leeretiqueta("edit_secciones_tunel", "frase17")
        frase18 = leeretiqueta("edit_secciones_tunel", "frase18")
        frase19 = leeretiqueta("edit_secciones_tunel", "frase19")
        frase20 = leeretiqueta("edit_secciones_tunel", "frase20")
        frase21 = leeretiqueta("edit_secciones_tunel", "frase21")
        frase22 = leeretiqueta("edit_secciones_tunel", "frase22")
        frase23 = leeretiqueta("edit_secciones_tunel", "frase23")

        ' The element types and the yes/no choices are fixed texts rather than localized labels.
        ' Each combo is preset by assigning its Text property.
        Combo2.Items.Clear()
        Combo2.Items.Add("Punto I")
        Combo2.Items.Add("Línea HV")
        Combo2.Items.Add("Línea PD")
        Combo2.Items.Add("Línea F")
        Combo2.Items.Add("Arc CA")
        Combo2.Items.Add("Arc FR")
        Combo2.Items.Add("Arc A")

        Combo3.Items.Clear()
        Combo3.Items.Add("No")
        Combo3.Items.Add("SI")

        Combo2.Text = "Punto I"
        Combo3.Text = "No"
        ' The drawing origin starts at the centre of `ventagraf`, so a 400 by 300 panel gives 200
        ' and 150, and the scale starts at 10.
        increx = ventagraf.Width / 2
        increy = ventagraf.Height / 2
        escala = 10

        'LECTURA DE LA CARPETA DE SECCIONES
        longitud = Len(regist1)
        ' The record length is the size of a `regisconfig`, so `FileGet` with record 39 reads the
        ' bytes at offset 38 × `longitud`. The `cs3` field of that record holds the sections
        ' folder, which is shown trimmed in `carpetaselec`.
        numfich = FreeFile()
        FileOpen(numfich, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        FileGet(numfich, regist1, 39)
        direccionplantillas = regist1.cs3
        carpetaselec.Text = Trim(direccionplantillas)
        FileClose(numfich)

        ' Starting state: only the section group is enabled with the normal skin and white text.
        ' The layer and data groups are disabled, and their buttons show the `boto_3` image.
        GrupSec.Enabled = True
        nuevoSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        nuevoSec.ForeColor = Color.White
        renomSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        renomSec.ForeColor = Color.White
        eliminarSec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eliminarSec.ForeColor = Color.White
        GrupSuper.Enabled = False
        nuevoCap.BackgroundImage = My.Resources.boto_3
        renomCap.BackgroundImage = My.Resources.boto_3
        eliminarCap.BackgroundImage = My.Resources.boto_3
        GrupDat.Enabled = False
        borrar.BackgroundImage = My.Resources.boto_3
        editar.BackgroundImage = My.Resources.boto_3
        guardar.BackgroundImage = My.Resources.boto_3
        Boton1.BackgroundImage = My.Resources.boto_3
        ' A `totmedio` of -1 means no section rows are loaded. `llenar_grid` checks this value to
        ' skip filling the grid.
        totmedio = -1
        cambios = False
        pinta_sec()
    End Sub
    Private Sub actualizar_lista()
        Dim nombre As String
        ' `Dir` with a pattern returns the first matching file name, and each later call to
        ' `Dir()` returns the next one until it returns "". Both branches clear the list, so an
        ' empty folder leaves `ListSec` empty.
        nombre = Dir(Trim(carpetaselec.Text + "\*.sec"))
        If nombre = "" Then
            ListSec.Items.Clear()
            Exit Sub
        Else
            ListSec.Items.Clear()
            While nombre <> ""
                ' Removing the last four characters drops the ".sec" extension, so "tunel1.sec"
                ' becomes "tunel1".
                nombre = Mid(nombre, 1, Len(nombre) - 4)
                ListSec.Items.Add(nombre)
                nombre = Dir()
            End While
        End If
    End Sub
    ''' <summary>
    ''' Scans entries 0 through `totmedioTot` inclusive of the shared table and keeps only labels
    ''' that start with "[", so a `totmedioTot` of -1 adds nothing.
    ''' </summary>
    Private Sub actualizar_listaCap()
        Dim i As Integer, etiq As String
        ListCap.Items.Clear()
        For i = 0 To totmedioTot
            etiq = matfilasTot(i, 1)
            If Mid(etiq, 1, 1) = "[" Then
                ListCap.Items.Add(etiq)
            End If
        Next i
    End Sub
    Private Sub llenar_grid()
        Dim i As Integer, j As Integer, fila As Integer, col As Integer
        Dim desx As Single, desy As Single, desz As Single, raix As Single, raiy As Single
        ' The grid always has 30 rows, and every cell is blanked first so that values from a
        ' previously shown section do not remain.
        grid1.RowCount = 30
        For i = 0 To 29
            For j = 0 To 6
                fila = i : col = j
                grid1.Item(col, fila).Value = ""
            Next j
        Next i

        ' When there are no rows, only the drawing is refreshed.
        If totmedio = -1 Then
            pinta_sec()
            Exit Sub
        End If

        For i = 0 To totmedio
            ' `Val` reads the leading number of each stored text, and text with no number gives 0.
            ' Column 4 uses four decimals while the others use three, so 0.25 shows as "0.2500"
            ' there and 1.5 shows as "1.500" elsewhere.
            desx = Val(matfilas(i, 2))
            desy = Val(matfilas(i, 3))
            desz = Val(matfilas(i, 4))
            raix = Val(matfilas(i, 5))
            raiy = Val(matfilas(i, 6))

            fila = i : col = 0
            grid1.Item(col, fila).Value = matfilas(i, 1)
            fila = i : col = 1
            grid1.Item(col, fila).Value = Format(desx, "0.000")
            fila = i : col = 2
            grid1.Item(col, fila).Value = Format(desy, "0.000")
            fila = i : col = 3
            grid1.Item(col, fila).Value = Format(desz, "0.000")
            fila = i : col = 4
            grid1.Item(col, fila).Value = Format(raix, "0.0000")
            fila = i : col = 5
            grid1.Item(col, fila).Value = Format(raiy, "0.000")
            fila = i : col = 6
            grid1.Item(col, fila).Value = matfilas(i, 7)
        Next i
        pinta_sec()
    End Sub
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Dim resp As String, resp2 As String
        ' "Yes" saves according to `Ver`: with 1 only the section is saved, and with 2 the current
        ' layer is saved before the section. The texts of `ListSec` and `ListCap` are read before
        ' each save and written back afterwards, so the lists show the same names as before. "No"
        ' drops the changes by clearing `cambios`.
        If cambios = True Then
            mensaje(frase17, "SN", frase0, respuesta)
            If respuesta = 7 Then ' No
                cambios = False
            ElseIf respuesta = 6 Then ' Si
                cambios = False
                If Ver = 1 Then
                    resp = ListSec.Text
                    Guardar_Seccion(selactual)
                    ListSec.Text = resp
                End If
                If Ver = 2 Then
                    resp = ListCap.Text
                    Guardar_Capa(resp)
                    ListCap.Text = resp
                    resp2 = ListSec.Text
                    Guardar_Seccion(selactual)
                    ListSec.Text = resp2
                End If
            End If
        End If
        ' The form is hidden rather than closed.
        Me.Hide()
    End Sub
    Private Sub nuevoSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nuevoSec.Click
        Dim archi As String, Etiqueta As String, resp As String, i As Integer, extra As String
        Dim extra2 As Object()
        ' Unsaved changes to the current section are offered for saving before a new one is
        ' created, using the same prompt as on exit.
        If cambios = True Then
            mensaje(frase17, "SN", frase0, respuesta)
            If respuesta = 7 Then ' No
                cambios = False
            ElseIf respuesta = 6 Then ' Si
                cambios = False
                resp = ListSec.Text
                Guardar_Seccion(selactual)
                ListSec.Text = resp
            End If
        End If
        extra = ""
        ' The dialog returns its results in `vcadena2`, the new name, and `vcadena1`, the chosen
        ' option. An empty name, or an empty option, ends here without creating a file.
        FormSelec_2.ShowDialog()
        If Trim(vcadena2) = "" Then
            Exit Sub
        Else
            If Trim(vcadena1) <> "" Then
                archi = carpetaselec.Text + "\" + Trim(vcadena2) + ".sec"
                If vcadena1 = "opcionTSCTA" Then extra = ""
                ' The "_V2" suffix goes only into the label written on the file's first line, not
                ' into the file name. For example, name "S1" with "opcionTA" creates S1.sec whose
                ' first line is "S1_V2".
                If vcadena1 = "opcionTA" Then extra = "_V2"
                ' An existing section with the same name is emptied only if the user agrees.
                If Dir(archi) <> "" Then
                    mensaje(leeretiqueta("Mallas", "frase8"), "SN", frase0, respuesta)
                    If respuesta = 7 Then Exit Sub
                End If
                ' Output mode creates the file or truncates it, so an existing section is left
                ' with just the label line.
                numfichasc = FreeFile()
                FileOpen(numfichasc, archi, OpenMode.Output)
                Etiqueta = Trim(vcadena2) + extra
                extra2 = {Etiqueta}
                PrintLine(numfichasc, extra2)
                FileClose(numfichasc)
                ' The list is rebuilt from the folder, and the entry equal to the new name is
                ' selected if one is found.
                actualizar_lista()
                For i = 0 To ListSec.Items.Count - 1
                    resp = ListSec.Items(i)
                    If vcadena2 = resp Then
                        ListSec.SelectedIndex = i
                        Exit Sub
                    End If
                Next i
                Exit Sub
            End If
        End If
    End Sub
End Class
