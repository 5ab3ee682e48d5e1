Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.FileIO
Imports System.String
Imports System.IO
Imports System.Data.SqlClient
Imports OpenNETCF  'consulta 16-1-2010
Imports OpenNETCF.IO 'consulta 16-1-2010.
Imports System.Guid 'ns si se utiliza
Imports System.Array '13-9-2012
Imports System.Text 'ns si se utiliza
Imports System.Data 'ns s< se utiliza
Imports System.Threading 'ns s< se utiliza


Partial Module Modul_rutinas


    Public Sub converalza_de_CLIP(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim alza1, alza2, alza3 As String
        Dim alzasig1, alzasig2, alzasig3 As String
        Dim i, reg1m1, reg2m1 As Integer
        Dim cad1, cad2, cad3, cad4 As String
        Dim k As Integer
        Dim tip As String
        Dim pKENT As String
        Dim pk1, cota1, pk2, cota2, pk3, cota3 As Double
        Dim longi, longi1, longi2 As Double
        Dim pendanterior, pendsale1, pendentre1, pendsale1ant As Double
        Dim pk, cota, pendentre, pendsale As Double
        Dim pkinitram, pkfintram, pkfintram1 As Double
        Dim enlaceAlza As Double
        Dim regmedioalza As Modul_variables.regismedioalza

        Dim cad As String
        Dim vec(10) As String
        Dim seny As Integer
        Dim iC As Integer
        Dim sserror1, sserror2, sserror3 As String
        Dim poslinea As Integer

        Dim erro As Integer

        Dim file As Integer
        Dim len1 As Integer
        Dim dat As Integer
        Dim sSource As String

        On Error GoTo errorAlza

        '********* 26-6-2017**************
        sserror1 = leeretiqueta("conver_ejes", "frase0")         'texto:mensaje de aviso
        sserror2 = leeretiqueta("conver_ejes", "frase14")       'texto:mensaje de aviso
        sserror3 = leeretiqueta("conver_ejes", "frase24") ''mensaje de error   (22-6-2017)

        file = FreeFile()  '' ficher alza

        FileOpen(file, fichAlza, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' The record length for the random-access file is the byte length of regmedioalza, so
        ' every FilePut and FileGet below uses the same layout.
        len1 = Len(regmedioalza)

        dat = FreeFile()  ''fichero temporal medio alza por registros

        FileOpen(dat, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, len1)

        ' Record 1 is written with apk set to 9 and the other fields at their initial values.
        ' Records 2 and 3 are never written, so data start at record 4.
        regmedioalza.apk = 9


        FilePut(dat, regmedioalza, 1)

        ' reg2m1 is incremented before each data write, so it always holds the number of the last
        ' data record written; the value 3 means no data yet.
        reg2m1 = 3

        iC = 0


        Do  ' Loop until end of file. (leehh2)
            sSource = VB.Trim(LineInput(file))

            ' Read data into your string variable.       

            iC = iC + 1

            ' Blank lines are skipped, but iC still counts them.
            If sSource = "" Then   ''linea blanco
            Else
                len1 = VB.Len(sSource)


                If iC = 1 And VB.Mid(sSource, 1, 4) <> "*ALZ" Then
                    mensaje(sserror2, "A", sserror1, respuesta)
                    FileClose(file)
                    FileClose(dat)
                    Exit Sub
                End If
                If iC = 1 And VB.Mid(sSource, 1, 4) = "*ALZ" Then GoTo Delete2

                ' Only the first 14 characters are tested. A space, tab, comma, minus, point,
                ' slash or digit is accepted; any other character makes the whole line be skipped,
                ' so heading or text lines never reach the record file.
                If iC > 1 Then
                    pKENT = VB.Mid(sSource, 1, 14)
                    For i = 1 To VB.Len(pKENT)
                        tip = VB.Mid(pKENT, i, 1)
                        k = Asc(tip)
                        If k <> 32 And k <> 9 And (k < 44 Or k > 57) Then GoTo Delete2
                    Next i
                End If

                '            asc("-")=45 ,"."=46,"/"=47 ,"0"=48,...., "9"=57
                'KK=< 32 valor ASCII del espacio

                If len1 = 0 Then GoTo Delete2

                ' Commas and control characters (tab included) end a field. A new field starts
                ' only at the next other character, so runs of separators never create empty
                ' fields, and spaces stay inside a field. Example: "1250,  432.5C,75T" gives
                ' "1250", "  432.5C" and "75T". An eleventh field makes vec(11) raise error 9.
                ReDim vec(10)
                poslinea = 1
                seny = 0
                cad = ""
                Do
                    tip = VB.Mid(sSource, poslinea, 1)
                    k = Asc(tip)
                    If tip = "," Or k < 32 Then
                        cad = ""
                        poslinea = poslinea + 1
                    Else
                        If cad = "" Then seny = seny + 1
                        cad = cad & tip
                        vec(seny) = cad
                        poslinea = poslinea + 1
                    End If
                Loop Until poslinea > len1

                pk2 = 0
                cota2 = 0
                longi1 = 0
                pendentre1 = 0
                pendsale = 0
                pkinitram = 0
                pkfintram = 0

                ' rutpunto is called on all ten slots, empty ones included, before any field is
                ' stored.
                For i = 1 To 10
                    rutpunto(vec(i))
                Next i

                reg2m1 = reg2m1 + 1


                ' Only the three text columns are filled at this stage; the numeric fields are
                ' zeroed and worked out by the later passes.
                regmedioalza.apk = 0
                regmedioalza.acota = 0
                regmedioalza.alongi = 0
                regmedioalza.apenentra = 0
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = 0
                regmedioalza.apkfintram = 0
                ' columna1 holds the station, columna2 the elevation or grade with its code
                ' letter, and columna3 the curve size with its code letter.
                regmedioalza.columna1 = vec(1)
                regmedioalza.columna2 = vec(2)
                ' An elevation without its code letter ends in a digit and counts as "C".
                If VB.Right(VB.Trim(vec(2)), 1) Like "#" Then regmedioalza.columna2 = VB.Trim(vec(2)) & "C"
                regmedioalza.columna3 = vec(3)

                FilePut(dat, regmedioalza, reg2m1)

            End If
Delete2:
        Loop Until EOF(file)                ' se coloca en esta posiciòn antes end if


        'Paso*******************

        For i = 5 To reg2m1 - 1 Step 1
            ' The first pass removes vertices that lie on a straight grade. For record i,
            ' elevations are built for records i-1, i and i+1, where a P code adds grade% ×
            ' distance to the previous elevation. The two grades are then compared after rounding
            ' to 2 decimals. Example: stations 0, 100 and 200 at elevations 100, 102 and 104 give
            ' 2% and 2%, so if record i has no curve size it is removed.
            FileGet(dat, regmedioalza, i - 1)

            alza1 = VB.Trim(regmedioalza.columna1)
            alza2 = VB.Trim(regmedioalza.columna2)
            alza3 = VB.Trim(regmedioalza.columna3)
            pk1 = VB.Val(alza1)
            ' cota1 is read from the text only for the first vertex, whose elevation is taken as
            ' absolute whatever its letter; after that cota1 follows the last vertex kept.
            If i = 5 Then cota1 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1))
            FileGet(dat, regmedioalza, i)

            alza1 = VB.Trim(regmedioalza.columna1)
            alza2 = VB.Trim(regmedioalza.columna2)
            alza3 = VB.Trim(regmedioalza.columna3)
            pk2 = VB.Val(alza1)
            If VB.Right(alza2, 1) = "P" Then cota2 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1)) / 100 * (pk2 - pk1) + cota1 Else cota2 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1))
            ' longi2 is the numeric curve size of record i. Only a vertex with zero here can be
            ' removed.
            longi2 = VB.Val(VB.Mid(alza3, 1, VB.Len(alza3) - 1))
            FileGet(dat, regmedioalza, i + 1)

            alza1 = VB.Trim(regmedioalza.columna1)
            alza2 = VB.Trim(regmedioalza.columna2)
            pk3 = VB.Val(alza1)
            If VB.Right(alza2, 1) = "P" Then cota3 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1)) / 100 * (pk3 - pk2) + cota2 Else cota3 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1))
            ' BUSCO TRES PUNTOS SEGUIDOS EN UNA RECTA
            'No hay vertical entre dos pkes.-
            pendanterior = (cota2 - cota1) / (pk2 - pk1) * 100
            pendsale1 = (cota3 - cota2) / (pk3 - pk2) * 100

            ' Each record from i+1 to reg2m1 is copied one place down, reg2m1 is decremented, and
            ' i is stepped back so the record now at i is tested against the same previous vertex.
            ' cota1 is not advanced because record i-1 is unchanged.
            If Math.Round(pendanterior, 2) = Math.Round(pendsale1, 2) And longi2 = 0 Then
                For reg1m1 = i + 1 To reg2m1
                    FileGet(dat, regmedioalza, reg1m1)

                    FilePut(dat, regmedioalza, reg1m1 - 1)

                Next reg1m1

                reg2m1 = reg2m1 - 1
                i = i - 1

            Else
                ' A vertex that is kept becomes the previous point for the next comparison.
                cota1 = cota2
            End If
        Next i

        'NUEVO
        For i = 4 To reg2m1 - 1 Step 1
            ' The second pass fills the numeric fields. Record 4 gets only its station, its
            ' elevation and its exit grade. If the next record is coded C, the grade is the
            ' elevation difference divided by the station difference, × 100. If it is coded P, the
            ' value is the grade itself and the next elevation is derived from it.
            If i = 4 Then

                FileGet(dat, regmedioalza, 4)


                alza1 = VB.Trim(regmedioalza.columna1)
                alza2 = VB.Trim(regmedioalza.columna2)
                alza3 = VB.Trim(regmedioalza.columna3)
                pk2 = VB.Val(alza1)
                cota2 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1))
                FileGet(dat, regmedioalza, 5)

                alzasig1 = VB.Trim(regmedioalza.columna1)
                alzasig2 = VB.Trim(regmedioalza.columna2)
                alzasig3 = VB.Trim(regmedioalza.columna3)
                cad3 = VB.Mid(alzasig2, VB.Len(alzasig2), 1)
                cad4 = VB.Mid(alzasig3, VB.Len(alzasig3), 1)
                pk3 = VB.Val(alzasig1)
                ' A trailing digit counts as code C, the same rule applied when the line was
                ' stored.
                If Asc(cad3) >= 48 And Asc(cad3) <= 57 Then cad3 = "C"
                If cad3 = "C" Then
                    cota3 = VB.Val(VB.Mid(alzasig2, 1, VB.Len(alzasig2) - 1))
                    pendsale1 = (cota3 - cota2) / (pk3 - pk2) * 100

                End If

                If cad3 = "P" Then
                    pendsale1 = VB.Val(VB.Mid(alzasig2, 1, VB.Len(alzasig2) - 1))
                    cota3 = pendsale1 / 100 * (pk3 - pk2) + cota2
                End If

                FileGet(dat, regmedioalza, 4)

                regmedioalza.apk = pk2
                regmedioalza.acota = cota2
                regmedioalza.alongi = 0
                regmedioalza.apenentra = 0
                regmedioalza.apensale = pendsale1
                regmedioalza.apkinitram = 0
                regmedioalza.apkfintram = 0

                FilePut(dat, regmedioalza, 4)

            End If
            ' Records after the first take pk1 and cota1 from the apk and acota this pass has
            ' already written. Elevations given by P codes therefore build on one another,
            ' starting from the first vertex.
            If i <> 4 Then
                FileGet(dat, regmedioalza, i - 1)


                pk1 = regmedioalza.apk
                cota1 = regmedioalza.acota

                pendsale1ant = regmedioalza.apensale

                FileGet(dat, regmedioalza, i)

                alza1 = VB.Trim(regmedioalza.columna1)
                alza2 = VB.Trim(regmedioalza.columna2)
                alza3 = VB.Trim(regmedioalza.columna3)
                cad1 = VB.Mid(alza2, VB.Len(alza2), 1)
                cad2 = VB.Mid(alza3, VB.Len(alza3), 1)

                pk2 = VB.Val(alza1)
                If Asc(cad1) >= 48 And Asc(cad1) <= 57 Then cad1 = "C"
                If cad1 = "C" Then
                    cota2 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1))
                    pendentre1 = (cota2 - cota1) / (pk2 - pk1) * 100

                End If

                If cad1 = "P" Then
                    pendentre1 = VB.Val(VB.Mid(alza2, 1, VB.Len(alza2) - 1))

                    cota2 = pendentre1 / 100 * (pk2 - pk1) + cota1
                End If

                FileGet(dat, regmedioalza, i + 1)

                alzasig1 = VB.Trim(regmedioalza.columna1)
                alzasig2 = VB.Trim(regmedioalza.columna2)
                alzasig3 = VB.Trim(regmedioalza.columna3)
                cad3 = VB.Mid(alzasig2, VB.Len(alzasig2), 1)
                cad4 = VB.Mid(alzasig3, VB.Len(alzasig3), 1)

                pk3 = VB.Val(alzasig1)
                If Asc(cad3) >= 48 And Asc(cad3) <= 57 Then cad3 = "C"
                If cad3 = "C" Then
                    cota3 = VB.Val(VB.Mid(alzasig2, 1, VB.Len(alzasig2) - 1))
                    pendsale1 = (cota3 - cota2) / (pk3 - pk2) * 100
                End If

                If cad3 = "P" Then
                    pendsale1 = VB.Val(VB.Mid(alzasig2, 1, VB.Len(alzasig2) - 1))
                    cota3 = pendsale1 / 100 * (pk3 - pk2) + cota2
                End If
                ' The curve length comes from the letter on columna3. T doubles the value. R
                ' multiplies it by |exit − entry| / 100. F computes 8 × value / (|exit − entry| /
                ' 100). With entry 2% and exit −1% (a difference of 0.03): 75T gives 150, 5000R
                ' gives 150, and 0.5F gives 133.33. Any other letter leaves 0, which marks a
                ' vertex without a curve.
                longi1 = 0
                If cad2 = "T" Then
                    longi1 = 2 * VB.Val(VB.Mid(alza3, 1, VB.Len(alza3) - 1))
                End If

                If cad2 = "R" Then
                    longi1 = VB.Val(VB.Mid(alza3, 1, VB.Len(alza3) - 1)) * (Math.Abs((pendsale1 - pendentre1)) / 100)
                End If

                If cad2 = "F" Then
                    longi1 = 8 * VB.Val(VB.Mid(alza3, 1, VB.Len(alza3) - 1)) * (1 / Math.Abs((pendsale1 - pendentre1) / 100))
                End If

                longi1 = Math.Abs(longi1)
                FileGet(dat, regmedioalza, i)

                regmedioalza.apk = pk2
                regmedioalza.acota = cota2
                regmedioalza.alongi = longi1
                regmedioalza.apenentra = pendentre1
                regmedioalza.apensale = pendsale1
                regmedioalza.apkinitram = 0
                regmedioalza.apkfintram = 0


                FilePut(dat, regmedioalza, i)

                ' On the last inner vertex the final record is also written. Its entry grade is
                ' the last exit grade, and its exit grade and curve length are 0.
                If i = reg2m1 - 1 Then


                    FileGet(dat, regmedioalza, i + 1)

                    regmedioalza.apk = pk3
                    regmedioalza.acota = cota3
                    regmedioalza.alongi = 0
                    regmedioalza.apenentra = pendsale1
                    regmedioalza.apensale = 0
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0


                    FilePut(dat, regmedioalza, i + 1)
                End If

            End If
        Next i

        'Si s k coloca el registro de salida.-

        If reg2m1 = 5 Then


            ' When there are only two data records, the loop above ran only for i = 4. The final
            ' record is therefore written here from that iteration's pk3, cota3 and pendsale1.
            FileGet(dat, regmedioalza, reg2m1)

            regmedioalza.apk = pk3
            regmedioalza.acota = cota3
            regmedioalza.alongi = 0
            regmedioalza.apenentra = pendsale1
            regmedioalza.apensale = 0
            regmedioalza.apkinitram = 0
            regmedioalza.apkfintram = 0

            FilePut(dat, regmedioalza, reg2m1)

        End If

        'Obtencik de pk inicial y fin del tramo recto.-
        For i = 4 To reg2m1 - 1 Step 1
            ' The third pass finds where straights and curves meet. For a vertex with curve length
            ' L, the curve starts at pk − L/2 and ends at pk + L/2: pk 500 with L 150 gives 425
            ' and 575. For a vertex without a curve, the straight starts at the end of the
            ' previous curve (or at this vertex) and ends at the start of the next curve (or at
            ' the next vertex).
            If i > 4 Then
                FileGet(dat, regmedioalza, i - 1)

                pk1 = regmedioalza.apk
                longi1 = regmedioalza.alongi
                pkfintram1 = regmedioalza.apkfintram
            End If

            FileGet(dat, regmedioalza, i + 1)

            pk2 = regmedioalza.apk
            longi2 = regmedioalza.alongi


            FileGet(dat, regmedioalza, i - 1)

            pk1 = regmedioalza.apk
            longi1 = regmedioalza.alongi

            FileGet(dat, regmedioalza, i)

            pk = regmedioalza.apk
            cota = regmedioalza.acota
            longi = regmedioalza.alongi

            ' The first record is the start of the profile, so its straight starts at its own
            ' station.
            If i = 4 Then
                pkfintram = pk
                If longi2 = 0 Then
                    pkinitram = pk2
                End If
                If longi2 <> 0 Then
                    pkinitram = pk2 - longi2 / 2
                End If
            End If

            If i <> 4 Then
                If longi = 0 Then
                    If longi1 = 0 Then
                        pkfintram = pk
                    End If
                    If longi1 <> 0 Then
                        pkfintram = pk1 + longi1 / 2
                    End If
                    If longi2 = 0 Then
                        pkinitram = pk2
                    End If
                    If longi2 <> 0 Then
                        pkinitram = pk2 - longi2 / 2
                    End If
                End If

                If longi <> 0 Then
                    pkfintram = pk - longi / 2
                    pkinitram = pk + longi / 2
                End If


            '16-12-2009
            End If


            '22-12-2009
            FileGet(dat, regmedioalza, i)

            ' The local names are crossed. pkfintram, the start of the curve or straight at this
            ' vertex, is stored in apkinitram, and pkinitram, its end, is stored in apkfintram.
            regmedioalza.apkinitram = pkfintram
            regmedioalza.apkfintram = pkinitram


            FilePut(dat, regmedioalza, i)

        Next i


        ' The final record keeps the pkinitram left by the last iteration, which is the end of the
        ' last curve or else the last station. Its own station is stored as apkfintram.
        FileGet(dat, regmedioalza, reg2m1)

        regmedioalza.apkinitram = pkinitram
        regmedioalza.apkfintram = regmedioalza.apk


        FilePut(dat, regmedioalza, reg2m1)

        'ENLACEALZA

        If reg2m1 > 4 Then
            ' akv is the curve length divided by the grade change as a fraction. Example: L 150,
            ' entry 2%, exit −1% gives 150 / (−0.03) = −5000. The result is negative when the
            ' grade falls and 0 for vertices without a curve.
            For i = 4 To reg2m1 Step 1


                FileGet(dat, regmedioalza, i)

                pk = regmedioalza.apk
                cota = regmedioalza.acota
                longi = regmedioalza.alongi
                pendentre = regmedioalza.apenentra
                pendsale = regmedioalza.apensale
                pkinitram = regmedioalza.apkinitram
                pkfintram = regmedioalza.apkfintram
                If longi = 0 Then enlaceAlza = 0 Else enlaceAlza = longi / ((pendsale - pendentre) / 100)

                regmedioalza.akv = enlaceAlza

                FilePut(dat, regmedioalza, i)

            Next i
        End If

        VB.FileSystem.FileClose(file)  'cierra ficher alza   14-02-2011
        VB.FileSystem.FileClose(dat)

        ' totinterAlza is a record number, not a count: it equals the number of data records plus
        ' 3, because data start at record 4.
        totinterAlza = reg2m1
        sserror = ""
        Exit Sub

errorAlza:

        ' Any run-time error lands here. Error 9 (subscript out of range, e.g. too many fields on
        ' a line) shows frase24 and leaves sserror and totinterAlza as the caller passed them; any
        ' other error is returned in sserror with totinterAlza at 0, shown, and sets finalizar.
        erro = Err.Number
        ' file and dat stay 0 until FreeFile assigns them, so a file is closed here only if it was
        ' given a number.
        If file > 0 Then FileClose(file)
        If dat > 0 Then FileClose(dat)

        '5-5-2017
        If erro = 9 Then
            mensaje(sserror3, "A", sserror1, respuesta)  'mensaje de error 5-5

        Else
            sserror = Err.Description
            totinterAlza = 0
            mensaje(sserror, "A", sserror1, respuesta)
            finalizar = True
        End If

    End Sub

End Module
