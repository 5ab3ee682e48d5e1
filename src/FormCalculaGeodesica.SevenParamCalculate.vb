' Fits a seven-parameter datum transformation from two point files, one in the origin system and
' one in the destination system, and shows the result in a dialog. The handler reads both files
' into name/line tables, then checks that the point counts match and that the names line up, and
' can write a reordered copy of the destination file. A third pass over the origin file may set
' the hemisphere, and the ellipsoid factors are looked up. The handler then calls rutCalcular_7
' twice, once in each direction, and passes the results to FormCalGeo_7param through the shared
' vcadena fields. The dialog can send control back to run the calculation again. Progress depends
' on shared form state: finalizar, separador, the field-layout arrays and nomentratotDesti.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    Private Sub Calcular_7param_Click(sender As System.Object, e As System.EventArgs) Handles Calcular_7param.Click

        Dim i, j As Integer
        Dim f As Integer
        Dim matcamp(5) As String
        Dim primer As String
        Dim x, y, z, latit2, longit2 As String
        Dim cod1, cod5 As String
        Dim type As String
        Dim a, b As Integer
        Dim lin As String
        ' Rows from 1 are used and row 0 is never filled. Each is sized below to its file's line
        ' count, which no count of accepted points can pass.
        Dim matprimerOri(,) As String
        ' Uses the same layout as matprimerOri: column 0 holds the value of the name field and
        ' column 1 holds the trimmed raw line.
        Dim matprimerDesti(,) As String

        Dim terminacion As String
        Dim filor As Integer
        Dim comprobador1, comprobador2 As Boolean
        Dim fila2 As Integer
        Dim vnumero As String
        Dim vX2 As Double
        Dim vY2 As Double
        Dim vZ2 As Double
        Dim pais As Integer
        Dim pais1, d32 As String
        ' desorden is set when some row's name differs from the name at the same row of the other
        ' file; [global] is set when some origin name is missing from the destination file
        ' entirely.
        Dim desorden, [global] As Boolean

        Dim aux As String
        Dim otrofile As Integer
        Dim otroarchivo As String
        ' posi0 and latitoriini go to every rutCalcular_7 call, and their values are read
        ' afterwards to fill the dialog fields.
        Dim posi0 As Integer
        Dim latitoriini As Double
        Dim pp1 As String

        Dim nombres1, nombres2 As String
        Dim geoproA, geoproB As String
        Dim formatoappA, formatoappB, formatoappFR, formatoappFD As String

        ' The finalizar flag is shared: the checks below set it to stop, and the checks after each
        ' rutCalcular_7 call reset it before leaving.
        finalizar = False

        ' Both file names must be set. A name made only of blanks counts as missing.
        If Trim(nomentratotOri) = "" Or Trim(nomentratotDesti) = "" Then
            mensaje(frase42, "A", "Atención", respuesta)
            finalizar = True
            Exit Sub
        End If

        ' Pairing a file with itself is refused before any reading starts.
        If Trim(nomentratotOri) = Trim(nomentratotDesti) Then
            mensaje(frase43, "A", "Atención", respuesta)
            finalizar = True
            Exit Sub
        End If
        ReDim matprimerOri(IO.File.ReadAllLines(nomentratotOri).Length, 1)
        ReDim matprimerDesti(IO.File.ReadAllLines(nomentratotDesti).Length, 1)

        'leemos el fichero de Data_Convert
        a = FreeFile()
        FileOpen(a, nomentratotOri, OpenMode.Input)
        filor = 0
        f = 0
        ' The shared separador is set to the origin file's setting before its lines are parsed,
        ' and to the destination's before the second file.
        separador = separaINOri
        comprobador1 = False
        comprobador2 = False

        Try
        Do While Not EOF(a)
            f = f + 1
            primer = ""
            vnumero = ""
            x = ""
            y = ""
            z = ""
            cod1 = ""
            cod5 = ""
            longit2 = ""
            latit2 = ""
            lin = LineInput(a)
            ' A blank line ends the read for the whole file, so any points after it are ignored.
            If Trim(lin) = "" Then
                Exit Do
            End If
            rut_leercampos(lin, x, y, z, cod1, cod5)
            ' A line whose three coordinate fields all come back empty also ends the read.
            If x = "" And y = "" And z = "" Then Exit Do
            ' Lines whose three fields all evaluate to 0 are skipped but not counted. For example,
            ' a header such as "X;Y;Z" gives Val 0 for each field, and so does a real point at
            ' 0,0,0.
            If Val(x) = 0 And Val(y) = 0 And Val(z) = 0 Then
                Continue Do
            Else
                rutpunto(x)
                rutpunto(y)
                rutpunto(z)
                rutpunto(cod1)
                rutpunto(cod5)
                matcamp(1) = x
                matcamp(2) = y
                matcamp(3) = z
                matcamp(4) = cod1
                matcamp(5) = cod5
                For j = 1 To 5
                    ' The column labelled frase29 supplies the point name. If no column has that
                    ' label, every row gets the name "", and all names then compare equal in the
                    ' checks below.
                    If campoInOri(j) = frase29 Then primer = matcamp(j)
                    If campoInOri(j) = "X" Or campoInOri(j) = "X ECEF" Then vX2 = Val(matcamp(j))
                    If campoInOri(j) = "Y" Or campoInOri(j) = "Y ECEF" Then vY2 = Val(matcamp(j))
                    If campoInOri(j) = "h" Or campoInOri(j) = "Z ECEF" Then vZ2 = Val(matcamp(j))
                    If campoInOri(j) = "Z" Then zzz = Val(matcamp(j))
                    If campoInOri(j) = frase34 Then
                        latitud = Val(matcamp(j))
                        latit2 = matcamp(j)
                    End If
                    If campoInOri(j) = frase33 Then
                        longitud = Val(matcamp(j))
                        longit2 = matcamp(j)
                    End If
                    If campoInOri(j) = frase32 Then vnumero = Trim(matcamp(j))
                Next
                ' Only accepted points get a row, so filor ends as the number of origin points,
                ' starting from row 1.
                filor = filor + 1
                matprimerOri(filor, 0) = primer
                matprimerOri(filor, 1) = Trim(lin)
            End If
        Loop
        Finally
            FileClose(a)
        End Try
        'FIN próxima fila

        b = FreeFile()
        FileOpen(b, nomentratotDesti, OpenMode.Input)

        fila2 = 0
        f = 0
        separador = separaINDesti
        comprobador1 = False
        comprobador2 = False
        Try
        ' The destination file is parsed like the origin file, but with its own separator and the
        ' campoInDesti labels. fila2 counts its points.
        Do While Not EOF(b)
            f = f + 1
            primer = ""
            vnumero = ""
            x = ""
            y = ""
            z = ""
            cod1 = ""
            cod5 = ""
            longit2 = ""
            latit2 = ""
            lin = LineInput(b)

            If Trim(lin) = "" Then
                Exit Do
            End If

            rut_leercampos(lin, x, y, z, cod1, cod5)

            If x = "" And y = "" And z = "" Then Exit Do

            If Val(x) = 0 And Val(y) = 0 And Val(z) = 0 Then
                Continue Do
            Else
                rutpunto(x)
                rutpunto(y)
                rutpunto(z)
                rutpunto(cod1)
                rutpunto(cod5)
                matcamp(1) = x
                matcamp(2) = y
                matcamp(3) = z
                matcamp(4) = cod1
                matcamp(5) = cod5
                For j = 1 To 5
                    If campoInDesti(j) = frase29 Then primer = matcamp(j)
                    If campoInDesti(j) = "X" Or campoInOri(j) = "X ECEF" Then vX2 = Val(matcamp(j))
                    If campoInDesti(j) = "Y" Or campoInOri(j) = "Y ECEF" Then vY2 = Val(matcamp(j))
                    If campoInDesti(j) = "h" Or campoInOri(j) = "Z ECEF" Then vZ2 = Val(matcamp(j))
                    If campoInDesti(j) = "Z" Then zzz = Val(matcamp(j))
                    If campoInDesti(j) = frase34 Then
                        latitud = Val(matcamp(j))
                        latit2 = matcamp(j)
                    End If
                    If campoInDesti(j) = frase33 Then
                        longitud = Val(matcamp(j))
                        longit2 = matcamp(j)
                    End If
                    If campoInDesti(j) = frase32 Then vnumero = Trim(matcamp(j))
                Next
                fila2 = fila2 + 1
                matprimerDesti(fila2, 0) = primer
                matprimerDesti(fila2, 1) = Trim(lin)
            End If
        Loop
        Finally
            FileClose(b)
        End Try

        'hay que comprobar la longitud de los dos ficheros a calcular
        If filor < 4 Or fila2 < 4 Then 'hay que verificar si existe nombre, si no criterio B
            mensaje(frase44, "A", "Atención", respuesta)
        Else
            ' With at least 4 points in each file, the counts must be equal before the names are
            ' compared.
            If filor <> fila2 Then 'los archivos no tienen el mismo número de datos
                mensaje(frase40, "A", "Atención", respuesta)
            Else

                'OK tienen el tamaño adecuado
                [global] = False : desorden = False

                ' Worked case: origin names A,B,C,D against destination B,A,C,D. Row 1 compares A
                ' with B and sets desorden, and every name is found somewhere, so [global] stays
                ' False. A destination of A,B,C,E would instead set [global] when D is searched.
                For f = 1 To filor
                    If Trim(matprimerOri(f, 0)) <> Trim(matprimerDesti(f, 0)) Then desorden = True
                    For j = 1 To fila2
                        If matprimerOri(f, 0) = matprimerDesti(j, 0) Then Exit For
                        ' A match found at the last row exits before this test, so [global] is set
                        ' only when the whole destination column was searched without a match.
                        If j = fila2 Then [global] = True
                    Next
                Next

                'hasta aquí es para todas las proyecciones!!!

                If [global] = False And desorden Then 'preguntamos su se corresponde el archivo desti con el archivo ori
                    ' The reorder is offered only when every origin name exists in the destination
                    ' but the order differs. A respuesta of 6, the value of MsgBoxResult.Yes,
                    ' accepts it.
                    mensaje(frase45, "SN", "Atención", respuesta)
                    If respuesta = 6 Then
                        'creamos fichero intermedio y seguimos calculo
                        otrofile = FreeFile()
                        aux = ""
                        terminacion = ""
                        ' If separa_terminacion gives "puntos" and "txt", the copy is written as
                        ' "puntos_copia.txt" next to the destination file.
                        separa_terminacion(nomentratotDesti, aux, terminacion)
                        otroarchivo = aux & "_copia." & terminacion

                        ' Output mode replaces any existing copy with the same name.
                        FileOpen(otrofile, otroarchivo, OpenMode.Output)
                        ' The destination lines are written in origin order. For each origin name
                        ' the first destination row with that name is taken, so the copy has filor
                        ' lines.
                        For f = 1 To filor
                            For j = 1 To fila2
                                If matprimerOri(f, 0) = matprimerDesti(j, 0) Then
                                    PrintLine(otrofile, matprimerDesti(j, 1))
                                    Exit For
                                End If
                            Next
                        Next
                        FileClose(otrofile)
                        ' nomentratotDesti is shared, so from here on both calculations, any
                        ' recalculation and later clicks read the reordered copy.
                        nomentratotDesti = otroarchivo
                    End If
                End If
                If [global] Then 'tema datos mal puestos

                    ' Some origin names are missing from the destination. A respuesta of 7, the
                    ' value of MsgBoxResult.No, abandons the calculation. Yes goes on with the
                    ' files in their original order.
                    mensaje(frase46, "SN", "Atención", respuesta)
                    If respuesta = 7 Then Exit Sub

                End If

                'leemos el fichero de Data_Convert
                a = FreeFile()
                ' A third pass over the origin file, used only to pick the hemisphere when the
                ' origin system is frase18 and the mode is Global.
                FileOpen(a, nomentratotOri, OpenMode.Input)
                ' The shared posi is reset before the calculations run.
                posi = 0

                f = 0
                separador = separaINOri
                comprobador1 = False
                comprobador2 = False
                Do While Not EOF(a)
                    f = f + 1
                    primer = ""
                    vnumero = ""
                    x = ""
                    y = ""
                    z = ""
                    cod1 = ""
                    cod5 = ""
                    longit2 = ""
                    latit2 = ""
                    lin = LineInput(a)

                    If Trim(lin) = "" Then
                        Exit Do
                    End If

                    rut_leercampos(lin, x, y, z, cod1, cod5)

                    If x = "" And y = "" And z = "" Then Exit Do

                    If Val(x) = 0 And Val(y) = 0 And Val(z) = 0 Then
                        Continue Do
                    Else
                        'continua como estaba
                        rutpunto(x)
                        rutpunto(y)
                        rutpunto(z)
                        rutpunto(cod1)
                        rutpunto(cod5)
                        matcamp(1) = x
                        matcamp(2) = y
                        matcamp(3) = z
                        matcamp(4) = cod1
                        matcamp(5) = cod5
                        For j = 1 To 5
                            If campoInOri(j) = frase29 Then primer = matcamp(j)
                            If campoInOri(j) = "X" Or campoInOri(j) = "X ECEF" Then vX2 = Val(matcamp(j))
                            If campoInOri(j) = "Y" Or campoInOri(j) = "Y ECEF" Then vY2 = Val(matcamp(j))
                            If campoInOri(j) = "h" Or campoInOri(j) = "Z ECEF" Then vZ2 = Val(matcamp(j))
                            If campoInOri(j) = "Z" Then zzz = Val(matcamp(j))
                            If campoInOri(j) = frase34 Then
                                latitud = Val(matcamp(j))
                                latit2 = matcamp(j)
                            End If
                            If campoInOri(j) = frase33 Then
                                longitud = Val(matcamp(j))
                                longit2 = matcamp(j)
                            End If
                            If campoInOri(j) = frase32 Then vnumero = Trim(matcamp(j))
                        Next
                        'tenemos que elegir el cálculo en función del combo General si
                        If Trim(combo1Archi.Text) = frase18 Then
                            If comboModoArchi.Text = "Global" Then
                                '1-ponemos el chequeo de paises
                                For pais = 1 To totmattabla
                                    pais1 = Trim(mattabla(pais, 1))
                                    d32 = Trim(mattabla(pais, 5)) & "/" & Trim(mattabla(pais, 18))
                                    ' A table row matches when its column 1 equals the country and
                                    ' its columns 5 and 18, joined by "/", equal the chosen datum
                                    ' text.
                                    If pais1 = Trim(ComboPais.Text) And d32 = Trim(ComboDatum.Text) Then
                                        z = Trim(mattabla(pais, 2))
                                        ' Only zones marked "N / S" in column 2 need a hemisphere.
                                        ' For example, Y = 4500000 gives "S" and Y = 3000000 gives
                                        ' "N".
                                        If z = "N / S" Then
                                            If vY2 > 4000000 Then
                                                Hemi1.Text = "S"
                                            Else
                                                Hemi1.Text = "N"
                                            End If
                                            ' Exit Do leaves the file loop at the first point that
                                            ' reaches a matching row, so that point alone decides
                                            ' the hemisphere. With no match, every line is read
                                            ' and Hemi1 keeps its text.
                                            Exit Do
                                        End If
                                    End If
                                Next
                            End If
                        End If

                    End If
                Loop

                FileClose(a)
                ' Elements 1 to filor are set True; element 0 keeps the default False.
                ReDim matUtiles(filor)
                For i = 1 To filor
                    matUtiles(i) = True
                Next

                'buscamos cual es el cálculo correcto
                If comboModoArchi.Text = "Global" Then
                    ' The ellipsoid whose factors are loaded follows the mode: the destination
                    ' ellipsoid in Global mode and the origin ellipsoid otherwise. If no table row
                    ' matches, the two factors keep their previous values.
                    pp1 = ComboElipso2Archi.Text
                Else
                    pp1 = ComboElipso1Archi.Text
                End If
                For i = 1 To totmattablaelipsoides
                    If mattablaelipsoides(i, 1) = pp1 Then
                        facElipALocal7param = Val(mattablaelipsoides(i, 2))
                        facElipBLocal7param = Val(mattablaelipsoides(i, 3))
                        Exit For
                    End If
                Next

