''' <summary>
''' Shows two columns of numeric values, ending in 1 and 2, side by side with an error message,
''' highlights in red the pair of fields that the caller's code points to, and returns the user's
''' choice. All inputs come from shared variables set before the form opens: the values, the message
''' text vcadena1, the highlight code vcadena2, formatover and colorfons. Each of the three buttons
''' stores a word in the shared ssrespuesta and closes the form, so the caller reads that variable
''' once the form is gone. Hovering a button swaps its image and text colour, and leaving restores
''' the image chosen at load.
''' </summary>
Public Class formerrores_alza
    ''' <summary>
    ''' Resource name for the normal button image, set in Load and reused by every MouseLeave
    ''' handler, so it is only meaningful once Load has run.
    ''' </summary>
    Dim aaboton As String
    Private Sub formerrores_alza_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim colorfon1 As System.Drawing.Color
        ' Only formatover values 1 and 2 pick an image name here.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        Me.continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.recalcular.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        ' Each caption is looked up by the section "Err_alzado" plus the control's name as the
        ' key.
        Me.Text = leeretiqueta("Err_alzado", "me")
        Me.Label3.Text = leeretiqueta("Err_alzado", "Label3")
        Me.Label1.Text = leeretiqueta("Err_alzado", "Label1")
        Me.Label13.Text = leeretiqueta("Err_alzado", "Label13")
        Me.Label14.Text = leeretiqueta("Err_alzado", "Label14")
        Me.Label16.Text = leeretiqueta("Err_alzado", "Label16")
        Me.Label17.Text = leeretiqueta("Err_alzado", "Label17")
        Me.Label2.Text = leeretiqueta("Err_alzado", "Label2")
        Me.continuar.Text = leeretiqueta("Err_alzado", "continuar")
        Me.cancelar.Text = leeretiqueta("Err_alzado", "cancelar")
        ' Every field that a highlight code can mark starts blue, so after the checks below only
        ' the fields for the current code end up red.
        Me.textpkfintram1.ForeColor = System.Drawing.Color.Blue
        Me.textpkinitram2.ForeColor = System.Drawing.Color.Blue
        Me.textpk1.ForeColor = System.Drawing.Color.Blue
        Me.textpk2.ForeColor = System.Drawing.Color.Blue
        Me.textpkfintram1.ForeColor = System.Drawing.Color.Blue
        Me.textpsale1.ForeColor = System.Drawing.Color.Blue
        Me.textpentra2.ForeColor = System.Drawing.Color.Blue
        Me.textcota2.ForeColor = System.Drawing.Color.Blue
        ' "###0.0000" always gives four decimals and at least one integer digit, with no grouping:
        ' 1234.5 becomes "1234.5000" and 0.25 becomes "0.2500".
        Me.textpk1.Text = Format(valpk1, "###0.0000")
        Me.textcota1.Text = Format(valcota1, "###0.0000")
        Me.textkv1.Text = Format(valkv1, "###0.0000")
        Me.textlong1.Text = Format(vallongi1, "###0.0000")
        Me.textpentra1.Text = Format(valpendientra1, "###0.0000")
        Me.textpsale1.Text = Format(valpendisal1, "###0.0000")
        Me.textpkinitram1.Text = Format(valpkinitram1, "###0.0000")
        Me.textpkfintram1.Text = Format(valpkfintram1, "###0.0000")
        Me.textpk2.Text = Format(valpk2, "###0.0000")
        Me.textcota2.Text = Format(valcota2, "###0.0000")
        Me.textkv2.Text = Format(valkv2, "###0.0000")
        Me.textlong2.Text = Format(vallongi2, "###0.0000")
        Me.textpentra2.Text = Format(valpendientra2, "###0.0000")
        Me.textpsale2.Text = Format(valpendisal2, "###0.0000")
        Me.textpkinitram2.Text = Format(valpkinitram2, "###0.0000")
        Me.textpkfintram2.Text = Format(valpkfintram2, "###0.0000")

        ' vcadena2 is compared as a string: "1" marks textpkfintram1 and textpkinitram2, "2" both
        ' pk fields, "3" textpkfintram1 and textpk2, "4" textpsale1 and textpentra2, and "5" only
        ' textcota2. Any other value leaves every field blue.
        Me.texterror.Text = vcadena1
        If vcadena2 = "1" Then
            Me.textpkfintram1.ForeColor = System.Drawing.Color.Red
            Me.textpkinitram2.ForeColor = System.Drawing.Color.Red
        End If
        If vcadena2 = "2" Then
            Me.textpk1.ForeColor = System.Drawing.Color.Red
            Me.textpk2.ForeColor = System.Drawing.Color.Red
        End If
        If vcadena2 = "3" Then
            Me.textpkfintram1.ForeColor = System.Drawing.Color.Red
            Me.textpk2.ForeColor = System.Drawing.Color.Red
        End If
        If vcadena2 = "4" Then
            Me.textpsale1.ForeColor = System.Drawing.Color.Red
            Me.textpentra2.ForeColor = System.Drawing.Color.Red
        End If
        If vcadena2 = "5" Then
            Me.textcota2.ForeColor = System.Drawing.Color.Red
        End If
    End Sub
    Private Sub continuar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles continuar.Click
        ' Each button writes a different word to ssrespuesta before closing. That word is the only
        ' result the caller gets back.
        ssrespuesta = "continuar"
        Me.Close()
    End Sub
    Private Sub recalcular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles recalcular.Click
        ' The "recalcular" answer is returned the same way as the other two.
        ssrespuesta = "recalcular"
        Me.Close()
    End Sub
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ssrespuesta = "cancelar"
        Me.Close()
    End Sub
    Private Sub continuar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles continuar.MouseLeave
        Dim colorfon1 As System.Drawing.Color
        ' Restores the image chosen in Load and white text, undoing the hover look set in
        ' MouseMove.
        Me.continuar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.continuar.ForeColor = System.Drawing.Color.White
    End Sub
    Private Sub continuar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles continuar.MouseMove
        Dim colorfon As System.Drawing.Color
        ' MouseMove fires repeatedly while the pointer is over the button, so this hover image is
        ' reassigned on every movement until MouseLeave resets it.
        Me.continuar.BackgroundImage = My.Resources.boto_2
        Me.continuar.ForeColor = System.Drawing.Color.DarkRed
    End Sub
    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        Dim colorfon1 As System.Drawing.Color
        Me.cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.cancelar.ForeColor = System.Drawing.Color.White
    End Sub
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        Dim colorfon As System.Drawing.Color
        Me.cancelar.BackgroundImage = My.Resources.boto_2
        Me.cancelar.ForeColor = System.Drawing.Color.DarkRed
    End Sub
    Private Sub formerrores_alza_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Moving over the bare form gives focus to Panel1, which takes focus away from whichever
        ' button held it.
        Me.Panel1.Focus()
    End Sub
    Private Sub recalcular_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles recalcular.MouseLeave
        Dim colorfon1 As System.Drawing.Color
        Me.recalcular.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.recalcular.ForeColor = System.Drawing.Color.White
    End Sub
    Private Sub recalcular_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles recalcular.MouseMove
        Dim colorfon As System.Drawing.Color
        ' The recalcular button gets the same hover image and dark red text as the other two
        ' buttons.
        Me.recalcular.BackgroundImage = My.Resources.boto_2
        Me.recalcular.ForeColor = System.Drawing.Color.DarkRed
    End Sub
End Class
