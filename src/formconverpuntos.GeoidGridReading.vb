Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System

Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the geoid undulation at the four corners of one grid cell from a text grid file under
    ''' the program's base folder, and returns them through the four ByRef arguments. The model
    ''' named in tipoGeoide picks the file. EGM96 is a single file, while EGM08 is split into 50
    ''' files chosen by fila1, with both row numbers shifted so they count within that file. Lines
    ''' are read in order, only the two wanted rows are split into tokens, and the values at
    ''' columna1 and columna2 are converted with Val. When the file is missing, it shows a message
    ''' and sets the shared finalizar flag instead of returning values.
    ''' </summary>
    Private Sub rut_obtener_ondulaciones(ByVal columna1, ByVal columna2, ByVal fila1, ByVal fila2, ByRef NN11, ByRef NN21, ByRef NN12, ByRef NN22)
        'NN11, NN21, son el valor de la ondulacion sobre los puntos de la fila1  medido en la columna 1 y la columa 2 NNs = (w)
        'NN12, NN22, son el valor de la ondulacion sobre los puntos de la fila2  medido en la columna 1 y la columa 2 NNs = (s)
        'columan 1 atural i dans x1 dels punts al a la quadricula.
        'fila 1 es la fila donde estan situats be els punts de la matriu.

        Dim conta As Integer
        ' Holds the tokens of the row being parsed, starting at index 1, so a column number maps
        ' straight to an index and index 0 is never written. Entries are only overwritten between
        ' the two rows, never cleared.
        Dim linea(21600) As String
        Dim letra As String
        Dim contador As Integer
        Dim verranom As String = ""
        Dim aux1 As String
        Dim asciinum As Integer
        Dim numero As String
        Dim rutageoide As String
        Dim identificador As Integer
        Dim i As Integer
        Dim longitudfichero As Integer

        ' Only the model names EGM96 and EGM08 choose a file.
        If Trim(tipoGeoide) = "EGM96" Then verranom = "\Geoides\EGM96.asc"
        If Trim(tipoGeoide) = "EGM08" Then
            'attention en aquet modul les dades de columna1 i columna 2 son file1 i file2 i viceversa.

            If fila1 < 216 Then
                ' Rows below 216 are used as given. Each later branch covers 216 rows and
                ' subtracts one less than its lower bound, so the first row of that range becomes
                ' row 1 of its file. The branch depends only on fila1, and fila2 gets the same
                ' offset, so both rows are looked up in the same file.
                verranom = "\Geoides\EGM08_1.asc"
            ElseIf fila1 >= 216 And fila1 < 432 Then
                verranom = "\Geoides\EGM08_2.asc"
                ' For example, fila1 = 300 and fila2 = 301 land here and drop by 215 to 85 and 86
                ' in EGM08_2.asc.
                fila1 = fila1 - 215 : fila2 = fila2 - 215
            ElseIf fila1 >= 432 And fila1 < 648 Then
                verranom = "\Geoides\EGM08_3.asc"
                fila1 = fila1 - 431 : fila2 = fila2 - 431
            ElseIf fila1 >= 648 And fila1 < 864 Then
                verranom = "\Geoides\EGM08_4.asc"
                fila1 = fila1 - 647 : fila2 = fila2 - 647
            ElseIf fila1 >= 864 And fila1 < 1080 Then
                verranom = "\Geoides\EGM08_5.asc"
                fila1 = fila1 - 863 : fila2 = fila2 - 863
            ElseIf fila1 >= 1080 And fila1 < 1296 Then
                verranom = "\Geoides\EGM08_6.asc"
                fila1 = fila1 - 1079 : fila2 = fila2 - 1079
            ElseIf fila1 >= 1296 And fila1 < 1512 Then
                verranom = "\Geoides\EGM08_7.asc"
                fila1 = fila1 - 1295 : fila2 = fila2 - 1295
            ElseIf fila1 >= 1512 And fila1 < 1728 Then
                verranom = "\Geoides\EGM08_8.asc"
                fila1 = fila1 - 1511 : fila2 = fila2 - 1511
            ElseIf fila1 >= 1728 And fila1 < 1944 Then
                verranom = "\Geoides\EGM08_9.asc"
                fila1 = fila1 - 1727 : fila2 = fila2 - 1727
            ElseIf fila1 >= 1944 And fila1 < 2160 Then
                verranom = "\Geoides\EGM08_10.asc"
                fila1 = fila1 - 1943 : fila2 = fila2 - 1943
            ElseIf fila1 >= 2160 And fila1 < 2376 Then
                verranom = "\Geoides\EGM08_11.asc"
                fila1 = fila1 - 2159 : fila2 = fila2 - 2159
            ElseIf fila1 >= 2376 And fila1 < 2592 Then
                verranom = "\Geoides\EGM08_12.asc"
                fila1 = fila1 - 2375 : fila2 = fila2 - 2375
            ElseIf fila1 >= 2592 And fila1 < 2808 Then
                verranom = "\Geoides\EGM08_13.asc"
                fila1 = fila1 - 2591 : fila2 = fila2 - 2591
            ElseIf fila1 >= 2808 And fila1 < 3024 Then
                verranom = "\Geoides\EGM08_14.asc"
                fila1 = fila1 - 2807 : fila2 = fila2 - 2807
            ElseIf fila1 >= 3024 And fila1 < 3240 Then
                verranom = "\Geoides\EGM08_15.asc"
                fila1 = fila1 - 3023 : fila2 = fila2 - 3023
            ElseIf fila1 >= 3240 And fila1 < 3456 Then
                verranom = "\Geoides\EGM08_16.asc"
                fila1 = fila1 - 3239 : fila2 = fila2 - 3239
            ElseIf fila1 >= 3456 And fila1 < 3672 Then
                verranom = "\Geoides\EGM08_17.asc"
                fila1 = fila1 - 3455 : fila2 = fila2 - 3455
            ElseIf fila1 >= 3672 And fila1 < 3888 Then
                verranom = "\Geoides\EGM08_18.asc"
                fila1 = fila1 - 3671 : fila2 = fila2 - 3671
            ElseIf fila1 >= 3888 And fila1 < 4104 Then
                verranom = "\Geoides\EGM08_19.asc"
                fila1 = fila1 - 3887 : fila2 = fila2 - 3887
            ElseIf fila1 >= 4104 And fila1 < 4320 Then
                verranom = "\Geoides\EGM08_20.asc"
                fila1 = fila1 - 4103 : fila2 = fila2 - 4103
            ElseIf fila1 >= 4320 And fila1 < 4536 Then
                verranom = "\Geoides\EGM08_21.asc"
                fila1 = fila1 - 4319 : fila2 = fila2 - 4319
            ElseIf fila1 >= 4536 And fila1 < 4752 Then
                verranom = "\Geoides\EGM08_22.asc"
                fila1 = fila1 - 4535 : fila2 = fila2 - 4535
            ElseIf fila1 >= 4752 And fila1 < 4968 Then
                verranom = "\Geoides\EGM08_23.asc"
                fila1 = fila1 - 4751 : fila2 = fila2 - 4751
            ElseIf fila1 >= 4968 And fila1 < 5184 Then
                verranom = "\Geoides\EGM08_24.asc"
                fila1 = fila1 - 4967 : fila2 = fila2 - 4967
            ElseIf fila1 >= 5184 And fila1 < 5400 Then
                verranom = "\Geoides\EGM08_25.asc"
                fila1 = fila1 - 5183 : fila2 = fila2 - 5183
            ElseIf fila1 >= 5400 And fila1 < 5616 Then
                verranom = "\Geoides\EGM08_26.asc"
                fila1 = fila1 - 5399 : fila2 = fila2 - 5399
            ElseIf fila1 >= 5616 And fila1 < 5832 Then
                verranom = "\Geoides\EGM08_27.asc"
                fila1 = fila1 - 5615 : fila2 = fila2 - 5615
            ElseIf fila1 >= 5832 And fila1 < 6048 Then
                verranom = "\Geoides\EGM08_28.asc"
                fila1 = fila1 - 5831 : fila2 = fila2 - 5831
            ElseIf fila1 >= 6048 And fila1 < 6264 Then
                verranom = "\Geoides\EGM08_29.asc"
                fila1 = fila1 - 6047 : fila2 = fila2 - 6047
            ElseIf fila1 >= 6264 And fila1 < 6480 Then
                verranom = "\Geoides\EGM08_30.asc"
                fila1 = fila1 - 6263 : fila2 = fila2 - 6263
            ElseIf fila1 >= 6480 And fila1 < 6696 Then
                verranom = "\Geoides\EGM08_31.asc"
                fila1 = fila1 - 6479 : fila2 = fila2 - 6479
            ElseIf fila1 >= 6696 And fila1 < 6912 Then
                verranom = "\Geoides\EGM08_32.asc"
                fila1 = fila1 - 6695 : fila2 = fila2 - 6695
            ElseIf fila1 >= 6912 And fila1 < 7128 Then
                verranom = "\Geoides\EGM08_33.asc"
                fila1 = fila1 - 6911 : fila2 = fila2 - 6911
            ElseIf fila1 >= 7128 And fila1 < 7344 Then
                verranom = "\Geoides\EGM08_34.asc"
                fila1 = fila1 - 7127 : fila2 = fila2 - 7127
            ElseIf fila1 >= 7344 And fila1 < 7560 Then
                verranom = "\Geoides\EGM08_35.asc"
                fila1 = fila1 - 7343 : fila2 = fila2 - 7343
            ElseIf fila1 >= 7560 And fila1 < 7776 Then
                verranom = "\Geoides\EGM08_36.asc"
                fila1 = fila1 - 7559 : fila2 = fila2 - 7559
            ElseIf fila1 >= 7776 And fila1 < 7992 Then
                verranom = "\Geoides\EGM08_37.asc"
                fila1 = fila1 - 7775 : fila2 = fila2 - 7775
            ElseIf fila1 >= 7992 And fila1 < 8208 Then
                verranom = "\Geoides\EGM08_38.asc"
                fila1 = fila1 - 7991 : fila2 = fila2 - 7991
            ElseIf fila1 >= 8208 And fila1 < 8424 Then
                verranom = "\Geoides\EGM08_39.asc"
                fila1 = fila1 - 8207 : fila2 = fila2 - 8207
            ElseIf fila1 >= 8424 And fila1 < 8640 Then
                verranom = "\Geoides\EGM08_40.asc"
                fila1 = fila1 - 8423 : fila2 = fila2 - 8423
            ElseIf fila1 >= 8640 And fila1 < 8856 Then
                verranom = "\Geoides\EGM08_41.asc"
                fila1 = fila1 - 8639 : fila2 = fila2 - 8639
            ElseIf fila1 >= 8856 And fila1 < 9072 Then
                verranom = "\Geoides\EGM08_42.asc"
                fila1 = fila1 - 8855 : fila2 = fila2 - 8855
            ElseIf fila1 >= 9072 And fila1 < 9288 Then
                verranom = "\Geoides\EGM08_43.asc"
                fila1 = fila1 - 9071 : fila2 = fila2 - 9071
            ElseIf fila1 >= 9288 And fila1 < 9504 Then
                verranom = "\Geoides\EGM08_44.asc"
                fila1 = fila1 - 9287 : fila2 = fila2 - 9287
            ElseIf fila1 >= 9504 And fila1 < 9720 Then
                verranom = "\Geoides\EGM08_45.asc"
                fila1 = fila1 - 9503 : fila2 = fila2 - 9503
            ElseIf fila1 >= 9720 And fila1 < 9936 Then
                verranom = "\Geoides\EGM08_46.asc"
                fila1 = fila1 - 9719 : fila2 = fila2 - 9719
            ElseIf fila1 >= 9936 And fila1 < 10152 Then
                verranom = "\Geoides\EGM08_47.asc"
                fila1 = fila1 - 9935 : fila2 = fila2 - 9935
            ElseIf fila1 >= 10152 And fila1 < 10368 Then
                verranom = "\Geoides\EGM08_48.asc"
                fila1 = fila1 - 10151 : fila2 = fila2 - 10151
            ElseIf fila1 >= 10368 And fila1 < 10584 Then
                verranom = "\Geoides\EGM08_49.asc"
                fila1 = fila1 - 10367 : fila2 = fila2 - 10367
            ElseIf fila1 >= 10584 Then
                ' The last file has no upper bound, so any larger fila1 reads from it.
                verranom = "\Geoides\EGM08_50.asc"
                fila1 = fila1 - 10583 : fila2 = fila2 - 10583
            End If
        End If
        ' Dir$ returns an empty string when the path does not exist, and the test below uses that
        ' to detect a missing grid file.
        rutageoide = Dir$(direccionbase + verranom)
        ' Cuts off the nine characters of \Geoides\ and pads the file name with two spaces for the
        ' message, so \Geoides\EGM08_2.asc gives EGM08_2.asc with two spaces on each side.
        aux1 = "  " & Mid$(verranom, 10, Len(verranom) - 9) & "  "
        If Trim(rutageoide) = "" Then
            'si no se ha seleccionado el fichero entonces mensaje de error y se va fuera

            mensaje(leeretiqueta("Cal_geodesica", "frase38") & aux1 & leeretiqueta("Cal_geodesica", "frase39A") & Chr(10) & leeretiqueta("Cal_geodesica", "frase39B"), "A", "Atención", respuesta)
            ' The caller must check finalizar, because the four outputs keep whatever values they
            ' came in with.
            finalizar = True
        Else
            'se abre el fichero y nos vamos hacer la lectura.
            identificador = FreeFile()
            ' FreeFile gives an unused file number, and that same number is passed to every later
            ' read and to FileClose.
            FileOpen(identificador, direccionbase & verranom, OpenMode.Input)
            'se lee la cabecera
            If Trim(tipoGeoide) = "EGM08" Then aux1 = LineInput(identificador)

            'empiezas el bucle principal
            Do While Not EOF(identificador)
                'se lee la fila se separan los datos y nos dan los datos que necesitamos.
                aux1 = LineInput(identificador)

                ' conta is the 1-based number of the data line just read. For EGM08 the header
                ' read above is not counted, so row 1 is the line after it, while for EGM96 row 1
                ' is the file's first line.
                conta = conta + 1

                ' Lines other than the two wanted rows are skipped without being parsed.
                If conta <> fila1 And conta <> fila2 Then GoTo Salir0

                ' The tokeniser state is reset for each parsed row: i walks the characters from 1,
                ' contador counts the tokens found, and numero builds the current token.
                longitudfichero = Len(aux1)
                i = 1
                contador = 0
                numero = ""
                'se lee la fila se separan los datos y nos dan los datos que necesitamos.
Atras:
                ' Separators are space, comma and any character with a code below 33, such as tab.
                ' Runs of separators are skipped, so an empty field between two commas produces no
                ' token. For example, 12.5, -3.1 gives linea(1) = 12.5 and linea(2) = -3.1.
                letra = Mid$(aux1, i, 1)
                asciinum = Asc(letra)
                If letra = " " Or letra = "," Or asciinum < 33 Then
                    i = i + 1
                    If i <= longitudfichero Then GoTo Atras
                Else
                    ' A non-separator starts a new token, and contador becomes the index it is
                    ' stored under.
                    contador = contador + 1
Atras0:
                    letra = Mid$(aux1, i, 1)
                    asciinum = Asc(letra)
                    If letra = " " Or letra = "," Or asciinum < 33 Then
                        ' A separator finishes the token. Jumping back to Atras rechecks the same
                        ' character, and that pass advances i.
                        numero = ""
                        GoTo Atras
                    End If
                    numero = numero & letra
                    ' linea(contador) is rewritten after each character, so a token that runs to
                    ' the end of the line is already stored when the loop stops.
                    linea(contador) = numero
                    i = i + 1
                    If i <= longitudfichero Then GoTo Atras0
                End If
                ' If fila1 and fila2 are equal, both blocks run on the same line and all four
                ' outputs come from it.
                If conta = fila1 Then
                    ' Val always reads a period as the decimal sign and yields 0 for text that
                    ' does not start with a number.
                    NN11 = Val(linea(columna1))
                    NN21 = Val(linea(columna2))
                End If
                ' Reaching fila2 ends the read, so fila2 must not be smaller than fila1, or the
                ' fila1 outputs are never set.
                If conta = fila2 Then
                    NN12 = Val(linea(columna1))
                    NN22 = Val(linea(columna2))
                    ' The file is closed here because Exit Sub skips the FileClose after the loop.
                    FileClose(identificador)
                    Exit Sub
                End If
Salir0:
            Loop
            ' Reached only when the file ends before fila2. Any outputs not reached keep their
            ' incoming values.
            FileClose(identificador)
        End If
    End Sub
End Class
