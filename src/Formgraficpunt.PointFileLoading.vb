' Loads the point file named by nompuntostot into shared tables, one row per point: matnomcod
' holds the point number or name and its code, matvalxyz holds X, Y and Z, and totmedio is the
' last row filled. The layout string in modelofin picks the parser: fixed text columns in
' N,X,Y,Z,C or N,Y,X,Z,C order, text columns mapped by the headings in tipalin when it equals
' frase6, CgPoint elements of a LandXML file, or the placemarks of one Google Earth KML folder
' chosen in FormSelec_4. Both text layouts split lines into reglin with the same character
' tokenizer, and lines whose coordinates read as zero are listed in matcadena and shown in
' Formerrores_pun_2. The XML layouts first scan for their root tag, then reopen the file and read
' it again line by line. An empty or unrecognised file, a cancelled warning or a runtime error
' shows a message through mensaje and sets finalizar.
Imports System.Data.OleDb

Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works from nompuntostot and modelofin as already set; for the frase6 layout tipalin(1 to 5)
    ''' must already hold the column headings.
    ''' </summary>
    Private Sub conver_primera_fase()

        Dim Regn As regismediopuntos
        ' Token slots for one line, filled from index 1; only slots 1 to 10 are blanked between
        ' lines, so a line with more than 30 tokens goes past the array and ends in Err as error
        ' 9.
        Dim reglin(30) As String
        Dim pos, e, x, j, i As Integer

        Dim car As String
        Dim numcar As Integer
        Dim fase2, escrito As Boolean

        Dim codigo, fdas, codcar, nomcar As String
        Dim lc, lt, i1, i2, i3 As Integer
        Dim linea, linea0, dato As String

        Dim tipo, [type], sep As Integer
        Dim escod As Double
        Dim matpri(,) As Double
        Dim aprox As Integer

        Dim numpunto As String = ""
        Dim vx As Double
        Dim vy As Double
        Dim vz As Double
        Dim nom, mitad, fin As String
        Dim j1, j2 As Integer
        Dim ncarcod As Integer
        ' matcadena keeps, from index 1, each line whose coordinates read as zero; a 101st such
        ' line is past its bound and ends in the error 9 message.
        ReDim matcadena(100)
        Dim con As Integer
        Dim sep1 As Integer
        Dim letra As Boolean, devolsn As Integer
        Dim dastexiden, daten, datsal, posic As String
        Dim erfinal As Boolean
        Dim inic, fini As Integer
        Dim pun(3) As Integer
        Dim fichcarpeta As String
        ' matpri receives the converted Google Earth coordinate row from
        ' rut_ObtencionConversion_Google; only row 1, columns 3 to 5, are read back.
        ReDim matpri(10, 5)

        On Error GoTo Err

        ' Only the three column layouts share this opening; LandXML and Google Earth open the file
        ' themselves, since they scan it more than once.
        If Trim(modelofin) = "N,X,Y,Z,C" Or Trim(modelofin) = "N,Y,X,Z,C" Or Trim(modelofin) = frase6 Then
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
        End If

        If Trim(modelofin) = "N,X,Y,Z,C" Or Trim(modelofin) = "N,Y,X,Z,C" Then
            ' totmedio restarts at 0 so the first stored point lands at index 1 of matnomcod and
            ' matvalxyz.
            totmedio = 0
            i = 0

            ' pos counts the lines whose X, Y and Z all read as zero; it is reused later as a
            ' search position, but only after the warning check below.
            pos = 0
            For x = 1 To 10
                reglin(x) = " "
            Next

            ' An empty file is reported with frase10 and ends the load with finalizar set, before
            ' any row is stored.
            If EOF(numfichasc) = True Then
                mensaje(frase10, "A", frase0, respuesta)
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

            Do

                linea0 = LineInput(numfichasc)

                linea = Trim(linea0)
                ' Blank or whitespace-only lines jump to the slot reset at label 34, so they add
                ' no row.
                If linea = "" Then
                    GoTo 34
                End If

                'Seleccionamos el primer caracter
                car = Mid(linea, 1, 1)

                numcar = Asc(car)

                'Comprobamos que es un caracter alfanumérico
                If numcar >= 48 And numcar <= 57 Or numcar >= 65 And numcar <= 90 Or numcar >= 97 And numcar <= 122 Then
                    escrito = True
                End If

                i = i + 1

                lc = Len(linea)
                ' A one-character line cannot hold a number and coordinates, so it is skipped like
                ' a blank one.
                If lc = 0 Or lc = 1 Then
                    GoTo 34
                End If

                x = 1
                e = 0
