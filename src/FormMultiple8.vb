''' <summary>
''' Previews the first lines of a text data file in a grid and lets the user pick a column layout, a
''' field separator and a count of leading rows, exchanging everything through shared variables
''' instead of parameters. Load reads the file path from vcadena1, the mode from vcadena3 and an
''' "si_" flag from vcadena2, fills the grid, guesses the separator from the second line and builds
''' the layout lists for that mode. The five Combo lists cascade: choosing in one rebuilds the next
''' without the chosen name and resets every list after it. Accepting writes the column order to
''' tipodatosal, the separator word to vcadena2 and the row count to vcadena3, clears finalizar and
''' hides the form; cancelling or closing sets finalizar True instead.
''' </summary>
Public Class FormMultiple8

    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    Dim frase14 As String
    Dim frase15 As String
    Dim frase16 As String
    Dim frase17 As String
    Dim frase18 As String
    Dim frase19 As String
    Dim frase20 As String

    ''' <summary>
    ''' Column names for the current mode: slot 0 holds the placeholder vcadena00, which every combo
    ''' list puts last, and slots 1 up to 7 hold the real names that mode offers.
    ''' </summary>
    Dim matlista(8) As String

    Dim tienegrado As Boolean
    Dim tienemin As Boolean
    Dim tieneseg As Boolean

    ''' <summary>
    ''' Resource name of the normal button image, chosen in Load from formatover and put back by the
    ''' MouseLeave handlers after a hover.
    ''' </summary>
    Dim aaboton As String
    ''' <summary>
    ''' Base cell colour of the grid; Numeric_ValueChanged repaints every row with it before
    ''' darkening the counted rows, and the "si_" case in Load turns it gray.
    ''' </summary>
    Dim colorfondogrid1 As Color

    ''' <summary>
    ''' Closing the window runs the cancel button's handler, so a closed dialog reports finalizar
    ''' True just like a cancelled one.
    ''' </summary>
    Private Sub FormMultiple8_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple5_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Integer
        Dim car As String
        Dim i As Integer
        Dim line As String
        Dim cad As String
        Dim reg As regisconfig
        Dim discount As Integer
        Dim origen As String
        Dim nf As Integer
        reg = New regisconfig
        discount = 0

        ' Any runtime error below jumps to LOAD_ERR, including the LineInput that fails when the
        ' file is empty.
        On Error GoTo LOAD_ERR

        If formatover = 1 Then
            aaboton = "boto-1"
        End If
        If formatover = 2 Then
            aaboton = "boto-OEM"
        End If

        Me.aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        colorfondogrid1 = Color.LemonChiffon

        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        'frases del programa
        Me.Text = leeretiqueta("Multiple_8", "me")
        Me.grupodefinicion.Text = leeretiqueta("Multiple_8", "grupodefinicion")
        Me.GroupBox2.Text = leeretiqueta("Multiple_8", "GroupBox2")

        Me.opcionespa.Text = leeretiqueta("Multiple_8", "opcionespa")
        Me.opcioncoma.Text = leeretiqueta("Multiple_8", "opcioncoma")
        Me.opciontab.Text = leeretiqueta("Multiple_8", "opciontab")

        Me.aceptar.Text = leeretiqueta("Multiple_8", "aceptar")
        Me.cancelar.Text = leeretiqueta("Multiple_8", "cancelar")

        Me.Label17.Text = leeretiqueta("Multiple_8", "Label17")

        frase0 = leeretiqueta("Multiple_8", "frase0")
        frase1 = leeretiqueta("Multiple_8", "frase1")
        frase2 = leeretiqueta("Multiple_8", "frase2")
        frase3 = leeretiqueta("Multiple_8", "frase3")
        frase4 = leeretiqueta("Multiple_8", "frase4")
        frase5 = leeretiqueta("Multiple_8", "frase5")
        frase6 = leeretiqueta("Multiple_8", "frase6")
        frase7 = leeretiqueta("Multiple_8", "frase7")
        frase8 = leeretiqueta("Multiple_8", "frase8")
        frase9 = leeretiqueta("Multiple_8", "frase9")
        frase10 = leeretiqueta("Multiple_8", "frase10")
        frase11 = leeretiqueta("Multiple_8", "frase11")
        frase12 = leeretiqueta("Multiple_8", "frase12")

        'fin de las frases del programa

        opcionespa.Checked = True
        ' The custom column group stays disabled until comboformatoini shows frase4, as handled in
        ' comboformatoini_SelectedIndexChanged.
        grupodefinicion.Enabled = False

        origen = Trim(vcadena1)
        tienegrado = False
        tienemin = False
        tieneseg = False

        nf = FreeFile()

        FileOpen(nf, origen, OpenMode.Input)
        n = 0
        grid1.RowCount = 8

        ' n counts lines, and the test runs before LineInput, so at most seven lines fill rows 0
        ' to 6, leaving row 7 of the eight for the blank line.
        Do
            n = n + 1
            If n = 8 Then Exit Do

            'leemos una linea entera del archivo
            line = LineInput(nf)
            'cogemos los caracteres de la linea que queremos
            cad = ""
            ' Each tab becomes seven spaces so fields stay apart inside one grid cell; for example
            ' "1<tab>2" shows as "1       2".
            For i = 1 To Len(line)
                car = Mid(line, i, 1)
                If Asc(car) <> 9 Then
                    cad = cad & car
                Else
                    cad = cad & "       "
                End If

            Next i
            grid1.Item(0, n - 1).Value = cad
        Loop Until EOF(nf)

        ' Files shorter than seven lines leave rows after the last one read filled with two
        ' spaces.
        Do While n < 8
            n = n + 1
            grid1.Item(0, n - 1).Value = "  "
        Loop

        ' n is 8 here on every path, so row 7 always ends empty and selected: a three-line file
        ' pads rows 3 to 7 and then blanks row 7, while a longer file stops reading at n = 8.
        grid1.Item(0, n - 1).Value = ""

        grid1.Item(0, n - 1).Selected = True

        FileClose(nf)

        Dim hayvig As Boolean
        Dim haypun As Boolean

        n = 0
        hayvig = False
        haypun = False

        nf = FreeFile()

        ' The file is read again from the start, now only to guess the separator.
        FileOpen(nf, origen, OpenMode.Input)

        Do
            n = n + 1
            'leemos una linea entera del archivo
            line = LineInput(nf)

            If n = 2 Then
                If InStr(1, line, ".", CompareMethod.Text) <> 0 Then
                    haypun = True
                End If
                If InStr(1, line, ",", CompareMethod.Text) <> 0 Then
                    hayvig = True
                End If
                If haypun = True And hayvig = False Then
                    opcionespa.Checked = True
                    Exit Do
                End If
                If haypun = True And hayvig = True Then
                    opcioncoma.Checked = True
                    Exit Do
                End If
            End If

        Loop Until EOF(nf)

        FileClose(nf)

        ' Each mode offers its preset layouts with frase4, the user-defined layout, last, and
        ' selects the first entry; mode 2 adds the PK column name and mode 3 adds PK and D.
        If vcadena3 = "modalidad_1" Then
            comboformatoini.Items.Clear()
            comboformatoini.Items.Add(frase5)
            comboformatoini.Items.Add(frase6)
            comboformatoini.Items.Add(frase7)
            comboformatoini.Items.Add(frase8)
            comboformatoini.Items.Add(frase4)
            comboformatoini.SelectedIndex = 0

            vcadena00 = frase1
            vcadena11 = frase2
            vcadena22 = "X"
            vcadena33 = "Y"
            vcadena44 = "Z"
            vcadena55 = frase3

            matlista(0) = vcadena00
            matlista(1) = vcadena11
            matlista(2) = vcadena22
            matlista(3) = vcadena33
            matlista(4) = vcadena44
            matlista(5) = vcadena55

            ' Every combo lists the real names first and the vcadena00 placeholder last, then
            ' starts on the placeholder; in mode 1 that gives frase2, X, Y, Z, frase3, frase1.
            Me.Combo1.Items.Clear()
            For i = 1 To 5
                Me.Combo1.Items.Add(matlista(i))
            Next
            Me.Combo1.Items.Add(matlista(0))

            Me.Combo2.Items.Clear()
            For i = 1 To 5
                Me.Combo2.Items.Add(matlista(i))
            Next
            Me.Combo2.Items.Add(matlista(0))

            Me.Combo3.Items.Clear()
            For i = 1 To 5
                Me.Combo3.Items.Add(matlista(i))
            Next
            Me.Combo3.Items.Add(matlista(0))

            Me.Combo4.Items.Clear()
            For i = 1 To 5
                Me.Combo4.Items.Add(matlista(i))
            Next
            Me.Combo4.Items.Add(matlista(0))

            Me.Combo5.Items.Clear()
            For i = 1 To 5
                Me.Combo5.Items.Add(matlista(i))
            Next
            Me.Combo5.Items.Add(matlista(0))

            ' Setting Text to the placeholder can raise the SelectedValueChanged handlers below,
            ' which rebuild the later lists in turn.
            Me.Combo1.Text = vcadena00
            Me.Combo2.Text = vcadena00
            Me.Combo3.Text = vcadena00
            Me.Combo4.Text = vcadena00
            Me.Combo5.Text = vcadena00

        End If

        ' Same pattern as mode 1, with PK as a sixth real name and frase10 as the first preset.
        If vcadena3 = "modalidad_2" Then
            comboformatoini.Items.Clear()
            comboformatoini.Items.Add(frase10)
            comboformatoini.Items.Add(frase5)
            comboformatoini.Items.Add(frase6)
            comboformatoini.Items.Add(frase7)
            comboformatoini.Items.Add(frase8)
            comboformatoini.Items.Add(frase4)
            comboformatoini.SelectedIndex = 0

            vcadena00 = frase1
            vcadena11 = frase2
            vcadena22 = "X"
            vcadena33 = "Y"
            vcadena44 = "Z"
            vcadena55 = frase3
            vcadena66 = "PK"

            matlista(0) = vcadena00
            matlista(1) = vcadena11
            matlista(2) = vcadena22
            matlista(3) = vcadena33
            matlista(4) = vcadena44
            matlista(5) = vcadena55
            matlista(6) = vcadena66

            Me.Combo1.Items.Clear()
            For i = 1 To 6
                Me.Combo1.Items.Add(matlista(i))
            Next
            Me.Combo1.Items.Add(matlista(0))

            Me.Combo2.Items.Clear()
            For i = 1 To 6
                Me.Combo2.Items.Add(matlista(i))
            Next
            Me.Combo2.Items.Add(matlista(0))

            Me.Combo3.Items.Clear()
            For i = 1 To 6
                Me.Combo3.Items.Add(matlista(i))
            Next
            Me.Combo3.Items.Add(matlista(0))

            Me.Combo4.Items.Clear()
            For i = 1 To 6
                Me.Combo4.Items.Add(matlista(i))
            Next
            Me.Combo4.Items.Add(matlista(0))

            Me.Combo5.Items.Clear()
            For i = 1 To 6
                Me.Combo5.Items.Add(matlista(i))
            Next
            Me.Combo5.Items.Add(matlista(0))

            Me.Combo1.Text = vcadena00
            Me.Combo2.Text = vcadena00
            Me.Combo3.Text = vcadena00
            Me.Combo4.Text = vcadena00
            Me.Combo5.Text = vcadena00

        End If

        ' Same pattern again, with PK and D as names 6 and 7 and frase11 offered before frase4.
        If vcadena3 = "modalidad_3" Then
            comboformatoini.Items.Clear()
            comboformatoini.Items.Add(frase5)
            comboformatoini.Items.Add(frase6)
            comboformatoini.Items.Add(frase7)
            comboformatoini.Items.Add(frase8)
            comboformatoini.Items.Add(frase11)
            comboformatoini.Items.Add(frase4)
            comboformatoini.SelectedIndex = 0

            vcadena00 = frase1
            vcadena11 = frase2
            vcadena22 = "X"
            vcadena33 = "Y"
            vcadena44 = "Z"
            vcadena55 = frase3
            vcadena66 = "PK"
            vcadena77 = "D"

            matlista(0) = vcadena00
            matlista(1) = vcadena11
            matlista(2) = vcadena22
            matlista(3) = vcadena33
            matlista(4) = vcadena44
            matlista(5) = vcadena55
            matlista(6) = vcadena66
            matlista(7) = vcadena77

            Me.Combo1.Items.Clear()
            For i = 1 To 7
                Me.Combo1.Items.Add(matlista(i))
            Next
            Me.Combo1.Items.Add(matlista(0))

            Me.Combo2.Items.Clear()
            For i = 1 To 7
                Me.Combo2.Items.Add(matlista(i))
            Next
            Me.Combo2.Items.Add(matlista(0))

            Me.Combo3.Items.Clear()
            For i = 1 To 7
                Me.Combo3.Items.Add(matlista(i))
            Next
            Me.Combo3.Items.Add(matlista(0))

            Me.Combo4.Items.Clear()
            For i = 1 To 7
                Me.Combo4.Items.Add(matlista(i))
            Next
            Me.Combo4.Items.Add(matlista(0))

            Me.Combo5.Items.Clear()
            For i = 1 To 7
                Me.Combo5.Items.Add(matlista(i))
            Next
            Me.Combo5.Items.Add(matlista(0))

            Me.Combo1.Text = vcadena00
            Me.Combo2.Text = vcadena00
            Me.Combo3.Text = vcadena00
            Me.Combo4.Text = vcadena00
            Me.Combo5.Text = vcadena00

        End If

        ' With an "si_" prefix the row count is fixed at 1 and the grid, Numeric and Label8 are
        ' locked; the text after the prefix goes into discount.
        If Mid(vcadena2, 1, 3) = "si_" Then
            discount = Val(Mid(vcadena2, 4, Len(vcadena2) - 3))
            ' The colour is changed before Numeric is set, so if that change raises
            ' Numeric_ValueChanged, the rows are repainted gray with row 0 darkened.
            colorfondogrid1 = Color.LightGray
            Me.Numeric.Value = 1
            Me.Label8.Enabled = False
            Me.Numeric.Enabled = False
            Me.grid1.Enabled = False
        End If

        Exit Sub

