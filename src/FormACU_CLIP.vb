''' <summary>
''' Converts a .dc file into cross-section profile files in one of three text layouts, chosen by the
''' output file's extension: TER, TRA or MSE. generar_Click reads D9, 67 or 66SO header records,
''' each followed by an A1 and an A7 record, into PtoPerfil points. It keeps them in ListaPtos,
''' sorted by InsertaPunto, then hands each run of points that share a PkDiseño to GuardaPerfil,
''' which formats numbers through espaciar. Both paths must first be picked with eligeACU and elige,
''' which also set terminacion, and generar becomes enabled only once both names are shown. Three
''' check boxes switch on optional marks and filters, and salir stores the current folder in the
''' configuration file before hiding the form.
''' </summary>
Public Class FormACU_CLIP
    ''' <summary>
    ''' Full path of the chosen .dc input; if it is empty, generar_Click returns before opening
    ''' anything.
    ''' </summary>
    Dim nomfichACU As String
    ''' <summary>
    ''' Full path of the chosen output file; ver2_Click also reads it to display the result.
    ''' </summary>
    Dim nomfichsalida As String
    ''' <summary>
    ''' Output extension from halla_terminacion, compared case-insensitively with TER, TRA and MSE;
    ''' with any other value, GuardaPerfil writes nothing.
    ''' </summary>
    Dim terminacion As String
    ''' <summary>
    ''' Localized texts filled in Load; frase1 and frase0 are passed to mensaje when generation
    ''' finishes.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    ''' <summary>
    ''' Point being assembled from the current header record; a new PtoPerfil is created on every
    ''' header, so an unfinished point is dropped when another header comes first.
    ''' </summary>
    Dim oPunto As PtoPerfil
    ''' <summary>
    ''' Kept points, ordered by PkDiseño and then DistEje; cleared at the start of each generation.
    ''' </summary>
    Dim ListaPtos As New Collection
    ''' <summary>
    ''' FreeFile numbers of the open input and output; GuardaPerfil writes to numfichsalida
    ''' directly.
    ''' </summary>
    Dim numfichACU As Integer
    Dim numfichsalida As Integer
    ''' <summary>
    ''' Closing the window requests the salir button's click, so the config save in salir_Click is
    ''' attempted on close as well as from the button.
    ''' </summary>
    Private Sub FormACU_CLIP_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub
    Private Sub FormACU_CLIP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        ' Captions are read with leeretiqueta from the Acu_clip section.
        Me.Text = leeretiqueta("Acu_clip", "me")
        Label1.Text = leeretiqueta("Acu_clip", "Label1")
        Label2.Text = leeretiqueta("Acu_clip", "Label2")
        GroupBox1.Text = leeretiqueta("Acu_clip", "GroupBox1")
        Checkmarcas.Text = leeretiqueta("Acu_clip", "Checkmarcas")
        Labelmarca.Text = leeretiqueta("Acu_clip", "Labelmarca")
        Checktolerancia.Text = leeretiqueta("Acu_clip", "Checktolerancia")
        Labeltolerancia.Text = leeretiqueta("Acu_clip", "Labeltolerancia")
        Checkpuntos.Text = leeretiqueta("Acu_clip", "Checkpuntos")
        Labelpuntos.Text = leeretiqueta("Acu_clip", "Labelpuntos")
        generar.Text = leeretiqueta("Acu_clip", "generar")
        salir.Text = leeretiqueta("Acu_clip", "salir")
        frase0 = leeretiqueta("Acu_clip", "frase0")
        frase1 = leeretiqueta("Acu_clip", "frase1")
        frase2 = leeretiqueta("Acu_clip", "frase2")
        ' Option inputs stay disabled until their check box is ticked, ver2 until a file has been
        ' generated, and generar until both names are set.
        Labelmarca.Enabled = False
        Labeltolerancia.Enabled = False
        Labelpuntos.Enabled = False
        Textmarcas.Enabled = False
        Texttolerancia.Enabled = False
        Textpuntos.Enabled = False
        ver2.Enabled = False
        generar.Enabled = False
    End Sub

    Private Sub eligeACU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeACU.Click
        Dim filtro As String = "Fichero DC(*.dc)|*.dc|Todos los Archivos(*.*)|*.*"

        ' Reset clears the filter and name from an earlier use before the dialog opens in the
        ' shared camino folder.
        dialogoACU.Reset()
        dialogoACU.InitialDirectory = camino
        dialogoACU.Filter = filtro

        If dialogoACU.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomfichACU = dialogoACU.FileName
            ' halla_solo_nom2 works on the shared nomantmenu and leaves the bare name in solonom,
            ' which is only displayed; generation uses the full path.
            nomantmenu = nomfichACU
            halla_solo_nom2()
            ' Changing this text raises nomACU_TextChanged, which may enable generar.
            nomACU.Text = solonom
        End If
    End Sub

    Private Sub elige_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles elige.Click
        ' The chosen extension decides the layout, not the filter index, so a file picked under
        ' All Files with another extension gets no profiles.
        Dim filtro As String = "Fichero Clip(*.ter)|*.ter|MDT(*.tra) |*.tra|DATACONVERT(*.mse)|*.mse|Todos los Archivos(*.*)|*.*"

        dialogosalida.Reset()
        dialogosalida.InitialDirectory = camino
        dialogosalida.Filter = filtro

        If dialogosalida.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomfichsalida = dialogosalida.FileName
            nomantmenu = nomfichsalida
            halla_solo_nom2()
            nomsalida.Text = solonom
            ' nomantmenu is set to the full path again before halla_terminacion, whose result in
            ' termin selects the layout in GuardaPerfil.
            nomantmenu = nomfichsalida
            halla_terminacion()
            terminacion = termin
        End If
    End Sub

    Private Sub salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.Click
        Dim longitud As Integer
        Dim configuracion As New regisconfig
        Dim fichconfig As Integer
        ' Errors are ignored so a missing or locked config file does not stop the form from
        ' hiding.
        On Error Resume Next
        ' Record length is the size of regisconfig, so record 41 starts at 40 times that length.
        longitud = Len(configuracion)
        fichconfig = FreeFile()
        FileOpen(fichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        ' Only cs3 is filled; the rest of record 41 is written from a fresh regisconfig.
        configuracion.cs3 = Trim(camino)
        FilePut(fichconfig, configuracion, 41)
        FileClose(fichconfig)
        Me.Hide()
    End Sub

   
    ''' <summary>
    ''' Runs in two phases: parse the whole input into ListaPtos, then emit one profile per run of
    ''' equal PkDiseño; Finally closes both files even if reading throws.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.Click
        Dim puntero As Integer
        ' sigue means cadena1 already holds a line that must be examined again instead of reading
        ' a new one; it starts False.
        Dim sigue As Boolean
        Dim cadena1, cadena2, cadena3, cadena4 As String
        Dim dist, pkant, pkacum, pk2 As Double
        Dim acotab As Single
        Dim puntuacion, i4 As Integer

        ListaPtos.Clear()

        If Trim(nomfichACU) = "" Then Exit Sub
        If Trim(nomfichsalida) = "" Then Exit Sub

        cadena1 = ""
        ' Val gives 0 for empty or non-numeric text, so with the tolerance box ticked and an empty
        ' value, every point with a nonzero PkIncremento is rejected.
        acotab = Val(Texttolerancia.Text)
        dist = Val(Textpuntos.Text)

        numfichACU = FreeFile()
        FileOpen(numfichACU, nomfichACU, OpenMode.Input)
        Try

        numfichsalida = FreeFile()
        FileOpen(numfichsalida, nomfichsalida, OpenMode.Output)

        While Not EOF(numfichACU)
            If Not sigue Then
                cadena1 = LineInput(numfichACU)
            Else
                sigue = False
            End If

            ' Records are recognised by their first two characters, or by four for 66SO.
            cadena2 = Mid(cadena1, 1, 2)
            cadena3 = Mid(cadena1, 1, 4)

            ' The code comes from column 85 for D9 and column 69 for the other two headers,
            ' trimmed and lowercased so it can match the lowercased mark text.
            While cadena2 = "D9" Or cadena2 = "67" Or cadena3 = "66SO"
                oPunto = New PtoPerfil
                If cadena2 = "D9" Then oPunto.Codigo = StrConv(Trim(Mid$(cadena1, 85, 16)), VbStrConv.Lowercase)
                If cadena2 = "67" Then oPunto.Codigo = StrConv(Trim(Mid$(cadena1, 69, 16)), VbStrConv.Lowercase)
                If cadena3 = "66SO" Then oPunto.Codigo = StrConv(Trim(Mid$(cadena1, 69, 16)), VbStrConv.Lowercase)

                ' Skips lines up to the next A1; if another header comes first, Continue While
                ' restarts the header loop with that line and the previous point is discarded.
                Do
                    cadena1 = LineInput(numfichACU)
                    cadena2 = Mid(cadena1, 1, 2)
                    cadena3 = Mid(cadena1, 1, 4)
                    If cadena2 = "D9" Or cadena2 = "67" Or cadena3 = "66SO" Then
                        Continue While
                    End If
                Loop While Not cadena2 = "A1" AndAlso Not EOF(numfichACU)

                ' A1 supplies the design values in 16-character fields starting at columns 22, 38
                ' and 54.
                If Mid$(cadena1, 1, 2) = "A1" Then
                    oPunto.PkDiseño = Val(Mid$(cadena1, 22, 16))
                    oPunto.DistEjeHz = Val(Mid$(cadena1, 38, 16))
                    oPunto.ElevacionDiseño = Val(Mid$(cadena1, 54, 16))

                    ' The line after A1 is skipped; the A7 record is expected on the second line.
                    cadena1 = LineInput(numfichACU)
                    cadena1 = LineInput(numfichACU)

                    If Mid$(cadena1, 1, 2) = "A7" Then
                        oPunto.PkIncremento = Val(Mid$(cadena1, 5, 16))
                        oPunto.DisEjeIncremento = Val(Mid$(cadena1, 21, 16))
                        oPunto.ElevacionIncremento = Val(Mid$(cadena1, 37, 16))

                        If Not EOF(numfichACU) Then cadena1 = LineInput(numfichACU)

                        ' Example: DistEjeHz 5.000 and DisEjeIncremento 0.012 give DistEje 4.988;
                        ' Cota is ElevacionDiseño minus ElevacionIncremento, both rounded to three
                        ' decimals.
                        oPunto.DistEje = Math.Round(oPunto.DistEjeHz + oPunto.DisEjeIncremento * -1, 3)
                        oPunto.Cota = Math.Round(oPunto.ElevacionDiseño - oPunto.ElevacionIncremento, 3)
                        ' With tolerance on, a point whose PkIncremento magnitude exceeds the
                        ' tolerance is only counted in puntuacion; for example, a tolerance of
                        ' 0.05 drops a point with PkIncremento -0.08.
                        If Checktolerancia.Checked And acotab < Math.Abs(oPunto.PkIncremento) Then
                            puntuacion += 1
                        Else
                            i4 += 1
                            ' InsertaPunto cannot add to an empty collection because its loop
                            ' never runs, so the first point is added here.
                            If ListaPtos.Count = 0 Then
                                ListaPtos.Add(oPunto)
                            Else
                                InsertaPunto(ListaPtos, oPunto)
                            End If
                        End If
                    Else
                        ' No A7 where one was expected: the line stays in cadena1 and the outer
                        ' loop examines it again, since it may be a new header.
                        sigue = True
                        Exit While
                    End If
                Else
                    ' Reached only at the end of input without an A1, so the pending point is
                    ' discarded.
                    sigue = True
                    Exit While
                End If
            End While
        End While

        ' pkacum and pk2 are the first and last 1-based indexes of the current run of equal
        ' PkDiseño; pkant is the previous item's PkDiseño.
        If ListaPtos.Count > 0 Then
            pkant = ListaPtos.Item(1).PkDiseño
            pkacum = 1
            pk2 = 1
            ' TER output starts with a single *TER line before any profile.
            If UCase(terminacion) = "TER" Then PrintLine(numfichsalida, "*TER")
            ' The mark text is lowercased to match the lowercased point codes.
            cadena4 = LCase(Trim(Textmarcas.Text))
            For puntero = 1 To ListaPtos.Count
                If pkant = ListaPtos.Item(puntero).PkDiseño Then
                    pk2 = puntero
                End If
                ' A run ends when PkDiseño changes or the list ends. With the points box ticked, a
                ' run shorter than Textpuntos is dropped and its size moved from i4 to puntuacion;
                ' otherwise it is written. For PkDiseño 10,10,20, item 3 writes run 1..2 and
                ' resets both indexes to 3.
                If pkant <> ListaPtos.Item(puntero).PkDiseño Or ListaPtos.Count = puntero Then
                    If Checkpuntos.Checked And Val(dist) > pk2 - pkacum + 1 Then
                        puntuacion = puntuacion + pk2 - pkacum + 1
                        i4 = i4 - (pk2 - pkacum + 1)
                        pkacum = puntero
                        pk2 = puntero
                    Else
                        GuardaPerfil(numfichsalida, ListaPtos, pkacum, pk2, cadena4)
                        pkacum = puntero
                        pk2 = puntero
                    End If
                End If
                ' Handles a final run of one item whose PkDiseño differs from the item before: the
                ' block above has just closed the previous run, so this item is written alone as
                ' Inicio = Fin = puntero.
                If pkant <> ListaPtos.Item(puntero).PkDiseño And ListaPtos.Count = puntero Then
                    If Checkpuntos.Checked And Val(dist) > pk2 - pkacum + 1 Then
                        puntuacion = puntuacion + pk2 - pkacum + 1
                        i4 = i4 - (pk2 - pkacum + 1)
                    Else
                        GuardaPerfil(numfichsalida, ListaPtos, puntero, puntero, cadena4)
                    End If
                End If
                pkant = ListaPtos.Item(puntero).PkDiseño
            Next puntero

        End If
        Finally
        FileClose(numfichACU)
        FileClose(numfichsalida)
        End Try
        ' ver2 becomes usable only after a generation, so there is always an output path for it to
        ' show.
        ver2.Enabled = True
        ver2.BackgroundImage = My.Resources.llistat_1
        mensaje(frase1, "A", frase0, respuesta)
    End Sub

    ''' <summary>
    ''' Inserts Punto before the first item with a larger PkDiseño, or with an equal PkDiseño and a
    ''' larger DistEje; otherwise it goes after the last item, so equal keys keep input order. The
    ''' bound i is fixed before any insertion, so appending at the end ends the loop.
    ''' </summary>
    Private Sub InsertaPunto(ByRef Lista As Collection, ByVal Punto As PtoPerfil)
        Dim puntero As Integer
        Dim i As Integer
        i = Lista.Count
        For puntero = 1 To i
            If Val(Lista.Item(puntero).PkDiseño) > Val(Punto.PkDiseño) Then
                Lista.Add(Punto, , puntero)
                Exit Sub
            End If
            If Val(Lista.Item(puntero).PkDiseño) = Val(Punto.PkDiseño) And Val(Lista.Item(puntero).DistEje) > Val(Punto.DistEje) Then
                Lista.Add(Punto, , puntero)
                Exit Sub
            End If
            If Lista.Count = puntero Then
                Lista.Add(Punto, , , puntero)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the items Inicio..Fin as one profile in the layout chosen by terminacion; kpf is
    ''' their PkDiseño with three decimals, padded on the left to 5 characters, with any comma
    ''' turned into a dot.
    ''' </summary>
    Private Sub GuardaPerfil(ByVal canal As Integer, ByVal Lista As Collection, ByVal Inicio As Integer, ByVal Fin As Integer, ByVal Codi As String)
        Dim puntero1, puntero2, conta As Integer
        Dim [long] As Integer
        Dim kpi As Integer
        Dim cana As String
        Dim distancia, kpf, fila2, cota2 As String
        conta = 0
        puntero2 = 1
        cana = ""
        [long] = Fin - Inicio + 1
        kpf = Format(Lista.Item(Inicio).PkDiseño, "0.000")
        espaciar(kpf, 5, "a", "p")
        kpi = Len(kpf)

        ' cana collects the 1-based positions, within the profile, of up to two points whose
        ' Codigo equals the mark; matches at the 2nd and 5th point give ,2,5, and the scan stops
        ' at the second match.
        If Checkmarcas.Checked Then
            For puntero1 = Inicio To Fin
                If Lista.Item(puntero1).Codigo = Trim(Codi) Then
                    cana = cana & "," & Trim(Str(puntero2))
                    conta = conta + 1
                    If conta = 2 Then
                        GoTo salta
                    End If
                End If
                puntero2 = puntero2 + 1
            Next puntero1
        End If
