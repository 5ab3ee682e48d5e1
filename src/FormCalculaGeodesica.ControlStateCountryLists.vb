' Keeps the form's controls consistent with the current choices and fills the country and
' projection lists from the mattabla table. Cambios reads Combo1, Combo2, CheckDatum, Check7Param
' and ComboGeoide, then enables, greys, refills or hides the matching controls and mirrors each
' change onto the Archi copies. actualizar_Pais builds the country list and sets numpaisori.
' actualizar_Proyeccion then uses numpaisori to decide which row range of mattabla to search.
' buscar_Pais_Proyeccion_mayoritaria must run on the current country list before
' actualizar_Proyeccion_masusada, which only reads the table the former fills.
Option Explicit On

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds enabled state, colours and list contents from the current selections each time it
    ''' is called, so it can be run after any change. Greyed controls get Color.Silver and enabled
    ''' ones get Color.White.
    ''' </summary>
    Private Sub Cambios()
        Dim elipsoactual As String = ""
        If CheckDatum.Checked = False And (Combo1.Text = frase18 Or Combo2.Text = frase18) Then
            ComboElipso1.Enabled = False
            ComboElipso1Archi.Enabled = False

        Else
            ComboElipso1.Enabled = True
            ComboElipso1Archi.Enabled = True

        End If

        If CheckDatum.Checked = False Then
            ' Greys the country, projection and datum selectors on both panels when neither end is
            ' frase18. The condition rules out Combo1 = frase18 through its list and Combo2 =
            ' frase18 explicitly, so this block and the next never both run. If neither runs,
            ' these controls keep their previous state.
            If (Combo1.Text = "" Or Combo1.Text = frase20 Or Combo1.Text = frase19) And Not (Combo2.Text = frase18) Then

                ComboPais.BackColor = Color.Silver
                ComboPais.Enabled = False
                EditPais.Enabled = False
                ' Disabled edit buttons show the llapis_3 image, while enabled ones load the image
                ' named by AAedit from the resources.
                EditPais.BackgroundImage = My.Resources.llapis_3
                ComboProyec.BackColor = Color.Silver
                ComboProyec.Enabled = False
                EditProyec.Enabled = False
                EditProyec.BackgroundImage = My.Resources.llapis_3
                ComboDatum.BackColor = Color.Silver
                ComboDatum.Enabled = False
                ' The geoid selector stays usable only when the country text is exactly "UTM".
                If ComboPais.Text = "UTM" Then
                    ComboGeoide.BackColor = Color.White
                    ComboGeoide.Enabled = True
                Else
                    ComboGeoide.BackColor = Color.Silver
                    ComboGeoide.Enabled = False
                End If

                ComboPaisArchi.BackColor = Color.Silver
                ComboPaisArchi.Enabled = False
                EditPaisArchi.Enabled = False
                EditPaisArchi.BackgroundImage = My.Resources.llapis_3
                ComboProyecArchi.BackColor = Color.Silver
                ComboProyecArchi.Enabled = False
                EditProyecArchi.Enabled = False
                EditProyecArchi.BackgroundImage = My.Resources.llapis_3
                ComboDatumArchi.BackColor = Color.Silver
                ComboDatumArchi.Enabled = False
                If ComboPais.Text = "UTM" Then
                    ComboGeoideArchi.BackColor = Color.White
                    ComboGeoideArchi.Enabled = True
                Else
                    ComboGeoideArchi.BackColor = Color.Silver
                    ComboGeoideArchi.Enabled = False
                End If

            End If
            ' Either end being frase18 enables country, projection and datum on both panels. Here
            ' ComboGeoideArchi is greyed whatever ComboPais holds, while ComboGeoide still follows
            ' the "UTM" test.
            If Combo1.Text = frase18 Or Combo2.Text = frase18 Then

                ComboPais.BackColor = Color.White
                ComboPais.Enabled = True
                EditPais.Enabled = True
                EditPais.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
                ComboProyec.BackColor = Color.White
                ComboProyec.Enabled = True
                EditProyec.Enabled = True
                EditProyec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
                ComboDatum.BackColor = Color.White
                ComboDatum.Enabled = True
                If ComboPais.Text = "UTM" Then
                    ComboGeoide.BackColor = Color.White
                    ComboGeoide.Enabled = True
                Else
                    ComboGeoide.BackColor = Color.Silver
                    ComboGeoide.Enabled = False
                End If

                ComboPaisArchi.BackColor = Color.White
                ComboPaisArchi.Enabled = True
                EditPaisArchi.Enabled = True
                EditPaisArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
                ComboProyecArchi.BackColor = Color.White
                ComboProyecArchi.Enabled = True
                EditProyecArchi.Enabled = True
                EditProyecArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
                ComboDatumArchi.BackColor = Color.White
                ComboDatumArchi.Enabled = True
                ComboGeoideArchi.BackColor = Color.Silver
                ComboGeoideArchi.Enabled = False
            End If
            LabelDatum.Text = frase25
            LabelDatumArchi.Text = frase25
            ' Runs only when cambiocombo1 is True and cambiocombo2 is not. It refills Combo2 and
            ' combo2Archi with the two values of frase18, frase19 and frase20 that Combo1 does not
            ' hold, so both ends cannot be the same. For example, Combo1 = frase19 leaves Combo2
            ' offering frase20 then frase18.
            If Not (cambiocombo2 = True) And (cambiocombo1 = True) Then
                If Combo1.Text = frase20 Then
                    Combo2.Items.Clear()
                    combo2Archi.Items.Clear()
                    Combo2.Items.Add(frase19)
                    combo2Archi.Items.Add(frase19)
                    Combo2.Items.Add(frase18)
                    combo2Archi.Items.Add(frase18)
                End If
                If Combo1.Text = frase19 Then
                    Combo2.Items.Clear()
                    combo2Archi.Items.Clear()
                    Combo2.Items.Add(frase20)
                    combo2Archi.Items.Add(frase20)
                    Combo2.Items.Add(frase18)
                    combo2Archi.Items.Add(frase18)
                End If
                If Combo1.Text = frase18 Then
                    Combo2.Items.Clear()
                    combo2Archi.Items.Clear()
                    Combo2.Items.Add(frase20)
                    combo2Archi.Items.Add(frase20)
                    Combo2.Items.Add(frase19)
                    combo2Archi.Items.Add(frase19)

                End If
            End If

            ' Both ellipsoid lists start cleared and greyed, and only the matching pair below
            ' turns one or both back on. Any pair not listed, such as an empty Combo2, leaves them
            ' off.
            ComboElipso1.Items.Clear()
            ComboElipso1.Enabled = False
            ComboElipso1.BackColor = Color.Silver
            ComboElipso2.Items.Clear()
            ComboElipso2.Enabled = False
            ComboElipso2.BackColor = Color.Silver
            If Combo1.Text = frase20 And Combo2.Text = frase19 Then
                ComboElipso1.Enabled = False
                ComboElipso1.BackColor = Color.Silver
                ComboElipso1.Items.Clear()
                ComboElipso2.Enabled = True
                ComboElipso2.BackColor = Color.White
                ComboElipso2.Items.Clear()
                ' Offers every ellipsoid name from rows 1 to totmattablaelipsoides of column 1 of
                ' mattablaelipsoides, trimmed, then preselects ElipsoPais.
                For fi = 1 To totmattablaelipsoides
                    ComboElipso2.Items.Add(Trim(mattablaelipsoides(fi, 1)))
                Next fi

                ComboElipso2.Text = ElipsoPais

            End If
            ' Without a datum change the conversion uses the local axes, which ComboElipso2 sets, so
            ' the list is offered there, as for the opposite pair above.
            If Combo1.Text = frase19 And Combo2.Text = frase20 Then
                ComboElipso2.Enabled = True
                ComboElipso2.BackColor = Color.White
                ComboElipso2.Items.Clear()
                For fi = 1 To totmattablaelipsoides
                    ComboElipso2.Items.Add(Trim(mattablaelipsoides(fi, 1)))
                Next fi
                ComboElipso2.Text = ElipsoPais
                ComboElipso1.Enabled = False
                ComboElipso1.BackColor = Color.Silver
                ComboElipso1.Items.Clear()

            End If
            ' With frase18 in Combo1 and frase20 in Combo2, only ComboElipso1 is offered, holding
            ' just ElipsoPais.
            If Combo1.Text = frase18 And Combo2.Text = frase20 Then
                ComboElipso1.Enabled = True
                ComboElipso1.BackColor = Color.White
                ComboElipso1.Items.Clear()
                ComboElipso1.Items.Add(ElipsoPais)

                ComboElipso1.Text = ElipsoPais
                ComboElipso2.Enabled = False
                ComboElipso2.BackColor = Color.Silver
                ComboElipso2.Items.Clear()
            End If

            ' And binds tighter than Or in VB, so this matches the two pairs (frase18, frase19)
            ' and (frase19, frase18). Both lists then hold only ElipsoPais.
            If Combo1.Text = frase18 And Combo2.Text = frase19 Or Combo1.Text = frase19 And Combo2.Text = frase18 Then
                ComboElipso1.Enabled = True
                ComboElipso1.BackColor = Color.White
                ComboElipso1.Items.Clear()
                ComboElipso1.Items.Add(ElipsoPais)
                ComboElipso1.Text = ElipsoPais
                ComboElipso2.Enabled = True
                ComboElipso2.BackColor = Color.White
                ComboElipso2.Items.Clear()
                ComboElipso2.Items.Add(ElipsoPais)
                ComboElipso2.Text = ElipsoPais

            End If
            ' The reverse of the frase18/frase20 case: only ComboElipso2 is offered, with
            ' ElipsoPais as its sole item.
            If Combo1.Text = frase20 And Combo2.Text = frase18 Then
                ComboElipso1.Enabled = False
                ComboElipso1.BackColor = Color.Silver
                ComboElipso1.Items.Clear()
                ComboElipso2.Enabled = True
                ComboElipso2.BackColor = Color.White
                ComboElipso2.Items.Clear()
                ComboElipso2.Items.Add(ElipsoPais)
                ComboElipso2.Text = ElipsoPais
            End If
        Else
            ' With CheckDatum ticked, every country, projection, datum and geoid selector on the
            ' main panel is enabled regardless of Combo1 and Combo2.
            ComboPais.BackColor = Color.White
            ComboPais.Enabled = True
            EditPais.Enabled = True
            EditPais.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
            ComboProyec.BackColor = Color.White
            ComboProyec.Enabled = True
            EditProyec.Enabled = True
            EditProyec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
            ComboDatum.BackColor = Color.White
            ComboDatum.Enabled = True
            ComboGeoide.BackColor = Color.White
            ComboGeoide.Enabled = True
            LabelDatum.Text = frase26


            ComboPaisArchi.BackColor = Color.White
            ComboPaisArchi.Enabled = True
            EditPaisArchi.Enabled = True
            EditPaisArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
            ComboProyecArchi.BackColor = Color.White
            ComboProyecArchi.Enabled = True
            EditProyecArchi.Enabled = True
            EditProyecArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
            ComboDatumArchi.BackColor = Color.White
            ComboDatumArchi.Enabled = True
            ' The Archi geoid selector is greyed while Check7Param is ticked.
            If Check7Param.Checked = False Then
                ComboGeoideArchi.BackColor = Color.White
                ComboGeoideArchi.Enabled = True
            Else
                ComboGeoideArchi.BackColor = Color.Silver
                ComboGeoideArchi.Enabled = False
            End If
            LabelDatumArchi.Text = frase26

            ComboElipso1.Items.Clear()
            ComboElipso1.Enabled = False
            ComboElipso1.BackColor = Color.Silver
            ComboElipso2.Items.Clear()
            ComboElipso2.Enabled = False
            ComboElipso2.BackColor = Color.Silver
            ' Under CheckDatum the first ellipsoid is fixed to the single entry WGS84 and the
            ' second to ElipsoPais.
            ComboElipso1.Enabled = True
            ComboElipso1.BackColor = Color.White
            ComboElipso1.Items.Clear()
            ComboElipso1.Items.Add("WGS84")
            ComboElipso1.Text = "WGS84"

            ComboElipso2.Enabled = True
            ComboElipso2.BackColor = Color.White
            ComboElipso2.Items.Clear()
            ComboElipso2.Items.Add(ElipsoPais)
            ComboElipso2.Text = ElipsoPais
        End If
        ' Copies the geoid choice by index onto the Archi panel, so both geoid lists need their
        ' items in the same order.
        ComboGeoideArchi.SelectedIndex = ComboGeoide.SelectedIndex
        ' When the geoid text is frase37 or the selector is disabled, the four opH buttons are
        ' checked before every height option, Z field and N field is hidden. The hidden groups are
        ' therefore left on the opH choice.
        If ComboGeoide.Text = frase37 Or ComboGeoide.Enabled = False Then
            opH1p.Checked = True
            opH2p.Checked = True
            opH1g.Checked = True
            opH2g.Checked = True
            opH1p.Visible = False
            opZ1p.Visible = False
            LabelZ1p.Visible = False
            textZZ1p.Visible = False

            LabelMM1p.Visible = False
            LabelN1p.Visible = False
            textNN1p.Visible = False
            LabelM1p.Visible = False

            opH2p.Visible = False
            opZ2p.Visible = False
            LabelZ2p.Visible = False
            textZZ2p.Visible = False
            LabelMM2p.Visible = False
            LabelN2p.Visible = False
            textNN2p.Visible = False
            LabelM2p.Visible = False

            opH1g.Visible = False
            opZ1g.Visible = False
            LabelZ1g.Visible = False
            textZelip1.Visible = False
            LabelMM1g.Visible = False
            LabelN1g.Visible = False
            textNN1g.Visible = False
            LabelM1g.Visible = False

            opH2g.Visible = False
            opZ2g.Visible = False
            LabelZ2g.Visible = False
            textZelip2.Visible = False
            LabelMM2g.Visible = False
            LabelN2g.Visible = False
            textNN2g.Visible = False
            LabelM2g.Visible = False


        Else
            opH1p.Visible = True
            opZ1p.Visible = True
            LabelZ1p.Visible = True
            textZZ1p.Visible = True
            LabelMM1p.Visible = True
            LabelN1p.Visible = True
            textNN1p.Visible = True
            LabelM1p.Visible = True

            opH2p.Visible = True
            opZ2p.Visible = True
            LabelZ2p.Visible = True
            textZZ2p.Visible = True
            LabelMM2p.Visible = True
            LabelN2p.Visible = True
            textNN2p.Visible = True
            LabelM2p.Visible = True

            opH1g.Visible = True
            opZ1g.Visible = True
            LabelZ1g.Visible = True
            textZelip1.Visible = True
            LabelMM1g.Visible = True
            LabelN1g.Visible = True
            textNN1g.Visible = True
            LabelM1g.Visible = True

            opH2g.Visible = True
            opZ2g.Visible = True
            LabelZ2g.Visible = True
            textZelip2.Visible = True
            LabelMM2g.Visible = True
            LabelN2g.Visible = True
            textNN2g.Visible = True
            LabelM2g.Visible = True
        End If
        ' geoideant is updated only for frase37, EGM96 or EGM08, so any other geoid text keeps the
        ' last of these.
        If ComboGeoide.Text = frase37 Or ComboGeoide.Text = "EGM96" Or ComboGeoide.Text = "EGM08" Then
            geoideant = ComboGeoide.Text
        End If
    End Sub
    ''' <summary>
    ''' Reads column 1 of mattabla. Rows 1 to totmattablaori must be grouped by country, since a
    ''' name is added only when it differs from the row above. Rows after totmattablaori follow a
    ''' separator line and are deduplicated among themselves. nuevopais selects the last entry
    ''' instead of the first.
    ''' </summary>
    Private Sub actualizar_Pais()

        Dim pais, paisec As String

        ' numpaisori counts the names added after the first, so it ends as the index of the last
        ' original country. Rows A, A, B, C give items A, B, C and numpaisori = 2.
        ' actualizar_Proyeccion compares SelectedIndex against this value.
        numpaisori = 0
        ComboPais.Items.Clear()
        pais = Trim(mattabla(1, 1))
        ComboPais.Items.Add(pais)
        paisec = pais
        For fi = 2 To totmattablaori
            pais = Trim(mattabla(fi, 1))
            If String.Compare(pais, paisec) <> 0 Then
                numpaisori = numpaisori + 1
                ComboPais.Items.Add(pais)
                paisec = pais
            End If
        Next fi


        ' The separator sits at index numpaisori + 1, just above the extra countries.
        If totmattabla > totmattablaori Then
            ComboPais.Items.Add("-----------------------------------------------------------------")

            For fi = totmattablaori + 1 To totmattabla
                pais = Trim(mattabla(fi, 1))
                ' Compares only with earlier extra rows, so an extra name equal to an original one
                ' is listed again below the separator. GoTo nuevopai skips the Add for repeats.
                For fe = totmattablaori + 1 To (fi - 1)
                    If String.Compare(pais, Trim(mattabla(fe, 1))) = 0 Then
                        GoTo nuevopai
                    End If
                Next fe
                ComboPais.Items.Add(pais)
nuevopai:
            Next fi
        End If


        ComboPaisArchi.Items.Clear()
        ' ComboPaisArchi gets the same items in the same order, separator included, so indexes
        ' match between the two lists.
        For fi = 0 To ComboPais.Items.Count - 1
            pais = ComboPais.Items.Item(fi)
            ComboPaisArchi.Items.Add(pais)
        Next fi

        If nuevopais = False Then
            ComboPais.SelectedIndex = 0
        Else
            ComboPais.SelectedIndex = ComboPais.Items.Count - 1
        End If

        ' nuevopais is cleared only here, after both lists have read it. Swapping these two blocks
        ' would leave ComboPaisArchi on index 0.
        If nuevopais = False Then
            ComboPaisArchi.SelectedIndex = 0
        Else
            nuevopais = False
            ComboPaisArchi.SelectedIndex = ComboPaisArchi.Items.Count - 1
        End If


    End Sub
    ''' <summary>
    ''' Fills tablaPais_Proyeccion row by row. Column 0 holds the country, columns 1 and 2 the first
    ''' and last mattabla rows of its block as Str text, and column 3 the projection found most
    ''' often in that block. It must be rerun after the country list changes, as
    ''' actualizar_Proyeccion_masusada reads these rows by position.
    ''' </summary>
    Private Sub buscar_Pais_Proyeccion_mayoritaria()
        Dim pais As String
        Dim cont As Integer
        Dim inicial, final, major, gauss As Integer
        Dim lamberta As Integer
        Dim lambertc As Integer
        Dim proyeccion As String
        cont = 0

        ' Rows start at 1 and follow ComboPais order, separator included.
        For fp = 0 To (ComboPais.Items.Count - 1)
            pais = ComboPais.Items.Item(fp)
            cont = cont + 1
            tablaPais_Proyeccion(cont, 0) = pais
        Next fp

        For fs = 1 To cont
            pais = tablaPais_Proyeccion(fs, 0)
            gauss = 0
            lamberta = 0
            lambertc = 0
            inicial = 0
            final = 0
            ' Finds the first row whose column 1 equals the name exactly, untrimmed. The block
            ' ends at the row before the first different one, or at totmattabla when it runs to
            ' the end. Later rows of the same name after a gap are not counted, and a name never
            ' found leaves columns 1 and 2 unwritten for that row.
            For fd = 1 To totmattabla
                If inicial = 0 And mattabla(fd, 1) = pais Then
                    inicial = fd
                End If
                If inicial <> 0 And mattabla(fd, 1) <> pais Then
                    final = fd - 1
                    tablaPais_Proyeccion(fs, 1) = Str(inicial)
                    tablaPais_Proyeccion(fs, 2) = Str(final)
                    Exit For
                ElseIf inicial <> 0 And fd = totmattabla Then
                    final = totmattabla
                    tablaPais_Proyeccion(fs, 1) = Str(inicial)
                    tablaPais_Proyeccion(fs, 2) = Str(final)
                End If
            Next fd
        Next fs
        For fs = 1 To cont
            major = 0
            ' Val reads back the numbers stored with Str, including the leading space Str puts
            ' before a positive number.
            inicial = Val(tablaPais_Proyeccion(fs, 1))
            final = Val(tablaPais_Proyeccion(fs, 2))
            gauss = 0
            lamberta = 0
            lambertc = 0
            For fd = inicial To final

                proyeccion = Trim(mattabla(fd, 3))
                If proyeccion = "Transversal Mercator" Then gauss = gauss + 1
                If proyeccion = "Lambert (1SP)" Then lamberta = lamberta + 1
                If proyeccion = "Lambert (2SP)" Then lambertc = lambertc + 1

            Next fd
            ' Ties favour Transversal Mercator, then Lambert (1SP). Counts 2, 2, 0 pick
            ' Transversal Mercator and counts 1, 2, 2 pick Lambert (1SP). A block with none of the
            ' three names also picks Transversal Mercator.
            If gauss >= lamberta And gauss >= lambertc Then
                tablaPais_Proyeccion(fs, 3) = "Transversal Mercator"
            ElseIf lamberta > gauss And lamberta >= lambertc Then
                tablaPais_Proyeccion(fs, 3) = "Lambert (1SP)"
            ElseIf lambertc > gauss And lambertc >= lamberta Then
                tablaPais_Proyeccion(fs, 3) = "Lambert (2SP)"
            Else
            End If

        Next fs

    End Sub
    ''' <summary>
    ''' Sets ComboProyec's text to the stored majority projection for paisselec, taken from
    ''' tablaPais_Proyeccion. If the name is absent the text is left unchanged, and only
    ''' ComboProyec, not its Archi copy, is touched.
    ''' </summary>
    Private Sub actualizar_Proyeccion_masusada(ByVal paisselec As String)
        For fs = 1 To ComboPais.Items.Count

            If paisselec = tablaPais_Proyeccion(fs, 0) Then
                ComboProyec.Text = tablaPais_Proyeccion(fs, 3)

            End If
        Next fs


    End Sub
    ''' <summary>
    ''' Lists the distinct non-blank projections of paisselec on both projection combos, searching
    ''' either the original rows or the extra rows of mattabla.
    ''' </summary>
    Private Sub actualizar_Proyeccion(ByVal paisselec As String)
        Dim paisactual, proyeccionactual As String
        Dim inicial, final As Integer
        ' With three original countries at indexes 0 to 2, numpaisori = 2, so index 2 searches
        ' rows 1 to totmattablaori. Index 4, an extra country past the separator at 3, searches
        ' totmattablaori + 1 to totmattabla.
        If ComboPais.SelectedIndex <= numpaisori Then
            inicial = 1
            final = totmattablaori
        Else
            inicial = totmattablaori + 1
            final = totmattabla
        End If

        ComboProyec.Items.Clear()
        ComboProyecArchi.Items.Clear()
        ' The first pass adds the projection of the first matching row, if not blank, and leaves
        ' at once through siguiente1, so that projection lands at index 0.
        For fa = inicial To final
            paisactual = Trim(mattabla(fa, 1))
            proyeccionactual = Trim(mattabla(fa, 3))

            If paisactual = paisselec Then
                If Not Trim(proyeccionactual) = "" Then
                    ComboProyec.Items.Add(proyeccionactual)
                    ComboProyecArchi.Items.Add(proyeccionactual)
                End If
                GoTo siguiente1
            End If
        Next fa
