''' <summary>
''' Lets the user pick one of two options and type a value, handing both back through shared
''' variables: vcadena1 gets the checked option's name and vcadena2 the trimmed text. Load picks the
''' button skin from formatover and fills captions through leeretiqueta. Cancel clears only
''' vcadena2. Mouse handlers swap buttons between a hover image and the skin chosen at load.
''' </summary>
Public Class FormSelec_2
    Dim aaboton As String
    Private Sub FormSelec_2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The resource name kept in aaboton is reused by both MouseLeave handlers to restore each
        ' button after hover.
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)

        Me.BackColor = colorfons
        Me.Text = leeretiqueta("selec_2", "Me")

        Label1.Text = leeretiqueta("selec_2", "Label1")
        rotulo.Text = leeretiqueta("selec_2", "rotulo")
        aceptar.Text = leeretiqueta("selec_2", "aceptar")
        cancelar.Text = leeretiqueta("selec_2", "cancelar")

        ' Checked by default so accepting sets vcadena1 even if the user changes nothing.
        opcionTSCTA.Checked = True

        textentrada.Text = ""

    End Sub

    Private Sub aceptar_Click(sender As System.Object, e As System.EventArgs) Handles aceptar.Click
        If opcionTSCTA.Checked Then vcadena1 = "opcionTSCTA"
        If opcionTA.Checked Then vcadena1 = "opcionTA"

        ' Trim strips outer spaces, so "  ab " is stored as "ab".
        vcadena2 = Trim(textentrada.Text)
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(sender As System.Object, e As System.EventArgs) Handles cancelar.Click
        vcadena2 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(sender As Object, e As System.EventArgs) Handles aceptar.MouseLeave
        ' Only aceptar checks Enabled here; the cancelar leave handler restores its look
        ' unconditionally.
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub

    Private Sub aceptar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(sender As Object, e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