10:
                dato = ""
                car = Mid(linea, x, 1)
                numcar = Asc(car)

                If numcar = 0 Or car = " " Or car = "," Or numcar < 33 Then
                    x = x + 1
                    If x > lc Then
                        GoTo 50
                    End If
                    GoTo 10

                Else
                    e = e + 1
15:
                    car = Mid(linea, x, 1)
                    numcar = Asc(car)
                    ' A NUL character inside a token is dropped without ending the token.
                    If numcar = 0 Then
                        GoTo 16
                    End If

                    ' A separator ends the token; x is not advanced here, so label 10 sees the
                    ' same character again and steps over it.
                    If car = " " Or car = "," Or numcar < 33 Then
                        dato = ""
                        GoTo 10
                    End If

                    dato = dato & car
                    reglin(e) = dato
16:
                    x = x + 1
                    If x > lc Then
                        GoTo 50
                    End If

                    GoTo 15

                End If

50:
                fdas = 0

                vx = 0
                vy = 0
                vz = 0
                nom = ""
                ' Each of the first five fields passes through rutpunto before any of them is read
                ' as a number.
                For j = 1 To 5
                    Call rutpunto(reglin(j))
                Next

                ' Val gives 0 for text with no leading number, so a line missing its coordinates,
                ' or one at 0,0,0, is listed for the warning; it is still stored as a point below.
                If Val(reglin(2)) = 0 And Val(reglin(3)) = 0 And Val(reglin(4)) = 0 Then
                    pos = pos + 1
                    matcadena(pos) = linea
                End If

                ' The first token is the point number; leading characters that are not ASCII
                ' letters or digits are stripped one at a time through label 51, so "*#P12"
                ' becomes "P12", while a single remaining character is kept whatever it is.
                fdas = reglin(1)


51:
                car = Mid(fdas, 1, 1)
                numcar = Asc(car)

                If numcar >= 48 And numcar <= 57 Or numcar >= 65 And numcar <= 90 Or numcar >= 97 And numcar <= 122 Then
                    escrito = True
                Else
                    escrito = False
                End If


                If escrito = False And Len(fdas) > 1 Then
                    fdas = Mid(fdas, 2, Len(fdas) - 1)
                    GoTo 51
                End If

                ' The two fixed layouts differ only in which of columns 2 and 3 is X: for "12
                ' 100.5 200.25 50", N,X,Y,Z,C gives X 100.5 and Y 200.25, and N,Y,X,Z,C swaps
                ' them.
                If Trim(modelofin) = "N,X,Y,Z,C" Then
                    vx = Val(reglin(2))
                    vy = Val(reglin(3))
                Else
                    vy = Val(reglin(2))
                    vx = Val(reglin(3))
                End If

                vz = Val(reglin(4))

                ' Columns 5 to 10 form the code text joined by blanks; unused slots hold a blank,
                ' so "ARBOL" alone becomes "ARBOL" followed by ten blanks.
                nom = reglin(5) & " " & reglin(6) & " " & reglin(7) & " " & reglin(8) & " " & reglin(9) & " " & reglin(10)

                ' matnomcod keeps the number in column 0 and the code in column 1; matvalxyz keeps
                ' X, Y and Z in columns 0 to 2.
                totmedio = totmedio + 1
                matnomcod(totmedio, 0) = fdas
                matnomcod(totmedio, 1) = nom
                matvalxyz(totmedio, 0) = vx
                matvalxyz(totmedio, 1) = vy
                matvalxyz(totmedio, 2) = vz

                posic = linea
