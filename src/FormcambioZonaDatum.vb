''' <summary>
''' Asks for a new zone name and datum name before the geodesic editor saves a changed entry as a
''' new one. Reads vcadena1 (message), vcadena22 (zone) and vcadena33 (datum); ventero2 = 1 and
''' ventero3 = 1 let the zone and the datum be edited. Returns the names in vcadena22 and
''' vcadena33, or both empty when cancelled.
''' </summary>
Public Class FormcambioZonaDatum
    '++++ Variables de abast global utilitzades +++++++++++++++
    ' vcadena1, vcadena22, vcadena33, ventero2, ventero3
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Dim aaboton As String

    Private Sub FormcambioZonaDatum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        Me.Text = leeretiqueta("edit_CalGeo", "me")
        labelZona.Text = leeretiqueta("edit_CalGeo", "Label1")
        labelDatum.Text = leeretiqueta("edit_CalGeo", "Label43")
        aceptar.Text = leeretiqueta("selec_1", "aceptar")
        cancelar.Text = leeretiqueta("selec_1", "cancelar")
        rotulo.Text = vcadena1
        textZona.Text = vcadena22
        textDatum.Text = vcadena33
        textZona.Enabled = (ventero2 = 1)
        textDatum.Enabled = (ventero3 = 1)
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        vcadena22 = Trim(textZona.Text)
        vcadena33 = Trim(textDatum.Text)
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        vcadena22 = ""
        vcadena33 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