salta:
        ' With no match, or with marks off, the placeholder ,0,0 is written; a single match leaves
        ' only one position.
        If cana = "" Then cana = ",0,0"
        ' TER: a header of kpf, count and marks, for example 12.500,3,2,5, then one line per point
        ' with the distance right-aligned in 8 characters and the elevation left-aligned in 10.
        If UCase(terminacion) = "TER" Then
            fila2 = kpf & "," & Trim(Str([long])) & cana
            PrintLine(numfichsalida, fila2)
            For puntero1 = Inicio To Fin
                distancia = Format(Lista.Item(puntero1).DistEje, "0.000")
                espaciar(distancia, 8, "a", "p")
                cota2 = Format(Lista.Item(puntero1).Cota, "0.000")
                espaciar(cota2, 10, "d", "p")
                fila2 = distancia & ",  " & cota2
                PrintLine(numfichsalida, fila2)
            Next puntero1
        End If

        ' TRA has no header line; kpf is repeated at the start of each point line.
        If UCase(terminacion) = "TRA" Then
            For puntero1 = Inicio To Fin

                distancia = Format(Lista.Item(puntero1).DistEje, "0.000")
                espaciar(distancia, 8, "a", "p")
                cota2 = Format(Lista.Item(puntero1).Cota, "0.000")
                espaciar(cota2, 10, "d", "p")

                fila2 = kpf & "   " & distancia & "   " & cota2
                PrintLine(numfichsalida, fila2)
            Next puntero1
        End If

        ' MSE writes a header of kpf, a 0 and the point count, then indented point lines whose
        ' order comes from the ascending DistEje sort in InsertaPunto.
        If UCase(terminacion) = "MSE" Then     'en los ficheros de Geopista el primer punto es el de coordenada mas baja

            fila2 = kpf & "     0     " & Trim(Str([long]))
            PrintLine(numfichsalida, fila2)

            For puntero1 = Inicio To Fin

                distancia = Format(Lista.Item(puntero1).DistEje, "0.000")
                espaciar(distancia, 8, "a", "p")
                cota2 = Format(Lista.Item(puntero1).Cota, "0.000")
                espaciar(cota2, 10, "d", "p")

                fila2 = "   " & distancia & " " & cota2 & " "
                PrintLine(numfichsalida, fila2)
            Next puntero1
        End If
    End Sub

    ''' <summary>
    ''' Pads cadena in place with spaces on the left (a) or the right (d) up to num characters,
    ''' leaving longer strings as they are; p then turns every comma into a dot, so 1,250 formatted
    ''' under a comma-decimal culture becomes 1.250.
    ''' </summary>
    Private Sub espaciar(ByRef cadena As String, ByVal num As Integer, ByVal tipo As String, ByVal rutpun As String)
        Dim i As Integer
        If tipo = "a" Then
            While Len(cadena) < num
                cadena = " " & cadena
            End While
        End If
        If tipo = "d" Then
            While Len(cadena) < num
                cadena = cadena & " "
            End While
        End If
        If rutpun = "p" Then
            For i = 1 To Len(cadena)
                If Mid$(cadena, i, 1) = "," Then
                    Mid(cadena, i, 1) = "."
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Each check box enables only its own label and text box; the values are read when generar
    ''' runs.
    ''' </summary>
    Private Sub Checkmarcas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Checkmarcas.CheckedChanged
        If Checkmarcas.Checked = False Then
            Labelmarca.Enabled = False
            Textmarcas.Enabled = False
        Else
            Labelmarca.Enabled = True
            Textmarcas.Enabled = True
        End If
    End Sub

    Private Sub Checktolerancia_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Checktolerancia.CheckedChanged
        If Checktolerancia.Checked = False Then
            Labeltolerancia.Enabled = False
            Texttolerancia.Enabled = False
        Else
            Labeltolerancia.Enabled = True
            Texttolerancia.Enabled = True
        End If
    End Sub

    Private Sub Checkpuntos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Checkpuntos.CheckedChanged
        If Checkpuntos.Checked = False Then
            Labelpuntos.Enabled = False
            Textpuntos.Enabled = False
        Else
            Labelpuntos.Enabled = True
            Textpuntos.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' generar is enabled once both file names are shown; nothing here disables it again.
    ''' </summary>
    Private Sub nomACU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nomACU.TextChanged
        If Trim(nomACU.Text) <> "" And Trim(nomsalida.Text) <> "" Then
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.boto_1
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub nomsalida_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nomsalida.TextChanged
        If Trim(nomACU.Text) <> "" And Trim(nomsalida.Text) <> "" Then
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.boto_1
            generar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Passes the output path to visualizar_fichero1 through the shared vcadena1.
    ''' </summary>
    Private Sub ver2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ver2.Click
        vcadena1 = nomfichsalida
        visualizar_fichero1()
    End Sub

    ''' <summary>
    ''' Hover handlers swap the button images between the _1 and _2 resources.
    ''' </summary>
    Private Sub eligeACU_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeACU.MouseLeave
        eligeACU.BackgroundImage = My.Resources.carpeta_1
    End Sub

    Private Sub eligeACU_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeACU.MouseMove
        eligeACU.BackgroundImage = My.Resources.carpeta_2
    End Sub


    Private Sub elige_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles elige.MouseLeave
        elige.BackgroundImage = My.Resources.carpeta_1
    End Sub

    Private Sub elige_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles elige.MouseMove
        elige.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' While ver2 is disabled, hovering leaves its image unchanged.
    ''' </summary>
    Private Sub ver2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ver2.MouseLeave
        If ver2.Enabled = True Then ver2.BackgroundImage = My.Resources.llistat_1
    End Sub

    Private Sub ver2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ver2.MouseMove
        If ver2.Enabled = True Then ver2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        If generar.Enabled Then
            generar.BackgroundImage = My.Resources.boto_1
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.boto_1
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub FormACU_CLIP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub
End Class
