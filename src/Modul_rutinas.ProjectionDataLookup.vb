' Finds the projection parameters for the selected country and datum in the table mattabla, and
' converts local projected coordinates into global geographic ones. rut_buscardatos_proyectada
' reads the matching row and uses rut_descomponer_grados to turn its angle texts into signed
' degree, minute and second values. rut_proyecLoc_geodeGlo reads module-level fields with the same
' names as those outputs, plus the datum-shift values, and passes a point through four FFtrans
' stages.
Imports System.Math
Imports OpenNETCF.IO.Serial
Imports System.Runtime.InteropServices
Imports OpenNETCF.Desktop.Communication
Imports System.Management
Imports System.Runtime.Serialization.Formatters.Binary
Partial Module Modul_rutinas
    ''' <summary>
    ''' Only the first row whose column 1 equals PaisSelec, and whose columns 5 and 18 joined with
    ''' "/" equal DatumSelec, is used. If no row matches, every ByRef argument keeps the value it
    ''' came in with.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, ByRef latcentragrad As Double, ByRef latcentramin As Double, ByRef latcentraseg As Double, ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double, ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, ByRef paralelo1grad As Double, ByRef paralelo1min As Double, ByRef paralelo1seg As Double, ByRef paralelo2grad As Double, ByRef paralelo2min As Double, ByRef paralelo2seg As Double)

        Dim i%
        Dim valorbuscar As Double
        Dim valorleyenda As Double

        Dim lalastr As String, lalamin As String
        Dim lolostr As String, lolomin As String
        Dim param1str As String, param1min As String
        Dim param2seg As Double
        Dim palabra1 As String = ""


        Dim ii% = 1
        Dim totalfilas As Integer = totmattabla

        For i = ii To totalfilas
            palabra1 = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If Trim(mattabla(i, 1)) = PaisSelec And palabra1 = DatumSelec Then
                tipoproyectadas = Trim(mattabla(i, 3))
                lalastr = Trim(mattabla(i, 6))
                lalamin = Trim(mattabla(i, 7))
                lolostr = Trim(mattabla(i, 8))
                lolomin = Trim(mattabla(i, 9))
                ' Numeric columns go through Val, so text that does not start with a number gives
                ' 0.
                falsonorte = Trim(Val(mattabla(i, 10)))
                falsoeste = Trim(Val(mattabla(i, 11)))
                factorescala = Trim(Val(mattabla(i, 12)))
                param1str = Trim(mattabla(i, 16))
                param1min = Trim(mattabla(i, 17))

                rut_descomponer_grados(lalastr, valorbuscar, valorleyenda, param2seg)
                ' For a south latitude, each part is negated separately, but a zero part is left
                ' unsigned. For example, 12º 30' S gives -12, -30 and 0.
                If lalamin = "S" And valorbuscar <> 0 Then
                    latcentragrad = -valorbuscar
                Else
                    latcentragrad = valorbuscar
                End If
                If lalamin = "S" And valorleyenda <> 0 Then
                    latcentramin = -valorleyenda
                Else
                    latcentramin = valorleyenda
                End If
                If lalamin = "S" And param2seg <> 0 Then
                    latcentraseg = -param2seg
                Else
                    latcentraseg = param2seg
                End If

                rut_descomponer_grados(lolostr, valorbuscar, valorleyenda, param2seg)
                ' The longitude is west only for "O" or "W". Any other text, including "E" or
                ' blank, leaves it positive.
                If (lolomin = "O" Or lolomin = "W") And valorbuscar <> 0 Then
                    loncentragrad = -valorbuscar
                Else
                    loncentragrad = valorbuscar
                End If
                If (lolomin = "O" Or lolomin = "W") And valorleyenda <> 0 Then
                    loncentramin = -valorleyenda
                Else
                    loncentramin = valorleyenda
                End If
                If (lolomin = "O" Or lolomin = "W") And param2seg <> 0 Then
                    loncentraseg = -param2seg
                Else
                    loncentraseg = param2seg
                End If
                ' A blank parallel column leaves that parallel's outputs untouched. Here the
                ' hemisphere is the last character of the parallel text itself, and "S" negates
                ' all three parts, zeros included.
                If Trim(param1str) <> "" Then
                    rut_descomponer_grados(param1str, valorbuscar, valorleyenda, param2seg)
                    If Mid(param1str, Len(param1str), 1) = "S" Then
                        paralelo1grad = -valorbuscar
                        paralelo1min = -valorleyenda
                        paralelo1seg = -param2seg
                    Else
                        paralelo1grad = valorbuscar
                        paralelo1min = valorleyenda
                        paralelo1seg = param2seg
                    End If
                End If
                If Trim(param1min) <> "" Then
                    rut_descomponer_grados(param1min, valorbuscar, valorleyenda, param2seg)
                    If Mid(param1min, Len(param1min), 1) = "S" Then
                        paralelo2grad = -valorbuscar
                        paralelo2min = -valorleyenda
                        paralelo2seg = -param2seg
                    Else
                        paralelo2grad = valorbuscar
                        paralelo2min = valorleyenda
                        paralelo2seg = param2seg
                    End If
                End If
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' A blank text gives three zeros. A trailing N, S, E, O or W is dropped without changing any
    ''' sign, so callers must apply the sign themselves.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        Dim e1, e2, e3, e4 As Integer
        Dim strgrados, strminutos, strsegundos As String
        strgrados = ""
        strminutos = ""
        strsegundos = ""
        palabra = Trim(palabra)
        If palabra = "" Then
            grados = 0 : minutos = 0 : segundos = 0
        Else
            If Mid(palabra, Len(palabra), 1) = "N" Or Mid(palabra, Len(palabra), 1) = "S" Or Mid(palabra, Len(palabra), 1) = "E" Or Mid(palabra, Len(palabra), 1) = "O" Or Mid(palabra, Len(palabra), 1) = "W" Then
                palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))

            End If
            ' InStr returns a 1-based position, or 0 if the mark is absent. e3 finds the first
            ' double apostrophe, which e2 also hits when no single minute mark comes before it.
            e1 = InStr(1, palabra, "º", 1)          'buscar grado
            e2 = InStr(1, palabra, "'", 1)          'buscar minuto
            e3 = InStr(1, palabra, "''", 1)         'buscar segundos
            e4 = InStr(1, palabra, ".", 1)          'punto 
            ' For "40º 25' 30''", e1 is 3, e2 is 7 and e3 is 11. That gives degrees "40", minutes
            ' "25" from positions 4 to 6, and seconds "30" from positions 8 to 10.
            If e1 <> 0 And e2 <> 0 And e3 <> 0 Then
                strgrados = Trim(Mid(palabra, 1, e1 - 1))
                ' When e2 equals e3, the text is degrees and seconds only, such as "40º 30''", and
                ' the minutes stay empty.
                If e2 = e3 Then
                    strsegundos = Trim(Mid(palabra, e1 + 1, e3 - e1 - 1))
                Else
                    strminutos = Trim(Mid(palabra, e1 + 1, e2 - e1 - 1))
                    strsegundos = Trim(Mid(palabra, e2 + 1, e3 - e2 - 1))
                End If
            End If
            If e1 <> 0 And e2 <> 0 And e3 = 0 Then
                strgrados = Mid(palabra, 1, e1 - 1)
                strminutos = Mid(palabra, e1 + 1, e2 - e1 - 1)
            End If
            If e1 <> 0 And e2 = 0 And e3 = 0 Then
                strgrados = Mid(palabra, 1, e1 - 1)
            End If
            ' Without marks, the whole text counts as degrees, so "3.5" keeps its fraction. Other
            ' mark combinations, such as a minute mark without a degree sign, give three zeros.
            If e1 = 0 And e2 = 0 And e3 = 0 Then
                strgrados = palabra
            End If

            grados = Val(strgrados)
            minutos = Val(strminutos)
            segundos = Val(strsegundos)
        End If
    End Sub
    ''' <summary>
    ''' Returns longitude and latitude in decimal degrees plus a height. The projection and shift
    ''' parameters come from module-level fields, which must be set before the call.
    ''' </summary>
    Private Sub rut_proyecLoc_geodeGlo(ByVal xentra As Double, ByVal yentra As Double, ByVal zentra As Double, ByRef Lonsal As Double, ByRef Latsal As Double, ByRef hsal As Double)

        Dim sistema1 As String = "local"
        Dim sistema2 As String
        Dim x1, y1, z1, lat1, lon1, alt1, minutlon1, segundlon1, minutlat1, segundlat1, aux1 As Double

        ' Projected to geodetic on the local system. Each angle comes back as separate degree,
        ' minute and second values.
        FFtrans_Proyectadas_Geodesicas(sistema1, xentra, yentra, zentra, tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg, lon1, minutlon1, segundlon1, lat1, minutlat1, segundlat1, alt1, aux1, x1, y1, z1)

        sistema1 = "local"
        Dim xsal As Double, ysal As Double, aux2 As Double, zsal As Double
        FFtrans_Geodesicas_Geocentricas(sistema1, lon1, minutlon1, segundlon1, lat1, minutlat1, segundlat1, alt1, aux2, _
        xsal, ysal, zsal)

        sistema2 = "de_iz"

        ' Each stage's outputs become the next stage's inputs, and the output variables are
        ' cleared before the next call.
        xentra = xsal : yentra = ysal : zentra = zsal : xsal = 0 : ysal = 0 : zsal = 0

        ' Shifts the geocentric position between systems in the "de_iz" direction.
        FFtrans_Geocentricas_Geocentricas(sistema2, xentra, yentra, zentra, _
        metodo, dX1, dY1, dZ1, rX1, rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2, _
        xsal, ysal, zsal)

        sistema1 = "global"

        xentra = xsal : yentra = ysal : zentra = zsal : xsal = 0 : ysal = 0 : zsal = 0

        FFtrans_Geocentricas_Geodesicas(sistema1, xentra, yentra, zentra, _
        lon1, minutlon1, segundlon1, lat1, minutlat1, segundlat1, alt1)

        ' For example, 3º 30' 36'' gives 30 + 36/60 = 30.6 minutes, and 3 + 30.6/60 = 3.51
        ' degrees.
        Dim lonsalminut As Double = minutlon1 + segundlon1 / 60
        Lonsal = lon1 + lonsalminut / 60

        Dim latsalminut As Double = minutlat1 + segundlat1 / 60
        Latsal = lat1 + latsalminut / 60

        hsal = alt1

    End Sub
End Module
