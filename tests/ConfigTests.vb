Imports System.IO
Imports System.Drawing

''' <summary>
''' Configuration jobs of Form4iconos (tolerances, graphics, coding, language), the settings file
''' dataconvert.cfg that configuraciones_tolerancias writes on a new machine, and the language
''' files read through cIniArray.
''' </summary>
Public Class ConfigTests

    ''' <summary>
    ''' Registro reads one fixed-length record of dataconvert.cfg. It opens the file in Random mode
    ''' with the record length of an empty regisconfig, so FileGet at record numero lands at offset
    ''' (numero - 1) * Len(r). The file is opened and closed on every call, so each assertion reads
    ''' what is on disk at that moment, after the code under test has written it.
    ''' </summary>
    Private Shared Function Registro(ByVal numero As Integer) As regisconfig
        Dim r As New regisconfig
        ' FreeFile hands out an unused file number, so this read cannot collide with a handle the
        ' program may still hold open.
        Dim n As Integer = FreeFile()
        FileOpen(n, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(r))
        FileGet(n, r, numero)
        FileClose(n)
        Return r
    End Function

    ''' <summary>Closes the first modal form of type T that opens, after running accion on it.</summary>
    Private Shared Sub AlAbrir(Of T As Form)(ByVal accion As Action(Of T))
        ' A modal dialog blocks the click that opened it, so the action cannot run after that
        ' click. The timer instead polls every 100 ms, and its Tick runs inside the dialog's own
        ' message loop. It must be started before the click that shows the dialog.
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       ' Requiring Visible skips instances that were only hidden
                                       ' by an earlier press (Aplicar and selec_cod hide rather
                                       ' than close), so the action reaches the dialog that is
                                       ' actually waiting.
                                       If TypeOf f Is T AndAlso f.Visible Then
                                           ' The timer stops before the action runs because the
                                           ' action may itself start a nested modal loop (a save
                                           ' notice or a second question). A timer still ticking
                                           ' there would act on the same form again.
                                           reloj.Stop()
                                           accion(DirectCast(f, T))
                                           Exit For
                                       End If
                                   Next
                               End Sub
        ' Started here and not inside the handler, so the polling is already running when the
        ' caller's next click blocks on ShowDialog.
        reloj.Start()
    End Sub

    <Fact>
    Public Sub Tolerancias_aplicar_guarda_los_registros_y_el_menu_los_vuelve_a_mostrar()
        ' Stays Nothing if the second opening of the dialog never runs, which makes the final
        ' assertion fail instead of passing by accident.
        Dim mostrado As String = Nothing
        Programa.Arrancar()
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_2)(m.conftoleranciasico,
                    Sub(f)
                        ' The four fields map to stored slots as the checks below show: distance
                        ' goes to record 46 cd1, Hz to record 46 cd2, X to record 35 cd1 and PK to
                        ' record 36 cd1.
                        f.TextTolDist.Text = "0.025"
                        f.TextTolHz.Text = "0.002"
                        f.TextToleX.Text = "0.004"
                        f.TextTolePK.Text = "0.03"
                        f.aplicar.PerformClick()
                    End Sub)
                ' Aplicar hid the dialog; the menu under it takes the next click.
                Programa.DesdeMenu(Of FormCFG_2)(m.conftoleranciasico,
                    Sub(f)
                        ' Reading the field on a fresh opening shows the dialog reloads the saved
                        ' value, not the text typed before Aplicar.
                        mostrado = f.TextTolDist.Text
                        f.cancelar.PerformClick()
                    End Sub)
                ' Closing the menu lets the outer DesdeMenu return, so the assertions run after
                ' every form is gone.
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal("0.025", mostrado)

        ' configuraciones_tolerancias keeps an existing file; the readers find the new values.
        configuraciones_tolerancias()
        ' Each Registro call reopens the file, so these values come from disk and not from any
        ' in-memory copy the dialog kept.
        Assert.Equal(0.025, Registro(46).cd1)
        Assert.Equal(0.002, Registro(46).cd2)
        Assert.Equal(0.004, Registro(35).cd1)
        Assert.Equal(0.03, Registro(36).cd1)
    End Sub

    <Fact>
    Public Sub Un_equipo_nuevo_recibe_el_fichero_de_configuracion_con_los_valores_del_programa()
        Programa.Arrancar()
        ' Deleting the file forces configuraciones_tolerancias down the path that creates it with
        ' the program's own values.
        File.Delete(direccionbase & "\dataconvert.cfg")
        configuraciones_tolerancias()

        Assert.Equal("español", idioma)
        ' Trim removes any padding around the stored text, so only the word itself is compared.
        Assert.Equal("español", Trim(Registro(50).cs1))
        ' Record 3 ci2 starts at 1, and record 46 holds 0.01 in cd1 and 0.001 in cd3. Record 35
        ' holds 0.005 in both cd2 and cd3.
        Assert.Equal(1, Registro(3).ci2)
        Assert.Equal(0.01, Registro(46).cd1)
        Assert.Equal(0.001, Registro(46).cd3)
        Assert.Equal(0.005, Registro(35).cd2)
        Assert.Equal(0.005, Registro(35).cd3)
        ' Colours are kept in a Double slot as the ToArgb integer; CInt turns the slot back into
        ' that integer for the comparison.
        Assert.Equal(Color.Black.ToArgb, CInt(Registro(5).cd1))
        Assert.Equal("I", Trim(Registro(48).cs1))
    End Sub

    <Fact>
    Public Sub Graficos_aplicar_guarda_los_colores_y_cancelar_los_deja()
        Dim vistos As New List(Of Integer)
        Programa.Arrancar()
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG)(m.confgraficosico,
                    Sub(f)
                        ' Blue is applied first so that the two later openings can show whether
                        ' the saved colour survived a Cancelar.
                        f.colfondos.BackColor = Color.Blue
                        f.aplicar.PerformClick()
                    End Sub)
                Programa.DesdeMenu(Of FormCFG)(m.confgraficosico,
                    Sub(f)
                        vistos.Add(f.colfondos.BackColor.ToArgb)
                        ' Reset is pressed with the tab at index 3 selected in both passes, so the
                        ' only difference between them is Cancelar versus Aplicar.
                        f.TabControl1.SelectedIndex = 3
                        f.restablecers.PerformClick()
                        f.cancelar.PerformClick()
                    End Sub)
                Programa.DesdeMenu(Of FormCFG)(m.confgraficosico,
                    Sub(f)
                        ' This opening still shows blue because the reset before Cancelar was
                        ' thrown away.
                        vistos.Add(f.colfondos.BackColor.ToArgb)
                        f.TabControl1.SelectedIndex = 3
                        f.restablecers.PerformClick()
                        f.aplicar.PerformClick()
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        ' Each reopening shows what Aplicar saved; Cancelar saved nothing.
        Assert.Equal({Color.Blue.ToArgb, Color.Blue.ToArgb}, vistos)
        ' After the applied reset, record 5 cd1 is black again, the same value a new machine gets,
        ' and record 6 cd3 is lime.
        Assert.Equal(Color.Black.ToArgb, CInt(Registro(5).cd1))
        Assert.Equal(Color.Lime.ToArgb, CInt(Registro(6).cd3))
    End Sub

    <Fact>
    Public Sub Codificacion_importa_una_lista_con_un_codigo_sin_bloque_y_la_edita()
        Programa.Arrancar()
        Dim origen As String = direccionbase & "\codigos_prueba.txt"
        Dim destino As String = direccionbase & "\codigos_prueba.cod"
        ' Three cases are written: a code with a block, one whose block field is empty (trailing
        ' comma), and one with empty colour and block fields.
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_prueba.txt"), {"P1,EJES,2,7,BLQ1,", "MUR,MUROS,2,7,", "MU,MUROS,3,,,"})
        ' Removing an earlier .cod makes the import write a new file instead of meeting one left
        ' by a previous run.
        File.Delete(Path.Combine(direccionbase, "codigos_prueba.cod"))
        ' Each grid row becomes its first five cells joined by "|", with Item(column, row). An
        ' empty cell joins as nothing, so the row for MUR becomes "MUR|MUROS|2|7|".
        Dim filas As Func(Of FormCFG_3, String()) = Function(f) Enumerable.Range(0, f.Datagrid1.RowCount).Select(Function(i) String.Join("|", Enumerable.Range(0, 5).Select(Function(c) f.Datagrid1.Item(c, i).Value))).ToArray()
        ' The -1 sentinel shows whether the line-type picker ever opened.
        Dim tipoInicial As Integer = -1
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        ' Registered before importar because the import shows selec_cod modally
                        ' and the click does not return until it is answered.
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = origen
                                                  s.nomCOD.Text = destino
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        ' The code without block shows an empty one; an empty colour field keeps its place as 0.
                        Assert.Equal({"P1|EJES|2|7|BLQ1", "MUR|MUROS|2|7|", "MU|MUROS|3|0|0"}, filas(f))

                        ' selec_cod hid; the form under it takes the next click. vent_tipolinea
                        ' hands the line type in and out through vcadena4.
                        f.Textcodigo.Text = "TAL"
                        f.Textcapa.Text = "TALUD"
                        ' The picker opens on index 1 for type "2", as asserted at the end.
                        ' Choosing index 4 gives type 5, which shows in the row "TAL|TALUD|5|3|",
                        ' so type = index + 1.
                        f.Texttiplinea.Text = "2"
                        AlAbrir(Of vent_tipolinea)(Sub(v)
                                                       tipoInicial = v.List1.SelectedIndex
                                                       v.List1.SelectedIndex = 4
                                                       v.aceptar.PerformClick()
                                                   End Sub)
                        Pulsa(f.elige_tipolin)
                        f.Textcolor.Text = "3"
                        ' Insertar appends the new code after the imported rows.
                        Pulsa(f.insertar)
                        ' Row 0 is made current so that Borrar removes P1 and not another row.
                        f.Datagrid1.CurrentCell = f.Datagrid1.Item(0, 0)
                        Pulsa(f.borrar)
                        Assert.Equal({"MUR|MUROS|2|7|", "MU|MUROS|3|0|0", "TAL|TALUD|5|3|"}, filas(f))

                        ' Guardar shows a message; boton1 answers it so the click can return.
                        AlAbrir(Of Formmsgbox)(Sub(x) x.boton1.PerformClick())
                        Pulsa(f.guardar)
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal(1, tipoInicial)
        Dim guardado = File.ReadAllLines(Path.Combine(direccionbase, "codigos_prueba.cod"))
        ' The first two lines of the .cod file are skipped. After them the file holds one code per
        ' line, in grid order, with the code as the first comma-separated field.
        Assert.Equal({"MUR", "MU", "TAL"}, guardado.Skip(2).Select(Function(l) l.Split(","c)(0).Trim()))
        ' The saved line for MUR keeps its block field empty rather than filling it.
        Assert.Equal("", guardado(2).Split(","c)(4).Trim())
    End Sub

    ''' <summary>
    ''' Deleting the only code of a list empties the grid; a second Borrar then finds nothing to
    ''' delete, and the code inserted next is the one saved.
    ''' </summary>
    <Fact>
    Public Sub Codificacion_borrar_el_unico_codigo_vacia_la_lista()
        Programa.Arrancar()
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_uno.txt"), {"P1,EJES,2,7,BLQ1,"})
        ' The -1 sentinel cannot be confused with the 0 rows expected after the delete.
        Dim filas As Integer = -1
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = direccionbase & "\codigos_uno.txt"
                                                  s.nomCOD.Text = direccionbase & "\codigos_uno.cod"
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        ' With one row only, Borrar leaves the grid with zero rows.
                        Pulsa(f.borrar)
                        filas = f.Datagrid1.RowCount
                        ' The second Borrar runs on an empty grid and must neither fail nor open a
                        ' dialog; no handler is waiting, so a dialog would block the test.
                        Pulsa(f.borrar)
                        f.Textcodigo.Text = "TAL"
                        f.Textcapa.Text = "TALUD"
                        ' The code inserted into the emptied list is the only one the saved file
                        ' contains.
                        Pulsa(f.insertar)
                        AlAbrir(Of Formmsgbox)(Sub(x) x.boton1.PerformClick())
                        Pulsa(f.guardar)
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal(0, filas)
        Assert.Equal({"TAL"}, File.ReadAllLines(Path.Combine(direccionbase, "codigos_uno.cod")).Skip(2).Select(Function(l) l.Split(","c)(0).Trim()))
    End Sub

    ''' <summary>
    ''' A code deleted from a saved list is unsaved: Salir asks, and Yes saves the list without it.
    ''' </summary>
    <Fact>
    Public Sub Codificacion_borrar_y_salir_pregunta_y_guarda_el_borrado()
        Programa.Arrancar()
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_borra.txt"), {"P1,EJES,2,7,BLQ1,", "P2,EJES,2,7,BLQ1,"})
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = direccionbase & "\codigos_borra.txt"
                                                  s.nomCOD.Text = direccionbase & "\codigos_borra.cod"
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        ' With no cell chosen, Borrar removes P2, the row left current by the
                        ' import, as the final check on the saved file shows.
                        Pulsa(f.borrar)
                        ' Yes to the save question, then OK to the notice of the save.
                        AlAbrir(Of Formmsgbox)(Sub(x)
                                                   ' The inner handler is registered before boton1 is
                                                   ' clicked, so it is already polling when the save
                                                   ' notice opens inside that click.
                                                   AlAbrir(Of Formmsgbox)(Sub(y) y.boton1.PerformClick())
                                                   x.boton1.PerformClick()
                                               End Sub)
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal({"P1"}, File.ReadAllLines(Path.Combine(direccionbase, "codigos_borra.cod")).Skip(2).Select(Function(l) l.Split(","c)(0).Trim()))
    End Sub

    ''' <summary>
    ''' A list whose last line is blank is imported and opened: the blank line gives no code.
    ''' </summary>
    <Fact>
    Public Sub Codificacion_importa_una_lista_con_una_linea_en_blanco()
        Programa.Arrancar()
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_blanco.txt"), {"P1,EJES,2,7,BLQ1,", ""})
        Dim filas As String() = Nothing
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = direccionbase & "\codigos_blanco.txt"
                                                  s.nomCOD.Text = direccionbase & "\codigos_blanco.cod"
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        ' Only the code column is collected; the blank source line must not add a
                        ' row, empty or not.
                        filas = Enumerable.Range(0, f.Datagrid1.RowCount).Select(Function(i) CStr(f.Datagrid1.Item(0, i).Value)).ToArray()
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal({"P1"}, filas)
    End Sub

    <Fact>
    Public Sub Codificacion_salir_sin_guardar_pregunta_una_sola_vez()
        Programa.Arrancar()
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_salir.txt"), {"P1,EJES,2,7,BLQ1,"})
        ' Counts every save question. If a second question appeared, no handler would answer it,
        ' so it would be left waiting.
        Dim preguntas As Integer = 0
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = direccionbase & "\codigos_salir.txt"
                                                  s.nomCOD.Text = direccionbase & "\codigos_salir.cod"
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        f.Textcodigo.Text = "TAL"
                        ' Inserting a code marks the list as unsaved, so Salir has something to
                        ' ask about.
                        Pulsa(f.insertar)
                        ' No to the save question; a second one would be left waiting and fail the test.
                        AlAbrir(Of Formmsgbox)(Sub(x)
                                                   preguntas += 1
                                                   x.boton2.PerformClick()
                                               End Sub)
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal(1, preguntas)
    End Sub

    ''' <summary>
    ''' A code file that cannot be written (held by another program) is not reported as saved,
    ''' neither by Guardar nor by Guardar como, and the list stays unsaved: Salir still asks.
    ''' </summary>
    <Fact>
    Public Sub Codificacion_guardar_sin_poder_escribir_avisa_y_no_da_por_guardado()
        Programa.Arrancar()
        Dim destino As String = Path.Combine(direccionbase, "codigos_bloqueo.cod")
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_bloqueo.txt"), {"P1,EJES,2,7,BLQ1,"})
        Dim textos As New List(Of String)
        ' The save dialog gets the same file.
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each w As Form In Application.OpenForms
                                       If Not w.Visible OrElse Not w.GetType().FullName.Contains("CommonDialog") Then Continue For
                                       For Each c As Control In w.Controls
                                           ' Only a plain ComboBox in DropDown style is editable,
                                           ' which marks it as the file-name box rather than a
                                           ' list of folders or types.
                                           If c.GetType() Is GetType(ComboBox) AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = destino
                                       Next
                                       For Each c As Control In w.Controls
                                           If TypeOf c Is Button AndAlso c.Text = "Save" Then DirectCast(c, Button).PerformClick()
                                       Next
                                       Exit For
                                   Next
                               End Sub
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = direccionbase & "\codigos_bloqueo.txt"
                                                  s.nomCOD.Text = destino
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        f.Textcodigo.Text = "TAL"
                        Pulsa(f.insertar)
                        ' Mono's question on replacing a file is not among the open forms: the dialog asks none.
                        f.dialogoguarda.OverwritePrompt = False
                        ' FileShare.None holds an exclusive lock, so every write the program tries
                        ' inside this block fails. Leaving the Using releases the lock before
                        ' Salir.
                        Using bloqueo As New FileStream(destino, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                            ' Both save paths are tried against the same locked file. Each press
                            ' gets its own message handler, and the dialog timer runs only around
                            ' the press.
                            For Each boton In {f.guardar, f.guardarcomo}
                                AlAbrir(Of Formmsgbox)(Sub(x)
                                                           textos.Add(x.texto.Text)
                                                           x.boton1.PerformClick()
                                                       End Sub)
                                reloj.Start()
                                Pulsa(boton)
                                reloj.Stop()
                            Next
                        End Using
                        ' No to the save question.
                        AlAbrir(Of Formmsgbox)(Sub(x)
                                                   textos.Add(x.texto.Text)
                                                   x.boton2.PerformClick()
                                               End Sub)
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        ' Three texts are expected: one message from each failed save, plus the question at Salir.
        Assert.Equal(3, textos.Count)
        ' The text read from group CFG_3, key frase13, must not appear among the three messages.
        Assert.DoesNotContain(leeretiqueta("CFG_3", "frase13"), textos)
    End Sub

    ''' <summary>
    ''' Cerrar during an edit ends it: a code inserted in the list opened next is appended.
    ''' </summary>
    <Fact>
    Public Sub Codificacion_cerrar_durante_una_edicion_la_termina()
        Programa.Arrancar()
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_edita.txt"), {"P1,EJES,2,7,BLQ1,"})
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_otra.txt"), {"Q1,EJES,2,7,BLQ1,", "Q2,EJES,2,7,BLQ1,"})
        Dim filas As String() = Nothing
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        ' The selec_cod lambda runs during the importar click of the same pass, so
                        ' it sees that pass's file name.
                        For Each nombre In {"codigos_edita", "codigos_otra"}
                            AlAbrir(Of selec_cod)(Sub(s)
                                                      s.nomASC.Text = direccionbase & "\" & nombre & ".txt"
                                                      s.nomCOD.Text = direccionbase & "\" & nombre & ".cod"
                                                      s.aceptar.PerformClick()
                                                  End Sub)
                            f.importar.PerformClick()
                            If nombre = "codigos_edita" Then
                                ' The edit is opened and closed only on the first list. The second
                                ' list is then opened with no edit left active.
                                Pulsa(f.editar)
                                Pulsa(f.cerrar)
                            End If
                        Next
                        f.Textcodigo.Text = "TAL"
                        f.Textcapa.Text = "TALUD"
                        ' TAL must land after Q1 and Q2 of the newly opened list.
                        Pulsa(f.insertar)
                        filas = Enumerable.Range(0, f.Datagrid1.RowCount).Select(Function(i) CStr(f.Datagrid1.Item(0, i).Value)).ToArray()
                        ' Answers No so that the test leaves no .cod written by this exit.
                        AlAbrir(Of Formmsgbox)(Sub(x) x.boton2.PerformClick())
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal({"Q1", "Q2", "TAL"}, filas)
    End Sub

    <Fact>
    Public Sub Idioma_ingles_cambia_los_textos_de_los_formularios()
        Dim textos As String() = Nothing
        Programa.Arrancar()
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                ' idioma and record 50 persist for later tests, so Finally switches back to
                ' Spanish even when an assertion inside fails.
                Try
                    Programa.DesdeMenu(Of FormIdiomaCFG)(m.confidiomaico,
                        Sub(f)
                            f.opcioningles.Checked = True
                            f.salir.PerformClick()
                        End Sub)
                    Assert.Equal("ingles", idioma)
                    Assert.Equal("ingles", Trim(Registro(50).cs1))
                    ' The menu already open changes its label on the spot, without being reopened.
                    Assert.Equal("Tolerances", m.Label1.Text)
                    Programa.DesdeMenu(Of FormCFG_2)(m.conftoleranciasico,
                        Sub(t)
                            ' Texts of a dialog opened after the switch show that new forms load
                            ' the English strings.
                            textos = {t.Label6.Text, t.aplicar.Text}
                            t.cancelar.PerformClick()
                        End Sub)
                Finally
                    Programa.DesdeMenu(Of FormIdiomaCFG)(m.confidiomaico,
                        Sub(f)
                            f.opcionespañol.Checked = True
                            f.salir.PerformClick()
                        End Sub)
                End Try
                ' After the restore, the same menu label is back in Spanish.
                Assert.Equal("Tolerancias", m.Label1.Text)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal({"Distance (m)", "Apply"}, textos)
    End Sub

    <Fact>
    Public Sub IniGet_lee_grupo_y_clave_sin_mayusculas_y_respeta_los_espacios_entre_comillas()
        Dim fichero As String = Path.Combine(Path.GetTempPath(), "cfg_prueba.ini")
        ' The file mixes a comment line, a key in mixed case with spaces around "=", a quoted
        ' value with inner edge spaces, a blank line and a second group. It is written as UTF-8
        ' without a BOM.
        File.WriteAllLines(fichero, {"; comentario", "[Uno]", "Clave = valor con acentos: ñ á", "frase1="" del fichero """, "", "[Dos]", "clave=otro"}, New System.Text.UTF8Encoding(False))
        Dim ini As New cIniArray
        ' Group and key are matched without regard to case. The spaces around "=" are dropped,
        ' while ñ and á survive.
        Assert.Equal("valor con acentos: ñ á", ini.IniGet(fichero, "uno", "CLAVE", ""))
        ' A key asked for with a leading space still matches. The quotes are removed and the
        ' spaces inside them are kept.
        Assert.Equal(" del fichero ", ini.IniGet(fichero, "Uno", " frase1", ""))
        Assert.Equal("otro", ini.IniGet(fichero, "Dos", "clave", ""))
        ' A missing key returns the default passed in.
        Assert.Equal("nada", ini.IniGet(fichero, "Dos", "falta", "nada"))
        ' A missing file also returns the default, here the empty string passed in.
        Assert.Equal("", ini.IniGet(fichero & ".no", "Uno", "Clave", ""))
    End Sub

    <Fact>
    Public Sub IniWrite_crea_el_fichero_sustituye_la_clave_y_añade_grupos()
        Dim fichero As String = Path.Combine(Path.GetTempPath(), "cfg_param.txt")
        ' Deleting first makes the first IniWrite take the path that creates the file.
        File.Delete(fichero)
        Dim ini As New cIniArray
        ini.IniWrite(fichero, "ParamFile", "DatFile", "c:\datos\a.dat")
        ini.IniWrite(fichero, "ParamFile", "ObsFile", "c:\rinex\a")
        ' Rewriting DatFile replaces its line in place, so it stays ahead of ObsFile.
        ini.IniWrite(fichero, "ParamFile", "DatFile", "c:\datos\b.dat")
        ini.IniWrite(fichero, "Otro", "x", "1")
        ' The exact line list shows the written format: no spaces around "=", no blank lines, and
        ' the new group appended at the end.
        Assert.Equal({"[ParamFile]", "DatFile=c:\datos\b.dat", "ObsFile=c:\rinex\a", "[Otro]", "x=1"}, File.ReadAllLines(fichero))
    End Sub

    <Fact>
    Public Sub Los_dos_ficheros_de_idioma_tienen_las_mismas_claves_y_ningun_texto_vacio()
        Dim claves As New Dictionary(Of String, List(Of String))
        For Each nombre In {"ES.ini", "GB.ini"}
            Dim lista As New List(Of String)
            Dim grupo As String = ""
            For Each linea In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "idiomas", nombre))
                ' grupo keeps the whole header line, brackets included, so the same key name in
                ' two groups gives two distinct entries.
                If linea.StartsWith("[") Then grupo = linea
                ' Only lines with "=" that are not comments count. A header line has no "=", so it
                ' is never taken as a key.
                If linea.Contains("=") And Not linea.StartsWith(";") Then
                    Dim valor As String = linea.Substring(linea.IndexOf("=") + 1)
                    ' A value may be neither blank nor just a pair of quotes. The failure message
                    ' names the file, group and line.
                    Assert.False(valor.Trim() = "" Or valor = """""", nombre & " " & grupo & " " & linea)
                    ' Keys are kept in file order, so the comparison below also requires both
                    ' files to list them in the same order.
                    lista.Add(grupo & linea.Substring(0, linea.IndexOf("=")))
                End If
            Next
            claves(nombre) = lista
        Next
        ' The count guards against two empty or truncated lists comparing equal.
        Assert.True(claves("ES.ini").Count > 2000)
        Assert.Equal(claves("ES.ini"), claves("GB.ini"))
        Dim ini As New cIniArray
        ' The GB file's own language value is "ingles", the same word idioma takes after the
        ' switch to English.
        Assert.Equal("ingles", ini.IniGet(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "idiomas", "GB.ini"), "entra_clave", "idioma", ""))
    End Sub

    ''' <summary>An empty line type opens the picker on style 1, and Aceptar keeps style 1.</summary>
    <Fact>
    Public Sub Codificacion_tipo_de_linea_vacio_elige_el_estilo_1()
        Programa.Arrancar()
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_tipo.txt"), {"P1,EJES,2,7,BLQ1,"})
        ' The -2 sentinel differs from -1, the value a list with no selection reports.
        Dim elegido As Integer = -2
        Dim tipo As String = Nothing
        Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
            Sub(m)
                Programa.DesdeMenu(Of FormCFG_3)(m.confcodificacionico,
                    Sub(f)
                        AlAbrir(Of selec_cod)(Sub(s)
                                                  s.nomASC.Text = direccionbase & "\codigos_tipo.txt"
                                                  s.nomCOD.Text = direccionbase & "\codigos_tipo.cod"
                                                  s.aceptar.PerformClick()
                                              End Sub)
                        f.importar.PerformClick()
                        ' The line-type field is emptied before the picker is opened.
                        f.Texttiplinea.Text = ""
                        AlAbrir(Of vent_tipolinea)(Sub(v)
                                                       elegido = v.List1.SelectedIndex
                                                       v.aceptar.PerformClick()
                                                   End Sub)
                        Pulsa(f.elige_tipolin)
                        tipo = f.Texttiplinea.Text
                        Pulsa(f.salir)
                    End Sub)
                Pulsa(m.retorno)
            End Sub)
        Assert.Equal(0, elegido)
        ' Index 0 becomes type 1, which matches the rule type = index + 1 seen with type 2 and
        ' index 1.
        Assert.Equal(1, CInt(Val(tipo)))
    End Sub
End Class
