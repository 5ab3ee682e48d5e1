' Loads the interface language and fills form captions from language INI files, and recomputes a
' chain of plan elements (straights, arcs and clothoids). It also builds a minute-based time
' stamp, truncates formatted numbers to a chosen number of decimals, and maps numeric colour
' indices to Color values. The language code read by Idiomas_Menus is stored in the module-level
' idioma, which leeretiqueta reads on every lookup, so the language must be loaded before any
' caption is fetched. The plan recalculation talks to analiza_recta, analiza_circulo and
' analiza_clotoide only through shared module variables. It loads the *traz inputs, calls the
' routine, and copies xsal, ysal and azsal into the start of the next element.
Imports System
Imports System.BitConverter

Partial Module Modul_rutinas


    ''' <summary>
    ''' Reads the language setting first and then assigns every caption, because each leeretiqueta
    ''' call picks its INI file from idioma.
    ''' </summary>
    Sub Idiomas_Menus()

        Dim registroconfig As regisconfig
        Dim cadena1 As String = ""
        Dim cadena2 As String = ""
        Dim cadena3 As String = ""
        Dim nufx As Integer
        Dim longregis As Integer
        registroconfig = New regisconfig
        ' The record length passed to FileOpen comes from the size of the regisconfig structure,
        ' so random-access record positions in dataconvert.cfg line up with that layout.
        longregis = Len(registroconfig)

        nufx = FileSystem.FreeFile
        FileOpen(nufx, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longregis)
        ' Record number 50 holds the language name in cs1. Trim removes the fixed-length padding
        ' so the comparisons in leeretiqueta can match "español" or "ingles".
        FileGet(nufx, registroconfig, 50)
        idioma = Trim(registroconfig.cs1)
        FileClose(nufx)

        'nombres de iconos
        Form1iconos.Label1.Text = CStr(leeretiqueta("iconos1", "Label1"))
        Form1iconos.Label2.Text = CStr(leeretiqueta("iconos1", "Label2"))
        Form1iconos.Label3.Text = CStr(leeretiqueta("iconos1", "Label3"))
        Form1iconos.Label4.Text = CStr(leeretiqueta("iconos1", "Label4"))
        Form1iconos.Label5.Text = CStr(leeretiqueta("iconos1", "Label5"))
        Form1iconos.Label6.Text = CStr(leeretiqueta("iconos1", "Label6"))

        ' These three phrases are held in locals and only become list items at the end, after the
        ' list has been cleared.
        cadena1 = CStr(leeretiqueta("iconos1A", "frase2"))
        cadena2 = CStr(leeretiqueta("iconos1A", "frase3"))
        cadena3 = CStr(leeretiqueta("iconos1A", "frase4"))

        Form2iconos.Text = CStr(leeretiqueta("iconos2", "me"))
        Form2iconos.Label1.Text = CStr(leeretiqueta("iconos2", "Label1"))
        Form2iconos.Label2.Text = CStr(leeretiqueta("iconos2", "Label2"))
        Form2iconos.Label3.Text = CStr(leeretiqueta("iconos2", "Label3"))

        Form3iconos.Text = CStr(leeretiqueta("iconos3", "me"))
        Form3iconos.Label7.Text = CStr(leeretiqueta("iconos3", "Label7"))
        Form3iconos.Label3.Text = CStr(leeretiqueta("iconos3", "Label3"))
        Form3iconos.Label4.Text = CStr(leeretiqueta("iconos3", "Label4"))
        Form3iconos.Label1.Text = CStr(leeretiqueta("iconos3", "Label1"))
        Form3iconos.Label5.Text = CStr(leeretiqueta("iconos3", "Label5"))
        Form3iconos.Label2.Text = CStr(leeretiqueta("iconos3", "Label2"))
        Form3iconos.Label6.Text = CStr(leeretiqueta("iconos3", "Label6"))
        Form3iconos.Label8.Text = CStr(leeretiqueta("iconos3", "Label8"))

        Form4iconos.Text = CStr(leeretiqueta("iconos4", "me"))
        Form4iconos.Label1.Text = CStr(leeretiqueta("iconos4", "Label1"))
        Form4iconos.Label2.Text = CStr(leeretiqueta("iconos4", "Label2"))
        Form4iconos.Label3.Text = CStr(leeretiqueta("iconos4", "Label3"))
        Form4iconos.Label4.Text = CStr(leeretiqueta("iconos4", "Label4"))

        Form5iconos.Text = CStr(leeretiqueta("iconos5", "me"))
        Form5iconos.Label4.Text = CStr(leeretiqueta("iconos5", "Label4"))
        Form5iconos.Label5.Text = CStr(leeretiqueta("iconos5", "Label5"))
        Form5iconos.Label6.Text = CStr(leeretiqueta("iconos5", "Label6"))

        ' The list is hidden and emptied before the phrases are added, so calling this routine
        ' again replaces the items instead of appending duplicates.
        Form1iconos.ListBox1.Visible = False
        Form1iconos.ListBox1.Items.Clear()
        Form1iconos.ListBox1.Items.Add(cadena1)
        Form1iconos.ListBox1.Items.Add(cadena2)
        Form1iconos.ListBox1.Items.Add(cadena3)


    End Sub


    ''' <summary>
    ''' Returns a count of minutes through the ByRef argument, for comparing times rather than for
    ''' exact elapsed intervals.
    ''' </summary>
    Sub actualizar_fecha(ByRef numfechaactual As Integer)
        Dim naa As Integer
        Dim nmm As Integer
        Dim ndd As Integer
        Dim nhh As Integer
        Dim nmim As Integer
        Dim nss As Integer

        Dim ahora As Date = Date.Now
        ndd = ahora.Day
        nmm = ahora.Month
        naa = ahora.Year
        nhh = ahora.Hour
        nmim = ahora.Minute
        nss = ahora.Second
        ' Every month is counted as 31 days and every year as 12×31 days, so later times always
        ' give larger values but month ends leave gaps. For example, day 28 at 00:00 to day 1 of
        ' the next month at 00:00 adds 44640 + 1440 − 40320 = 5760 minutes. Seconds do not enter
        ' the result. With a year near 4009 the Integer product exceeds its maximum of 2147483647.
        numfechaactual = (naa * 12 * 31 * 24 * 60) + (nmm * 31 * 24 * 60) + (ndd * 24 * 60) + (nhh * 60) + nmim

    End Sub

    ''' <summary>
    ''' Recomputes every element from index aa onward. Each element's end point and azimuth,
    ''' produced by the matching analiza_* routine, become the plxx, plyy and plaz of the following
    ''' element, so the chain must already be in order along the alignment.
    ''' </summary>
    Sub rut_recalcular_planta(ByVal aa As Integer, _
                              ByRef alist As ArrayList)

        Dim recruta As regisplanta
        Dim radio As Double
        Dim regisd As regisplanta
        Dim toplong As Integer
        Dim priradio As Double
        Dim ultradio As Double
        Dim parase As Double
        Dim na As Integer
        Dim ang As Double
        Dim xx As Double
        Dim yy As Double
        Dim pk As Double
        Dim longi As Double
        Dim tipo As Integer
        ' The loop stops one before the last index so that na + 1 is always a valid item. The last
        ' element receives a start point but is never computed itself, and a list with fewer than
        ' two items is left untouched.
        toplong = alist.Count - 1
        For na = aa To toplong - 1
            ' Each record is read out, changed and written back with alist.Item(...) = regisd, so
            ' updates are stored in the list.
            regisd = CType(alist.Item(na), regisplanta)
            pk = regisd.plpk
            xx = regisd.plxx
            yy = regisd.plyy

            ang = regisd.plaz
            longi = regisd.pllongi
            radio = regisd.plradio
            parase = regisd.plparam
            tipo = regisd.pltipo

            ' A pltipo of 1 means a straight. Only the start point, azimuth and length are loaded
            ' for analiza_recta.
            If tipo = 1 Then
                ' ENTRA LA RECTA
                pktraz = pk
                xtraz = xx
                ytraz = yy
                aztraz = ang
                longitraz = longi
                analiza_recta()
                xx = xsal
                yy = ysal
                ang = azsal
                regisd = CType(alist.Item(na + 1), regisplanta)
                regisd.plxx = xx
                regisd.plyy = yy
                regisd.plaz = ang
                alist.Item(na + 1) = regisd

            End If

            ' A pltipo of 2 means an arc, which also needs the radius in radiotraz.
            If tipo = 2 Then
                ' ENTRA EL ARCO
                pktraz = pk
                xtraz = xx
                ytraz = yy
                aztraz = ang
                longitraz = longi
                radiotraz = radio
                analiza_circulo()
                xx = xsal
                yy = ysal
                ang = azsal
                regisd = CType(alist.Item(na + 1), regisplanta)
                regisd.plxx = xx
                regisd.plyy = yy
                regisd.plaz = ang
                alist.Item(na + 1) = regisd
            End If

            ' A pltipo of 3 means a clothoid. Its length is first recomputed from the neighbouring
            ' elements, and the neighbour description is then reduced to one of the straight/arc
            ' cases before analiza_clotoide runs. longitraz is loaded here, before the
            ' recomputation, so the new length is only stored in the list for later passes.
            If tipo = 3 Then
                ' ENTRA LA CLOTOIDE
                pktraz = pk
                xtraz = xx
                ytraz = yy
                aztraz = ang
                longitraz = longi

                radiotraz = radio
                paramtraz = parase
                ' rutina  busqueda radios anterior y posterior
                If na > 0 Then
                    regisd = CType(alist.Item(na - 1), regisplanta)
                    radioanttraz = regisd.plradio
                    paramanttraz = regisd.plparam
                    If regisd.pltipo = 1 Then
                        trazoant = "recta"
                    End If
                    If regisd.pltipo = 2 Then
                        trazoant = "arco"
                    End If
                    If regisd.pltipo = 3 Then
                        trazoant = "clotoide"
                    End If
                End If
                regisd = CType(alist.Item(na + 1), regisplanta)
                radiopostraz = regisd.plradio
                parampostraz = regisd.plparam
                If regisd.pltipo = 1 Then
                    trazopos = "recta"
                End If
                If regisd.pltipo = 2 Then
                    trazopos = "arco"
                End If
                If regisd.pltipo = 3 Then
                    trazopos = "clotoide"
                End If

                ' asigno la longitud del tramo clotoide
                If trazoant <> "arco" And trazopos = "arco" Or trazoant = "arco" And trazopos <> "arco" Then
                    longi = (paramtraz ^ 2) / radiotraz

                    If longi < 0 Then
                        longi = longi * -1
                    End If
                    regisd = CType(alist.Item(na), regisplanta)
                    regisd.pllongi = longi
                    alist.Item(na) = regisd
                End If

                ' caso  arco-clotoide-arco

                If trazoant = "arco" And trazopos = "arco" Then
                    ' entro arco1
                    If radioanttraz > 0 And radiopostraz > 0 Or radioanttraz < 0 And radiopostraz < 0 Then
                        If Math.Abs(radioanttraz) < Math.Abs(radiopostraz) Then
                            priradio = (paramtraz ^ 2) / Math.Abs(radioanttraz)
                            ultradio = (paramtraz ^ 2) / Math.Abs(radiopostraz)
                            longi = priradio - ultradio
                            regisd = CType(alist.Item(na), regisplanta)
                            regisd.pllongi = longi
                            alist.Item(na) = regisd
                        End If
                        If Math.Abs(radioanttraz) > Math.Abs(radiopostraz) Then
                            priradio = (paramtraz ^ 2) / Math.Abs(radioanttraz)
                            ultradio = (paramtraz ^ 2) / Math.Abs(radiopostraz)
                            longi = ultradio - priradio
                            regisd = CType(alist.Item(na), regisplanta)
                            regisd.pllongi = longi
                            alist.Item(na) = regisd
                        End If
                    End If

                    ' When the arcs turn opposite ways, the clothoid's own radius is used:
                    ' A²/|radiotraz|.
                    If radioanttraz > 0 And radiopostraz < 0 Or radioanttraz < 0 And radiopostraz > 0 Then
                        longi = (paramtraz ^ 2) / Math.Abs(radiotraz)
                        regisd = CType(alist.Item(na), regisplanta)
                        regisd.pllongi = longi
                        alist.Item(na) = regisd

                    End If

                End If
                ' caso arco-clotoide-recta
                If trazoant = "recta" And trazopos = "clotoide" Then

                    ' These four blocks turn a clothoid neighbour into an arc of the current
                    ' radius or into a straight. They run in sequence, so the rewritten pair then
                    ' also matches one of the recta/arco blocks below, which set the radii and
                    ' parameters passed to analiza_clotoide.
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If


                If trazoant = "arco" And trazopos = "clotoide" Then

                    trazopos = "recta"
                    radiopostraz = 0
                    parampostraz = 0
                End If

                'caso recta-clotoide-arco

                If trazoant = "clotoide" And trazopos = "recta" Then

                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If


                If trazoant = "clotoide" And trazopos = "arco" Then

                    trazoant = "recta"
                    radioanttraz = 0
                    paramanttraz = 0
                End If
                'caso recta-clotoide-arco
                If trazoant = "recta" And trazopos = "arco" Then
                    ' entro arco1

                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If

                If trazoant = "arco" And trazopos = "recta" Then
                    ' entro arco2


                    radioanttraz = radiotraz
                    paramanttraz = 0
                    radiopostraz = 0
                    parampostraz = 0
                End If
                ' fin caso recta arco
                analiza_clotoide()
                xx = xsal
                yy = ysal
                ang = azsal
                regisd = CType(alist.Item(na + 1), regisplanta)
                regisd.plxx = xx
                regisd.plyy = yy
                regisd.plaz = ang
                alist.Item(na + 1) = regisd
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the text of valor with ndeci decimals through ssvalor. The result is cut, not
    ''' rounded, beyond the eight-place rounding done by Format.
    ''' </summary>
    Sub rutina_decimales(ByVal valor As Double, _
                         ByVal ndeci As Integer, _
                         ByRef ssvalor As String)

        Dim aixcad As String

        aixcad = Format(valor, "0.00000000")
        Call rutpunto(aixcad)
        ' Removes the last 8 − ndeci characters. For example, "3.14159265" with ndeci = 2 loses 6
        ' characters and gives "3.14". With ndeci = 0 the decimal separator remains at the end.
        ssvalor = Mid(aixcad, 1, Len(aixcad) - (8 - ndeci))

    End Sub

    ''' <summary>
    ''' Has no declared return type, so callers convert the result with CStr. A new INI reader is
    ''' created for each lookup.
    ''' </summary>
    Function leeretiqueta(ByVal grupo As String, _
                          ByVal etiqueta As String)
        Dim miarray As New cIniArray
        Dim ficherofich As String

        ' ES.ini is the default, so any idioma other than "ingles" reads the Spanish file,
        ' including an empty or unknown value.
        ficherofich = direccionbase + "\idiomas\ES.ini"
        If idioma = "español" Then
            ficherofich = direccionbase + "\idiomas\ES.ini"
        End If
        If idioma = "ingles" Then
            ficherofich = direccionbase + "\idiomas\GB.ini"
        End If
        leeretiqueta = miarray.IniGet(ficherofich, grupo, etiqueta, "")

    End Function

    ''' <summary>
    ''' The parameters are untyped, so the comparisons are resolved at run time. Only the listed
    ''' indices assign a colour, and any other index leaves colorgeneral as the caller passed it.
    ''' </summary>
    Sub rut_equivalencia_colores(ByVal tipoconver, ByRef numcolor, ByRef colorgeneral)

        If tipoconver = "AutoCad-VB" Then
            If numcolor = 1 Then
                colorgeneral = Color.Red
            End If
            If numcolor = 2 Then
                colorgeneral = Color.Yellow
            End If
            If numcolor = 3 Then
                colorgeneral = Color.Lime
            End If
            If numcolor = 4 Then
                colorgeneral = Color.Cyan
            End If
            If numcolor = 5 Then
                colorgeneral = Color.Blue
            End If
            If numcolor = 6 Then
                colorgeneral = Color.Fuchsia
            End If
            If numcolor = 7 Then
                colorgeneral = Color.White
            End If
            If numcolor = 8 Then
                colorgeneral = Color.Gray
            End If
            If numcolor = 9 Then
                colorgeneral = Color.LightGray
            End If
            If numcolor = 30 Then
                colorgeneral = Color.DarkOrange
            End If
            If numcolor = 40 Then
                colorgeneral = Color.Gold
            End If
            ' Index 42 shares DarkOrange with 30, and 50 shares Yellow with 2, so a colour alone
            ' does not identify a single index.
            If numcolor = 42 Then
                colorgeneral = Color.DarkOrange
            End If

            If numcolor = 50 Then
                colorgeneral = Color.Yellow
            End If

            If numcolor = 92 Then
                colorgeneral = Color.Green
            End If
            If numcolor = 150 Then
                colorgeneral = Color.DodgerBlue
            End If
            If numcolor = 202 Then
                colorgeneral = Color.DarkOrchid
            End If
            If numcolor = 251 Or numcolor = 252 Then
                colorgeneral = Color.DimGray
            End If


        End If

        ' The "VB-AutoCad" branch applies the same index-to-colour table as "AutoCad-VB". Any
        ' other tipoconver string changes nothing.
        If tipoconver = "VB-AutoCad" Then
            If numcolor = 1 Then
                colorgeneral = Color.Red
            End If
            If numcolor = 2 Then
                colorgeneral = Color.Yellow
            End If
            If numcolor = 3 Then
                colorgeneral = Color.Lime
            End If
            If numcolor = 4 Then
                colorgeneral = Color.Cyan
            End If
            If numcolor = 5 Then
                colorgeneral = Color.Blue
            End If
            If numcolor = 6 Then
                colorgeneral = Color.Fuchsia
            End If
            If numcolor = 7 Then
                colorgeneral = Color.White
            End If
            If numcolor = 8 Then
                colorgeneral = Color.Gray
            End If
            If numcolor = 9 Then
                colorgeneral = Color.LightGray
            End If
            If numcolor = 30 Then
                colorgeneral = Color.DarkOrange
            End If
            If numcolor = 40 Then
                colorgeneral = Color.Gold
            End If
            If numcolor = 42 Then
                colorgeneral = Color.DarkOrange
            End If

            If numcolor = 50 Then
                colorgeneral = Color.Yellow
            End If

            If numcolor = 92 Then
                colorgeneral = Color.Green
            End If
            If numcolor = 150 Then
                colorgeneral = Color.DodgerBlue
            End If
            If numcolor = 202 Then
                colorgeneral = Color.DarkOrchid
            End If
            If numcolor = 251 Or numcolor = 252 Then
                colorgeneral = Color.DimGray
            End If


        End If


    End Sub

       
End Module
