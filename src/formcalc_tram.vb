''' <summary>
''' Runs two independent tools on one form. The first computes the end of one alignment element.
''' elemen2 picks a straight (recta), arc (arco) or spiral (clotoide), and the change handlers
''' enable only the boxes that type needs. analizar then normalises the inputs through rutina_punto,
''' copies them into global trazado variables, calls analiza_recta, analiza_circulo or
''' analiza_clotoide, and shows the end chainage beside xsal, ysal and azsal. For a spiral, elemen1
''' and elemen3 describe the elements before and after it, and only their radius and parameter are
''' read. The second tool works on text files: elige1 and elige2 pick two files that iniciar
''' compares line by line, while Button1 and Button2 pick the source and target for visualizar10 and
''' duplicar, each dialog opening in camino and storing the chosen folder back into it.
''' </summary>
Public Class formcalc_tram
    ''' <summary>
    ''' nom1tot is shared by both groups. elige1 and Button1 both set nom1tot, so choosing a first
    ''' file in one group changes the file the other group uses. elige2 sets nom2comp and Button2
    ''' sets nom2tot.
    ''' </summary>
    Dim nom1tot, nom2tot, nom2comp As String
    ''' <summary>
    ''' File numbers shared by visualizar10 and duplicar; each click takes fresh numbers from
    ''' FreeFile before opening.
    ''' </summary>
    Dim numfichasc1, numfichasc2 As Integer
    Dim linea11, linea22 As String

    ''' <summary>
    ''' limpiar fills the three element lists and sets the starting state, so without this call the
    ''' combo boxes open empty.
    ''' </summary>
    Private Sub formcalc_tram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        limpiar_Click(limpiar, System.EventArgs.Empty)
    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Close()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' For the element before a spiral, analizar reads only its radius (arco) or its radius and
    ''' parameter (clotoide), so the chainage, coordinate, azimuth and length boxes stay disabled;
    ''' every choice also clears all seven boxes.
    ''' </summary>
    Private Sub elemen1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elemen1.SelectedIndexChanged
        If elemen1.Text = "recta" Then
            Textpkini.Enabled = False
            Textxini.Enabled = False
            Textyini.Enabled = False
            Textazini.Enabled = False
            Textlonini.Enabled = False
            Textradioini.Enabled = False
            Textparamini.Enabled = False
            Textpkini.Text = ""
            Textxini.Text = ""
            Textyini.Text = ""
            Textazini.Text = ""
            Textlonini.Text = ""
            Textradioini.Text = ""
            Textparamini.Text = ""
        End If
        If elemen1.Text = "arco" Then
            Textpkini.Enabled = False
            Textxini.Enabled = False
            Textyini.Enabled = False
            Textazini.Enabled = False
            Textlonini.Enabled = False
            Textradioini.Enabled = True
            Textparamini.Enabled = False
            Textpkini.Text = ""
            Textxini.Text = ""
            Textyini.Text = ""
            Textazini.Text = ""
            Textlonini.Text = ""
            Textradioini.Text = ""
            Textparamini.Text = ""
        End If
        If elemen1.Text = "clotoide" Then
            Textpkini.Enabled = False
            Textxini.Enabled = False
            Textyini.Enabled = False
            Textazini.Enabled = False
            Textlonini.Enabled = False
            Textradioini.Enabled = True
            Textparamini.Enabled = True
            Textpkini.Text = ""
            Textxini.Text = ""
            Textyini.Text = ""
            Textazini.Text = ""
            Textlonini.Text = ""
            Textradioini.Text = ""
            Textparamini.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Chooses the element actually calculated. Results are blanked first so output from a previous
    ''' element type is not left on screen.
    ''' </summary>
    Private Sub elemen2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elemen2.SelectedIndexChanged
        pksalida.Text = ""
        xsalida.Text = ""
        ysalida.Text = ""
        azsalida.Text = ""
        ' A straight or an arc is calculated alone, so the neighbour lists are locked and both
        ' neighbour groups are disabled and emptied; only the middle radius box differs between
        ' the two types.
        If elemen2.Text = "recta" Or elemen2.Text = "arco" Then
            elemen1.Enabled = False
            elemen3.Enabled = False
            Textpkini.Enabled = False
            Textxini.Enabled = False
            Textyini.Enabled = False
            Textazini.Enabled = False
            Textlonini.Enabled = False
            Textradioini.Enabled = False
            Textparamini.Enabled = False
            Textpkini.Text = ""
            Textxini.Text = ""
            Textyini.Text = ""
            Textazini.Text = ""
            Textlonini.Text = ""
            Textradioini.Text = ""
            Textparamini.Text = ""
            If elemen2.Text = "recta" Then
                Textpk.Enabled = True
                Textx.Enabled = True
                Texty.Enabled = True
                Textaz.Enabled = True
                Textlon.Enabled = True
                Textradio.Enabled = False
                Textparam.Enabled = False
                Textpk.Text = ""
                Textx.Text = ""
                Texty.Text = ""
                Textaz.Text = ""
                Textlon.Text = ""
                Textradio.Text = ""
                Textparam.Text = ""
            End If
            If elemen2.Text = "arco" Then
                Textpk.Enabled = True
                Textx.Enabled = True
                Texty.Enabled = True
                Textaz.Enabled = True
                Textlon.Enabled = True
                Textradio.Enabled = True
                Textparam.Enabled = False
                Textpk.Text = ""
                Textx.Text = ""
                Texty.Text = ""
                Textaz.Text = ""
                Textlon.Text = ""
                Textradio.Text = ""
                Textparam.Text = ""
            End If
            Textpkfin.Enabled = False
            Textxfin.Enabled = False
            Textyfin.Enabled = False
            Textazfin.Enabled = False
            Textlonfin.Enabled = False
            Textradiofin.Enabled = False
            Textparamfin.Enabled = False
            Textpkfin.Text = ""
            Textxfin.Text = ""
            Textyfin.Text = ""
            Textazfin.Text = ""
            Textlonfin.Text = ""
            Textradiofin.Text = ""
            Textparamfin.Text = ""
        End If
        ' A spiral needs both neighbours, so their lists are unlocked and each neighbour group is
        ' set up again from its current choice, using the same rules as the elemen1 and elemen3
        ' handlers.
        If elemen2.Text = "clotoide" Then
            elemen1.Enabled = True
            elemen3.Enabled = True
            If elemen1.Text = "recta" Then
                Textpkini.Enabled = False
                Textxini.Enabled = False
                Textyini.Enabled = False
                Textazini.Enabled = False
                Textlonini.Enabled = False
                Textradioini.Enabled = False
                Textparamini.Enabled = False
                Textpkini.Text = ""
                Textxini.Text = ""
                Textyini.Text = ""
                Textazini.Text = ""
                Textlonini.Text = ""
                Textradioini.Text = ""
                Textparamini.Text = ""
            End If

            If elemen1.Text = "arco" Then
                Textpkini.Enabled = False
                Textxini.Enabled = False
                Textyini.Enabled = False
                Textazini.Enabled = False
                Textlonini.Enabled = False
                Textradioini.Enabled = True
                Textparamini.Enabled = False
                Textpkini.Text = ""
                Textxini.Text = ""
                Textyini.Text = ""
                Textazini.Text = ""
                Textlonini.Text = ""
                Textradioini.Text = ""
                Textparamini.Text = ""
            End If
            If elemen1.Text = "clotoide" Then
                Textpkini.Enabled = False
                Textxini.Enabled = False
                Textyini.Enabled = False
                Textazini.Enabled = False
                Textlonini.Enabled = False
                Textradioini.Enabled = True
                Textparamini.Enabled = True
                Textpkini.Text = ""
                Textxini.Text = ""
                Textyini.Text = ""
                Textazini.Text = ""
                Textlonini.Text = ""
                Textradioini.Text = ""
                Textparamini.Text = ""
            End If

            ' All seven middle boxes are used for a spiral, including radius and parameter.
            Textpk.Enabled = True
            Textx.Enabled = True
            Texty.Enabled = True
            Textaz.Enabled = True
            Textlon.Enabled = True
            Textradio.Enabled = True
            Textparam.Enabled = True
            Textpk.Text = ""
            Textx.Text = ""
            Texty.Text = ""
            Textaz.Text = ""
            Textlon.Text = ""
            Textradio.Text = ""
            Textparam.Text = ""

            If elemen3.Text = "recta" Then
                Textpkfin.Enabled = False
                Textxfin.Enabled = False
                Textyfin.Enabled = False
                Textazfin.Enabled = False
                Textlonfin.Enabled = False
                Textradiofin.Enabled = False
                Textparamfin.Enabled = False
                Textpkfin.Text = ""
                Textxfin.Text = ""
                Textyfin.Text = ""
                Textazfin.Text = ""
                Textlonfin.Text = ""
                Textradiofin.Text = ""
                Textparamfin.Text = ""
            End If
            If elemen3.Text = "arco" Then
                Textpkfin.Enabled = False
                Textxfin.Enabled = False
                Textyfin.Enabled = False
                Textazfin.Enabled = False
                Textlonfin.Enabled = False
                Textradiofin.Enabled = True
                Textparamfin.Enabled = False
                Textpkfin.Text = ""
                Textxfin.Text = ""
                Textyfin.Text = ""
                Textazfin.Text = ""
                Textlonfin.Text = ""
                Textradiofin.Text = ""
                Textparamfin.Text = ""
            End If
            If elemen3.Text = "clotoide" Then
                Textpkfin.Enabled = False
                Textxfin.Enabled = False
                Textyfin.Enabled = False
                Textazfin.Enabled = False
                Textlonfin.Enabled = False
                Textradiofin.Enabled = True
                Textparamfin.Enabled = True
                Textpkfin.Text = ""
                Textxfin.Text = ""
                Textyfin.Text = ""
                Textazfin.Text = ""
                Textlonfin.Text = ""
                Textradiofin.Text = ""
                Textparamfin.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the elemen1 handler for the element after the spiral, working on the fin boxes.
    ''' </summary>
    Private Sub elemen3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elemen3.SelectedIndexChanged
        If elemen3.Text = "recta" Then
            Textpkfin.Enabled = False
            Textxfin.Enabled = False
            Textyfin.Enabled = False
            Textazfin.Enabled = False
            Textlonfin.Enabled = False
            Textradiofin.Enabled = False
            Textparamfin.Enabled = False
            Textpkfin.Text = ""
            Textxfin.Text = ""
            Textyfin.Text = ""
            Textazfin.Text = ""
            Textlonfin.Text = ""
            Textradiofin.Text = ""
            Textparamfin.Text = ""
        End If
        If elemen3.Text = "arco" Then
            Textpkfin.Enabled = False
            Textxfin.Enabled = False
            Textyfin.Enabled = False
            Textazfin.Enabled = False
            Textlonfin.Enabled = False
            Textradiofin.Enabled = True
            Textparamfin.Enabled = False
            Textpkfin.Text = ""
            Textxfin.Text = ""
            Textyfin.Text = ""
            Textazfin.Text = ""
            Textlonfin.Text = ""
            Textradiofin.Text = ""
            Textparamfin.Text = ""
        End If
        If elemen3.Text = "clotoide" Then
            Textpkfin.Enabled = False
            Textxfin.Enabled = False
            Textyfin.Enabled = False
            Textazfin.Enabled = False
            Textlonfin.Enabled = False
            Textradiofin.Enabled = True
            Textparamfin.Enabled = True
            Textpkfin.Text = ""
            Textxfin.Text = ""
            Textyfin.Text = ""
            Textazfin.Text = ""
            Textlonfin.Text = ""
            Textradiofin.Text = ""
            Textparamfin.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' After normalising the boxes, it works only inside the branch matching elemen2; with no type
    ''' chosen the boxes are normalised and nothing else happens.
    ''' </summary>
    Private Sub analizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles analizar.Click

        Dim analizala As Double

        ' Each box makes the same round trip: its text goes into the global palabra, rutina_punto
        ' works on palabra, and whatever is left is written back to the box. The ini and fin
        ' chainage, coordinate, azimuth and length boxes are not normalised, and analizar never
        ' reads them.
        palabra = Textpk.Text
        Call rutina_punto()
        Textpk.Text = palabra
        palabra = Textx.Text
        Call rutina_punto()
        Textx.Text = palabra
        palabra = Texty.Text
        Call rutina_punto()
        Texty.Text = palabra
        palabra = Textaz.Text
        Call rutina_punto()
        Textaz.Text = palabra
        palabra = Textlon.Text
        Call rutina_punto()
        Textlon.Text = palabra

        palabra = Textradio.Text
        Call rutina_punto()
        Textradio.Text = palabra

        palabra = Textparam.Text
        Call rutina_punto()
        Textparam.Text = palabra

        palabra = Textradioini.Text
        Call rutina_punto()
        Textradioini.Text = palabra

        palabra = Textparamini.Text
        Call rutina_punto()
        Textparamini.Text = palabra

        palabra = Textradiofin.Text
        Call rutina_punto()
        Textradiofin.Text = palabra

        palabra = Textparamfin.Text
        Call rutina_punto()
        Textparamfin.Text = palabra

        ' Emptiness is checked on the text because Val turns an empty box into 0; Val also stops
        ' at the first character it cannot read, so "12a" becomes 12.
        If elemen2.Text = "recta" Then
            If Textpk.Text = "" Or Textx.Text = "" Or Texty.Text = "" Or Textaz.Text = "" Or Textlon.Text = "" Then
                MsgBox("Datos incompletos.", MsgBoxStyle.Information, "Atención")
                Exit Sub
            End If
            pktraz = Val(Textpk.Text)
            xtraz = Val(Textx.Text)
            ytraz = Val(Texty.Text)
            aztraz = Val(Textaz.Text)
            longitraz = Val(Textlon.Text)
            Call analiza_recta()

            ' The end chainage is start plus length, e.g. pk 1000 and length 250 give 1250; the
            ' end coordinates and azimuth are taken from xsal, ysal and azsal after the call.
            pksalida.Text = Val(Textpk.Text) + Val(Textlon.Text)
            xsalida.Text = xsal
            ysalida.Text = ysal
            azsalida.Text = azsal
        End If

        If elemen2.Text = "arco" Then
            If Textpk.Text = "" Or Textx.Text = "" Or Texty.Text = "" Or Textaz.Text = "" Or Textlon.Text = "" Or Textradio.Text = "" Then
                MsgBox("Datos incompletos.", MsgBoxStyle.Information, "Atención")
                Exit Sub
            End If
            pktraz = Val(Textpk.Text)
            xtraz = Val(Textx.Text)
            ytraz = Val(Texty.Text)
            aztraz = Val(Textaz.Text)
            longitraz = Val(Textlon.Text)
            radiotraz = Val(Textradio.Text)

            Call analiza_circulo()

            pksalida.Text = Val(Textpk.Text) + Val(Textlon.Text)
            xsalida.Text = xsal
            ysalida.Text = ysal
            azsalida.Text = azsal
        End If

        If elemen2.Text = "clotoide" Then
            ' And binds tighter than Or, so this check runs only when the spiral joins a straight
            ' and an arc, in either order.
            If elemen1.Text = "recta" And elemen3.Text = "arco" Or elemen1.Text = "arco" And elemen3.Text = "recta" Then
                longitraz = Val(Textlon.Text)
                radiotraz = Val(Textradio.Text)
                paramtraz = Val(Textparam.Text)

                ' For such a spiral the parameter A, radius R and length L satisfy A² = R·L, so L
                ' should equal A²/R. For example, A = 100 and R = 200 give 50, so a length of
                ' 50.005 passes and 50.02 is flagged. Taking the absolute value makes the sign of
                ' the radius irrelevant.
                analizala = ((paramtraz ^ 2) / radiotraz)

                If analizala < 0 Then
                    analizala = analizala * (-1)
                End If

                ' The tolerance is 0.01 either side, and a mismatch only warns: the calculation
                ' still continues below.
                If analizala - 0.01 > longitraz Or analizala + 0.01 < longitraz Then
                    MsgBox("Hay algún error en el   Parametro - Radio " & _
                            " o  Longitud  de esta CLOTOIDE.", MsgBoxStyle.Exclamation, "Incongruencia.")
                End If
            End If

            ' trazoant, radioanttraz and paramanttraz describe the element before the spiral; a
            ' straight carries zero radius and parameter.
            If elemen1.Text = "recta" Then
                trazoant = "recta"
                radioanttraz = 0
                paramanttraz = 0
            End If

            If elemen1.Text = "arco" Then
                trazoant = "arco"
                radioanttraz = Val(Textradioini.Text)
                paramanttraz = 0
                ' The radius is read before this check, but Exit Sub stops the calculation, so the
                ' 0 read from an empty box is never used.
                If Textradioini.Text = "" Then
                    MsgBox("Datos incompletos elemento anterior.", MsgBoxStyle.Information, "Atención")
                    Exit Sub
                End If
            End If
            If elemen1.Text = "clotoide" Then
                trazoant = "clotoide"
                radioanttraz = Val(Textradioini.Text)
                paramanttraz = Val(Textparamini.Text)
                If Textradioini.Text = "" Or Textparamini.Text = "" Then
                    MsgBox("Datos incompletos elemento anterior.", MsgBoxStyle.Information, "Atención")
                    Exit Sub
                End If
            End If

            ' trazopos, radiopostraz and parampostraz describe the element after the spiral in the
            ' same way.
            If elemen3.Text = "recta" Then
                trazopos = "recta"
                radiopostraz = 0
                parampostraz = 0
            End If

            If elemen3.Text = "arco" Then
                trazopos = "arco"
                radiopostraz = Val(Textradiofin.Text)
                parampostraz = 0

                If Textradiofin.Text = "" Then
                    MsgBox("Datos incompletos elemento posterior.", MsgBoxStyle.Information, "Atención")
                    Exit Sub
                End If
            End If

            If elemen3.Text = "clotoide" Then
                trazopos = "clotoide"
                radiopostraz = Val(Textradiofin.Text)
                parampostraz = Val(Textparamfin.Text)
                If Textradiofin.Text = "" Or Textparamfin.Text = "" Then
                    MsgBox("Datos incompletos elemento posterior.", MsgBoxStyle.Information, "Atención")
                    Exit Sub
                End If
            End If

            ' A spiral followed by another spiral is treated as ending on an arc whose radius is
            ' the middle radius box. This must come after the elemen3 block because it overwrites
            ' what that block set.
            If elemen1.Text = "recta" And elemen2.Text = "clotoide" And elemen3.Text = "clotoide" Then
                trazopos = "arco"
                radiopostraz = Val(Textradio.Text)
                parampostraz = 0
            End If

            ' The mirror case: a spiral preceded by a spiral is taken to start from an arc with
            ' the middle radius, overwriting the elemen1 values set above.
            If elemen1.Text = "clotoide" And elemen2.Text = "clotoide" And elemen3.Text = "recta" Then
                trazoant = "arco"
                radioanttraz = Val(Textradio.Text)
                paramanttraz = 0
            End If

            ' All middle values are reloaded here for every neighbour combination, since the
            ' consistency check above only filled some of them.
            pktraz = Val(Textpk.Text)
            xtraz = Val(Textx.Text)
            ytraz = Val(Texty.Text)
            aztraz = Val(Textaz.Text)
            longitraz = Val(Textlon.Text)
            radiotraz = Val(Textradio.Text)
            paramtraz = Val(Textparam.Text)

            Call analiza_clotoide()

            pksalida.Text = Val(Textpk.Text) + Val(Textlon.Text)
            xsalida.Text = xsal
            ysalida.Text = ysal
            azsalida.Text = azsal
            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Items are cleared before being added so repeated clicks do not duplicate the entries.
    ''' Afterwards only elemen2 can be chosen, since elemen1 and elemen3 stay locked until a spiral
    ''' is selected; the file lists and chosen file names are left as they were.
    ''' </summary>
    Private Sub limpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles limpiar.Click
        elemen1.Items.Clear()
        elemen1.Items.Add("recta")
        elemen1.Items.Add("arco")
        elemen1.Items.Add("clotoide")
        elemen2.Items.Clear()
        elemen2.Items.Add("recta")
        elemen2.Items.Add("arco")
        elemen2.Items.Add("clotoide")
        elemen3.Items.Clear()
        elemen3.Items.Add("recta")
        elemen3.Items.Add("arco")
        elemen3.Items.Add("clotoide")
        elemen1.Text = ""
        elemen2.Text = ""
        elemen3.Text = ""
        elemen1.Enabled = False
        elemen3.Enabled = False
        Textpkini.Enabled = False
        Textxini.Enabled = False
        Textyini.Enabled = False
        Textazini.Enabled = False
        Textlonini.Enabled = False
        Textradioini.Enabled = False
        Textparamini.Enabled = False
        Textpkini.Text = ""
        Textxini.Text = ""
        Textyini.Text = ""
        Textazini.Text = ""
        Textlonini.Text = ""
        Textradioini.Text = ""
        Textparamini.Text = ""
        Textpk.Text = ""
        Textx.Text = ""
        Texty.Text = ""
        Textaz.Text = ""
        Textlon.Text = ""
        Textradio.Text = ""
        Textparam.Text = ""
        pksalida.Text = ""
        xsalida.Text = ""
        ysalida.Text = ""
        azsalida.Text = ""
        Textpkfin.Enabled = False
        Textxfin.Enabled = False
        Textyfin.Enabled = False
        Textazfin.Enabled = False
        Textlonfin.Enabled = False
        Textradiofin.Enabled = False
        Textparamfin.Enabled = False
        Textpkfin.Text = ""
        Textxfin.Text = ""
        Textyfin.Text = ""
        Textazfin.Text = ""
        Textlonfin.Text = ""
        Textradiofin.Text = ""
        Textparamfin.Text = ""
    End Sub

    ''' <summary>
    ''' Chooses the first file for iniciar. The full path is stored in nom1tot, only the bare name
    ''' is shown, and its folder becomes camino for the next dialog.
    ''' </summary>
    Private Sub elige1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elige1.Click
        dialogo1.Reset()
        dialogo1.InitialDirectory = camino
        dialogo1.Filter = "todos los archivos(*.*)|*.*"
        If dialogo1.ShowDialog = Windows.Forms.DialogResult.OK Then
            nom1tot = dialogo1.FileName
            nomantmenu = nom1tot
            ' nomantmenu is loaded with the full path before each of the two helper calls, whose
            ' results are read from solonom and solopath.
            Call halla_solo_nom2()
            nom1.Text = solonom
            nomantmenu = nom1tot
            Call halla_solo_path()
            camino = solopath
        End If
    End Sub

    ''' <summary>
    ''' Same steps as elige1 for the second comparison file, stored in nom2comp.
    ''' </summary>
    Private Sub elige2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elige2.Click
        dialogo2.Reset()
        dialogo2.InitialDirectory = camino
        dialogo2.Filter = "todos los archivos(*.*)|*.*"
        If dialogo2.ShowDialog = Windows.Forms.DialogResult.OK Then
            nom2comp = dialogo2.FileName
            nomantmenu = nom2comp
            Call halla_solo_nom2()
            nom2.Text = solonom
            nomantmenu = nom2comp
            Call halla_solo_path()
            camino = solopath
        End If
    End Sub

    ''' <summary>
    ''' Compares the files in nom1tot and nom2comp line by line, appending each line read to List1
    ''' and List2 without clearing earlier entries, and prompts at each difference.
    ''' </summary>
    Private Sub iniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iniciar.Click
        Dim fi1, fi2 As Integer
        ' rutina para comparar dos archivos cualesquiera
        Dim fill1, fill2 As String
        Dim dif1, dif2 As Boolean

        fill1 = ""
        fill2 = ""

        dif1 = False
        dif2 = False

        ' FreeFile returns the lowest unused number, so the second call has to follow the first
        ' FileOpen; called back to back, both would return the same number.
        fi1 = FreeFile()
        FileOpen(fi1, nom1tot, OpenMode.Input)
        fi2 = FreeFile()
        ' If the second file cannot be opened, the first is closed before the error is passed on,
        ' so its file number is not left in use.
        Try
            FileOpen(fi2, nom2comp, OpenMode.Input)
        Catch
            FileClose(fi1)
            Throw
        End Try


        ' buscar si hay diferencias, mostrarlas y preguntar si seguir o parar, hasta terminar cualquiera
        ' de los ficheros.

