' Writes the form's point list to a job XML file at the path held in nomgentot, line by line
' through the shared field linea. A fixed header of unit, feature-coding, correction, projection,
' datum, adjustment and time-zone records comes first. Then each of the totmedio points is written
' twice from the same arrays: once as a PointRecord inside FieldBook and once as a Point inside
' Reductions, both with the same ID. A fixed Environment block closes the document, after which
' the file is closed, re-encoded as UTF-8 and a message is shown. The arrays matnomcod and
' matvalxyz must hold rows 1 to totmedio before the call, and progresopun tracks each of the two
' passes.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and reads everything from form state: the output path nomgentot, the text
    ''' of nomgen, the checkbox checkcalidad, the count totmedio, and the arrays matnomcod (column 0
    ''' name, column 1 code) and matvalxyz (three numeric columns). Rows are read from index 1
    ''' upwards, so row 0 of either array is never written by this routine.
    ''' </summary>
    Private Sub conversion_JXL_Trimble()
        Dim txt, nombre2 As String
        Dim nc1, i As Integer
        Dim n2 As String = ""
        Dim n1, cx1, cy1, cz1 As String
        Dim d1, d2, d3 As Double
        Dim ficheronu As Integer

        ' FreeFile returns a file number that is not currently open, so this handle cannot clash
        ' with other legacy file numbers; OpenMode.Output creates the file, or empties it if it
        ' already exists, before anything is written.
        ficheronu = FreeFile()
        FileOpen(ficheronu, nomgentot, OpenMode.Output) 'se crea el fichero 

        ' n2 is passed to halla_solo_nombre together with the text of nomgen, and whatever n2
        ' holds afterwards becomes the jobName attribute below; the same variable is reused later
        ' for each point name.
        halla_solo_nombre(nomgen.Text, n2)

        ' Chr(34) is the double quote character, used to wrap every attribute value written by
        ' this routine.
        linea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>"
        PrintLine(ficheronu, linea)
        ' Escape replaces <, >, &, the double quote and the apostrophe with XML entities, so a job
        ' name containing a quote cannot end the attribute value early. This start tag is spread
        ' over several output lines and is only closed by the '>' added with the schemaLocation
        ' text.
        linea = "<JOBFile jobName=" & Chr(34) & System.Security.SecurityElement.Escape(n2) & Chr(34) & " version=" & Chr(34) & "5.3" & Chr(34) & " product=" & Chr(34) & "Trimble Survey Controller" & Chr(34) & " productVersion=" & Chr(34) & "12.46" & Chr(34) & " productDBVersion=" & Chr(34) & "1246-5"

        linea = linea & Chr(34) & " TimeStamp=" & Chr(34) & "2016-05-17T17:43:23" & Chr(34)
        PrintLine(ficheronu, linea)
        ' The namespace declaration and the schema location are continuation lines of the same
        ' JOBFile start tag, so no other output may be printed between this line and the one that
        ' appends the closing '>'.
        linea = "         xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34)

        PrintLine(ficheronu, linea)
        linea = "         xsi:schemaLocation=" & Chr(34) & "http://www.trimble.com/schema/JobXML/5_3 " & _
                                                          "http://www.trimble.com/schema/JobXML/5_3/JobXMLSchema-5.3.xsd"
        linea = linea & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        ' FieldBook holds the fixed setup records and then one PointRecord per point; each setup
        ' record has a fixed eight-character ID string and the same fixed TimeStamp.
        linea = "    <FieldBook>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' Setup record IDs are literal strings, while point IDs are built later from the loop
        ' counter, so changing one scheme does not update the other.
        linea = "        <UnitsRecord ID=" & Chr(34) & "00000002" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        ' These units describe the numbers written later per point: coordinates are written in
        ' metres exactly as held in matvalxyz, with no conversion in this routine.
        linea = "            <DistanceUnits>Metres</DistanceUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <HeightUnits>Metres</HeightUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <AngleUnits>Gons</AngleUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <AzimuthFormat>Azimuth</AzimuthFormat>"
        PrintLine(ficheronu, linea)
        linea = "            <LatitudeLongitudeUnits>DMSDegrees</LatitudeLongitudeUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <CoordinateOrder>East-North-Elevation</CoordinateOrder>"
        PrintLine(ficheronu, linea)
        linea = "            <TemperatureUnits>Celsius</TemperatureUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <PressureUnits>mmHg</PressureUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <GradeUnits>Percentage</GradeUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <AreaUnits>SquareMetres</AreaUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <StationingFormat>1+000.0</StationingFormat>"
        PrintLine(ficheronu, linea)
        linea = "        </UnitsRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' The feature coding library name and source file name are constants and are not read from
        ' the form.
        linea = "        <FeatureCodingRecord ID=" & Chr(34) & "00000003" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <LibraryName>Codigos</LibraryName>"
        PrintLine(ficheronu, linea)
        linea = "            <SourceFilename>codis.ddf</SourceFilename>"
        PrintLine(ficheronu, linea)
        linea = "            <AttributeCheckSum>0</AttributeCheckSum>"
        PrintLine(ficheronu, linea)
        linea = "            <AttributesStored>false</AttributesStored>"
        PrintLine(ficheronu, linea)
        linea = "        </FeatureCodingRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' All corrections are declared as off or zero, so the file states no adjustment to apply
        ' to the keyed-in points.
        linea = "        <CorrectionsRecord ID=" & Chr(34) & "00000004" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <SouthAzimuth>false</SouthAzimuth>"
        PrintLine(ficheronu, linea)
        linea = "            <GridOrientation>IncreasingNorthEast</GridOrientation>"
        PrintLine(ficheronu, linea)
        linea = "            <MagneticDeclination>0</MagneticDeclination>"
        PrintLine(ficheronu, linea)
        linea = "            <Distances>GroundDistance</Distances>"
        PrintLine(ficheronu, linea)
        linea = "            <ApplySeaLevelCorrection>false</ApplySeaLevelCorrection>"
        PrintLine(ficheronu, linea)
        linea = "            <NeighbourhoodAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "                <Applied>false</Applied>"
        PrintLine(ficheronu, linea)
        linea = "                <WeightExponent>0.5</WeightExponent>"
        PrintLine(ficheronu, linea)
        linea = "            </NeighbourhoodAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "        </CorrectionsRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <EllipsoidRecord ID=" & Chr(34) & "00000006" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <EarthRadius/>"
        PrintLine(ficheronu, linea)
        linea = "            <Flattening/>"
        PrintLine(ficheronu, linea)
        linea = "        </EllipsoidRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' The projection is a scale-only one with scale 1 on a Grid local site, and the datum and
        ' adjustment records that follow declare none, so the file declares no transformation of
        ' the grid coordinates written per point.
        linea = "        <ProjectionRecord ID=" & Chr(34) & "00000007" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <Projection>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>ScaleOnly</Type>"
        PrintLine(ficheronu, linea)
        linea = "                <Scale>1</Scale>"
        PrintLine(ficheronu, linea)
        linea = "            </Projection>"
        PrintLine(ficheronu, linea)
        linea = "            <LocalSite>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>Grid</Type>"
        PrintLine(ficheronu, linea)
        linea = "                <ProjectLocationLatitude/>"
        PrintLine(ficheronu, linea)
        linea = "                <ProjectLocationLongitude/>"
        PrintLine(ficheronu, linea)
        linea = "                <ProjectLocationHeight/>"
        PrintLine(ficheronu, linea)
        linea = "            </LocalSite>"
        PrintLine(ficheronu, linea)
        linea = "        </ProjectionRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <DatumRecord ID=" & Chr(34) & "00000008" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <Type>NoDatum</Type>"
        PrintLine(ficheronu, linea)
        linea = "        </DatumRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <HorizontalAdjustmentRecord ID=" & Chr(34) & "00000009" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <Type>NoAdjustment</Type>"
        PrintLine(ficheronu, linea)
        linea = "        </HorizontalAdjustmentRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <VerticalAdjustmentRecord ID=" & Chr(34) & "0000000a" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <Type>NoAdjustment</Type>"
        PrintLine(ficheronu, linea)
        linea = "        </VerticalAdjustmentRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <CoordinateSystemRecord ID=" & Chr(34) & "0000000b" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <SystemName/>"
        PrintLine(ficheronu, linea)
        linea = "            <ZoneName/>"
        PrintLine(ficheronu, linea)
        linea = "            <DatumName/>"
        PrintLine(ficheronu, linea)
        linea = "        </CoordinateSystemRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <JobPropertiesRecord ID=" & Chr(34) & "0000000c" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <Reference/>"
        PrintLine(ficheronu, linea)
        linea = "            <Description/>"
        PrintLine(ficheronu, linea)
        linea = "            <Operator/>"
        PrintLine(ficheronu, linea)
        linea = "            <JobNote/>"
        PrintLine(ficheronu, linea)
        linea = "        </JobPropertiesRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' The time-zone name and offset are constants and are not taken from the system clock or
        ' regional settings.
        linea = "        <TimeZoneRecord ID=" & Chr(34) & "0000000f" & Chr(34)
        linea = linea & " TimeStamp=" & Chr(34) & "2016-05-17T17:44:29" & Chr(34) & ">"
        PrintLine(ficheronu, linea)
        linea = "            <ZoneName>Hora de verano romance</ZoneName>"
        PrintLine(ficheronu, linea)
        linea = "            <HoursToUTC>-2</HoursToUTC>"
        PrintLine(ficheronu, linea)
        linea = "        </TimeZoneRecord>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)

        ' Maximum equals the point count so each Value assignment of i in the loop stays within
        ' range; with totmedio = 0 the loop body never runs and FieldBook ends with no
        ' PointRecord.
        progresopun.Maximum = totmedio


        ' Only the FieldBook records use this choice; the Reductions loop below always writes
        ' Normal regardless of the checkbox.
        If checkcalidad.Checked = True Then
            txt = "Control"
        Else
            txt = "Normal"
        End If


        For i = 1 To totmedio
            progresopun.Value = i
            ' IDs are the loop index plus 10, padded with leading zeros to eight characters: i = 1
            ' gives 11, Str returns " 11", Trim leaves "11" and the While loop pads it to
            ' "00000011"; i = 25 gives "00000035".
            nc1 = 10 + i
            n1 = Trim(Str(nc1))
            ' Padding only adds zeros; a number with more than eight digits is written at full
            ' length and never cut.
            While Len(n1) < 8
                n1 = "0" & n1
            End While
            n2 = " "
            nombre2 = " "
            ' Name and code are trimmed and escaped because they become element text: a name
            ' written as A&B is output as A&amp;B, and one containing < is output with &lt;.
            n2 = System.Security.SecurityElement.Escape(Trim(matnomcod(i, 0)))
            nombre2 = System.Security.SecurityElement.Escape(Trim(matnomcod(i, 1)))
            ' Column 0 is written as East, column 1 as North and column 2 as Elevation, even
            ' though the Grid element lists North first.
            d1 = matvalxyz(i, 0)
            d2 = matvalxyz(i, 1)
            d3 = matvalxyz(i, 2)
            ' Str always uses a period as decimal separator whatever the regional settings, and
            ' puts a leading space before non-negative numbers, which Trim removes: 1234.5 gives "
            ' 1234.5" and then "1234.5", while -3.25 gives "-3.25" unchanged.
            cx1 = Trim(Str(d1))
            cy1 = Trim(Str(d2))
            cz1 = Trim(Str(d3))

            ' Each PointRecord is opened and closed within one iteration, so the FieldBook element
            ' stays well formed for any point count.
            linea = "        <PointRecord ID=" & Chr(34) & n1 & Chr(34) & " TimeStamp=" & Chr(34) & "2016-05-17T17:46:28" & Chr(34) & ">"
            PrintLine(ficheronu, linea)
            linea = "            <Name>" & n2 & "</Name>"
            PrintLine(ficheronu, linea)
            linea = "            <Code>" & nombre2 & "</Code>"
            PrintLine(ficheronu, linea)
            linea = "            <Method>Coordinates</Method>"
            PrintLine(ficheronu, linea)
            linea = "            <SurveyMethod>KeyedIn</SurveyMethod>"
            PrintLine(ficheronu, linea)
            ' txt was fixed before the loop, so every PointRecord in one export carries the same
            ' classification.
            linea = "            <Classification>" & txt & "</Classification>"
            PrintLine(ficheronu, linea)
            linea = "            <Deleted>false</Deleted>"
            PrintLine(ficheronu, linea)
            linea = ""
            PrintLine(ficheronu, linea)
            linea = "            <Grid>"
            PrintLine(ficheronu, linea)
            ' cy1 comes from column 1 and cx1 from column 0, matching the East-North-Elevation
            ' mapping above.
            linea = "                <North>" & cy1 & "</North>"
            PrintLine(ficheronu, linea)
            linea = "                <East>" & cx1 & "</East>"
            PrintLine(ficheronu, linea)
            linea = "                <Elevation>" & cz1 & "</Elevation>"
            PrintLine(ficheronu, linea)
            linea = "            </Grid>"
            PrintLine(ficheronu, linea)
            linea = "        </PointRecord>"
            PrintLine(ficheronu, linea)
            linea = ""
            PrintLine(ficheronu, linea)
        Next

        ' FieldBook closes only after the loop, so every PointRecord lies inside it; Reductions
        ' then lists the same points again.
        linea = "    </FieldBook>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "    <Reductions>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' The progress bar restarts from 1 for the second pass over the same points.
        progresopun.Maximum = totmedio


        ' This pass repeats the ID, name, code and coordinate conversions of the first loop for
        ' the same i, which gives each Point the same ID and values as its PointRecord; any change
        ' to that formatting has to be made in both loops to keep the two sections in agreement.
        For i = 1 To totmedio
            progresopun.Value = i
            nc1 = 10 + i
            n1 = Trim(Str(nc1))
            While Len(n1) < 8
                n1 = "0" & n1
            End While
            n2 = " "
            nombre2 = " "
            n2 = System.Security.SecurityElement.Escape(Trim(matnomcod(i, 0)))
            nombre2 = System.Security.SecurityElement.Escape(Trim(matnomcod(i, 1)))
            d1 = matvalxyz(i, 0)
            d2 = matvalxyz(i, 1)
            d3 = matvalxyz(i, 2)
            cx1 = Trim(Str(d1))
            cy1 = Trim(Str(d2))
            cz1 = Trim(Str(d3))
            ' A Point element carries its ID as child text, whereas the PointRecord above carries
            ' it as an attribute.
            linea = "        <Point>"
            PrintLine(ficheronu, linea)
            linea = "            <ID>" & n1 & "</ID>"
            PrintLine(ficheronu, linea)
            linea = "            <Name>" & n2 & "</Name>"
            PrintLine(ficheronu, linea)
            linea = "            <Code>" & nombre2 & "</Code>"
            PrintLine(ficheronu, linea)
            linea = "            <SurveyMethod>KeyedIn</SurveyMethod>"
            PrintLine(ficheronu, linea)
            ' Unlike the FieldBook records, the classification here is the constant Normal and
            ' does not depend on checkcalidad.
            linea = "            <Classification>Normal</Classification>"
            PrintLine(ficheronu, linea)
            linea = ""
            PrintLine(ficheronu, linea)
            linea = "            <Grid>"
            PrintLine(ficheronu, linea)
            linea = "                <North>" & cy1 & "</North>"
            PrintLine(ficheronu, linea)
            linea = "                <East>" & cx1 & "</East>"
            PrintLine(ficheronu, linea)
            linea = "                <Elevation>" & cz1 & "</Elevation>"
            PrintLine(ficheronu, linea)
            linea = "            </Grid>"
            PrintLine(ficheronu, linea)
            linea = "        </Point>"
            PrintLine(ficheronu, linea)
            linea = ""
            PrintLine(ficheronu, linea)

        Next

        ' Reductions closes only after the second loop, so with zero points it is written as an
        ' empty element.
        linea = "    </Reductions>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' Environment repeats, as fixed text, the unit, coordinate system, adjustment and
        ' time-zone settings already written in the header records; if one copy is edited, the
        ' matching copy here must be edited too so the two stay consistent.
        linea = "    <Environment>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <DisplaySettings>"
        PrintLine(ficheronu, linea)
        linea = "            <DistanceUnits>Metres</DistanceUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <HeightUnits>Metres</HeightUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <AngleUnits>Gons</AngleUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <AzimuthFormat>Azimuth</AzimuthFormat>"
        PrintLine(ficheronu, linea)
        linea = "            <LatitudeLongitudeUnits>DMSDegrees</LatitudeLongitudeUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <CoordinateOrder>East-North-Elevation</CoordinateOrder>"
        PrintLine(ficheronu, linea)
        linea = "            <TemperatureUnits>Celsius</TemperatureUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <PressureUnits>mmHg</PressureUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <GradeUnits>Percentage</GradeUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <AreaUnits>SquareMetres</AreaUnits>"
        PrintLine(ficheronu, linea)
        linea = "            <StationingFormat>1+000.0</StationingFormat>"
        PrintLine(ficheronu, linea)
        linea = "        </DisplaySettings>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' The coordinate system block nests ellipsoid, projection, local site, datum and
        ' adjustments in one element, with the same values as the separate header records.
        linea = "        <CoordinateSystem>"
        PrintLine(ficheronu, linea)
        linea = "            <SystemName/>"
        PrintLine(ficheronu, linea)
        linea = "            <ZoneName/>"
        PrintLine(ficheronu, linea)
        linea = "            <DatumName/>"
        PrintLine(ficheronu, linea)
        linea = "            <Ellipsoid>"
        PrintLine(ficheronu, linea)
        linea = "                <EarthRadius/>"
        PrintLine(ficheronu, linea)
        linea = "                <Flattening/>"
        PrintLine(ficheronu, linea)
        linea = "            </Ellipsoid>"
        PrintLine(ficheronu, linea)
        linea = "            <Projection>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>ScaleOnly</Type>"
        PrintLine(ficheronu, linea)
        linea = "                <Scale>1</Scale>"
        PrintLine(ficheronu, linea)

        linea = "                <SouthAzimuth>false</SouthAzimuth>"
        PrintLine(ficheronu, linea)
        linea = "                <GridOrientation>IncreasingNorthEast</GridOrientation>"
        PrintLine(ficheronu, linea)
        linea = "                <ApplySeaLevelCorrection>false</ApplySeaLevelCorrection>"
        PrintLine(ficheronu, linea)

        linea = "            </Projection>"
        PrintLine(ficheronu, linea)
        linea = "            <LocalSite>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>Grid</Type>"
        PrintLine(ficheronu, linea)
        linea = "                <ProjectLocationLatitude/>"
        PrintLine(ficheronu, linea)
        linea = "                <ProjectLocationLongitude/>"
        PrintLine(ficheronu, linea)
        linea = "                <ProjectLocationHeight/>"
        PrintLine(ficheronu, linea)
        linea = "            </LocalSite>"
        PrintLine(ficheronu, linea)
        linea = "            <Datum>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>NoDatum</Type>"
        PrintLine(ficheronu, linea)
        linea = "            </Datum>"
        PrintLine(ficheronu, linea)
        linea = "            <HorizontalAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>NoAdjustment</Type>"
        PrintLine(ficheronu, linea)
        linea = "            </HorizontalAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "            <VerticalAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "                <Type>NoAdjustment</Type>"
        PrintLine(ficheronu, linea)
        linea = "            </VerticalAdjustment>"
        PrintLine(ficheronu, linea)
        ' The combined scale factor is 1 with an empty location, consistent with the scale of 1
        ' declared in the projection.
        linea = "            <CombinedScaleFactor>"
        PrintLine(ficheronu, linea)
        linea = "                <Location>"
        PrintLine(ficheronu, linea)
        linea = "                    <Latitude/>"
        PrintLine(ficheronu, linea)
        linea = "                    <Longitude/>"
        PrintLine(ficheronu, linea)
        linea = "                    <Height/>"
        PrintLine(ficheronu, linea)
        linea = "                </Location>"
        PrintLine(ficheronu, linea)
        linea = "                <Scale>1</Scale>"
        PrintLine(ficheronu, linea)
        linea = "            </CombinedScaleFactor>"
        PrintLine(ficheronu, linea)
        linea = "        </CoordinateSystem>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' The neighbourhood adjustment settings repeat those written in the header's
        ' CorrectionsRecord.
        linea = "        <JobSettings>"
        PrintLine(ficheronu, linea)
        linea = "            <NeighbourhoodAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "                <Applied>false</Applied>"
        PrintLine(ficheronu, linea)
        linea = "                <WeightExponent>0.5</WeightExponent>"
        PrintLine(ficheronu, linea)
        linea = "            </NeighbourhoodAdjustment>"
        PrintLine(ficheronu, linea)
        linea = "        </JobSettings>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        linea = "        <AssociatedFiles>"
        PrintLine(ficheronu, linea)
        linea = "            <LinkedFiles/>"
        PrintLine(ficheronu, linea)
        linea = "            <ActiveMapFiles>"
        PrintLine(ficheronu, linea)
        ' The only active map file entry is the fixed text "--" with Selectable set to false.
        linea = "                <File Selectable=" & Chr(34) & "false" & Chr(34) & ">--</File>"
        PrintLine(ficheronu, linea)
        linea = "            </ActiveMapFiles>"
        PrintLine(ficheronu, linea)
        linea = "        </AssociatedFiles>"
        PrintLine(ficheronu, linea)
        linea = ""
        PrintLine(ficheronu, linea)
        ' Same fixed zone name and offset as the header's TimeZoneRecord.
        linea = "        <TimeZone>"
        PrintLine(ficheronu, linea)
        linea = "            <ZoneName>Hora de verano romance</ZoneName>"
        PrintLine(ficheronu, linea)
        linea = "            <HoursToUTC>-2</HoursToUTC>"
        PrintLine(ficheronu, linea)
        linea = "        </TimeZone>"
        PrintLine(ficheronu, linea)
        linea = "    </Environment>"
        PrintLine(ficheronu, linea)
        ' Every element opened in this routine is closed at this point, so this is the last line
        ' written before the file is closed.
        linea = "</JOBFile>"
        PrintLine(ficheronu, linea)

        ' Output written with PrintLine is only guaranteed to be on disk once the file number is
        ' closed here. Closing also frees the number for later FreeFile calls. PrintLine writes the
        ' system's ANSI code page, so the file is then rewritten in the UTF-8 its header declares.
        FileClose(ficheronu)
        ' Reading with Encoding.Default uses the same code page PrintLine wrote, so the characters
        ' come back unchanged before being re-encoded; UTF8Encoding(False) writes no byte order
        ' mark, so the file starts directly with the XML declaration. Any I/O exception from this
        ' step is not caught in this method.
        System.IO.File.WriteAllText(nomgentot, System.IO.File.ReadAllText(nomgentot, System.Text.Encoding.Default), New System.Text.UTF8Encoding(False))

        ' mensaje is reached only after the file on disk has been closed and rewritten, so the
        ' export is complete before the message appears.
        mensaje(frase41, "A", frase31, respuesta)


        ' The bar stays at the final point count while the message is shown and is cleared only
        ' afterwards.
        progresopun.Value = 0

    End Sub

End Class
