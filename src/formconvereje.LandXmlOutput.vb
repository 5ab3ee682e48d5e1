' Writes a LandXML file for a track alignment from intermediate text files: the plan geometry from
' intermedio2.mpl, then optionally the vertical profile from intermedio2.maz and cross sections
' from intermedio2.mse. Each part first copies its text lines into a random-access file of
' fixed-length records, with data starting at record 4. It then walks those records in order and
' prints XML elements to one output file. That output file stays open from the plan part into the
' profile and section parts, and the closing tags are written by whichever selected part comes
' last, so the plan, profile, section order must be kept. When doblesalida is set, a second pass
' runs the plan part again from intermedio22.mpl and writes a "_2" copy of the output file.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each part runs when its checkbox or its matching form-level flag is set. The plan and
    ''' profile parts also need a non-blank file name. Data passes between this routine and
    ''' analiza_recta, analiza_circulo and conver_cen_pi only through shared fields: pktraz, aztraz,
    ''' xtraz, ytraz, radiotraz, paramtraz and longitraz go in, and xp, yp and angconvert come out.
    ''' </summary>
    Private Sub sale_LANDXML()
        ' Counts finished passes: 0 on the first pass and 1 on the doblesalida second pass. It is
        ' a local, so every call starts at 0, and the jumps back to reinicio1 stay inside the same
        ' call and keep its value.
        Dim c As Integer
        Dim reginter As regismedioplanta

        ' A plan is written only when the plan is requested and nomplanta2 holds a non-blank name.
        If ((Checkplanta.Checked) Or (plantacheck)) And (Not (Trim(nomplanta2.Text) = "")) Then
            Dim campos(12), ln, nom, letra, frase As String
            Dim k, lon, pini, cont, lflu, indcampo, cflu, anum, ctipo2, tramacor, tramacor2 As Integer
            Dim aujtram, aujx, aujy, aujz, radio, param, longy As Double
            Dim kptraz, ksale, kentra, auxlong As Double
            Dim xprec, yprec, radioprec, longyprec As Double
            Dim pksale, xsale, ysale, aujz2, radio2, param2, longysale, xprec2, yprec2 As Double
            Dim aujradam, ang, sensx, sensy, xt, yt As Double
            Dim xx1, yy1, xx2, yy2, xx3, yy3, aux1, bux1, aptermb, bptermb, rutauxa, rutauxb As Double
            Dim xterma, yterma, xtermac, ytermac, bux, bpterma, muy, mpterma As Double
            Dim twoxp, aujxym, xtermacn, ytermacn As Double
            Dim auxx, auxy, auxaz, auxaz2, aux, auxrad, auxrad2, auxrad3, auxparameter, totang As Double
            Dim auxtan, auxtan2, auxtoty, auxray As Double
            ' The trama* strings hold formatted numbers and codes, usually already wrapped in
            ' double quotes (Chr(34)) so they can go straight into XML attributes.
            Dim tramao, tramat, tramao2, tramaox, tramat2, tramatx, tramav, tramav2, tramapi, tramapi2 As String
            Dim tramad, tramaaz, tramaaz2, tramaaz3, pkanterior, tramarad, tramaradini, tramaradfin As String
            Dim tramab, tramacir, tramao3, tramar, tramar2, tramav3, tramat3, tramaction3, tramaction32 As String
            Dim tramal, tramaveye, tramaveyec As String

            ' The text input and the XML output are opened before the reinicio1 label. The second
            ' pass opens its own pair of files and then jumps to the label, so these opens run
            ' only once.
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomjobtot, OpenMode.Output)
' Second-pass re-entry point: the intermediate record file is rebuilt from whatever input file
' numfichasc now refers to.
reinicio1:
            ReDim campos(12)
            ' Len of the record structure sets the Random-mode record size, so the numbers passed
            ' to FilePut and FileGet are record indexes.
            lon = Len(reginter)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite,
            OpenShare.Default, lon)
            ' Record 1 gets a fixed marker value in ppk. Records 2 and 3 are never written because
            ' pini starts at 3 and is raised before each put, so plan data always begins at record
            ' 4. The loops below therefore start at k = 4.
            reginter.ppk = 9
            FilePut(numfichmedio, reginter, 1)
            pini = 3
            cont = 0

            ' The project name is the job name without its last four characters (for example
            ' "ABC.xyz" becomes "ABC"), escaped so that quotes and ampersands are valid inside XML
            ' attribute values.
            nom = System.Security.SecurityElement.Escape(Mid(nomjob4.Text, 1, Len(nomjob4.Text) - 4))
            Do

                ln = LineInput(numfichasc)
                cont = cont + 1
                ' The first two lines of the plan file are headers and are skipped. The jump lands
                ' on the loop test, so EOF is still checked.
                If (cont = 1) Or (cont = 2) Then
                    GoTo salto3
                End If
                ' Splits the line into campos(1), campos(2) and so on. Runs of separators are
                ' skipped, and each other character is appended to the current token. For example,
                ' "rec, 0.000 512.3" gives campos(1) = "rec", campos(2) = "0.000" and campos(3) =
                ' "512.3".
                lflu = Len(ln)
                indcampo = 1
                cflu = 0
                frase = ""
                ' The Do runs once. The scanning itself is done by the GoTo jumps between vuelve3
                ' and salto2, and Exit Do ends the scan when the line is used up.
                Do
vuelve3:
                    letra = Mid(ln, indcampo, 1)
                    anum = Asc(letra)
                    ' Space, comma and any character with code below 33 (tab, CR and other control
                    ' characters) count as separators.
                    If letra = " " Or letra = "," Or anum < 33 Then
                        indcampo = indcampo + 1
                        If indcampo <= lflu Then GoTo vuelve3
                    Else
                        ' cflu is raised once per token when its first character is seen, and
                        ' campos(cflu) is overwritten as each further character is appended, so it
                        ' holds the whole token by the time a separator is reached.
                        cflu = cflu + 1
salto2:
                        letra = Mid(ln, indcampo, 1)
                        anum = Asc(letra)
                        If letra = " " Or letra = "," Or anum < 33 Then
                            ' Clearing frase at a separator makes the next token start empty. The
                            ' finished token is already stored in campos(cflu).
                            frase = ""
                            GoTo vuelve3
                        End If
                        frase = frase & letra
                        campos(cflu) = frase
                        indcampo = indcampo + 1
                        If indcampo <= lflu Then GoTo salto2
                    End If
                    Exit Do
                Loop

                aujtram = 0
                aujx = 0
                aujy = 0
                aujz = 0
                radio = 0
                param = 0

                ' Fields 1 to 6 pass through rutpunto before Val reads them.
                For k = 1 To 6
                    rutpunto(campos(k))
                Next k

                ' Element type from the first field: "rec" gives 1 (line), "cir" gives 2 (circular
                ' curve), "clo" gives 3 (clothoid), and any other word gives 5, which matches none
                ' of the output branches.
                If Trim(campos(1)) = "rec" Then ctipo2 = 1 Else ctipo2 = 5
                If Trim(campos(1)) = "cir" Then ctipo2 = 2
                If Trim(campos(1)) = "clo" Then ctipo2 = 3

                ' Field layout: 2 station, 3 X, 4 Y, 5 azimuth, 6 length, 7 signed radius, 8
                ' parameter. Val returns 0 for an empty or non-numeric field.
                aujtram = Val(campos(2))
                aujx = Val(campos(3))
                aujy = Val(campos(4))
                aujz = Val(campos(5))
                longy = Val(campos(6))
                radio = Val(campos(7))
                param = Val(campos(8))
                ' pini is raised before the put, so the first data line lands in record 4. After
                ' the loop, pini is the number of the last data record.
                pini = pini + 1
                reginter.ppk = aujtram
                reginter.pxx = aujx
                reginter.pyy = aujy
                reginter.paz = aujz
                reginter.pradio = radio
                reginter.pparam = param
                reginter.plongi = longy
                reginter.ptipo = ctipo2
                FilePut(numfichmedio, reginter, pini)
