' Reads fixed-column observation records into station and point collections, sorts and averages
' the point readings, and writes them in two text layouts. procesar77 reuses or registers an
' instrument setup and sets ObservacionActual, which procesarPto then stamps on each point it
' parses, so a setup record must be handled before its points. procesarPto keeps Lista ordered by
' observation number, base, reference and reading type. GeneraListaMedia relies on that order to
' find runs of repeated readings and hand each run to CalculaMedia. GeneraFormatoTopcal and
' GeneraFormatoMDT print the averaged points and look up station heights in ListaEst by each
' point's NObs.
Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports hasp_net_windows
Imports System.Data.OleDb

Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Completes the setup with the target height, prism constant and prism offset read from the
    ''' record, then either reuses a matching entry of ListaEst or appends the setup as a new one;
    ''' either way ObservacionActual ends up as the observation number that later points will carry.
    ''' </summary>
    Private Sub procesar77(ByRef Lista As Collection, ByRef linea As String, ByRef numfichACU As Integer)

        'Se crea el numero de estacion

        EstacionACU = New ACU_Estacion()
        Dim c As Integer

        ' Base, heights, scale, reference and angles come from the last element of the list passed
        ' in, so that list must hold at least one entry.
        c = Lista.Count
        EstacionACU.BaseEst = Lista(c).BaseEst
        EstacionACU.AlturaInst = Lista(c).AlturaInst
        EstacionACU.FactorEscala = Lista(c).FactorEscala
        EstacionACU.Referencia = Lista(c).Referencia
        EstacionACU.Acimutteclado = Lista(c).AcimutTeclado
        EstacionACU.HZAngCD = Lista(c).HZAngCD
        EstacionACU.HZAngCI = Lista(c).HZAngCI
        ' Each value is a 16-character field starting at column 5, 21 or 37; Val gives 0 for a
        ' blank or non-numeric field.
        EstacionACU.Altmira = Val(Trim(Mid(linea, 5, 16)))
        EstacionACU.KPrisma = Val(Trim(Mid(linea, 21, 16)))
        EstacionACU.OffsetPrisma = Val(Trim(Mid(linea, 37, 16)))

        ' Lista is ByRef, so the caller's variable now refers to ListaEst too, and the search and
        ' any Add below act on ListaEst.
        Lista = ListaEst


        Dim flag As Boolean
        Dim NumEstacion As Integer

        With Lista

            ' The first match ends the search and its position becomes NumEstacion, so an earlier
            ' duplicate takes precedence over a later one.
            For c = 1 To Lista.Count
                If Lista(c).BaseEst = EstacionACU.BaseEst And Lista(c).Referencia = EstacionACU.Referencia Then
                    ' Only these fields decide whether the setup matches an existing station.
                    ' AcimutTeclado and HZAngCI are not compared.
                    flag = (Lista(c).AlturaInst = EstacionACU.AlturaInst And Lista(c).FactorEscala = EstacionACU.FactorEscala And Lista(c).AltMira = EstacionACU.Altmira And Lista(c).HZAngCD = EstacionACU.HZAngCD And Lista(c).KPrisma = EstacionACU.KPrisma And Lista(c).OffsetPrisma = EstacionACU.OffsetPrisma)
                    If flag Then
                        NumEstacion = c
                        Exit For
                    End If
                End If
            Next c
            ' NumEstacion stays 0 when nothing matched; Observaciones then grows by one and
            ' becomes the new station's NObs. On a match, the list position itself serves as the
            ' observation number.
            Select Case NumEstacion
                Case 0
                    Observaciones = Observaciones + 1
                    ObservacionActual = Observaciones
                    EstacionACU.NObs = Observaciones
                    .Add(EstacionACU)
                Case Else
                    ObservacionActual = NumEstacion
            End Select
        End With

    End Sub

    Private Sub procesarPto(ByRef Lista As Collection, ByRef ListaOrigen As Collection, ByRef linea As String, ByRef ListaEstacion As Collection)

        Dim c As Integer
        Dim flag As Boolean

        Dim tipo As String
        ' Column 101 holds a one-character record type; records typed 6 to 9, ":", ">", "?" or "@"
        ' are skipped without creating a point.
        tipo = Mid(linea, 101, 1)

        flag = (tipo = "6" Or tipo = "7" Or tipo = "8" Or tipo = "9" Or tipo = ":" Or tipo = ">" Or tipo = "?" Or tipo = "@")
        If flag Then Exit Sub

        PuntoACU = New ACU_Pto()

        With PuntoACU
            .TipoObservacion = Mid(linea, 3, 2)
            .BasePto = Trim(Mid(linea, 5, 16))
            .Referencia = Trim(Mid(linea, 21, 16))
            .DG = Val(Trim(Mid(linea, 37, 16)))
            .AngV = Val(Trim(Mid(linea, 53, 16)))
            .AngHz = Val(Trim(Mid(linea, 69, 16)))
            .Codigo = Trim(Mid(linea, 85, 16))
            .ErrorDist = Val(Trim(Mid(linea, 102, 16)))
            .ErrorV = Val(Trim(Mid(linea, 118, 16)))
            .ErrorHZ = Val(Trim(Mid(linea, 134, 16)))
            .NObs = ObservacionActual
            ' ObsIni is True for the first point of a new setup, found by comparing with the last
            ' element of Lista, and also when Lista is empty.
            If Lista.Count > 0 Then
                If Lista(Lista.Count).NObs <> .NObs Then
                    .ObsIni = True
                Else
                    .ObsIni = False
                End If
            Else
                .ObsIni = True
            End If
        End With

        'asignamos la altura de la mira 
        Dim num As String
        num = ListaEstacion(ObservacionActual).AltMira
        PuntoACU.AltMira = num

        ' When aplicaconstprisma is set, the station's KPrisma divided by 1000 is added to DG; for
        ' example, KPrisma 30 turns DG 125.4 into 125.43.
        If aplicaconstprisma Then PuntoACU.DG = PuntoACU.DG + ((ListaEstacion(ObservacionActual).KPrisma / 1000))

        ' ListaOrigen keeps points in reading order, while Lista below keeps them sorted.
        ListaOrigen.Add(PuntoACU)

        PtoNuevo = New ACU_Pto()

        With PtoNuevo
            PtoNuevo = PuntoACU
        End With

        If Lista.Count = 0 Then
            Lista.Add(PtoNuevo)
            Exit Sub
        End If

        ' Walks Lista from the end and inserts after the first element that sorts at or below the
        ' new point. NObs is compared numerically, then BasePto, Referencia and TipoObservacion as
        ' strings, and a tie goes after the existing entry. With NObs 1, 1, 2 and a new NObs 1
        ' point whose BasePto is greater than the one at position 2, position 3 is passed over and
        ' the point goes after position 2.
        For c = Lista.Count To 1 Step -1

            If Val(PtoNuevo.NObs) > Val(Lista(c).NObs) Then
                Lista.Add(PtoNuevo, , , c)
                Exit Sub
            Else

                If Val(PtoNuevo.NObs) = Val(Lista(c).NObs) Then

                    If PtoNuevo.BasePto > Lista(c).BasePto Then
                        Lista.Add(PtoNuevo, , , c)
                        Exit Sub
                    Else

                        If Lista(c).BasePto = PtoNuevo.BasePto Then

                            If PtoNuevo.Referencia > Lista(c).Referencia Then
                                Lista.Add(PtoNuevo, , , c)
                                Exit Sub
                            Else

                                If PtoNuevo.Referencia = Lista(c).Referencia Then

                                    If PtoNuevo.TipoObservacion >= Lista(c).TipoObservacion Then
                                        Lista.Add(PtoNuevo, , , c)
                                        Exit Sub
                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        Next

        ' If nothing sorts below the new point, the loop leaves c at 0; it is reset to 1 so the
        ' point is added before the first element.
        If c = 0 Then c = 1
        Lista.Add(PtoNuevo, , c)

    End Sub

    Private Sub GeneraListaMedia(ByRef ListaIni As Collection, ByVal ListaMedia As Collection)

        Dim ListaF1, ListaF2 As Collection
        ListaF1 = New Collection
        ListaF2 = New Collection
        Dim base As String
        ' The first element seeds the group key, so ListaIni must not be empty. ListaMedia is a
        ' Collection, so ByVal passes only its reference and changes made through it reach the
        ' caller.
        base = ListaIni(1).BasePto
        Dim ref As String
        ref = ListaIni(1).Referencia
        Dim obs As Double
        obs = Val(ListaIni(1).NObs)
        Dim flag As Boolean

        ' Groups are runs of consecutive equal NObs, BasePto and Referencia, so ListaIni must
        ' already be sorted for repeated readings to be averaged together.
        For c As Integer = 1 To ListaIni.Count

            flag = (base = ListaIni(c).BasePto And ref = ListaIni(c).Referencia And obs = Val(ListaIni(c).NObs))

            If flag Then

                ' Within a group, readings typed "F1" and readings of any other type are averaged
                ' separately, so one group can yield two averaged entries.
                flag = (ListaIni(c).TipoObservacion = "F1")

                If flag Then
                    ListaF1.Add(ListaIni(c))
                Else
                    ListaF2.Add(ListaIni(c))
                End If

            Else

                ' A key change closes the group: each non-empty list goes to CalculaMedia, both
                ' lists are emptied, and the current reading starts the next group.
                flag = (ListaF1.Count <> 0)
                If flag Then
                    CalculaMedia(ListaMedia, ListaF1)
                End If

                flag = (ListaF2.Count <> 0)
                If flag Then
                    CalculaMedia(ListaMedia, ListaF2)
                End If

                BorrarLista(ListaF1)
                BorrarLista(ListaF2)

                flag = (ListaIni(c).TipoObservacion = "F1")

                If flag Then
                    ListaF1.Add(ListaIni(c))
                Else
                    ListaF2.Add(ListaIni(c))
                End If

                base = ListaIni(c).BasePto
                ref = ListaIni(c).Referencia
                obs = Val(ListaIni(c).NObs)

            End If

        Next

        ' The last group has no following key change, so it is flushed here after the loop.
        flag = (ListaF1.Count <> 0)
        If flag Then
            CalculaMedia(ListaMedia, ListaF1)
        End If

        flag = (ListaF2.Count <> 0)
        If flag Then
            CalculaMedia(ListaMedia, ListaF2)
        End If

    End Sub

    Private Sub GeneraFormatoTopcal(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, ByVal ListaMedia As Collection)

        Dim linea, bpto, altinst, altmira, dg, angHz, angV, ref, codigo As String

        For c As Integer = 1 To ListaMedia.Count

            bpto = ListaMedia(c).BasePto
            espaciar(bpto, 16, "d", " ")
            ref = ListaMedia(c).Referencia
            espaciar(ref, 16, "d", " ")
            codigo = ListaMedia(c).Codigo
            espaciar(codigo, 16, "a", " ")
            ' NObs is used as the index into ListaEst for target and instrument heights, so it
            ' must equal the station's position there.
            altmira = Format(ListaEst(Val(ListaMedia(c).NObs)).AltMira, "0.000")
            espaciar(altmira, 5, "a", "p")
            dg = Format(ListaMedia(c).DG, "###0.0000")
            espaciar(dg, 9, "a", "p")
            angHz = Format(ListaMedia(c).AngHz, "##0.0000")
            espaciar(angHz, 8, "a", "p")
            angV = Format(ListaMedia(c).AngV, "##0.0000")
            espaciar(angV, 8, "a", "p")
            altinst = Format(ListaEst(Val(ListaMedia(c).NObs)).AlturaInst, "0.000")
            espaciar(altinst, 5, "a", "p")

            'Escribe la línea de la observación
            linea = bpto & "  " & ref & "  " & angHz & "  " & angV & "  " & dg & "  " & altmira & "  " & altinst & "  " & codigo
            ' Fields go out as base, reference, horizontal angle, vertical angle, DG, target
            ' height, instrument height and code, separated by two spaces.
            PrintLine(CanalSalida, linea)

        Next

        mensaje(frase5, "A", frase0, respuesta)


    End Sub

    Private Sub GeneraFormatoMDT(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, ByVal ListaMedia As Collection)

        Dim linea, bpto, altinst, altmira, dr, angHz, angV, ref, codigo As String

        linea = "# Versión: 2"
        PrintLine(CanalSalida, linea)
        ' Names the first station's base with the fixed values 1000.000, 1000.000, 100.000 and
        ' 1.00000000, so ListaEst must not be empty.
        linea = "B F " & Trim(ListaEst(1).BaseEst) & " 1000.000 1000.000 100.000 1.00000000 "
        PrintLine(CanalSalida, linea)

        linea = " "
        PrintLine(CanalSalida, linea)

        Dim ObsActual As Integer = 0

        For c As Integer = 1 To ListaMedia.Count

            ' ObsActual steps up by one rather than jumping to NObs, so the "S" lines match the
            ' points only when ListaMedia runs through NObs 1, 2, 3 in order without gaps.
            If ObsActual <> Val(ListaMedia(c).NObs) Then
                ObsActual = ObsActual + 1
                bpto = Trim(ListaEst(ObsActual).BaseEst)
                altinst = Format(ListaEst(ObsActual).AlturaInst, "0.000")
                espaciar(altinst, 5, "a", "p")
                linea = "S " & bpto & " " & altinst & " " & "0.0000"
                PrintLine(CanalSalida, linea)
            End If

            ref = Trim(ListaMedia(c).Referencia)
            angHz = Format(ListaMedia(c).AngHz, "0.0000")
            espaciar(angHz, 6, "a", "p")
            angV = Format(ListaMedia(c).AngV, "0.0000")
            espaciar(angV, 6, "a", "p")
            ' This layout writes DR rather than the DG used by the Topcal output, and it trims the
            ' reference instead of padding it.
            dr = Format(ListaMedia(c).DR, "0.0000")
            espaciar(dr, 6, "a", "p")
            altmira = Format(ListaEst(Val(ListaMedia(c).NObs)).AltMira, "0.000")
            espaciar(altmira, 5, "a", "p")
            codigo = ListaMedia(c).Codigo
            espaciar(codigo, 16, "a", " ")

            ' Each averaged point becomes an "E" line under the most recent "S" line, with
            ' single-space separators.
            linea = "E " & ref & " " & angHz & " " & angV & " " & dr & " " & altmira & " " & codigo
            PrintLine(CanalSalida, linea)

        Next

        mensaje(frase5, "A", frase0, respuesta)

    End Sub


End Class
