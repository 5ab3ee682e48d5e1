' Rebuilds an axis's element table so it can be fitted starting from its first straight, and runs
' encajar_eje on it. If the axis does not open with a straight, the elements up to that straight
' are reversed (start points swapped, azimuths turned by 200, curve radii negated, plus an arc row
' when the run ends in a spiral). That reversed run is fitted, reversed back, joined to the
' untouched rest of the axis and fitted again. matplantaori holds the snapshot each rebuild
' restarts from, matplanta the working rows and matplanta2 scratch rows. Flags shared with
' encajar_eje choose the next jump, and a fallback drops or chord-replaces leading elements.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rows 3 onward of matplanta and matplantaori are used, with elements starting at row 4;
    ''' totmedio is the last used row and goes back to the caller through ByRef after every rebuild.
    ''' With primerencaje False the current matplanta becomes the snapshot; with primerencaje True
    ''' the rows already in matplantaori and the caller's totmedioori are taken as they are.
    ''' mtotmedio only sizes matplanta2. totmedioori is ByVal, so rewriting it later changes only
    ''' this call's copy.
    ''' </summary>
    Public Sub encaja_eje_TOTAL(ByVal totmedioori As Integer, ByVal mtotmedio As Integer, _
        ByVal primerencaje As Boolean, ByRef totmedio As Integer)
        Dim radio3var As Double, arco3 As Double, ancho3 As Double, direc3 As Double
        Dim acumul As Double, iaz As Double
        Dim r As Integer, traminver As Integer, numerotramo As Integer, pp3 As Integer, kkk As Integer
        ' regarcoR and regarcoP are reused as holders for single records read from rlist and
        ' alist.
        Dim regarcoR As New regismatregre
        Dim regarcoP As New regismatXY
        Dim i As Integer, elfinal As Integer, h As Integer, tot As Integer, ii As Integer
        Dim xm As Double, ym As Double, acumulen As Double, dif As Double, paramcen As Double
        Dim m As Integer, k As Integer, jj As Integer, pp As Integer
        Dim yy As Double, hh As Double, zz As Double, aa As Double, xx As Double
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Dim ejexx As Double, ejeyy As Double, nueaz As Double, longitramo As Double, bb As Double
        Dim ddd As Integer, ibis As Integer, tottotal As Integer, kk As Integer, p As Integer
        ' Snapshot step: every field of rows 3..totmedio is copied, because the reversal below
        ' overwrites matplanta and also edits some matplantaori fields in place, and each restart
        ' reads from this snapshot.
        If primerencaje = False Then
            For i = 3 To totmedio
                matplantaori(i).pmanali = matplanta(i).pmanali
                matplantaori(i).pmpk = matplanta(i).pmpk
                matplantaori(i).pmxx = matplanta(i).pmxx
                matplantaori(i).pmyy = matplanta(i).pmyy
                matplantaori(i).pmradio = matplanta(i).pmradio
                matplantaori(i).pmparam = matplanta(i).pmparam
                matplantaori(i).pmaz = matplanta(i).pmaz
                matplantaori(i).pmlongi = matplanta(i).pmlongi
                matplantaori(i).pmtipo = matplanta(i).pmtipo
                matplantaori(i).pmxxV = matplanta(i).pmxxV
                matplantaori(i).pmyyV = matplanta(i).pmyyV
                matplantaori(i).pmXo = matplanta(i).pmXo
                matplantaori(i).pmTT = matplanta(i).pmTT
                matplantaori(i).pmTT1 = matplanta(i).pmTT1
                matplantaori(i).pmTT2 = matplanta(i).pmTT2
                matplantaori(i).pmTaucen = matplanta(i).pmTaucen
                matplantaori(i).pmradio3vari = matplanta(i).pmradio3vari
                matplantaori(i).pminicio = matplanta(i).pminicio
                matplantaori(i).pmfinal = matplanta(i).pmfinal
                matplantaori(i).pmXcentro = matplanta(i).pmXcentro
                matplantaori(i).pmYcentro = matplanta(i).pmYcentro
                matplantaori(i).pmlongiori = matplanta(i).pmlongiori
                matplantaori(i).pmradioori = matplanta(i).pmradioori
                matplantaori(i).pminiclox = matplanta(i).pminiclox
                matplantaori(i).pminicloy = matplanta(i).pminicloy
                matplantaori(i).pminicloaz = matplanta(i).pminicloaz
                matplantaori(i).pmiterable = matplanta(i).pmiterable
            Next i
            ' From here on totmedioori marks the last original row; every copy loop below reads
            ' matplantaori up to this row.
            totmedioori = totmedio
        Else
        End If
