' Reads a plan alignment listing and writes one fixed-length regismedioplanta record per alignment
' element into a random-access file. The input is either a whitespace-separated ALI file or a
' paginated RES report, chosen by the last three letters of the path. Data records start at number
' 4, after a marker in record 1. Each branch first stores the raw stations, coordinates, azimuths,
' radii and parameters, then rereads the records to fill lengths from station differences and to
' give each clothoid the radius of the circle it joins. Unless a type-0 or point line set i to 1,
' every record is fed through campocal to cargareje, followed by calsircl. The caller gets the
' last record number in totinterPlan, or an error text in sserror.
Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Object
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.Common
Partial Module Modul_rutinas
    Sub converplan_de_ISPOL(ByVal fichPlan As String, _
                      ByVal fichinterPlan As String, _
                      ByRef totinterPlan As Integer, _
                      ByRef sserror As String)
        Dim rft As Double
        Dim i As Integer
        Dim llt, ffi, t1, c As Integer
        Dim ff As Integer
        Dim trazo, car As String
        Dim pphl, Za, pparam, ppx0, ppy0, ppfi As Double
        ' Tokens of the current line go into ard(1) upward and index 0 is never used; with more
        ' than 30 fields the index goes out of range and ends at errores.
        Dim ard(30) As String
        Dim registro As regismedioplanta
        Dim fichtxtplan As String
        Dim linea, trazo1 As String
        Dim apunta, n, maxregistros, tpunto, regislong As Integer
        Dim ppk, pkpunto, pradio, plongi As Double
        Dim ppx, ppy, occ As Double
        Dim xpproximo, pradiol, pradior, pradioac, pparaml, pparamr As Double
        Dim pkentrada, pkprevisto, longl, longr As Double
        Dim tipol, tiporec, tipo As Integer
        Dim fuerarec As Boolean
        Dim ppasada As Double = 3.1415926535
        ' From here on any runtime error jumps to errores, which closes whichever of ffi and t1
        ' got a file number.
        On Error GoTo errores
        Dim peninterif As String = leeretiqueta("conver_ejes", "frase0")
        Dim noimportplan As String = leeretiqueta("conver_ejes", "frase24")
        Dim nomfichnoexiste As String = leeretiqueta("conver_ejes", "frase29")
        fichtxtplan = Trim(fichPlan)
        ' The branch is picked by the last three characters of the trimmed path, in any case. A
        ' path shorter than three characters gives Mid$ a start below 1, which raises an error
        ' handled at errores.
        If UCase$(Mid$(fichtxtplan, Len(fichtxtplan) - 2, 3)) = "ALI" Then
            trazo = ""
            ffi = FreeFile()
            FileOpen(ffi, fichPlan, OpenMode.Input)
            regislong = Len(registro)
            t1 = FreeFile()
            ' Random mode with the record length taken from the structure, so FilePut and FileGet
            ' address whole records by number.
            FileOpen(t1, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , regislong)
            ' Record 1 only carries the 9.0 marker in ppk; records 2 and 3 are never written, and
            ' every pass below starts at 4.
            registro.ppk = 9.0#
            FilePut(t1, registro, 1)
            tpunto = 3    'para permitir siempre la 1e entrada
            maxregistros = 0
            Do
                ' Lines starting with # are skipped, and the first empty line stops reading even
                ' if more lines follow.
                linea = LineInput(ffi)
                If Mid$(linea, 1, 1) = "#" Then GoTo fuerafor_ali
                maxregistros = maxregistros + 1
                llt = Len(linea)
                If llt = 0 Then Exit Do
                apunta = 1
                n = 0
                trazo1 = ""
' Hand-made tokenizer: crattext skips spaces and control characters, and cratdat appends
' characters to ard(n) until the next separator. For example, "2 120.5 1000 2000" gives
' ard(1)="2", ard(2)="120.5", ard(3)="1000" and ard(4)="2000".
crattext_ali:
                car = Mid$(linea, apunta, 1)
                ff = Asc(car)
                If car = " " Or ff < 33 Then
                    apunta = apunta + 1
                    If apunta <= llt Then GoTo crattext_ali
                Else
                    n = n + 1
