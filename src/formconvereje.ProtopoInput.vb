Imports OpenNETCF.IO
Imports OpenNETCF.IO.Serial
Imports System.Management
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

#Region "entra_protopo"

    ''' <summary>
    ''' This reads the plan, profile and section files chosen on the form, in that order, and writes
    ''' the intermediate files under direccionbase. The section step reads intermedio.maz and
    ''' totmedioalza as left by the profile step, so the order of the blocks matters. In every
    ''' random-access file, record 1 holds 9 in its pk field, records 2 and 3 are not written, and
    ''' data records run from 4 to the last counter value.
    ''' </summary>
    Private Sub entra_protopo()
        Dim c, d, d2, e, o, longr, longr2, kk, contalineas, lon, p3, numfich As Integer
        Dim pas1, pas2, pas3 As Integer
        Dim long1, pto, pkp, xp, yp, zp, radio1, param1, tipop As Double
        Dim radiop, paramp, radios, params, kno, kn As Double
        Dim linea, car4, cadenatext2, alineacion As String
        Dim pk3, zpr, xpr, ypr, radpr, paramtpr, longpr As String
        Dim regplanta As regismedioplanta
        If Checkplanta.Checked = True And Not Trim(nomplantatot) = "" Then
            Dim crp(30) As String

            On Error GoTo errori
            Dim C5 As String = Trim(nomplantatot)
            ' The last three characters of the trimmed name, upper-cased, pick the format, so
            ' "plan.asc" and "PLAN.ASC" both match. A name shorter than three characters makes Mid
            ' raise an error, which goes to errori.
            If UCase(Mid(C5, Len(C5) - 2, 3)) = "ASC" Then

                'entra datos de planta .asc
                alineacion = ""
                'abrir fichero de puntos
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)

                'definir longitud de datos registro fichero intermedio 2 (planta)
                longr = Len(regplanta)
                'abrir fichero intermedio donde se guardan los datos (puntos)
                numfichmedio = FreeFile()
                ' Random mode does not empty an existing file, so records past the last one
                ' written in this run stay from an earlier run. Readers must stop at the count c.
                FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longr)
                numfichasc2 = FreeFile()
                ' Output mode starts intermedio2.mpl empty on every run.
                FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mpl", OpenMode.Output)
                regplanta.ppk = 9
                FilePut(numfichmedio, regplanta, 1)
                c = 3    'para los .asc empieza en el registro 3 del fichero intermedio
                proceso.Text = frase8
                proceso.BackColor = colorfase1
' Each completed point jumps back here. This clears crp(1) to crp(7) and restarts the count d for
' the next point, while reading carries on from the last line read.
inicllegi:
                d = 1
                Do
                    'inicializar las variables que almacenan los datos a leer en cada
                    'registro del fichero original definiendolas vacias
                    crp(d) = ""
                    d = d + 1
                Loop Until d > 7
                ' d counts the lines starting with "A(" in the current point. The seven lines are
                ' taken in file order as pk, x, y, z, radius, parameter and type, and other lines
                ' are ignored.
                d = 0

                Do
                    'linea a linea se recorre el fichero de puntos
                    If EOF(numfichasc) Then Exit Do
                    linea = LineInput(numfichasc)
                    'si la linea empieza por "A(" se interpreta que se ha llegado al punto
                    If Mid(linea, 1, 2) = "A(" Then
                        d = d + 1
                        'como en cada linea aparece el nombre y el valor del dato a leer en el punto actual
                        'se tratan los datos de la linea para quedarse solo con el dato
                        'lo cual se lleva a cabo en la funcion "halla_dato"
                        cadenatext = Trim(linea)
                        ' cadenatext is filled before the call and read after it, so the value
                        ' passes to and from halla_dato through that field.
                        halla_dato()

                        crp(d) = Trim(cadenatext)
                        ' The first "A(" line of a point sets p3 = 1. If the file ends before the
                        ' seventh line, p3 stays 1 and a record holding only this pk is added
                        ' after the loop.
                        If d = 1 Then
                            pto = Val(crp(1))

                            p3 = 1 'PK PUNTOS IDEALIZADOS

                        End If
                        If d = 7 Then
                            pkp = Val(crp(1))
                            xp = Val(crp(2))
                            yp = Val(crp(3))
                            zp = Val(crp(4))
                            radio1 = Val(crp(5))
                            param1 = Val(crp(6))
                            tipop = Val(crp(7))

                            ' Type 4 is folded into 3, so later steps only meet types 0 to 3.
                            If tipop = 3 Or tipop = 4 Then
                                tipop = 3
                            End If
                            c = c + 1
                            regplanta.ppk = pkp
                            regplanta.pxx = xp
                            regplanta.pyy = yp
                            regplanta.paz = zp
                            regplanta.pradio = radio1
                            regplanta.pparam = param1
                            ' long1 is still 0 here, and the real length is filled in by the loop
                            ' further down.
                            regplanta.plongi = long1
                            regplanta.ptipo = tipop
                            FilePut(numfichmedio, regplanta, c)
                            p3 = 0
                            GoTo inicllegi

                        End If
                    End If
                Loop While EOF(numfichasc) <> True
                If p3 = 1 Then
                    'crea el 1er punto de cada alineacion
                    regplanta.ppk = pto
                    regplanta.pxx = 0
                    regplanta.pyy = 0
                    regplanta.paz = 0
                    regplanta.pradio = 0
                    regplanta.pparam = 0
                    regplanta.ptipo = 0
                    regplanta.plongi = 0
                    c = c + 1
                    FilePut(numfichmedio, regplanta, c)
                End If
                If c > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = c
                    progreso1.Value = 4
                End If
                ' The length of record d is the pk of record d + 1 minus its own pk, so pk 100
                ' followed by 150 gives 50. The last record c keeps length 0.
                For d = 4 To c - 1
                    progreso1.Value = d
                    FileGet(numfichmedio, regplanta, d + 1)
                    'calcula la longitud para cada registro d del fichero intermedio
                    'con respecto al registro d+1
                    pto = regplanta.ppk
                    FileGet(numfichmedio, regplanta, d)
                    pkp = regplanta.ppk
                    long1 = pto - pkp
                    regplanta.plongi = long1
                    FilePut(numfichmedio, regplanta, d)
                Next

                ' With an incomplete last point, record c holds only a pk. Its coordinates are
                ' taken as the exit point of the segment in record c − 1, using the analiza
                ' routine for that segment's type. A type outside 1 to 3 leaves record c at zero
                ' coordinates.
                If p3 = 1 Then
                    'se llega a este punto al final del cálculo y grabación de
                    'los datos del fichero intermedio y son el tratamiento de los puntos
                    'idealizados (tipo=0)
                    FileGet(numfichmedio, regplanta, c - 1)
                    'se va al registro anterior al último registrado porque este último
                    'es vacío ya que no se completan los datos según los puntos idealizados por AutoCAD
                    'y no se cancela este último antes de crear el nuevo
                    pkp = regplanta.ppk
                    xp = regplanta.pxx
                    yp = regplanta.pyy
                    zp = regplanta.paz
                    radio1 = regplanta.pradio
                    param1 = regplanta.pparam
                    long1 = regplanta.plongi
                    tipop = regplanta.ptipo
                    If tipop = 1 Then
                        'tramo recto
                        pktraz = pkp
                        xtraz = xp
                        ytraz = yp
                        aztraz = zp
                        longitraz = long1
                        analiza_recta()
                        'si el punto anterior era del tipo 1 (recto)
                        'se graba las coordenadas del nuevo registro en el fichero intermedio 
                        'introduciendo las coordenadas salida calculadas en la funcion "analiza_recta"

                        FileGet(numfichmedio, regplanta, c)
                        regplanta.pxx = xsal
                        regplanta.pyy = ysal
                        regplanta.paz = azsal
                        FilePut(numfichmedio, regplanta, c)
                    End If
                    If tipop = 2 Then
                        'tramo circular (arco circular)
                        pktraz = pkp
                        xtraz = xp
                        ytraz = yp
                        aztraz = zp
                        longitraz = long1
                        radiotraz = radio1
                        'los datos de la coordenadas salida (xsal,ysal,azsal) se ha programado 
                        'que se llevan a cabo una estas "funciones"
                        analiza_circulo()
                        FileGet(numfichmedio, regplanta, c)
                        regplanta.pxx = xsal
                        regplanta.pyy = ysal
                        regplanta.paz = azsal
                        FilePut(numfichmedio, regplanta, c)
                    End If
                    If tipop = 3 Then
                        'tramo espiral (clotoide)
                        pktraz = pkp
                        xtraz = xp
                        ytraz = yp
                        aztraz = zp
                        longitraz = long1
                        radiotraz = radio1
                        paramtraz = param1
                        ' d is the counter left by the length loop and is at least 4, so this
                        ' block always runs. It reads record c − 2, the segment before the last
                        ' complete one, and sets trazoant from its type. A type other than 1, 2 or
                        ' 3 keeps the previous trazoant.
                        If d > 1 Then
                            FileGet(numfichmedio, regplanta, c - 2)
                            radioanttraz = regplanta.pradio
                            paramanttraz = regplanta.pparam
                            If regplanta.ptipo = 1 Then
                                trazoant = "recta"
                            End If
                            If regplanta.ptipo = 2 Then
                                trazoant = "arco"
                            End If
                            If regplanta.ptipo = 3 Then
                                trazoant = "clotoide"
                            End If
                        Else
                            radioanttraz = radiotraz
                            paramanttraz = 0
                        End If
                        'los datos de la coordenadas salida (xsal,ysal,azsal) se ha programado 
                        'que se llevan a cabo una estas "funciones"
                        analiza_clotoide()  'se calculan x, y, z salida de las clotoides
                        FileGet(numfichmedio, regplanta, c)
                        regplanta.pxx = xsal
                        regplanta.pyy = ysal
                        regplanta.paz = azsal
                        FilePut(numfichmedio, regplanta, c)
                    End If
                End If

            End If

            C5 = Trim(nomplantatot)
            If UCase(Mid(C5, Len(C5) - 2, 3)) = "PLT" Then
                'entra datos de planta  
                alineacion = ""
                'abrir fichero de puntos
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)

                'definir longitud de datos registro fichero intermedio 2 (planta)
                longr = Len(regplanta)
                'abrir fichero intermedio donde se guardan los datos (puntos)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longr)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mpl", OpenMode.Output)
                regplanta.ppk = 9
                FilePut(numfichmedio, regplanta, 1)
                c = 3    'para los .plt empieza en el registro 3 del fichero intermedio
                proceso.Text = frase8
                proceso.BackColor = colorfase1
                Do
                    'linea a linea se recorre el fichero de puntos
                    linea = LineInput(numfichasc)
                    'con el comando len se mide el numero de caracteres de la linea
                    contalineas = contalineas + 1
                    lon = Len(linea)
                    If contalineas = 1 And Not Mid(linea, 1, 4) = "*PLT" Then
                        mensaje(frase9, "A", frase0, respuesta)
                        finalizar = True
                        FileClose(numfichasc, numfichasc2, numfichmedio)
                        Exit Sub
                    End If
                    If contalineas = 1 And Mid(linea, 1, 4) = "*PLT" Then GoTo final3
                    If contalineas = 2 And lon < 41 Then GoTo final3
                    If lon = 0 Then Exit Do
                    'si las linea no esta vacia se procedera a situar los espacios
                    'y a trocear las lineas para quedarnos solo con los datos
                    'Recorremos las letras de la lineas hasta encontrar un espacio
                    'los datos estan separador por espacios y por "," por lo que se programa una
                    'funcion que no lee los mismos y entra una vez que hemos encontrado una letra
                    kk = 1
                    pas1 = 0
                    cadenatext2 = ""
                    d = 1
                    Do
                        crp(d) = ""
                        d = d + 1
                    Loop Until d > 6
                    Do
                        'se comprueba cada caracter hasta encontrar una espacio " " o una "" 
                        'o una "," para detectar el inicio de la linia del punto
                        'Lee fichero de puntos y pasa cada caracter a la variable car4 
                        car4 = Mid(linea, kk, 1)

                        'se extrae el codigo ASCII de caracter
                        pas2 = Asc(car4)

                        'se comprueba si el carácter es un espacio o "," para skippearlo en la interpretación del punto
                        If car4 = " " Or car4 = "," Or pas2 < 33 Then
                            kk = kk + 1
                            If kk > lon Then Exit Do
                        Else

                            pas1 = pas1 + 1
' This collects one field character by character until a separator or the end of the line, and the
' outer loop then skips the separator.
final2:

                            car4 = Mid(linea, kk, 1)

                            pas2 = Asc(car4)
                            'se sigue interpretando el punto hasta encontrar un espacio o "," (que es otro punto "A(") 
                            If car4 = " " Or car4 = "," Or pas2 < 33 Then
                                cadenatext2 = ""
                            Else
                                cadenatext2 = cadenatext2 + car4
                                crp(pas1) = cadenatext2
                                kk = kk + 1
                                If kk > lon Then Exit Do
                                GoTo final2
                            End If
                        End If
                    Loop

                    'se resetean a cero los datos que se van a extraer del punto p
                    pkp = 0
                    xp = 0
                    yp = 0
                    zp = 0
                    radio1 = 0
                    param1 = 0
                    tipop = 0
                    d = 1
                    Do
                        rutpunto(crp(d))        'se llama a la función que cambia las "," por "."
                        d = d + 1               'y se pasa el dato extraido a la variable numerica
                    Loop Until d > 6
                    ' The columns of a .plt line are pk, x, y, z, radius and parameter. ptipo is
                    ' not read from the file, because the type is derived from radius and
                    ' parameter further down.
                    pkp = Val(crp(1))
                    xp = Val(crp(2))
                    yp = Val(crp(3))
                    zp = Val(crp(4))
                    radio1 = Val(crp(5))
                    param1 = Val(crp(6))
                    c = c + 1
                    regplanta.ppk = pkp
                    regplanta.pxx = xp
                    regplanta.pyy = yp
                    regplanta.paz = zp
                    regplanta.pradio = radio1
                    regplanta.pparam = param1
                    FilePut(numfichmedio, regplanta, c) 'se guarda en el fichero intermedio, según el valor de
                    'c los diferentes valores extraidos del punto actual , pkp, xp, yp, zp, 
                    'radio1, param1, en los registros sucesivos.
final3:
                Loop While EOF(numfichasc) <> True

                'calcula la longitud de los registros del ficherointermedio
                If c > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = c
                    progreso1.Value = 4
                End If
                For d = 4 To c
                    progreso1.Value = d
                    FileGet(numfichmedio, regplanta, d)
                    pkp = regplanta.ppk
                    xp = regplanta.pxx
                    yp = regplanta.pyy
                    zp = regplanta.paz
                    radio1 = regplanta.pradio
                    param1 = regplanta.pparam
                    tipop = regplanta.ptipo
                    If Not d = c Then
                        FileGet(numfichmedio, regplanta, d + 1)
                        pto = regplanta.ppk
                        long1 = pto - pkp
                    End If
                    If d = c Then
                        long1 = 0
                    End If

                    FileGet(numfichmedio, regplanta, d)
                    regplanta.plongi = long1
                    FilePut(numfichmedio, regplanta, d)
                Next
                If c > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = c
                    progreso1.Value = 4
                End If
                ' Record d takes the radius and parameter of record d + 1, and the last record c
                ' keeps its own. The loop must run in ascending order so that record d + 1 is read
                ' before it is itself overwritten.
                For d = 4 To c - 1

                    'cambiando los signos se corrige el sentido del car y se deshacen las correcciones 
                    'con la comprovación del sentido de las curvobas 

                    progreso1.Value = d
                    'la idea es recorrer los registros del fichero intermedio y
                    'entrar en primer lugar a recorrer los últimos tramos en línea recta
                    FileGet(numfichmedio, regplanta, d - 1)
                    radiop = regplanta.pradio
                    paramp = regplanta.pparam
                    FileGet(numfichmedio, regplanta, d + 1)
                    radios = regplanta.pradio
                    params = regplanta.pparam

                    FileGet(numfichmedio, regplanta, d)

                    radio1 = regplanta.pradio
                    param1 = regplanta.pparam
                    radio1 = radios
                    param1 = params

                    regplanta.pradio = radio1
                    regplanta.pparam = param1

                    FilePut(numfichmedio, regplanta, d)
                Next
                If c > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = c
                    progreso1.Value = 4
                End If
                proceso.Text = frase10
                proceso.BackColor = colorfase1
                ' The type comes from the shifted values. Radius 0 and parameter 0 give 1, a
                ' non-zero radius alone gives 2, and any non-zero parameter gives 3. The three
                ' tests cover every case, so tipop is always set for each record.
                For d = 4 To c - 1
                    progreso1.Value = d
                    'la idea es recorrer los registros del fichero intermedio y
                    'entrar en primer lugar a recorrer los últimos tramos en línea recta
                    FileGet(numfichmedio, regplanta, d - 1)
                    radiop = regplanta.pradio
                    paramp = regplanta.pparam
                    FileGet(numfichmedio, regplanta, d + 1)
                    radios = regplanta.pradio
                    params = regplanta.pparam
                    FileGet(numfichmedio, regplanta, d)
                    radio1 = regplanta.pradio
                    param1 = regplanta.pparam
                    long1 = regplanta.plongi
                    If radio1 = 0 And param1 = 0 Then tipop = 1

                    If Not radio1 = 0 And param1 = 0 Then tipop = 2
                    If Not param1 = 0 Then tipop = 3

                    ' A clothoid takes the radius of the arc it joins. With a straight before and
                    ' an arc after, it takes the next radius. With an arc before and a straight
                    ' after, it takes the previous one.
                    If paramp = 0 And radiop = 0 And Not param1 = 0 And params = 0 And Not radios = 0 Then radio1 = radios
                    If paramp = 0 And Not radiop = 0 And Not param1 = 0 And params = 0 And radios = 0 Then radio1 = radiop

                    ' This is a clothoid between two arcs. When both radii have the same sign, the
                    ' smaller absolute radius is taken. When the signs differ, the arc whose A²/R
                    ' matches the clothoid length within 0.01 is taken. Example: A = 100 and R =
                    ' 200 give 50, which matches a length of 50.005. When neither arc matches, the
                    ' radius stays as shifted in.
                    If Not param1 = 0 And paramp = 0 And Not radiop = 0 And params = 0 And Not radios = 0 Then
                        'si hay dos espirales y el radio más grande es el de enlace
                        If (radiop > 0 And radios > 0) Or (radiop < 0 And radios < 0) Then


                            'se calcula el radio a partir del radio minimo
                            If Math.Abs(radiop) < Math.Abs(radios) Then

                                radio1 = radiop


                            Else

                                radio1 = radios


                            End If

                        End If
                        If (radiop > 0 And radios < 0) Or (radiop < 0 And radios > 0) Then
                            ' Neither radius is 0 here, because the enclosing condition requires
                            ' both to be non-zero.
                            kno = Math.Abs(param1 ^ 2 / radiop)

                            kn = Math.Abs(param1 ^ 2 / radios)
                            If kno - 0.01 < long1 And long1 < kno + 0.01 Then
                                radio1 = radiop
                            End If
                            If kn - 0.01 < long1 And long1 < kn + 0.01 Then
                                radio1 = radios
                            End If
                        End If

                    End If
                    ' With an arc before and a clothoid after, the previous radius is taken. With
                    ' a clothoid before and an arc after, the next radius is taken.
                    If paramp = 0 And Not radiop = 0 And Not param1 = 0 And Not params = 0 Then radio1 = radiop
                    If Not paramp = 0 And Not param1 = 0 And params = 0 And Not radios = 0 Then radio1 = radios

                    regplanta.pradio = radio1
                    regplanta.ptipo = tipop
                    FilePut(numfichmedio, regplanta, d)
                Next

            End If

            ' At least two point records are needed, so c must be 5 or more. c stays 0 when the
            ' name ends in neither ASC nor PLT, which also gives this message. Leaving here also
            ' skips the profile and section steps.
            If c <= 4 Then
                mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc, numfichasc2, numfichmedio)
                Exit Sub

            Else
                If c > 4 Then
                    verplanta2.Enabled = True
                    graficplan2.Enabled = True

                    alineacion = ""


                    If c > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = c
                        progreso1.Value = 4
                    End If
                    linea = frase11
                    PrintLine(numfichasc2, linea)
                    proceso.Text = frase12
                    proceso.BackColor = colorfase1
                    For d = 4 To c

                        progreso1.Value = d
                        FileGet(numfichmedio, regplanta, d)
                        pkp = regplanta.ppk
                        xp = regplanta.pxx
                        yp = regplanta.pyy
                        zp = regplanta.paz
                        radio1 = regplanta.pradio
                        param1 = regplanta.pparam
                        long1 = regplanta.plongi
                        tipop = regplanta.ptipo

                        ' Format follows the current culture, so a comma may appear as the decimal
                        ' separator, and rutpunto is applied to every number before it is written.
                        pk3 = Format(pkp, "0.000000")
                        rutpunto(pk3)
                        zpr = Format(zp, "0.0000000000")
                        rutpunto(zpr)

                        xpr = Format(xp, "0.000000")
                        rutpunto(xpr)
                        ypr = Format(yp, "0.000000")
                        rutpunto(ypr)

                        radpr = Format(radio1, "0.00000")
                        rutpunto(radpr)
                        paramtpr = Format(param1, "0.000000")
                        rutpunto(paramtpr)
                        longpr = Format(long1, "0.000000")
                        rutpunto(longpr)

                        ' Filler records of type 0 get three spaces so the label column stays
                        ' three characters wide. The last record is always labelled "p.f",
                        ' whatever its type.
                        If tipop = 0 Then
                            alineacion = "   "

                        End If
                        If tipop = 1 Then
                            alineacion = "rec"

                        End If
                        If tipop = 2 Then
                            alineacion = "cir"
                        End If
                        If tipop = 3 Then
                            alineacion = "clo"
                        End If

                        If d = c Then

                            alineacion = "p.f"
                        End If
                        ' Each value is left-padded to a fixed width: pk 12, x, y and z 14, radius
                        ' 11, and parameter and length 12. A longer value is not cut, so it shifts
                        ' the columns that follow.
                        Do
                            If Len(pk3) >= 12 Then Exit Do
                            pk3 = " " & pk3
                        Loop
                        Do
                            If Len(xpr) >= 14 Then Exit Do
                            xpr = " " & xpr
                        Loop
                        Do
                            If Len(ypr) >= 14 Then Exit Do
                            ypr = " " & ypr
                        Loop
                        Do
                            If Len(zpr) >= 14 Then Exit Do
                            zpr = " " & zpr
                        Loop
                        Do
                            If Len(radpr) >= 11 Then Exit Do
                            radpr = " " & radpr
                        Loop
                        Do
                            If Len(paramtpr) >= 12 Then Exit Do
                            paramtpr = " " & paramtpr
                        Loop
                        Do
                            If Len(longpr) >= 12 Then Exit Do
                            longpr = " " & longpr
                        Loop
                        ' The first record is written twice. It appears once as the "p.i" line
                        ' with zero length, radius and parameter, already padded to the 12, 11 and
                        ' 12 widths, and once as a normal line.
                        If d = 4 Then

                            'línea inicial
                            linea = "p.i " & pk3 & " " & xpr & " " & ypr & " " & zpr & "     0.000000     0.00000     0.000000"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = alineacion & " " & pk3 & " " & xpr & " " & ypr & " " & zpr & " " & longpr & " " & radpr & " " & paramtpr
                        PrintLine(numfichasc2, linea)
                    Next

                End If

            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If

        If Checkalzado.Checked = True And Not Trim(nomalzadotot) = "" Then  'alzado

            'entra datos de alzado

            Dim regismedioalza As regismedioalza

            Dim crp(30) As String

            Dim contapuntos, acumulo3, ptmedio As Integer
            Dim pk, cota, pkant, alturaant, pkfin, cotafin, vtr, vtrfin, vtrfin2, angulo, angulo2 As Double
            Dim longentra, longsalfin, longsal, longa, longant, longfin, pkinictram, pkfinctram As Double
            Dim pk7, cota3, vtra1, long2, LE4, longsal2, pkinitram2, pkfintram2 As String

            Dim C5 As String = Trim(nomalzadotot)

            If UCase(Mid(C5, Len(C5) - 2, 3)) = "DAT" Or UCase(Mid(C5, Len(C5) - 2, 3)) = "PER" Then
                'entra datos de alzado  

                'abrir fichero original plano .dat o .per
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomalzadotot, OpenMode.Input)


                'definir longitud de datos registro fichero intermedio 3 (alzado)
                longr = Len(regismedioalza)
                'abrir fichero intermedio donde se guardan los datos (puntos)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longr)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.maz", OpenMode.Output)
                regismedioalza.apk = 9
                FilePut(numfichmedio, regismedioalza, 1)
                contapuntos = 3   'para los .dat empieza en el registro 3 del fichero intermedio

                'se inicializan las variables del 1er punto
                acumulo3 = 0
                proceso.Text = frase13
                proceso.BackColor = colorfase1

                Do
                    linea = LineInput(numfichasc)

                    ' Lines that are empty or hold only spaces are skipped.
                    If Trim(linea) = "" Then
                    Else
                        lon = Len(linea)

                        If lon = 0 Then Exit Do

                        acumulo3 = acumulo3 + 1
                        pas1 = 1
                        pas3 = 0
                        cadenatext2 = ""
                        d = 1
                        Do
                            crp(d) = ""
                            d = d + 1
                        Loop Until d > 8
                        Do
                            'se comprueba cada caracter hasta encontrar una espacio " " o una "" 
                            'o una "," para detectar el inicio del dato
                            'Lee fichero de puntos y pasa cada caracter a la variable car4 
                            car4 = Mid(linea, pas1, 1)
                            'se extrae el codigo ASCII de caracter
                            pas2 = Asc(car4)
                            'se comprueba si el carácter es un espacio o "," para skippearlo en la interpretación del punto
                            If car4 = " " Or car4 = "," Or pas2 < 33 Then
                                pas1 = pas1 + 1
                                If pas1 > lon Then Exit Do
                            Else
                                pas3 = pas3 + 1
final6:
                                car4 = Mid(linea, pas1, 1)
                                pas2 = Asc(car4)
                                'se sigue interpretando el punto hasta encontrar un espacio o "," (que es otro punto "A(") 
                                If car4 = " " Or car4 = "," Or pas2 < 33 Then
                                    cadenatext2 = ""
                                Else
                                    cadenatext2 = cadenatext2 + car4
                                    crp(pas3) = cadenatext2
                                    pas1 = pas1 + 1
                                    If pas1 > lon Then Exit Do
                                    GoTo final6
                                End If

                            End If
                        Loop


                        'se resetean las variables que almacenan los datos
                        'de la línea que estamos analizando (cada línea contiene los datos de un punto)

                        pk = 0
                        cota = 0
                        longa = 0
                        longentra = 0
                        longsal = 0
                        pkinictram = 0
                        pkfinctram = 0
                        d = 1
                        Do
                            rutpunto(crp(d))        'se llama a la funcion que cambia las "," por "."
                            d = d + 1               'y se pasa el dato extraido a la variable numerica

                        Loop Until d > 8
                        ' Field 2 is stored as apk, 3 as acota, 4 as apenentra, 5 as alongi and 6
                        ' as akv. Fields 6 and 7 are also kept as text in columna1 and columna2,
                        ' and field 1 is not stored. As in the plan, crp is cleared before each
                        ' line, so missing fields are empty.
                        contapuntos = contapuntos + 1
                        regismedioalza.apk = Val(crp(2))
                        regismedioalza.acota = Val(crp(3))
                        regismedioalza.akv = Val(crp(6))
                        regismedioalza.alongi = Val(crp(5))
                        regismedioalza.apenentra = Val(crp(4))
                        regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        regismedioalza.columna1 = crp(6)
                        regismedioalza.columna2 = crp(7)

                        FilePut(numfichmedio, regismedioalza, contapuntos) 'se guarda en el fichero intermedio, según el valor de
                        'contapuntos los diferentes valores extraidos del punto actual ,
                        'almacenamos pk, cota y pendiente
                    End If 'no esta en blanco

                Loop While EOF(numfichasc) <> True

                ' This removes interior points that do not change the grade. The grades in percent
                ' before and after record d2 are rounded to two decimals and compared. When they
                ' match and akv is 0, the following records move down one place and the same
                ' position is tested again. Example: pk 0, 100 and 200 with elevations 10, 12 and
                ' 14 give 2.00 both ways, so the middle point is removed.
                For d2 = 5 To contapuntos - 1
                    FileGet(numfichmedio, regismedioalza, d2 - 1)
                    pkant = regismedioalza.apk
                    alturaant = regismedioalza.acota

                    FileGet(numfichmedio, regismedioalza, d2)
                    pk = regismedioalza.apk
                    cota = regismedioalza.acota
                    vtr = regismedioalza.akv

                    FileGet(numfichmedio, regismedioalza, d2 + 1)
                    pkfin = regismedioalza.apk
                    cotafin = regismedioalza.acota

                    angulo = (cota - alturaant) / (pk - pkant) * 100
                    angulo2 = (cotafin - cota) / (pkfin - pk) * 100
                    If Math.Round(angulo, 2) = Math.Round(angulo2, 2) And vtr = 0 Then

                        For ptmedio = d2 + 1 To contapuntos
                            FileGet(numfichmedio, regismedioalza, ptmedio)

                            FilePut(numfichmedio, regismedioalza, ptmedio - 1)
                        Next ptmedio
                        contapuntos = contapuntos - 1
                        d2 = d2 - 1
                    End If

                Next
                proceso.Text = frase15
                proceso.BackColor = colorfase1
                ' The apensale of each record is set to the apenentra of the next one. Example:
                ' apenentra 2.0 at record 5 and −1.5 at record 6 give record 5 an apensale of
                ' −1.5. Interior records with akv 0 get alongi 0, and the last record gets alongi
                ' 0 and apensale 0.
                For d2 = 4 To contapuntos - 1

                    FileGet(numfichmedio, regismedioalza, d2)
                    pk = regismedioalza.apk
                    cota = regismedioalza.acota
                    longentra = regismedioalza.apenentra
                    longa = regismedioalza.alongi
                    vtr = regismedioalza.akv

                    FileGet(numfichmedio, regismedioalza, d2 + 1)
                    pkfin = regismedioalza.apk
                    cotafin = regismedioalza.acota
                    longsalfin = regismedioalza.apenentra
                    vtrfin = regismedioalza.akv
                    If d2 = 4 Then
                        FileGet(numfichmedio, regismedioalza, d2)
                        regismedioalza.apk = pk
                        regismedioalza.acota = cota

                        regismedioalza.alongi = longa
                        regismedioalza.apenentra = longentra
                        regismedioalza.apensale = longsalfin
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        FilePut(numfichmedio, regismedioalza, d2)
                    End If
                    If Not d2 = 4 Then
                        If Not vtr = 0 Then
                            FileGet(numfichmedio, regismedioalza, d2)
                            regismedioalza.apk = pk
                            regismedioalza.acota = cota

                            regismedioalza.alongi = longa
                            regismedioalza.apenentra = longentra
                            regismedioalza.apensale = longsalfin
                            regismedioalza.apkinitram = 0
                            regismedioalza.apkfintram = 0
                            FilePut(numfichmedio, regismedioalza, d2)
                        End If
                        If vtr = 0 Then
                            FileGet(numfichmedio, regismedioalza, d2)
                            regismedioalza.apk = pk
                            regismedioalza.acota = cota

                            regismedioalza.alongi = 0
                            regismedioalza.apenentra = longentra
                            regismedioalza.apensale = longsalfin
                            regismedioalza.apkinitram = 0
                            regismedioalza.apkfintram = 0
                            FilePut(numfichmedio, regismedioalza, d2)

                        End If
                    End If
                    If d2 = contapuntos - 1 Then
                        FileGet(numfichmedio, regismedioalza, d2 + 1)

                        regismedioalza.apk = pkfin
                        regismedioalza.acota = cotafin

                        regismedioalza.alongi = 0
                        regismedioalza.apenentra = longsalfin
                        regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        FilePut(numfichmedio, regismedioalza, d2 + 1)
                    End If

                Next
                proceso.Text = frase16
                proceso.BackColor = colorfase1

                'si hay vetrinas se definen los inicios y fines de
                'tramo con vetrinas o sin vetrinas para que el cálculo
                'no de problemas en el tratamiento de los salientres de las vetrinas
                For d2 = 4 To contapuntos - 1
                    If d2 > 4 Then
                        FileGet(numfichmedio, regismedioalza, d2 - 1)

                        pkant = regismedioalza.apk

                        longant = regismedioalza.alongi

                        vtrfin2 = regismedioalza.apkfintram
                    End If
                    FileGet(numfichmedio, regismedioalza, d2 + 1)

                    pkfin = regismedioalza.apk

                    longfin = regismedioalza.alongi

                    FileGet(numfichmedio, regismedioalza, d2 - 1)
                    pkant = regismedioalza.apk

                    longant = regismedioalza.alongi
                    FileGet(numfichmedio, regismedioalza, d2)
                    pk = regismedioalza.apk
                    cota = regismedioalza.acota

                    longa = regismedioalza.alongi
                    If d2 = 4 Then
                        pkinictram = pk
                        If longfin = 0 Then
                            pkfinctram = pkfin
                        End If

                        If Not longfin = 0 Then

                            pkfinctram = (pkfin - (longfin / 2))
                        End If
                    End If
                    If Not d2 = 4 Then
                        If longa = 0 Then
                            If longant = 0 Then
                                pkinictram = pk
                            End If
                            If Not longant = 0 Then

                                pkinictram = pkant + (longant / 2)
                            End If

                            If longfin = 0 Then
                                pkfinctram = pkfin
                            End If
                            If Not longfin = 0 Then

                                pkfinctram = (pkfin - (longfin / 2))
                            End If
                        End If

                        If Not longa = 0 Then


                            pkinictram = pk - (longa / 2)

                            pkfinctram = pk + (longa / 2)
                        End If
                    End If

                    FileGet(numfichmedio, regismedioalza, d2)
                    regismedioalza.apkinitram = pkinictram
                    regismedioalza.apkfintram = pkfinctram
                    FilePut(numfichmedio, regismedioalza, d2)
                Next
                ' The last record spans from the end of the previous record's span to its own pk.
                FileGet(numfichmedio, regismedioalza, contapuntos)
                regismedioalza.apkinitram = pkfinctram
                regismedioalza.apkfintram = regismedioalza.apk
                FilePut(numfichmedio, regismedioalza, contapuntos)

            End If
            ' For each curve, akv is negated when its sign disagrees with the grade change
            ' apensale − apenentra, so afterwards both have the same sign. Example: apenentra 3
            ' and apensale −2 give a change of −5, so a positive akv becomes negative. This loop
            ' sits outside the extension check. With any other extension contapuntos is 0 and the
            ' loop does nothing.
            For d = 4 To contapuntos
                FileGet(numfichmedio, regismedioalza, d)
                vtr = regismedioalza.akv
                longentra = regismedioalza.apenentra
                longsal = regismedioalza.apensale
                longa = regismedioalza.alongi

                If Not longa = 0 Then
                    If (vtr < 0 And longsal - longentra > 0) Or (vtr > 0 And longsal - longentra < 0) Then
                        regismedioalza.akv = -vtr
                        FilePut(numfichmedio, regismedioalza, d)
                    End If
                End If
            Next

            ' At least two profile records are needed, as for the plan. Leaving here also skips
            ' the section step.
            If contapuntos <= 4 Then
                mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc, numfichasc2, numfichmedio)
                Exit Sub
            Else

                If contapuntos > 4 Then
                    If contapuntos > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = contapuntos
                        progreso1.Value = 4
                    End If
                    linea = frase17
                    PrintLine(numfichasc2, linea)
                    proceso.Text = frase18
                    proceso.BackColor = colorfase1
                    For d = 4 To contapuntos
                        progreso1.Value = d

                        FileGet(numfichmedio, regismedioalza, d)
                        pk = regismedioalza.apk
                        cota = regismedioalza.acota
                        longa = regismedioalza.alongi
                        longentra = regismedioalza.apenentra
                        longsal = regismedioalza.apensale
                        pkinictram = regismedioalza.apkinitram
                        pkfinctram = regismedioalza.apkfintram
                        vtr = regismedioalza.akv
                        pk7 = Format(pk, "0.000000")
                        rutpunto(pk7)
                        cota3 = Format(cota, "0.0000")
                        rutpunto(cota3)
                        vtra1 = Format(vtr, "0.0000")
                        rutpunto(vtra1)
                        long2 = Format(longa, "0.0000")
                        rutpunto(long2)
                        LE4 = Format(longentra, "0.000000")
                        rutpunto(LE4)
                        longsal2 = Format(longsal, "0.000000")
                        rutpunto(longsal2)
                        pkinitram2 = Format(pkinictram, "0.0000")
                        rutpunto(pkinitram2)
                        pkfintram2 = Format(pkfinctram, "0.0000")
                        rutpunto(pkfintram2)
                        ' The widths are 14 for pk, 11 for acota, akv, alongi, apenentra and
                        ' apensale, and 12 for the span start and end. The separators before
                        ' apenentra and apensale are four and two spaces.
                        Do
                            If Len(pk7) >= 14 Then Exit Do
                            pk7 = " " & pk7
                        Loop
                        Do
                            If Len(cota3) >= 11 Then Exit Do
                            cota3 = " " & cota3
                        Loop
                        Do
                            If Len(vtra1) >= 11 Then Exit Do
                            vtra1 = " " & vtra1
                        Loop
                        Do
                            If Len(long2) >= 11 Then Exit Do
                            long2 = " " & long2
                        Loop
                        Do
                            If Len(LE4) >= 11 Then Exit Do
                            LE4 = " " & LE4
                        Loop
                        Do
                            If Len(longsal2) >= 11 Then Exit Do
                            longsal2 = " " & longsal2
                        Loop
                        Do
                            If Len(pkinitram2) >= 12 Then Exit Do
                            pkinitram2 = " " & pkinitram2
                        Loop
                        Do
                            If Len(pkfintram2) >= 12 Then Exit Do
                            pkfintram2 = " " & pkfintram2
                        Loop
                        linea = pk7 & " " & cota3 & " " & vtra1 & " " & long2 & "    " & LE4 & "  " & longsal2 & " " & pkinitram2 & " " & pkfintram2
                        PrintLine(numfichasc2, linea)
                    Next

                End If
            End If


            ' The section step reads profile records 4 to totmedioalza. When the profile step does
            ' not run, totmedioalza keeps its previous value and intermedio.maz is used as it is
            ' on disk.
            totmedioalza = contapuntos


            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)


        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' The tunnel model goes through DataConvert_Tunel below instead.
        If Checkseccion.Checked = True And Not Trim(nomsecciontot) = "" And Not modelofin = "TRIMBLE TUNEL (TXL)" Then
            'entra datos de seccion

            'fichero original sección .dat
            Dim crsp(8) As String
            Dim contasecciones, pre, reg1, puntoseccion As Integer
            Dim regismedioalza As regismedioalza
            Dim regismediosecc As regismediosecc
            Dim pk, cota, pk2, cota2, dis1, dis2, tra2, ran, kna2, anchunta2, pnp As Double
            Dim pkinicio, pkfinal, pk1, cota1, le1, ls1, pkinitram, pkfintram, pendre As Double
            Dim csltp, pendss, y, ypc1, cotasep, pkfintram1, pendent As Double
            Dim parte3, cod2, pacpr, vect, disr, acumulopr, vecpr As String
            Dim cerrada, primera As Boolean

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

            'definir longitud de datos registro fichero intermedio (seccion)
            longr = Len(regismediosecc)
            'abrir fichero intermedio donde se guardan los datos (puntos)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , longr)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mse", OpenMode.Output)
            longr2 = Len(regismedioalza)
            numfich = FreeFile()
            ' This file is opened with the profile record length, so it must be read with the
            ' regismedioalza layout.
            FileOpen(numfich, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longr2)

            regismediosecc.sepk = 9
            FilePut(numfichmedio, regismediosecc, 1)
            contasecciones = 3   'para los .dat empieza en el registro 3 del fichero intermedio
            'se inicializan las variables del 1er punto
            pre = 0
            reg1 = 0
            proceso.Text = frase19
            proceso.BackColor = colorfase1
            ' crsp is cleared before each line, so missing fields are empty. A line with more than
            ' eight fields raises an error.
            Do

                d = 1
                Do
                    crsp(d) = ""
                    d = d + 1
                Loop Until d > 8
                parte3 = LineInput(numfichasc)

                pre = pre + 1
                puntoseccion = Len(RTrim(parte3))

                ' A line whose second and third characters are "PK" starts a section. The previous
                ' header record, reg1, then gets senumpun = pre − 1, which is the number of point
                ' lines since that header, because pre has already counted this line. Example: a
                ' header, three point lines and the next header give 3. The count of the last
                ' section is only written when another header follows. A header whose length
                ' without trailing spaces is 4 ends the reading after that update.
                If Mid(parte3, 2, 2) = "PK" Then
                    'entra si detecta la nueva seccion 
                    'si no es la 1ª sección se actualiza la variable del numero total de puntos 
                    'de la sección en el registro de cabecera del ficherointermedio

                    If reg1 <> 0 Then
                        FileGet(numfichmedio, regismediosecc, reg1)
                        'guarda el valor del total de puntos de la sección
                        'excepto si es la 1ªsección
                        regismediosecc.senumpun = pre - 1
                        FilePut(numfichmedio, regismediosecc, reg1)
                    End If

                    'guarda el nuevo valor itemizado del numero de la sección 
                    'si el registro es de tipo 4 se salta la sección (linea)
                    'no guardando nada en el fichero entermedio

                    If puntoseccion = 4 Then Exit Do
                    pre = 0

                End If
                ' The first empty line ends the reading.
                If puntoseccion = 0 Then Exit Do
                d2 = 1
                pas3 = 0
                cadenatext2 = ""
                Do
                    'se comprueba cada caracter hasta encontrar una espacio " " o una "" 
                    'o una "," para detectar el inicio del dato
                    'Lee fichero de puntos y pasa cada caracter a la variable car4 
                    car4 = Mid(parte3, d2, 1)
                    'se extrae el codigo ASCII de caracter
                    pas2 = Asc(car4)
                    'se comprueba si el carácter es un espacio o "," para skippearlo en la interpretación del punto
                    If car4 = " " Or car4 = "," Or pas2 < 33 Then
                        d2 = d2 + 1
                        If d2 > puntoseccion Then Exit Do
                    Else
                        pas3 = pas3 + 1
final8:
                        car4 = Mid(parte3, d2, 1)
                        pas2 = Asc(car4)
                        'se sigue interpretando el punto hasta encontrar un espacio o "," (que es otro punto "A(") 
                        If car4 = " " Or car4 = "," Or pas2 < 33 Then
                            cadenatext2 = ""
                        Else

                            cadenatext2 = cadenatext2 + car4
                            crsp(pas3) = cadenatext2
                            d2 = d2 + 1
                            If d2 > puntoseccion Then Exit Do
                            GoTo final8
                        End If
                    End If
                Loop

                tra2 = 0
                pk2 = 0
                cota2 = 0
                dis2 = 0
                ran = 0
                kna2 = 0
                anchunta2 = 0
                o = 1
                Do
                    rutpunto(crsp(o))        'se llama a la función que cambia las "," por "."
                    o = o + 1               'y se pasa el dato extraido a la variable numerica
                Loop Until o > 8
                contasecciones = contasecciones + 1
                ' pre is 0 only on a header line, whose field 2 is the section pk. On point lines,
                ' field 1 is the distance, field 2 the elevation and field 3 the code, and sepk
                ' stays 0.
                If pre = 0 Then

                    regismediosecc.sepk = Val(crsp(2))
                    regismediosecc.secota = 0
                    regismediosecc.senumpun = 0
                    regismediosecc.sedista = 0
                    regismediosecc.secodig = ""
                    FilePut(numfichmedio, regismediosecc, contasecciones)
                    reg1 = contasecciones
                End If
                If Not pre = 0 Then
                    regismediosecc.sepk = 0
                    regismediosecc.secota = Val(crsp(2))
                    regismediosecc.senumpun = 0
                    regismediosecc.sedista = Val(crsp(1))
                    regismediosecc.secodig = crsp(3)
                    'si la seccion tiene mas de una cota, la pk no varia
                    FilePut(numfichmedio, regismediosecc, contasecciones)
                End If

            Loop While EOF(numfichasc) <> True

            primera = True
            cerrada = False
            proceso.Text = frase21
            proceso.BackColor = colorfase1
            progreso1.Maximum = contasecciones
            ' The profile covers pk from record 4 to record totmedioalza. When totmedioalza is 0,
            ' every section gets 9999.
            If Not totmedioalza = 0 Then
                FileGet(numfich, regismedioalza, 4)
                pkinicio = regismedioalza.apk
            End If
            If Not totmedioalza = 0 Then
                FileGet(numfich, regismedioalza, totmedioalza)
                pkfinal = regismedioalza.apk
            End If
            ' Only header records, where senumpun is not 0, get an elevation here. Point records
            ' keep the one read from the file.
            For d = 4 To contasecciones
                progreso1.Value = d
                FileGet(numfichmedio, regismediosecc, d)
                pk2 = regismediosecc.sepk
                cota2 = regismediosecc.secota
                pnp = regismediosecc.senumpun
                dis1 = regismediosecc.sedista
                cod2 = regismediosecc.secodig
                pk = pk2
                If Not pnp = 0 Then

                    If totmedioalza = 0 Then
                        cota = 9999
                    Else

                        ' A pk outside the profile sets cerrada, which is reported with frase22
                        ' after the loop. No span contains that pk, so the marker value stays.
                        If pk < pkinicio Or pk > pkfinal Then
                            'error
                            cerrada = True
                            If primera Then
                                cota = 9999
                            Else
                                cota = 8888
                            End If
                        End If

                        For d2 = 4 To totmedioalza

                            FileGet(numfich, regismedioalza, d2)
                            pk1 = regismedioalza.apk
                            cota1 = regismedioalza.acota
                            long1 = regismedioalza.alongi
                            le1 = regismedioalza.apenentra
                            ls1 = regismedioalza.apensale
                            pkinitram = regismedioalza.apkinitram
                            pkfintram = regismedioalza.apkfintram
                            If long1 = 0 Then
                                pendre = 0
                            Else
                                ' pendre is 0 for a record without a curve, which selects the
                                ' straight-grade case below.
                                pendre = (long1 / (ls1 - le1))
                            End If

                            If pkinitram <= pk And pk <= pkfintram Then
                                'sirve para un punto
                                If pkinitram = pk And pkfintram = pk Then
                                    cota = cota1
                                End If

                                'en la pk variable es el dato de entrada de la seccion
                                'el punto (pk,cota) variable es el punto resultante
                                If pendre = 0 Then

                                    If pk > pk1 Then
                                        cota = cota1 + ((pk - pk1) * (ls1 / 100))
                                    Else
                                        cota = cota1 + ((pk - pk1) * (le1 / 100))
                                    End If


                                End If

                                ' With a non-zero alongi the elevation follows a parabola. x is
                                ' measured from apkinitram, the start of the curve. The start
                                ' elevation is cota1 minus half the curve length at the incoming
                                ' grade. y = x² / (2K), with K = alongi / ((apensale − apenentra)
                                ' / 100). Example: pk1 = 500, cota1 = 100, alongi = 100, apenentra
                                ' = 2 and apensale = −2 give a start at pk 450, elevation 99 and K
                                ' = −2500. At pk 500, x = 50 gives 99 + 1 − 0.5 = 99.5.
                                If Not pendre = 0 Then

                                    ' This writes the module-level xp, not the local xp of this
                                    ' method, so Modul_variables.xp keeps the last distance worked
                                    ' out here.
                                    Modul_variables.xp = (pk - pkinitram)
                                    csltp = Modul_variables.xp * (le1 / 100)

                                    pendss = (long1 / ((ls1 - le1) / 100))
                                    y = Modul_variables.xp * Modul_variables.xp / (2 * pendss)

                                    ypc1 = cota1 - (le1 / 100) * (long1 / 2)


                                    cota = ypc1 + csltp + y       'carril1


                                End If

                                Exit For
                            End If
                            ' Here pk falls between the end of this span and the start of the next
                            ' record, so the elevation is interpolated linearly between the two
                            ' records. Example: pk 100 at 50 and pk 200 at 60 give 55 at pk 150.
                            ' pk2 is reused here, but the section pk was already copied into pk.
                            If Not d2 = totmedioalza Then

                                FileGet(numfich, regismedioalza, d2 + 1)

                                pk2 = regismedioalza.apk
                                cotasep = regismedioalza.acota
                                pkfintram1 = regismedioalza.apkinitram
                                If pkfintram <= pk And pk <= pkfintram1 Then
                                    pendent = (cotasep - cota1) / (pk2 - pk1)
                                    cota = cota1 + (pendent * (pk - pk1))

                                    Exit For
                                End If

                            End If

                        Next d2
                    End If

                    FileGet(numfichmedio, regismediosecc, d)
                    regismediosecc.secota = cota
                    FilePut(numfichmedio, regismediosecc, d)
                End If

            Next d
            If cerrada Then
                mensaje(frase22, "A", frase0, respuesta)
            End If
            If contasecciones <= 4 Then
                mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc, numfichasc2, numfichmedio, numfich)
                Exit Sub
            Else
                If contasecciones > 4 Then
                    verseccion2.Enabled = True
                    graficsec2.Enabled = True

                    If contasecciones > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = contasecciones
                        progreso1.Value = 4
                    End If
                    proceso.Text = frase23
                    proceso.BackColor = colorfase1
                    For d = 4 To contasecciones
                        progreso1.Value = d
                        FileGet(numfichmedio, regismediosecc, d)
                        pk2 = regismediosecc.sepk
                        cota2 = regismediosecc.secota
                        pnp = regismediosecc.senumpun
                        dis1 = regismediosecc.sedista
                        cod2 = regismediosecc.secodig
                        pacpr = Format(pk2, "0.0000")
                        rutpunto(pacpr)
                        ' 8888 and 9999 act as markers. Any record holding 8888 writes no line,
                        ' including a point read from the file, which also leaves its station's
                        ' count, and a station goes with its points; 9999 prints as "????".
                        If cota2 = 8888 Then d = d + pnp : GoTo final10
                        If cota2 = 9999 Then
                            vect = "????"
                        Else
                            vect = Format(cota2, "0.0000")
                            rutpunto(vect)
                        End If
                        disr = Format(dis2, "0.0000")
                        rutpunto(disr)
                        acumulopr = Format(pnp - puntos_fuera(numfichmedio, d, pnp, contasecciones), "0")
                        rutpunto(acumulopr)
                        vecpr = Format(dis1, "0.0000")
                        rutpunto(vecpr)


                        Do
                            If Len(pacpr) >= 11 Then Exit Do
                            pacpr = " " & pacpr
                        Loop
                        Do
                            If Len(vect) >= 11 Then Exit Do
                            vect = " " & vect
                        Loop
                        Do
                            If Len(disr) >= 11 Then Exit Do
                            disr = " " & disr
                        Loop
                        Do
                            If Len(acumulopr) >= 9 Then Exit Do
                            acumulopr = " " & acumulopr
                        Loop
                        Do
                            If Len(vecpr) >= 9 Then Exit Do
                            vecpr = " " & vecpr
                        Loop
                        ' A header line holds pk, elevation and point count. A point line starts
                        ' with three spaces and holds distance, elevation and code.
                        If Not pnp = 0 Then
                            linea = pacpr & " " & vect & " " & acumulopr

                            PrintLine(numfichasc2, linea)
                        End If
                        If pnp = 0 Then
                            linea = "   " & vecpr & " " & vect & " " & cod2
                            PrintLine(numfichasc2, linea)
                        End If
final10:
                    Next
                End If
            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numfich)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        If Checkseccion.Checked = True And Not Trim(nomsecciontot) = "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
            'proceso de tunel

            DataConvert_Tunel()


        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0
        Return

errori:
        e = Err.Number
        ' Err.Number 9 shows frase24. In the language that number is a subscript out of
        ' range, which a line with more fields than crp or crsp can hold also raises. Every other
        ' error is reported with its description and sets finalizar. Either way the open
        ' converter files are closed.
        If e = 9 Then

            mensaje(frase24, "A", frase0, respuesta)        'se ha producido error por no encontrar el fichero
        Else 'no se trata de un error de tipo 9
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfich <> 0 Then FileClose(numfich)

    End Sub

#End Region

End Class
