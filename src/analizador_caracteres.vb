''' <summary>
''' Lets the user choose a text file, read it one line at a time and step a cursor through the
''' current line, showing each character and its numeric code. It can also copy every span from a
''' "&lt;" to the next "&gt;" in that line into regenerado.txt. eligefich sets nomfichtot, abrir
''' opens it as numfichasc and leer fills lineatxt and posicion. The arrow buttons and convertir
''' work on that line, so the file must be chosen, opened and read first.
''' </summary>
Public Class analizador_caracteres
    Dim nomfichtot As String
    Dim numfichasc As Integer
    Dim numfichascsal As Integer
    Dim posicion As Integer
    <VBFixedString(1000)> Dim lineatxt As String


    Private Sub eligefich_Click(sender As System.Object, e As System.EventArgs) Handles eligefich.Click

        If dialogofich.ShowDialog() = DialogResult.OK Then

            nomfichtot = dialogofich.FileName
            nomantmenu = nomfichtot
            Call halla_solo_path()
            ' camino is the folder where convertir later writes regenerado.txt.
            camino = solopath
            nomfich.Text = nomfichtot
        End If

    End Sub

    Private Sub abrir_Click(sender As System.Object, e As System.EventArgs) Handles abrir.Click

        If Trim(nomfichtot) = "" Then Exit Sub
        ' Closes the handle from an earlier open before FreeFile hands out a new number.
        If numfichasc <> 0 Then FileClose(numfichasc)
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomfichtot, OpenMode.Input)

    End Sub

    Private Sub leer_Click(sender As System.Object, e As System.EventArgs) Handles leer.Click

        ' Depends on abrir having opened numfichasc.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)

        Else
            MsgBox("final de fichero", MsgBoxStyle.Information, "Atención")
            Exit Sub
        End If

        TextBox1.Text = lineatxt
        Label1.Text = Len(lineatxt)
        ' The cursor restarts at the first character; for an empty line Mid returns "", so the
        ' code label is blanked.
        posicion = 1
        Label2.Text = Mid(lineatxt, posicion, 1)
        If Label2.Text <> "" Then Label3.Text = Val(Asc(Label2.Text)) Else Label3.Text = ""

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        ' Clamps the cursor so it never goes past the last character; on "ab" at position 2 it
        ' stays at 2.
        If posicion < Len(lineatxt) Then posicion = posicion + 1
        Label2.Text = Mid(lineatxt, posicion, 1)
        If Label2.Text <> "" Then Label3.Text = Val(Asc(Label2.Text)) Else Label3.Text = ""

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        ' Clamps the cursor at 1, so the first character stays selected.
        If posicion > 1 Then posicion = posicion - 1
        Label2.Text = Mid(lineatxt, posicion, 1)
        If Label2.Text <> "" Then Label3.Text = Val(Asc(Label2.Text)) Else Label3.Text = ""

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        FileClose(numfichasc)

    End Sub

    Private Sub salir_Click(sender As System.Object, e As System.EventArgs) Handles salir.Click

        FileClose(numfichasc)
        Me.Hide()

    End Sub

    Private Sub convertir_Click(sender As System.Object, e As System.EventArgs) Handles convertir.Click


        Dim rutagener As String
        numfichascsal = FreeFile()
        rutagener = camino & "regenerado.txt"
        ' Output mode replaces any earlier regenerado.txt.
        FileOpen(numfichascsal, rutagener, OpenMode.Output)

        Dim inter1 As Integer
        Dim inter2 As Integer
        Dim aarrsubstr As String
        Dim larga As Integer
        Dim posicionant As Integer
        Dim num_conversions As Integer
        Dim inicio As Integer
        Dim longitud As Integer

        posicionant = 0
        larga = 0
        inicio = 1
        num_conversions = 0
        longitud = Len(lineatxt)
        Progres1.Minimum = 1
        Progres1.Maximum = longitud

' Each pass finds the next code 60 ("<") from inicio, then the next code 62 (">"), writes that
' span and resumes just after it.
larg:
        For inter1 = inicio To longitud

            If Val(Asc(Mid(lineatxt, inter1, 1))) = 60 Then
                posicionant = inter1
                Progres1.Value = inter1
                Exit For
            End If

        Next inter1

        ' posicionant keeps its old value when no new "<" is found, so a value below inicio means
        ' none remain.
        If posicionant < inicio Then GoTo fin

        For inter2 = posicionant + 1 To longitud

            If Val(Asc(Mid(lineatxt, inter2, 1))) = 62 Then
                larga = inter2
                ' For "<a>x<b>", the first pass writes "<a>" (3 - 1 + 1 = 3 characters) and sets
                ' inicio to 4; the second writes "<b>".
                aarrsubstr = Mid$(lineatxt, posicionant, larga - posicionant + 1)
                PrintLine(numfichascsal, aarrsubstr)


                num_conversions = num_conversions + 1
                total.Text = num_conversions
                textresult.Text = aarrsubstr
                ' A ">" at the line's end, or a "<" with no closing ">", ends the scan.
                If larga < longitud Then
                    inicio = larga + 1
                    GoTo larg
                End If
                Exit For
            End If

        Next inter2
fin:
        FileClose(numfichascsal)
        MsgBox("conversion de formatos finalizada", MsgBoxStyle.Information, "Atencion")

    End Sub

    Private Sub nomfich_Click(sender As System.Object, e As System.EventArgs) Handles nomfich.Click

    End Sub
End Class
