' Converts point coordinates between reference systems for the form, and prepares points for DXF
' output. One routine shifts geocentric XYZ by a translation-only or seven-parameter transform,
' with a parameter set for each direction. Another turns XYZ into longitude, latitude (degrees,
' minutes, seconds) and ellipsoidal height, using the global or local semi-axes held in form
' fields. Projection parameters come from the first loaded table row matching the selected country
' and datum; their angle texts are split by rut_descomponer_grados. The DXF handler needs totmedio
' and the point arrays filled before it writes the intermediate file and opens the DXF form.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Media

Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    'Campos para la ayuda de datum

    '************************
    '*TRANSFORMACIONES ENTRE SISTEMAS DE REFERENCIA.
    '************************

    '************
    '*TRANSFORMACIONES DEL TIPO GEOCÉNTRICAS-GEOCÉNTRICAS.
    '************

    Private Sub FFtrans_Geocentricas_Geocentricas(ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal metodo As String, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double, ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)

        ' Holds PI as Object, so with Option Strict Off every expression using it is evaluated
        ' late-bound as Double.
        Dim grinra As Object = PI
        Dim esc, sustesc As Double
        Dim xtemp, ytemp, ztemp As Double


        'Establece los cálculos de paso de geocéntricas a geocéntricas sin transformación entre los semisistemas global y local o las transformaciones a mismo sistema.
        If metodo = "Sin transformación" Or metodo = frase11 Or metodo = "" Then
            ' Identity case: output equals input for "Sin transformación", the frase11 text or an
            ' empty method; unknown method names leave the outputs untouched.
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If

        'Establece los cálculos de transformación geocéntricas-geocéntricas según el método de Molodensky.
        If metodo = "Molodensky" Then
            ' This branch applies only the three translations: "iz_de" uses set 1, any other
            ' direction uses set 2. Example: X=1000 with dX1=-87 gives 913.
            If direccion = "iz_de" Then
                xtemp = Xentra + dX1
                ytemp = Yentra + dY1
                ztemp = Zentra + dZ1
                Xsal = xtemp
                Ysal = ytemp
                Zsal = ztemp
            Else
                xtemp = Xentra + dX2
                ytemp = Yentra + dY2
                ztemp = Zentra + dZ2
                Xsal = xtemp
                Ysal = ytemp
                Zsal = ztemp
            End If
        End If

        'Establece los cálculos de transformación geocéntricas-geocéntricas según los métodos por siete parámetros.
        If metodo = "Siete parámetros" Or metodo = frase10 Then
            'Para la transformación de izquierda a derecha.
            If direccion = "iz_de" Then
                ' esc turns degrees into radians and rotations arrive in arcseconds, so r/3600*esc
                ' gives radians (1" ≈ 4.848e-6 rad). S is in parts per million: S1=2 scales by
                ' 1.000002. The terms form a small-angle rotation, X' = dX + (1+s)(X + rZ·Y −
                ' rY·Z), so supplied rotation signs must follow this convention.
                esc = grinra / 180
                sustesc = S1 / 1000000
                xtemp = dX1 + (1 + sustesc) * (Xentra + Yentra * (rZ1 / 3600) * esc - Zentra * (rY1 / 3600) * esc)
                ytemp = dY1 + (1 + sustesc) * (Yentra + Zentra * (rX1 / 3600) * esc - Xentra * (rZ1 / 3600) * esc)
                ztemp = dZ1 + (1 + sustesc) * (Zentra + Xentra * (rY1 / 3600) * esc - Yentra * (rX1 / 3600) * esc)
                Xsal = xtemp
                Ysal = ytemp
                Zsal = ztemp
                'Para la transformación de derecha a izquierda.
            Else
                ' The reverse direction is not an inverse of set 1; it applies set 2 with the same
                ' formula, so set 2 must already hold the reverse parameters.
                esc = grinra / 180
                sustesc = S2 / 1000000
                xtemp = dX2 + (1 + sustesc) * (Xentra + Yentra * (rZ2 / 3600) * esc - Zentra * (rY2 / 3600) * esc)
                ytemp = dY2 + (1 + sustesc) * (Yentra + Zentra * (rX2 / 3600) * esc - Xentra * (rZ2 / 3600) * esc)
                ztemp = dZ2 + (1 + sustesc) * (Zentra + Xentra * (rY2 / 3600) * esc - Yentra * (rX2 / 3600) * esc)
                Xsal = xtemp
                Ysal = ytemp
                Zsal = ztemp
            End If
        End If
    End Sub


    '************
    '*TRANSFORMACIONES DEL TIPO GEOCÉNTRICAS-GEODÉSICAS (og).
    '************

    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)

        ' E1 and E2 hold the squared first and second eccentricities; P1 and P2 are their square
        ' roots.
        Dim P1, P2, E1, E2, PHI1, LAMDA, RP, er, temp As Double
        Dim gLatSal As Double
        Dim grinra As Object = PI
        Dim facElipA, facElipB As Double

        'Establece los factores de elipsoide a emplear según el ámbito del punto a transformar.
        If ambito = "global" Then
            ' Any ambito other than "global" selects the local ellipsoid semi-axes.
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        'Define los factores primera y segunda excentricidad del elipsoide objeto.
        E1 = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2
        P1 = E1 ^ 0.5
        E2 = (facElipA ^ 2 - facElipB ^ 2) / facElipB ^ 2
        P2 = E2 ^ 0.5

        'Calcula la longitud a partir del eje de coordenadas geocéntricas y actúa en consecuencia.
        RP = (Xentra ^ 2 + Yentra ^ 2) ^ 0.5
        ' er is the parametric latitude atan(Z·a/(p·b)), the start of Bowring's one-step latitude
        ' formula used below with E1 and E2.
        er = Atan((Zentra * facElipA / (RP * facElipB)))

        ' Atan of Y/X only returns −90°..90°, so the checks below move the result into the right
        ' quadrant. X=0 yields ±Infinity and so ±90°; X=Y=0 yields NaN.
        LAMDA = Atan(Yentra / Xentra)

        ' First and fourth quadrant: value already correct.
        If ((Yentra > 0) And (LAMDA > 0)) Or ((Yentra < 0) And (LAMDA < 0)) Then
            LAMDA = LAMDA
        End If
        ' Example X=−1, Y=1: Atan gives −45°, plus 180° gives 135°.
        If (Yentra > 0) And (LAMDA < 0) Then
            LAMDA = LAMDA + grinra
        End If
        ' Example X=−1, Y=−1: Atan gives 45°, minus 180° gives −135°.
        If (Yentra < 0) And (LAMDA > 0) Then
            LAMDA = LAMDA - grinra
        End If
        ' A point on the negative X axis gets longitude 180°.
        If (Yentra = 0) And (Xentra < 0) Then
            LAMDA = grinra
        End If

        'Consecuentemente calcula las tres coordenadas geodésicas equivalentes.
        PHI1 = Atan((Zentra + E2 * facElipB * (Sin(er)) ^ 3) / (RP - E1 * facElipA * (Cos(er)) ^ 3))

        ' Radians to decimal degrees for the DMS split below.
        temp = LAMDA * (180 / grinra)
        gLatSal = PHI1 * (180 / grinra)

        ' n is not declared here, so this writes a class field; it is the prime vertical radius N
        ' = a²/√(a²cos²φ + b²sin²φ), and height is p/cosφ − N.
        n = (facElipA ^ 2) / (facElipA ^ 2 * (Cos(PHI1)) ^ 2 + facElipB ^ 2 * (Sin(PHI1)) ^ 2) ^ 0.5
        cotaelip = RP / Cos(PHI1) - n

        ' Fix truncates toward zero, so negative angles give all parts negative: −3.5° gives −3,
        ' −30, 0.
        longrad = Fix(temp)
        lonmin = Fix((temp - longrad) * 60)
        lonseg = (((temp - longrad) * 60) - lonmin) * 60
        latgrad = Fix(gLatSal)
        latmin = Fix((gLatSal - latgrad) * 60)
        latseg = (((gLatSal - latgrad) * 60) - latmin) * 60

    End Sub

    ''' <summary>
    ''' Scans table rows 1..totmattabla for column 1 equal to PaisSelec and "column5/column18" equal
    ''' to DatumSelec; only the first match fills the ByRef outputs, and with no match they keep
    ''' their incoming values.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, ByRef latcentragrad As Double, ByRef latcentramin As Double, ByRef latcentraseg As Double, ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double, ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, ByRef paralelo1grad As Double, ByRef paralelo1min As Double, ByRef paralelo1seg As Double, ByRef paralelo2grad As Double, ByRef paralelo2min As Double, ByRef paralelo2seg As Double)


        Dim valgrad, valmin, valseg As Double
        Dim i As Integer
        Dim hemsref, longcentra, latcentra, hemsreflon As String
        Dim paralelo1gH, paralelo2gH As String
        Dim campodatum As String = ""
        Dim primreg As Integer = 1
        Dim totlinea As Integer
        totlinea = totmattabla
        For i = primreg To totlinea

            campodatum = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))

            If Trim(mattabla(i, 1)) = PaisSelec And campodatum = DatumSelec Then
                tipoproyectadas = Trim(mattabla(i, 3))
                latcentra = Trim(mattabla(i, 6))
                hemsref = Trim(mattabla(i, 7))
                longcentra = Trim(mattabla(i, 8))
                hemsreflon = Trim(mattabla(i, 9))
                ' Val reads only the leading number, so non-numeric cells give 0; the result goes
                ' through Trim as text and back to Double by implicit conversion.
                falsonorte = Trim(Val(mattabla(i, 10)))
                falsoeste = Trim(Val(mattabla(i, 11)))
                factorescala = Trim(Val(mattabla(i, 12)))
                paralelo1gH = Trim(mattabla(i, 16))
                paralelo2gH = Trim(mattabla(i, 17))

                rut_descomponer_grados(latcentra, valgrad, valmin, valseg)
                ' Each part is negated separately when the hemisphere is "S", skipping zeros:
                ' "40º30'" with "S" gives −40, −30, 0.
                If hemsref = "S" And valgrad <> 0 Then latcentragrad = -valgrad Else latcentragrad = valgrad
                If hemsref = "S" And valmin <> 0 Then latcentramin = -valmin Else latcentramin = valmin
                If hemsref = "S" And valseg <> 0 Then latcentraseg = -valseg Else latcentraseg = valseg

                rut_descomponer_grados(longcentra, valgrad, valmin, valseg)
                ' Either "O" or "W" marks west and makes the longitude parts negative.
                If (hemsreflon = "O" Or hemsreflon = "W") And valgrad <> 0 Then loncentragrad = -valgrad Else loncentragrad = valgrad
                If (hemsreflon = "O" Or hemsreflon = "W") And valmin <> 0 Then loncentramin = -valmin Else loncentramin = valmin
                If (hemsreflon = "O" Or hemsreflon = "W") And valseg <> 0 Then loncentraseg = -valseg Else loncentraseg = valseg

                'Calcula los campos del primer paralelo y si son distintos de nulos descompone grados, minutos y segundos aplicando signos.
                If Trim(paralelo1gH) <> "" Then
                    ' The hemisphere here is read from the last character of the parallel text
                    ' itself; an empty parallel leaves its outputs unchanged.
                    rut_descomponer_grados(paralelo1gH, valgrad, valmin, valseg)
                    If Mid(paralelo1gH, Len(paralelo1gH), 1) = "S" Then
                        paralelo1grad = -valgrad
                        paralelo1min = -valmin
                        paralelo1seg = -valseg
                    Else
                        paralelo1grad = valgrad
                        paralelo1min = valmin
                        paralelo1seg = valseg
                    End If
                End If

                If Trim(paralelo2gH) <> "" Then
                    rut_descomponer_grados(paralelo2gH, valgrad, valmin, valseg)
                    If Mid(paralelo2gH, Len(paralelo2gH), 1) = "S" Then
                        paralelo2grad = -valgrad
                        paralelo2min = -valmin
                        paralelo2seg = -valseg
                    Else
                        paralelo2grad = valgrad
                        paralelo2min = valmin
                        paralelo2seg = valseg
                    End If
                End If
                ' Stops at the first matching row, so later duplicates are ignored.
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Splits angle text into degrees, minutes and seconds; the hemisphere letter is stripped and
    ''' not returned, so callers apply the sign.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)

        Dim posgrado, posminuto, possegundo, pospunto As Integer
        Dim valgrado As String = ""
        Dim valminuto As String = ""
        Dim valsegundo As String = ""

        palabra = Trim(palabra)

        If palabra = "" Then
            grados = 0
            minutos = 0
            segundos = 0
        Else
            'Si en el extremo derecho existe una N, S, E, O, W lo elimina de la palabra.
            If Mid(palabra, Len(palabra), 1) = "N" Or Mid(palabra, Len(palabra), 1) = "S" Or Mid(palabra, Len(palabra), 1) = "E" Or Mid(palabra, Len(palabra), 1) = "O" Or Mid(palabra, Len(palabra), 1) = "W" Then
                palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))
            End If


            ' "º" ends degrees, the first "'" ends minutes, "''" ends seconds. Example "40º 25'
            ' 30.5''": positions 3, 7, 13 give "40", "25", "30.5".
            posgrado = InStr(1, palabra, "º", CompareMethod.Text)
            posminuto = InStr(1, palabra, "'", CompareMethod.Text)
            possegundo = InStr(1, palabra, "''", CompareMethod.Text)
            pospunto = InStr(1, palabra, ".", CompareMethod.Text)
            If posgrado <> 0 And posminuto <> 0 And possegundo <> 0 Then
                valgrado = Trim(Mid(palabra, 1, posgrado - 1))
                ' When the first apostrophe starts "''" there is no minutes mark, so the text
                ' after the degrees is seconds: "40º30''" gives 40, 0, 30.
                If posminuto = possegundo Then
                    valsegundo = Trim(Mid(palabra, posgrado + 1, possegundo - 1 - posgrado))
                Else
                    valminuto = Trim(Mid(palabra, posgrado + 1, posminuto - 1 - posgrado))
                    valsegundo = Trim(Mid(palabra, posminuto + 1, possegundo - 1 - posminuto))
                End If
            End If
            ' Degrees and minutes only; the parts are not trimmed, and Val skips the spaces.
            If posgrado <> 0 And posminuto <> 0 And possegundo = 0 Then
                valgrado = Mid(palabra, 1, posgrado - 1)
                valminuto = Mid(palabra, posgrado + 1, posminuto - 1 - posgrado)
            End If
            If posgrado <> 0 And posminuto = 0 And possegundo = 0 Then
                valgrado = Mid(palabra, 1, posgrado - 1)
            End If
            ' No marks at all: the whole text is read as decimal degrees. Other mark combinations
            ' leave the parts empty, giving 0.
            If posgrado = 0 And posminuto = 0 And possegundo = 0 Then
                valgrado = palabra
            End If

            ' Val of an empty string is 0, so missing parts come out as zero.
            grados = Val(valgrado)
            minutos = Val(valminuto)
            segundos = Val(valsegundo)
        End If
    End Sub

    Private Sub genDXFpun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles genDXFpun.Click

        Dim i As Integer
        Dim frm As New Formdxf_pun
        Dim longreg As Integer
        Dim nficherounidad As Integer
        Dim registro As regismediopuntos
        Panel1.Focus()

        ' Random access needs a fixed record length, taken from the record structure.
        longreg = Len(registro)
        'Abre el fichero intermedio en el que se guardarán los puntos para el DXF.
        nficherounidad = FreeFile()
        ' FreeFile picks an unused file number; the intermediate file lives under direccionbase
        ' and is opened for read and write.
        FileOpen(nficherounidad, direccionbase & "\intermedioDXF.mpu", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longreg)

        'Escribe los puntos en el fichero intermedio.
        For i = 1 To totmedio


            ' Point i takes its name and code from matnomcod columns 0 and 1 and its coordinates
            ' from matvalxyz columns 0–2, starting at index 1.
            registro.nnpunto = matnomcod(i, 0)
            registro.ncodic = matnomcod(i, 1)
            registro.ncoorx = matvalxyz(i, 0)
            registro.ncoory = matvalxyz(i, 1)
            registro.ncoorz = matvalxyz(i, 2)

            ' Point i goes to record i+3, so this loop never writes records 1–3.
            FilePut(nficherounidad, registro, i + 3)
        Next i
        ' Tells the DXF form how many point records follow.
        totmediopundxf = totmedio
        FileClose(nficherounidad)

        ' The form opens only after FileClose, so it can read the completed file.
        frm.Show()

    End Sub


End Class
