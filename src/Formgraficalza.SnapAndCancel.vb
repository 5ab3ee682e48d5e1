' Snaps a point on the elevation chart to the nearest drawn vertex, and cancels one pending
' interactive action. The search reads records 4 to totmedio from the file numfichmedio into the
' shared buffer regmedioalza. When verlongitudinal is True and alistLongi has items, it also
' checks the segment endpoints in alistLongi. It keeps the closest candidate and returns it only
' if that candidate lies within Npixels on screen. The search also writes the computed start and
' end levels of each tramo back into the file. rut_deshabilitar_acciones clears the toolbar state
' and the cursor that the action used.
Partial Public Class Formgraficalza

    Inherits System.Windows.Forms.Form

    '******************************************************************************************* ZONA DE DECLARACION DE VARIABLES '*******************************************************************************************

#Region "Variables y estructuras precisas para ejecucion del programa"


    'Variables globales para las fichas del Grafico de alzado


#End Region '******************************************************************************************* ZONA DE PROCEDIMIENTOS '*******************************************************************************************

#Region "Procedimientos generales"

    ''' <summary>
    ''' Returns 99999 in both Xextrem and Yextrem when nothing is close enough. Horizontal
    ''' differences are multiplied by relacionejes so both axes are compared in the same units.
    ''' Because the test is a strict "&lt;", the first candidate found wins a tie.
    ''' </summary>
    Private Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)

        Dim njeMEN As Integer
        Dim njefonMEN As Integer
        Dim distmin, distminMEN As Double  'en metros
        Dim etique As String
        Dim acota_vieja, apk_vieja, acota_vieja1, apk_vieja1, apkptoaltini, apkptoaltfin As Double

        Dim regfondo As regisfondo
        Dim acotaFondo_ini, acotaFondo_fin, apkextrem As Double

        Xextrem = 99999
        Yextrem = 99999

        distmin = 99999
        distminMEN = 99999
        njeMEN = 0
        ' Stays -1 until a longitudinal endpoint becomes the nearest candidate.
        njefonMEN = -1
        etique = ""


        'Busqueda entre EJES y TRAMOS
        For nj As Integer = 4 To totmedio

            FileGet(numfichmedio, regmedioalza, nj)


            apk_vieja = regmedioalza.apk
            acota_vieja = regmedioalza.acota
            ' Example: a click at (100, 50) and an eje at (102, 50) with relacionejes 0.1 give
            ' sqrt((-2*0.1)^2 + 0) = 0.2.
            distmin = Math.Sqrt(((coordenadax - apk_vieja) * relacionejes) ^ 2 + (coordenaday - acota_vieja) ^ 2)
            If distmin < distminMEN Then
                distminMEN = distmin
                njeMEN = nj
                etique = "eje"
            End If

            'Si no es el primer eje se busca coordenadas del TRAMO
            If regmedioalza.akv <> 0 Then

                ' For record 4, apk_vieja1 and acota_vieja1 keep their initial zero, because no
                ' earlier record is read.
                If nj > 4 Then
                    'Para el primer eje hay que ver si el punto está dentro del tramo anterior
                    FileGet(numfichmedio, regmedioalza, nj - 1)

                    apk_vieja1 = regmedioalza.apk
                    acota_vieja1 = regmedioalza.acota

                End If

                ' Reread needed because the read of nj - 1 overwrote the shared buffer.
                FileGet(numfichmedio, regmedioalza, nj)

                apk_vieja = regmedioalza.apk
                acota_vieja = regmedioalza.acota
                apkptoaltini = regmedioalza.apkinitram
                apkptoaltfin = regmedioalza.apkfintram
                apkextrem = regmedioalza.apenentra
                acotaFondo_fin = regmedioalza.apensale

                ' Start level is the previous point's level plus the run times apenentra as a
                ' percentage. Example: acota 10, apk 0, apkinitram 20, apenentra 2 gives 10 +
                ' 20*0.02 = 10.4.
                acotaFondo_ini = acota_vieja1 + (apkptoaltini - apk_vieja1) * (apkextrem / 100)
                acotaFondo_fin = acota_vieja + (apkptoaltfin - apk_vieja) * (acotaFondo_fin / 100)

                'Guardar en el registro global coordenadas absolutas
                FileGet(numfichmedio, regmedioalza, nj)
                regmedioalza.acotainitram = acotaFondo_ini
                regmedioalza.acotafintram = acotaFondo_fin
                ' Stored so that the eje_initram and eje_fintram branches below can read
                ' acotainitram and acotafintram when they reread this record.
                FilePut(numfichmedio, regmedioalza, nj)

                'Busqueda del EJE_INITRAM del eje actual
                apk_vieja = regmedioalza.apkinitram
                acota_vieja = acotaFondo_ini
                distmin = Math.Sqrt(((coordenadax - apk_vieja) * relacionejes) ^ 2 + (coordenaday - acota_vieja) ^ 2)
                If distmin < distminMEN Then
                    distminMEN = distmin
                    njeMEN = nj  'ini_tram
                    etique = "eje_initram"
                End If

                'Busqueda del EJE_FINTRAM del eje actual
                apk_vieja = regmedioalza.apkfintram
                acota_vieja = acotaFondo_fin
                distmin = Math.Sqrt(((coordenadax - apk_vieja) * relacionejes) ^ 2 + (coordenaday - acota_vieja) ^ 2)
                If distmin < distminMEN Then
                    distminMEN = distmin
                    njeMEN = nj  'fin_tram
                    etique = "eje_fintram"
                End If

            End If

        Next nj

        'Busqueda longitudinal (si esta mostrada la longitudinal)
        If alistLongi.Count <> 0 And verlongitudinal = True Then

            For c As Integer = 0 To (alistLongi.Count - 1)

                ' Each endpoint pair fx1,fy1 and fx2,fy2 is tested on its own; c indexes
                ' alistLongi.
                regfondo = CType(alistLongi(c), regisfondo)

                apk_vieja = regfondo.fx1
                acota_vieja = regfondo.fy1
                apk_vieja1 = regfondo.fx2
                acota_vieja1 = regfondo.fy2


                distmin = Math.Sqrt(((coordenadax - apk_vieja) * relacionejes) ^ 2 + (coordenaday - acota_vieja) ^ 2)

                If distmin < distminMEN Then
                    distminMEN = distmin
                    njefonMEN = c 'ini_fon  no hay problemas xq sólo alista los fondos
                    etique = "fondo1"
                End If

                distmin = Math.Sqrt(((coordenadax - apk_vieja1) * relacionejes) ^ 2 + (coordenaday - acota_vieja1) ^ 2)

                If distmin < distminMEN Then
                    distminMEN = distmin
                    njefonMEN = c 'fin_fon
                    etique = "fondo2"
                End If

            Next c
        End If

        'Se tiene ya al componente más cercano
        If escala * Math.Abs(distminMEN) / relacionejes < Npixels Then

            ' At most one label matches. The record is read again because the buffer still holds
            ' the last record scanned, not the nearest one.
            If etique = "eje" Then

                FileGet(numfichmedio, regmedioalza, njeMEN)

                Xextrem = regmedioalza.apk
                Yextrem = regmedioalza.acota

            End If

            If etique = "eje_initram" Then
                FileGet(numfichmedio, regmedioalza, njeMEN)

                Xextrem = regmedioalza.apkinitram
                Yextrem = regmedioalza.acotainitram
            End If


            If etique = "eje_fintram" Then
                FileGet(numfichmedio, regmedioalza, njeMEN)

                Xextrem = regmedioalza.apkfintram
                Yextrem = regmedioalza.acotafintram
            End If

            If etique = "fondo1" Then
                regfondo = CType(alistLongi(njefonMEN), regisfondo)
                Xextrem = regfondo.fx1
                Yextrem = regfondo.fy1
            End If

            If etique = "fondo2" Then
                regfondo = CType(alistLongi(njefonMEN), regisfondo)
                Xextrem = regfondo.fx2
                Yextrem = regfondo.fy2
            End If

        Else
            ' Outside the tolerance, the 99999 sentinel is set again.
            Xextrem = 99999
            Yextrem = 99999

        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless accionmom is 2012. It sets accionmom back to 0, hides dinamicDist and
    ''' the four ToolText/ToolInfo pairs, and clears their texts.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()

        If accionmom = 2012 Then

            accionmom = 0

            'Restaurando variables globales
            dinamicDist.Visible = False
            ToolProceso1.Text = ""

            ToolText1.Visible = False
            ToolInfo1.Visible = False
            ToolInfo1.Text = ""

            ToolText2.Visible = False
            ToolInfo2.Visible = False
            ToolInfo2.Text = ""

            ToolText3.Visible = False
            ToolInfo3.Visible = False
            ToolInfo3.Text = ""

            ToolText4.Visible = False
            ToolInfo4.Visible = False
            ToolInfo4.Text = ""

            ' Restores the normal pointer and repaints ventaalza, so no leftover drawing from the
            ' action stays on screen.
            ventaalza.Cursor = System.Windows.Forms.Cursors.Default
            ventaalza.Refresh()

        End If

    End Sub

#End Region


End Class