34:
                ' Slots 1 to 10 are blanked so tokens from a longer earlier line do not carry into
                ' the next one.
                For x = 1 To 10
                    reglin(x) = " "
                Next

            Loop Until EOF(numfichasc)

        End If

        ' When any line had zero coordinates, Formerrores_pun_2 is shown with posi as the count of
        ' lines in matcadena; a reply of "cancelar" in vcadena1 closes the files and aborts with
        ' finalizar set, otherwise the rows already stored are kept.
        If pos <> 0 Then
            'Aviso por pantalla de que existen filas del fichero ascii que
            'no se han leido porque faltan algunas coordenadas

            Dim pant2 As New Formerrores_pun_2

            posi = pos
            pant2.ShowDialog()
            If vcadena1 = "cancelar" Then
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

        End If

        ' The warning list is emptied once it has been shown.
        ReDim matcadena(1)

        ' Headed layout: the same tokenizer, but each of the first five columns is assigned by its
        ' heading in tipalin rather than by position.
        If Trim(modelofin) = frase6 Then
            totmedio = 0
            i = 0

            For x = 1 To 10
                reglin(x) = " "
            Next

            If EOF(numfichasc) = True Then
                mensaje(frase10, "A", frase0, respuesta)
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

            Do
40:
                linea = LineInput(numfichasc)

                i = i + 1
                lc = Len(linea)
                ' An empty line jumps to label 4105, past the loop, so reading stops there and the
                ' rows stored so far are kept.
                If lc = 0 Then
                    GoTo 4105
                End If

                x = 1
                e = 0
43:
                dato = ""
                car = Mid(linea, x, 1)
                numcar = Asc(car)

                If car = " " Or car = "," Or numcar < 33 Then
                    x = x + 1
                    If x > lc Then
                        GoTo 53
                    End If
                    GoTo 43

                Else
                    e = e + 1
48:
                    car = Mid(linea, x, 1)
                    numcar = Asc(car)
                    If car = " " Or car = "," Or numcar < 33 Then
                        dato = ""
                        GoTo 43
                    End If

                    dato = dato & car
                    reglin(e) = dato
49:
                    x = x + 1
                    If x > lc Then
                        GoTo 53
                    End If

                    GoTo 48

                End If
53:
                ' Defaults are reset for each line, so a heading absent from tipalin leaves its
                ' field at 0 or empty; numpunto is a String and holds "0".
                numpunto = 0
                vx = 0
                vy = 0
                vz = 0
                nom = ""
                For j = 1 To 5
                    Call rutpunto(reglin(j))
                Next

                ' Example: with tipalin(1 to 5) = "Codigo", "Nº Punto", "X", "Y", "Z", the line
                ' "ARBOL 12 100 200 50" gives point "12", code "ARBOL", X 100, Y 200, Z 50; a
                ' heading matching none of the five names leaves its column unused.
                For x = 1 To 5
                    If tipalin(x) = "Nº Punto" Then
                        numpunto = reglin(x)
                    End If

                    If tipalin(x) = "X" Then
                        vx = Val(reglin(x))
                    End If


                    If tipalin(x) = "Y" Then
                        vy = Val(reglin(x))
                    End If

                    If tipalin(x) = "Z" Then
                        vz = Val(reglin(x))
                    End If

                    If tipalin(x) = "Codigo" Then
                        nom = reglin(x)
                    End If

                Next

                totmedio = totmedio + 1
                matnomcod(totmedio, 0) = numpunto
                matnomcod(totmedio, 1) = nom
                matvalxyz(totmedio, 0) = vx
                matvalxyz(totmedio, 1) = vy
                matvalxyz(totmedio, 2) = vz

                For x = 1 To 10
                    reglin(x) = " "
                Next

            Loop Until EOF(numfichasc)

        End If

        'Aqui entramos cuando seleccionamos el fichero LandXML
        'Son ficheros con formato XML

        If Trim(modelofin) = "LandXML" Then
            ' LandXML: the first pass only confirms that some line contains "<LandXML", case
            ' ignored; reaching the end without it reports frase8 and aborts.
            totmedio = 0
            codigo = ""
            nom = ""
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
54:
            If EOF(numfichasc) Then
                FileClose(numfichasc)
                mensaje(frase8, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            linea = LineInput(numfichasc)
            pos = InStr(1, linea, "<LandXML", CompareMethod.Text)
            If pos = 0 Then
                GoTo 54
            Else
                FileClose(numfichasc)
            End If

            'Leemos en método secuencial punto por punto los valores
            'de interes
            numfichasc = FreeFile()
            ' Second pass from the start: only lines between "<CgPoints>" and "</CgPoints>" are
            ' examined, and the closing tag jumps to label 301, leaving the file open for the
            ' final close.
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)

            Do Until EOF(numfichasc)
                linea = LineInput(numfichasc)
                pos = InStr(1, linea, "<CgPoints>", CompareMethod.Text)

                If pos <> 0 Then

                    Do Until EOF(numfichasc)
                        linea = LineInput(numfichasc)
                        pos = InStr(1, linea, "</CgPoints>", CompareMethod.Text)
                        If pos <> 0 Then
                            GoTo 301
                        End If


                        ' The trailing blank in "<CgPoint " keeps the "<CgPoints>" tag from
                        ' matching as a point.
                        pos = InStr(1, linea, "<CgPoint ", CompareMethod.Text)

                        If pos <> 0 Then
                            'Hemos llegado a los vertices
                            'Capturamos el atributo name que corresponde al nombre
                            'del punto

