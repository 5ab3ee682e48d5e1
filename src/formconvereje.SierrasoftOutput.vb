' Exports a road axis in the SierraSoft GDX text layout from two intermediate files in
' direccionbase: a plan alignment into nomplanta2tot and an elevation profile into nomalzado2tot.
' Each part runs only when its checkbox or flag is set. Each part reads a text file line by line,
' splits every line with a GoTo-based scanner and stores one fixed-length record per line in a
' random-access file, starting at record 4. The plan records are then checked three at a time for
' element sequences that stop the whole export. Each part finally writes a HEADER block and an
' AXIS block whose START_STATION comes from record 4, followed by one ';'-terminated line per
' stored record.
Option Strict Off
Option Explicit On
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    Private Sub sale_SIERRASOFT()

        Dim totalplanta As Integer
        ' The plan part needs a non-blank name in nomplanta2, because the AXIS NAME written below
        ' is cut from that text.
        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplanta2.Text) <> "" Then
            Dim reg1 As regismedioplanta
            Dim lon, i, j, k, [long], letra2, ptipo, i2, tipo2, tipo3 As Integer
            Dim linea, letra, nomfich, xp, yp, zp, c1, cradio, cparam, plong2, tippol As String
            Dim xx, yy, zz, z1, rad, param, plong, rad1, rad2, rad3, param1, param2, param3, long2, az2 As Double
            Dim cadvariospe() As String
            ' Token slots start at 1, since the scanner increments j before storing; slot 0 is
            ' never filled.
            ReDim cadvariospe(12)
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            ' The record length comes from the structure, so Random mode can address records by
            ' number in FilePut and FileGet.
            lon = Len(reg1)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lon)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
            ' Record 1 holds the value 9 in ppk. Data records start at number 4, because i starts
            ' at 3 and is incremented before each FilePut, so records 2 and 3 are not written
            ' here.
            reg1.ppk = 9
            FilePut(numfichmedio, reg1, 1)
            i = 3
            Dim ii As Integer = 0
            Do
                linea = LineInput(numfichasc)
                ii = ii + 1
                ' The first two lines of intermedio2.mpl and any blank line are skipped; every
                ' other line becomes one record.
                If ii = 1 Or ii = 2 Or Trim(linea) = "" Then
                Else

                    [long] = Len(linea)
                    k = 1
                    j = 0
                    Dim parcial As String = ""
' INICIO skips separators (space, comma, or any character with code below 33), and INICIO2 gathers
' one token while j counts tokens. For example, "rec 10.5,20" gives slot 1 = "rec", slot 2 =
' "10.5" and slot 3 = "20".
INICIO:
                    letra = Mid(linea, k, 1)
                    letra2 = Asc(letra)

                    If letra = " " Or letra = "," Or letra2 < 33 Then
                        k = k + 1
                        If k <= [long] Then
                            GoTo INICIO
                        End If
                    Else
                        j = j + 1
