' Reads a plain-text alignment listing into a temporary random-access file of fixed-size records,
' works out element lengths and types there, and then copies every data record into alist as an
' elemento. The routine runs only when Checkplanta is ticked and nomplantatot is not blank.
' Parsing writes one record per accepted line, starting at record 4. A second pass sets each
' length as the next station minus the current one, and a third classifies straights, arcs and
' clothoids and gives each clothoid a radius taken from its neighbours. The passes must run in
' this order because each reads what the previous one wrote to intermedio.mpl.
Imports System.Math

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    'variables de salvado en fichero y lectura del fichero de la planta de MOLDES
    'lista de los datos de la planta a utilizar en el GA
    Private Sub entra_planta_MDT()

        Dim ppk, pradio, pparam, plongi, ptipo As Double

        Dim regdiskplanta As Modul_variables.regismedioplanta

        Dim valor, z0, punto, longitud, longitud_unidades As String, vector1, vector2, cosenos(), c, alfa As Double
        Dim i, i0, i1, i2, k As Integer, cadena, car, text1, text2 As String, cambiovar, j As Integer
        Dim plantbis As String
        Dim ccaar As Integer

        Dim ppx, ppy, plx, pparam1, pparam2, pradio1, pradio2, ppksig As Double
        Dim num, caracter, max_savepto As Integer
        Dim lox, loy, ux, uy, despgx, despgy, gxmax, gymax, gxmin, gymin As Double
        Dim Cx0, Cxmax, Cymax, Cx, Cy, Cz, cx1, cy1 As Double
        Dim cc1, cc0, cc1max, cc0max, ccincr, Cmaxpunto As Double
        Dim radio, Rfile, yy, xx, xxy(), yyy, delta, gx, gy As Double
        Dim cini As Integer
        Dim caso, nombredxf, nombreneu, nombreruta, nombredir As String
        Dim npuntossave, dirmaxtype, dirtotype As Integer
        Dim planba As ArrayList
        Dim dirtoplace() As Integer
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then

            '
            'se trata de una planta
            ' se añade la lectura de la planta

            Dim codini As Integer
            Dim codmpl As Integer

            Dim auxmedplat As Modul_variables.regismedioplanta
            Dim wplantamol As String
            Dim Linplant() As String
            ReDim Linplant(9)

            codini = FreeFile()
            FileOpen(codini, nomplantatot, OpenMode.Input)
            Try

            ' The record length comes from the size of the structure, so every FilePut and FileGet
            ' below moves one whole regismedioplanta.
            num = Len(auxmedplat)
            codmpl = FreeFile()
            FileOpen(codmpl, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , num)

            ' Record 1 gets ppk 9 with the other fields at their defaults. Data starts at record 4
            ' because max_savepto begins at 3 and is incremented before each write.
            auxmedplat.ppk = 9
            FilePut(codmpl, auxmedplat, 1)
            max_savepto = 3
            Dim totplantitam As Integer = 0

            z0 = ""
            Do Until EOF(codini)
                ' Clearing the nine slots stops a short line from inheriting tokens left over from
                ' the previous line.
                For i = 1 To 9
                    Linplant(i) = ""
                Next i
                plantbis = LineInput(codini)
                If Mid(plantbis, 1, 1) = "*" Then GoTo siguiente

                wplantamol = Trim(plantbis)
                If wplantamol = "" Then GoTo siguiente
                ' A line counts as data only if its first non-blank character has code 45 to 57,
                ' that is '-', '.', '/' or a digit. Headings and text lines jump to Siguiente.
                If Asc(Mid(wplantamol, 1, 1)) < 45 Or Asc(Mid(wplantamol, 1, 1)) > 57 Then GoTo siguiente
                'se selecciona la línea que aún no es punto final
                totplantitam = totplantitam + 1
                caracter = Len(plantbis)
                If caracter = 0 Then
                    Exit Do
                End If
                Dim min As Integer = 1
                Dim nc As Integer = 0
                cadena = ""
                ' Splits the line into tokens on spaces, commas and control characters, treating a
                ' run of separators as one; for example "100, 2.5  3" gives Linplant(1)="100",
                ' Linplant(2)="2.5" and Linplant(3)="3".
                Do
                    car = Mid(plantbis, min, 1)
                    ccaar = Asc(car)
                    If car = " " Or car = "," Or ccaar < 33 Then
                        min = min + 1
                    Else
                        nc = nc + 1
                        Do
                            car = Mid(plantbis, min, 1)
                            ccaar = Asc(car)
                            If car = " " Or car = "," Or ccaar < 33 Then
                                cadena = ""
                                ' Jumping to L10 skips the end-of-line test, but the outer loop
                                ' then sees the separator and advances min, so the next token
                                ' starts after it.
                                GoTo L10
                            End If
                            cadena = cadena + car
                            ' The slot is rewritten on every character, so it holds the token
                            ' built so far. Tokens after the ninth are still counted in nc but are
                            ' dropped.
                            If nc <= UBound(Linplant) Then Linplant(nc) = cadena
                            min = min + 1
                        Loop While min <= caracter
                    End If

                    If min > caracter Then
                        Exit Do
                    End If
