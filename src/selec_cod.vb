''' <summary>
''' Lets the user pick a text or ASCII file and a .cod file, then hands both paths back through the
''' shared variables vcadena1 and vcadena2. On load, the skin is chosen by formatover, and the
''' captions come from leeretiqueta. Each picker dialog opens in the shared folder camino. After a
''' file is chosen, camino is set from solopath, so the next dialog starts where the last one ended.
''' The form is hidden rather than closed, so the caller reads vcadena1 and vcadena2 once the form
''' disappears.
''' </summary>
Public Class selec_cod
    Private nomfichASCtot As String
    Private nomfichCODtot As String
    Private AAboton As String
    Private AAcarpeta As String
    Private Sub selec_cod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the values 1 and 2 set the image names. Any other value leaves AAboton and
        ' AAcarpeta as Nothing, and ResourceManager.GetObject rejects a null name.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligefichasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligefichcod.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Me.BackColor = colorfons
        Me.Text = leeretiqueta("selec_codigos", "Me")
        Label1.Text = leeretiqueta("selec_codigos", "Label1")
        Label2.Text = leeretiqueta("selec_codigos", "Label2")
        aceptar.Text = leeretiqueta("selec_codigos", "aceptar")
        cancelar.Text = leeretiqueta("selec_codigos", "cancelar")
    End Sub

    Private Sub eligefichasc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefichasc.Click

        Dim resp As DialogResult
        ' The old path is cleared first, so a cancelled dialog leaves the field empty. The text
        ' box keeps the path from any earlier pick.
        nomfichASCtot = ""
        DialogoASC.FileName = ""
        DialogoASC.InitialDirectory = camino
        DialogoASC.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
        resp = DialogoASC.ShowDialog
        If resp = Windows.Forms.DialogResult.OK Then
            nomfichASCtot = DialogoASC.FileName
            nomantmenu = nomfichASCtot
            ' nomantmenu is assigned before halla_solo_path runs, and solopath is read straight
            ' after it.
            halla_solo_path()
            camino = solopath
            nomASC.Text = nomfichASCtot
        End If
    End Sub
    Private Sub eligefichcod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefichcod.Click
        Dim resp As DialogResult
        nomfichCODtot = ""
        dialogocod.FileName = ""
        dialogocod.InitialDirectory = camino
        dialogocod.Filter = "CODIGO(.cod)|*.cod"
        resp = dialogocod.ShowDialog
        If resp = Windows.Forms.DialogResult.OK Then
            nomfichCODtot = dialogocod.FileName
            nomantmenu = nomfichCODtot
            halla_solo_path()
            camino = solopath
            nomCOD.Text = nomfichCODtot
        End If
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' The paths are taken from the text boxes, not from the private fields. Whatever the boxes
        ' show at this moment is what gets returned, even if it did not come from a dialog.
        vcadena1 = nomASC.Text
        vcadena2 = nomCOD.Text
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' Both results are set to empty strings, which marks the selection as cancelled for the
        ' caller.
        vcadena1 = ""
        vcadena2 = ""
        Me.Hide()
    End Sub

    Private Sub eligefichasc_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligefichasc.MouseLeave
        eligefichasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub


    Private Sub eligefichasc_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefichasc.MouseMove
        eligefichasc.BackgroundImage = My.Resources.carpeta_2
    End Sub
    Private Sub eligefichcod_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligefichcod.MouseLeave
        eligefichcod.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligefichcod_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefichcod.MouseMove
        eligefichcod.BackgroundImage = My.Resources.carpeta_2

    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        ' The default image is restored only while the button is enabled. A disabled button keeps
        ' whatever image and colour it already has.
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub


    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' Hovering swaps in the highlight image and dark red text. The matching MouseLeave handler
        ' puts back the skin image and white text.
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

    Private Sub selec_cod_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Moving the mouse over the form background moves focus to Panel1.
        Panel1.Focus()
    End Sub

End Class
