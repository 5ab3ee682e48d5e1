' Partial form code that reads a plain text file of numbers into the shared array matpunt and
' drives the related input controls. Picking a source file asks FormMultiple9 how many header
' lines to skip. cargar_matriz_lecturas then splits every remaining numeric line into tokens and
' appends their values in order, leaving the count in cuenta and total. The row and column boxes
' use cuenta to keep each other consistent. A coordinate display routine writes a longitude and
' latitude in the format chosen in combogrados2. Hover handlers swap button images, and the corner
' radio buttons set two label captions for the input grid and two for the output grid.
Imports System.Globalization.CultureInfo
Imports System.Text
Imports OpenNETCF.Desktop.Communication

Partial Public Class FormMallas
    Inherits System.Windows.Forms.Form

    '_*****************************************************************
    Private Sub rut_enseñadatos_geodesica2(ByVal longrad As Double, ByVal lonmin As Double, ByVal lonseg As Double, _
                        ByVal latgrad As Double, ByVal latmin As Double, ByVal latseg As Double, _
                        ByVal cotaelip As Double)
        Dim htotgrad, htoteGRADu, hTOTlat1, hTOTlat2 As Double
        ' Three exclusive display formats. Under frase5 degrees, minutes and seconds go into
        ' separate boxes. Under frase6 seconds are folded into decimal minutes. Under frase7
        ' everything is folded into decimal degrees. For any other combo text nothing is written.
        If combogrados2.Text = frase5 Then
            ' A longitude and latitude zero in every part are taken as "no point", and the boxes
            ' keep their previous contents.
            If longrad = 0.0 And lonmin = 0.0 And lonseg = 0.0 And latgrad = 0.0 And latmin = 0.0 And latseg = 0.0 Then Exit Sub
            ' Out-of-range degrees or minutes are shown as zero rather than rejected. Seconds are
            ' never range-checked.
            If longrad < -360.0 Or longrad > 360.0 Then longrad = 0 'elimina posible error
            If lonmin < -60.0 Or lonmin > 60.0 Then lonmin = 0
            Textgradolon2.Text = Format(longrad, "000")
            textminlon2.Text = Format(lonmin, "00")
            textseglon2.Text = Format(lonseg, "00.00000")
            Call rutpunto(textseglon2.Text)
            If latgrad < -90.0 Or latgrad > 90.0 Then latgrad = 0
            If latmin < -60.0 Or latmin > 60.0 Then latmin = 0
            textgradolat2.Text = Format(latgrad, "00")
            textminlat2.Text = Format(latmin, "00")
            textSeglat2.Text = Format(latseg, "00.00000")
            Call rutpunto(textSeglat2.Text)
        End If
        If combogrados2.Text = frase6 Then
            If longrad = 0.0 And lonmin = 0.0 And lonseg = 0.0 And latgrad = 0.0 And latmin = 0.0 And latseg = 0.0 Then Exit Sub
            If longrad < -360.0 Or longrad > 360.0 Then longrad = 0 'elimina posible error
            Textgradolon2.Text = Format(longrad, "000")
            ' Seconds become a fraction of a minute, e.g. 30 min 36 s gives 30 + 36/60 = 30.6
            ' minutes.
            hTOTlat1 = lonmin + lonseg / 60
            textminlon2.Text = Format(hTOTlat1, "00.0000000")
            Call rutpunto(textminlon2.Text)
            If latgrad < -90.0 Or latgrad > 90.0 Then latgrad = 0 'elimina posible error
            textgradolat2.Text = Format(latgrad, "00")
            hTOTlat2 = latmin + latseg / 60
            textminlat2.Text = Format(hTOTlat2, "00.0000000")
            Call rutpunto(textminlat2.Text)
        End If
        If combogrados2.Text = frase7 Then
            ' Unlike the other two formats, this test ignores the degree parts, so a point with
            ' only whole degrees returns without updating the boxes.
            If lonmin = 0.0 And lonseg = 0.0 And latmin = 0.0 And latseg = 0.0 Then Exit Sub
            hTOTlat1 = lonmin + lonseg / 60
            ' Minutes with seconds folded in are divided by 60 onto the degrees. For example, 3°
            ' 30' 36" gives 3 + 30.6/60 = 3.51 degrees.
            htoteGRADu = longrad + hTOTlat1 / 60
            Textgradolon2.Text = Format(htoteGRADu, "000.000000000")
            Call rutpunto(Textgradolon2.Text)
            hTOTlat2 = latmin + latseg / 60
            htotgrad = latgrad + hTOTlat2 / 60
            textgradolat2.Text = Format(htotgrad, "00.000000000")
            Call rutpunto(textgradolat2.Text)
        End If
    End Sub
    '_*****************************************************************
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        ' The resting image is looked up by the resource name held in AAboton. The hover image is
        ' a fixed resource.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    '_*****************************************************************
    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        generar.ForeColor = Color.White
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub
    '_*****************************************************************
    Private Sub eligenom_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligenom.MouseLeave
        eligenom.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligenom_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligenom.MouseMove
        eligenom.BackgroundImage = My.Resources.carpeta_2
    End Sub
    'rutina para quitar punto que separa décimas ex..23.45678
    Private Sub elimina_punto(ByRef sshh As String)
        '******** elimina punto decimal en cadena **********
        Dim primerpunto, ressss As Integer
        Dim undiez, otrodiez As String
        ' The loop runs to the end of the string, so primerpunto keeps the position of the last
        ' point when there are several.
        For ressss = 1 To Len(sshh)
            If Mid(sshh, ressss, 1) = "." Then
                primerpunto = ressss
            End If
        Next
        ' A string without a point is left unchanged.
        If primerpunto = 0 Then Exit Sub
        undiez = Mid(sshh, 1, primerpunto - 1) 'cadena hasta punto exclusive
        ' Keeps everything after the point, so "23.45678" becomes "2345678". A trailing point
        ' yields an empty tail.
        otrodiez = Mid(sshh, primerpunto + 1, Len(sshh) - primerpunto)
        sshh = undiez + otrodiez
    End Sub
    '_*****************************************************************
    Private Sub eligeorigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeorigen.Click
        dialogoINmalla.Filter = "ficheros ASCII |*.asc|todos los archivos(*.*)|*.*"
        If dialogoINmalla.ShowDialog() = DialogResult.OK Then
            nomINmalla = dialogoINmalla.FileName
            nomfichorigen.Text = nomINmalla
            vcadena1 = nomINmalla
            ' The modal form takes the chosen path through vcadena1. It returns the header line
            ' count in vcadena3 and may set finalizar to cancel.
            FormMultiple9.ShowDialog()
            lineasdesechables = Val(vcadena3)
            ' The cancel flag is cleared here so that it does not carry over to the next
            ' selection. In that case the file name stays shown but nothing is loaded.
            If finalizar = True Then finalizar = False : Exit Sub
            cargar_matriz_lecturas()
        End If
    End Sub

    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        dialogoOUTmalla.Filter = "ficheros ASCII |*.asc"
        If dialogoOUTmalla.ShowDialog() = DialogResult.OK Then
            nomOUTmalla = dialogoOUTmalla.FileName
            nomfichgenerado.Text = nomOUTmalla
        End If
    End Sub
    '******** cargar matriz de lecturas **********
    Private Sub cargar_matriz_lecturas()
        Dim i, fich1, linea, longitud, elem, ss, vfi, pp As Integer
        Dim lin1, lin2(100000), lin3 As String, c As String

        ' The shared value array is reallocated on every load, so values from an earlier file are
        ' discarded. Indexing starts at 1.
        ReDim matpunt(250000000)

        fich1 = FreeFile()
        FileOpen(fich1, nomfichorigen.Text, OpenMode.Input)
        proces.Text = frase15
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        cuenta = 0
        linea = 0
        Do While Not (EOF(fich1))
            '************ vacios lin2 *************
            For i = 1 To 100000
                lin2(i) = ""
            Next
            '*************************************
            lin1 = LineInput(fich1) + vbCrLf
            linea += 1
            ' Physical lines, blank ones included, count toward the header lines to skip.
            If linea <= lineasdesechables Then Continue Do
            lin1 = Trim(lin1)
            If (lin1 = "") Or (Len(lin1) = 0) Then Continue Do 'si es vacío
            longitud = Asc(Mid(lin1, 1, 1))
            If longitud = 13 Then Continue Do
            ' A line is kept only when its first character is a digit (codes 48 to 57), a minus
            ' sign or a point. Any other line, text headings included, is skipped.
            If (longitud < 48 Or longitud > 57) And longitud <> 45 And longitud <> 46 Then Continue Do 'si número no
            longitud = (Len(lin1))
            ' Removes the two appended characters, leaving the trimmed original text.
            lin1 = (Mid(lin1, 1, longitud - 2))
            longitud = longitud - 2
            If longitud = 0 Then Exit Do
            elem = 1 : vfi = 0 : lin3 = ""
