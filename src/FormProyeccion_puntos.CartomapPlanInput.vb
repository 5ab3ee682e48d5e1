' Reads a plain-text horizontal alignment listing into a temporary random-access file of
' fixed-size records, rewrites those records in several passes, and finally loads them into alist.
' Each text line that begins with a digit becomes one record from slot 4 onward, with lw tracking
' the last slot in use. Later passes classify each record by radius and parameter, split some
' spirals, fill spiral radii from neighbouring elements, and derive missing lengths from station
' differences. Both files are closed in the Finally block whatever happens in between.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    Private Sub entra_planta_CARTOMAP()
        Dim regplan As Modul_variables.regismedioplanta
        Dim regalzado As Modul_variables.regismedioalza
        Dim matcar(), cara As String
        Dim itotplanta As Integer, nelementos As Integer
        Dim ij As Integer, iq As Integer, ix As Integer
        Dim ii As Integer, lw As Integer
        Dim radio As Double, I As Integer, J As Integer
        Dim parametro As Double
        Dim z As Double, rmin1 As Double, rmin2 As Double
        Dim cont As Integer
        Dim angu As Double
        Dim angint As Double
        Dim parametro1 As Double
        Dim bc As String, cadenaar As String
        Dim bd As String, longitud As Double
        Dim ext1 As Integer, tipo As Integer
        Dim op As Double
        Dim txx As Double
        Dim regismedioplanta_proyecC0 As String, cadena As String, cod As Integer
        Dim expo As String, arista As String
        Dim ang_param As Double, rest_ang_param As Double, Jcod As Double, rho As Double
        Dim radio2 As Double, parametro2 As Double, tipo2 As Integer, txx1 As Double
        Dim ind() As Integer

        ' Nothing runs unless the box is ticked and a file name is set; alist is then left as it
        ' was.
        If Checkplanta.Checked = True And Not Trim(nomplantatot) = "" Then
            ReDim matcar(9)
            regalzado = New Modul_variables.regismedioalza()
            ij = FreeFile()
            FileOpen(ij, nomplantatot, OpenMode.Input)
            itotplanta = Len(regplan)
            iq = FreeFile()
            ' The record length is the size of regplan, so each FilePut or FileGet slot holds
            ' exactly one record of that structure.
            FileOpen(iq, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , itotplanta)
            Try
            regplan.ppk = 9
            FilePut(iq, regplan, 1)
            ' lw is incremented before each write, so the first data record lands in slot 4 and lw
            ' always names the last slot written.
            lw = 3
            ix = 0
            cara = ""
            Do

                For I = 1 To 9
                    matcar(I) = ""
                Next I
                regismedioplanta_proyecC0 = LineInput(ij) & vbCrLf
                regismedioplanta_proyecC0 = Trim(regismedioplanta_proyecC0)
                If Trim(regismedioplanta_proyecC0) = "" Or Len(regismedioplanta_proyecC0) = 0 Then
                    GoTo posterior
                End If
                ' Only lines starting with a digit are data; headers and blank lines go straight
                ' to posterior. Trim strips only spaces, so a blank line still holds the appended
                ' CR LF here, and its first code, 13, fails this test.
                If Asc(Mid(regismedioplanta_proyecC0, 1, 1)) < 48 Or Asc(Mid(regismedioplanta_proyecC0, 1, 1)) > 57 Then
                    GoTo posterior
                End If
                nelementos = Len(regismedioplanta_proyecC0)
                ' Cutting the last two characters removes the CR LF appended above, so nelementos
                ' counts only the line's real text.
                regismedioplanta_proyecC0 = Mid(regismedioplanta_proyecC0, 1, nelementos - 2)
                nelementos = nelementos - 2
                If nelementos = 0 Then Exit Do
                J = 1
                ii = 0
                cara = ""
                ' Spaces, commas and control characters separate fields, and each run of other
                ' characters is gathered into matcar(ii). For example, "12+340.5 1.2,3" yields
                ' "12+340.5", "1.2" and "3". Slots not reached keep the empty string set at the
                ' top of the outer loop.
                Do
                    cadena = Mid(regismedioplanta_proyecC0, J, 1)
                    cod = Asc(cadena)
                    If cadena = " " Or cadena = "," Or cod < 33 Then
                        J = J + 1
                        If J <= nelementos Then
                            GoTo sigcar
                        Else
                            Exit Do
                        End If
                    End If
                    ii = ii + 1