cratdat_ali:
                    car = Mid$(linea, apunta, 1)
                    ff = Asc(car)
                    If car = " " Or ff < 33 Then
                        trazo1 = ""
                        GoTo crattext_ali
                    End If
                    trazo1 = trazo1 + car
                    ard(n) = trazo1
                    apunta = apunta + 1
                    If apunta <= llt Then GoTo cratdat_ali
                End If
                pkpunto = 0.0#
                ppx = 0.0#
                ppy = 0.0#
                Za = 0.0#
                pradio = 0.0#
                pparam = 0.0#
                rft = 0.0#
                pphl = 0.0#
                ppx0 = 0.0#
                ppy0 = 0.0#
                occ = 0.0#
                For c = 1 To 8
                    Call rutpunto(ard(c))
                Next c
                rft = Val(ard(1))
                pphl = Val(ard(2))
                ppx = Val(ard(3))
                ppy = Val(ard(4))
                ppx0 = Val(ard(5))
                ppy0 = Val(ard(6))
                Za = Val(ard(7))
                occ = Val(ard(8))
                ' A line whose only nonzero value is the first field is a start line. Its value is
                ' kept in ppfi as the station of the first element, and no record is written for
                ' it.
                If pphl = 0.0# And ppx = 0.0# And ppy = 0.0# And ppx0 = 0.0# And ppy0 = 0.0# And Za = 0.0# And occ = 0.0# Then
                    ppfi = rft
                    GoTo solcinta_ali
                End If
                ' The first element takes the start station; each later one chains from the
                ' previous record. For example, pk 1000 with length 120 puts the next element at
                ' 1120.
                If tpunto = 3 Then
                    pkpunto = ppfi
                Else
                    pkpunto = ppk + plongi
                End If
                ' ALI type codes: 1 is a straight with no radius, 2 and 3 are circles with occ as
                ' a positive or negated radius, 4 to 7 store occ as a clothoid parameter, and 0
                ' keeps occ as radius. Type 0 also sets i to 1, which skips the closing record and
                ' the cargareje pass.
                If rft = 1.0# Then
                    pradio = 0.0#
                    pparam = 0.0#
                End If
                If rft = 2.0# Then
                    pradio = occ
                    pparam = 0.0#
                End If
                If rft = 3.0# Then
                    pradio = occ * (-1)
                    pparam = 0.0#
                End If
                If rft = 4.0# Or rft = 5.0# Or rft = 6.0# Or rft = 7.0# Then
                    pradio = 0.0#
                    pparam = occ
                End If
                If rft = 0.0# Then
                    i = 1
                    pradio = occ
                    pparam = 0.0#
                End If
                tpunto = tpunto + 1
                registro.ppk = pkpunto
                registro.pxx = ppx
                registro.pyy = ppy
                registro.paz = Za
                registro.pradio = pradio
                registro.pparam = pparam
                registro.plongi = pphl
                registro.ptipo = rft
                FilePut(t1, registro, tpunto)
                ppk = pkpunto
                plongi = pphl
                tipol = rft
                pradiol = pradio

solcinta_ali:
fuerafor_ali:
            Loop While EOF(ffi) = False
            ' Appends a closing record one element length past the last station with all other
            ' fields zero. This gives the last real element a successor for the length and radius
            ' passes.
            If i <> 1 Then
                FileGet(t1, registro, tpunto)
                pkpunto = registro.ppk
                ppx = registro.pxx
                ppy = registro.pyy
                Za = registro.paz
                pradio = registro.pradio
                pparam = registro.pparam
                rft = registro.ptipo
                pphl = registro.plongi
                registro.ppk = pkpunto + pphl
                registro.pxx = 0.0#
                registro.pyy = 0.0#
                registro.paz = 0.0#
                registro.pradio = 0.0#
                registro.pparam = 0.0#
                registro.ptipo = 0
                registro.plongi = 0.0#
                tpunto = tpunto + 1
                FilePut(t1, registro, tpunto)
            End If
            ' Lengths are rebuilt as the next station minus this one, so they agree with the
            ' chained stations; the last record gets length 0.
            For c = 4 To tpunto
                FileGet(t1, registro, c)
                pkpunto = registro.ppk
                ppx = registro.pxx
                ppy = registro.pyy
                Za = registro.paz
                pradio = registro.pradio
                pparam = registro.pparam
                rft = registro.ptipo
                If c = tpunto Then GoTo pasacero_ali
                FileGet(t1, registro, c + 1)
                xpproximo = registro.ppk
                pphl = xpproximo - pkpunto