' Restart point for every rebuild, entered from the top and again by the fallback after it has
' rewritten the snapshot. The three flags are cleared so each pass decides afresh whether a
' reversed run is in play, whether fitting failed to start, and whether a refit was requested.
reencaje:
        ' The type of the first element picks the path: 1 means the axis already starts with a
        ' straight and needs no reversal.
        r = matplantaori(4).pmtipo
        arcoinsertado = False
        imposibleinicializar = False
        salto598 = False
        If r = 1 Then
            ' Straight first: the working table is restored row by row from the snapshot and
            ' fitted directly at 598, with arcoinsertado left False so nothing has to be turned
            ' back afterwards.
            For i = 3 To totmedioori
                matplanta(i).pmanali = matplantaori(i).pmanali
                matplanta(i).pmpk = matplantaori(i).pmpk
                matplanta(i).pmxx = matplantaori(i).pmxx
                matplanta(i).pmyy = matplantaori(i).pmyy
                matplanta(i).pmradio = matplantaori(i).pmradio
                matplanta(i).pmparam = matplantaori(i).pmparam
                matplanta(i).pmaz = matplantaori(i).pmaz
                matplanta(i).pmlongi = matplantaori(i).pmlongi
                matplanta(i).pmtipo = matplantaori(i).pmtipo
                matplanta(i).pmxxV = matplantaori(i).pmxxV
                matplanta(i).pmyyV = matplantaori(i).pmyyV
                matplanta(i).pmXo = matplantaori(i).pmXo
                matplanta(i).pmTT = matplantaori(i).pmTT
                matplanta(i).pmTT1 = matplantaori(i).pmTT1
                matplanta(i).pmTT2 = matplantaori(i).pmTT2
                matplanta(i).pmTaucen = matplantaori(i).pmTaucen
                matplanta(i).pmradio3vari = matplantaori(i).pmradio3vari
                matplanta(i).pminicio = matplantaori(i).pminicio
                matplanta(i).pmfinal = matplantaori(i).pmfinal
                matplanta(i).pmXcentro = matplantaori(i).pmXcentro
                matplanta(i).pmYcentro = matplantaori(i).pmYcentro
                matplanta(i).pmlongiori = matplantaori(i).pmlongiori
                matplanta(i).pmradioori = matplantaori(i).pmradioori
                matplanta(i).pminiclox = matplantaori(i).pminiclox
                matplanta(i).pminicloy = matplantaori(i).pminicloy
                matplanta(i).pminicloaz = matplantaori(i).pminicloaz
                matplanta(i).pmiterable = matplantaori(i).pmiterable
            Next i
            ' totmedio is reset to the snapshot size, discarding any rows a previous pass
            ' appended.
            totmedio = totmedioori
            GoTo 598
        ElseIf r <> 1 Then
            ' matplanta2 is only needed later by reintento to re-reverse the fitted rows; ReDim
            ' without Preserve discards its old content.
            ReDim matplanta2(mtotmedio)
            ' traminver becomes the row of the first straight after row 4 (row 4 is not a straight
            ' on this path). Rows 4..traminver are reversed below; rows after it are appended
            ' unchanged by reintento.
            For i = 4 To totmedioori
                tipo = CStr(matplantaori(i).pmtipo)
                If tipo = 1 Then
                    traminver = i
                    Exit For
                End If
            Next i
            ' ii counts output rows from 3, so the first reversed row lands at row 4.
            ii = 3
            ' Walks backwards from the straight to the first element, so in matplanta the straight
            ' comes first and the original row 4 last. Each element takes the point of the next
            ' row as its start, since that is where it begins when travelled the other way.
            For i = traminver To 4 Step -1
                tipo = CStr(matplantaori(i).pmtipo)
                ' Straight that is not the last row: its direction is measured from its own point
                ' to the next row's point and then turned by half a circle. Example: a measured
                ' azimuth of 150 becomes 350, and 250 becomes 50.
                If tipo = 1 And traminver < totmedioori Then
                    x1 = matplantaori(i).pmxx
                    y1 = matplantaori(i).pmyy
                    x2 = matplantaori(i + 1).pmxx
                    y2 = matplantaori(i + 1).pmyy
                    halla_angulo_centesimal(x1, y1, x2, y2, paramcen)
                    acumulen = paramcen
                    If acumulen < 200 Then
                        acumulen += 200
                    Else
                        acumulen -= 200
                    End If
                End If
                ' Straight that is the last row: there is no following row, so its end point is
                ' read from the rlist record indexed by its pmfinal and written into the row just
                ' past totmedioori, where the copy below reads it as row i + 1; its length is
                ' recomputed from those two points.
                If tipo = 1 And traminver = totmedioori Then
                    h = matplantaori(i).pmfinal
                    regarcoR = rlist(h)
                    x2 = regarcoR.mrxx
                    y2 = regarcoR.mryy
                    matplantaori(totmedioori + 1).pmxx = x2
                    matplantaori(totmedioori + 1).pmyy = y2
                    x1 = matplantaori(i).pmxx
                    y1 = matplantaori(i).pmyy
                    halla_angulo_centesimal(x1, y1, x2, y2, paramcen)
                    acumulen = paramcen
                    If acumulen < 200 Then
                        acumulen += 200
                    Else
                        acumulen -= 200
                    End If
                    dista = Math.Sqrt(((x1 - x2) ^ 2) + ((y1 - y2) ^ 2))
                    matplantaori(i).pmlongi = dista
                End If
                ' Curves take the azimuth stored on the following row, which is the direction at
                ' their end, turned by 200.
                If tipo <> 1 Then
                    acumulen = matplantaori(i + 1).pmaz
                    If acumulen < 200 Then
                        acumulen += 200
                    Else
                        acumulen -= 200
                    End If
                End If
                ' A curve run the other way bends to the opposite side, so its radius sign is
                ' flipped in the snapshot itself; the re-reversal in reintento negates it again on
                ' the working rows.
                If tipo = 2 Or tipo = 3 Then
                    matplantaori(i).pmradio = -matplantaori(i).pmradio
                End If
                radio = Math.Abs(matplantaori(i).pmradio)
                ' Spiral parameter from A² = R·L with the absolute radius; example: R = 200 and L
                ' = 50 give A = 100.
                If tipo = 3 Then
                    paramcen = Math.Sqrt(radio * matplantaori(i).pmlongi)
                    matplantaori(i).pmparam = paramcen
                End If
                ' Output row: point from row i + 1, azimuth from whichever branch above applied,
                ' and the fit-result fields such as pmxxV, pmTT and pmTaucen zeroed, while the
                ' rlist range in pminicio and pmfinal is kept.
                ii += 1
                matplanta(ii).pmanali = 0
                matplanta(ii).pmpk = 0
                matplanta(ii).pmxx = matplantaori(i + 1).pmxx
                matplanta(ii).pmyy = matplantaori(i + 1).pmyy
                matplanta(ii).pmradio = matplantaori(i).pmradio
                matplanta(ii).pmparam = matplantaori(i).pmparam
                matplanta(ii).pmaz = acumulen
                matplanta(ii).pmlongi = matplantaori(i).pmlongi
                matplanta(ii).pmtipo = matplantaori(i).pmtipo
                matplanta(ii).pmxxV = 0
                matplanta(ii).pmyyV = 0
                matplanta(ii).pmXo = 0
                matplanta(ii).pmTT = 0
                matplanta(ii).pmTT1 = 0
                matplanta(ii).pmTT2 = 0
                matplanta(ii).pmTaucen = 0
                matplanta(ii).pmradio3vari = 0
                matplanta(ii).pminicio = matplantaori(i).pminicio
                matplanta(ii).pmfinal = matplantaori(i).pmfinal
                matplanta(ii).pmlongiori = matplantaori(i).pmlongiori
                matplanta(ii).pmradioori = matplantaori(i).pmradioori
                matplanta(ii).pmXcentro = matplantaori(i).pmXcentro
                matplanta(ii).pmYcentro = matplantaori(i).pmYcentro
                matplanta(ii).pminiclox = matplantaori(i).pminiclox
                matplanta(ii).pminicloy = matplantaori(i).pminicloy
                matplanta(ii).pminicloaz = matplantaori(i).pminicloaz
                matplanta(ii).pmiterable = matplantaori(i).pmiterable
            Next i
            ' If the reversed run ends with a spiral, meaning the original row 4 was a spiral, a
            ' zero-length arc row is appended at the original start point. Its radius is the rlist
            ' radius at that spiral's first record, negated like the other reversed curves, and
            ' its azimuth is the original start azimuth turned by 200.
            If matplanta(ii).pmtipo = 3 Then
                numerotramo = matplantaori(4).pminicio
                regarcoR = rlist(numerotramo)
                radio3var = regarcoR.mrradio
                radio3var = -(radio3var)
                acumulen = matplantaori(4).pmaz
                If acumulen < 200 Then
                    acumulen += 200
                Else
                    acumulen -= 200
                End If
                ii += 1
                matplanta(ii).pmanali = 0
                matplanta(ii).pmpk = 0
                matplanta(ii).pmxx = matplantaori(4).pmxx
                matplanta(ii).pmyy = matplantaori(4).pmyy
                matplanta(ii).pmradio = radio3var
                matplanta(ii).pmparam = 0
                matplanta(ii).pmaz = acumulen
                matplanta(ii).pmlongi = 0
                matplanta(ii).pmtipo = 2
                matplanta(ii).pmxxV = 0
                matplanta(ii).pmyyV = 0
                matplanta(ii).pmXo = 0
                matplanta(ii).pmTT = 0
                matplanta(ii).pmTT1 = 0
                matplanta(ii).pmTT2 = 0
                matplanta(ii).pmTaucen = 0
                matplanta(ii).pmradio3vari = 0
                matplanta(ii).pminicio = 0
                matplanta(ii).pmfinal = 0
                matplanta(ii).pmlongiori = 0
                matplanta(ii).pmradioori = radio3var
                matplanta(ii).pminiclox = 0
                matplanta(ii).pminicloy = 0
                matplanta(ii).pminicloaz = 0
                matplanta(ii).pmiterable = True
            End If
            ' arcoinsertado is set whether or not that arc row was added: on this path it marks
            ' that matplanta holds a reversed run, which makes 598 close it at the original start
            ' point and sends control to reintento after fitting.
            totmedio = ii
            arcoinsertado = True
            GoTo 598
        End If
