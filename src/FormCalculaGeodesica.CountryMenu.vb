' Handles part of the geodesic calculation form: hover effects on its buttons, keeping the
' ellipsoid combos of two tabs in step, the country/datum menu, and conversion of angle text to
' packed numbers. The country actions pass their input and results through the shared vcadena
' variables to modal dialogs. After a change, they reload the data with cargar_tabla and
' actualizar_Pais. Copying writes straight to the random-access file Geodesica2.tab, whose record
' 1 holds the record count in its cgPais field. The 7-parameter check saves and restores the
' file-datum check around cambios_7Param.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

#Region "opciones controles"

    ''' <summary>
    ''' Leaving the button restores the image whose resource name is held in AAboton, undoing the
    ''' hover image that MouseMove reassigns on every pointer move.
    ''' </summary>
    Private Sub FFgenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FFgenerar.MouseLeave
        FFgenerar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        FFgenerar.ForeColor = Drawing.Color.White
    End Sub
    Private Sub FFgenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FFgenerar.MouseMove
        FFgenerar.BackgroundImage = My.Resources.boto_2
        FFgenerar.ForeColor = Drawing.Color.DarkRed
    End Sub

    ''' <summary>
    ''' The folder buttons follow the same pattern, with the resting image named by AAcarpeta.
    ''' </summary>
    Private Sub eligeentra_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeentra.MouseLeave
        eligeentra.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligeentra_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeentra.MouseMove
        eligeentra.BackgroundImage = My.Resources.carpeta_2
    End Sub
    Private Sub eligesal_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligesal.MouseLeave
        eligesal.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligesal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligesal.MouseMove
        eligesal.BackgroundImage = My.Resources.carpeta_2
    End Sub

#End Region

    ''' <summary>
    ''' The combo is copied only while the tab at index 1 is shown, so selection changes made on
    ''' other tabs leave ComboElipso1 untouched.
    ''' </summary>
    Private Sub ComboElipso1Archi_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboElipso1Archi.SelectedValueChanged

        If TabControl1.SelectedIndex = 1 Then
            ComboElipso1.Text = ComboElipso1Archi.Text
        End If

    End Sub
    Private Sub ComboElipso2Archi_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboElipso2Archi.SelectedValueChanged

        If TabControl1.SelectedIndex = 1 Then
            ComboElipso2.Text = ComboElipso2Archi.Text
        End If

    End Sub


#Region "MENU PRINCIPAL PAÍSES-DATUM"

    Private Sub menuPais_añadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPais_añadir.Click

        Dim regEnt As New Modul_variables.regisCalGeo
        ' vcadena1 and vcadena2 carry the prompt texts into FormSelec_1, and vcadena3 returns the
        ' name entered there.
        vcadena1 = frase27
        vcadena2 = frase28
        FormSelec_1.ShowDialog()
        ' A blank name stops here, before the editor dialog opens.
        If Trim(vcadena3) = "" Then Exit Sub
        ' vcadena6 set to "creandopais" puts FormEditCalGeo into creation mode, with no origin
        ' applied.
        vcadena6 = "creandopais"
        aplicaorigen = False
        FormEditCalGeo.ShowDialog()
        ' The country list is reloaded and its last entry is selected.
        actualizar_Pais()
        ComboPais.SelectedIndex = ComboPais.Items.Count - 1
    End Sub
    Private Sub menuPais_copiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPais_copiar.Click
        Dim regEnt As New Modul_variables.regisCalGeo
        Dim i3 As Integer
        Dim valFichero As Integer
        Dim k, i1 As Integer
        Dim npai, npaibase As String
        Dim totlocal As Integer
        Dim ncorchetes As Integer
        Dim respu As Integer
        ' A reply of 7 abandons the copy before the file is opened.
        mensaje(frase10, "AC", frase7, respuesta)
        If respuesta = 7 Then Exit Sub
        ' The structure's length is used as the record length, so the Random mode file maps each
        ' record number to a fixed offset.
        Dim vlon As Integer = Len(regEnt)
        valFichero = FreeFile()
        FileOpen(valFichero, direccionbase + "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite,,
                  vlon)
        ' Record 1 is the header, and the number of records is read from the text in its cgPais
        ' field.
        FileGet(valFichero, regEnt, 1)
        totmediocalgeo = Val(regEnt.cgPais)
        npai = Trim(ComboPais.Text)
        respu = 0
        i3 = 0
        respu = 0
        totlocal = 0
        ' Rows whose name begins with the current name (case-insensitive) and has exactly one "["
        ' after it are numbered copies, and totlocal keeps the highest number found. For example,
        ' with "ABC[1]" and "ABC[3]" present, the new name is "ABC[4]"; with no copies it is
        ' "ABC[1]".
        For k = 1 To totmattabla
            npaibase = Trim(mattabla(k, 1))
            i3 = InStr(1, npaibase, npai, CompareMethod.Text)
            If i3 = 1 Then
                If Len(npaibase) > Len(npai) Then
                    ncorchetes = 0
                    For i1 = Len(npai) + 1 To Len(npaibase)
                        If Mid(npaibase, i1, 1) = "[" Then
                            ncorchetes += 1
                        End If
                    Next
                    If ncorchetes = 1 Then
                        ' The number starts two characters after the base name, skipping the "[",
                        ' and its length leaves out the closing character. For "ABC[12]" the Mid
                        ' starts at 5 with length 7-3-2=2, giving "12".
                        respu = Val(Mid(npaibase, Len(npai) + 2, Len(npaibase) - Len(npai) - 2))
                        If respu > totlocal Then totlocal = respu
                    End If
                End If
            End If
        Next
        Dim npaiori As String
        npaiori = npai + "[" + Trim(Str(totlocal + 1)) + "]"
        ' Every row whose trimmed name equals the current name exactly is appended as a new record
        ' under the one new name. A country with several rows therefore produces several records
        ' sharing npaiori.
        For k = 1 To totmattabla
            npaibase = Trim(mattabla(k, 1))

            If Trim(npaibase) = Trim(npai) Then

                regEnt.cgPais = Trim(npaiori)

                regEnt.cgElipsoide = mattabla(k, 4)
                regEnt.cgProyeccion = mattabla(k, 3)
                ' The zone and datum texts are passed through limpiar_cadena before storing, while
                ' the other columns are copied as they are.
                Dim kul As String = mattabla(k, 5)
                limpiar_cadena(kul)
                regEnt.cgZona = kul
                regEnt.cgLocalizacion = mattabla(k, 2)

                regEnt.cgLonCentral = mattabla(k, 8)
                regEnt.cgLongitud = mattabla(k, 9)
                regEnt.cgLatCentral = mattabla(k, 6)
                regEnt.cgHemisferio = mattabla(k, 7)
                regEnt.cgFalsoEste = mattabla(k, 11)
                regEnt.cgFalsoNorte = mattabla(k, 10)
                regEnt.cgFacEscala = mattabla(k, 12)
                regEnt.cgLonPositiva = mattabla(k, 14)
                regEnt.cgLatPositiva = mattabla(k, 13)
                regEnt.cgDirecAcimut = mattabla(k, 15)
                regEnt.cgParalelo1 = mattabla(k, 16)
                regEnt.cgParalelo2 = mattabla(k, 17)

                Dim vdatum As String = mattabla(k, 18)
                limpiar_cadena(vdatum)
                regEnt.cgDDatum = vdatum

                regEnt.cgMetodo = mattabla(k, 19)
                regEnt.cgXdeWGS84 = mattabla(k, 20)
                regEnt.cgYdeWGS84 = mattabla(k, 21)
                regEnt.cgZdeWGS84 = mattabla(k, 22)
                regEnt.cgRotXdeWGS84 = mattabla(k, 23)
                regEnt.cgRotYdeWGS84 = mattabla(k, 24)
                regEnt.cgRotZdeWGS84 = mattabla(k, 25)
                regEnt.cgSdeWGS84 = mattabla(k, 26)
                regEnt.cgXaWGS84 = mattabla(k, 27)
                regEnt.cgYaWGS84 = mattabla(k, 28)
                regEnt.cgZaWGS84 = mattabla(k, 29)
                regEnt.cgRotXaWGS84 = mattabla(k, 30)
                regEnt.cgRotYaWGS84 = mattabla(k, 31)
                regEnt.cgRotZaWGS84 = mattabla(k, 32)
                regEnt.cgSaWGS84 = mattabla(k, 33)
                ' The geoid fields are blanked rather than copied from the table.
                regEnt.cgGeoide1 = ""
                regEnt.cgGeoide2 = ""
                regEnt.cgGeoide3 = ""

                ' The count is raised and the header rewritten after each append, so the stored
                ' count keeps up with the records written so far. The header is written from the
                ' same structure, so besides the count in cgPais it also carries the copied row's
                ' other fields.
                totmediocalgeo += 1
                FilePut(valFichero, regEnt, totmediocalgeo)
                regEnt.cgPais = (totmediocalgeo)
                FilePut(valFichero, regEnt, 1)
            End If
        Next
        ' The file is closed before cargar_tabla reloads the table. The copy is then selected as
        ' the last combo entry.
        FileClose(valFichero)
        cargar_tabla()
        actualizar_Pais()
        mensaje(frase11 + npai + frase12, "A", "Atención", respuesta)
        ComboPais.SelectedIndex = ComboPais.Items.Count - 1
    End Sub
    Private Sub menuPais_eliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPais_eliminar.Click
        Dim idd As Integer
        Dim regEnt As New Modul_variables.regisCalGeo
        idd = ComboPais.SelectedIndex
        ' Entries up to numpaisori are the countries supplied with the program: they get frase9 and
        ' are not deleted, and the separator at numpaisori + 1 does nothing. This also covers -1,
        ' when nothing is selected.
        If idd <= numpaisori Then
            mensaje(frase9, "A", "Atención", respuesta)
        ElseIf idd = numpaisori + 1 Then
            Exit Sub
        ElseIf idd > numpaisori + 1 Then

            ' The country name and the deletion mode pass to FormBorrar_PaisDatum; the mode is
            ' "zona&datum" when CheckDatum is ticked.
            vcadena1 = Trim(ComboPais.Text)
            If CheckDatum.Checked = True Then
                vcadena2 = "zona&datum"
            Else
                vcadena2 = "zona"
            End If

            FormBorrar_PaisDatum.ShowDialog()

            ' The dialog reports success by setting vcadena1 to "borrados"; any other value leaves
            ' the table and list unreloaded.
            If vcadena1 <> "borrados" Then Exit Sub

            cargar_tabla()
            actualizar_Pais()
            mensaje(frase14, "A", "Atención", respuesta)
        End If
    End Sub
    ''' <summary>
    ''' Converts angle text into a number packed as degrees, a dot and then the following digits.
    ''' The degree mark is accepted as "º" or as character code 176, and a final W, O or S makes the
    ''' result negative.
    ''' </summary>
    Private Sub rut_extraer_unidades(ByVal formato As String, ByVal sscadena As String, ByRef valor As Double)
        Dim sunidades, spuntos, sminsegus, sseguntos As String
        sunidades = ""
        spuntos = ""
        sseguntos = ""
        Dim k, k1, i1, k3, k5, k2 As Integer

        ' Decimal degrees drop the last two characters before Val.
        If formato = "GG.GGGGGG" Then valor = Val(Mid(sscadena, 1, Len(sscadena) - 2))

        ' For "3º25.5'N", the degrees are "3" and the minutes "25.5", which become "255" once dots
        ' are removed. The packed string "03.255" gives 3.255.
        If formato = "GG.MMMMMM" Then
            For i1 = 1 To Len(sscadena)
                If Mid(sscadena, i1, 1) = "º" Or Asc(Mid(sscadena, i1, 1)) = 176 Then
                    k = 1
                    k1 = i1
                    sunidades = Mid(sscadena, k, k1 - k)
                    Exit For
                End If
            Next
            ' This loop has no Exit For, so the minutes are taken up to the last apostrophe in the
            ' text.
            For i1 = 1 To Len(sscadena)
                If Mid(sscadena, i1, 1) = "º" Or Asc(Mid(sscadena, i1, 1)) = 176 Then k = i1 + 1
                If Mid(sscadena, i1, 1) = "'" Then
                    k1 = i1
                    spuntos = Mid(sscadena, k, k1 - k)
                End If
            Next

            sminsegus = ""
            For k5 = 1 To Len(spuntos)
                If Mid(spuntos, k5, 1) <> "." Then
                    sminsegus = sminsegus + Mid(spuntos, k5, 1)
                End If
            Next
            spuntos = sminsegus
            ' Format "00" pads the degrees to two digits, and Val reads the joined text with a dot
            ' as the decimal point.
            valor = Val(Trim(Format(Val(sunidades), "00")) + "." + Trim((spuntos)))
        End If

        ' For "3º25'30.5"S", the degrees are "3", the minutes "25" and the seconds "305". The text
        ' "03.25305" gives 3.25305, which the trailing S turns into -3.25305.
        If formato = "GG.MMSSSS" Then
            For i1 = 1 To Len(sscadena)
                If Mid(sscadena, i1, 1) = "º" Or Asc(Mid(sscadena, i1, 1)) = 176 Then
                    k = 1
                    k1 = i1
                    sunidades = Mid(sscadena, k, k1 - k)
                    Exit For
                End If
            Next

            For i1 = 1 To Len(sscadena)
                If Mid(sscadena, i1, 1) = "º" Or Asc(Mid(sscadena, i1, 1)) = 176 Then k = i1 + 1
                If Mid(sscadena, i1, 1) = "'" Then
                    k1 = i1
                    spuntos = Mid(sscadena, k, k1 - k)
                    Exit For
                End If
            Next
            For i1 = 1 To Len(sscadena)
                If Mid(sscadena, i1, 1) = "'" Then k = i1 + 1
                If Mid(sscadena, i1, 1) = Chr(34) Then
                    k1 = i1
                    sseguntos = Mid(sscadena, k, k1 - k)
                    Exit For
                End If
            Next

            sminsegus = ""
            For k5 = 1 To Len(sseguntos)
                If Mid(sseguntos, k5, 1) <> "." Then
                    sminsegus = sminsegus + Mid(sseguntos, k5, 1)
                End If
            Next
            sseguntos = sminsegus
            valor = Val(Trim(Format(Val(sunidades), "00")) + "." + Trim(Format(Val(spuntos), "00")) + Trim((sseguntos)))

        End If

        If Mid(sscadena, Len(sscadena), 1) = "W" Or Mid(sscadena, Len(sscadena), 1) = "O" Or Mid(sscadena, Len(sscadena), 1) = "S" Then valor = -valor

    End Sub


    Private Sub Check7Param_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check7Param.CheckedChanged

        ' Changing the mode clears both file name boxes.
        nomfichentra.Text = ""
        nomfichsale.Text = ""
        ' Ticking the box saves the current file-datum state before cambios_7Param runs. Unticking
        ' it puts that saved state back.
        If Check7Param.Checked = True Then checkDatumArchiant = checkDatumArchi.Checked
        If Check7Param.Checked = False Then checkDatumArchi.Checked = checkDatumArchiant
        cambios_7Param()
    End Sub
#End Region

End Class
