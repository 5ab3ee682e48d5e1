Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form
#Region "Miembros de FormCalculaGeodesica"

    ''' <summary>
    ''' Dispatches a coordinate conversion according to the input and output types chosen in Combo1
    ''' and Combo2 and whether CheckDatum is ticked. It matches each combo's text against frase20,
    ''' frase19 and frase18 to build a text key, then calls the matching rutCON_ or rut_ routine and
    ''' passes direccion on unchanged. This method only clears finalizar and picks the routine; the
    ''' chosen routine does the conversion itself.
    ''' </summary>
    Private Sub Calcular(ByVal direccion As String)
        Dim valida As Boolean
        Dim geoH, Helip, K, geoBg, latGrad, geoBm, latMin, geoBs, latSeg, geoLg, lonGrad, geoLm, lonMin, geoLs, lonSeg, NN As Double
        Dim Bg, Lg, Hg, Bm As Double
        Dim i As Integer
        Dim altura, varlon, hemisferio As String
        Dim sist_diedro As String = ""
        ' Starts empty so it has a defined value before any step sets it.
        altura = ""
        ' Cleared on every call so a value left by an earlier calculation does not carry into this
        ' one.
        finalizar = False
        Dim varlat, vardatum As String
        Dim Xecef, Yecef, Zecef As Double
        Dim [ctype] As Integer

        ' Cada pareja de tipos (Combo1 → Combo2) tiene su rutina: rutCON_ con cambio de dátum
        ' (el lado 1 es WGS84 global, proyectadas UTM), rut_ sin él.
        Dim tipos As String = ""
        ' Combo1 is read before Combo2, so the key names the input type first. For example,
        ' geodetic to projected gives "_Geodesicas_Proyectadas". A text that matches none of the
        ' three phrases adds nothing, so the key matches no Case below and no routine runs.
        For Each tipo As String In New String() {Combo1.Text, Combo2.Text}
            If tipo = frase20 Then tipos = tipos & "_Geocentricas"
            If tipo = frase19 Then tipos = tipos & "_Geodesicas"
            If tipo = frase18 Then tipos = tipos & "_Proyectadas"
        Next
        ' With the datum change ticked, all nine pairs, including same-type pairs, have a routine.
        ' Projected input goes to the UTM variants.
        If CheckDatum.Checked = True Then
            Select Case tipos
                Case "_Geocentricas_Geocentricas" : rutCON_inout_Geocentricas_Geocentricas(direccion)
                Case "_Geocentricas_Geodesicas" : rutCON_inout_Geocentricas_Geodesicas(direccion)
                Case "_Geocentricas_Proyectadas" : rutCON_inout_Geocentricas_Proyectadas(direccion)
                Case "_Geodesicas_Geocentricas" : rutCON_inout_Geodesicas_Geocentricas(direccion)
                Case "_Geodesicas_Geodesicas" : rutCON_inout_Geodesicas_Geodesicas(direccion)
                Case "_Geodesicas_Proyectadas" : rutCON_inout_Geodesicas_Proyectadas(direccion)
                Case "_Proyectadas_Geocentricas" : rutCON_inout_ProyectadasUTM_Geocentricas(direccion)
                Case "_Proyectadas_Geodesicas" : rutCON_inout_ProyectadasUTM_Geodesicas(direccion)
                Case "_Proyectadas_Proyectadas" : rutCON_inout_ProyectadasUTM_Proyectadas(direccion)
            End Select
        Else
            ' Without the datum change, only the six mixed pairs are handled, so a same-type pair
            ' such as geodetic to geodetic calls nothing.
            Select Case tipos
                Case "_Geocentricas_Geodesicas" : rut_inout_Geocentricas_Geodesicas(direccion)
                Case "_Geocentricas_Proyectadas" : rut_inout_Geocentricas_Proyectadas(direccion)
                Case "_Geodesicas_Geocentricas" : rut_inout_Geodesicas_Geocentricas(direccion)
                Case "_Geodesicas_Proyectadas" : rut_inout_Geodesicas_Proyectadas(direccion)
                Case "_Proyectadas_Geocentricas" : rut_inout_Proyectadas_Geocentricas(direccion)
                Case "_Proyectadas_Geodesicas" : rut_inout_Proyectadas_Geodesicas(direccion)
            End Select
        End If

    End Sub

#End Region

End Class
