' Reads a text file of section data, writes cross-section records to a random-access file and
' computes the grade-line elevation at a station, all through module-level state.
' procesa_listpkseccion scans lines from numfichasc and fills the station string and the left-side
' and right-side type and name strings for one block. ordena_guarda_sec takes the left and right
' point arrays in matsecI and matsecD and writes a header record plus one record per point,
' advancing the shared record counter cuenta. calcula_cota_rasante reads the records in
' numfichmedioalza to set cotaseccion for the station held in pkbus.
Imports System.Math
Imports Data_Convert.Modul_variables
Imports System.Environment

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads lines until end of file or a line holding &lt;/ApplyTemplates&gt;, so each call
    ''' consumes one block. Tag searches ignore case, and each found value is appended to its
    ''' string, which is cleared only here at the start.
    ''' </summary>
    Private Sub procesa_listpkseccion()
        pkstr = ""
        tipoIstr = ""
        nombreIstr = ""
        tipoDstr = ""
        nombreDstr = ""

        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank lines are skipped before any tag test.
                If Trim(lineatxt) = "" Then
                    Continue Do
                End If
            Else
                Exit Do
            End If

            Dim i As Integer

            i = InStr(1, lineatxt, "Station", CompareMethod.Text)

            If Not i = 0 Then
                ' The +8 skips "Station" and the one character after it. In
                ' "<Station>12.5</Station>" the match is at 2, so reading starts at 10, the first
                ' digit, and stops at the next "<" or the end of the line.
                i = i + 8
                Do Until i > Len(lineatxt) OrElse Mid(lineatxt, i, 1) = "<"
                    pkstr = pkstr + Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            Else
                ' A <LeftSide> line must be followed directly by its Type line and then its Name
                ' line, because each is read without checking which tag it holds.
                i = InStr(1, lineatxt, "<LeftSide>", CompareMethod.Text)

                If Not i = 0 Then
                    ' If the file ends here, lineatxt keeps the <LeftSide> line, which holds
                    ' neither Type nor Name, so both left strings stay empty.
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    End If

                    i = InStr(1, lineatxt, "Type", CompareMethod.Text)
                    If Not i = 0 Then
                        ' The +5 skips the four letters of Type and the character after them, so
                        ' in <Type>Cut</Type> reading starts at C.
                        i = i + 5
                        Do Until i > Len(lineatxt) OrElse Mid(lineatxt, i, 1) = "<"
                            tipoIstr = tipoIstr + Mid(lineatxt, i, 1)
                            i = i + 1
                        Loop
                    End If

                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    End If

                    i = InStr(1, lineatxt, "Name", CompareMethod.Text)
                    If Not i = 0 Then
                        i = i + 5
                        Do Until i > Len(lineatxt) OrElse Mid(lineatxt, i, 1) = "<"
                            nombreIstr = nombreIstr + Mid(lineatxt, i, 1)
                            i = i + 1
                        Loop
                    End If
                Else
                    ' Same two-line read as the left side, filling the right-side strings.
                    i = InStr(1, lineatxt, "<RightSide>", CompareMethod.Text)
                    If Not i = 0 Then
                        If Not EOF(numfichasc) Then
                            lineatxt = LineInput(numfichasc)
                        End If

                        i = InStr(1, lineatxt, "Type", CompareMethod.Text)
                        If Not i = 0 Then
                            i = i + 5
                            Do Until i > Len(lineatxt) OrElse Mid(lineatxt, i, 1) = "<"
                                tipoDstr = tipoDstr + Mid(lineatxt, i, 1)
                                i = i + 1
                            Loop
                        End If

                        If Not EOF(numfichasc) Then
                            lineatxt = LineInput(numfichasc)
                        End If

                        i = InStr(1, lineatxt, "Name", CompareMethod.Text)
                        If Not i = 0 Then
                            i = i + 5
                            Do Until i > Len(lineatxt) OrElse Mid(lineatxt, i, 1) = "<"
                                nombreDstr = nombreDstr + Mid(lineatxt, i, 1)
                                i = i + 1
                            Loop
                        End If
                    Else
                        ' Any other line is ignored unless it closes the block.
                        i = InStr(1, lineatxt, "</ApplyTemplates>", CompareMethod.Text)
                        If Not i = 0 Then
                            Exit Do
                        End If
                    End If
                End If
            End If
        Loop
    End Sub

    Private Sub ordena_guarda_sec()
        'ordena secciones de rasante con las de media seccion y las guarda
        cuenta = cuenta + 1
        Dim j, npun, x As Integer
        ' The right side starts at its second point only where its first point is the left side's
        ' first one, written with the offset negated; then that point is counted once. For
        ' example, 4 left and 5 right points that start at the same point give 8.
        If matsecI(1, 1) * -1 = matsecD(1, 1) And matsecI(1, 2) = matsecD(1, 2) And ordenIant > 1 And ordenDant > 1 Then
            x = 2
        Else
            x = 1
        End If
        ' npun counts the point records written below: left plus right, minus one when both sides
        ' have points, plus one when the start point is not shared and both sides have more than
        ' one point. With 4 left, 5 right and no shared start, x is 1 and npun is 9 - 1 + 1 = 9,
        ' matching the 4 + 5 records.
        npun = ordenDant + ordenIant
        If Not ordenDant = 0 And Not ordenIant = 0 Then
            npun = npun - 1
        End If
        If x = 1 And ordenIant > 1 And ordenDant > 1 Then npun = npun + 1
        'guarda el último punto
        regmediosecc.sepk = pkseccionant
        regmediosecc.secota = cotaseccionant
        regmediosecc.senumpun = npun
        ' The header goes to the next record number, and each point record takes the numbers after
        ' it, so cuenta always ends on the last record written.
        FilePut(numfichmediosecc, regmediosecc, cuenta)
        If ordenIant > 1 Then
            ' Left points are written from the highest index down to 1 with their offset negated,
            ' then right points from x up to their highest index.
            For j = ordenIant To 1 Step -1
                cuenta = cuenta + 1
                ' setalud is 1 only on the highest-index point of a side, and only when column 0
                ' of that row is 1.
                If j = ordenIant And matsecI(j, 0) = 1 Then
                    regmediosecc.setalud = 1
                Else
                    regmediosecc.setalud = 0
                End If
                regmediosecc.sedista = matsecI(j, 1) * -1
                regmediosecc.secota = matsecI(j, 2)
                regmediosecc.secodig = matsecIcode(j)
                regmediosecc.senumpun = 0
                FilePut(numfichmediosecc, regmediosecc, cuenta)
            Next
        End If
        If ordenDant > 1 Then
            For j = x To ordenDant
                cuenta = cuenta + 1
                If j = ordenDant And matsecD(j, 0) = 1 Then
                    regmediosecc.setalud = 1
                Else
                    regmediosecc.setalud = 0
                End If
                regmediosecc.sedista = matsecD(j, 1)
                regmediosecc.secota = matsecD(j, 2)
                regmediosecc.secodig = matsecDcode(j)
                regmediosecc.senumpun = 0
                FilePut(numfichmediosecc, regmediosecc, cuenta)
            Next
        End If
        procesadoD = False
        procesadoI = False

    End Sub

    ''' <summary>
    ''' Uses the records from 4 through totmedioalza, each giving a vertex station and elevation,
    ''' entry and exit grades in percent, a curve length and the station range of its stretch. It
    ''' stops at the first record whose range, or whose gap to the next record, holds pkbus. If none
    ''' matches, cotaseccion keeps its earlier value.
    ''' </summary>
    Private Sub calcula_cota_rasante()
        Dim nreg As Integer
        Dim e, f, g, h, i As Double
        Dim k, l, m, n, o, p, q, r, s, t, v As Double
        Dim areglada, regalzm1 As Boolean
        Dim regis3 As regismedioalza
        regis3 = New regismedioalza
        areglada = True
        regalzm1 = False
        ' r and p are the stations of the first and last records the loop reads, bounding the
        ' covered range.
        If Not totmedioalza = 0 Then
            FileGet(numfichmedioalza, regis3, 4)
            r = regis3.apk
        End If
        If Not totmedioalza = 0 Then
            FileGet(numfichmedioalza, regis3, totmedioalza)
            p = regis3.apk
        End If
        If totmedioalza = 0 Then
            cotaseccion = 9999
        Else
            ' Outside that range 9999 is set, but the loop still runs and a matching record would
            ' overwrite it.
            If pkbus < r Or pkbus > p Then
                regalzm1 = True
                If areglada Then
                    cotaseccion = 9999
                Else
                    cotaseccion = 8888
                End If
            End If
            For nreg = 4 To totmedioalza
                FileGet(numfichmedioalza, regis3, nreg)
                n = regis3.apk
                e = regis3.acota
                i = regis3.alongi
                l = regis3.apenentra
                m = regis3.apensale
                s = regis3.apkinitram
                q = regis3.apkfintram
                ' g is nonzero only when the record has a curve length.
                If i = 0 Then
                    g = 0 'pendiente transversal radio a longitud infinita
                Else
                    g = i / (m - l)
                End If
                If s <= pkbus And pkbus <= q Then
                    If s = pkbus And q = pkbus Then
                        cotaseccion = e
                    End If
                    ' Without a curve, the elevation follows the entry grade before the vertex and
                    ' the exit grade after it. With e = 100, l = 2 and n = 1000, pkbus 950 gives
                    ' 100 - 50 × 0.02 = 99.
                    If g = 0 Then
                        If pkbus >= s And pkbus < q Then
                            If pkbus <= n Then
                                cotaseccion = e + (n - pkbus) * (l * (-1) / 100)
                            End If
                            If n < pkbus Then
                                cotaseccion = e + (pkbus - n) * (m / 100)
                            End If
                        End If
                    End If
                    If Not g = 0 Then
                        Dim ejex, cyp, ccerv As Double
                        ' The curve is a parabola measured from s: the tangent rise xp × l/100
                        ' plus xp²/(2h), where h = i/((m - l)/100) is negative for a crest. With e
                        ' = 100, l = 2, m = -2, i = 200, s = 900 and pkbus 1000, h = -5000, cyp =
                        ' 2 and ccerv = -1.
                        xp = pkbus - s
                        cyp = xp * (l / 100)
                        h = i / ((m - l) / 100)
                        ccerv = (xp * xp) / (2 * h)
                        ' ejex steps back from e along the entry grade by half the curve length,
                        ' giving 98 in that example, so the result is 98 + 2 - 1 = 99.
                        ejex = e - (l / 100) * (i / 2) + (v * (i / 2))
                        cotaseccion = ejex + cyp + ccerv
                    End If
                    Exit For
                Else
                    ' Between the end of this stretch and the start of the next, the elevation is
                    ' interpolated linearly between the two vertices. e = 100 at 1000 and f = 110
                    ' at 1500 give k = 0.02 and 104 at pkbus 1200.
                    If nreg < totmedioalza Then
                        FileGet(numfichmedioalza, regis3, nreg + 1)
                        o = regis3.apk
                        f = regis3.acota
                        t = regis3.apkinitram
                        If q <= pkbus And pkbus <= t Then
                            k = (f - e) / (o - n)
                            cotaseccion = e + (k * (pkbus - n))
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
    End Sub

End Class
