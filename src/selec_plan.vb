''' <summary>
''' Lists the plan (alignment) names the caller read into matnomplan(1 to contaplan) and returns the
''' chosen one in vcadena1; an empty string means cancelled.
''' </summary>
Public Class selec_plan

    ''' <summary>
    ''' Holds the resource name of the button image, chosen on load from formatover (1 or 2) and
    ''' used again when the pointer leaves either button. Any other formatover value leaves it
    ''' Nothing.
    ''' </summary>
    Dim aaboton As String

    Private Sub selec_plan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons

        Me.Text = leeretiqueta("selec_plan", "me")
        rotulo.Text = leeretiqueta("selec_plan", "rotulo")
        aceptar.Text = leeretiqueta("selec_plan", "aceptar")
        cancelar.Text = leeretiqueta("selec_plan", "cancelar")

        combobox1.Items.Clear()
        ' matnomplan is walked from index 1 up to contaplan; a count of 0 leaves the box without
        ' entries.
        For i = 1 To contaplan
            combobox1.Items.Add(matnomplan(i))
        Next
        ' With at least one plan, the first is already selected, so Accept returns that name if
        ' the user picks nothing.
        If contaplan <> 0 Then combobox1.SelectedIndex = 0
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' The result is the box's text with surrounding spaces removed, set before the form hides.
        vcadena1 = Trim(combobox1.Text)
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        'si cancela no hay nombre
        vcadena1 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles cancelar.MouseLeave
        ' Leaving restores the normal image and white text that MouseMove replaced with boto_2 and
        ' dark red.
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