INICIO2:
                        letra = Mid(linea, k, 1)
                        letra2 = Asc(letra)

                        ' On a separator the partial token is dropped and control returns to
                        ' INICIO with k unchanged, so the same separator is seen again and skipped
                        ' there. The finished token is already in its slot, because each added
                        ' character rewrites the slot.
                        If letra = " " Or letra = "," Or letra2 < 33 Then
                            parcial = ""
                            GoTo INICIO
                        End If

                        parcial = parcial & letra
                        cadvariospe(j) = parcial
                        k = k + 1
                        If k <= [long] Then
                            GoTo INICIO2
                        End If
                    End If
                    xx = 0
                    yy = 0
                    zz = 0
                    z1 = 0
                    rad = 0
                    param = 0

                    ' Tokens 1 to 6 pass through rutpunto before Val reads them. Val parses only
                    ' up to the first character it cannot read as part of a number.
                    For j = 1 To 6
                        rutpunto(cadvariospe(j))
                    Next

                    ' The first token sets the element type: "rec" gives 1, "cir" 2, "clo" 3, and
                    ' any other word 5, which is later written with an empty type code.
                    If Trim(cadvariospe(1)) = "rec" Then
                        ptipo = 1
                    Else
                        ptipo = 5
                    End If
                    If Trim(cadvariospe(1)) = "cir" Then ptipo = 2
                    If Trim(cadvariospe(1)) = "clo" Then ptipo = 3

                    ' Token 2 goes to ppk, 3 to pxx, 4 to pyy, 5 to paz, 6 to plongi, 7 to pradio
                    ' and 8 to pparam; Val returns 0 for an empty token.
                    xx = Val(cadvariospe(2))
                    yy = Val(cadvariospe(3))
                    zz = Val(cadvariospe(4))
                    z1 = Val(cadvariospe(5))
                    plong = Val(cadvariospe(6))
                    rad = Val(cadvariospe(7))
                    param = Val(cadvariospe(8))
                    i = i + 1
                    reg1.ppk = xx
                    reg1.pxx = yy
                    reg1.pyy = zz
                    reg1.paz = z1
                    reg1.pradio = rad
                    reg1.pparam = param
                    reg1.plongi = plong
                    reg1.ptipo = ptipo
                    FilePut(numfichmedio, reg1, i)
                End If

            Loop Until EOF(numfichasc)
            FileClose(numfichasc)
            ' Checks each window of three consecutive records (j, j+1, j+2) from record 4 to the
            ' last one, using pparam and pradio; a record with both at 0 is a plain element. Any
            ' matching pattern shows a message and leaves the whole procedure. The elevation
            ' export is then skipped too, and the plan output, already opened for output, is left
            ' empty.
            For j = 4 To i - 2
                rad1 = 0
                rad2 = 0
                rad3 = 0
                param1 = 0
                param2 = 0
                param3 = 0
                FileGet(numfichmedio, reg1, j)
                rad1 = reg1.pradio
                param1 = reg1.pparam
                FileGet(numfichmedio, reg1, j + 1)
                rad2 = reg1.pradio
                param2 = reg1.pparam
                FileGet(numfichmedio, reg1, j + 2)
                rad3 = reg1.pradio
                param3 = reg1.pparam

                ' Rejected: three records in a row with nonzero pparam.
                If param1 <> 0 And param2 <> 0 And param3 <> 0 Then
                    mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

                ' Rejected: a record with pparam and pradio both 0, followed by two records with
                ' nonzero pparam.
                If param1 = 0 And rad1 = 0 And param2 <> 0 And param3 <> 0 Then
                    mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

                ' Rejected: two records with nonzero pparam, followed by one whose pparam and
                ' pradio are both 0.
                If param1 <> 0 And param2 <> 0 And (param3 = 0 And rad3 = 0) Then
                    mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

                ' Rejected: a record with nonzero pparam between two records whose pparam and
                ' pradio are both 0.
                If param1 = 0 And rad1 = 0 And param2 <> 0 And (param3 = 0 And rad3 = 0) Then
                    mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

            Next
            i2 = 0

            ' With no data lines i stays at 3, so Math.Max keeps Maximum from falling below
            ' Minimum.
            progreso1.Minimum = 4
            progreso1.Maximum = Math.Max(i, 4)
            progreso1.Value = 4
            nomfich = nomplanta2.Text
            ' The axis name is the nomplanta2 text without its last four characters; for example,
            ' "eje1.txt" becomes "eje1".
            nomfich = Mid(nomfich, 1, Len(nomfich) - 4)
            ' START_STATION is the ppk of the first data record, record 4.
            FileGet(numfichmedio, reg1, 4)
            xx = reg1.ppk
            xp = Format(xx, "0.000")
            rutpunto(xp)
            linea = "HEADER"
            PrintLine(numfichasc2, linea)
            linea = "  VERSION 1.0"
            PrintLine(numfichasc2, linea)
            linea = "  SYSTEM " & Chr(34) & "SIERRASOFT GEOMATICS 2000" & Chr(34)
            PrintLine(numfichasc2, linea)
            linea = "  SEPARATOR ','"
            PrintLine(numfichasc2, linea)
            linea = "  TERMINATOR ';'"
            PrintLine(numfichasc2, linea)
            linea = "END HEADER"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "AXIS"
            PrintLine(numfichasc2, linea)
            linea = "  NAME " & Chr(34) & nomfich & Chr(34)
            PrintLine(numfichasc2, linea)
            linea = "  VISIBLE TRUE"
            PrintLine(numfichasc2, linea)
            linea = "  ACTIVE TRUE"
            PrintLine(numfichasc2, linea)
            linea = "  LOCK FALSE"
            PrintLine(numfichasc2, linea)
            linea = "  START_STATION " & xp
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "  HORIZONTAL_ALIGNMENT"
            PrintLine(numfichasc2, linea)

            ' Writes one line per record. Each pass also reads the previous record's type, length
            ' and azimuth, and the next record's type. tipo2 and tipo3 keep their old values when
            ' not refreshed, so for record 4 tipo2 is still 0, and for the last record tipo3 is
            ' that record's own type, read in the pass before.
            For j = 4 To i

                progreso1.Value = j

                If j > 4 Then
                    FileGet(numfichmedio, reg1, j - 1)
                    tipo2 = reg1.ptipo
                    long2 = reg1.plongi
                    az2 = reg1.paz

                End If
                FileGet(numfichmedio, reg1, j)
                xx = reg1.ppk
                yy = reg1.pxx
                zz = reg1.pyy
                z1 = reg1.paz
                rad = reg1.pradio
                param = reg1.pparam
                plong = reg1.plongi
                ptipo = reg1.ptipo

                If j < i Then
                    FileGet(numfichmedio, reg1, j + 1)
                    tipo3 = reg1.ptipo
                End If
                ' A type 1 element is always written with radius and parameter 0.000, whatever its
                ' source line held.
                If ptipo = 1 Then
                    rad = 0
                    param = 0
                End If
                ' A type 3 element that follows a type 1 and precedes a type 2 is written with
                ' radius 0.
                If tipo2 = 1 And ptipo = 3 And tipo3 = 2 Then
                    rad = 0
                End If
                ' The last record takes the type, length and paz of the record before it and keeps
                ' its own pxx, pyy, radius and parameter. With a single data record tipo2 is still
                ' 0, so that line gets an empty type code and a zero length and azimuth.
                If j = i Then
                    ptipo = tipo2
                    plong = long2
                    z1 = az2
                End If
                ' ppk is formatted here but is not part of the element line; only START_STATION
                ' carries a station.
                xp = Format(xx, "0.000")
                rutpunto(xp)
                yp = Format(yy, "0.000")
                rutpunto(yp)
                zp = Format(zz, "0.000")
                rutpunto(zp)
                c1 = Format(z1, "0.000")
                rutpunto(c1)
                cradio = Format(rad, "0.000")
                rutpunto(cradio)
                cparam = Format(param, "0.000")
                rutpunto(cparam)
                plong2 = Format(plong, "0.000")
                rutpunto(plong2)
                tippol = ""
                ' Type 1 is written as "0", type 2 as "1" and type 3 as "2"; type 5, or 0, leaves
                ' the field empty.
                If ptipo = 1 Then tippol = "0"
                If ptipo = 2 Then tippol = "1"
                If ptipo = 3 Then tippol = "2"
                ' The field order is type, pxx, pyy, paz, plongi, pradio and pparam, each with
                ' three decimals, ending in the ';' terminator declared in the header.
                linea = "    " & tippol & "," & yp & "," & zp & "," & c1 & "," & plong2 & "," & cradio & "," & cparam & ";"
                PrintLine(numfichasc2, linea)
            Next
            linea = "  END HORIZONTAL_ALIGNMENT"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "END AXIS"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "END GDX"
            PrintLine(numfichasc2, linea)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If 'Checkplanta.Checked = True

        'SI HAY ALZADO

        If Checkalzado.Checked = True Or alzadocheck = True Then

            ' The elevation part runs whenever its checkbox or flag is set, whether or not the
            ' plan part ran. It is reached only if the plan checks above did not leave the
            ' procedure.
            Dim lon, jj, ll, j, k, [long], letra2 As Integer
            Dim linea, letra, cadelem1, cadelem2, cadelem3, nomfich2, pkp, cotap, kvp, tipoalzado As String
            Dim pk, v, w, alan, op1, radalza, cota, kv, pklong, penentra, pensale, kinitram, kfintram As Double
            Dim regalzadototales As regismedioalza
            Dim cadvarios() As String
            ReDim cadvarios(20)
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            lon = Len(regalzadototales)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , lon)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)
            ' The Finally block closes all three elevation file numbers even if reading or writing
            ' fails; the input file is closed after reading and again there.
            Try
            regalzadototales.apk = 9
            FilePut(numfichmedioalza, regalzadototales, 1)
            jj = 3
            ll = 0
            Do
                linea = LineInput(numfichasc)
                ll = ll + 1
                ' Only the first line of intermedio2.maz is skipped, where the plan file skips
                ' two.
                If ll = 1 Or Trim(linea) = "" Then
                Else

                    [long] = Len(linea)
                    k = 1
                    j = 0
                    Dim parcial As String = ""
