' Loads the form and lets the user pick a plan (.mpl) file and a section (.mtu) file, remembering
' each folder for the next dialog. The start button runs the processing chain in order. First the
' section file's text is read into fixed-length records in a random-access intermediate file. That
' file is then scanned for consecutive sections that share a template. Only then are the plan read
' and drawn and the cuts drawn. The intermediate file is still open when the scan runs, so the
' scan depends on the read having run just before it.
Imports System.Drawing.Drawing2D
Imports ClipperLib
Imports System.Math
Imports System.Drawing.Color
Imports System.Management
Imports OpenNETCF.IO.Serial
Imports Microsoft.VisualBasic


Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form


    Private Sub FormMovimentT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The second slider runs from 2 to 20 and starts at 12, and dv and its text box start at
        ' the same value. The first slider, av and its text box start at zero.
        TrackBar2.Minimum = 2
        TrackBar2.Maximum = 20
        TrackBar2.Value = 12
        dv = 12
        textdv.Text = dv
        TrackBar1.Value = 0
        av = 0
        textav.Text = av
    End Sub


    Private Sub eligeplanta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta.Click
        Dim tipofich As String
        tipofich = "MPL(.mpl)|*.mpl"
        modelofin = "DATACONVERT"
        dialogoplanta.Reset()
        dialogoplanta.InitialDirectory = camino
        dialogoplanta.Filter = tipofich
        If dialogoplanta.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' nomantmenu is loaded with the full file name before each helper. halla_solo_nom2
            ' leaves the bare name in solonom, and halla_solo_path leaves the folder in solopath.
            nomplantatot = dialogoplanta.FileName()
            nomantmenu = nomplantatot
            halla_solo_nom2()
            nomplanta.Text = solonom
            nomantmenu = nomplantatot
            halla_solo_path()
            ' The chosen folder becomes the starting folder for the next plan or section dialog.
            camino = solopath
        End If
    End Sub


    Private Sub eligeseccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeseccion.Click
        Dim tipofich As String
        tipofich = "MTU(.mtu)|*.mtu"
        modelofin = "DATACONVERT"
        dialogoseccion.Reset()
        dialogoseccion.InitialDirectory = camino
        dialogoseccion.Filter = tipofich
        If dialogoseccion.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomsecciontot = dialogoseccion.FileName()
            nomantmenu = nomsecciontot
            halla_solo_nom2()
            nomseccion.Text = solonom
            nomantmenu = nomsecciontot
            halla_solo_path()
            camino = solopath

        End If
    End Sub



    ''' <summary>
    ''' The order matters: the template list reads the intermediate records that
    ''' abrir_analiza_seccion writes.
    ''' </summary>
    Private Sub iniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iniciar.Click
        abrir_analiza_seccion()
        generalista_pk_pk_plantilla()
        abrir_analizar_planta()
        dibuja_planta()
        organiza_dibuja_cortes()
    End Sub

    Private Sub abrir_analiza_seccion()
        Dim fichapabrirt, palabra1s, balur, frase, pal As String
        Dim i, numfich As Integer
        Dim k, distancia, cotap As Double
        Dim palabra(10) As String
        Dim caracterini, bucle, longpal, longfrase, longsregmediosecctu, numpuntos, contapunts As Integer
        Dim caracter As String
        Dim caracterascii, contador As Integer
        Dim intercambia As Boolean

        'en regmediosecctu se acumla la longitud a sumar
        numfich = FreeFile()
        FileOpen(numfich, nomsecciontot, OpenMode.Input)
        Try
        longsregmediosecctu = Len(regmediosecctu)



        'inicia valores
        numfichmediotu = FreeFile()
        ' The record length is the size of regmediosecctu, so each FilePut and FileGet moves
        ' exactly one record.
        FileOpen(numfichmediotu, direccionbase + "\intermedio.mtu", OpenMode.Random, OpenAccess.ReadWrite, , longsregmediosecctu)
        regmediosecctu.setupk = 9.0
        FilePut(numfichmediotu, regmediosecctu, 1)
        ' Record 1 holds a marker record. Because totmediotu starts at 3 and is incremented before
        ' each write, the first section data goes to record 4.
        totmediotu = 3
        contapunts = 0
        numpuntos = 0

        Dim rotas As Integer = 0
        convereje.proceso.Text = "Leyendo fichero secciones. "
        repregraf.proceso.Text = "Leyendo fichero secciones. "

        Do
            frase = LineInput(numfich)
            longfrase = Len(frase)
            ' Empty lines are skipped before any word is taken.
            If longfrase = 0 Then Continue Do
            bucle = 1
            i = 0
            palabra1s = ""
            'lee una palabra cada vez

            Do
                'toma un caracter de frase y bucle indica la posicion del caracter dentro de la frase
                caracter = CStr(Mid(frase, bucle, 1))
                caracterascii = Asc(caracter)

                ' Spaces, commas and any character below code 33 separate words; a run of
                ' separators just advances the position.
                If caracter = " " Or caracter = "," Or caracterascii < 33 Then
                    bucle = bucle + 1

                Else
                    ' i counts words, and each character of the current word is appended until the
                    ' next separator or the end of the line.
                    i = i + 1