Caracola:
                    cadena = Mid(regismedioplanta_proyecC0, J, 1)
                    cod = Asc(cadena)
                    If cadena = " " Or cadena = "," Or cod < 33 Then
                        cara = ""
                        GoTo sigcar
                    End If
                    cara = cara + cadena
                    matcar(ii) = cara
                    J = J + 1
                    If J <= nelementos Then GoTo Caracola

sigcar:
                    If J > nelementos Then Exit Do
                Loop
                expo = ""
                ang_param = 0
                rest_ang_param = 0
                z = 0
                rho = 0
                parametro = 0
                arista = ""
                longitud = 0
                For I = 1 To 9
                    Call rutpunto(matcar(I))
                Next I
                ' Token 1 is the station, 2 and 3 go to pxx and pyy, 5 to paz, 6 is the length, 8
                ' the radius and 9 the parameter; tokens 4 and 7 are read but never stored. A
                ' missing token gives 0 through Val.
                expo = matcar(1)
                ang_param = Val(matcar(2))
                rest_ang_param = Val(matcar(3))

                Jcod = Val(matcar(4))
                z = Val(matcar(5))
                longitud = Val(matcar(6))
                arista = matcar(7)
                rho = Val(matcar(8))
                parametro = Val(matcar(9))
                ext1 = 0
                ' ext1 ends at the last "+", and the text on either side is joined, so "1+250.5"
                ' becomes "1250.5", which is 1250.5. With no "+", ext1 stays 0, bc is empty and bd
                ' is the whole string.
                For J = 1 To Len(expo)
                    If Mid(expo, J, 1) = "+" Then ext1 = J

                Next J
                bc = Mid(expo, 1, Math.Max(ext1 - 1, 0))
                bd = Mid(expo, ext1 + 1, Len(expo) - ext1)
                cadenaar = bc + bd
                op = Val(cadenaar)
                lw = lw + 1

                regplan.ppk = op
                regplan.pxx = ang_param
                regplan.pyy = rest_ang_param
                regplan.paz = z
                regplan.pradio = rho
                regplan.pparam = parametro
                regplan.plongi = longitud
                FilePut(iq, regplan, lw)
