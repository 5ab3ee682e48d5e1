' Loads survey points from a delimited text file into alistpun, and projects a point onto a
' horizontal alignment of straight, arc and clothoid elements held in alist. rut_cargar_puntos
' reads the file twice, once to size the progress bar and once to parse it. It splits each line
' with rut_leercampos, which depends on the separador field that rut_cargar_puntos sets first.
' rutlocaliza_dista_xyproyec walks consecutive alignment elements, finds the foot of the
' perpendicular and a signed offset on each, and keeps the element with the smallest absolute
' offset. It passes inputs to analiza_recta and analiza_rep_clotoide through shared form fields
' and reads their results back from xp/yp and xsal/ysal/azsal, so those fields must be set just
' before each call.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Drawing2D


Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds alistpun from the file named in nompuntostot, mapping each column to a role through
    ''' campoIN and skipping header, blank and all-zero lines; totpuntos ends as the number of
    ''' points added.
    ''' </summary>
    Private Sub rut_cargar_puntos()
        Dim campoD(5) As String
        Dim nom1, cod, campo2, campo3, campo4, campo5 As String
        Dim campo6 As String
        Dim i As Integer
        Dim numfichentra1 As Integer
        Dim linea1 As String
        Dim totlineas1 As Integer
        Dim x, y, z As Double
        Dim pk As Double
        Dim nAlinea As Double
        Dim canti As Integer

        'obtenemos el numero de lineas del archivo de entrada
        numfichentra1 = FreeFile()
        ' First pass only counts lines, so Progres.Maximum equals the number of LineInput calls
        ' made in the second pass; Finally closes the file even if reading fails.
        FileOpen(numfichentra1, nompuntostot, OpenMode.Input)
        totlineas1 = 0
        Try
            Do Until EOF(numfichentra1)  'Loop hasta el final del fichero.
                linea1 = LineInput(numfichentra1)
                totlineas1 = totlineas1 + 1
            Loop
        Finally
            FileClose(numfichentra1)
        End Try

        ''''''''BARRA DE PROGRESO'''''''''
        Progres.Minimum = 0
        Progres.Maximum = totlineas1
        Progres.Value = 0
        ''''''''''''''''''''''''''''''''''


        ''PRIMERO ABRIMOS LOS FICHEROS INICIALES
        numfichentra1 = FreeFile()
        FileOpen(numfichentra1, nompuntostot, OpenMode.Input)
        ' rut_leercampos reads separador on every character, so it must be set before the first
        ' line is split.
        separador = separaIN
        canti = 0
        totpuntos = 0
        ' Clearing first makes each load replace the previous points instead of appending to them.
        alistpun.Clear()
        Do Until EOF(numfichentra1)    'Se repetirá hasta el final del fichero.
            canti = canti + 1
            Progres.Value = canti
            ' Lets the form repaint the progress bar and handle events while a long file is read.
            Application.DoEvents()

            nom1 = ""
            cod = ""
            campo2 = ""
            campo3 = ""
            campo4 = ""
            campo5 = ""
            campo6 = ""
            linea1 = LineInput(numfichentra1)

            ' The first descartarlineas lines are read and dropped; canti still counts them, so
            ' the progress bar stays in step with the line count.
            If canti <= descartarlineas Then

            Else
                If Trim(linea1) = "" Then
                    GoTo sig
                End If
                rut_leercampos(linea1, campo2, campo3, campo4, campo5, campo6)

                ' Val returns 0 for text that does not start with a number, so a text header row
                ' such as "PUNTO X Y" is also skipped here; a genuine point at 0,0,0 is skipped
                ' too.
                If campo2 = "" And campo3 = "" And campo4 = "" Then
                    GoTo sig
                End If
                If Val(campo2) = 0 And Val(campo3) = 0 And Val(campo4) = 0 Then
                    GoTo sig
                End If

                rutpunto(campo2)
                rutpunto(campo3)
                rutpunto(campo4)
                rutpunto(campo5)
                rutpunto(campo6)

                ' campoD is filled from index 1 so that campoD(i) lines up with the column-role
                ' table campoIN(1..5).
                campoD(1) = campo2
                campoD(2) = campo3
                campoD(3) = campo4
                campoD(4) = campo5
                campoD(5) = campo6

                x = 0
                y = 0
                z = 0
                pk = 0
                nAlinea = 0

                ' Roles not found in campoIN leave their value at zero or empty, and if two
                ' columns share a role the later one wins; e.g. roles {frase2, "X", "Y", "Z",
                ' frase3} make field 1 the name, fields 2-4 the coordinates and field 5 the code.
                For i = 1 To 5
                    If campoIN(i) = frase2 Then nom1 = campoD(i)
                    If campoIN(i) = "X" Then x = Val(campoD(i))
                    If campoIN(i) = "Y" Then y = Val(campoD(i))
                    If campoIN(i) = "Z" Then z = Val(campoD(i))
                    If campoIN(i) = frase3 Or campoIN(i) = "extraCodic" Then cod = Trim(campoD(i))
                    If campoIN(i) = "PK" Then pk = Val(campoD(i))
                    If campoIN(i) = "D" Then nAlinea = Val(campoD(i))
                Next

                ' Projected coordinates and Ntraz start at zero, to be filled when the point is
                ' projected; pk and D keep the file's values only if those columns are mapped.
                totpuntos = totpuntos + 1
                elementopun.punproX = x
                elementopun.punproY = y
                elementopun.punproZ = z
                elementopun.punproNP = nom1

                elementopun.punprocodigo = cod
                elementopun.punproXpro = 0
                elementopun.punproYpro = 0
                elementopun.punproZpro = 0

                elementopun.punpropk = pk
                elementopun.punprodista = nAlinea
                elementopun.punproNtraz = 0

                ' elementopun is one shared variable, fully refilled on every accepted line before
                ' it is added.
                alistpun.Add(elementopun)
            End If
' Target for skipped lines; the line was already counted and the progress bar advanced before the
' jump.
sig:
        Loop

        Progres.Value = 0
        FileClose(numfichentra1)

    End Sub
    ''' <summary>
    ''' Splits a line into at most five tokens. With "espacios" or "tab", any run of spaces or
    ''' characters below code 33 separates fields; with "comas", runs of commas separate, and
    ''' control characters other than tab end a field while spaces stay inside it. Runs of
    ''' separators collapse, so "a,,b" gives campo1="a" and campo2="b". Tokens 6-10 are parsed but
    ''' not returned, and missing fields come back as Nothing, which VB compares equal to "".
    ''' </summary>
    Private Sub rut_leercampos(ByVal linea As String, ByRef campo1 As String, ByRef campo2 As String, ByRef campo3 As String, ByRef campo4 As String, ByRef campo5 As String)

        Dim campo(10), caractl, linea1, campoact As String
        Dim cif, cont2, totcara As Integer

        linea1 = Trim(linea)
        If linea1 = "" Then
            campo1 = ""
            campo2 = ""
            campo3 = ""
            campo4 = ""
            campo5 = ""
            Exit Sub
        End If

        ' Scanning uses the untrimmed line and 1-based Mid positions, so cont2 runs from 1 to
        ' totcara.
        totcara = Len(linea)
        If totcara = 0 Then
            campo1 = ""
            campo2 = ""
            campo3 = ""
            campo4 = ""
            campo5 = ""
            Exit Sub
        End If

        cont2 = 1
        cif = 0
        campoact = ""

        ' Two-label loop: label 200 skips separator characters and label 10 collects one token
        ' character by character.
        Do