pasacero_ali:
                If c = tpunto Then pphl = 0.0#
                FileGet(t1, registro, c)
                registro.plongi = pphl
                FilePut(t1, registro, c)
            Next c
            ' Collapses ALI codes to the three kinds used later (1 straight, 2 circle, 3
            ' clothoid). Types 4 and 7 borrow the next record's radius and types 5 and 6 the
            ' previous one's. Records run in ascending order, so record c-1 has already been
            ' rewritten in this pass while c+1 has not. For example, a type 4 element between a
            ' straight and a circle of radius 300 is stored as type 3 with radius 300.
            For c = 4 To tpunto - 1
                FileGet(t1, registro, c - 1)
                pradiol = registro.pradio
                tipol = registro.ptipo
                FileGet(t1, registro, c + 1)
                pradior = registro.pradio
                tiporec = registro.ptipo
                FileGet(t1, registro, c)
                pradioac = registro.pradio
                pparam = registro.pparam
                tipo = registro.ptipo
                If tipo = 1 Then
                    rft = 1.0#
                    pradio = 0.0#
                End If
                If tipo = 2 Or tipo = 3 Then
                    rft = 2.0#
                    pradio = pradioac
                End If
                If tipo = 4 Or tipo = 7 Then
                    rft = 3.0#
                    pradio = pradior
                End If
                If tipo = 5 Or tipo = 6 Then
                    rft = 3.0#
                    pradio = pradiol
                End If
                registro.ptipo = rft
                registro.pradio = pradio
                FilePut(t1, registro, c)
            Next c

            ' Feeds every record in order through the shared campocal slots to cargareje. Each
            ' straight first resets lineaeje and trazoant and copies its station, coordinates and
            ' azimuth into alinin1 to alinin4.
            If i <> 1 Then
                For c = 4 To tpunto
                    FileGet(t1, registro, c)
                    pkpunto = registro.ppk
                    ppx = registro.pxx
                    ppy = registro.pyy
                    Za = registro.paz
                    pradio = registro.pradio
                    pparam = registro.pparam
                    pphl = registro.plongi
                    rft = registro.ptipo


                    If rft = 1.0# Then
                        lineaeje = 0
                        trazoant = ""
                        alinin1 = pkpunto
                        alinin2 = ppx
                        alinin3 = ppy
                        alinin4 = Za
                    End If
                    campocal(1) = pkpunto
                    campocal(2) = ppx
                    campocal(3) = ppy
                    campocal(4) = Za
                    campocal(5) = pradio
                    campocal(6) = pparam
                    Call cargareje()
                Next c
                ' After calsircl, the last record's coordinates and azimuth are overwritten with
                ' xp, yp and azm.
                Call calsircl()
                FileGet(t1, registro, tpunto)
                registro.pxx = xp
                registro.pyy = yp
                registro.paz = azm
                FilePut(t1, registro, tpunto)
            End If
        End If

        fichtxtplan = Trim(fichPlan)
        ' Same record layout as the ALI branch, but commas also separate fields, and only lines
        ' inside a table started by a DATO TIPO header are recorded.
        If UCase$(Mid$(fichtxtplan, Len(fichtxtplan) - 2, 3)) = "RES" Then
            trazo = ""
            ffi = FreeFile()
            FileOpen(ffi, fichPlan, OpenMode.Input)
            regislong = Len(registro)
            t1 = FreeFile()
            FileOpen(t1, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , regislong)
            registro.ppk = 9.0#
            FilePut(t1, registro, 1)
            tpunto = 3    'para permitir siempre la 1e entrada
            maxregistros = 0
            fuerarec = False
            Do
                linea = LineInput(ffi)
                If linea <> "" Then
                    car = Mid$(linea, 1, 1)
                    ff = Asc(car)
                    ' A line beginning with a form feed (character 12) closes the current table,
                    ' so rows after a page break are ignored until the next header.
                    If ff = 12 Then    'nueva pagina tonteria
                        fuerarec = False
                        GoTo fuerafor
                    End If
                End If
                maxregistros = maxregistros + 1
                llt = Len(linea)
                If llt = 0 Then GoTo fuerafor
                apunta = 1
                n = 0
                trazo1 = ""
