' Reads a horizontal alignment from a text file and writes one element per record into the
' random-access file intermedio.mpl under direccionbase, starting at record 4. The file is either
' an ASC file of "A(" value lines or a PLT file of delimited rows. Later passes over the same
' records fill in each element's length from consecutive stations. For PLT they also derive
' radius, parameter and element kind from neighbouring rows; for ASC, a trailing incomplete group
' becomes an end point whose coordinates come from analiza_recta, analiza_circulo or
' analiza_clotoide through shared module variables. The records are then copied into alist, the
' first and last stations are shown in PKini and PKfin, and failure is signalled with a message
' and finalizar.
Imports Data_Convert.Modul_rutinas
Imports Data_Convert.Modul_variables

Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The source path comes from the shared nomorigentot, and its extension alone decides which
    ''' parser runs; both parsers share the record layout, the record numbering and the final
    ''' display step.
    ''' </summary>
    Private Sub entra_planta_PROTOPO()
        If Trim(nomorigentot) = "" Then 'no hay archivo de texto a traducir
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True

        Else
            Dim unid, cont, filas, cont1, pointer, h, idreg, largo As Integer
            Dim byte1 As Integer
            Dim pkfinal, pkinicio, paz, abs, ord, radio, param, tipo As Double
            Dim xant, xsigte, paramant, paramsigte, long1 As Double
            Dim long2, tconiz As Double
            Dim cadena, caracter, nomorigen, med1, med2, dato As String
            Dim chorizo() As String
            Dim byte2, unirec As Integer
            Dim medio3 As regismedioplanta

            ' chorizo holds the fields of one element, used from index 1; index 0 is never filled
            ' by either parser.
            ReDim chorizo(30)
            nomorigen = nomorigentot
            med1 = Trim(nomorigen)
            ' Compares the last three characters case-insensitively, so "eje1.asc" and "EJE1.ASC"
            ' both take this branch.
            If UCase(Mid(med1, Len(med1) - 2, 3)) = "ASC" Then
                med2 = ""
                unid = FreeFile()
                FileOpen(unid, nomorigen, OpenMode.Input)
                ' The record length equals the size of regismedioplanta, so each FilePut or
                ' FileGet by record number reads or writes one whole element.
                byte1 = Len(medio3)
                unirec = FreeFile()
                FileOpen(unirec, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , byte1)
                ' Record 1 gets a ppk of 9; records 2 and 3 are left unwritten, and elements start
                ' at record 4 because idreg is incremented before each write.
                medio3.ppk = 9
                FilePut(unirec, medio3, 1)
                idreg = 3

' Each ASC element spans seven lines beginning with "A("; cont counts them, and jumping back here
' after a complete group clears the buffer while reading continues from the current file position.
loop1:          For cont = 1 To 7
                    chorizo(cont) = ""
                Next
                cont = 0
                Do While Not EOF(unid)
                    cadena = LineInput(unid)
                    If Mid(cadena, 1, 2) = "A(" Then
                        cont = cont + 1
                        cadenatext = Trim(cadena)
                        ' halla_dato works on the shared cadenatext, and the trimmed text it
                        ' leaves there is taken as this line's value.
                        halla_dato()
                        chorizo(cont) = Trim(cadenatext)
                        ' The first value of every group is kept in pkfinal with h set to 1, so if
                        ' the file ends partway through a group that station still becomes a
                        ' closing point.
                        If cont = 1 Then
                            pkfinal = Val(chorizo(1))
                            h = 1
                        End If
                        ' Field order within a group: station, X, Y, azimuth, radius, parameter,
                        ' type.
                        If cont = 7 Then
                            pkinicio = Val(chorizo(1))
                            abs = Val(chorizo(2))
                            ord = Val(chorizo(3))
                            paz = Val(chorizo(4))
                            radio = Val(chorizo(5))
                            param = Val(chorizo(6))
                            tipo = Val(chorizo(7))
                            ' Types 3 and 4 are both stored as 3, so the later code handles them
                            ' as a single case.
                            If tipo = 3 Or tipo = 4 Then tipo = 3
                            idreg = idreg + 1
                            medio3.ppk = pkinicio
                            medio3.pxx = abs
                            medio3.pyy = ord
                            medio3.paz = paz
                            medio3.pradio = radio
                            medio3.pparam = param
                            ' long1 has no computed value yet at this point; the length pass after
                            ' reading overwrites plongi in every record except the last.
                            medio3.plongi = long1
                            medio3.ptipo = CType(tipo, Integer)
                            FilePut(unirec, medio3, idreg)
                            h = 0
                            GoTo loop1
                        End If
                    End If
                Loop
                'ahora, punto inicial:
                If h = 1 Then
                    ' h is still 1 only when at least one "A(" line followed the last complete
                    ' group; for example 15 such lines give records 4 and 5 from two groups and
                    ' record 6 from the fifteenth line's station with zero coordinates.
                    medio3.ppk = pkfinal
                    medio3.pxx = 0
                    medio3.pyy = 0
                    medio3.paz = 0
                    medio3.pradio = 0
                    medio3.pparam = 0
                    medio3.ptipo = 0
                    medio3.plongi = 0
                    idreg = idreg + 1
                    FilePut(unirec, medio3, idreg)
                End If

                ' Each element's length is the station difference to the next record: stations 100
                ' in record 4 and 150 in record 5 give record 4 a length of 50. Reading record
                ' cont+1 first does no harm because only record cont is rewritten.
                For cont = 4 To idreg - 1
                    FileGet(unirec, medio3, cont + 1)
                    pkfinal = medio3.ppk
                    FileGet(unirec, medio3, cont)
                    pkinicio = medio3.ppk
                    long1 = pkfinal - pkinicio
                    medio3.plongi = long1
                    FilePut(unirec, medio3, cont)
                Next

                'ahora quitamos la inconsistencia de los punuos con mas de unconjufnto de datos
                '(pararse en una recta, cambiar el radio o la clotoide...)

                If h = 1 Then
                    ' The zeroed end point gets its real X, Y and azimuth by running the last full
                    ' element, record idreg-1, to its end through the module-level trazo
                    ' variables; xsal, ysal and azsal carry the result back.
                    FileGet(unirec, medio3, idreg - 1)
                    pkinicio = medio3.ppk
                    abs = medio3.pxx
                    ord = medio3.pyy
                    paz = medio3.paz
                    radio = medio3.pradio
                    param = medio3.pparam
                    long1 = medio3.plongi
                    tipo = medio3.ptipo
                    If tipo = 1 Then
                        pktraz = pkinicio
                        xtraz = abs
                        ytraz = ord
                        aztraz = paz
                        longitraz = long1
                        analiza_recta()
                        FileGet(unirec, medio3, idreg)
                        medio3.pxx = xsal
                        medio3.pyy = ysal
                        medio3.paz = azsal
                        FilePut(unirec, medio3, idreg)
                    End If
                    If tipo = 2 Then
                        pktraz = pkinicio
                        xtraz = abs
                        ytraz = ord
                        aztraz = paz
                        longitraz = long1
                        radiotraz = radio
                        analiza_circulo()
                        FileGet(unirec, medio3, idreg)
                        medio3.pxx = xsal
                        medio3.pyy = ysal
                        medio3.paz = azsal
                        FilePut(unirec, medio3, idreg)

                    End If
                    If tipo = 3 Then
                        pktraz = pkinicio
                        xtraz = abs
                        ytraz = ord
                        aztraz = paz
                        longitraz = long1
                        radiotraz = radio
                        paramtraz = param
                        ' cont still holds the value left by the length loop, at least 4, so this
                        ' reads record idreg-2, the element before the last full one, for the
                        ' previous radius, parameter and kind that analiza_clotoide uses.
                        If cont > 1 Then
                            FileGet(unirec, medio3, idreg - 2)
                            radioanttraz = medio3.pradio
                            paramanttraz = medio3.pparam
                            If medio3.ptipo = 1 Then trazoant = "recta"
                            If medio3.ptipo = 2 Then trazoant = "arco"
                            If medio3.ptipo = 3 Then trazoant = "clotoide"
                        Else
                        radioanttraz = radiotraz
                        paramanttraz = 0
                        End If

                        analiza_clotoide()

                        FileGet(unirec, medio3, idreg)
                        medio3.pxx = xsal
                        medio3.pyy = ysal
                        medio3.paz = azsal
                        FilePut(unirec, medio3, idreg)
                    End If
                End If
            End If

            'SI ES .PLT
            med1 = Trim(nomorigen)
            If UCase(Mid(med1, Len(med1) - 2, 3)) = "PLT" Then
                med2 = ""
                unid = FreeFile()
                FileOpen(unid, nomorigen, OpenMode.Input)
                byte1 = Len(medio3)
                unirec = FreeFile()
                FileOpen(unirec, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , byte1)
                medio3.ppk = 9
                FilePut(unirec, medio3, 1)
                idreg = 3
                'analisis del fichero
                Do
                    ' filas starts at 0 as a local, so the first row read counts as row 1, the
                    ' header.
                    cadena = LineInput(unid)
                    filas = filas + 1
                    largo = Len(cadena)
                    ' A file whose first row does not begin with "*PLT" is rejected: both files
                    ' are closed and the method returns without setting finalizar.
                    If filas = 1 And Not Mid(cadena, 1, 4) = "*PLT" Then
                        mensaje(frase9, "A", frase0, respuesta)
                        FileClose(unid, unirec)
                        Exit Sub
                    End If

                    If filas = 1 And Mid(cadena, 1, 4) = "*PLT" Then
                        'redsulta ok
                    Else
                        ' A second row shorter than 41 characters is skipped instead of being
                        ' parsed.
                        If filas = 2 And largo < 41 Then
                            GoTo salir1
                        End If
                        ' An empty row ends the reading even before the end of the file.
                        If largo = 0 Then Exit Do
                        ' The loop6 part skips separators (space, comma or any character below
                        ' code 33) and the loop7 part appends characters to token cont1, so "12.5,
                        ' 300 ,40" yields "12.5", "300" and "40".
                        pointer = 1
                        cont1 = 0
                        dato = ""
                        Array.Clear(chorizo, 0, chorizo.Length)

                        'separa la palabra en los datos que la componen: posicion X, Y, Z, radio...,
                        'utilizando como separador un espacio, una coma o un caracter de menos de 33

loop6:                  caracter = Mid(cadena, pointer, 1)
                        byte2 = Asc(caracter)
                        If caracter = " " Or caracter = "," Or byte2 < 33 Then
                            pointer = pointer + 1
                            If pointer <= largo Then GoTo loop6
                        Else
                            cont1 = cont1 + 1
loop7:
                            caracter = Mid(cadena, pointer, 1)
                            byte2 = Asc(caracter)
                            If caracter = " " Or caracter = "," Or byte2 < 33 Then
                                dato = ""
                                GoTo loop6
                            Else
                                dato = dato + caracter
                                chorizo(cont1) = dato
                                pointer = pointer + 1
                                If pointer <= largo Then GoTo loop7
                            End If
                        End If

                        pkinicio = 0 : abs = 0 : ord = 0 : paz = 0
                        radio = 0 : param = 0 : tipo = 0
                        ' Only the first six tokens are used; each goes through rutina_punto by
                        ' way of the shared palabra variable before Val converts it.
                        For cont = 1 To 6
                            palabra = chorizo(cont)
                            rutina_punto()
                            chorizo(cont) = palabra
                        Next

                        pkinicio = Val(chorizo(1))
                        abs = Val(chorizo(2))
                        ord = Val(chorizo(3))
                        paz = Val(chorizo(4))
                        radio = Val(chorizo(5))
                        param = Val(chorizo(6))
                        idreg = idreg + 1

                        ' ptipo and plongi are not set here; the passes below fill them in.
                        medio3.ppk = pkinicio
                        medio3.pxx = abs
                        medio3.pyy = ord
                        medio3.paz = paz
                        medio3.pradio = radio
                        medio3.pparam = param
                        FilePut(unirec, medio3, idreg)
                    End If
salir1:
                Loop While Not EOF(unid)

                'calculo de las longitudes entre puntos consecutivos
                For cont = 4 To idreg
                    ' Same station difference as in the ASC case, except that the last record is
                    ' explicitly given a length of 0.
                    FileGet(unirec, medio3, cont)
                    pkinicio = medio3.ppk
                    abs = medio3.pxx
                    ord = medio3.pyy
                    paz = medio3.paz
                    radio = medio3.pradio
                    param = medio3.pparam
                    tipo = medio3.ptipo
                    If Not cont = idreg Then
                        FileGet(unirec, medio3, cont + 1)
                        pkfinal = medio3.ppk
                        long1 = pkfinal - pkinicio
                    End If
                    If cont = idreg Then long1 = 0
                    FileGet(unirec, medio3, cont)
                    medio3.plongi = long1
                    FilePut(unirec, medio3, cont)
                Next

                'calculo del radio
                For cont = 4 To idreg - 1
                    ' Each row takes its radius and parameter from the following row. The loop
                    ' runs forward, so record cont+1 is still unmodified when read: radii 0, 500,
                    ' 0 in records 4 to 6 become 500, 0, 0, and the last record keeps its own
                    ' values.
                    FileGet(unirec, medio3, cont - 1)
                    xant = medio3.pradio
                    paramant = medio3.pparam
                    FileGet(unirec, medio3, cont + 1)
                    xsigte = medio3.pradio
                    paramsigte = medio3.pparam
                    FileGet(unirec, medio3, cont)
                    radio = medio3.pradio
                    param = medio3.pparam
                    radio = xsigte
                    param = paramsigte
                    medio3.pradio = radio
                    medio3.pparam = param
                    FilePut(unirec, medio3, cont)
                Next

                'tipo de elemento y radio de las clotoides

                For cont = 4 To idreg - 1
                    ' Record cont-1 was already rewritten in this loop, so xant is its adjusted
                    ' radius, while paramant is its unchanged parameter because only radius and
                    ' kind are stored back.
                    FileGet(unirec, medio3, cont - 1)
                    xant = medio3.pradio
                    paramant = medio3.pparam
                    FileGet(unirec, medio3, cont + 1)
                    xsigte = medio3.pradio
                    paramsigte = medio3.pparam
                    FileGet(unirec, medio3, cont)
                    radio = medio3.pradio
                    param = medio3.pparam
                    long1 = medio3.plongi
                    ' Kind 1 has no radius and no parameter, kind 2 has a radius only, kind 3 has
                    ' any nonzero parameter.
                    If radio = 0 And param = 0 Then tipo = 1
                    If Not radio = 0 And param = 0 Then tipo = 2
                    ' A clothoid between a straight and an arc takes the arc's radius, whichever
                    ' side the arc is on.
                    If Not param = 0 Then tipo = 3

                    If paramant = 0 And xant = 0 And Not param = 0 And paramsigte = 0 And
                        Not xsigte = 0 Then radio = xsigte 'si es tangente a clotoide

                    If paramant = 0 And Not xant = 0 And Not param = 0 And paramsigte = 0 And
                        xsigte = 0 Then radio = xant 'si es tangente a clotoide
                    'si el radio es negativo, comprobar signo, y de la p2/R, calcular error
                    If Not param = 0 And paramant = 0 And Not xant = 0 And paramsigte = 0 And
                        Not xsigte = 0 Then
                        ' For a clothoid between two arcs bending the same way, the smaller
                        ' absolute radius is kept.
                        If xant > 0 And xsigte > 0 Or xant < 0 And xsigte < 0 Then
                            If Math.Abs(xant) < Math.Abs(xsigte) Then
                                radio = xant
                            Else
                                radio = xsigte
                            End If
                        End If
                        ' For arcs bending opposite ways, each neighbour's radius gives a length
                        ' A²/R, and the one within 0.01 of the element's length wins: A=100 with
                        ' previous R=500 gives 20, next R=-400 gives 25, and a length of 25
                        ' selects -400.
                        If xant > 0 And xsigte < 0 Or xant < 0 And xsigte > 0 Then
                            long2 = Math.Abs(param ^ 2 / xant)
                            tconiz = Math.Abs(param ^ 2 / xsigte)
                            If long2 - 0.01 < long1 And long1 < long2 + 0.01 Then radio = xant
                            If tconiz - 0.01 < long1 And long1 < tconiz + 0.01 Then radio = xsigte
                        End If
                    End If

                    ' A clothoid followed by another clothoid takes the previous arc's radius; a
                    ' clothoid that comes after a clothoid and leads into an arc takes the next
                    ' radius.
                    If paramant = 0 And Not xant = 0 And Not param = 0 And Not paramsigte = 0 Then radio = xant
                    If Not paramant = 0 And Not param = 0 And paramsigte = 0 And Not xsigte = 0 Then radio = xsigte

                    medio3.pradio = radio
                    medio3.ptipo = CType(tipo, Integer)
                    FilePut(unirec, medio3, cont)
                Next
                'con esto hemos revisado todas la clotoides de transicion (tangentes entre si o con
                'arcos ), pero no las coincidentes-centradas
            End If

            ' Four or less means at most one element record. idreg is also 0 when the name ends in
            ' neither ASC nor PLT; then no file was opened and none is closed.
            If idreg <= 4 Then
                mensaje(frase27 + nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                If idreg > 0 Then FileClose(unid, unirec)
            Else
                'par la pantalla de los datos
                Dim elem5 As String

                ' Zero-length rows are left out, except the last row, which is kept as the end
                ' point with its length and type forced to 0; Z is always 0 and the code a single
                ' space.
                If idreg > 4 Then
                    For cont = 4 To idreg
                        FileGet(unirec, medio3, cont)
                        pkinicio = medio3.ppk
                        abs = medio3.pxx
                        ord = medio3.pyy
                        paz = medio3.paz
                        radio = medio3.pradio
                        param = medio3.pparam
                        long1 = medio3.plongi
                        tipo = medio3.ptipo
                        If Not cont = idreg And long1 = 0 Then GoTo sal11
                        If cont = idreg Then
                            long1 = 0
                            tipo = 0
                        End If
                        elemento.mpunN = 1
                        elemento.mpunpk = pkinicio
                        elemento.mpunX = abs
                        elemento.mpunY = ord
                        elemento.mpunZ = 0
                        elemento.mpuncodigo = " "
                        elemento.mpuntipo = CType(tipo, String)
                        elemento.mpunAz = paz
                        elemento.mpunlongitud = long1
                        elemento.mpunradio = radio
                        elemento.mpunparam = param
                        alist.Add(elemento)
sal11:              Next
                End If

                ' Record 4 is the first element and record idreg the last, so PKini and PKfin show
                ' the start and end stations with three decimals, e.g. 1234.5 as "1234.500".
                FileGet(unirec, medio3, 4)
                pkinicio = medio3.ppk
                elem5 = Format(pkinicio, "0.000")
                PKini.Text = elem5
                FileGet(unirec, medio3, idreg)
                pkinicio = medio3.ppk
                elem5 = Format(pkinicio, "0.000")
                PKfin.Text = elem5

                FileClose(unid)
                FileClose(unirec)
            End If
        End If
    End Sub

End Class