L10:
                Loop

                longitud = ""
                ppx = 0
                ppy = 0
                plx = 0
                pradio = 0
                pparam = 0
                longitud_unidades = ""
                plongi = 0

                For i = 1 To 9
                    rutpunto(Linplant(i))
                Next i
                ' Columns are positional: station, X, Y, azimuth, clothoid parameter, radius. Val
                ' returns 0 for a missing or non-numeric token, so absent columns become zero.
                ppk = Val(Linplant(1))
                ppx = Val(Linplant(2))
                ppy = Val(Linplant(3))
                plx = Val(Linplant(4))
                pparam = Val(Linplant(5))
                pradio = Val(Linplant(6))
                max_savepto = max_savepto + 1
                auxmedplat.ppk = ppk
                auxmedplat.pxx = ppx
                auxmedplat.pyy = ppy
                auxmedplat.paz = plx
                auxmedplat.pradio = pradio
                auxmedplat.pparam = pparam
                ' plongi is still zero here; the next pass fills in lengths once the following
                ' station is known.
                auxmedplat.plongi = plongi

                '
                'añadido cambio para liberar la limitación de los 60.000 puntos
                FilePut(codmpl, auxmedplat, max_savepto)
                '
Siguiente:
            Loop
            '  ultima entrada en el fichero


            For i = 4 To max_savepto
                FileGet(codmpl, auxmedplat, i)
                ppk = auxmedplat.ppk
                ppx = auxmedplat.pxx
                ppy = auxmedplat.pyy
                plx = auxmedplat.paz
                pradio = auxmedplat.pradio
                pparam = auxmedplat.pparam
                ptipo = auxmedplat.ptipo

                ' Length is the next station minus this one; for example, stations 1200 and 1350
                ' give 150. The last record gets 0 because it has no successor.
                If i <> max_savepto Then
                    FileGet(codmpl, auxmedplat, i + 1)
                    ppksig = auxmedplat.ppk
                    plongi = ppksig - ppk
                End If
                If i = max_savepto Then plongi = 0
                FileGet(codmpl, auxmedplat, i)
                auxmedplat.plongi = plongi
                FilePut(codmpl, auxmedplat, i)
            Next i
            ' Classification needs both neighbours, so this loop stops one short of the last
            ' record, which keeps the ptipo it was stored with.
            For i = 4 To max_savepto - 1
                FileGet(codmpl, auxmedplat, i - 1)
                pradio1 = auxmedplat.pradio
                pparam1 = auxmedplat.pparam

                FileGet(codmpl, auxmedplat, i + 1)
                pradio2 = auxmedplat.pradio
                pparam2 = auxmedplat.pparam

                FileGet(codmpl, auxmedplat, i)
                pradio = auxmedplat.pradio
                pparam = auxmedplat.pparam

                plongi = auxmedplat.plongi
                ' The type depends on which of radius and parameter are non-zero; a non-zero
                ' parameter means clothoid whatever the radius.
                If pradio = 0 And pparam = 0 Then ptipo = 1 'recta
                If pradio <> 0 And pparam = 0 Then ptipo = 2 'arco
                If pparam <> 0 Then ptipo = 3 'clotoide

                ' A clothoid between a straight and an arc takes the following arc's radius, and
                ' one between an arc and a straight takes the preceding arc's radius, so the
                ' clothoid stores the radius at its curved end.
                If pparam1 = 0 And pradio1 = 0 And pparam <> 0 And pparam2 = 0 And pradio2 <> 0 Then pradio = pradio2

                If pparam1 = 0 And pradio1 <> 0 And pparam <> 0 And pparam2 = 0 And pradio2 = 0 Then pradio = pradio1

                ' For a clothoid between two arcs of the same sign, the smaller absolute radius is
                ' kept; for example, radii 300 and 500 give 300.
                If pparam <> 0 And pparam1 = 0 And pradio1 <> 0 And pparam2 = 0 And pradio2 <> 0 Then
                    'clotoi

                    If (pradio1 > 0 And pradio2 > 0) Or (pradio1 < 0 And pradio2 < 0) Then
                        'no incluye el caso de 0 que es recta ( in coveniente) pradio1<0.01 And pradio1>-0.01 tambien se excluyen
                        If Abs(pradio1) < Abs(pradio2) Then
                            pradio = pradio1
                        Else
                            pradio = pradio2
                        End If

                    End If
                    ' For arcs of opposite sign, the length is compared with A²/R for each side
                    ' within 0.01. For example, A=100 and R1=200 give 50, so a length of 50 picks
                    ' R1. If both match, the second test wins; if neither matches, the radius
                    ' stays as read.
                    If (pradio1 > 0 And pradio2 < 0) Or (pradio1 < 0 And pradio2 > 0) Then
                        lox = Abs(pparam ^ 2 / pradio1)
                        loy = Abs(pparam ^ 2 / pradio2)
                        If plongi > lox - 0.01 And plongi < lox + 0.01 Then
                            pradio = pradio1
                        End If
                        If plongi > loy - 0.01 And plongi < loy + 0.01 Then
                            pradio = pradio2
                        End If

                    End If


                End If
                ' A clothoid preceded by an arc and followed by another clothoid takes the arc's
                ' radius; the next line handles the mirrored case.
                If pparam1 = 0 And pradio1 <> 0 And pparam <> 0 And pparam2 <> 0 Then pradio = pradio1
                If pparam1 <> 0 And pparam <> 0 And pparam2 = 0 And pradio2 <> 0 Then pradio = pradio2

                ' Only type and radius are written back; the other fields keep their values from
                ' earlier passes.
                auxmedplat.ptipo = ptipo
                auxmedplat.pradio = pradio
                FilePut(codmpl, auxmedplat, i)
            Next i
            'transforma la matriz de la clase a elements por compatibilidad con formproyeccion
            If max_savepto > 4 Then
                toteje = 0
                For i = 4 To max_savepto
                    FileGet(codmpl, auxmedplat, i)
                    ppk = auxmedplat.ppk
                    ppx = auxmedplat.pxx
                    ppy = auxmedplat.pyy
                    plx = auxmedplat.paz
                    pradio = auxmedplat.pradio
                    pparam = auxmedplat.pparam
                    plongi = auxmedplat.plongi
                    ptipo = auxmedplat.ptipo
                    ' A zero length on a record that is not the last is recomputed from the
                    ' following station before copying.
                    If i <> max_savepto And plongi = 0 Then
                        'desplaza puntos arriba
                        FileGet(codmpl, auxmedplat, i + 1)
                        ppksig = auxmedplat.ppk
                        plongi = ppksig - ppk
                    End If

                    If i = max_savepto Then plongi = 0

                    ' toteje restarts at zero in this pass and counts the entries appended to
                    ' alist.
                    toteje = toteje + 1
                    elemento.protipo = ptipo
                    elemento.propk = ppk
                    elemento.proX = ppx
                    elemento.proY = ppy
                    ' Elevation and centre coordinates are not read from the listing and are set
                    ' to zero.
                    elemento.proZ = 0
                    elemento.proAz = plx
                    elemento.prolongitud = plongi
                    elemento.proradio = pradio
                    elemento.proparam = pparam
                    elemento.proxcentro = 0
                    elemento.proycentro = 0
                    alist.Add(elemento)

                Next i
            End If

            Finally
                ' Both files are closed even if parsing or record access throws. codmpl is tested
                ' because it stays 0 if the failure happens before FreeFile assigns it.
                FileClose(codini)
                If codmpl <> 0 Then FileClose(codmpl)
            End Try
        End If
    End Sub
End Class
