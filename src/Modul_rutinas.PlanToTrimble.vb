' Converts a horizontal alignment stored as fixed-length records in an open random-access file
' into an XML road alignment file, written at the path given in fichPlan. The work runs in three
' passes over records 4 to totinterPlan. Unless aplicaorigen is set, the first pass recomputes
' each element's end point with analiza_recta, analiza_circulo or analiza_clotoide, stores it as
' the next record's start, and checks spiral lengths along the way. The second pass turns the
' records into rows of the table mat, and the third formats each row and prints one XML element
' for it. The geometry helpers and elimina_ceros exchange data through module-level variables
' (pktraz and its siblings, xsal/ysal/azsal, palabra), so each input must be set just before its
' call and each output read just after.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module Modul_rutinas
    ''' <summary>
    ''' numfichmedio must already be open for random access with regismedioplanta records, and
    ''' totinterPlan must hold the number of the last record; the first element is in record 4. The
    ''' output file gets its own number from FreeFile and is closed before the closing message is
    ''' shown through mensaje.
    ''' </summary>
    Public Sub converplan_a_TRIMBLE(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)

        ' A single buffer is shared by every FileGet in the routine. Each read overwrites all of
        ' its fields, so any value needed later is copied into a local variable before the next
        ' read.
        Dim regismedio1 As regismedioplanta
        Dim regisalza As regismedioalza
        Dim i, numelem, totreg, fichsal As Integer
        Dim tipo, tipoant, tipoact, tipopos As Integer
        Dim pk, pkact, pkpos, xx, yy, xact, yact, xpos, ypos As Double
        Dim az, azant, azact, azpos, azfin, azfinant, az1, az2 As Double
        Dim radio, radioant, radioact, radiopos, radioini, radiofin, radioiniabs, radiofinabs As Double
        Dim param, paramant, paramact, parampos As Double
        Dim longi, longiant, longitud, longipos, longcalc, longi1, longi2, long4, long5 As Double
        Dim angulo, perimetro, tol As Double
        Dim xs, ys, azs As Double
        Dim notangente As Boolean
        Dim cad(12) As String
        ' Resized at the start of the second pass before any element is stored, so these initial
        ' bounds never hold data.
        Dim mat(4, 4) As Double
        Dim Cadena, fich, frase1, frase2, frase3, reg, intervalo As String
        Dim cpk, cx, cy, cpkini, cpkfin, cxini, cyini, cxfin, cyfin As String
        Dim clongitud, cradio, cradioini, cradiofin, cazini, cazfin, cangulo As String

        Cadena = ""
        ' These are labels read through leeretiqueta. frase1 is the title of every message box,
        ' frase2 follows the station in spiral-length warnings, and frase3 is the message shown
        ' once the file is closed.
        frase1 = CStr(leeretiqueta("conver_ejes", "frase0"))
        frase3 = CStr(leeretiqueta("conver_ejes", "frase157"))
        frase2 = CStr(leeretiqueta("conver_ejes", "frase109"))
        ' totreg is the number of the last record. Every pass works on records 4 to totreg.
        totreg = totinterPlan
        nomjobtot = fichPlan
        fichsal = FreeFile()
        ' Opening in Output mode replaces any existing file at this path.
        FileOpen(fichsal, nomjobtot, OpenMode.Output)
        fich = Trim(nomjobtot)
        Cadena = ""

        ' First pass: each element is recomputed from its start point, and the computed end is
        ' written into the following record. This keeps every element starting exactly where the
        ' previous one ends.
        If aplicaorigen = False Then
            ' The loop stops at totreg - 1 because each element writes into record i + 1, so
            ' record totreg only receives a start point.
            For i = 4 To totreg - 1
                FileGet(numfichmedio, regismedio1, i)
                pk = regismedio1.ppk
                xx = regismedio1.pxx
                yy = regismedio1.pyy
                az = regismedio1.paz
                radio = regismedio1.pradio
                param = regismedio1.pparam
                longi = regismedio1.plongi
                tipo = regismedio1.ptipo
                ' Element kind 1 is output later as Straight. analiza_recta reads pktraz through
                ' longitraz and leaves the end point in xsal/ysal.
                If tipo = 1 Then
                    pktraz = pk
                    xtraz = xx
                    ytraz = yy
                    aztraz = az
                    longitraz = longi
                    analiza_recta()
                    xs = xsal
                    ys = ysal
                    azs = azsal
                    ' Record i + 1 is reread before FilePut so that only its pxx and pyy change
                    ' and its other fields are written back untouched. Because the loop advances
                    ' in order, the next iteration reads this corrected start.
                    FileGet(numfichmedio, regismedio1, i + 1)
                    regismedio1.pxx = xs
                    regismedio1.pyy = ys
                    FilePut(numfichmedio, regismedio1, i + 1)
                    trazoant = "recta"
                End If
                If tipo = 2 Then
                    pktraz = pk
                    xtraz = xx
                    ytraz = yy
                    aztraz = az
                    longitraz = longi
                    radiotraz = radio
                    analiza_circulo()
                    xs = xsal
                    ys = ysal
                    azs = azsal
                    FileGet(numfichmedio, regismedio1, i + 1)
                    regismedio1.pxx = xs
                    regismedio1.pyy = ys
                    FilePut(numfichmedio, regismedio1, i + 1)
                    trazoant = "arco"
                End If
                ' Element kind 3 is a spiral. Before analiza_clotoide runs, the kinds, radii and
                ' parameters of both neighbours are placed in the module variables, and the length
                ' is checked against parameter²/radius.
                If tipo = 3 Then
                    pktraz = pk
                    xtraz = xx
                    ytraz = yy
                    aztraz = az
                    longitraz = longi
                    radiotraz = radio
                    paramtraz = param
                    ' At the first element there is no previous record, so the element before it
                    ' is assumed to be a straight with zero radius and parameter.
                    If i > 4 Then
                        FileGet(numfichmedio, regismedio1, i - 1)
                        radioanttraz = regismedio1.pradio
                        paramanttraz = regismedio1.pparam
                        If regismedio1.ptipo = 1 Then trazoant = "recta"
                        If regismedio1.ptipo = 2 Then trazoant = "arco"
                        If regismedio1.ptipo = 3 Then trazoant = "clotoide"
                    Else
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If
                    FileGet(numfichmedio, regismedio1, i + 1)
                    radiopostraz = regismedio1.pradio
                    parampostraz = regismedio1.pparam
                    ' When the spiral is the last element before record totreg, the kind of what
                    ' follows is inferred from what precedes it. After a straight it is taken as
                    ' an arc with the spiral's own radius (an entry), and after an arc it is taken
                    ' as a straight (an exit).
                    If i <> totreg - 1 Then
                        If regismedio1.ptipo = 1 Then trazopos = "recta"
                        If regismedio1.ptipo = 2 Then trazopos = "arco"
                        If regismedio1.ptipo = 3 Then trazopos = "clotoide"
                    Else
                        If trazoant = "recta" Then
                            trazopos = "arco"
                            radiopostraz = radio
                            parampostraz = 0
                        End If
                        If trazoant = "arco" Then
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                    End If
                    ' And binds tighter than Or, so this reads: exactly one neighbour is an arc.
                    ' The length must then equal A²/R within 0.01. Example: paramtraz 100 and
                    ' radiotraz 200 give 50, so a stored length of 50.005 passes and 50.02 raises
                    ' a warning naming the station.
                    If trazoant <> "arco" And trazopos = "arco" Or trazoant = "arco" And trazopos <> "arco" Then
                        longcalc = paramtraz ^ 2 / radiotraz
                        If longcalc < 0 Then longcalc *= -1
                        If longcalc - 0.01 > longitraz Or longcalc + 0.01 < longitraz Then
                            mensaje("PK: " & Str(pktraz) & frase2, "A", frase1, respuesta)
                        End If
                    End If
                    ' Between two arcs of the same hand, the spiral covers the difference between
                    ' the full spiral lengths to each radius. Example: A 100, previous radius 100,
                    ' next radius 200 gives longi1 100 and longi2 50, so the stored length must be
                    ' 50 (50 + 50 = 100). Equal radii are not checked.
                    If trazoant = "arco" And trazopos = "arco" Then
                        If radioanttraz > 0 And radiopostraz > 0 Or radioanttraz < 0 And radiopostraz < 0 Then
                            If Math.Abs(radioanttraz) < Math.Abs(radiopostraz) Then
                                longi1 = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                longi2 = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                longcalc = longi2 + longitraz
                                If longcalc - 0.01 > longi1 Or longcalc + 0.01 < longi1 Then
                                    mensaje("PK: " & Str(pktraz) & frase2, "A", frase1, respuesta)
                                End If
                            End If
                            If Math.Abs(radioanttraz) > Math.Abs(radiopostraz) Then
                                longi1 = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                longi2 = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                longcalc = longi1 + longitraz
                                If longcalc - 0.01 > longi2 Or longcalc + 0.01 < longi2 Then
                                    mensaje("PK: " & Str(pktraz) & frase2, "A", frase1, respuesta)
                                End If
                            End If
                        End If
                        ' Arcs of opposite hands fall back to the single-transition check, using
                        ' the spiral's own radius.
                        If radioanttraz > 0 And radiopostraz < 0 Or radioanttraz < 0 And radiopostraz > 0 Then
                            longcalc = paramtraz ^ 2 / Math.Abs(radiotraz)
                            If longcalc - 0.01 > longitraz Or longcalc + 0.01 < longitraz Then
                                mensaje("PK: " & Str(pktraz) & frase2, "A", frase1, respuesta)
                            End If
                        End If
                    End If
                    ' After the checks, a spiral neighbour on the straight side is presented to
                    ' analiza_clotoide as an arc of this spiral's radius with zero parameter.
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
                    analiza_clotoide()
                    xs = xsal
                    ys = ysal
                    azs = azsal
                    FileGet(numfichmedio, regismedio1, i + 1)
                    regismedio1.pxx = xs
                    regismedio1.pyy = ys
                    FilePut(numfichmedio, regismedio1, i + 1)
                    trazoant = "clotoide"
                End If
            Next i
        End If

        ' Second pass: one row of mat per element. Columns: 1 kind, 2 start station, 3 length, 4
        ' start azimuth, 5–6 start x/y, 7 signed radius, 9 kind of the following element, 10 end
        ' station, 11 end azimuth, 12–13 end x/y, 15–16 start/end radius of a spiral, where 0
        ' stands for a straight side.
        ReDim mat(totreg * 3, 16)
        numelem = 0
        ' This pass runs through totreg inclusive. At i = 4 the ant variables are still 0 because
        ' no previous record exists. At i = totreg the pos variables keep the values read during
        ' the previous iteration, which are those of record totreg itself.
        For i = 4 To totreg
            If i > 4 Then
                FileGet(numfichmedio, regismedio1, i - 1)
                longiant = regismedio1.plongi
                radioant = regismedio1.pradio
                paramant = regismedio1.pparam
                azant = regismedio1.paz
                tipoant = regismedio1.ptipo
            End If
            FileGet(numfichmedio, regismedio1, i)
            pkact = regismedio1.ppk
            longitud = regismedio1.plongi
            radioact = regismedio1.pradio
            paramact = regismedio1.pparam
            azact = regismedio1.paz
            xact = regismedio1.pxx
            yact = regismedio1.pyy
            tipoact = regismedio1.ptipo
            If i < totreg Then
                FileGet(numfichmedio, regismedio1, i + 1)
                pkpos = regismedio1.ppk
                longipos = regismedio1.plongi
                radiopos = regismedio1.pradio
                parampos = regismedio1.pparam
                azpos = regismedio1.paz
                xpos = regismedio1.pxx
                ypos = regismedio1.pyy
                tipopos = regismedio1.ptipo
            End If
            ' If the alignment does not open with a straight, a zero-length straight row is
            ' inserted at the first element's start, with start and end equal. The element itself
            ' is then added by the tests below in the same iteration.
            If i = 4 And tipoact <> 1 Then
                numelem = numelem + 1
                mat(numelem, 1) = 1
                mat(numelem, 2) = pkact
                mat(numelem, 3) = 0
                ' Every azimuth stored in mat is multiplied by 0.9. The third pass divides by 0.9
                ' wherever it needs the record's own value back, and writes the scaled value to
                ' the XML.
                mat(numelem, 4) = azact * 0.9
                mat(numelem, 5) = xact
                mat(numelem, 6) = yact
                mat(numelem, 7) = 0
                mat(numelem, 8) = 0
                mat(numelem, 9) = tipopos
                mat(numelem, 10) = pkact
                mat(numelem, 11) = azact * 0.9
                mat(numelem, 12) = xact
                mat(numelem, 13) = yact
            End If
            ' And binds before Or, so this adds a row for every straight, and for a kind-5 record
            ' only when it is the last one. The end values come from the next record, whose start
            ' the first pass set to this element's computed end.
            If tipoact = 1 Or i = totreg And tipoact = 5 Then
                numelem = numelem + 1
                mat(numelem, 1) = 1
                mat(numelem, 2) = pkact
                mat(numelem, 3) = longitud
                mat(numelem, 4) = azact * 0.9
                mat(numelem, 5) = xact
                mat(numelem, 6) = yact
                mat(numelem, 7) = 0
                mat(numelem, 8) = 0
                mat(numelem, 9) = tipopos
                mat(numelem, 10) = pkpos
                mat(numelem, 11) = azpos * 0.9
                mat(numelem, 12) = xpos
                mat(numelem, 13) = ypos
            End If
            ' The arc's radius keeps its sign in column 7. The third pass uses that sign to choose
            ' Left or Right.
            If tipoact = 2 Then
                numelem = numelem + 1
                mat(numelem, 1) = 2
                mat(numelem, 2) = pkact
                mat(numelem, 3) = longitud
                mat(numelem, 4) = azact * 0.9
                mat(numelem, 5) = xact
                mat(numelem, 6) = yact
                mat(numelem, 7) = radioact
                mat(numelem, 8) = 0
                mat(numelem, 9) = tipopos
                mat(numelem, 10) = pkpos
                mat(numelem, 11) = azpos * 0.9
                mat(numelem, 12) = xpos
                mat(numelem, 13) = ypos
            End If
            ' Spiral rows set column 9 to 2 for an entry or 1 for an exit. The third pass prints
            ' EntrySpiral or ExitSpiral from that value, and columns 15–16 hold the radius at each
            ' end.
            If tipoact = 3 Then
                ' This repeats the first pass's inference for a spiral just before the last
                ' record. If the spiral follows another spiral, nothing is changed and the next
                ' record's kind stands.
                If i = totreg - 1 Then
                    If tipoant = 1 Then
                        tipopos = 2
                        radiopos = radioact
                        parampos = 0
                    End If
                    If tipoant = 2 Then
                        tipopos = 1
                        radiopos = 0
                        parampos = 0
                    End If
                End If
                ' Straight, then spiral, then arc: an entry running from a straight side (radius
                ' 0) to the arc's radius.
                If tipoant = 1 And tipoact = 3 And tipopos = 2 Then
                    numelem = numelem + 1
                    mat(numelem, 1) = 3
                    mat(numelem, 2) = pkact
                    mat(numelem, 3) = longitud
                    mat(numelem, 4) = azact * 0.9
                    mat(numelem, 5) = xact
                    mat(numelem, 6) = yact
                    mat(numelem, 7) = radioact
                    mat(numelem, 8) = 0
                    mat(numelem, 15) = 0
                    mat(numelem, 16) = radiopos
                    mat(numelem, 9) = 2
                    mat(numelem, 10) = pkpos
                    mat(numelem, 11) = azpos * 0.9
                    mat(numelem, 12) = xpos
                    mat(numelem, 13) = ypos
                End If
                ' Arc, then spiral, then straight: an exit running from the previous arc's radius
                ' to a straight side.
                If tipoant = 2 And tipoact = 3 And tipopos = 1 Then
                    numelem = numelem + 1
                    mat(numelem, 1) = 3
                    mat(numelem, 2) = pkact
                    mat(numelem, 3) = longitud
                    mat(numelem, 4) = azact * 0.9
                    mat(numelem, 5) = xact
                    mat(numelem, 6) = yact
                    mat(numelem, 7) = radioact
                    mat(numelem, 8) = 0
                    mat(numelem, 15) = radioant
                    mat(numelem, 16) = 0
                    mat(numelem, 9) = 1
                    mat(numelem, 10) = pkpos
                    mat(numelem, 11) = azpos * 0.9
                    mat(numelem, 12) = xpos
                    mat(numelem, 13) = ypos
                End If
                ' Straight, then spiral, then spiral: written as an entry that ends at the next
                ' spiral's radius.
                If tipoant = 1 And tipoact = 3 And tipopos = 3 Then
                    numelem = numelem + 1
                    mat(numelem, 1) = 3
                    mat(numelem, 2) = pkact
                    mat(numelem, 3) = longitud
                    mat(numelem, 4) = azact * 0.9
                    mat(numelem, 5) = xact
                    mat(numelem, 6) = yact
                    mat(numelem, 7) = radioact
                    mat(numelem, 8) = 0
                    mat(numelem, 15) = 0
                    mat(numelem, 16) = radiopos
                    mat(numelem, 9) = 2
                    mat(numelem, 10) = pkpos
                    mat(numelem, 11) = azpos * 0.9
                    mat(numelem, 12) = xpos
                    mat(numelem, 13) = ypos
                End If
                ' Spiral, then spiral, then straight: written as an exit that starts at the
                ' previous spiral's radius and ends at a straight side.
                If tipoant = 3 And tipoact = 3 And tipopos = 1 Then
                    numelem = numelem + 1
                    mat(numelem, 1) = 3
                    mat(numelem, 2) = pkact
                    mat(numelem, 3) = longitud
                    mat(numelem, 4) = azact * 0.9
                    mat(numelem, 5) = xact
                    mat(numelem, 6) = yact
                    mat(numelem, 7) = radioact
                    mat(numelem, 8) = 0
                    mat(numelem, 15) = radioant
                    mat(numelem, 16) = 0
                    mat(numelem, 9) = 1
                    mat(numelem, 10) = pkpos
                    mat(numelem, 11) = azpos * 0.9
                    mat(numelem, 12) = xpos
                    mat(numelem, 13) = ypos
                End If
                ' Arc, then spiral, then spiral: an exit starting at the arc's radius. If the next
                ' spiral turns the same way, this one ends at its own radius; if it turns the
                ' other way, it ends at 0, the point where the curve changes hand.
                If tipoant = 2 And tipoact = 3 And tipopos = 3 Then
                    numelem = numelem + 1
                    mat(numelem, 1) = 3
                    mat(numelem, 2) = pkact
                    mat(numelem, 3) = longitud
                    mat(numelem, 4) = azact * 0.9
                    mat(numelem, 5) = xact
                    mat(numelem, 6) = yact
                    mat(numelem, 7) = radioact
                    mat(numelem, 8) = 0
                    If radioact < 0 And radiopos < 0 Or radioact > 0 And radiopos > 0 Then
                        mat(numelem, 15) = radioant
                        mat(numelem, 16) = radioact
                    End If
                    If radioact < 0 And radiopos > 0 Or radioact > 0 And radiopos < 0 Then
                        mat(numelem, 15) = radioant
                        mat(numelem, 16) = 0
                    End If
                    mat(numelem, 9) = 1
                    mat(numelem, 10) = pkpos
                    mat(numelem, 11) = azpos * 0.9
                    mat(numelem, 12) = xpos
                    mat(numelem, 13) = ypos
                End If
                ' Spiral, then spiral, then arc: an entry ending at the arc's radius. It starts at
                ' its own radius when the previous spiral turns the same way, and at 0 when it
                ' turns the opposite way.
                If tipoant = 3 And tipoact = 3 And tipopos = 2 Then
                    numelem = numelem + 1
                    mat(numelem, 1) = 3
                    mat(numelem, 2) = pkact
                    mat(numelem, 3) = longitud
                    mat(numelem, 4) = azact * 0.9
                    mat(numelem, 5) = xact
                    mat(numelem, 6) = yact
                    mat(numelem, 7) = radioact
                    mat(numelem, 8) = 0
                    If radioant < 0 And radioact < 0 Or radioant > 0 And radioact > 0 Then
                        mat(numelem, 15) = radioact
                        mat(numelem, 16) = radiopos
                    End If
                    If radioant < 0 And radioact > 0 Or radioant > 0 And radioact < 0 Then
                        mat(numelem, 15) = 0
                        mat(numelem, 16) = radiopos
                    End If
                    mat(numelem, 9) = 2
                    mat(numelem, 10) = pkpos
                    mat(numelem, 11) = azpos * 0.9
                    mat(numelem, 12) = xpos
                    mat(numelem, 13) = ypos
                End If
                ' Arc, then spiral, then arc is split by the hands of the two arcs and by the
                ' sizes of their radii.
                If tipoant = 2 And tipoact = 3 And tipopos = 2 Then
                    long4 = Math.Abs(paramact ^ 2 / radioant)
                    long5 = Math.Abs(paramact ^ 2 / radiopos)
                    ' With arcs of opposite hands, the spiral's radius tells which arc it belongs
                    ' to. A match with the previous arc gives an exit to 0, and a match with the
                    ' next arc gives an entry from 0. Continue For keeps the size tests below from
                    ' adding a second row. Example: previous -300, spiral -300, next 200 gives an
                    ' exit turning Left, from radius 300 to none.
                    If radioant < 0 And radiopos > 0 Or radioant > 0 And radiopos < 0 Then
                        If radioant = radioact Then
                            numelem = numelem + 1
                            mat(numelem, 1) = 3
                            mat(numelem, 2) = pkact
                            mat(numelem, 3) = longitud
                            mat(numelem, 4) = azact * 0.9
                            mat(numelem, 5) = xact
                            mat(numelem, 6) = yact
                            mat(numelem, 7) = radioant
                            mat(numelem, 8) = 0
                            mat(numelem, 15) = radioant
                            mat(numelem, 16) = 0
                            mat(numelem, 9) = 1
                            mat(numelem, 10) = pkpos
                            mat(numelem, 11) = azpos * 0.9
                            mat(numelem, 12) = xpos
                            mat(numelem, 13) = ypos
                            Continue For
                        End If
                        If radioact = radiopos Then
                            numelem = numelem + 1
                            mat(numelem, 1) = 3
                            mat(numelem, 2) = pkact
                            mat(numelem, 3) = longitud
                            mat(numelem, 4) = azact * 0.9
                            mat(numelem, 5) = xact
                            mat(numelem, 6) = yact
                            mat(numelem, 7) = radioact
                            mat(numelem, 8) = 0
                            mat(numelem, 15) = 0
                            mat(numelem, 16) = radiopos
                            mat(numelem, 9) = 2
                            mat(numelem, 10) = pkpos
                            mat(numelem, 11) = azpos * 0.9
                            mat(numelem, 12) = xpos
                            mat(numelem, 13) = ypos
                            Continue For
                        End If
                    End If
                    ' Same hand, or a radius matching neither arc: a smaller previous radius gives
                    ' an exit whose radius grows from the previous arc's to the next arc's.
                    ' Example: 100 then 200 gives StartRadius 100 and EndRadius 200. A larger
                    ' previous radius gives an entry instead, and equal sizes add no row for this
                    ' record.
                    If Math.Abs(radioant) < Math.Abs(radiopos) Then
                        numelem = numelem + 1
                        mat(numelem, 1) = 3
                        mat(numelem, 2) = pkact
                        mat(numelem, 3) = longitud
                        mat(numelem, 4) = azact * 0.9
                        mat(numelem, 5) = xact
                        mat(numelem, 6) = yact
                        mat(numelem, 7) = radioant
                        mat(numelem, 8) = 0
                        mat(numelem, 15) = radioant
                        mat(numelem, 16) = radiopos
                        mat(numelem, 9) = 1
                        mat(numelem, 10) = pkpos
                        mat(numelem, 11) = azpos * 0.9
                        mat(numelem, 12) = xpos
                        mat(numelem, 13) = ypos
                    End If
                    If Math.Abs(radioant) > Math.Abs(radiopos) Then
                        numelem = numelem + 1
                        mat(numelem, 1) = 3
                        mat(numelem, 2) = pkact
                        mat(numelem, 3) = longitud
                        mat(numelem, 4) = azact * 0.9
                        mat(numelem, 5) = xact
                        mat(numelem, 6) = yact
                        mat(numelem, 7) = radiopos
                        mat(numelem, 8) = 0
                        mat(numelem, 15) = radioant
                        mat(numelem, 16) = radiopos
                        mat(numelem, 9) = 2
                        mat(numelem, 10) = pkpos
                        mat(numelem, 11) = azpos * 0.9
                        mat(numelem, 12) = xpos
                        mat(numelem, 13) = ypos
                    End If
                End If
            End If
        Next i

        ' Third stage: a fixed header with the road name and a station interval of 10, then the
        ' start point, and then one element per row of mat.
        reg = "<?xml version=""1.0"" encoding=""UTF-8""?>"
        PrintLine(fichsal, reg)
        reg = "<TrimbleRoad version=""4.0"" product=""Trimble Survey Controller"" productVersion=""12.10"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.trimble.com/schema/RoadXML/4_0 http://www.trimble.com/schema/RoadXML/4_0/RoadXMLSchema-4.0.xsd"">"
        PrintLine(fichsal, reg)
        ' halla_solo_nombre receives the plan path, and texto1 is read afterwards as the value of
        ' Name.
        halla_solo_nombre(fichPlan, texto1)
        intervalo = "10"
        reg = "    <Name>" & texto1 & "</Name>"
        PrintLine(fichsal, reg)
        reg = "    <StationInterval>" & intervalo & "</StationInterval>"
        PrintLine(fichsal, reg)
        reg = ""
        PrintLine(fichsal, reg)
        reg = "    <HorizontalAlignment>"
        PrintLine(fichsal, reg)
        ' The start and end stations come from records 4 and totreg. Str always writes a period as
        ' the decimal separator.
        FileGet(numfichmedio, regismedio1, 4)
        pk = regismedio1.ppk
        cpk = Trim(Str(pk))
        reg = "        <StartStation>" & cpk & "</StartStation>"
        PrintLine(fichsal, reg)
        FileGet(numfichmedio, regismedio1, totreg)
        pk = regismedio1.ppk
        cpk = Trim(Str(pk))
        reg = "        <EndStation>" & cpk & "</EndStation>"
        PrintLine(fichsal, reg)
        reg = "        <StartPoint>"
        PrintLine(fichsal, reg)
        reg = "            <KeyinMethod>UserDefinedCoordinates</KeyinMethod>"
        PrintLine(fichsal, reg)
        FileGet(numfichmedio, regismedio1, 4)
        pk = regismedio1.ppk
        xx = regismedio1.pxx
        yy = regismedio1.pyy
        cpk = Trim(Str(pk))
        cx = Trim(Str(xx))
        cy = Trim(Str(yy))
        reg = "            <StartStation>" & cpk & "</StartStation>"
        PrintLine(fichsal, reg)
        reg = ""
        PrintLine(fichsal, reg)
        reg = "            <StartCoordinate>"
        PrintLine(fichsal, reg)
        ' North takes the y value and East takes the x value. Every coordinate written below uses
        ' the same pairing.
        reg = "                <North>" & cy & "</North>"
        PrintLine(fichsal, reg)
        reg = "                <East>" & cx & "</East>"
        PrintLine(fichsal, reg)
        reg = "            </StartCoordinate>"
        PrintLine(fichsal, reg)
        reg = "        </StartPoint>"
        PrintLine(fichsal, reg)

        ' Rows 1 to numelem - 1 are printed. Each row is first copied into the same locals the
        ' second pass used.
        For i = 1 To numelem - 1
            tipo = CInt(mat(i, 1))
            tipopos = CInt(mat(i, 9))
            pkact = mat(i, 2)
            longitud = mat(i, 3)
            azact = mat(i, 4)
            xact = mat(i, 5)
            yact = mat(i, 6)
            radioact = mat(i, 7)
            radioini = mat(i, 15)
            radiofin = mat(i, 16)
            pkpos = mat(i, 10)
            azpos = mat(i, 11)
            xpos = mat(i, 12)
            ypos = mat(i, 13)
            ' The printed radii are magnitudes. The signs stay in radioact, radioini and radiofin,
            ' which choose the Direction and the empty radius elements.
            If radioact > 0 Then radio = radioact Else radio = radioact * -1
            If radioini > 0 Then radioiniabs = radioini Else radioiniabs = radioini * -1
            If radiofin > 0 Then radiofinabs = radiofin Else radiofinabs = radiofin * -1
            ' The arc's central angle in degrees is 360·L/(2πR). Example: R 100 and L 50 give a
            ' perimeter of 628.319 and an angle of about 28.648. Only arcs print angulo.
            If tipo = 2 Then
                perimetro = 2 * pi * radio
                angulo = 360 * longitud / perimetro
            End If
            If tipo = 1 Then azfin = azact
            ' The end azimuth depends on the kind. A straight keeps its start azimuth. An arc's
            ' end azimuth is recomputed with analiza_circulo from the unscaled start and then
            ' rescaled. A spiral takes the next row's start azimuth.
            If tipo = 2 Then
                pktraz = pkact
                xtraz = xact
                ytraz = yact
                aztraz = azact / 0.9
                longitraz = longitud
                radiotraz = radioact
                analiza_circulo()
                xs = xsal
                ys = ysal
                azs = azsal
                azfin = azs * 0.9
            End If
            If tipo = 3 Then azfin = azpos
            ' The first row always counts as tangent. Each later row compares its own start
            ' azimuth with the previous row's end, both unscaled, within 0.02. Example: 100.000
            ' against 100.015 is tangent, while 100.000 against 100.030 prints
            ' TangentialToPrevious false.
            notangente = False
            tol = 0.02
            If i <> 1 Then
                az1 = azact / 0.9
                az2 = azfinant / 0.9
                If az1 - tol < az2 And az1 + tol > az2 Then notangente = False Else notangente = True
            End If
            ' This is stored only after the test so that it holds this row's end azimuth for the
            ' next row.
            azfinant = azfin
            ' Zero-length rows print a zero angle, and a negative angle is printed as positive.
            If longitud = 0 Then angulo = 0
            If angulo < 0 Then angulo *= -1

            ' Each value is formatted with 12 decimals (13 for azimuths) and then passed through
            ' rutpunto before being trimmed.
            cpkini = Format(pkact, "0.000000000000")
            rutpunto(cpkini)
            cpkfin = Format(pkpos, "0.000000000000")
            rutpunto(cpkfin)
            cxini = Format(xact, "0.000000000000")
            rutpunto(cxini)
            cyini = Format(yact, "0.000000000000")
            rutpunto(cyini)
            cxfin = Format(xpos, "0.000000000000")
            rutpunto(cxfin)
            cyfin = Format(ypos, "0.000000000000")
            rutpunto(cyfin)
            clongitud = Format(longitud, "0.000000000000")
            rutpunto(clongitud)
            cradio = Format(radio, "0.000000000000")
            rutpunto(cradio)
            cazini = Format(azact, "0.0000000000000")
            rutpunto(cazini)
            cazfin = Format(azfin, "0.0000000000000")
            rutpunto(cazfin)
            cangulo = Format(angulo, "0.000000000000")
            rutpunto(cangulo)
            cradioini = Format(radioiniabs, "0.000000000000")
            rutpunto(cradioini)
            cradiofin = Format(radiofinabs, "0.000000000000")
            rutpunto(cradiofin)

            ' elimina_ceros works in place on the module variable palabra. Each string is copied
            ' in, processed and copied back before the next one, because every value shares that
            ' one variable.
            palabra = cpkini
            elimina_ceros()
            cpkini = palabra
            palabra = cpkfin
            elimina_ceros()
            cpkfin = palabra
            palabra = cxini
            elimina_ceros()
            cxini = palabra
            palabra = cyini
            elimina_ceros()
            cyini = palabra
            palabra = cxfin
            elimina_ceros()
            cxfin = palabra
            palabra = cyfin
            elimina_ceros()
            cyfin = palabra
            palabra = clongitud
            elimina_ceros()
            clongitud = palabra
            palabra = cradio
            elimina_ceros()
            cradio = palabra
            palabra = cazini
            elimina_ceros()
            cazini = palabra
            palabra = cazfin
            elimina_ceros()
            cazfin = palabra
            palabra = cangulo
            elimina_ceros()
            cangulo = palabra
            palabra = cradioini
            elimina_ceros()
            cradioini = palabra
            palabra = cradiofin
            elimina_ceros()
            cradiofin = palabra

            ' A straight has a constant direction, so its EndAzimuth repeats the start azimuth,
            ' not azfin.
            If tipo = 1 Then
                reg = "        <Straight>"
                PrintLine(fichsal, reg)
                If notangente Then
                    reg = "            <TangentialToPrevious>false</TangentialToPrevious>"
                    PrintLine(fichsal, reg)
                End If
                reg = "            <KeyinMethod>AzimuthAndLength</KeyinMethod>"
                PrintLine(fichsal, reg)
                reg = "            <StartStation>" & cpkini & "</StartStation>"
                PrintLine(fichsal, reg)
                reg = "            <StartAzimuth>" & cazini & "</StartAzimuth>"
                PrintLine(fichsal, reg)
                reg = ""
                PrintLine(fichsal, reg)
                reg = "            <StartCoordinate>"
                PrintLine(fichsal, reg)
                reg = "                <North>" & cyini & "</North>"
                PrintLine(fichsal, reg)
                reg = "                <East>" & cxini & "</East>"
                PrintLine(fichsal, reg)
                reg = "            </StartCoordinate>"
                PrintLine(fichsal, reg)
                reg = "            <Length>" & clongitud & "</Length>"
                PrintLine(fichsal, reg)
                reg = "            <EndStation>" & cpkfin & "</EndStation>"
                PrintLine(fichsal, reg)
                reg = "            <EndAzimuth>" & cazini & "</EndAzimuth>"
                PrintLine(fichsal, reg)
                reg = ""
                PrintLine(fichsal, reg)
                reg = "            <EndCoordinate>"
                PrintLine(fichsal, reg)
                reg = "                <North>" & cyfin & "</North>"
                PrintLine(fichsal, reg)
                reg = "                <East>" & cxfin & "</East>"
                PrintLine(fichsal, reg)
                reg = "            </EndCoordinate>"
                PrintLine(fichsal, reg)
                reg = "        </Straight>"
                PrintLine(fichsal, reg)
            End If
            If tipo = 2 Then
                reg = "        <Arc>"
                PrintLine(fichsal, reg)
                If notangente Then
                    reg = "            <TangentialToPrevious>false</TangentialToPrevious>"
                    PrintLine(fichsal, reg)
                End If
                reg = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                PrintLine(fichsal, reg)
                reg = "            <StartStation>" & cpkini & "</StartStation>"
                PrintLine(fichsal, reg)
                reg = "            <StartAzimuth>" & cazini & "</StartAzimuth>"
                PrintLine(fichsal, reg)
                reg = ""
                PrintLine(fichsal, reg)
                reg = "            <StartCoordinate>"
                PrintLine(fichsal, reg)
                reg = "                <North>" & cyini & "</North>"
                PrintLine(fichsal, reg)
                reg = "                <East>" & cxini & "</East>"
                PrintLine(fichsal, reg)
                reg = "            </StartCoordinate>"
                PrintLine(fichsal, reg)
                ' The arc's Direction comes from the sign of its radius: negative is Left and
                ' positive is Right. A zero radius prints no Direction.
                If radioact < 0 Then
                    reg = "            <Direction>Left</Direction>"
                    PrintLine(fichsal, reg)
                End If
                If radioact > 0 Then
                    reg = "            <Direction>Right</Direction>"
                    PrintLine(fichsal, reg)
                End If
                reg = "            <Length>" & clongitud & "</Length>"
                PrintLine(fichsal, reg)
                reg = "            <Radius>" & cradio & "</Radius>"
                PrintLine(fichsal, reg)
                reg = "            <Angle>" & cangulo & "</Angle>"
                PrintLine(fichsal, reg)
                reg = "            <EndStation>" & cpkfin & "</EndStation>"
                PrintLine(fichsal, reg)
                reg = "            <EndAzimuth>" & cazfin & "</EndAzimuth>"
                PrintLine(fichsal, reg)
                reg = ""
                PrintLine(fichsal, reg)
                reg = "            <EndCoordinate>"
                PrintLine(fichsal, reg)
                reg = "                <North>" & cyfin & "</North>"
                PrintLine(fichsal, reg)
                reg = "                <East>" & cxfin & "</East>"
                PrintLine(fichsal, reg)
                reg = "            </EndCoordinate>"
                PrintLine(fichsal, reg)
                reg = "        </Arc>"
                PrintLine(fichsal, reg)
            End If
            ' Only column 9 values 2 and 1 print anything, as EntrySpiral and ExitSpiral. A spiral
            ' row with any other value produces no element.
            If tipo = 3 Then
                If tipopos = 2 Then
                    reg = "        <EntrySpiral>"
                    PrintLine(fichsal, reg)
                    If notangente Then
                        reg = "            <TangentialToPrevious>false</TangentialToPrevious>"
                        PrintLine(fichsal, reg)
                    End If
                    reg = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                    PrintLine(fichsal, reg)
                    reg = "            <StartStation>" & cpkini & "</StartStation>"
                    PrintLine(fichsal, reg)
                    reg = "            <StartAzimuth>" & cazini & "</StartAzimuth>"
                    PrintLine(fichsal, reg)
                    reg = ""
                    PrintLine(fichsal, reg)
                    reg = "            <StartCoordinate>"
                    PrintLine(fichsal, reg)
                    reg = "                <North>" & cyini & "</North>"
                    PrintLine(fichsal, reg)
                    reg = "                <East>" & cxini & "</East>"
                    PrintLine(fichsal, reg)
                    reg = "            </StartCoordinate>"
                    PrintLine(fichsal, reg)
                    If radioact < 0 Then
                        reg = "            <Direction>Left</Direction>"
                        PrintLine(fichsal, reg)
                    End If
                    If radioact > 0 Then
                        reg = "            <Direction>Right</Direction>"
                        PrintLine(fichsal, reg)
                    End If
                    reg = "            <Length>" & clongitud & "</Length>"
                    PrintLine(fichsal, reg)
                    ' A start radius of 0 marks the straight side of an entry, so the radius is
                    ' printed as an empty element.
                    If radioini = 0 Then
                        reg = "            <StartRadius/>"
                        PrintLine(fichsal, reg)
                    Else
                        reg = "            <StartRadius>" & cradioini & "</StartRadius>"
                        PrintLine(fichsal, reg)
                    End If
                    reg = "            <EndRadius>" & cradiofin & "</EndRadius>"
                    PrintLine(fichsal, reg)
                    reg = "            <EndStation>" & cpkfin & "</EndStation>"
                    PrintLine(fichsal, reg)
                    reg = "            <EndAzimuth>" & cazfin & "</EndAzimuth>"
                    PrintLine(fichsal, reg)
                    reg = ""
                    PrintLine(fichsal, reg)
                    reg = "            <EndCoordinate>"
                    PrintLine(fichsal, reg)
                    reg = "                <North>" & cyfin & "</North>"
                    PrintLine(fichsal, reg)
                    reg = "                <East>" & cxfin & "</East>"
                    PrintLine(fichsal, reg)
                    reg = "            </EndCoordinate>"
                    PrintLine(fichsal, reg)
                    reg = "        </EntrySpiral>"
                    PrintLine(fichsal, reg)
                End If
                If tipopos = 1 Then
                    reg = "        <ExitSpiral>"
                    PrintLine(fichsal, reg)
                    If notangente Then
                        reg = "            <TangentialToPrevious>false</TangentialToPrevious>"
                        PrintLine(fichsal, reg)
                    End If
                    reg = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                    PrintLine(fichsal, reg)
                    reg = "            <StartStation>" & cpkini & "</StartStation>"
                    PrintLine(fichsal, reg)
                    reg = "            <StartAzimuth>" & cazini & "</StartAzimuth>"
                    PrintLine(fichsal, reg)
                    reg = ""
                    PrintLine(fichsal, reg)
                    reg = "            <StartCoordinate>"
                    PrintLine(fichsal, reg)
                    reg = "                <North>" & cyini & "</North>"
                    PrintLine(fichsal, reg)
                    reg = "                <East>" & cxini & "</East>"
                    PrintLine(fichsal, reg)
                    reg = "            </StartCoordinate>"
                    PrintLine(fichsal, reg)
                    If radioact < 0 Then
                        reg = "            <Direction>Left</Direction>"
                        PrintLine(fichsal, reg)
                    End If
                    If radioact > 0 Then
                        reg = "            <Direction>Right</Direction>"
                        PrintLine(fichsal, reg)
                    End If
                    reg = "            <Length>" & clongitud & "</Length>"
                    PrintLine(fichsal, reg)
                    reg = "            <StartRadius>" & cradioini & "</StartRadius>"
                    PrintLine(fichsal, reg)
                    ' For an exit, an end radius of 0 marks the straight side and is printed as an
                    ' empty element.
                    If radiofin = 0 Then
                        reg = "            <EndRadius/>"
                        PrintLine(fichsal, reg)
                    Else
                        reg = "            <EndRadius>" & cradiofin & "</EndRadius>"
                        PrintLine(fichsal, reg)
                    End If
                    reg = "            <EndStation>" & cpkfin & "</EndStation>"
                    PrintLine(fichsal, reg)
                    reg = "            <EndAzimuth>" & cazfin & "</EndAzimuth>"
                    PrintLine(fichsal, reg)
                    reg = ""
                    PrintLine(fichsal, reg)
                    reg = "            <EndCoordinate>"
                    PrintLine(fichsal, reg)
                    reg = "                <North>" & cyfin & "</North>"
                    PrintLine(fichsal, reg)
                    reg = "                <East>" & cxfin & "</East>"
                    PrintLine(fichsal, reg)
                    reg = "            </EndCoordinate>"
                    PrintLine(fichsal, reg)
                    reg = "        </ExitSpiral>"
                    PrintLine(fichsal, reg)
                End If
            End If
        Next i

        reg = "    </HorizontalAlignment>"
        PrintLine(fichsal, reg)
        ' Shrinking mat releases the large element table once the horizontal alignment is written.
        ' The sections after it are printed as empty placeholders.
        ReDim mat(1, 3)
        reg = ""
        PrintLine(fichsal, reg)
        reg = "    <VerticalAlignment>"
        PrintLine(fichsal, reg)
        reg = "        <StartStation/>"
        PrintLine(fichsal, reg)
        reg = "        <EndStation/>"
        PrintLine(fichsal, reg)
        reg = "    </VerticalAlignment>"
        PrintLine(fichsal, reg)
        reg = ""
        PrintLine(fichsal, reg)
        reg = "    <TemplatePositioning/>"
        PrintLine(fichsal, reg)
        reg = ""
        PrintLine(fichsal, reg)
        reg = "    <SuperelevationAndWidening/>"
        PrintLine(fichsal, reg)
        reg = "</TrimbleRoad>"
        PrintLine(fichsal, reg)
        ' The file is closed before the final message so that it is complete on disk by the time
        ' the user sees it.
        FileClose(fichsal)
        mensaje(frase3, "A", frase1, respuesta)

    End Sub
End Module