' The skipped header lines jump here, so the EOF test still runs for them.
salto3:
            Loop Until EOF(numfichasc) = True

            FileClose(numfichasc)

            tramao = ""
            tramat = ""
            tramaradfin = ""
            tramaradini = ""
            tramacir = ""
            tramaaz3 = ""
            tramab = ""
            tramar2 = ""
            tramar = ""
            tramav3 = ""
            tramat3 = ""
            tramaction3 = ""
            tramaction32 = ""
            tramal = ""
            tramapi2 = ""
            tramapi = ""
            tramao2 = ""
            tramaox = ""
            tramat2 = ""
            tramatx = ""
            tramaveye = ""
            tramaveyec = ""

            ' The fixed XML declaration and LandXML 1.0 root, then the project with a grid scale
            ' factor of 1, and the unit block.
            ln = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "iso-8859-1" & Chr(34) & " ?>"
            PrintLine(numfichasc2, ln)
            ln = "<LandXML xmlns=" & Chr(34) & "http://www.landxml.org/schema/LandXML-1.0" & Chr(34) & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xsi:schemaLocation=" & Chr(34) & "http://www.landxml.org/schema/LandXML-1.0 http://www.landxml.org/schema/landxml-1.0/LandXML-1.0.xsd" & Chr(34) & " version=" & Chr(34) & "1.0" & Chr(34) & " date=" & Chr(34) & "2009-03-05" & Chr(34) & " time=" & Chr(34) & "12:44:17" & Chr(34) & ">"
            PrintLine(numfichasc2, ln)

            ln = "  <Project name=" & Chr(34) & nom & Chr(34) & ">"

            PrintLine(numfichasc2, ln)
            ln = "    <Feature code=" & Chr(34) & "GridScaleFactor" & Chr(34) & ">"
            PrintLine(numfichasc2, ln)
            ln = "      <Property label=" & Chr(34) & "GridScaleFactor" & Chr(34) & " value=" & Chr(34) & "1.000000000000" & Chr(34) & "/>"
            PrintLine(numfichasc2, ln)
            ln = "    </Feature>"
            PrintLine(numfichasc2, ln)
            ln = "  </Project>"
            PrintLine(numfichasc2, ln)

            ln = "  <Units>"
            PrintLine(numfichasc2, ln)
            ' Directions and angles are declared in grads. This matches the 0 to 400 azimuth
            ' arithmetic used below.
            ln = "    <Metric directionUnit=" & Chr(34) & "grads" & Chr(34) & " angularUnit=" & Chr(34) & "grads" & Chr(34) & " areaUnit=" & Chr(34) & "squareMeter" & Chr(34) & " linearUnit=" & Chr(34) & "meter" & Chr(34) & " volumeUnit=" & Chr(34) & "cubicMeter" & Chr(34) & " temperatureUnit=" & Chr(34) & "celsius" & Chr(34) & " pressureUnit=" & Chr(34) & "HPA" & Chr(34) & "/>"
            PrintLine(numfichasc2, ln)
            ln = "  </Units>"
            PrintLine(numfichasc2, ln)
            ln = "  <Application name=" & Chr(34) & "Bentley Rail Track Suite XM Edition" & Chr(34) & " manufacturer=" & Chr(34) & "Bentley Systems, Inc." & Chr(34) & " version=" & Chr(34) & "08.09.02.16" & Chr(34) & " manufacturerURL=" & Chr(34) & "www.bentley.com" & Chr(34) & "/>"
            PrintLine(numfichasc2, ln)

            ' Alignment length is the station of the last record minus the station of record 4.
            ' For example, 1000 and 2500 give "1500.000000". Format with "####0.000000" always
            ' gives six decimals, and the leading # characters do not limit the number of digits.
            FileGet(numfichmedio, reginter, 4)
            ksale = reginter.ppk


            FileGet(numfichmedio, reginter, pini)
            kentra = reginter.ppk
            auxlong = kentra - ksale
            tramad = Format(auxlong, "####0.000000")
            rutpunto(tramad)
            tramad = Chr(34) & tramad & Chr(34)

            ' staStart of the alignment is the station of its first element.
            kptraz = ksale
            pkanterior = Format(kptraz, "####0.000000")
            rutpunto(pkanterior)
            pkanterior = Chr(34) & pkanterior & Chr(34)
            ln = "  <Alignments>"
            PrintLine(numfichasc2, ln)
            ln = "    <Alignment name=" & Chr(34) & nom & Chr(34) & " length=" & tramad & " staStart=" & pkanterior & " desc=" & Chr(34) & "-----------" & Chr(34) & " state=" & Chr(34) & "proposed" & Chr(34) & ">"
            PrintLine(numfichasc2, ln)
            ln = "      <CoordGeom name=" & Chr(34) & nom & Chr(34) & " desc=" & Chr(34) & "----------" & Chr(34) & " state=" & Chr(34) & "proposed" & Chr(34) & ">"
            PrintLine(numfichasc2, ln)


            ' Each record from 4 to pini becomes at most one XML element. The previous record
            ' (k-1), next record (k+1) and the record two ahead (k+2) supply the neighbouring
            ' types, radii and points needed for codes, tangents and centres.
            For k = 4 To pini

                ' The previous element's values are refreshed only from the second record onward.
                ' At k = 4 the start code comes from the k = 4 branch below, which does not read
                ' tramacor.
                If k > 4 Then
                    FileGet(numfichmedio, reginter, k - 1)
                    xprec = reginter.pxx
                    yprec = reginter.pyy
                    radioprec = reginter.pradio
                    longyprec = reginter.plongi
                    tramacor = reginter.ptipo
                End If


                FileGet(numfichmedio, reginter, k)
                aujtram = reginter.ppk
                aujx = reginter.pxx
                aujy = reginter.pyy
                aujz = reginter.paz
                radio = reginter.pradio
                param = reginter.pparam
                longy = reginter.plongi
                ctipo2 = reginter.ptipo
                ' For k = pini no next record exists, so pksale, xsale, ysale, tramacor2 and the
                ' other next-record values keep what the step before left in them.
                If k < pini Then
                    FileGet(numfichmedio, reginter, k + 1)
                    pksale = reginter.ppk
                    xsale = reginter.pxx
                    ysale = reginter.pyy
                    aujz2 = reginter.paz
                    radio2 = reginter.pradio
                    param2 = reginter.pparam
                    longysale = reginter.plongi
                    tramacor2 = reginter.ptipo
                End If
                ' The record two ahead gives the end point of the next element. It is used for the
                ' next line's direction and for the three-point centre of a following circle.
                If k <= (pini - 2) Then
                    FileGet(numfichmedio, reginter, k + 2)
                    xprec2 = reginter.pxx
                    yprec2 = reginter.pyy
                End If

                ' Start-point code. The first element gets "PT", "PC" or "PS" by its own type.
                ' Later elements combine the previous type with the current one: T for line, C for
                ' circle, S for spiral. For example, a line followed by a circle gives "TC".
                If k = 4 Then
                    If ctipo2 = 1 Then
                        tramao = Chr(34) & "PT" & Chr(34)
                    End If
                    If ctipo2 = 2 Then
                        tramao = Chr(34) & "PC" & Chr(34)
                    End If
                    If ctipo2 = 3 Then
                        tramao = Chr(34) & "PS" & Chr(34)
                    End If
                Else
                    ' A circle followed by a clothoid whose radius has the opposite sign (for
                    ' example 500 and then -500) is coded "TS" and treated as starting from a
                    ' tangent. Setting tramacor to 1, longyprec to 0.001 and radioprec to 0 makes
                    ' the spiral code below take its start tangent from the azimuth and write
                    ' radiusStart as "INF".
                    If tramacor = 2 And ctipo2 = 3 And ((radioprec > 0 And radio < 0) Or (radioprec < 0 And radio > 0)) Then
                        tramao = Chr(34) & "TS" & Chr(34)
                        tramacor = 1
                        longyprec = 0.001
                        radioprec = 0
                    ElseIf tramacor = 3 And ctipo2 = 2 And ((radioprec > 0 And radio < 0) Or (radioprec < 0 And radio > 0)) Then
                        tramao = Chr(34) & "TC" & Chr(34)
                        tramacor = 1
                        longyprec = 0.001
                        radioprec = 0
                    Else
                        If tramacor = 1 And ctipo2 = 1 Then tramao = Chr(34) & "TT" & Chr(34)
                        If tramacor = 2 And ctipo2 = 1 Then tramao = Chr(34) & "CT" & Chr(34)
                        If tramacor = 3 And ctipo2 = 1 Then tramao = Chr(34) & "ST" & Chr(34)
                        If tramacor = 1 And ctipo2 = 2 Then tramao = Chr(34) & "TC" & Chr(34)
                        If tramacor = 2 And ctipo2 = 2 Then tramao = Chr(34) & "CC" & Chr(34)
                        If tramacor = 3 And ctipo2 = 2 Then tramao = Chr(34) & "SC" & Chr(34)
                        If tramacor = 1 And ctipo2 = 3 Then tramao = Chr(34) & "TS" & Chr(34)
                        If tramacor = 2 And ctipo2 = 3 Then tramao = Chr(34) & "CS" & Chr(34)
                        If tramacor = 3 And ctipo2 = 3 Then tramao = Chr(34) & "SS" & Chr(34)
                    End If
                End If
                ' End-point code, built the same way from the current type and the next type. On a
                ' sign reversal, tramacor2 becomes 1, longysale becomes the 0.001 marker and
                ' radio2 becomes 0. The spiral code below then takes its end tangent from the
                ' azimuth and writes radiusEnd as "INF".
                If ctipo2 = 3 And tramacor2 = 2 And ((radio > 0 And radio2 < 0) Or (radio < 0 And radio2 > 0)) Then
                    tramat = Chr(34) & "ST" & Chr(34)
                    tramacor2 = 1
                    longysale = 0.001
                    radio2 = 0
                ElseIf ctipo2 = 2 And tramacor2 = 3 And ((radio > 0 And radio2 < 0) Or (radio < 0 And radio2 > 0)) Then
                    tramat = Chr(34) & "CT" & Chr(34)
                    tramacor2 = 1
                    longysale = 0.001
                    radio2 = 0
                Else
                    If ctipo2 = 1 And tramacor2 = 1 Then tramat = Chr(34) & "TT" & Chr(34)
                    If ctipo2 = 1 And tramacor2 = 2 Then tramat = Chr(34) & "TC" & Chr(34)
                    If ctipo2 = 1 And tramacor2 = 3 Then tramat = Chr(34) & "TS" & Chr(34)
                    If ctipo2 = 2 And tramacor2 = 1 Then tramat = Chr(34) & "CT" & Chr(34)
                    If ctipo2 = 2 And tramacor2 = 2 Then tramat = Chr(34) & "CC" & Chr(34)
                    If ctipo2 = 2 And tramacor2 = 3 Then tramat = Chr(34) & "CS" & Chr(34)
                    If ctipo2 = 3 And tramacor2 = 1 Then tramat = Chr(34) & "ST" & Chr(34)
                    If ctipo2 = 3 And tramacor2 = 2 Then tramat = Chr(34) & "SC" & Chr(34)
                    If ctipo2 = 3 And tramacor2 = 3 Then tramat = Chr(34) & "SS" & Chr(34)
                End If
                ' The element at pini - 1 gets a "P" start code and the end code "POE". These
                ' override the codes chosen above.
                If k = (pini - 1) Then
                    If ctipo2 = 1 Then
                        tramao = Chr(34) & "PT" & Chr(34)
                    End If
                    If ctipo2 = 2 Then
                        tramao = Chr(34) & "PC" & Chr(34)
                    End If
                    If ctipo2 = 3 Then
                        tramao = Chr(34) & "PS" & Chr(34)
                    End If
                End If

                If k = (pini - 1) Then
                    tramat = Chr(34) & "POE" & Chr(34)
                End If
                If ctipo2 = 1 Then
                    ' Lines of length 0.001 or less are skipped, and no element is written for
                    ' them.
                    If longy <= 0.001 Then GoTo salto4
                    auxlong = longy
                    tramad = Format(auxlong, "0.000000")
                    rutpunto(tramad)
                    tramad = Chr(34) & tramad & Chr(34)

                    ' The azimuth is written as dir, and the station of this record as staStart.
                    auxaz = aujz
                    tramaaz = Format(auxaz, "0.000000000")
                    rutpunto(tramaaz)
                    tramaaz = Chr(34) & tramaaz & Chr(34)

                    kptraz = aujtram
                    pkanterior = Format(kptraz, "0.000000")
                    rutpunto(pkanterior)
                    pkanterior = Chr(34) & pkanterior & Chr(34)
                    ' Line elements always carry "ST" as start code and "TS" as end code,
                    ' replacing the codes worked out above.
                    tramao = "ST"
                    tramao = Chr(34) & tramao & Chr(34)
                    tramat = "TS"
                    tramat = Chr(34) & tramat & Chr(34)
                    tramaveye = "style"
                    tramaveye = Chr(34) & tramaveye & Chr(34)
                    tramaveyec = "Eje"
                    tramaveyec = Chr(34) & tramaveyec & Chr(34)

                    ' Point coordinates are written Y first, then X, then an elevation of
                    ' 0.000000. Start is this record's point, and end is the next record's point.
                    auxy = aujy
                    tramao2 = Format(auxy, "######0.000000")
                    rutpunto(tramao2)

                    auxx = aujx
                    tramaox = Format(auxx, "#####0.000000")
                    rutpunto(tramaox)

                    auxy = ysale
                    tramat2 = Format(auxy, "######0.000000")
                    rutpunto(tramat2)

                    auxx = xsale
                    tramatx = Format(auxx, "#####0.000000")
                    rutpunto(tramatx)

                    ln = "        <Line length=" & tramad & " dir=" & tramaaz & " staStart=" & pkanterior & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "          <Start code=" & tramao & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramao2 & " " & tramaox & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Start>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <End code=" & tramat & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramat2 & " " & tramatx & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </End>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <Feature code=" & Chr(34) & "Line" & Chr(34) & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "            <Property label=" & tramaveye & " value=" & tramaveyec & "/>"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Feature>"
                    PrintLine(numfichasc2, ln)
                    ln = "        </Line>"
                    PrintLine(numfichasc2, ln)

                End If
                If ctipo2 = 2 Then

                    ' The direction toward the centre is the azimuth plus 100 grads for a positive
                    ' radius or minus 100 grads for a negative one, kept inside 0 to 400. For
                    ' example, 350 with radius 200 gives 450, which wraps to 50. An azimuth of 30
                    ' with radius -200 gives -70, which wraps to 330.
                    If radio > 0 Then
                        aujradam = aujz + 100
                        If aujradam > 400 Then aujradam = aujradam - 400
                    End If
                    If radio < 0 Then
                        aujradam = aujz - 100
                        If aujradam < 0 Then aujradam = aujradam + 400
                    End If


                    ' analiza_recta takes its input only through these shared fields, with
                    ' longitraz set to the absolute radius. Its output is read from xp and yp and
                    ' written as the curve's Center point.
                    pktraz = aujtram
                    aztraz = aujradam
                    xtraz = aujx
                    ytraz = aujy
                    radiotraz = 0
                    paramtraz = 0
                    If radio > 0 Then longitraz = radio Else longitraz = -radio

                    analiza_recta()
                    xterma = xp
                    yterma = yp
                    ' xtermac and ytermac keep this centre so that a spiral that follows (tramacor
                    ' = 2) can build its start tangent from it.
                    xtermac = xterma
                    ytermac = yterma
                    auxlong = longy
                    tramad = Format(auxlong, "0.000000")
                    rutpunto(tramad)
                    tramad = Chr(34) & tramad & Chr(34)
                    ' A negative radius is written as counter-clockwise ("ccw"), and zero or
                    ' positive as clockwise ("cw"). The radius attribute is always the absolute
                    ' value.
                    If radio < 0 Then
                        tramab = "ccw"
                    Else
                        tramab = "cw"
                    End If
                    tramab = Chr(34) & tramab & Chr(34)
                    If radio < 0 Then auxrad = -radio Else auxrad = radio
                    tramarad = Format(auxrad, "####0.000000")
                    rutpunto(tramarad)
                    tramarad = Chr(34) & tramarad & Chr(34)

                    auxaz = aujz
                    tramaaz = Format(auxaz, "0.000000000")
                    rutpunto(tramaaz)
                    tramaaz = Chr(34) & tramaaz & Chr(34)

                    ' dirEnd is the azimuth stored in the next record, read as aujz2.
                    auxaz2 = aujz2
                    tramaaz2 = Format(auxaz2, "0.000000000")
                    rutpunto(tramaaz2)
                    tramaaz2 = Chr(34) & tramaaz2 & Chr(34)

                    kptraz = aujtram
                    pkanterior = Format(kptraz, "0.000000")
                    rutpunto(pkanterior)
                    pkanterior = Chr(34) & pkanterior & Chr(34)
                    tramaveye = "style"
                    tramaveye = Chr(34) & tramaveye & Chr(34)
                    tramaveyec = "Eje"
                    tramaveyec = Chr(34) & tramaveyec & Chr(34)

                    auxy = aujy
                    tramao2 = Format(auxy, "######0.000000")
                    rutpunto(tramao2)

                    auxx = aujx
                    tramaox = Format(auxx, "#####0.000000")
                    rutpunto(tramaox)

                    auxy = yterma
                    tramav2 = Format(auxy, "######0.000000")
                    rutpunto(tramav2)

                    auxx = xterma
                    tramav = Format(auxx, "#####0.000000")
                    rutpunto(tramav)

                    auxy = ysale
                    tramat2 = Format(auxy, "######0.000000")
                    rutpunto(tramat2)

                    auxx = xsale
                    tramatx = Format(auxx, "#####0.000000")
                    rutpunto(tramatx)

                    ' The chord is the straight distance from this record's point to the next one.
                    ' For example, (100, 200) to (130, 240) gives 50.000000.
                    aux = Math.Sqrt(((xsale - aujx) ^ 2) + ((ysale - aujy) ^ 2))
                    tramao3 = Format(aux, "0.000000")
                    rutpunto(tramao3)
                    tramao3 = Chr(34) & tramao3 & Chr(34)

                    ln = "        <Curve rot=" & tramab & " length=" & tramad & " chord=" & tramao3 & " dirStart=" & tramaaz & " dirEnd=" & tramaaz2 & " staStart=" & pkanterior & " radius=" & tramarad & ">"
                    PrintLine(numfichasc2, ln)


                    ln = "          <Start code=" & tramao & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramao2 & " " & tramaox & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Start>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <Center code=" & Chr(34) & "CC" & Chr(34) & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramav2 & " " & tramav & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Center>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <End code=" & tramat & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramat2 & " " & tramatx & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </End>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <Feature code=" & Chr(34) & "Curve" & Chr(34) & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "            <Property label=" & tramaveye & " value=" & tramaveyec & "/>"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Feature>"
                    PrintLine(numfichasc2, ln)
                    ln = "        </Curve>"
                    PrintLine(numfichasc2, ln)


                End If

                If ctipo2 = 3 Then


                    ' For the spiral at pini - 1 there is no usable next element. After a line,
                    ' the spiral is made to end at its own radius (tramacor2 = 2, radio2 = radio).
                    ' After a circle, it ends at infinite radius (tramacor2 = 1, radio2 = 0).
                    If k = pini - 1 Then
                        If tramacor = 1 Then
                            tramacor2 = 2
                            radio2 = radio
                        End If
                        If tramacor = 2 Then
                            tramacor2 = 1
                            radio2 = 0
                        End If
                    End If

                    ' When the previous circle has the same radius as the spiral, the centre saved
                    ' while that circle was written is reused for the start tangent.
                    If tramacor = 2 And radioprec = radio Then
                        xterma = xtermac
                        yterma = ytermac
                    End If
                    ' When the next circle has the same radius, its centre is found here.
                    ' analiza_circulo is given the next circle's start, its azimuth, half its
                    ' length and its radius, and the point it returns in xp and yp is stored as
                    ' the first of three points on that circle. A negative station is made
                    ' positive before the call.
                    If tramacor2 = 2 And radio2 = radio Then
                        pktraz = pksale
                        aztraz = aujz2
                        longitraz = longysale / 2
                        xtraz = xsale
                        ytraz = ysale
                        radiotraz = radio2
                        If pktraz < 0 Then pktraz *= -1
                        analiza_circulo()
                        xx1 = xp
                        yy1 = yp
                        xx2 = xsale
                        yy2 = ysale
                        xx3 = xprec2
                        yy3 = yprec2
                        ' Solves for the point equally far from (xx1, yy1), (xx2, yy2) and (xx3,
                        ' yy3). Subtracting the circle equations two at a time gives two linear
                        ' equations: x1² - x3² + y1² - y3² = 2x(x1 - x3) + 2y(y1 - y3), and the
                        ' same with point 2 in place of point 1. The next two lines eliminate y
                        ' and then back-substitute.
                        aux1 = xx1 ^ 2 - xx3 ^ 2 + yy1 ^ 2 - yy3 ^ 2
                        aptermb = 2 * yy1 - 2 * yy3
                        bux1 = xx2 ^ 2 - xx3 ^ 2 + yy2 ^ 2 - yy3 ^ 2
                        bptermb = 2 * yy2 - 2 * yy3
                        rutauxa = bptermb * 2 * xx3 - bptermb * 2 * xx1
                        rutauxb = aptermb * 2 * xx3 - aptermb * 2 * xx2
                        xterma = (aux1 * bptermb - aptermb * bux1) / (rutauxb - rutauxa)
                        yterma = (aux1 + 2 * xterma * (xx3 - xx1)) / (2 * yy1 - 2 * yy3)
                        xtermac = xterma
                        ytermac = yterma
                        ' The centre is then taken again from the next circle's start point, using
                        ' the normal to its azimuth aujz2 at the absolute radius. This result from
                        ' analiza_recta is what xtermac and ytermac keep for the end-tangent code
                        ' below.
                        If radio > 0 Then
                            aujradam = aujz2 + 100
                            If aujradam > 400 Then aujradam = aujradam - 400
                        End If
                        If radio < 0 Then
                            aujradam = aujz2 - 100
                            If aujradam < 0 Then aujradam = aujradam + 400
                        End If
                        pktraz = aujtram
                        aztraz = aujradam
                        xtraz = xsale
                        ytraz = ysale
                        radiotraz = 0
                        paramtraz = 0
                        If radio > 0 Then longitraz = radio Else longitraz = -radio
                        analiza_recta()
                        xterma = xp
                        yterma = yp
                        xtermac = xterma
                        ytermac = yterma
                    End If

                    ' The start tangent is written as y = bux·x + bpterma. After a line, it is the
                    ' line through the previous record's point and this record's point.
                    If tramacor = 1 Then
                        bux = (aujy - yprec) / (aujx - xprec)
                        bpterma = (aujx * yprec - xprec * aujy) / (aujx - xprec)
                    End If
                    ' After a circle, the slope from the centre to the start point goes into m,
                    ' and the tangent is perpendicular to it (slope -1/m) through the start. For
                    ' example, centre (0, 0) and start (3, 4) give m = 4/3, bux = -0.75 and
                    ' bpterma = 6.25.
                    If tramacor = 2 Then
                        m = (aujy - ytermac) / (aujx - xtermac)
                        n = (aujx * ytermac - xtermac * aujy) / (aujx - xtermac)
                        bux = -1 / m
                        bpterma = aujy - (bux * aujx)
                    End If
                    ' After a clothoid, or at a reversal marked by longyprec = 0.001, the tangent
                    ' follows this record's azimuth. This overrides the two-point line computed
                    ' just above.
                    If tramacor = 3 Or (tramacor = 1 And longyprec = 0.001) Then
                        angconvert = aujz
                        conver_cen_pi()

                        ' The angle left in angconvert by conver_cen_pi is mapped according to
                        ' which 100-grad quadrant the azimuth falls in. The signs of sensx and
                        ' sensy are chosen for that quadrant, so (xt, yt) lies 100 units from the
                        ' point, and the tangent line passes through both.
                        If aujz < 100 Then ang = angconvert
                        If aujz >= 100 And aujz < 200 Then ang = (2 * pi) - angconvert
                        If aujz >= 200 And aujz < 300 Then ang = angconvert - pi
                        If aujz >= 300 And aujz <= 400 Then ang = pi - angconvert
                        sensy = 100 * Math.Sin(ang)
                        sensx = 100 * Math.Cos(ang)

                        If aujz < 100 Then
                            xt = aujx + sensx
                            yt = aujy + sensy
                        End If
                        If aujz >= 100 And aujz < 200 Then
                            xt = aujx + sensx
                            yt = aujy - sensy
                        End If
                        If aujz >= 200 And aujz < 300 Then
                            xt = aujx - sensx
                            yt = aujy - sensy
                        End If

                        If aujz >= 300 And aujz <= 400 Then
                            xt = aujx - sensx
                            yt = aujy + sensy
                        End If

                        bux = (aujy - yt) / (aujx - xt)
                        bpterma = (aujx * yt - xt * aujy) / (aujx - xt)

                    End If

                    ' The end tangent is written as y = muy·x + mpterma at the next record's
                    ' point. Before a line, it runs through the next point and the point two
                    ' records ahead. Before a circle, it is perpendicular to the centre found
                    ' above. Before a clothoid or at a reversal, it follows azimuth aujz2.
                    If tramacor2 = 1 Then
                        muy = (ysale - yprec2) / (xsale - xprec2)
                        mpterma = (xsale * yprec2 - xprec2 * ysale) / (xsale - xprec2)
                    End If
                    If tramacor2 = 2 Then
                        m = (ysale - ytermac) / (xsale - xtermac)
                        n = (xsale * ytermac - xtermac * ysale) / (xsale - xtermac)
                        muy = -1 / m
                        mpterma = ysale - (muy * xsale)
                    End If
                    If tramacor2 = 3 Or (tramacor2 = 1 And longysale = 0.001) Then
                        angconvert = aujz2
                        conver_cen_pi()

                        If aujz2 < 100 Then ang = angconvert
                        If aujz2 >= 100 And aujz2 < 200 Then ang = (2 * pi) - angconvert
                        If aujz2 >= 200 And aujz2 < 300 Then ang = angconvert - pi
                        If aujz2 >= 300 And aujz2 <= 400 Then ang = pi - angconvert
                        sensy = 100 * Math.Sin(ang)
                        sensx = 100 * Math.Cos(ang)

                        If aujz2 < 100 Then
                            xt = xsale + sensx
                            yt = ysale + sensy
                        End If
                        If aujz2 >= 100 And aujz2 < 200 Then
                            xt = xsale + sensx
                            yt = ysale - sensy
                        End If
                        If aujz2 >= 200 And aujz2 < 300 Then
                            xt = xsale - sensx
                            yt = ysale - sensy
                        End If

                        If aujz2 >= 300 And aujz2 <= 400 Then
                            xt = xsale - sensx
                            yt = ysale + sensy
                        End If

                        muy = (ysale - yt) / (xsale - xt)
                        mpterma = (xsale * yt - xt * ysale) / (xsale - xt)
                    End If

                    ' The spiral's PI is where the start and end tangents cross. For example, y =
                    ' 0 (bux = 0, bpterma = 0) and y = x - 10 (muy = 1, mpterma = -10) give x = 10
                    ' and y = 0.
                    twoxp = (bpterma - mpterma) / (muy - bux)
                    aujxym = bpterma + bux * twoxp
                    xtermacn = twoxp
                    ytermacn = aujxym

                    auxlong = longy
                    tramad = Format(auxlong, "0.000000")
                    rutpunto(tramad)
                    tramad = Chr(34) & tramad & Chr(34)
                    ' The rotation comes from the spiral's own radius sign, in the same way as for
                    ' curves.
                    If radio < 0 Then tramab = "ccw" Else tramab = "cw"
                    tramab = Chr(34) & tramab & Chr(34)
                    tramacir = Chr(34) & "clothoid" & Chr(34)
                    ' radiusEnd comes from the next element's radius and radiusStart from the
                    ' previous one. A zero radius, which marks a line or a reversal, is written as
                    ' "INF".
                    If radio2 < 0 Then auxrad2 = -radio2 Else auxrad2 = radio2
                    If Not (auxrad2 = 0) Then

                        tramaradfin = Format(auxrad2, "####0.000000")
                        rutpunto(tramaradfin)
                        tramaradfin = Chr(34) & tramaradfin & Chr(34)
                    Else
                        tramaradfin = Chr(34) & "INF" & Chr(34)
                    End If
                    If radioprec < 0 Then auxrad3 = -radioprec Else auxrad3 = radioprec
                    If Not (auxrad3 = 0) Then

                        tramaradini = Format(auxrad3, "####0.000000")
                        rutpunto(tramaradini)
                        tramaradini = Chr(34) & tramaradini & Chr(34)
                    Else
                        tramaradini = Chr(34) & "INF" & Chr(34)
                    End If

                    auxaz = aujz
                    tramaaz3 = Format(auxaz, "0.000000000")
                    rutpunto(tramaaz3)
                    tramaaz3 = Chr(34) & tramaaz3 & Chr(34)

                    auxaz2 = aujz2
                    tramaaz2 = Format(auxaz2, "0.000000000")
                    rutpunto(tramaaz2)
                    tramaaz2 = Chr(34) & tramaaz2 & Chr(34)

                    kptraz = aujtram
                    pkanterior = Format(kptraz, "0.000000")
                    rutpunto(pkanterior)
                    pkanterior = Chr(34) & pkanterior & Chr(34)
                    tramaveye = "style"
                    tramaveye = Chr(34) & tramaveye & Chr(34)
                    tramaveyec = "Eje"
                    tramaveyec = Chr(34) & tramaveyec & Chr(34)

                    auxy = aujy
                    tramao2 = Format(auxy, "######0.000000")
                    rutpunto(tramao2)

                    auxx = aujx
                    tramaox = Format(auxx, "#####0.000000")
                    rutpunto(tramaox)

                    auxy = aujxym
                    tramapi2 = Format(auxy, "######0.000000")
                    rutpunto(tramapi2)

                    auxx = twoxp
                    tramapi = Format(auxx, "#####0.000000")
                    rutpunto(tramapi)


                    auxy = ysale
                    tramat2 = Format(auxy, "######0.000000")
                    rutpunto(tramat2)

                    auxx = xsale
                    tramatx = Format(auxx, "#####0.000000")
                    rutpunto(tramatx)

                    ' constant is the parameter read from field 8 of the record.
                    auxparameter = param
                    tramar2 = Format(auxparameter, "0.000000")
                    rutpunto(tramar2)
                    tramar2 = Chr(34) & tramar2 & Chr(34)
                    ' The radius for theta comes from whichever adjoining circle has the same
                    ' radius as the spiral. theta = length / (2·radius), so a 60 m spiral with
                    ' radius 300 gives 0.100000000.
                    If tramacor = 2 And radioprec = radio Then auxrad = radio
                    If tramacor2 = 2 And radio2 = radio Then auxrad = radio
                    If auxrad < 0 Then auxrad = -auxrad
                    totang = longy / (2 * auxrad)
                    tramar = Format(totang, "0.000000000")
                    rutpunto(tramar)
                    tramar = Chr(34) & tramar & Chr(34)

                    ' And binds tighter than Or here, so the radius comparison only limits the
                    ' circle-to-circle case. When the larger radius is at the spiral's end,
                    ' tanLong is the PI-to-end distance.
                    If ((tramacor = 2 And (tramacor2 = 1 Or tramacor2 = 3)) Or (tramacor = 2 And tramacor2 = 2) And (Math.Abs(radioprec) < (Math.Abs(radio2)))) Then

                        auxtan = Math.Sqrt(((xsale - twoxp) ^ 2) + ((ysale - aujxym) ^ 2))
                        tramaction3 = Format(auxtan, "0.000000")
                        rutpunto(tramaction3)
                        tramaction3 = Chr(34) & tramaction3 & Chr(34)

                    End If

                    ' When the larger radius is at the start, tanLong is the PI-to-start distance.
                    ' The two tanShort blocks below use the opposite point in each case.
                    If (((tramacor = 1 Or tramacor = 3) And tramacor2 = 2) Or (tramacor = 2 And tramacor2 = 2) And (Math.Abs(radioprec) > (Math.Abs(radio2)))) Then
                        auxtan = Math.Sqrt(((aujx - twoxp) ^ 2) + ((aujy - aujxym) ^ 2))
                        tramaction3 = Format(auxtan, "0.000000")
                        rutpunto(tramaction3)
                        tramaction3 = Chr(34) & tramaction3 & Chr(34)

                    End If

                    If ((tramacor = 2 And (tramacor2 = 1 Or tramacor2 = 3)) Or (tramacor = 2 And tramacor2 = 2) And (Math.Abs(radioprec) < (Math.Abs(radio2)))) Then

                        auxtan2 = Math.Sqrt(((aujx - twoxp) ^ 2) + ((aujy - aujxym) ^ 2))
                        tramaction32 = Format(auxtan2, "0.000000")
                        rutpunto(tramaction32)
                        tramaction32 = Chr(34) & tramaction32 & Chr(34)

                    End If

                    If (((tramacor = 1 Or tramacor = 3) And tramacor2 = 2) Or (tramacor = 2 And tramacor2 = 2) And (Math.Abs(radioprec) > (Math.Abs(radio2)))) Then
                        auxtan2 = Math.Sqrt(((xsale - twoxp) ^ 2) + ((ysale - aujxym) ^ 2))
                        tramaction32 = Format(auxtan2, "0.000000")
                        rutpunto(tramaction32)
                        tramaction32 = Chr(34) & tramaction32 & Chr(34)

                    End If

                    ' totalY and totalX are the first four terms of the series for clothoid end
                    ' offsets, with 2·radio·longy in the denominators. For length 60 and radius
                    ' 300 that value is 36000, the first totalY term is 60³/(3·36000) = 2.0, and
                    ' totalX starts at 60 - 0.06 = 59.94. A negative radius gives a negative
                    ' totalY, so the absolute value is taken.
                    auxtoty = ((longy ^ 3) / (3 * (2 * radio * longy))) - ((longy ^ 7) / (42 * ((2 * radio * longy) ^ 3))) + ((longy ^ 11) / (1320 * ((2 * radio * longy) ^ 5))) - ((longy ^ 15) / (75600 * ((2 * radio * longy) ^ 7)))
                    If auxtoty < 0 Then auxtoty = -auxtoty
                    tramav3 = Format(auxtoty, "0.000000")
                    rutpunto(tramav3)
                    tramav3 = Chr(34) & tramav3 & Chr(34)


                    auxray = longy - ((longy ^ 5) / (10 * ((2 * radio * longy) ^ 2))) + ((longy ^ 9) / (216 * ((2 * radio * longy) ^ 4))) - ((longy ^ 13) / (9360 * ((2 * radio * longy) ^ 6)))


                    If auxray < 0 Then auxray = -auxray

                    tramat3 = Format(auxray, "0.000000")
                    rutpunto(tramat3)
                    tramat3 = Chr(34) & tramat3 & Chr(34)

                    tramal = "PI"
                    tramal = Chr(34) & tramal & Chr(34)

                    ' The Spiral element, followed by its Start, PI and End points. All three
                    ' points use the same Y-X-0 order as the lines and curves.
                    ln = "        <Spiral length=" & tramad & " radiusEnd=" & tramaradfin & " radiusStart=" & tramaradini & " rot=" & tramab & " spiType=" & tramacir & " dirStart=" & tramaaz3 & " dirEnd=" & tramaaz2 & " staStart=" & pkanterior & " constant=" & tramar2 & " theta=" & tramar & " totalY=" & tramav3 & " totalX=" & tramat3 & " tanLong=" & tramaction3 & " tanShort=" & tramaction32 & ">"
                    PrintLine(numfichasc2, ln)


                    ln = "          <Start code=" & tramao & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramao2 & " " & tramaox & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Start>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <PI code=" & tramal & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramapi2 & " " & tramapi & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </PI>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <End code=" & tramat & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "              " & tramat2 & " " & tramatx & " 0.000000"
                    PrintLine(numfichasc2, ln)
                    ln = "          </End>"
                    PrintLine(numfichasc2, ln)
                    ln = "          <Feature code=" & Chr(34) & "Spiral" & Chr(34) & ">"
                    PrintLine(numfichasc2, ln)
                    ln = "            <Property label=" & tramaveye & " value=" & tramaveyec & "/>"
                    PrintLine(numfichasc2, ln)
                    ln = "          </Feature>"
                    PrintLine(numfichasc2, ln)
                    ln = "        </Spiral>"
                    PrintLine(numfichasc2, ln)
                End If

