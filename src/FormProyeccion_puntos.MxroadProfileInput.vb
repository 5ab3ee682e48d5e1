' Reads a vertical alignment from a text file of fixed-layout lines and stages each vertex as a
' numbered record in a random-access scratch file. It then rewrites those records in several
' passes before loading them into the list alistalza. The passes run in this order: collinear
' vertices without a curve are dropped, start/end curve code pairs are merged into one vertex with
' a curve length, entry and exit grades are set as percentages, each vertex gets the station range
' it governs, and curve parameter signs are matched to the grade change. Vertices occupy records 4
' to en, and each deletion shifts later records down one slot and decrements en.
Option Explicit On
Imports System.Math
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless Checkalzado is ticked and nomalzatot is not blank. The scratch file is
    ''' created under direccionbase, and results are appended to alistalza with totejealza holding
    ''' the count.
    ''' </summary>
    Private Sub entra_alzado_MXROAD()
        If Checkalzado.Checked = True And Trim(nomalzatot) <> "" Then
            Dim enti, ii, x4, x5, m1, m2 As Double
            Dim x1, x2, x3 As Double
            Dim kr4, a1 As Double
            Dim regalzadoar As Modul_variables.regismedioalza
            Dim k, j As Integer
            Dim col() As String
            Dim zz1, zz2, zz3, cad As String
            Dim ficheromaz As Integer
            Dim tipol, tipoac As Double
            Dim cadena As String
            Dim lencadena As Integer
            Dim valor1, valor2, valor3, inia, km1, km2, kmentra, kmsale, kforzado, azero, treci, ce1, ce2, cs1, cs2, ix As Double
            Dim regalz As Modul_variables.regismedioalza
            Dim vv, zz4 As String
            Dim en As Integer
            Dim zztam() As Integer
            Dim longi, longi1, longi2, it1 As Integer

            regalzadoar = New Modul_variables.regismedioalza
            ReDim col(20)
            ficheromaz = FreeFile()
            FileOpen(ficheromaz, nomalzatot, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            Try

            longi = Len(regalzadoar)
            it1 = FreeFile()
            ' The record length equals Len of the structure, so FilePut and FileGet with a record
            ' number address fixed-size slots.
            FileOpen(it1, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longi)

            ' Record 1 is written with apk 9 and records 2 and 3 are not written here. Because en
            ' starts at 3 and is incremented before each FilePut, the first vertex lands in record
            ' 4.
            regalzadoar.apk = 9
            FilePut(it1, regalzadoar, 1)
            en = 3
            k = 0
            Do
                zz2 = Trim(LineInput(ficheromaz))
                k = k + 1
                longi = Len(zz2)
                ' Blank lines fall through to the EOF test. Lines shorter than 96 characters or
                ' not starting with a digit are skipped, and a line whose first five characters
                ' evaluate to 999 ends reading.
                If Trim(zz2) = "" Or Len(zz2) = 0 Then
                ElseIf Len(zz2) < 96 Then
                    Continue Do
                ElseIf Asc(Mid(Trim(zz2), 1, 1)) < 48 Or Asc(Mid(Trim(zz2), 1, 1)) > 57 Then
                    Continue Do
                ElseIf Val(Mid(zz2, 1, 5)) = 999 Then
                    Exit Do
                Else
                    For j = 0 To 20
                        col(j) = ""
                    Next j
                    ' Splits the line into tokens stored in col from index 1, leaving col(0)
                    ' unused. Separators are space, comma or any character code below 33, and runs
                    ' of them are skipped, so "12 ,345" gives col(1)="12" and col(2)="345".
                    j = 1
                    longi1 = 0
                    zz1 = ""
                    Do
                        cad = Mid(zz2, j, 1)
                        lencadena = Asc(cad)
                        If cad = " " Or cad = "," Or lencadena < 33 Then
                            j = j + 1
                            If j <= longi Then Continue Do
                            Exit Do
                        End If
                        longi1 = longi1 + 1
' Appends characters to the current token. On a separator, zz1 is reset and control returns to the
' outer loop, which skips the separator run and opens the next token.
L34:
                        cad = Mid(zz2, j, 1)
                        lencadena = Asc(cad)
                        If cad = " " Or cad = "," Or lencadena < 33 Then
                            zz1 = ""
                            Continue Do
                        End If
                        zz1 = zz1 + cad
                        col(longi1) = zz1
                        j = j + 1
                        If j <= longi Then GoTo L34
                        Exit Do
                    Loop
                    ii = 0
                    enti = 0
                    treci = 0
                    kmsale = 0
                    kmentra = 0
                    tipoac = 0
                    tipol = 0

                    For j = 1 To 10
                        Call rutpunto(col(j))
                    Next j
                    en = en + 1
                    ' Field mapping by token position: 5 station, 4 elevation, 7 curve parameter,
                    ' 6 grade (kept raw here and multiplied by 100 later), 9 point code.
                    regalzadoar.apk = Val(col(5))
                    regalzadoar.acota = Val(col(4))
                    regalzadoar.akv = Val(col(7))
                    regalzadoar.alongi = 0
                    regalzadoar.apenentra = 0
                    regalzadoar.apensale = Val(col(6))
                    regalzadoar.apkinitram = 0
                    regalzadoar.apkfintram = 0
                    regalzadoar.columna1 = col(9)
                    regalzadoar.columna2 = ""
                    regalzadoar.columna3 = ""
                    FilePut(it1, regalzadoar, en)
                End If
            Loop Until EOF(ficheromaz)

            ' Drops a vertex whose incoming and outgoing grades match to two decimals and that has
            ' no curve parameter. For example, (0,100), (100,101), (200,102) give 1% both sides,
            ' so the middle one is removed.
            For j = 5 To en - 1
                FileGet(it1, regalzadoar, j - 1)
                x1 = regalzadoar.apk
                x2 = regalzadoar.acota
                FileGet(it1, regalzadoar, j)
                x3 = regalzadoar.apk
                x4 = regalzadoar.acota
                x5 = regalzadoar.akv
                FileGet(it1, regalzadoar, j + 1)
                km1 = (regalzadoar.apk)
                m2 = (regalzadoar.acota)
                m1 = (x4 - x2) / (x3 - x1) * 100
                kr4 = (m2 - x4) / (km1 - x3) * 100

                If (Round(m1, 2) = Round(kr4, 2) And x5 = 0) Then
                    ' Shifts the later records down over slot j. Decrementing j makes the record
                    ' that moved into slot j be tested again against the same predecessor.
                    For k = ((j + 1)) To en

                        FileGet(it1, regalzadoar, k)
                        FilePut(it1, regalzadoar, k - 1)
                    Next
                    en = en - 1
                    j = j - 1
                Else

                End If
            Next j

            ' Third pass. For each vertex j, it reads the predecessor's raw grade, its own raw
            ' grade and code, and the successor's station, elevation, raw grade and code.
            For j = 4 To en - 1
                FileGet(it1, regalzadoar, j - 1)
                x1 = regalzadoar.apk
                x2 = regalzadoar.acota
                tipoac = regalzadoar.apensale
                FileGet(it1, regalzadoar, j)
                x3 = regalzadoar.apk
                x4 = regalzadoar.acota
                tipol = regalzadoar.apensale
                cad = Trim(regalzadoar.columna1)
                FileGet(it1, regalzadoar, j + 1)
                x1 = (regalzadoar.apk)
                m2 = (regalzadoar.acota)
                kr4 = (regalzadoar.apensale)
                zz1 = Trim(regalzadoar.columna1)
                ' The first vertex only has its raw grade converted to a percent exit grade.
                If j = 4 Then
                    FileGet(it1, regalzadoar, j)
                    regalzadoar.apk = x3
                    regalzadoar.acota = x4
                    regalzadoar.alongi = 0
                    regalzadoar.apenentra = 0
                    regalzadoar.apensale = tipol * 100
                    regalzadoar.apkinitram = 0
                    regalzadoar.apkfintram = 0
                    FilePut(it1, regalzadoar, j)
                End If
                If j <> 4 Then
                    ' A start code followed by an end code becomes one vertex. It sits at the
                    ' midpoint station, its elevation is projected from the start point along its
                    ' grade, its length is the gap, and its grades come from both points. For
                    ' example, a start at 100 with grade 0.02 and an end at 300 gives station 200,
                    ' elevation +2 and length 200.
                    If cad = "PC" Or cad = "VX" Or cad = "VM" Or cad = "PCC" Or cad = "PRC" Or cad = "VMX" Or cad = "PBC" Then

                        If zz1 = "PT" Or zz1 = "PAC" Or zz1 = "VX" Or zz1 = "VM" Or zz1 = "PCC" Or zz1 = "PRC" Then
                            km2 = x1 - x3
                            x3 = x3 + km2 / 2
                            x4 = x4 + km2 / 2 * tipol
                            FileGet(it1, regalzadoar, j)
                            regalzadoar.apk = x3
                            regalzadoar.acota = x4
                            regalzadoar.alongi = km2
                            regalzadoar.apenentra = tipol * 100
                            regalzadoar.apensale = kr4 * 100
                            regalzadoar.apkinitram = 0
                            regalzadoar.apkfintram = 0
                            FilePut(it1, regalzadoar, j)
                            kmentra = kr4 * 100
                            ' Record j+1 held the end point now folded into j, so records from j+2
                            ' onward move down one slot.
                            For k = ((j + 2)) To en
                                FileGet(it1, regalzadoar, k)
                                FilePut(it1, regalzadoar, k - 1)
                            Next
                            en = en - 1
                        End If
                    End If
                    ' A TT point keeps its station and elevation and gets zero length. Its entry
                    ' grade is the predecessor's apensale as stored, and its exit grade is its own
                    ' raw grade times 100.
                    If cad = "TT" Then
                        km2 = 0
                        valor1 = tipoac
                        tipol = tipol
                        FileGet(it1, regalzadoar, j)
                        regalzadoar.apk = x3
                        regalzadoar.acota = x4
                        regalzadoar.alongi = km2
                        regalzadoar.apenentra = valor1
                        regalzadoar.apensale = tipol * 100
                        regalzadoar.apkinitram = 0
                        regalzadoar.apkfintram = 0
                        FilePut(it1, regalzadoar, j)
                        kmentra = tipol * 100
                    End If
                End If
                ' The final record takes its entry grade from the last merge or TT point (kmentra)
                ' and its exit grade from its own raw grade times 100. The loop then stops because
                ' every vertex has been handled.
                If j = en - 1 Then
                    FileGet(it1, regalzadoar, j + 1)
                    regalzadoar.alongi = 0
                    regalzadoar.apenentra = kmentra
                    regalzadoar.apensale = kr4 * 100
                    regalzadoar.apkinitram = 0
                    regalzadoar.apkfintram = 0
                    FilePut(it1, regalzadoar, j + 1)
                    Exit For

                End If
            Next j
            ' With only two vertices, the second gets the first vertex's raw grade as its percent
            ' entry grade and an exit grade of zero.
            If en = 5 Then
                FileGet(it1, regalzadoar, en)
                regalzadoar.alongi = 0
                regalzadoar.apenentra = tipol * 100
                regalzadoar.apensale = 0
                regalzadoar.apkinitram = 0
                regalzadoar.apkfintram = 0
                FilePut(it1, regalzadoar, en)
            End If
            ' Fourth pass: sets the station range apkinitram–apkfintram that each vertex governs.
            ' A vertex with a curve spans its length centred on its station, so station 200 with
            ' length 200 spans 100 to 300.
            For j = 4 To en - 1
                If j > 4 Then
                    FileGet(it1, regalzadoar, j - 1)
                    x1 = (regalzadoar.apk)
                    x5 = (regalzadoar.alongi)
                    a1 = (regalzadoar.apkfintram)
                End If
                FileGet(it1, regalzadoar, j + 1)
                m2 = (regalzadoar.apk)
                x4 = (regalzadoar.alongi)
                FileGet(it1, regalzadoar, j - 1)
                x1 = (regalzadoar.apk)
                x5 = regalzadoar.alongi
                FileGet(it1, regalzadoar, j)
                x3 = (regalzadoar.apk)
                x2 = (regalzadoar.acota)
                km2 = (regalzadoar.alongi)
                ' The first vertex starts at its own station and ends where the next curve begins,
                ' or at the next station if that vertex has no curve.
                If j = 4 Then
                    m1 = x3
                    If x4 = 0 Then ix = m2
                    If x4 <> 0 Then ix = m2 - x4 / 2
                End If
                If j <> 4 Then
                    ' A vertex without a curve runs from the end of the previous curve, or the
                    ' previous station, to the start of the next curve, or the next station.
                    If km2 = 0 Then
                        If x5 = 0 Then m1 = x3
                        If x5 <> 0 Then m1 = x1 + x5 / 2
                        If x4 = 0 Then ix = m2
                        If x4 <> 0 Then ix = m2 - x4 / 2
                    End If
                    If km2 <> 0 Then
                        m1 = x3 - km2 / 2
                        ix = x3 + km2 / 2
                    End If
                End If
                FileGet(it1, regalzadoar, j)
                regalzadoar.apkinitram = m1
                regalzadoar.apkfintram = ix
                FilePut(it1, regalzadoar, j)
            Next j

            ' The last vertex starts where the previous range ended and ends at its own station.
            ' If en is 4 the loop has not run and ix is still 0.
            FileGet(it1, regalzadoar, en)
            regalzadoar.apkinitram = ix
            regalzadoar.apkfintram = regalzadoar.apk
            FilePut(it1, regalzadoar, en)
            ' For each vertex with a curve, the sign of akv is flipped when it disagrees with the
            ' grade change. For example, akv -5000 with grades 2 then 3 (change +1) becomes 5000.
            For j = 4 To en
                FileGet(it1, regalzadoar, j)
                tipoac = (regalzadoar.akv)
                kmentra = (regalzadoar.apenentra)
                kmsale = (regalzadoar.apensale)
                x4 = (regalzadoar.alongi)

                If x4 <> 0 Then
                    ' In Visual Basic And binds tighter than Or, so this reads as (negative and
                    ' rising) or (positive and falling).
                    If tipoac < 0 And kmsale - kmentra > 0 Or tipoac > 0 And kmsale - kmentra < 0 Then
                        regalzadoar.akv = -tipoac
                        FilePut(it1, regalzadoar, j)
                    End If
                End If
            Next j
            ' Copies records 4 to en into alistalza through elementoalza. totejealza is reset
            ' here, but the list is not cleared, so items from earlier calls remain.
            If en > 4 Then
                totejealza = 0
                For j = 4 To en
                    FileGet(it1, regalzadoar, j)
                    totejealza = totejealza + 1
                    elementoalza.mapk = regalzadoar.apk
                    elementoalza.macota = regalzadoar.acota
                    elementoalza.makv = regalzadoar.akv
                    elementoalza.malongi = regalzadoar.alongi
                    elementoalza.mapenentra = regalzadoar.apenentra
                    elementoalza.mapensale = regalzadoar.apensale
                    elementoalza.mapkinitram = regalzadoar.apkinitram
                    elementoalza.mapkfintram = regalzadoar.apkfintram
                    alistalza.Add(elementoalza)
                Next
            End If
            Finally
                ' Both files are closed even when reading or rewriting throws.
                If it1 <> 0 Then FileClose(it1)
                FileClose(ficheromaz)
            End Try
        End If


    End Sub

End Class
