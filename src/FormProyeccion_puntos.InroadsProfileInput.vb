' Reads a vertical profile, either from a whitespace-separated text listing (ASC, TXT or ALZ) or
' from an InRoads XML export. It normalises the profile into fixed-length records in the
' random-access work file intermediate.maz under direccionbase, then copies those records into
' alistalza. Record 1 is a header written with apk 9, data records start at number 4, and j always
' holds the number of the last record written. Each import path runs ordered passes over the
' records: it drops redundant points, computes entry and exit grades and curve parameters, then
' computes the station limits of each stretch. Both paths end in a shared pass that makes each
' curve's kv sign agree with its change of grade.
Imports System.Math
Partial Public Class FormProyeccion_puntos
  Inherits System.Windows.Forms.Form
#Region "/// MIS FUNCIONES ///"
  
  Private Sub entra_alzado_INROADS()
    
    
    ' Holds the tokens of one text line in slots 1 to 9; slot 0 is never filled.
    Dim linearecta(9) As String
    Dim secuencias(15000), argument(15000), nota(15000), numlineas(15000) As Double
    Dim nompuntos(15000) As String
    Dim punto(15000) As Integer
    Dim coor(1, 15000) As Integer
    Dim j, k, n, arc, nin, c As Integer
    Dim alzada, entra, cierreunico As Boolean
    Dim frase, linea0 As String
    Dim alz As Integer
    Dim frase4, apt As String
    Dim linea, aptini, cot0, cot, yaux, long1, pkant, pksal As Double
    Dim frase6, linea6 As String
    Dim al, pkaux As Integer
    Dim suma, km1, apteclo As Double
    Dim frase7 As String
    Dim cota01, cot01, long01, kv01, p1, p2 As Double
    Dim acota, pendent, ap2, km, cota As Double
    Dim arxi, i, ix As Integer
    Dim frase9 As String
    Dim cadena0, cadena1, cadena2, cadenapk As String
    Dim pendant, k101, kv100, zz As Double
    Dim elemento2 As New regismediosecc()
    Dim elemento As New regismedioalza()
    Dim elementoperal As New regismedioperal()
    
    
    Dim alza3d As Boolean
    Dim apkob, apk002, apk0 As Double
    Dim apk003 As Double
    Dim pendant1, pendant2, pendant3, flecha, kv100de1, kv100de2, longitud As Double
    Dim pkinitram, pkfintram, pkfinant As Double
    Dim posi, posf As Integer
    Dim pk1, cota1, pk2, cota2, pk3, long3, pendent2, kv2, longant As Double
    Dim unistr As String
    Dim RegAlzado, reg01 As Integer
    Dim pk01, pke1 As Double
    Dim dato As Integer
    Dim ifuturo, p As Integer
    Dim reg, longalza, longi, asccar0 As Integer
    Dim car0 As String
    Dim penentra, pensale, ultlinea As Double
    
    ' Nothing is read unless the profile option is ticked and a file name is set.
    If Checkalzado.Checked = True And Trim(nomalzatot) <> "" Then
      Dim direcalza As String = Trim(nomalzatot)
      nomantmenu = direcalza
      Call halla_terminacion()
      If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "ALZ" Then
        reg = FreeFile()
        FileOpen(reg, nomalzatot, OpenMode.Input)
        ' The record length is the size of elemento, so each record number passed to FilePut or
        ' FileGet addresses one regismedioalza slot.
        longalza = Len(elemento)
        RegAlzado = FreeFile()
        FileOpen(RegAlzado, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longalza)
        elemento.apk = 9
        FilePut(RegAlzado, elemento, 1)
        ' j is advanced before each write, so the first data record lands in slot 4.
        j = 3
        ifuturo = 0
        Do
          linea0 = LineInput(reg)
          ifuturo = ifuturo + 1
          longi = Len(linea0)
          ' An empty line ends the whole read, so any lines after it are ignored.
          If longi = 0 Then
            Exit Do
          End If
          ' Lines starting with an asterisk or a brace are skipped without producing a record.
          If Mid(linea0, 1, 1) = "*" Or Mid(linea0, 1, 1) = "{" Then
            GoTo siguelinea
          End If
          i = 1
          p = 0
          cadena0 = ""
          For c = 1 To 9
            linearecta(c) = ""
          Next c