crattext:
                car = Mid$(linea, apunta, 1)
                ff = Asc(car)
                If car = " " Or car = "," Or ff < 33 Then
                    apunta = apunta + 1
                    If apunta <= llt Then GoTo crattext
                Else
                    n = n + 1
cratdat:
                    car = Mid$(linea, apunta, 1)
                    ff = Asc(car)
                    If car = " " Or car = "," Or ff < 33 Then
                        trazo1 = ""
                        GoTo crattext
                    End If
                    trazo1 = trazo1 + car
                    ard(n) = trazo1
                    apunta = apunta + 1
                    If apunta <= llt Then GoTo cratdat
                End If
                ' The header sets fuerarec and also consumes the line after it without parsing it.
                If Trim(ard(1)) = "DATO" And Trim(ard(2)) = "TIPO" Then
                    fuerarec = True
                    linea = LineInput(ffi)
                    GoTo fuerafor
                End If
                ' Any other line whose first field is not a number closes the table, except CLOT.
                ' rows, which belong to it.
                If Val(ard(1)) = 0.0# And Trim(ard(1)) <> "CLOT." Then
                    fuerarec = False
                    GoTo fuerafor
                End If

                pkpunto = 0.0#
                ppx = 0.0#
                ppy = 0.0#
                Za = 0.0#
                pradio = 0.0#
                pparam = 0.0#
                rft = 0.0#
                pphl = 0.0#
                ppx0 = 0.0#
                ppy0 = 0.0#
                occ = 0.0#
                For c = 1 To 8
                    Call rutpunto(ard(c))
                Next c

                If fuerarec = False Then GoTo fuerafor
                ' Numeric first field: if its whole part equals the whole part of the expected
                ' next station (previous pk plus previous length), the row is read as a point with
                ' station, x, y and azimuth, and i is set to 1. Otherwise ard(2) names the element
                ' and the fields shift right by one.
                If Val(ard(1)) <> 0.0# Then 'nuevo punto
                    pkentrada = Fix(Val(ard(1)))
                    pkprevisto = Fix(ppk + plongi)
                    If pkentrada = pkprevisto Then
                        rft = 0.0#
                        i = 1       'no puede importar plan
                        pkpunto = Val(ard(1))
                        ppx = Val(ard(2))
                        ppy = Val(ard(3))
                        Za = Val(ard(4))
                    Else
                        If Trim(ard(2)) = "RECTA" Then
                            rft = 1.0#
                        End If
                        If Trim(ard(2)) = "CIRC." Then
                            rft = 2.0#
                        End If
                        pphl = Val(ard(3))
                        pkpunto = Val(ard(4))
                        ppx = Val(ard(5))
                        ppy = Val(ard(6))
                        ' A CIRC. row has radius then azimuth in fields 7 and 8; a RECTA row has
                        ' azimuth in field 7.
                        If rft = 2.0# Then
                            occ = Val(ard(7))
                            Za = Val(ard(8))
                        End If
                        If rft = 1.0# Then
                            occ = 0.0#
                            Za = Val(ard(7))
                        End If

                    End If
                Else 'lineas en recta,clotoides,,ruptura perfil,,,
                    ' Only CLOT. rows reach here, since other non-numeric lines were skipped
                    ' above; length, station, x, y, parameter and azimuth start one field earlier
                    ' than in element rows.
                    If Trim(ard(1)) = "CLOT." Then
                        rft = 3.0#
                    End If
                    pphl = Val(ard(2))
                    pkpunto = Val(ard(3))
                    ppx = Val(ard(4))
                    ppy = Val(ard(5))
                    If rft = 3.0# Then
                        occ = Val(ard(6))
                        Za = Val(ard(7))
                    End If
                End If