siguiente1:
        ' The second pass adds every other non-blank projection of the country not yet in
        ' ComboProyec, and GoTo siguiente2 jumps to Next to skip a repeat. Both combos receive the
        ' same adds, keeping their indexes aligned.
        For fb = inicial To final
            paisactual = Trim(mattabla(fb, 1))
            proyeccionactual = Trim(mattabla(fb, 3))
            If paisactual = paisselec Then
                For fx = 0 To ComboProyec.Items.Count - 1
                    If proyeccionactual = ComboProyec.Items.Item(fx) Then
                        GoTo siguiente2
                    End If
                Next fx
                If Not Trim(proyeccionactual) = "" Then
                    ComboProyec.Items.Add(proyeccionactual)
                    ComboProyecArchi.Items.Add(proyeccionactual)
                End If
            End If
siguiente2:
        Next fb
        ' Selects the first projection on both combos only when the list has items, so an empty
        ' list keeps no selection.
        If Not ComboProyec.Items.Count = 0 Then
            ComboProyec.SelectedIndex = 0
            ComboProyecArchi.SelectedIndex = 0
        End If
        ' The projection edit buttons stay usable only while fewer than three projections are
        ' listed. Three or more disables them with the llapis_3 image.
        If ComboProyec.Items.Count < 3 Then
            EditProyec.Enabled = True
            EditProyec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)

            EditProyecArchi.Enabled = True
            EditProyecArchi.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        Else
            EditProyec.Enabled = False
            EditProyec.BackgroundImage = My.Resources.llapis_3
            EditProyecArchi.Enabled = False
            EditProyecArchi.BackgroundImage = My.Resources.llapis_3
        End If


    End Sub
End Class