' Reached only from the end of the method, after encajar_eje has run. imposibleinicializar is
' cleared at reencaje and never set True in this method, so its value here is whatever that call
' left.
reintento:
        If imposibleinicializar = False Then
            ii = 3
            ' The last row is treated as an end point only: elements stop at totmedio - 1, and
            ' that element's far-end coordinates come from row totmedio through i + 1.
            tot = totmedio - 1
            ' Reverses the fitted rows back to forward order with the same rule as the first
            ' reversal: start point from the next row and that row's azimuth turned by 200. The
            ' radius is negated for types 2 and 3 and forced to 0 for every other type.
            For i = tot To 4 Step -1
                tipo = CStr(matplanta(i).pmtipo)
                x1 = matplanta(i + 1).pmxx
                y1 = matplanta(i + 1).pmyy
                acumulen = matplanta(i + 1).pmaz
                If acumulen < 200 Then
                    acumulen += 200
                Else
                    acumulen -= 200
                End If
                If tipo = 2 Or tipo = 3 Then
                    radio = matplanta(i).pmradio
                    radio = -(radio)
                Else
                    radio = 0
                End If
                ii += 1
                matplanta2(ii).pmanali = matplanta(i).pmanali
                matplanta2(ii).pmpk = matplanta(i).pmpk
                matplanta2(ii).pmxx = x1
                matplanta2(ii).pmyy = y1
                matplanta2(ii).pmradio = radio
                matplanta2(ii).pmparam = matplanta(i).pmparam
                matplanta2(ii).pmaz = acumulen
                matplanta2(ii).pmlongi = matplanta(i).pmlongi
                matplanta2(ii).pmtipo = matplanta(i).pmtipo
                matplanta2(ii).pmxxV = matplanta(i).pmxxV
                matplanta2(ii).pmyyV = matplanta(i).pmyyV
                matplanta2(ii).pmXo = matplanta(i).pmXo
                matplanta2(ii).pmTT = matplanta(i).pmTT
                matplanta2(ii).pmTT1 = matplanta(i).pmTT1
                matplanta2(ii).pmTT2 = matplanta(i).pmTT2
                matplanta2(ii).pmTaucen = matplanta(i).pmTaucen
                matplanta2(ii).pmradio3vari = matplanta(i).pmradio3vari
                matplanta2(ii).pminicio = matplanta(i).pminicio
                matplanta2(ii).pmfinal = matplanta(i).pmfinal
                matplanta2(ii).pmXcentro = matplanta(i).pmXcentro
                matplanta2(ii).pmYcentro = matplanta(i).pmYcentro
                matplanta2(ii).pmlongiori = matplanta(i).pmlongiori
                matplanta2(ii).pmradioori = matplanta(i).pmradioori
                matplanta2(ii).pminiclox = matplanta(i).pminiclox
                matplanta2(ii).pminicloy = matplanta(i).pminicloy
                matplanta2(ii).pminicloaz = matplanta(i).pminicloaz
                matplanta2(ii).pmiterable = matplanta(i).pmiterable
            Next i
            ' ddd is the row in matplanta2 where the untouched tail of the original axis begins.
            ddd = ii + 1
            ibis = traminver + 1
            ' Rows after the first straight are appended exactly as in the snapshot, since they
            ' were never reversed.
            For i = ibis To totmedioori
                ii += 1
                matplanta2(ii).pmanali = matplantaori(i).pmanali
                matplanta2(ii).pmpk = matplantaori(i).pmpk
                matplanta2(ii).pmxx = matplantaori(i).pmxx
                matplanta2(ii).pmyy = matplantaori(i).pmyy
                matplanta2(ii).pmradio = matplantaori(i).pmradio
                matplanta2(ii).pmparam = matplantaori(i).pmparam
                matplanta2(ii).pmaz = matplantaori(i).pmaz
                matplanta2(ii).pmlongi = matplantaori(i).pmlongi
                matplanta2(ii).pmtipo = matplantaori(i).pmtipo
                matplanta2(ii).pmxxV = matplantaori(i).pmxxV
                matplanta2(ii).pmyyV = matplantaori(i).pmyyV
                matplanta2(ii).pmXo = matplantaori(i).pmXo
                matplanta2(ii).pmTT = matplantaori(i).pmTT
                matplanta2(ii).pmTT1 = matplantaori(i).pmTT1
                matplanta2(ii).pmTT2 = matplantaori(i).pmTT2
                matplanta2(ii).pmTaucen = matplantaori(i).pmTaucen
                matplanta2(ii).pmradio3vari = matplantaori(i).pmradio3vari
                matplanta2(ii).pminicio = matplantaori(i).pminicio
                matplanta2(ii).pmfinal = matplantaori(i).pmfinal
                matplanta2(ii).pmXcentro = matplantaori(i).pmXcentro
                matplanta2(ii).pmYcentro = matplantaori(i).pmYcentro
                matplanta2(ii).pmlongiori = matplantaori(i).pmlongiori
                matplanta2(ii).pmradioori = matplantaori(i).pmradioori
                matplanta2(ii).pminiclox = matplantaori(i).pminiclox
                matplanta2(ii).pminicloy = matplantaori(i).pminicloy
                matplanta2(ii).pminicloaz = matplantaori(i).pminicloaz
                matplanta2(ii).pmiterable = matplantaori(i).pmiterable
            Next i
            tottotal = ii
            ' The first tail row takes the azimuth of the last re-reversed row, so the tail starts
            ' in the direction the fitted part ends in.
            iaz = matplanta2(ddd - 1).pmaz
            matplanta2(ddd).pmaz = iaz
            ' The merged rows replace the working table from row 4, with pmanali reset to 0 on
            ' every row.
            For i = 4 To tottotal
                matplanta(i).pmanali = 0
                matplanta(i).pmpk = matplanta2(i).pmpk
                matplanta(i).pmxx = matplanta2(i).pmxx
                matplanta(i).pmyy = matplanta2(i).pmyy
                matplanta(i).pmradio = matplanta2(i).pmradio
                matplanta(i).pmparam = matplanta2(i).pmparam
                matplanta(i).pmaz = matplanta2(i).pmaz
                matplanta(i).pmlongi = matplanta2(i).pmlongi
                matplanta(i).pmtipo = matplanta2(i).pmtipo
                matplanta(i).pmxxV = matplanta2(i).pmxxV
                matplanta(i).pmyyV = matplanta2(i).pmyyV
                matplanta(i).pmXo = matplanta2(i).pmXo
                matplanta(i).pmTT = matplanta2(i).pmTT
                matplanta(i).pmTT1 = matplanta2(i).pmTT1
                matplanta(i).pmTT2 = matplanta2(i).pmTT2
                matplanta(i).pmTaucen = matplanta2(i).pmTaucen
                matplanta(i).pmradio3vari = matplanta2(i).pmradio3vari
                matplanta(i).pminicio = matplanta2(i).pminicio
                matplanta(i).pmfinal = matplanta2(i).pmfinal
                matplanta(i).pmXcentro = matplanta2(i).pmXcentro
                matplanta(i).pmYcentro = matplanta2(i).pmYcentro
                matplanta(i).pmlongiori = matplanta2(i).pmlongiori
                matplanta(i).pmradioori = matplanta2(i).pmradioori
                matplanta(i).pminiclox = matplanta2(i).pminiclox
                matplanta(i).pminicloy = matplanta2(i).pminicloy
                matplanta(i).pminicloaz = matplanta2(i).pminicloaz
                matplanta(i).pmiterable = matplanta2(i).pmiterable
            Next i
            ' Clearing arcoinsertado means the following pass through 598 closes the table at the
            ' alist point and does not come back here unless encajar_eje raises salto598.
            totmedio = tottotal
            arcoinsertado = False
            ' Record 0 of rlist is read, given mrtipo "arc" and written back into the list.
            regarcoR = rlist(0)
            regarcoR.mrtipo = "arc"
            rlist(0) = regarcoR
        Else
            ' Fallback when fitting could not start: the first straight is located again in the
            ' snapshot to decide how the leading elements are shortened.
            If imposibleinicializar Then
                For i = 4 To totmedioori
                    tipo = CStr(matplantaori(i).pmtipo)
                    If tipo = 1 Then
                        traminver = i
                        Exit For
                    End If
                Next i
                ' When the first straight is row 6, starting the copy at traminver - 2 would
                ' rebuild the very same rows and loop back to reencaje without end, and when it
                ' is row 5 the copy would start at row 3, so those cases fall through to the
                ' chord rebuild below instead.
                If traminver > 6 Then
                    ' Copies the snapshot from two rows before the straight onward into rows 4 and
                    ' up, so the two elements before the straight and everything after it are kept
                    ' while any earlier elements are dropped. Example: a straight at row 9 copies
                    ' rows 7..end into rows 4..end - 3.
                    ii = 3
                    For i = traminver - 2 To totmedioori
                        ii += 1
                        matplanta(ii).pmanali = matplantaori(i).pmanali
                        matplanta(ii).pmpk = matplantaori(i).pmpk
                        matplanta(ii).pmxx = matplantaori(i).pmxx
                        matplanta(ii).pmyy = matplantaori(i).pmyy
                        matplanta(ii).pmradio = matplantaori(i).pmradio
                        matplanta(ii).pmparam = matplantaori(i).pmparam
                        matplanta(ii).pmaz = matplantaori(i).pmaz
                        matplanta(ii).pmlongi = matplantaori(i).pmlongi
                        matplanta(ii).pmtipo = matplantaori(i).pmtipo
                        matplanta(ii).pmxxV = matplantaori(i).pmxxV
                        matplanta(ii).pmyyV = matplantaori(i).pmyyV
                        matplanta(ii).pmXo = matplantaori(i).pmXo
                        matplanta(ii).pmTT = matplantaori(i).pmTT
                        matplanta(ii).pmTT1 = matplantaori(i).pmTT1
                        matplanta(ii).pmTT2 = matplantaori(i).pmTT2
                        matplanta(ii).pmTaucen = matplantaori(i).pmTaucen
                        matplanta(ii).pmradio3vari = matplantaori(i).pmradio3vari
                        matplanta(ii).pminicio = matplantaori(i).pminicio
                        matplanta(ii).pmfinal = matplantaori(i).pmfinal
                        matplanta(ii).pmXcentro = matplantaori(i).pmXcentro
                        matplanta(ii).pmYcentro = matplantaori(i).pmYcentro
                        matplanta(ii).pmlongiori = matplantaori(i).pmlongiori
                        matplanta(ii).pmradioori = matplantaori(i).pmradioori
                        matplanta(ii).pminiclox = matplantaori(i).pminiclox
                        matplanta(ii).pminicloy = matplantaori(i).pminicloy
                        matplanta(ii).pminicloaz = matplantaori(i).pminicloaz
                        matplanta(ii).pmiterable = matplantaori(i).pmiterable
                    Next i
                    totmedio = ii
                    ' Row 4 is moved back to the start of the axis: it takes the original row 4's
                    ' station, point and azimuth, and pminicio 0; the radii of the two kept
                    ' lead-in elements, now rows 4 and 5, are negated.
                    matplanta(4).pminicio = 0
                    matplanta(4).pmpk = matplantaori(4).pmpk
                    matplanta(4).pmxx = matplantaori(4).pmxx
                    matplanta(4).pmyy = matplantaori(4).pmyy
                    matplanta(4).pmaz = matplantaori(4).pmaz
                    matplanta(4).pmradio = -(matplanta(4).pmradio)
                    matplanta(5).pmradio = -(matplanta(5).pmradio)
                    ' The shortened table becomes the new snapshot with totmedioori as its last
                    ' row, and the whole rebuild restarts at reencaje with this smaller lead-in.
                    For i = 4 To totmedio
                        matplantaori(i).pmanali = matplanta(i).pmanali
                        matplantaori(i).pmpk = matplanta(i).pmpk
                        matplantaori(i).pmxx = matplanta(i).pmxx
                        matplantaori(i).pmyy = matplanta(i).pmyy
                        matplantaori(i).pmradio = matplanta(i).pmradio
                        matplantaori(i).pmparam = matplanta(i).pmparam
                        matplantaori(i).pmaz = matplanta(i).pmaz
                        matplantaori(i).pmlongi = matplanta(i).pmlongi
                        matplantaori(i).pmtipo = matplanta(i).pmtipo
                        matplantaori(i).pmxxV = matplanta(i).pmxxV
                        matplantaori(i).pmyyV = matplanta(i).pmyyV
                        matplantaori(i).pmXo = matplanta(i).pmXo
                        matplantaori(i).pmTT = matplanta(i).pmTT
                        matplantaori(i).pmTT1 = matplanta(i).pmTT1
                        matplantaori(i).pmTT2 = matplanta(i).pmTT2
                        matplantaori(i).pmTaucen = matplanta(i).pmTaucen
                        matplantaori(i).pmradio3vari = matplanta(i).pmradio3vari
                        matplantaori(i).pminicio = matplanta(i).pminicio
                        matplantaori(i).pmfinal = matplanta(i).pmfinal
                        matplantaori(i).pmXcentro = matplanta(i).pmXcentro
                        matplantaori(i).pmYcentro = matplanta(i).pmYcentro
                        matplantaori(i).pmlongiori = matplanta(i).pmlongiori
                        matplantaori(i).pmradioori = matplanta(i).pmradioori
                        matplantaori(i).pminiclox = matplanta(i).pminiclox
                        matplantaori(i).pminicloy = matplanta(i).pminicloy
                        matplantaori(i).pminicloaz = matplanta(i).pminicloaz
                        matplantaori(i).pmiterable = matplanta(i).pmiterable
                    Next i
                    totmedioori = totmedio
                    arcoinsertado = False
                    GoTo reencaje
                End If
                ' Chord rebuild, taken when the straight is at row 6 or earlier: the leading
                ' elements are replaced by straight chords between consecutive rlist points.
                For i = 4 To totmedioori
                    tipo = CStr(matplantaori(i).pmtipo)
                    If tipo = 1 Then
                        traminver = i
                        Exit For
                    End If
                Next i
                ' kkk..k is the rlist range from the first element's start to the end of the
                ' element just before the straight. Example: kkk = 10 and k = 14 produce five
                ' chord rows at rows 4..8 and read rlist up to index 15, because each chord ends
                ' at the next record.
                kkk = matplantaori(4).pminicio
                k = matplantaori(traminver - 1).pmfinal
                pp3 = 3
                For m = kkk To k
                    regarcoR = rlist(m)
                    yy = regarcoR.mrpk
                    x1 = regarcoR.mrxx
                    y1 = regarcoR.mryy
                    acumulen = regarcoR.mrac2
                    regarcoR = rlist(m + 1)
                    x2 = regarcoR.mrxx
                    y2 = regarcoR.mryy
                    ' Each chord row gets the station and point of record m, the length and
                    ' azimuth from record m to m + 1, type 11, and m and m + 1 as its rlist range.
                    dista = Math.Sqrt(((x1 - x2) ^ 2) + ((y1 - y2) ^ 2))
                    halla_angulo_centesimal(x1, y1, x2, y2, paramcen)
                    pp3 += 1
                    matplanta(pp3).pmanali = 0
                    matplanta(pp3).pmpk = yy
                    matplanta(pp3).pmxx = x1
                    matplanta(pp3).pmyy = y1
                    matplanta(pp3).pmradio = 0
                    matplanta(pp3).pmparam = 0
                    matplanta(pp3).pmaz = paramcen
                    matplanta(pp3).pmlongi = dista
                    matplanta(pp3).pmtipo = 11
                    matplanta(pp3).pmxxV = 0
                    matplanta(pp3).pmyyV = 0
                    matplanta(pp3).pmXo = 0
                    matplanta(pp3).pmTT = 0
                    matplanta(pp3).pmTT1 = 0
                    matplanta(pp3).pmTT2 = 0
                    matplanta(pp3).pmTaucen = 0
                    matplanta(pp3).pmradio3vari = 0
                    matplanta(pp3).pminicio = m
                    matplanta(pp3).pmfinal = m + 1
                    matplanta(pp3).pmXcentro = 0
                    matplanta(pp3).pmYcentro = 0
                    matplanta(pp3).pmlongiori = dista
                    matplanta(pp3).pmradioori = 0
                    matplanta(pp3).pminiclox = 0
                    matplanta(pp3).pminicloy = 0
                    matplanta(pp3).pminicloaz = 0
                    matplanta(pp3).pmiterable = True
                Next m
                ' The straight and every row after it follow the chords unchanged.
                For m = traminver To totmedioori
                    pp3 += 1
                    matplanta(pp3).pmanali = matplantaori(m).pmanali
                    matplanta(pp3).pmpk = matplantaori(m).pmpk
                    matplanta(pp3).pmxx = matplantaori(m).pmxx
                    matplanta(pp3).pmyy = matplantaori(m).pmyy
                    matplanta(pp3).pmradio = matplantaori(m).pmradio
                    matplanta(pp3).pmparam = matplantaori(m).pmparam
                    matplanta(pp3).pmaz = matplantaori(m).pmaz
                    matplanta(pp3).pmlongi = matplantaori(m).pmlongi
                    matplanta(pp3).pmtipo = matplantaori(m).pmtipo
                    matplanta(pp3).pmxxV = matplantaori(m).pmxxV
                    matplanta(pp3).pmyyV = matplantaori(m).pmyyV
                    matplanta(pp3).pmXo = matplantaori(m).pmXo
                    matplanta(pp3).pmTT = matplantaori(m).pmTT
                    matplanta(pp3).pmTT1 = matplantaori(m).pmTT1
                    matplanta(pp3).pmTT2 = matplantaori(m).pmTT2
                    matplanta(pp3).pmTaucen = matplantaori(m).pmTaucen
                    matplanta(pp3).pmradio3vari = matplantaori(m).pmradio3vari
                    matplanta(pp3).pminicio = matplantaori(m).pminicio
                    matplanta(pp3).pmfinal = matplantaori(m).pmfinal
                    matplanta(pp3).pmXcentro = matplantaori(m).pmXcentro
                    matplanta(pp3).pmYcentro = matplantaori(m).pmYcentro
                    matplanta(pp3).pmlongiori = matplantaori(m).pmlongiori
                    matplanta(pp3).pmradioori = matplantaori(m).pmradioori
                    matplanta(pp3).pminiclox = matplantaori(m).pminiclox
                    matplanta(pp3).pminicloy = matplantaori(m).pminicloy
                    matplanta(pp3).pminicloaz = matplantaori(m).pminicloaz
                    matplanta(pp3).pmiterable = matplantaori(m).pmiterable
                Next m
                ' No jump follows, so control falls into 598 with arcoinsertado False.
                totmedio = pp3
                arcoinsertado = False
            Else
            End If
        End If
        '598=========================================================
