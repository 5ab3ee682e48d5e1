' Converts a horizontal alignment stored as fixed-length records in an already open random-access
' file into a SIERRASOFT GDX text file at fichPlan. It first checks records 4 through totinterPlan
' in windows of three consecutive records. If their parameter and radius values form one of four
' rejected patterns, it shows a message, closes both files and returns. Otherwise it writes a
' fixed HEADER block, then an AXIS block named by halla_solo_nombre and starting at the first
' record's ppk. Inside HORIZONTAL_ALIGNMENT it writes one comma-separated line per record.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.Object
Imports ADODB
Imports System.Drawing.Printing

Partial Module Modul_rutinas
    '********RUTINA PARA PASAR EJES A SIERRASOFT********************
   Public Sub converplan_a_SIERRASOFT(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)
        Dim registroplanta As regismedioplanta
        Dim regplanta_ant, regplanta_des, regplanta_post As regismedioplanta
        Dim frase0, signo, frase157, frase89, frase90, frase91, frase92, punto, tipo1, registro, linea1, cad1, cad2, cad3 As String
        Dim cadrad1, cadrad2, cadrad3, cadpk, cadxx, cadyy, cadrad, tipologia As String
        Dim pr_ant, pr, pr_post, radio_ant, radio, radio_post, parametro_ant, parametro, parametro_post, longitud_ant, longitud, longitud_post, pk, xx, yy, angorliz, angplant(), azdespl, azdespl_ant As Double
        Dim reshh, resmm, ressg, cedato, IdxLin, i, j, tipo, tipo_ant, tipo_post As Integer
        Dim nombre_axis As String = ""
        Dim datoplanorig(12) As String
        ' Messages come from the conver_ejes label section. frase0 is passed as the third argument
        ' of every mensaje call, and the other labels are the message texts.
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase89 = leeretiqueta("conver_ejes", "frase89")
        frase90 = leeretiqueta("conver_ejes", "frase90")
        frase91 = leeretiqueta("conver_ejes", "frase91")
        frase92 = leeretiqueta("conver_ejes", "frase92")
        frase157 = leeretiqueta("conver_ejes", "frase157")


        '****************VERIFICACIONES********************
        IdxLin = totinterPlan
        '**********COMPROBAMOS SI NOS HA PUESTO ESTADOS NO PERMITIDOS************'
        i = FreeFile()
        ' The output file is created before validation. When a rejected pattern ends the routine,
        ' the file is closed without having received any lines, and anything earlier stored under
        ' that name is lost.
        FileOpen(i, fichPlan, OpenMode.Output)
        ' Each pass reads records j, j+1 and j+2, so stopping at IdxLin-2 keeps j+2 within the
        ' last record. With IdxLin below 6 the loop does not run at all.
        For j = 4 To IdxLin - 2
            pr = 0.0#
            pr_post = 0.0#
            pr_ant = 0.0#
            parametro = 0.0#
            parametro_post = 0.0#
            parametro_ant = 0.0#
            FileGet(numfichmedio, registroplanta, j)
            pr_ant = registroplanta.pradio
            parametro_ant = registroplanta.pparam
            FileGet(numfichmedio, registroplanta, j + 1)
            pr = registroplanta.pradio
            parametro = registroplanta.pparam
            FileGet(numfichmedio, registroplanta, j + 2)
            pr_post = registroplanta.pradio
            parametro_post = registroplanta.pparam

            ' The four tests run in this order, and the first one that matches decides the
            ' message. In the later tests, a neighbour with zero pparam and zero pradio is what
            ' marks the pattern. Example: pparam values 50, 60 and 70 in records j to j+2 trip the
            ' first test whatever the radii are.
            If parametro <> 0 And parametro_ant <> 0 And parametro_post <> 0 Then
                mensaje(frase89, "A", frase0, respuesta)
                'si hay 3 curvas seguidas
                FileClose(i)
                FileClose(numfichmedio)
                Exit Sub
            ElseIf parametro_ant = 0 And pr_ant = 0 And parametro <> 0 And parametro_post <> 0 Then
                mensaje(frase90, "A", frase0, respuesta)
                'corbas adyacentes
                FileClose(i)
                FileClose(numfichmedio)
                Exit Sub
            ElseIf parametro <> 0 And parametro_ant <> 0 And parametro_post = 0 And pr_post = 0 Then
                mensaje(frase91, "A", frase0, respuesta)
                'curva+clotoide+recta
                FileClose(i)
                FileClose(numfichmedio)
                Exit Sub
            ElseIf parametro_ant = 0 And pr_ant = 0 And parametro <> 0 And parametro_post = 0 And pr_post = 0 Then
                mensaje(frase92, "A", frase0, respuesta)
                ' clotoide+recta+recta
                FileClose(i)
                FileClose(numfichmedio)
                Exit Sub
            End If
        Next
        '********************************************************************

        'determinamos el nombre del eje
        halla_solo_nombre(fichPlan, nombre_axis)
        cad1 = nombre_axis

        ' The AXIS start station is the ppk of record 4, the first record used. It is formatted
        ' with three decimals and then passed through rutpunto.
        FileGet(numfichmedio, registroplanta, 4)
        angorliz = registroplanta.ppk
        cad3 = Format(angorliz, "0.000")
        rutpunto(cad3)

        '********CABECERA*****************
        linea1 = "HEADER"
        ' The header declares comma as the field separator and semicolon as the terminator,
        ' matching the alignment lines built below.
        PrintLine(i, linea1)
        linea1 = "  VERSION 1.0"
        PrintLine(i, linea1)
        linea1 = "  SYSTEM " + Chr(34) + "SIERRASOFT GEOMATICS 2000" + Chr(34)
        PrintLine(i, linea1)
        linea1 = "  SEPARATOR " + Chr(39) + "," + Chr(39)
        PrintLine(i, linea1)
        linea1 = "  TERMINATOR " + Chr(39) + ";" + Chr(39)
        PrintLine(i, linea1)
        linea1 = "END HEADER"
        PrintLine(i, linea1)
        linea1 = ""
        PrintLine(i, linea1)

        'PARAMETROS GENERALES
        'AXIS (EJE)
        linea1 = "AXIS"
        PrintLine(i, linea1)
        linea1 = "  NAME " + Chr(34) + nombre_axis + Chr(34)
        PrintLine(i, linea1)
        linea1 = "  VISIBLE TRUE"
        PrintLine(i, linea1)
        linea1 = "  ACTIVE TRUE"
        PrintLine(i, linea1)
        linea1 = "  LOCK FALSE"
        PrintLine(i, linea1)
        linea1 = "  START_STATION " + cad3
        PrintLine(i, linea1)
        linea1 = ""
        PrintLine(i, linea1)

        linea1 = "  HORIZONTAL_ALIGNMENT"
        PrintLine(i, linea1)

        For cedato = 4 To IdxLin
            ' On the first pass tipo_ant, longitud_ant and azdespl_ant still hold their default of
            ' zero. On the last pass tipo_post is not reread and keeps the value from the previous
            ' iteration.
            If cedato > 4 Then
                FileGet(numfichmedio, registroplanta, cedato - 1)
                tipo_ant = registroplanta.ptipo
                longitud_ant = registroplanta.plongi
                azdespl_ant = registroplanta.paz
            End If

            FileGet(numfichmedio, registroplanta, cedato)
            pk = registroplanta.ppk
            xx = registroplanta.pxx
            yy = registroplanta.pyy
            azdespl = registroplanta.paz
            radio = registroplanta.pradio
            parametro = registroplanta.pparam
            longitud = registroplanta.plongi
            tipo = registroplanta.ptipo

            If cedato < IdxLin Then
                FileGet(numfichmedio, registroplanta, cedato + 1)
                tipo_post = registroplanta.ptipo
            End If

            'entradas y salidas por tipo
            If cedato = IdxLin Then tipo = 5
            ' On the last record tipo has just been set to 5, so neither zeroing rule fires for it
            ' and its own radius and parameter are written unchanged.
            If tipo = 1 Then
                radio = 0
                parametro = 0
            End If
            ' A type 3 record between a type 1 and a type 2 record keeps its parameter but loses
            ' its radius. For example, tipo_ant 1, tipo 3 and tipo_post 2 with pradio 250 writes a
            ' radius of 0.000.
            If tipo_ant = 1 And tipo = 3 And tipo_post = 2 Then
                radio = 0
            End If
            ' The last record is written with the previous record's type code, length and azimuth,
            ' but with its own coordinates, radius and parameter.
            If cedato = IdxLin Then
                tipo = tipo_ant
                longitud = longitud_ant
                azdespl = azdespl_ant
            End If
            cadpk = Format(pk, "0.000")
            rutpunto(cadpk)
            cadxx = Format(xx, "0.000")
            rutpunto(cadxx)
            cadyy = Format(yy, "0.000")
            rutpunto(cadyy)
            cadrad = Format(azdespl, "0.000")
            rutpunto(cadrad)
            cadrad2 = Format(radio, "0.000")
            rutpunto(cadrad2)
            cadrad3 = Format(parametro, "0.000")
            rutpunto(cadrad3)
            cadrad1 = Format(longitud, "0.000")
            rutpunto(cadrad1)
            ' Types 1, 2 and 3 become codes 0, 1 and 2. Any other type leaves the first field
            ' empty.
            tipologia = ""
            If tipo = 1 Then
                tipologia = "0"
            End If
            If tipo = 2 Then
                tipologia = "1"
            End If
            If tipo = 3 Then
                tipologia = "2"
            End If
            ' Fields go in the order code, x, y, azimuth, length, radius, parameter, each with
            ' three decimals, with four leading spaces and a closing semicolon.
            linea1 = "    " + tipologia + "," + cadxx + "," + cadyy + "," + cadrad + "," + cadrad1 + "," + cadrad2 + "," + cadrad3 + ";"
            PrintLine(i, linea1)
        Next

        linea1 = "  END HORIZONTAL_ALIGNMENT"
        PrintLine(i, linea1)
        linea1 = ""
        PrintLine(i, linea1)
        linea1 = "END AXIS"
        PrintLine(i, linea1)
        linea1 = ""
        PrintLine(i, linea1)
        linea1 = "END GDX"
        PrintLine(i, linea1)

        '***************************************************************************
        FileClose(i)
        ' The completion message is shown only after the output file is closed. On this path
        ' numfichmedio stays open, while every rejection path above closes it.
        mensaje(frase157, "A", frase0, respuesta)
    End Sub

End Module
