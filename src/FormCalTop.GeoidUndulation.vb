' Reads four numbers from a geoid grid stored as plain text, taken where two requested rows cross
' two requested columns, and returns them through reference parameters. The form-level value
' tipoGeoide picks the source: EGM96 uses one file, while EGM08 is split over fifty files of 216
' rows each, so the routine first picks the file from fila1 and rebases both row numbers into it.
' It then checks that the file exists under direccionbase, reporting through mensaje and setting
' finalizar when it does not. Finally it reads the file line by line, splits only the two wanted
' lines into tokens and converts the chosen columns with Val.
Imports System.Data.OleDb
Imports System.Drawing.Image
Imports System.Drawing.SystemIcons
Imports Microsoft
Imports VB = Microsoft.VisualBasic


Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' columna1 and columna2 are 1-based token positions within a line, fila1 and fila2 are 1-based
    ''' data line numbers. NN11 and NN21 come from row fila1 at columna1 and columna2, NN12 and NN22
    ''' from row fila2; any output whose row is never reached keeps the value the caller passed in.
    ''' </summary>
    Private Sub rut_obtener_ondulaciones(ByVal columna1 As Object, ByVal columna2 As Object, ByVal fila1 As Object, ByVal fila2 As Object,
                                       ByRef NN11 As Object, ByRef NN21 As Object, ByRef NN12 As Object, ByRef NN22 As Object)

        ' version 1.0 del  03-03-09
        '  esta rutina extrae los valores contenidos en las posiciones del archivo
        '  GEOIDE y se los pasa a las variables NN11, NN21, NN12, NN22 para calcular ondulaciones en la
        '  zona de interés

        Dim IdArchivoGeoide As Integer
        Dim recorro As String
        Dim archivo_principal_geoide As String = ""
        Dim resto, archivo As String
        Dim filas_recorridas As Integer
        Dim gz As Integer
        Dim ContChar, Nc, chin As Integer
        Dim CadTem As String
        Dim Cad As String
        Dim textoMensaje As String
        Dim Estilo, titulo As String
        Dim tipoICO As Integer
        ' Holds the tokens of the line being split, stored from index 1 so a column number indexes
        ' it directly; slot 0 is never written.
        Dim vector(21600) As String


        ' EGM96 is one file, so its row numbers are used as given.
        If Trim(tipoGeoide) = "EGM96" Then
            archivo_principal_geoide = "\Geoides\EGM96.asc"
        End If

        ' File k covers global rows 216*(k-1) through 216*k-1, and subtracting the band start
        ' minus one turns that start into local row 1; file 1 keeps rows below 216 unchanged.
        ' Example: fila1 = 300 falls in 216..431, so EGM08_2.asc is opened and fila1 becomes 85,
        ' while fila2 = 301 becomes 86. fila2 gets the offset chosen from fila1, with no band test
        ' of its own.
        If Trim(tipoGeoide) = "EGM08" Then
            If fila1 < 216 Then
                archivo_principal_geoide = "\Geoides\EGM08_1.asc"
            ElseIf fila1 >= 216 And fila1 < 432 Then
                archivo_principal_geoide = "\Geoides\EGM08_2.asc"
                fila1 = fila1 - 215
                fila2 = fila2 - 215
            ElseIf fila1 >= 432 And fila1 < 648 Then
                archivo_principal_geoide = "\Geoides\EGM08_3.asc"
                fila1 = fila1 - 431
                fila2 = fila2 - 431
            ElseIf fila1 >= 648 And fila1 < 864 Then
                archivo_principal_geoide = "\Geoides\EGM08_4.asc"
                fila1 = fila1 - 647
                fila2 = fila2 - 647
            ElseIf fila1 >= 864 And fila1 < 1080 Then
                archivo_principal_geoide = "\Geoides\EGM08_5.asc"
                fila1 = fila1 - 863
                fila2 = fila2 - 863
            ElseIf fila1 >= 1080 And fila1 < 1296 Then
                archivo_principal_geoide = "\Geoides\EGM08_6.asc"
                fila1 = fila1 - 1079
                fila2 = fila2 - 1079
            ElseIf fila1 >= 1296 And fila1 < 1512 Then
                archivo_principal_geoide = "\Geoides\EGM08_7.asc"
                fila1 = fila1 - 1295
                fila2 = fila2 - 1295
            ElseIf fila1 >= 1512 And fila1 < 1728 Then
                archivo_principal_geoide = "\Geoides\EGM08_8.asc"
                fila1 = fila1 - 1511
                fila2 = fila2 - 1511
            ElseIf fila1 >= 1728 And fila1 < 1944 Then
                archivo_principal_geoide = "\Geoides\EGM08_9.asc"
                fila1 = fila1 - 1727
                fila2 = fila2 - 1727
            ElseIf fila1 >= 1944 And fila1 < 2160 Then
                archivo_principal_geoide = "\Geoides\EGM08_10.asc"
                fila1 = fila1 - 1943
                fila2 = fila2 - 1943
            ElseIf fila1 >= 2160 And fila1 < 2376 Then
                archivo_principal_geoide = "\Geoides\EGM08_11.asc"
                fila1 = fila1 - 2159
                fila2 = fila2 - 2159
            ElseIf fila1 >= 2376 And fila1 < 2592 Then
                archivo_principal_geoide = "\Geoides\EGM08_12.asc"
                fila1 = fila1 - 2375
                fila2 = fila2 - 2375
            ElseIf fila1 >= 2592 And fila1 < 2808 Then
                archivo_principal_geoide = "\Geoides\EGM08_13.asc"
                fila1 = fila1 - 2591
                fila2 = fila2 - 2591
            ElseIf fila1 >= 2808 And fila1 < 3024 Then
                archivo_principal_geoide = "\Geoides\EGM08_14.asc"
                fila1 = fila1 - 2807
                fila2 = fila2 - 2807
            ElseIf fila1 >= 3024 And fila1 < 3240 Then
                archivo_principal_geoide = "\Geoides\EGM08_15.asc"
                fila1 = fila1 - 3023
                fila2 = fila2 - 3023
            ElseIf fila1 >= 3240 And fila1 < 3456 Then
                archivo_principal_geoide = "\Geoides\EGM08_16.asc"
                fila1 = fila1 - 3239
                fila2 = fila2 - 3239
            ElseIf fila1 >= 3456 And fila1 < 3672 Then
                archivo_principal_geoide = "\Geoides\EGM08_17.asc"
                fila1 = fila1 - 3455
                fila2 = fila2 - 3455
            ElseIf fila1 >= 3672 And fila1 < 3888 Then
                archivo_principal_geoide = "\Geoides\EGM08_18.asc"
                fila1 = fila1 - 3671
                fila2 = fila2 - 3671
            ElseIf fila1 >= 3888 And fila1 < 4104 Then
                archivo_principal_geoide = "\Geoides\EGM08_19.asc"
                fila1 = fila1 - 3887
                fila2 = fila2 - 3887
            ElseIf fila1 >= 4104 And fila1 < 4320 Then
                archivo_principal_geoide = "\Geoides\EGM08_20.asc"
                fila1 = fila1 - 4103
                fila2 = fila2 - 4103
            ElseIf fila1 >= 4320 And fila1 < 4536 Then
                archivo_principal_geoide = "\Geoides\EGM08_21.asc"
                fila1 = fila1 - 4319
                fila2 = fila2 - 4319
            ElseIf fila1 >= 4536 And fila1 < 4752 Then
                archivo_principal_geoide = "\Geoides\EGM08_22.asc"
                fila1 = fila1 - 4535
                fila2 = fila2 - 4535
            ElseIf fila1 >= 4752 And fila1 < 4968 Then
                archivo_principal_geoide = "\Geoides\EGM08_23.asc"
                fila1 = fila1 - 4751
                fila2 = fila2 - 4751
            ElseIf fila1 >= 4968 And fila1 < 5184 Then
                archivo_principal_geoide = "\Geoides\EGM08_24.asc"
                fila1 = fila1 - 4967
                fila2 = fila2 - 4967
            ElseIf fila1 >= 5184 And fila1 < 5400 Then
                archivo_principal_geoide = "\Geoides\EGM08_25.asc"
                fila1 = fila1 - 5183
                fila2 = fila2 - 5183
            ElseIf fila1 >= 5400 And fila1 < 5616 Then
                archivo_principal_geoide = "\Geoides\EGM08_26.asc"
                fila1 = fila1 - 5399
                fila2 = fila2 - 5399
            ElseIf fila1 >= 5616 And fila1 < 5832 Then
                archivo_principal_geoide = "\Geoides\EGM08_27.asc"
                fila1 = fila1 - 5615
                fila2 = fila2 - 5615
            ElseIf fila1 >= 5832 And fila1 < 6048 Then
                archivo_principal_geoide = "\Geoides\EGM08_28.asc"
                fila1 = fila1 - 5831
                fila2 = fila2 - 5831
            ElseIf fila1 >= 6048 And fila1 < 6264 Then
                archivo_principal_geoide = "\Geoides\EGM08_29.asc"
                fila1 = fila1 - 6047
                fila2 = fila2 - 6047
            ElseIf fila1 >= 6264 And fila1 < 6480 Then
                archivo_principal_geoide = "\Geoides\EGM08_30.asc"
                fila1 = fila1 - 6263
                fila2 = fila2 - 6263
            ElseIf fila1 >= 6480 And fila1 < 6696 Then
                archivo_principal_geoide = "\Geoides\EGM08_31.asc"
                fila1 = fila1 - 6479
                fila2 = fila2 - 6479
            ElseIf fila1 >= 6696 And fila1 < 6912 Then
                archivo_principal_geoide = "\Geoides\EGM08_32.asc"
                fila1 = fila1 - 6695
                fila2 = fila2 - 6695
            ElseIf fila1 >= 6912 And fila1 < 7128 Then
                archivo_principal_geoide = "\Geoides\EGM08_33.asc"
                fila1 = fila1 - 6911
                fila2 = fila2 - 6911
            ElseIf fila1 >= 7128 And fila1 < 7344 Then
                archivo_principal_geoide = "\Geoides\EGM08_34.asc"
                fila1 = fila1 - 7127
                fila2 = fila2 - 7127
            ElseIf fila1 >= 7344 And fila1 < 7560 Then
                archivo_principal_geoide = "\Geoides\EGM08_35.asc"
                fila1 = fila1 - 7343
                fila2 = fila2 - 7343
            ElseIf fila1 >= 7560 And fila1 < 7776 Then
                archivo_principal_geoide = "\Geoides\EGM08_36.asc"
                fila1 = fila1 - 7559
                fila2 = fila2 - 7559
            ElseIf fila1 >= 7776 And fila1 < 7992 Then
                archivo_principal_geoide = "\Geoides\EGM08_37.asc"
                fila1 = fila1 - 7775
                fila2 = fila2 - 7775
            ElseIf fila1 >= 7992 And fila1 < 8208 Then
                archivo_principal_geoide = "\Geoides\EGM08_38.asc"
                fila1 = fila1 - 7991
                fila2 = fila2 - 7991
            ElseIf fila1 >= 8208 And fila1 < 8424 Then
                archivo_principal_geoide = "\Geoides\EGM08_39.asc"
                fila1 = fila1 - 8207
                fila2 = fila2 - 8207
            ElseIf fila1 >= 8424 And fila1 < 8640 Then
                archivo_principal_geoide = "\Geoides\EGM08_40.asc"
                fila1 = fila1 - 8423
                fila2 = fila2 - 8423
            ElseIf fila1 >= 8640 And fila1 < 8856 Then
                archivo_principal_geoide = "\Geoides\EGM08_41.asc"
                fila1 = fila1 - 8639
                fila2 = fila2 - 8639
            ElseIf fila1 >= 8856 And fila1 < 9072 Then
                archivo_principal_geoide = "\Geoides\EGM08_42.asc"
                fila1 = fila1 - 8855
                fila2 = fila2 - 8855
            ElseIf fila1 >= 9072 And fila1 < 9288 Then
                archivo_principal_geoide = "\Geoides\EGM08_43.asc"
                fila1 = fila1 - 9071
                fila2 = fila2 - 9071
            ElseIf fila1 >= 9288 And fila1 < 9504 Then
                archivo_principal_geoide = "\Geoides\EGM08_44.asc"
                fila1 = fila1 - 9287
                fila2 = fila2 - 9287
            ElseIf fila1 >= 9504 And fila1 < 9720 Then
                archivo_principal_geoide = "\Geoides\EGM08_45.asc"
                fila1 = fila1 - 9503
                fila2 = fila2 - 9503
            ElseIf fila1 >= 9720 And fila1 < 9936 Then
                archivo_principal_geoide = "\Geoides\EGM08_46.asc"
                fila1 = fila1 - 9719
                fila2 = fila2 - 9719
            ElseIf fila1 >= 9936 And fila1 < 10152 Then
                archivo_principal_geoide = "\Geoides\EGM08_47.asc"
                fila1 = fila1 - 9935
                fila2 = fila2 - 9935
            ElseIf fila1 >= 10152 And fila1 < 10368 Then
                archivo_principal_geoide = "\Geoides\EGM08_48.asc"
                fila1 = fila1 - 10151
                fila2 = fila2 - 10151
            ElseIf fila1 >= 10368 And fila1 < 10584 Then
                archivo_principal_geoide = "\Geoides\EGM08_49.asc"
                fila1 = fila1 - 10367
                fila2 = fila2 - 10367
            ElseIf fila1 >= 10584 Then
                archivo_principal_geoide = "\Geoides\EGM08_50.asc"
                fila1 = fila1 - 10583
                fila2 = fila2 - 10583
            End If

        Else

        End If


        ' Dir returns the matching file name, or an empty string when nothing exists at that path,
        ' which is what the test below relies on.
        archivo = Dir(direccionbase & archivo_principal_geoide)
        ' Starting at position 10 skips the nine characters of "\Geoides\", leaving only the file
        ' name, padded with two spaces on each side, e.g. "  EGM08_2.asc  ", to sit between
        ' frase38 and frase39.
        resto = "  " & Mid(archivo_principal_geoide, 10, Len(archivo_principal_geoide) - 9) & "  "
        If Trim(archivo) = "" Then

            textoMensaje = frase38 & resto & frase39
            Estilo = "A"
            titulo = "Atención"
            ' tipoICO is loaded from respuesta before the call and copied back after it, so
            ' respuesta ends up holding whatever mensaje leaves in tipoICO.
            tipoICO = respuesta
            Call mensaje(textoMensaje, Estilo, titulo, tipoICO)
            respuesta = tipoICO

            ' finalizar tells the caller to stop; none of the four outputs are touched on this
            ' path.
            finalizar = True
            Exit Sub
        Else
            ' FreeFile supplies a file number not currently in use, which every later LineInput,
            ' EOF and FileClose call shares.
            IdArchivoGeoide = FreeFile()
            FileOpen(IdArchivoGeoide, direccionbase & archivo_principal_geoide, OpenMode.Input)
        End If


        ' EGM08 files begin with one line that is read and not counted, so their row numbers start
        ' at the line after it; EGM96 rows start at its first line.
        If Trim(tipoGeoide) = "EGM08" Then
            recorro = LineInput(IdArchivoGeoide)
        End If

        Do Until EOF(IdArchivoGeoide)
            recorro = LineInput(IdArchivoGeoide)

            ' filas_recorridas starts at 0, so the first counted line is row 1, matching the
            ' 1-based fila values.
            filas_recorridas = filas_recorridas + 1

            ' Lines other than the two requested ones are skipped without being split.
            If filas_recorridas <> fila1 And filas_recorridas <> fila2 Then
                GoTo segui
            End If

            ' Spaces, commas and any character with a code below 33 separate tokens; each run of
            ' other characters becomes one token in vector(gz), with gz counting from 1. Example:
            ' "12.3, 4.5" gives vector(1) = "12.3" and vector(2) = "4.5". Slots beyond the current
            ' line's token count still hold text from the previous target line.
            chin = Len(recorro)
            ContChar = 1
            gz = 0
            Cad = ""
            Do

                CadTem = Mid(recorro, ContChar, 1)
                Nc = Asc(CadTem)


                ' A separator is skipped one character at a time; reaching the end of the line
                ' ends the outer loop through its Loop Until test.
                If CadTem = " " Or CadTem = "," Or Nc < 33 Then
                    ContChar = ContChar + 1
                    If ContChar <= chin Then GoTo sigue23asc
                Else
                    ' gz rises once per token, at its first character.
                    gz = gz + 1
' Loop via GoTo that appends one character per pass to Cad and stops at the next separator or at
' the end of the line.
LOOP123asc:
                    CadTem = Mid(recorro, ContChar, 1)
                    Nc = Asc(CadTem)
                    If CadTem = " " Or CadTem = "," Or Nc < 33 Then
                        ' Cad is cleared for the next token while ContChar still points at the
                        ' separator, so the outer branch above consumes it on the next pass.
                        Cad = ""
                        GoTo sigue23asc
                    End If

                    Cad = Cad + CadTem

                    ' vector(gz) is rewritten on every character, so it already holds the whole
                    ' token when the line ends in the middle of one.
                    vector(gz) = Cad
                    ContChar = ContChar + 1

                    If ContChar <= chin Then GoTo LOOP123asc
                End If
sigue23asc:
            Loop Until ContChar > chin

            ' Val reads leading numeric text with a period as decimal separator and gives 0 for
            ' text that does not start with a number, including the empty string.
            If filas_recorridas = fila1 Then
                NN11 = Val(vector(columna1))
                NN21 = Val(vector(columna2))
            End If


            ' When fila1 equals fila2, both blocks run on the same line. Because reading stops
            ' here, fila2 must not come before fila1, or NN11 and NN21 are never set.
            If filas_recorridas = fila2 Then
                NN12 = Val(vector(columna1))
                NN22 = Val(vector(columna2))

                ' The file is closed before the early exit, so it is not left open once both rows
                ' are read.
                FileClose(IdArchivoGeoide)


                Exit Sub
            End If


' Target of the GoTo used to skip lines that are not fila1 or fila2.
segui:


        Loop
        ' Reached only when the file ends before row fila2; outputs for unreached rows keep the
        ' values the caller passed in.
        FileClose(IdArchivoGeoide)

    End Sub
End Class
