' Writes drawing entities into a DXF text file that is already open, each one as a group-code line
' followed by a value line, and also scales survey coordinates. Each entity routine passes its
' coordinate strings through rutpunto and takes a new handle from the shared incremento counter.
' It then prints to the file number in numfichdxf, so that file must be open before any of these
' routines runs. The shared dimensio flag adds Z groups only when it equals 3. The cross routine
' writes two LINE entities per call.
Partial Public Class Formdxf_eje_puntproyec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only a non-blank name enables the DXF options and the generate button. Blanking the text
    ''' again does not disable them.
    ''' </summary>
    Private Sub nomgen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nomgen.TextChanged
        If Trim(nomgen.Text) <> "" Then
            grupodxf.Enabled = True
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub ESCALAR()
        ' Reads the shared xx1e..zz2e fields and writes xx1..zz2, dividing by the scale
        ' denominator and multiplying by 1000. For example, xx1e = 2.5 with escala = 500 gives xx1
        ' = 5. Heights are copied unchanged.
        xx1 = (xx1e / escala) * 1000
        yy1 = (yy1e / escala) * 1000
        xx2 = (xx2e / escala) * 1000
        yy2 = (yy2e / escala) * 1000
        zz1 = zz1e
        zz2 = zz2e


    End Sub
    Private Sub rutescalar(ByVal escala As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByRef xe As Double, ByRef ye As Double, ByRef ze As Double)
        ' Does the same conversion as ESCALAR for a single point returned through the ByRef
        ' arguments, so the shared fields are left alone. For example, x = 250 with escala = 1000
        ' gives xe = 250.
        xe = (x / escala) * 1000
        ye = (y / escala) * 1000
        ze = z
    End Sub
    Private Sub punto_punto_2000(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)

        rutpunto(xx1p) : rutpunto(yy1p) : rutpunto(zz1p)

        ' Each entity takes the next counter value as its handle under group 5. Trim removes the
        ' leading space that Str puts before positive numbers.
        incremento = incremento + 1
        linea = 0
        ' Group code 0 starts a new entity. Every value after it is preceded by its own group-code
        ' line.
        PrintLine(numfichdxf, linea)
        linea = "POINT"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)
        ' Group 330 carries a fixed owner handle, group 100 lines mark the DXF subclasses, and
        ' group 8 holds the layer name.
        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbPoint"
        PrintLine(numfichdxf, linea)

        ' Groups 10 and 20 hold X and Y. Z under group 30 is written only when dimensio is 3, so a
        ' 2D drawing leaves it out entirely.
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

    End Sub

    Private Sub rutina_texto_2000(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)
        'RUTINA QUE CREA UN TEXTO
        'PIDE ----------> VER PANTALLA DE TEXTOS
        'XX1P = PUNTO DE INICIACION DEL TEXTO
        'TAMA = TAMAÑO DEL TEXTO
        'sstexto = texto  a definir

        rutpunto(xx1p) : rutpunto(yy1p) : rutpunto(zz1p) : rutpunto(tama)
        incli = 0
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)
        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        ' Group 40 holds the text height and group 1 the string. sstexto is written as given,
        ' without going through rutpunto.
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = tama
        PrintLine(numfichdxf, linea)
        linea = 1
        PrintLine(numfichdxf, linea)
        linea = sstexto
        PrintLine(numfichdxf, linea)

        linea = 100
        ' In the DXF TEXT layout a second AcDbText marker follows the string. No alignment groups
        ' come after it here, so alignment keeps its defaults.
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)


    End Sub

    Private Sub rutina_circulo_2000(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal radio As String)
        'RUTINA QUE CREA UN CIRCULO
        'PIDE ----------> VER PANTALLA DE circulos
        'XX1P = CENTRO DEL CIRCULO
        'RADIO = RADIO DEL CIRCULO
        rutpunto(xx1p) : rutpunto(yy1p) : rutpunto(zz1p) : rutpunto(radio)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "CIRCLE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)

        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbCircle"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        ' The radius goes under group 40 after the centre. Like the coordinates, it is a string
        ' that has passed through rutpunto.
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = radio
        PrintLine(numfichdxf, linea)


    End Sub

    Private Sub rutina_cruz_2000(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal anchoalto As String)
        'RUTINA QUE CREA UNA CRUZ

        Dim xx1ps, xx2ps, yy1ps, yy2ps As String
        ' Val turns the strings back into numbers and Str turns them into text again. Both use a
        ' period as the decimal separator whatever the locale.
        Dim anchoaltoN, xx1pN, xx2pN, yy1pN, yy2pN As Double
        rutpunto(xx1p) : rutpunto(yy1p) : rutpunto(zz1p) : rutpunto(anchoalto)
        xx1pN = Val(xx1p)
        yy1pN = Val(yy1p)
        'incrementando el valor en X tenemos la parte de derecha 
        anchoaltoN = (Val(anchoalto)) / 2
        ' Half the size is added to and subtracted from the centre. For example, x = 10, y = 20
        ' and anchoalto = 4 give a half of 2, so xx2ps = 12, yy1ps = 22, xx1ps = 8 and yy2ps = 18.
        ' Note that yy1ps holds the upper Y and yy2ps the lower Y.
        xx2pN = xx1pN + anchoaltoN
        xx2ps = Str(xx2pN)
        rutpunto(xx2ps)
        yy2pN = yy1pN + anchoaltoN
        yy1ps = Str(yy2pN)
        rutpunto(yy1ps)

        ' xx1pN is overwritten with the left end here. yy1pN still holds the centre Y, which the
        ' lower Y below depends on.
        xx1pN = xx1pN - anchoaltoN
        xx1ps = Str(xx1pN)
        rutpunto(xx1ps)
        yy2pN = yy1pN - anchoaltoN
        yy2ps = Str(yy2pN)
        rutpunto(yy2ps)
        '-------y repetimos para generar la perpendicular

        incremento = incremento + 1

        ' The first LINE is the horizontal arm, running from xx2ps to xx1ps at the centre Y taken
        ' from yy1p. In the example it goes from (12, 20) to (8, 20).
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)

        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)


        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        ' The layer here comes from the sscapa argument.
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx2ps
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        '-----------
        linea = 11
        ' Groups 11, 21 and 31 hold the end point. Both ends reuse zz1p, so the cross lies flat at
        ' the given height.
        PrintLine(numfichdxf, linea)
        linea = xx1ps
        PrintLine(numfichdxf, linea)
        linea = 21
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 31
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        ' A second handle is taken because the cross is written as two separate entities.
        incremento = incremento + 1
        '-------------------------------------
        linea = 0
        ' The second LINE is the vertical arm at the centre X, running from yy1ps down to yy2ps.
        ' In the example it goes from (10, 22) to (10, 18).
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)

        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)


        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1ps
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        '-----------
        linea = 11
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 21
        PrintLine(numfichdxf, linea)
        linea = yy2ps
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 31
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub
End Class