solcinta:
                ' A row with only its first field nonzero is stored as ppfi, as in the ALI branch,
                ' and not written.
                If pphl = 0.0# And ppx = 0.0# And ppy = 0.0# And ppx0 = 0.0# And ppy0 = 0.0# And Za = 0.0# And occ = 0.0# Then
                    ppfi = rft
                    GoTo fuerafor
                End If

                If rft = 1.0# Then
                    pradio = 0.0#
                    pparam = 0.0#
                End If
                If rft = 2.0# Then
                    pradio = occ
                    pparam = 0.0#
                End If
                If rft = 3.0# Then
                    pradio = 0.0#
                    pparam = occ
                End If
                If rft = 0.0# Then
                    pradio = 0.0#
                    pparam = 0.0#
                End If
                ' ptipo is not set in this loop; the next pass derives the type of each record
                ' from its radius and parameter.
                tpunto = tpunto + 1
                registro.ppk = pkpunto
                registro.pxx = ppx
                registro.pyy = ppy
                registro.paz = Za
                registro.pradio = pradio
                registro.pparam = pparam
                registro.plongi = pphl
                FilePut(t1, registro, tpunto)
                ppk = pkpunto
                plongi = pphl

fuerafor:
            Loop While EOF(ffi) = False
            ' Types come from the values: no radius and no parameter gives 1, radius only gives 2,
            ' and any parameter gives 3. A clothoid then takes a radius from its neighbours:
            ' straight before and circle after gives the right radius, and circle before and
            ' straight after gives the left.
            For c = 4 To tpunto - 1
                FileGet(t1, registro, c - 1)
                pradiol = registro.pradio
                pparaml = registro.pparam
                FileGet(t1, registro, c + 1)
                pradior = registro.pradio
                pparamr = registro.pparam
                FileGet(t1, registro, c)
                pphl = registro.plongi
                pradio = registro.pradio
                pparam = registro.pparam
                If pradio = 0.0# And pparam = 0.0# Then
                    rft = 1.0#
                End If
                If pradio <> 0.0# And pparam = 0.0# Then
                    rft = 2.0#
                End If
                If pparam <> 0.0# Then
                    rft = 3.0#
                End If
                If pparaml = 0.0# And pradiol = 0.0# And pparam <> 0.0# And pparamr = 0.0# And pradior <> 0.0# Then
                    pradio = pradior
                End If
                If pparaml = 0.0# And pradiol <> 0.0# And pparam <> 0.0# And pparamr = 0.0# And pradior = 0.0# Then
                    pradio = pradiol
                End If
                ' Clothoid between two circles. With the same sign, the smaller absolute radius
                ' wins, so 200 and 500 give 200. With opposite signs, the side whose A²/R matches
                ' the length within 0.01 wins. For example, A=100, left 200 and right -500 give 50
                ' and 20, so a length of 50 takes 200.
                If pparam <> 0.0# And pparaml = 0.0# And pradiol <> 0.0# And pparamr = 0.0# And pradior <> 0.0# Then
                    If (pradiol > 0.0# And pradior > 0.0# Or pradiol < 0.0# And pradior < 0.0#) And Math.Abs(pradiol) < Math.Abs(pradior) Then
                        pradio = pradiol
                    Else
                        pradio = pradior
                    End If
                    If pradiol > 0.0# And pradior < 0.0# Or pradiol < 0.0# And pradior > 0.0# Then
                        longl = Math.Abs(pparam ^ 2 / pradiol)
                        longr = Math.Abs(pparam ^ 2 / pradior)
                        If longl - 0.01 < pphl And pphl < longl + 0.01 Then
                            pradio = pradiol
                        End If
                        If longr - 0.01 < pphl And pphl < longr + 0.01 Then
                            pradio = pradior
                        End If
                    End If
                End If
                ' A clothoid next to another clothoid takes the radius from the circle on its
                ' other side.
                If pparaml = 0.0# And pradiol <> 0.0# And pparam <> 0.0# And pparamr <> 0.0# Then
                    pradio = pradiol
                End If
                If pparaml <> 0.0# And pparam <> 0.0# And pparamr = 0.0# And pradior <> 0.0# Then
                    pradio = pradior
                End If
                registro.ptipo = rft
                registro.pradio = pradio
                FilePut(t1, registro, c)
            Next c

            If i <> 1 Then
                For c = 4 To tpunto
                    FileGet(t1, registro, c)
                    pkpunto = registro.ppk
                    ppx = registro.pxx
                    ppy = registro.pyy
                    Za = registro.paz
                    pradio = registro.pradio
                    pparam = registro.pparam
                    pphl = registro.plongi
                    rft = registro.ptipo


                    If rft = 1.0# Then
                        lineaeje = 0
                        trazoant = ""
                        alinin1 = pkpunto
                        alinin2 = ppx
                        alinin3 = ppy
                        alinin4 = Za
                    End If
                    campocal(1) = pkpunto
                    campocal(2) = ppx
                    campocal(3) = ppy
                    campocal(4) = Za
                    campocal(5) = pradio
                    campocal(6) = pparam
                    Call cargareje()
                Next c
                Call calsircl()
                FileGet(t1, registro, tpunto)
                registro.pxx = xp
                registro.pyy = yp
                registro.paz = azm
                FilePut(t1, registro, tpunto)
            End If
        End If

        ' Reached with tpunto at 0 when the extension is neither ALI nor RES, or with at most one
        ' data record. The files are closed, the message is shown, finalizar is set, and
        ' totinterPlan and sserror are left unchanged.
        If tpunto <= 4 Then
            If ffi <> 0 Then FileClose(ffi)
            If t1 <> 0 Then FileClose(t1)
            Call mensaje(nomfichnoexiste, "A", peninterif, respuesta)
            finalizar = True
            Exit Sub
        End If


        ' Final linking pass: any record still at length 0, except the last, gets the gap to the
        ' next station, and the last record is forced to 0.
        If tpunto > 4 Then 'conectar tramos ya que puede haber un oçlvido **************************************************************
            For c = 4 To tpunto
                FileGet(t1, registro, c)
                pkpunto = registro.ppk
                ppx = registro.pxx
                ppy = registro.pyy
                Za = registro.paz
                pradio = registro.pradio
                pparam = registro.pparam
                pphl = registro.plongi
                rft = registro.ptipo

                If c <> tpunto And pphl = 0.0# Then
                    FileGet(t1, registro, c + 1)    'saca de disco
                    xpproximo = registro.ppk
                    pphl = xpproximo - pkpunto
                    FileGet(t1, registro, c) 'guarda en disco
                    registro.plongi = pphl
                    FilePut(t1, registro, c)
                End If
                If c = tpunto Then
                    pphl = 0.0#
                    FileGet(t1, registro, c)
                    registro.plongi = pphl
                    FilePut(t1, registro, c)
                End If
                ' If the second-to-last element is a clothoid that follows a straight, it takes
                ' the radius of the last record.
                If c = tpunto - 1 And rft = 3.0# Then   'recoge los radios de los tramos anterior y posterior
                    FileGet(t1, registro, c - 1)
                    tipol = registro.ptipo
                    FileGet(t1, registro, c + 1)
                    pradior = registro.pradio
                    If tipol = 1 Then   'si el tramo abierto es una recta, asume el radio del proximo tramo
                        pradio = pradior
                        FileGet(t1, registro, c) 'guarda en disco
                        registro.pradio = pradio
                        FilePut(t1, registro, c)
                    End If
                End If
            Next c
        End If

        ' FileClose takes a parameter array of file numbers, so each handle is passed in a
        ' one-element array.
        Dim tparam(0) As Integer

        tparam(0) = ffi
        FileClose(tparam)

        tparam(0) = t1
        FileClose(tparam)

        ' tpunto is the number of the last record written, counting record 1 and the two unused
        ' slots, so the data records number tpunto minus 3.
        totinterPlan = tpunto
        sserror = ""
        Exit Sub
' Error 9, such as more than 30 fields on a line, shows frase24 and returns without setting
' totinterPlan or sserror. Any other error is returned in sserror with totinterPlan at 0, shown,
' and sets finalizar.
errores:
        ' The error number is saved before the files are closed, and it decides between the import
        ' message for error 9 and returning the description.
        Dim numError As Integer = Err.Number
        If ffi <> 0 Then FileClose(ffi)
        If t1 <> 0 Then FileClose(t1)
        If numError = 9 Then
            Call mensaje(noimportplan, "A", peninterif, respuesta)
        Else
            sserror = Err.Description
            totinterPlan = 0
            Call mensaje(sserror, "A", peninterif, respuesta)
            finalizar = True
        End If
    End Sub

End Module
