' Event handlers that let the user pick the input files for the planta, alzado, seccion and
' peralte slots, and open a picked file for editing. Each chooser resets its own file dialog,
' opens it in the shared folder held in camino, and on OK stores the full path in that slot's
' "tot" field. It shows the short name in the slot's text box, then saves the file's folder back
' into camino, so the next chooser opens where the last one ended. When formatoini reads LANDXML,
' a single file chosen for planta can also fill the alzado and seccion slots, depending on what a
' modal search form returns.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    '   Selecciones de origen

    Private Sub eligeplanta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta.Click
        Panel1.Focus()
        ' Reset clears the filter and file name from earlier use before this dialog's own folder
        ' and filter are applied.
        dialogoplanta.Reset()
        dialogoplanta.InitialDirectory = camino
        dialogoplanta.Filter = filtroplanta
        If dialogoplanta.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomplantatot = dialogoplanta.FileName
            ' nomantmenu carries the full path into each helper, and the helpers' results come
            ' back in solonom and solopath.
            nomantmenu = nomplantatot
            halla_solo_nom2()
            nomplanta.Text = solonom
            ' nomantmenu is set again so halla_solo_path also starts from the full path, whatever
            ' halla_solo_nom2 left there.
            nomantmenu = nomplantatot
            halla_solo_path()
            camino = solopath
            If formatoini.Text = "LANDXML" Then
                ' The path goes to the search form through vcadena4. Afterwards, whether vcadena1,
                ' vcadena2 and vcadena3 are empty decides if the planta, alzado and seccion slots
                ' stay checked.
                vcadena4 = nomplantatot
                Call formBusqueda_entradaUnica.ShowDialog()
                ' Taken before nomplanta.Text may be cleared, so the alzado and seccion boxes can
                ' still show the file name.
                Dim nomlandxml As String = nomplanta.Text
                If vcadena1 = "" Then
                    Checkplanta.Checked = False
                    nomplanta.Text = ""
                Else
                    Checkplanta.Checked = True
                End If
                If vcadena2 = "" Then
                    nomalzado.Text = ""
                    Checkalzado.Checked = False
                Else
                    ' The alzado slot reuses the same LandXML path as planta.
                    nomalzadotot = nomplantatot
                    nomalzado.Text = nomlandxml
                    Checkalzado.Checked = True
                End If
                If vcadena3 = "" Then
                    nomseccion.Text = ""
                    Checkseccion.Checked = False
                Else
                    nomsecciontot = nomplantatot
                    nomseccion.Text = nomlandxml
                    Checkseccion.Checked = True
                End If

            End If

        End If

    End Sub

    Private Sub eligealzado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligealzado.Click
        Panel1.Focus()
        dialogoalzado.Reset()
        dialogoalzado.InitialDirectory = camino
        dialogoalzado.Filter = filtroalzado
        If dialogoalzado.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Same steps as the planta chooser, without the LANDXML branch.
            nomalzadotot = dialogoalzado.FileName
            nomantmenu = nomalzadotot
            halla_solo_nom2()
            nomalzado.Text = solonom
            nomantmenu = nomalzadotot
            halla_solo_path()
            camino = solopath
        End If
    End Sub


    Private Sub eligeseccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeseccion.Click
        Panel1.Focus()
        dialogoseccion.Reset()
        dialogoseccion.InitialDirectory = camino
        dialogoseccion.Filter = filtroseccion
        If dialogoseccion.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomsecciontot = dialogoseccion.FileName
            nomantmenu = nomsecciontot
            halla_solo_nom2()
            nomseccion.Text = solonom
            nomantmenu = nomsecciontot
            halla_solo_path()
            camino = solopath
        End If
    End Sub


    Private Sub eligeperalte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeperalte.Click
        Panel1.Focus()
        dialogoperalte.Reset()
        dialogoperalte.InitialDirectory = camino
        dialogoperalte.Filter = filtroperalte
        If dialogoperalte.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomperaltetot = dialogoperalte.FileName
            nomantmenu = nomperaltetot
            halla_solo_nom2()
            nomperalte.Text = solonom
            nomantmenu = nomperaltetot
            halla_solo_path()
            camino = solopath
        End If
    End Sub
    Private Sub editplanta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editplanta.Click
        Panel1.Focus()
        ' Opens whatever full path the planta chooser last stored.
        editar_fichero11(nomplantatot)
    End Sub
    Private Sub editalzado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editalzado.Click
        Panel1.Focus()
        editar_fichero11(nomalzadotot)
    End Sub

    Private Sub editseccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editseccion.Click
        Panel1.Focus()
        editar_fichero11(nomsecciontot)
    End Sub
    Private Sub editperalte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editperalte.Click
        Panel1.Focus()
        editar_fichero11(nomperaltetot)
    End Sub

End Class