' leecar skips spaces and any character below code 33. The first other character opens token p,
' and leetoken appends characters until the next separator, so "  A 1+250 102.5" yields "A",
' "1+250" and "102.5".
leecar:
          car0 = Mid(linea0, i, 1)
          asccar0 = Asc(car0)
          If car0 = " " Or asccar0 < 33 Then
            i = i + 1
            If i <= longi Then
              GoTo leecar
            End If
          Else
            p = p + 1
leetoken:
            car0 = Mid(linea0, i, 1)
            asccar0 = Asc(car0)
            If car0 = " " Or asccar0 < 33 Then
              cadena0 = ""
              GoTo leecar
            End If
            cadena0 = cadena0 & car0
            linearecta(p) = cadena0
            i = i + 1
            If i <= longi Then
              GoTo leetoken
            End If
          End If
          ' A line made only of separators yields no token and writes no record.
          If p = 0 Then
            GoTo siguelinea
          End If
          apteclo = 0
          cot01 = 0
          long01 = 0
          penentra = 0
          pensale = 0
          suma = 0
          km1 = 0
          ' Each of the first five tokens passes through rutpunto before any Val conversion.
          For c = 1 To 5
            Call rutpunto(linearecta(c))
          Next c
          ' The station token loses its "+" separator, so "1+250.50" becomes "1250.50", which is
          ' 1250.5; a token without "+" is read directly.
          cadenapk = linearecta(2)
          k = 0
          For c = 1 To Len(cadenapk)
            If Mid(cadenapk, c, 1) = "+" Then
              posi = c
              cadena1 = Mid(cadenapk, 1, posi - 1)
              cadena2 = Mid(cadenapk, posi + 1, Len(cadenapk) - posi)
              cadenapk = cadena1 & cadena2
              apteclo = Val(cadenapk)
              k = 1
            End If
          Next c
          If k = 0 Then
            apteclo = Val(cadenapk)
          End If
          j = j + 1
          elemento.apk = apteclo
          elemento.acota = Val(linearecta(3))
          elemento.akv = 0
          ' Token layout is label, station, elevation, entry grade, curve length, stored in
          ' columna1, apk, acota, apenentra and alongi.
          elemento.alongi = Val(linearecta(5))
          elemento.apenentra = Val(linearecta(4))
          elemento.apensale = 0
          elemento.apkinitram = 0
          elemento.apkfintram = 0
          elemento.columna1 = linearecta(1)
          elemento.columna2 = ""
          elemento.columna3 = ""
          FilePut(RegAlzado, elemento, j)
