' Rewrites the shared field palabra, a file path, in place: one routine replaces or adds its
' extension along with a suffix, and the other cuts it down to the bare file name. Both find the
' last dot by scanning backwards. The first reads termi and terminacion, and sets mismonombre if
' the result matches the original.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    Private Sub rutina_sustitucion_termi()

        Dim car As String
        Dim num As Integer
        Dim oripal As String
        Dim tamaxoripal As Integer
        Dim extension As Integer

        oripal = palabra
        tamaxoripal = Len(oripal)
        extension = 0

        If tamaxoripal = 0 Then Exit Sub

        ' Stopping at a separator keeps a dot in a folder name from counting as the extension.
        For num = tamaxoripal To 1 Step -1

            car = Mid(oripal, num, 1)
            If car = "\" Or car = "/" Then Exit For
            If car = "." Then
                extension = num
                Exit For
            End If

        Next num

        ' Example: "C:\a\foto.jpg" with termi "_x" and terminacion "png" gives "C:\a\foto_x.png".
        If extension = 0 And Trim(terminacion) <> "" Then palabra = oripal & termi & "." & terminacion
        If extension = 0 And Trim(terminacion) = "" Then palabra = oripal & termi & terminacion
        If extension <> 0 And Trim(terminacion) <> "" Then palabra = Mid(oripal, 1, extension - 1) & termi & "." & terminacion
        If extension <> 0 And terminacion = "" Then palabra = Mid(oripal, 1, extension - 1) & termi & terminacion
        ' A terminacion of a single space is matched exactly and appended untrimmed.
        If extension <> 0 And terminacion = " " Then palabra = Mid(oripal, 1, extension - 1) & termi & terminacion

        ' Ignoring case, "foto.png" with an empty termi and terminacion "png" would repeat the
        ' name, so it becomes "foto-N.png".
        If Trim(UCase(oripal)) = Trim(UCase(palabra)) Then
            If extension = 0 And Trim(terminacion) <> "" Then palabra = oripal & termi & "-N." & terminacion
            If extension = 0 And Trim(terminacion) = "" Then palabra = oripal & termi & "-N" & terminacion
            If extension <> 0 Then palabra = Mid(oripal, 1, extension - 1) & "-N." & termi & terminacion
            mismonombre = True
        End If

    End Sub


    Private Sub rutina_solo_nombre()

        Dim car As String
        Dim num As Integer
        Dim oripal As String
        Dim tamaxoripal As Integer
        Dim extension As Integer

        oripal = palabra

        tamaxoripal = Len(oripal)
        extension = 0

        If tamaxoripal = 0 Then Exit Sub

        For num = tamaxoripal To 1 Step -1

            car = Mid(oripal, num, 1)
            If car = "." Then
                extension = num
                Exit For
            End If

        Next num

        ' The cut needs no backslash after the dot, so "C:\a.b\foto" still yields "foto".
        If extension <> 0 And InStr(extension, oripal, "\") = 0 Then oripal = Mid(oripal, 1, extension - 1)
        tamaxoripal = Len(oripal)

        extension = 0

        If tamaxoripal = 0 Then Exit Sub

        For num = tamaxoripal To 1 Step -1

            car = Mid(oripal, num, 1)
            If car = "\" Then
                extension = num
                Exit For
            End If

        Next num

        ' Only backslash counts as a separator here; with none, the whole text is kept.
        oripal = Mid(oripal, extension + 1, tamaxoripal - extension)

        palabra = oripal

    End Sub

End Class
