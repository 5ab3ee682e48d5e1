' Holds the form's working arrays, its constructor and its disposal, which releases designer
' components before the base form cleans up.
Option Strict Off
Option Explicit On

Imports Hasp

Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB bounds are upper indices, so this is 1001 rows by 4 columns.
    ''' </summary>
    Private tablaPais_Proyeccion(1000, 3) As String
    Private pi = 3.141592653589793
    Private matzonaUSO(20) As String

    Private campoIn(5) As String
    Private campoInOri(5) As String
    Private campoInDesti(5) As String
    Private campoInOriCal(5) As String
    Private campoInDestiCal(5) As String

    Private campoOut(11) As String
    Private matDeA_WGS84(7) As Double

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so base disposal runs even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