siguelinea:
        Loop While EOF(reg) = False
        ' Drops a middle point that lies on a straight grade. For (0,100), (100,101), (200,102)
        ' both grades round to 1.00, so later records shift down one slot and c steps back to test
        ' the new occupant of that slot.
        For c = 5 To j - 1
          FileGet(RegAlzado, elemento, c - 1)
          pk01 = elemento.apk
          cota01 = elemento.acota
          FileGet(RegAlzado, elemento, c)
          apteclo = elemento.apk
          cot01 = elemento.acota
          kv100 = elemento.akv
          FileGet(RegAlzado, elemento, c + 1)
          pke1 = elemento.apk
          cota2 = elemento.acota
          pendent = (cot01 - cota01) / (apteclo - pk01) * 100
          pendent2 = (cota2 - cot01) / (pke1 - apteclo) * 100
          ' A point that already carries a kv is never dropped, even when it lies on a straight
          ' grade.
          If (Math.Round(pendent, 2) = Math.Round(pendent2, 2)) And kv100 = 0 Then
            For dato = c + 1 To j
              FileGet(RegAlzado, elemento, dato)
              FilePut(RegAlzado, elemento, dato - 1)
            Next dato
            j = j - 1
            c = c - 1
          End If
        Next c
        ' Each iteration reads the previous record after this pass has rewritten it, and the next
        ' record as it was parsed.
        For c = 4 To j - 1
          FileGet(RegAlzado, elemento, c - 1)
          pk01 = elemento.apk
          cota01 = elemento.acota
          pendant1 = elemento.apenentra
          FileGet(RegAlzado, elemento, c)
          apteclo = elemento.apk
          cot01 = elemento.acota
          pendant2 = elemento.apenentra
          long01 = elemento.alongi
          FileGet(RegAlzado, elemento, c + 1)
          pke1 = elemento.apk
          cota2 = elemento.acota
          pendant3 = elemento.apenentra
          ' The first point has no incoming grade, so only its exit grade is stored, rounded to
          ' four decimals.
          If c = 4 Then
            pendant = (cota2 - cot01) * 100 / (pke1 - apteclo)
            pendant = Math.Round(pendant, 4)
            p2 = pendant
            FileGet(RegAlzado, elemento, c)
            elemento.apk = apteclo
            elemento.acota = cot01
            elemento.akv = 0
            elemento.alongi = 0
            elemento.apenentra = 0
            elemento.apensale = p2
            elemento.apkinitram = 0
            elemento.apkfintram = 0
            FilePut(RegAlzado, elemento, c)
          End If
          If c <> 4 Then
            ' A point with a curve length is treated as the start of the curve and moved to its
            ' vertex. From station 400, elevation 100, entry grade -1 and length 200, the vertex
            ' is at 500, elevation 99.
            If long01 <> 0 Then
              pendant = (cot01 - cota01) * 100 / (apteclo - pk01)
              pendant = Math.Round(pendant, 4)
              pendant2 = pendant
              apteclo = apteclo + long01 / 2
              cot01 = cot01 + (long01 / 2) * (pendant2 / 100)
              pendant = (cota2 - cot01) * 100 / (pke1 - apteclo)
              pendant = Math.Round(pendant, 4)
              pendant3 = pendant
              p2 = pendant3
              ' kv is the length divided by the change of grade as a fraction. From -1 to +1 over
              ' 200 that gives 200/0.02 = 10000.
              kv100 = long01 / ((p2 - pendant2) / 100)
              FileGet(RegAlzado, elemento, c)
              elemento.apk = apteclo
              elemento.acota = cot01
              elemento.akv = kv100
              elemento.alongi = long01
              elemento.apenentra = pendant2
              elemento.apensale = p2
              elemento.apkinitram = 0
              elemento.apkfintram = 0
              FilePut(RegAlzado, elemento, c)
            End If
            ' A point without a curve keeps its position and akv; only its entry and exit grades
            ' are refreshed.
            If long01 = 0 Then
              pendant = (cot01 - cota01) * 100 / (apteclo - pk01)
              pendant = Math.Round(pendant, 4)
              pendant2 = pendant
              pendant = (cota2 - cot01) * 100 / (pke1 - apteclo)
              pendant = Math.Round(pendant, 4)
              pendant3 = pendant
              p2 = pendant3
              long01 = 0
              p2 = pendant3
              FileGet(RegAlzado, elemento, c)
              elemento.apk = apteclo
              elemento.acota = cot01
              elemento.alongi = long01
              elemento.apenentra = pendant2
              elemento.apensale = p2
              elemento.apkinitram = 0
              elemento.apkfintram = 0
              FilePut(RegAlzado, elemento, c)
            End If
          End If
          ' When the next record is the last one, it receives the exit grade just computed as its
          ' entry grade, and the pass stops.
          If c = j - 1 Then
            FileGet(RegAlzado, elemento, c + 1)
            elemento.alongi = 0
            elemento.apenentra = p2
            elemento.apensale = 0
            elemento.apkinitram = 0
            elemento.apkfintram = 0
            FilePut(RegAlzado, elemento, c + 1)
            Exit For
          End If
        Next c
        ' With j at 4 or less, fewer than two points survived, so the profile is rejected and the
        ' option is cleared.
        If j <= 4 Then
          Call mensaje(frase19, "A", "Atención", respuesta)
          Checkalzado.Checked = False
          alzadocheck = False
          nomalzado.Text = ""
          nomalzado2tot = ""
          GoTo fincambiotodo
        End If
        ' Sets the station span of each record. A curve spans its vertex plus or minus half its
        ' length, so vertex 500 with length 200 gives 400 to 600. A plain point runs from the end
        ' of the previous curve to the start of the next one.
        For c = 4 To j - 1
          If c > 4 Then
            FileGet(RegAlzado, elemento, c - 1)
            pk01 = elemento.apk
            longant = elemento.alongi
            pkfinant = elemento.apkfintram
          End If
          FileGet(RegAlzado, elemento, c + 1)
          pke1 = elemento.apk
          pk2 = elemento.alongi
          FileGet(RegAlzado, elemento, c - 1)
          pk01 = elemento.apk
          longant = elemento.alongi
          FileGet(RegAlzado, elemento, c)
          apteclo = elemento.apk
          cot01 = elemento.acota
          long01 = elemento.alongi
          If c = 4 Then
            pkinitram = apteclo
            If pk2 = 0 Then
              pkfintram = pke1
            End If
            If pk2 <> 0 Then
              pkfintram = pke1 - pk2 / 2
            End If
          End If
          ' Example: a previous vertex at 100 with length 100 and a next vertex at 500 with length
          ' 200 give a span from 150 to 400.
          If c <> 4 Then
            If long01 = 0 Then
              If longant = 0 Then
                pkinitram = apteclo
              End If
              If longant <> 0 Then
                pkinitram = pk01 + longant / 2
              End If
              If pk2 = 0 Then
                pkfintram = pke1
              End If
              If pk2 <> 0 Then
                pkfintram = pke1 - pk2 / 2
              End If
            End If
            If long01 <> 0 Then
              pkinitram = apteclo - long01 / 2
              pkfintram = apteclo + long01 / 2
            End If
          End If
          FileGet(RegAlzado, elemento, c)
          elemento.apkinitram = pkinitram
          elemento.apkfintram = pkfintram
          FilePut(RegAlzado, elemento, c)
        Next c
        ' The last record spans from the end of the preceding stretch to its own station.
        FileGet(RegAlzado, elemento, j)
        elemento.apkinitram = pkfintram
        elemento.apkfintram = elemento.apk
        FilePut(RegAlzado, elemento, j)
      Else
        direcalza = Trim(nomalzatot)
        ' Only the last three characters of the path decide the XML branch, compared
        ' case-insensitively.
        If UCase(Mid(direcalza, Len(direcalza) - 2, 3)) = "XML" Then
          reg = FreeFile()
          FileOpen(reg, nomalzatot, OpenMode.Input)
          Do While EOF(reg) = False
            lineatxt = LineInput(reg)
            ' The file is accepted only if some line contains "<InRoads", matched without regard
            ' to case.
            If InStr(1, lineatxt, "<InRoads", CompareMethod.Text) <> 0 Then
              FileClose(reg)
              GoTo siguexml
            End If
          Loop
          FileClose(reg)
          ' Without that marker the user is warned, finalizar is set, every open file is closed
          ' and the method returns before the work file is created.
          Call mensaje(frase17, "A", frase0, respuesta)
          finalizar = True
          FileClose()
          Exit Sub
