Option Explicit On
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Ports
Imports System.IO.IsolatedStorage


Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the tunnel XML in up to three parts chosen on the form: horizontal alignment from
    ''' intermedio2.mpl, vertical alignment from intermedio2.maz, and cross-section templates from
    ''' intermedio2.mtu, with optional rotations. Every part writes to the same output file. A part
    ''' closes the root element and the file only when no later part is selected. Nothing is written
    ''' unless the job name ends in TXL, in any letter case.
    ''' </summary>
    Private Sub sale_acu_tunel()

        ' contador counts how many times the second-output step has run. It is declared at
        ' procedure level, outside every part's block, so its value survives the GoTo 10 jumps
        ' that re-enter the horizontal part. The closing step of each part tests it for 0 to
        ' decide whether to start the "_2" file or to switch the form over to that file.
        Dim contador As Integer = 0
        ' pkinialza and pkfinalza are declared at procedure level because the vertical part sets
        ' them and the section and rotation parts read them later in the same call. As Doubles
        ' they start at 0 on every call.
        Dim pkinialza, pkfinalza As Double

        ' Either the form's check box or the plantacheck flag enables this part. A job name that
        ' trims to empty skips the part entirely, so control moves on to the vertical part without
        ' opening any file.
        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomjob.Text) <> "" Then

            ' The length of registromedio fixes the record size of the random file intermedio.mpl.
            ' The same variable is the buffer for every FilePut and FileGet in this part, so any
            ' field not assigned before a FilePut keeps whatever the last FileGet or assignment
            ' left in it.
            Dim registromedio As New regismedioplanta
            Dim regmedioalza As New regismedioalza
            ' z collects the tokens of one input line. Index 0 is never filled, because numord is
            ' raised before the first store, so the first token lands in z(1).
            Dim z(12) As String
            ' p starts small here. It is re-dimensioned at label 35 once the record count i is
            ' known, to i·3 rows and 16 columns.
            Dim p(4, 4) As Double

            Dim lectura, numpar, linea5, xlin, ylin As String
            Dim acced, i, ii, numlin, codasc As Integer
            Dim lineazz As String
            Dim lineayy As String
            Dim numord, tipt As Integer
            Dim pkact, xact, yact, azact, paramact, radioact, lonact As Double
            Dim azant, paramant, radioant, lonant As Double
            Dim pkpos, xpos, ypos, azpos, parampos, radiopos, lonpos As Double
            Dim tipact, tipant, tippos As Integer
            Dim pkini, pkfin, longi, longitud As Double
            Dim azini, azfin, xini, yini, xfin, yfin, aument As Double
            Dim tipoant, num_elem As Integer
            Dim radioclo1, radioclo2, radioclo3 As Double
            Dim radiovalor, radio2valor, radio3valor, longiva As Double
            Dim xresul, yresul, azresul As Double
            Dim longaux, longaux2, pku, pkn As Double
            Dim zini, zoaux, zresulaux, ziniaux, dif2 As Double
            Dim continor As Boolean
            Dim cadpkini, cadpkfin, cadxini, cadyini, cadxfin, cadyfin As String
            Dim cadlongi, cadradio, cadazini, cadazfin, cadaument, cadradio2, cadradio3 As String

            'apertura archivo intermedio de planta para lectura y archivo de salida
            numfichasc = FreeFile()
            ' intermedio2.mpl is read sequentially with LineInput. The output file is opened next,
            ' so both handles are open together for the whole part.
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            numfichasc2 = FreeFile()
            ' OpenMode.Output creates the job file or empties an existing one. numfichasc2 stays
            ' open after this part so the vertical and section parts can keep appending to the
            ' same XML. Only the part that writes the closing root tag closes it.
            FileOpen(numfichasc2, nomjobtot, OpenMode.Output)

10:         ReDim z(12)
            Dim nomfich As String
            Dim tipoarch As String
            ' The TXL test uses nomjobtot, the full output path, not the nomjob box. On a pass
            ' that re-enters at label 10, nomjobtot still holds the first file's name, so the test
            ' gives the same result as before.
            nomfich = Trim(nomjobtot)

            tipoarch = ""

            ' Only a job name ending in TXL, in any letter case, leads to any output from this
            ' part.
            If UCase(Mid(nomfich, Len(nomfich) - 2, 3)) = "TXL" Then
                tipoarch = "TXL"
            Else

            End If

            ' acced first holds the record length passed to FileOpen. Further down, the same
            ' variable becomes the character position in the tokenizer, so its value here matters
            ' only for the open call.
            acced = Len(registromedio)
            'apertura y creación de archivo auxiliar random para planta
            numfichmedio = FreeFile()
            ' Random mode with record length acced lets FilePut and FileGet address any record by
            ' its number. The chaining stage depends on this to read record ii and then rewrite
            ' record ii+1 in place.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random,
                    OpenAccess.ReadWrite, , acced)

            'introducción pk cabecera
            registromedio.ppk = 9

            ' Record 1 of the random file is a header. Records 2 and 3 stay unused, and data start
            ' at record 4 because i starts at 3 and is raised before each FilePut.
            FilePut(numfichmedio, registromedio, 1)

            i = 3

            'aviso a pantalla de principio de grabación
            numlin = 0 'contador de líneas para detectar líneas iniciales
            ' proceso shows frase79 on colour colorfase2 while records are being formed. Later
            ' stages swap in frase80, frase81 and frase82, and the end of the part blanks the text
            ' and restores colorfase0.
            proceso.Text = frase79
            proceso.BackColor = colorfase2
            If tipoarch = "TXL" Then
                'etapa1: formar registros
11:             lineazz = LineInput(numfichasc)
                ' numlin counts every line read, blank ones included, so the heading test only
                ' ever matches the physical first and second lines of the file.
                numlin = numlin + 1
                ' The first two lines of the file are headings and are skipped.
                If numlin = 1 Or numlin = 2 Or Trim(lineazz) = "" Then

                Else

                    ' lonact briefly holds the line length for the tokenizer. In the table stage
                    ' the same variable is reused to hold element lengths.
                    lonact = Len(lineazz)

                    ' acced now walks the characters of lineazz from position 1. numord counts the
                    ' tokens found so far and starts at 0, so the first token is stored in z(1).
                    acced = 1
                    numord = 0
                    lectura = ""

                    ' This splits the line on spaces, commas and any character below code 33. Runs
                    ' of separators count as one, so an empty field cannot be expressed. Tokens
                    ' fill z(1), z(2) and so on. z is not cleared between lines here, so fields
                    ' beyond the end of a short line keep the previous line's values.
                    Do

                        numpar = Mid(lineazz, acced, 1)
                        ' Asc returns the character code, so control characters such as tabs
                        ' (codes below 33) are treated as separators along with spaces and commas.
                        codasc = Asc(numpar)

                        If numpar = " " Or numpar = "," Or codasc < 33 Then
                            acced = acced + 1
                            If acced > lonact Then Exit Do
                        Else
                            ' numord is raised only when a token starts, in this outer branch. The
                            ' inner GoTo 13 loop continues the same token without passing back
                            ' through here.
                            numord = numord + 1
13:                         numpar = Mid(lineazz, acced, 1)
                            codasc = Asc(numpar)

                            If numpar = " " Or numpar = "," Or codasc < 33 Then
                                ' On reaching a separator, the partial buffer in lectura is
                                ' emptied. Continue Do then returns to the top of the loop, where
                                ' the separator branch skips that character and any separators
                                ' that follow it.
                                lectura = ""
                                Continue Do
                            End If

                            lectura = lectura & numpar
                            ' z(numord) is overwritten with the growing token after each
                            ' character, so when the token ends it already holds the whole text.
                            ' Example: for the line "rec 1000.5", z(2) goes through "1", "10",
                            ' "100" and so on until it holds "1000.5".
                            z(numord) = lectura
                            acced = acced + 1

                            If acced > lonact Then Exit Do
                            ' GoTo 13 reads the next character of the current token directly. This
                            ' skips the outer test, so numord is not raised again in the middle of
                            ' a token.
                            GoTo 13
                        End If
                    Loop

                    pkact = 0
                    xact = 0
                    yact = 0
                    azact = 0
                    radioact = 0
                    paramact = 0

                    For ii = 1 To 6
                        ' rutpunto is applied to z(1) through z(6) only. z(7) and z(8), the radius
                        ' and parameter fields, go to Val without it.
                        rutpunto(z(ii))
                    Next

                    ' tipact defaults to 1, so any first token other than "cir" or "clo" gives a
                    ' straight. The "rec" test below only confirms that same value.
                    tipact = 1

                    If Trim(z(1)) = "rec" Then
                        tipact = 1
                    End If

                    If Trim(z(1)) = "cir" Then
                        tipact = 2
                    End If
                    If Trim(z(1)) = "clo" Then
                        tipact = 3
                    End If

                    ' Field order: type, station, X, Y, azimuth, length, radius, parameter. Any
                    ' type other than "cir" or "clo" counts as a straight.
                    pkact = Val(z(2))
                    xact = Val(z(3))
                    yact = Val(z(4))
                    azact = Val(z(5))
                    longi = Val(z(6))
                    radioact = Val(z(7))
                    paramact = Val(z(8))

                    ' i is raised only for data lines. After the loop, records 4 to i hold one
                    ' element each, and i is the number of the last record written.
                    i = i + 1

                    ' Every field of registromedio is assigned before the FilePut, so a record
                    ' never inherits values from the previous line's record.
                    registromedio.ppk = pkact
                    registromedio.pxx = xact
                    registromedio.pyy = yact
                    registromedio.paz = azact
                    registromedio.pradio = radioact
                    registromedio.pparam = paramact
                    registromedio.plongi = longi
                    registromedio.ptipo = tipact

                    FilePut(numfichmedio, registromedio, i)
                End If

                ' The read loop returns to label 11 until end of file. A file with nothing after
                ' the two headings leaves i at 3, so no data records exist.
                If EOF(numfichasc) = False Then GoTo 11
                'fin etapa 1 formación de registros

                'etapa2: cálculo de coordenadas de cada elemento

                proceso.Text = frase80
                proceso.BackColor = colorfase2


                ' When aplicaorigen is set, the chaining below is skipped and each element keeps
                ' the start coordinates read from the file.
                If aplicaorigen Then
                    GoTo 35
                End If

                ' The progress bar is configured only when at least one data record exists. Its
                ' Value then tracks ii, which starts at 4.
                If i > 3 Then
                    progreso1.Minimum = 0
                    progreso1.Maximum = i - 1
                    progreso1.Value = 0
                End If

                ' This loop chains the elements together. Each analiza_* call gives the end point
                ' of record ii, and that point is stored in the X and Y of record ii+1. So every
                ' element after the first starts exactly where the previous one ended, and the
                ' coordinates read from the file are replaced. Record i is the final point and
                ' only receives coordinates. Stations, azimuths and lengths stay as read.
                For ii = 4 To (i - 1)

                    progreso1.Value = ii
                    ' Record ii is read fresh on each pass, because the previous pass may have
                    ' just rewritten its X and Y with the chained end point.
                    FileGet(numfichmedio, registromedio, ii)

                    pkact = registromedio.ppk
                    xact = registromedio.pxx
                    yact = registromedio.pyy
                    azact = registromedio.paz
                    radioact = registromedio.pradio
                    paramact = registromedio.pparam
                    longi = registromedio.plongi
                    tipact = registromedio.ptipo


                    ' analiza_recta takes its inputs through the shared fields pktraz, xtraz,
                    ' ytraz, aztraz and longitraz, and returns its result through xsal, ysal and
                    ' azsal. The assignments must therefore come before the call and the reads
                    ' after it.
                    If tipact = 1 Then
                        pktraz = pkact
                        xtraz = xact
                        ytraz = yact
                        aztraz = azact
                        longitraz = longi
                        analiza_recta()
                        xresul = xsal
                        yresul = ysal
                        azresul = azsal
                        ' Record ii+1 is read before it is changed. That way only its X and Y are
                        ' replaced, and its station, azimuth, type and other fields are written
                        ' back unchanged.
                        FileGet(numfichmedio, registromedio, ii + 1)
                        registromedio.pxx = xresul
                        registromedio.pyy = yresul
                        FilePut(numfichmedio, registromedio, ii + 1)
                        ' trazoant is a shared field. For a later spiral it is set again from the
                        ' record before that spiral, so this value only lasts until then.
                        trazoant = "recta"
                    End If

                    If tipact = 2 Then
                        pktraz = pkact
                        xtraz = xact
                        ytraz = yact
                        aztraz = azact
                        longitraz = longi
                        ' The arc also passes radiotraz with its sign, which carries the turning
                        ' side into analiza_circulo.
                        radiotraz = radioact
                        analiza_circulo()
                        xresul = xsal
                        yresul = ysal
                        azresul = azsal
                        FileGet(numfichmedio, registromedio, ii + 1)
                        registromedio.pxx = xresul
                        registromedio.pyy = yresul
                        FilePut(numfichmedio, registromedio, ii + 1)
                        trazoant = "arco"
                    End If

                    If tipact = 3 Then
                        pktraz = pkact
                        xtraz = xact
                        ytraz = yact
                        aztraz = azact
                        longitraz = longi
                        radiotraz = radioact
                        paramtraz = paramact
                        ' For the first element (ii = 4) there is no earlier data record. The
                        ' previous element is therefore taken to be a straight with zero radius
                        ' and zero parameter.
                        If ii > 4 Then

                            FileGet(numfichmedio, registromedio, ii - 1)
                            radioanttraz = registromedio.pradio
                            paramanttraz = registromedio.pparam
                            If registromedio.ptipo = 1 Then
                                trazoant = "recta"
                            End If
                            If registromedio.ptipo = 2 Then
                                trazoant = "arco"
                            End If
                            If registromedio.ptipo = 3 Then
                                trazoant = "clotoide"
                            End If
                        Else
                            trazoant = "recta"
                            radioanttraz = 0
                            paramanttraz = 0
                        End If

                        ' Record ii+1 always exists here because the loop stops at i−1. Every
                        ' element, including a spiral, therefore has a following record to read.
                        FileGet(numfichmedio, registromedio, ii + 1)
                        radiopostraz = registromedio.pradio
                        parampostraz = registromedio.pparam
                        If registromedio.ptipo = 1 Then
                            trazopos = "recta"
                        End If
                        If registromedio.ptipo = 2 Then
                            trazopos = "arco"
                        End If
                        If registromedio.ptipo = 3 Then
                            trazopos = "clotoide"
                        End If

                        ' And binds more tightly than Or, so the test reads as: exactly one of the
                        ' two neighbours is an arc. This covers a spiral lying between a straight
                        ' or another spiral and an arc, in either order.
                        If trazoant <> "arco" And trazopos = "arco" Or trazoant = "arco" And trazopos <> "arco" Then


                            ' A clothoid with parameter A reaching radius R has length A²/R. A
                            ' spiral between a straight and an arc must have that length within
                            ' 0.01. Example: A = 100 and R = 500 give 20, so a stored length of
                            ' 20.02 raises the frase109 warning at that station. The sign of the
                            ' radius only gives the turning side, so its absolute value is used.
                            longitud = (paramtraz ^ 2 / radiotraz)
                            If longitud < 0 Then
                                longitud = longitud * -1
                            End If

                            If longitud - 0.01 > longitraz Or longitud + 0.01 <
                               longitraz Then

                                ' The check only raises a warning. The end coordinates below are
                                ' computed whether or not the length matches.
                                mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                            End If
                        End If

                        If trazoant = "arco" And trazopos = "arco" Then

                            ' Equal signs mean both arcs turn the same way; opposite signs are
                            ' handled further down. A zero radius on either side matches neither
                            ' branch, so no length check runs for that spiral.
                            If (radioanttraz > 0 And radiopostraz > 0) Or (radioanttraz < 0 And radiopostraz < 0) Then


                                ' Between two arcs turning the same way, the spiral is the stretch
                                ' of one clothoid between radius R1 and radius R2. Its length is
                                ' therefore A²/R_small − A²/R_large. Example: A = 100 with radii
                                ' 200 and 500 gives 50 and 20, so the length must be 30 ± 0.01.
                                ' The test is written as: shorter partial length plus element
                                ' length equals the longer partial length.
                                If Math.Abs(radioanttraz) < Math.Abs(radiopostraz) Then
                                    longaux = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                    longaux2 = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                    longitud = (longaux2) + longitraz
                                    If longitud - 0.01 > longaux Or longitud + 0.01 < longaux Then

                                        mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                    End If
                                End If

                                ' This is the mirror case, with the larger radius first. The rule
                                ' is the same, with the two partial lengths swapped.
                                If Math.Abs(radioanttraz) > Math.Abs(radiopostraz) Then
                                    longaux = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                    longaux2 = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                    longitud = (longaux) + longitraz
                                    If longitud - 0.01 > longaux2 Or longitud + 0.01 < longaux2 Then

                                        mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                    End If
                                End If

                            End If

                            ' Arcs turning opposite ways meet through the straight direction. The
                            ' check therefore uses the spiral's own radius: A²/|R| must equal the
                            ' stored length.
                            If (radioanttraz > 0 And radiopostraz < 0) Or (radioanttraz < 0 And radiopostraz > 0) Then

                                ' radiotraz is the spiral record's own radius. Its absolute value
                                ' is used, so a left-hand spiral with a negative radius still
                                ' gives a positive length to compare.
                                longitud = (paramtraz ^ 2 / Math.Abs(radiotraz))
                                If longitud - 0.01 > longitraz Or longitud + 0.01 <
                                   longitraz Then

                                    mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                End If
                            End If
                        End If

                        ' For the coordinate calculation only, a straight followed by two spirals
                        ' is treated as entering an arc with this spiral's own radius and no
                        ' parameter. The override comes after the checks above, so the warnings
                        ' still see the real neighbour.
                        If trazoant = "recta" And trazopos = "clotoide" Then

                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0

                        End If

                        ' This is the mirror case: a spiral after a spiral, ending on a straight,
                        ' is computed as leaving an arc with this spiral's own radius.
                        If trazoant = "clotoide" And trazopos = "recta" Then

                            trazoant = "arco"
                            radioanttraz = radiotraz
                            paramanttraz = 0

                        End If


                        ' analiza_clotoide reads the element fields set above together with
                        ' trazoant, trazopos, radioanttraz, paramanttraz, radiopostraz and
                        ' parampostraz, after any override. It returns the end point through xsal
                        ' and ysal, which are copied into the next record exactly as for straights
                        ' and arcs.
                        analiza_clotoide()

                        xresul = xsal
                        yresul = ysal
                        azresul = azsal
                        FileGet(numfichmedio, registromedio, ii + 1)
                        registromedio.pxx = xresul
                        registromedio.pyy = yresul
                        FilePut(numfichmedio, registromedio, ii + 1)
                        trazoant = "clotoide"

                    End If
                Next

                '----------------------------------------------------------
                '----------------------------------------------------------

                'formación de la tabla de elementos

35:             ReDim p(i * 3, 16)
                ' The table stage is reached either after chaining or directly through the GoTo 35
                ' jump. In the second case, the X and Y in each record are still the values read
                ' from the file.
                proceso.Text = frase81
                proceso.BackColor = colorfase2
                ' p holds one row per output element. Columns:
                num_elem = 0
                ' Columns of p: 1 element type (1 straight, 2 arc, 3 spiral); 2 start station; 3
                ' length; 4 start azimuth scaled by 0.9; 5 and 6 start X and Y; 7 radius, whose
                ' sign gives the side; 8 always 0; 9 the spiral kind read by the output loop (2
                ' entry, 1 exit); 10 to 13 end station, scaled azimuth, X and Y, taken from the
                ' next record; 15 and 16 the spiral's start and end radii. Column 14 is never set,
                ' and ReDim leaves unset cells at 0.
                For ii = 4 To i


                    ' Record 3 is never written, so previous-element values are loaded only from
                    ' the second element on.
                    If ii > 4 Then
                        ' The previous element's length, radius, parameter, azimuth and type
                        ' matter only for spirals, where tipant and radioant decide which case
                        ' applies and which start radius is stored.
                        FileGet(numfichmedio, registromedio, ii - 1)
                        lonant = registromedio.plongi
                        radioant = registromedio.pradio
                        paramant = registromedio.pparam
                        azant = registromedio.paz
                        tipant = registromedio.ptipo
                    End If

                    FileGet(numfichmedio, registromedio, ii)
                    pkact = registromedio.ppk
                    lonact = registromedio.plongi
                    radioact = registromedio.pradio
                    paramact = registromedio.pparam
                    azact = registromedio.paz
                    xact = registromedio.pxx
                    yact = registromedio.pyy
                    tipact = registromedio.ptipo

                    ' For the last record (ii = i) the following-element values are not reloaded.
                    ' They keep those read for record i−1.
                    If ii < i Then
                        ' Each row's end values are the following record's start values. After
                        ' chaining, these equal the computed end point of the current element.
                        FileGet(numfichmedio, registromedio, ii + 1)
                        pkpos = registromedio.ppk
                        lonpos = registromedio.plongi
                        radiopos = registromedio.pradio
                        parampos = registromedio.pparam
                        azpos = registromedio.paz
                        xpos = registromedio.pxx
                        ypos = registromedio.pyy
                        tippos = registromedio.ptipo
                    End If

                    'CASO A INICIO
                    If ii = 4 And tipact <> 1 Then
                        ' When the first element is not a straight, a zero-length straight is
                        ' added first, with start and end at the first station and point. The
                        ' output therefore always begins with a straight, and this row later gets
                        ' Angle 0 because its length is 0.
                        num_elem = num_elem + 1
                        p(num_elem, 1) = 1
                        p(num_elem, 2) = pkact
                        p(num_elem, 3) = 0
                        ' Azimuths are stored multiplied by 0.9, which maps a 400-unit full circle
                        ' onto 360 units. The arc Angle computed later from 360·L/(2πR) uses the
                        ' same 360 units. Example: 100 is stored as 90. The output loop divides by
                        ' 0.9 again before calling analiza_circulo.
                        p(num_elem, 4) = azact * 0.9
                        p(num_elem, 5) = xact
                        p(num_elem, 6) = yact
                        p(num_elem, 7) = 0
                        p(num_elem, 8) = 0
                        ' For straights and arcs, column 9 copies the next element's type. The
                        ' output loop reads column 9 only for spirals, so here it does not change
                        ' what is written.
                        p(num_elem, 9) = tippos

                        p(num_elem, 10) = pkact
                        p(num_elem, 11) = azact * 0.9
                        p(num_elem, 12) = xact
                        p(num_elem, 13) = yact
                    End If

                    If tipact = 1 Then
                        ' A straight row has radius 0 and no spiral radii. Its end azimuth is
                        ' taken from the next record, but the output writes the start azimuth at
                        ' both ends.
                        num_elem = num_elem + 1
                        p(num_elem, 1) = 1
                        p(num_elem, 2) = pkact
                        p(num_elem, 3) = lonact
                        p(num_elem, 4) = azact * 0.9
                        p(num_elem, 5) = xact
                        p(num_elem, 6) = yact
                        p(num_elem, 7) = 0
                        p(num_elem, 8) = 0
                        p(num_elem, 9) = tippos

                        p(num_elem, 10) = pkpos
                        p(num_elem, 11) = azpos * 0.9
                        p(num_elem, 12) = xpos
                        p(num_elem, 13) = ypos

                    End If

                    If tipact = 2 Then
                        ' An arc row keeps the signed radius in column 7. The output loop takes
                        ' its magnitude for Radius and its sign for Direction.
                        num_elem = num_elem + 1
                        p(num_elem, 1) = 2
                        p(num_elem, 2) = pkact
                        p(num_elem, 3) = lonact
                        p(num_elem, 4) = azact * 0.9
                        p(num_elem, 5) = xact
                        p(num_elem, 6) = yact
                        p(num_elem, 7) = radioact
                        p(num_elem, 8) = 0
                        p(num_elem, 9) = tippos

                        p(num_elem, 10) = pkpos
                        p(num_elem, 11) = azpos * 0.9
                        p(num_elem, 12) = xpos
                        p(num_elem, 13) = ypos
                    End If

                    If tipact = 3 Then
                        ' caso espiral de recta a arco


                        If tipant = 1 And tipact = 3 And tippos = 2 Then

                            ' Entry spiral from a straight to an arc: it starts at radius 0 and
                            ' ends at the next arc's radius. Example: a straight, then a spiral,
                            ' then an arc of radius −300 give column 15 = 0, column 16 = −300 and
                            ' column 9 = 2, so the output writes an EntrySpiral with an empty
                            ' StartRadius.
                            num_elem = num_elem + 1
                            p(num_elem, 1) = 3
                            p(num_elem, 2) = pkact
                            p(num_elem, 3) = lonact
                            p(num_elem, 4) = azact * 0.9
                            p(num_elem, 5) = xact
                            p(num_elem, 6) = yact
                            p(num_elem, 7) = radioact
                            p(num_elem, 8) = 0
                            p(num_elem, 15) = 0
                            p(num_elem, 16) = radiopos

                            p(num_elem, 9) = 2
                            p(num_elem, 10) = pkpos
                            p(num_elem, 11) = azpos * 0.9
                            p(num_elem, 12) = xpos
                            p(num_elem, 13) = ypos

                        End If

                        ' caso espiral de arco a recta
                        If tipant = 2 And tipact = 3 And tippos = 1 Then

                            ' Exit spiral from an arc to a straight: it starts at the previous
                            ' arc's radius and ends at 0. Column 9 = 1 makes the output write
                            ' ExitSpiral, and the zero end radius becomes an empty EndRadius.
                            num_elem = num_elem + 1
                            p(num_elem, 1) = 3
                            p(num_elem, 2) = pkact
                            p(num_elem, 3) = lonact
                            p(num_elem, 4) = azact * 0.9
                            p(num_elem, 5) = xact
                            p(num_elem, 6) = yact
                            p(num_elem, 7) = radioact
                            p(num_elem, 8) = 0
                            p(num_elem, 15) = radioant
                            p(num_elem, 16) = 0

                            p(num_elem, 9) = 1
                            p(num_elem, 10) = pkpos
                            p(num_elem, 11) = azpos * 0.9
                            p(num_elem, 12) = xpos
                            p(num_elem, 13) = ypos

                        End If

                        ' caso espiral de recta a clotoide


                        If tipant = 1 And tipact = 3 And tippos = 3 Then

                            ' From a straight into another spiral: the start radius is 0 and the
                            ' end radius is the radius field of the next spiral record. The row is
                            ' written as an entry spiral.
                            num_elem = num_elem + 1
                            p(num_elem, 1) = 3
                            p(num_elem, 2) = pkact
                            p(num_elem, 3) = lonact
                            p(num_elem, 4) = azact * 0.9
                            p(num_elem, 5) = xact
                            p(num_elem, 6) = yact
                            p(num_elem, 7) = radioact
                            p(num_elem, 8) = 0
                            p(num_elem, 15) = 0
                            p(num_elem, 16) = radiopos

                            p(num_elem, 9) = 2
                            p(num_elem, 10) = pkpos
                            p(num_elem, 11) = azpos * 0.9
                            p(num_elem, 12) = xpos
                            p(num_elem, 13) = ypos

                        End If

                        ' caso espiral de clotoide a recta
                        If tipant = 3 And tipact = 3 And tippos = 1 Then

                            ' From a spiral to a straight: the start radius is the previous spiral
                            ' record's radius and the end radius is 0. The row is written as an
                            ' exit spiral.
                            num_elem = num_elem + 1
                            p(num_elem, 1) = 3
                            p(num_elem, 2) = pkact
                            p(num_elem, 3) = lonact
                            p(num_elem, 4) = azact * 0.9
                            p(num_elem, 5) = xact
                            p(num_elem, 6) = yact
                            p(num_elem, 7) = radioact
                            p(num_elem, 8) = 0
                            p(num_elem, 15) = radioant
                            p(num_elem, 16) = 0

                            p(num_elem, 9) = 1
                            p(num_elem, 10) = pkpos
                            p(num_elem, 11) = azpos * 0.9
                            p(num_elem, 12) = xpos
                            p(num_elem, 13) = ypos

                        End If

                        'caso espiral de arco a clotoide
                        If tipant = 2 And tipact = 3 And tippos = 3 Then
                            ' From an arc into another spiral: the row is written as an exit
                            ' spiral (column 9 = 1) that starts at the previous arc's radius.
                            num_elem = num_elem + 1
                            p(num_elem, 1) = 3
                            p(num_elem, 2) = pkact
                            p(num_elem, 3) = lonact
                            p(num_elem, 4) = azact * 0.9
                            p(num_elem, 5) = xact
                            p(num_elem, 6) = yact
                            p(num_elem, 7) = radioact
                            p(num_elem, 8) = 0

                            ' The signs of this spiral and the next one decide the end radius.
                            ' With the same sign the curve stays on one side, so it ends at this
                            ' record's own radius. With opposite signs it ends at 0, where the
                            ' turning side changes. If either radius is 0, neither test holds and
                            ' columns 15 and 16 stay 0.
                            If radioact < 0 And radiopos < 0 Or radioact > 0 And radiopos > 0 Then


                                p(num_elem, 15) = radioant
                                p(num_elem, 16) = radioact

                            End If


                            If radioact < 0 And radiopos > 0 Or radioact > 0 And radiopos < 0 Then

                                p(num_elem, 15) = radioant
                                p(num_elem, 16) = 0

                            End If

                            p(num_elem, 9) = 1
                            p(num_elem, 10) = pkpos
                            p(num_elem, 11) = azpos * 0.9
                            p(num_elem, 12) = xpos
                            p(num_elem, 13) = ypos

                        End If

                        ' caso espiral de clotoide a arco
                        If tipant = 3 And tipact = 3 And tippos = 2 Then
                            ' From a spiral into an arc: the row is written as an entry spiral
                            ' (column 9 = 2) that ends at the next arc's radius.
                            num_elem = num_elem + 1
                            p(num_elem, 1) = 3
                            p(num_elem, 2) = pkact
                            p(num_elem, 3) = lonact
                            p(num_elem, 4) = azact * 0.9
                            p(num_elem, 5) = xact
                            p(num_elem, 6) = yact
                            p(num_elem, 7) = radioact
                            p(num_elem, 8) = 0

                            ' The same sign for the previous spiral and this one means the curve
                            ' keeps turning one way, so the start radius is this record's radius.
                            ' Opposite signs start from 0. A zero radius on either side leaves
                            ' both columns 15 and 16 at 0.
                            If radioant < 0 And radioact < 0 Or radioant > 0 And radioact > 0 Then


                                p(num_elem, 15) = radioact
                                p(num_elem, 16) = radiopos

                            End If


                            If radioant < 0 And radioact > 0 Or radioant > 0 And radioact < 0 Then

                                p(num_elem, 15) = 0
                                p(num_elem, 16) = radiopos

                            End If

                            p(num_elem, 9) = 2
                            p(num_elem, 10) = pkpos
                            p(num_elem, 11) = azpos * 0.9
                            p(num_elem, 12) = xpos
                            p(num_elem, 13) = ypos

                        End If

                        'caso espiral arco-arco

                        If tipant = 2 And tipact = 3 And tippos = 2 Then
                            pku = Math.Abs(paramact ^ 2 / radioant)
                            pkn = Math.Abs(paramact ^ 2 / radiopos)

                            ' Arcs turning opposite ways: the spiral record's own radius shows
                            ' which half of the reversal it is. If it equals the previous arc's
                            ' radius, it runs from that radius to 0 as an exit spiral. If it
                            ' equals the next arc's radius, it runs from 0 to that radius as an
                            ' entry spiral. GoTo 41 then skips the magnitude cases below.
                            If (radioant < 0 And radiopos > 0) Or (radioant > 0 And radiopos <
                               0) Then

                                ' The comparison is exact, between Doubles parsed from text. The
                                ' spiral record's radius must therefore be typed identically to a
                                ' neighbour's radius to select one of these two cases. If neither
                                ' equality holds, control falls through to the magnitude cases
                                ' below.
                                If radioant = radioact Then
                                    ' caso a realizar espiral radioant a 0
                                    num_elem = num_elem + 1
                                    p(num_elem, 1) = 3
                                    p(num_elem, 2) = pkact
                                    p(num_elem, 3) = lonact
                                    p(num_elem, 4) = azact * 0.9
                                    p(num_elem, 5) = xact
                                    p(num_elem, 6) = yact
                                    p(num_elem, 7) = radioant
                                    p(num_elem, 8) = 0

                                    p(num_elem, 15) = radioant
                                    p(num_elem, 16) = 0
                                    p(num_elem, 9) = 1

                                    p(num_elem, 10) = pkpos
                                    p(num_elem, 11) = azpos * 0.9
                                    p(num_elem, 12) = xpos
                                    p(num_elem, 13) = ypos
                                    GoTo 41
                                End If

                                If radioact = radiopos Then
                                    ' caso a realizar espiral de 0 a radiopos
                                    num_elem = num_elem + 1
                                    p(num_elem, 1) = 3
                                    p(num_elem, 2) = pkact
                                    p(num_elem, 3) = lonact
                                    p(num_elem, 4) = azact * 0.9
                                    p(num_elem, 5) = xact
                                    p(num_elem, 6) = yact
                                    p(num_elem, 7) = radioact
                                    p(num_elem, 8) = 0

                                    p(num_elem, 15) = 0
                                    p(num_elem, 16) = radiopos
                                    p(num_elem, 9) = 2

                                    p(num_elem, 10) = pkpos
                                    p(num_elem, 11) = azpos * 0.9
                                    p(num_elem, 12) = xpos
                                    p(num_elem, 13) = ypos
                                    GoTo 41
                                End If

                            End If


                            ' caso radioant menor que radiopos
                            If Math.Abs(radioant) < Math.Abs(radiopos) Then
                                ' Reached for arcs on the same side, and for opposite sides when
                                ' neither equality matched. With the smaller previous radius, the
                                ' spiral is stored as an exit spiral (column 9 = 1), and column 7
                                ' takes the previous radius for the Direction. Example: radii 200
                                ' then 500 give column 15 = 200 and column 16 = 500.
                                num_elem = num_elem + 1
                                p(num_elem, 1) = 3
                                p(num_elem, 2) = pkact
                                p(num_elem, 3) = lonact
                                p(num_elem, 4) = azact * 0.9
                                p(num_elem, 5) = xact
                                p(num_elem, 6) = yact
                                p(num_elem, 7) = radioant
                                p(num_elem, 8) = 0

                                p(num_elem, 15) = radioant
                                p(num_elem, 16) = radiopos
                                p(num_elem, 9) = 1

                                p(num_elem, 10) = pkpos
                                p(num_elem, 11) = azpos * 0.9
                                p(num_elem, 12) = xpos
                                p(num_elem, 13) = ypos
                            End If

                            ' caso radioant mayor que radiopos
                            If Math.Abs(radioant) > Math.Abs(radiopos) Then
                                ' With the larger radius first, the spiral is stored as an entry
                                ' spiral (column 9 = 2), and column 7 takes the next radius. When
                                ' the two magnitudes are equal, neither case applies and no row is
                                ' added for this spiral.
                                num_elem = num_elem + 1
                                p(num_elem, 1) = 3
                                p(num_elem, 2) = pkact
                                p(num_elem, 3) = lonact
                                p(num_elem, 4) = azact * 0.9
                                p(num_elem, 5) = xact
                                p(num_elem, 6) = yact
                                p(num_elem, 7) = radiopos
                                p(num_elem, 8) = 0

                                p(num_elem, 15) = radioant
                                p(num_elem, 16) = radiopos
                                p(num_elem, 9) = 2

                                p(num_elem, 10) = pkpos
                                p(num_elem, 11) = azpos * 0.9
                                p(num_elem, 12) = xpos
                                p(num_elem, 13) = ypos
                            End If
41:
                        End If
                    End If

                Next
                proceso.Text = frase82
                proceso.BackColor = colorfase2
                ' verplanta3, and graficplan3 when this part was selected, are enabled only after
                ' the element table exists.
                verplanta3.Enabled = True

                If Checkplanta.Checked = True Or plantacheck = True Then
                    graficplan3.Enabled = True
                End If

                ' The XML declaration and root element are written once, at the start of the
                ' horizontal part. The vertical part writes them itself only when this part is not
                ' selected.
                lineazz = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + " encoding=" + Chr(34) + "UTF-8" + Chr(34) + "?>"
                PrintLine(numfichasc2, lineazz)
                lineazz = "<TrimbleTunnel version=" + Chr(34) + "4.0" + Chr(34) + " product=" + Chr(34) + "Trimble Survey Controller" + Chr(34) + " productVersion=" + Chr(34) + "12.22" + Chr(34) + " xmlns:xsi=" + Chr(34) + "http://www.w3.org/2001/XMLSchema-instance" + Chr(34) + " xsi:schemaLocation=" + Chr(34) + "http://www.trimble.com/schema/TunnelXML/5_0 http://www.trimble.com/schema/TunnelXML/5_0/TunnelXMLSchema-5.0.xsd" + Chr(34) + ">"
                PrintLine(numfichasc2, lineazz)
                ' nomantmenu is set from the nomjob box before halla_solo_nom2 is called, and
                ' solonom is read after the call. The Name element is then built from solonom.
                nomantmenu = nomjob.Text
                halla_solo_nom2()
                ' Name drops the last four characters of solonom, so "tunel1.txl" gives "tunel1".
                texto1 = Mid(solonom, 1, Len(solonom) - 4)

                lineayy = "    <Name>" & texto1 & "</Name>"
                PrintLine(numfichasc2, lineayy)

                ' The StationInterval text is copied from the intervalopk box after trimming,
                ' without any conversion or range check.
                lineayy = "    <StationInterval>" & Trim(intervalopk.Text) & "</StationInterval>"
                PrintLine(numfichasc2, lineayy)

                lineazz = ""
                PrintLine(numfichasc2, lineazz)

                lineayy = "    <HorizontalAlignment>"
                PrintLine(numfichasc2, lineayy)
                ' The alignment StartStation comes from record 4, whose station is the first
                ' element's station.
                FileGet(numfichmedio, registromedio, 4)
                pkact = registromedio.ppk

                ' Str always uses a period as the decimal separator and puts a leading space
                ' before non-negative numbers, which Trim removes.
                linea5 = Trim(Str(pkact))

                lineayy = "        <StartStation>" & linea5 & "</StartStation>"
                PrintLine(numfichasc2, lineayy)

                ' EndStation comes from record i, the last point read. StartStation and StartPoint
                ' come from record 4, the first element.
                FileGet(numfichmedio, registromedio, i)
                pkact = registromedio.ppk

                linea5 = Trim(Str(pkact))

                lineayy = "        <EndStation>" & linea5 & "</EndStation>"
                PrintLine(numfichasc2, lineayy)

                lineayy = "        <StartPoint>"
                PrintLine(numfichasc2, lineayy)

                lineayy = "            <KeyinMethod>UserDefinedCoordinates</KeyinMethod>"
                PrintLine(numfichasc2, lineayy)

                ' Record 4 is read again because the previous FileGet loaded record i.
                FileGet(numfichmedio, registromedio, 4)
                pkact = registromedio.ppk
                xact = registromedio.pxx
                yact = registromedio.pyy

                linea5 = Trim(Str(pkact))
                xlin = Trim(Str(xact))
                ylin = Trim(Str(yact))

                lineayy = "            <StartStation>" & linea5 & "</StartStation>"
                PrintLine(numfichasc2, lineayy)

                lineayy = ""
                PrintLine(numfichasc2, lineayy)

                lineayy = "            <StartCoordinate>"
                PrintLine(numfichasc2, lineayy)

                ' North is written from Y and East from X, and this order holds for every
                ' coordinate in the file.
                lineayy = "                <North>" & ylin & "</North>"
                PrintLine(numfichasc2, lineayy)
                lineayy = "                <East>" & xlin & "</East>"
                PrintLine(numfichasc2, lineayy)
                lineayy = "            </StartCoordinate>"
                PrintLine(numfichasc2, lineayy)

                lineayy = "        </StartPoint>"
                PrintLine(numfichasc2, lineayy)

                ' The last row of p, built from record i, is not written.
                For ii = 1 To num_elem - 1

                    ' Each row is copied out of p into named variables. tipoant here is column 9,
                    ' the spiral kind, not the previous element's type.
                    tipt = p(ii, 1)
                    tipoant = p(ii, 9)
                    pkini = p(ii, 2)
                    longitud = p(ii, 3)
                    azini = p(ii, 4)
                    xini = p(ii, 5)
                    yini = p(ii, 6)
                    radioclo1 = p(ii, 7)
                    radioclo2 = p(ii, 15)
                    radioclo3 = p(ii, 16)
                    pkfin = p(ii, 10)
                    azfin = p(ii, 11)
                    xfin = p(ii, 12)
                    yfin = p(ii, 13)

                    ' Radii are written as magnitudes. The turning side goes into Direction from
                    ' the sign of radioclo1: negative is Left, positive is Right, and 0 writes no
                    ' Direction.
                    If radioclo1 > 0 Then
                        ' A negative radius becomes its magnitude, and 0 stays 0. The same rule
                        ' applies to the two spiral radii below.
                        radiovalor = radioclo1
                    Else
                        radiovalor = radioclo1 * -1
                    End If

                    If radioclo2 > 0 Then
                        radio2valor = radioclo2
                    Else
                        radio2valor = radioclo2 * -1
                    End If

                    If radioclo3 > 0 Then
                        radio3valor = radioclo3
                    Else
                        radio3valor = radioclo3 * -1
                    End If


                    ' Arc central angle in 360 units: 360·L/(2πR). Example: R = 100 and L = 50
                    ' give 28.6479. aument is set only for arcs and written only for arcs.
                    If tipt = 2 Then 'calculo de aument
                        longiva = 2 * pi * radiovalor
                        aument = 360 * longitud / longiva
                    End If

                    'calculo del azimut final
                    If tipt = 1 Then
                        ' A straight's end azimuth equals its start azimuth.
                        zini = azini
                    End If

                    ' The arc end azimuth is recomputed. The start azimuth goes back through /0.9
                    ' for analiza_circulo, and the result is scaled by 0.9 again.
                    If tipt = 2 Then
                        pktraz = pkini
                        xtraz = xini
                        ytraz = yini
                        ' The table's azimuth is divided by 0.9 to return it to the units
                        ' analiza_circulo works in. radiotraz keeps its sign, so the turning side
                        ' is still passed on.
                        aztraz = azini / 0.9
                        longitraz = longitud
                        radiotraz = radioclo1
                        analiza_circulo()
                        xresul = xsal
                        yresul = ysal
                        azresul = azsal
                        zini = azresul * 0.9

                    End If


                    ' Spirals take the end azimuth already stored in the table.
                    If tipt = 3 Then
                        ' Spirals reuse column 11, the next record's azimuth scaled by 0.9, as
                        ' their end azimuth.
                        zini = azfin
                    End If

                    '-----------------------------------------------------------------
                    'estudio de la posible existencia de complementos
                    continor = False

                    ' The 0.02 tolerance applies after both azimuths are divided by 0.9, so it is
                    ' measured in the units of the input file.
                    dif2 = 0.02

                    ' TangentialToPrevious false is written when this element's start azimuth and
                    ' the previous element's end azimuth differ by 0.02 or more. Both are divided
                    ' by 0.9 before the comparison. Example: a previous end of 90.0 (100.0 after
                    ' the division) and a start of 90.027 (100.03) differ by 0.03 and are flagged.
                    ' The first element is never flagged. zoaux must be updated only after the
                    ' test.
                    If ii <> 1 Then
                        zresulaux = azini / 0.9
                        ziniaux = zoaux / 0.9

                        If zresulaux - dif2 < ziniaux And zresulaux + dif2 > ziniaux Then
                            continor = False

                        Else
                            continor = True
                        End If
                    End If
                    ' zoaux keeps this element's end azimuth (zini), so the next pass can compare
                    ' it with its own start azimuth.
                    zoaux = zini

                    'correcion en el caso inicio
                    If longitud = 0 Then
                        ' Only the zero-length start row has length 0. Its Angle becomes 0 instead
                        ' of any value left over from an earlier arc.
                        aument = 0
                    End If
                    'correccion para el caso entrada a curva
                    If aument < 0 Then
                        ' radiovalor is never negative, so aument can only be negative when the
                        ' length is. The magnitude is what gets written.
                        aument = aument * -1
                    End If

                    ' Each number is formatted with a fixed count of decimals, then passed through
                    ' rutpunto and then rutelimina_ceros, in that order. Azimuths keep eight
                    ' decimals; everything else keeps seven.
                    cadpkini = Format(pkini, "0.0000000")
                    ' Format follows the current culture's decimal separator, unlike Str used
                    ' earlier. Every formatted string is therefore passed through rutpunto before
                    ' rutelimina_ceros is applied.
                    rutpunto(cadpkini)
                    cadpkfin = Format(pkfin, "0.0000000")
                    rutpunto(cadpkfin)
                    cadxini = Format(xini, "0.0000000")
                    rutpunto(cadxini)
                    cadyini = Format(yini, "0.0000000")
                    rutpunto(cadyini)
                    cadxfin = Format(xfin, "0.0000000")
                    rutpunto(cadxfin)
                    cadyfin = Format(yfin, "0.0000000")
                    rutpunto(cadyfin)
                    cadlongi = Format(longitud, "0.0000000")
                    rutpunto(cadlongi)
                    cadradio = Format(radiovalor, "0.0000000")
                    rutpunto(cadradio)
                    cadazini = Format(azini, "0.00000000")
                    rutpunto(cadazini)
                    cadazfin = Format(zini, "0.00000000")
                    rutpunto(cadazfin)
                    cadaument = Format(aument, "0.0000000")
                    rutpunto(cadaument)
                    cadradio2 = Format(radio2valor, "0.0000000")
                    rutpunto(cadradio2)
                    cadradio3 = Format(radio3valor, "0.0000000")
                    rutpunto(cadradio3)

                    rutelimina_ceros(cadpkini)
                    rutelimina_ceros(cadpkfin)
                    rutelimina_ceros(cadxini)
                    rutelimina_ceros(cadyini)
                    rutelimina_ceros(cadxfin)
                    rutelimina_ceros(cadyfin)
                    rutelimina_ceros(cadlongi)
                    rutelimina_ceros(cadradio)
                    rutelimina_ceros(cadazini)
                    rutelimina_ceros(cadazfin)
                    rutelimina_ceros(cadaument)
                    rutelimina_ceros(cadradio2)
                    rutelimina_ceros(cadradio3)

                    ' Straights are keyed by azimuth and length. The start and end azimuths are
                    ' both written from cadazini, the row's start azimuth.
                    If tipt = 1 Then
                        'recta
                        lineayy = "        <Straight>"
                        PrintLine(numfichasc2, lineayy)
                        ' TangentialToPrevious appears only when continor is true. Otherwise the
                        ' element carries no tangency flag at all.
                        If continor = True Then

                            lineayy = "            <TangentialToPrevious>false</TangentialToPrevious>"
                            PrintLine(numfichasc2, lineayy)
                        End If

                        lineayy = "            <KeyinMethod>AzimuthAndLength</KeyinMethod>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <StartStation>" & cadpkini & "</StartStation>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <StartAzimuth>" & cadazini & "</StartAzimuth>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = ""
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            <StartCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "                <North>" & cadyini & "</North>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "                <East>" & cadxini & "</East>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            </StartCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <Length>" & cadlongi & "</Length>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <EndStation>" & cadpkfin & "</EndStation>"
                        PrintLine(numfichasc2, lineayy)

                        ' The straight's EndAzimuth repeats cadazini, not the next record's
                        ' azimuth stored in column 11.
                        lineayy = "            <EndAzimuth>" & cadazini & "</EndAzimuth>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = ""
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            <EndCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "                <North>" & cadyfin & "</North>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "                <East>" & cadxfin & "</East>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            </EndCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "        </Straight>"
                        PrintLine(numfichasc2, lineayy)

                    End If

                    If tipt = 2 Then
                        'arco
                        lineayy = "        <Arc>"
                        PrintLine(numfichasc2, lineayy)
                        If continor = True Then
                            lineayy = "            <TangentialToPrevious>false</TangentialToPrevious>"
                            PrintLine(numfichasc2, lineayy)
                        End If

                        ' Arcs are keyed by radius and length. Angle and EndAzimuth are written
                        ' alongside them as values computed in this loop.
                        lineayy = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <StartStation>" & cadpkini & "</StartStation>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <StartAzimuth>" & cadazini & "</StartAzimuth>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = ""
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            <StartCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "                <North>" & cadyini & "</North>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "                <East>" & cadxini & "</East>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            </StartCoordinate>"
                        PrintLine(numfichasc2, lineayy)
                        ' Direction is Left for a negative radius and Right for a positive one. A
                        ' zero radius writes no Direction element.
                        If radioclo1 < 0 Then
                            lineayy = "            <Direction>Left</Direction>"
                            PrintLine(numfichasc2, lineayy)
                        End If

                        If radioclo1 > 0 Then
                            lineayy = "            <Direction>Right</Direction>"
                            PrintLine(numfichasc2, lineayy)
                        End If


                        lineayy = "            <Length>" & cadlongi & "</Length>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            <Radius>" & cadradio & "</Radius>"
                        PrintLine(numfichasc2, lineayy)
                        ' Angle is the central angle computed above, in the 360-unit scale, and
                        ' written as a magnitude.
                        lineayy = "            <Angle>" & cadaument & "</Angle>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            <EndStation>" & cadpkfin & "</EndStation>"
                        PrintLine(numfichasc2, lineayy)

                        ' cadazfin is the end azimuth recomputed through analiza_circulo and
                        ' scaled by 0.9. It is not the next record's azimuth.
                        lineayy = "            <EndAzimuth>" & cadazfin & "</EndAzimuth>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = ""
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "            <EndCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "                <North>" & cadyfin & "</North>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "                <East>" & cadxfin & "</East>"
                        PrintLine(numfichasc2, lineayy)
                        lineayy = "            </EndCoordinate>"
                        PrintLine(numfichasc2, lineayy)

                        lineayy = "        </Arc>"
                        PrintLine(numfichasc2, lineayy)

                    End If

                    ' For spirals, column 9 selects the element: 2 writes EntrySpiral and 1 writes
                    ' ExitSpiral. Any other value writes nothing for that row.
                    If tipt = 3 Then
                        'caso clotoide

                        If tipoant = 2 Then
                            'espiral de entrada
                            lineayy = "        <EntrySpiral>"
                            PrintLine(numfichasc2, lineayy)
                            If continor = True Then
                                lineayy = "            <TangentialToPrevious>false</TangentialToPrevious>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            lineayy = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <StartStation>" & cadpkini & "</StartStation>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <StartAzimuth>" & cadazini & "</StartAzimuth>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = ""
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            <StartCoordinate>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "                <North>" & cadyini & "</North>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "                <East>" & cadxini & "</East>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            </StartCoordinate>"
                            PrintLine(numfichasc2, lineayy)
                            If radioclo1 < 0 Then
                                lineayy = "            <Direction>Left</Direction>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            If radioclo1 > 0 Then
                                lineayy = "            <Direction>Right</Direction>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            lineayy = "            <Length>" & cadlongi & "</Length>"
                            PrintLine(numfichasc2, lineayy)

                            ' An entry spiral that starts from a straight has start radius 0,
                            ' written as an empty StartRadius element. EndRadius is always
                            ' written, even when it is 0.
                            If radioclo2 = 0 Then
                                lineayy = "            <StartRadius/>"
                                PrintLine(numfichasc2, lineayy)
                            Else
                                lineayy = "            <StartRadius>" & cadradio2 & "</StartRadius>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            ' cadradio3 is the magnitude of column 16, so the turning side is
                            ' carried only by Direction.
                            lineayy = "            <EndRadius>" & cadradio3 & "</EndRadius>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <EndStation>" & cadpkfin & "</EndStation>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <EndAzimuth>" & cadazfin & "</EndAzimuth>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = ""
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            <EndCoordinate>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "                <North>" & cadyfin & "</North>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "                <East>" & cadxfin & "</East>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            </EndCoordinate>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "        </EntrySpiral>"
                            PrintLine(numfichasc2, lineayy)

                        End If

                        If tipoant = 1 Then
                            'espiral de salida
                            lineayy = "        <ExitSpiral>"
                            PrintLine(numfichasc2, lineayy)

                            If continor = True Then
                                lineayy = "            <TangentialToPrevious>false</TangentialToPrevious>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            lineayy = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <StartStation>" & cadpkini & "</StartStation>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <StartAzimuth>" & cadazini & "</StartAzimuth>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = ""
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            <StartCoordinate>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "                <North>" & cadyini & "</North>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "                <East>" & cadxini & "</East>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            </StartCoordinate>"
                            PrintLine(numfichasc2, lineayy)
                            If radioclo1 < 0 Then
                                lineayy = "            <Direction>Left</Direction>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            If radioclo1 > 0 Then
                                lineayy = "            <Direction>Right</Direction>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            lineayy = "            <Length>" & cadlongi & "</Length>"
                            PrintLine(numfichasc2, lineayy)
                            ' For an exit spiral, StartRadius is always written. An end radius of
                            ' 0 becomes an empty EndRadius element.
                            lineayy = "            <StartRadius>" & cadradio2 & "</StartRadius>"
                            PrintLine(numfichasc2, lineayy)

                            If radioclo3 = 0 Then
                                lineayy = "            <EndRadius/>"
                                PrintLine(numfichasc2, lineayy)
                            Else
                                lineayy = "            <EndRadius>" & cadradio3 & "</EndRadius>"
                                PrintLine(numfichasc2, lineayy)
                            End If

                            lineayy = "            <EndStation>" & cadpkfin & "</EndStation>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = "            <EndAzimuth>" & cadazfin & "</EndAzimuth>"
                            PrintLine(numfichasc2, lineayy)

                            lineayy = ""
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            <EndCoordinate>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "                <North>" & cadyfin & "</North>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "                <East>" & cadxfin & "</East>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "            </EndCoordinate>"
                            PrintLine(numfichasc2, lineayy)
                            lineayy = "        </ExitSpiral>"
                            PrintLine(numfichasc2, lineayy)
                        End If

                    End If


                Next
                ' The horizontal block is closed after the last written row, and the status line
                ' is reset.
                lineayy = "    </HorizontalAlignment>"
                PrintLine(numfichasc2, lineayy)
                proceso.Text = ""
                proceso.BackColor = colorfase0

                ' ReDim shrinks p and discards the element table.
                ReDim p(1, 3)

                ' Only the input file and the random file close here. numfichasc2 stays open for
                ' the parts that follow.
                FileClose(numfichasc)
                FileClose(numfichmedio)

                'final ultimo caso
                If Checkalzado.Checked = False And alzadocheck = False And Checkseccion.Checked = False And seccioncheck = False Then
                    ' When neither the vertical nor the section output is selected, this part
                    ' writes the root end tag and closes the output itself.
                    lineayy = "</TrimbleTunnel>"

                    PrintLine(numfichasc2, lineayy)

                    FileClose(numfichasc2)

                    ' The second output is produced once; contador prevents a third pass. That
                    ' pass reads intermedio22.mpl and writes to the job name with "_2" inserted
                    ' before its last four characters, so "job.txl" becomes "job_2.txl". It then
                    ' jumps back to redo this part.
                    If doblesalida = True And contador = 0 Then
                        ' contador is raised before the files are opened. When the second pass
                        ' reaches this point again, the other test below passes instead.
                        contador = contador + 1
                        numfichasc = FreeFile()
                        FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                        numfichasc2 = FreeFile()

                        nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" &
                               Mid(nomjobtot, Len(nomjobtot) - 3, 4)

                        FileOpen(numfichasc2, nom2, OpenMode.Output)

                        ' If intermedio22.mpl has no content, mensaje is called with frase95.
                        ' FileClose() with no arguments then closes every file opened with
                        ' FileOpen, finalizar is set, and the routine ends.
                        If FileSystem.EOF(numfichasc) Then
                            mensaje(frase95, "A", frase0, respuesta)
                            FileClose()
                            finalizar = True
                            Exit Sub
                        Else

                            ' GoTo 10 re-enters the horizontal part at its ReDim, with numfichasc
                            ' now reading intermedio22.mpl and numfichasc2 writing to nom2. The
                            ' random file is reopened there and rebuilt from record 1.
                            GoTo 10
                        End If


                    End If
                    ' After the second pass, nomjobtot and the form show the second file.
                    If doblesalida = True And contador <> 0 Then
                        ' After the second pass, nomjobtot, nomantmenu and the nomjob box all
                        ' refer to nom2, so the form shows the "_2" file.
                        nomjobtot = nom2
                        nomantmenu = nomjobtot
                        halla_solo_nom2()
                        nomjob.Text = solonom
                    End If
                End If
            Else
                FileClose(numfichasc)
                FileClose(numfichmedio)
                FileClose(numfichasc2)
            End If
        End If

        '-------------------------------------------------------------
        ' ALZADO

        If Checkalzado.Checked = True Or alzadocheck = True Then

            ' These declarations belong to the vertical block only. Names such as ii, codasc,
            ' zini, xini and yini are separate from the horizontal block's, and tipant, tippos and
            ' tipact are strings here.
            Dim regmedioalza As New regismedioalza
            Dim z2(12) As String

            Dim numord2 As Integer
            Dim numpk2 As Integer
            Dim caja2 As Integer
            Dim codasc As Integer
            Dim ii As Integer
            Dim numfichalza As Integer
            Dim acced2 As Double
            Dim dpk2 As Double
            Dim dpk As String
            Dim lineaz1 As String
            Dim lineaz2 As String
            Dim lectura2 As String
            Dim cartel As String
            Dim pk1, cota1, kv1, longi1, dpenen1, dpensal1, pkinitram1, pkfintram1 As Double
            Dim aument2, Z11, zini, yini, xini As Double
            Dim cota2in, cota2out As Double
            Dim tipant, tippos, tipact As String
            Dim pk2, cota2, longi2, dpenen2, dpensal2, pkinitram2, pkfintram2, kv3, cota2inic, cota2fin As String


            ' An empty job name ends the whole routine at this point, so no section output is
            ' attempted either.
            If Trim(nomjobtot) = "" Then Exit Sub

            Dim nomfich As String
            Dim tipoarch As String
            nomfich = Trim(nomjobtot)

            tipoarch = ""
            ' Without the TXL ending, the random file is still created and its header written, but
            ' no line is read and nothing goes to the output.
            If UCase(Mid(nomfich, Len(nomfich) - 2, 3)) = "TXL" Then
                tipoarch = "TXL"
            Else

            End If
            'apertura archivo intermedio de alzado para análisis
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)

            ' acced2 holds the length of regmedioalza and is used as the record length of
            ' intermedio.maz.
            acced2 = Len(regmedioalza)

            'apertura archivo medio intermedio para alzado

            numfichalza = FreeFile()

            FileOpen(numfichalza, direccionbase & "\intermedio.maz", OpenMode.Random,
                    OpenAccess.ReadWrite, , acced2)

            ' The layout matches the horizontal part: record 1 is a header, records 2 and 3 are
            ' unused, and data start at record 4 because numpk2 starts at 3 and is raised before
            ' each FilePut.
            regmedioalza.apk = 9

            FilePut(numfichalza, regmedioalza, 1)

            numpk2 = 3

            ' dpk2 counts the input lines from 0, which the test below uses to skip the heading
            ' line.
            dpk2 = 0

            '----
            proceso.Text = frase83
            proceso.BackColor = colorfase2
            If tipoarch = "TXL" Then

                'bucle de introducción de datos alzado
3:              lineaz2 = LineInput(numfichasc)

                dpk2 = dpk2 + 1

                ' Only the first line of intermedio2.maz is skipped; the horizontal file skips
                ' two.
                If dpk2 = 1 Then

                Else

                    caja2 = Len(lineaz2)

                    ' dpk is declared As String, so dpk = 1 stores "1". dpk + 1 relies on implicit
                    ' numeric conversion, and Mid and the comparison with caja2 convert it back to
                    ' a number each time, so it still works as a position counter.
                    dpk = 1
                    numord2 = 0
                    lectura2 = ""

                    ' As in the horizontal tokenizer, z2 is not cleared between lines, so a short
                    ' line keeps earlier values in the slots it does not reach.
                    Do

                        cartel = Mid(lineaz2, dpk, 1)
                        codasc = Asc(cartel)

                        If cartel = " " Or cartel = "," Or codasc < 33 Then
                            dpk = dpk + 1
                            If dpk > caja2 Then Exit Do
                        Else
                            numord2 = numord2 + 1
1137:                       cartel = Mid(lineaz2, dpk, 1)
                            codasc = Asc(cartel)

                            If cartel = " " Or cartel = "," Or codasc < 33 Then
                                lectura2 = ""
                                Continue Do
                            End If

                            lectura2 = lectura2 & cartel
                            z2(numord2) = lectura2
                            dpk = dpk + 1

                            If dpk > caja2 Then Exit Do
                            GoTo 1137
                        End If
                    Loop


                    pk1 = 0
                    aument2 = 0
                    Z11 = 0
                    zini = 0
                    yini = 0
                    xini = 0

                    ' rutpunto is applied to z2(1) through z2(10). z2(11) is copied without it.
                    For ii = 1 To 10
                        rutpunto(z2(ii))

                    Next
                    ' Fields per line: station of the intersection point, its elevation, K value,
                    ' curve length, grade in and grade out in percent, and the start and end
                    ' stations of the curve.
                    pk1 = Val(z2(1))
                    cota1 = Val(z2(2))
                    kv1 = Val(z2(3))
                    longi1 = Val(z2(4))
                    dpenen1 = Val(z2(5))
                    dpensal1 = Val(z2(6))
                    pkinitram1 = Val(z2(7))
                    pkfintram1 = Val(z2(8))

                    tipant = z2(9)
                    tippos = z2(10)
                    tipact = z2(11)

                    ' numpk2 counts the records written. After the loop, records 4 to numpk2 hold
                    ' one vertical intersection point each.
                    numpk2 = numpk2 + 1
                    regmedioalza.apk = pk1
                    regmedioalza.acota = cota1
                    regmedioalza.akv = kv1
                    regmedioalza.alongi = longi1
                    regmedioalza.apenentra = dpenen1
                    regmedioalza.apensale = dpensal1
                    regmedioalza.apkinitram = pkinitram1
                    regmedioalza.apkfintram = pkfintram1

                    FilePut(numfichalza, regmedioalza, numpk2)

                End If
                ' The read loop repeats through label 3 until end of file, and each line after the
                ' first is tokenized and stored as one record.
                If EOF(numfichasc) = False Then GoTo 3

                'fin del bucle de lectura de datos

                'pk inicial y final del alzado

                FileGet(numfichalza, regmedioalza, 4)
                ' pkinialza and pkfinalza hold the first and last vertical stations. The section
                ' and rotation parts warn when a station falls outside them. Both stay 0 when the
                ' vertical part does not run.
                pkinialza = regmedioalza.apk
                ' pkfinalza comes from record numpk2, the last one written, so both bounds follow
                ' the order of the input lines.
                FileGet(numfichalza, regmedioalza, numpk2)
                pkfinalza = regmedioalza.apk

                ' The declaration and root element are written here only when the horizontal part
                ' did not already write them.
                If Checkplanta.Checked = False And plantacheck = False Then
                    ' The output is opened and given its heading here only because the horizontal
                    ' part did not do it. Otherwise numfichasc2 is still the handle that part left
                    ' open.
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, nomjobtot, OpenMode.Output)
                    lineaz1 = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + " encoding=" + Chr(34) + "UTF-8" + Chr(34) + "?>"
                    PrintLine(numfichasc2, lineaz1)
                    lineaz1 = "<TrimbleTunnel version=" + Chr(34) + "4.0" + Chr(34) + " product=" + Chr(34) + "Trimble Survey Controller" + Chr(34) + " productVersion=" + Chr(34) + "12.22" + Chr(34) + " xmlns:xsi=" + Chr(34) + "http://www.w3.org/2001/XMLSchema-instance" + Chr(34) + " xsi:schemaLocation=" + Chr(34) + "http://www.trimble.com/schema/TunnelXML/5_0 http://www.trimble.com/schema/TunnelXML/5_0/TunnelXMLSchema-5.0.xsd" + Chr(34) + ">"
                    PrintLine(numfichasc2, lineaz1)
                    nomantmenu = nomjob.Text
                    halla_solo_nom2()
                    texto1 = Mid(solonom, 1, Len(solonom) - 4)
                    lineaz1 = "    <Name>" & texto1 & "</Name>"
                    PrintLine(numfichasc2, lineaz1)
                    lineaz1 = "    <StationInterval>" & Trim(intervalopk.Text) & "</StationInterval>"
                    PrintLine(numfichasc2, lineaz1)
                End If

                lineaz1 = ""
                PrintLine(numfichasc2, lineaz1)
                lineaz1 = "    <VerticalAlignment>"
                PrintLine(numfichasc2, lineaz1)

                ' The StartStation and EndStation are written with Trim(Str(...)), unlike the
                ' values inside the loop, which use Format with four decimals.
                FileGet(numfichalza, regmedioalza, 4)
                pk1 = regmedioalza.apk
                pk2 = Trim(Str(pk1))
                lineaz1 = "        <StartStation>" & pk2 & "</StartStation>"
                PrintLine(numfichasc2, lineaz1)

                FileGet(numfichalza, regmedioalza, numpk2)
                pk1 = regmedioalza.apk
                pk2 = Trim(Str(pk1))
                lineaz1 = "        <EndStation>" & pk2 & "</EndStation>"
                PrintLine(numfichasc2, lineaz1)

                ' The progress range runs from record 4 to the last record, matching the loop
                ' below.
                progreso1.Minimum = 4
                progreso1.Maximum = numpk2
                progreso1.Value = 4

                '--------------verifica gráfico desplegado
                verplanta3.Enabled = True


                '----------------------------------------
                If Checkalzado.Checked = True Or alzadocheck = True Then
                    graficalza3.Enabled = True
                End If

                proceso.Text = frase84
                proceso.BackColor = colorfase2

                '------------

                For ii = 4 To numpk2
                    progreso1.Value = ii


                    FileGet(numfichalza, regmedioalza, ii)
                    pk1 = regmedioalza.apk
                    cota1 = regmedioalza.acota
                    kv1 = regmedioalza.akv
                    longi1 = regmedioalza.alongi
                    dpenen1 = regmedioalza.apenentra
                    dpensal1 = regmedioalza.apensale
                    pkinitram1 = regmedioalza.apkinitram
                    pkfintram1 = regmedioalza.apkfintram


                    ' K is written as a positive value divided by 100, so −2500 is written as 25.
                    If kv1 < 0 Then
                        kv1 = kv1 * -1
                    End If
                    kv1 = kv1 / 100

                    ' These are the tangent elevations at the two ends of the curve, projected
                    ' from the intersection point along each grade. Example: intersection at 1200,
                    ' elevation 100, curve from 1150 to 1250, grade in 2 and grade out −1 give 99
                    ' at the start and 99.5 at the end.
                    cota2in = cota1 - (pk1 - pkinitram1) * (dpenen1 / 100)
                    cota2out = cota1 + (pkfintram1 - pk1) * (dpensal1 / 100)

                    ' Numbers here keep four decimals (five for K) and go only through rutpunto.
                    pk2 = Format(pk1, "0.0000")
                    rutpunto(pk2)
                    cota2 = Format(cota1, "0.0000")
                    rutpunto(cota2)
                    longi2 = Format(longi1, "0.0000")
                    rutpunto(longi2)
                    dpenen2 = Format(dpenen1, "0.0000")
                    rutpunto(dpenen2)
                    dpensal2 = Format(dpensal1, "0.0000")
                    rutpunto(dpensal2)
                    pkinitram2 = Format(pkinitram1, "0.0000")
                    rutpunto(pkinitram2)
                    pkfintram2 = Format(pkfintram1, "0.0000")
                    rutpunto(pkfintram2)
                    kv3 = Format(kv1, "0.00000")
                    rutpunto(kv3)
                    cota2inic = Format(cota2in, "0.0000")
                    rutpunto(cota2inic)
                    cota2fin = Format(cota2out, "0.0000")
                    rutpunto(cota2fin)

                    ' A zero curve length gives a VerticalPoint, a grade break with no curve. Any
                    ' other length gives a VerticalParabola with its tangent points and an empty
                    ' SagSummitPoint. A zero grade is written as an empty element.
                    If longi1 = 0 Then

                        ' A VerticalPoint carries only the intersection point and the two grades.
                        ' Curve length, tangent points and K are not written for it.
                        lineaz1 = "        <VerticalPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            <KeyinMethod>VPI</KeyinMethod>"
                        PrintLine(numfichasc2, lineaz1)

                        lineaz1 = "            <IntersectionPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Station>" & pk2 & "</Station>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Elevation>" & cota2 & "</Elevation>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            </IntersectionPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        ' Grades are written as percent values from the input. A grade of exactly
                        ' 0 gives an empty element instead of a number.
                        If dpenen1 = 0 Then
                            lineaz1 = "            <GradeIn/>"
                            PrintLine(numfichasc2, lineaz1)
                        Else

                            lineaz1 = "            <GradeIn>" & dpenen2 & "</GradeIn>"
                            PrintLine(numfichasc2, lineaz1)
                        End If

                        If dpensal1 = 0 Then
                            lineaz1 = "            <GradeOut/>"
                            PrintLine(numfichasc2, lineaz1)

                        Else
                            lineaz1 = "            <GradeOut>" & dpensal2 & "</GradeOut>"
                            PrintLine(numfichasc2, lineaz1)

                        End If
                        lineaz1 = "        </VerticalPoint>"
                        PrintLine(numfichasc2, lineaz1)
                    End If

                    If longi1 <> 0 Then

                        lineaz1 = "        <VerticalParabola>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            <KeyinMethod>VPI</KeyinMethod>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            <IntersectionPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Station>" & pk2 & "</Station>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Elevation>" & cota2 & "</Elevation>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            </IntersectionPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            <Length>" & longi2 & "</Length>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            <StartPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        ' StartPoint and EndPoint use the stored curve start and end stations
                        ' together with the tangent elevations computed above.
                        lineaz1 = "                <Station>" & pkinitram2 & "</Station>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Elevation>" & cota2inic & "</Elevation>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            </StartPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            <EndPoint>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Station>" & pkfintram2 & "</Station>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Elevation>" & cota2fin & "</Elevation>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            </EndPoint>"
                        PrintLine(numfichasc2, lineaz1)

                        ' SagSummitPoint is always written with empty Station and Elevation
                        ' elements.
                        lineaz1 = "            <SagSummitPoint>"
                        PrintLine(numfichasc2, lineaz1)

                        lineaz1 = "                <Station/>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "                <Elevation/>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "            </SagSummitPoint>"
                        PrintLine(numfichasc2, lineaz1)

                        If dpenen1 = 0 Then
                            lineaz1 = "            <GradeIn/>"
                            PrintLine(numfichasc2, lineaz1)
                        Else

                            lineaz1 = "            <GradeIn>" & dpenen2 & "</GradeIn>"
                            PrintLine(numfichasc2, lineaz1)
                        End If

                        If dpensal1 = 0 Then
                            lineaz1 = "            <GradeOut/>"
                            PrintLine(numfichasc2, lineaz1)
                        Else
                            lineaz1 = "            <GradeOut>" & dpensal2 & "</GradeOut>"
                            PrintLine(numfichasc2, lineaz1)

                        End If

                        ' KFactor is the magnitude of the K value divided by 100, formatted with
                        ' five decimals.
                        lineaz1 = "            <KFactor>" & kv3 & "</KFactor>"
                        PrintLine(numfichasc2, lineaz1)
                        lineaz1 = "        </VerticalParabola>"
                        PrintLine(numfichasc2, lineaz1)
                    End If


                Next
                lineaz1 = "    </VerticalAlignment>"
                PrintLine(numfichasc2, lineaz1)

                ' Both the input file and the random file of the vertical part close here. The
                ' output stays open when a section part follows.
                FileClose(numfichasc)

                FileClose(numfichalza)




                ' Same rule as the horizontal part: the file is closed here only when no section
                ' part follows.
                If Checkseccion.Checked = False And seccioncheck = False Then
                    lineaz1 = "</TrimbleTunnel>"
                    PrintLine(numfichasc2, lineaz1)

                    FileClose(numfichasc2)

                    ' This is the same one-time second-output step as after the horizontal part.
                    If doblesalida = True And contador = 0 Then
                        contador = contador + 1
                        numfichasc = FreeFile()
                        FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                        numfichasc2 = FreeFile()

                        nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" &
                               Mid(nomjobtot, Len(nomjobtot) - 3, 4)

                        FileOpen(numfichasc2, nom2, OpenMode.Output)

                        If FileSystem.EOF(numfichasc) Then
                            mensaje(frase95, "A", frase0, respuesta)
                            FileClose()
                            finalizar = True
                            Exit Sub
                        Else

                            GoTo 10
                        End If


                    End If
                    If doblesalida = True And contador <> 0 Then
                        nomjobtot = nom2
                        nomantmenu = nomjobtot
                        halla_solo_nom2()
                        nomjob.Text = solonom
                    End If
                End If

            Else

            End If

            '--------------
        End If

        'LECTURA DATOS SECCIONES DE TUNEL

        proceso.Text = ""
        ' The status line is cleared between the vertical and section parts, whichever of them
        ' ran.
        proceso.BackColor = colorfase0


        ' The section part runs when either its check box or seccioncheck is set. It writes to
        ' numfichasc2 without opening it, so it depends on an earlier part having opened the
        ' output.
        If Checkseccion.Checked = True Or seccioncheck = True Then

            ' registrosecc is used only to write the header in record 1. The record length and
            ' every data record use registrosecctunel.
            Dim registrosecc As New regismediosecc
            Dim registrosecctunel As New regismediosecctunel
            Dim re(20), x1(80) As String
            Dim p(80, 2) As Double
            Dim y1(50) As String
            ' mat2 holds the position rows of the surface format, with four text fields per row
            ' and room for up to 1000 rows.
            Dim mat2(1000, 4) As String

            Dim nomfich, tipoarch, lineaz, lectura, numpar As String
            Dim escorrut, numpk, dpk, numpun, ip, acced, caja, numord, codasc As Integer
            Dim ii, iii, jj, n1, n2, numfichasc4 As Integer
            Dim pkini, pkfin, pk1, pk2, kv1 As Double
            Dim pknube1, cota1, distacota, tn1, pendiente, Radio1 As Double
            Dim angulo As Single
            Dim pl1, tl1, cadena1, cadena2, tipo1, rutas, nom1, ri1 As String
            Dim dist1, cota2, angulo2, Radio2, pendiente2 As String
            Dim pk1p, pk2p, rpp, rap As String
            Dim correcter As Boolean

            nomfich = Trim(nomjobtot)

            tipoarch = ""
            If UCase(Mid(nomfich, Len(nomfich) - 2, 3)) = "TXL" Then
                tipoarch = "TXL"
            Else

            End If
            'apertura archivo secciones
            numfichasc = FreeFile()
            ' This first read only decides the format: the file is read to its end and closed
            ' before the real read begins.
            FileOpen(numfichasc, direccionbase & "\intermedio2.mtu", OpenMode.Input)
            'lectura previa de datos para hallar tipo tunel
            escorrut = 1
            ' A line starting with "[" anywhere in intermedio2.mtu marks the format with named
            ' surfaces (escorrut 2). Otherwise the plain template format (escorrut 1) is used. The
            ' file is then reopened for the real read.
            Do While EOF(numfichasc) = False
                lineaz = LineInput(numfichasc)

                If Mid(lineaz, 1, 1) = "[" Then
                    escorrut = 2

                End If

            Loop
            FileClose(numfichasc)

            ' In the plain format, header lines are followed by their point lines. Nothing is read
            ' unless the job name ends in TXL.
            If escorrut = 1 Then

                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio2.mtu", OpenMode.Input)

                'hallamos longitud de registro
                acced = Len(registrosecctunel)

                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mtu", OpenMode.Random,
                        OpenAccess.ReadWrite, , acced)

                proceso.Text = frase85
                proceso.BackColor = colorfase2


                'introducción del pk cabecera

                registrosecc.sepk = 9

                ' The header is written with registrosecc in record 1, while data use
                ' registrosecctunel. Records 2 and 3 stay unused, as in the other parts.
                FilePut(numfichmedio, registrosecc, 1)

                numpk = 3
                dpk = 0

                numpun = 0


                If tipoarch = "TXL" Then
                    'primera parte: lectura de secciones
21:                 lineaz = LineInput(numfichasc)
                    caja = Len(lineaz)

                    acced = 1

                    numord = 0
                    lectura = ""

                    Do

                        numpar = Mid(lineaz, acced, 1)
                        codasc = Asc(numpar)

                        If numpar = " " Or numpar = "," Or codasc < 33 Then
                            acced = acced + 1
                            If acced > caja Then Exit Do
                        Else
                            numord = numord + 1
25:                         numpar = Mid(lineaz, acced, 1)
                            codasc = Asc(numpar)

                            If numpar = " " Or numpar = "," Or codasc < 33 Then
                                lectura = ""
                                Continue Do
                            End If

                            lectura = lectura & numpar
                            re(numord) = lectura

                            acced = acced + 1

                            If acced > caja Then Exit Do
                            GoTo 25
                        End If
                    Loop

                    pkini = 0
                    pkfin = 0
                    pk1 = 0
                    pk2 = 0
                    kv1 = 0

                    ' rutpunto is applied to the first ten tokens, although re has room for 20.
                    For ii = 1 To 10
                        rutpunto(re(ii))

                    Next

                    ' In the plain format, a header line (station, elevation, point count,
                    ' template name) is followed by that many point lines. numpun counts the
                    ' points still expected; when it reaches 0, the next line is read as a header,
                    ' and a header with no points keeps it at 0.
                    If numpun = 0 Then

                        ' Header line fields are station, elevation, point count and template
                        ' name. Example: "1000 50 3 T1" stores a header, and the next three lines
                        ' are stored as its points.
                        pknube1 = Val(re(1))
                        cota1 = Val(re(2))
                        registrosecctunel.setupk = pknube1
                        registrosecctunel.setucota = cota1
                        registrosecctunel.setunumpun = Val(re(3))
                        registrosecctunel.setudista = 0
                        registrosecctunel.setuplantilla = re(4)

                        numpk = numpk + 1
                        FilePut(numfichmedio, registrosecctunel, numpk)
                        numpun = Val(re(3))
                    Else
                        If numpun <> 0 Then

                            ' Point records get the header's station, a type built from the first
                            ' two tokens (for example "Línea HV"), then distance, elevation,
                            ' grade, angle, radius and a complement flag.
                            registrosecctunel.setupk = pknube1

                            ' The record variable is reused, and setuplantilla is not assigned
                            ' here, so each point record keeps the template name of the header
                            ' before it. setunumpun 0 marks the record as a point.
                            registrosecctunel.setunumpun = 0
                            registrosecctunel.setutipo = re(1) & " " & re(2)
                            registrosecctunel.setudista = Val(re(3))
                            registrosecctunel.setucota = Val(re(4))
                            registrosecctunel.setupendiente = Val(re(5))
                            registrosecctunel.setuangulo = Val(re(6))
                            registrosecctunel.seturadio = Val(re(7))
                            registrosecctunel.setucomplement = Trim(re(8))

                            numpk = numpk + 1
                            FilePut(numfichmedio, registrosecctunel, numpk)
                            numpun = numpun - 1

                        End If
                        ' Clearing the first four fields stops a longer line's values from leaking
                        ' into a shorter header that follows.
                        re(1) = ""
                        re(2) = ""
                        re(3) = ""
                        re(4) = ""

                    End If

                    ' Reading continues through label 21 until end of file.
                    If EOF(numfichasc) = False Then GoTo 21

                    ip = 0

                    lineaz = ""
                    ' A blank line separates the earlier output from the TemplatePositioning
                    ' block.
                    PrintLine(numfichasc2, lineaz)

                    ' templateApplyMethod comes from the tipapliplan box, trimmed and not
                    ' otherwise checked.
                    lineaz = "    <TemplatePositioning templateApplyMethod=" & Chr(34) & Trim(tipapliplan.Text) & Chr(34) & ">"
                    PrintLine(numfichasc2, lineaz)

                    For ii = 4 To numpk
                        FileGet(numfichmedio, registrosecctunel, ii)

                        pknube1 = registrosecctunel.setupk

                        cota1 = registrosecctunel.setucota
                        distacota = registrosecctunel.setudista

                        tn1 = registrosecctunel.setunumpun

                        pl1 = registrosecctunel.setuplantilla

                        ' Stations are written with Str, not Format, so they keep the digits Str
                        ' produces and do not pass through rutpunto.
                        cadena1 = Str(pknube1)
                        cadena2 = Trim(pl1)
                        ' A template is applied at every header that has points, and at any
                        ' station whose template is "None".
                        If tn1 <> 0 Or cadena2 = "None" Then
                            lineaz = "        <ApplyTemplate>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Station>" & cadena1 & "</Station>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Name>" & cadena2 & "</Name>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "        </ApplyTemplate>"
                            PrintLine(numfichasc2, lineaz)
                        End If
                    Next
                    lineaz = "    </TemplatePositioning>"
                    PrintLine(numfichasc2, lineaz)
                    progreso1.Minimum = 4
                    progreso1.Maximum = numpk
                    progreso1.Value = 4
                    proceso.Text = frase88
                    proceso.BackColor = colorfase2


                    n1 = 0


                    ' This second scan writes each template's geometry. n1 counts the distinct
                    ' names stored in y1.
                    For ii = 4 To numpk

                        progreso1.Value = ii

                        verplanta3.Enabled = True

                        '--------------verifica gráfico desplegado
                        '---------------------------------------
                        If Checkseccion.Checked = True Or seccioncheck = True Then
                            graficsec3.Enabled = True
                        End If

                        '---------------------------------------

                        FileGet(numfichmedio, registrosecctunel, ii)

                        pknube1 = registrosecctunel.setupk
                        cota1 = registrosecctunel.setucota
                        distacota = registrosecctunel.setudista
                        tn1 = registrosecctunel.setunumpun
                        tl1 = registrosecctunel.setuplantilla
                        cadena1 = Str(pknube1)
                        cadena2 = Trim(tl1)

                        ' Only header records, which have a nonzero point count, start a
                        ' TemplateRecord. Point records are skipped here because the inner loop
                        ' reads them.
                        If tn1 <> 0 Then

                            ' y1 remembers up to 50 template names already written. A repeated
                            ' name jumps to 55, so each TemplateRecord is written only once even
                            ' when the template is applied at many stations.
                            n2 = 1
                            ' The search checks all 50 slots. Unused slots hold Nothing, which
                            ' Trim turns into an empty string, so an empty template name counts as
                            ' already written.
                            Do
                                If Trim(y1(n2)) = Trim(cadena2) Then GoTo 55
                                n2 = n2 + 1

                            Loop Until n2 > 50
                            n1 = n1 + 1

                            y1(n1) = cadena2
                            lineaz = ""
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "    <TemplateRecord>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "        <Name>" & cadena2 & "</Name>"
                            PrintLine(numfichasc2, lineaz)

                            ' For bounds are evaluated once on entry, so reassigning tn1 inside
                            ' the loop does not change how many point records are read.
                            For iii = 1 To tn1

                                ' Point records follow their header directly, so the header at ii
                                ' owns records ii+1 to ii+tn1.
                                FileGet(numfichmedio, registrosecctunel, ii + iii)
                                tn1 = registrosecctunel.setunumpun
                                tl1 = registrosecctunel.setuplantilla

                                pknube1 = registrosecctunel.setupk
                                cota1 = registrosecctunel.setucota
                                distacota = registrosecctunel.setudista

                                pendiente = registrosecctunel.setupendiente
                                angulo = registrosecctunel.setuangulo
                                Radio1 = registrosecctunel.seturadio

                                tipo1 = Trim(registrosecctunel.setutipo)
                                rutas = Trim(registrosecctunel.setucomplement)

                                ' Template angles get the same 0.9 scaling as the alignment
                                ' azimuths.
                                angulo = angulo * 0.9


                                cadena1 = Str(pknube1)
                                cadena2 = Trim(tl1)

                                ' Each value gets four decimals and then goes through rutpunto and
                                ' rutelimina_ceros, one value after another.
                                dist1 = Format(distacota, "0.0000")
                                cota2 = Format(cota1, "0.0000")
                                angulo2 = Format(angulo, "0.0000")
                                Radio2 = Format(Radio1, "0.0000")
                                pendiente2 = Format(pendiente, "0.0000")


                                rutpunto(dist1)
                                rutelimina_ceros(dist1)
                                rutpunto(cota2)
                                rutelimina_ceros(cota2)
                                rutpunto(angulo2)
                                rutelimina_ceros(angulo2)
                                rutpunto(Radio2)
                                rutelimina_ceros(Radio2)
                                rutpunto(pendiente2)
                                rutelimina_ceros(pendiente2)

                                ' tipo1 selects the XML element. A type matching none of these
                                ' strings writes nothing.
                                If tipo1 = "Punto I" Then

                                    lineaz = "        <TemplateStartPoint>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <HorizontalOffset>" & dist1 & "</HorizontalOffset>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <VerticalOffset>" & cota2 & "</VerticalOffset>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "        </TemplateStartPoint>"
                                    PrintLine(numfichasc2, lineaz)
                                End If
                                ' The type strings must match exactly, including letter case and
                                ' the accented "Línea". tipo1 was stored as the first token, a
                                ' space and the second token.
                                If tipo1 = "Línea HV" Then

                                    lineaz = "        <LineDistanceAndVerticalDistance>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Code/>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <HorizontalDistance>" & dist1 & "</HorizontalDistance>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <VerticalDistance>" & cota2 & "</VerticalDistance>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "        </LineDistanceAndVerticalDistance>"
                                    PrintLine(numfichasc2, lineaz)
                                End If
                                If tipo1 = "Línea PD" Then
                                    lineaz = "        <LineDistanceAndGrade>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Code/>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <HorizontalDistance>" & dist1 & "</HorizontalDistance>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Grade>" & pendiente2 & "</Grade>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "        </LineDistanceAndGrade>"
                                    PrintLine(numfichasc2, lineaz)
                                End If
                                If tipo1 = "Línea F" Then
                                    lineaz = "        <LineEndpoint>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Code/>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <HorizontalEnd>" & dist1 & "</HorizontalEnd>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <VerticalEnd>" & cota2 & "</VerticalEnd>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "        </LineEndpoint>"
                                    PrintLine(numfichasc2, lineaz)
                                End If
                                If tipo1 = "Arc CA" Then
                                    lineaz = "        <ArcCenterAndAngle>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Code/>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <HorizontalCenter>" & dist1 & "</HorizontalCenter>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <VerticalCenter>" & cota2 & "</VerticalCenter>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <DeltaAngle>" & angulo2 & "</DeltaAngle>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "        </ArcCenterAndAngle>"
                                    PrintLine(numfichasc2, lineaz)
                                End If
                                ' Arc FR writes Radius from the radius field and the end point
                                ' from the distance and elevation fields.
                                If tipo1 = "Arc FR" Then
                                    lineaz = "        <ArcEndPointAndRadius>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Code/>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Radius>" & Radio2 & "</Radius>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <HorizontalEnd>" & dist1 & "</HorizontalEnd>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <VerticalEnd>" & cota2 & "</VerticalEnd>"
                                    PrintLine(numfichasc2, lineaz)
                                    ' LargeArc is written only when the complement is SI or NO, in
                                    ' any letter case; otherwise it is left out.
                                    If UCase(Trim(rutas)) = "SI" Then
                                        lineaz = "            <LargeArc>true</LargeArc>"
                                        PrintLine(numfichasc2, lineaz)
                                    End If
                                    If UCase(Trim(rutas)) = "NO" Then
                                        lineaz = "            <LargeArc>false</LargeArc>"
                                        PrintLine(numfichasc2, lineaz)
                                    End If
                                    lineaz = "        </ArcEndPointAndRadius>"
                                    PrintLine(numfichasc2, lineaz)
                                End If
                                ' Arc A writes only the angle, already scaled by 0.9.
                                If tipo1 = "Arc A" Then
                                    lineaz = "        <ArcAlignmentAndAngle>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <Code/>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "            <DeltaAngle>" & angulo2 & "</DeltaAngle>"
                                    PrintLine(numfichasc2, lineaz)
                                    lineaz = "        </ArcAlignmentAndAngle>"
                                    PrintLine(numfichasc2, lineaz)
                                End If

                            Next
                            ' One TemplateRecord closes after its tn1 point records have been
                            ' written.
                            lineaz = "    </TemplateRecord>"
                            PrintLine(numfichasc2, lineaz)
                        End If
55:
                    Next

                    ' In the plain format the root is closed here, with no Rotations, Setout or
                    ' AlignmentOffsets elements.
                    lineaz = "</TrimbleTunnel>"
                    PrintLine(numfichasc2, lineaz)

                    ' All three handles close here, and the second-output step below can reopen
                    ' the horizontal source.
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)

                    ' This is the same one-time second-output step as after the horizontal part.
                    If doblesalida = True And contador = 0 Then
                        contador = contador + 1
                        numfichasc = FreeFile()
                        FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                        numfichasc2 = FreeFile()

                        nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" &
                               Mid(nomjobtot, Len(nomjobtot) - 3, 4)

                        FileOpen(numfichasc2, nom2, OpenMode.Output)

                        If FileSystem.EOF(numfichasc) Then
                            mensaje(frase95, "A", frase0, respuesta)
                            FileClose()
                            finalizar = True
                            Exit Sub
                        Else

                            GoTo 10
                        End If


                    End If
                    If doblesalida = True And contador <> 0 Then
                        nomjobtot = nom2
                        nomantmenu = nomjobtot
                        halla_solo_nom2()
                        nomjob.Text = solonom
                    End If

                Else

                End If

            End If
            'LECTURA DATOS SECCIONES CON SUPERFICIES
            If escorrut = 2 Then
                ' The surface format has three kinds of lines after the position block: "[[name]]"
                ' template headers, "[name] n" surface headers, and point lines.
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio2.mtu", OpenMode.Input)

                acced = Len(registrosecctunel)

                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mtu", OpenMode.Random,
                        OpenAccess.ReadWrite, , acced)

                proceso.Text = frase85
                proceso.BackColor = colorfase2

                registrosecc.sepk = 9

                FilePut(numfichmedio, registrosecc, 1)

                numpk = 3
                dpk = 0
                numpun = 0
                ' correcter stays true until the first "[[" line. Lines before it go to mat2 as
                ' positions; lines from then on go to the random file.
                correcter = True
                If tipoarch = "TXL" Then

                    For ii = 1 To 10
                        ' re is cleared once before the first line, and again after each line at
                        ' the end of the loop.
                        re(ii) = ""
                    Next
                    'primera parte: lectura de posiciones, plantillas y superficies
                    Do While EOF(numfichasc) = False
                        lineaz = LineInput(numfichasc)

                        caja = Len(lineaz)

                        acced = 1

                        numord = 0

                        lectura = ""

                        Do

                            numpar = Mid(lineaz, acced, 1)
                            codasc = Asc(numpar)

                            If numpar = " " Or numpar = "," Or codasc < 33 Then
                                acced = acced + 1
                                If acced > caja Then Exit Do
                            Else
                                numord = numord + 1
65:                             numpar = Mid(lineaz, acced, 1)
                                codasc = Asc(numpar)

                                If numpar = " " Or numpar = "," Or codasc < 33 Then
                                    lectura = ""
                                    Continue Do
                                End If

                                lectura = lectura & numpar
                                re(numord) = lectura

                                acced = acced + 1

                                If acced > caja Then Exit Do
                                GoTo 65
                            End If
                        Loop

                        pkini = 0
                        pkfin = 0
                        pk1 = 0
                        pk2 = 0
                        kv1 = 0

                        For ii = 1 To 10
                            rutpunto(re(ii))

                        Next
                        ' Lines before the first "[[" are template positions, stored in mat2 (up
                        ' to 1000 rows) as station, elevation, surface count and template name,
                        ' with that many surface rows following.
                        If Mid(re(1), 1, 2) = "[[" Then
                            correcter = False
                        End If
                        If correcter = True Then
                            ' numpun counts every mat2 row, both position rows and the surface
                            ' rows listed under them.
                            numpun = numpun + 1
                            mat2(numpun, 1) = re(1)
                            mat2(numpun, 2) = re(2)
                            mat2(numpun, 3) = re(3)
                            mat2(numpun, 4) = re(4)
                        Else
                            If Mid(re(1), 1, 2) = "[[" Then
                                ' A template header record stores the raw bracketed token in
                                ' setuplantilla and zero or empty in every other field.
                                registrosecctunel.setuplantilla = re(1)

                                registrosecctunel.setunumpun = 0
                                registrosecctunel.setupk = 0
                                registrosecctunel.setucota = 0
                                registrosecctunel.setutipo = ""
                                registrosecctunel.setudista = 0
                                registrosecctunel.setucota = 0
                                registrosecctunel.setupendiente = 0
                                registrosecctunel.setuangulo = 0
                                registrosecctunel.seturadio = 0
                                registrosecctunel.setucomplement = ""
                                numpk = numpk + 1
                                FilePut(numfichmedio, registrosecctunel, numpk)
                            Else
                                If Mid(re(1), 1, 1) = "[" Then
                                    ' A surface header record stores its bracketed name and its
                                    ' point count, taken from the second token.
                                    registrosecctunel.setuplantilla = re(1)

                                    registrosecctunel.setunumpun = Val(re(2))
                                    registrosecctunel.setupk = 0
                                    registrosecctunel.setucota = 0
                                    registrosecctunel.setutipo = ""
                                    registrosecctunel.setudista = 0
                                    registrosecctunel.setucota = 0
                                    registrosecctunel.setupendiente = 0
                                    registrosecctunel.setuangulo = 0
                                    registrosecctunel.seturadio = 0
                                    registrosecctunel.setucomplement = ""
                                    numpk = numpk + 1
                                    FilePut(numfichmedio, registrosecctunel, numpk)
                                Else

                                    ' For a point record setuplantilla is not assigned, so it
                                    ' keeps the last bracketed name. The writing loop finds points
                                    ' by counting from their surface header, not by name.
                                    registrosecctunel.setupk = 0

                                    registrosecctunel.setunumpun = 0
                                    registrosecctunel.setutipo = re(1) & " " & re(2)
                                    registrosecctunel.setudista = Val(re(3))
                                    registrosecctunel.setucota = Val(re(4))
                                    registrosecctunel.setupendiente = Val(re(5))
                                    registrosecctunel.setuangulo = Val(re(6))
                                    registrosecctunel.seturadio = Val(re(7))
                                    registrosecctunel.setucomplement = Trim(re(8))
                                    numpk = numpk + 1
                                    FilePut(numfichmedio, registrosecctunel, numpk)


                                End If

                            End If


                        End If
                        ' re is cleared after each line so that a shorter line cannot inherit
                        ' fields from the one before.
                        For ii = 1 To 10
                            re(ii) = ""
                        Next

                    Loop

                    ip = 0

                    lineaz = ""
                    PrintLine(numfichasc2, lineaz)

                    lineaz = "    <TemplatePositioning templateApplyMethod=" & Chr(34) & Trim(tipapliplan.Text) & Chr(34) & ">"
                    PrintLine(numfichasc2, lineaz)
                    'segunda parte: posicionamiento de plantillas

                    For ii = 1 To numpun
                        ' Position rows are read back from mat2 as text, so Val converts the
                        ' station and the count here.
                        pknube1 = Val(mat2(ii, 1))

                        cota1 = Val(mat2(ii, 2))

                        ' tn1 is the surface count from the third field. Surface rows have no
                        ' third field, and Val of an empty string gives 0.
                        tn1 = Val(mat2(ii, 3))

                        pl1 = mat2(ii, 4)


                        cadena1 = Str(pknube1)
                        cadena2 = Trim(pl1)

                        ' Template positions outside the vertical alignment's station range raise
                        ' frase135 or frase136 but are still written.
                        If tn1 <> 0 And pknube1 < pkinialza Then mensaje(frase135, "A", frase0, respuesta)


                        If tn1 <> 0 And pknube1 > pkfinalza Then mensaje(frase136, "A", frase0, respuesta)


                        If tn1 <> 0 And cadena2 <> "None" Then

                            lineaz = "        <ApplyTemplate>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Station>" & cadena1 & "</Station>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Name>" & cadena2 & "</Name>"
                            PrintLine(numfichasc2, lineaz)
                            ' Surface rows: the name has its first and last characters stripped
                            ' ("[Roof]" gives "Roof"). Used is false only when the second field is
                            ' exactly "0".
                            For iii = ii + 1 To ii + tn1

                                ' Rows ii+1 to ii+tn1 are the surface rows of this position.
                                nom1 = Trim(mat2(iii, 1))

                                ri1 = Trim(mat2(iii, 2))

                                nom1 = Mid(nom1, 2, Len(nom1) - 2)


                                ' Example: "[Roof] 0" gives Name Roof with Used false, and "[Roof]
                                ' 1" gives Used true.
                                If ri1 = "0" Then
                                    ri1 = "false"
                                Else
                                    ri1 = "true"
                                End If

                                lineaz = "            <Surface>"
                                PrintLine(numfichasc2, lineaz)
                                lineaz = "                <Name>" & nom1 & "</Name>"
                                PrintLine(numfichasc2, lineaz)
                                lineaz = "                <Used>" & ri1 & "</Used>"
                                PrintLine(numfichasc2, lineaz)
                                lineaz = "            </Surface>"
                                PrintLine(numfichasc2, lineaz)

                            Next
                            lineaz = "        </ApplyTemplate>"
                            PrintLine(numfichasc2, lineaz)
                            ' After the inner loop, iii = ii + tn1 + 1, so ii becomes ii + tn1 and
                            ' Next moves to the row after the last surface. VB allows changing the
                            ' loop variable inside For.
                            ii = iii - 1
                        End If
                        ' A row with no surfaces and template "None" is still written as an
                        ' ApplyTemplate.
                        If tn1 = 0 And cadena2 = "None" Then

                            ' The None row keeps its station and name, the same as a row with
                            ' surfaces, but has no Surface children.
                            lineaz = "        <ApplyTemplate>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Station>" & cadena1 & "</Station>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Name>" & cadena2 & "</Name>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "        </ApplyTemplate>"
                            PrintLine(numfichasc2, lineaz)
                        End If


                    Next
                    lineaz = "    </TemplatePositioning>"
                    PrintLine(numfichasc2, lineaz)

                    progreso1.Minimum = 4
                    progreso1.Maximum = numpk
                    progreso1.Value = 4
                    proceso.Text = frase88
                    proceso.BackColor = colorfase2
                    n1 = 0

                    ' The record scan writes one TemplateRecord for each "[[" header it finds.
                    For ii = 4 To numpk

                        progreso1.Value = ii
                        verplanta3.Enabled = True

                        '--------------verifica gráfico desplegado
                        '---------------------------------------
                        If Checkseccion.Checked = True Or seccioncheck = True Then
                            graficsec3.Enabled = True
                        End If

                        '---------------------------------------

                        FileGet(numfichmedio, registrosecctunel, ii)

                        pknube1 = registrosecctunel.setupk
                        cota1 = registrosecctunel.setucota
                        distacota = registrosecctunel.setudista
                        tn1 = registrosecctunel.setunumpun
                        tl1 = registrosecctunel.setuplantilla
                        cadena1 = Str(pknube1)
                        cadena2 = Trim(tl1)

78:                     If Mid(cadena2, 1, 2) = "[[" Then
                            ' A blank line separates each TemplateRecord from what precedes it.
                            lineaz = ""
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "    <TemplateRecord>"
                            PrintLine(numfichasc2, lineaz)
                            ' "[[Shell]]" gives "Shell": two characters are dropped from each
                            ' side.
                            cadena2 = Mid(cadena2, 3, Len(cadena2) - 4)
                            lineaz = "        <Name>" & cadena2 & "</Name>"
                            PrintLine(numfichasc2, lineaz)

                            ' The inner scan runs up to numpk unless a new "[[" header ends it
                            ' first.
                            For iii = ii + 1 To numpk
                                FileGet(numfichmedio, registrosecctunel, iii)
                                pknube1 = registrosecctunel.setupk
                                cota1 = registrosecctunel.setucota
                                distacota = registrosecctunel.setudista
                                tn1 = registrosecctunel.setunumpun
                                tl1 = registrosecctunel.setuplantilla
                                cadena1 = Str(pknube1)
                                nom1 = Trim(tl1)

                                ' Meeting the next template header closes the current
                                ' TemplateRecord and leaves the inner scan.
                                If Mid(nom1, 1, 2) = "[[" Then
                                    lineaz = "    </TemplateRecord>"
                                    PrintLine(numfichasc2, lineaz)

                                    GoTo 78
                                End If
                                If Mid(nom1, 1, 1) = "[" Then
                                    nom1 = Mid(nom1, 2, Len(nom1) - 2)
                                    lineaz = "        <TemplateSurface>"
                                    PrintLine(numfichasc2, lineaz)

                                    lineaz = "            <Name>" & nom1 & "</Name>"
                                    PrintLine(numfichasc2, lineaz)
                                    ' A surface's points are the tn1 records after its header. iii
                                    ' = jj − 1 then resumes the scan after them.
                                    For jj = iii + 1 To iii + tn1

                                        FileGet(numfichmedio, registrosecctunel, jj)

                                        tn1 = registrosecctunel.setunumpun
                                        tl1 = registrosecctunel.setuplantilla

                                        pknube1 = registrosecctunel.setupk
                                        cota1 = registrosecctunel.setucota
                                        distacota = registrosecctunel.setudista

                                        pendiente = registrosecctunel.setupendiente
                                        angulo = registrosecctunel.setuangulo
                                        Radio1 = registrosecctunel.seturadio

                                        tipo1 = Trim(registrosecctunel.setutipo)
                                        rutas = Trim(registrosecctunel.setucomplement)

                                        angulo = angulo * 0.9


                                        cadena1 = Str(pknube1)
                                        cadena2 = Trim(tl1)

                                        dist1 = Format(distacota, "0.0000")
                                        cota2 = Format(cota1, "0.0000")
                                        angulo2 = Format(angulo, "0.0000")
                                        Radio2 = Format(Radio1, "0.0000")
                                        pendiente2 = Format(pendiente, "0.0000")


                                        rutpunto(dist1)
                                        rutelimina_ceros(dist1)
                                        rutpunto(cota2)
                                        rutelimina_ceros(cota2)
                                        rutpunto(angulo2)
                                        rutelimina_ceros(angulo2)
                                        rutpunto(Radio2)
                                        rutelimina_ceros(Radio2)
                                        rutpunto(pendiente2)
                                        rutelimina_ceros(pendiente2)

                                        If tipo1 = "Punto I" Then

                                            ' Inside a surface the start point is written as
                                            ' TemplateSurfaceStartPoint, and every element is
                                            ' indented one level deeper than in the plain format.
                                            lineaz = "            <TemplateSurfaceStartPoint>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <HorizontalOffset>" & dist1 & "</HorizontalOffset>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <VerticalOffset>" & cota2 & "</VerticalOffset>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "            </TemplateSurfaceStartPoint>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If
                                        If tipo1 = "Línea HV" Then

                                            lineaz = "            <LineDistanceAndVerticalDistance>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Code/>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <HorizontalDistance>" & dist1 & "</HorizontalDistance>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <VerticalDistance>" & cota2 & "</VerticalDistance>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "            </LineDistanceAndVerticalDistance>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If
                                        If tipo1 = "Línea PD" Then
                                            lineaz = "            <LineDistanceAndGrade>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Code/>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <HorizontalDistance>" & dist1 & "</HorizontalDistance>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Grade>" & pendiente2 & "</Grade>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "            </LineDistanceAndGrade>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If
                                        If tipo1 = "Línea F" Then
                                            lineaz = "            <LineEndpoint>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Code/>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <HorizontalEnd>" & dist1 & "</HorizontalEnd>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <VerticalEnd>" & cota2 & "</VerticalEnd>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "            </LineEndpoint>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If
                                        If tipo1 = "Arc CA" Then
                                            lineaz = "            <ArcCenterAndAngle>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Code/>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <HorizontalCenter>" & dist1 & "</HorizontalCenter>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <VerticalCenter>" & cota2 & "</VerticalCenter>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <DeltaAngle>" & angulo2 & "</DeltaAngle>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "            </ArcCenterAndAngle>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If
                                        If tipo1 = "Arc FR" Then
                                            lineaz = "            <ArcEndPointAndRadius>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Code/>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Radius>" & Radio2 & "</Radius>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <HorizontalEnd>" & dist1 & "</HorizontalEnd>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <VerticalEnd>" & cota2 & "</VerticalEnd>"
                                            PrintLine(numfichasc2, lineaz)
                                            If UCase(Trim(rutas)) = "SI" Then
                                                lineaz = "                <LargeArc>true</LargeArc>"
                                                PrintLine(numfichasc2, lineaz)
                                            End If
                                            If UCase(Trim(rutas)) = "NO" Then
                                                lineaz = "                <LargeArc>false</LargeArc>"
                                                PrintLine(numfichasc2, lineaz)
                                            End If
                                            lineaz = "            </ArcEndPointAndRadius>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If
                                        If tipo1 = "Arc A" Then
                                            lineaz = "            <ArcAlignmentAndAngle>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <Code/>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "                <DeltaAngle>" & angulo2 & "</DeltaAngle>"
                                            PrintLine(numfichasc2, lineaz)
                                            lineaz = "            </ArcAlignmentAndAngle>"
                                            PrintLine(numfichasc2, lineaz)
                                        End If

                                    Next
                                    ' A TemplateSurface closes after its tn1 point records have
                                    ' been written.
                                    lineaz = "        </TemplateSurface>"
                                    PrintLine(numfichasc2, lineaz)

                                End If
                                iii = jj - 1


                            Next

                        End If


                    Next
                    ' This closes the last TemplateRecord opened above.
                    lineaz = "    </TemplateRecord>"
                    PrintLine(numfichasc2, lineaz)
                    ' Rotations are read from nomperaltetot only when the box is checked and a
                    ' file name is given. Each line holds a station, rotation, horizontal offset
                    ' and vertical offset. They are written after rutpunto, as read, without
                    ' reformatting.
                    If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then

                        lineaz = ""
                        PrintLine(numfichasc2, lineaz)

                        lineaz = "    <Rotations>"
                        PrintLine(numfichasc2, lineaz)

                        numfichasc4 = FreeFile()
                        ' The file opened is nomperaltetot, while the condition above checks the
                        ' nomperalte box.
                        FileOpen(numfichasc4, nomperaltetot, OpenMode.Input)
                        dpk = 0
                        numpun = 0


                        For ii = 1 To 10
                            re(ii) = ""
                        Next

                        '-------lee archivo de peralte y graba los datos
                        Do While EOF(numfichasc4) = False
                            lineaz = LineInput(numfichasc4)


                            caja = Len(lineaz)
                            ' An empty line is skipped before tokenizing, and Continue Do returns
                            ' to the end-of-file test.
                            If caja = 0 Then Continue Do


                            acced = 1


                            numord = 0

                            lectura = ""

                            Do

                                numpar = Mid(lineaz, acced, 1)
                                codasc = Asc(numpar)

                                If numpar = " " Or numpar = "," Or codasc < 33 Then
                                    acced = acced + 1
                                    If acced > caja Then Exit Do
                                Else
                                    numord = numord + 1
88:                                 numpar = Mid(lineaz, acced, 1)
                                    codasc = Asc(numpar)

                                    If numpar = " " Or numpar = "," Or codasc < 33 Then
                                        lectura = ""
                                        Continue Do
                                    End If

                                    lectura = lectura & numpar
                                    re(numord) = lectura

                                    acced = acced + 1

                                    If acced > caja Then Exit Do
                                    GoTo 88
                                End If
                            Loop

                            pkini = 0
                            pkfin = 0
                            pk1 = 0
                            pk2 = 0
                            kv1 = 0

                            For ii = 1 To 10
                                rutpunto(re(ii))

                            Next

                            ' Rotation line fields are station, rotation, horizontal offset and
                            ' vertical offset, kept as text.
                            pk1p = re(1)
                            pk2p = re(2)
                            rpp = re(3)
                            rap = re(4)

                            ' Rotation stations outside the vertical alignment's range raise
                            ' frase137 or frase138 but are still written.
                            If Val(pk1p) < pkinialza Then

                                mensaje(frase137, "A", frase0, respuesta)
                            End If
                            If Val(pk1p) > pkfinalza Then

                                mensaje(frase138, "A", frase0, respuesta)
                            End If

                            '-----graba los datos de rotación

                            lineaz = "        <ApplyRotation>"
                            PrintLine(numfichasc2, lineaz)
                            ' Each value is written trimmed, exactly as it came out of rutpunto,
                            ' with no Format step.
                            lineaz = "            <Station>" & Trim(pk1p) & "</Station>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <Rotation>" & Trim(pk2p) & "</Rotation>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <HorizontalOffset>" & Trim(rpp) & "</HorizontalOffset>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "            <VerticalOffset>" & Trim(rap) & "</VerticalOffset>"
                            PrintLine(numfichasc2, lineaz)
                            lineaz = "        </ApplyRotation>"
                            PrintLine(numfichasc2, lineaz)

                            For ii = 1 To 10
                                re(ii) = ""
                            Next


                        Loop
                        ' The rotation file is closed before the Rotations block ends.
                        FileClose(numfichasc4)
                        lineaz = "    </Rotations>"
                        PrintLine(numfichasc2, lineaz)
                    End If


                    lineaz = ""
                    PrintLine(numfichasc2, lineaz)
                    ' In this format the file ends with empty Setout and AlignmentOffsets elements
                    ' before the root is closed.
                    lineaz = "    <Setout/>"
                    ' Setout and AlignmentOffsets are written as empty elements, after Rotations
                    ' when that block is present.
                    PrintLine(numfichasc2, lineaz)
                    lineaz = ""
                    PrintLine(numfichasc2, lineaz)
                    lineaz = "    <AlignmentOffsets/>"
                    PrintLine(numfichasc2, lineaz)
                    lineaz = "</TrimbleTunnel>"
                    PrintLine(numfichasc2, lineaz)
                    ' All three handles close here. The surface format has no second-output step.
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)

                End If

            End If

        End If

    End Sub

End Class