305:
                            nom = ""
                            ' InStr finds the first "name" in the line, case ignored; adding 6
                            ' steps over name= and the opening quote, and that quote character,
                            ' read as datsal, is the one that ends the value. Example: in
                            ' name="P7" the value read is P7.
                            pos = InStr(1, linea, "name", CompareMethod.Text)

                            If pos <> 0 Then
                                'Hemos encontrado el campo que buscábamos
                                'Se lee el número
                                'Demarcamos las comillas en los atributos 
                                pos = pos + 6
                                datsal = Mid(linea, pos - 1, 1)

                                Do Until pos > Len(linea) Or Mid(linea, pos, 1) = datsal
                                    nom = nom & Mid(linea, pos, 1)
                                    pos = pos + 1
                                Loop
                            End If

                            'Hemos encontrado el campo que buscábamos
                            'Se lee el código
                            'Demarcamos las comillas en los atributos
                            codigo = ""
                            ' The code attribute is read the same way; when the line has none,
                            ' codigo stays empty.
                            pos = InStr(1, linea, "code", CompareMethod.Text)
                            If pos <> 0 Then
                                pos = pos + 6
                                datsal = Mid(linea, pos - 1, 1)

                                Do Until pos > Len(linea) Or Mid(linea, pos, 1) = datsal
                                    codigo = codigo & Mid(linea, pos, 1)
                                    pos = pos + 1
                                Loop

                            End If

                            'Hemos encontrado las coordenadas
                            pun(1) = 0
                            ' The point text starts after the first ">" in the line, which closes
                            ' the start tag as long as no attribute value before it contains ">".
                            pos = InStr(1, linea, ">", CompareMethod.Text)
                            If pos <> 0 Then
                                pun(1) = pos + 1
                            End If
                            'Solo detectamos un bloque de coordenadas apto
                            pun(2) = 0
308:
                            pos = InStr(1, linea, "</CgPoint>", CompareMethod.Text)
                            If pos <> 0 Then
                                pun(2) = pos
                            End If

                            ' The start tag, the text and "</CgPoint>" must all be on this one
                            ' line; otherwise no row is stored for the point.
                            If pun(1) = 0 Or pun(2) = 0 Then
