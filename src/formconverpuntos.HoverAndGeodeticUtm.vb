' Gathers helper routines for the points-conversion form. They tidy layer names, map numeric
' line-type codes to line-type names, save a chosen blocks folder into a random-access
' configuration file, and swap button images or text colours on hover. Points parsed from text as
' "x,y,h" tokens are stored in a 1-based array and sent, in decimal degrees, through a transverse
' Mercator series that gives UTM easting and northing. A second path takes projected coordinates
' through geodetic and geocentric forms, applies a geocentric-to-geocentric transform and returns
' geodetic longitude, latitude and height. Projection and transform parameters come from
' form-level fields such as tipoproyectadas, metodo, dX1 and S2.
Imports OpenNETCF.IO

Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    'declaro variables

    'Constantes

    Private Sub depura_nombre(ByRef nomcapa As String)


        ' The name is changed in place through ByRef. It is upper-cased first, and then each space
        ' is swapped for an underscore with the Mid statement, so "curva nivel" becomes
        ' "CURVA_NIVEL". Tabs and other whitespace are left alone.
        nomcapa = UCase(nomcapa)
        For cont = 1 To Len(nomcapa)


            If Mid(nomcapa, cont, 1) = " " Then
                Mid(nomcapa, cont, 1) = "_"
            End If
        Next


    End Sub

    ''' <summary>
    ''' Turns a numeric line-type code held in a string into a line-type name, in place.
    ''' </summary>
    Private Sub decodifica_tipolinea(ByRef tipolinea As String)
        Dim A As Integer

        ' Val reads only the leading number, so a name such as "DASHED" gives 0. A fraction such
        ' as "3.7" is rounded when it is stored in the Integer, which gives 4.
        A = Val(tipolinea)



        ' Code 1 becomes "Continuous" and codes 2 to 15 become the matching ACAD_ISOnnW100 name.
        ' Any other value, 0 included, matches no case, so the string is returned unchanged.
        Select Case A
            Case Is = 1
                tipolinea = "Continuous"
            Case Is = 2
                tipolinea = "ACAD_ISO02W100"
            Case Is = 3
                tipolinea = "ACAD_ISO03W100"
            Case Is = 4
                tipolinea = "ACAD_ISO04W100"
            Case Is = 5
                tipolinea = "ACAD_ISO05W100"
            Case Is = 6
                tipolinea = "ACAD_ISO06W100"
            Case Is = 7
                tipolinea = "ACAD_ISO07W100"
            Case Is = 8
                tipolinea = "ACAD_ISO08W100"
            Case Is = 9
                tipolinea = "ACAD_ISO09W100"
            Case Is = 10
                tipolinea = "ACAD_ISO10W100"
            Case Is = 11
                tipolinea = "ACAD_ISO11W100"
            Case Is = 12
                tipolinea = "ACAD_ISO12W100"
            Case Is = 13
                tipolinea = "ACAD_ISO13W100"
            Case Is = 14
                tipolinea = "ACAD_ISO14W100"
            Case Is = 15
                tipolinea = "ACAD_ISO15W100"
        End Select


    End Sub

    ''' <summary>
    ''' Lets the user pick the blocks folder, shows it on the form and saves it as field cs3 of
    ''' record 44 in dataconvert.cfg.
    ''' </summary>
    Private Sub eligecarpetablocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligecarpetablocs.Click

        dialogocarpetablocs.ShowDialog()
        ' The dialog result is not checked. A cancelled dialog leaves whatever SelectedPath
        ' already held, and an empty path is caught below.
        carpetaDXFbloques = dialogocarpetablocs.SelectedPath


        ' A blank or all-space path only shows message frase26, so the configuration file is left
        ' untouched.
        If Trim(carpetaDXFbloques) = "" Then
            mensaje(frase26, "A", frase0, respuesta)

        Else
            carpetablocs.Text = carpetaDXFbloques

            ' Random access needs a fixed record length, so the length of the regconfig structure
            ' is used. FreeFile supplies a file number that is not in use.
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            ' This is a read-modify-write of one record. Record 44 is read whole so that only cs3
            ' changes, and writing it back keeps all its other fields. The file is closed right
            ' after the write.
            FileGet(numfichconfig, regconfig, 44) 'leo el archivo de configuración
            regconfig.cs3 = Trim(carpetaDXFbloques)
            FilePut(numfichconfig, regconfig, 44)


            FileClose(numfichconfig)
        End If

    End Sub

    ''' <summary>
    ''' The hover handlers come in pairs. MouseMove sets a highlight image, and MouseLeave reloads
    ''' the normal image by the resource name held in a form field (AAcarpeta here).
    ''' </summary>
    Private Sub eligeasc_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeasc.MouseLeave
        If eligeasc.Enabled = True Then
            ' The Enabled check means a disabled button keeps whatever image was set for its
            ' disabled state, because hovering does not replace it.
            eligeasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
    End Sub
    Private Sub eligeasc_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeasc.MouseMove
        If eligeasc.Enabled = True Then
            eligeasc.BackgroundImage = My.Resources.carpeta_2
        End If
    End Sub
    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        If eligegen.Enabled = True Then
            eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove

        If eligegen.Enabled = True Then
            eligegen.BackgroundImage = My.Resources.carpeta_2
        End If
    End Sub
    Private Sub eligetablacod_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligetablacod.MouseLeave
        If eligetablacod.Enabled = True Then
            eligetablacod.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
    End Sub
    Private Sub eligetablacod_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligetablacod.MouseMove
        If eligetablacod.Enabled = True Then
            eligetablacod.BackgroundImage = My.Resources.carpeta_2
        End If
    End Sub
    Private Sub eligecarpetablocs_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligecarpetablocs.MouseLeave
        If eligecarpetablocs.Enabled = True Then
            eligecarpetablocs.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
    End Sub
    Private Sub eligecarpetablocs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligecarpetablocs.MouseMove
        If eligecarpetablocs.Enabled = True Then
            eligecarpetablocs.BackgroundImage = My.Resources.carpeta_2
        End If
    End Sub

    ''' <summary>
    ''' The decimals and dimension options show no image, so the hover only turns their text orange
    ''' and MouseLeave turns it white again.
    ''' </summary>
    Private Sub deci2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci2.MouseLeave
        deci2.ForeColor = Color.White
    End Sub
    Private Sub deci2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci2.MouseMove
        deci2.ForeColor = Color.Orange
    End Sub

    Private Sub deci3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci3.MouseLeave
        deci3.ForeColor = Color.White
    End Sub
    Private Sub deci3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci3.MouseMove
        deci3.ForeColor = Color.Orange
    End Sub

    Private Sub dimen2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dimen2.MouseLeave
        dimen2.ForeColor = Color.White
    End Sub
    Private Sub dimen2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dimen2.MouseMove
        dimen2.ForeColor = Color.Orange
    End Sub

    Private Sub dimen3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dimen3.MouseLeave
        dimen3.ForeColor = Color.White
    End Sub
    Private Sub dimen3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dimen3.MouseMove
        dimen3.ForeColor = Color.Orange
    End Sub


    ''' <summary>
    ''' The edit and view buttons swap images with no Enabled check, so they react to hover in every
    ''' state.
    ''' </summary>
    Private Sub editasc_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editasc.MouseLeave
        editasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
    End Sub
    Private Sub editasc_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editasc.MouseMove
        editasc.BackgroundImage = My.Resources.llapis_2

    End Sub

    Private Sub vergen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles vergen.MouseLeave
        vergen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub
    Private Sub vergen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles vergen.MouseMove
        vergen.BackgroundImage = My.Resources.llistat_2
    End Sub

    ''' <summary>
    ''' The conversion and exit buttons change both their background and their text colour, and
    ''' MouseLeave restores white text on the image named by AAboton.
    ''' </summary>
    Private Sub conversion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles conversion.MouseLeave
        conversion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        conversion.ForeColor = Color.White
    End Sub
    Private Sub conversion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles conversion.MouseMove
        conversion.BackgroundImage = My.Resources.boto_2
        conversion.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub
    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub graficpunt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficpunt.MouseLeave
        If graficpunt.Enabled = True Then
            graficpunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgrafic)
        End If
    End Sub
    Private Sub graficpunt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficpunt.MouseMove
        If graficpunt.Enabled = True Then
            graficpunt.BackgroundImage = My.Resources.puntos_22
        End If
    End Sub
    ''' <summary>
    ''' Moving the mouse over bare form area moves focus to Panel1, which takes focus away from
    ''' whichever control held it.
    ''' </summary>
    Private Sub formconverpuntos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Splits texto into space-separated "lon,lat,h" tokens and stores them from row 1 of matriz.
    ''' Columns 1–3 hold the parsed values and columns 4–5 the computed easting and northing. total
    ''' returns the number of rows. matriz must allow indexes up to (count, 5).
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As System.Array, ByRef total As Integer)
        Dim contpar As Integer
        Dim cadenaentra As String
        Dim lonentra As Integer
        Dim posesp As Integer
        Dim letraent As Integer
        Dim contenidolinea As String
        Dim cadena As Integer
        Dim inicioult As Integer = 1
        Dim xx As String
        Dim yy As String
        Dim zz As String

        'Datos de conversion
        Dim Xveces As Double
        Dim Yveces As Double
        Dim ZZveces As Double
        Dim Hveces As Double
        Dim decimales As Double
        Dim longradentra As Double
        Dim lonminentra As Double
        Dim lonsegentra As Double
        Dim latgradentra As Double
        Dim latminentra As Double
        Dim latsegentra As Double
        Dim Zorto As Double
        Dim ZZsal As Double
        Dim Xsal As Double
        Dim Ysal As Double
        Dim kkveces As Double
        Dim wwgradveces As Double
        Dim wwminveces As Double
        Dim wwsegveces As Double

        cadena = 0

        'Tratamiento de la cadena
        cadenaentra = texto
        ' A trailing space is added so that the last token also ends in a space and is found by
        ' the InStr search below.
        If Strings.Right(cadenaentra, 1) <> " " Then cadenaentra = cadenaentra & " "

        ' Strips leading spaces and tabs (character 9). An empty or all-blank text ends here with
        ' length 0, and then the parsing loop stores nothing and total is 0.
        Do
            lonentra = Len(cadenaentra)
            If lonentra = 0 Then Exit Do
            letraent = Asc(Mid(cadenaentra, 1, 1))
            If Mid(cadenaentra, 1, 1) = " " Or letraent = 9 Then cadenaentra = Mid(cadenaentra, 2, lonentra - 1) Else Exit Do
        Loop
        'fi Tratamiento de la cadena

        Do
            ' Each pass takes the text before the next space. Repeated spaces give empty tokens,
            ' which are skipped by Continue Do.
            posesp = InStr(1, cadenaentra, " ", vbTextCompare)
            If posesp <> 0 Then
                contenidolinea = Mid(cadenaentra, 1, posesp - 1)
                ' lonentra still holds the length from trimming and never shrinks, so the length
                ' argument is at least what remains, and Mid returns the rest of the text.
                cadenaentra = Mid(cadenaentra, posesp + 1, lonentra - posesp)
                If contenidolinea = "" Then Continue Do
                xx = ""
                yy = ""
                zz = ""
                inicioult = 1
                ' With two commas, "-3.7,40.4,650" gives xx "-3.7", yy "40.4" and zz "650". A
                ' token with no comma leaves xx and yy empty, and the whole token lands in zz.
                posesp = InStr(1, contenidolinea, ",", vbTextCompare)
                If posesp <> 0 Then
                    xx = Mid(contenidolinea, 1, posesp - 1)
                    inicioult = posesp + 1
                End If
                ' The second comma search starts after the first comma. When there was no first
                ' comma, inicioult is still 1 and the ElseIf branch is skipped.
                posesp = InStr(inicioult, contenidolinea, ",", vbTextCompare)
                If posesp <> 0 Then
                    yy = Mid(contenidolinea, inicioult, posesp - inicioult)
                    inicioult = posesp + 1
                ElseIf inicioult > 1 Then
                    ' With one comma the rest is the latitude and the height is left empty.
                    yy = Mid(contenidolinea, inicioult)
                    inicioult = Len(contenidolinea) + 1
                End If
                ' With one comma, inicioult is already past the end, so the length is 0 and zz
                ' stays empty.
                zz = Mid(contenidolinea, inicioult, Len(contenidolinea) - (inicioult - 1))
                cadena = cadena + 1
                ' Val turns empty or non-numeric parts into 0 and always reads "." as the decimal
                ' point, whatever the regional settings.
                matriz(cadena, 1) = Val(xx)
                matriz(cadena, 2) = Val(yy)
                matriz(cadena, 3) = Val(zz)
            Else
                Exit Do
            End If
        Loop
        total = cadena
        ' The second pass works on the stored values, so parsing is complete before any projection
        ' runs.
        For contpar = 1 To total

            'Determinación de coor en grados decimales
            Xveces = matriz(contpar, 1)
            Yveces = matriz(contpar, 2)
            Hveces = matriz(contpar, 3)

            ' Decimal degrees are split into whole degrees, minutes and seconds that all share the
            ' sign. For -3.7 this gives -3, -42 and about 0. The projection adds them back as
            ' (s/60+m)/60+d, which restores -3.7.
            longradentra = Math.Truncate(Xveces)
            decimales = Xveces - longradentra
            lonminentra = Math.Truncate(decimales * 60)
            lonsegentra = (decimales * 60 - lonminentra) * 60
            latgradentra = Math.Truncate(Yveces)
            decimales = Yveces - latgradentra
            latminentra = Math.Truncate(decimales * 60)
            latsegentra = (decimales * 60 - latminentra) * 60
            ' Only Xsal and Ysal are kept. Zorto is never assigned here and goes in as 0, and the
            ' remaining outputs are discarded.
            FFtrans_Geodesicas_ProyectadasUTM("global", longradentra, lonminentra, lonsegentra, latgradentra, latminentra, latsegentra, Hveces, Zorto, Xsal, Ysal, ZZsal, ZZveces, kkveces, wwgradveces, wwminveces, wwsegveces)
            matriz(contpar, 4) = Xsal
            matriz(contpar, 5) = Ysal

        Next contpar
    End Sub

    ''' <summary>
    ''' Projects a longitude and latitude given in degrees, minutes and seconds onto the transverse
    ''' Mercator grid of its 6° zone. It returns the easting and northing with UTM false offsets,
    ''' the point scale factor kk and the grid convergence split into degrees, minutes and seconds.
    ''' The heights are passed through unchanged.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String,
                                                  ByVal longrados As Double,
                                                  ByVal lonminutos As Double,
                                                  ByVal lonsegundos As Double,
                                                  ByVal latgrados As Double,
                                                  ByVal latminutos As Double,
                                                  ByVal latsegundos As Double,
                                                  ByVal Helip As Double,
                                                  ByVal Zorto As Double,
                                                  ByRef Xsal As Double,
                                                  ByRef Ysal As Double,
                                                  ByRef Zsal As Double,
                                                  ByRef ZZsal As Double,
                                                  ByRef kk As Double,
                                                  ByRef wwgrad As Double,
                                                  ByRef wwmin As Double,
                                                  ByRef wwseg As Double)

        Dim radioesfmax As Double
        Dim radioesfmin As Double
        Dim k0 As Double
        Dim e As Double
        Dim f As Double
        Dim e2prima As Double
        Dim eprima As Double
        Dim longradW As Double
        Dim latsegent As Double
        Dim Longbeta As Double
        Dim Latalfa As Double
        Dim Ent As Integer
        Dim latseg2 As Double
        Dim banda As Double
        Dim NT As Double
        Dim JJ As Double
        Dim DELTA As Double
        Dim coef1 As Double
        Dim coef2 As Double
        Dim coef3 As Double
        Dim coef4 As Double
        Dim coef5 As Double
        Dim coef6 As Double
        Dim coef7 As Double
        Dim coef8 As Double
        Dim A0 As Double
        Dim A2 As Double
        Dim A4 As Double
        Dim A6 As Double
        Dim A8 As Double
        Dim arcomeridiano As Double
        Dim Xcent As Double
        Dim Ycent As Double
        Dim convergencia As Double
        Dim convergenciagrad As Double

        ' Only "global" assigns the semi-major and semi-minor axes. Every later formula depends on
        ' these two radii.
        If ambito = "global" Then

            radioesfmax = 6378137
            radioesfmin = 6356752.314245

        End If

        k0 = 0.9996 'FACTOR DE ESCALA EN EL MERIDIANO CENTRAL

        ' Despite its name, e holds the squared first eccentricity (a²−b²)/a², and f below is its
        ' square root.
        e = (radioesfmax ^ 2 - radioesfmin ^ 2) / radioesfmax ^ 2

        f = Math.Pow(e, 1 / 2)

        ' e2prima is the squared second eccentricity (a²−b²)/b², and eprima is its root. JJ uses
        ' eprima.
        e2prima = (radioesfmax ^ 2 - radioesfmin ^ 2) / radioesfmin ^ 2

        eprima = e2prima ^ 0.5

        ' Degrees, minutes and seconds are folded back into signed decimal degrees. The variable
        ' named latsegent holds the decimal latitude.
        longradW = (lonsegundos / 60 + lonminutos) / 60 + longrados

        latsegent = (latsegundos / 60 + latminutos) / 60 + latgrados

        'únicamente paso a radianes las cantidades que necesitan el cambio a radianes para el modulo trigonométrico
        Longbeta = longradW * (pi / 180)

        Latalfa = latsegent * (pi / 180)

        ' The zone number is counted in 6° strips from 180° west. For -3.7°, (180−3.7)/6 = 29.38,
        ' which truncates to 29, and adding 1 gives zone 30.
        Ent = Math.Truncate((180 + longradW) / 6) + 1

        ' latseg2 is the central meridian of that zone. Zone 30 gives (30−30)·6−3 = -3°, so DELTA
        ' is then the -0.7° offset from it, expressed in radians.
        latseg2 = (Ent - 30) * 6 - 3

        banda = Math.Truncate(latsegent / 8 + 11)

        ' NT is the prime-vertical radius of curvature a/√(1−e²sin²φ) at the point's latitude.
        NT = radioesfmax / (1 - e * Math.Sin(Latalfa) ^ 2) ^ 0.5

        JJ = eprima * Math.Cos(Latalfa)

        ' Every series term is a power of DELTA, so the accuracy falls off as a point lies farther
        ' from the central meridian.
        DELTA = (longradW - latseg2) * pi / 180

        coef1 = NT * Math.Cos(Latalfa)

        coef2 = -0.5 * NT * Math.Cos(Latalfa) ^ 2 * Math.Tan(Latalfa)

        coef3 = -1 / 6 * NT * Math.Cos(Latalfa) ^ 3 * (1 - Math.Tan(Latalfa) ^ 2 + JJ ^ 2)

        coef4 = 1 / 24 * NT * Math.Cos(Latalfa) ^ 4 * Math.Tan(Latalfa) * (5 - Math.Tan(Latalfa) ^ 2 + 9 * JJ ^ 2 + 4 * JJ ^ 4)

        coef5 = 1 / 120 * NT * Math.Cos(Latalfa) ^ 5 * (5 - 18 * Math.Tan(Latalfa) ^ 2 + Math.Tan(Latalfa) ^ 4 + 14 * JJ ^ 2 - 58 * JJ ^ 2 * Math.Tan(Latalfa) ^ 2)

        coef6 = -1 / 720 * NT * Math.Cos(Latalfa) ^ 6 * Math.Tan(Latalfa) * (61 - 58 * Math.Tan(Latalfa) ^ 2 + Math.Tan(Latalfa) ^ 4 + 270 * JJ ^ 2 - 330 * JJ ^ 2 * Math.Tan(Latalfa) ^ 2)

        coef7 = -1 / 5040 * NT * Math.Cos(Latalfa) ^ 7 * (61 - 479 * Math.Tan(Latalfa) ^ 2 + 179 * Math.Tan(Latalfa) ^ 4 - Math.Tan(Latalfa) ^ 6)

        coef8 = 1 / 40320 * NT * Math.Cos(Latalfa) ^ 8 * Math.Tan(Latalfa) * (1385 - 3111 * Math.Tan(Latalfa) ^ 2 + 543 * Math.Tan(Latalfa) ^ 4 - Math.Tan(Latalfa) ^ 6)

        ' A0–A8 are the coefficients of the meridian arc series in even powers of the eccentricity
        ' f, carried up to f⁸.
        A0 = 1 + 0.75 * f ^ 2 + 0.703125 * f ^ 4 + 0.68359375 * f ^ 6 + 0.67291259765625 * f ^ 8

        A2 = 0.75 * f ^ 2 + 0.9375 * f ^ 4 + 1.025390625 * f ^ 6 + 1.07666015625 * f ^ 8

        A4 = 0.234375 * f ^ 4 + 0.41015625 * f ^ 6 + 0.538330078125 * f ^ 8

        A6 = 0.068359375 * f ^ 6 + 0.15380859375 * f ^ 8

        A8 = 0.01922607421875 * f ^ 8

        ' This gives the meridian arc length from the equator to the latitude. It is 0 at the
        ' equator, where every sine term and Latalfa are 0.
        arcomeridiano = radioesfmax * (1 - e) * (A0 * Latalfa - A2 / 2 * Math.Sin(2 * Latalfa) + A4 / 4 * Math.Sin(4 * Latalfa) - A6 / 6 * Math.Sin(6 * Latalfa) + A8 / 8 * Math.Sin(8 * Latalfa))

        ' The easting is built from the odd powers of DELTA and the northing from the even ones.
        ' Both are scaled by k0, so a point on the central meridian has Xcent 0 and Ycent equal to
        ' 0.9996 times the arc.
        Xcent = (coef1 * DELTA - coef3 * DELTA ^ 3 + coef5 * DELTA ^ 5 - coef7 * DELTA ^ 7) * k0

        Ycent = (arcomeridiano - coef2 * DELTA ^ 2 + coef4 * DELTA ^ 4 - coef6 * DELTA ^ 6 + coef8 * DELTA ^ 8) * k0

        ' The grid convergence comes from the first three odd-power terms, in radians, and is
        ' converted to degrees below.
        convergencia = DELTA * Math.Sin(Latalfa) + DELTA ^ 3 / 3 * Math.Sin(Latalfa) * Math.Cos(Latalfa) ^ 2 * (1 + 3 * JJ ^ 2 + 2 * JJ ^ 4) + DELTA ^ 5 / 15 * Math.Sin(Latalfa) * Math.Cos(Latalfa) ^ 4 * (2 - Math.Tan(Latalfa) ^ 2)

        convergenciagrad = convergencia * 180 / pi

        ' The point scale factor equals k0 (0.9996) on the central meridian and grows with DELTA²
        ' away from it.
        kk = k0 * (1 + DELTA ^ 2 / 2 * Math.Cos(Latalfa) ^ 2 * (1 - Math.Tan(Latalfa) ^ 2 + JJ ^ 2)) * (1 + DELTA ^ 2 / 2 * Math.Sin(Latalfa) ^ 2)

        ' Truncation keeps degrees, minutes and seconds with the same sign, so a negative
        ' convergence gives all three parts negative.
        wwgrad = Math.Truncate(convergenciagrad)

        wwmin = Math.Truncate((convergenciagrad - wwgrad) * 60)

        wwseg = ((convergenciagrad - wwgrad) * 60 - wwmin) * 60

        latsegent = (latsegundos / 60 + latminutos) / 60 + latgrados

        ' The false easting places the central meridian at 500000, so points west of it get
        ' eastings below that value.
        Xsal = Xcent + 500000 'CONSTANTE DE FALSO ESTE

        ' Northern latitudes use the arc directly. Southern ones get a false northing of 10000000,
        ' which keeps the negative Ycent positive.
        If latsegent >= 0 Then

            Ysal = Ycent

        Else

            Ysal = 10000000 + Ycent 'CONSTANTE DE FALSO NORTE

        End If

        ' The ellipsoidal and orthometric heights are copied through without being changed by the
        ' projection.
        Zsal = Helip

        ZZsal = Zorto

    End Sub

    ''' <summary>
    ''' Turns a local projected point into global geodetic longitude and latitude in decimal
    ''' degrees, plus height. It chains four conversions: projected to geodetic, geodetic to
    ''' geocentric, a geocentric transform, and geocentric back to geodetic.
    ''' </summary>
    Private Sub rut_proyecLoc_geodeGlo(ByVal xentra As Double,
                                       ByVal yentra As Double,
                                       ByVal zentra As Double,
                                       ByRef Lonsal As Double,
                                       ByRef Latsal As Double,
                                       ByRef hsal As Double)

        Dim ambito As String = "local"
        Dim hsalen As Double
        Dim metodoent As String
        Dim Lonsalen As Double
        Dim Latsalhgra As Double
        Dim Latsalhmin As Double
        Dim Latsalhseg As Double
        Dim Lonsalhgra As Double
        Dim Lonsalhmin As Double
        Dim Lonsalhseg As Double
        Dim Latsalminutos As Double
        Dim Lonsalminutos As Double
        Dim Latsalen As Double
        Dim Lonsaldeci As Double
        Dim Latsaldeci As Double
        Dim Xsal As Double
        Dim Ysal As Double
        Dim Zorto As Double
        Dim Zsal As Double

        ' The projection type, origin, false offsets, scale factor and standard parallels all come
        ' from form-level fields. The result is longitude and latitude as degrees, minutes and
        ' seconds plus height hsalen.
        FFtrans_Proyectadas_Geodesicas(ambito, xentra, yentra, zentra, tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg, Lonsalhgra, Lonsalhmin, Lonsalhseg, Latsalhgra, Latsalhmin, Latsalhseg, hsalen, Lonsalen, Latsalen, Lonsaldeci, Latsaldeci)


        ambito = "local"
        ' Zorto is never assigned and goes in as 0.
        FFtrans_Geodesicas_Geocentricas(ambito, Lonsalhgra, Lonsalhmin, Lonsalhseg, Latsalhgra, Latsalhmin, Latsalhseg, hsalen, Zorto, Xsal, Ysal, Zsal)


        ' Each output is read back as the next input, and the outputs are zeroed first. xentra,
        ' yentra and zentra are ByVal, so reusing them changes nothing for the caller.
        metodoent = "de_iz"
        xentra = Xsal
        yentra = Ysal
        zentra = Zsal
        Xsal = 0
        Ysal = 0
        Zsal = 0
        ' The "de_iz" direction, the method field and the two parameter sets (shifts dX/dY/dZ,
        ' rotations rX/rY/rZ and factors S1, S2) define the geocentric-to-geocentric step.
        FFtrans_Geocentricas_Geocentricas(metodoent, xentra, yentra, zentra, metodo, dX1, dY1, dZ1, rX1, rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2, Xsal, Ysal, Zsal)

        ambito = "global"
        xentra = Xsal
        yentra = Ysal
        zentra = Zsal
        Xsal = 0
        Ysal = 0
        Zsal = 0
        ' The "global" geodetic step overwrites the degree, minute and second variables and hsalen
        ' with the final result.
        FFtrans_Geocentricas_Geodesicas(ambito, xentra, yentra, zentra, Lonsalhgra, Lonsalhmin, Lonsalhseg, Latsalhgra, Latsalhmin, Latsalhseg, hsalen)

        ' The parts are folded back into decimal degrees. For example, 40°24'0" gives 40 + 24/60 =
        ' 40.4.
        Lonsalminutos = Lonsalhmin + Lonsalhseg / 60

        Lonsal = Lonsalhgra + Lonsalminutos / 60

        Latsalminutos = Latsalhmin + Latsalhseg / 60

        Latsal = Latsalhgra + Latsalminutos / 60

        ' The returned height is the ellipsoidal height from the last geodetic step.
        hsal = hsalen

    End Sub
End Class