668:
                    caracter = CStr(Mid(frase, bucle, 1))
                    caracterascii = Asc(caracter)
                    If caracter = " " Or caracter = "," Or caracterascii < 33 Then

                        palabra1s = ""
                    Else
                        palabra1s = palabra1s + caracter
                        palabra(i) = palabra1s
                        bucle = bucle + 1
                        If bucle <= longfrase Then GoTo 668

                    End If

                End If

            Loop Until bucle > longfrase

            ' Each word is passed through rutina_punto via Modul_variables.palabra and copied
            ' back, so palabra holds the adjusted text.
            For contador = 1 To 10

                Modul_variables.palabra = palabra(contador)

                rutina_punto()  'para ver si es punto o comma
                palabra(contador) = Modul_variables.palabra
            Next

            'una vez fuera de este bucle tenemos la frase hecha palabras dentro del array palabra()  

            'rutina de intercambio frase -> regmediosecctu


            If rotas = 0 Then
                'Hay que cargar este registro con los datos de k cota numero de puntos y adaptacion
                k = Val(palabra(1))
                distancia = Val(palabra(2))
                balur = palabra(4)
                If distancia = 0 Then distancia = 9999.0
                regmediosecctu.setupk = k
                regmediosecctu.setucota = distancia
                regmediosecctu.setunumpun = Val(palabra(3))
                regmediosecctu.setudista = 0.0
                regmediosecctu.setuplantilla = Trim(palabra(4))
                totmediotu += 1
                FilePut(numfichmediotu, regmediosecctu, totmediotu)
                ' The point count of the header decides how many of the following lines are read
                ' as point records.
                rotas = Val(palabra(3))


            Else
                If rotas <> 0 Then
                    'Estos son los registros de puntos
                    regmediosecctu.setupk = k
                    regmediosecctu.setunumpun = 0.0
                    ' Point records keep the header's pk and a point count of zero. After the
                    ' example header, records 5 to 7 get its three points and totmediotu ends at
                    ' 7.
                    regmediosecctu.setutipo = Trim(palabra(1)) + " " + Trim(palabra(2))
                    regmediosecctu.setudista = Val(palabra(3))
                    regmediosecctu.setucota = Val(palabra(4))
                    regmediosecctu.setupendiente = Val(palabra(5))
                    regmediosecctu.setuangulo = Val(palabra(6))
                    regmediosecctu.seturadio = Val(palabra(7))
                    regmediosecctu.setucomplement = Trim(palabra(8))
                    totmediotu += 1
                    FilePut(numfichmediotu, regmediosecctu, totmediotu)
                    rotas = rotas - 1

                End If

                ' Words 1 to 8 are blanked after a point line, so a shorter next line does not
                ' reuse old words in those slots.
                palabra(1) = ""
                palabra(2) = ""
                palabra(3) = ""
                palabra(4) = ""
                palabra(5) = ""
                palabra(6) = ""
                palabra(7) = ""
                palabra(8) = ""
            End If

        Loop Until EOF(numfich)
        Catch
            ' On any error the section file is closed and the error is passed on to the caller.
            FileClose(numfich)
            Throw
        End Try


        Dim filenumbers(0), filenumbers2(0) As Integer
        filenumbers(0) = numfich

        ' FileClose takes a list of file numbers; here the list holds only the section text file,
        ' so the intermediate file stays open.
        FileClose(filenumbers)  'fichero en que leemos las secciones

    End Sub

    Private Sub generalista_pk_pk_plantilla()
        Dim k As Double
        Dim numpuntos As Integer
        Dim plan, alma As String
        Dim contador As Integer
        totlistapk = 0
        alma = ""
        Dim primerpk As Double

        'una carga grande de registros
        'de seccion nveces con un bucle grande  hacia el registro mas alto que se ha cargado
        FileGet(numfichmediotu, regmediosecctu, 4)
        k = regmediosecctu.setupk
        numpuntos = regmediosecctu.setunumpun
        plan = Trim(regmediosecctu.setuplantilla)

        ' Only header records have a nonzero point count, so point records never change the
        ' remembered pk or template.
        If numpuntos <> 0 Then
            primerpk = k
            alma = plan
        End If


        For contador = 5 To totmediotu

            FileGet(numfichmediotu, regmediosecctu, contador)
            k = regmediosecctu.setupk
            numpuntos = regmediosecctu.setunumpun
            plan = Trim(regmediosecctu.setuplantilla)

            'aqui buscamos donde cambia la plantilla o viceversa
            If numpuntos <> 0 Then

                ' An entry is added only when two headers in a row share a template. For example,
                ' headers at records 4 (pk 1000, PL1), 8 (pk 1020, PL1) and 12 (pk 1040, PL2) give
                ' one entry: 8, 1000, 1020, PL1. Record 12 adds nothing, but it becomes the new
                ' starting pk and template.
                If alma = plan Then
                    totlistapk = totlistapk + 1
                    matlistapkpk(totlistapk, 0) = contador
                    matlistapkpk(totlistapk, 1) = primerpk
                    matlistapkpk(totlistapk, 2) = k
                    matlistaplantilla(totlistapk) = plan


                End If

                ' The current header always becomes the previous one, even when no entry was made.
                primerpk = k
                alma = plan
            End If

        Next 'del bulcle gigante que lee las registros de seccion.
        'contador al salir es totmediotu + 1

    End Sub

End Class
