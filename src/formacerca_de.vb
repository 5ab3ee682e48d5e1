''' <summary>
''' An about dialog whose look and text follow the shared formatover value. A value of 1 selects one
''' button image, title suffix, visible web labels and contact text. Any other value selects the
''' alternate title, hidden web labels and other contact, and only 2 also sets an image name. Load
''' stores the image name in AAboton, which MouseLeave reuses to restore the button after MouseMove
''' swaps in the hover image. Captions come from leeretiqueta lookups keyed by form section and
''' control name, with version, date and ND/FD values appended.
''' </summary>
Public Class formacerca_de

    ''' <summary>
    ''' Resource name of the normal exit-button image, kept so the hover handlers can put it back;
    ''' only formatover values 1 and 2 assign it.
    ''' </summary>
    Dim AAboton As String

    Private Sub formacerca_de_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    Private Sub formacerca_de_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"

        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons

        If formatover = 1 Then
            Me.Text = (leeretiqueta("Acerca_de", "me") + "  Data Convert")
        Else
            Me.Text = (leeretiqueta("Acerca_de", "me") + "  Office Software")
        End If


        Label1.Text = (leeretiqueta("Acerca_de", "Label1") + Trim(versionmenu))
        Label2.Text = (leeretiqueta("Acerca_de", "Label2") + Trim(fechamenu))
        Label4.Text = (leeretiqueta("Acerca_de", "Label4"))
        Label3.Text = (leeretiqueta("Acerca_de", "Label3") + " " + NDmenu)
        Label7.Text = (leeretiqueta("Acerca_de", "Label7") + " " + FDmenu)
        salir.Text = (leeretiqueta("Acerca_de", "salir"))


        ' This check must follow the caption assignments: an empty NDmenu blanks both Label3 and
        ' Label7, so the FD line is hidden even when FDmenu has a value.
        If NDmenu = "" Then
            Label3.Text = ""
            Label7.Text = ""
        End If

        If formatover = 1 Then
            Label6.Visible = True
            Label5.Visible = True
            direcweb.Visible = True
            direcmail.Text = "soporte@empresa-ejemplo.example"
        Else
            Label6.Visible = False
            Label5.Visible = False
            direcweb.Visible = False
            direcmail.Text = "oem@receptor-ejemplo.example"
        End If

    End Sub

    Private Sub salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Close()
    End Sub

    Private Sub direcweb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles direcweb.Click
        Dim sLink As String
        Dim dummy

        sLink = "www.empresa-ejemplo.example"

        ' The two folder checks run independently, so each existing folder starts its own browser
        ' process and neither existing leaves the click with no effect.
        If System.IO.Directory.Exists("c:\Program Files\internet explorer") = True Then dummy = Shell("c:\Program Files\internet explorer\IEXPLORE.EXE " & sLink, AppWinStyle.NormalFocus)
        If System.IO.Directory.Exists("c:\Archivos de programa\internet explorer") = True Then dummy = Shell("c:\Archivos de programa\internet explorer\IEXPLORE.EXE " & sLink, AppWinStyle.NormalFocus)

    End Sub

    Private Sub direcmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles direcmail.Click
        Dim sLink As String
        Dim sSubject As String
        Dim sBody As String

        If formatover = 1 Then
            sLink = "mailto:soporte@empresa-ejemplo.example"
            sSubject = " & subject=registro DATACONVERT"
            sBody = " & body=texto a escribir"

            ' Process.Start hands the mailto URI to whatever mail handler the system has
            ' registered.
            System.Diagnostics.Process.Start("mailto:soporte@empresa-ejemplo.example")

        Else
            sLink = "mailto:oem@receptor-ejemplo.example"
            sSubject = " & subject=registro OFFICESOFTWARE"
            sBody = " & body=texto a escribir"

            System.Diagnostics.Process.Start("mailto:oem@receptor-ejemplo.example")

        End If

    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        ' The hover look lasts until MouseLeave restores AAboton's image and white text.
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub formacerca_de_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Any pointer movement over the form body moves keyboard focus to Panel1.
        Panel1.Focus()
    End Sub

End Class