posterior:

            Loop Until EOF(ij)
            ' The type is 1 when radius and parameter are both zero, 2 when only the radius is
            ' nonzero, and 3 whenever the parameter is nonzero. The three tests cover every case,
            ' so txx is always set anew for each record.
            For cont = 4 To lw - 1
                FileGet(iq, regplan, cont)
                rho = regplan.pradio
                parametro = regplan.pparam
                If rho = 0 And parametro = 0 Then txx = 1
                If Not rho = 0 And parametro = 0 Then txx = 2
                If Not parametro = 0 Then txx = 3
                regplan.ptipo = txx
                regplan.pradio = rho
                FilePut(iq, regplan, cont)
                tipo = txx
            Next cont
            ' A spiral lying between two tangents is split in two. Records from it onward shift up
            ' one slot, the first copy gets radius 0, and the second copy keeps its radius with
            ' its station raised by 0.001 so the two stations stay distinct. The bound is read
            ' again on each pass, so records pushed up by a split are checked too.
            cont = 4
            Do While cont <= lw - 2
                FileGet(iq, regplan, cont)
                radio = regplan.pradio
                parametro = regplan.pparam
                tipo = regplan.ptipo
                FileGet(iq, regplan, cont + 1)
                rho = regplan.pradio
                parametro1 = regplan.pparam
                txx = regplan.ptipo
                FileGet(iq, regplan, cont + 2)
                radio2 = regplan.pradio
                parametro2 = regplan.pparam
                tipo2 = regplan.ptipo
                If tipo = 1 And txx = 3 And tipo2 = 1 Then
                    ' Copying runs downward, so each record is moved before its slot is
                    ' overwritten.
                    For I = lw To cont + 1 Step -1
                        FileGet(iq, regplan, I)
                        FilePut(iq, regplan, I + 1)
                    Next I
                    FileGet(iq, regplan, cont + 1)
                    regplan.pradio = 0
                    FilePut(iq, regplan, cont + 1)
                    FileGet(iq, regplan, cont + 2)
                    regplan.ppk = regplan.ppk + 0.001
                    FilePut(iq, regplan, cont + 2)
                    lw = lw + 1
                End If

                cont = cont + 1
            Loop
            ' Only a spiral (type 3) in slot cont+1 is rewritten, and its radius is taken from its
            ' neighbours in slots cont and cont+2. In cases not matched below, it keeps its own
            ' stored radius.
            For cont = 4 To lw - 2
                FileGet(iq, regplan, cont)
                radio = regplan.pradio
                parametro = regplan.pparam
                tipo = regplan.ptipo
                FileGet(iq, regplan, cont + 1)
                rho = regplan.pradio
                parametro1 = regplan.pparam
                txx = regplan.ptipo
                longitud = regplan.plongi
                FileGet(iq, regplan, cont + 2)
                radio2 = regplan.pradio
                parametro2 = regplan.pparam
                tipo2 = regplan.ptipo
                If txx = 3 Then

                    If tipo = 1 And tipo2 = 2 Then
                        rho = radio2
                    End If
                    If tipo = 2 And tipo2 = 1 Then
                        rho = radio
                    End If
                    ' Between two arcs of the same sign, the smaller absolute radius is kept. In
                    ' every other arc-to-arc case, radio2 is the default.
                    If tipo = 2 And txx = 3 And tipo2 = 2 Then
                        If ((radio > 0 And radio2 > 0) Or (radio < 0 And radio2 < 0)) And Math.Abs(radio) < Math.Abs(radio2) Then
                            rho = radio
                        Else
                            rho = radio2

                        End If
                        ' For curves of opposite sign, parameter squared over each radius gives
                        ' the spiral length that reaches that radius, and a length within 0.01 of
                        ' it selects that radius. With parameter 100 and radii 200 and -400, rmin1
                        ' is 50 and rmin2 is 25, so a length of 50 picks 200.
                        If (radio > 0 And radio2 < 0) Or (radio < 0 And radio2 > 0) Then
                            rmin1 = Math.Abs(parametro1 ^ 2 / radio)
                            rmin2 = Math.Abs(parametro1 ^ 2 / radio2)
                            If rmin1 - 0.01 < longitud And longitud < rmin1 + 0.01 Then rho = radio
                            If rmin2 - 0.01 < longitud And longitud < rmin2 + 0.01 Then rho = radio2


                        End If
                    End If
                    ' When two spirals are consecutive, each takes the radius of the arc on its
                    ' own side.
                    If tipo = 2 And txx = 3 And tipo2 = 3 Then
                        rho = radio
                    End If
                    If tipo = 3 And txx = 3 And tipo2 = 2 Then
                        rho = radio2
                    End If
                    FileGet(iq, regplan, cont + 1)
                    regplan.pradio = rho
                    FilePut(iq, regplan, cont + 1)
                End If
            Next cont
            alist.Clear()
            ' alist is refilled only when slots 4 and 5 both exist; with a single data record it
            ' stays empty after the Clear.
            If lw > 4 Then
                toteje = 0
                For cont = 4 To lw

                    FileGet(iq, regplan, cont)
                    op = regplan.ppk
                    angu = regplan.pxx
                    angint = regplan.pyy
                    z = regplan.paz
                    rho = regplan.pradio
                    parametro = regplan.pparam
                    longitud = regplan.plongi
                    txx = regplan.ptipo
                    ' A zero length becomes the distance to the next station, so 1250 followed by
                    ' 1300 gives 50. The last record always gets 0, even if the file gave it a
                    ' length.
                    If cont <> lw And longitud = 0 Then
                        FileGet(iq, regplan, cont + 1)
                        txx1 = regplan.ppk
                        longitud = txx1 - op
                    End If
                    If cont = lw Then longitud = 0
                    toteje = toteje + 1
                    elemento.protipo = txx
                    elemento.propk = op
                    elemento.proX = angu
                    elemento.proY = angint
                    ' proZ and both centre coordinates are always 0, while the value read from paz
                    ' goes to proAz.
                    elemento.proZ = 0
                    elemento.proAz = z
                    elemento.prolongitud = longitud
                    elemento.proradio = rho
                    elemento.proparam = parametro
                    elemento.proxcentro = 0
                    elemento.proycentro = 0
                    alist.Add(elemento)

                Next cont
            End If

            Finally
            ' FileClose takes an array of file numbers. Because this runs in Finally, both numbers
            ' are released even when a record operation throws.
            ReDim ind(0)
            ind(0) = ij
            FileClose(ind)
            ReDim ind(0)
            ind(0) = iq
            FileClose(ind)
            End Try
        End If

    End Sub

End Class