200:
            caractl = Mid(linea, cont2, 1)  'se ha supuesto que existe un caracter espacio al final.
            If (separador = "espacios" Or separador = "tab") And (caractl = " " Or Asc(caractl) < 33) Then
                cont2 = cont2 + 1
                If cont2 <= totcara Then
                    GoTo 200
                End If
            ElseIf separador = "comas" And caractl = "," Then
                cont2 = cont2 + 1
                If cont2 <= totcara Then
                    GoTo 200
                End If
            Else
                ' cif numbers the tokens; only the first ten are kept in campo.
                cif = cif + 1
10:
                caractl = Mid(linea, cont2, 1)

                If (separador = "espacios" Or separador = "tab") And (caractl = " " Or Asc(caractl) < 33) Then 'termina cuando detecta un espacio
                    campoact = ""
                    ' Jumps back without advancing cont2, so the separator just found is consumed
                    ' by the skip branch at label 200.
                    GoTo 200
                ElseIf separador = "comas" And (caractl = "," Or (Asc(caractl) < 32 And Asc(caractl) <> 9)) Then 'termina cuando detecta una coma o caracter de control exepto tabulador
                    campoact = ""
                    GoTo 200
                Else
                    campoact = campoact + caractl
                    ' campo(cif) is rewritten after each character, so reaching the end of the
                    ' line leaves the last token complete without any closing step.
                    If cif <= 10 Then campo(cif) = campoact
                End If
                cont2 = cont2 + 1

                If cont2 <= totcara Then
                    GoTo 10
                End If
            End If
        Loop Until cont2 > totcara
        campo1 = campo(1)
        campo2 = campo(2)
        campo3 = campo(3)
        campo4 = campo(4)
        campo5 = campo(5)

    End Sub
    ''' <summary>
    ''' Projects (xxpun, yypun) onto every alignment element and returns the foot, signed offset,
    ''' pk, azimuth, radius, parameter and type of the element giving the smallest absolute offset,
    ''' plus that element's start and end pk.
    ''' </summary>
    Private Sub rutlocaliza_dista_xyproyec(ByVal xxpun As Double, ByVal yypun As Double, ByRef dista As Double, ByRef xproyec As Double, ByRef yproyec As Double, ByRef Ntrazo As Integer, ByRef pkproyec As Double, ByRef acimutproyec As Double, ByRef radioproyec As Double, ByRef paramproyec As Double, ByRef tipoelementproyec As Integer, ByRef pkinitramtrazo As Double, ByRef pkfintramtrazo As Double)
        'esta rutina localiza la x e y de proyeccion del punto x e y seleccionado y la distancia
        'tambien proporciona el pk del punto proyectado

        Dim ac, acpost, acci As Double
        Dim dist, dist2 As Double
        Dim i As Integer
        Dim tipo1 As Integer
        Dim tipoant As Integer
        Dim radant, paramant, xant, yant, azant As Double
        Dim xp2, yp2 As Double
        Dim dist21 As Double
        Dim rad1, a1 As Double
        Dim tipo2 As Integer
        Dim aziniciotramo, radioinitramo, paramini, xini, yini As Double
        Dim xfin, yfin, xpos, ypos, paramfin, a2, longt2, pk12 As Double
        Dim incr As Double
        Dim denr As Double
        Dim res As Double
        Dim acres As Double
        Dim resto As Double
        Dim contit As Integer
        Dim pk_pru, pk_pru2, pk_inial_prueba As Double
        Dim az_ini, az_fin, xmedia, ymedia As Double
        Dim xsal1 As Double
        Dim ysal1 As Double
        Dim azsal1 As Double
        Dim xsal2 As Double
        Dim ysal2 As Double
        Dim azsal2 As Double
        Dim azproy As Double
        Dim distaux As Double

        Dim tramini As Integer 'nos dara el numero de tramo inicial para la proyeccion
        ' Sentinel for "no projection yet"; an element replaces the current best only when
        ' strictly closer, so on a tie the earlier element is kept.
        distaux = 999999999 'para elegir la menor de las proyecciones negativa y positva de la linea
        xproyec = 0
        yproyec = 0
        Ntrazo = 0
        pkproyec = 0
        tramini = 0


        ' Element i is measured and element i+1 is read as its successor, so alist needs at least
        ' toteje entries, and the last entry serves only as the end of the one before it. For i =
        ' 0 the previous-element values stay at their defaults.
        For i = tramini To (toteje - 2)

            If i = 0 Then
            Else
                elemento = alist.Item(i - 1)
                tipoant = elemento.protipo
                radant = elemento.proradio
                paramant = elemento.proparam
                xant = elemento.proX
                yant = elemento.proY
                azant = elemento.proAz


            End If

            elemento = alist.Item(i + 1)
            tipo2 = elemento.protipo
            radioinitramo = elemento.proradio
            paramfin = elemento.proparam
            xpos = elemento.proX
            ypos = elemento.proY
            a2 = elemento.proAz
            pk_inial_prueba = elemento.propk


            elemento = alist.Item(i)
            tipo1 = elemento.protipo
            pk12 = elemento.propk
            xini = elemento.proX
            yini = elemento.proY
            aziniciotramo = elemento.proAz
            longt2 = elemento.prolongitud
            rad1 = elemento.proradio
            paramini = elemento.proparam
            xfin = elemento.proX2
            yfin = elemento.proY2
            xmedia = elemento.proxcentro
            ymedia = elemento.proycentro
            incr = elemento.proM
            denr = elemento.proN
            az_ini = elemento.proAzperpen1
            az_fin = elemento.proAzperpen2

            ' A straight element is stored as the line y = denr + incr·x. Example: incr=1, denr=1
            ' and point (0,3) give a1=-1, acci=3, xp2=(1-3)/(-1-1)=1 and yp2=2, the foot on y=x+1.
            If tipo1 = 1 Then
                If incr = 0 Then
                    xp2 = xxpun
                    yp2 = denr
                Else
                    a1 = (-1) / incr
                    acci = yypun - (a1 * xxpun)
                    xp2 = (denr - acci) / (a1 - incr)
                    yp2 = denr + (incr * xp2)
                End If

                ' The foot must fall inside the box spanned by the segment's end points, in either
                ' direction, with a 0.001 tolerance; otherwise this segment is ignored.
                If ((xini - 0.001 <= xp2 And xp2 <= xfin + 0.001) Or (xini + 0.001 >= xp2 And xp2 >= xfin - 0.001)) And ((yini - 0.001 <= yp2 And yp2 <= yfin + 0.001) Or (yini + 0.001 >= yp2 And yp2 >= yfin - 0.001)) Then
                    dist21 = Sqrt((xxpun - xp2) ^ 2 + (yypun - yp2) ^ 2)

                    If Abs(dist21) < Abs(distaux) Then
                        Call halla_angulo_centesimal(xp2, yp2, xxpun, yypun, ac)
                        ' The offset is positive only when the azimuth from foot to point, minus
                        ' 100, is within 1 unit of the segment azimuth on the 400-unit circle.
                        ' Example: ac=50 gives acres=-50; with azimuth 350, resto=400, wraps to 0,
                        ' so the sign is positive.
                        acres = ac - 100
                        If acres >= 400 Then acres = acres - 400

                        resto = Abs(acres - aziniciotramo)
                        If resto < 0 Then resto = resto + 400
                        If resto >= 400 Then resto = resto - 400


                        If resto >= 399 Or resto <= 1 Then
                            distaux = dist21
                        Else
                            distaux = -dist21
                        End If

                        xproyec = xp2
                        yproyec = yp2
                        Ntrazo = i
                        acimutproyec = aziniciotramo
                        radioproyec = 0
                        paramproyec = 0
                        tipoelementproyec = 1
                        ' On a straight, pk grows by the straight-line distance from the element
                        ' start to the foot.
                        pkproyec = pk12 + Sqrt((xini - xp2) ^ 2 + (yini - yp2) ^ 2)
                    End If

                End If

            End If

            ' Arcs are tested by the azimuth from the centre (xmedia, ymedia) to the point against
            ' the azimuths of the start and end radii.
            If tipo1 = 2 Then
                Call halla_angulo_centesimal(xmedia, ymedia, xxpun, yypun, ac)

                acci = ac
                ' All three angles are shifted so that the start radius (az_ini when rad1>0,
                ' az_fin when rad1<0) becomes 0, which keeps the range test from crossing the
                ' 0/400 wrap. Example: rad1>0, az_ini=380, az_fin=20, ac=10 gives acpost=20 and a
                ' range 0..40 containing 30, so the point is inside.
                If rad1 > 0 Then '13
                    If az_ini <= 200 Then '15
                        acpost = -az_ini
                    End If '15
                    If az_ini > 200 Then '17
                        acpost = 400 - az_ini
                    End If '17

                Else

                    If az_fin <= 200 Then '18
                        acpost = -az_fin
                    End If '18
                    If az_fin > 200 Then '20
                        acpost = 400 - az_fin
                    End If '20

                End If '13

                az_ini = az_ini + acpost
                az_fin = az_fin + acpost
                acci = acci + acpost

                If az_ini < 0 Then az_ini = az_ini + 400
                If az_ini >= 400 Then az_ini = az_ini - 400
                If az_fin < 0 Then az_fin = az_fin + 400
                If az_fin >= 400 Then az_fin = az_fin - 400

                If acci < 0 Then acci = acci + 400
                If acci >= 400 Then acci = acci - 400
                ' Rounding to 4 decimals keeps a point lying exactly on a boundary radius from
                ' being rejected through floating-point noise.
                az_ini = Math.Round(az_ini, 4)
                az_fin = Math.Round(az_fin, 4)
                acci = Math.Round(acci, 4)
                If (rad1 > 0 And az_ini < az_fin And az_ini <= acci And acci <= az_fin) Or (rad1 < 0 And az_ini > az_fin And az_ini >= acci And acci >= az_fin) Then '24


                    ' Signed offset from the circle. Example: rad1=100 with the point 110 from the
                    ' centre gives -10, and 90 from the centre gives +10; for negative rad1 both
                    ' signs flip.
                    dist21 = Sqrt((xxpun - xmedia) ^ 2 + (yypun - ymedia) ^ 2)

                    If dist21 > Abs(rad1) Then '26
                        If rad1 > 0 Then '27
                            dist21 = -(dist21 - Abs(rad1))
                        Else
                            dist21 = (dist21 - Abs(rad1))
                        End If


                    Else
                        If rad1 > 0 Then '27
                            dist21 = Abs(rad1) - dist21

                        Else
                            dist21 = -(Abs(rad1) - dist21)

                        End If
                    End If
                    ' Passes the centre, the azimuth to the point and |rad1| to analiza_recta
                    ' through shared fields, then takes xp/yp as the foot on the arc.
                    pktraz = 0
                    aztraz = ac
                    xtraz = xmedia
                    ytraz = ymedia
                    radiotraz = 0
                    paramtraz = 0
                    longitraz = Abs(rad1)
                    analiza_recta()
                    xp2 = xp
                    yp2 = yp
                    ' Arc length from the start radius is 2π·R·angle/400, taken as absolute; e.g.
                    ' R=100 and an angle of 40 give about 62.83.
                    res = (az_ini - acci)

                    acres = ((2 * pi * rad1 * res) / 400)

                    If acres < 0 Then acres = -acres
                    ' The tangent azimuth at the foot is the radius azimuth plus 100 for positive
                    ' radius or minus 100 for negative radius, wrapped into 0-400.
                    If rad1 > 0 Then acpost = ac + 100
                    If rad1 > 0 Then
                        If acpost > 400 Then acpost = acpost - 400
                    End If
                    If rad1 < 0 Then acpost = ac - 100
                    If rad1 < 0 Then
                        If acpost < 0 Then acpost = acpost + 400
                    End If

                    If Abs(dist21) < Abs(distaux) Then

                        distaux = dist21
                        xproyec = xp2
                        yproyec = yp2
                        Ntrazo = i

                        pkproyec = pk12 + acres
                        acimutproyec = acpost
                        radioproyec = rad1
                        paramproyec = 0
                        tipoelementproyec = 2
                    End If

                End If '24

            End If

            ' Clothoids use the same shifted-azimuth range test as arcs, with proAzperpen1/2
            ' measured from the element's stored centre point.
            If tipo1 = 3 Then
                Call halla_angulo_centesimal(xmedia, ymedia, xxpun, yypun, ac)

                acci = ac
                If rad1 > 0 Then '13
                    If az_ini <= 200 Then '15
                        acpost = -az_ini
                    End If '15
                    If az_ini > 200 Then '17
                        acpost = 400 - az_ini
                    End If '17

                Else

                    If az_fin <= 200 Then '18
                        acpost = -az_fin
                    End If '18
                    If az_fin > 200 Then '20
                        acpost = 400 - az_fin
                    End If '20

                End If '13

                az_ini = az_ini + acpost
                az_fin = az_fin + acpost
                acci = acci + acpost

                If az_ini < 0 Then az_ini = az_ini + 400
                If az_ini >= 400 Then az_ini = az_ini - 400
                If az_fin < 0 Then az_fin = az_fin + 400
                If az_fin >= 400 Then az_fin = az_fin - 400

                If acci < 0 Then acci = acci + 400
                If acci >= 400 Then acci = acci - 400
                az_ini = Math.Round(az_ini, 4)
                az_fin = Math.Round(az_fin, 4)
                acci = Math.Round(acci, 4)
                If (rad1 > 0 And az_ini < az_fin And az_ini <= acci And acci <= az_fin) Or (rad1 < 0 And az_ini > az_fin And az_ini >= acci And acci >= az_fin) Then '24

                    ' Passes the clothoid and its neighbouring elements to analiza_rep_clotoide
                    ' through shared fields; trazoant and trazopos hold the neighbour kinds as
                    ' "recta", "arco" or "clotoide".
                    pktraz = pk12
                    xtraz = xini
                    ytraz = yini
                    aztraz = aziniciotramo
                    radiotraz = rad1
                    paramtraz = paramini
                    radioanttraz = radant
                    paramanttraz = paramant

                    If tipoant = 1 Then trazoant = "recta"
                    If tipoant = 2 Then trazoant = "arco"
                    If tipoant = 3 Then trazoant = "clotoide"
                    pkpostraz = pk_inial_prueba
                    radiopostraz = radioinitramo
                    parampostraz = paramfin
                    xpostraz = xpos
                    ypostraz = ypos
                    azpostraz = a2

                    If tipo2 = 1 Then trazopos = "recta"
                    If tipo2 = 2 Then trazopos = "arco"
                    If tipo2 = 3 Then trazopos = "clotoide"
                    ' A straight next to this clothoid makes the clothoid's other neighbour be
                    ' passed as an arc with this clothoid's radius and parameter 0.
                    If trazoant = "recta" And trazopos = "clotoide" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If trazoant = "clotoide" And trazopos = "recta" Then
                        trazoant = "arco"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                    End If
                    ' Between two arcs, depending on the sign pattern of the three radii, one
                    ' neighbour is passed as a straight with zero radius and parameter instead.
                    If (tipoant = 2 And radant < 0 And tipo1 = 3 And rad1 < 0 And tipo2 = 2 And radioinitramo > 0) Or (tipoant = 2 And radant > 0 And tipo1 = 3 And rad1 > 0 And tipo2 = 2 And radioinitramo < 0) Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    If (tipoant = 2 And radant < 0 And tipo1 = 3 And rad1 > 0 And tipo2 = 2 And radioinitramo > 0) Or (tipoant = 2 And radant > 0 And tipo1 = 3 And rad1 < 0 And tipo2 = 2 And radioinitramo < 0) Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If


                    ' The search starts at the middle of the clothoid (denr = L/2) with a step of
                    ' L/4; longitraz gives the length along the clothoid to evaluate.
                    incr = longt2 / 4
                    denr = longt2 / 2
                    longitraz = denr
                    analiza_rep_clotoide()
                    dist = Sqrt((xxpun - xsal) ^ 2 + (yypun - ysal) ^ 2)
                    azproy = azsal
                    contit = 0
                    ' Tries denr-incr and denr+incr, clamped to [0, L], moves to whichever is
                    ' closer, and halves the step when neither is closer. Example: L=80 tries 20
                    ' and 60; if 60 wins, it next tries 40 and 80; if neither beats 60, it tries
                    ' 50 and 70.
                    Do
                        pk_pru = denr - incr 'pk de prueba
                        longitraz = pk_pru

                        If longitraz < 0 Then
                            longitraz = 0
                        End If
                        analiza_rep_clotoide()
                        xsal1 = xsal
                        ysal1 = ysal


                        azsal1 = azsal

                        dist21 = Sqrt((xxpun - xsal1) ^ 2 + (yypun - ysal1) ^ 2)

                        pk_pru2 = denr + incr
                        longitraz = pk_pru2
                        If longitraz > longt2 Then
                            longitraz = longt2
                        End If
                        analiza_rep_clotoide()
                        xsal2 = xsal
                        ysal2 = ysal

                        azsal2 = azsal
                        dist2 = Sqrt((xxpun - xsal2) ^ 2 + (yypun - ysal2) ^ 2)

                        If Abs(dist21) < Abs(dist) Then
                            dist = dist21
                            denr = pk_pru
                            xp2 = xsal1
                            yp2 = ysal1
                            azproy = azsal1
                            contit = contit + 1
                            ' Every move or halving counts, and the search stops after 41 of them,
                            ' whichever kind they are.
                            If contit > 40 Then
                                Exit Do
                            End If
                        ElseIf Abs(dist2) < Abs(dist) Then
                            dist = dist2
                            denr = pk_pru2
                            xp2 = xsal2
                            yp2 = ysal2
                            azproy = azsal2
                            contit = contit + 1
                            If contit > 40 Then
                                Exit Do
                            End If
                        ElseIf Abs(dist21) >= Abs(dist) And Abs(dist2) >= Abs(dist) Then
                            incr = incr / 2
                            contit = contit + 1
                            If contit > 40 Then
                                Exit Do
                            End If
                        Else

                            Exit Do

                        End If


                    Loop


                    ' The sign rule is the same as for straights, but uses the tangent azimuth
                    ' azproy at the found point.
                    If Abs(dist) < Abs(distaux) Then
                        Call halla_angulo_centesimal(xp2, yp2, xxpun, yypun, ac)
                        acres = ac - 100
                        If acres >= 400 Then acres = acres - 400

                        resto = Abs(acres - azproy)

                        If resto < 0 Then resto = resto + 400
                        If resto >= 400 Then resto = resto - 400


                        If resto >= 399 Or resto <= 1 Then
                            distaux = dist
                        Else
                            distaux = -dist
                        End If

                        xproyec = xp2
                        yproyec = yp2
                        Ntrazo = i
                        ' pk is the element's start pk plus the length along the clothoid at the
                        ' best trial point.
                        pkproyec = pk12 + denr
                        acimutproyec = azproy
                        radioproyec = rad1
                        paramproyec = paramini
                        tipoelementproyec = 3
                    End If

                End If '24
            End If

            ' dista is refreshed every iteration, so after the loop it holds the best offset so
            ' far, or 0 when no element accepted the point.
            If distaux = 999999999 Then
                dista = 0
            Else
                dista = distaux
            End If

        Next

        'determinamos los pk inical y final del tramo de la proyeccion

        elemento = alist.Item(Ntrazo)
        ' If no element accepted the point, Ntrazo stays 0, and the start and end pk of the first
        ' element are returned.
        pkinitramtrazo = elemento.propk

        elemento = alist.Item(Ntrazo + 1)
        pkfintramtrazo = elemento.propk

    End Sub


End Class
