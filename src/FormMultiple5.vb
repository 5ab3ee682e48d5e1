''' <summary>
''' Dialog that previews a coordinate text file and lets the user choose how its columns map to
''' point fields, which character separates them and which angle notation geographic values use. On
''' load it reads the file named by vcadena1 twice. The first pass fills the preview list and
''' detects degree, minute and second marks and the latitude/longitude order, and the second pass
''' guesses the separator from the second line. The preset list in comboformatoini and the column
''' labels in Combo1 to Combo5 depend on vcadena2 and vcadena3 matching phrases read through
''' leeretiqueta. Choosing a preset fills ComboformGeodesica from a sample line, and the Combo
''' handlers cascade so each later column combo drops values already picked. aceptar_Click writes
''' the results into tipodatosal, tipalin(0) and vcadena3 and clears finalizar, while cancelling or
''' closing the window sets finalizar to True; both only hide the form.
''' </summary>
Public Class FormMultiple5

    ''' <summary>
    ''' Phrases loaded in Load and compared with shared strings and combo text, so every branch
    ''' below depends on these texts matching exactly.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8, frase9, frase10 As String
    Dim frase11, frase12, frase13, frase14, frase15, frase16, frase17, frase18, frase19, frase20 As String
    ''' <summary>
    ''' Seven label slots, 0 to 6: slot 0 holds the placeholder label and slot 6 is only offered
    ''' when vcadena3 differs from frase20.
    ''' </summary>
    Dim matlista(6) As String
    ''' <summary>
    ''' Set to True when any line of the file contains the mark and never reset afterwards, so they
    ''' describe the whole file; comboformatoini_SelectedIndexChanged reads them later.
    ''' </summary>
    Dim tienegrado, tienemin, tieneseg As Boolean
    ''' <summary>
    ''' Resource name of the normal button image, kept so the MouseLeave handlers can restore it.
    ''' </summary>
    Dim AAboton As String

    Private Sub FormMultiple5_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window goes through the cancel handler, so finalizar ends up True just as if
        ' cancel had been pressed.
        cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim regconfig As regisconfig
        Dim i As Integer
        Dim primays, primaxs As Integer
        Dim archivo, frase00 As String
        Dim mail As Integer
        Dim prueba00, tienecoma, tienepuntos As Boolean
        Dim coloedit As System.Drawing.Color
        Dim contadortipo, lats, lons, grados100, segundos As Integer
        Dim tipoangulo As String

        tipoangulo = ""
        ' The button image resource is picked by formatover, value 1 or 2.
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        Me.Text = leeretiqueta("Multiple_5", "me")
        Me.grupodefinicion.Text = leeretiqueta("Multiple_5", "me")
        Me.GroupBox2.Text = leeretiqueta("Multiple_5", "GroupBox2")
        Me.opcionespa.Text = leeretiqueta("Multiple_5", "opcionespa")
        Me.opcioncoma.Text = leeretiqueta("Multiple_5", "opcioncoma")
        Me.opciontab.Text = leeretiqueta("Multiple_5", "opciontab")
        Me.aceptar.Text = leeretiqueta("Multiple_5", "aceptar")
        Me.cancelar.Text = leeretiqueta("Multiple_5", "cancelar")
        Me.Label17.Text = leeretiqueta("Multiple_5", "Label17")

        frase0 = leeretiqueta("Multiple_5", "frase0")
        frase1 = leeretiqueta("Multiple_5", "frase1")
        frase2 = leeretiqueta("Multiple_5", "frase2")
        frase3 = leeretiqueta("Multiple_5", "frase3")
        frase4 = leeretiqueta("Multiple_5", "frase4")
        frase5 = leeretiqueta("Multiple_5", "frase5")
        frase6 = leeretiqueta("Multiple_5", "frase6")
        frase7 = leeretiqueta("Multiple_5", "frase7")
        frase8 = leeretiqueta("Multiple_5", "frase8")
        frase9 = leeretiqueta("Multiple_5", "frase9")
        frase10 = leeretiqueta("Multiple_5", "frase10")
        frase11 = leeretiqueta("Multiple_5", "frase11")
        frase12 = leeretiqueta("Multiple_5", "frase12")
        frase13 = leeretiqueta("Multiple_5", "frase13")
        frase14 = leeretiqueta("Multiple_5", "frase14")
        frase15 = leeretiqueta("Multiple_5", "frase15")
        frase16 = leeretiqueta("Multiple_5", "frase16")
        frase17 = leeretiqueta("Multiple_5", "frase17")
        frase18 = leeretiqueta("Multiple_5", "frase18")
        frase19 = leeretiqueta("Multiple_5", "frase19")
        frase20 = leeretiqueta("Multiple_5", "frase20")
        ' Defaults before detection: the mapping group and the preview stay disabled until the
        ' manual preset frase11 is chosen.
        opcionespa.Checked = True
        grupodefinicion.Enabled = False
        ListBox1.Enabled = False
        ListBox1.BackColor = Color.Silver
        archivo = Trim(vcadena1)
        tienegrado = False
        tienemin = False
        tieneseg = False
        prueba00 = False
        primays = 0
        primaxs = 0
        lats = 0
        segundos = 0
        mail = 0
        grados100 = 0
        i = FreeFile()
        ' Ojo : la primera pregunta es si el formato es geográfico , en caso de no serlo no debería de realizar estas comprobaciones
        '       pues mira si hay siempre una L , una p o una O , na mas decirlo que estamos hablando de coordenadas geográficas
        '       seguidas de los grados minutos y segundos , y que son coordenadas geodésicas. Si no hay L , p , O ... no 
        '       puede llegar a ninguna conclusión .... puede ser latitud o puede ser longitud en ambos sistemas. Siempre se podría
        '       hacer siempre y cuando se mire los números de grados : si uno es mayor de 90 entonces el primero es la longitud
        '       Para ello también me hará falta mirar los segundos , ver si hay solo 2 dígitos , o 4 o 5. Me faltaría saber
        '       cuántos dígitos tiene cada parte , si 
        '       NO TOTALMENTE PROBADO este sistema , hay que tenerlo en cuenta.

        FileOpen(i, archivo, OpenMode.Input)
        ' Finally closes the file even when reading a line throws.
        Try

        ListBox1.Items.Clear()
        ' First pass: every line goes into the preview, and the mark flags accumulate over all
        ' lines.
        Do
            frase00 = LineInput(i)
            ListBox1.Items.Add(frase00)
            ' Position of the first degree sign; when "º" is absent the search falls back to
            ' character code 176.
            mail = InStr(1, frase00, "º", CompareMethod.Text)
            If mail <= 0 Then mail = InStr(1, frase00, Chr(176), CompareMethod.Text)
            If mail <> 0 Then
                tienegrado = True
                ' A second sign after the first means two angles on the same line; its position is
                ' used by the degree-value check further down.
                grados100 = InStr(mail + 1, frase00, "º", CompareMethod.Text)
                If grados100 <= 0 Then grados100 = InStr(mail + 1, frase00, Chr(176), CompareMethod.Text)
            End If
            If InStr(1, frase00, "'", CompareMethod.Text) <> 0 Then
                tienemin = True
            End If
            If InStr(1, frase00, """", CompareMethod.Text) <> 0 Then
                tieneseg = True
                ' Only updated on lines that contain a double quote, so a line without one keeps
                ' the position found on an earlier line.
                segundos = InStr(1, frase00, """", CompareMethod.Text)
            End If
            ' Positions of the letters N, S, E and W. CompareMethod.Text ignores case, so
            ' lower-case letters anywhere in the line, such as in a point name, also match.
            primaxs = InStr(1, frase00, "N", CompareMethod.Text)
            primays = InStr(1, frase00, "S", CompareMethod.Text)
            lons = InStr(1, frase00, "E", CompareMethod.Text)
            lats = InStr(1, frase00, "W", CompareMethod.Text)
            If primaxs <> 0 Or primays <> 0 Then
                ' A hemisphere letter right after the seconds mark decides the order. For
                ' 40º25'10"N 3º41'20"W the quote is at 9 and N at 10, giving LatLon; E or W in
                ' that place gives LonLat.
                If primaxs = segundos + 1 Or primays = segundos + 1 Then
                    prueba00 = True
                    tipoangulo = "LatLon"
                    ' Continue Do jumps to the EOF test, so the degree-value check below is
                    ' skipped for this line.
                    Continue Do
                End If
                ' This test only runs when the line also has an N or S somewhere, because it sits
                ' inside that condition.
                If lons = segundos + 1 Or lats = segundos + 1 Then
                    prueba00 = True
                    tipoangulo = "LonLat"
                    Continue Do
                End If
            End If
            ' Si la cosa está en grados minutos y segundos  LAT - LON 
            If primaxs = 0 And primays = 0 And mail <> 0 And grados100 <> 0 Then
                ' Reads up to three characters before each sign as whole degrees. For "123º…" the
                ' sign is at 4, so Mid(…, 1, 3) gives "123"; for "40º" the sign is at 3, so Mid(…,
                ' 1, 2) gives "40".
                lats = CInt(Val(Mid(frase00, Math.Max(1, mail - 3), mail - Math.Max(1, mail - 3))))
                lons = CInt(Val(Mid(frase00, Math.Max(1, grados100 - 3), grados100 - Math.Max(1, grados100 - 3))))
                ' A value above 90 cannot be a latitude, so the first angle is taken as longitude.
                If lats > 90 Then
                    prueba00 = True
                    tipoangulo = "LonLat"
                    '   se marca la opcion LON - LAT
                End If
                ' When both angles exceed 90 this later test wins and leaves LatLon.
                If lons > 90 Then
                    prueba00 = True
                    tipoangulo = "LatLon"
                    '   se marca la opcion LAT - LON
                End If
            End If
        Loop While Not EOF(i)
        Finally
            FileClose(i)
        End Try
        ' Second pass, used only to guess the separator.
        contadortipo = 0
        tienecoma = False
        tienepuntos = False
        i = FreeFile()
        ' ahora miramos el tema del carácter decimal si es coma o punto
        FileOpen(i, archivo, OpenMode.Input)

        Do
            contadortipo = contadortipo + 1
            frase00 = LineInput(i)
            ' Only the second line is examined. Dots without commas select the space option, and
            ' dots with commas select the comma option. Any other mix, or a file with a single
            ' line, keeps the space default set earlier. The loop stops as soon as it decides.
            If contadortipo = 2 Then
                If InStr(1, frase00, ".", CompareMethod.Text) <> 0 Then tienepuntos = True
                If InStr(1, frase00, ",", CompareMethod.Text) <> 0 Then tienecoma = True
                If tienepuntos = True And tienecoma = False Then
                    opcionespa.Checked = True
                    Exit Do
                End If
                If tienepuntos = True And tienecoma = True Then
                    opcioncoma.Checked = True
                    Exit Do
                End If
            End If
        Loop While Not EOF(i)
        FileClose(i)

        ' The preset list depends on vcadena2. When vcadena3 equals frase20, the presets that
        ' aceptar maps to a "Z" column (frase16 to frase19) are left out. frase11 is always added
        ' last and selects manual mapping.
        If Trim(vcadena2) = frase1 Then
            comboformatoini.Items.Clear()
            If vcadena3 <> frase20 Then comboformatoini.Items.Add(frase16)
            If vcadena3 <> frase20 Then comboformatoini.Items.Add(frase17)
            comboformatoini.Items.Add(frase9)
            comboformatoini.Items.Add(frase10)
            comboformatoini.Items.Add(frase11)
            comboformatoini.SelectedIndex = 0
            ComboformGeodesica.Visible = False
        End If
        If Trim(vcadena2) = frase2 Then
            comboformatoini.Items.Clear()
            ' With no order detected, both orderings are offered. Otherwise only the matching pair
            ' is offered: LonLat gives frase18 and frase12, which aceptar maps as frase7 then
            ' frase8; LatLon gives frase19 and frase13, which map the reverse way.
            If prueba00 = False Then
                If vcadena3 <> frase20 Then comboformatoini.Items.Add(frase18)
                If vcadena3 <> frase20 Then comboformatoini.Items.Add(frase19)
                comboformatoini.Items.Add(frase12)
                comboformatoini.Items.Add(frase13)
            Else
                If tipoangulo = "LonLat" Then
                    If vcadena3 <> frase20 Then comboformatoini.Items.Add(frase18)
                    comboformatoini.Items.Add(frase12)
                Else
                    If vcadena3 <> frase20 Then comboformatoini.Items.Add(frase19)
                    comboformatoini.Items.Add(frase13)
                End If
            End If
            comboformatoini.Items.Add(frase11)
            comboformatoini.SelectedIndex = 0
            ComboformGeodesica.Visible = True
        End If
        If Trim(vcadena2) = frase3 Then
            comboformatoini.Items.Clear()
            comboformatoini.Items.Add(frase14)
            comboformatoini.Items.Add(frase15)
            comboformatoini.Items.Add(frase11)
            comboformatoini.SelectedIndex = 0
            ComboformGeodesica.Visible = False
        End If
        ' Column labels per coordinate type. With vcadena3 equal to frase20 there are six labels
        ' and vcadena66 is left untouched. Otherwise "Z" takes slot 5 and the frase6 label moves
        ' to slot 6.
        If vcadena3 = frase20 Then
            If Trim(vcadena2) = frase1 Then
                vcadena00 = frase4
                vcadena11 = frase5
                vcadena22 = "X"
                vcadena33 = "Y"
                vcadena44 = "h"
                vcadena55 = frase6
            End If
            If Trim(vcadena2) = frase2 Then
                vcadena00 = frase4
                vcadena11 = frase5
                vcadena22 = frase7
                vcadena33 = frase8
                vcadena44 = "h"
                vcadena55 = frase6
            End If
            If Trim(vcadena2) = frase3 Then
                vcadena00 = frase4
                vcadena11 = frase5
                vcadena22 = "X ECEF"
                vcadena33 = "Y ECEF"
                vcadena44 = "Z ECEF"
                vcadena55 = frase6
            End If
        Else
            If Trim(vcadena2) = frase1 Then
                vcadena00 = frase4
                vcadena11 = frase5
                vcadena22 = "X"
                vcadena33 = "Y"
                vcadena44 = "h"
                vcadena55 = "Z"
                vcadena66 = frase6
            End If
            If Trim(vcadena2) = frase2 Then
                vcadena00 = frase4
                vcadena11 = frase5
                vcadena22 = frase7
                vcadena33 = frase8
                vcadena44 = "h"
                vcadena55 = "Z"
                vcadena66 = frase6
            End If
            If Trim(vcadena2) = frase3 Then
                vcadena00 = frase4
                vcadena11 = frase5
                vcadena22 = "X ECEF"
                vcadena33 = "Y ECEF"
                vcadena44 = "Z ECEF"
                vcadena55 = frase6
                vcadena66 = frase4
            End If
        End If

        matlista(0) = vcadena00
        matlista(1) = vcadena11
        matlista(2) = vcadena22
        matlista(3) = vcadena33
        matlista(4) = vcadena44
        matlista(5) = vcadena55
        matlista(6) = vcadena66

        ' Each column combo gets labels 1 to 5, or 1 to 6, and then the placeholder from slot 0
        ' last; the upper bound must match the number of labels set above.
        If vcadena3 = frase20 Then
            Combo1.Items.Clear()
            For i = 1 To 5
                Combo1.Items.Add(matlista(i))
            Next
            Combo1.Items.Add(matlista(0))
            Combo2.Items.Clear()
            For i = 1 To 5
                Combo2.Items.Add(matlista(i))
            Next
            Combo2.Items.Add(matlista(0))
            Combo3.Items.Clear()
            For i = 1 To 5
                Combo3.Items.Add(matlista(i))
            Next
            Combo3.Items.Add(matlista(0))
            Combo4.Items.Clear()
            For i = 1 To 5
                Combo4.Items.Add(matlista(i))
            Next
            Combo4.Items.Add(matlista(0))
            Combo5.Items.Clear()
            For i = 1 To 5
                Combo5.Items.Add(matlista(i))
            Next
            Combo5.Items.Add(matlista(0))
        Else
            Combo1.Items.Clear()
            For i = 1 To 6
                Combo1.Items.Add(matlista(i))
            Next
            Combo1.Items.Add(matlista(0))
            Combo2.Items.Clear()
            For i = 1 To 6
                Combo2.Items.Add(matlista(i))
            Next
            Combo2.Items.Add(matlista(0))
            Combo3.Items.Clear()
            For i = 1 To 6
                Combo3.Items.Add(matlista(i))
            Next
            Combo3.Items.Add(matlista(0))
            Combo4.Items.Clear()
            For i = 1 To 6
                Combo4.Items.Add(matlista(i))
            Next
            Combo4.Items.Add(matlista(0))
            Combo5.Items.Clear()
            For i = 1 To 6
                Combo5.Items.Add(matlista(i))
            Next
            Combo5.Items.Add(matlista(0))
        End If

        ' Every column starts on the placeholder, which the cascade handlers treat as "nothing
        ' picked".
        Combo1.Text = vcadena00
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00

        ' The format combo is only editable for frase2 files without degree signs, because marks
        ' in the file already fix the notation.
        If Trim(vcadena2) = frase2 And tienegrado = False Then
            ComboformGeodesica.Enabled = True
        Else
            ComboformGeodesica.Enabled = False
        End If

    End Sub

    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        Dim regconfig As regisconfig
        ' Each preset writes fixed roles into tipodatosal(1) to (5), with slot 1 always frase5 and
        ' slot 5 always "extraCodic". If the combo text matches no preset, tipodatosal keeps its
        ' previous contents.
        If comboformatoini.Text = frase9 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "X"
            tipodatosal(3) = "Y"
            tipodatosal(4) = "h"
            tipodatosal(5) = "extraCodic"
        End If

        If comboformatoini.Text = frase10 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "Y"
            tipodatosal(3) = "X"
            tipodatosal(4) = "h"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase16 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "X"
            tipodatosal(3) = "Y"
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase17 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "Y"
            tipodatosal(3) = "X"
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"

        End If
        If comboformatoini.Text = frase14 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "X ECEF"
            tipodatosal(3) = "Y ECEF"
            tipodatosal(4) = "Z ECEF"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase15 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "Y ECEF"
            tipodatosal(3) = "X ECEF"
            tipodatosal(4) = "Z ECEF"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase12 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase7
            tipodatosal(3) = frase8
            tipodatosal(4) = "h"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase13 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase8
            tipodatosal(3) = frase7
            tipodatosal(4) = "h"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase18 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase7
            tipodatosal(3) = frase8
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase19 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase8
            tipodatosal(3) = frase7
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase11 Then
            ' Manual mapping copies the trimmed combo texts, so a column left unpicked returns the
            ' placeholder vcadena00.
            tipodatosal(1) = Trim(Combo1.Text)
            tipodatosal(2) = Trim(Combo2.Text)
            tipodatosal(3) = Trim(Combo3.Text)
            tipodatosal(4) = Trim(Combo4.Text)
            tipodatosal(5) = Trim(Combo5.Text)
        End If

        ' Same keywords that rut_descomponer_linea recognises.
        If opcionespa.Checked = True Then tipalin(0) = "espacios"
        If opcioncoma.Checked = True Then tipalin(0) = "comas"
        If opciontab.Checked = True Then tipalin(0) = "tab"
        ' The chosen angle notation goes back through vcadena3, replacing the value that Load
        ' compared with frase20.
        vcadena3 = Trim(ComboformGeodesica.Text)
        ' finalizar False signals acceptance; Hide keeps the form alive so the caller can still
        ' read it.
        finalizar = False
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' finalizar True signals cancellation; the shared outputs are not touched.
        finalizar = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Enables the manual mapping controls only for frase11. For any other preset it rebuilds the
    ''' angle-format choices from a sample line and reselects the previous format if that format is
    ''' still offered.
    ''' </summary>
    Private Sub comboformatoini_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboformatoini.SelectedIndexChanged
        Dim cadena1, campo1, campo2, campo3, campo4, separador, formatangulos, formatangulos2 As String
        Dim contador As Integer
        Dim segundos1, segundos2 As Double
        Dim enteros1, enteros2 As Integer
        Dim parte1, parte2 As String
        ' Captured before the combo is cleared below, so the earlier choice can be restored at the
        ' end.
        Dim formats As String = ComboformGeodesica.Text
        Dim angulos1, angulos2 As Double

        If Trim(comboformatoini.Text) = frase11 Then
            grupodefinicion.Enabled = True
            ListBox1.Enabled = True
            ListBox1.BackColor = Color.LightYellow
        Else
            grupodefinicion.Enabled = False
            ListBox1.Enabled = False
            ListBox1.BackColor = Color.Silver
        End If

        If Trim(comboformatoini.Text) <> frase11 Then
            If ListBox1.Items.Count <> 0 Then
                If ListBox1.Items.Count = 1 Then
                    ' The sample is the second line when there is one, otherwise the only line.
                    cadena1 = ListBox1.Items(0)
                Else
                    cadena1 = ListBox1.Items(1)
                End If
                ' Default keyword in case no radio button is checked.
                separador = "espacios"
                If opcionespa.Checked = True Then separador = "espacios"
                If opcioncoma.Checked = True Then separador = "comas"
                If opciontab.Checked = True Then separador = "tab"
                campo1 = ""
                campo2 = ""
                campo3 = ""
                campo4 = ""
                ' Only fields 2 and 3 are used, as the two coordinate values.
                rut_descomponer_linea(cadena1, separador, campo1, campo2, campo3, campo4)
                ComboformGeodesica.Items.Clear()
                ' Val reads the leading number; the sign is dropped because only the digit count
                ' and the fraction matter here.
                angulos1 = Val(campo2)
                If angulos1 < 0 Then angulos1 = -angulos1
                angulos2 = Val(campo3)
                If angulos2 < 0 Then angulos2 = -angulos2
                ' miramos si la coma decimal es 2 o 3 dígitos

                ' contamos los enteros de la 1ª linea

                parte1 = Trim(Str(angulos1))
                parte2 = Trim(Str(angulos2))
                ' Splits the integer part from the fraction. For example, 40.4167 gives 40 and
                ' "0.416700".
                enteros1 = CInt(Fix(angulos1))
                segundos1 = angulos1 - enteros1
                formatangulos = Format(segundos1, "0.000000")
                enteros2 = CInt(Fix(angulos2))
                segundos2 = angulos2 - enteros2
                formatangulos2 = Format(segundos2, "0.000000")
                ' An integer part of four or more digits means degrees and minutes are packed
                ' together, as in 4025.5, so GGMM.MMMM is offered.
                If Len(Trim(Str(enteros1))) >= 4 Or Len(Trim(Str(enteros2))) >= 4 Then ComboformGeodesica.Items.Add("GGMM.MMMM")
                If Len(Trim(Str(enteros1))) <= 3 Then

                    '  Primer caso :  si sólo grados no hay minutos ni segundos
                    ' Segundo caso : sólo grados y minutos, no hay segundos
                    ' Si aquí en este punto habiendo grados , no hubiera ni minutos ni segundos
                    If tienegrado = True Then
                        ' With degree signs present, the marks fix a single option and lock the
                        ' combo. A file with degrees and seconds but no minute mark adds nothing.
                        If tienegrado = True And tienemin = False And tieneseg = False Then
                            ComboformGeodesica.Items.Add("GG.GGGGGG")
                            ComboformGeodesica.Enabled = False
                        ElseIf tienegrado = True And tienemin = True And tieneseg = False Then
                            ComboformGeodesica.Items.Add("GG.MMMMMM")
                            ComboformGeodesica.Enabled = False
                        ElseIf tienegrado = True And tienemin = True And tieneseg = True Then
                            ComboformGeodesica.Items.Add("GG.MMSSSS")
                            ComboformGeodesica.Enabled = False
                        Else
                        End If
                    Else
                        ' Mid(…, 3, 1) is the first decimal digit. A minutes field cannot start
                        ' above 5, so 40.75 ("0.750000", digit 7) offers only decimal degrees.
                        If Val(Mid(formatangulos, 3, 1)) > 5 Or Val(Mid(formatangulos2, 3, 1)) > 5 Then ComboformGeodesica.Items.Add("GG.GGGGGG")

                        ' When both first decimals are 5 or less, every notation remains possible.
                        If Val(Mid(formatangulos, 3, 1)) < 6 And Val(Mid(formatangulos2, 3, 1)) < 6 Then
                            ComboformGeodesica.Items.Add("GG.GGGGGG")
                            ComboformGeodesica.Items.Add("GG.MMMMMM")
                            ComboformGeodesica.Items.Add("GG.MMSSSS")
                        End If

                    End If
                Else
                End If
                ' The first entry is the fallback; the loop then moves the selection to the
                ' previously chosen format if it is still in the list.
                If ComboformGeodesica.Items.Count > 0 Then ComboformGeodesica.SelectedIndex = 0
                For contador = 0 To ComboformGeodesica.Items.Count - 1
                    If ComboformGeodesica.Items(contador) = formats Then
                        ComboformGeodesica.SelectedIndex = contador
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds Combo2 from Combo1's list without the value just chosen, unless that value is the
    ''' placeholder. Later combos are reset, so picks run left to right. For example, picking "X" in
    ''' Combo1 removes X from Combo2, and Combo2 then filters Combo3 the same way.
    ''' </summary>
    Private Sub Combo1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedValueChanged
        Dim numero, contador As Integer
        Dim cad0, cad1 As String
        numero = Combo1.Items.Count
        cad0 = Combo1.Text
        Combo2.Items.Clear()
        For contador = 0 To numero - 1
            cad1 = Combo1.Items(contador)
            If cad0 = vcadena00 Or cad1 <> cad0 Then Combo2.Items.Add(cad1)
        Next
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00

    End Sub

    ''' <summary>
    ''' Same cascade one step further: Combo3 is rebuilt from Combo2's already filtered list.
    ''' </summary>
    Private Sub Combo2_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedValueChanged
        Dim numero, contador As Integer
        Dim cad0, cad1 As String
        numero = Combo2.Items.Count
        cad0 = Combo2.Text
        Combo3.Items.Clear()
        For contador = 0 To numero - 1
            cad1 = Combo2.Items(contador)
            If cad0 = vcadena00 Or cad1 <> cad0 Then Combo3.Items.Add(cad1)
        Next
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Combo4 is rebuilt from Combo3's list without Combo3's pick.
    ''' </summary>
    Private Sub Combo3_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo3.SelectedValueChanged
        Dim numero, contador As Integer
        Dim cad0, cad1 As String
        numero = Combo3.Items.Count
        cad0 = Combo3.Text
        Combo4.Items.Clear()
        For contador = 0 To numero - 1
            cad1 = Combo3.Items(contador)
            If cad0 = vcadena00 Or cad1 <> cad0 Then Combo4.Items.Add(cad1)
        Next
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Last step: only Combo5 depends on Combo4.
    ''' </summary>
    Private Sub Combo4_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo4.SelectedValueChanged
        Dim numero, contador As Integer
        Dim cad0, cad1 As String
        numero = Combo4.Items.Count
        cad0 = Combo4.Text
        Combo5.Items.Clear()
        For contador = 0 To numero - 1
            cad1 = Combo4.Items(contador)
            If cad0 = vcadena00 Or cad1 <> cad0 Then Combo5.Items.Add(cad1)
        Next
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Restores the normal image and text colour set in Load.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        Dim coloedit As System.Drawing.Color
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Hover look: alternate image and dark red text.
    ''' </summary>
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        Dim coloedit As System.Drawing.Color
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Same restore for the cancel button.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        Dim coloedit As System.Drawing.Color
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Same hover look for the cancel button.
    ''' </summary>
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        Dim coloedit As System.Drawing.Color
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The separator radio buttons turn orange on hover and return to white on leave.
    ''' </summary>
    Private Sub opcionespa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcionespa.MouseLeave
        Dim coloedit As System.Drawing.Color
        opcionespa.ForeColor = Color.White
    End Sub

    Private Sub opcionespa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcionespa.MouseMove
        Dim coloedit As System.Drawing.Color
        opcionespa.ForeColor = Color.Orange
    End Sub

    Private Sub opcioncoma_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcioncoma.MouseLeave
        Dim coloedit As System.Drawing.Color
        opcioncoma.ForeColor = Color.White
    End Sub

    Private Sub opcioncoma_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcioncoma.MouseMove
        Dim coloedit As System.Drawing.Color
        opcioncoma.ForeColor = Color.Orange
    End Sub

    Private Sub opciontab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opciontab.MouseLeave
        Dim coloedit As System.Drawing.Color
        opciontab.ForeColor = Color.White
    End Sub

    Private Sub opciontab_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opciontab.MouseMove
        Dim coloedit As System.Drawing.Color
        opciontab.ForeColor = Color.Orange
    End Sub

    ''' <summary>
    ''' Descompón una línea de texto en cuatro campos según el modo de separación
    ''' </summary>
    Private Sub rut_descomponer_linea(ByVal texto As String, ByVal separador As String, ByRef campo1 As String, ByRef campo2 As String, ByRef campo3 As String, ByRef campo4 As String)
        ' Slots 1 to 9 hold tokens and slot 0 is unused; tokens beyond the ninth are dropped.
        Dim interno(9) As String
        Dim x As Integer
        For x = 1 To 9
            interno(x) = ""
        Next
        ' Aquí comienza la rutina de separación de datos
        Dim r, r2, caracterot As String, la, car, n, elem As Integer

        r = texto
        ' iniciamos los parametros 
        r2 = Trim(r)
        ' A blank or whitespace-only line yields four empty fields.
        If r2 = "" Then
            campo1 = ""
            campo2 = ""
            campo3 = ""
            campo4 = ""
        Else
            car = Len(r2)
            For x = 1 To car
                If Asc(Mid(r2, x, 1)) >= 48 And Asc((Mid(r2, x, 1))) <= 57 Then Exit For
            Next

            n = n + 1
            ' Descompone cada una de las lineas de coordenadas
            la = Len(r) ' longitud de la línea
            If la = 0 Then
                campo1 = ""
                campo2 = ""
                campo3 = ""
                campo4 = ""
            Else
                Dim j As Integer
                ' las separa y si son varios espacios o tabuladores los cuenta como uno solo
                j = 1
                elem = 0
                Dim r22 As String
                r22 = ""
                Do
                    caracterot = Mid(r, j, 1)
                    car = Asc(caracterot)
                    ' In space or tab mode, a space or any code below 33, tab included, separates
                    ' tokens; runs of them collapse, so "A   B" gives two tokens.
                    If (separador = "espacios" Or separador = "tab") And (caracterot = " " Or car < 33) Then
                        j = j + 1
                        If j > la Then Exit Do
                    Else
                        ' In comma mode only commas and control codes below 32 separate, so spaces
                        ' stay inside tokens. Consecutive commas also collapse, so an empty field
                        ' does not produce an empty token.
                        If separador = "comas" And (caracterot = "," Or car < 32) Then
                            j = j + 1
                            If j > la Then Exit Do
                        Else
                            ' A non-separator starts a new token.
                            elem = elem + 1
                            Do
                                caracterot = Mid(r, j, 1)
                                car = Asc(caracterot)
                                If (separador = "espacios" Or separador = "tab") And (caracterot = " " Or car < 33) Then
                                    r22 = ""
                                    Exit Do
                                Else
                                    If separador = "comas" And (caracterot = "," Or car < 32) Then
                                        r22 = ""
                                        Exit Do
                                    Else
                                        r22 = r22 + caracterot
                                        ' The slot is rewritten after each character, so a token
                                        ' that runs to the end of the line is still stored.
                                        If elem <= 9 Then interno(elem) = r22
                                        j = j + 1
                                        If j > la Then Exit Do
                                    End If
                                End If
                            Loop
                            ' Leaves the outer loop when the line ends inside a token.
                            If j > la Then Exit Do
                        End If
                    End If
                Loop
                ' cambia la coma por el punto si la hubiera
                For x = 1 To 9
                    rutpunto(interno(x))
                Next
                ' Only the first four tokens are returned. For example, "P1 412.5 -3.7 100" in
                ' space mode gives P1, 412.5, -3.7 and 100.
                campo1 = interno(1)
                campo2 = interno(2)
                campo3 = interno(3)
                campo4 = interno(4)
            End If
        End If
    End Sub

End Class
