''' <summary>
''' Shows a dialog for choosing a line thickness and color, which are stored in record 41 of the
''' random-access file dataconvert.cfg. On load, the form reads that record, replaces unusable
''' values with defaults, and fills the spin box and the color swatch. Accepting writes both values
''' back to the record, copies them into the shared alinin1 and alinin2, and clears finalizar.
''' Cancelling sets finalizar and writes nothing. Each handler opens and closes the file itself.
''' </summary>
Public Class FormSelec_ColorGrosor
    Dim lonregconfig As Integer
    Dim regconfig As regisconfig
    Dim numfichconfig As Integer
    Dim aaboton As String
    Private Sub FormSelec_ColorGrosor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        Me.Text = leeretiqueta("selec_color_grosor", "Me")
        Label7.Text = leeretiqueta("selec_color_grosor", "Label7")
        Label8.Text = leeretiqueta("selec_color_grosor", "Label8")
        aceptar.Text = leeretiqueta("selec_color_grosor", "aceptar")
        cancelar.Text = leeretiqueta("selec_color_grosor", "cancelar")
        ' The structure's length is the record size for Random mode, so record 41 is read from the
        ' byte offset 40 times that length.
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        FileGet(numfichconfig, regconfig, 41)
        ' A stored ARGB of zero is treated as never set and replaced with a fixed opaque default.
        If regconfig.cd2 = 0 Then regconfig.cd2 = -16744256
        collinea.BackColor = Color.FromArgb(regconfig.cd2)
        Dim grosor As Double = regconfig.cd1
        ' Assigning an out-of-range value to a NumericUpDown throws, so a thickness outside
        ' Minimum..Maximum falls back to 1.
        If grosor < Val(UpDown1.Minimum) Or grosor > Val(UpDown1.Maximum) Then grosor = 1
        UpDown1.Value = grosor
        FileClose(numfichconfig)
    End Sub
    Private Sub cancelar_Click(sender As System.Object, e As System.EventArgs) Handles cancelar.Click
        finalizar = True
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_Click(sender As System.Object, e As System.EventArgs) Handles aceptar.Click
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        ' The record is read again before two of its fields are changed, so its other fields are
        ' written back unchanged.
        FileGet(numfichconfig, regconfig, 41)
        regconfig.cd1 = Val(UpDown1.Value)
        regconfig.cd2 = collinea.BackColor.ToArgb()
        FilePut(numfichconfig, regconfig, 41)
        FileClose(numfichconfig)
        alinin1 = UpDown1.Value
        alinin2 = collinea.BackColor.ToArgb
        ' The caller reads finalizar False as accepted; cancelar sets it True.
        finalizar = False
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub collinea_Click(sender As System.Object, e As System.EventArgs) Handles collinea.Click
        ' The dialog opens on the current swatch color, and the swatch changes only on OK.
        ColorDialog1.Color = collinea.BackColor
        If (ColorDialog1.ShowDialog() = DialogResult.OK) Then
            collinea.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub aceptar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles aceptar.MouseLeave
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub

    Private Sub aceptar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' While the pointer is over the button, it shows the boto_2 image with dark red text;
        ' MouseLeave restores the format image and white text.
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