1111:       c = (Mid(lin1, elem, 1))
            ss = Asc(c)
            If c = " " Or c = "," Or (ss < 33) Then
                elem += 1
                If elem <= longitud Then GoTo 1111 Else GoTo 2222
            End If
            ' Each non-separator after a separator opens a new token slot.
            vfi += 1
1112:       c = (Mid(lin1, elem, 1))
            ss = Asc(c)
            If c = " " Or c = "," Or (ss < 33) Then
                lin3 = "" : GoTo 1111
            End If
            lin3 = lin3 + c : lin2(vfi) = lin3
            elem += 1 : If elem <= longitud Then GoTo 1112
2222:       For pp = 1 To vfi
                ' Every token is passed through rutpunto before Val reads it.
                Call rutpunto(lin2(pp))
            Next
            For pp = 1 To vfi
                cuenta = cuenta + 1
                ' Values from all lines go into one flat sequence with no row boundaries. The row
                ' and column split comes only from the textnfil2 and textncol2 boxes.
                matpunt(cuenta) = Val(lin2(pp))
            Next
            ' The running count is shown and events are pumped on each line, so the form keeps
            ' repainting during long loads.
            proces.Text = Str(cuenta)
            Application.DoEvents()
        Loop
        FileClose(fich1)
        ' total and cuenta both hold the number of values read, and the dimension boxes divide by
        ' cuenta.
        total = cuenta
        proces.Text = ""
        Cursor.Current = Cursors.Arrow
        proces.Text = Str(total) + "  " + frase16
        Application.DoEvents()
    End Sub

    Private Sub textnfil2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textnfil2.TextChanged
        ' Only the box the user is editing recomputes the other one. Without the Focused test,
        ' setting textncol2 here would fire its handler, and the two boxes would keep rewriting
        ' each other. For example, with 1200 values, typing 30 rows shows 40 columns.
        If textnfil2.Focused Then
            textncol2.Text = Str(cuenta / Val(textnfil2.Text))
        End If
    End Sub

    Private Sub textncol2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textncol2.TextChanged
        If textncol2.Focused Then
            textnfil2.Text = Str(cuenta / Val(textncol2.Text))
        End If
    End Sub

    Private Sub esquiSI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquiSI.CheckedChanged
        ' Only the newly checked button acts. The one being unchecked also raises CheckedChanged
        ' but writes nothing. The first caption is frase11 for esquiSI and esquiSD and frase12 for
        ' the other two. The second caption is frase14 for esquiSI and esquiII and frase13 for the
        ' other two.
        If esquiSI.Checked = True Then
            esqui1.Text = frase11
            esqui2.Text = frase14
        End If
    End Sub

    Private Sub esquiSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquiSD.CheckedChanged
        If esquiSD.Checked = True Then
            esqui1.Text = frase11
            esqui2.Text = frase13
        End If

    End Sub

    Private Sub esquiII_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquiII.CheckedChanged
        If esquiII.Checked = True Then
            esqui1.Text = frase12
            esqui2.Text = frase14
        End If
    End Sub

    Private Sub esquiID_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquiID.CheckedChanged
        If esquiID.Checked = True Then
            esqui1.Text = frase12
            esqui2.Text = frase13
        End If
    End Sub

    Private Sub eligeorigen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeorigen.MouseLeave
        eligeorigen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeorigen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeorigen.MouseMove
        eligeorigen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub esquisalSI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquisalSI.CheckedChanged
        ' Same caption scheme as the input corner buttons, applied to the output labels esquisal1
        ' and esquisal2.
        If esquisalSI.Checked = True Then
            esquisal1.Text = frase11
            esquisal2.Text = frase14
        End If
    End Sub

    Private Sub esquisalSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquisalSD.CheckedChanged
        If esquisalSD.Checked = True Then
            esquisal1.Text = frase11
            esquisal2.Text = frase13
        End If
    End Sub

    Private Sub esquisalII_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquisalII.CheckedChanged
        If esquisalII.Checked = True Then
            esquisal1.Text = frase12
            esquisal2.Text = frase14
        End If
    End Sub

    Private Sub esquisalID_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esquisalID.CheckedChanged
        If esquisalID.Checked = True Then
            esquisal1.Text = frase12
            esquisal2.Text = frase13
        End If
    End Sub

End Class
