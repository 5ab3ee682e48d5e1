Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form
#Region "Miembros de FormCalculaGeodesica"

    Private Sub Calcular(ByVal direccion As String)
        Dim valida As Boolean
        Dim geoH, Helip, K, geoBg, latGrad, geoBm, latMin, geoBs, latSeg, geoLg, lonGrad, geoLm, lonMin, geoLs, lonSeg, NN As Double
        Dim Bg, Lg, Hg, Bm, Hs_dummy_unused_removed As Double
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

    End Sub

#End Region

End Class
