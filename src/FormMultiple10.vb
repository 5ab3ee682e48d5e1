''' <summary>
''' Lets the user pick how the fields of the data are ordered and which separator splits them, then
''' returns the choice through shared variables rather than a return value. Load fills the captions
''' from leeretiqueta, builds a list of six field names, and loads five combos with that list,
''' putting the matlista(0) name last. Picking a name in one combo rebuilds the next combo without
''' that name and resets every later combo to the vcadena00 placeholder, so choices have to be made
''' from Combo1 onward. Accept writes tipodatosal(1..5) and vcadena2 and clears finalizar; cancel,
''' which also runs when the form closes, sets finalizar; both only hide the form.
''' </summary>
Public Class FormMultiple10

    Private frase0 As String
    Private frase1 As String
    Private frase2 As String
    Private frase3 As String
    Private frase4 As String
    Private frase5 As String
    Private frase6 As String
    Private frase7 As String
    Private frase8 As String
    Private frase9 As String
    Private frase10 As String
    Private frase11 As String
    Private frase12 As String
    Private frase13 As String
    Private frase14 As String
    Private frase15 As String
    Private frase16 As String
    Private frase17 As String
    Private frase18 As String
    Private frase19 As String
    Private frase20 As String

    ''' <summary>
    ''' Seven slots (0 to 6), but Load fills only 0 to 5, so index 6 stays Nothing and is never
    ''' added to a combo.
    ''' </summary>
    Private matlista(6) As String
    Private tienegrado, tienemin, tieneseg As Boolean

    ''' <summary>
    ''' Resource name of the normal button background, chosen in Load from formatover; the
    ''' MouseLeave handlers reuse it to undo the hover image.
    ''' </summary>
    Private aaboton As String

    Private Sub FormMultiple10_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window runs the cancel path, so closing from the title bar leaves finalizar
        ' True, exactly as pressing cancel does.
        cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dato As regisconfig
        Dim i, j As Integer
        Dim aaa, bbb As String
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        Me.Text = leeretiqueta("Multiple_10", "me")

        grupodefinicion.Text = leeretiqueta("Multiple_10", "grupodefinicion")
        GroupBox2.Text = leeretiqueta("Multiple_10", "GroupBox2")
        opcionespa.Text = leeretiqueta("Multiple_10", "opcionespa")
        opcioncoma.Text = leeretiqueta("Multiple_10", "opcioncoma")
        opciontab.Text = leeretiqueta("Multiple_10", "opciontab")
        aceptar.Text = leeretiqueta("Multiple_10", "aceptar")
        cancelar.Text = leeretiqueta("Multiple_10", "cancelar")

        Label17.Text = leeretiqueta("Multiple_10", "Label17")

        frase0 = leeretiqueta("Multiple_10", "frase0")
        frase1 = leeretiqueta("Multiple_10", "frase1")
        frase2 = leeretiqueta("Multiple_10", "frase2")
        frase3 = leeretiqueta("Multiple_10", "frase3")
        frase4 = leeretiqueta("Multiple_10", "frase4")
        frase5 = leeretiqueta("Multiple_10", "frase5")
        frase6 = leeretiqueta("Multiple_10", "frase6")
        frase7 = leeretiqueta("Multiple_10", "frase7")
        frase8 = leeretiqueta("Multiple_10", "frase8")
        frase9 = leeretiqueta("Multiple_10", "frase9")

        ' Defaults: the space separator is on and the custom order group is locked, which matches
        ' the format combo starting at index 0 (frase5, the preset order).
        opcionespa.Checked = True
        grupodefinicion.Enabled = False

        aaa = Trim(vcadena1)
        comboformatoini.Items.Clear()
        comboformatoini.Items.Add(frase5)
        comboformatoini.Items.Add(frase4)
        ' Setting SelectedIndex raises SelectedIndexChanged, which locks or unlocks
        ' grupodefinicion according to the selected text.
        comboformatoini.SelectedIndex = 0
        ' vcadena00 (frase1) is the "not assigned" placeholder; the cascade handlers compare
        ' against it and reset combos to it.
        vcadena00 = frase1
        vcadena11 = frase2
        vcadena22 = "X"
        vcadena33 = "Y"
        vcadena44 = "Z"
        vcadena55 = frase3
        'aqui configuro en su orden los nombres q componen los datos :        
        matlista(0) = vcadena00
        matlista(1) = vcadena11
        matlista(2) = vcadena22
        matlista(3) = vcadena33
        matlista(4) = vcadena44
        matlista(5) = vcadena55
        'configuro los combobox con el orden de los nombres :
        Combo1.Items.Clear()
        ' Items 1 to 5 go first and item 0 last, so each combo lists frase2, X, Y, Z, frase3,
        ' frase1.
        For i = 1 To 5 Step 1
            Combo1.Items.Add(matlista(i))
        Next
        Combo1.Items.Add(matlista(0))
        Combo2.Items.Clear()
        For i = 1 To 5 Step 1
            Combo2.Items.Add(matlista(i))
        Next
        Combo2.Items.Add(matlista(0))
        Combo3.Items.Clear()
        For i = 1 To 5 Step 1
            Combo3.Items.Add(matlista(i))
        Next
        Combo3.Items.Add(matlista(0))
        Combo4.Items.Clear()
        For i = 1 To 5 Step 1
            Combo4.Items.Add(matlista(i))
        Next
        Combo4.Items.Add(matlista(0))
        Combo5.Items.Clear()
        For i = 1 To 5 Step 1
            Combo5.Items.Add(matlista(i))
        Next
        Combo5.Items.Add(matlista(0))
        Combo1.Text = vcadena00
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00

    End Sub

    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' Preset order: the combos are ignored and a fixed order frase2, X, Y, Z, "extraCodic" is
        ' written; tipodatosal(0) is never set here.
        If comboformatoini.Text = frase5 Then
            tipodatosal(1) = frase2
            tipodatosal(2) = "X"
            tipodatosal(3) = "Y"
            tipodatosal(4) = "Z"
            tipodatosal(5) = "extraCodic"
        End If
        ' Custom order copies the five combo texts trimmed; a combo left at the vcadena00
        ' placeholder passes that placeholder through as a field name.
        If comboformatoini.Text = frase4 Then
            tipodatosal(1) = Trim(Combo1.Text)
            tipodatosal(2) = Trim(Combo2.Text)
            tipodatosal(3) = Trim(Combo3.Text)
            tipodatosal(4) = Trim(Combo4.Text)
            tipodatosal(5) = Trim(Combo5.Text)
        End If

        ' The three radio buttons are mutually exclusive, so exactly one of these branches stores
        ' its word in vcadena2.
        If opcionespa.Checked = True Then
            vcadena2 = "espacios"
        End If
        If opcioncoma.Checked = True Then
            vcadena2 = "comas"
        End If
        If opciontab.Checked = True Then
            vcadena2 = "tab"
        End If
        ' False tells the caller the dialog was accepted; hiding instead of closing keeps the
        ' instance and its selections for later use.
        finalizar = False
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        finalizar = True
        Me.Hide()
    End Sub

    Private Sub comboformatoini_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboformatoini.SelectedIndexChanged
        ' Only the frase4 choice unlocks the manual order combos; any other text, including
        ' frase5, keeps them locked.
        If Trim(comboformatoini.Text) = frase4 Then
            grupodefinicion.Enabled = True
        Else
            grupodefinicion.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds Combo2 from Combo1's items minus the name chosen in Combo1; if Combo1 holds the
    ''' placeholder, every item is copied. Example: Combo1 = "X" gives Combo2 frase2, Y, Z, frase3,
    ''' frase1. Later combos are then reset to the placeholder so no stale choice survives.
    ''' </summary>
    Private Sub Combo1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.SelectedValueChanged

        Dim i, nitems As Integer
        Dim vacadena, vfcadena As String
        nitems = Combo1.Items.Count()
        vacadena = Combo1.Text
        Combo2.Items.Clear()
        For i = 0 To nitems - 1 Step 1
            vfcadena = Combo1.Items(i)
            ' When vacadena is the placeholder, the first test keeps every item, including the
            ' placeholder itself.
            If vacadena = vcadena00 Or vfcadena <> vacadena Then
                Combo2.Items.Add(vfcadena)
            End If
        Next
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Same filter one step down, reading from Combo2's already filtered list, so exclusions
    ''' accumulate: Combo1 = "X" and Combo2 = "Y" leave Combo3 with frase2, Z, frase3, frase1.
    ''' </summary>
    Private Sub Combo2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.SelectedValueChanged
        Dim i, nitems As Integer
        Dim vacadena, vfcadena As String
        nitems = Combo2.Items.Count()
        vacadena = Combo2.Text
        Combo3.Items.Clear()
        For i = 0 To nitems - 1 Step 1
            vfcadena = Combo2.Items(i)
            If vacadena = vcadena00 Or vfcadena <> vacadena Then
                Combo3.Items.Add(vfcadena)
            End If
        Next
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Rebuilds Combo4 from Combo3's list minus Combo3's choice and resets Combo4 and Combo5.
    ''' </summary>
    Private Sub Combo3_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo3.SelectedValueChanged
        Dim i, nitems As Integer
        Dim vacadena, vfcadena As String
        nitems = Combo3.Items.Count()
        vacadena = Combo3.Text
        Combo4.Items.Clear()
        For i = 0 To nitems - 1 Step 1
            vfcadena = Combo3.Items(i)
            If vacadena = vcadena00 Or vfcadena <> vacadena Then
                Combo4.Items.Add(vfcadena)
            End If
        Next
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Last step of the cascade: Combo5 gets Combo4's list minus Combo4's choice, so Combo5 is left
    ''' with the names no earlier combo took, plus the placeholder.
    ''' </summary>
    Private Sub Combo4_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo4.SelectedValueChanged
        Dim i, nitems As Integer
        Dim vacadena, vfcadena As String
        nitems = Combo4.Items.Count()
        vacadena = Combo4.Text
        Combo5.Items.Clear()
        For i = 0 To nitems - 1 Step 1
            vfcadena = Combo4.Items(i)
            If vacadena = vcadena00 Or vfcadena <> vacadena Then
                Combo5.Items.Add(vfcadena)
            End If
        Next
        Combo5.Text = vcadena00
    End Sub

    ''' <summary>
    ''' Hover feedback: MouseMove swaps in the boto_2 image with dark red text, and MouseLeave
    ''' restores the aaboton image and white text.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Same hover swap for the cancel button, sharing the aaboton image chosen in Load.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Separator options turn orange while the pointer moves over them and white when it leaves.
    ''' </summary>
    Private Sub opcionespa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcionespa.MouseLeave
        opcionespa.ForeColor = Color.White
    End Sub
    Private Sub opcionespa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcionespa.MouseMove
        opcionespa.ForeColor = Color.Orange
    End Sub

    Private Sub opcioncoma_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcioncoma.MouseLeave
        opcioncoma.ForeColor = Color.White
    End Sub
    Private Sub opcioncoma_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcioncoma.MouseMove
        opcioncoma.ForeColor = Color.Orange
    End Sub

    Private Sub opciontab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opciontab.MouseLeave
        opciontab.ForeColor = Color.White
    End Sub
    Private Sub opciontab_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opciontab.MouseMove
        opciontab.ForeColor = Color.Orange
    End Sub
End Class