' salto4 is where skipped zero-length lines resume, so the loop moves on to the next record.
salto4:
            Next k

            FileClose(numfichmedio)

            ln = "      </CoordGeom>"
            PrintLine(numfichasc2, ln)

            ' Without a profile, the alignment, the root and the output file are closed here. With
            ' a profile, they stay open so that the profile part can add to the same Alignment.
            If Checkalzado.Checked = False And alzadocheck = False Then

                ln = "    </Alignment>"
                PrintLine(numfichasc2, ln)
                ln = "  </Alignments>"
                PrintLine(numfichasc2, ln)
                ln = "</LandXML>"
                PrintLine(numfichasc2, ln)
                FileClose(numfichasc2)

                ' On the first pass with doblesalida set, the second plan file is opened and the
                ' output name gets "_2" inserted before its last four characters. For example,
                ' "eje.xml" becomes "eje_2.xml".
                If doblesalida = True And c = 0 Then
                    c = c + 1
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                    numfichasc2 = FreeFile()
                    nom2 = Mid(nomjobtot, 1, Len(nomjobtot) - 4) & "_2" & Mid(nomjobtot, Len(nomjobtot) - 3, 4)
                    FileOpen(numfichasc2, nom2, OpenMode.Output)

                    ' An empty second input shows message frase95, closes every open file, sets
                    ' finalizar and leaves the routine. Otherwise the plan part runs again from
                    ' reinicio1.
                    If EOF(numfichasc) Then
                        mensaje(frase95, "A", frase0, respuesta)
                        FileClose()
                        finalizar = True
                        Exit Sub
                    Else
                        GoTo reinicio1
                    End If
                ElseIf doblesalida = True And c <> 0 Then
                    nomjobtot = nom2
                    nomantmenu = nomjobtot
                    halla_solo_nom2()
                    nomjob4.Text = solonom
                End If
            End If
        End If

        ' The profile part writes into numfichasc2, the output file the plan part left open. It
        ' appends a Profile inside the same Alignment.
        If ((Checkalzado.Checked) Or (alzadocheck)) And (Not (Trim(nomalzado2.Text) = "")) Then
            Dim regplanta As regismedioplanta
            Dim regalzado As regismedioalza
            Dim camposz(20), tramaz, tramaz2, tramaz3, tramav2, nom, letra4, frase4 As String
            Dim tramaveye, tramaveyec, tramaveye2 As String
            Dim k, lon4, cont, lflu4, indcampo4, cflu4, anum4 As Integer
            Dim tramao4, tramat4, tramaz4, tramav4, tramaa2, tramak, tramaa3, tramak2 As Double

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            lon4 = Len(regalzado)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite,
            OpenShare.Default, lon4)
            ' Same record scheme as the plan: record 1 gets a marker, and data starts at record 4
            ' because totmedioalza starts at 3 and is raised before each put.
            regalzado.apk = 9
            FilePut(numfichmedioalza, regalzado, 1)
            totmedioalza = 3


            cont = 0


            nom = System.Security.SecurityElement.Escape(Mid(nomjob4.Text, 1, Len(nomjob4.Text) - 4))
            Do
                tramaz = LineInput(numfichasc)
                cont = cont + 1
                ' The profile file has a single header line, which is skipped.
                If cont = 1 Then
                    GoTo salto10
                End If
                lflu4 = Len(tramaz)
                indcampo4 = 1
                cflu4 = 0
                frase4 = ""
                Do
