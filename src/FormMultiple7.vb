''' <summary>
''' Lets the user assign a column label to each of up to eleven positions in order, with the label
''' set chosen from the shared values vcadena2 and vcadena1. On load it writes a label set into the
''' shared vcadena00–vcadena1111, copies them into matlista, and fills Combo1–Combo10 with entries
''' 1..max followed by entry 0, which is the placeholder shown by default. Each ComboN's
''' SelectedValueChanged handler rebuilds ComboN+1 from ComboN's own items minus the one just
''' chosen, and resets every later combo to the placeholder. As a result, a label picked higher in
''' the chain is no longer offered further down. Accepting writes the eleven trimmed choices back
''' into vcadena11–vcadena1111 and sets finalizar to False. Cancelling sets finalizar to True, and
''' both buttons only hide the form.
''' </summary>
Public Class FormMultiple7
    ''' <summary>
    ''' matlista has twelve slots, indexes 0 to 11, one for each shared vcadena value: slot 0 is the
    ''' placeholder and slots 1..max are the selectable labels. The frase strings are localized
    ''' texts read on load, and AAboton is the resource name of the normal button image, which the
    ''' MouseLeave handlers reuse.
    ''' </summary>
    Dim matlista(11), frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8, frase9, frase10, frase11, AAboton As String

    Private Sub FormMultiple7_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The button image depends on formatover. If it is neither 1 nor 2, AAboton keeps its
        ' previous value.
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        Me.aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        Me.Text = leeretiqueta("Multiple_7", "me")
        Me.GroupBox1.Text = leeretiqueta("Multiple_7", "GroupBox1")
        Me.aceptar.Text = leeretiqueta("Multiple_7", "aceptar")
        Me.cancelar.Text = leeretiqueta("Multiple_7", "cancelar")
        frase1 = leeretiqueta("Multiple_7", "frase1")
        frase2 = leeretiqueta("Multiple_7", "frase2")
        frase3 = leeretiqueta("Multiple_7", "frase3")
        frase4 = leeretiqueta("Multiple_7", "frase4")
        frase5 = leeretiqueta("Multiple_7", "frase5")
        frase6 = leeretiqueta("Multiple_7", "frase6")
        frase7 = leeretiqueta("Multiple_7", "frase7")
        frase8 = leeretiqueta("Multiple_7", "frase8")
        frase9 = leeretiqueta("Multiple_7", "frase9")
        frase10 = leeretiqueta("Multiple_7", "frase10")
        frase11 = leeretiqueta("Multiple_7", "frase11")

        ' The three label sets are told apart by comparing the trimmed vcadena2 with frase9,
        ' frase10 and frase11. If none of them matches, the Enabled states set in the designer are
        ' left as they are.
        If Trim(vcadena2) = frase9 Then
            Combo1.Enabled = True
            Combo2.Enabled = True
            Combo3.Enabled = True
            Combo4.Enabled = True
            Combo5.Enabled = True
            Combo6.Enabled = True
            Combo7.Enabled = True
            Combo8.Enabled = True
            Combo9.Enabled = True
            Combo10.Enabled = True
            Combo11.Enabled = True
        End If
        ' With frase10 only Combo1–Combo7 stay active, which matches the largest label list of
        ' this mode, seven entries.
        If Trim(vcadena2) = frase10 Then
            Combo1.Enabled = True
            Combo2.Enabled = True
            Combo3.Enabled = True
            Combo4.Enabled = True
            Combo5.Enabled = True
            Combo6.Enabled = True
            Combo7.Enabled = True
            Combo8.Enabled = False
            Combo9.Enabled = False
            Combo10.Enabled = False
            Combo11.Enabled = False
        End If
        ' With frase11 Combo1–Combo4 are active.
        If Trim(vcadena2) = frase11 Then
            Combo1.Enabled = True
            Combo2.Enabled = True
            Combo3.Enabled = True
            Combo4.Enabled = True
            Combo5.Enabled = False
            Combo6.Enabled = False
            Combo7.Enabled = False
            Combo8.Enabled = False
            Combo9.Enabled = False
            Combo10.Enabled = False
            Combo11.Enabled = False
        End If

        ' max is the number of selectable labels, taken from slots 1..max of matlista. If vcadena2
        ' matches no set, max stays 0, and each combo then receives only the placeholder.
        Dim max As Integer = 0
        If Trim(vcadena2) = frase9 Then
            ' Within the frase9 and frase10 sets, whether vcadena1 equals frase1 decides between a
            ' longer list and a shorter one. The frase1 case drops "Z" and "N" in both sets.
            If Not vcadena1 = frase1 Then
                vcadena00 = frase2
                vcadena11 = frase3
                vcadena22 = "X"
                vcadena33 = "Y"
                vcadena44 = "h"
                vcadena55 = "Z"
                vcadena66 = "k"
                vcadena77 = "w"
                vcadena88 = "N"
                vcadena99 = frase4
                vcadena1010 = frase5
                vcadena1111 = frase6
                max = 11
            Else
                ' With frase1 there are nine labels: frase3, X, Y, h, k, w, frase4, frase5 and
                ' frase6. vcadena1010 and vcadena1111 are not rewritten here, but matlista(10) and
                ' matlista(11) lie beyond max and are never added.
                vcadena00 = frase2
                vcadena11 = frase3
                vcadena22 = "X"
                vcadena33 = "Y"
                vcadena44 = "h"
                vcadena55 = "k"
                vcadena66 = "w"
                vcadena77 = frase4
                vcadena88 = frase5
                vcadena99 = frase6
                max = 9
            End If
        End If
        If Trim(vcadena2) = frase10 Then
            If Not vcadena1 = frase1 Then
                vcadena00 = frase2
                vcadena11 = frase3
                vcadena22 = frase7
                vcadena33 = frase8
                vcadena44 = "h"
                vcadena55 = "Z"
                vcadena66 = "N"
                vcadena77 = frase6
                max = 7
            Else
                ' Worked case with frase10 and frase1: max = 5. Each combo lists frase3, frase7,
                ' frase8, "h", frase6, and then frase2 as the last entry.
                vcadena00 = frase2
                vcadena11 = frase3
                vcadena22 = frase7
                vcadena33 = frase8
                vcadena44 = "h"
                vcadena55 = frase6
                max = 5
            End If
        End If
        ' The frase11 set ignores vcadena1 and always gives five labels: frase3, the three ECEF
        ' axes and frase6.
        If Trim(vcadena2) = frase11 Then
            vcadena00 = frase2
            vcadena11 = frase3
            vcadena22 = "X ECEF"
            vcadena33 = "Y ECEF"
            vcadena44 = "Z ECEF"
            vcadena55 = frase6
            max = 5
        End If
        ' The copy happens after the branches above, so matlista reflects the label set just
        ' written. Slots above max may hold values left in the shared variables from an earlier
        ' use, but the loops below never read them.
        matlista(0) = vcadena00
        matlista(1) = vcadena11
        matlista(2) = vcadena22
        matlista(3) = vcadena33
        matlista(4) = vcadena44
        matlista(5) = vcadena55
        matlista(6) = vcadena66
        matlista(7) = vcadena77
        matlista(8) = vcadena88
        matlista(9) = vcadena99
        matlista(10) = vcadena1010
        matlista(11) = vcadena1111

        'Cargamos los ComboBox 
        Dim I As Integer
        ' Each combo is filled with labels 1..max and then slot 0 last, so the placeholder text is
        ' also an item that can be selected. Combo11 is not filled here and only gets items from
        ' Combo10_SelectedValueChanged.
        Combo1.Items.Clear()
        For I = 1 To max
            Combo1.Items.Add(matlista(I))
        Next
        Combo1.Items.Add(matlista(0))
        Combo2.Items.Clear()
        For I = 1 To max
            Combo2.Items.Add(matlista(I))
        Next
        Combo2.Items.Add(matlista(0))
        Combo3.Items.Clear()
        For I = 1 To max
            Combo3.Items.Add(matlista(I))
        Next
        Combo3.Items.Add(matlista(0))
        Combo4.Items.Clear()
        For I = 1 To max
            Combo4.Items.Add(matlista(I))
        Next
        Combo4.Items.Add(matlista(0))
        Combo5.Items.Clear()
        For I = 1 To max
            Combo5.Items.Add(matlista(I))
        Next
        Combo5.Items.Add(matlista(0))
        Combo6.Items.Clear()
        For I = 1 To max
            Combo6.Items.Add(matlista(I))
        Next
        Combo6.Items.Add(matlista(0))
        Combo7.Items.Clear()
        For I = 1 To max
            Combo7.Items.Add(matlista(I))
        Next
        Combo7.Items.Add(matlista(0))
        Combo8.Items.Clear()
        For I = 1 To max
            Combo8.Items.Add(matlista(I))
        Next
        Combo8.Items.Add(matlista(0))
        Combo9.Items.Clear()
        For I = 1 To max
            Combo9.Items.Add(matlista(I))
        Next
        Combo9.Items.Add(matlista(0))
        Combo10.Items.Clear()
        For I = 1 To max
            Combo10.Items.Add(matlista(I))
        Next
        Combo10.Items.Add(matlista(0))
        ' Every combo starts by showing the placeholder vcadena00, including Combo11, which has no
        ' items yet at this point.
        Combo1.Text = vcadena00
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
        Combo6.Text = vcadena00
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00


    End Sub

    Private Sub aceptar_Click(sender As Object, e As EventArgs) Handles aceptar.Click
        ' The choices go into vcadena11..vcadena1111, so Combo1's choice lands in vcadena11.
        ' vcadena00 keeps the placeholder text, which lets the caller see which positions were
        ' left unassigned.
        vcadena11 = Trim(Combo1.Text)
        vcadena22 = Trim(Combo2.Text)
        vcadena33 = Trim(Combo3.Text)
        vcadena44 = Trim(Combo4.Text)
        vcadena55 = Trim(Combo5.Text)
        vcadena66 = Trim(Combo6.Text)
        vcadena77 = Trim(Combo7.Text)
        vcadena88 = Trim(Combo8.Text)
        vcadena99 = Trim(Combo9.Text)
        vcadena1010 = Trim(Combo10.Text)
        vcadena1111 = Trim(Combo11.Text)
        ' finalizar = False tells the caller the selection was accepted. The form is only hidden,
        ' so its combo contents remain until the next Load.
        finalizar = False
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(sender As Object, e As EventArgs) Handles cancelar.Click
        ' Cancelling leaves the shared vcadena values exactly as Load set them, and only finalizar
        ' = True marks the result to be discarded.
        finalizar = True
        Me.Hide()
    End Sub

    Private Sub Combo1_Click(sender As Object, e As EventArgs) Handles Combo1.Click
        ' Clicking a combo selects its first item. That can raise SelectedValueChanged and so
        ' rebuild the next combo in the chain.
        Combo1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo2's items are derived from Combo1's current items rather than from matlista, so
    ''' exclusions accumulate along the chain. For example, with items A, B, C and the placeholder
    ''' P, choosing B leaves Combo2 with A, C, P, and choosing A there leaves Combo3 with C, P.
    ''' </summary>
    Private Sub Combo1_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo1.SelectedValueChanged
        Dim num As Integer = Combo1.Items.Count
        Dim texto1 As String = Combo1.Text
        Dim I As Integer
        Combo2.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo1.Items.Item(I)
            ' Choosing the placeholder removes nothing, and the whole list is passed on unchanged.
            ' Otherwise every entry except the chosen text is copied over, and the placeholder
            ' entry always survives.
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo2.Items.Add(Lista)
        Next
        ' All combos after this one are reset to the placeholder, because their earlier choices
        ' may no longer be valid once the list above them has changed.
        Combo2.Text = vcadena00
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
        Combo6.Text = vcadena00
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo2_Click(sender As Object, e As EventArgs) Handles Combo2.Click
        Combo2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same filtering as the Combo1 handler, one step further down the chain: Combo3 is rebuilt
    ''' from Combo2's items minus Combo2's choice.
    ''' </summary>
    Private Sub Combo2_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo2.SelectedValueChanged
        Dim num As Integer = Combo2.Items.Count
        Dim texto1 As String = Combo2.Text
        Dim I As Integer
        Combo3.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo2.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo3.Items.Add(Lista)
        Next
        Combo3.Text = vcadena00
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
        Combo6.Text = vcadena00
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo3_Click(sender As Object, e As EventArgs) Handles Combo3.Click
        Combo3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo4 is rebuilt from Combo3's items minus Combo3's choice, and Combo4–Combo11 are reset to
    ''' the placeholder.
    ''' </summary>
    Private Sub Combo3_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo3.SelectedValueChanged
        Dim num As Integer = Combo3.Items.Count
        Dim texto1 As String = Combo3.Text
        Dim I As Integer
        Combo4.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo3.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo4.Items.Add(Lista)
        Next
        Combo4.Text = vcadena00
        Combo5.Text = vcadena00
        Combo6.Text = vcadena00
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo4_Click(sender As Object, e As EventArgs) Handles Combo4.Click
        Combo4.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo5 is rebuilt from Combo4's items minus Combo4's choice, and the later combos are reset
    ''' to the placeholder.
    ''' </summary>
    Private Sub Combo4_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo4.SelectedValueChanged
        Dim num As Integer = Combo4.Items.Count
        Dim texto1 As String = Combo4.Text
        Dim I As Integer
        Combo5.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo4.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo5.Items.Add(Lista)
        Next
        Combo5.Text = vcadena00
        Combo6.Text = vcadena00
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo5_Click(sender As Object, e As EventArgs) Handles Combo5.Click
        Combo5.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo6 is rebuilt from Combo5's items minus Combo5's choice, and the later combos are reset
    ''' to the placeholder.
    ''' </summary>
    Private Sub Combo5_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo5.SelectedValueChanged
        Dim num As Integer = Combo5.Items.Count
        Dim texto1 As String = Combo5.Text
        Dim I As Integer
        Combo6.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo5.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo6.Items.Add(Lista)
        Next
        Combo6.Text = vcadena00
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo6_Click(sender As Object, e As EventArgs) Handles Combo6.Click
        Combo6.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo7 is rebuilt from Combo6's items minus Combo6's choice, and the later combos are reset
    ''' to the placeholder.
    ''' </summary>
    Private Sub Combo6_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo6.SelectedValueChanged
        Dim num As Integer = Combo6.Items.Count
        Dim texto1 As String = Combo6.Text
        Dim I As Integer
        Combo7.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo6.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo7.Items.Add(Lista)
        Next
        Combo7.Text = vcadena00
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo7_Click(sender As Object, e As EventArgs) Handles Combo7.Click
        Combo7.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo8 is rebuilt from Combo7's items minus Combo7's choice. In the frase10 and frase11
    ''' modes Combo8 is disabled but is still refilled.
    ''' </summary>
    Private Sub Combo7_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo7.SelectedValueChanged
        Dim num As Integer = Combo7.Items.Count
        Dim texto1 As String = Combo7.Text
        Dim I As Integer
        Combo8.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo7.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo8.Items.Add(Lista)
        Next
        Combo8.Text = vcadena00
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo8_Click(sender As Object, e As EventArgs) Handles Combo8.Click
        Combo8.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo9 is rebuilt from Combo8's items minus Combo8's choice, and the later combos are reset
    ''' to the placeholder.
    ''' </summary>
    Private Sub Combo8_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo8.SelectedValueChanged
        Dim num As Integer = Combo8.Items.Count
        Dim texto1 As String = Combo8.Text
        Dim I As Integer
        Combo9.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo8.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo9.Items.Add(Lista)
        Next
        Combo9.Text = vcadena00
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo9_Click(sender As Object, e As EventArgs) Handles Combo9.Click
        Combo9.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Combo10 is rebuilt from Combo9's items minus Combo9's choice, and Combo10 and Combo11 are
    ''' reset to the placeholder.
    ''' </summary>
    Private Sub Combo9_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo9.SelectedValueChanged
        Dim num As Integer = Combo9.Items.Count
        Dim texto1 As String = Combo9.Text
        Dim I As Integer
        Combo10.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo9.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo10.Items.Add(Lista)
        Next
        Combo10.Text = vcadena00
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo10_Click(sender As Object, e As EventArgs) Handles Combo10.Click
        Combo10.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' This handler is the only place Combo11 receives items. Until Combo10's selection changes,
    ''' Combo11 holds nothing but its placeholder text.
    ''' </summary>
    Private Sub Combo10_SelectedValueChanged(sender As Object, e As EventArgs) Handles Combo10.SelectedValueChanged
        Dim num As Integer = Combo10.Items.Count
        Dim texto1 As String = Combo10.Text
        Dim I As Integer
        Combo11.Items.Clear()
        For I = 0 To num - 1
            Dim Lista As String = Combo10.Items.Item(I)
            If texto1 = vcadena00 Or Not Lista = texto1 Then Combo11.Items.Add(Lista)
        Next
        Combo11.Text = vcadena00
    End Sub

    Private Sub Combo11_Click(sender As Object, e As EventArgs) Handles Combo11.Click
        ' Combo11 is the end of the chain, so it has a Click handler but no SelectedValueChanged
        ' handler.
        Combo11.SelectedIndex = 0
    End Sub

    Private Sub aceptar_MouseLeave(sender As Object, e As EventArgs) Handles aceptar.MouseLeave
        ' Leaving the button restores the image chosen on load from formatover and the white text.
        Me.aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' Hovering shows the boto_2 image with dark red text, whatever the value of formatover.
        Me.aceptar.BackgroundImage = My.Resources.boto_2
        Me.aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(sender As Object, e As EventArgs) Handles cancelar.MouseLeave
        ' Same restore as the aceptar handler: the load-time image and white text come back.
        Me.cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        ' Same hover look as aceptar: the boto_2 image with dark red text.
        Me.cancelar.BackgroundImage = My.Resources.boto_2
        Me.cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
