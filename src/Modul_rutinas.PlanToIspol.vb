' Converts the alignment elements stored in an already open random-access file into a fixed-column
' text alignment file. The elements from record 4 onwards are first copied into an intermediate
' random file, which drops very short straights and renumbers the rest without gaps. Every run of
' three consecutive elements is then checked against four rejected radius/parameter patterns, and
' the routine stops with a message on the first match. If none matches, a header carrying the
' origin PK is written, and each element is read together with its neighbours to emit one coded
' line. Geometry is delegated to analiza_circulo and analiza_clotoide through module-level
' variables (pktraz, aztraz, longitraz, xtraz, ytraz, radiotraz, paramtraz, trazoant, trazopos in;
' xp, yp, xsal, ysal out).
Partial Module Modul_rutinas


  ''' <summary>
  ''' Precondition: numfichmedio must already be open in Random mode with records of the
  ''' regismedioplanta layout, and totinterPlan must be the number of its last record.
  ''' </summary>
  Public Sub converplan_a_ISPOL(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)

    Dim iimedio As Integer, ffmedio As Integer
    Dim numfichinterPlan As Integer
    Dim longireg1 As Integer


    'PASO 1)   GRABAR MEDIO EN FICHERO INTERMEDIO
    Dim tipomed As Integer, pkmed As Double, xmed, ymed, azmed, radmed, parammed, longimed As Double
    ' One record buffer is reused for every read and write. Len of this structure is the record
    ' length of the intermediate file.
    Dim reghalladoransal As regismedioplanta

    Dim xmed1 As Double, ymed1 As Double
    Dim xmed2 As Double, ymed2 As Double
    Dim xmedcen As Double, ymedcen As Double, xcen As Double, ycen As Double
    Dim A As Double, B As Double, C As Double, D As Double, Num As Double, Den As Double
    Dim radionuevo As Double, longicircA As Double, xmfin As Double, ymfin As Double
    Dim xana As Double, yana As Double, radmedant As Double, paramant As Double, tipomedant As Integer
    Dim pksigmed As Double, xsigmed As Double, ysigmed As Double, tipomedsig As Integer, radmedsig As Double
    Dim radiofirma As Double
    Dim radiomod1 As Double, radiomod2 As Double, radiomod3 As Double


    Dim textoaux As String, textoprecoord As String, textoRadio As String, textorestoscoord As String, textoparam As String, textolongit As String
    Dim textopkini, textolin, textopkfin, longircad As String
    Dim textoxsig, textoysig, textoxfin, textoyfin As String

    Dim numfichplan, Cont_punt As Integer
    Dim Titterm As String, textaux As String
    Dim param1 As Double, param2 As Double, param3 As Double


    ' Used only as the divisor factor in radionuevo for circular elements.
    Dim falta1 As Double = 3.1415926535
    Dim titulneg1, titulneg2, titulneg3, titulneg4, titulneg5 As String

    ' titulneg1 is the title of every message shown. titulneg2 to titulneg5 are the texts for the
    ' four rejected patterns, in the order they are tested, and Titterm is the completion text.
    titulneg1 = leeretiqueta("conver_ejes", "frase0")
    titulneg2 = leeretiqueta("conver_ejes", "frase89")
    titulneg3 = leeretiqueta("conver_ejes", "frase90")
    titulneg4 = leeretiqueta("conver_ejes", "frase91")
    titulneg5 = leeretiqueta("conver_ejes", "frase92")
    Titterm = leeretiqueta("conver_ejes", "frase157")

    ffmedio = totinterPlan

    longireg1 = Len(reghalladoransal)

    numfichinterPlan = FreeFile()
    ' Opened before the Try, so the handle is already valid when the Catch closes it.
    FileOpen(numfichinterPlan, direccionbase & "\intermedio3.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longireg1)
    Try

    'exportamos la parte del intermedio que nos interesa
    numfichplan = FreeFile()
    ' Output mode creates or empties fichPlan. The validation exits further down therefore leave
    ' it empty.
    FileOpen(numfichplan, fichPlan, OpenMode.Output)

    ' Starting at 3 makes the first kept element land at position 4, the same starting position as
    ' in the source file.
    Cont_punt = 3

    For iimedio = 4 To ffmedio

      FileGet(numfichmedio, reghalladoransal, iimedio)

      pkmed = reghalladoransal.ppk
      xmed = reghalladoransal.pxx
      ymed = reghalladoransal.pyy
      azmed = reghalladoransal.paz
      radmed = reghalladoransal.pradio
      parammed = reghalladoransal.pparam
      longimed = reghalladoransal.plongi
      tipomed = reghalladoransal.ptipo

      'si es la primera FCD que tambien es la ultima, la quitamos
      If tipomed = 1 And longimed <= 0.001 Then Continue For

      Cont_punt = Cont_punt + 1    'contador de puntos del intermedio para rehacer

      reghalladoransal.ppk = pkmed
      reghalladoransal.pxx = xmed
      reghalladoransal.pyy = ymed
      reghalladoransal.paz = azmed
      reghalladoransal.pradio = radmed
      reghalladoransal.pparam = parammed
      reghalladoransal.plongi = longimed
      reghalladoransal.ptipo = tipomed

      ' Writes at the compacted position. If source record 6 is skipped, source record 7 is stored
      ' at position 6, and Cont_punt ends as the last position used.
      FilePut(numfichinterPlan, reghalladoransal, Cont_punt)

    Next

    'ANALISIS CASUISTICAS EN AZIMUT
    For iimedio = 4 To Cont_punt - 3

      radiomod1 = 0
      radiomod2 = 0
      radiomod3 = 0
      param1 = 0
      param2 = 0
      param3 = 0

      FileGet(numfichinterPlan, reghalladoransal, iimedio)
      radiomod1 = reghalladoransal.pradio
      param1 = reghalladoransal.pparam

      FileGet(numfichinterPlan, reghalladoransal, iimedio + 1)
      radiomod2 = reghalladoransal.pradio
      param2 = reghalladoransal.pparam

      FileGet(numfichinterPlan, reghalladoransal, iimedio + 2)
      radiomod3 = reghalladoransal.pradio
      param3 = reghalladoransal.pparam

      ' Rejects three consecutive elements that all carry a nonzero parameter. Each exit closes
      ' both files after the message and writes nothing.
      If param1 <> 0 And param2 <> 0 And param3 <> 0 Then
        mensaje(titulneg2, "A", titulneg1, respuesta)
        FileClose(numfichplan)
        FileClose(numfichinterPlan)
        Exit Sub
      End If

      ' Rejects an element with radius and parameter both zero, followed by two elements with
      ' nonzero parameters.
      If param1 = 0 And radiomod1 = 0 And param2 <> 0 And param3 <> 0 Then
        mensaje(titulneg3, "A", titulneg1, respuesta)
        FileClose(numfichplan)
        FileClose(numfichinterPlan)
        Exit Sub
      End If

      ' Rejects two elements with nonzero parameters, followed by one whose radius and parameter
      ' are both zero.
      If param1 <> 0 And param2 <> 0 And (param3 = 0 And radiomod3 = 0) Then
        mensaje(titulneg4, "A", titulneg1, respuesta)
        FileClose(numfichplan)
        FileClose(numfichinterPlan)
        Exit Sub
      End If

      ' Rejects a single nonzero-parameter element lying between two elements whose radius and
      ' parameter are both zero.
      If param1 = 0 And radiomod1 = 0 And param2 <> 0 And (param3 = 0 And radiomod3 = 0) Then
        mensaje(titulneg5, "A", titulneg1, respuesta)
        FileClose(numfichplan)
        FileClose(numfichinterPlan)
        Exit Sub
      End If

    Next

    'buscar el origen del trazado ( punto inicial)
    FileGet(numfichinterPlan, reghalladoransal, 4)

    pkmed = reghalladoransal.ppk

    'hallar solo nombre
    halla_solo_nombre(fichPlan, solonom)

    'ESCRIBIR ORIGEN
    Dim fech1 As DateTime
    Dim fech1t As String
    fech1 = Now
    fech1t = CStr(fech1)
    ' Keeps characters 1-6 and 9-16 of the current date-time text, so the result depends on the
    ' culture's date format.
    fech1t = Mid(fech1t, 1, 6) & Mid(fech1t, 9, 8) & " "


    textaux = "#----------------------------------------------------"
    PrintLine(numfichplan, textaux)
    textaux = "# FIchero   : " & solonom & ".ALI"
    PrintLine(numfichplan, textaux)
    textaux = "# FOrmato   : Istram x.xx " & fech1t
    PrintLine(numfichplan, textaux)
    textaux = "# PRoyecto  : ------------------------------: "
    PrintLine(numfichplan, textaux)
    textaux = "# EJe       : ---------"
    PrintLine(numfichplan, textaux)
    textaux = "# COmentario: "
    PrintLine(numfichplan, textaux)
    textaux = "# COmentario: "
    PrintLine(numfichplan, textaux)
    textaux = "#--------------------------------------------------"
    PrintLine(numfichplan, textaux)
    textaux = "#PK.origen"
    PrintLine(numfichplan, textaux)
    textaux = "#-----------------"
    PrintLine(numfichplan, textaux)
    ' Str always uses a period as decimal separator and puts a leading space before non-negative
    ' values.
    textaux = Str(pkmed)
    PrintLine(numfichplan, textaux)
    ' This legend lists the type codes that the loop below writes in the first column.
    textaux = "#(Tipos  1:recta  2:circ.dcha  3:circ.izqu  4,5,6,7:clotoides 4:1->3  5:3->1 6:2->1 7:1->2)  0:Ultimo Punto"
    PrintLine(numfichplan, textaux)
    textaux = "# Tipo       LONGITUD   X tangencia     Y tangencia     X:tan/cen/inf   Y:tan/cen/inf        AZIMUT    RADIO/PARAMETRO      *"
    PrintLine(numfichplan, textaux)
    textaux = "#-----  --------------  --------------  --------------  -------------- ---------------  -------------- ---------------  --------------"
    PrintLine(numfichplan, textaux)

    For iimedio = 4 To Cont_punt

      ' When iimedio is 4, the previous element comes from position 3, which this routine never
      ' writes. Its values are whatever that position already holds.
      FileGet(numfichinterPlan, reghalladoransal, iimedio - 1)
      xana = reghalladoransal.pxx
      yana = reghalladoransal.pyy
      radmedant = reghalladoransal.pradio
      paramant = reghalladoransal.pparam
      tipomedant = reghalladoransal.ptipo

      FileGet(numfichinterPlan, reghalladoransal, iimedio)
      pkmed = reghalladoransal.ppk
      xmed = reghalladoransal.pxx
      ymed = reghalladoransal.pyy
      azmed = reghalladoransal.paz
      radmed = reghalladoransal.pradio
      parammed = reghalladoransal.pparam
      longimed = reghalladoransal.plongi
      tipomed = reghalladoransal.ptipo

      ' For the last record the next-element values are not re-read, so they keep those loaded in
      ' the previous iteration.
      If iimedio < Cont_punt Then
        FileGet(numfichinterPlan, reghalladoransal, iimedio + 1)
        pksigmed = reghalladoransal.ppk
        xsigmed = reghalladoransal.pxx
        ysigmed = reghalladoransal.pyy
        tipomedsig = reghalladoransal.ptipo
        radmedsig = reghalladoransal.pradio
      End If

      'para la ultima FCD
      If iimedio = Cont_punt Then tipomed = 5

      ' radiofirma keeps the sign, which selects the left or right code. radmed becomes the
      ' absolute value used in printing and in the length formulas.
      radiofirma = radmed
      If radmed < 0 Then radmed = radmed * -1

      ' Each value passes through rutpunto before padding, so the column widths are measured on
      ' its result.
      textopkini = Format(pkmed, "####0.00000000")
      rutpunto(textopkini)

      textoaux = Format(xmed, "######0.0000000")
      rutpunto(textoaux)

      textolin = Format(ymed, "######0.0000000")
      rutpunto(textolin)

      textoprecoord = Format(azmed, "##0.0000000000")
      rutpunto(textoprecoord)

      textoRadio = Format(radmed, "#####0.0000000")
      rutpunto(textoRadio)

      textoparam = Format(parammed, "####0.0000000")
      rutpunto(textoparam)

      textolongit = Format(longimed, "###0.0000000")
      rutpunto(textolongit)

      ' Left-pads each value to a fixed width and never truncates. For example, x = 123.45 formats
      ' as "123.4500000" (11 characters) and gains 4 spaces to reach 15.
      Do While Len(textopkini) < 16
        textopkini = " " & textopkini
      Loop

      Do While Len(textoaux) < 15
        textoaux = " " & textoaux
      Loop

      Do While Len(textolin) < 15
        textolin = " " & textolin
      Loop

      Do While Len(textoprecoord) < 15
        textoprecoord = " " & textoprecoord
      Loop

      Do While Len(textoRadio) < 15
        textoRadio = " " & textoRadio
      Loop

      Do While Len(textoparam) < 15
        textoparam = " " & textoparam
      Loop

      Do While Len(textolongit) < 15
        textolongit = " " & textolongit
      Loop

      'TIPO=1
      If tipomed = 1 Then
        ' A straight repeats its start coordinates in the second coordinate pair and ends with a
        ' zero parameter column.
        textaux = "     1 " & textolongit & " " & textoaux & " " & textolin & " " & textoaux & " " & textolin & " " & textoprecoord & " " & textoRadio & "    0.0000000000"
        PrintLine(numfichplan, textaux)
      End If

      'TIPO=2
      If tipomed = 2 Then

        ' These are inputs for analiza_circulo, which receives half the element length. Its xp, yp
        ' output is used below as a third point on the arc.
        pktraz = pkmed
        aztraz = azmed
        longitraz = longimed / 2

        xtraz = xmed : ytraz = ymed : radiotraz = radiofirma


        If pktraz < 0 Then pktraz = pktraz * -1
        analiza_circulo()

        ' The three points are the arc start, the analiza_circulo point and the next element's
        ' start.
        xmedcen = xp : ymedcen = yp : xmed1 = xmed : ymed1 = ymed : xmed2 = xsigmed : ymed2 = ysigmed

        ' Each pair of constants comes from requiring equal squared distances from the centre to
        ' two points. For example, |C-P1|² = |C-P2|² gives A = 2·x·(x1-x2) + C·y.
        B = ((xmedcen ^ 2) - (xmed2 ^ 2) + (ymedcen ^ 2) - (ymed2 ^ 2))
        D = ((2 * ymedcen) - (2 * ymed2))

        A = ((xmed1 ^ 2) - (xmed2 ^ 2) + (ymed1 ^ 2) - (ymed2 ^ 2))
        C = ((2 * ymed1) - (2 * ymed2))

        Num = ((C * 2 * xmed2) - (C * 2 * xmedcen))
        Den = ((D * 2 * xmed2) - (D * 2 * xmed1))

        ' Solves the two linear equations for the centre. For the points (1,0), (0,1) and (-1,0),
        ' Den = -8 and Num = 0, which gives a centre of (0,0). If the points are collinear, or the
        ' middle and next points share a Y, the Double division returns infinity or NaN rather
        ' than raising an error.
        xcen = ((B * C) - (D * A)) / (Den - Num)
        ycen = (B + (2 * xcen * (xmed2 - xmedcen))) / ((2 * ymedcen) - (2 * ymed2))

        ' For radmed = 100 this gives 200 / 314.159… ≈ 0.6366, printed in the last column.
        radionuevo = 200 / (falta1 * radmed)

        textorestoscoord = Format(xcen, "######0.0000000")
        rutpunto(textorestoscoord)

        textopkfin = Format(ycen, "######0.0000000")
        rutpunto(textopkfin)

        longircad = Format(radionuevo, "###0.0000000000")
        rutpunto(longircad)

        Do While Len(textorestoscoord) < 15
          textorestoscoord = " " & textorestoscoord
        Loop

        Do While Len(textopkfin) < 15
          textopkfin = " " & textopkfin
        Loop

        Do While Len(longircad) < 15
          longircad = " " & longircad
        Loop

        ' A positive signed radius is written as code 2 and a negative one as code 3, matching the
        ' header legend.
        If radiofirma > 0 Then
          textaux = "     2 " & textolongit & " " & textoaux & " " & textolin & " " & textorestoscoord & " " & textopkfin & " " & textoprecoord & " " & textoRadio & " " & longircad
          PrintLine(numfichplan, textaux)
        Else
          textaux = "     3 " & textolongit & " " & textoaux & " " & textolin & " " & textorestoscoord & " " & textopkfin & " " & textoprecoord & " " & textoRadio & " " & longircad
          PrintLine(numfichplan, textaux)
        End If

      End If

      'TIPO=3
      If tipomed = 3 Then

        ' On the element just before the last, the following element is classified from the
        ' previous one. After a straight it counts as an arc with this element's signed radius,
        ' and after an arc as a straight with zero radius.
        If iimedio = (Cont_punt - 1) Then
          If tipomedant = 1 Then
            tipomedsig = 2
            radmedsig = radiofirma
          End If
          If tipomedant = 2 Then
            tipomedsig = 1
            radmedsig = 0
          End If
        End If

        ' Transition length is parameter squared over absolute radius. For example, a parameter of
        ' 60 with a radius of 200 gives 3600 / 200 = 18.
        longicircA = (parammed ^ 2) / radmed

        textoxsig = Format(xsigmed, "######0.0000000")
        rutpunto(textoxsig)

        textoysig = Format(ysigmed, "######0.0000000")
        rutpunto(textoysig)

        longircad = Format(longicircA, "###0.0000000000")
        rutpunto(longircad)

        Do While Len(textoxsig) < 15
          textoxsig = " " & textoxsig
        Loop

        Do While Len(textoysig) < 15
          textoysig = " " & textoysig
        Loop

        Do While Len(longircad) < 15
          longircad = " " & longircad
        Loop

        'comprobar si se entra en clotoide o no
        If tipomedant = 2 And tipomedsig = 1 Then

          If radmedant > 0 Then

            textaux = "     6 " & textolongit & " " & textoaux & " " & textolin & " " & textoxsig & " " & textoysig & " " & textoprecoord & " " & textoparam & " " & longircad
            PrintLine(numfichplan, textaux)

          End If

          If radmedant < 0 Then

            textaux = "     5 " & textolongit & " " & textoaux & " " & textolin & " " & textoxsig & " " & textoysig & " " & textoprecoord & " " & textoparam & " " & longircad
            PrintLine(numfichplan, textaux)

          End If

        End If

        'comprobar si se entra en clotoide o no
        If tipomedant = 1 And tipomedsig = 2 Then

          If radmedsig > 0 Then

            textaux = "     7 " & textolongit & " " & textoaux & " " & textolin & " " & textoxsig & " " & textoysig & " " & textoprecoord & " " & textoparam & "    0.0000000000"
            PrintLine(numfichplan, textaux)

          End If

          If radmedsig < 0 Then

            textaux = "     4 " & textolongit & " " & textoaux & " " & textolin & " " & textoxsig & " " & textoysig & " " & textoprecoord & " " & textoparam & "    0.0000000000"
            PrintLine(numfichplan, textaux)

          End If

        End If

        ' Arc on both sides: the two tests below are independent, so an element whose signed
        ' radius equals both neighbours' writes two lines, and one that equals neither writes
        ' none.
        If tipomedant = 2 And tipomedsig = 2 Then

          ' Exact Double equality of the signed radii. When they match, analiza_clotoide is given
          ' this element's start, azimuth, radius, parameter and length, and its xsal, ysal output
          ' becomes the end point.
          If radmedant = radiofirma Then

            trazoant = "arco"
            trazopos = "recta"

            pktraz = pkmed
            aztraz = azmed

            longitraz = (parammed ^ 2) / radmed
            xtraz = xmed : ytraz = ymed : radiotraz = radiofirma : paramtraz = parammed
            If pktraz < 0 Then pktraz = pktraz * -1
            analiza_clotoide()

            xmfin = xsal : ymfin = ysal
            longicircA = (parammed ^ 2) / radmed

            textoxfin = Format(xmfin, "######0.0000000")
            rutpunto(textoxfin)

            textoyfin = Format(ymfin, "######0.0000000")
            rutpunto(textoyfin)

            longircad = Format(longicircA, "###0.0000000000")
            rutpunto(longircad)

            Do While Len(textoxfin) < 15
              textoxfin = " " & textoxfin
            Loop

            Do While Len(textoyfin) < 15
              textoyfin = " " & textoyfin
            Loop

            Do While Len(longircad) < 15
              longircad = " " & longircad
            Loop

            If radmedant > 0 Then
              textaux = "     6 " & textolongit & " " & textoaux & " " & textolin & " " & textoxfin & " " & textoyfin & " " & textoprecoord & " " & textoparam & " " & longircad
              PrintLine(numfichplan, textaux)
            End If

            If radmedant < 0 Then
              textaux = "     5 " & textolongit & " " & textoaux & " " & textolin & " " & textoxfin & " " & textoyfin & " " & textoprecoord & " " & textoparam & " " & longircad
              PrintLine(numfichplan, textaux)
            End If

          End If

          ' When this radius equals the next one, the line repeats the start coordinates in the
          ' end columns, with the code chosen by the next radius sign.
          If radiofirma = radmedsig Then

            If radmedsig > 0 Then

              textaux = "     7 " & textolongit & " " & textoaux & " " & textolin & " " & textoaux & " " & textolin & " " & textoprecoord & " " & textoparam & "    0.0000000000"
              PrintLine(numfichplan, textaux)

            End If

            If radmedsig < 0 Then

              textaux = "     4 " & textolongit & " " & textoaux & " " & textolin & " " & textoaux & " " & textolin & " " & textoprecoord & " " & textoparam & "    0.0000000000"
              PrintLine(numfichplan, textaux)

            End If

          End If

        End If

        ' Arc to a following type-3 element: the code depends on the previous radius sign, and the
        ' end point is the next element's start.
        If tipomedant = 2 And tipomedsig = 3 Then

          longicircA = (parammed ^ 2) / radmed

          textoxfin = Format(xsigmed, "######0.0000000")
          rutpunto(textoxfin)

          textoyfin = Format(ysigmed, "######0.0000000")
          rutpunto(textoyfin)

          longircad = Format(longicircA, "###0.0000000000")
          rutpunto(longircad)

          Do While Len(textoxfin) < 15
            textoxfin = " " & textoxfin
          Loop

          Do While Len(textoyfin) < 15
            textoyfin = " " & textoyfin
          Loop

          Do While Len(longircad) < 15
            longircad = " " & longircad
          Loop

          If radmedant > 0 Then
            textaux = "     6 " & textolongit & " " & textoaux & " " & textolin & " " & textoxfin & " " & textoyfin & " " & textoprecoord & " " & textoparam & " " & longircad
            PrintLine(numfichplan, textaux)
          End If

          If radmedant < 0 Then
            textaux = "     5 " & textolongit & " " & textoaux & " " & textolin & " " & textoxfin & " " & textoyfin & " " & textoprecoord & " " & textoparam & " " & longircad
            PrintLine(numfichplan, textaux)
          End If

        End If

        ' Type-3 element to a following arc: the code depends on the next radius sign, and the
        ' start coordinates are repeated.
        If tipomedant = 3 And tipomedsig = 2 Then

          If radmedsig > 0 Then

            textaux = "     7 " & textolongit & " " & textoaux & " " & textolin & " " & textoaux & " " & textolin & " " & textoprecoord & " " & textoparam & "    0.0000000000"
            PrintLine(numfichplan, textaux)

          End If

          If radmedsig < 0 Then

            textaux = "     4 " & textolongit & " " & textoaux & " " & textolin & " " & textoaux & " " & textolin & " " & textoprecoord & " " & textoparam & "    0.0000000000"
            PrintLine(numfichplan, textaux)

          End If

        End If

      End If

      'TIPO=5 ultimo punto
      If tipomed = 5 Then

        ' The closing line prints the previous element's radius with its sign kept, because
        ' radmedant is never made absolute.
        textoRadio = Format(radmedant, "#####0.0000000")
        rutpunto(textoRadio)

        Do While Len(textoRadio) < 15
          textoRadio = " " & textoRadio
        Loop

        textaux = "     0       0.0000000 " & textoaux & " " & textolin & "       0.0000000       0.0000000 " & textoprecoord & " " & textoRadio & "    0.0000000000"
        PrintLine(numfichplan, textaux)

      End If

    Next

    ' Only this normal path writes the footer, closes both files and shows the completion message.
    textaux = "# fin de fichero ----------------------------------"
    PrintLine(numfichplan, textaux)
    FileClose(numfichplan)

    FileClose(numfichinterPlan)

    mensaje(Titterm, "A", titulneg1, respuesta)

    Catch
      ' Any error closes both files and is rethrown to the caller unchanged.
      FileClose(numfichplan)
      FileClose(numfichinterPlan)
      Throw
    End Try

  End Sub


End Module
