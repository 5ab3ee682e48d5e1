Option Strict Off
Option Explicit On
Partial Module Modul_rutinas


    Public Sub converplan_de_MDT(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String) 'usado
        'mayo 2018

        Dim regisplan As Modul_variables.regismedioplanta
        Dim iplan, jplan, tot, c As Integer
        Dim valor_ant, valor_post As Double
        Dim defipar(9) As String ' parámetros enviado para la rutina defipar
        ' defipar trabaja con los 10 primeros parámetros y a sus valores q están en el formatode MDT siempre
        ' defipar reconocerá los datos por su orden
        Dim daux, dataA, datap, datavalor As String
        Dim lonbicrit As Integer
        Dim lineaplan As String
        Dim letra As String
        Dim respnumer As Integer
        ' parametros de salida de defipar
        Dim puntox, puntoy, puntoz As Double
        Dim fich1 As Integer
        Dim fich2 As Integer
        Dim longclave As Integer

        Dim hasta As Integer
        Dim Msg As String
        Dim titulo As String
        Dim control As Integer
        Dim actualplan As String

        Dim pk As Double ' distancia desde el inicio de la autopista hasta el punto
        Dim pk_post As Double
        Dim pk_Ant As Double
        Dim gorrito_post As Double
        Dim gorrito_ant As Double
        Dim pradio As Double
        Dim pparam As Double
        Dim plongi As Double
        Dim ptipo As Double
        Dim regisact As New Modul_variables.regismedioplanta
        Dim regisant As New Modul_variables.regismedioplanta
        Dim regispost As New Modul_variables.regismedioplanta

        ' declaoracion d elas constantes necesarias
        Dim Pi As Double = 3.1415926535

        On Error GoTo err_raise


        ' asignanos mensaje de erro a la variables
        Msg = leeretiqueta("conver_ejes", "frase0")
        titulo = leeretiqueta("conver_ejes", "frase24") ' "Error al crear el archivo de planta para carreteras"
        Dim mensajeok As String = leeretiqueta("conver_ejes", "frase29")

        fich1 = FreeFile()
        FileOpen(fich1, fichPlan, OpenMode.Input)

        ' preparamos el achivo intermedio para almacenar el plan
        longclave = Len(regisplan)

        fich2 = FreeFile()

        ' Record length comes from the structure, so every FileGet and FilePut below must use the
        ' same record type.
        FileOpen(fich2, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , longclave)

        ' registro donde almacenamos los puntos que nos van llegando del plan
        ' reinicializamos todas las variables para la lectura del plan
        ' primero un registro en blanco inicial en la posición 1 del fichero
        Dim regisplan1 As New Modul_variables.regismedioplanta
        ' Record 1 is a placeholder written before any point. Records 2 and 3 are never written,
        ' so points start at record 4.
        regisplan1.ppk = 9
        FilePut(fich2, regisplan1, 1)
        Dim defiprad As String
        ' c is the last record number written, not a point count. The first point goes to record
        ' 4, and n points end at record n + 3.
        c = 3
        tot = 0
        dataA = ""

        Do
            For jplan = 1 To 9
                defipar(jplan) = ""
            Next
            lineaplan = LineInput(fich1)
            ' Only a '*' in column 1 marks a comment. An indented '*' is caught by the numeric
            ' test below instead, since its code is 42.
            If Mid(lineaplan, 1, 1) = "*" Then
                ' es un comentario
            Else
                daux = Trim(lineaplan)
                If daux = "" Then

                    GoTo siguiente

                End If

                ' Codes 45 to 57 cover '-', '.', '/' and the digits. Any line whose first
                ' non-blank character is outside that range is skipped.
                If Asc(Mid(daux, 1, 1)) < 45 Or Asc(Mid(daux, 1, 1)) > 57 Then
                    ' no es un número

                    GoTo siguiente

                End If
                ' hay que analizar donde empieza y donde termina el intervalo
                tot = tot + 1
                lonbicrit = Len(lineaplan)
                If lonbicrit = 0 Then
                    Exit Do

                End If
                hasta = 1
                control = 0
                defiprad = ""

                ' Fields are split on spaces, commas and control characters. Field k goes to
                ' defipar(k) in order: 1 pk, 2 x, 3 y, 4 z, 5 parameter, 6 radius. A missing field
                ' gives Val("") = 0.
                Do

                    letra = Mid(lineaplan, hasta, 1)
                    respnumer = Asc(letra)
                    If letra = " " Or letra = "," Or respnumer < 33 Then
                        hasta = hasta + 1
                        If hasta > lonbicrit Then Exit Do

                    Else
                        ' A tenth field would index defipar(10) and raise error 9, which is
                        ' handled at err_raise.
                        control = control + 1

                        Do

                            letra = Mid(lineaplan, hasta, 1)
                            respnumer = Asc(letra)
                            If letra = " " Or letra = "," Or respnumer < 33 Then

                                defiprad = ""

                                ' Leaves the inner loop with hasta still on the separator. The
                                ' outer loop then steps past it and starts the next field.
                                GoTo siguidef1

                            End If
                            defiprad = defiprad & letra
                            defipar(control) = defiprad

                            hasta = hasta + 1
                            If hasta > lonbicrit Then Exit Do

                        Loop
                        Exit Do

                    End If