siguexml:
          reg = FreeFile()
          FileOpen(reg, nomalzatot, OpenMode.Input)
          longalza = Len(elemento)
          RegAlzado = FreeFile()
          FileOpen(RegAlzado, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longalza)
          elemento.apk = 9
          FilePut(RegAlzado, elemento, 1)
          
          j = 3
          ifuturo = 0
          ultlinea = 0
          frase = ""
          Do While EOF(reg) = False
            lineatxt = LineInput(reg)
            ' The opening tag must match exactly, including its eight leading spaces; a
            ' differently indented tag is not recognised.
            If lineatxt = "        <VerticalElements>" Then
              entra = True
            End If
            ' This inner loop consumes lines until it meets the closing VerticalElements tag.
            While entra = True
              lineatxt = LineInput(reg)
              If InStr(1, lineatxt, "VerticalLine", CompareMethod.Text) <> 0 Then
                pkstr = ""
                cotastr = ""
                longitudstr = ""
                pendentstr = ""
                cotaendstr = ""
                pkendstr = ""
                tipoinistr = ""
                tipofinstr = ""
                ' procesa_pendent reads further lines from reg and fills the shared strings that
                ' were reset just above.
                Call procesa_pendent(reg)
                Call rutpunto(pkstr)
                Call rutpunto(cotastr)
                Call rutpunto(pendentstr)
                Call rutpunto(pkendstr)
                Call rutpunto(cotaendstr)
                elemento.apk = Val(pkstr)
                elemento.acota = Val(cotastr)
                elemento.akv = 0
                elemento.alongi = 0
                elemento.apenentra = 0
                ' Grades are multiplied by 100 so they share a scale with the grades the later
                ' passes compute as rise times 100 over run.
                elemento.apensale = Val(pendentstr) * 100
                elemento.apkinitram = 0
                elemento.apkfintram = 0
                elemento.columna1 = "0"
                ' The element's end elevation and end station are kept as text, so a closing
                ' record can be built from them later.
                elemento.columna2 = cotaendstr
                elemento.columna3 = pkendstr
                elemento.columna4 = tipoinistr
                elemento.columna5 = tipofinstr
                ' ultlinea keeps the exit grade of the latest element, for use when a single
                ' element has to be closed.
                ultlinea = elemento.apensale
                j = j + 1
                FilePut(RegAlzado, elemento, j)
              End If
              If InStr(1, lineatxt, "VerticalSymmetricalParabola", CompareMethod.Text) <> 0 Then
                pkstr = ""
                cotastr = ""
                longitudstr = ""
                pendentstr = ""
                pendentfinalstr = ""
                kvstr = ""
                flechastr = ""
                unistr = ""
                cotaendstr = ""
                pkendstr = ""
                cotavtx = ""
                pkv = ""
                tipoinistr = ""
                tipofinstr = ""
                ' procesa_acord fills the vertex, length, grade, kv and flecha strings for one
                ' parabola.
                Call procesa_acord(reg)
                Call rutpunto(pkv)
                Call rutpunto(cotavtx)
                Call rutpunto(longitudstr)
                Call rutpunto(pendentstr)
                Call rutpunto(pendentfinalstr)
                Call rutpunto(pkendstr)
                Call rutpunto(cotaendstr)
                Call rutpunto(flechastr)
                Call rutpunto(kvstr)
                j = j + 1
                elemento.apk = Val(pkv)
                elemento.acota = Val(cotavtx)
                elemento.alongi = Val(longitudstr)
                elemento.apenentra = Val(pendentstr) * 100
                elemento.apensale = Val(pendentfinalstr) * 100
                elemento.apkinitram = 0
                elemento.apkfintram = 0
                elemento.columna1 = "0"
                elemento.columna2 = cotaendstr
                elemento.columna3 = pkendstr
                elemento.columna4 = tipoinistr
                elemento.columna5 = tipofinstr
                elemento.columna6 = Val(flechastr)
                ' kv is stored positive when the grade rises across the curve and negative
                ' otherwise.
                If Val(pendentstr) < Val(pendentfinalstr) Then
                  elemento.akv = Val(kvstr) * 100
                Else
                  elemento.akv = Val(kvstr) * 100 * -1
                End If
                ultlinea = elemento.apensale
                FilePut(RegAlzado, elemento, j)
              End If
              ' When the profile holds only one element, a closing record is added at its end
              ' point with ultlinea as entry grade, and cierreunico marks this case.
              If InStr(1, lineatxt, "</VerticalElements", CompareMethod.Text) <> 0 Then
                If j = 4 Then
                  cierreunico = True
                  Call rutpunto(pkendstr)
                  Call rutpunto(cotaendstr)
                  j = j + 1
                  elemento.apk = Val(pkendstr)
                  elemento.acota = Val(cotaendstr)
                  elemento.akv = 0
                  elemento.alongi = 0
                  elemento.apenentra = ultlinea
                  elemento.apensale = 0
                  elemento.apkinitram = 0
                  elemento.apkfintram = 0
                  elemento.columna1 = 0
                  elemento.columna2 = 0
                  elemento.columna3 = 0
                  elemento.columna6 = 0
                  FilePut(RegAlzado, elemento, j)
                End If
                entra = False
              End If
            End While
          Loop
