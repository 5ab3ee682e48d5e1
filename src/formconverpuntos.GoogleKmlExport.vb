' Exports the loaded points to a KML file after the user picks a country and datum in a dialog.
' The choice drives lookups in mattabla and mattablaelipsoides that set shared fields: datum-shift
' parameters, coordinate sign settings, and the WGS84 and local ellipsoid axes. All of these are
' set before rut_proyecLoc_geodeGlo converts each point's local x, y, z. The KML is written line
' by line with FileOpen/PrintLine: a header, one icon style whose color and scale come from colico
' and UpDown1, then one Placemark per point inside a single folder. After the completion message
' the file is re-encoded, and the chosen scale and color are stored in record 42 of
' dataconvert.cfg.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    Private Sub conversion_Google()
        Dim longpsel As Double 'longitud
        Dim latpsel As Double '---> latitud
        Dim alt As Double

        Dim colorpredeterm As Color
        Dim er As Byte
        Dim ev As Byte
        Dim az As Byte
        Dim r As Integer
        Dim v As Integer
        Dim a As Integer

        Dim en As Integer
        Dim hexa As String

        Dim frase As String
        Dim Sustituye As String
        Dim numfich As Integer
        Dim i As Integer
        Dim nomp As String
        Dim nomc As String
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim sx As String
        Dim sy As String
        Dim sz As String
        Dim nombracod As String
        Dim xyz As String
        Dim pasad As String
        Dim paisa As String
        Dim datu As String
        Dim facescala As String
        Dim fila As Integer
        Dim proyec As String
        Dim elip As String


        ' The dialog signals cancellation through finalizar; it is reset before leaving so that
        ' the next export is not cancelled straight away.
        FormSelec_PaisDatum.ShowDialog()
        If finalizar = True Then
            finalizar = False
            Exit Sub
        End If

        PaisSelec = vcadena1
        DatumSelec = vcadena2
        '----rutina para buscar parámetros en la base de datos
        tipoproyectadas = ""

        rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad,
                       loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad,
                       paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg)

        '------busca datum
        metodo = ""
        proyecselec = tipoproyectadas

        ' The datum key joins columns 5 and 18 with a slash, so values A and B must match
        ' DatumSelec as "A/B". With no Exit For, the last matching row wins. If no row matches,
        ' metodo stays empty and dX1 to S2 keep whatever values they already had.
        For i = 1 To totmattabla
            paisa = Trim(mattabla(i, 1))
            proyec = Trim(mattabla(i, 3))
            datu = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If paisa = PaisSelec And proyec = proyecselec And datu = DatumSelec Then
                metodo = Trim(mattabla(i, 19))
                dX1 = Val(Trim(mattabla(i, 20)))
                dY1 = Val(Trim(mattabla(i, 21)))
                dZ1 = Val(Trim(mattabla(i, 22)))
                rX1 = Val(Trim(mattabla(i, 23)))
                rY1 = Val(Trim(mattabla(i, 24)))
                rZ1 = Val(Trim(mattabla(i, 25)))
                S1 = Val(Trim(mattabla(i, 26)))

                dX2 = Val(Trim(mattabla(i, 27)))
                dY2 = Val(Trim(mattabla(i, 28)))
                dZ2 = Val(Trim(mattabla(i, 29)))
                rX2 = Val(Trim(mattabla(i, 30)))
                rY2 = Val(Trim(mattabla(i, 31)))
                rZ2 = Val(Trim(mattabla(i, 32)))
                S2 = Val(Trim(mattabla(i, 33)))
            End If
        Next

        ' Only the country is compared here, so the sign settings come from the last row for that
        ' country, whatever its projection or datum.
        For i = 1 To totmattabla
            paisa = Trim(mattabla(i, 1))
            If paisa = PaisSelec Then
                LatitudPositiva = Trim(mattabla(i, 13))
                LongitudPositiva = Trim(mattabla(i, 14))
            End If
        Next

        Dim elipLocal As String
        elipLocal = ""

        '-- elipsoide para el datum selec
        For i = 1 To totmattabla
            paisa = Trim(mattabla(i, 1))
            proyec = Trim(mattabla(i, 3))
            datu = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If paisa = PaisSelec And proyec = proyecselec And datu = DatumSelec Then
                elipLocal = Trim(mattabla(i, 4))
                Exit For
            End If
        Next

        ' The global axes always come from the row named exactly "WGS84"; nothing checks whether
        ' that row was found.
        For i = 1 To totmattablaelipsoides
            If mattablaelipsoides(i, 1) = "WGS84" Then
                facElipAGlobal = Val(mattablaelipsoides(i, 2))
                facElipBGlobal = Val(mattablaelipsoides(i, 3))
                Exit For
            End If
        Next

        For i = 1 To totmattablaelipsoides
            If mattablaelipsoides(i, 1) = elipLocal Then
                facElipALocal = Val(mattablaelipsoides(i, 2))
                facElipBLocal = Val(mattablaelipsoides(i, 3))
                Exit For
            End If
        Next

        ' A For loop that finishes without Exit For leaves i one past its limit. With 10 ellipsoid
        ' rows, a failed search ends with i = 11, so this test catches an unknown local ellipsoid
        ' before any file is opened.
        If i > totmattablaelipsoides Then
            MsgBox("Elipsoide no encontrado: " & elipLocal)
            Exit Sub
        End If


        '------ obténer el color del rectángulo
        colorpredeterm = colico.BackColor
        er = colorpredeterm.R
        r = er.ToString()
        ev = colorpredeterm.G
        v = ev.ToString()
        az = colorpredeterm.B
        a = az.ToString()
        Dim collibre As Color
        ' FromArgb(red, green, blue) is given blue, green, red, which swaps R and B. KML reads
        ' colors as aabbggrr. For R=A6, G=1B, B=4A, ToArgb gives FF4A1BA6. KML reads that as alpha
        ' FF, blue 4A, green 1B, red A6, which is the original color, fully opaque.
        collibre = Color.FromArgb(a, v, r)

        '------pasamos el color a hexadecimal
        en = collibre.ToArgb()
        ' Alpha 255 makes the Integer negative, so Hex always returns all eight digits.
        hexa = Hex(en)

        ' sx holds the icon scale only until the point loop reuses it for latitude.
        sx = Str(UpDown1.Value)
        numfich = FreeFile()
        FileOpen(numfich, nomgentot, OpenMode.Output)
        linea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>"
        PrintLine(numfich, linea)
        linea = "<kml xmlns=" & Chr(34) & "http://www.opengis.net/kml/2.2" & Chr(34) & " xmlns:gx=" & Chr(34) & "http://www.google.com/kml/ext/2.2" & Chr(34) & " xmlns:kml=" & Chr(34) &
            "http://www.opengis.net/kml/2.2" & Chr(34) & "  xmlns:atom=" & Chr(34) & "http://www.w3.org/2005/Atom" & Chr(34) & ">"
        PrintLine(numfich, linea)
        linea = "<Document>"
        PrintLine(numfich, linea)
        linea = vbTab & "<name>" & System.Security.SecurityElement.Escape(solonom) & "</name>"
        PrintLine(numfich, linea)
        linea = vbTab & "<open>1</open>"
        PrintLine(numfich, linea)
        linea = vbTab & "<Style id=" & Chr(34) & "icon-503-A61B4A" & Chr(34) & ">"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & "<IconStyle>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & vbTab & "<color>" & hexa & "</color>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & vbTab & "<scale>" & sx & "</scale>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & vbTab & "<Icon>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & vbTab & vbTab & "<href>http://www.gstatic.com/mapspro/images/stock/503-wht-blank_maps.png</href>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & vbTab & "</Icon>"
        PrintLine(numfich, linea)
        linea = "           <hotSpot x=" & Chr(34) & "20" & Chr(34) & " y=" & Chr(34) & "2" & Chr(34) & " xunits=" & Chr(34) & "pixels" & Chr(34) & " yunits=" & Chr(34) & "pixels" & Chr(34) & "/>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & "</IconStyle>"
        PrintLine(numfich, linea)
        linea = vbTab & "</Style>"
        PrintLine(numfich, linea)
        linea = vbTab & "<Folder>"
        PrintLine(numfich, linea)
        linea = vbTab & vbTab & "<name>Puntos</name>"
        PrintLine(numfich, linea)

        '-- proyección cartesiana local  ---> geodésicas elipsoide global

        Dim lat As Double
        Dim lon As Double
        Dim Azimut As Double
        progresopun.Maximum = totmedio
        ' Points are taken from index 1 up to totmedio, so row 0 of matnomcod and matvalxyz is
        ' never exported.
        For i = 1 To totmedio
            progresopun.Value = i
            nomc = " "
            nomp = " "
            nomp = Trim(matnomcod(i, 0))
            nomc = Trim(matnomcod(i, 1))

            x = matvalxyz(i, 0)
            y = matvalxyz(i, 1)
            z = matvalxyz(i, 2)

            ' lon, lat and Azimut are outputs filled for the current point.
            rut_proyecLoc_geodeGlo(x, y, z, lon, lat, Azimut)

            ' KML coordinates go longitude, latitude, third value. Here the third slot carries the
            ' Azimut result, with three decimals.
            sy = Format(lon, "0.000000") '--- longitud
            rutpunto(sy)

            sx = Format(lat, "0.000000") '---latitud
            rutpunto(sx)

            sz = Format(Azimut, "0.000") '---azimut
            rutpunto(sz)
            '-----lat/log/approxalt/bearling
            xyz = sy & "," & sx & "," & sz

            ' An empty code becomes a single space, so the description element is never empty.
            If Trim(nomc) <> "" Then
                frase = nomc
            Else
                frase = " "
            End If

            linea = vbTab & vbTab & "<Placemark>"
            PrintLine(numfich, linea)
            ' Escape turns &, <, >, quotes and apostrophes into entities, so names cannot break
            ' the XML.
            linea = vbTab & vbTab & vbTab & "<name>" & System.Security.SecurityElement.Escape(nomp) & "</name>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & vbTab & "<description>" & System.Security.SecurityElement.Escape(frase) & "</description>"
            PrintLine(numfich, linea)
            ' Each placemark refers back to the single style defined in the header by its id.
            linea = vbTab & vbTab & vbTab & "<styleUrl>#icon-503-A61B4A</styleUrl>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & vbTab & "<ExtendedData>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & vbTab & "</ExtendedData>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & vbTab & "<Point>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & vbTab & vbTab & "<coordinates>" & xyz & "</coordinates>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & vbTab & "</Point>"
            PrintLine(numfich, linea)
            linea = vbTab & vbTab & "</Placemark>"
            PrintLine(numfich, linea)
        Next

        linea = vbTab & "</Folder>"
        PrintLine(numfich, linea)
        linea = "</Document>"
        PrintLine(numfich, linea)
        linea = "</kml>"
        PrintLine(numfich, linea)

        ' The file is closed only after the message is dismissed. PrintLine writes the system's
        ' ANSI code page, so the file is then rewritten in the UTF-8 its header declares.
        mensaje(frase37, "A", frase31, respuesta)
        ' The progress bar is cleared only after the message is dismissed.
        progresopun.Value = 0
        FileClose(numfich)
        ' Passing False to UTF8Encoding leaves out the byte-order mark, so the file begins
        ' directly with the XML declaration.
        System.IO.File.WriteAllText(nomgentot, System.IO.File.ReadAllText(nomgentot, System.Text.Encoding.Default), New System.Text.UTF8Encoding(False))

        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        ' The random-access record length is the size of regconfig, so FileGet and FilePut move
        ' whole records.
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite,, lonregconfig)
        ' Record 42 is read before it is changed so that its other fields are written back
        ' unchanged.
        FileGet(numfichconfig, regconfig, 42)
        regconfig.cd1 = UpDown1.Value
        ' The color is saved as colico's own ARGB value, not the R/B-swapped KML value.
        regconfig.cd2 = colico.BackColor.ToArgb()
        FilePut(numfichconfig, regconfig, 42)
        FileClose(numfichconfig)
    End Sub

End Class