' Every failure marks the dialog as abandoned through finalizar. For error number 9 the form only
' shows frase12 and stays open; for any other error it shows the error text and hides and closes
' itself.
LOAD_ERR:
        Dim errores As Int32
        Dim nomerr2 As String
        errores = Err.Number
        nomerr2 = Err.Description
        ' nf is nonzero once FreeFile has run, so this releases the file handle when the error
        ' came after a file was opened.
        If nf <> 0 Then FileClose(nf)
        If errores = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        If errores <> 9 Then
            mensaje(nomerr2, "A", frase0, respuesta)
            finalizar = True
            Me.Hide()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each preset writes a fixed order of five column names into tipodatosal(1) to (5): frase5 and
    ''' frase6 start with frase2 and differ by swapping X and Y, frase7 and frase8 end with frase1,
    ''' and frase10 and frase11 fill two slots and blank the rest. If no branch matches, tipodatosal
    ''' keeps what it held before.
    ''' </summary>
    Private Sub aceptar_Click(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles aceptar.Click

        If comboformatoini.Text = frase5 Then
            tipodatosal(1) = frase2
            tipodatosal(2) = "X"
            tipodatosal(3) = "Y"
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase6 Then
            tipodatosal(1) = frase2
            tipodatosal(2) = "Y"
            tipodatosal(3) = "X"
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"
        End If
        If comboformatoini.Text = frase7 Then
            tipodatosal(1) = "X"
            tipodatosal(2) = "Y"
            tipodatosal(3) = "Z"
            tipodatosal(4) = "extraCodic"
            tipodatosal(5) = frase1
        End If
        If comboformatoini.Text = frase8 Then
            tipodatosal(1) = "Y"
            tipodatosal(2) = "X"
            tipodatosal(3) = "Z"
            tipodatosal(4) = "extraCodic"
            tipodatosal(5) = frase1
        End If

        If comboformatoini.Text = frase10 Then
            tipodatosal(1) = "PK"
            tipodatosal(2) = "Z"
            tipodatosal(3) = ""
            tipodatosal(4) = ""
            tipodatosal(5) = ""
        End If
        If comboformatoini.Text = frase11 Then
            tipodatosal(1) = "PK"
            tipodatosal(2) = "D"
            tipodatosal(3) = ""
            tipodatosal(4) = ""
            tipodatosal(5) = ""
        End If
        ' The custom layout copies the combos in order; a combo left on the placeholder passes
        ' vcadena00 as that column's name.
        If comboformatoini.Text = frase4 Then
            tipodatosal(1) = Trim(Combo1.Text)
            tipodatosal(2) = Trim(Combo2.Text)
            tipodatosal(3) = Trim(Combo3.Text)
            tipodatosal(4) = Trim(Combo4.Text)
            tipodatosal(5) = Trim(Combo5.Text)
        End If

        ' vcadena2 and vcadena3 are reused for output: on entry they carried the flag and the
        ' mode, on exit the separator word and the row count.
        If opcionespa.Checked Then
            vcadena2 = "espacios"
        End If
        If opcioncoma.Checked Then
            vcadena2 = "comas"
        End If
        If opciontab.Checked Then
            vcadena2 = "tab"
        End If

        ' Str puts a leading space before a non-negative number and Trim drops it, so a count of 2
        ' is stored as "2".
        vcadena3 = Trim(Str(Numeric.Value))

        ' Hiding rather than closing keeps the form alive and skips the FormClosed handler, so
        ' finalizar stays False for the caller.
        finalizar = False
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cancelar.Click

        ' finalizar True tells the caller the dialog was cancelled; the form is only hidden.
        finalizar = True
        Me.Hide()
    End Sub

    Private Sub comboformatoini_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles comboformatoini.SelectedIndexChanged

        ' Only the user-defined layout enables the per-column combos; every preset disables them
        ' again.
        If Trim(comboformatoini.Text) = frase4 Then
            grupodefinicion.Enabled = True
        Else
            grupodefinicion.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds Combo2 from Combo1's list without the name just chosen, so one column name cannot
    ''' be used twice. For example, with Combo1 on X in mode 1, Combo2 gets frase2, Y, Z, frase3 and
    ''' frase1.
    ''' </summary>
    Private Sub Combo1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.SelectedValueChanged
        Dim i As Integer
        Dim total As Integer
        Dim actu As String
        Dim titem As String

        total = Combo1.Items.Count
        actu = Combo1.Text

        Combo2.Items.Clear()

        For i = 0 To total - 1
            titem = Combo1.Items.Item(i)
            ' The placeholder vcadena00 is never removed: choosing it copies the whole list, and
            ' it stays in every later list, so several columns can be left unassigned.
            If actu = vcadena00 Or titem <> actu Then
                Combo2.Items.Add(titem)
            End If
        Next

        ' Choosing again in Combo1 resets every later combo to the placeholder, so the user must
        ' reselect from Combo2 onward.
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00

    End Sub

    ''' <summary>
    ''' Same cascade one step down: Combo3 gets Combo2's list less its choice, which is already
    ''' missing Combo1's choice.
    ''' </summary>
    Private Sub Combo2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.SelectedValueChanged
        Dim i As Integer
        Dim total As Integer
        Dim actu As String
        Dim titem As String

        total = Combo2.Items.Count
        actu = Combo2.Text

        Combo3.Items.Clear()

        For i = 0 To total - 1
            titem = Combo2.Items.Item(i)
            If actu = vcadena00 Or titem <> actu Then
                Combo3.Items.Add(titem)
            End If
        Next

        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00

    End Sub

    ''' <summary>
    ''' Same cascade into Combo4, which then lacks every name chosen in Combo1 to Combo3.
    ''' </summary>
    Private Sub Combo3_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo3.SelectedValueChanged
        Dim i As Integer
        Dim total As Integer
        Dim actu As String
        Dim titem As String

        total = Combo3.Items.Count
        actu = Combo3.Text

        Combo4.Items.Clear()

        For i = 0 To total - 1
            titem = Combo3.Items.Item(i)
            If actu = vcadena00 Or titem <> actu Then
                Combo4.Items.Add(titem)
            End If
        Next

        Combo4.Text = vcadena00
        Combo5.Text = vcadena00

    End Sub

    ''' <summary>
    ''' Last step of the cascade; Combo5 offers only names not chosen in the four combos before it.
    ''' </summary>
    Private Sub Combo4_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo4.SelectedValueChanged
        Dim i As Integer
        Dim total As Integer
        Dim actu As String
        Dim titem As String

        total = Combo4.Items.Count
        actu = Combo4.Text

        Combo5.Items.Clear()

        For i = 0 To total - 1
            titem = Combo4.Items.Item(i)
            If actu = vcadena00 Or titem <> actu Then
                Combo5.Items.Add(titem)
            End If
        Next

        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Leaving the button restores the image picked in Load from formatover and the white text.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        Me.aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.aceptar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' While the pointer is over the button, it shows the boto_2 image with dark red text.
    ''' </summary>
    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        Me.aceptar.BackgroundImage = My.Resources.boto_2
        Me.aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        Me.cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        Me.cancelar.BackgroundImage = My.Resources.boto_2
        Me.cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The separator options only change text colour on hover: orange over the option, white when
    ''' the pointer leaves.
    ''' </summary>
    Private Sub opcionespa_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opcionespa.MouseLeave
        Me.opcionespa.ForeColor = Color.White
    End Sub

    Private Sub opcionespa_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcionespa.MouseMove
        Me.opcionespa.ForeColor = Color.Orange
    End Sub

    Private Sub opcioncoma_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opcioncoma.MouseLeave
        Me.opcioncoma.ForeColor = Color.White
    End Sub

    Private Sub opcioncoma_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcioncoma.MouseMove
        Me.opcioncoma.ForeColor = Color.Orange
    End Sub

    Private Sub opciontab_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opciontab.MouseLeave
        Me.opciontab.ForeColor = Color.White
    End Sub

    Private Sub opciontab_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opciontab.MouseMove
        Me.opciontab.ForeColor = Color.Orange
    End Sub

    ''' <summary>
    ''' Repaints all rows in the base colour, then darkens the first Numeric.Value rows; for
    ''' example, a value of 3 darkens rows 0 to 2 and leaves rows 3 to 7 in colorfondogrid1.
    ''' </summary>
    Private Sub Numeric_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Numeric.ValueChanged
        Dim i As Integer

        If Numeric.Value = 0 Then

            For i = 0 To grid1.RowCount - 1
                grid1.Item(0, i).Style.BackColor = colorfondogrid1
            Next

        End If

        If Numeric.Value <> 0 Then
            For i = 0 To grid1.RowCount - 1
                grid1.Item(0, i).Style.BackColor = colorfondogrid1
            Next

            For i = 0 To Numeric.Value - 1
                grid1.Item(0, i).Style.BackColor = Color.DarkGray
            Next

        End If

    End Sub
End Class
