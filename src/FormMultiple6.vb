''' <summary>
''' Loads localized captions and phrases through leeretiqueta, then fills the output-format combo
''' according to which phrase vcadena2 matches, dropping some entries when vcadena1 equals frase17.
''' On accept it writes the chosen column layout into tipodatosal, the separator into tipalin(0),
''' the geodesic format into vcadena3 and the units flag into vcadena4. Both buttons only hide the
''' form, leaving these shared variables and finalizar (False after accept, True after cancel) as
''' the result. Choosing the frase12 entry opens FormMultiple7 modally, and accept then copies
''' vcadena11 through vcadena1111 instead of a fixed layout. Load must run first, because every
''' handler compares against the phrase fields it fills.
''' </summary>
Public Class FormMultiple6
    ''' <summary>
    ''' The phrases are both the combo items and the values compared against the combo text and
    ''' vcadena1/vcadena2, so an item and its test always use the same string.
    ''' </summary>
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
    Private frase21 As String
    Private frase22 As String
    Private matlista(10) As String
    ''' <summary>
    ''' Resource name of the normal button background, chosen from formatover in Load and restored
    ''' on mouse leave; it is left unset when formatover is neither 1 nor 2.
    ''' </summary>
    Private AAboton As String

    Private Sub FormMultiple6_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window from its frame goes through the cancel handler, so finalizar ends up
        ' True just as with the cancel button.
        Me.cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons

        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        ' Every caption is looked up under the section key "Multiple_6" with the control name as
        ' the entry key.
        Me.Text = leeretiqueta("Multiple_6", "me")
        aceptar.Text = leeretiqueta("Multiple_6", "aceptar")
        cancelar.Text = leeretiqueta("Multiple_6", "cancelar")

        Label56.Text = leeretiqueta("Multiple_6", "Label56")

        GroupBox2.Text = leeretiqueta("Multiple_6", "GroupBox2")
        opcionespasal.Text = leeretiqueta("Multiple_6", "opcionespasal")
        opcioncomasal.Text = leeretiqueta("Multiple_6", "opcioncomasal")
        opciontabsal.Text = leeretiqueta("Multiple_6", "opciontabsal")

        frase0 = leeretiqueta("Multiple_6", "frase0")
        frase1 = leeretiqueta("Multiple_6", "frase1")
        frase2 = leeretiqueta("Multiple_6", "frase2")
        frase3 = leeretiqueta("Multiple_6", "frase3")
        frase4 = leeretiqueta("Multiple_6", "frase4")
        frase5 = leeretiqueta("Multiple_6", "frase5")
        frase6 = leeretiqueta("Multiple_6", "frase6")
        frase7 = leeretiqueta("Multiple_6", "frase7")
        frase8 = leeretiqueta("Multiple_6", "frase8")
        frase9 = leeretiqueta("Multiple_6", "frase9")
        frase10 = leeretiqueta("Multiple_6", "frase10")
        frase11 = leeretiqueta("Multiple_6", "frase11")
        frase12 = leeretiqueta("Multiple_6", "frase12")
        frase13 = leeretiqueta("Multiple_6", "frase13")
        frase14 = leeretiqueta("Multiple_6", "frase14")
        frase15 = leeretiqueta("Multiple_6", "frase15")
        frase16 = leeretiqueta("Multiple_6", "frase16")
        frase17 = leeretiqueta("Multiple_6", "frase17")
        frase18 = leeretiqueta("Multiple_6", "frase18")
        frase19 = leeretiqueta("Multiple_6", "frase19")
        frase20 = leeretiqueta("Multiple_6", "frase20")
        frase21 = leeretiqueta("Multiple_6", "frase21")
        frase22 = leeretiqueta("Multiple_6", "frase22")

        ' Defaults are a space separator and units off and hidden; only the frase2 branch below
        ' makes the units box visible.
        opcionespasal.Checked = True
        CheckUnidades.Checked = False
        CheckUnidades.Visible = False


        ' Only vcadena2 is trimmed before comparing, so it must otherwise equal the phrase
        ' exactly. When vcadena1 equals frase17 the first entries are skipped: for frase1 the list
        ' becomes frase9, frase10, frase11, frase12 instead of seven items. If vcadena2 matches
        ' none of the three phrases, the combo keeps its existing items.
        If Trim(vcadena2) = frase1 Then
            comboformatofin.Items.Clear()
            If vcadena1 <> frase17 Then comboformatofin.Items.Add(frase18)
            If vcadena1 <> frase17 Then comboformatofin.Items.Add(frase19)
            If vcadena1 <> frase17 Then comboformatofin.Items.Add(frase20)
            comboformatofin.Items.Add(frase9)
            comboformatofin.Items.Add(frase10)
            comboformatofin.Items.Add(frase11)
            comboformatofin.Items.Add(frase12)
            ' Setting SelectedIndex raises SelectedIndexChanged, which opens FormMultiple7 only if
            ' the first item's text equals frase12; frase12 is added last in each list.
            comboformatofin.SelectedIndex = 0

            comboformgeodesicasal.Visible = False

        End If

        If Trim(vcadena2) = frase2 Then
            comboformatofin.Items.Clear()
            If vcadena1 <> frase17 Then comboformatofin.Items.Add(frase21)
            If vcadena1 <> frase17 Then comboformatofin.Items.Add(frase22)
            comboformatofin.Items.Add(frase13)
            comboformatofin.Items.Add(frase14)
            comboformatofin.Items.Add(frase12)
            comboformatofin.SelectedIndex = 0
            comboformgeodesicasal.Visible = True
            CheckUnidades.Visible = True
        End If


        If Trim(vcadena2) = frase3 Then
            comboformatofin.Items.Clear()
            comboformatofin.Items.Add(frase15)
            comboformatofin.Items.Add(frase16)
            comboformatofin.Items.Add(frase12)
            comboformatofin.SelectedIndex = 0
            comboformgeodesicasal.Visible = False
        End If

        ' A separate frase2 test fills the four geodesic formats; for any other vcadena2 value the
        ' Else branch disables that combo, including cases where it was already hidden above.
        If Trim(vcadena2) = frase2 Then
            comboformgeodesicasal.Items.Clear()
            comboformgeodesicasal.Items.Add("GG.GGGGGG")
            comboformgeodesicasal.Items.Add("GG.MMMMMM")
            comboformgeodesicasal.Items.Add("GG.MMSSSS")
            comboformgeodesicasal.Items.Add("GGMM.MMMM")
            comboformgeodesicasal.SelectedIndex = 0
            comboformgeodesicasal.Enabled = True
        Else
            comboformgeodesicasal.Enabled = False
        End If
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click

        Dim num As Integer
        Dim vacio As regisconfig = Nothing

        ' Slots 1 to 10 are cleared so a shorter layout leaves no old entries behind; slots 0 and
        ' 11 keep their previous values.
        For num = 1 To 10
            tipodatosal(num) = ""
        Next

        ' Each test compares the combo text exactly, and "vacio" marks an unused column. If two
        ' phrases were equal, the later matching block would overwrite the earlier one. Example:
        ' choosing frase9 gives frase5, X, Y, h, vacio.
        If comboformatofin.Text = frase9 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "X"
            tipodatosal(3) = "Y"
            tipodatosal(4) = "h"
            tipodatosal(5) = "vacio"
        End If

        If comboformatofin.Text = frase18 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "X"
            tipodatosal(3) = "Y"
            tipodatosal(4) = "Z"
            tipodatosal(5) = "vacio"
        End If

        ' These literal texts match only when a loaded phrase in the list is exactly this string,
        ' spaces included.
        If comboformatofin.Text = "X      Y      h" Then
            tipodatosal(1) = "X"
            tipodatosal(2) = "Y"
            tipodatosal(3) = "h"
            tipodatosal(4) = "vacio"
            tipodatosal(5) = "vacio"
        End If

        If comboformatofin.Text = "Y      X      h" Then
            tipodatosal(1) = "Y"
            tipodatosal(2) = "X"
            tipodatosal(3) = "h"
            tipodatosal(4) = "vacio"
            tipodatosal(5) = "vacio"
        End If

        If comboformatofin.Text = "X      Y      Z" Then
            tipodatosal(1) = "X"
            tipodatosal(2) = "Y"
            tipodatosal(3) = "Z"
            tipodatosal(4) = "vacio"
            tipodatosal(5) = "vacio"
        End If

        If comboformatofin.Text = "Y      X      Z" Then
            tipodatosal(1) = "Y"
            tipodatosal(2) = "X"
            tipodatosal(3) = "Z"
            tipodatosal(4) = "vacio"
            tipodatosal(5) = "vacio"
        End If

        ' The two ECEF layouts differ only in the order of X and Y, and both put frase4 in the
        ' fifth column.
        If comboformatofin.Text = frase15 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "X ECEF"
            tipodatosal(3) = "Y ECEF"
            tipodatosal(4) = "Z ECEF"
            tipodatosal(5) = frase4
        End If

        If comboformatofin.Text = frase16 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = "Y ECEF"
            tipodatosal(3) = "X ECEF"
            tipodatosal(4) = "Z ECEF"
            tipodatosal(5) = frase4
        End If

        If comboformatofin.Text = frase13 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase7
            tipodatosal(3) = frase8
            tipodatosal(4) = "h"
            tipodatosal(5) = frase4
        End If

        If comboformatofin.Text = frase14 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase8
            tipodatosal(3) = frase7
            tipodatosal(4) = "h"
            tipodatosal(5) = frase4
        End If

        If comboformatofin.Text = frase21 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase7
            tipodatosal(3) = frase8
            tipodatosal(4) = "Z"
            tipodatosal(5) = frase4
        End If

        If comboformatofin.Text = frase22 Then
            tipodatosal(1) = frase5
            tipodatosal(2) = frase8
            tipodatosal(3) = frase7
            tipodatosal(4) = "Z"
            tipodatosal(5) = frase4
        End If

        ' The custom layout copies the trimmed values vcadena11 to vcadena1111 into slots 1 to 11,
        ' the only branch that fills slots 6 and above.
        If comboformatofin.Text = frase12 Then
            tipodatosal(1) = Trim(vcadena11)
            tipodatosal(2) = Trim(vcadena22)
            tipodatosal(3) = Trim(vcadena33)
            tipodatosal(4) = Trim(vcadena44)
            tipodatosal(5) = Trim(vcadena55)
            tipodatosal(6) = Trim(vcadena66)
            tipodatosal(7) = Trim(vcadena77)
            tipodatosal(8) = Trim(vcadena88)
            tipodatosal(9) = Trim(vcadena99)
            tipodatosal(10) = Trim(vcadena1010)
            tipodatosal(11) = Trim(vcadena1111)
        End If

        ' If several options were somehow checked, the last matching test would win; with radio
        ' buttons in one group, exactly one applies.
        If opcionespasal.Checked = True Then tipalin(0) = "espacios"
        If opcioncomasal.Checked = True Then tipalin(0) = "comas"
        If opciontabsal.Checked = True Then tipalin(0) = "tab"

        ' The text is read even when the combo is disabled, so for frase1 and frase3 vcadena3
        ' holds whatever text that combo already shows.
        vcadena3 = Trim(comboformgeodesicasal.Text)

        ' The box can only be checked in the frase2 case, since it stays hidden otherwise.
        If CheckUnidades.Checked = False Then
            vcadena4 = ""
        Else
            vcadena4 = "unidadesSI"
        End If


        ' Hide rather than Close keeps this instance alive, and Load does not run again when the
        ' same instance is shown later, so the earlier selections stay in place.
        finalizar = False

        Me.Hide()


    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click

        ' Cancel leaves tipodatosal, tipalin, vcadena3 and vcadena4 as they were; only finalizar
        ' signals that the choice was abandoned.
        finalizar = True
        Me.Hide()

    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' Hovering swaps in the boto_2 image with dark red text; MouseLeave restores the skin
        ' named by AAboton with white text.
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    Private Sub comboformatofin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboformatofin.SelectedIndexChanged
        ' This also fires for SelectedIndex assignments made in Load, not only for choices the
        ' user makes.
        If Trim(comboformatofin.Text) = frase12 Then
            FormMultiple7.ShowDialog()
        End If
    End Sub
End Class