comprueba1:
        ' Each round reads one line from every file that has not ended. A file that has ended sets
        ' its flag once, and its fill variable keeps the last line read from it.
        If dif1 = True Then
            GoTo comprueba2
        End If

        If Not EOF(fi1) Then
            fill1 = LineInput(fi1)
            List1.Items.Add(fill1)
            List1.SelectedIndex = List1.Items.Count - 1
        Else
            List1.Items.Add("Final del fichero")
            dif1 = True
        End If

comprueba2:
        If dif2 = True Then
            GoTo diferencias
        End If


        If Not EOF(fi2) Then
            fill2 = LineInput(fi2)
            List2.Items.Add(fill2)
            List2.SelectedIndex = List2.Items.Count - 1
        Else
            List2.Items.Add("Final del fichero")
            dif2 = True
        End If

diferencias:
        ' Because an ended file keeps its last line, every further line of the longer file is
        ' compared against that stale line. For example, if A has lines a, b and B has a, b, c,
        ' then in the third round fill1 stays b and fill2 is c, so the prompt appears. Identical
        ' files stop once both flags are set with equal last lines, and two empty files stop at
        ' once.
        If fill1 = fill2 Then
            If dif1 = True And dif2 = True Then
                GoTo terminar
            Else
                GoTo comprueba1
            End If
        Else
            respuesta = MsgBox("Diferencias detectadas, ¿desea continuar?,", MsgBoxStyle.YesNo, "Atención - diferencias")
            ' MsgBox returns 6 for Yes and 7 for No. Yes continues only while at least one file
            ' still has lines; once both have ended, Yes also falls through to terminar.
            If respuesta = 6 And Not (dif1 = True And dif2 = True) Then
                GoTo comprueba1
            End If
            If respuesta = 7 Then
                GoTo terminar
            End If
        End If

