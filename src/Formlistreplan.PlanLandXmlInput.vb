' Reads a LandXML file named by nomorigentot, lets the user pick one alignment, and turns that
' alignment's horizontal geometry into a list of plan elements. The file is read in four passes:
' one checks for the LandXML root tag, one reads the angular unit, one lists alignment names for
' the selec_plan dialog (which answers through vcadena1), and one converts the chosen alignment's
' Line, Spiral and Curve elements into fixed-length records in intermedio.mpl under direccionbase.
' That random-access file is then read again to fill in spiral radii from their neighbours,
' rebuild stations when they are missing, and load alist and the PKini and PKfin boxes. Each
' failure shows a message through mensaje, sets finalizar to True and leaves the procedure.
Imports System.Drawing.Printing
Partial Public Class Formlistreplan
    Inherits Form

    'Definiciones Landxml
    Private Sub entra_planta_LANDXML()

        ' regis is the fixed-length record written to and read back from the random-access
        ' intermediate file; its Len sets that file's record length.
        Dim regis As regismedioplanta
        Dim regisalza As regismedioalza
        regisalza = New regismedioalza
        ' The shared pi drives the conversion from radians to grads (× 200 / pi) applied to
        ' azimuths below.
        pi = 3.1415926535
        ' An empty source name stops the import before any file is opened; finalizar tells the
        ' caller that nothing was loaded.
        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        nomplantatot = nomorigentot
        Dim lnplanta As String
        lnplanta = ""
        nomplanutilizado = ""
        Dim plantrab As String
        plantrab = Trim(nomplantatot)
        Dim vc1 As Integer

        'Encontramos que el archivo de entrada no es un LANDXML
        vc1 = FreeFile()
        ' First pass only checks, case-insensitively, whether any line contains "<LandXML"; the
        ' file is closed as soon as it is found, so each later pass reopens it from the start.
        FileOpen(vc1, nomplantatot, OpenMode.Input)

        Dim hallado As Boolean
        hallado = False
        Do While EOF(vc1) = False
            lineatxt = LineInput(vc1)
            Dim posi0 As Integer
            posi0 = InStr(1, lineatxt, "<LandXML", CompareMethod.Text)
            If posi0 Then
                Dim arch(0) As Integer
                arch(0) = vc1
                FileClose(arch)
                hallado = True
                Exit Do
            End If
        Loop
        ' Reaching end of file without the tag rejects the input with frase17.
        If Not hallado Then
            Dim arch(0) As Integer
            arch(0) = vc1
            FileClose(arch)

            mensaje(frase17, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        'Extraemos si las unidades son centesimales... o no.
        Dim unidades As String
        unidades = ""
        ' Second pass: only the line right after the first "<Units>" is examined, so the
        ' angularUnit attribute must sit on that line to be seen.
        vc1 = FreeFile()
        FileOpen(vc1, nomplantatot, OpenMode.Input)
        Do While EOF(vc1) = False
            lineatxt = LineInput(vc1)
            Dim posi0 As Integer
            posi0 = InStr(1, lineatxt, "<Units>", CompareMethod.Text)
            If posi0 Then
                lineatxt = LineInput(vc1)
                Dim posit As Integer
                posit = InStr(1, lineatxt, "angularUnit", CompareMethod.Text)
                If posit Then
                    Dim unidades2 As String
                    ' posit + 13 steps over the 11 letters of angularUnit plus the =" that
                    ' follows, landing on the value's first character; "grads" is matched on 5
                    ' characters and "decimal degrees" on 15. Any other value, or no attribute,
                    ' leaves unidades empty, and azimuths are then treated as radians.
                    unidades2 = Mid(lineatxt, posit + 13, 5)
                    If unidades2 = "grads" Then
                        unidades = "centesimal"
                    End If
                    unidades2 = Mid(lineatxt, posit + 13, 15)
                    If unidades2 = "decimal degrees" Then
                        unidades = "NOcentesimal"
                    End If
                End If
                ' The search stops at the first Units block whether or not a unit was recognised.
                Exit Do
            End If
        Loop
        Dim arch1(0) As Integer
        arch1(0) = vc1
        FileClose(arch1)

        'Carga los modelos planta
        vc1 = FreeFile()
        ' Third pass lists every alignment name into matnomplan from index 1, growing the array
        ' one slot at a time; contaplan ends as the number of alignments found.
        contaplan = 0
        Dim posi2 As Integer
        posi2 = 0
        FileOpen(vc1, nomplantatot, OpenMode.Input)


        Do While EOF(vc1) = False
            lineatxt = LineInput(vc1)
            Dim posiA As Integer
            posiA = InStr(1, lineatxt, "<Alignment ", CompareMethod.Text)
            If posiA Then

                'miro si existe nombre o no
                posi2 = InStr(1, lineatxt, "name", CompareMethod.Text)
                ' InStr takes the first "name" on the line, and adding 6 skips name=" to reach the
                ' value; a line without it gets the placeholder sin_nombre, which the selection
                ' pass below produces the same way so the two can match.
                If posi2 = 0 Then
                    lnplanta = "sin_nombre"
                Else
                    posi2 = posi2 + 6
                    lnplanta = ""

                    ' The value runs up to the closing quote or the end of the line.
                    Do While posi2 <= Len(lineatxt) AndAlso Not Mid(lineatxt, posi2, 1) = Chr(34) ' es un "
                        lnplanta = lnplanta & Mid(lineatxt, posi2, 1)
                        posi2 = posi2 + 1
                    Loop
                End If
                contaplan = contaplan + 1

                If contaplan > UBound(matnomplan) Then ReDim Preserve matnomplan(contaplan)
                matnomplan(contaplan) = lnplanta

            End If
        Loop
        Dim arch2(0) As Integer
        arch2(0) = vc1
        FileClose(arch2)
        ' The dialog is expected to leave the chosen alignment name in vcadena1; an empty answer
        ' aborts with frase18.
        selec_plan.ShowDialog()
        If Trim(vcadena1) = "" Then
            mensaje(frase18, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        vc1 = FreeFile()
        FileOpen(vc1, nomplantatot, OpenMode.Input)

        Dim tam As Integer
        tam = Len(regis)
        Dim vc2 As Integer
        vc2 = FreeFile()
        ' One record per geometry element; record 1 gets ppk = 9, records 2 and 3 are not written
        ' by this procedure, and elements start at record 4.
        FileOpen(vc2, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , tam)
        regis.ppk = 9
        FilePut(vc2, regis, 1)
        Dim pposi As Integer
        Dim contpuntos As Integer
        Dim azimutcentesimales As Double
        Dim penultimo As Double
        Dim ultimo As Double
        Dim tipoCirculo As Integer
        Dim azimutprimero As Double
        Dim longit As Double
        Dim radioverdadero As Double
        Dim radio1 As Double
        Dim param1 As Double
        Dim radio2 As Double
        Dim param2 As Double
        Dim param3 As Double
        Dim longitarco1 As Double
        Dim longitarco2 As Double
        Dim longitud As Double
        Dim xini As Double
        Dim yini As Double
        Dim pknic As String
        ' pposi always holds the number of the last record written; it is incremented before each
        ' FilePut, so starting at 3 puts the first element in record 4.
        pposi = 3
        contpuntos = 0
        Dim vc3 As String  'para usarlo de dos maneras distintas.
        Dim vc3sel As String = ""
        Dim longiguales As Boolean
        vc3 = ""
        Dim vc4 As String ' para usarlo de dos maneras distintas
        vc4 = ""
        'procesa la alineacion elegida con el nombre1
        Do While EOF(vc1) = False
            ' Fourth pass: every "<Alignment " line re-reads staStart and name, and only when the
            ' name equals vcadena1 does longiguales open the inner loop that consumes that
            ' alignment's geometry.
            lineatxt = LineInput(vc1)
            Dim posiA1 As Integer
            posiA1 = InStr(1, lineatxt, "<Alignment ", CompareMethod.Text)
            If posiA1 Then
                'extrae la pk de comienzo
                posi2 = InStr(1, lineatxt, "staStart", CompareMethod.Text)
                ' Adding 10 skips staStart=" to the value; if an alignment line has no staStart,
                ' vc3 keeps the value read from an earlier alignment.
                If posi2 Then
                    vc3 = ""
                    posi2 = posi2 + 10
                    Do While posi2 <= Len(lineatxt) AndAlso Not Mid(lineatxt, posi2, 1) = Chr(34) ' es un "
                        vc3 = vc3 & Mid(lineatxt, posi2, 1)
                        posi2 = posi2 + 1
                    Loop
                End If
                posi2 = InStr(1, lineatxt, "name", CompareMethod.Text)
                If posi2 Then
                    'extrae el nombre de la alineacion
                    vc4 = ""
                    posi2 = posi2 + 6
                    Do While posi2 <= Len(lineatxt) AndAlso Not Mid(lineatxt, posi2, 1) = Chr(34) ' es un "
                        vc4 = vc4 & Mid(lineatxt, posi2, 1)
                        posi2 = posi2 + 1
                    Loop
                Else
                    vc4 = "sin_nombre"
                End If
                If vc4 = vcadena1 Then
                    longiguales = True
                    nomplanutilizado = vc4
                    ' vc3sel keeps the chosen alignment's start station for the station rebuild
                    ' after the loop.
                    vc3sel = vc3
                Else
                    longiguales = False
                End If

            End If
            ' Both are reset on every outer line, so the first element without its own station
            ' starts at staStart: penultimo + longit with longit = 0.
            penultimo = Val(vc3)
            longit = 0

            ' Reads on line by line until </CoordGeom> or end of file; each line is tested for
            ' Line, Spiral, Curve and the closing tag in that order.
            Do While longiguales = True
                If EOF(vc1) = False Then
                    lineatxt = LineInput(vc1)
                Else
                    longiguales = False
                    Exit Do
                End If
                Dim posi1 As Integer


                posi1 = InStr(1, lineatxt, "<Line ", CompareMethod.Text)

                If posi1 Then
                    ' The shared string fields are cleared so values absent from this element are
                    ' not carried over from the previous one; procesa_linea_landxml then fills
                    ' them while reading on from the current file position.
                    pkstr = ""
                    xstr = ""
                    ystr = ""
                    zstr = ""
                    azimutstr = ""
                    radistr = ""
                    parametrestr = ""
                    longitudstr = ""
                    pkendstr = ""
                    azimutsalidastr = ""
                    xendstr = ""
                    yendstr = ""
                    zendstr = ""

                    procesa_linea_landxml(vc1)
                    rutpunto(pkstr)
                    rutpunto(xstr)
                    rutpunto(ystr)
                    rutpunto(azimutstr)
                    rutpunto(longitudstr)
                    rutpunto(azimutsalidastr)
                    rutpunto(xendstr)
                    rutpunto(yendstr)

                    pposi = pposi + 1

                    ' With no recognised unit the azimuth is taken as radians, e.g. pi/2 × 200 /
                    ' pi = 100 grads.
                    If unidades = "" Then
                        azimutcentesimales = Val(azimutstr) * 200 / pi
                    End If
                    If unidades = "centesimal" Then
                        azimutcentesimales = Val(azimutstr)
                    End If

                    ' Degrees × 10/9 give grads; for a value a between 0 and 400 the next steps
                    ' give 500 − a, minus 400 when above 400, i.e. 100 − a folded into 0..400.
                    ' Example: 30° → 33.333 → −366.667 → 366.667 → 466.667 → 66.667.
                    If unidades = "NOcentesimal" Then
                        azimutcentesimales = Val(azimutstr)
                        Dim aa As Double
                        aa = azimutcentesimales * 1.1111111111111112
                        aa = aa - 400
                        If aa < 0 Then
                            aa = -aa
                        End If
                        aa = aa + 100
                        If aa > 400 Then
                            aa = aa - 400
                        End If
                        azimutcentesimales = aa
                    End If
                    ' Without its own station an element starts where the previous one ends:
                    ' previous start 1000 and length 150 give 1150.
                    If Not pkstr = "" Then
                        ultimo = Val(pkstr)
                    Else
                        ultimo = penultimo + longit
                    End If

                    regis.ppk = ultimo
                    regis.pxx = Val(xstr)
                    regis.pyy = Val(ystr)
                    regis.paz = azimutcentesimales
                    regis.pradio = 0
                    regis.pparam = 0
                    regis.plongi = Val(longitudstr)
                    ' ptipo codes used throughout: 1 straight, 2 circular arc, 3 spiral, 0 end
                    ' point; plongi also feeds the next element's station when that element has
                    ' none.
                    regis.ptipo = 1

                    FilePut(vc2, regis, pposi)
                    penultimo = ultimo
                    longit = Val(longitudstr)
                    tipoCirculo = 1
                    radioverdadero = 0
                    ' azimutprimero keeps the straight's azimuth for the end record in case the
                    ' alignment finishes on it.
                    azimutprimero = azimutcentesimales
                End If

                Dim posi4 As Integer


                posi4 = InStr(1, lineatxt, "<Spiral", CompareMethod.Text)

                If posi4 Then
                    pkstr = ""
                    xstr = ""
                    ystr = ""
                    zstr = ""
                    azimutstr = ""
                    azimutsalidastr = ""
                    radistr = ""
                    parametrestr = ""
                    longitudstr = ""
                    pkendstr = ""
                    azimutsalidastr = ""
                    xendstr = ""
                    yendstr = ""
                    zendstr = ""
                    Dim ssaale As String
                    ssaale = ""
                    ' procesa_clotoide_landxml also returns ssaale, which together with pposi = 3
                    ' decides whether a short arc is written before the spiral.
                    procesa_clotoide_landxml(vc1, ssaale)
                    rutpunto(pkstr)
                    rutpunto(xstr)
                    rutpunto(ystr)
                    rutpunto(azimutstr)
                    rutpunto(longitudstr)
                    rutpunto(radistr)
                    rutpunto(parametrestr)
                    rutpunto(azimutsalidastr)
                    rutpunto(xendstr)
                    rutpunto(yendstr)

                    If unidades = "" Then
                        azimutcentesimales = Val(azimutstr) * 200 / pi
                    End If
                    If unidades = "centesimal" Then
                        azimutcentesimales = Val(azimutstr)
                    End If

                    If unidades = "NOcentesimal" Then
                        azimutcentesimales = Val(azimutstr)
                        Dim aa As Double
                        aa = azimutcentesimales * 1.1111111111111112
                        aa = aa - 400
                        If aa < 0 Then
                            aa = -aa
                        End If
                        aa = aa + 100
                        If aa > 400 Then
                            aa = aa - 400
                        End If
                        azimutcentesimales = aa
                    End If
                    If Not pkstr = "" Then
                        ultimo = Val(pkstr)
                    Else
                        ultimo = penultimo + longit

                    End If

                    Dim xinicial As Double
                    Dim yinicial As Double
                    xinicial = Val(xstr)
                    yinicial = Val(ystr)

                    Dim ria As Double
                    Dim pariniciospiral As Double
                    Dim longiniciospiral As Double
                    ria = Val(radistr)

                    pariniciospiral = Val(parametrestr)
                    longiniciospiral = Val(longitudstr)
                    ' When the spiral is the alignment's first element and ssaale is "sale", a
                    ' 0.01-long arc with the spiral's radius is written first; analiza_circulo
                    ' runs on the pktraz, xtraz, ytraz, aztraz, longitraz and radiotraz values,
                    ' and xsal, ysal and azsal are then used as the spiral's start, which begins
                    ' 0.01 further on and is 0.01 shorter.
                    If pposi = 3 And ssaale = "sale" Then
                        'extrae el inicio y el final de la traza
                        pktraz = ultimo
                        xtraz = xinicial
                        ytraz = yinicial
                        aztraz = azimutcentesimales

                        longitraz = 0.01
                        radiotraz = ria
                        analiza_circulo()
                        pposi = pposi + 1

                        regis.ppk = ultimo
                        regis.pxx = xinicial
                        regis.pyy = yinicial
                        regis.paz = azimutcentesimales
                        regis.pradio = ria
                        regis.pparam = 0
                        regis.plongi = longitraz
                        regis.ptipo = 2
                        FilePut(vc2, regis, pposi)
                        ultimo = ultimo + longitraz
                        xinicial = xsal
                        yinicial = ysal
                        azimutcentesimales = azsal
                        longiniciospiral = longiniciospiral - longitraz
                    End If

                    pposi = pposi + 1
                    regis.ppk = ultimo
                    regis.pxx = xinicial
                    regis.pyy = yinicial
                    regis.paz = azimutcentesimales
                    regis.pradio = ria
                    ' Spiral records carry the parameter in pparam while every other record type
                    ' writes 0 there, which is how the radius pass below recognises them; pradio
                    ' here is the file's radius and may be replaced there.
                    regis.pparam = pariniciospiral
                    regis.plongi = longiniciospiral
                    regis.ptipo = 3
                    FilePut(vc2, regis, pposi)
                    penultimo = ultimo
                    longit = longiniciospiral
                    tipoCirculo = 3
                    radioverdadero = Val(radistr)

                End If


                Dim posi3 As Integer
                posi3 = InStr(1, lineatxt, "<Curve", CompareMethod.Text)

                If posi3 Then
                    pkstr = ""
                    xstr = ""
                    ystr = ""
                    zstr = ""

                    azimutstr = ""
                    azimutsalidastr = ""
                    radistr = ""
                    parametrestr = ""
                    longitudstr = ""
                    pkendstr = ""
                    azimutsalidastr = ""
                    xendstr = ""
                    yendstr = ""
                    zendstr = ""
                    procesa_arco_landxml(vc1)
                    rutpunto(pkstr)
                    rutpunto(xstr)
                    rutpunto(ystr)
                    rutpunto(azimutstr)
                    rutpunto(longitudstr)
                    rutpunto(radistr)
                    rutpunto(parametrestr)
                    rutpunto(azimutsalidastr)
                    rutpunto(xendstr)
                    rutpunto(yendstr)
                    pposi = pposi + 1

                    If unidades = "" Then
                        azimutcentesimales = Val(azimutstr) * 200 / pi
                    End If
                    If unidades = "centesimal" Then
                        azimutcentesimales = Val(azimutstr)
                    End If

                    If unidades = "NOcentesimal" Then
                        azimutcentesimales = Val(azimutstr)
                        Dim aa As Double
                        aa = azimutcentesimales * 1.1111111111111112
                        aa = aa - 400
                        If aa < 0 Then
                            aa = -aa
                        End If
                        aa = aa + 100
                        If aa > 400 Then
                            aa = aa - 400
                        End If
                        azimutcentesimales = aa
                    End If
                    If Not pkstr = "" Then
                        ultimo = Val(pkstr)
                    Else
                        ultimo = penultimo + longit
                    End If

                    regis.ppk = ultimo
                    regis.pxx = Val(xstr)
                    regis.pyy = Val(ystr)
                    regis.paz = azimutcentesimales
                    regis.pradio = Val(radistr)
                    regis.pparam = 0
                    regis.plongi = Val(longitudstr)
                    ' Arc records keep the file's radius with its sign, which the radius pass uses
                    ' to tell curve direction.
                    regis.ptipo = 2
                    FilePut(vc2, regis, pposi)
                    penultimo = ultimo
                    longit = Val(longitudstr)
                    tipoCirculo = 2
                    radioverdadero = Val(radistr)

                End If

                Dim posi5 As Integer
                Dim acimut1 As Double
                posi5 = InStr(1, lineatxt, "</CoordGeom>", CompareMethod.Text)

                ' An end-point record follows the last element at station penultimo + longit;
                ' xendstr and yendstr are not cleared in this block, so they still hold the last
                ' element's end coordinates.
                If posi5 Then

                    pkstr = ""
                    xstr = ""
                    ystr = ""

                    azimutstr = ""
                    radistr = ""

                    parametrestr = ""
                    longitudstr = ""

                    ' The exit azimuth is converted as the elements' azimuths are.
                    If unidades = "" Then
                        azimutcentesimales = Val(azimutsalidastr) * 200 / pi
                    End If
                    If unidades = "centesimal" Then
                        azimutcentesimales = Val(azimutsalidastr)
                    End If
                    If unidades = "NOcentesimal" Then
                        Dim aa As Double = Val(azimutsalidastr) * 1.1111111111111112 - 400
                        If aa < 0 Then aa = -aa
                        aa = aa + 100
                        If aa > 400 Then aa = aa - 400
                        azimutcentesimales = aa
                    End If

                    ' After a straight the end record takes the straight's own azimuth; after an
                    ' arc or spiral it takes the converted exit azimuth.
                    If tipoCirculo = 1 Then
                        acimut1 = azimutprimero
                    Else
                        acimut1 = azimutcentesimales
                    End If

                    pposi = pposi + 1

                    regis.ppk = penultimo + longit
                    regis.pxx = Val(xendstr)
                    regis.pyy = Val(yendstr)
                    regis.paz = acimut1
                    regis.pradio = 0
                    regis.pparam = 0
                    regis.plongi = 0
                    regis.ptipo = 0
                    FilePut(vc2, regis, pposi)

                    ' Clearing longiguales ends the inner loop; the outer loop keeps scanning the
                    ' rest of the file.
                    longiguales = False
                End If
            Loop

        Loop

        radio1 = 0
        param1 = 0
        radio2 = 0
        param2 = 0
        radioverdadero = 0
        param3 = 0
        Dim pkini As Double
        Dim pkultim As Double
        ' Radius pass over records 4 to pposi − 1, comparing each with its previous and next
        ' record; for record 4 the previous one is record 3, which this procedure never writes.
        ' Every rule needs param3 ≠ 0, so only spirals change and other records keep their own
        ' radius.
        For i As Integer = 4 To pposi - 1

            'lee los dos registros para calcular el radio
            FileGet(vc2, regis, i - 1)
            radio1 = regis.pradio
            param1 = regis.pparam

            FileGet(vc2, regis, i + 1)
            radio2 = regis.pradio
            param2 = regis.pparam
            FileGet(vc2, regis, i)
            radioverdadero = regis.pradio
            param3 = regis.pparam
            longit = regis.plongi

            ' Zero-radius, zero-parameter record before and an arc after: an entering spiral takes
            ' the following arc's radius.
            If param1 = 0 And radio1 = 0 And Not param3 = 0 And param2 = 0 And Not radio2 = 0 Then
                radioverdadero = radio2
            End If

            ' Arc before and a zero-radius, zero-parameter record after: a leaving spiral takes
            ' the preceding arc's radius.
            If (param1 = 0 And Not radio1 = 0 And Not param3 = 0 And param2 = 0 And radio2 = 0) Then
                radioverdadero = radio1
            End If
            If (Not param3 = 0 And (param1 = 0) And Not radio1 = 0 And (param2 = 0) And Not radio2 = 0) Then

                ' Spiral between two arcs bending the same way takes the smaller absolute radius,
                ' e.g. 300 and 500 give 300; otherwise the next arc's radius is kept unless the
                ' check below picks another.
                If ((radio1 > 0 And radio2 > 0) Or (radio1 < 0 And radio2 < 0)) And (Math.Abs(radio1) < Math.Abs(radio2)) Then
                    radioverdadero = radio1
                Else
                    radioverdadero = radio2
                End If


                ' For arcs of opposite sign the spiral length is compared with A²/R for each arc;
                ' e.g. A = 100 with radii 200 and −400 gives 50 and 25, so a length of 50 (within
                ' 0.01) selects 200, and with no match the next arc's radius stays.
                If (radio1 > 0 And radio2 < 0) Or (radio1 < 0 And radio2 > 0) Then
                    'calculo la longitud de los arcos teoricos 1 y 2
                    longitarco1 = Math.Abs(Math.Pow(param3, 2) / radio1)
                    longitarco2 = Math.Abs(Math.Pow(param3, 2) / radio2)

                    If longitarco1 - 0.01 < longit And longit < longitarco1 + 0.01 Then
                        radioverdadero = radio1
                    End If
                    If longitarco2 - 0.01 < longit And longit < longitarco2 + 0.01 Then
                        radioverdadero = radio2
                    End If
                End If

            End If
            ' Arc before and another spiral after takes the arc's radius; the next rule does the
            ' same for spiral before and arc after.
            If (param1 = 0 And Not radio1 = 0 And Not param3 = 0 And Not param2 = 0) Then
                radioverdadero = radio1
            End If

            If (Not param1 = 0 And Not param3 = 0 And param2 = 0 And Not radio2 = 0) Then
                radioverdadero = radio2
            End If
            'ponemos el radio.

            regis.pradio = radioverdadero
            ' regis still holds record i from the last FileGet, so only pradio changes when it is
            ' written back.
            FilePut(vc2, regis, i)

        Next i

        'tengo que poner el pk inicial
        FileGet(vc2, regis, 4)

        ' If the first element's station, azimuth and parameter are all zero, stations are treated
        ' as absent and rebuilt.
        pkini = regis.ppk


        azimutcentesimales = regis.paz
        param1 = regis.pparam
        If pkini = 0 And azimutcentesimales = 0 And param1 = 0 Then
            ' Record 4 gets the chosen alignment's staStart, and every later record, the end
            ' record included, gets the previous record's station plus its length, e.g. 500 then
            ' length 120 gives 620.
            For i As Integer = 4 To pposi
                'lee los dos registros para calcular el pk
                FileGet(vc2, regis, i - 1)
                penultimo = regis.ppk
                longit = regis.plongi
                radio1 = regis.pradio
                param1 = regis.pparam

                FileGet(vc2, regis, i)
                pkini = regis.ppk
                longitud = regis.plongi
                azimutcentesimales = regis.paz
                radioverdadero = regis.pradio
                param1 = regis.pparam
                If i = 4 Then
                    pkini = Val(vc3sel)
                    FileGet(vc2, regis, i)
                    regis.ppk = pkini
                    FilePut(vc2, regis, i)
                End If
                If Not i = 4 Then
                    pkini = penultimo + longit
                    FileGet(vc2, regis, i)
                    regis.ppk = pkini
                    FilePut(vc2, regis, i)
                End If
            Next i
        End If
        ' pposi at most 4 means no more than one record followed the header, so both files are
        ' closed and the import stops with frase27 and the plan name.
        If pposi <= 4 Then
            FileClose(vc1, vc2)
            mensaje(frase27 + nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        If pposi > 4 Then
            For j As Integer = 4 To pposi
                FileGet(vc2, regis, j)
                pkini = regis.ppk
                xini = regis.pxx
                yini = regis.pyy
                azimutcentesimales = regis.paz
                radioverdadero = regis.pradio
                param1 = regis.pparam
                longit = regis.plongi
                tipoCirculo = regis.ptipo
                ' Zero-length records are skipped except the last, which is always added with
                ' length 0 and type 0 to mark the alignment's end.
                If Not j = pposi And longit = 0 Then
                Else
                    If j = pposi Then
                        longit = 0
                        tipoCirculo = 0
                    End If
                    ' Each kept record becomes one alist entry with mpunN 1, Z 0 and a blank code.
                    elemento.mpunN = 1
                    elemento.mpunpk = pkini
                    elemento.mpunX = xini
                    elemento.mpunY = yini
                    elemento.mpunZ = 0
                    elemento.mpuncodigo = " "
                    elemento.mpuntipo = tipoCirculo
                    elemento.mpunAz = azimutcentesimales
                    elemento.mpunlongitud = longit
                    elemento.mpunradio = radioverdadero
                    elemento.mpunparam = param1
                    alist.Add(elemento)
                End If
            Next
            'tengo que poner el pk final.
            FileGet(vc2, regis, 4)
            pkini = regis.ppk
            ' Start and end stations shown in PKini and PKfin come from record 4 and the last
            ' record, formatted to three decimals, e.g. 1234.5 becomes "1234.500".
            pknic = Format(pkini, "0.000")
            Me.PKini.Text = pknic
            FileGet(vc2, regis, pposi)
            pkini = regis.ppk
            pknic = Format(pkini, "0.000")
            PKfin.Text = pknic

            'cierra los ficheros
            Dim arch(0) As Integer
            ' Both files are closed here on success; each earlier exit closes whatever it had
            ' opened.
            arch(0) = vc1
            FileClose(arch)
            Dim arch3(0) As Integer
            arch3(0) = vc2
            FileClose(arch3)
        End If
    End Sub
End Class
