' Writes the form's point list to the file named by nomgentot in one of three text layouts. The
' list is matnomcod (name and code per row) and matvalxyz (X, Y, Z per row), read from row 1 to
' totmedio. Each routine opens the path for output, which replaces the file's contents. It then
' writes header lines and one line per point while advancing progresopun, calls mensaje, resets
' the bar and closes the file. The arrays, totmedio and nomgentot must already be filled before
' any routine runs.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fixed-width layout with two header records and then one 69KI record per point. Each point
    ''' record holds a 16-character name, three 16-character coordinate fields, a 16-character code
    ''' and a two-character suffix.
    ''' </summary>
    Private Sub conversion_DC_Trimble()
        Dim textonom, texto As String
        Dim matnomyxyzc(4, 2) As String
        Dim regmedio As Integer
        Dim codpto, nompto As String
        Dim regconstruc As regismediopuntos

        numfichdc = FreeFile()
        FileOpen(numfichdc, nomgentot, OpenMode.Output)
        ' The Try begins after FileOpen, so the Finally only closes a file that did open, even
        ' when a later write fails.
        Try

        Me.procesopun.Text = frase27
        'Escritura fichero DC
        texto = "00EDSC V10-70       0000                211121"
        PrintLine(numfichdc, texto)
        ' Drops the last three characters of the nomgen text and hands the rest to halla_solo_nom2
        ' through nomantmenu. The result is read back from solonom.
        nompto = Mid(Me.nomgen.Text, 1, Len(Me.nomgen.Text) - 3)
        nomantmenu = nompto
        Call halla_solo_nom2()
        nompto = Trim(solonom)
        ' Pads short names with spaces up to 16 characters, but longer names are not cut, so the
        ' record can grow past its usual width.
        Do While Len(nompto) < 16
            nompto = nompto & " "
        Loop
        texto = "10NM" & nompto & "122212"
        PrintLine(numfichdc, texto)
        '====================================================================================

        Me.progresopun.Minimum = 0
        Me.progresopun.Maximum = totmedio
        Me.progresopun.Value = 0


        For regmedio = 1 To totmedio
            Me.progresopun.Value = regmedio
            nompto = Trim(matnomcod(regmedio, 0))
            codpto = Trim(matnomcod(regmedio, 1))
            Dim xpto As Double
            Dim ypto As Double
            Dim zpto As Double
            xpto = matvalxyz(regmedio, 0)
            ypto = matvalxyz(regmedio, 1)
            zpto = matvalxyz(regmedio, 2)
            textonom = Trim(nompto)
            ' Names and codes are cut to 16 characters here and right-padded with spaces below, so
            ' both fields come out exactly 16 wide.
            textonom = Mid(textonom, 1, 16)
            codpto = Mid(codpto, 1, 16)
            ' The "##.000" format gives three decimals and drops a zero integer part, so 0.5
            ' becomes ".500". After rutpunto, the padding loops append zeros, so "1234.500"
            ' becomes "1234.50000000000".
            Dim textcodintrim As String = Trim(Format(xpto, "##.000"))
            Dim textcodnortetrim As String = Trim(Format(ypto, "##.000"))
            Dim textcodelevtrim As String = Trim(Format(zpto, "##.000"))
            Call rutpunto(textcodintrim)
            Call rutpunto(textcodnortetrim)
            Call rutpunto(textcodelevtrim)

            Do While Len(textonom) < 16
                textonom = textonom & " "
            Loop
            Do While Len(textcodintrim) < 16
                textcodintrim = textcodintrim & "0"
            Loop
            Do While Len(textcodnortetrim) < 16
                textcodnortetrim = textcodnortetrim & "0"
            Loop
            Do While Len(textcodelevtrim) < 16
                textcodelevtrim = textcodelevtrim & "0"
            Loop
            Do While Len(codpto) < 16
                codpto = codpto & " "
            Loop

            ' The two records differ only in their final two characters: "11" when checkcalidad is
            ' unchecked and "12" when it is checked.
            If Me.checkcalidad.Checked = False Then
                texto = "69KI" & textonom & textcodintrim & textcodnortetrim & textcodelevtrim & codpto & "11"
                PrintLine(numfichdc, texto)
            Else
                texto = "69KI" & textonom & textcodintrim & textcodnortetrim & textcodelevtrim & codpto & "12"
                PrintLine(numfichdc, texto)
            End If

        Next

        Call mensaje(frase28, "A", frase31, respuesta)
        Me.progresopun.Value = 0
        Finally
        FileClose(numfichdc)
        End Try
    End Sub


    ''' <summary>
    ''' Pipe-separated layout. A header line holds address 1 and the nomgen text padded to 16
    ''' characters. Each point then gets its own line with the next address, a two-character code
    ''' and the elevation.
    ''' </summary>
    Private Sub conversion_DiNI_M5()
        Dim textonom, texto, nompto As String
        Dim matnomyxyzc(4, 2) As String
        Dim regmedio, codicono As Integer
        Dim codpto, contadorpto As String
        Dim regconstruc As regismediopuntos
        Dim xpto As Double
        Dim ypto As Double
        Dim zpto As Double
        numfichdini = FreeFile()
        FileOpen(numfichdini, nomgentot, OpenMode.Output)

        Me.procesopun.Text = frase29
        nompto = Me.nomgen.Text
        Do While Len(nompto) < 16
            nompto = nompto & " "
        Loop

        'Escritura fichero DiNi
        codicono = 1
        ' The address is right-aligned in five characters, so 1 becomes "    1". Counts above
        ' 99999 widen the field instead of being cut.
        contadorpto = Format(codicono, "#")
        Do While Len(contadorpto) < 5
            contadorpto = " " & contadorpto
        Loop

        texto = "For M5|Adr " & contadorpto & "|TO  " & nompto & "           |                      |                      |                      |"
        PrintLine(numfichdini, texto)
        '====================================================================================

        Me.progresopun.Minimum = 0
        Me.progresopun.Maximum = totmedio
        Me.progresopun.Value = 0


        For regmedio = 1 To totmedio
            Me.progresopun.Value = regmedio
            nompto = Trim(matnomcod(regmedio, 0))
            codpto = Trim(matnomcod(regmedio, 1))
            xpto = matvalxyz(regmedio, 0)
            ypto = matvalxyz(regmedio, 1)
            zpto = matvalxyz(regmedio, 2)
            textonom = Trim(nompto)
            textonom = Mid(textonom, 1, 16)
            codpto = Mid(codpto, 1, 16)
            Dim compteoxinici As String = Trim(Format(xpto, "##.000"))
            Dim nortexinici As String = Trim(Format(ypto, "##.000"))
            ' Elevation uses five decimals, so 12.3 becomes "12.30000", and it is then left-padded
            ' with spaces to 14 characters.
            Dim elevexinici As String = Trim(Format(zpto, "0.00000"))
            Call rutpunto(compteoxinici)
            Call rutpunto(nortexinici)
            Call rutpunto(elevexinici)

            Do While Len(elevexinici) < 14
                elevexinici = " " & elevexinici
            Loop
            ' Forces the code to exactly two characters: "A" becomes "A " and "ABC" becomes "AB".
            Do While Len(codpto) < 2
                codpto = codpto & " "
            Loop
            codpto = Mid(codpto, 1, 2)

            ' The counter is increased before formatting, so the first point gets address 2, after
            ' the header's 1.
            codicono = codicono + 1
            contadorpto = Format(codicono, "#")
            Do While Len(contadorpto) < 5
                contadorpto = " " & contadorpto
            Loop
            Dim codidescripc As String = "Z  " & elevexinici & " m   |"
            texto = "For M5|Adr " & contadorpto & "|KD1            " + codpto + "              |                      |                      |" + codidescripc
            PrintLine(numfichdini, texto)
        Next

        Call mensaje(frase30, "A", frase31, respuesta)
        Me.progresopun.Value = 0

        FileClose(numfichdini)
    End Sub

    ''' <summary>
    ''' XML layout with a fixed header declaring metric units, one CgPoint element per point inside
    ''' CgPoints, and the closing tags.
    ''' </summary>
    Private Sub conversion_LandXML()
        Dim numpto As Integer

        'Escritura fichero landxml

        Dim numfichxml As Integer = FreeFile()
        FileOpen(numfichxml, nomgentot, OpenMode.Output)

        linea = "<?xml version=""1.0""?>"
        PrintLine(numfichxml, linea)
        linea = "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.landxml.org/schema/LandXML-1.0 http://www.landxml.org/schema/landxml-1.0/LandXML-1.0.xsd"" version=""1.0"" date=""2009-03-05"" time=""12:44:17"">"
        PrintLine(numfichxml, linea)
        linea = "  <Units>"
        PrintLine(numfichxml, linea)
        linea = "    <Metric areaUnit=""squareMeter"" linearUnit=""meter"" volumeUnit=""cubicMeter"" temperatureUnit=""celsius"" pressureUnit=""HPA""/>"
        PrintLine(numfichxml, linea)
        linea = "  </Units>"
        PrintLine(numfichxml, linea)
        linea = "  <CgPoints>"
        PrintLine(numfichxml, linea)
        Me.progresopun.Maximum = totmedio

        For numpto = 1 To totmedio
            Me.progresopun.Value = numpto
            Dim textocoordxyz As String
            Dim textonumpto As String
            Dim nombpunto As String = " "
            Dim codigopto As String = " "
            nombpunto = Trim(matnomcod(numpto, 0))
            codigopto = Trim(matnomcod(numpto, 1))
            Dim xpto As Double
            Dim ypto As Double
            Dim zpto As Double
            xpto = matvalxyz(numpto, 0)
            ypto = matvalxyz(numpto, 1)
            zpto = matvalxyz(numpto, 2)
            ' Str always uses a period as the decimal separator and reserves a leading space for
            ' non-negative numbers, which Trim removes. Note that textonumpto holds X and
            ' textocoordxyz holds Y.
            textonumpto = Trim(Str(xpto))
            textocoordxyz = Trim(Str(ypto))
            Dim textocoordzpto As String = Trim(Str(zpto))
            ' Element text is written as Y, X, Z, in that order. SecurityElement.Escape turns
            ' characters such as & and quotes into entities, so "A&B" becomes "A&amp;B" and cannot
            ' break the attribute.
            linea = "    <CgPoint name=""" & System.Security.SecurityElement.Escape(nombpunto) & """ code=""" & System.Security.SecurityElement.Escape(codigopto) & """>" & textocoordxyz & " " & textonumpto & " " & textocoordzpto & "</CgPoint>"
            PrintLine(numfichxml, linea)
        Next

        linea = "  </CgPoints>"
        PrintLine(numfichxml, linea)
        linea = "</LandXML>"
        PrintLine(numfichxml, linea)

        ' The completion message appears after the closing tag is written, and the file is closed
        ' only after mensaje returns.
        Call mensaje(frase34, "A", frase31, respuesta)
        Me.progresopun.Value = 0
        FileClose(numfichxml)
    End Sub

End Class