repasa:
          ' repasa is also the restart point after each removal below, so this count check runs
          ' again each time.
          If j <= 4 Then
            Call mensaje(frase18, "A", frase0, respuesta)
            Checkalzado.Checked = False
            alzadocheck = False
            nomalzado.Text = ""
            nomalzado2tot = ""
            Application.DoEvents()
            FileClose(reg)
            FileClose(RegAlzado)
            GoTo fincambiotodo
          End If
          For c = 5 To j - 1
            FileGet(RegAlzado, elemento, c - 1)
            pk01 = elemento.apk
            longant = elemento.alongi
            FileGet(RegAlzado, elemento, c + 1)
            pke1 = elemento.apk
            pk2 = elemento.alongi
            FileGet(RegAlzado, elemento, c)
            apteclo = elemento.apk
            cot01 = elemento.acota
            long01 = elemento.alongi
            ' A point without a curve that sits between two curves is removed; the scan then
            ' restarts from repasa.
            If longant <> 0 And long01 = 0 And pk2 <> 0 Then
              For dato = c To j - 1
                FileGet(RegAlzado, elemento, dato + 1)
                FilePut(RegAlzado, elemento, dato)
              Next dato
              j = j - 1
              GoTo repasa
            End If
          Next c
repasapvt:
          ' Records whose columna4 reads PVT are removed one at a time, and the scan restarts
          ' after each removal.
          For c = 5 To j - 1
            FileGet(RegAlzado, elemento, c)
            apteclo = elemento.apk
            If Trim(elemento.columna4) = "PVT" Then
              For dato = c To j - 1
                FileGet(RegAlzado, elemento, dato + 1)
                FilePut(RegAlzado, elemento, dato)
              Next dato
              j = j - 1
              GoTo repasapvt
            End If
          Next c
          If j = 0 Then
            Call mensaje(frase19, "A", frase0, respuesta)
            GoTo fincambiotodo
          End If
          ' Same span computation as the text branch, applied to the cleaned XML records.
          For c = 4 To j - 1
            If c > 4 Then
              FileGet(RegAlzado, elemento, c - 1)
              pk01 = elemento.apk
              longant = elemento.alongi
              pkfinant = elemento.apkfintram
            End If
            FileGet(RegAlzado, elemento, c + 1)
            pke1 = elemento.apk
            pk2 = elemento.alongi
            FileGet(RegAlzado, elemento, c - 1)
            pk01 = elemento.apk
            longant = elemento.alongi
            FileGet(RegAlzado, elemento, c)
            apteclo = elemento.apk
            cot01 = elemento.acota
            long01 = elemento.alongi
            If c = 4 Then
              pkinitram = apteclo
              If pk2 = 0 Then
                pkfintram = pke1
              End If
              If pk2 <> 0 Then
                pkfintram = pke1 - pk2 / 2
              End If
            End If
            If c <> 4 Then
              If long01 = 0 Then
                If longant = 0 Then
                  pkinitram = apteclo
                End If
                If longant <> 0 Then
                  pkinitram = pk01 + longant / 2
                End If
                If pk2 = 0 Then
                  pkfintram = pke1
                End If
                If pk2 <> 0 Then
                  pkfintram = pke1 - pk2 / 2
                End If
              End If
              If long01 <> 0 Then
                pkinitram = apteclo - long01 / 2
                pkfintram = apteclo + long01 / 2
              End If
            End If
            FileGet(RegAlzado, elemento, c)
            elemento.apkinitram = pkinitram
            elemento.apkfintram = pkfintram
            FilePut(RegAlzado, elemento, c)
          Next c
          ' The last record spans from the end of the preceding stretch to its own station.
          FileGet(RegAlzado, elemento, j)
          elemento.apkinitram = pkfintram
          elemento.apkfintram = elemento.apk
          FilePut(RegAlzado, elemento, j)
          '06 05 2014
          For c = 4 To j
            If c > 4 Then
              FileGet(RegAlzado, elemento, c - 1)
              pk01 = elemento.apk
              cota01 = elemento.acota
              pendant1 = elemento.apenentra
              kv01 = elemento.akv
            End If
            FileGet(RegAlzado, elemento, c)
            apteclo = elemento.apk
            cot01 = elemento.acota
            pendant2 = elemento.apenentra
            kv100 = elemento.akv
            pkend = Val(elemento.columna3)
            cotaend = Val(elemento.columna2)
            
            If c <> j Then
              FileGet(RegAlzado, elemento, c + 1)
              pke1 = elemento.apk
              cota2 = elemento.acota
              pendant3 = elemento.apenentra
              kv2 = elemento.akv
            End If
            ' The first record has no incoming grade and no curve length.
            If c = 4 Then
              FileGet(RegAlzado, elemento, c)
              elemento.apk = apteclo
              elemento.acota = cot01
              elemento.alongi = 0
              elemento.apenentra = 0
              FilePut(RegAlzado, elemento, c)
            End If
            If c <> 4 Then
              pendant = (cot01 - cota01) * 100 / (apteclo - pk01)
              pendant = Math.Round(pendant, 4)
              pendant2 = pendant
              ' The last record has no successor, so its exit grade is aimed at its own end point
              ' held in columna3 and columna2.
              If c = j Then
                FileGet(RegAlzado, elemento, c)
                pke1 = Val(elemento.columna3)
                cota2 = Val(elemento.columna2)
              End If
              pendant = (cota2 - cot01) * 100 / (pke1 - apteclo)
              pendant = Math.Round(pendant, 4)
              p2 = pendant
              ' The closing record added for a single element ends the profile and carries no exit
              ' grade.
              If c = j And cierreunico Then p2 = 0
              FileGet(RegAlzado, elemento, c)
              elemento.apenentra = pendant2
              elemento.apensale = p2
              FilePut(RegAlzado, elemento, c)
            End If
            ' The last element's stretch is closed at its end station.
            If c = j And c <> 4 And Not cierreunico Then
              FileGet(RegAlzado, elemento, c)
              apteclo = elemento.apk
              cot01 = elemento.acota
              p2 = elemento.apensale
              p2 = elemento.apensale
              kv100 = elemento.akv
              pkend = Val(elemento.columna3)
              cotaend = Val(elemento.columna2)
              
              FileGet(RegAlzado, elemento, c)
              elemento.apkfintram = pkend
              FilePut(RegAlzado, elemento, c)
              ' A straight last element is stored only at its start, so a final record at its end
              ' point is appended, with the last exit grade as its entry grade. A parabola gets no
              ' extra record.
              If kv100 = 0 Then
                elemento.apk = pkend
                elemento.acota = cotaend
                elemento.alongi = 0
                elemento.akv = 0
                elemento.apenentra = p2
                elemento.apensale = 0
                elemento.apkinitram = pkend
                elemento.apkfintram = pkend
                j = j + 1
                FilePut(RegAlzado, elemento, j)
                GoTo vaBien
              End If
            End If
          Next c
        End If
      End If
      
