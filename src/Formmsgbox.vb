''' <summary>
''' Custom message box that lays out its label and up to three buttons when it loads and reports the
''' pressed button through the shared respuestamsg. Load picks the button image by formatover,
''' resets respuestamsg to 0, centres or widens for the text, then positions the buttons from how
''' many have non-blank captions. Each click stores 6, 7 or 8, then hides and closes the form. Hover
''' handlers swap the button image and text colour while the pointer is over a button.
''' </summary>
Public Class Formmsgbox
    Dim AAboton As String

    Private Sub Formmsgbox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ancho_boton As Integer
        Dim ancho_msgbox As Integer
        Dim ancho_texto As Integer
        Dim pos_x_texto As Int32
        Dim separacion1 As Integer
        Dim botones As Integer


        ' AAboton is set only when formatover is 1 or 2, and the mouse-leave handlers use the same
        ' name to restore the image.
        If formatover = 1 Then
            AAboton = "boto-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
        End If
        boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        boton2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        boton3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons
        ' Cleared on load, so a value of 0 after the form closes means no button was pressed.
        respuestamsg = 0

        ancho_texto = texto.Width
        ' If the text fits with 35 px margins, its left edge is set to centre it on a 340 px
        ' width. Otherwise the form is widened to the text width plus 70.
        If 35 + ancho_texto + 35 < Me.Width Then
            pos_x_texto = 340 - ancho_texto
            texto.Left = pos_x_texto / 2
        End If
        If 35 + ancho_texto + 35 > Me.Width Then Me.Width = 35 + ancho_texto + 35

        ancho_msgbox = Me.Width
        ancho_boton = boton1.Width
        separacion1 = 22 'indica la separacion entre los botones


        ' Buttons count only if they are filled from boton1 upward. Any other mix of blank
        ' captions leaves botones at 0, and no button is moved.
        If Trim(boton1.Text) <> "" And Trim(boton2.Text) = "" And Trim(boton3.Text) = "" Then
            botones = 1
        End If
        If Trim(boton1.Text) <> "" And Trim(boton2.Text) <> "" And Trim(boton3.Text) = "" Then
            botones = 2
        End If
        If Trim(boton1.Text) <> "" And Trim(boton2.Text) <> "" And Trim(boton3.Text) <> "" Then
            botones = 3
        End If

        If botones = 1 Then boton1.Left = ancho_msgbox / 2 - ancho_boton / 2
        If botones = 2 Then
            ' Two buttons sit on either side of the centre with a 22 px gap. With a 400 px form
            ' and 100 px buttons, boton1 goes to 89 and boton2 to 211.
            boton1.Left = ancho_msgbox / 2 - ancho_boton - separacion1 / 2
            boton2.Left = ancho_msgbox / 2 + separacion1 / 2
        End If
        If botones = 3 Then
            ' With three buttons, boton2 is centred and the others are placed one button width
            ' plus 22 px to each side.
            boton2.Left = ancho_msgbox / 2 - ancho_boton / 2
            boton3.Left = ancho_msgbox / 2 + ancho_boton / 2 + separacion1
            boton1.Left = ancho_msgbox / 2 - ancho_boton / 2 - separacion1 - ancho_boton
        End If




    End Sub

    Private Sub boton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles boton1.Click
        respuestamsg = 6
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub boton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles boton2.Click
        respuestamsg = 7
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub boton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles boton3.Click
        respuestamsg = 8
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub Formmsgbox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Moving the pointer over the form itself moves focus to Panel2.
        Panel2.Focus()
    End Sub



    Private Sub boton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles boton1.MouseLeave
        Dim col1, col2 As New Color
        col1 = Color.White
        col2 = Color.DarkRed
        ' The normal image is restored only on an enabled button.
        If boton1.Enabled Then
            boton1.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            boton1.ForeColor = col1
        End If
    End Sub

    Private Sub boton1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles boton1.MouseMove
        Dim col1, col2 As New Color
        col1 = Color.White
        col2 = Color.DarkRed
        ' While hovered, a button shows the boto_2 image with dark red text.
        boton1.BackgroundImage = My.Resources.boto_2
        boton1.ForeColor = col2
    End Sub

    Private Sub boton2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles boton2.MouseLeave
        Dim col1, col2 As New Color
        col1 = Color.White
        col2 = Color.DarkRed
        If boton2.Enabled Then
            boton2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            boton2.ForeColor = col1
        End If

    End Sub

    Private Sub boton2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles boton2.MouseMove
        Dim col1, col2 As New Color
        col1 = Color.White
        col2 = Color.DarkRed
        boton2.BackgroundImage = My.Resources.boto_2
        boton2.ForeColor = col2

    End Sub


End Class