307:
                            Else
                                'Obtenemos el bloque de coordenadas
                                codcar = ""
                                dato = ""
                                linea0 = ""
                                ' fichcarpeta is reused here as the coordinate text between the
                                ' tags, such as "100 200 30".
                                fichcarpeta = Mid(linea, pun(1), pun(2) - pun(1))
                                linea0 = ""
                                j = 1

                                ' Past the end Mid returns an empty string, which differs from a
                                ' blank, so these skip loops also stop on an all-blank or
                                ' exhausted block.
                                Do
                                    'Buscamos el primer carácter que resulte diferente
                                    'de blanco. Liminamos los espacios en blanco
                                    'intermedios.

                                    If Mid(fichcarpeta, j, 1) <> " " Then
                                        Exit Do
                                    End If

                                    j = j + 1
                                Loop

                                ' For "100 200 30": the first token "100" ends at i1 = 4, the
                                ' second "200" at i2 = 8, and everything after i2 becomes the
                                ' third, trimmed below.
                                For i1 = j To Len(fichcarpeta)

                                    'Obtenemos el primer dato que aparece hasta encontrar 
                                    'otro espacio en blanco.

                                    car = Mid(fichcarpeta, i1, 1)

                                    If car = " " Then
                                        Exit For
                                    End If

                                    linea0 = linea0 & car

                                Next i1

                                dato = ""
                                j = i1 + 1

                                Do
                                    'Buscamos el siguiente carácter que resulte diferente
                                    'de blanco. Liminamos los espacios en blanco
                                    'intermedios.

                                    If Mid(fichcarpeta, j, 1) <> " " Then
                                        Exit Do
                                    End If

                                    j = j + 1
                                Loop

                                For i2 = j To Len(fichcarpeta)

                                    'Obtenemos el segundo dato que aparece hasta encontrar
                                    'otro espacio en blanco.

                                    car = Mid(fichcarpeta, i2, 1)

                                    If car = " " Then
                                        Exit For
                                    End If

                                    dato = dato & car

                                Next i2

                                codcar = ""
                                j = i2 + 1

                                Do
                                    'Buscamos el siguiente carácter que resulte diferente
                                    'de blanco. Liminamos los espacios en blanco
                                    'intermedios.

                                    If Mid(fichcarpeta, j, 1) <> " " Then
                                        Exit Do
                                    End If

                                    j = j + 1
                                Loop

                                ' The third value takes the rest of the block from just after the
                                ' second token, so extra blanks stay in codcar until Trim removes
                                ' them.
                                For i3 = i2 + 1 To Len(fichcarpeta)

                                    'Obtenemos el tercer dato hasta completar el bloque
                                    car = Mid(fichcarpeta, i3, 1)
                                    codcar = codcar & car
                                Next

                                ' LandXML writes point text as northing, easting, elevation, so
                                ' the second value becomes X and the first Y: "100 200 30" stores
                                ' X 200, Y 100, Z 30.
                                vx = Val(Trim(dato))
                                vy = Val(Trim(linea0))
                                vz = Val(Trim(codcar))

                                totmedio = totmedio + 1
                                ' In this layout, column 0 takes the point name and column 1 takes
                                ' the code.
                                ' Entities such as &amp; in the attributes are decoded, as the LandXML writer escapes them.
                                matnomcod(totmedio, 0) = System.Net.WebUtility.HtmlDecode(nom)
                                matnomcod(totmedio, 1) = System.Net.WebUtility.HtmlDecode(codigo)

                                matvalxyz(totmedio, 0) = vx
                                matvalxyz(totmedio, 1) = vy
                                matvalxyz(totmedio, 2) = vz
                            End If
                        End If

                    Loop

                End If
            Loop

        End If
