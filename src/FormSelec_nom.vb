''' <summary>
''' A file-name prompt that reads its title, label, start folder, filter and dialog kind from
''' vcadena1 to vcadena5 when it loads, and hands its answer back through vcadena3, vcadena4 and
''' vcadena00 when it closes. The folder button runs dialogoabrir or dialogogen, shows the chosen
''' path in nomasc and keeps the folder part in caminogentot. Each button swaps its image while the
''' mouse is over it.
''' </summary>
Public Class FormSelec_nom
    Private Shadows AAboton As String
    Private Shadows AAcarpeta As String
    Dim eligePath As String
    Dim eligeFilter As String
    Dim caminogentot As String = ""
    Dim dialogotipo As String
    ''' <summary>
    ''' Closing with the window's close box thus counts as a cancel.
    ''' </summary>
    Private Sub FormSelec_nom_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        cancelar.PerformClick()
    End Sub
    Private Sub FormSelec_nom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the values 1 and 2 set the resource names. The MouseLeave handlers also use these
        ' names to restore the normal images.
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
        eligeasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Me.BackColor = colorfons
        Text = vcadena1
        Label1.Text = vcadena2
        ' These trimmed values become InitialDirectory and Filter each time a file dialog opens.
        eligePath = Trim(vcadena3)
        eligeFilter = Trim(vcadena4)
        dialogotipo = Trim(vcadena5)
        nomasc.Text = ""
    End Sub
    Private Sub aceptar_MouseLeave(sender As Object, e As EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub
    Private Sub aceptar_MouseMove(sender As Object, e As MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub
    Private Sub cancelar_MouseLeave(sender As Object, e As EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub
    Private Sub cancelar_MouseMove(sender As Object, e As MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub
    Private Sub eligeasc_MouseLeave(sender As Object, e As EventArgs) Handles eligeasc.MouseLeave
        eligeasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligeasc_MouseMove(sender As Object, e As MouseEventArgs) Handles eligeasc.MouseMove
        eligeasc.BackgroundImage = My.Resources.carpeta_2
    End Sub
    Private Sub aceptar_Click(sender As Object, e As EventArgs) Handles aceptar.Click
        ' vcadena4 receives the folder from the last browse. It stays empty if the name was only
        ' typed.
        vcadena3 = Trim(nomasc.Text)
        vcadena4 = caminogentot
        vcadena00 = "aceptar"
        ' Hiding before Close makes the FormClosed handler's cancelar.PerformClick do nothing. A
        ' button on a hidden form cannot be selected, so these accepted values are not
        ' overwritten.
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub cancelar_Click(sender As Object, e As EventArgs) Handles cancelar.Click
        ' vcadena4 is left as it was.
        vcadena3 = ""
        vcadena00 = "cancelar"
        Me.Hide()
        Me.Close()
    End Sub
    Private Sub eligeasc_Click(sender As Object, e As EventArgs) Handles eligeasc.Click
        Dim pathgeneral As String
        ' Any other dialogotipo makes this button do nothing. Reset clears the settings from the
        ' previous browse.
        If dialogotipo = "abrir" Then
            dialogoabrir.Reset()
            dialogoabrir.InitialDirectory = eligePath
            dialogoabrir.Filter = eligeFilter
            If dialogoabrir.ShowDialog = Windows.Forms.DialogResult.OK Then
                pathgeneral = dialogoabrir.FileName
                ' halla_solo_path reads the path from nomantmenu, and its result is then taken
                ' from solopath.
                nomantmenu = pathgeneral
                halla_solo_path()
                caminogentot = solopath
                nomasc.Text = pathgeneral
            End If
        End If
        If dialogotipo = "generar" Then
            dialogogen.Reset()
            dialogogen.InitialDirectory = eligePath
            dialogogen.Filter = eligeFilter
            If dialogogen.ShowDialog = Windows.Forms.DialogResult.OK Then
                pathgeneral = dialogogen.FileName
                nomantmenu = pathgeneral
                halla_solo_path()
                caminogentot = solopath
                nomasc.Text = pathgeneral
            End If
        End If
    End Sub
End Class