' A recalculation jumps back here, so the reading, the order checks, the hemisphere pass and the
' ellipsoid lookup are not repeated.
Otrofichero:

                nombres1 = ""
                nombres2 = ""

                ' In Global mode the first call runs the "Local" direction, with the destination
                ' file as first input and the origin as second.
                If comboModoArchi.Text = "Global" Then
                    type = "Local"
                    nombres1 = nomentratotDesti
                    geoproA = Trim(combo2Archi.Text)
                    formatoappA = separaINDesti
                    formatoappFR = formgradoINDesti
                    nombres2 = nomentratotOri
                    geoproB = Trim(combo1Archi.Text)
                    formatoappB = separaINOri
                    formatoappFD = formgradoINOri

                    ' The field layouts are swapped to match the swapped files, so each file is
                    ' parsed with its own labels.
                    For j = 1 To 5
                        campoInOriCal(j) = campoInDesti(j)
                    Next
                    For j = 1 To 5
                        campoInDestiCal(j) = campoInOri(j)
                    Next

                    ' comprodesorden is True only during this first call and is cleared straight
                    ' after it.
                    comprodesorden = True
                    Call rutCalcular_7(type, nombres1, _
                        geoproA, formatoappA, formatoappFR, _
                        nombres2, _
                        geoproB, formatoappB, formatoappFD, positotOriini, posi0, latitoriini)
                    comprodesorden = False

                    j = FreeFile()

                    ' A calculation that sets finalizar ends the handler. FileClose with no
                    ' arguments closes every file opened with FileOpen.
                    If finalizar Then
                        finalizar = False
                        FileClose()
                        Exit Sub
                    End If

                    ' The three-digit vcadena fields receive the "Local" direction results. The
                    ' matDeA_WGS84 elements are taken in the order 5,6,7,2,3,4,1, the same order
                    ' used in every block.
                    vcadena222 = Str$(matDeA_WGS84(5))
                    vcadena333 = Str$(matDeA_WGS84(6))
                    vcadena444 = Str$(matDeA_WGS84(7))
                    vcadena555 = Str$(matDeA_WGS84(2))
                    vcadena666 = Str$(matDeA_WGS84(3))
                    vcadena777 = Str$(matDeA_WGS84(4))
                    vcadena888 = Str$(matDeA_WGS84(1))

                    ' The second call runs the "Global" direction with the files in their natural
                    ' order, and its results fill the two-digit vcadena fields below.
                    type = "Global"
                    nombres1 = nomentratotOri
                    geoproA = Trim(combo1Archi.Text)
                    formatoappA = separaINOri
                    formatoappFR = formgradoINOri
                    nombres2 = nomentratotDesti
                    geoproB = Trim(combo2Archi.Text)
                    formatoappB = separaINDesti
                    formatoappFD = formgradoINDesti

                    For j = 1 To 5
                        campoInOriCal(j) = campoInOri(j)
                    Next
                    For j = 1 To 5
                        campoInDestiCal(j) = campoInDesti(j)
                    Next

                    Call rutCalcular_7(type, nombres1, _
                        geoproA, formatoappA, formatoappFR, _
                        nombres2, _
                        geoproB, formatoappB, formatoappFD, positotOriini, posi0, latitoriini)

                    If finalizar Then
                        finalizar = False
                        FileClose()
                        Exit Sub
                    End If

                    ' matstring is rebuilt with elements 0 to 20 before
                    ' rut_recopilaDatosProyeccion runs.
                    ReDim matstring(20)
                    'comprobamos el combo1 y combo 2, si hace falta guardar el nuevo pais
                    If combo1Archi.Text = frase20 And combo2Archi.Text = frase20 Then 'tienen que ser iguales, seguro que lo son!
                        matstring(0) = "0" 'iguales
                    Else
                        matstring(0) = "1" 'son distintas.
                    End If

                    matstring(1) = Trim(ComboElipso1Archi.Text)
                    matstring(2) = Trim(ComboElipso2Archi.Text)

                    rut_recopilaDatosProyeccion()

                    ' In this branch vcadena00 takes positotOriini; the Local branch uses posi0
                    ' instead.
                    vcadena00 = Str$(positotOriini)
                    vcadena11 = Str$(latitoriini)

                    vcadena22 = Str$(matDeA_WGS84(5))
                    vcadena33 = Str$(matDeA_WGS84(6))
                    vcadena44 = Str$(matDeA_WGS84(7))
                    vcadena55 = Str$(matDeA_WGS84(2))
                    vcadena66 = Str$(matDeA_WGS84(3))
                    vcadena77 = Str$(matDeA_WGS84(4))
                    vcadena88 = Str$(matDeA_WGS84(1))
                    vcadena1 = "global-local"
                    vcadena2 = Combodeci.Text
                    ' The dialog is modal. The values in vcadena4 and vcadena6 when it closes
                    ' decide whether to recalculate or to create a new country entry.
                    FormCalGeo_7param.ShowDialog()

                    If vcadena4 = "recalcular" Then
                        ' Returns to Otrofichero and runs both calculations again on the current
                        ' files and ellipsoid factors.
                        GoTo Otrofichero
                    End If
                    If vcadena6 = "crear_nuevopais_7Param" Then
                        editandoPais_7Param()
                    End If
                End If

                ' Local mode mirrors the Global branch with the call types exchanged. The
                ' two-digit fields still hold the "Global" direction results and the three-digit
                ' fields the "Local" ones.
                If comboModoArchi.Text = "Local" Then
                    type = "Global"
                    nombres1 = nomentratotDesti
                    geoproA = Trim(combo2Archi.Text)
                    formatoappA = separaINDesti
                    formatoappFR = formgradoINDesti
                    nombres2 = nomentratotOri
                    geoproB = Trim(combo1Archi.Text)
                    formatoappB = separaINOri
                    formatoappFD = formgradoINOri

                    For j = 1 To 5
                        campoInOriCal(j) = campoInDesti(j)
                    Next
                    For j = 1 To 5
                        campoInDestiCal(j) = campoInOri(j)
                    Next

                    Call rutCalcular_7(type, nombres1, _
                        geoproA, formatoappA, formatoappFR, _
                        nombres2, _
                        geoproB, formatoappB, formatoappFD, positotOriini, posi0, latitoriini)

                    If finalizar Then
                        finalizar = False
                        FileClose()
                        Exit Sub
                    End If

                    ' In this branch vcadena00 takes posi0 rather than positotOriini.
                    vcadena00 = Str$(posi0)
                    vcadena11 = Str$(latitoriini)

                    vcadena22 = Str$(matDeA_WGS84(5))
                    vcadena33 = Str$(matDeA_WGS84(6))
                    vcadena44 = Str$(matDeA_WGS84(7))
                    vcadena55 = Str$(matDeA_WGS84(2))
                    vcadena66 = Str$(matDeA_WGS84(3))
                    vcadena77 = Str$(matDeA_WGS84(4))
                    vcadena88 = Str$(matDeA_WGS84(1))

                    ' The second call runs the "Local" direction with the origin file first, and
                    ' its results go to the three-digit fields.
                    type = "Local"
                    nombres1 = nomentratotOri
                    geoproA = Trim(combo1Archi.Text)
                    formatoappA = separaINOri
                    formatoappFR = formgradoINOri
                    nombres2 = nomentratotDesti
                    geoproB = Trim(combo2Archi.Text)
                    formatoappB = separaINDesti
                    formatoappFD = formgradoINDesti

                    For j = 1 To 5
                        campoInOriCal(j) = campoInOri(j)
                    Next
                    For j = 1 To 5
                        campoInDestiCal(j) = campoInDesti(j)
                    Next

                    Call rutCalcular_7(type, nombres1, _
                        geoproA, formatoappA, formatoappFR, _
                        nombres2, _
                        geoproB, formatoappB, formatoappFD, positotOriini, posi0, latitoriini)

                    If finalizar Then
                        finalizar = False
                        FileClose()
                        Exit Sub
                    End If

                    'Sigo OK
                    ReDim matstring(20)
                    'comprobamos el combo1 y combo 2, si hace falta guardar el nuevo pais
                    If combo1Archi.Text = frase20 And combo2Archi.Text = frase20 Then 'tienen que ser iguales, seguro que lo son!
                        matstring(0) = "0" 'iguales
                    Else
                        matstring(0) = "1" 'son distintas.
                    End If

                    ' The ellipsoid names are stored in the reverse order of the Global branch:
                    ' the destination ellipsoid first.
                    matstring(1) = Trim(ComboElipso2Archi.Text)
                    matstring(2) = Trim(ComboElipso1Archi.Text)

                    rut_recopilaDatosProyeccion()

                    vcadena222 = Str$(matDeA_WGS84(5))
                    vcadena333 = Str$(matDeA_WGS84(6))
                    vcadena444 = Str$(matDeA_WGS84(7))
                    vcadena555 = Str$(matDeA_WGS84(2))
                    vcadena666 = Str$(matDeA_WGS84(3))
                    vcadena777 = Str$(matDeA_WGS84(4))
                    vcadena888 = Str$(matDeA_WGS84(1))
                    ' This tag differs from the Global branch's tag and is passed to the dialog in
                    ' vcadena1.
                    vcadena1 = "local-global"
                    FormCalGeo_7param.ShowDialog()

                    If vcadena4 = "recalcular" Then
                        ' A recalculation goes back through the whole mode test, so only the
                        ' branch for the current mode text runs again.
                        GoTo Otrofichero
                    End If

                    If vcadena6 = "crear_nuevopais_7Param" Then
                        editandoPais_7Param()
                    End If
                End If
            End If
        End If

    End Sub

End Class
