' Converts the plan alignment stored as random-access records in the already-open file
' numfichmedio into a text listing written to fichPlan. A first pass copies records 4 to
' totinterPlan into intermedio3.mpl, drops near-zero straights, and inserts a tiny arc wherever
' two straights (type 1) meet, trimming both straights to the arc's tangent points. A second pass
' scans the rewritten records for forbidden sequences of nonzero pparam values and aborts with a
' message on the first one found. A third pass prints a two-line header and one formatted line per
' record, then closes both files.
Imports System.Math

Partial Module Modul_rutinas

    ''' <summary>
    ''' Angles are in gons, 400 per turn, so azimuth wrapping uses the 400, 300 and 100 thresholds.
    ''' numfichmedio must already be open with regismedioplanta records. intermedio3.mpl under
    ''' direccionbase is written from record 4 onward. fichPlan is truncated when it is opened, even
    ''' if validation later aborts.
    ''' </summary>
    Public Sub converplan_a_CLIP(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)

        '************************************************
        '   pasar plantas de mpl a clip

        Dim x As Double
        Dim xc As Double
        Dim yc As Double
        Dim alfa As Double
        Dim semial As Double
        Dim Ll As Double
        Dim azm As Double
        Dim salto As Double
        Dim Lu As Double
        Dim al As Double
        Dim t As Double
        Dim r As Double
        Dim aldec As Double
        Dim yp As Double
        Dim xxorigen As Double
        Dim yyorigen As Double
        Dim xxc As Double
        Dim pii As Double

        Dim dat As Double
        Dim datrad As Double
        Dim dam As Double
        Dim damrad As Double
        Dim lcuerda As Double
        Dim lrecta As Double
        Dim larco As Double

        Dim acumppoints As Double
        Dim xxanterior As Double
        Dim yyanterior As Double
        Dim anterior As Double

        Dim inicioplanta As Integer
        Dim li As Integer
        Dim lstrini As Double
        Dim lordenlstr As Integer
        Dim tamreg As Integer
        Dim camposhapes As Double
        Dim ultinter As Integer
        Dim sscubre As String

        Dim linea As String

        Dim planclip As Integer
        Dim planmpl As Integer

        Dim errorout As String
        Dim errorout1 As String
        Dim errorout2 As String
        Dim errorout3 As String

        Dim xxstr As String
        Dim yystr As String
        Dim zzstr As String
        Dim alstr As String
        Dim anrstr As String
        Dim apastr As String

        Dim resp_curvat As Boolean

        Dim raduno As Double
        Dim radotro As Double
        Dim notiene As Double

        Dim altorecibido As Double
        Dim altoom As Double
        Dim longi As Double
        Dim apaaux As Double

        Dim resulphapesdif As Double

        Dim tiporecibido As Integer
        Dim tiporeciapesl As Integer
        Dim tiporeciacurvat As Integer
        Dim tiposiguiente As Integer

        Dim radioapesent As Double
        Dim parament As Double
        Dim parametant As Double

        Dim pk1 As Double
        Dim anteracum As Double

        Dim aapeserror As String

        Dim regismpl As Modul_variables.regismedioplanta = Nothing
        Dim radioant As Double
        Dim radioapes As Double
        '************************************************

        pii = 3.1415926535

        ' Record length for the Random-mode intermediate file; it must match the regismedioplanta
        ' layout so that FileGet and FilePut move whole records.
        tamreg = Len(regismpl)

        '*******************************************

        errorout = leeretiqueta("conver_ejes", "frase0")
        errorout1 = leeretiqueta("conver_ejes", "frase89")
        errorout2 = leeretiqueta("conver_ejes", "frase90")
        errorout3 = leeretiqueta("conver_ejes", "frase91")
        aapeserror = leeretiqueta("conver_ejes", "frase92")
        sscubre = leeretiqueta("conver_ejes", "frase157")

        '*******************************************

        ultinter = totinterPlan

        '*******************************************

        '*********************************
        '   apertura de ficheros

        planmpl = FreeFile()
        FileOpen(planmpl, direccionbase & "\intermedio3.mpl", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)
        planclip = FreeFile()
        FileOpen(planclip, fichPlan, OpenMode.Output)

        '*********************************

        lordenlstr = 3


        '*******************
        '   primer registro con longitud 0
        '********************
        tiporeciapesl = 0
        ' Together with tiporeciapesl, these hold the type, azimuth, start point and pk of the
        ' last record written, so the first record can never trigger arc insertion.
        anterior = 0
        xxanterior = 0
        yyanterior = 0
        anteracum = 0

        ' The output index lordenlstr starts at 3 and is incremented before each write, so output
        ' records also start at 4; input records 1 to 3 are not read.
        For li = 4 To ultinter


            '**********************************
            FileGet(numfichmedio, regismpl, li)


            ' The last input record is always treated as type 5, whatever it stores, so it never
            ' starts an arc. A type 1 record of length 0.001 or less is dropped without updating
            ' the last-written state, so the straights on either side of it are still joined by an
            ' arc.
            pk1 = regismpl.ppk
            xxorigen = regismpl.pxx
            yyorigen = regismpl.pyy
            azm = regismpl.paz
            radioapes = regismpl.pradio
            parament = regismpl.pparam
            longi = regismpl.plongi
            tiporecibido = regismpl.ptipo

            '***************************
            If li = ultinter Then tiporecibido = 5

            '***********************
            '   primer espacio intercambio PP
            '***********************

            If tiporecibido = 1 And longi <= 0.001 Then

                '*******************************
            Else

                '***********************************************
                '   fin primer espacio intercambio PP
                '***********************************************

                If tiporecibido = 1 And tiporeciapesl = 1 Then

                    ' An arc of radius 0.01 is inserted between two consecutive written straights;
                    ' camposhapes later receives the turn sign and becomes the arc's stored
                    ' radius.
                    camposhapes = 1 / 100

                    ' resp_curvat is True when the azimuth decreases across the vertex, including
                    ' the wrap where the previous azimuth is below 100 and the new one above 300.
                    resp_curvat = False
                    al = anterior - azm
                    If al > 0 And Abs(al) < 300 Then
                        resp_curvat = True
                    End If

                    If Abs(al) > 300 Then
                        If anterior < 100 And azm > 300 Then
                            resp_curvat = True
                        End If
                    End If

                    ' al becomes the deflection in gons, folded across the 0/400 wrap and then
                    ' into 0..200. Example: anterior 390 and azm 10 give 380, which folds to
                    ' 400-390+10 = 20; resp_curvat stays False because 380 is not below 300 and
                    ' anterior is not below 100.
                    al = Abs(anterior - azm)

                    If al > 300 Then
                        If anterior > 300 And azm < 100 Then
                            al = 400 - anterior + azm
                        End If

                        If azm > 300 And anterior < 100 Then
                            al = 400 - azm + anterior
                        End If
                    End If

                    If al > 200 Then
                        al = 400 - al
                    End If


                    ' Lu is the deflection in radians and alfa is half of it; for 20 gons, Lu =
                    ' 0.31416 and alfa = 0.15708.
                    Lu = 2 * pii * al / 400
                    Ll = al

                    alfa = Lu / 2
                    semial = Ll / 2

                    ' conver_cen_pi reads and replaces the shared angconvert; its result is used
                    ' here as the argument of Cos and Sin.
                    angconvert = anterior
                    conver_cen_pi()
                    datrad = angconvert
                    dat = anterior


                    ' xxc + camposhapes equals R / cos(alfa), the distance from the vertex to the
                    ' arc centre.
                    xxc = (camposhapes - camposhapes * Cos(alfa)) / Cos(alfa)
                    salto = Tan(alfa) * camposhapes

                    aldec = pii - pii / 2 - alfa

                    ' With t = 100 - Ll/2, dam is the incoming azimuth plus or minus (100 + Ll/2)
                    ' gons, normalised into 0..400. This is the direction from the vertex
                    ' xxorigen/yyorigen to the centre, and resp_curvat picks the side.
                    t = 100 - Ll / 2

                    If resp_curvat = False Then
                        dam = dat + Ll + t
                        If dam >= 400 Then
                            dam = dam - 400
                        End If

                    End If

                    If resp_curvat = True Then
                        dam = dat - Ll - t
                        If dam < 0 Then
                            dam = dam + 400
                        End If

                    End If

                    angconvert = dam
                    conver_cen_pi()
                    damrad = angconvert

                    ' xo and yo become the arc centre; they are not declared in this routine.
                    xo = xxorigen + (xxc + camposhapes) * Cos(damrad)
                    yo = yyorigen + (xxc + camposhapes) * Sin(damrad)


                    If damrad > pii Then r = -pii
                    If damrad < pii Then r = pii

                    ' The two tangent points lie at plus and minus alfa around the
                    ' centre-to-vertex direction. x/yp is the arc start on the incoming straight
                    ' and xc/yc the arc end on the outgoing one; the turn direction swaps which
                    ' sign gives which.
                    If resp_curvat = False Then

                        x = xo + camposhapes * Cos(damrad + r + alfa)
                        yp = yo + camposhapes * Sin(damrad + r + alfa)

                        xc = xo + camposhapes * Cos(damrad + r - alfa)
                        yc = yo + camposhapes * Sin(damrad + r - alfa)

                    Else

                        x = xo + camposhapes * Cos(damrad + r - alfa)
                        yp = yo + camposhapes * Sin(damrad + r - alfa)

                        xc = xo + camposhapes * Cos(damrad + r + alfa)
                        yc = yo + camposhapes * Sin(damrad + r + alfa)

                    End If

                    ' lcuerda is the tangent length R*tan(alfa), about 0.001584 for a 20-gon
                    ' deflection, and is later cut from the outgoing straight.
                    lcuerda = Sqrt(((xxorigen - x) ^ 2 + (yyorigen - yp) ^ 2))

                    ' The length of the last output record is overwritten with the distance to the
                    ' arc start.
                    FileGet(planmpl, regismpl, lordenlstr)

                    ' regismpl is reused as the buffer for the previously written straight; its pk
                    ' and start point give the arc-start pk as that pk plus lrecta.
                    anteracum = regismpl.ppk

                    xxanterior = regismpl.pxx
                    yyanterior = regismpl.pyy

                    lrecta = Sqrt(((xxanterior - x) ^ 2 + (yyanterior - yp) ^ 2))

                    '********************************************
                    '   grabar longitud recta
                    regismpl.plongi = lrecta
                    FilePut(planmpl, regismpl, lordenlstr)

                    '*************************************************
                    lstrini = 2 * pii * camposhapes
                    ' larco reduces to R * Lu, the arc length: 0.01 * 0.31416 = 0.0031416 for 20
                    ' gons.
                    larco = lstrini * Lu / (2 * pii)
                    '********************************************************
                    lordenlstr = lordenlstr + 1
                    acumppoints = anteracum + lrecta

                    regismpl.ppk = acumppoints
                    regismpl.pxx = x
                    regismpl.pyy = yp
                    ' The arc record starts with the incoming azimuth and pparam 0.
                    regismpl.paz = anterior
                    regismpl.pparam = 0
                    regismpl.plongi = larco
                    regismpl.ptipo = 2

                    ' This repeats the resp_curvat test: a decreasing azimuth makes the stored
                    ' radius -0.01, otherwise it stays +0.01.
                    al = anterior - azm
                    If al > 0 And Abs(al) < 300 Then
                        camposhapes = -camposhapes
                    End If

                    If Abs(al) > 300 Then
                        If anterior < 100 And azm > 300 Then
                            camposhapes = -camposhapes
                        End If
                    End If

                    regismpl.pradio = camposhapes
                    FilePut(planmpl, regismpl, lordenlstr)

                    ' The outgoing straight now begins at the arc end, with its pk moved past the
                    ' arc and its length shortened by the tangent length.
                    pk1 = acumppoints + larco
                    longi = longi - lcuerda


                    xxorigen = xc
                    yyorigen = yc

                End If

                '***************************
                If tiporecibido = 5 And tiporeciapesl = 1 And anterior = azm Then
                    '****************************
                    '   medir long recta
                    FileGet(numfichmedio, regismpl, ultinter)

                    ' Only when the final record follows a straight with the same azimuth: its pk
                    ' becomes the stored pk of input record ultinter plus the distance from that
                    ' record's point to the current origin.
                    anteracum = regismpl.ppk
                    xxanterior = regismpl.pxx
                    yyanterior = regismpl.pyy

                    resulphapesdif = Sqrt(((xxorigen - xxanterior) ^ 2 + (yyorigen - yyanterior) ^ 2))
                    pk1 = anteracum + resulphapesdif
                End If

                ' Each kept input record is written after any inserted arc, carrying its own
                ' radius and pparam, with pk, origin and length possibly trimmed above.
                lordenlstr = lordenlstr + 1

                regismpl.ppk = pk1
                regismpl.pxx = xxorigen
                regismpl.pyy = yyorigen
                regismpl.paz = azm
                regismpl.pradio = radioapes
                regismpl.pparam = parament
                regismpl.plongi = longi
                regismpl.ptipo = tiporecibido
                FilePut(planmpl, regismpl, lordenlstr)

                ' The last-written state is updated only here, so a dropped zero-length straight
                ' does not break a straight-straight pair.
                tiporeciapesl = tiporecibido
                anterior = azm
                xxanterior = xxorigen
                yyanterior = yyorigen
                anteracum = pk1

            End If

            '*************************************

        Next li

        '************************************************
        inicioplanta = lordenlstr - 3

        '**************************************
        '   escribir 2º fichero clip

        For li = 4 To inicioplanta

            ' Each window covers records li, li+1 and li+2; because inicioplanta = lordenlstr - 3,
            ' li+2 stays at most lordenlstr-1 and the last written record never falls inside a
            ' window.
            raduno = 0
            radotro = 0
            notiene = 0

            altorecibido = 0
            altoom = 0
            apaaux = 0

            '********************************************
            FileGet(planmpl, regismpl, li)

            raduno = regismpl.pradio
            altorecibido = regismpl.pparam

            FileGet(planmpl, regismpl, li + 1)

            radotro = regismpl.pradio
            altoom = regismpl.pparam

            FileGet(planmpl, regismpl, li + 2)

            notiene = regismpl.pradio
            apaaux = regismpl.pparam


            '***************************************************
            '   apertura de intercambio
            If altorecibido <> 0 And altoom <> 0 And apaaux <> 0 Then

                ' Three consecutive nonzero pparam values are rejected. On any rejection the
                ' message is shown, both files are closed and the routine returns, leaving
                ' fichPlan empty and skipping the closing message.
                mensaje(errorout1, "A", errorout, respuesta)
                FileClose(planclip)
                FileClose(planmpl)
                Exit Sub

            End If

            '*******************************************************

            If altorecibido = 0 And raduno = 0 And altoom <> 0 And apaaux <> 0 Then

                ' A record with zero radius and zero pparam followed by two nonzero pparam values
                ' is rejected.
                mensaje(errorout2, "A", errorout, respuesta)
                FileClose(planclip)
                FileClose(planmpl)
                Exit Sub

            End If

            '***********************************************

            If altorecibido <> 0 And altoom <> 0 And (apaaux = 0 And notiene = 0) Then

                ' Two nonzero pparam values followed by a record with zero radius and zero pparam
                ' are rejected.
                mensaje(errorout3, "A", errorout, respuesta)
                FileClose(planclip)
                FileClose(planmpl)
                Exit Sub

            End If

            '*********************************************

            If altorecibido = 0 And raduno = 0 And altoom <> 0 And (apaaux = 0 And notiene = 0) Then

                ' Zero radius and pparam, then one nonzero pparam, then zero radius and pparam
                ' again is rejected.
                mensaje(aapeserror, "A", errorout, respuesta)
                FileClose(planclip)
                FileClose(planmpl)
                Exit Sub

            End If

            '*********************************************

        Next li

        '********************************************

        linea = "*PLT1"
        PrintLine(planclip, linea)
        linea = "EJE PLANTA"
        PrintLine(planclip, linea)

        ' Each printed line takes pk, coordinates and azimuth from record li, but for li > 4 it
        ' takes radius and pparam from record li-1, so they describe the element ending at that
        ' point; after a type 1 record they print as 0. For li = 4, records 2 and 3 are read,
        ' which this routine does not write.
        For li = 4 To lordenlstr

            If li < lordenlstr Then
                FileGet(planmpl, regismpl, li + 1)
                tiposiguiente = regismpl.ptipo
            End If

            FileGet(planmpl, regismpl, li - 2)
            radioapesent = regismpl.pradio
            tiporeciacurvat = regismpl.ptipo

            FileGet(planmpl, regismpl, li - 1)

            radioant = regismpl.pradio
            parametant = regismpl.pparam
            tiporeciapesl = regismpl.ptipo

            FileGet(planmpl, regismpl, li)

            pk1 = regismpl.ppk
            xxorigen = regismpl.pxx
            yyorigen = regismpl.pyy
            azm = regismpl.paz
            radioapes = regismpl.pradio
            parament = regismpl.pparam
            longi = regismpl.plongi
            tiporecibido = regismpl.ptipo

            If li > 4 Then
                radioapes = radioant
                parament = parametant
            End If

            If tiporeciapesl = 1 Then
                radioapes = 0
                parament = 0
            End If

            ' Each value gets six decimals and goes through rutpunto before padding.
            xxstr = Format(pk1, "0.000000")
            rutpunto(xxstr)
            yystr = Format(xxorigen, "0.000000")
            rutpunto(yystr)
            zzstr = Format(yyorigen, "0.000000")
            rutpunto(zzstr)
            alstr = Format(azm, "0.000000")
            rutpunto(alstr)

            ' When a type 3 record is followed by a type 1, the radius column prints 0.
            If tiporeciapesl = 3 And tiporecibido = 1 Then
                anrstr = Format(0, "0.000000")
                rutpunto(anrstr)
            Else
                anrstr = Format(radioapes, "0.000000")
                rutpunto(anrstr)
            End If

            apastr = Format(parament, "0.000000")
            rutpunto(apastr)


            ' Left padding right-aligns the columns to widths 16, 16, 16, 12, 13 and 14; longer
            ' values are kept whole, which shifts the later columns.
            While Len(xxstr) < 16
                xxstr = " " & xxstr
            End While
            While Len(yystr) < 16
                yystr = " " & yystr
            End While
            While Len(zzstr) < 16
                zzstr = " " & zzstr
            End While
            While Len(alstr) < 12
                alstr = " " & alstr
            End While
            While Len(anrstr) < 13
                anrstr = " " & anrstr
            End While
            While Len(apastr) < 14
                apastr = " " & apastr
            End While

            ' Fields are joined by a comma and a tab.
            linea = xxstr & "," & vbTab & yystr & "," & vbTab & zzstr & "," & vbTab & alstr & "," & vbTab & anrstr & "," & vbTab & apastr

            PrintLine(planclip, linea)

        Next li
        '*************************************

        FileClose(planclip)
        FileClose(planmpl)

        ' The sscubre message appears only after every line is written and both files are closed.
        mensaje(sscubre, "A", errorout, respuesta)

    End Sub

End Module