siguidef1:
                Loop

                ' una linea empieza aqui
                datap = ""
                puntox = 0
                puntoy = 0
                puntoz = 0
                pradio = 0
                pparam = 0
                datavalor = ""
                plongi = 0
                For iplan = 1 To 9

                    rutpunto(defipar(iplan))

                Next
                ' una vez defipar no queda, enviamos los datos la funcio de crear puntos
                ' cargamos los datos leidos en dataA,data B.... datatangente

                pk = Val(defipar(1))
                puntox = Val(defipar(2))
                puntoy = Val(defipar(3))
                puntoz = Val(defipar(4))
                pparam = Val(defipar(5))
                pradio = Val(defipar(6))

                ' elaboramos el archivo de puntos tratados

                c = c + 1
                ' estamos creando un reardo de información guardamos punto anterior y posterior
                regisact.ppk = pk
                regisact.pxx = puntox
                regisact.pyy = puntoy
                regisact.paz = puntoz
                ' coor ora radio metros
                regisact.pradio = pradio
                ' valor del parámetro
                regisact.pparam = pparam
                'longitud hasta el siguuente parámetro
                regisact.plongi = plongi
                ' plongi is still 0 here. Lengths are filled in once the next point's pk is known.
                FilePut(fich2, regisact, c)


            End If