vuelve4:
                    letra4 = Mid(tramaz, indcampo4, 1)
                    anum4 = Asc(letra4)
                    If letra4 = " " Or letra4 = "," Or anum4 < 33 Then
                        indcampo4 = indcampo4 + 1
                        If indcampo4 <= lflu4 Then GoTo vuelve4
                    Else
                        cflu4 = cflu4 + 1
salto9:
                        letra4 = Mid(tramaz, indcampo4, 1)
                        anum4 = Asc(letra4)
                        If letra4 = " " Or letra4 = "," Or anum4 < 33 Then
                            frase4 = ""
                            GoTo vuelve4
                        End If
                        frase4 = frase4 & letra4
                        camposz(cflu4) = frase4
                        indcampo4 = indcampo4 + 1
                        If indcampo4 <= lflu4 Then GoTo salto9
                    End If
                    Exit Do
                Loop

                tramao4 = 0
                tramat4 = 0
                tramaz4 = 0
                tramav4 = 0
                tramaa2 = 0
                tramak = 0

                ' Fields 1 to 10 pass through rutpunto. Fields 1 to 8 become apk (station), acota
                ' (elevation), akv, alongi (length), apenentra, apensale, apkinitram and
                ' apkfintram, in that order.
                For k = 1 To 10
                    rutpunto(camposz(k))
                Next k
                tramao4 = Val(camposz(1))
                tramat4 = Val(camposz(2))
                tramaz4 = Val(camposz(3))
                tramav4 = Val(camposz(4))
                tramaa2 = Val(camposz(5))
                tramak = Val(camposz(6))

                tramaa3 = Val(camposz(7))
                tramak2 = Val(camposz(8))


                tramaveye = camposz(9)
                tramaveyec = camposz(10)
                tramaveye2 = camposz(11)

                totmedioalza = totmedioalza + 1
                regalzado.apk = tramao4
                regalzado.acota = tramat4
                regalzado.akv = tramaz4
                regalzado.alongi = tramav4
                regalzado.apenentra = tramaa2
                regalzado.apensale = tramak
                regalzado.apkinitram = tramaa3
                regalzado.apkfintram = tramak2
                FilePut(numfichmedioalza, regalzado, totmedioalza)
