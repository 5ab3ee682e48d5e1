' Reads named points from a Google Earth KML file into the form's shared point tables.
' modelo_Google makes three passes over the file named by nompuntostot. The first checks that the
' file contains "<kml". The second gathers folder names for the user to choose from in
' FormSelec_4. The third walks the chosen folder's placemarks, converts each point's coordinates
' through rut_ObtencionConversion_Google, and stores them in matnomcod and matvalxyz from row 4
' on, with totmedio as the last filled row. Each failure that shows a message through mensaje also
' sets finalizar, and modelo_DC has no body.
Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    Private Sub modelo_Google()
        Dim numcarp As Int32
        Dim tipoconv As Int32
        Dim carpetis As Boolean
        Dim nameest As String
        Dim errg As Int32
        Dim linest As String
        Dim nompunto As String
        Dim carpeta1 As String
        Dim carpsel As String
        Dim codpunto As String
        Dim posic As Int32
        Dim coordenadas As String
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim regis1 As regismediopuntos
        regis1 = New regismediopuntos
        Dim matgooele(30) As String
        ReDim matcadena(100)
        Dim matxyz(10, 5) As Double
        ' Any runtime error from here on, including an index past the upper bound of tipodatosal,
        ' matnomcod or matvalxyz, jumps to L4.
        On Error GoTo L4
        ' Nothing is read unless modelofin, trimmed, is exactly "Google Earth". Otherwise control
        ' falls through to the closing checks with totmedio unchanged.
        If Trim(modelofin) = "Google Earth" Then
            totmedio = 0
            codpunto = ""
            nameest = ""
            ' The first pass only checks that some line contains "<kml" in any letter case. The
            ' file is closed before the jump, so each later pass reopens it from the start.
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
            Do While Not EOF(numfichasc)
                linest = LineInput(numfichasc)
                If InStr(1, linest, "<kml", CompareMethod.Text) <> 0 Then
                    FileClose(numfichasc)
                    GoTo 2050
                End If
            Loop
            FileClose(numfichasc)
            mensaje(frase9, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
2050:
            ' The second pass works like this: for each line holding "<Folder>" in that exact form
            ' (any letter case, so a tag with attributes is not matched), the next line containing
            ' "<name>" supplies the folder name, and scanning resumes after it.
            numfichasc = FreeFile()
            contaplan = 0
            posic = 0
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
            Do While Not EOF(numfichasc)
                linest = LineInput(numfichasc)
                If InStr(1, linest, "<Folder>", CompareMethod.Text) <> 0 Then
                    Do While Not EOF(numfichasc)
                        linest = LineInput(numfichasc)
                        posic = InStr(1, linest, "<name>", CompareMethod.Text)
                        If posic <> 0 Then
                            ' This skips the six characters of "<name>" and copies characters up
                            ' to a double quote, a "<" or the line end. For "<name>Survey</name>"
                            ' the result is "Survey".
                            posic = posic + 6
                            carpeta1 = ""
                            Do While posic <= Len(linest) And Not (Mid(linest, posic, 1) = """") And Not (Mid(linest, posic, 1) = "<")
                                carpeta1 = carpeta1 & Mid(linest, posic, 1)
                                posic = posic + 1
                            Loop
                            ' numcarp starts at 0, so folder names fill tipodatosal from index 1,
                            ' and sumat1 ends as their count. Repeated names are kept.
                            numcarp = numcarp + 1
                            tipodatosal(numcarp) = carpeta1
                            sumat1 = numcarp
                            Exit Do
                        End If
                    Loop
                End If
            Loop
            FileClose(numfichasc)
            ' The shared strings are set before FormSelec_4 opens modally, and the chosen folder
            ' comes back in vcadena5. A blank choice ends the import without setting finalizar.
            vcadena1 = "Selección de Carpeta."
            vcadena2 = "Carpetas localizadas."
            vcadena3 = "Seleccionada :"
            vcadena4 = ""
            My.Forms.FormSelec_4.ShowDialog()
            carpsel = vcadena5
            If Trim(carpsel) = "" Then
                Exit Sub
            End If
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
            ' The first point goes to row 4, so totmedio still being 3 at the end means no point
            ' was read. codpunto starts as "0".
            totmedio = 3
            nompunto = ""
            codpunto = CStr(0)
            Do While Not EOF(numfichasc)
                linest = LineInput(numfichasc)
                If InStr(1, linest, "<Folder>", CompareMethod.Text) <> 0 Then
                    Do While Not EOF(numfichasc)
                        linest = LineInput(numfichasc)
                        posic = InStr(1, linest, "<name>", CompareMethod.Text)
                        If posic <> 0 Then
                            posic = posic + 6
                            carpeta1 = ""
                            Do While posic <= Len(linest) And Not (Mid(linest, posic, 1) = """") And Not (Mid(linest, posic, 1) = "<")
                                carpeta1 = carpeta1 & Mid(linest, posic, 1)
                                posic = posic + 1
                            Loop
                            ' Only the folder's own name, the first after <Folder>, is compared,
                            ' exactly and case-sensitively, as the list offered above.
                            If carpeta1 = carpsel Then
                                carpetis = True
                                GoTo 4455
                            End If
                            ' When a folder's first name does not match, reading goes on line by
                            ' line until the next "<Folder>" line, so a nested folder is also
                            ' tried this way.
                            carpetis = False
                            Exit Do
                        End If
                    Loop
                End If
            Loop
            Stop
4455:
            ' carpetis stays True until the end of the file or the first "</Folder>" line, so the
            ' closing tag of a nested folder also ends the walk.
            Do While carpetis
                If Not EOF(numfichasc) Then
                    linest = LineInput(numfichasc)
                Else
                    carpetis = False
                    Exit Do
                End If
                If InStr(1, linest, "</Folder>", CompareMethod.Text) <> 0 Then
                    carpetis = False
                    Exit Do
                End If
                If InStr(1, linest, "<Placemark>", CompareMethod.Text) <> 0 Then
                    Do While Not EOF(numfichasc)
                        ' Only this first line after "<Placemark>" is searched for "<name>". When
                        ' it has none, nompunto keeps the previous placemark's name.
                        linest = LineInput(numfichasc)
                        If InStr(1, linest, "</Placemark>", CompareMethod.Text) <> 0 Then
                            Exit Do
                        End If
                        posic = InStr(1, linest, "<name>", CompareMethod.Text)
                        If posic <> 0 Then
                            posic = posic + 6
                            nompunto = ""
                            Do While posic <= Len(linest) And Not (Mid(linest, posic, 1) = """") And Not (Mid(linest, posic, 1) = "<")
                                nompunto = nompunto & Mid(linest, posic, 1)
                                posic = posic + 1
                            Loop
                        End If
                        Do
                            If Not EOF(numfichasc) Then
                                linest = LineInput(numfichasc)
                            Else
                                carpetis = False
                                ' Reaching the end of the file inside a placemark goes straight to
                                ' the closing checks at 66.
                                GoTo 66
                            End If
                            If InStr(1, linest, "</Placemark>", CompareMethod.Text) <> 0 Then
                                GoTo 166
                            End If
                            If InStr(1, linest, "<Point>", CompareMethod.Text) <> 0 Then
                                Do While Not EOF(numfichasc)
                                    linest = LineInput(numfichasc)
                                    If InStr(1, linest, "</Point>", CompareMethod.Text) <> 0 Then
                                        GoTo 166
                                    End If
                                    posic = InStr(1, linest, "<coordinates>", CompareMethod.Text)
                                    If posic <> 0 Then
                                        ' "<coordinates>" is 13 characters long. Copying stops at
                                        ' "<", so a value spread over several lines gives only the
                                        ' part on this line.
                                        posic = posic + 13
                                        coordenadas = ""
                                        Do While posic <= Len(linest) And Not (Mid(linest, posic, 1) = """") And Not (Mid(linest, posic, 1) = "<")
                                            coordenadas = coordenadas & Mid(linest, posic, 1)
                                            posic = posic + 1
                                        Loop
                                        ' The conversion fills matxyz, and row 1, columns 4, 5 and
                                        ' 3 are read below as x, y and z. tipoconv is passed
                                        ' without being set in this method.
                                        rut_ObtencionConversion_Google(coordenadas, matxyz, tipoconv)
                                        ' codpunto is a String, so "0" + 1 is evaluated as the
                                        ' number 1 and stored back as "1". Points are therefore
                                        ' numbered 1, 2, 3 in reading order.
                                        codpunto = codpunto + 1
                                        x = matxyz(1, 4)
                                        y = matxyz(1, 5)
                                        z = matxyz(1, 3)
                                        nameest = nompunto
                                        ' Each point takes the next row: the first goes to 4, the
                                        ' second to 5. The jump to 166 returns to the folder loop,
                                        ' so any later coordinates in the same placemark are not
                                        ' read.
                                        totmedio = totmedio + 1
                                        matnomcod(totmedio, 0) = codpunto
                                        matnomcod(totmedio, 1) = nameest
                                        matvalxyz(totmedio, 0) = x
                                        matvalxyz(totmedio, 1) = y
                                        matvalxyz(totmedio, 2) = z
                                        GoTo 166
                                    End If
                                Loop
                                Exit Do
                            End If
                        Loop
                    Loop
                End If
166:
            Loop
        End If
66:
        ' totmedio still at 3 here means the chosen folder gave no point with coordinates.
        If totmedio = 3 Then
            FileClose(numfichasc)
            mensaje(frase10, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        FileClose(numfichasc)
        FileClose(numfichmedio)
        Exit Sub
L4:
        errg = Err.Number
        FileClose(numfichasc)
        ' Error 9 is the Visual Basic "Subscript out of range" error, such as an index past a
        ' shared array's upper bound. It gets its own message, frase12, while any other error
        ' shows its own description.
        If errg = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
    End Sub

    Private Sub modelo_DC()

    End Sub

End Class