598:
        ' Recomputes length and azimuth of every straight that is not the last row, from its point
        ' to the next row's point, since a rebuild may have moved the rows around it. Example: (0,
        ' 0) to (3, 4) gives length 5. A straight in the last row keeps its stored values, and
        ' other types are left alone here.
        For i = 4 To totmedio
            xx = matplanta(i).pmxx
            yy = matplanta(i).pmyy
            tipo = CStr(matplanta(i).pmtipo)
            If tipo = 1 And (i <> totmedio) Then
                hh = matplanta(i + 1).pmxx
                zz = matplanta(i + 1).pmyy
                longitramo = Math.Sqrt(((hh - xx) ^ 2) + ((zz - yy) ^ 2))
                halla_angulo_centesimal(xx, yy, hh, zz, paramcen)
                acumulen = paramcen
                matplanta(i).pmlongi = longitramo
                matplanta(i).pmaz = acumulen
                GoTo fuera
            End If
            If tipo = 1 And i = totmedio Then
                GoTo fuera
            End If
fuera:
        Next i
        ' Spiral lengths are re-derived from the parameter after rounding it to three decimals, L
        ' = A² / |R|, so length and parameter agree. Example: A = 100.0004 rounds to 100 and with
        ' R = -200 gives L = 50.
        For i = 4 To totmedio
            If matplanta(i).pmtipo = 3 Then
                radio = matplanta(i).pmradio
                paramcen = matplanta(i).pmparam
                paramcen = Math.Round(paramcen, 3)
                longitramo = paramcen ^ 2 / Math.Abs(radio)
                matplanta(i).pmparam = paramcen
                matplanta(i).pmlongi = longitramo
            End If
        Next i
        ' A type-5 row holding only a point closes the table; reintento reads the last row only as
        ' an end point. For a reversed run that end is the original start point, row 4 of the
        ' snapshot.
        If arcoinsertado = True Then
            totmedio += 1
            matplanta(totmedio).pmxx = matplantaori(4).pmxx
            matplanta(totmedio).pmyy = matplantaori(4).pmyy
            matplanta(totmedio).pmlongi = 0
            matplanta(totmedio).pmaz = 0
            matplanta(totmedio).pmradio = 0
            matplanta(totmedio).pmparam = 0
            matplanta(totmedio).pmtipo = 5
        Else
            ' tipo still holds the type of the last row from the recompute loop; only when that
            ' row is a straight or an arc is the closing row added, at the alist point indexed by
            ' totpun.
            If tipo = 1 Or tipo = 2 Then
                regarcoP = alist(totpun)
                ejexx = regarcoP.mpunX
                ejeyy = regarcoP.mpunY
                totmedio += 1
                matplanta(totmedio).pmxx = ejexx
                matplanta(totmedio).pmyy = ejeyy
                matplanta(totmedio).pmlongi = 0
                matplanta(totmedio).pmaz = 0
                matplanta(totmedio).pmradio = 0
                matplanta(totmedio).pmparam = 0
                matplanta(totmedio).pmtipo = 5
            End If
        End If
        ' Shows the phase text and colour, and DoEvents lets the form repaint before the fitting
        ' call.
        proceso.Text = frase77
        proceso.BackColor = colorfase1
        System.Windows.Forms.Application.DoEvents()
        ' tipo, which is not local to this method, is set to the type of the last element row
        ' before the fit; m and k take that row's rlist range.
        tipo = CStr(matplanta(totmedio - 1).pmtipo)
        m = matplanta(totmedio - 1).pminicio
        k = matplanta(totmedio - 1).pmfinal
        i = 4
        ' Fits the whole working table from row 4, with totmedio passed for both count arguments.
        Call encajar_eje(i, totmedio, totmedio)
        ' A refit request from encajar_eje is consumed here and sends control through reintento,
        ' which re-reverses and merges from the snapshot again.
        If salto598 = True Then
            salto598 = False
            GoTo reintento
        End If
        ' After fitting a reversed run, reintento turns it back to forward order and splices on
        ' the rest of the axis; that pass ends with arcoinsertado False, so the method returns
        ' after the next fit unless salto598 is raised again.
        If arcoinsertado = True Then
            GoTo reintento
        End If
    End Sub

End Class