terminar:

        ' Every path out of the comparison reaches this label, so both files are closed exactly
        ' once.
        FileClose(fi1)
        FileClose(fi2)

    End Sub

    ''' <summary>
    ''' Chooses the source file for visualizar10 and duplicar, showing its bare name in nomorigen;
    ''' it uses the same dialog and helper steps as elige1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        dialogo1.Reset()
        dialogo1.InitialDirectory = camino
        dialogo1.Filter = "todos los archivos(*.*)|*.*"
        If dialogo1.ShowDialog = Windows.Forms.DialogResult.OK Then
            nom1tot = dialogo1.FileName
            nomantmenu = nom1tot
            Call halla_solo_nom2()
            nomorigen.Text = solonom
            nomantmenu = nom1tot
            Call halla_solo_path()
            camino = solopath
        End If
    End Sub

    ''' <summary>
    ''' Chooses the target file for duplicar, showing its bare name in nomgenerado. duplicar opens
    ''' it for output, which replaces any existing content.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        dialogo3.Reset()
        dialogo3.InitialDirectory = camino
        dialogo3.Filter = "todos los archivos(*.*)|*.*"
        If dialogo3.ShowDialog = Windows.Forms.DialogResult.OK Then
            nom2tot = dialogo3.FileName
            nomantmenu = nom2tot
            Call halla_solo_nom2()
            nomgenerado.Text = solonom
            nomantmenu = nom2tot
            Call halla_solo_path()
            camino = solopath
        End If

    End Sub

    ''' <summary>
    ''' Shows up to ten lines of the source file in List11. Each click reopens the file, so it
    ''' always shows the first ten lines again rather than the next ten.
    ''' </summary>
    Private Sub visualizar10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles visualizar10.Click

        numfichasc1 = FreeFile()
        FileOpen(numfichasc1, nom1tot, OpenMode.Input)

        Dim contador As Integer = 0
        Dim respuesta As Integer
        Dim linddios As String = ""

        ' The test is at the bottom, so exactly ten lines are read when the file has that many; a
        ' shorter file ends in the Else branch with a message.
        Do
            If Not EOF(numfichasc1) Then
                contador = contador + 1

                linea11 = LineInput(numfichasc1)

                ' Mid is 1-based and returns the whole line when it is shorter than 200
                ' characters; the dots are added to every line, short or long.
                linddios = Mid(linea11, 1, 200) + " .........."

                List11.Items.Add(linddios)
                List11.SelectedIndex = List11.Items.Count - 1
            Else
                respuesta = MsgBox(" Final del fichero", MsgBoxStyle.Information, "Atencion")
                FileClose(numfichasc1)
                FileClose(numfichasc2)
                Exit Sub
            End If
        Loop While contador < 10

        FileClose(numfichasc1)

    End Sub

    Private Sub duplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles duplicar.Click
        numfichasc1 = FreeFile()
        FileOpen(numfichasc1, nom1tot, OpenMode.Input)

        numfichasc2 = FreeFile()
        Try
            FileOpen(numfichasc2, nom2tot, OpenMode.Output)
        Catch
            FileClose(numfichasc1)
            Throw
        End Try

        Dim contador As Integer = 0
        Dim contacopi As Integer = 0
        Dim respuesta As Integer
        Dim linddios As String = ""
        linea22 = ""

        ' Both buttons are switched back on after the loop, whichever of its two exits is taken.
        visualizar10.Enabled = False
        duplicar.Enabled = False
        Do
            If Not EOF(numfichasc1) Then
                contador = contador + 1

                linddios = LineInput(numfichasc1)
                ' contador counts every line read, skipped ones included, so the copy starts with
                ' line nlineas + 1.
                If contador > Val(nlineas.Text) Then
                    contacopi = contacopi + 1
                    If contacopi <= Val(copiaNlineas.Text) Then
                        PrintLine(numfichasc2, linddios)
                        ' Str puts a leading space before a positive number, so the label shows
                        ' e.g. " 3".
                        nlineasgen.Text = Str(contacopi)
                        ' Lets the counter label repaint during a long copy. The other buttons,
                        ' except view and copy, also respond while the copy runs.
                        Application.DoEvents()
                    Else
                        respuesta = MsgBox(" Final del fichero", MsgBoxStyle.Information, "Atencion")
                        FileClose(numfichasc1)
                        FileClose(numfichasc2)
                        Exit Do
                    End If
                End If
            Else
                ' The source ran out before copiaNlineas lines were written; both exits close the
                ' two files before leaving the loop.
                respuesta = MsgBox(" Final del fichero", MsgBoxStyle.Information, "Atencion")
                FileClose(numfichasc1)
                FileClose(numfichasc2)
                Exit Do
            End If
        Loop
        visualizar10.Enabled = True
        duplicar.Enabled = True

    End Sub

End Class
