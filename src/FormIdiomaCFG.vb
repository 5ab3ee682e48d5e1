''' <summary>
''' Lets the user choose Spanish or English, changes the dialog's own captions as the radio buttons
''' change, and on exit stores the choice in idioma and in record 50 of dataconvert.cfg before
''' calling Idiomas_Menus. Load checks the option matching idioma, which raises CheckedChanged, so
''' the captions match the stored language from the start. Closing the window clicks salir, and
''' salir_Click closes the window; cerrando lets each of these happen once.
''' </summary>
Public Class FormIdiomaCFG
    Dim AAboton As String
    Dim cerrando As Boolean
    Private Sub FormIdiomaCFG_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not cerrando Then
            cerrando = True
            salir.PerformClick()
        End If
    End Sub
    Private Sub FormIdiomaCFG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only formatover values 1 and 2 choose a resource name, and salir_MouseLeave reuses that
        ' name to restore the idle image.
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"

        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons

        ' Checking a radio button here raises its CheckedChanged handler, which sets the captions;
        ' if idioma matches neither value, both stay unchecked.
        If idioma = "español" Then opcionespañol.Checked = True
        If idioma = "ingles" Then opcioningles.Checked = True

    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click

        Dim tf As Integer
        Dim regisc As regisconfig
        Dim nfile As Integer

        regisc = Nothing

        ' If neither option is checked, idioma keeps its previous value and that value is saved.
        If opcionespañol.Checked = True Then

            idioma = "español"

        End If

        If opcioningles.Checked = True Then

            idioma = "ingles"

        End If

        ' The record length of the random-access file is the size of a regisconfig, so each record
        ' number maps to a fixed slot.
        tf = Len(regisc)
        nfile = FreeFile()
        FileOpen(nfile, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tf)               ' Abrir el fichero.
        ' Record 50 is read whole and only cs1 is replaced, so its other fields are written back
        ' unchanged.
        FileGet(nfile, regisc, 50)                         ' Leer el registro del fichero.
        With regisc
            .cs1 = Trim(idioma)

        End With
        FilePut(nfile, regisc, 50)
        FileClose(nfile)

        Idiomas_Menus()

        ' When this runs from FormClosed, cerrando is already True, so Close is skipped.
        If Not cerrando Then
            cerrando = True
            Me.Close()
        End If

    End Sub
    
    Private Sub opcionespañol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opcionespañol.CheckedChanged

        If opcionespañol.Checked = True Then
            Me.Text = "Configuración - Idioma"
            GroupBox1.Text = "Selección "
            salir.Text = "Salir"
        End If
    End Sub

    Private Sub opcioningles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opcioningles.CheckedChanged

        If opcioningles.Checked = True Then
            Me.Text = "Configuration - Language"
            GroupBox1.Text = "Selection "
            salir.Text = "Exit"
        End If

    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave

        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White

    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove

        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed

    End Sub

    Private Sub opcionespañol_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcionespañol.MouseLeave

        opcionespañol.ForeColor = Color.White

    End Sub

    Private Sub opcionespañol_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcionespañol.MouseMove

        opcionespañol.ForeColor = Color.Orange

    End Sub

    Private Sub opcioningles_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcioningles.MouseLeave

        opcioningles.ForeColor = Color.White

    End Sub

    Private Sub opcioningles_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcioningles.MouseMove

        opcioningles.ForeColor = Color.Orange

    End Sub

    Private Sub FormIdiomaCFG_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Panel1.Focus()

    End Sub
End Class
