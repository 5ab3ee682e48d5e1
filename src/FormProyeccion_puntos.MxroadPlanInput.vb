' Reads a plain-text plan listing, writes each element as a fixed-length record in a random-access
' scratch file, and then makes several passes over those records before copying them into alist.
' The first pass parses each line and classifies it. The second pass derives each element's length
' from the next element's position. The third pass computes transition parameters from the
' neighbouring radii. The last pass fills elemento and appends it. Data records start at record 4,
' so every pass indexes from 4 up to elem2, which is the last record written.
Imports System.Math

Partial Public Class FormProyeccion_puntos

    Inherits System.Windows.Forms.Form

    Private Sub entra_planta_MXROAD()

        ' Nothing happens unless the plan option is checked and a non-blank file name is set.
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            Dim t(11) As String
            Dim k, tipoant, numpunto As Integer, i As Double
            Dim s1 As String, vbreak As Integer
            Dim f1, linea, tipo As String, j As Integer, asc1, elem1, elem2 As Integer
            Dim x, y, z, primera, a, h, parametro, ax, ay, az As Double
            Dim registro As Modul_variables.regismedioplanta, nreg As Modul_variables.regismedioplanta
            Dim lr, fid, f2 As Integer
            Dim reginter As Modul_variables.regismedioplanta
            Dim dangulo, radio1, radio2, Alfa As Double
            fid = FreeFile()
            FileOpen(fid, nomplantatot, OpenMode.Input)
            Try

            lr = Len(registro)
            f2 = FreeFile()
            ' The record length comes from registro, so every regismedioplanta record read or
            ' written fits one slot. Random mode does not clear older content, but only records 1
            ' to elem2 are read afterwards.
            FileOpen(f2, direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lr)
            Try


            ' Record 1 gets a header value and records 2 and 3 stay unwritten. Because elem2
            ' starts at 3, the first element lands in record 4.
            registro.ppk = 9
            FilePut(f2, registro, 1)
            elem2 = 3


            k = 0

            Do
                For i = 1 To 11
                    t(i) = ""
                Next

                linea = LineInput(fid)

                ' Lines whose first five characters do not read as a non-zero number are skipped,
                ' such as headings. The value 999 ends the list.
                If Val(Mid(linea, 1, 5)) = 0 Then GoTo Dalanteposte

                If Val(Mid(linea, 1, 5)) = 999 Then Exit Do

                k = k + 1
                j = Len(linea)
                If j = 0 Then Exit Do

                elem1 = 1
                vbreak = 0
                s1 = ""
                ' Splits the line into tokens, treating spaces, commas and control characters as
                ' separators. vbreak numbers the current token, and dainicio keeps appending
                ' characters to it until a separator. For example, "12, 500.0 300.0" gives
                ' t(1)="12", t(2)="500.0" and t(3)="300.0".
                Do
                    f1 = Mid(linea, elem1, 1)
                    asc1 = Asc(f1)

                    If f1 = " " Or f1 = "," Or asc1 < 33 Then
                        elem1 = elem1 + 1
                        If elem1 <= j Then Continue Do
                        Exit Do
                    End If

                    vbreak = vbreak + 1
dainicio:

                    f1 = Mid(linea, elem1, 1)
                    asc1 = Asc(f1)
                    If f1 = " " Or f1 = "," Or asc1 < 33 Then
                        s1 = ""
                    Else
                        s1 = s1 & f1
                        t(vbreak) = s1
                        elem1 = elem1 + 1
                        If elem1 <= j Then GoTo dainicio
                        Exit Do
                    End If

                Loop
                ax = 0 : ay = 0 : az = 0 : a = 0
                z = 0 : h = 0 : tipo = ""
                i = 0
                For j = 1 To 11
                    rutpunto(t(j))
                Next

                ' Fields are positional: the fifth goes to ppk, the second and third to pxx and
                ' pyy, the sixth to paz, the seventh to pradio, and the tenth is the type code.
                numpunto = Val(t(1))
                ay = Val(t(2))
                az = Val(t(3))
                primera = Val(t(4))
                ax = Val(t(5))
                a = Val(t(6))
                z = Val(t(7))
                x = Val(t(8))
                y = Val(t(9))
                tipo = t(10)
                parametro = Val(t(11))
                ' A line whose second to sixth fields are all zero is dropped and not counted in
                ' k.
                If ay = 0 And az = 0 And primera = 0 And ax = 0 And a = 0 Then
                    k = k - 1
                Else
                    dangulo = 0

                    ' The type-code prefix picks the element kind: 1 for PBT, ST and PT; 2 for the
                    ' circular codes; 3 for TS, CS and SS. Any other code stays 0. The third pass
                    ' keys on these values.
                    If Mid(tipo, 1, 3) = "PBT" Or Mid(tipo, 1, 2) = "ST" Or Mid(tipo, 1, 2) = "PT" Then dangulo = 1
                    If Mid(tipo, 1, 3) = "PBC" Or Mid(tipo, 1, 2) = "SC" Or Mid(tipo, 1, 2) = "PC" Or Mid(tipo, 1, 3) = "PRC" Or Mid(tipo, 1, 3) = "PCC" Then dangulo = 2
                    If Mid(tipo, 1, 2) = "TS" Or Mid(tipo, 1, 2) = "CS" Or Mid(tipo, 1, 2) = "SS" Then dangulo = 3
                    elem2 = elem2 + 1
                    registro.ppk = ax
                    registro.pxx = ay
                    registro.pyy = az
                    registro.paz = a
                    registro.pradio = z
                    ' h was reset to 0 above, so pparam starts at 0 and only the third pass fills
                    ' it.
                    registro.pparam = h
                    registro.ptipo = dangulo
                    FilePut(f2, registro, elem2)


                End If
