' Looks up UTM zone parameters in the shared table mattabla and shows them read-only on the form.
' It also manages the user's ellipsoid list: adding through a dialog, deleting records from the
' random-access file Elipsoide2.tab, and showing semi-axes with inverse flattening. Further
' handlers swap button images on hover and filter keystrokes in the transformation parameter
' boxes. The UTM path runs in two steps: rut_localizarValores_UTM yields a row index, which
' enseñardatos_UTM then displays. After any change to the ellipsoid data, cargar_tabla_elipsoides
' and then rut_llenarlista_elipsoides run before comboElipL's selection is set, because the
' selection index depends on the rebuilt list.
Imports System.Math

Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the first row whose column 1 is "UTM" and whose trimmed column 5 equals the zone plus
    ''' hemisphere word; for example ssHuso "31" and ssHemisferio "N" give the key "31 North".
    ''' posicion is ByRef and is only written on a match, so with no match the caller's value stays
    ''' as it was and the caller must set it beforehand.
    ''' </summary>
    Private Sub rut_localizarValores_UTM(ByVal ssHuso As String, ByVal ssHemisferio As String, ByRef posicion As Integer)
        Dim orden As Integer
        Dim clavebusqueda As String
        Dim ssHe1 As String
        ssHe1 = ""
        If Trim(ssHemisferio) = "N" Then
            ssHe1 = "North"
        End If
        If Trim(ssHemisferio) = "S" Then
            ssHe1 = "South"
        End If
        ' A hemisphere other than "N" or "S" leaves ssHe1 empty, giving a key with a trailing
        ' space such as "31 ", which cannot equal a trimmed column 5 value, so nothing is found.
        clavebusqueda = Trim(ssHuso) + " " + ssHe1

        ' Rows are scanned from index 1, so mattabla is treated as 1-based with totmattabla used
        ' rows.
        For orden = 1 To totmattabla
            If Trim(mattabla(orden, 1)) = "UTM" Then
                If Trim(mattabla(orden, 5)) = clavebusqueda Then
                    posicion = orden
                    Exit Sub
                End If
            End If
        Next orden

    End Sub

    ''' <summary>
    ''' Copies columns 5 to 15 of row posi into the zone fields; posi must be a valid row, such as
    ''' one found by rut_localizarValores_UTM. Each combo is cleared, given the table value as its
    ''' only item and has it selected, so the user cannot pick another value there. LightGray marks
    ''' every field filled from the table, while Huso1 and Hemi1 are reset to White.
    ''' </summary>
    Private Sub enseñardatos_UTM(ByVal posi As Integer)
        Dim cadena As String

        Huso1.BackColor = Color.White
        Hemi1.BackColor = Color.White


        textZona.Text = Trim(mattabla(posi, 5))
        textZona.BackColor = Color.LightGray
        comboLocalizacion.Items.Clear()
        comboLocalizacion.Items.Add(Trim(mattabla(posi, 2)))
        comboLocalizacion.SelectedIndex = 0
        comboLocalizacion.BackColor = Color.LightGray

        ' Text boxes take the column value untrimmed, unlike the combos, which take trimmed items.
        textLadCentral.Text = mattabla(posi, 6)
        textLadCentral.BackColor = Color.LightGray


        comboHemisferio.Items.Clear()
        comboHemisferio.Items.Add(Trim(mattabla(posi, 7)))
        comboHemisferio.SelectedIndex = 0
        comboHemisferio.BackColor = Color.LightGray

        textLonCentral.Text = mattabla(posi, 8)
        textLonCentral.BackColor = Color.LightGray

        comboLongitud.Items.Clear()
        cadena = Trim(mattabla(posi, 9))
        ' A table value of "O" is shown as "W"; any other value is shown unchanged. Column 14 gets
        ' the same treatment below.
        If cadena = "O" Then
            cadena = "W"
        End If
        comboLongitud.Items.Add(cadena)
        comboLongitud.SelectedIndex = 0
        comboLongitud.BackColor = Color.LightGray

        textFalsoN.Text = mattabla(posi, 10)
        textFalsoN.BackColor = Color.LightGray

        textFalsoE.Text = mattabla(posi, 11)
        textFalsoE.BackColor = Color.LightGray

        textFacEscala.Text = mattabla(posi, 12)
        textFacEscala.BackColor = Color.LightGray

        comboLadPos.Items.Clear()
        comboLadPos.Items.Add(Trim(mattabla(posi, 13)))
        comboLadPos.SelectedIndex = 0
        comboLadPos.BackColor = Color.LightGray

        comboLonPos.Items.Clear()
        cadena = Trim(mattabla(posi, 14))
        If cadena = "O" Then
            cadena = "W"
        End If
        comboLonPos.Items.Add(cadena)
        comboLonPos.SelectedIndex = 0
        comboLonPos.BackColor = Color.LightGray

        comboDirecAcimut.Items.Clear()
        comboDirecAcimut.Items.Add(Trim(mattabla(posi, 15)))
        comboDirecAcimut.SelectedIndex = 0
        comboDirecAcimut.BackColor = Color.LightGray


        ' The focus calls run in this order and end with focus on Huso1.
        textLonCentral.Focus()
        textLadCentral.Focus()
        Huso1.Focus()

    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        ' The normal image is looked up by the resource name held in AAboton, while the hover
        ' image in cancelar_MouseMove is a fixed resource; both must change together to keep the
        ' two states distinct.
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Behaves the same as menuElipAñadir_Click. Unless vcadena1 is "cancelar" after the dialog
    ''' closes, it reloads the table, then the list, and selects the last list item.
    ''' </summary>
    Private Sub EditElipsoide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditElipsoide.Click
        FormAñadir_Elipso.ShowDialog()
        If vcadena1 = "cancelar" Then Exit Sub
        cargar_tabla_elipsoides()
        rut_llenarlista_elipsoides()
        comboElipL.SelectedIndex = comboElipL.Items.Count - 1
    End Sub

    Private Sub EditElipsoide_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditElipsoide.MouseLeave
        ' The normal image is restored only while the button is enabled; MouseMove sets the hover
        ' image whether or not it is enabled.
        If EditElipsoide.Enabled = True Then
            EditElipsoide.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
        End If
    End Sub

    Private Sub EditElipsoide_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EditElipsoide.MouseMove
        EditElipsoide.BackgroundImage = My.Resources.llapis_2
    End Sub

    ''' <summary>
    ''' Looks up the semi-axes of the ellipsoid named in comboElipL and shows both with six
    ''' decimals. It also shows 1/f, where f = (a - b) / a. For example, a = 6378137 and b =
    ''' 6356752.314245 give f ≈ 0.00335281 and 1/f ≈ 298.257223.
    ''' </summary>
    Private Sub buscarEnseñar_datosElipsoide()  ' enseña datos y Achata
        Dim achatal As Double
        Dim pos As Integer
        Dim Aloc, Bloc As String
        Aloc = ""
        Bloc = ""
        pos = Nothing
        rut_localizadatos_elipsoide(Trim(comboElipL.Text), Aloc, Bloc, pos)
        ' Double division does not throw when a or the difference is zero, so achatal may be NaN
        ' or Infinity here; the check below keeps such a value off the screen.
        achatal = (Val(Aloc) - Val(Bloc)) / Val(Aloc)
        textAlocal.Text = Format(Val(Aloc), "0.000000") 'Local
        textBlocal.Text = Format(Val(Bloc), "0.000000") 'Local
        ' The zero test is made on the formatted text, so an axis that rounds to 0.000000 at six
        ' decimals also makes the flattening field show 0.
        If (Val(textAlocal.Text) <> 0) And (Val(textBlocal.Text) <> 0) Then
            textachatalocal.Text = Format(1 / achatal, "0.000000")
            textachatalocal.BackColor = Color.LightGray
        Else
            textachatalocal.Text = Format(0, "0.000000")
            textachatalocal.BackColor = Color.LightGray
        End If
        rutpunto(textachatalocal.Text)
    End Sub

    Private Sub menuElipAñadir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuElipAñadir.Click
        FormAñadir_Elipso.ShowDialog()
        If vcadena1 = "cancelar" Then Exit Sub
        cargar_tabla_elipsoides()
        rut_llenarlista_elipsoides()
        comboElipL.SelectedIndex = comboElipL.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Elipsoide2.tab is a random-access file of fixed-size regisElipsoide records. Record 1's
    ''' ecgElipsoide field holds the record count, and records 2 to that count hold the ellipsoids.
    ''' A matching record is deleted by shifting the later records down one slot and lowering the
    ''' count in record 1.
    ''' </summary>
    Private Sub menuElipEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuElipEliminar.Click
        Dim registro As regisElipsoide
        Dim orden As Integer
        Dim salir, lontabla, digitos, fichFreefile As Integer
        Dim clave1, clave2 As String
        ' This local totmattabla hides the form-wide totmattabla that the UTM lookup uses, so the
        ' changes below only affect the count in the file.
        Dim totmattabla As Integer

        Dim contador1 As Integer
        registro = New regisElipsoide
        ' Only entries after the separator at index totmattablaelipsoidesori (the ellipsoids
        ' supplied with the program come before it) can be deleted. A lower index shows frase6 and
        ' stops, and the separator returns with no message.
        salir = comboElipL.SelectedIndex
        If salir < totmattablaelipsoidesori Then
            Call mensaje(frase6, "A", "Atención", respuesta)
            Exit Sub
        End If
        If salir = totmattablaelipsoidesori Then
            Exit Sub
        End If
        If salir > totmattablaelipsoidesori Then
            Call mensaje(frase7 & comboElipL.Text, "SN", "Atención", respuesta)
            If respuesta = vbNo Then Exit Sub
            ' leer tabla
            lontabla = Len(registro)
            ' FreeFile gives an unused file number, and the record length passed to FileOpen is
            ' the size of one regisElipsoide, so record n sits at a fixed offset.
            fichFreefile = FreeFile()

            FileOpen(fichFreefile, direccionbase & "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, , lontabla)
            FileGet(fichFreefile, registro, 1)
            ' Val reads the count even with the leading space that Str adds when writing it back
            ' below.
            totmattabla = Val(registro.ecgElipsoide)
            For orden = 2 To totmattabla
                FileGet(fichFreefile, registro, orden)
                clave1 = Trim(registro.ecgElipsoide)
                clave2 = Trim(comboElipL.Text)
                ' A name longer than one character that starts with Chr(0) is treated as empty, so
                ' unused record slots never match a real name.
                If Len(clave1) > 1 Then
                    digitos = Asc(Mid(clave1, 1, 1))
                    If digitos = 0 Then clave1 = ""
                End If
                If Trim(clave1) = Trim(clave2) Then
                    ' With count 2, the only ellipsoid is being removed, so the count just becomes
                    ' "1" and the record's bytes are left in place beyond the count.
                    If totmattabla = 2 Then
                        FileGet(fichFreefile, registro, 1)
                        registro.ecgElipsoide = "1"
                        FilePut(fichFreefile, registro, 1)
                    End If
                    If totmattabla > 2 Then
                        If totmattabla = orden Then
                            FileGet(fichFreefile, registro, 1)
                            totmattabla = totmattabla - 1
                            registro.ecgElipsoide = Str(totmattabla)
                            FilePut(fichFreefile, registro, 1)
                        Else
                            ' Example: with count 5 and a match at record 3, record 4 is copied to
                            ' slot 3 and record 5 to slot 4, and the count becomes 4. The old
                            ' record 5 stays in the file but lies past the count.
                            For contador1 = orden + 1 To totmattabla
                                FileGet(fichFreefile, registro, contador1)
                                FilePut(fichFreefile, registro, contador1 - 1)
                            Next
                            FileGet(fichFreefile, registro, 1)
                            totmattabla = totmattabla - 1
                            registro.ecgElipsoide = Str(totmattabla)
                            FilePut(fichFreefile, registro, 1)
                        End If
                    End If
                    ' The file is closed before the reload, and table then list are rebuilt so
                    ' that comboElipL's indexes match the new data before the selection is set.
                    FileClose(fichFreefile)
                    cargar_tabla_elipsoides()
                    rut_llenarlista_elipsoides()
                    ' The selection goes to the fourth supplied ellipsoid from the separator.
                    comboElipL.SelectedIndex = totmattablaelipsoidesori - 4
                    Call mensaje(frase8, "A", "Atención", respuesta)
                    Exit Sub
                End If
            Next orden
            ' With no matching name, the file is closed unchanged and no message is shown.
            FileClose(fichFreefile)
        End If
    End Sub

    Private Sub textXde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textXde.Click

    End Sub

    Private Sub textYde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textYde.Click

    End Sub

    Private Sub textZde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textZde.Click

    End Sub

    Private Sub textRotXde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textRotXde.Click

    End Sub

    Private Sub textRotYde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textRotYde.Click

    End Sub

    Private Sub textRotZde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textRotZde.Click

    End Sub

    Private Sub textSde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textSde.Click

    End Sub

    Private Sub textRotXa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textRotXa.Click

    End Sub

    Private Sub textRotYa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textRotYa.Click

    End Sub

    Private Sub textRotZa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textRotZa.Click

    End Sub

    Private Sub textSa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textSa.Click

    End Sub

    ''' <summary>
    ''' Only digits (Char.IsNumber, which also accepts non-ASCII numerals), the character in sep,
    ''' control keys such as Backspace, "-" and "." get through; any other key is discarded by
    ''' setting Handled. Each key is checked alone, so the position or count of "-" and "." is not
    ''' limited.
    ''' </summary>
    Private Sub textXde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textXde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textYde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textYde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textZde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textZde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textRotXde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textRotXde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textRotYde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textRotYde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textRotZde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textRotZde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textSde_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textSde.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The second set of boxes uses the same filter; a change to the accepted characters has to be
    ''' repeated in every KeyPress handler here.
    ''' </summary>
    Private Sub textXa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textXa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textYa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textYa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textZa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textZa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textRotXa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textRotXa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textRotYa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textRotYa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textRotZa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textRotZa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

    Private Sub textSa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textSa.KeyPress
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or _
            Char.IsControl(e.KeyChar) Or e.KeyChar = "-" Or e.KeyChar = ".") Then e.Handled = True
    End Sub

End Class
