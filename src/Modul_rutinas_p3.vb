' Converts a run of plan records into a fixed-width text listing written to fichPlan. Records are
' read from the already open random-access file numfichmedio in three passes, starting at record
' 4. The first pass checks each group of three consecutive records for forbidden combinations of
' parameter and radius, and stops at the first one it finds. The second pass rewrites each
' record's radius from the types of its neighbours. The third pass prints one line per record. The
' output file is opened before validation, so an aborted run still leaves it created and empty.
Partial Module Modul_rutinas


    Public Sub converplan_a_MDT(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, _
                                ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)
        Dim frase As String
        Dim baseimp2 As New Modul_variables.regismedioplanta
        Dim seg(12) As String
        Dim fich As String, fichimp As String, frasetitu As String, frasetitu2 As String
        Dim frasetitu3 As String, frasetitu4 As String, fraseplano As String
        Dim dist As Double, numcanal As Integer, newlin As String
        Dim i1 As Integer, i2 As Integer, i3 As Integer, i4 As Integer
        Dim pos As Integer = 0
        Dim x1 As Double, x2 As Double, x3 As Double, xx As Double, xy As Double, xz As Double, yy As Double
        Dim tipo As Integer, tipo1 As Integer, tipo2 As Integer, kk1 As String, kk2 As String, kk3 As String, kk4 As String, kk5 As String
        frase = leeretiqueta("conver_ejes", "frase0")
        frasetitu2 = leeretiqueta("conver_ejes", "frase89")
        frasetitu3 = leeretiqueta("conver_ejes", "frase90")
        frasetitu4 = leeretiqueta("conver_ejes", "frase91")
        frasetitu = leeretiqueta("conver_ejes", "frase92")
        fraseplano = leeretiqueta("conver_ejes", "frase157")

        ' The loops run on a local copy of the ByRef count.
        Dim totinterPlan2 As Integer = totinterPlan
        i3 = FreeFile()
        FileOpen(i3, fichPlan, OpenMode.Output)
        ' The upper bound of total minus 3 keeps the third record read, i1 + 2, inside the file. A
        ' failing check shows its message, closes both files and returns without printing any
        ' line.
        For i1 = 4 To totinterPlan2 - 3
            xx = 0
            xy = 0
            xz = 0
            x1 = 0
            x2 = 0
            x3 = 0
            FileGet(numfichmedio, baseimp2, i1)
            xx = baseimp2.pradio
            x1 = baseimp2.pparam
            FileGet(numfichmedio, baseimp2, i1 + 1)
            xy = baseimp2.pradio
            x2 = baseimp2.pparam
            FileGet(numfichmedio, baseimp2, i1 + 2)
            xz = baseimp2.pradio
            x3 = baseimp2.pparam
            ' Rejected groups are: three nonzero parameters in a row; a record with zero parameter
            ' and radius followed by two nonzero parameters; two nonzero parameters followed by
            ' zero parameter and radius; or a nonzero parameter between two records with zero
            ' parameter and radius.
            If x1 <> 0 And x2 <> 0 And x3 <> 0 Then
                Call mensaje(frasetitu2, "A", frase, respuesta)
                FileClose(i3)
                FileClose(numfichmedio)
                Exit Sub
            End If
            If x1 = 0 And xx = 0 And x2 <> 0 And x3 <> 0 Then
                Call mensaje(frasetitu3, "A", frase, respuesta)
                FileClose(i3)
                FileClose(numfichmedio)
                Exit Sub
            End If
            If x1 <> 0 And x2 <> 0 And x3 = 0 And xz = 0 Then
                Call mensaje(frasetitu4, "A", frase, respuesta)
                FileClose(i3)
                FileClose(numfichmedio)
                Exit Sub
            End If
            If x1 = 0 And xx = 0 And x2 <> 0 And x3 = 0 And xz = 0 Then
                Call mensaje(frasetitu, "A", frase, respuesta)
                FileClose(i3)
                FileClose(numfichmedio)
                Exit Sub
            End If
        Next
        ' The previous and next records are read first, so baseimp2 still holds the current record
        ' when it is written back. Only its radius changes.
        For i1 = 4 To totinterPlan2 - 1
            FileGet(numfichmedio, baseimp2, i1 - 1)
            xz = baseimp2.pradio
            x3 = baseimp2.pparam
            tipo2 = baseimp2.ptipo
            FileGet(numfichmedio, baseimp2, i1 + 1)
            xx = baseimp2.pradio
            x1 = baseimp2.pparam
            tipo1 = baseimp2.ptipo
            FileGet(numfichmedio, baseimp2, i1)
            xy = baseimp2.pradio
            x2 = baseimp2.pparam
            tipo = baseimp2.ptipo
            ' Only a type 3 record with the listed neighbour types is changed, and it takes either
            ' the next record's radius or zero. Example: previous type 2 with radius 500 and next
            ' type 2 with radius -300 have opposite signs, so the radius becomes 0. With 300
            ' instead of -300, it becomes 300.
            If tipo2 = 1 And tipo = 3 And tipo1 = 2 Then xy = xx
            If tipo2 = 2 And tipo = 3 And tipo1 = 1 Then xy = 0
            If tipo2 = 2 And tipo = 3 And tipo1 = 2 Then
                If xz > 0 And xx > 0 Or xz < 0 And xx < 0 Then xy = xx
                If xz > 0 And xx < 0 Or xz < 0 And xx > 0 Then xy = 0
            End If
            If tipo2 = 2 And tipo = 3 And tipo1 = 3 Then xy = 0
            If tipo2 = 3 And tipo = 3 And tipo1 = 2 Then xy = xx
            baseimp2.pradio = xy
            FilePut(numfichmedio, baseimp2, i1)
        Next

        'generacion plano 
        newlin = "* ES-"
        PrintLine(i3, newlin)
        newlin = "    "
        PrintLine(i3, newlin)
        ' The last record is treated as type 5, so the type 1 skip and zeroing below never apply
        ' to it.
        For i1 = 4 To totinterPlan2
            FileGet(numfichmedio, baseimp2, i1)
            xx = baseimp2.ppk
            x1 = baseimp2.pxx
            yy = baseimp2.pyy
            dist = baseimp2.paz
            xy = baseimp2.pradio
            x2 = baseimp2.pparam
            x3 = baseimp2.plongi
            tipo = baseimp2.ptipo
            If i1 = totinterPlan2 Then tipo = 5
            ' Type 1 records with length up to 0.001 print no line and leave tipo2 unchanged.
            If tipo = 1 And x3 <= 0.001 Then GoTo noplano
            If tipo = 1 Then
                xy = 0
                x2 = 0
            End If
            ' tipo2 holds the type of the last printed record, because it is set at the end of
            ' each printed iteration.
            If i1 = totinterPlan2 And tipo2 = 2 Then
                xy = 0
            End If
            Dim xxx As String = Format(xx, "0.00000000")
            Call rutpunto(xxx)
            Dim x1x As String = Format(x1, "0.00000000")
            Call rutpunto(x1x)
            Dim x2x As String = Format(yy, "0.00000000")
            Call rutpunto(x2x)
            Dim dist2 As String = Format(dist, "0.00000000")
            Call rutpunto(dist2)
            Dim xy2 As String = Format(xy, "0.00000000")
            Call rutpunto(xy2)
            Dim xz2 As String = Format(x2, "0.00000000")
            Call rutpunto(xz2)
            ' Padding counts characters after rutpunto, so an 11-character value gets five leading
            ' spaces to reach 16.
            Do While Len(xxx) < 16
                xxx = " " + xxx
            Loop
            Do While Len(x1x) < 16
                x1x = " " + x1x
            Loop
            Do While Len(x2x) < 16
                x2x = " " + x2x
            Loop
            Do While Len(dist2) < 13
                dist2 = " " + dist2
            Loop
            Do While Len(xy2) < 13
                xy2 = " " + xy2
            Loop
            Do While Len(xz2) < 14
                xz2 = " " + xz2
            Loop
            ' Column order is ppk, pxx, pyy, paz, then parameter, then radius.
            newlin = xxx + "   " + x1x + "   " + x2x + "   " + dist2 + "   " + xz2 + "   " + xy2
            PrintLine(i3, newlin)
            tipo2 = tipo
            xz = xy
noplano:
        Next
        FileClose(i3)
        ' The closing message is shown only after the listing file is closed.
        Call mensaje(fraseplano, "A", frase, respuesta)
        Exit Sub
    End Sub
End Module