vaBien:
      ' Makes the sign of kv agree with the change of grade across each curve. With entry -1, exit
      ' +2 and kv -5000, kv becomes 5000.
      For c = 4 To j '6 05 2014
        FileGet(RegAlzado, elemento, c)
        kv100 = elemento.akv
        penentra = elemento.apenentra
        pensale = elemento.apensale
        long01 = elemento.alongi
        If long01 <> 0 Then
          If (kv100 < 0 And pensale - penentra > 0) Or (kv100 > 0 And pensale - penentra < 0) Then
            elemento.akv = -kv100
            FilePut(RegAlzado, elemento, c)
          End If
        End If
      Next c
      ' Records 4 to j are copied into alistalza in order, so totejealza ends at j minus 3.
      If j > 4 Then
        totejealza = 0
        For c = 4 To j
          FileGet(RegAlzado, elemento, c)
          totejealza = totejealza + 1
          elementoalza.mapk = elemento.apk
          elementoalza.macota = elemento.acota
          elementoalza.makv = elemento.akv
          elementoalza.malongi = elemento.alongi
          elementoalza.mapenentra = elemento.apenentra
          elementoalza.mapensale = elemento.apensale
          elementoalza.mapkinitram = elemento.apkinitram
          elementoalza.mapkfintram = elemento.apkfintram
          alistalza.Add(elementoalza)
        Next c
      End If
' Both file handles are closed here, whether the code arrives by the normal route or by one of the
' rejection jumps.
fincambiotodo:
      FileClose(RegAlzado)
      FileClose(reg)
    End If
  
  End Sub
#End Region
End Class