siguiente:
        Loop Until EOF(fich1)
        Dim regisact1 As New Modul_variables.regismedioplanta
        ' Length to the next point is next pk minus this pk, for example 250 - 100 = 150. The last
        ' record gets 0.
        For iplan = 4 To c
            FileGet(fich2, regisact1, iplan)
            regisact = regisact1
            pk = regisact.ppk
            puntox = regisact.pxx
            puntoy = regisact.pyy
            puntoz = regisact.paz
            pradio = regisact.pradio
            pparam = regisact.pparam
            ptipo = regisact.ptipo
            If iplan <> c Then
                FileGet(fich2, regisact1, iplan + 1)
                regisact = regisact1
                pk_post = regisact.ppk
                plongi = pk_post - pk
            End If
            If iplan = c Then
                plongi = 0
            End If
            FileGet(fich2, regisact1, iplan)
            regisact = regisact1
            regisact.plongi = plongi
            FilePut(fich2, regisact, iplan)
        Next
        ' The last record has no next neighbour, so it keeps ptipo 0 and its radius as read.
        For iplan = 4 To c - 1
            FileGet(fich2, regisact1, iplan - 1)
            regisant = regisact1
            gorrito_ant = regisant.pradio
            valor_ant = regisant.pparam
            FileGet(fich2, regisact1, iplan + 1)
            regispost = regisact1
            gorrito_post = regispost.pradio
            valor_post = regispost.pparam
            FileGet(fich2, regisact1, iplan)
            regisact = regisact1
            pradio = regisact.pradio
            pparam = regisact.pparam
            plongi = regisact.plongi
            If pradio = 0 And pparam = 0 Then ptipo = 1 ' recta
            If pradio <> 0 And pparam = 0 Then ptipo = 2 ' curva circular
            ' A nonzero parameter makes the element a transition regardless of radius.
            If pparam <> 0 Then ptipo = 3 ' transicion
            ' análisis de los principios y fin de las clotoides
            ' 1.pp
            '    pircu pparam pfincu
            '    0     val    0
            '    0     val    v
            '    0     val  recta*
            '    0     0    v o val recta*
            '    0     0    0 o recta
            '    v     val   0 clotoide*
            '    v     val   v o recta circularl

            If valor_ant = 0 And gorrito_ant = 0 And pparam <> 0 And valor_post = 0 And gorrito_post <> 0 Then

                pradio = gorrito_post

            End If
            ' 2.pp
            '    pircu pparam pfincu
            '    0     val    0
            '    0     val    v
            '    0     val  recta*
            '    0     0    v o val recta*
            '    0     0    0 o recta
            '    v     val   0 clotoide*
            '    v     val   v o recta circularl

            If valor_ant = 0 And gorrito_ant <> 0 And pparam <> 0 And valor_post = 0 And gorrito_post = 0 Then

                pradio = gorrito_ant

            End If

            ' 3.pp
            If pparam <> 0 And valor_ant = 0 And gorrito_ant <> 0 And valor_post = 0 And gorrito_post <> 0 Then

                ' And binds tighter than Or, so this reads as (both positive) Or (both negative).
                ' With equal signs the smaller absolute radius is kept.
                If gorrito_ant > 0 And gorrito_post > 0 Or gorrito_ant < 0 And gorrito_post < 0 Then

                    If Math.Abs(gorrito_ant) < Math.Abs(gorrito_post) Then

                        pradio = gorrito_ant

                    Else

                        pradio = gorrito_post

                    End If

                End If
                If gorrito_ant > 0 And gorrito_post < 0 Or gorrito_ant < 0 And gorrito_post > 0 Then
                    ' cambio de gorrito puede darse el caso q cambie en el punto de transicion solo para el 3 pp
                    pk_Ant = Math.Abs((pparam ^ 2) / gorrito_ant)
                    pk_post = Math.Abs((pparam ^ 2) / gorrito_post)
                    If pk_Ant - 0.01 < plongi And plongi < pk_Ant + 0.01 Then pradio = gorrito_ant
                    If pk_post - 0.01 < plongi And plongi < pk_post + 0.01 Then pradio = gorrito_post
                End If

            End If
            ' 4.pp
            If valor_ant = 0 And gorrito_ant <> 0 And pparam <> 0 And valor_post <> 0 Then

                pradio = gorrito_ant

            End If
            ' 5.pp
            If valor_ant <> 0 And pparam <> 0 And valor_post = 0 And gorrito_post <> 0 Then

                pradio = gorrito_post
            End If

            regisact.ptipo = ptipo
            regisact.pradio = pradio
            FilePut(fich2, regisact, iplan)

        Next
        ' At most one point was read. The plan is reported and finalizar is set.
        If c <= 4 Then
            actualplan = "A"
            mensaje(mensajeok, actualplan, Msg, respuesta)
            finalizar = True
            FileClose(fich1)
            FileClose(fich2)
            totinterPlan = c
            sserror = mensajeok

            Exit Sub

        End If

        If c > 4 Then

            For iplan = 4 To c
                FileGet(fich2, regisact1, iplan)
                regisact = regisact1
                pk = regisact.ppk
                puntox = regisact.pxx
                puntoy = regisact.pyy
                puntoz = regisact.paz
                pradio = regisact.pradio
                pparam = regisact.pparam
                plongi = regisact.plongi
                ptipo = regisact.ptipo
                ' Only zero lengths are recomputed. Two consecutive points with equal pk still
                ' give 0.
                If iplan <> c And plongi = 0 Then
                    ' leemos el siguiente registro y nos quedamos con su PK o niveles
                    FileGet(fich2, regisact1, iplan + 1)
                    regisact = regisact1
                    pk_post = regisact.ppk
                    plongi = pk_post - pk
                    FileGet(fich2, regisact1, iplan)
                    regisact = regisact1
                    regisact.plongi = plongi

                    FilePut(fich2, regisact, iplan)

                Else
                    If iplan = c Then

                        plongi = 0
                        FileGet(fich2, regisact1, iplan)
                        regisact = regisact1
                        regisact.plongi = plongi
                        FilePut(fich2, regisact, iplan)

                    End If

                End If

            Next iplan
        End If

        FileClose(fich1)
        FileClose(fich2)

        ' This is the last record number. The point count is c - 3.
        totinterPlan = c

        sserror = ""

        Exit Sub

err_raise:
        Dim Number As Integer
        Number = Err().Number
        sserror = Err().Description
        totinterPlan = 0
        If fich1 <> 0 Then FileClose(fich1)
        If fich2 <> 0 Then FileClose(fich2)

        ' en esta sección analizamos los posibles errores que se puedan producir
        If Number = 9 Then
            actualplan = "A"
            mensaje(titulo, actualplan, Msg, respuesta)
        Else
            mensaje(sserror, "A", Msg, respuesta)
            finalizar = True
        End If
    End Sub

End Module