301:        'Punto en el que se detecta el final del fichero de puntos

        If Trim(modelofin) = "Google Earth" Then
            'Aqui entramos cuando desemos leer un fichero kmz
            'Usando los kml convertidos de la collada (las geometrias kmz)
            'Para nuestro caso será:
            'Carpetas: Nivel01
            'Carpetas (Simples, cada una tiene un punto)
            'Placemark
            'Tambien podemos encontrar carpetas compuestas que tendran varios
            'puntos asociados. En este caso no nos interesan. 
            totmedio = 0
            numpunto = ""
            nom = ""
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
1050:
            ' The first pass only checks for a "<kml" line; without one, frase9 is reported and
            ' the load aborts.
            If EOF(numfichasc) Then
                FileClose(numfichasc)
                mensaje(frase9, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            linea = LineInput(numfichasc)
            pos = InStr(1, linea, "<kml", CompareMethod.Text)
            If pos = 0 Then
                GoTo 1050
            Else
                FileClose(numfichasc)
            End If

            'Abrimos el fichero y buscamos las carpetas que nos interese
            'para obtener nombres
2050:
            ' Second pass lists folders: for each "<Folder>" line the next "<name>" line gives the
            ' folder name, and the search then returns to the next "<Folder>".
            numfichasc = FreeFile()
            contaplan = 0
            pos = 0

            FileOpen(numfichasc, nompuntostot, OpenMode.Input)

            Do Until EOF(numfichasc)
2051:
                linea = LineInput(numfichasc)

                pos = InStr(1, linea, "<Folder>", CompareMethod.Text)

                If pos <> 0 Then

                    Do Until EOF(numfichasc)

22:
                        linea = LineInput(numfichasc)

                        pos = InStr(1, linea, "<name>", CompareMethod.Text)

                        If pos <> 0 Then
                            'Localizamos todas las carpetas contenidas en este
                            'primer fichero
                            pos = pos + 6
                            nom = ""

                            ' Adding 6 steps over "<name>"; the name runs to the next "<" or
                            ' double quote, so "<name>Nivel01</name>" gives Nivel01.
                            Do Until pos > Len(linea) Or Mid(linea, pos, 1) = Chr(34) Or Mid(linea, pos, 1) = "<"
                                nom = nom & Mid(linea, pos, 1)
                                pos = pos + 1
                            Loop

1051:
                            ' Names go into tipodatosal after the last index j held, and sumat1
                            ' keeps the last index filled.
                            j = j + 1
                            tipodatosal(j) = nom
                            sumat1 = j
                            Exit Do

                        End If
                    Loop
                End If

            Loop


            FileClose(numfichasc)

            ' FormSelec_4 takes its captions from vcadena1 to vcadena4 and returns the chosen
            ' folder in vcadena5; a blank choice returns at once, without setting finalizar or
            ' storing points.
            vcadena1 = "Selección de Carpeta."
            vcadena2 = "Carpetas localizadas."
            vcadena3 = "Seleccionada :"
            vcadena4 = ""
            FormSelec_4.ShowDialog()
            fichcarpeta = vcadena5

            If Trim(fichcarpeta) = "" Then
                Exit Sub
            End If
            'Carpetas es la carpeta sobre la que se realiza los puntos

3050:
            'No hay que revisar este proceso. Está revisado y probado
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
            ' Google Earth rows start at index 4, since totmedio begins at 3; the check at label
            ' 4105 uses 3 to tell that no point was read.
            totmedio = 3
            codigo = ""
            ' numpunto is a String here; starting from "0", each point adds 1, so points are
            ' numbered 1, 2, 3 in file order.
            numpunto = 0

            Do Until EOF(numfichasc)
3051:
                linea = LineInput(numfichasc)

                pos = InStr(1, linea, "<Folder>", CompareMethod.Text)

                If pos <> 0 Then

                    Do Until EOF(numfichasc)

32:
                        linea = LineInput(numfichasc)

                        pos = InStr(1, linea, "<name>", CompareMethod.Text)

                        If pos <> 0 Then
                            'Localizamos todas las carpetas contenidas en este
                            'primer fichero
                            pos = pos + 6
                            dato = ""

                            Do Until pos > Len(linea) Or Mid(linea, pos, 1) = Chr(34) Or Mid(linea, pos, 1) = "<"
                                dato = dato & Mid(linea, pos, 1)
                                pos = pos + 1
                            Loop

                            ' Only the folder's own name, the first after <Folder>, is compared,
                            ' as the list offered above; a placemark's name is not a folder.
                            If dato = fichcarpeta Then
4053:
                                letra = True

                                ' On a match the jump leaves both loops with the file positioned
                                ' just after the folder's name line, where the placemark scan
                                ' continues.
                                GoTo 4055
                            Else
                                letra = False
                                Exit Do
                            End If

                        End If
                    Loop
                End If

            Loop

            Stop
4055:
            ' Placemark scan over the chosen folder: it ends at the first "</Folder>" or at the
            ' end of the file, so a folder nested inside it ends the scan at its own closing tag.
            Do While letra = True

                'Buscamos la Carpeta anteriormente seleccionada
4050:
                If EOF(numfichasc) = False Then
                    linea = LineInput(numfichasc)
                Else
                    letra = False
                    Exit Do
                End If

                pos = InStr(1, linea, "</Folder>", CompareMethod.Text)
                If pos <> 0 Then
                    letra = False
                    Exit Do
                End If

                'Verificamos si la carpeta de nivel superior es compuesta
                pos = InStr(1, linea, "<Placemark>", CompareMethod.Text)
                If pos <> 0 Then
                    'Entramos en el proceso de obtención de datos

                    'Capturamos el atributo name que corresponde al nombre
                    'del punto

4060:
                    ' The point name is looked for only on the line right after "<Placemark>";
                    ' otherwise codigo keeps the name of the previous point.
                    If EOF(numfichasc) = False Then
                        linea = LineInput(numfichasc)
                    Else
                        GoTo 4070
                    End If

                    pos = InStr(1, linea, "</Placemark>", CompareMethod.Text)
                    If pos <> 0 Then
                        GoTo 4070
                    End If

                    pos = InStr(1, linea, "<name>", CompareMethod.Text)

                    If pos <> 0 Then
                        'Hemos encontrado el campo que buscábamos
                        'Se lee el número

                        'Demarcamos las dobles comillas en los atributos 

                        pos = pos + 6
                        codigo = ""

                        'Leemos el nombre del punto
                        Do Until pos > Len(linea) Or Mid(linea, pos, 1) = Chr(34) Or Mid(linea, pos, 1) = "<"
                            codigo = codigo & Mid(linea, pos, 1)
                            pos = pos + 1
                        Loop
                    End If

4061:
                    'Leemos hasta llegar a point coordinates
                    If EOF(numfichasc) = False Then
                        ' From here lines are read one by one through label 4061 until "<Point>"
                        ' or "</Placemark>"; the end of the file leaves through label 4105.
                        linea = LineInput(numfichasc)
                    Else
                        letra = False
                        GoTo 4105
                    End If

                    pos = InStr(1, linea, "</Placemark>", CompareMethod.Text)
                    If pos <> 0 Then
                        GoTo 4070
                    End If

                    pos = InStr(1, linea, "<Point>", CompareMethod.Text)
                    If pos <> 0 Then
4065:
                        ' Only the single line after "<Point>" is checked for "<coordinates>";
                        ' found or not, the jump to 4070 then ends this placemark.
                        If EOF(numfichasc) = False Then
                            linea = LineInput(numfichasc)
                        Else
                            GoTo 4070
                        End If

                        pos = InStr(1, linea, "</Point>", CompareMethod.Text)

                        If pos <> 0 Then
                            GoTo 4070
                        End If

                        pos = InStr(1, linea, "<coordinates>", CompareMethod.Text)
                        If pos <> 0 Then
                            'Estamos en el punto que nos interesa
                            pos = pos + 13
                            nomcar = ""

                            Do Until pos > Len(linea) Or Mid(linea, pos, 1) = Chr(34) Or Mid(linea, pos, 1) = "<"
                                nomcar = nomcar & Mid(linea, pos, 1)
                                pos = pos + 1
                            Loop

                            ' rut_ObtencionConversion_Google fills matpri from that text, and row
                            ' 1 columns 4, 5 and 3 are stored as X, Y and Z.
                            Call rut_ObtencionConversion_Google(nomcar, matpri, devolsn)

                            numpunto = numpunto + 1

                            vx = matpri(1, 4)
                            vy = matpri(1, 5)
                            vz = matpri(1, 3)
                            ' Entities such as &amp; are decoded, as the KML writer escapes them.
                            nom = System.Net.WebUtility.HtmlDecode(codigo)
                            totmedio = totmedio + 1
                            matnomcod(totmedio, 0) = numpunto
                            matnomcod(totmedio, 1) = nom
                            matvalxyz(totmedio, 0) = vx
                            matvalxyz(totmedio, 1) = vy
                            matvalxyz(totmedio, 2) = vz
                        End If

                        GoTo 4070
                    End If

                    GoTo 4061
                End If
4070:
            Loop
        End If

4105:
        ' A Google Earth load that stored nothing leaves totmedio at 3 and is reported with
        ' frase10; other layouts reaching here just close their files.
        If Trim(modelofin) = "Google Earth" And totmedio = 3 Then
            'La variable contador va a ser el indicativo de que no se han leido puntos
            mensaje(frase10, "A", frase0, respuesta)
            FileClose(numfichasc)
            finalizar = True
            Exit Sub
        End If

        ' Normal end for each layout that got this far: both file numbers are closed and no
        ' message is shown.
        FileClose(numfichasc)
        FileClose(numfichmedio)
        Exit Sub

' Error 9, an index past an array bound, is reported with frase12. Any other error is reported
' with its description. Both set finalizar.
Err:
        e = Err.Number

        If e = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
        End If
        finalizar = True
        ' Only numfichasc is closed on this path.
        FileClose(numfichasc)

        Exit Sub
    End Sub
End Class