salto10:
            Loop Until EOF(numfichasc) = True
            FileClose(numfichasc)
            tramaz = "      <Profile>"
            PrintLine(numfichasc2, tramaz)
            tramaz = "        <ProfAlign name=" & Chr(34) & nom & Chr(34) & ">"
            PrintLine(numfichasc2, tramaz)
            ' Each stored profile record becomes one point of the ProfAlign, written as station
            ' then elevation.
            For k = 4 To totmedioalza
                FileGet(numfichmedioalza, regalzado, k)
                tramao4 = regalzado.apk
                tramat4 = regalzado.acota
                tramav4 = regalzado.alongi
                tramaa2 = regalzado.apenentra
                tramak = regalzado.apensale
                tramaz4 = regalzado.akv
                tramaa3 = regalzado.apkinitram
                tramak2 = regalzado.apkfintram
                tramaz2 = Format(tramao4, "0.000000")
                rutpunto(tramaz2)
                tramaz3 = Format(tramat4, "0.000000")
                rutpunto(tramaz3)
                tramav2 = Format(tramav4, "0.000000000")
                rutpunto(tramav2)

                ' A zero akv writes a plain PVI. Any other value writes a ParaCurve whose length
                ' attribute is alongi.
                If tramaz4 = 0 Then
                    tramaz = "          <PVI>"
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "              " & tramaz2 & " " & tramaz3
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "          </PVI>"
                    PrintLine(numfichasc2, tramaz)
                End If
                If Not (tramaz4 = 0) Then
                    tramaz = "          <ParaCurve length=" & Chr(34) & tramav2 & Chr(34) & ">"
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "              " & tramaz2 & " " & tramaz3
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "          </ParaCurve>"
                    PrintLine(numfichasc2, tramaz)

                End If
            Next

            tramaz = "        </ProfAlign>"
            PrintLine(numfichasc2, tramaz)
            tramaz = "      </Profile>"
            PrintLine(numfichasc2, tramaz)


            ' Without sections, the document and the output file are closed here. The profile
            ' record file is closed in this branch as well. Otherwise both stay open, and the
            ' section part closes them.
            If Checkseccion.Checked = False And seccioncheck = False Then
                tramaz = "    </Alignment>"
                PrintLine(numfichasc2, tramaz)
                tramaz = "  </Alignments>"
                PrintLine(numfichasc2, tramaz)
                tramaz = "</LandXML>"
                PrintLine(numfichasc2, tramaz)
                FileClose(numfichasc2)
                FileClose(numfichmedioalza)

                ' Same second-pass switch as in the plan part.
                If doblesalida = True And c = 0 Then
                    c = c + 1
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
                    Else
                        GoTo reinicio1
                    End If
                ElseIf doblesalida = True And c <> 0 Then
                    nomjobtot = nom2
                    nomantmenu = nomjobtot
                    halla_solo_nom2()
                    nomjob4.Text = solonom
                End If
            End If
        End If

        ' The section part needs only its checkbox or flag, with no file-name check. It appends
        ' CrossSects to the Alignment that the earlier parts left open.
        If Checkseccion.Checked Or seccioncheck Then

            Dim registroseccion As regismediosecc
            Dim campos4(20), tramaz4 As String
            Dim ln, letra, frase, nom, tramaz, tramaz2, tramaz3, linear, vectornombre, codigo As String
            Dim k, j, lon4, pini, cont, fila, lflu, indcampo, cflu, anum As Integer
            Dim aujtram, auxsecc, numpuntos, aux, aux2, aux3, aux5, aux6 As Double

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)
            lon4 = Len(registroseccion)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite,
            OpenShare.Default, lon4)
            ' Same record scheme again: a marker in record 1 and data from record 4.
            registroseccion.sepk = 9
            FilePut(numfichmedio, registroseccion, 1)
            pini = 3
            cont = 0
            fila = 0
            nom = System.Security.SecurityElement.Escape(Mid(nomjob4.Text, 1, Len(nomjob4.Text) - 4))
            ' Section files have no header line to skip, so every line is parsed.
            Do
                ln = LineInput(numfichasc)
                lflu = Len(ln)
                indcampo = 1
                cflu = 0
                frase = ""
                Do