' This is the same scanner as in the plan part, filling cadvarios, which has slots up to index 20.
INICIO3:
                    letra = Mid(linea, k, 1)
                    letra2 = Asc(letra)
                    If letra = " " Or letra = "," Or letra2 < 33 Then
                        k = k + 1
                        If k <= [long] Then
                            GoTo INICIO3
                        End If
                    Else
                        j = j + 1
INICIO4:
                        letra = Mid(linea, k, 1)
                        letra2 = Asc(letra)


                        If letra = " " Or letra = "," Or letra2 < 33 Then
                            parcial = ""
                            GoTo INICIO3
                        End If

                        parcial = parcial & letra
                        cadvarios(j) = parcial
                        k = k + 1
                        If k <= [long] Then
                            GoTo INICIO4
                        End If
                    End If
                    pk = 0
                    v = 0
                    w = 0
                    alan = 0
                    op1 = 0
                    radalza = 0
                    For j = 1 To 10
                        rutpunto(cadvarios(j))
                    Next

                    ' Tokens 1 to 8 go to apk, acota, akv, alongi, apenentra, apensale, apkinitram
                    ' and apkfintram. Tokens 9 to 11 are read into cadelem1 to cadelem3 but are
                    ' not stored in the record.
                    pk = Val(cadvarios(1))
                    cota = Val(cadvarios(2))
                    kv = Val(cadvarios(3))
                    pklong = Val(cadvarios(4))
                    penentra = Val(cadvarios(5))
                    pensale = Val(cadvarios(6))
                    kinitram = Val(cadvarios(7))
                    kfintram = Val(cadvarios(8))
                    cadelem1 = cadvarios(9)
                    cadelem2 = cadvarios(10)
                    cadelem3 = cadvarios(11)
                    jj = jj + 1
                    regalzadototales.apk = pk

                    regalzadototales.acota = cota
                    regalzadototales.akv = kv
                    regalzadototales.alongi = pklong
                    regalzadototales.apenentra = penentra
                    regalzadototales.apensale = pensale
                    regalzadototales.apkinitram = kinitram
                    regalzadototales.apkfintram = kfintram
                    FilePut(numfichmedioalza, regalzadototales, jj)
                End If

            Loop Until EOF(numfichasc)
            FileClose(numfichasc)
            progreso1.Minimum = 4
            progreso1.Maximum = totmedioalza
            progreso1.Value = 4
            nomfich2 = nomalzado2.Text
            ' The axis name is the nomalzado2 text without its last four characters.
            nomfich2 = Mid(nomfich2, 1, Len(nomfich2) - 4)
            FileGet(numfichmedioalza, regalzadototales, 4)
            pk = regalzadototales.apk
            pkp = Format(pk, "0.000")
            rutpunto(pkp)
            linea = "HEADER"
            PrintLine(numfichasc2, linea)
            linea = "  VERSION 1.0"
            PrintLine(numfichasc2, linea)
            linea = "  SYSTEM " & Chr(34) & "SIERRASOFT GEOMATICS 2000" & Chr(34)
            PrintLine(numfichasc2, linea)
            linea = "  SEPARATOR ','"
            PrintLine(numfichasc2, linea)
            linea = "  TERMINATOR ';'"
            PrintLine(numfichasc2, linea)
            linea = "END HEADER"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "AXIS"
            PrintLine(numfichasc2, linea)
            linea = "  NAME " & Chr(34) & nomfich2 & Chr(34)
            PrintLine(numfichasc2, linea)
            linea = "  VISIBLE TRUE"
            PrintLine(numfichasc2, linea)
            linea = "  ACTIVE TRUE"
            PrintLine(numfichasc2, linea)
            linea = "  LOCK FALSE"
            PrintLine(numfichasc2, linea)
            linea = "  START_STATION " & pkp
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "  VERTICAL_ALIGNMENT"
            PrintLine(numfichasc2, linea)

            ' Writes one vertical line per record, from 4 to jj: type, station, elevation and the
            ' negated akv.
            For j = 4 To jj

                FileGet(numfichmedioalza, regalzadototales, j)
                pk = regalzadototales.apk
                cota = regalzadototales.acota
                pklong = regalzadototales.alongi
                penentra = regalzadototales.apenentra
                pensale = regalzadototales.apensale
                kv = regalzadototales.akv
                kinitram = regalzadototales.apkinitram
                kfintram = regalzadototales.apkfintram
                ' An akv of 0 gives type 0, and any other value gives type 2. tipo is not declared
                ' in this procedure, so it is a class-level variable.
                If kv = 0 Then
                    tipo = 0
                Else
                    tipo = 2
                End If
                ' The sign of akv is flipped on output; for example, akv 4000 is written as
                ' -4000.000, and -2500 as 2500.000.
                kv = -kv
                ' Str puts a leading space before a non-negative number, so Trim is needed to
                ' write "2" rather than " 2".
                tipoalzado = Trim(Str(tipo))
                pkp = Format(pk, "0.000")
                rutpunto(pkp)
                cotap = Format(cota, "0.000")
                rutpunto(cotap)
                kvp = Format(kv, "0.000")
                rutpunto(kvp)
                linea = "    " & tipoalzado & "," & pkp & "," & cotap & "," & kvp & ";"
                PrintLine(numfichasc2, linea)
            Next
            linea = "  END VERTICAL_ALIGNMENT"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "END AXIS"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "END GDX"
            PrintLine(numfichasc2, linea)
            ' The progress bar is reset only when writing completes; after an exception the
            ' Finally block closes the files but leaves the bar as it was.
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0
            Finally
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedioalza)
            End Try
        End If
    End Sub
End Class
