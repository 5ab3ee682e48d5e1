' Writes the loaded points to a text file named by nomgentot. FormMultiple10 first sets the column
' order in tipodatosal(1..5) and the separator name in vcadena2, or sets finalizar to cancel. A
' header line of column titles goes first, then one line per point, built from matnomcod (name and
' extra code) and matvalxyz (X, Y, Z) with three decimals. Space output keeps fixed column widths,
' while tab and comma output trim every field. The progress bar tracks rows, and the file is
' closed even if a write fails.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    Private Sub conversion_ASCII()
        Dim j As Integer
        FormMultiple10.ShowDialog()
        ' A cancelled dialog sets finalizar; it is cleared here so the next call starts fresh, and
        ' no file is opened.
        If finalizar = True Then
            finalizar = False
        Else
            Dim separador As String
            Dim tiposeparador As String
            Dim numero As Integer
            Dim valuno, valdos, siguelinea As String
            Dim cnt As Integer
            Dim vnomcod, vx, vy, vz, extrac As String
            Dim valorx, valory, valorz As Double

            tiposeparador = Trim(vcadena2)
            ' Any value other than the three known names falls back to a single space.
            separador = " "
            If tiposeparador = "espacios" Then separador = " "
            If tiposeparador = "comas" Then separador = ","
            If tiposeparador = "tab" Then separador = String.Format(vbTab)
            vcadena111 = tipodatosal(1)
            vcadena222 = tipodatosal(2)
            vcadena333 = tipodatosal(3)
            vcadena444 = tipodatosal(4)
            vcadena555 = tipodatosal(5)
            ' FreeFile gives the next unused file number, and Output mode creates the file or
            ' overwrites an existing one.
            numero = FreeFile()
            FileOpen(numero, nomgentot, OpenMode.Output)
            Try
            valuno = "" : valdos = ""
            rut_espacios(frase38, 8, valdos)
            rut_espacios(frase1, 8, valuno)
            ' The header begins with one space in every mode, including comma output.
            linea = " "
            siguelinea = ""


            If tiposeparador = "espacios" Or tiposeparador = "tab" Then

                ' Titles follow the order in tipodatosal(1..5), and a slot that matches no known
                ' name adds nothing to the header.
                For j = 1 To 5
                    If j > 1 Then linea = linea
                    If tipodatosal(j) = frase38 Then linea = linea + valdos + separador
                    If tipodatosal(j) = "X" Then linea = linea + "    X     " + separador
                    If tipodatosal(j) = "Y" Then linea = linea + "     Y     " + separador
                    If tipodatosal(j) = "Z" Then linea = linea + "    Z   " + separador
                    If tipodatosal(j) = frase1 Or tipodatosal(j) = "extraCodic" Then linea = linea + valuno + separador
                Next
                siguelinea = linea
            End If


            If tiposeparador = "comas" Then
                For j = 1 To 5
                    If j > 1 Then linea = linea
                    If tipodatosal(j) = frase38 Then linea = linea + Trim(frase38) + ","
                    If tipodatosal(j) = "X" Then linea = linea + "X,"
                    If tipodatosal(j) = "Y" Then linea = linea + "Y,"
                    If tipodatosal(j) = "Z" Then linea = linea + "Z,"
                    If tipodatosal(j) = frase1 Or tipodatosal(j) = "extraCodic" Then linea = linea + Trim(frase1) + ","
                Next
                ' Drops the trailing comma, so " X,Y,Z," becomes " X,Y,Z"; if no slot matched, the
                ' lone leading space is removed and the header is empty.
                linea = Mid(linea, 1, Len(linea) - 1)
                siguelinea = linea
            End If

            PrintLine(numero, siguelinea)

            progresopun.Maximum = totmedio

            ' With totmedio at zero the loop is skipped and the file holds only the header.
            For cnt = 1 To totmedio

                progresopun.Value = cnt
                ' DoEvents lets the progress bar repaint during a long export.
                Application.DoEvents()

                vnomcod = " " : extrac = " "
                vnomcod = Trim(matnomcod(cnt, 0))
                extrac = Trim(matnomcod(cnt, 1))
                valorx = matvalxyz(cnt, 0) : valory = matvalxyz(cnt, 1) : valorz = matvalxyz(cnt, 2)
                ' Each coordinate gets three decimals; the loops below pad X to 10, Y to 11 and Z
                ' to 8 characters, so an 8-character X gains two leading spaces.
                vx = Format(valorx, "#####0.000")
                rutpunto(vx)
                vy = Format(valory, "######0.000")
                rutpunto(vy)
                vz = Format(valorz, "###0.000")
                rutpunto(vz)
                ' j is 6 after the header loops. FormMultiple10 fills only tipodatosal(1..5), so
                ' every number is padded on the left (right-aligned), as the other writers do,
                ' unless an earlier stake-out or geodesic layout left X, Y or Z in tipodatosal(6).
                Do While Len(vx) < 10
                    If tipodatosal(j) = "X" Then
                        vx = vx + " "
                    Else
                        vx = " " + vx
                    End If
                Loop
                Do While Len(vy) < 11
                    If tipodatosal(j) = "Y" Then
                        vy = vy + " "
                    Else
                        vy = " " + vy
                    End If
                Loop
                Do While Len(vz) < 8
                    If tipodatosal(j) = "Z" Then
                        vz = vz + " "
                    Else
                        vz = " " + vz
                    End If
                Loop
                ' Padding survives only in space mode; tab and comma fields are trimmed so that
                ' the delimiters alone separate values.
                If tiposeparador = "tab" Or tiposeparador = "comas" Then
                    vnomcod = Trim(vnomcod)
                    vx = Trim(vx)
                    vy = Trim(vy)
                    vz = Trim(vz)
                    extrac = Trim(extrac)
                End If

                linea = ""
                For j = 1 To 5
                    ' A separator precedes every slot after the first even when that slot matches
                    ' no column, so unmatched slots leave empty fields between delimiters.
                    If j > 1 Then linea = linea + separador
                    If tipodatosal(j) = frase38 Then linea = linea + vnomcod
                    If tipodatosal(j) = "X" Then linea = linea + vx
                    If tipodatosal(j) = "Y" Then linea = linea + vy
                    If tipodatosal(j) = "Z" Then linea = linea + vz
                    If tipodatosal(j) = frase1 Or tipodatosal(j) = "extraCodic" Then linea = linea + extrac
                Next
                PrintLine(numero, linea)
            Next
            ' The completion message is shown while the file is still open; Finally closes it
            ' afterwards, and also when a write throws.
            mensaje(frase22, "A", frase0, respuesta)
            progresopun.Value = 0
            Finally
                FileClose(numero)
            End Try
            progresopun.Value = 0
        End If

    End Sub
End Class
