' Writes a full text report of a set of total-station observations to a file channel the caller
' has already opened. Readings are grouped when they share the same station, base point, reference
' and prism height. For each group the readings tagged F1 are averaged as the direct circle and
' the rest as the inverse circle. The two faces are then combined into one distance, horizontal
' angle and zenith angle on a 400-unit circle, and the group is flagged when the face differences
' exceed the given tolerances. Groups are taken from the front of Lista until it is empty, so the
' caller's collection is consumed, and the channel is closed at the end.
Partial Public Class FormDatosCDCI
    Inherits Form

    ''' <summary>
    ''' Lista is a reference to the caller's Collection, so every Remove here empties the caller's
    ''' list. Tolerances are given in thousandths (ToleranciaDg) or ten-thousandths (ToleranciaHz,
    ''' ToleranciaV) of the reading units. The method closes CanalSalida before returning.
    ''' </summary>
    Public Sub GenerarSalidaCompleta(CanalSalida As Integer, ByVal Lista As Collection, ByVal ListaEstF As Collection, ByVal ToleranciaDg As Double, ByVal ToleranciaHz As Double, ByVal ToleranciaV As Double)
        Dim i, j, NCI, NCD As Integer
        Dim Base, Ref, Obs As String
        Dim FE, Refe, Prisma, KP, HZCD, HZCI, AcTecl As String
        Dim NumObs, BaseEst, AltInst, FEscala, Referencia, Prism, KPrism, HzEstCD, HzEstCI, Acimtec As String
        Dim Grados, Vcd, Vci, Codigo, ErrorDis, ErrorH, ErrorV As String
        Dim BasePto, HZC, Vc As String
        Dim DG1, HZ1, V1, DG2, HZ2, V2, DGT, HZT, VT As String
        Dim c1, c2 As Boolean
        Dim Error_Tolerancia As String
        ' Working buffer that holds one group at a time. Face-one readings sit at positions 1 to
        ' NCD-1 and the other readings follow them.
        Dim Lista1 As New Collection
        Dim DHz1D, DHz1I, DHz2D, DHz2I, DV1D, DV1I, DV2D, DDg1, DDg2 As Double
        Dim Punto As ACU_Pto
        Punto = New ACU_Pto
        ' Each pass seeds a group with the first remaining observation, moves every matching
        ' observation into Lista1, and reports that group.
        While Lista.Count > 0
            Lista1.Add(Lista(1))
            Lista.Remove(1)
            'Buscar estacion de inicio
            For i = 1 To ListaEst.Count
                ' Finds the station whose NObs matches the seed; j indexes that station in the
                ' station lists for the rest of the pass.
                If ListaEstF(i).NObs = Lista1(1).NObs Then
                    j = i
                    Exit For
                End If
            Next
            i = 1
            c1 = False
            c2 = False
            ' NCD is always one past the last face-one slot in Lista1. A seed tagged F1 already
            ' fills slot 1, so NCD starts at 2.
            If Lista1(1).TipoObservacion = "F1" Then
                NCD = 2
            Else
                NCD = 1
            End If
            ' i only advances when nothing is removed, because Remove(i) shifts the next item into
            ' position i.
            While ((Lista.Count >= i))
                If ((ListaEstF(j).NObs = Lista(i).NObs) And (Lista(i).BasePto = Lista1(1).BasePto) And (Lista(i).Referencia = Lista1(1).Referencia) And (Lista(i).AltMira = Lista1(1).AltMira)) Then

                    If Lista(i).TipoObservacion = "F1" Then
                        ' The fourth argument of Collection.Add is After, so each new F1 reading
                        ' is placed right after the existing face-one block. For example, with NCD
                        ' = 3 it lands at position 3, ahead of any non-F1 readings already
                        ' appended.
                        Lista1.Add(Lista(i), , , NCD - 1)
                        Lista.Remove(i)
                        NCD = NCD + 1
                    Else
                        ' Readings that are not F1 go at the end, after the face-one block.
                        Lista1.Add(Lista(i))
                        Lista.Remove(i)
                    End If
                Else
                    ' Readings from another station, point, reference or prism height stay in
                    ' Lista for a later pass.
                    i = i + 1
                End If
            End While
            DDg1 = 0.0# : DHz1D = 0.0# : DV1D = 0.0#
            DDg2 = 0.0# : DHz1I = 0.0# : DV1I = 0.0#
            DHz2D = 0.0# : DHz2I = 0.0# : DV2D = 0.0#
            'recalculo de las lecturas individuales
            For i = 1 To NCD - 1
                c1 = True
                ' Readings above 399 are shifted down by 400 so that values on either side of zero
                ' average correctly. For example, 399.9990 and 0.0010 become -0.0010 and 0.0010,
                ' which average to 0 instead of 200.
                If Val(Lista1(i).AngHz) > 399 Then DHz1D = DHz1D + (Val(Lista1(i).AngHz) - 400) Else DHz1D = DHz1D + Val(Lista1(i).AngHz)
                DV1D = DV1D + Val(Lista1(i).AngV)
                DDg1 = DDg1 + Val(Lista1(i).DG)
            Next
            ' Face-two readings occupy NCD through the end of Lista1. c2 becomes True only if at
            ' least one exists.
            For i = NCD To Lista1.Count
                c2 = True
                If Val(Lista1(i).AngHz) > 399 Then DHz1I = DHz1I + (Val(Lista1(i).AngHz) - 400) Else DHz1I = DHz1I + Val(Lista1(i).AngHz)
                DV1I = DV1I + Val(Lista1(i).AngV)
                DDg2 = DDg2 + Val(Lista1(i).DG)
            Next
            'media de los valores circulo izquierdo y derecho
            If NCD - 1 > 0 Then
                DHz1D = DHz1D / (NCD - 1)
                DV1D = DV1D / (NCD - 1)
                DDg1 = DDg1 / (NCD - 1)
                If DHz1D < 0 Then DHz1D = DHz1D + 400
            End If

            ' NCI counts the face-two readings. Each average divides only when its count is above
            ' zero, which keeps an empty face from causing a division by zero.
            NCI = Lista1.Count - (NCD - 1)
            If NCI > 0 Then
                DHz1I = DHz1I / NCI
                DV1I = DV1I / NCI
                DDg2 = DDg2 / NCI
                ' A negative mean left by the 400 shift is wrapped back into the 0–400 range.
                If DHz1I < 0 Then DHz1I = DHz1I + 400
            End If

            'distancia promedio de ambos circulos
            DHz2D = (DDg1 + DDg2) / 2
            'cenital promedio circulo directo
            DV2D = DV1D + ((400 - (DV1D + DV1I)) / 2)
            'acimut promedio circulo inverso
            DHz2I = DHz1D + 200 - DHz1I
            ' DHz2D holds the mean of the two face distances. DV2D corrects the face-one zenith by
            ' half the amount the two faces miss 400: with 100.0020 and 299.9960 it gives
            ' 100.0030. For Hz, the difference D1 + 200 - D2 is halved and removed from D1: with
            ' 50.0010 and 250.0030 the difference is -0.0020 and the result is 50.0020. With
            ' 250.0000 and 50.0020 the difference is 399.9980, so 400 is removed first, giving
            ' 250.0010.
            If DHz2I > 200 Then
                DHz2I = DHz1D - ((DHz2I - 400) / 2)
            Else
                DHz2I = DHz1D - (DHz2I / 2)
            End If
            ' Keeps the combined horizontal angle within 0–400.
            If DHz2I > 400 Then DHz2I = DHz2I - 400
            If DHz2I < 0 Then DHz2I = 400 + DHz2I

            ' Collects a space-separated tag for each check that fails, for example " Hz V", and
            ' prints it on the combined-average line.
            Error_Tolerancia = ""
            ' The distance tolerance is scaled by 1/1000. With ToleranciaDg = 5, the two face
            ' means may differ by at most 0.005.
            If Math.Abs(DDg1 - DDg2) > (ToleranciaDg / 1000) Then Error_Tolerancia = Error_Tolerancia & " Dg"
            ' The two faces should differ by 200 on the horizontal circle. With ToleranciaHz = 20,
            ' a difference of 200.0030 fails because it is 0.0030 off and the limit is 0.0020.
            If Math.Abs(Math.Abs(DHz1D - DHz1I) - 200) > (ToleranciaHz / 10000) Then Error_Tolerancia = Error_Tolerancia & " Hz"
            ' The two face zeniths should add up to 400. Here too the tolerance is scaled by
            ' 1/10000.
            If Math.Abs(DV1D + DV1I - 400) > (ToleranciaV / 10000) Then Error_Tolerancia = Error_Tolerancia & " V"
            ' Face comparisons only make sense when both faces were observed, so single-face
            ' groups are never flagged.
            If c1 = False Or c2 = False Then Error_Tolerancia = ""

            'Salida de datos en fichero
            If c1 Or c2 Then
                ' Builds the column captions for the station header. Each caption goes through
                ' espaciar with a column width so the later value rows line up under it.
                Obs = "Obs" : espaciar(Obs, 3)
                Base = "Base" : espaciar(Base, 16)
                Ref = "Inst" : espaciar(Ref, 5)
                FE = "F.Escala" : espaciar(FE, 16)
                Refe = "Ref." : espaciar(Refe, 16)
                Prisma = "Prisma" : espaciar(Prisma, 6)
                KP = "K.Prism" : espaciar(KP, 7)
                HZCD = "HZCD" : espaciar(HZCD, 8)
                HZCI = "HZCI" : espaciar(HZCI, 5)
                AcTecl = "AcTecl." : espaciar(AcTecl, 8)
                PrintLine(CanalSalida, "  " & Obs & "  " & Base & "  " & Ref & "  " & FE & "  " & Refe & "  " & Prisma & "  " & KP & "     " & HZCD & "  " & HZCI & "   " & AcTecl)
                PrintLine(CanalSalida, "  ---------------------------------------------------------------------------------------------------------------")
                ' Station row for the group, built from index j found when the group was seeded.
                NumObs = ListaEstF(j).NObs : espaciar(NumObs, 3)
                BaseEst = ListaEstF(j).BaseEst : espaciar(BaseEst, 16)
                AltInst = Format(ListaEst(j).AlturaInst, "0.000") : espaciar(AltInst, 5, "a", "p")
                FEscala = Format(ListaEst(j).FactorEscala, "0.00000000000000") : espaciar(FEscala, 16, "a", "p")
                Referencia = ListaEst(j).Referencia : espaciar(Referencia, 16)
                Prism = Format(ListaEst(j).AltMira, "0.000") : espaciar(Prism, 5, "a", "p")
                KPrism = Format(ListaEst(j).KPrisma, "0.000") : espaciar(KPrism, 7, "a", "p")
                HzEstCD = Format(ListaEst(j).HZAngCD, "0.0000") : espaciar(HzEstCD, 8, "a", "p")
                HzEstCI = Format(ListaEst(j).HZAngCI, "0.0000") : espaciar(HzEstCI, 8, "a", "p")
                Acimtec = Format(ListaEst(j).AcimutTeclado, "0.0000") : espaciar(Acimtec, 8, "a", "p")
                PrintLine(CanalSalida, "  " & NumObs & "  " & BaseEst & "  " & AltInst & "  " & FEscala & "  " & Referencia & "  " & Prism & "  " & KPrism & "  " & HzEstCD & "  " & HzEstCI & "  " & Acimtec)
                PrintLine(CanalSalida, " ")
                PrintLine(CanalSalida, " ")
                ' Captions for the observation table. Obs, Base, Refe, Prisma, HZCD and HZCI are
                ' reused from the station header.
                Grados = "DG" : espaciar(Grados, 4)
                Vcd = "VCD" : espaciar(Vcd, 9)
                Vci = "VCI" : espaciar(Vci, 7)
                Codigo = "Codigo" : espaciar(Codigo, 16)
                ErrorDis = "E.Dis" : espaciar(ErrorDis, 5)
                ErrorH = "E.Hz" : espaciar(ErrorH, 6)
                ErrorV = "E.V" : espaciar(ErrorV, 6)
                ' An extra "Error Tol." caption is added only when a tolerance check failed.
                If Error_Tolerancia = "" Then
                    PrintLine(CanalSalida, "  " & Obs & "  " & Base & "  " & Refe & "  " & Prisma & "      " & Grados & "      " & HZCD & "   " & HZCI & "      " & Vcd & "  " & Vci & "  " & Codigo & "  " & ErrorDis & "   " & ErrorH & "   " & ErrorV)
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                Else
                    PrintLine(CanalSalida, "  " & Obs & "  " & Base & "  " & Refe & "  " & Prisma & "      " & Grados & "      " & HZCD & "   " & HZCI & "      " & Vcd & "  " & Vci & "  " & Codigo & "  " & ErrorDis & "   " & ErrorH & "   " & ErrorV & "  Error Tol.")
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                End If
            End If

            ' Direct-circle rows. The horizontal value goes in the HZCD column and the zenith in
            ' the VCD column, with Space(9) filling the inverse columns.
            If c1 Then
                'Salida de datos C1
                i = 1
                For i = 1 To NCD - 1
                    NumObs = Lista1(i).NObs : espaciar(NumObs, 3)
                    BasePto = Lista1(i).BasePto : espaciar(BasePto, 16)
                    Referencia = Lista1(i).Referencia : espaciar(Referencia, 16)
                    Prism = Format(Lista1(i).AltMira, "0.000") : espaciar(Prism, 5, "a", "p")
                    Grados = Format(Lista1(i).DG, "0.0000") : espaciar(Grados, 10, "a", "p")
                    HZC = Format(Lista1(i).AngHz, "0.0000") : espaciar(HZC, 9, "a", "p")
                    Vc = Format(Lista1(i).AngV, "0.0000") : espaciar(Vc, 9, "a", "p")
                    Codigo = Lista1(i).Codigo : espaciar(Codigo, 16)
                    ErrorDis = Format(Lista1(i).ErrorDist, "0.0000") : espaciar(ErrorDis, 6, "a", "p")
                    ErrorH = Lista1(i).ErrorHz : ErrorH = Format(Lista1(i).ErrorHz, "0.0000") : espaciar(ErrorH, 7, "a", "p")
                    ErrorV = Format(Lista1(i).ErrorV, "0.0000") : espaciar(ErrorV, 7, "a", "p")
                    ' The two Space(9) fields hold the empty HZCI and VCI columns, so face-one
                    ' values stay under the direct-circle captions.
                    PrintLine(CanalSalida, "  " & NumObs & "  " & BasePto & "  " & Referencia & "  " & Prism & "  " & Grados & "  " & HZC & "  " & Space(9) & "  " & Vc & "  " & Space(9) & "  " & Codigo & "  " & ErrorDis & "  " & ErrorH & "  " & ErrorV)
                Next i
                If Error_Tolerancia = "" Then
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                Else
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                End If
                'Salidas promedio C1
                BasePto = Lista1(1).BasePto : espaciar(BasePto, 16)
                Referencia = Lista1(1).Referencia : espaciar(Referencia, 16)
                Prism = Format(Lista1(1).AltMira, "0.000") : espaciar(Prism, 5, "a", "p")
                DG1 = Format(DDg1, "0.0000") : espaciar(DG1, 10, "a", "p")
                HZ1 = Format(DHz1D, "0.0000") : espaciar(HZ1, 9, "a", "p")
                V1 = Format(DV1D, "0.0000") : espaciar(V1, 9, "a", "p")
                ' The average row takes its point, reference and prism height from Lista1(1);
                ' every member of the group shares these values.
                PrintLine(CanalSalida, "       " & BasePto & "  " & Referencia & "  " & Prism & "  " & DG1 & "  " & HZ1 & "  " & Space(9) & "  " & V1 & "  " & Space(9) & "                    PROMEDIO CIRCULO DIRECTO")
                If Error_Tolerancia = "" Then
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                Else
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                End If
            End If

            ' Inverse-circle rows mirror the direct ones. Space(9) now fills the HZCD and VCD
            ' columns, so values fall under HZCI and VCI.
            If c2 Then
                'Salida de datos C2
                For i = NCD To Lista1.Count
                    NumObs = Lista1(i).NObs : espaciar(NumObs, 3)
                    BasePto = Lista1(i).BasePto : espaciar(BasePto, 16)
                    Referencia = Lista1(i).Referencia : espaciar(Referencia, 16)
                    Prism = Format(Lista1(i).AltMira, "0.000") : espaciar(Prism, 5, "a", "p")
                    Grados = Format(Lista1(i).DG, "0.0000") : espaciar(Grados, 10, "a", "p")
                    HZC = Format(Lista1(i).AngHz, "0.0000") : espaciar(HZC, 9, "a", "p")
                    Vc = Format(Lista1(i).AngV, "0.0000") : espaciar(Vc, 9, "a", "p")
                    Codigo = Lista1(i).Codigo : espaciar(Codigo, 16)
                    ErrorDis = Format(Lista1(i).ErrorDist, "0.0000") : espaciar(ErrorDis, 6, "a", "p")
                    ErrorH = Lista1(i).ErrorHz : ErrorH = Format(Lista1(i).ErrorHz, "0.0000") : espaciar(ErrorH, 7, "a", "p")
                    ErrorV = Format(Lista1(i).ErrorV, "0.0000") : espaciar(ErrorV, 7, "a", "p")
                    PrintLine(CanalSalida, "  " & NumObs & "  " & BasePto & "  " & Referencia & "  " & Prism & "  " & Grados & "  " & Space(9) & "  " & HZC & "  " & Space(9) & "  " & Vc & "  " & Codigo & "  " & ErrorDis & "  " & ErrorH & "  " & ErrorV)
                Next i
                If Error_Tolerancia = "" Then
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                Else
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                End If
                'Salidas promedio C2
                BasePto = Lista1(1).BasePto : espaciar(BasePto, 16)
                Referencia = Lista1(1).Referencia : espaciar(Referencia, 16)
                Prism = Format(Lista1(1).AltMira, "0.000") : espaciar(Prism, 5, "a", "p")
                DG2 = Format(DDg2, "0.0000") : espaciar(DG2, 10, "a", "p")
                HZ2 = Format(DHz1I, "0.0000") : espaciar(HZ2, 9, "a", "p")
                V2 = Format(DV1I, "0.0000") : espaciar(V2, 9, "a", "p")
                ' The face-two averages are printed in the inverse columns of the same layout.
                PrintLine(CanalSalida, "       " & BasePto & "  " & Referencia & "  " & Prism & "  " & DG2 & "  " & Space(9) & "  " & HZ2 & "  " & Space(9) & "  " & V2 & "                    PROMEDIO CIRCULO INVERSO")
                If Error_Tolerancia = "" Then
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                Else
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                End If
            End If
            ' The combined row needs both faces, because its values come from the direct and
            ' inverse means together.
            If c1 And c2 Then
                'Salidas promedio C1/C2
                BasePto = Lista1(1).BasePto : espaciar(BasePto, 16)
                Referencia = Lista1(1).Referencia : espaciar(Referencia, 16)
                Prism = Format(Lista1(1).AltMira, "0.000") : espaciar(Prism, 5, "a", "p")
                ' DHz2D holds the combined distance, not an angle, which is why it goes in the DG
                ' column.
                DGT = Format(DHz2D, "0.0000") : espaciar(DGT, 10, "a", "p")
                HZT = Format(DHz2I, "0.0000") : espaciar(HZT, 9, "a", "p")
                VT = Format(DV2D, "0.0000") : espaciar(VT, 9, "a", "p")
                DG2 = Format(DDg2, "0.0000") : espaciar(DG2, 10, "a", "p")
                HZ2 = Format(DHz1I, "0.0000") : espaciar(HZ2, 9, "a", "p")
                V2 = Format(DV1I, "0.0000") : espaciar(V2, 9, "a", "p")
                ' Any failed-check tags are appended at the end of this line.
                PrintLine(CanalSalida, "       " & BasePto & "  " & Referencia & "  " & Prism & "  " & DGT & "  " & HZT & "  " & Space(9) & "  " & VT & "  " & Space(9) & "                    PROMEDIO TOTAL C1/C2      " & Error_Tolerancia)
                If Error_Tolerancia = "" Then
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                Else
                    PrintLine(CanalSalida, "  --------------------------------------------------------------------------------------------------------------------------------------------------")
                End If
            End If

            ' Blank lines separate one group's block from the next.
            If c1 Or c2 Then
                PrintLine(CanalSalida, " ")
                PrintLine(CanalSalida, " ")
                PrintLine(CanalSalida, " ")
                PrintLine(CanalSalida, " ")
                PrintLine(CanalSalida, " ")
                PrintLine(CanalSalida, " ")
            End If

            ' Lista1 must be emptied so the next pass starts with its seed at position 1 and
            ' face-one slots that begin counting again from NCD.
            While Not Lista1.Count <= 0
                Lista1.Remove(1)
            End While
        End While

        ' Runs once after all groups are written, before the channel is closed.
        mensaje(frase5, "A", frase0, respuesta)
        ' Closing here means the caller must not write to CanalSalida after this method returns.
        FileClose(CanalSalida)
    End Sub


End Class
