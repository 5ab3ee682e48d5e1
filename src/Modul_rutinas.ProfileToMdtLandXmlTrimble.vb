' Converts a vertical alignment held in a random-access file of regismedioalza records into three
' export formats: a fixed-width text table, the profile part of a LandXML document, and a road XML
' document. Each routine reads records 4 through totinterAlza from the open file number
' numfichmedio with FileGet, formats station, elevation, curve length, grade and Kv fields, writes
' them with PrintLine, and then shows a completion message built from two labels read with
' leeretiqueta. The LandXML routine first loads a plan file with cargar_planta and hands it to
' converplan_a_LANDXML, then appends the profile and closing tags to the file number that call
' leaves in totalfich2. The caller owns numfichmedio; none of these routines close it.
Imports Microsoft.VisualBasic.FileIO
Imports System.Management
Imports System.Math
Imports hasp_net_windows
Imports System.Text


Partial Module Modul_rutinas


    ''' <summary>
    ''' Writes one text line per profile record with five right-aligned 14-character columns:
    ''' station, elevation, absolute Kv, half the curve length, and the offset (L/2)^2/(2·Kv). The
    ''' output file is created or overwritten in Output mode and closed before the message is shown.
    ''' </summary>
    Public Sub converalza_a_MDT(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim regalz As New regismedioalza
        Dim reggra As New regismedioalza
        Dim vallini As Integer
        Dim hilado(20) As String
        Dim distcurv As Double
        Dim flecha As Double, ctitu As String, ctitue As String
        Dim corda As Double, vacum As Double, pasa As Double
        Dim pasint As Double
        Dim stblanca As String
        Dim totalfich As Integer
        Dim tstr1 As String
        Dim slongi As Double
        Dim linea As String

        ctitu = leeretiqueta("conver_ejes", "frase0")
        ctitue = leeretiqueta("conver_ejes", "frase157")

        Dim tstr2, tstr3, tstr4, tstr5, tstr6 As String
        Dim corrint As Double
        Dim totinterAlzanew As Integer
        totinterAlzanew = totinterAlza


        totalfich = FreeFile()
        FileOpen(totalfich, fichAlza, OpenMode.Output)

        ' Records 1 to 3 are never read. The bound is inclusive, so a count below 4 produces an
        ' empty file.
        For vallini = 4 To totinterAlzanew
            FileGet(numfichmedio, reggra, vallini)


            pasa = reggra.apk
            vacum = reggra.acota
            slongi = reggra.alongi
            corda = reggra.apenentra
            flecha = reggra.apensale
            distcurv = reggra.akv

            ' The sign of Kv is dropped, so the offset computed below is never negative and crest
            ' and sag curves look alike in the output.
            If distcurv < 0 Then distcurv = -distcurv
            corrint = (slongi / 2)
            ' A zero length gives an offset of 0 without dividing by Kv.
            If corrint = 0 Then
                pasint = 0
            Else
                ' Example: length 100 and Kv 2500 give corrint = 50 and pasint = 50^2 / 5000 =
                ' 0.5.
                pasint = corrint ^ 2 / (2 * distcurv)
            End If


            tstr5 = Format(pasa, "0.000")
            rutpunto(tstr5)
            tstr2 = Format(vacum, "0.000")
            rutpunto(tstr2)
            tstr4 = Format(slongi, "0.000")
            rutpunto(tstr4)
            tstr3 = Format(distcurv, "0.000")
            rutpunto(tstr3)
            tstr6 = Format(corrint, "0.000")
            rutpunto(tstr6)
            tstr1 = Format(pasint, "0.000")
            rutpunto(tstr1)

            ' Left-pads to 14 characters so the columns line up. For example, "1234.567" gets six
            ' spaces. A value already longer than 14 characters is left as is and shifts every
            ' later column.
            Do While Len(tstr5) < 14
                tstr5 = " " & tstr5
            Loop

            Do While Len(tstr4) < 14
                tstr4 = " " & tstr4
            Loop

            Do While Len(tstr2) < 14
                tstr2 = " " & tstr2
            Loop

            Do While Len(tstr3) < 14
                tstr3 = " " & tstr3
            Loop

            Do While Len(tstr6) < 14
                tstr6 = " " & tstr6
            Loop

            Do While Len(tstr1) < 14
                tstr1 = " " & tstr1
            Loop

            ' The columns are station, elevation, Kv, half length and offset. The length string
            ' tstr4 is padded but not part of the line.
            linea = tstr5 + tstr2 + tstr3 + tstr6 + tstr1
            PrintLine(totalfich, linea)
        Next vallini

        FileClose(totalfich)
        mensaje(ctitue, "A", ctitu, respuesta)
    End Sub

    ''' <summary>
    ''' Builds a LandXML file with horizontal and vertical alignments. The user must pick a plan
    ''' (.mpl) file, which is converted first; the profile records are then appended as PVI or
    ''' ParaCurve elements. Answering No or cancelling the dialog sets finalizar and returns before
    ''' anything is written.
    ''' </summary>
    Public Sub converalza_a_LANDXML(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim regalz As New regismedioalza
        Dim reggra As New regismedioalza
        Dim vallini As Integer
        Dim hilado(20) As String
        Dim existe As Boolean
        Dim distcurv As Double
        Dim flecha As Double, ctitu As String, ctitue As String
        Dim corda As Double, nombreress, vacum As Double, pasa As Double
        Dim stblanca As String
        Dim regip As New regisplanta
        Dim reghp As New regismedioplanta
        Dim totalfich, totalfich2 As Integer
        Dim tstr1 As String
        Dim tstr2, tstr4, nombremedioalza As String
        Dim fichalzadoLxml, fichadetrazapla As String
        Dim ficha As String
        Dim slongi As Double
        Dim linea As String
        Dim nombrealiag, nombretraz As String
        Dim fichalpla As String
        Dim regismpla As Integer
        Dim numfichplan, totinterpla, totinterplan, totinterAlzanew As Integer
        Dim lonfich, lonregis As Integer
        Dim indice, errores As Integer
        Dim corrint As Double
        Dim abscciniplan, abscfinplan, azimut As Double

        ctitu = leeretiqueta("conver_ejes", "frase0")
        ctitue = leeretiqueta("conver_ejes", "frase157")

        mensaje("Para generar el fichero de alzado en este formato, es necesario disponer del fichero planta.¿ Desea continuar?.", "SN", ctitu, respuesta)
        If respuesta = vbNo Then
            finalizar = True
            Exit Sub
        ElseIf respuesta = vbYes Then
            formentraalzaman.dialogoplanta.FileName = ""
            formentraalzaman.dialogoplanta.InitialDirectory = camino
            formentraalzaman.dialogoplanta.Filter = "MPL(.mpl)|*.mpl"
            If formentraalzaman.dialogoplanta.ShowDialog = DialogResult.OK Then

                fichalzadoLxml = formentraalzaman.dialogoplanta.FileName

                ' The plan is staged in a random file under direccionbase whose record length is
                ' Len(reghp), the size of one regismedioplanta. cargar_planta fills it from the
                ' chosen file and returns the record count in totinterpla.
                fichadetrazapla = direccionbase + "\intermedioplan.mpl"
                lonfich = Len(reghp)
                regismpla = FreeFile()
                FileOpen(regismpla, fichadetrazapla, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonfich)
                cargar_planta(fichalzadoLxml, regismpla, totinterpla)
                existe = False
                nombrealiag = fichAlza
                numfichplan = regismpla
                totinterplan = totinterpla
                sserror = ""
                ' totalfich2 is cleared before the call. The profile below is written to whatever
                ' file number converplan_a_LANDXML leaves here, so that call must have opened the
                ' output.
                totalfich2 = 0
                converplan_a_LANDXML(existe, nombrealiag, fichadetrazapla, numfichplan, totinterplan, sserror, totalfich2)
            Else
                finalizar = True
                Exit Sub
            End If
        End If
        totinterAlzanew = totinterAlza
        totalfich = totalfich2
        nombremedioalza = ""
        halla_solo_nombre(fichAlza, nombremedioalza)
        ' Escaping turns characters such as <, & and quotes in the file name into entities, so
        ' they cannot break the name attribute.
        nombremedioalza = System.Security.SecurityElement.Escape(nombremedioalza)
        stblanca = "      <Profile>"
        PrintLine(totalfich, stblanca)
        stblanca = "        <ProfAlign name=" & Chr(34) & nombremedioalza & Chr(34) & ">"
        PrintLine(totalfich, stblanca)
        For vallini = 4 To totinterAlzanew
            FileGet(numfichmedio, regalz, vallini)

            pasa = regalz.apk
            vacum = regalz.acota
            slongi = regalz.alongi
            corda = regalz.apenentra
            flecha = regalz.apensale
            distcurv = regalz.akv
            abscciniplan = regalz.apkinitram
            abscfinplan = regalz.apkfintram
            ' Station and elevation use six decimals and the curve length nine. All three are
            ' joined on one line as "station elevation" inside the element.
            tstr1 = Format(pasa, "0.000000")
            rutpunto(tstr1)
            tstr2 = Format(vacum, "0.000000")
            rutpunto(tstr2)
            tstr4 = Format(slongi, "0.000000000")
            rutpunto(tstr4)

            ' The element is chosen by Kv rather than by length. A Kv of 0 gives a plain PVI, and
            ' any other value gives a ParaCurve carrying the length attribute.
            If distcurv = 0 Then
                stblanca = "          <PVI>"
                PrintLine(totalfich, stblanca)
                stblanca = "              " & tstr1 & " " & tstr2
                PrintLine(totalfich, stblanca)
                stblanca = "          </PVI>"
                PrintLine(totalfich, stblanca)
            End If

            If Not (distcurv = 0) Then
                stblanca = "          <ParaCurve length=" & Chr(34) & tstr4 & Chr(34) & ">"
                PrintLine(totalfich, stblanca)
                stblanca = "              " & tstr1 & " " & tstr2
                PrintLine(totalfich, stblanca)
                stblanca = "          </ParaCurve>"
                PrintLine(totalfich, stblanca)
            End If
        Next vallini

        ' Only Profile and ProfAlign are opened in this routine. The Alignment, Alignments and
        ' LandXML closing tags end elements written earlier into the same file by
        ' converplan_a_LANDXML.
        stblanca = "        </ProfAlign>"
        PrintLine(totalfich, stblanca)
        stblanca = "      </Profile>"
        PrintLine(totalfich, stblanca)
        stblanca = "    </Alignment>"
        PrintLine(totalfich, stblanca)
        stblanca = "  </Alignments>"
        PrintLine(totalfich, stblanca)
        stblanca = "</LandXML>"
        PrintLine(totalfich, stblanca)

        ' Closes both the output and the staged plan file, which stayed open through the whole
        ' profile loop.
        FileClose(totalfich)
        FileClose(numfichplan)

        mensaje(ctitue, "A", ctitu, respuesta)
    End Sub

    ''' <summary>
    ''' Writes a standalone road XML file: a header, the alignment name, a fixed station interval,
    ''' start and end stations, and one VerticalPoint or VerticalParabola per record. It ends with
    ''' empty template and superelevation sections.
    ''' </summary>
    Public Sub converalza_a_TRIMBLE(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim regalz As New regismedioalza
        Dim reggra As New regismedioalza
        Dim vallini As Integer
        Dim hilado(12) As String
        Dim distcurv As Double
        Dim corda As Double, vacum As Double, pasa As Double, flecha As Double
        Dim stblanca As String
        Dim regip As New regisplanta
        Dim reghp As New regismedioplanta
        Dim totalfich, lonfich As Integer
        Dim tstr1, ctitu, ctitue As String
        Dim nombremedioalza, stbparametro As String
        Dim slongi As Double
        Dim linea As String
        Dim ficha As String
        Dim indice As Integer
        Dim alturini, alturfin, pasaini, pasafin As Double
        Dim totinterAlzanew As Integer
        Dim tstr2, tstr3, tstr4, tstr5, tstr6, tstr7, tstr8, tstr9, tstr10 As String
        Dim corrint As Double, stalferep As Double, stalferep2 As Double
        totinterAlzanew = totinterAlza

        ctitu = leeretiqueta("conver_ejes", "frase0")
        ctitue = leeretiqueta("conver_ejes", "frase157")


        totalfich = FreeFile()
        FileOpen(totalfich, fichAlza, OpenMode.Output)
        stblanca = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>"
        PrintLine(totalfich, stblanca)
        stblanca = "<TrimbleRoad version=" & Chr(34) & "4.0" & Chr(34) & " product=" & Chr(34) & "Trimble Survey Controller" & Chr(34) & " productVersion=" & Chr(34) & "11.32" & Chr(34) & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xsi:schemaLocation=" & Chr(34) & "http://www.trimble.com/schema/RoadXML/4_0 http://www.trimble.com/schema/RoadXML/4_0/RoadXMLSchema-4.0.xsd" & Chr(34) & ">"
        PrintLine(totalfich, stblanca)
        nombremedioalza = ""
        halla_solo_nombre(fichAlza, nombremedioalza)
        ' The bare file name is stored in texto1, which is visible outside this routine, and is
        ' written into Name without escaping.
        texto1 = nombremedioalza
        ' The integer 10 is converted implicitly to the string "10", so the station interval is
        ' always 10.
        stbparametro = 10
        stblanca = "    <Name>" & texto1 & "</Name>"
        PrintLine(totalfich, stblanca)
        stblanca = "    <StationInterval>" & stbparametro & "</StationInterval>"
        PrintLine(totalfich, stblanca)
        stblanca = ""
        PrintLine(totalfich, stblanca)
        stblanca = "    <VerticalAlignment>"
        PrintLine(totalfich, stblanca)
        ' The start station comes from record 4 and the end station from the last record. Str
        ' always uses a period as the decimal separator and adds a leading space to non-negative
        ' numbers, which Trim removes.
        FileGet(numfichmedio, regalz, 4)
        pasa = regalz.apk
        tstr1 = Trim(Str(pasa))
        stblanca = "        <StartStation>" & tstr1 & "</StartStation>"
        PrintLine(totalfich, stblanca)
        FileGet(numfichmedio, regalz, totinterAlzanew)
        pasa = regalz.apk
        tstr1 = Trim(Str(pasa))
        stblanca = "        <EndStation>" & tstr1 & "</EndStation>"
        PrintLine(totalfich, stblanca)
        totinterAlzanew = totinterAlza
        For vallini = 4 To totinterAlzanew

            FileGet(numfichmedio, regalz, vallini)
            pasa = regalz.apk

            vacum = regalz.acota

            distcurv = regalz.akv

            slongi = regalz.alongi
            corda = regalz.apenentra
            flecha = regalz.apensale
            pasaini = regalz.apkinitram
            pasafin = regalz.apkfintram
            ' Kv is made positive and divided by 100 before being written as KFactor. For example,
            ' -2500 becomes 25.00000.
            If distcurv < 0 Then distcurv = distcurv * -1
            distcurv = distcurv / 100

            ' Grades are in percent. The curve's start and end elevations are projected from the
            ' vertex along the incoming and outgoing grades. Example: vertex at station 1000,
            ' elevation 50, apkinitram 950 and grade in 2 give 50 − 50·0.02 = 49. apkfintram 1050
            ' and grade out −1 give 50 + 50·(−0.01) = 49.5.
            alturini = vacum - ((pasa - pasaini) * (corda / 100))
            alturfin = vacum + ((pasafin - pasa) * (flecha / 100))

            tstr1 = Format(pasa, "0.0000")
            rutpunto(tstr1)
            tstr2 = Format(vacum, "0.0000")
            rutpunto(tstr2)
            tstr4 = Format(slongi, "0.0000")
            rutpunto(tstr4)
            tstr5 = Format(corda, "0.0000")
            rutpunto(tstr5)
            tstr6 = Format(flecha, "0.0000")
            rutpunto(tstr6)
            tstr8 = Format(pasaini, "0.0000")
            rutpunto(tstr8)
            tstr7 = Format(pasafin, "0.0000")
            rutpunto(tstr7)
            tstr3 = Format(distcurv, "0.00000")
            rutpunto(tstr3)
            tstr9 = Format(alturini, "0.0000")
            rutpunto(tstr9)
            tstr10 = Format(alturfin, "0.0000")
            rutpunto(tstr10)
            ' Records with zero length become a VerticalPoint holding only the intersection and
            ' the grades. All others become a VerticalParabola with length, start and end points,
            ' and K factor.
            If slongi = 0 Then
                stblanca = "        <VerticalPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <KeyinMethod>VPI</KeyinMethod>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <IntersectionPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Station>" & tstr1 & "</Station>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Elevation>" & tstr2 & "</Elevation>"
                PrintLine(totalfich, stblanca)
                stblanca = "            </IntersectionPoint>"
                PrintLine(totalfich, stblanca)
                ' A grade of exactly 0 is written as an empty element, so a level grade and a
                ' missing grade look the same in the output.
                If corda = 0 Then
                    stblanca = "            <GradeIn/>"
                    PrintLine(totalfich, stblanca)
                Else
                    stblanca = "            <GradeIn>" & tstr5 & "</GradeIn>"
                    PrintLine(totalfich, stblanca)
                End If
                If flecha = 0 Then
                    stblanca = "            <GradeOut/>"
                    PrintLine(totalfich, stblanca)
                Else
                    stblanca = "            <GradeOut>" & tstr6 & "</GradeOut>"
                    PrintLine(totalfich, stblanca)
                End If
                stblanca = "        </VerticalPoint>"
                PrintLine(totalfich, stblanca)
            End If

            If Not (slongi = 0) Then
                stblanca = "        <VerticalParabola>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <KeyinMethod>VPI</KeyinMethod>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <IntersectionPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Station>" & tstr1 & "</Station>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Elevation>" & tstr2 & "</Elevation>"
                PrintLine(totalfich, stblanca)
                stblanca = "            </IntersectionPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <Length>" & tstr4 & "</Length>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <StartPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Station>" & tstr8 & "</Station>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Elevation>" & tstr9 & "</Elevation>"
                PrintLine(totalfich, stblanca)
                stblanca = "            </StartPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "            <EndPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Station>" & tstr7 & "</Station>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Elevation>" & tstr10 & "</Elevation>"
                PrintLine(totalfich, stblanca)
                stblanca = "            </EndPoint>"
                PrintLine(totalfich, stblanca)
                ' The sag or summit point is always written with empty station and elevation.
                stblanca = "            <SagSummitPoint>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Station/>"
                PrintLine(totalfich, stblanca)
                stblanca = "                <Elevation/>"
                PrintLine(totalfich, stblanca)
                stblanca = "            </SagSummitPoint>"
                PrintLine(totalfich, stblanca)
                If corda = 0 Then
                    stblanca = "            <GradeIn/>"
                    PrintLine(totalfich, stblanca)
                Else
                    stblanca = "            <GradeIn>" & tstr5 & "</GradeIn>"
                    PrintLine(totalfich, stblanca)
                End If
                If flecha = 0 Then
                    stblanca = "            <GradeOut/>"
                    PrintLine(totalfich, stblanca)
                Else
                    stblanca = "            <GradeOut>" & tstr6 & "</GradeOut>"
                    PrintLine(totalfich, stblanca)
                End If
                stblanca = "            <KFactor>" & tstr3 & "</KFactor>"
                PrintLine(totalfich, stblanca)
                stblanca = "        </VerticalParabola>"
                PrintLine(totalfich, stblanca)

            End If
        Next vallini
        ' The template positioning and superelevation sections are always emitted empty, after the
        ' vertical alignment closes.
        stblanca = "    </VerticalAlignment>"
        PrintLine(totalfich, stblanca)

        stblanca = ""
        PrintLine(totalfich, stblanca)
        stblanca = "    <TemplatePositioning/>"
        PrintLine(totalfich, stblanca)

        stblanca = ""
        PrintLine(totalfich, stblanca)
        stblanca = "    <SuperelevationAndWidening/>"
        PrintLine(totalfich, stblanca)


        stblanca = "</TrimbleRoad>"
        PrintLine(totalfich, stblanca)
        FileClose(totalfich)
        mensaje(ctitue, "A", ctitu, respuesta)
    End Sub
End Module
