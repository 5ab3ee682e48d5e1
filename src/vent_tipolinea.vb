''' <summary>
''' A dialog for choosing one of fifteen line styles, shown as text patterns in List1. Load reads
''' the shared value vcadena4 as a number and preselects the matching entry. It also styles the form
''' from the shared formatover, colorfons and leeretiqueta settings. Accepting writes the chosen
''' number back to vcadena4 and closes; cancelling or closing leaves vcadena4 unchanged. The hover
''' handlers swap each button to boto_2 and back to the image picked at Load.
''' </summary>
Public Class vent_tipolinea
    Dim AAboton As String                                       'Variable que almacenará el formato de los botones

#Region "advanced"
    Private Sub vent_tipolinea_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by any route, including the window's close box, also runs the cancel handler, so
        ' no new value is stored unless aceptar already wrote one.
        cancelar.PerformClick()
    End Sub
#End Region
#Region "programacion"
    Private Sub vent_tipolinea_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim caracter As Integer
        ' Only formatover values 1 and 2 set the image name; the MouseLeave handlers reuse AAboton
        ' to restore the normal look.
        If formatover = 1 Then AAboton = "boto-1"              'Cargamos el formato de los botones
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons
        Me.Text = leeretiqueta("tipolineas", "Me")
        aceptar.Text = leeretiqueta("tipolineas", "aceptar")
        cancelar.Text = leeretiqueta("tipolineas", "cancelar")

        List1.ResetText()
        ' Item order is the style numbering: the entry at index i is style i + 1, which both Load
        ' and aceptar_Click rely on.
        List1.Items.Add("  1  ______________________________")
        List1.Items.Add("  2  __ __ __ __ __ __ __ __ __ ___")
        List1.Items.Add("  3  __    __    __    __    __   _")
        List1.Items.Add("  4  ____ . ____ . ____ . ____ . __")
        List1.Items.Add("  5  ____ .. ____ .. ____ .. ____ .")
        List1.Items.Add("  6  ____ ... ____ ... ____ ... ___")
        List1.Items.Add("  7  . . . . . . . . . . . . . . . ")
        List1.Items.Add("  8  ____ __ ____ __ ____ __ ____ _")
        List1.Items.Add("  9  ____ __ __ ____ __ __ ____ __ ")
        List1.Items.Add(" 10  __ . __ . __ . __ . __ . __ . ")
        List1.Items.Add(" 11  __ __ . __ __ . __ __ . __ __ ")
        List1.Items.Add(" 12  __ . . __ . . __ . . __ . . __")
        List1.Items.Add(" 13  __ __ . . __ __ . . __ . . __ ")
        List1.Items.Add(" 14  __ . . . __ . . . __ . . . __ ")
        List1.Items.Add(" 15  __ __ . . . __ __ . . . __ __ ")

        ' Val reads leading digits and ignores the rest, so "3" or " 3" gives 3 and a non-numeric
        ' value gives 0.
        caracter = Val(vcadena4)
        ' Numbers outside 1 to 15, such as 0 from an empty value, fall back to style 1.
        If caracter < 1 Or caracter > 15 Then caracter = 1
        ' The list is zero-based, so style 3 selects index 2, the third pattern.
        List1.SelectedIndex = caracter - 1
    End Sub
    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' Str puts a leading space before non-negative numbers, so index 4 stores " 5"; Val on the
        ' next Load reads it back as 5.
        vcadena4 = Str(List1.SelectedIndex + 1)
        Me.Close()
    End Sub
    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        Me.Close()
    End Sub
#End Region
#Region "formato-de-botones"
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub
    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' MouseMove keeps firing while the pointer is over the button and reapplies the hover
        ' image each time; MouseLeave undoes it.
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub
    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

#End Region
End Class
