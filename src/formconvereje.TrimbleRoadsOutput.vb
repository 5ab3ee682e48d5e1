Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All locals are declared once at the top of the method, so the GoTo back to label 57920 for a
    ''' second output pass keeps every value left by the first pass; only the variables reassigned
    ''' after that label start fresh, such as numRegis, numLinea, formato and the token slots.
    ''' Counters and neighbour values that are only conditionally loaded, such as the previous
    ''' element types, therefore enter the second pass holding the last values of the first.
    ''' </summary>
    Private Sub sale_acu()

        '----------------------------------------------------------------
        ' Salida de planta, alzado y secciones en formato DC o RXL.

        Dim pasada As Integer = 0
        ' Holds Err.Number inside the error handler, read once before any other call can reset the
        ' Err object.
        Dim numError As Integer

        ' Planta
        Dim regis As regismedioplanta
        ' Tokens of the current input line, indexed from 1 by numCampo; slot 1 holds the element
        ' keyword and slots 2 to 8 its numbers. It is sized for 12 tokens, slot 0 unused.
        Dim campos() As String
        ' Rows of output elements, counted from row 1 by numFilas. It is reshaped per format: the
        ' DC branch uses columns 0 to 4 (type, length, radius, azimuth, parameter) and the RXL
        ' branch columns 1 to 16, described where that table is built.
        Dim tabla(,) As Double
        Dim ind, numCampo, lonLinea, numLinea, posCar, codAsc, lonRegis, numFilas, numRegis As Integer
        ' Element types of the record two back, one back, the current record and the next one; the
        ' row builders choose their row pattern from these, sometimes together with the radius
        ' signs.
        Dim tipo, tipoAnt, tipoAnt2, tipoAct, tipoPos As Integer
        Dim car, linea, token, formato, nomTotal, nomTramo As String
        Dim fechaHora As Date
        Dim pk, x, y, az, radio, param, longi As Double
        Dim pkAnt, pkAnt2, pkTramo, pkSig, pkAct, pkPos As Double
        ' azFinAnt carries the end azimuth of the last RXL element written into the next iteration
        ' for the tangency test; azCent and azCentAnt are the same two azimuths divided back by
        ' 0.9 before they are compared.
        Dim azAnt, azAnt2, azAct, azPos, azClo, azFin, azFinAnt, azCent, azCentAnt As Double
        ' lcloAnt and lcloPos are the spiral lengths A squared over each neighbour's absolute
        ' radius, used in the compound-spiral length check; lclo1 and lclo2 are computed the same
        ' way in the RXL row builder.
        Dim longiAnt, longiAnt2, longiAct, longiPos, longiCalc, longiClo, lcloAnt, lcloPos, lclo1, lclo2 As Double
        Dim paramAnt, paramAnt2, paramAct, paramPos, paramPos2 As Double
        Dim radioAnt, radioAnt2, radioAct, radioPos, radioPos2, radioClo, radioIniClo, radioFinClo, radioIniAbs, radioFinAbs As Double
        Dim xAct, yAct, xPos, yPos, xSalida, ySalida, azSalida As Double
        ' circunf and circunfArco are full-circle lengths 2πR: the first decides whether a DC arc
        ' is split in two, the second gives the RXL arc angle. tolerancia is the azimuth gap
        ' allowed between an element's start and the previous element's end.
        Dim circunf, circunfArco, anguloArco, tolerancia As Double
        ' True when an RXL element's start azimuth and the previous element's end azimuth differ
        ' by the tolerance or more; it adds a TangentialToPrevious false line to that element.
        Dim noTangente As Boolean
        Dim spk, saz, sx, sy, sintervalo, slongi, sradio, sparam, sfecha As String
        Dim spkIni, spkFin, sxIni, sxFin, syIni, syFin, sazIni, sazFin, sangulo, sradioIni, sradioFin As String

        ' Alzado
        Dim regisAlza As regismedioalza
        Dim camposAlza() As String
        Dim indAlza, numCampoAlza, lonLineaAlza, fichAlza, numRegisAlza, codAscAlza As Integer
        Dim lonRegisAlza, numLineaAlza As Double
        Dim posAlza As String
        Dim carAlza, lineaAlza, tokenAlza, formatoAlza, nomTotalAlza, cod1, cod2, cod3 As String
        ' kv is the vertical curve parameter as read; the RXL writer takes its absolute value and
        ' divides it by 100. penEntra and penSale are grades in percent, as used in the elevation
        ' arithmetic below.
        Dim pkAlza, cotaAlza, kv, longiAlza, penEntra, penSale, pkIniTram, pkFinTram, cotaIniPar, cotaFinPar As Double
        Dim nada1, nada2, nada3, nada4, nada5 As Double
        Dim spkAlza, scota, slongiAlza, spenEntra, spenSale, spkIniTram, spkFinTram, skv, scotaIni, scotaFin As String

        ' Secciones
        Dim regisSec As regismediosecc
        ' camposSec holds up to 20 tokens of a section line; codigos holds the codes of the
        ' section being written, indexed the same way as puntos.
        Dim camposSec(), codigos() As String
        ' Points of the section being written, indexed from 1: column 1 is the horizontal offset,
        ' column 2 the elevation. The axis insertion below adds one or two points above the read
        ' count.
        Dim puntos(,) As Double
        Dim indSec, indPun, indDesp, numCampoSec, lonLineaSec, lonRegisSec, posSec, codAscSec, numRegisSec As Integer
        ' indIniIzq and indIniDer both hold the index of the axis point in puntos; the right side
        ' is written from it upward and the left side from it downward, so each side starts on the
        ' axis.
        Dim contSec, puntosRestantes, numPerfil, numCeros, indCero, indIniDer, indIniIzq As Integer
        Dim distaNeg, relacion As Double
        Dim carSec, lineaSec, tokenSec, formatoSec, nomTotalSec, codigo, scodigo, nomIzq, nomDer, tipoTramo, ultimaPlantilla As String
        Dim spkSec, spkSecFin, spend, sdesmonte, sterraplen, sdifHoriz, sdifVert, sdista, sdifDista, sdifCota, sdifRef As String
        ' cotaRef is the section header's elevation; the value 9999 is the marker stored for an
        ' unknown elevation and is replaced by the axis elevation cotaCero before any difference
        ' is taken.
        Dim pkSec, pkSecFin, cotaSec, cotaAntSec, cotaSigSec, cotaEje, cotaCero, cotaRef, distaSec, distaAntSec, distaSigSec, numPuntos As Double
        Dim difHoriz, difVert, difRef, difCota, difDista, distaPunto, dista1, dista2, cota1, cota2, pendiente, pendTalud, pendTalud2 As Double
        Dim nada6, nada7, nada8, nada9, nada10 As Double
        ' Set when the outermost segment on that side is to be written as a side slope instead of
        ' an ordinary segment; both are cleared for each section.
        Dim taludDer, taludIzq As Boolean

        ' Nothing is written without a job name; the output name nomjobtot is used by all three
        ' stages.
        If Trim(nomjob.Text) = "" Then Exit Sub

        ' The plan stage runs only when its checkbox or plantacheck is set; otherwise control goes
        ' straight to the elevation stage, and the plan output file is not opened here.
        If Not ((Checkplanta.Checked Or plantacheck) And Trim(nomjob.Text) <> "") Then GoTo sigue_alzado

        regis = New regismedioplanta
        ReDim campos(12)
        ReDim tabla(4, 4)
        formato = ""

        ' The plan intermediate intermedio2.mpl is opened for reading and the output file
        ' nomjobtot is created, replacing any file of that name; the output handle numfichasc2
        ' stays open for the elevation and section stages.
        numfichasc = FreeFile()
        FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input) ' Abre un archivo ascii enlazado con numfichasc
        numfichasc2 = FreeFile()
        FileOpen(numfichasc2, nomjobtot, OpenMode.Output)               ' Abre el archivo de salida

57920:
        ' The second pass jumps back to this point after reopening numfichasc on intermedio22.mpl
        ' and numfichasc2 on the _2 file, so the format test, the random file and the token slots
        ' are set up again from here while the input and output handles are taken as already open.
        ReDim campos(12)
        nomTotal = Trim(nomjobtot)
        formato = ""

        ' The format comes from the last two or three characters of the output name, ignoring
        ' case: eje.dc gives DC and eje.RXL gives RXL. Any other ending leaves formato empty, so
        ' neither plan branch below runs.
        If UCase(Mid(nomTotal, Len(nomTotal) - 1, 2)) = "DC" Then
            formato = "DC"
        End If

        If UCase(Mid(nomTotal, Len(nomTotal) - 2, 3)) = "RXL" Then
            formato = "RXL"
        End If

        ' Len of the record structure gives the size of one record, which fixes the record length
        ' of the random file; every FileGet and FilePut on it must use the same structure.
        lonRegis = Len(regis)

        numfichmedio = FreeFile()
        ' intermedio.mpl is the random-access scratch store for plan records. Every later read is
        ' bounded by numRegis, so records left beyond it by an earlier, longer run are not read.
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonRegis) ' Se abre un archivo random

        ' Token slots 1 to 12 are cleared here, once per pass and not once per line, so in the
        ' line loop a line with fewer tokens leaves the later slots holding the previous line's
        ' values.
        For ind = 1 To 12
            campos(ind) = ""
        Next

        ' Record 1 is written with pk 9 and records 2 and 3 are not written here; data records
        ' start at 4 because numRegis starts at 3 and is raised before each write. Every loop
        ' below therefore begins at index 4.
        regis.ppk = 9

        FilePut(numfichmedio, regis, 1)

        numRegis = 3
        numLinea = 0
        ' proceso shows the current phase text from the frase table; colorfase2 marks a phase in
        ' progress and colorfase0 the idle state set when a stage ends.
        proceso.Text = frase79
        proceso.BackColor = colorfase2

        If formato = "DC" Then
            Do
                linea = LineInput(numfichasc)
                numLinea = numLinea + 1
                ' The first two lines of the plan intermediate are headers and are skipped;
                ' numLinea counts every line read, those two included.
                If Not (numLinea = 1 Or numLinea = 2) Then
                    lonLinea = Len(linea)
                    posCar = 1
                    numCampo = 0
                    token = ""
1024:
                    ' Hand-written tokenizer. The loop at 1024 skips separators: a space, a comma
                    ' or any character whose code is below 33. The loop at 1030 builds a token and
                    ' stores it after every character, so campos(numCampo) always holds the token
                    ' so far. Example: the line cir,120.5  300 gives campos(1) = cir, campos(2) =
                    ' 120.5 and campos(3) = 300.
                    car = Mid(linea, posCar, 1)
                    codAsc = Asc(car)
                    ' Reaching the end of the line while skipping separators jumps to 1034, where
                    ' the gathered tokens are turned into a record.
                    If car = " " Or car = "," Or codAsc < 33 Then
                        posCar = posCar + 1
                        If posCar <= lonLinea Then GoTo 1024
                        GoTo 1034
                    End If
                    ' numCampo advances once per token, at its first character, so a run of
                    ' several separators never produces an empty field.
                    numCampo = numCampo + 1
1030:
                    car = Mid(linea, posCar, 1)
                    codAsc = Asc(car)
                    ' A separator ends the token: token is cleared and the skip loop resumes at
                    ' the same position, which it then steps past before the next token starts.
                    If car = " " Or car = "," Or codAsc < 33 Then
                        token = ""
                        GoTo 1024
                    End If
                    token = token & car
                    campos(numCampo) = token
                    posCar = posCar + 1
                    If posCar <= lonLinea Then GoTo 1030
1034:
                    ' The tokens become one record. pk to param are zeroed first; Val then reads
                    ' each from its token, stopping at the first character it cannot read, so a
                    ' token that is not a number gives 0.
                    pk = 0
                    x = 0
                    y = 0
                    az = 0
                    radio = 0
                    param = 0
                    ' rutpunto is applied to token slots 1 to 6 before Val reads them; slots 7 and
                    ' 8, the radius and the parameter, are read without passing through it.
                    For ind = 1 To 6
                        rutpunto(campos(ind))
                    Next
                    ' The keyword in slot 1 selects the type: rec gives 1, cir gives 2 and clo
                    ' gives 3. Any other keyword, or none, keeps the default 1.
                    tipo = 1
                    If Trim(campos(1)) = "rec" Then
                        tipo = 1
                    End If
                    If Trim(campos(1)) = "cir" Then
                        tipo = 2
                    End If
                    If Trim(campos(1)) = "clo" Then
                        tipo = 3
                    End If
                    ' Token order: keyword, pk, x, y, azimuth, length, radius, parameter.
                    pk = Val(campos(2))
                    x = Val(campos(3))
                    y = Val(campos(4))
                    az = Val(campos(5))
                    longi = Val(campos(6))
                    radio = Val(campos(7))
                    param = Val(campos(8))
                    ' Each data line becomes the next record from 4 onward, so numRegis ends as
                    ' the index of the last record and numRegis - 3 is the number of elements
                    ' read.
                    numRegis = numRegis + 1
                    regis.ppk = pk
                    regis.pxx = x
                    regis.pyy = y
                    regis.paz = az
                    regis.pradio = radio
                    regis.pparam = param
                    regis.plongi = longi
                    regis.ptipo = tipo
                    FilePut(numfichmedio, regis, numRegis)
                End If
            Loop Until EOF(numfichasc)

            proceso.Text = frase80
            proceso.BackColor = colorfase2

            ' Comprobación de clotoides consecutivas
            For ind = 4 To numRegis - 2
                ' Spiral-sequence check over every window of three consecutive records from record
                ' 4. A record with a nonzero parameter counts as a spiral, one with zero radius
                ' and zero parameter as a straight. Four patterns stop the export with a message:
                ' three spirals in a row; straight, spiral, spiral; spiral, spiral, straight; and
                ' straight, spiral, straight.
                radioAct = 0
                radioPos = 0
                radioPos2 = 0
                paramAct = 0
                paramPos = 0
                paramPos2 = 0
                FileGet(numfichmedio, regis, ind)
                radioAct = regis.pradio
                paramAct = regis.pparam
                FileGet(numfichmedio, regis, ind + 1)
                radioPos = regis.pradio
                paramPos = regis.pparam
                FileGet(numfichmedio, regis, ind + 2)
                radioPos2 = regis.pradio
                paramPos2 = regis.pparam
                If paramAct <> 0 And paramPos <> 0 And paramPos2 <> 0 Then
                    ' Each failing pattern shows its own message, then closes the plan input, the
                    ' output and the random file before leaving; nothing has been printed yet, so
                    ' the output file is left empty.
                    mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If paramAct = 0 And radioAct = 0 And paramPos <> 0 And paramPos2 <> 0 Then
                    mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If paramAct <> 0 And paramPos <> 0 And (paramPos2 = 0 And radioPos2 = 0) Then
                    mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If paramAct = 0 And radioAct = 0 And paramPos <> 0 And (paramPos2 = 0 And radioPos2 = 0) Then
                    mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
            Next

            ' The DC row table is sized at three rows per record; rows start at 1 and numFilas
            ' counts the rows written.
            ReDim tabla(numRegis * 3, 4)
            proceso.Text = frase81
            proceso.BackColor = colorfase2
            numFilas = 0
            ' Row builder for DC. For each record the two before it, the record itself and the
            ' next one are loaded, and the pair of previous and current types, sometimes with the
            ' next type and the radius signs, selects which rows are appended. A type 1 row with
            ' length 0 carries only an azimuth; such rows are added where the element before ends
            ' at another azimuth than the next one starts.
            For ind = 4 To numRegis
                ' The older neighbours are loaded only once they exist: for records 4 and 5 the
                ' missing values keep what they held before, which on the first pass is 0.
                If ind > 5 Then
                    FileGet(numfichmedio, regis, ind - 2)
                    pkAnt2 = regis.ppk
                    longiAnt2 = regis.plongi
                    radioAnt2 = regis.pradio
                    paramAnt2 = regis.pparam
                    azAnt2 = regis.paz
                    tipoAnt2 = regis.ptipo
                End If
                If ind > 4 Then
                    FileGet(numfichmedio, regis, ind - 1)
                    pkAnt = regis.ppk
                    longiAnt = regis.plongi
                    radioAnt = regis.pradio
                    paramAnt = regis.pparam
                    azAnt = regis.paz
                    tipoAnt = regis.ptipo
                End If
                FileGet(numfichmedio, regis, ind)
                pkTramo = regis.ppk
                longiAct = regis.plongi
                radioAct = regis.pradio
                paramAct = regis.pparam
                azAct = regis.paz
                tipoAct = regis.ptipo
                ' At the last record nothing is read ahead, so the next-record values still hold
                ' what the previous iteration read, which is this same record.
                If ind < numRegis Then
                    FileGet(numfichmedio, regis, ind + 1)
                    pkSig = regis.ppk
                    longiPos = regis.plongi
                    radioPos = regis.pradio
                    paramPos = regis.pparam
                    azPos = regis.paz
                    tipoPos = regis.ptipo
                End If

                ' A first element that is not a straight gets a zero-length straight row ahead of
                ' it, giving its starting azimuth.
                If ind = 4 And tipoAct <> 1 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = 0
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azAct
                End If

                ' A first straight, or a straight after a straight or after a spiral, gives one
                ' row with its own length and azimuth.
                If ind = 4 And tipoAct = 1 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 1 And tipoAct = 1 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 2 And tipoAct = 1 Then
                    pktraz = pkAnt
                    xtraz = 0
                    ytraz = 0
                    aztraz = azAnt
                    longitraz = longiAnt
                    radiotraz = radioAnt
                    analiza_circulo()
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = 0
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azsal
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 3 And tipoAct = 1 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azAct
                ElseIf ind = 4 And tipoAct = 2 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 2
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = radioAct
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 1 And tipoAct = 2 And azAnt <> azAct Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 1
                    tabla(numFilas, 1) = 0
                    tabla(numFilas, 2) = 0
                    tabla(numFilas, 3) = azAct
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 2
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = radioAct
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 1 And tipoAct = 2 And azAnt = azAct Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 2
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = radioAct
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 2 And tipoAct = 2 Then
                    If radioAnt < 0 And radioAct > 0 Or radioAnt > 0 And radioAct < 0 Then
                        pktraz = pkAnt
                        xtraz = 0
                        ytraz = 0
                        aztraz = azAnt
                        longitraz = longiAnt
                        radiotraz = radioAnt
                        analiza_circulo()
                        numFilas = numFilas + 1
                        tabla(numFilas, 0) = 1
                        tabla(numFilas, 1) = 0
                        tabla(numFilas, 2) = 0
                        tabla(numFilas, 3) = azsal
                        numFilas = numFilas + 1
                        tabla(numFilas, 0) = 1
                        tabla(numFilas, 1) = 0
                        tabla(numFilas, 2) = 0
                        tabla(numFilas, 3) = azAct
                        numFilas = numFilas + 1
                        tabla(numFilas, 0) = 2
                        tabla(numFilas, 1) = longiAct
                        tabla(numFilas, 2) = radioAct
                        tabla(numFilas, 3) = azAct
                    Else
                        pktraz = pkAnt
                        xtraz = 0
                        ytraz = 0
                        aztraz = azAnt
                        longitraz = longiAnt
                        radiotraz = radioAnt
                        analiza_circulo()
                        numFilas = numFilas + 1
                        tabla(numFilas, 0) = 1
                        tabla(numFilas, 1) = 0
                        tabla(numFilas, 2) = 0
                        tabla(numFilas, 3) = azsal
                        numFilas = numFilas + 1
                        tabla(numFilas, 0) = 2
                        tabla(numFilas, 1) = longiAct
                        tabla(numFilas, 2) = radioAct
                        tabla(numFilas, 3) = azAct
                    End If
                ElseIf tipoAnt = 3 And tipoAct = 2 And tipoPos = 2 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 2
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = radioAct
                    tabla(numFilas, 3) = azAct
                ElseIf tipoAnt = 3 And tipoAct = 2 And tipoPos = 1 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 0) = 2
                    tabla(numFilas, 1) = longiAct
                    tabla(numFilas, 2) = radioAct
                    tabla(numFilas, 3) = azAct
                Else
                    ' Spiral, arc, spiral: the radius signs of the three records pick among four
                    ' row sets. All signs equal: the arc alone. A sign change between spiral and
                    ' arc: the spiral's exit azimuth from analiza_clotoide, a straight of 0.001 at
                    ' the arc's azimuth, then the arc. A sign change between arc and next spiral:
                    ' the arc, a straight of 0.001 at its exit azimuth and a zero-length straight
                    ' at the next azimuth. Changes on both sides: both sets, in that order.
                    If tipoAnt = 3 And tipoAct = 2 And tipoPos = 3 Then
                        If radioAnt > 0 And radioAct > 0 And radioPos > 0 Or radioAnt < 0 And radioAct < 0 And radioPos < 0 Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 2
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAct
                            tabla(numFilas, 3) = azAct
                            Continue For
                        End If
                        If radioAnt < 0 And radioAct > 0 And radioPos > 0 Or radioAnt > 0 And radioAct < 0 And radioPos < 0 Then
                            ' analiza_clotoide runs the previous spiral with its own neighbours:
                            ' trazoant comes from the type two records back, radioanttraz from
                            ' that record's radius, and trazopos is arc with this arc's radius;
                            ' its exit azimuth is read from azsal.
                            pktraz = pkAnt
                            xtraz = 0
                            ytraz = 0
                            aztraz = azAnt
                            longitraz = longiAnt
                            radiotraz = radioAnt
                            paramtraz = paramAnt
                            If tipoAnt2 = 1 Then
                                trazoant = "recta"
                            End If
                            If tipoAnt2 = 2 Then
                                trazoant = "arco"
                            End If
                            If tipoAnt2 = 3 Then
                                trazoant = "clotoide"
                            End If
                            trazopos = "arco"
                            radioanttraz = radioAnt2
                            radiopostraz = radioAct
                            analiza_clotoide()
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azsal
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0.001
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azAct
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 2
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAct
                            tabla(numFilas, 3) = azAct
                            Continue For
                        End If
                        If radioAnt > 0 And radioAct > 0 And radioPos < 0 Or radioAnt < 0 And radioAct < 0 And radioPos > 0 Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 2
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAct
                            tabla(numFilas, 3) = azAct
                            ' Here analiza_circulo runs the current arc from its own pk and
                            ' azimuth to get its exit azimuth for the rows that follow it.
                            pktraz = pkTramo
                            xtraz = 0
                            ytraz = 0
                            aztraz = azAct
                            longitraz = longiAct
                            radiotraz = radioAct
                            analiza_circulo()
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0.001
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azsal
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azPos
                            Continue For
                        End If
                        If radioAnt < 0 And radioAct > 0 And radioPos < 0 Or radioAnt > 0 And radioAct < 0 And radioPos > 0 Then
                            pktraz = pkAnt
                            xtraz = 0
                            ytraz = 0
                            aztraz = azAnt
                            longitraz = longiAnt
                            radiotraz = radioAnt
                            paramtraz = paramAnt
                            If tipoAnt2 = 1 Then
                                trazoant = "recta"
                            End If
                            If tipoAnt2 = 2 Then
                                trazoant = "arco"
                            End If
                            If tipoAnt2 = 3 Then
                                trazoant = "clotoide"
                            End If
                            trazopos = "arco"
                            radioanttraz = radioAnt2
                            radiopostraz = radioAct
                            analiza_clotoide()
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azsal
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0.001
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azAct
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 2
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAct
                            tabla(numFilas, 3) = azAct
                            pktraz = pkTramo
                            xtraz = 0
                            ytraz = 0
                            aztraz = azAct
                            longitraz = longiAct
                            radiotraz = radioAct
                            analiza_circulo()
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0.001
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azsal
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azPos
                            Continue For
                        End If
                    End If
                    ' Spiral rows carry type 3 with the spiral's length, a radius chosen from a
                    ' neighbour or from the spiral itself, its azimuth and its parameter in column
                    ' 4.
                    If tipoAct = 3 Then
                        ' Arc, spiral, arc. When the spiral's radius equals the next arc's, the
                        ' previous arc's exit azimuth and a zero-length straight at the spiral's
                        ' own azimuth come first, then the spiral with the next arc's radius. When
                        ' it equals the previous arc's, the spiral row comes first, then its exit
                        ' azimuth from analiza_clotoide and the next arc's start azimuth. Equality
                        ' is exact, and if neither radius matches no row is added for this spiral.
                        If tipoAnt = 2 And tipoAct = 3 And tipoPos = 2 Then
                            If radioAct = radioPos Then
                                pktraz = pkAnt
                                xtraz = 0
                                ytraz = 0
                                aztraz = azAnt
                                longitraz = longiAnt
                                radiotraz = radioAnt
                                analiza_circulo()
                                numFilas = numFilas + 1
                                tabla(numFilas, 0) = 1
                                tabla(numFilas, 2) = 0
                                tabla(numFilas, 3) = azsal
                                tabla(numFilas, 1) = 0
                                numFilas = numFilas + 1
                                tabla(numFilas, 0) = 1
                                tabla(numFilas, 2) = 0
                                tabla(numFilas, 3) = azAct
                                tabla(numFilas, 4) = 0
                                tabla(numFilas, 1) = 0
                                numFilas = numFilas + 1
                                tabla(numFilas, 0) = 3
                                tabla(numFilas, 1) = longiAct
                                tabla(numFilas, 2) = radioPos
                                tabla(numFilas, 3) = azAct
                                tabla(numFilas, 4) = paramAct
                                Continue For
                            End If
                            If radioAnt = radioAct Then
                                numFilas = numFilas + 1
                                tabla(numFilas, 0) = 3
                                tabla(numFilas, 1) = longiAct
                                tabla(numFilas, 2) = radioAnt
                                tabla(numFilas, 3) = azAct
                                tabla(numFilas, 4) = paramAct
                                pktraz = pkTramo
                                xtraz = 0
                                ytraz = 0
                                aztraz = azAct
                                longitraz = longiAct
                                radiotraz = radioAnt
                                paramtraz = paramAct
                                trazoant = "arco"
                                trazopos = "arco"
                                radioanttraz = radioAnt
                                radiopostraz = radioPos
                                analiza_clotoide()
                                numFilas = numFilas + 1
                                tabla(numFilas, 0) = 1
                                tabla(numFilas, 2) = 0
                                tabla(numFilas, 3) = azsal
                                tabla(numFilas, 1) = 0
                                numFilas = numFilas + 1
                                tabla(numFilas, 0) = 1
                                tabla(numFilas, 2) = 0
                                tabla(numFilas, 3) = azPos
                                tabla(numFilas, 4) = 0
                                tabla(numFilas, 1) = 0
                                Continue For
                            End If
                        End If
                        ' Arc, spiral, spiral: the first spiral is written with the previous arc's
                        ' radius.
                        If tipoAnt = 2 And tipoAct = 3 And tipoPos = 3 Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 3
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAnt
                            tabla(numFilas, 3) = azAct
                            tabla(numFilas, 4) = paramAct
                        ElseIf tipoAnt = 3 And tipoAct = 3 Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 1
                            tabla(numFilas, 1) = 0
                            tabla(numFilas, 2) = 0
                            tabla(numFilas, 3) = azAct
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 3
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAct
                            tabla(numFilas, 3) = azAct
                            tabla(numFilas, 4) = paramAct
                        ElseIf tipoAnt = 1 And tipoAct = 3 And tipoPos = 2 Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 3
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioPos
                            tabla(numFilas, 3) = azAct
                            tabla(numFilas, 4) = paramAct
                            longiClo = longiAct
                            radioClo = radioAct
                            azClo = azAct
                        ElseIf tipoAnt = 2 And tipoAct = 3 And tipoPos = 1 Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 0) = 3
                            tabla(numFilas, 1) = longiAct
                            tabla(numFilas, 2) = radioAnt
                            tabla(numFilas, 3) = azAct
                            tabla(numFilas, 4) = paramAct
                            longiClo = longiAct
                            radioClo = radioAct
                            azClo = azAct
                        End If
                    End If
                End If
            Next

            proceso.Text = frase82
            proceso.BackColor = colorfase2
            ' sfecha takes characters 1 to 6 and 9 to 16 of the current date and time as text,
            ' plus a space, so its layout follows the machine's date format.
            fechaHora = Now
            sfecha = CStr(fechaHora)
            sfecha = Mid(sfecha, 1, 6) & Mid(sfecha, 9, 8) & " "
            ' Header record of the DC file; its literal fields are written as they stand.
            linea = "00EDSC V10-70       0000" & sfecha & " 211121"
            PrintLine(numfichasc2, linea)
            nomantmenu = nomjob.Text
            ' The job name goes to halla_solo_nom2 through nomantmenu and its result is read back
            ' from solonom.
            halla_solo_nom2()
            ' The last three characters of solonom are dropped, the length of a dot plus DC, then
            ' the name is cut or padded with spaces to exactly 16 characters. Example: ruta1.dc
            ' gives ruta1 followed by 11 spaces.
            texto1 = Mid(solonom, 1, Len(solonom) - 3)
            If Len(texto1) > 16 Then
                texto1 = Mid(texto1, 1, 16)
            End If
            Do While Len(texto1) < 16
                texto1 = texto1 & " "
            Loop
            linea = "10NM" & texto1 & "122211"
            PrintLine(numfichasc2, linea)
            ' The name from nomctra is padded with spaces to 16 but not cut, so a longer name
            ' makes the record wider.
            nomTramo = nomctra.Text
            Do While Len(nomTramo) < 16
                nomTramo = nomTramo & " "
            Loop
            linea = "28KI" & nomTramo & "1"
            PrintLine(numfichasc2, linea)

            ' The start record comes from record 4: pk, azimuth, x and y, each with 4 decimals,
            ' and the pk interval with 3, each passed through rutpunto and right-padded with zeros
            ' to 16 characters. Example: 123.4567 becomes 123.456700000000; zeros added after the
            ' decimal part leave the value unchanged, but a value already longer than 16
            ' characters is not cut.
            FileGet(numfichmedio, regis, 4)
            pk = regis.ppk
            x = regis.pxx
            y = regis.pyy
            az = regis.paz
            radio = regis.pradio
            param = regis.pparam
            longi = regis.plongi
            tipo = regis.ptipo
            spk = Format(pk, "0.0000")
            rutpunto(spk)
            saz = Format(az, "0.0000")
            rutpunto(saz)
            sx = Format(x, "0.0000")
            rutpunto(sx)
            sy = Format(y, "0.0000")
            rutpunto(sy)
            sintervalo = Format(Val(intervalopk.Text), "0.000")
            rutpunto(sintervalo)
            Do While Len(spk) < 16
                spk = spk & "0"
            Loop
            Do While Len(saz) < 16
                saz = saz & "0"
            Loop
            Do While Len(sx) < 16
                sx = sx & "0"
            Loop
            Do While Len(sy) < 16
                sy = sy & "0"
            Loop
            Do While Len(sintervalo) < 16
                sintervalo = sintervalo & "0"
            Loop
            linea = "84KI" & spk & saz & sx & sy & sintervalo
            PrintLine(numfichasc2, linea)
            ' verplanta3 is enabled here, as in each stage once it starts writing output.
            verplanta3.Enabled = True

            ' Each row becomes one record chosen by its type: 31KI with azimuth and length for a
            ' straight, 32KI with length and radius for an arc, 33KI with length and radius for a
            ' spiral. Lengths, radii and azimuths use 7 decimals, pass through rutpunto and are
            ' padded with zeros to 16 characters.
            For ind = 1 To numFilas
                tipo = CInt(tabla(ind, 0))
                longi = tabla(ind, 1)
                radio = tabla(ind, 2)
                az = tabla(ind, 3)
                param = tabla(ind, 4)
                slongi = Format(longi, "0.0000000")
                rutpunto(slongi)
                sradio = Format(radio, "0.0000000")
                rutpunto(sradio)
                saz = Format(az, "0.0000000")
                rutpunto(saz)
                sparam = Format(param, "0.0000000")
                rutpunto(sparam)
                Do While Len(slongi) < 16
                    slongi = slongi & "0"
                Loop
                Do While Len(saz) < 16
                    saz = saz & "0"
                Loop
                Do While Len(sradio) < 16
                    sradio = sradio & "0"
                Loop
                If tipo = 1 Then
                    linea = "31KI" & saz & slongi
                    PrintLine(numfichasc2, linea)
                End If
                ' Arcs longer than half their circle are written as two records of half the
                ' length. Example: radius 100 gives a circumference of 628.319; an arc of 400
                ' exceeds 314.159 and is written as two records of 200. The sign of the radius is
                ' dropped for this test.
                If tipo = 2 Then
                    circunf = 2 * pi * Val(sradio)
                    If circunf < 0 Then
                        circunf = circunf * -1
                    End If
                    If Val(slongi) > circunf / 2 Then
                        slongi = Format(longi / 2, "0.0000000")
                        rutpunto(slongi)
                        Do While Len(slongi) < 16
                            slongi = slongi & "0"
                        Loop
                        linea = "32KI" & slongi & sradio
                        PrintLine(numfichasc2, linea)
                        linea = "32KI" & slongi & sradio
                        PrintLine(numfichasc2, linea)
                    Else
                        linea = "32KI" & slongi & sradio
                        PrintLine(numfichasc2, linea)
                    End If
                End If
                If tipo = 3 Then
                    ' The spiral record carries the radius placed in column 2 by the row builder;
                    ' the parameter string is formatted but not placed in the record.
                    linea = "33KI" & slongi & sradio
                    PrintLine(numfichasc2, linea)
                End If
            Next

            ' The plan input and random file are released; the output stays open for the elevation
            ' stage and is closed here only when that stage is not requested, which then ends the
            ' DC file.
            FileClose(numfichasc)
            FileClose(numfichmedio)
            proceso.Text = ""
            proceso.BackColor = colorfase0
            ' tabla is shrunk once the rows are written.
            ReDim tabla(1, 3)
            If Not Checkalzado.Checked And Not alzadocheck Then
                FileClose(numfichasc2)
            End If
        End If

        ' The RXL branch reads the plan intermediate exactly as the DC branch does, skipping the
        ' first two lines and writing records from 4 onward.
        If formato = "RXL" Then
            Do
                linea = LineInput(numfichasc)
                numLinea = numLinea + 1
                If Not (numLinea = 1 Or numLinea = 2) Then
                    lonLinea = Len(linea)
                    posCar = 1
                    numCampo = 0
                    token = ""
8024:
                    ' Same tokenizer as the DC branch, on labels 8024, 8030 and 8034.
                    car = Mid(linea, posCar, 1)
                    codAsc = Asc(car)
                    If car = " " Or car = "," Or codAsc < 33 Then
                        posCar = posCar + 1
                        If posCar <= lonLinea Then GoTo 8024
                        GoTo 8034
                    End If
                    numCampo = numCampo + 1
8030:
                    car = Mid(linea, posCar, 1)
                    codAsc = Asc(car)
                    If car = " " Or car = "," Or codAsc < 33 Then
                        token = ""
                        GoTo 8024
                    End If
                    token = token & car
                    campos(numCampo) = token
                    posCar = posCar + 1
                    If posCar <= lonLinea Then GoTo 8030
8034:
                    pk = 0
                    x = 0
                    y = 0
                    az = 0
                    radio = 0
                    param = 0
                    For ind = 1 To 6
                        rutpunto(campos(ind))
                    Next
                    tipo = 1
                    If Trim(campos(1)) = "rec" Then
                        tipo = 1
                    End If
                    If Trim(campos(1)) = "cir" Then
                        tipo = 2
                    End If
                    If Trim(campos(1)) = "clo" Then
                        tipo = 3
                    End If
                    pk = Val(campos(2))
                    x = Val(campos(3))
                    y = Val(campos(4))
                    az = Val(campos(5))
                    longi = Val(campos(6))
                    radio = Val(campos(7))
                    param = Val(campos(8))
                    numRegis = numRegis + 1
                    regis.ppk = pk
                    regis.pxx = x
                    regis.pyy = y
                    regis.paz = az
                    regis.pradio = radio
                    regis.pparam = param
                    regis.plongi = longi
                    regis.ptipo = tipo
                    FilePut(numfichmedio, regis, numRegis)
                End If
            Loop Until EOF(numfichasc)

            proceso.Text = frase80
            proceso.BackColor = colorfase2

            ' Cálculo de las coordenadas de cada tramo
            If Not aplicaorigen Then
                ' Unless aplicaorigen is set, coordinates are chained along the alignment: each
                ' element is run from its start point by analiza_recta, analiza_circulo or
                ' analiza_clotoide, and the resulting end point overwrites x and y of the next
                ' record. Only record 4 keeps the coordinates read from the file, and the azimuths
                ' are left as read. The progress bar is set only when at least one data record
                ' exists.
                If numRegis > 3 Then
                    progreso1.Minimum = 0
                    progreso1.Maximum = numRegis - 1
                    progreso1.Value = 0
                End If
                ' The loop stops one record before the last because each step writes into record
                ' ind + 1; the last record only receives its start point.
                For ind = 4 To numRegis - 1
                    progreso1.Value = ind
                    FileGet(numfichmedio, regis, ind)
                    pk = regis.ppk
                    x = regis.pxx
                    y = regis.pyy
                    az = regis.paz
                    radio = regis.pradio
                    param = regis.pparam
                    longi = regis.plongi
                    tipo = regis.ptipo
                    ' For a straight, analiza_recta takes the start point, azimuth and length; the
                    ' end point is copied into the next record and trazoant records the element
                    ' just run.
                    If tipo = 1 Then
                        pktraz = pk
                        xtraz = x
                        ytraz = y
                        aztraz = az
                        longitraz = longi
                        analiza_recta()
                        xSalida = xsal
                        ySalida = ysal
                        azSalida = azsal
                        FileGet(numfichmedio, regis, ind + 1)
                        regis.pxx = xSalida
                        regis.pyy = ySalida
                        FilePut(numfichmedio, regis, ind + 1)
                        trazoant = "recta"
                    End If
                    If tipo = 2 Then
                        pktraz = pk
                        xtraz = x
                        ytraz = y
                        aztraz = az
                        longitraz = longi
                        radiotraz = radio
                        analiza_circulo()
                        xSalida = xsal
                        ySalida = ysal
                        azSalida = azsal
                        FileGet(numfichmedio, regis, ind + 1)
                        regis.pxx = xSalida
                        regis.pyy = ySalida
                        FilePut(numfichmedio, regis, ind + 1)
                        trazoant = "arco"
                    End If
                    If tipo = 3 Then
                        pktraz = pk
                        xtraz = x
                        ytraz = y
                        aztraz = az
                        longitraz = longi
                        radiotraz = radio
                        paramtraz = param
                        ' A first spiral (ind = 4) follows no element: it starts from a straight.
                        If ind > 4 Then
                            FileGet(numfichmedio, regis, ind - 1)
                            radioanttraz = regis.pradio
                            paramanttraz = regis.pparam
                            If regis.ptipo = 1 Then
                                trazoant = "recta"
                            End If
                            If regis.ptipo = 2 Then
                                trazoant = "arco"
                            End If
                            If regis.ptipo = 3 Then
                                trazoant = "clotoide"
                            End If
                        Else
                            trazoant = "recta"
                            radioanttraz = 0
                            paramanttraz = 0
                        End If
                        ' The next record gives the spiral's end neighbour. At the last element,
                        ' the final record is not taken as an element, so the neighbour is
                        ' inferred from the one before: after a straight the spiral leads into an
                        ' arc of its own radius, after an arc it leads into a straight.
                        FileGet(numfichmedio, regis, ind + 1)
                        radiopostraz = regis.pradio
                        parampostraz = regis.pparam
                        If ind <> numRegis - 1 Then
                            If regis.ptipo = 1 Then
                                trazopos = "recta"
                            End If
                            If regis.ptipo = 2 Then
                                trazopos = "arco"
                            End If
                            If regis.ptipo = 3 Then
                                trazopos = "clotoide"
                            End If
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

                        ' Comprobación de la longitud de la clotoide
                        If trazoant <> "arco" And trazopos = "arco" Or trazoant = "arco" And trazopos <> "arco" Then
                            ' Spiral length check, used when exactly one neighbour is an arc: A
                            ' squared over the absolute radius must match the stated length within
                            ' 0.01; a mismatch shows a warning with the pk and the export goes on.
                            ' Example: A = 100 and R = 200 give 50, so a stated 50.005 passes and
                            ' 50.02 warns.
                            longiCalc = paramtraz ^ 2 / radiotraz
                            If longiCalc < 0 Then
                                longiCalc = longiCalc * -1
                            End If
                            If longiCalc - 0.01 > longitraz Or longiCalc + 0.01 < longitraz Then
                                mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                            End If
                        End If
                        If trazoant = "arco" And trazopos = "arco" Then
                            ' Spiral between two arcs turning the same way: the lengths from a
                            ' zero radius to each arc must differ by the stated length. Example: A
                            ' = 100 with radii 200 and 500 gives 50 and 20, so the spiral must be
                            ' 30 long within 0.01. With radii of opposite sign the check compares
                            ' A squared over the spiral's own radius with its length.
                            If radioanttraz > 0 And radiopostraz > 0 Or radioanttraz < 0 And radiopostraz < 0 Then
                                If Abs(radioanttraz) < Abs(radiopostraz) Then
                                    lcloAnt = paramtraz ^ 2 / Abs(radioanttraz)
                                    lcloPos = paramtraz ^ 2 / Abs(radiopostraz)
                                    longiCalc = lcloPos + longitraz
                                    If longiCalc - 0.01 > lcloAnt Or longiCalc + 0.01 < lcloAnt Then
                                        mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                    End If
                                End If
                                If Abs(radioanttraz) > Abs(radiopostraz) Then
                                    lcloAnt = paramtraz ^ 2 / Abs(radioanttraz)
                                    lcloPos = paramtraz ^ 2 / Abs(radiopostraz)
                                    longiCalc = lcloAnt + longitraz
                                    If longiCalc - 0.01 > lcloPos Or longiCalc + 0.01 < lcloPos Then
                                        mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                    End If
                                End If
                            End If
                            If radioanttraz > 0 And radiopostraz < 0 Or radioanttraz < 0 And radiopostraz > 0 Then
                                longiCalc = paramtraz ^ 2 / Abs(radiotraz)
                                If longiCalc - 0.01 > longitraz Or longiCalc + 0.01 < longitraz Then
                                    mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                End If
                            End If
                        End If
                        ' Before analiza_clotoide runs, a straight followed by a spiral is treated
                        ' as leading into an arc of the spiral's radius, and a spiral followed by
                        ' a straight as coming from such an arc, with parameter 0 for the assumed
                        ' arc.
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
                        xSalida = xsal
                        ySalida = ysal
                        azSalida = azsal
                        ' The spiral's end point goes into the next record, and trazoant is left
                        ' as clotoide for the element that follows.
                        FileGet(numfichmedio, regis, ind + 1)
                        regis.pxx = xSalida
                        regis.pyy = ySalida
                        FilePut(numfichmedio, regis, ind + 1)
                        trazoant = "clotoide"
                    End If
                Next
            End If

            ' RXL row table, one row per element: column 1 type, 2 start pk, 3 length, 4 start
            ' azimuth, 5 and 6 start x and y, 7 radius, 9 the type the element leads into, 10 to
            ' 13 pk, azimuth, x and y of the next record, 15 and 16 a spiral's start and end
            ' radii. Azimuths are stored multiplied by 0.9, so a record azimuth of 100 is stored
            ' as 90.
            ReDim tabla(numRegis * 3, 16)
            proceso.Text = frase81
            proceso.BackColor = colorfase2
            numFilas = 0
            For ind = 4 To numRegis
                ' Only the previous and next records are needed here; at the last record the next
                ' values are those read in the previous iteration, which is this same record.
                If ind > 4 Then
                    FileGet(numfichmedio, regis, ind - 1)
                    longiAnt = regis.plongi
                    radioAnt = regis.pradio
                    paramAnt = regis.pparam
                    azAnt = regis.paz
                    tipoAnt = regis.ptipo
                End If
                FileGet(numfichmedio, regis, ind)
                pkAct = regis.ppk
                longiAct = regis.plongi
                radioAct = regis.pradio
                paramAct = regis.pparam
                azAct = regis.paz
                xAct = regis.pxx
                yAct = regis.pyy
                tipoAct = regis.ptipo
                If ind < numRegis Then
                    FileGet(numfichmedio, regis, ind + 1)
                    pkPos = regis.ppk
                    longiPos = regis.plongi
                    radioPos = regis.pradio
                    paramPos = regis.pparam
                    azPos = regis.paz
                    xPos = regis.pxx
                    yPos = regis.pyy
                    tipoPos = regis.ptipo
                End If

                ' A first element that is not a straight is preceded by a zero-length straight
                ' that starts and ends at its own start point and azimuth.
                If ind = 4 And tipoAct <> 1 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 1) = 1
                    tabla(numFilas, 2) = pkAct
                    tabla(numFilas, 3) = 0
                    tabla(numFilas, 4) = azAct * 0.9
                    tabla(numFilas, 5) = xAct
                    tabla(numFilas, 6) = yAct
                    tabla(numFilas, 7) = 0
                    tabla(numFilas, 8) = 0
                    tabla(numFilas, 9) = tipoPos
                    tabla(numFilas, 10) = pkAct
                    tabla(numFilas, 11) = azAct * 0.9
                    tabla(numFilas, 12) = xAct
                    tabla(numFilas, 13) = yAct
                End If
                ' Straights and arcs get one row each, ending at the next record's pk, azimuth and
                ' point.
                If tipoAct = 1 Or ind = numRegis And tipoAct = 5 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 1) = 1
                    tabla(numFilas, 2) = pkAct
                    tabla(numFilas, 3) = longiAct
                    tabla(numFilas, 4) = azAct * 0.9
                    tabla(numFilas, 5) = xAct
                    tabla(numFilas, 6) = yAct
                    tabla(numFilas, 7) = 0
                    tabla(numFilas, 8) = 0
                    tabla(numFilas, 9) = tipoPos
                    tabla(numFilas, 10) = pkPos
                    tabla(numFilas, 11) = azPos * 0.9
                    tabla(numFilas, 12) = xPos
                    tabla(numFilas, 13) = yPos
                End If
                If tipoAct = 2 Then
                    numFilas = numFilas + 1
                    tabla(numFilas, 1) = 2
                    tabla(numFilas, 2) = pkAct
                    tabla(numFilas, 3) = longiAct
                    tabla(numFilas, 4) = azAct * 0.9
                    tabla(numFilas, 5) = xAct
                    tabla(numFilas, 6) = yAct
                    tabla(numFilas, 7) = radioAct
                    tabla(numFilas, 8) = 0
                    tabla(numFilas, 9) = tipoPos
                    tabla(numFilas, 10) = pkPos
                    tabla(numFilas, 11) = azPos * 0.9
                    tabla(numFilas, 12) = xPos
                    tabla(numFilas, 13) = yPos
                End If
                If tipoAct = 3 Then
                    ' For the last element, the type the spiral leads into is inferred from the
                    ' one before it: after a straight it leads into an arc of its own radius,
                    ' after an arc into a straight.
                    If ind = numRegis - 1 Then
                        If tipoAnt = 1 Then
                            tipoPos = 2
                            radioPos = radioAct
                            paramPos = 0
                        End If
                        If tipoAnt = 2 Then
                            tipoPos = 1
                            radioPos = 0
                            paramPos = 0
                        End If
                    End If
                    ' Each spiral row sets column 9 to 2 when the writer is to emit an entry
                    ' spiral and to 1 for an exit spiral, with its start and end radii in columns
                    ' 15 and 16; a 0 there is later written as an empty radius element. Straight,
                    ' spiral, arc is an entry spiral from 0 to the next arc's radius.
                    If tipoAnt = 1 And tipoAct = 3 And tipoPos = 2 Then
                        numFilas = numFilas + 1
                        tabla(numFilas, 1) = 3
                        tabla(numFilas, 2) = pkAct
                        tabla(numFilas, 3) = longiAct
                        tabla(numFilas, 4) = azAct * 0.9
                        tabla(numFilas, 5) = xAct
                        tabla(numFilas, 6) = yAct
                        tabla(numFilas, 7) = radioAct
                        tabla(numFilas, 8) = 0
                        tabla(numFilas, 15) = 0
                        tabla(numFilas, 16) = radioPos
                        tabla(numFilas, 9) = 2
                        tabla(numFilas, 10) = pkPos
                        tabla(numFilas, 11) = azPos * 0.9
                        tabla(numFilas, 12) = xPos
                        tabla(numFilas, 13) = yPos
                    End If
                    If tipoAnt = 2 And tipoAct = 3 And tipoPos = 1 Then
                        numFilas = numFilas + 1
                        tabla(numFilas, 1) = 3
                        tabla(numFilas, 2) = pkAct
                        tabla(numFilas, 3) = longiAct
                        tabla(numFilas, 4) = azAct * 0.9
                        tabla(numFilas, 5) = xAct
                        tabla(numFilas, 6) = yAct
                        tabla(numFilas, 7) = radioAct
                        tabla(numFilas, 8) = 0
                        tabla(numFilas, 15) = radioAnt
                        tabla(numFilas, 16) = 0
                        tabla(numFilas, 9) = 1
                        tabla(numFilas, 10) = pkPos
                        tabla(numFilas, 11) = azPos * 0.9
                        tabla(numFilas, 12) = xPos
                        tabla(numFilas, 13) = yPos
                    End If
                    ' Straight, spiral, spiral is written as an entry spiral from 0 to the next
                    ' spiral's radius.
                    If tipoAnt = 1 And tipoAct = 3 And tipoPos = 3 Then
                        numFilas = numFilas + 1
                        tabla(numFilas, 1) = 3
                        tabla(numFilas, 2) = pkAct
                        tabla(numFilas, 3) = longiAct
                        tabla(numFilas, 4) = azAct * 0.9
                        tabla(numFilas, 5) = xAct
                        tabla(numFilas, 6) = yAct
                        tabla(numFilas, 7) = radioAct
                        tabla(numFilas, 8) = 0
                        tabla(numFilas, 15) = 0
                        tabla(numFilas, 16) = radioPos
                        tabla(numFilas, 9) = 2
                        tabla(numFilas, 10) = pkPos
                        tabla(numFilas, 11) = azPos * 0.9
                        tabla(numFilas, 12) = xPos
                        tabla(numFilas, 13) = yPos
                    End If
                    ' Spiral, spiral, straight is an exit spiral from the previous spiral's radius
                    ' down to 0.
                    If tipoAnt = 3 And tipoAct = 3 And tipoPos = 1 Then
                        numFilas = numFilas + 1
                        tabla(numFilas, 1) = 3
                        tabla(numFilas, 2) = pkAct
                        tabla(numFilas, 3) = longiAct
                        tabla(numFilas, 4) = azAct * 0.9
                        tabla(numFilas, 5) = xAct
                        tabla(numFilas, 6) = yAct
                        tabla(numFilas, 7) = radioAct
                        tabla(numFilas, 8) = 0
                        tabla(numFilas, 15) = radioAnt
                        tabla(numFilas, 16) = 0
                        tabla(numFilas, 9) = 1
                        tabla(numFilas, 10) = pkPos
                        tabla(numFilas, 11) = azPos * 0.9
                        tabla(numFilas, 12) = xPos
                        tabla(numFilas, 13) = yPos
                    End If
                    ' Arc, spiral, spiral is written as an exit spiral from the arc's radius; it
                    ' ends at the spiral's own radius when the next spiral turns the same way and
                    ' at 0 when it turns the other way.
                    If tipoAnt = 2 And tipoAct = 3 And tipoPos = 3 Then
                        numFilas = numFilas + 1
                        tabla(numFilas, 1) = 3
                        tabla(numFilas, 2) = pkAct
                        tabla(numFilas, 3) = longiAct
                        tabla(numFilas, 4) = azAct * 0.9
                        tabla(numFilas, 5) = xAct
                        tabla(numFilas, 6) = yAct
                        tabla(numFilas, 7) = radioAct
                        tabla(numFilas, 8) = 0
                        If radioAct < 0 And radioPos < 0 Or radioAct > 0 And radioPos > 0 Then
                            tabla(numFilas, 15) = radioAnt
                            tabla(numFilas, 16) = radioAct
                        End If
                        If radioAct < 0 And radioPos > 0 Or radioAct > 0 And radioPos < 0 Then
                            tabla(numFilas, 15) = radioAnt
                            tabla(numFilas, 16) = 0
                        End If
                        tabla(numFilas, 9) = 1
                        tabla(numFilas, 10) = pkPos
                        tabla(numFilas, 11) = azPos * 0.9
                        tabla(numFilas, 12) = xPos
                        tabla(numFilas, 13) = yPos
                    End If
                    ' Spiral, spiral, arc is written as an entry spiral to the next arc's radius,
                    ' starting from the spiral's own radius when it turns the same way as the
                    ' spiral before and from 0 otherwise.
                    If tipoAnt = 3 And tipoAct = 3 And tipoPos = 2 Then
                        numFilas = numFilas + 1
                        tabla(numFilas, 1) = 3
                        tabla(numFilas, 2) = pkAct
                        tabla(numFilas, 3) = longiAct
                        tabla(numFilas, 4) = azAct * 0.9
                        tabla(numFilas, 5) = xAct
                        tabla(numFilas, 6) = yAct
                        tabla(numFilas, 7) = radioAct
                        tabla(numFilas, 8) = 0
                        If radioAnt < 0 And radioAct < 0 Or radioAnt > 0 And radioAct > 0 Then
                            tabla(numFilas, 15) = radioAct
                            tabla(numFilas, 16) = radioPos
                        End If
                        If radioAnt < 0 And radioAct > 0 Or radioAnt > 0 And radioAct < 0 Then
                            tabla(numFilas, 15) = 0
                            tabla(numFilas, 16) = radioPos
                        End If
                        tabla(numFilas, 9) = 2
                        tabla(numFilas, 10) = pkPos
                        tabla(numFilas, 11) = azPos * 0.9
                        tabla(numFilas, 12) = xPos
                        tabla(numFilas, 13) = yPos
                    End If
                    ' Spiral between two arcs. With radii of opposite sign: if the spiral's radius
                    ' equals the previous arc's, it is an exit spiral down to 0; if it equals the
                    ' next arc's, an entry spiral up from 0. Otherwise, signs equal or not, the
                    ' magnitudes decide: a tighter previous arc gives an exit spiral from radioAnt
                    ' to radioPos, a tighter next arc an entry spiral. Equal magnitudes with no
                    ' earlier match add no row.
                    If tipoAnt = 2 And tipoAct = 3 And tipoPos = 2 Then
                        lclo1 = Abs(paramAct ^ 2 / radioAnt)
                        lclo2 = Abs(paramAct ^ 2 / radioPos)
                        If radioAnt < 0 And radioPos > 0 Or radioAnt > 0 And radioPos < 0 Then
                            If radioAnt = radioAct Then
                                numFilas = numFilas + 1
                                tabla(numFilas, 1) = 3
                                tabla(numFilas, 2) = pkAct
                                tabla(numFilas, 3) = longiAct
                                tabla(numFilas, 4) = azAct * 0.9
                                tabla(numFilas, 5) = xAct
                                tabla(numFilas, 6) = yAct
                                tabla(numFilas, 7) = radioAnt
                                tabla(numFilas, 8) = 0
                                tabla(numFilas, 15) = radioAnt
                                tabla(numFilas, 16) = 0
                                tabla(numFilas, 9) = 1
                                tabla(numFilas, 10) = pkPos
                                tabla(numFilas, 11) = azPos * 0.9
                                tabla(numFilas, 12) = xPos
                                tabla(numFilas, 13) = yPos
                                Continue For
                            End If
                            If radioAct = radioPos Then
                                numFilas = numFilas + 1
                                tabla(numFilas, 1) = 3
                                tabla(numFilas, 2) = pkAct
                                tabla(numFilas, 3) = longiAct
                                tabla(numFilas, 4) = azAct * 0.9
                                tabla(numFilas, 5) = xAct
                                tabla(numFilas, 6) = yAct
                                tabla(numFilas, 7) = radioAct
                                tabla(numFilas, 8) = 0
                                tabla(numFilas, 15) = 0
                                tabla(numFilas, 16) = radioPos
                                tabla(numFilas, 9) = 2
                                tabla(numFilas, 10) = pkPos
                                tabla(numFilas, 11) = azPos * 0.9
                                tabla(numFilas, 12) = xPos
                                tabla(numFilas, 13) = yPos
                                Continue For
                            End If
                        End If
                        If Abs(radioAnt) < Abs(radioPos) Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 1) = 3
                            tabla(numFilas, 2) = pkAct
                            tabla(numFilas, 3) = longiAct
                            tabla(numFilas, 4) = azAct * 0.9
                            tabla(numFilas, 5) = xAct
                            tabla(numFilas, 6) = yAct
                            tabla(numFilas, 7) = radioAnt
                            tabla(numFilas, 8) = 0
                            tabla(numFilas, 15) = radioAnt
                            tabla(numFilas, 16) = radioPos
                            tabla(numFilas, 9) = 1
                            tabla(numFilas, 10) = pkPos
                            tabla(numFilas, 11) = azPos * 0.9
                            tabla(numFilas, 12) = xPos
                            tabla(numFilas, 13) = yPos
                        End If
                        If Abs(radioAnt) > Abs(radioPos) Then
                            numFilas = numFilas + 1
                            tabla(numFilas, 1) = 3
                            tabla(numFilas, 2) = pkAct
                            tabla(numFilas, 3) = longiAct
                            tabla(numFilas, 4) = azAct * 0.9
                            tabla(numFilas, 5) = xAct
                            tabla(numFilas, 6) = yAct
                            tabla(numFilas, 7) = radioPos
                            tabla(numFilas, 8) = 0
                            tabla(numFilas, 15) = radioAnt
                            tabla(numFilas, 16) = radioPos
                            tabla(numFilas, 9) = 2
                            tabla(numFilas, 10) = pkPos
                            tabla(numFilas, 11) = azPos * 0.9
                            tabla(numFilas, 12) = xPos
                            tabla(numFilas, 13) = yPos
                        End If
                    End If
                End If
            Next

            proceso.Text = frase82
            proceso.BackColor = colorfase2
            verplanta3.Enabled = True
            If Checkplanta.Checked Or plantacheck Then
                graficplan3.Enabled = True
            End If

            ' The XML document is written as text, one line at a time with fixed indentation; the
            ' plan writes the declaration, the root element, the name and the pk interval.
            linea = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            PrintLine(numfichasc2, linea)
            linea = "<TrimbleRoad version=""4.0"" product=""Trimble Survey Controller"" productVersion=""12.10"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.trimble.com/schema/RoadXML/4_0 http://www.trimble.com/schema/RoadXML/4_0/RoadXMLSchema-4.0.xsd"">"
            PrintLine(numfichasc2, linea)
            nomantmenu = nomjob.Text
            halla_solo_nom2()
            ' Four characters are dropped from solonom, the length of a dot plus RXL, to give the
            ' road name.
            texto1 = Mid(solonom, 1, Len(solonom) - 4)
            linea = "    <Name>" & texto1 & "</Name>"
            PrintLine(numfichasc2, linea)
            ' The pk interval is copied from its text box as typed, only trimmed.
            linea = "    <StationInterval>" & Trim(intervalopk.Text) & "</StationInterval>"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "    <HorizontalAlignment>"
            PrintLine(numfichasc2, linea)
            ' StartStation and EndStation come from the first and last data records. Str always
            ' uses a dot as decimal separator and puts a leading space before positive values,
            ' which Trim removes.
            FileGet(numfichmedio, regis, 4)
            pk = regis.ppk
            spk = Trim(Str(pk))
            linea = "        <StartStation>" & spk & "</StartStation>"
            PrintLine(numfichasc2, linea)
            FileGet(numfichmedio, regis, numRegis)
            pk = regis.ppk
            spk = Trim(Str(pk))
            linea = "        <EndStation>" & spk & "</EndStation>"
            PrintLine(numfichasc2, linea)
            linea = "        <StartPoint>"
            PrintLine(numfichasc2, linea)
            linea = "            <KeyinMethod>UserDefinedCoordinates</KeyinMethod>"
            PrintLine(numfichasc2, linea)
            FileGet(numfichmedio, regis, 4)
            pk = regis.ppk
            x = regis.pxx
            y = regis.pyy
            spk = Trim(Str(pk))
            sx = Trim(Str(x))
            sy = Trim(Str(y))
            linea = "            <StartStation>" & spk & "</StartStation>"
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "            <StartCoordinate>"
            PrintLine(numfichasc2, linea)
            ' North takes y and East takes x, in this order in every coordinate block.
            linea = "                <North>" & sy & "</North>"
            PrintLine(numfichasc2, linea)
            linea = "                <East>" & sx & "</East>"
            PrintLine(numfichasc2, linea)
            linea = "            </StartCoordinate>"
            PrintLine(numfichasc2, linea)
            linea = "        </StartPoint>"
            PrintLine(numfichasc2, linea)

            ' Element writer. The loop stops one row before numFilas, so the last row of tabla is
            ' not written as an element. Each other row gives one Straight, Arc, EntrySpiral or
            ' ExitSpiral element.
            For ind = 1 To numFilas - 1
                tipo = CInt(tabla(ind, 1))
                tipoPos = CInt(tabla(ind, 9))
                pkAct = tabla(ind, 2)
                longiAct = tabla(ind, 3)
                azAct = tabla(ind, 4)
                xAct = tabla(ind, 5)
                yAct = tabla(ind, 6)
                radioAct = tabla(ind, 7)
                radioIniClo = tabla(ind, 15)
                radioFinClo = tabla(ind, 16)
                pkPos = tabla(ind, 10)
                azPos = tabla(ind, 11)
                xPos = tabla(ind, 12)
                yPos = tabla(ind, 13)
                ' Radii are written as absolute values; the sign of the radius only decides Left
                ' or Right.
                If radioAct > 0 Then
                    radio = radioAct
                Else
                    radio = radioAct * -1
                End If
                If radioIniClo > 0 Then
                    radioIniAbs = radioIniClo
                Else
                    radioIniAbs = radioIniClo * -1
                End If
                If radioFinClo > 0 Then
                    radioFinAbs = radioFinClo
                Else
                    radioFinAbs = radioFinClo * -1
                End If
                ' The arc's central angle in degrees is 360 times the length over the
                ' circumference. Example: radius 100 and length 50 give 360 × 50 / 628.319 =
                ' 28.648. For other types anguloArco keeps an older value but is written only for
                ' arcs.
                If tipo = 2 Then
                    circunfArco = 2 * pi * radio
                    anguloArco = 360 * longiAct / circunfArco
                End If
                ' End azimuth: a straight keeps its start azimuth; an arc's comes from
                ' analiza_circulo, run with the stored azimuth divided back by 0.9 and its result
                ' scaled by 0.9 again; a spiral's is the start azimuth of the next record.
                If tipo = 1 Then
                    azFin = azAct
                End If
                If tipo = 2 Then
                    pktraz = pkAct
                    xtraz = xAct
                    ytraz = yAct
                    aztraz = azAct / 0.9
                    longitraz = longiAct
                    radiotraz = radioAct
                    analiza_circulo()
                    xSalida = xsal
                    ySalida = ysal
                    azSalida = azsal
                    azFin = azSalida * 0.9
                End If
                If tipo = 3 Then
                    azFin = azPos
                End If
                ' Tangency test against the element before: both azimuths are divided back by 0.9
                ' and must agree within 0.02. Example: a previous end of 100.000 and a start of
                ' 100.015 count as tangent, while 100.030 writes TangentialToPrevious false. The
                ' first element is never flagged.
                noTangente = False
                tolerancia = 0.02
                If ind <> 1 Then
                    azCent = azAct / 0.9
                    azCentAnt = azFinAnt / 0.9
                    If azCent - tolerancia < azCentAnt And azCent + tolerancia > azCentAnt Then
                        noTangente = False
                    Else
                        noTangente = True
                    End If
                End If
                ' azFinAnt is updated after the test so the next element is compared with this
                ' element's end.
                azFinAnt = azFin
                ' A zero-length element gets angle 0, and the angle is made positive for both
                ' turning directions.
                If longiAct = 0 Then
                    anguloArco = 0
                End If
                If anguloArco < 0 Then
                    anguloArco = anguloArco * -1
                End If
                ' Numbers are formatted with 12 decimals, 13 for the azimuths, passed through
                ' rutpunto and then through elimina_ceros; palabra is set before each call and
                ' read back after it.
                spkIni = Format(pkAct, "0.000000000000")
                rutpunto(spkIni)
                spkFin = Format(pkPos, "0.000000000000")
                rutpunto(spkFin)
                sxIni = Format(xAct, "0.000000000000")
                rutpunto(sxIni)
                syIni = Format(yAct, "0.000000000000")
                rutpunto(syIni)
                sxFin = Format(xPos, "0.000000000000")
                rutpunto(sxFin)
                syFin = Format(yPos, "0.000000000000")
                rutpunto(syFin)
                slongi = Format(longiAct, "0.000000000000")
                rutpunto(slongi)
                sradio = Format(radio, "0.000000000000")
                rutpunto(sradio)
                sazIni = Format(azAct, "0.0000000000000")
                rutpunto(sazIni)
                sazFin = Format(azFin, "0.0000000000000")
                rutpunto(sazFin)
                sangulo = Format(anguloArco, "0.000000000000")
                rutpunto(sangulo)
                sradioIni = Format(radioIniAbs, "0.000000000000")
                rutpunto(sradioIni)
                sradioFin = Format(radioFinAbs, "0.000000000000")
                rutpunto(sradioFin)
                palabra = spkIni
                elimina_ceros()
                spkIni = palabra
                palabra = spkFin
                elimina_ceros()
                spkFin = palabra
                palabra = sxIni
                elimina_ceros()
                sxIni = palabra
                palabra = syIni
                elimina_ceros()
                syIni = palabra
                palabra = sxFin
                elimina_ceros()
                sxFin = palabra
                palabra = syFin
                elimina_ceros()
                syFin = palabra
                palabra = slongi
                elimina_ceros()
                slongi = palabra
                palabra = sradio
                elimina_ceros()
                sradio = palabra
                palabra = sazIni
                elimina_ceros()
                sazIni = palabra
                palabra = sazFin
                elimina_ceros()
                sazFin = palabra
                palabra = sangulo
                elimina_ceros()
                sangulo = palabra
                palabra = sradioIni
                elimina_ceros()
                sradioIni = palabra
                palabra = sradioFin
                elimina_ceros()
                sradioFin = palabra

                ' Straight element: its EndAzimuth repeats the start azimuth.
                If tipo = 1 Then
                    linea = "        <Straight>"
                    PrintLine(numfichasc2, linea)
                    If noTangente Then
                        linea = "            <TangentialToPrevious>false</TangentialToPrevious>"
                        PrintLine(numfichasc2, linea)
                    End If
                    linea = "            <KeyinMethod>AzimuthAndLength</KeyinMethod>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <StartStation>" & spkIni & "</StartStation>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <StartAzimuth>" & sazIni & "</StartAzimuth>"
                    PrintLine(numfichasc2, linea)
                    linea = ""
                    PrintLine(numfichasc2, linea)
                    linea = "            <StartCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <North>" & syIni & "</North>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <East>" & sxIni & "</East>"
                    PrintLine(numfichasc2, linea)
                    linea = "            </StartCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <Length>" & slongi & "</Length>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <EndStation>" & spkFin & "</EndStation>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <EndAzimuth>" & sazIni & "</EndAzimuth>"
                    PrintLine(numfichasc2, linea)
                    linea = ""
                    PrintLine(numfichasc2, linea)
                    linea = "            <EndCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <North>" & syFin & "</North>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <East>" & sxFin & "</East>"
                    PrintLine(numfichasc2, linea)
                    linea = "            </EndCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "        </Straight>"
                    PrintLine(numfichasc2, linea)
                End If
                ' Arc: a negative radius writes Left and a positive one Right; a zero radius
                ' writes no Direction line.
                If tipo = 2 Then
                    linea = "        <Arc>"
                    PrintLine(numfichasc2, linea)
                    If noTangente Then
                        linea = "            <TangentialToPrevious>false</TangentialToPrevious>"
                        PrintLine(numfichasc2, linea)
                    End If
                    linea = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <StartStation>" & spkIni & "</StartStation>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <StartAzimuth>" & sazIni & "</StartAzimuth>"
                    PrintLine(numfichasc2, linea)
                    linea = ""
                    PrintLine(numfichasc2, linea)
                    linea = "            <StartCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <North>" & syIni & "</North>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <East>" & sxIni & "</East>"
                    PrintLine(numfichasc2, linea)
                    linea = "            </StartCoordinate>"
                    PrintLine(numfichasc2, linea)
                    If radioAct < 0 Then
                        linea = "            <Direction>Left</Direction>"
                        PrintLine(numfichasc2, linea)
                    End If
                    If radioAct > 0 Then
                        linea = "            <Direction>Right</Direction>"
                        PrintLine(numfichasc2, linea)
                    End If
                    linea = "            <Length>" & slongi & "</Length>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <Radius>" & sradio & "</Radius>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <Angle>" & sangulo & "</Angle>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <EndStation>" & spkFin & "</EndStation>"
                    PrintLine(numfichasc2, linea)
                    linea = "            <EndAzimuth>" & sazFin & "</EndAzimuth>"
                    PrintLine(numfichasc2, linea)
                    linea = ""
                    PrintLine(numfichasc2, linea)
                    linea = "            <EndCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <North>" & syFin & "</North>"
                    PrintLine(numfichasc2, linea)
                    linea = "                <East>" & sxFin & "</East>"
                    PrintLine(numfichasc2, linea)
                    linea = "            </EndCoordinate>"
                    PrintLine(numfichasc2, linea)
                    linea = "        </Arc>"
                    PrintLine(numfichasc2, linea)
                End If
                If tipo = 3 Then
                    ' Entry spiral when the row leads into an arc; a zero start radius is written
                    ' as an empty StartRadius element.
                    If tipoPos = 2 Then
                        linea = "        <EntrySpiral>"
                        PrintLine(numfichasc2, linea)
                        If noTangente Then
                            linea = "            <TangentialToPrevious>false</TangentialToPrevious>"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartStation>" & spkIni & "</StartStation>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartAzimuth>" & sazIni & "</StartAzimuth>"
                        PrintLine(numfichasc2, linea)
                        linea = ""
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartCoordinate>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <North>" & syIni & "</North>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <East>" & sxIni & "</East>"
                        PrintLine(numfichasc2, linea)
                        linea = "            </StartCoordinate>"
                        PrintLine(numfichasc2, linea)
                        If radioAct < 0 Then
                            linea = "            <Direction>Left</Direction>"
                            PrintLine(numfichasc2, linea)
                        End If
                        If radioAct > 0 Then
                            linea = "            <Direction>Right</Direction>"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = "            <Length>" & slongi & "</Length>"
                        PrintLine(numfichasc2, linea)
                        If radioIniClo = 0 Then
                            linea = "            <StartRadius/>"
                            PrintLine(numfichasc2, linea)
                        Else
                            linea = "            <StartRadius>" & sradioIni & "</StartRadius>"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = "            <EndRadius>" & sradioFin & "</EndRadius>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <EndStation>" & spkFin & "</EndStation>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <EndAzimuth>" & sazFin & "</EndAzimuth>"
                        PrintLine(numfichasc2, linea)
                        linea = ""
                        PrintLine(numfichasc2, linea)
                        linea = "            <EndCoordinate>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <North>" & syFin & "</North>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <East>" & sxFin & "</East>"
                        PrintLine(numfichasc2, linea)
                        linea = "            </EndCoordinate>"
                        PrintLine(numfichasc2, linea)
                        linea = "        </EntrySpiral>"
                        PrintLine(numfichasc2, linea)
                    End If
                    ' Exit spiral when the row leads into a straight; a zero end radius is written
                    ' as an empty EndRadius element.
                    If tipoPos = 1 Then
                        linea = "        <ExitSpiral>"
                        PrintLine(numfichasc2, linea)
                        If noTangente Then
                            linea = "            <TangentialToPrevious>false</TangentialToPrevious>"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = "            <KeyinMethod>RadiusAndLength</KeyinMethod>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartStation>" & spkIni & "</StartStation>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartAzimuth>" & sazIni & "</StartAzimuth>"
                        PrintLine(numfichasc2, linea)
                        linea = ""
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartCoordinate>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <North>" & syIni & "</North>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <East>" & sxIni & "</East>"
                        PrintLine(numfichasc2, linea)
                        linea = "            </StartCoordinate>"
                        PrintLine(numfichasc2, linea)
                        If radioAct < 0 Then
                            linea = "            <Direction>Left</Direction>"
                            PrintLine(numfichasc2, linea)
                        End If
                        If radioAct > 0 Then
                            linea = "            <Direction>Right</Direction>"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = "            <Length>" & slongi & "</Length>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <StartRadius>" & sradioIni & "</StartRadius>"
                        PrintLine(numfichasc2, linea)
                        If radioFinClo = 0 Then
                            linea = "            <EndRadius/>"
                            PrintLine(numfichasc2, linea)
                        Else
                            linea = "            <EndRadius>" & sradioFin & "</EndRadius>"
                            PrintLine(numfichasc2, linea)
                        End If
                        linea = "            <EndStation>" & spkFin & "</EndStation>"
                        PrintLine(numfichasc2, linea)
                        linea = "            <EndAzimuth>" & sazFin & "</EndAzimuth>"
                        PrintLine(numfichasc2, linea)
                        linea = ""
                        PrintLine(numfichasc2, linea)
                        linea = "            <EndCoordinate>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <North>" & syFin & "</North>"
                        PrintLine(numfichasc2, linea)
                        linea = "                <East>" & sxFin & "</East>"
                        PrintLine(numfichasc2, linea)
                        linea = "            </EndCoordinate>"
                        PrintLine(numfichasc2, linea)
                        linea = "        </ExitSpiral>"
                        PrintLine(numfichasc2, linea)
                    End If
                End If
            Next

            ' The horizontal part ends; the plan input and random file are closed while the output
            ' stays open for the stages that follow.
            linea = "    </HorizontalAlignment>"
            PrintLine(numfichasc2, linea)
            proceso.Text = ""
            proceso.BackColor = colorfase0
            ReDim tabla(1, 3)
            FileClose(numfichasc)
            FileClose(numfichmedio)
            ' With no elevation to follow, the document is finished here with empty vertical,
            ' template and superelevation sections, the root is closed and so is the file.
            If Not Checkalzado.Checked And Not alzadocheck Then
                linea = ""
                PrintLine(numfichasc2, linea)
                linea = "    <VerticalAlignment>"
                PrintLine(numfichasc2, linea)
                linea = "        <StartStation/>"
                PrintLine(numfichasc2, linea)
                linea = "        <EndStation/>"
                PrintLine(numfichasc2, linea)
                linea = "    </VerticalAlignment>"
                PrintLine(numfichasc2, linea)
                linea = ""
                PrintLine(numfichasc2, linea)
                linea = "    <TemplatePositioning/>"
                PrintLine(numfichasc2, linea)
                linea = ""
                PrintLine(numfichasc2, linea)
                linea = "    <SuperelevationAndWidening/>"
                PrintLine(numfichasc2, linea)
                linea = "</TrimbleRoad>"
                PrintLine(numfichasc2, linea)
                FileClose(numfichasc2)
                ' Second output, started at most once when doblesalida is set. The plan input
                ' becomes intermedio22.mpl and the output name gets _2 before its last four
                ' characters, so eje.rxl becomes eje_2.rxl. An empty second plan file stops
                ' everything: FileClose without an argument closes every open file and finalizar
                ' is set. Otherwise control jumps back to 57920, past the plan checkbox test.
                If doblesalida And pasada = 0 Then
                    pasada = pasada + 1
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                    numfichasc2 = FreeFile()
                    nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" & Mid(nomjobtot, Len(nomjobtot) - 3, 4)
                    FileOpen(numfichasc2, nom2, OpenMode.Output)
                    If EOF(numfichasc) Then
                        mensaje(frase95, "A", frase0, respuesta)
                        FileClose()
                        finalizar = True
                        Exit Sub
                    End If
                    GoTo 57920
                End If
                ' After the second pass, nomjobtot and the job box are switched to the _2 file
                ' name.
                If doblesalida And pasada <> 0 Then
                    nomjobtot = nom2
                    nomantmenu = nomjobtot
                    halla_solo_nom2()
                    nomjob.Text = solonom
                End If
            End If
        End If

sigue_alzado:
        ' Elevation stage, run when its checkbox or alzadocheck is set. It copies intermedio2.maz
        ' into the random file intermedio.maz with the same layout as the plan: record 1 seeded
        ' with pk 9 and data from record 4.
        If Checkalzado.Checked Or alzadocheck Then
            regisAlza = New regismedioalza
            ReDim camposAlza(12)
            ' An empty output name ends the method here, before any elevation file is opened.
            If Trim(nomjobtot) = "" Then Exit Sub
            nomTotalAlza = Trim(nomjobtot)
            formatoAlza = ""
            ' The format is taken again from the output name, so the elevation output matches the
            ' plan output when both run.
            If UCase(Mid(nomTotalAlza, Len(nomTotalAlza) - 1, 2)) = "DC" Then
                formatoAlza = "DC"
            End If
            If UCase(Mid(nomTotalAlza, Len(nomTotalAlza) - 2, 3)) = "RXL" Then
                formatoAlza = "RXL"
            End If
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            lonRegisAlza = Len(regisAlza)
            fichAlza = FreeFile()
            FileOpen(fichAlza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , CInt(lonRegisAlza))
            regisAlza.apk = 9
            FilePut(fichAlza, regisAlza, 1)
            numRegisAlza = 3
            numLineaAlza = 0
            proceso.Text = frase83
            proceso.BackColor = colorfase2

            If formatoAlza = "DC" Then
                Do
                    lineaAlza = LineInput(numfichasc)
                    numLineaAlza = numLineaAlza + 1
                    ' Only the first line of the elevation intermediate is a header.
                    If numLineaAlza <> 1 Then
                        lonLineaAlza = Len(lineaAlza)
                        posAlza = 1
                        numCampoAlza = 0
                        tokenAlza = ""
2024:
                        ' Same tokenizer as the plan stage, on labels 2024, 2030 and 2034.
                        carAlza = Mid(lineaAlza, posAlza, 1)
                        codAscAlza = Asc(carAlza)
                        If carAlza = " " Or carAlza = "," Or codAscAlza < 33 Then
                            posAlza = posAlza + 1
                            If posAlza <= lonLineaAlza Then GoTo 2024
                            GoTo 2034
                        End If
                        numCampoAlza = numCampoAlza + 1
2030:
                        carAlza = Mid(lineaAlza, posAlza, 1)
                        codAscAlza = Asc(carAlza)
                        If carAlza = " " Or carAlza = "," Or codAscAlza < 33 Then
                            tokenAlza = ""
                            GoTo 2024
                        End If
                        tokenAlza = tokenAlza & carAlza
                        camposAlza(numCampoAlza) = tokenAlza
                        posAlza = posAlza + 1
                        If posAlza <= lonLineaAlza Then GoTo 2030
2034:
                        pkAlza = 0
                        nada4 = 0
                        nada5 = 0
                        nada1 = 0
                        nada3 = 0
                        nada2 = 0
                        ' rutpunto is applied to token slots 1 to 10 before Val reads them.
                        For indAlza = 1 To 10
                            rutpunto(camposAlza(indAlza))
                        Next
                        ' Token order: pk, elevation, curve parameter, curve length, grade in,
                        ' grade out, curve start pk, curve end pk, then three codes that are read
                        ' but not stored. This DC branch does not store the curve parameter in the
                        ' record.
                        pkAlza = Val(camposAlza(1))
                        cotaAlza = Val(camposAlza(2))
                        kv = Val(camposAlza(3))
                        longiAlza = Val(camposAlza(4))
                        penEntra = Val(camposAlza(5))
                        penSale = Val(camposAlza(6))
                        pkIniTram = Val(camposAlza(7))
                        pkFinTram = Val(camposAlza(8))
                        cod1 = camposAlza(9)
                        cod2 = camposAlza(10)
                        cod3 = camposAlza(11)
                        numRegisAlza = numRegisAlza + 1
                        regisAlza.apk = pkAlza
                        regisAlza.acota = cotaAlza
                        regisAlza.alongi = longiAlza
                        regisAlza.apenentra = penEntra
                        regisAlza.apensale = penSale
                        regisAlza.apkinitram = pkIniTram
                        regisAlza.apkfintram = pkFinTram
                        FilePut(fichAlza, regisAlza, numRegisAlza)
                    End If
                Loop Until EOF(numfichasc)

                ' The progress bar runs over the data records 4 to numRegisAlza.
                progreso1.Minimum = 4
                progreso1.Maximum = numRegisAlza
                progreso1.Value = 4
                verplanta3.Enabled = True
                proceso.Text = frase84
                proceso.BackColor = colorfase2
                ' DC elevation: the first point writes a 34NM record with pk and elevation, the
                ' last point a 37NM record, and each point between them 37NM when its curve length
                ' is 0 or 36NM with the length added. Values use 4 decimals and are padded with
                ' zeros to 16 characters.
                For indAlza = 4 To numRegisAlza
                    progreso1.Value = indAlza
                    FileGet(fichAlza, regisAlza, indAlza)
                    pkAlza = regisAlza.apk
                    cotaAlza = regisAlza.acota
                    longiAlza = regisAlza.alongi
                    penEntra = regisAlza.apenentra
                    penSale = regisAlza.apensale
                    spkAlza = Format(pkAlza, "0.0000")
                    rutpunto(spkAlza)
                    scota = Format(cotaAlza, "0.0000")
                    rutpunto(scota)
                    slongiAlza = Format(longiAlza, "0.0000")
                    rutpunto(slongiAlza)
                    Do While Len(spkAlza) < 16
                        spkAlza = spkAlza & "0"
                    Loop
                    Do While Len(slongiAlza) < 16
                        slongiAlza = slongiAlza & "0"
                    Loop
                    Do While Len(scota) < 16
                        scota = scota & "0"
                    Loop
                    If indAlza = 4 Then
                        lineaAlza = "34NM" & spkAlza & scota
                        PrintLine(numfichasc2, lineaAlza)
                    End If
                    If indAlza = numRegisAlza Then
                        lineaAlza = "37NM" & spkAlza & scota
                        PrintLine(numfichasc2, lineaAlza)
                    End If
                    If indAlza <> 4 And indAlza <> numRegisAlza Then
                        If longiAlza = 0 Then
                            lineaAlza = "37NM" & spkAlza & scota
                            PrintLine(numfichasc2, lineaAlza)
                        End If
                        If longiAlza <> 0 Then
                            lineaAlza = "36NM" & spkAlza & scota & slongiAlza
                            PrintLine(numfichasc2, lineaAlza)
                        End If
                    End If
                Next
                ' The DC output is closed here unless the section stage follows.
                FileClose(numfichasc)
                FileClose(fichAlza)
                If Not Checkseccion.Checked And Not seccioncheck Then
                    FileClose(numfichasc2)
                End If
            End If

            ' RXL elevation: parsed the same way as the DC branch.
            If formatoAlza = "RXL" Then
                Do
                    lineaAlza = LineInput(numfichasc)
                    numLineaAlza = numLineaAlza + 1
                    If numLineaAlza <> 1 Then
                        lonLineaAlza = Len(lineaAlza)
                        posAlza = 1
                        numCampoAlza = 0
                        tokenAlza = ""
6024:
                        carAlza = Mid(lineaAlza, posAlza, 1)
                        codAscAlza = Asc(carAlza)
                        If carAlza = " " Or carAlza = "," Or codAscAlza < 33 Then
                            posAlza = posAlza + 1
                            If posAlza <= lonLineaAlza Then GoTo 6024
                            GoTo 6034
                        End If
                        numCampoAlza = numCampoAlza + 1
6030:
                        carAlza = Mid(lineaAlza, posAlza, 1)
                        codAscAlza = Asc(carAlza)
                        If carAlza = " " Or carAlza = "," Or codAscAlza < 33 Then
                            tokenAlza = ""
                            GoTo 6024
                        End If
                        tokenAlza = tokenAlza & carAlza
                        camposAlza(numCampoAlza) = tokenAlza
                        posAlza = posAlza + 1
                        If posAlza <= lonLineaAlza Then GoTo 6030
6034:
                        pkAlza = 0
                        nada4 = 0
                        nada5 = 0
                        nada1 = 0
                        nada3 = 0
                        nada2 = 0
                        For indAlza = 1 To 10
                            rutpunto(camposAlza(indAlza))
                        Next
                        pkAlza = Val(camposAlza(1))
                        cotaAlza = Val(camposAlza(2))
                        kv = Val(camposAlza(3))
                        longiAlza = Val(camposAlza(4))
                        penEntra = Val(camposAlza(5))
                        penSale = Val(camposAlza(6))
                        pkIniTram = Val(camposAlza(7))
                        pkFinTram = Val(camposAlza(8))
                        cod1 = camposAlza(9)
                        cod2 = camposAlza(10)
                        cod3 = camposAlza(11)
                        numRegisAlza = numRegisAlza + 1
                        regisAlza.apk = pkAlza
                        regisAlza.acota = cotaAlza
                        ' The RXL branch also stores the curve parameter, which the K factor below
                        ' needs.
                        regisAlza.akv = kv
                        regisAlza.alongi = longiAlza
                        regisAlza.apenentra = penEntra
                        regisAlza.apensale = penSale
                        regisAlza.apkinitram = pkIniTram
                        regisAlza.apkfintram = pkFinTram
                        FilePut(fichAlza, regisAlza, numRegisAlza)
                    End If
                Loop Until EOF(numfichasc)

                ' When the plan stage did not run, this stage opens the document with the
                ' declaration, root element, name and pk interval; otherwise it continues the
                ' document the plan left open.
                If Not Checkplanta.Checked And Not plantacheck Then
                    lineaAlza = "<?xml version=""1.0"" encoding=""UTF-8""?>"
                    PrintLine(numfichasc2, lineaAlza)
                    lineaAlza = "<TrimbleRoad version=""4.0"" product=""Trimble Survey Controller"" productVersion=""11.32"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.trimble.com/schema/RoadXML/4_0 http://www.trimble.com/schema/RoadXML/4_0/RoadXMLSchema-4.0.xsd"">"
                    PrintLine(numfichasc2, lineaAlza)
                    nomantmenu = nomjob.Text
                    halla_solo_nom2()
                    texto1 = Mid(solonom, 1, Len(solonom) - 4)
                    lineaAlza = "    <Name>" & texto1 & "</Name>"
                    PrintLine(numfichasc2, lineaAlza)
                    lineaAlza = "    <StationInterval>" & Trim(intervalopk.Text) & "</StationInterval>"
                    PrintLine(numfichasc2, lineaAlza)
                End If
                lineaAlza = ""
                PrintLine(numfichasc2, lineaAlza)
                lineaAlza = "    <VerticalAlignment>"
                PrintLine(numfichasc2, lineaAlza)
                ' StartStation and EndStation come from the first and last data records.
                FileGet(fichAlza, regisAlza, 4)
                pkAlza = regisAlza.apk
                spkAlza = Trim(Str(pkAlza))
                lineaAlza = "        <StartStation>" & spkAlza & "</StartStation>"
                PrintLine(numfichasc2, lineaAlza)
                FileGet(fichAlza, regisAlza, numRegisAlza)
                pkAlza = regisAlza.apk
                spkAlza = Trim(Str(pkAlza))
                lineaAlza = "        <EndStation>" & spkAlza & "</EndStation>"
                PrintLine(numfichasc2, lineaAlza)
                progreso1.Minimum = 4
                progreso1.Maximum = numRegisAlza
                progreso1.Value = 4
                verplanta3.Enabled = True
                If Checkalzado.Checked Or alzadocheck Then
                    graficalza3.Enabled = True
                End If
                proceso.Text = frase84
                proceso.BackColor = colorfase2
                For indAlza = 4 To numRegisAlza
                    progreso1.Value = indAlza
                    FileGet(fichAlza, regisAlza, indAlza)
                    pkAlza = regisAlza.apk
                    cotaAlza = regisAlza.acota
                    kv = regisAlza.akv
                    longiAlza = regisAlza.alongi
                    penEntra = regisAlza.apenentra
                    penSale = regisAlza.apensale
                    pkIniTram = regisAlza.apkinitram
                    pkFinTram = regisAlza.apkfintram
                    ' The K factor written is the absolute curve parameter divided by 100, with 5
                    ' decimals. Example: -2500 becomes 25.00000.
                    If kv < 0 Then
                        kv = kv * -1
                    End If
                    kv = kv / 100
                    ' The curve's start and end elevations follow the tangents from the
                    ' intersection point, grades in percent. Example: point at pk 1000 and
                    ' elevation 100, curve from 950 to 1050, grades 2 and -1: start 100 - 50 ×
                    ' 0.02 = 99, end 100 + 50 × -0.01 = 99.5.
                    cotaIniPar = cotaAlza - (pkAlza - pkIniTram) * (penEntra / 100)
                    cotaFinPar = cotaAlza + (pkFinTram - pkAlza) * (penSale / 100)
                    spkAlza = Format(pkAlza, "0.0000")
                    rutpunto(spkAlza)
                    scota = Format(cotaAlza, "0.0000")
                    rutpunto(scota)
                    slongiAlza = Format(longiAlza, "0.0000")
                    rutpunto(slongiAlza)
                    spenEntra = Format(penEntra, "0.0000")
                    rutpunto(spenEntra)
                    spenSale = Format(penSale, "0.0000")
                    rutpunto(spenSale)
                    spkIniTram = Format(pkIniTram, "0.0000")
                    rutpunto(spkIniTram)
                    spkFinTram = Format(pkFinTram, "0.0000")
                    rutpunto(spkFinTram)
                    skv = Format(kv, "0.00000")
                    rutpunto(skv)
                    scotaIni = Format(cotaIniPar, "0.0000")
                    rutpunto(scotaIni)
                    scotaFin = Format(cotaFinPar, "0.0000")
                    rutpunto(scotaFin)
                    ' A point with zero curve length is written as a plain intersection point; a
                    ' zero grade is written as an empty element.
                    If longiAlza = 0 Then
                        lineaAlza = "        <VerticalPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <KeyinMethod>VPI</KeyinMethod>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <IntersectionPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Station>" & spkAlza & "</Station>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Elevation>" & scota & "</Elevation>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            </IntersectionPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        If penEntra = 0 Then
                            lineaAlza = "            <GradeIn/>"
                            PrintLine(numfichasc2, lineaAlza)
                        Else
                            lineaAlza = "            <GradeIn>" & spenEntra & "</GradeIn>"
                            PrintLine(numfichasc2, lineaAlza)
                        End If
                        If penSale = 0 Then
                            lineaAlza = "            <GradeOut/>"
                            PrintLine(numfichasc2, lineaAlza)
                        Else
                            lineaAlza = "            <GradeOut>" & spenSale & "</GradeOut>"
                            PrintLine(numfichasc2, lineaAlza)
                        End If
                        lineaAlza = "        </VerticalPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                    End If
                    ' With a curve length the point becomes a parabola with the intersection, the
                    ' length, the start and end points, an empty sag or summit point, the grades
                    ' and the K factor.
                    If longiAlza <> 0 Then
                        lineaAlza = "        <VerticalParabola>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <KeyinMethod>VPI</KeyinMethod>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <IntersectionPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Station>" & spkAlza & "</Station>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Elevation>" & scota & "</Elevation>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            </IntersectionPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <Length>" & slongiAlza & "</Length>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <StartPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Station>" & spkIniTram & "</Station>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Elevation>" & scotaIni & "</Elevation>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            </StartPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <EndPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Station>" & spkFinTram & "</Station>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Elevation>" & scotaFin & "</Elevation>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            </EndPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            <SagSummitPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Station/>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "                <Elevation/>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "            </SagSummitPoint>"
                        PrintLine(numfichasc2, lineaAlza)
                        If penEntra = 0 Then
                            lineaAlza = "            <GradeIn/>"
                            PrintLine(numfichasc2, lineaAlza)
                        Else
                            lineaAlza = "            <GradeIn>" & spenEntra & "</GradeIn>"
                            PrintLine(numfichasc2, lineaAlza)
                        End If
                        If penSale = 0 Then
                            lineaAlza = "            <GradeOut/>"
                            PrintLine(numfichasc2, lineaAlza)
                        Else
                            lineaAlza = "            <GradeOut>" & spenSale & "</GradeOut>"
                            PrintLine(numfichasc2, lineaAlza)
                        End If
                        lineaAlza = "            <KFactor>" & skv & "</KFactor>"
                        PrintLine(numfichasc2, lineaAlza)
                        lineaAlza = "        </VerticalParabola>"
                        PrintLine(numfichasc2, lineaAlza)
                    End If
                Next
                lineaAlza = "    </VerticalAlignment>"
                PrintLine(numfichasc2, lineaAlza)
                FileClose(numfichasc)
                FileClose(fichAlza)
                ' Without sections the document is closed here, followed by the same second-output
                ' logic as in the plan stage.
                If Not Checkseccion.Checked And Not seccioncheck Then
                    lineaAlza = ""
                    PrintLine(numfichasc2, lineaAlza)
                    lineaAlza = "    <TemplatePositioning/>"
                    PrintLine(numfichasc2, lineaAlza)
                    lineaAlza = ""
                    PrintLine(numfichasc2, lineaAlza)
                    lineaAlza = "    <SuperelevationAndWidening/>"
                    PrintLine(numfichasc2, lineaAlza)
                    lineaAlza = "</TrimbleRoad>"
                    PrintLine(numfichasc2, lineaAlza)
                    FileClose(numfichasc2)
                    If doblesalida And pasada = 0 Then
                        pasada = pasada + 1
                        numfichasc = FreeFile()
                        FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                        numfichasc2 = FreeFile()
                        nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" & Mid(nomjobtot, Len(nomjobtot) - 3, 4)
                        FileOpen(numfichasc2, nom2, OpenMode.Output)
                        If EOF(numfichasc) Then
                            mensaje(frase95, "A", frase0, respuesta)
                            FileClose()
                            finalizar = True
                            Exit Sub
                        End If
                        GoTo 57920
                    End If
                    If doblesalida And pasada <> 0 Then
                        nomjobtot = nom2
                        nomantmenu = nomjobtot
                        halla_solo_nom2()
                        nomjob.Text = solonom
                    End If
                End If
            End If
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Cross-section stage: it copies intermedio2.mse into intermedio.mse with each section
        ' stored as a header record followed directly by one record per point, then writes the
        ' sections outward from an axis point.
        If Checkseccion.Checked Or seccioncheck Then
            regisSec = New regismediosecc
            ReDim camposSec(20)
            ' codigos and puntos have 80 point slots per section, and the axis insertion below
            ' adds one or two points above the read count.
            ReDim codigos(80)
            ReDim puntos(80, 2)
            ultimaPlantilla = ""
            ' pkSecFin and ultimaPlantilla carry state across the RXL template positioning loop.
            pkSecFin = 0
            spkSecFin = ""
            nomTotalSec = Trim(nomjobtot)
            formatoSec = ""
            If UCase(Mid(nomTotalSec, Len(nomTotalSec) - 1, 2)) = "DC" Then
                formatoSec = "DC"
            End If
            If UCase(Mid(nomTotalSec, Len(nomTotalSec) - 2, 3)) = "RXL" Then
                formatoSec = "RXL"
            End If
            ' From here on, any runtime error jumps to the handler at the end. Error 9,
            ' subscript out of range, gets its own message, and every other error shows its
            ' description. The handler closes the open files.
            On Error GoTo 35474
            ' intermedio2.mse is the text input; intermedio.mse is rewritten from record 4 as in
            ' the other stages, with record 1 seeded.
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)
            lonRegisSec = Len(regisSec)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , lonRegisSec)
            proceso.Text = frase85
            proceso.BackColor = colorfase2
            regisSec.sepk = 9
            FilePut(numfichmedio, regisSec, 1)
            numRegisSec = 3
            contSec = 0
            puntosRestantes = 0

            ' Section lines are read as a small state machine: when no points are pending, the
            ' line is a header with pk, elevation and point count; otherwise it is a point with
            ' offset, elevation and a two-part code. Unlike the other stages no line is skipped as
            ' a header.
            If formatoSec = "DC" Then
                Do
                    lineaSec = LineInput(numfichasc)
                    lonLineaSec = Len(lineaSec)
                    posSec = 1
                    numCampoSec = 0
                    tokenSec = ""
3024:
                    carSec = Mid(lineaSec, posSec, 1)
                    codAscSec = Asc(carSec)
                    If carSec = " " Or carSec = "," Or codAscSec < 33 Then
                        posSec = posSec + 1
                        If posSec <= lonLineaSec Then GoTo 3024
                        GoTo 3034
                    End If
                    numCampoSec = numCampoSec + 1
3030:
                    carSec = Mid(lineaSec, posSec, 1)
                    codAscSec = Asc(carSec)
                    If carSec = " " Or carSec = "," Or codAscSec < 33 Then
                        tokenSec = ""
                        GoTo 3024
                    End If
                    tokenSec = tokenSec & carSec
                    camposSec(numCampoSec) = tokenSec
                    posSec = posSec + 1
                    If posSec <= lonLineaSec Then GoTo 3030
3034:
                    nada9 = 0
                    nada10 = 0
                    nada6 = 0
                    nada8 = 0
                    nada7 = 0
                    For indSec = 1 To 10
                        rutpunto(camposSec(indSec))
                    Next
                    If puntosRestantes = 0 Then
                        pkSec = Val(camposSec(1))
                        ' An elevation given as ???? is stored as 9999, the marker later replaced
                        ' by the axis elevation.
                        If camposSec(2) <> "????" Then
                            cotaSec = Val(camposSec(2))
                        Else
                            cotaSec = 9999
                        End If
                        regisSec.sepk = pkSec
                        regisSec.secota = cotaSec
                        ' The header keeps its point count in senumpun, and the count also sets
                        ' how many following lines are read as points. Example: a header 1200 ????
                        ' 3 is stored as pk 1200, elevation 9999 and count 3, and the next three
                        ' lines become its points.
                        regisSec.senumpun = Val(camposSec(3))
                        regisSec.sedista = 0
                        regisSec.secodig = ""
                        numRegisSec = numRegisSec + 1
                        FilePut(numfichmedio, regisSec, numRegisSec)
                        puntosRestantes = CInt(Val(camposSec(3)))
                    Else
                        If puntosRestantes <> 0 Then
                            ' Each point record carries its section's pk, the point's offset and
                            ' elevation, senumpun 0 and the code from tokens 3 and 4 joined by a
                            ' space.
                            regisSec.sepk = pkSec
                            regisSec.secota = Val(camposSec(2))
                            regisSec.senumpun = 0
                            regisSec.sedista = Val(camposSec(1))
                            regisSec.secodig = camposSec(3) & " " & camposSec(4)
                            numRegisSec = numRegisSec + 1
                            FilePut(numfichmedio, regisSec, numRegisSec)
                            puntosRestantes = puntosRestantes - 1
                        End If
                    End If
                    ' Slots 1 to 4 are cleared after each line, the header too. A field
                    ' missing from the next line then reads as empty instead of keeping the
                    ' previous line's value.
                    camposSec(1) = ""
                    camposSec(2) = ""
                    camposSec(3) = ""
                    camposSec(4) = ""
                Loop Until EOF(numfichasc)

                ' First pass over the records: each section header writes a B9KI record naming the
                ' section's left and right templates.
                numPerfil = 0
                For indSec = 4 To numRegisSec
                    FileGet(numfichmedio, regisSec, indSec)
                    pkSec = regisSec.sepk
                    cotaSec = regisSec.secota
                    distaSec = regisSec.sedista
                    numPuntos = regisSec.senumpun
                    codigo = regisSec.secodig
                    spkSec = Format(pkSec, "0.000")
                    rutpunto(spkSec)
                    If numPuntos <> 0 Then
                        numPerfil = numPerfil + 1
                        nomIzq = Str(numPerfil) & "I"
                        nomDer = Str(numPerfil) & "D"
                        Do While Len(spkSec) < 16
                            spkSec = spkSec & "0"
                        Loop
                        Do While Len(nomIzq) < 12
                            nomIzq = " " & nomIzq
                        Loop
                        Do While Len(nomDer) < 12
                            nomDer = " " & nomDer
                        Loop
                        ' The pk is padded with zeros to 16 characters and each of the two names
                        ' is preceded by 0ROAD.
                        lineaSec = "B9KI" & spkSec & "0ROAD" & nomIzq & "0ROAD" & nomDer
                        PrintLine(numfichasc2, lineaSec)
                    End If
                Next

                tipoTramo = ""
                spend = ""
                numPerfil = 0
                progreso1.Minimum = 4
                progreso1.Maximum = numRegisSec
                progreso1.Value = 4
                proceso.Text = frase86
                proceso.BackColor = colorfase2
                ' Second pass: for each section header, its points are loaded, an axis point is
                ' placed, and the right and left sides are written outward from it.
                For indSec = 4 To numRegisSec
                    progreso1.Value = indSec
                    FileGet(numfichmedio, regisSec, indSec)
                    pkSec = regisSec.sepk
                    cotaRef = regisSec.secota
                    distaSec = regisSec.sedista
                    numPuntos = regisSec.senumpun
                    codigo = regisSec.secodig
                    If numPuntos <> 0 Then
                        numPerfil = numPerfil + 1
                        nomIzq = Str(numPerfil) & "I"
                        nomDer = Str(numPerfil) & "D"
                        Do While Len(nomIzq) < 12
                            nomIzq = " " & nomIzq
                        Loop
                        Do While Len(nomDer) < 12
                            nomDer = " " & nomDer
                        Loop
                        ' The points follow their header directly, so they are records indSec + 1
                        ' to indSec + numPuntos, stored in puntos from index 1.
                        For indPun = indSec + 1 To indSec + numPuntos
                            FileGet(numfichmedio, regisSec, indPun)
                            cotaSec = regisSec.secota
                            distaSec = regisSec.sedista
                            codigo = regisSec.secodig
                            puntos(indPun - indSec, 1) = distaSec
                            puntos(indPun - indSec, 2) = cotaSec
                            codigos(indPun - indSec) = codigo
                        Next
                        ' Looks for points with offset exactly 0; indCero is the first one and
                        ' cotaCero its elevation.
                        numCeros = 0
                        indCero = 0
                        For indPun = 1 To numPuntos
                            distaSec = puntos(indPun, 1)
                            cotaSec = puntos(indPun, 2)
                            If distaSec = 0 Then
                                numCeros = numCeros + 1
                                If indCero = 0 Then
                                    indCero = indPun
                                    cotaCero = cotaSec
                                End If
                            End If
                        Next
                        ' With a zero-offset point, the points after it move up two places, an
                        ' axis point at offset 0 with the reference elevation goes right after it,
                        ' and a copy of the zero point follows. Example: offsets -5, 0, 5 become
                        ' -5, 0, axis, 0, 5 with the axis at index 3, so each side starts on the
                        ' axis and still reaches a zero-offset point.
                        If numCeros > 0 Then
                            For indDesp = numPuntos To indCero + 1 Step -1
                                ' Shifting runs from the top down, so no point is overwritten
                                ' before it has been copied.
                                puntos(indDesp + 2, 1) = puntos(indDesp, 1)
                                puntos(indDesp + 2, 2) = puntos(indDesp, 2)
                                codigos(indDesp + 2) = codigos(indDesp)
                            Next
                            If cotaRef = 9999 Then cotaRef = cotaCero
                            puntos(indCero + 1, 1) = 0
                            puntos(indCero + 1, 2) = cotaRef
                            codigos(indCero + 1) = " "
                            puntos(indCero + 2, 1) = puntos(indCero, 1)
                            puntos(indCero + 2, 2) = puntos(indCero, 2)
                            codigos(indCero + 2) = " "
                            numPuntos = numPuntos + 2
                            indIniIzq = indCero + 1
                            indIniDer = indCero + 1
                            cotaCero = puntos(indCero + 1, 2)
                        End If
                        ' Without a zero point, an axis point is inserted between the first
                        ' negative and positive offsets with an interpolated elevation. Example:
                        ' points at (-4, 100) and (6, 105) give a ratio of 5 / 10 = 0.5 and an
                        ' axis elevation of 100 + 0.5 × 4 = 102. Only the first such crossing is
                        ' used.
                        If numCeros = 0 Then
                            For indPun = 1 To numPuntos - 1
                                distaAntSec = puntos(indPun, 1)
                                cotaAntSec = puntos(indPun, 2)
                                distaSigSec = puntos(indPun + 1, 1)
                                cotaSigSec = puntos(indPun + 1, 2)
                                If distaAntSec < 0 And distaSigSec > 0 Then
                                    ' Cota en el eje interpolada entre los dos puntos
                                    distaNeg = -1 * distaAntSec
                                    relacion = (cotaSigSec - cotaAntSec) / (distaNeg + distaSigSec)
                                    cotaEje = cotaAntSec + relacion * distaNeg
                                    For indDesp = numPuntos To indPun + 1 Step -1
                                        puntos(indDesp + 1, 1) = puntos(indDesp, 1)
                                        puntos(indDesp + 1, 2) = puntos(indDesp, 2)
                                        codigos(indDesp + 1) = codigos(indDesp)
                                    Next
                                    puntos(indPun + 1, 1) = 0
                                    puntos(indPun + 1, 2) = cotaEje
                                    codigos(indPun + 1) = " "
                                    cotaCero = cotaEje
                                    indIniIzq = indPun + 1
                                    indIniDer = indPun + 1
                                    numPuntos = numPuntos + 1
                                    Exit For
                                End If
                            Next
                        End If
                        ' A reference still at 9999 takes the axis elevation, so heights above the
                        ' reference are measured from the axis.
                        If cotaRef = 9999 Then
                            cotaRef = cotaCero
                        End If
                        taludIzq = False
                        taludDer = False
                        ' With Checktalud on, a side's outermost segment becomes a side slope when
                        ' that side has at least two points beyond the axis and the segment has
                        ' both a horizontal and a vertical extent, which also keeps the slope
                        ' division below finite.
                        If Checktalud.Checked Then
                            If Not (indIniIzq - 1 < 2) Then
                                dista1 = puntos(1, 1)
                                dista2 = puntos(2, 1)
                                cota1 = puntos(1, 2)
                                cota2 = puntos(2, 2)
                                If dista1 - dista2 <> 0 And cota1 - cota2 <> 0 Then
                                    taludIzq = True
                                End If
                            End If
                            If numPuntos - indIniDer >= 2 Then
                                dista1 = puntos(numPuntos, 1)
                                dista2 = puntos(numPuntos - 1, 1)
                                cota1 = puntos(numPuntos, 2)
                                cota2 = puntos(numPuntos - 1, 2)
                                If dista1 - dista2 <> 0 And cota1 - cota2 <> 0 Then
                                    taludDer = True
                                End If
                            End If
                        End If

                        ' Lado derecho
                        verplanta3.Enabled = True
                        ' Right template: a 39KIROAD header with the D name, then one record per
                        ' point from the axis outward.
                        lineaSec = "39KIROAD" & nomDer & "1"
                        PrintLine(numfichasc2, lineaSec)
                        For indPun = indIniDer To numPuntos
                            ' The axis point writes a zero record with a blank slope and all
                            ' distances 0.
                            If indPun = indIniDer Then
                                tipoTramo = "0"
                                spend = "                "
                                sdifRef = "0.00000000000000"
                                sdifCota = "0.00000000000000"
                                sdista = "0.00000000000000"
                                sdifDista = "0.00000000000000"
                                lineaSec = "46KI" & tipoTramo & spend & sdifDista & sdifCota & sdista & sdifRef & "11"
                                PrintLine(numfichasc2, lineaSec)
                            ElseIf indPun = numPuntos And taludDer Then
                                ' Side slope record: the slope is 100 × dz / dx. Example: dx 3 and
                                ' dz -2 give -66.6667; a negative value is made positive and
                                ' written in the first 97NM layout, a positive one in the second.
                                ' The formatted value is cut to 8 characters before padding.
                                difDista = puntos(indPun, 1) - puntos(indPun - 1, 1)
                                difCota = puntos(indPun, 2) - puntos(indPun - 1, 2)
                                pendTalud = 100 / (difDista / difCota)
                                If pendTalud < 0 Then
                                    pendTalud = pendTalud * -1
                                    spend = Mid(Format(pendTalud, "0.0000"), 1, 8)
                                    rutpunto(spend)
                                    Do While Len(spend) < 16
                                        spend = spend & "0"
                                    Loop
                                    lineaSec = "97NM0                3" & spend & "0.00000000000000" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                Else
                                    spend = Mid(Format(pendTalud, "0.0000"), 1, 8)
                                    rutpunto(spend)
                                    Do While Len(spend) < 16
                                        spend = spend & "0"
                                    Loop
                                    lineaSec = "97NM3" & spend & "0                0.00000000000000" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                End If
                            Else
                                ' Other points write their offset, the height step from the
                                ' previous point, the horizontal step and the height above the
                                ' reference, each with 4 decimals padded to 16 characters.
                                distaPunto = puntos(indPun, 1)
                                sdista = Format(distaPunto, "0.0000")
                                Do While Len(sdista) < 16
                                    sdista = sdista & "0"
                                Loop
                                difCota = puntos(indPun, 2) - puntos(indPun - 1, 2)
                                sdifCota = Format(difCota, "0.0000")
                                Do While Len(sdifCota) < 16
                                    sdifCota = sdifCota & "0"
                                Loop
                                difDista = puntos(indPun, 1) - puntos(indPun - 1, 1)
                                sdifDista = Format(difDista, "0.0000")
                                Do While Len(sdifDista) < 16
                                    sdifDista = sdifDista & "0"
                                Loop
                                difRef = puntos(indPun, 2) - cotaRef
                                sdifRef = Format(difRef, "0.0000")
                                Do While Len(sdifRef) < 16
                                    sdifRef = sdifRef & "0"
                                Loop
                                ' Segment type: 0 when the height step is 0, a zero-length step
                                ' included; 1 for a purely vertical rise; 2 for a purely vertical
                                ' drop; 3 for a sloped step, which also gets the slope 100 × dz /
                                ' dx. Types 0 to 2 leave the offset and reference fields blank.
                                If difCota = 0 Then
                                    tipoTramo = "0"
                                    spend = "0.00000000000000"
                                End If
                                If difDista = 0 And difCota > 0 Then
                                    tipoTramo = "1"
                                    spend = "0.00000000000000"
                                End If
                                If difDista = 0 And difCota < 0 Then
                                    tipoTramo = "2"
                                    spend = "0.00000000000000"
                                End If
                                If difDista <> 0 And difCota <> 0 Then
                                    tipoTramo = "3"
                                    pendTalud = 100 / (difDista / difCota)
                                    spend = Mid(Format(pendTalud, "0.0000"), 1, 8)
                                    Do While Len(spend) < 16
                                        spend = spend & "0"
                                    Loop
                                End If
                                rutpunto(spend)
                                rutpunto(sdifDista)
                                rutpunto(sdifCota)
                                rutpunto(sdista)
                                rutpunto(sdifRef)
                                If tipoTramo = "0" Or tipoTramo = "1" Or tipoTramo = "2" Then
                                    lineaSec = "46KI" & tipoTramo & spend & sdifDista & sdifCota & "                                11" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                Else
                                    lineaSec = "46KI" & tipoTramo & spend & sdifDista & sdifCota & sdista & sdifRef & "11" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                End If
                            End If
                        Next

                        ' Lado izquierdo
                        lineaSec = "39KIROAD" & nomIzq & "1"
                        PrintLine(numfichasc2, lineaSec)
                        ' Left template: the same records, walking from the axis down to point 1,
                        ' with offsets negated so distances grow outward.
                        For indPun = indIniIzq To 1 Step -1
                            If indIniIzq = indPun Then
                                tipoTramo = "0"
                                spend = "                "
                                sdifRef = "0.00000000000000"
                                sdifCota = "0.00000000000000"
                                sdista = "0.00000000000000"
                                sdifDista = "0.00000000000000"
                                lineaSec = "46KI" & tipoTramo & spend & sdifDista & sdifCota & sdista & sdifRef & "11"
                                PrintLine(numfichasc2, lineaSec)
                            ElseIf indPun = 1 And taludIzq Then
                                ' For the left outer segment dx is the offset of point 2 minus
                                ' that of point 1, positive outward, and dz is point 1's elevation
                                ' minus point 2's.
                                difDista = puntos(indPun, 1) * -1 - puntos(indPun + 1, 1) * -1
                                difCota = puntos(indPun, 2) - puntos(indPun + 1, 2)
                                pendTalud = 100 / (difDista / difCota)
                                If pendTalud < 0 Then
                                    pendTalud = pendTalud * -1
                                    spend = Mid(Format(pendTalud, "0.0000"), 1, 8)
                                    rutpunto(spend)
                                    Do While Len(spend) < 16
                                        spend = spend & "0"
                                    Loop
                                    lineaSec = "97NM0                3" & spend & "0.00000000000000" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                Else
                                    spend = Mid(Format(pendTalud, "0.0000"), 1, 8)
                                    rutpunto(spend)
                                    Do While Len(spend) < 16
                                        spend = spend & "0"
                                    Loop
                                    lineaSec = "97NM3" & spend & "0                0.00000000000000" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                End If
                            Else
                                distaPunto = puntos(indPun, 1) * -1
                                sdista = Format(distaPunto, "0.0000")
                                Do While Len(sdista) < 16
                                    sdista = sdista & "0"
                                Loop
                                difCota = puntos(indPun, 2) - puntos(indPun + 1, 2)
                                sdifCota = Format(difCota, "0.0000")
                                Do While Len(sdifCota) < 16
                                    sdifCota = sdifCota & "0"
                                Loop
                                ' Horizontal step measured outward: the inner point's offset minus
                                ' this point's.
                                difDista = puntos(indPun + 1, 1) - puntos(indPun, 1)
                                sdifDista = Format(difDista, "0.0000")
                                Do While Len(sdifDista) < 16
                                    sdifDista = sdifDista & "0"
                                Loop
                                difRef = puntos(indPun, 2) - cotaRef
                                sdifRef = Format(difRef, "0.0000")
                                Do While Len(sdifRef) < 16
                                    sdifRef = sdifRef & "0"
                                Loop
                                If difCota = 0 Then
                                    tipoTramo = "0"
                                    spend = "0.00000000000000"
                                End If
                                If difDista = 0 And difCota > 0 Then
                                    tipoTramo = "1"
                                    spend = "0.00000000000000"
                                End If
                                If difDista = 0 And difCota < 0 Then
                                    tipoTramo = "2"
                                    spend = "0.00000000000000"
                                End If
                                If difDista <> 0 And difCota <> 0 Then
                                    tipoTramo = "3"
                                    pendTalud = 100 / (difDista / difCota)
                                    spend = Mid(Format(pendTalud, "0.0000"), 1, 8)
                                    Do While Len(spend) < 16
                                        spend = spend & "0"
                                    Loop
                                End If
                                rutpunto(spend)
                                rutpunto(sdifDista)
                                rutpunto(sdifCota)
                                rutpunto(sdista)
                                rutpunto(sdifRef)
                                If tipoTramo = "0" Or tipoTramo = "1" Or tipoTramo = "2" Then
                                    lineaSec = "46KI" & tipoTramo & spend & sdifDista & sdifCota & "                                11" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                Else
                                    lineaSec = "46KI" & tipoTramo & spend & sdifDista & sdifCota & sdista & sdifRef & "11" & codigos(indPun)
                                    PrintLine(numfichasc2, lineaSec)
                                End If
                            End If
                        Next
                    End If
                Next
                ' The DC section output closes all three files; in this format no second output
                ' pass follows.
                FileClose(numfichasc)
                FileClose(numfichmedio)
                FileClose(numfichasc2)
            End If

            ' RXL sections use the same header and point layout as DC, except that ???? is not
            ' special here and a count of -1 marks a header with no points: it is stored with -1
            ' and no point lines are expected after it.
            If formatoSec = "RXL" Then
                Do
                    lineaSec = LineInput(numfichasc)
                    lonLineaSec = Len(lineaSec)
                    posSec = 1
                    numCampoSec = 0
                    tokenSec = ""
4024:
                    carSec = Mid(lineaSec, posSec, 1)
                    codAscSec = Asc(carSec)
                    If carSec = " " Or carSec = "," Or codAscSec < 33 Then
                        posSec = posSec + 1
                        If posSec <= lonLineaSec Then GoTo 4024
                        GoTo 4034
                    End If
                    numCampoSec = numCampoSec + 1
4030:
                    carSec = Mid(lineaSec, posSec, 1)
                    codAscSec = Asc(carSec)
                    If carSec = " " Or carSec = "," Or codAscSec < 33 Then
                        tokenSec = ""
                        GoTo 4024
                    End If
                    tokenSec = tokenSec & carSec
                    camposSec(numCampoSec) = tokenSec
                    posSec = posSec + 1
                    If posSec <= lonLineaSec Then GoTo 4030
4034:
                    nada9 = 0
                    nada10 = 0
                    nada6 = 0
                    nada8 = 0
                    nada7 = 0
                    For indSec = 1 To 10
                        rutpunto(camposSec(indSec))
                    Next
                    If puntosRestantes = 0 Then
                        pkSec = Val(camposSec(1))
                        cotaSec = Val(camposSec(2))
                        regisSec.sepk = pkSec
                        regisSec.secota = cotaSec
                        regisSec.senumpun = Val(camposSec(3))
                        regisSec.sedista = 0
                        regisSec.secodig = ""
                        numRegisSec = numRegisSec + 1
                        FilePut(numfichmedio, regisSec, numRegisSec)
                        If Val(camposSec(3)) = -1 Then
                            puntosRestantes = 0
                        Else
                            puntosRestantes = CInt(Val(camposSec(3)))
                        End If
                    Else
                        If puntosRestantes <> 0 Then
                            regisSec.sepk = pkSec
                            regisSec.secota = Val(camposSec(2))
                            regisSec.senumpun = 0
                            regisSec.sedista = Val(camposSec(1))
                            regisSec.secodig = camposSec(3) & " " & camposSec(4)
                            numRegisSec = numRegisSec + 1
                            FilePut(numfichmedio, regisSec, numRegisSec)
                            puntosRestantes = puntosRestantes - 1
                        End If
                    End If
                    camposSec(1) = ""
                    camposSec(2) = ""
                    camposSec(3) = ""
                    camposSec(4) = ""
                Loop Until EOF(numfichasc)

                numPerfil = 0
                lineaSec = ""
                PrintLine(numfichasc2, lineaSec)
                lineaSec = "    <TemplatePositioning>"
                PrintLine(numfichasc2, lineaSec)
                For indSec = 4 To numRegisSec
                    FileGet(numfichmedio, regisSec, indSec)
                    pkSec = regisSec.sepk
                    cotaSec = regisSec.secota
                    distaSec = regisSec.sedista
                    numPuntos = regisSec.senumpun
                    codigo = regisSec.secodig
                    spkSec = Trim(Str(pkSec))
                    ' pkSecFin follows the pk of the latest record plus 0.001, for the closing
                    ' entry after the loop.
                    pkSecFin = pkSec + 0.001
                    spkSecFin = Trim(Str(pkSecFin))
                    If numPuntos = -1 And ultimaPlantilla <> "none" Then
                        nomIzq = Trim(spkSec)
                        nomDer = Trim(spkSec)
                        Do While Len(nomIzq) < 15
                            nomIzq = nomIzq & " "
                        Loop
                        Do While Len(nomDer) < 15
                            nomDer = nomDer & " "
                        Loop
                        lineaSec = "        <ApplyTemplates>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            <Station>" & spkSec & "</Station>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            <LeftSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "                <Type>None</Type>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            </LeftSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            <RightSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "                <Type>None</Type>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            </RightSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "        </ApplyTemplates>"
                        PrintLine(numfichasc2, lineaSec)
                        ultimaPlantilla = "none"
                    End If
                    If numPuntos > 0 Then
                        nomIzq = Trim(spkSec)
                        nomDer = Trim(spkSec)
                        Do While Len(nomIzq) < 15
                            nomIzq = nomIzq & " "
                        Loop
                        Do While Len(nomDer) < 15
                            nomDer = nomDer & " "
                        Loop
                        lineaSec = "        <ApplyTemplates>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            <Station>" & spkSec & "</Station>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            <LeftSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "                <Type>UserDefined</Type>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "                <Name>" & nomIzq & "I</Name>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            </LeftSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            <RightSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "                <Type>UserDefined</Type>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "                <Name>" & nomDer & "D</Name>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "            </RightSide>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "        </ApplyTemplates>"
                        PrintLine(numfichasc2, lineaSec)
                        ultimaPlantilla = "perfil"
                    End If
                Next
                ' Unless the last entry already is None, templates are switched off 0.001 past the
                ' last record's pk, at 2500.001 after a last section at 2500.
                If ultimaPlantilla <> "none" Then
                    nomIzq = Trim(spkSecFin)
                    nomDer = Trim(spkSecFin)
                    Do While Len(nomIzq) < 15
                        nomIzq = nomIzq & " "
                    Loop
                    Do While Len(nomDer) < 15
                        nomDer = nomDer & " "
                    Loop
                    lineaSec = "        <ApplyTemplates>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "            <Station>" & spkSecFin & "</Station>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "            <LeftSide>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "                <Type>None</Type>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "            </LeftSide>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "            <RightSide>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "                <Type>None</Type>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "            </RightSide>"
                    PrintLine(numfichasc2, lineaSec)
                    lineaSec = "        </ApplyTemplates>"
                    PrintLine(numfichasc2, lineaSec)
                    ultimaPlantilla = "none"
                End If
                lineaSec = "    </TemplatePositioning>"
                PrintLine(numfichasc2, lineaSec)

                tipoTramo = ""
                spend = ""
                numPerfil = 0
                progreso1.Minimum = 4
                progreso1.Maximum = numRegisSec
                progreso1.Value = 4
                proceso.Text = frase86
                proceso.BackColor = colorfase2
                numPerfil = 0
                ' Template records: each section with points writes a right (D) and a left (I)
                ' TemplateRecord, built from the same axis placement as the DC branch.
                For indSec = 4 To numRegisSec
                    progreso1.Value = indSec
                    verplanta3.Enabled = True
                    If Checkseccion.Checked Or seccioncheck Then
                        graficsec3.Enabled = True
                    End If
                    FileGet(numfichmedio, regisSec, indSec)
                    pkSec = regisSec.sepk
                    cotaRef = regisSec.secota
                    distaSec = regisSec.sedista
                    numPuntos = regisSec.senumpun
                    codigo = regisSec.secodig
                    ' The leading space Str puts before positive values is removed by Trim when
                    ' the names are built.
                    spkSec = Str(pkSec)
                    If numPuntos > 0 Then
                        numPerfil = numPerfil + 1
                        For indPun = indSec + 1 To indSec + numPuntos
                            FileGet(numfichmedio, regisSec, indPun)
                            cotaSec = regisSec.secota
                            distaSec = regisSec.sedista
                            codigo = regisSec.secodig
                            puntos(indPun - indSec, 1) = distaSec
                            puntos(indPun - indSec, 2) = cotaSec
                            codigos(indPun - indSec) = codigo
                        Next
                        numCeros = 0
                        indCero = 0
                        For indPun = 1 To numPuntos
                            distaSec = puntos(indPun, 1)
                            cotaSec = puntos(indPun, 2)
                            If distaSec = 0 Then
                                numCeros = numCeros + 1
                                If indCero = 0 Then
                                    indCero = indPun
                                    cotaCero = cotaSec
                                End If
                            End If
                        Next
                        ' Same axis insertion as in the DC branch, except that the copied
                        ' point keeps its code. Without a zero-offset point, an axis point is
                        ' interpolated as in the DC branch.
                        If numCeros > 0 Then
                            For indDesp = numPuntos To indCero + 1 Step -1
                                puntos(indDesp + 2, 1) = puntos(indDesp, 1)
                                puntos(indDesp + 2, 2) = puntos(indDesp, 2)
                                codigos(indDesp + 2) = codigos(indDesp)
                            Next
                            If cotaRef = 9999 Then cotaRef = cotaCero
                            puntos(indCero + 1, 1) = 0
                            puntos(indCero + 1, 2) = cotaRef
                            codigos(indCero + 1) = " "
                            puntos(indCero + 2, 1) = puntos(indCero, 1)
                            puntos(indCero + 2, 2) = puntos(indCero, 2)
                            codigos(indCero + 2) = codigos(indCero)
                            numPuntos = numPuntos + 2
                            indIniIzq = indCero + 1
                            indIniDer = indCero + 1
                            cotaCero = puntos(indCero + 1, 2)
                        End If
                        If numCeros = 0 Then
                            For indPun = 1 To numPuntos - 1
                                distaAntSec = puntos(indPun, 1)
                                cotaAntSec = puntos(indPun, 2)
                                distaSigSec = puntos(indPun + 1, 1)
                                cotaSigSec = puntos(indPun + 1, 2)
                                If distaAntSec < 0 And distaSigSec > 0 Then
                                    distaNeg = -1 * distaAntSec
                                    relacion = (cotaSigSec - cotaAntSec) / (distaNeg + distaSigSec)
                                    cotaEje = cotaAntSec + relacion * distaNeg
                                    For indDesp = numPuntos To indPun + 1 Step -1
                                        puntos(indDesp + 1, 1) = puntos(indDesp, 1)
                                        puntos(indDesp + 1, 2) = puntos(indDesp, 2)
                                        codigos(indDesp + 1) = codigos(indDesp)
                                    Next
                                    puntos(indPun + 1, 1) = 0
                                    puntos(indPun + 1, 2) = cotaEje
                                    codigos(indPun + 1) = " "
                                    cotaCero = cotaEje
                                    indIniIzq = indPun + 1
                                    indIniDer = indPun + 1
                                    numPuntos = numPuntos + 1
                                    Exit For
                                End If
                            Next
                        End If
                        ' Same side-slope tests as in the DC branch.
                        taludIzq = False
                        taludDer = False
                        If Checktalud.Checked Then
                            If Not (indIniIzq - 1 < 2) Then
                                dista1 = puntos(1, 1)
                                dista2 = puntos(2, 1)
                                cota1 = puntos(1, 2)
                                cota2 = puntos(2, 2)
                                If dista1 - dista2 <> 0 And cota1 - cota2 <> 0 Then
                                    taludIzq = True
                                End If
                            End If
                            If numPuntos - indIniDer >= 2 Then
                                dista1 = puntos(numPuntos, 1)
                                dista2 = puntos(numPuntos - 1, 1)
                                cota1 = puntos(numPuntos, 2)
                                cota2 = puntos(numPuntos - 1, 2)
                                If dista1 - dista2 <> 0 And cota1 - cota2 <> 0 Then
                                    taludDer = True
                                End If
                            End If
                        End If

                        ' Plantilla del lado derecho
                        nomDer = Trim(spkSec)
                        ' The right template name is built exactly as in the positioning entries,
                        ' so it matches the name applied there.
                        Do While Len(nomDer) < 15
                            nomDer = nomDer & " "
                        Loop
                        lineaSec = ""
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "    <TemplateRecord>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "        <Name>" & nomDer & "D</Name>"
                        PrintLine(numfichasc2, lineaSec)
                        ' Right side: each point after the axis becomes a segment from the point
                        ' before it; the horizontal and vertical differences pass through rutpunto
                        ' and then rutelimina_ceros.
                        For indPun = indIniDer + 1 To numPuntos
                            distaAntSec = puntos(indPun - 1, 1)
                            cotaAntSec = puntos(indPun - 1, 2)
                            distaSec = puntos(indPun, 1)
                            cotaSec = puntos(indPun, 2)
                            scodigo = Trim(codigos(indPun))
                            difHoriz = distaSec - distaAntSec
                            sdifHoriz = Format(difHoriz, "0.0000")
                            difVert = cotaSec - cotaAntSec
                            sdifVert = Format(difVert, "0.0000")
                            rutpunto(sdifHoriz)
                            rutelimina_ceros(sdifHoriz)
                            rutpunto(sdifVert)
                            rutelimina_ceros(sdifVert)
                            ' Zero-length segments are skipped, except the first one after the
                            ' axis, which is always written.
                            If Not (indPun <> indIniDer + 1 And difVert = 0 And difHoriz = 0) Then
                                ' The outermost segment with taludDer set becomes a SideSlope
                                ' whose cut and fill grades are both 100 × dv / dh. Example: dh 4
                                ' and dv -2 give -50.0000.
                                If indPun = numPuntos And taludDer Then
                                    pendiente = 100 * difVert / difHoriz
                                    pendTalud2 = pendiente
                                    spend = Format(pendTalud2, "0.0000")
                                    rutpunto(spend)
                                    sterraplen = spend
                                    sdesmonte = spend
                                    rutpunto(spend)
                                    lineaSec = "        <SideSlope>"
                                    PrintLine(numfichasc2, lineaSec)
                                    If Trim(scodigo) = "" Then
                                        lineaSec = "            <Code/>"
                                        PrintLine(numfichasc2, lineaSec)
                                    Else
                                        lineaSec = "            <Code>" & scodigo & "</Code>"
                                        PrintLine(numfichasc2, lineaSec)
                                    End If
                                    lineaSec = "            <CutGrade>" & sdesmonte & "</CutGrade>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <FillGrade>" & sterraplen & "</FillGrade>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <CutDitchWidth>0</CutDitchWidth>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "        </SideSlope>"
                                    PrintLine(numfichasc2, lineaSec)
                                Else
                                    ' Every other segment is a DistanceAndVerticalDistance with
                                    ' superelevation, widening and rollover switched off; an empty
                                    ' code is written as an empty Code element.
                                    lineaSec = "        <DistanceAndVerticalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                    If Trim(scodigo) = "" Then
                                        lineaSec = "            <Code/>"
                                        PrintLine(numfichasc2, lineaSec)
                                    Else
                                        lineaSec = "            <Code>" & scodigo & "</Code>"
                                        PrintLine(numfichasc2, lineaSec)
                                    End If
                                    lineaSec = "            <ApplySuperelevation>false</ApplySuperelevation>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <ApplyWidening>false</ApplyWidening>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <HorizontalDistance>" & sdifHoriz & "</HorizontalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <VerticalDistance>" & sdifVert & "</VerticalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <ApplyRollover>false</ApplyRollover>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <RolloverGrade/>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "        </DistanceAndVerticalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                End If
                            End If
                        Next
                        lineaSec = "    </TemplateRecord>"
                        PrintLine(numfichasc2, lineaSec)

                        ' Plantilla del lado izquierdo
                        nomIzq = Trim(spkSec)
                        Do While Len(nomIzq) < 15
                            nomIzq = nomIzq & " "
                        Loop
                        lineaSec = ""
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "    <TemplateRecord>"
                        PrintLine(numfichasc2, lineaSec)
                        lineaSec = "        <Name>" & nomIzq & "I</Name>"
                        PrintLine(numfichasc2, lineaSec)
                        ' The left side walks from the point before the axis down to point 1; the
                        ' horizontal distance is the inner offset minus this point's offset,
                        ' positive outward.
                        For indPun = indIniIzq - 1 To 1 Step -1
                            distaAntSec = puntos(indPun + 1, 1)
                            cotaAntSec = puntos(indPun + 1, 2)
                            distaSec = puntos(indPun, 1)
                            cotaSec = puntos(indPun, 2)
                            scodigo = Trim(codigos(indPun))
                            difHoriz = distaAntSec - distaSec
                            sdifHoriz = Format(difHoriz, "0.0000")
                            difVert = cotaSec - cotaAntSec
                            sdifVert = Format(difVert, "0.0000")
                            rutpunto(sdifHoriz)
                            rutelimina_ceros(sdifHoriz)
                            rutpunto(sdifVert)
                            rutelimina_ceros(sdifVert)
                            ' Same skip rule as the right side, with the first segment below the
                            ' axis always written.
                            If Not (indPun <> indIniIzq - 1 And difVert = 0 And difHoriz = 0) Then
                                ' The outermost left segment with taludIzq set becomes a SideSlope
                                ' with grade 100 × dv / dh, used for both cut and fill.
                                If indPun = 1 And taludIzq Then
                                    pendiente = 100 * difVert / difHoriz
                                    pendTalud2 = pendiente
                                    spend = Format(pendTalud2, "0.0000")
                                    rutpunto(spend)
                                    sterraplen = spend
                                    sdesmonte = spend
                                    lineaSec = "        <SideSlope>"
                                    PrintLine(numfichasc2, lineaSec)
                                    If Trim(scodigo) = "" Then
                                        lineaSec = "            <Code/>"
                                        PrintLine(numfichasc2, lineaSec)
                                    Else
                                        lineaSec = "            <Code>" & scodigo & "</Code>"
                                        PrintLine(numfichasc2, lineaSec)
                                    End If
                                    lineaSec = "            <CutGrade>" & sdesmonte & "</CutGrade>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <FillGrade>" & sterraplen & "</FillGrade>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <CutDitchWidth>0</CutDitchWidth>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "        </SideSlope>"
                                    PrintLine(numfichasc2, lineaSec)
                                Else
                                    lineaSec = "        <DistanceAndVerticalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                    If Trim(scodigo) = "" Then
                                        lineaSec = "            <Code/>"
                                        PrintLine(numfichasc2, lineaSec)
                                    Else
                                        lineaSec = "            <Code>" & scodigo & "</Code>"
                                        PrintLine(numfichasc2, lineaSec)
                                    End If
                                    lineaSec = "            <ApplySuperelevation>false</ApplySuperelevation>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <ApplyWidening>false</ApplyWidening>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <HorizontalDistance>" & sdifHoriz & "</HorizontalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <VerticalDistance>" & sdifVert & "</VerticalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <ApplyRollover>false</ApplyRollover>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "            <RolloverGrade/>"
                                    PrintLine(numfichasc2, lineaSec)
                                    lineaSec = "        </DistanceAndVerticalDistance>"
                                    PrintLine(numfichasc2, lineaSec)
                                End If
                            End If
                        Next
                        lineaSec = "    </TemplateRecord>"
                        PrintLine(numfichasc2, lineaSec)
                    End If
                Next
                ' The root is closed here, so when the section stage runs the RXL document ends
                ' with it.
                lineaSec = "</TrimbleRoad>"
                PrintLine(numfichasc2, lineaSec)
                FileClose(numfichasc)
                FileClose(numfichmedio)
                FileClose(numfichasc2)
                ' Same second-output logic as in the plan stage, including the jump back to 57920.
                If doblesalida And pasada = 0 Then
                    pasada = pasada + 1
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                    numfichasc2 = FreeFile()
                    nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" & Mid(nomjobtot, Len(nomjobtot) - 3, 4)
                    FileOpen(numfichasc2, nom2, OpenMode.Output)
                    If EOF(numfichasc) Then
                        mensaje(frase95, "A", frase0, respuesta)
                        FileClose()
                        finalizar = True
                        Exit Sub
                    End If
                    GoTo 57920
                End If
                If doblesalida And pasada <> 0 Then
                    nomjobtot = nom2
                    nomantmenu = nomjobtot
                    halla_solo_nom2()
                    nomjob.Text = solonom
                End If
            End If
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0
        ' Checkperalte only adds a closing message at the end of the export.
        If Checkperalte.Checked Then
            mensaje(frase141, "A", frase0, respuesta)
        End If
        ' Exit Sub keeps the normal flow from running into the error handler below.
        Exit Sub

35474:
        ' Error 9 gets its own message; any other error shows its description. Open files
        ' are then closed.
        numError = Err.Number
        If numError = 9 Then
            mensaje(frase87, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
        End If
        FileClose()

    End Sub
End Class
