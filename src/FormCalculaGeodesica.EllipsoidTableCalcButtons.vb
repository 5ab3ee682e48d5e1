' Converts the ellipsoid list in elipsoide.txt into the fixed-width table elipsoide.tab, and
' handles the two calculate buttons, one for each conversion direction. The table routine splits
' each pipe-separated line into fields and cleans them through rutina_punto, using the shared
' variable palabra. It then writes the name, a and b padded to 30, 25 and 25 characters. Each
' button first checks its longitude box when its combo shows frase19, passing the value through
' the shared gradolon. It then resets shared flags, stores the direction in DireccionConversion
' and calls Calcular.
Imports System.Math

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    Private Sub convertir_tabla_elipsoides()

        ' Convierte el fichero origen elipsoide.txt en el formato imprimible, 
        ' mediante instrucciones propias del visual basic

        Dim i, conver_longpalabra As Integer
        Dim palabras(35) As String
        Dim elipsoi, a, b As String
        Dim cont As Integer
        Dim carini As String
        Dim acumula As String
        Dim salida As String
        Dim joo As Integer
        Dim longlinea As Integer
        Dim IntFileNum As Integer
        Dim IntFileNume As Integer
        Dim posicion As Integer
        Dim numpalabra As Integer

        IntFileNum = FreeFile()
        FileOpen(IntFileNum, direccionbase + "\elipsoide.txt", OpenMode.Input)
        IntFileNume = FreeFile()
        FileOpen(IntFileNume, direccionbase + "\elipsoide.tab", OpenMode.Output)
        ' cont counts every line read, blank ones included, so only the file's very first line is
        ' kept unformatted as a header.
        cont = 0
        conver_longpalabra = 0
        While Not EOF(IntFileNum)
            salida = LineInput(IntFileNum)
            cont = cont + 1
            If Trim(salida) <> "" Then
                longlinea = Len(salida)
                posicion = 1
                numpalabra = 0
                acumula = ""
' Hand-written scanner: label bu skips any run of pipes, and bu1 collects characters until the
' next pipe. Leading pipes and consecutive pipes therefore never produce an empty field.
bu:             carini = Mid(salida, posicion, 1)
                joo = Asc(carini)
                If carini = "|" Then
                    posicion = posicion + 1
                    If posicion <= longlinea Then GoTo bu
                Else
                    numpalabra = numpalabra + 1
bu1:                carini = Mid(salida, posicion, 1)
                    joo = Asc(carini)
                    ' Tabs become spaces so the later Trim calls can remove them.
                    If joo = 9 Then carini = " "
                    If carini = "|" Then
                        acumula = ""
                        ' A pipe closes the field; jumping to bu skips this pipe and any pipes
                        ' that follow before the next field starts.
                        GoTo bu
                    End If
                    acumula = acumula + carini
                    ' The slot is rewritten after every character, so it always holds the field
                    ' read so far.
                    palabras(numpalabra) = acumula
                    posicion = posicion + 1
                    If posicion <= longlinea Then GoTo bu1
                End If
                For i = 1 To 10
                    ' rutina_punto works on the shared palabra, so each field must be assigned,
                    ' processed and read back in this order.
                    palabra = palabras(i)
                    rutina_punto()
                    palabras(i) = palabra
                Next i
                elipsoi = Trim(palabras(1))
                a = Trim(palabras(2))
                ' Data values are reparsed with Val and fixed to six decimals, e.g. "6378137"
                ' becomes "6378137.000000" before padding to 25.
                If cont <> 1 Then a = Format(Val(a), "0.000000")
                b = Trim(palabras(3))
                If cont <> 1 Then b = Format(Val(b), "0.000000")
                If Len(elipsoi) > 30 Then elipsoi = Mid(elipsoi, 1, 30)
                If Len(a) > 25 Then a = Mid(a, 1, 25)
                If Len(b) > 25 Then b = Mid(b, 1, 25)
                While Len(elipsoi) < 30
                    elipsoi = elipsoi + " "
                End While
                While Len(a) < 25
                    a = a + " "
                End While
                While Len(b) < 25
                    b = b + " "
                End While
                ' A line whose name field is empty still writes a single space, so the output
                ' keeps one line per non-blank input line.
                If Len(Trim(elipsoi)) <> 0 Then
                    If cont = 1 Then
                        salida = elipsoi + "|" + a + "|" + b
                    Else
                        salida = elipsoi + "|" + a + "|" + b
                    End If
                    PrintLine(IntFileNume, salida)
                Else
                    salida = " "
                    PrintLine(IntFileNume, salida)
                End If
                ' Fields are cleared so a shorter next line does not inherit values from this one.
                For i = 1 To 23
                    palabras(i) = ""
                Next i
            End If
        End While
        FileClose(IntFileNum)
        FileClose(IntFileNume)
    End Sub
    Private Sub calcula_Iz_De_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calcula_Iz_De.Click
        Dim gradolon2 As Double

        If Combo1.Text = frase19 Then
            gradolon2 = Val(textgradolon1.Text)
            ' Values below -360 fall back to 0. Truncate compares only the integer part, so 360.7
            ' passes while 361 is clamped to 360 with a warning.
            If gradolon2 < -360 Then gradolon2 = 0
            If Truncate(gradolon2) > 360 Then
                textgradolon1.Text = "360"
                gradolon2 = 360
                mensaje(frase16, "A", "Atención", respuesta)
            End If
            gradolon = gradolon2
            ' The check routine reads the shared gradolon and returns its verdict in ssaccion.
            ' "cambiar" sends focus back to the box and cancels the calculation.
            comprobacion_gradoLon1(ssaccion)
            If ssaccion = "cambiar" Then
                textgradolon1.Focus()
                Exit Sub
            End If
        End If
        ' Unlike the opposite direction, this one also clears Husoforzado before calling Calcular.
        Husoforzado = False
        CalOndulacionFets = False
        DireccionConversion = "iz_de"
        Calcular(DireccionConversion)
    End Sub
    Private Sub calcula_De_Iz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calcula_De_Iz.Click
        Dim gradolon2 As Double

        If Combo2.Text = frase19 Then
            gradolon2 = Val(Textgradolon2.Text)
            If gradolon2 < -360 Then gradolon2 = 0
            If Truncate(gradolon2) > 360 Then
                Textgradolon2.Text = "360"
                gradolon2 = 360
                mensaje(frase16, "A", "Atención", respuesta)
            End If
            gradolon = gradolon2
            comprobacion_gradoLon2(ssaccion)
            If ssaccion = "cambiar" Then
                Textgradolon2.Focus()
                Exit Sub
            End If
        End If
        ' This direction clears recalcular_ProProUTM instead of Husoforzado before the calculation
        ' runs.
        CalOndulacionFets = False
        recalcular_ProProUTM = False
        DireccionConversion = "de_iz"
        Calcular(DireccionConversion)

    End Sub

End Class