vuelve5:
                    letra = Mid(ln, indcampo, 1)
                    anum = Asc(letra)
                    If letra = " " Or letra = "," Or anum < 33 Then
                        indcampo = indcampo + 1
                        If indcampo <= lflu Then GoTo vuelve5
                    Else
                        cflu = cflu + 1
salto11:
                        letra = Mid(ln, indcampo, 1)
                        anum = Asc(letra)
                        If letra = " " Or letra = "," Or anum < 33 Then
                            frase = ""
                            GoTo vuelve5
                        End If
                        frase = frase & letra
                        campos4(cflu) = frase
                        indcampo = indcampo + 1
                        If indcampo <= lflu Then GoTo salto11
                    End If
                    Exit Do
                Loop

                aux = 0
                aux2 = 0
                aux3 = 0
                aux5 = 0
                aux6 = 0
                For k = 1 To 10
                    rutpunto(campos4(k))
                Next k
                ' fila counts the point lines still expected. When it is 0, the line is a section
                ' header: station, then a value stored in secota, then the point count, stored as
                ' senumpun. For example, "1200.000 605.3 3" starts a section with 3 points, and
                ' the next three lines are stored as its points.
                If fila = 0 Then
                    aujtram = Val(campos4(1))
                    auxsecc = Val(campos4(2))
                    registroseccion.sepk = aujtram
                    registroseccion.secota = auxsecc
                    registroseccion.senumpun = Val(campos4(3))
                    registroseccion.sedista = 0
                    registroseccion.secodig = ""
                    pini = pini + 1
                    FilePut(numfichmedio, registroseccion, pini)
                    fila = Val(campos4(3))
                Else
                    If fila <> 0 Then
                        ' Point lines hold distance, elevation and a two-word code. Each point
                        ' record carries its section's station and has senumpun 0, which tells it
                        ' apart from a header record.
                        registroseccion.sepk = aujtram
                        registroseccion.secota = Val(campos4(2))
                        registroseccion.senumpun = 0
                        registroseccion.sedista = Val(campos4(1))
                        registroseccion.secodig = campos4(3) & " " & campos4(4)
                        pini = pini + 1
                        FilePut(numfichmedio, registroseccion, pini)
                        fila = fila - 1
                    End If
                End If
                ' Clearing fields 1 to 4 after every line, the header too, keeps a short point
                ' line from inheriting values from the line before it.
                campos4(1) = ""
                campos4(2) = ""
                campos4(3) = ""
                campos4(4) = ""

            Loop Until EOF(numfichasc) = True
            FileClose(numfichasc)
            linear = ""
            vectornombre = ""
            tramaz = "      <CrossSects>"
            PrintLine(numfichasc2, tramaz)
            ' Only header records, those with senumpun not 0, start a CrossSect element. The
            ' points that follow are consumed by the inner loop.
            For k = 4 To pini


                FileGet(numfichmedio, registroseccion, k)
                aujtram = registroseccion.sepk
                auxsecc = registroseccion.secota
                dista = registroseccion.sedista
                numpuntos = registroseccion.senumpun
                codigo = registroseccion.secodig
                tramaz4 = Format(aujtram, "0.000000")
                rutpunto(tramaz4)
                tramaz4 = Chr(34) & tramaz4 & Chr(34)
                If numpuntos <> 0 Then
                    tramaz = "        <CrossSect sta=" & tramaz4 & ">"
                    PrintLine(numfichasc2, tramaz)
                    linear = ""
                    vectornombre = ""

                    ' The For bound is worked out once from the header's point count, so setting
                    ' numpuntos to 0 from each point record does not shorten the loop.
                    For j = k + 1 To (k + numpuntos)
                        FileGet(numfichmedio, registroseccion, j)
                        aujtram = registroseccion.sepk
                        auxsecc = registroseccion.secota
                        dista = registroseccion.sedista
                        numpuntos = registroseccion.senumpun
                        codigo = registroseccion.secodig
                        tramaz3 = Format(dista, "0.000000")
                        rutpunto(tramaz3)
                        tramaz2 = Format(auxsecc, "0.000000")
                        rutpunto(tramaz2)
                        ' PntList2D is built as space-separated "distance elevation" pairs. The
                        ' codes collect as a comma-separated list.
                        linear = linear & " " & tramaz3 & " " & tramaz2
                        vectornombre = vectornombre & Trim(codigo) & ","

                    Next j
                    ' Drops the trailing comma. For example, "A 1,B 2," becomes "A 1,B 2".
                    vectornombre = Mid(vectornombre, 1, Len(vectornombre) - 1)
                    tramaz = "          <CrossSectSurf name=" & Chr(34) & nom & Chr(34) & " desc=" & Chr(34) & "----" & Chr(34) & " state=" & Chr(34) & "proposed" & Chr(34) & ">"
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "            <PntList2D>" & Trim(linear) & "</PntList2D>"
                    PrintLine(numfichasc2, tramaz)

                    tramaz = "            <Feature code=" & Chr(34) & "RR Vertex Name" & Chr(34) & ">" & Trim(vectornombre) & "</Feature>"
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "          </CrossSectSurf>"
                    PrintLine(numfichasc2, tramaz)
                    tramaz = "        </CrossSect>"
                    PrintLine(numfichasc2, tramaz)
                    ' Moves k to the last point read, so Next continues at the following header.
                    ' For example, a header at record 4 with 3 points reads records 5 to 7, j ends
                    ' at 8, k becomes 7, and the next pass uses record 8.
                    k = j - 1
                End If
            Next
            tramaz = "      </CrossSects>"
            PrintLine(numfichasc2, tramaz)
            tramaz = "    </Alignment>"
            PrintLine(numfichasc2, tramaz)
            tramaz = "  </Alignments>"
            PrintLine(numfichasc2, tramaz)
            tramaz = "</LandXML>"
            PrintLine(numfichasc2, tramaz)
            ' The section part writes the closing tags and closes the profile record file, the
            ' section record file and the output.
            FileClose(numfichmedioalza)
            FileClose(numfichmedio)
            FileClose(numfichasc2)

            ' Same second-pass switch as in the plan part.
            If doblesalida = True And c = 0 Then
                c = c + 1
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
                Else
                    GoTo reinicio1
                End If

            ElseIf doblesalida = True And c <> 0 Then
                nomjobtot = nom2
                nomantmenu = nomjobtot
                halla_solo_nom2()
                nomjob4.Text = solonom
            End If


        End If
        ' Cant output is not written to the XML. Only message frase141 is shown.
        If Checkperalte.Checked Then
            mensaje(frase141, "A", frase0, respuesta)
        End If
    End Sub
End Class