Dalanteposte:
            Loop Until EOF(fid)

            ' Each element's length is the next record's ppk minus its own; for example, 100
            ' followed by 250 gives 150. The last element gets 0. Re-reading into reginter keeps
            ' the record's other fields intact when plongi is written back.
            For k = 4 To elem2
                FileGet(f2, nreg, k)
                ax = nreg.ppk
                ay = nreg.pxx
                az = nreg.pyy
                a = nreg.paz
                z = nreg.pradio
                h = nreg.pparam
                dangulo = nreg.ptipo


                If k <> elem2 Then
                    FileGet(f2, nreg, k + 1)
                    primera = nreg.ppk
                    i = primera - ax
                End If

                If k = elem2 Then
                    i = 0
                End If
                FileGet(f2, reginter, k)
                reginter.plongi = i
                FilePut(f2, reginter, k)

            Next k

            ' Only interior records with a neighbour on both sides are visited. When the current
            ' element is type 3, its parameter comes from the adjacent radius through the clothoid
            ' relation A = sqrt(|R·L|), and the element takes that radius. For example, R = 300
            ' and L = 75 give A = 150.
            For k = 5 To elem2 - 1
                FileGet(f2, nreg, k - 1)
                radio1 = nreg.pradio
                tipoant = nreg.ptipo
                FileGet(f2, nreg, k + 1)
                radio2 = nreg.pradio
                primera = nreg.ptipo
                FileGet(f2, nreg, k)
                z = nreg.pradio
                h = nreg.pparam
                dangulo = nreg.ptipo
                i = nreg.plongi

                If tipoant = 1 And dangulo = 3 And primera = 2 Then
                    Alfa = radio2 * i
                    If Alfa < 0 Then Alfa = Alfa * -1
                    h = Sqrt(Alfa)
                    nreg.pradio = radio2
                End If

                If tipoant = 2 And dangulo = 3 And primera = 1 Then
                    Alfa = radio1 * i
                    If Alfa < 0 Then Alfa = Alfa * -1
                    h = Sqrt(Alfa)
                    nreg.pradio = radio1
                End If

                ' Between two circular elements, the radius smaller in magnitude is kept. With
                ' equal signs, x = L·Rs/(Rl−Rs) and A = sqrt(x·Rl); radii 200 and 100 with L = 50
                ' give x = 50 and A = 100. With opposite signs, A = sqrt(|L·z|). Equal radii of
                ' the same sign leave h unchanged.
                If tipoant = 2 And dangulo = 3 And primera = 2 Then
                    If Abs(radio1) < Abs(radio2) Then
                        z = radio1
                    Else
                        z = radio2
                    End If

                    nreg.pradio = z

                    If (radio1 < 0 And radio2 < 0) Or (radio1 > 0 And radio2 > 0) Then

                        If Abs(z) < Abs(radio2) Then
                            ax = Abs(radio2)
                            ay = Abs(z)
                            x = (i * ay / (ax - ay))
                            h = Sqrt(x * ax)

                        End If

                        If Abs(z) < Abs(radio1) Then
                            ax = Abs(radio1)
                            ay = Abs(z)
                            x = (i * ay / (ax - ay))
                            h = Sqrt(x * ax)

                        End If


                    End If
                    If (radio1 < 0 And radio2 > 0) Or (radio1 > 0 And radio2 < 0) Then
                        Alfa = i * z
                        If Alfa < 0 Then Alfa = Alfa * -1
                        h = Sqrt(Alfa)

                    End If


                End If

                If tipoant = 2 And dangulo = 3 And primera = 3 Then
                    Alfa = radio1 * i
                    If Alfa < 0 Then Alfa = Alfa * -1
                    h = Sqrt(Alfa)
                    nreg.pradio = radio1
                End If


                If tipoant = 3 And dangulo = 3 And primera = 2 Then
                    Alfa = radio2 * i
                    If Alfa < 0 Then Alfa = Alfa * -1
                    h = Sqrt(Alfa)
                    nreg.pradio = radio2
                End If

                ' Records that match no case are rewritten with their existing pparam and radius.
                nreg.pparam = h
                FilePut(f2, nreg, k)

            Next k
            ' Elements are added to alist only when at least two records were written.
            If elem2 > 4 Then
                toteje = 0

                For k = 4 To elem2

                    FileGet(f2, registro, k)
                    ax = registro.ppk
                    ay = registro.pxx
                    az = registro.pyy
                    a = registro.paz
                    z = registro.pradio
                    h = registro.pparam
                    i = registro.plongi
                    dangulo = registro.ptipo

                    ' A length still at 0 is recomputed from the next record's ppk, and the last
                    ' element always gets 0.
                    If k <> elem2 And i = 0 Then
                        FileGet(f2, nreg, k + 1)
                        primera = nreg.ppk
                        i = primera - ax
                    End If

                    If k = elem2 Then
                        i = 0
                    End If
                    ' toteje counts the elements added in this call. Elevation and centre
                    ' coordinates are set to 0.
                    toteje = toteje + 1
                    elemento.protipo = dangulo
                    elemento.propk = ax
                    elemento.proX = ay
                    elemento.proY = az
                    elemento.proZ = 0
                    elemento.proAz = a
                    elemento.prolongitud = i
                    elemento.proradio = z
                    elemento.proparam = h
                    elemento.proxcentro = 0
                    elemento.proycentro = 0
                    alist.Add(elemento)
                Next k
            End If
            Finally
                ' FileClose receives its file number as an array. The scratch file is closed
                ' first, then the input file in the outer Finally.
                Dim otro(0) As Integer
                otro(0) = f2
                FileClose(otro)
            End Try
            Finally
                Dim otro(0) As Integer
                otro(0) = fid
                FileClose(otro)
            End Try
        End If
    End Sub


End Class
