' Declares a Windows Forms form's buttons, group boxes and the form-wide fields its code shares,
' such as string tables, coordinates, scale and flags. The constructor runs InitializeComponent,
' and Dispose frees the component container before the base form disposes.
Imports System
Imports System.Data.OleDb
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formsecctunel
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents renomCap As System.Windows.Forms.Button
    Friend WithEvents nuevoCap As System.Windows.Forms.Button
    Friend WithEvents eliminarCap As System.Windows.Forms.Button
    Friend WithEvents GrupSec As System.Windows.Forms.GroupBox
    Friend WithEvents GrupSuper As System.Windows.Forms.GroupBox

    Dim numfichasc As Integer
    Dim totmedioTot As Integer
    Dim totmedio As Integer
    Dim totmediodibu As Integer
    Dim registro As Integer
    Dim Ver As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so this table holds 301 rows of 8 strings; the two tables
    ''' below hold 31 rows of 8.
    ''' </summary>
    Dim matfilasTot(300, 7) As String
    Dim matfilas(30, 7) As String
    Dim matfilasdibu(30, 7) As String
    Dim xx1, yy1 As Double
    Dim radiotrazo, acimuttrazo, longitrazo As Double
    Dim xxxpos, yyypos As Double
    Dim increx, increy As Single
    Dim escala As Single
    Dim tipotraz As String
    Dim selactual As String
    Dim capactual As String
    Dim estado, cambios, principal As Boolean
    Dim AAboton As String
    Dim AAcarpeta, AAlupamenos, AAlupamas, AAcentrar, AAarriba, AAabajo, AAderecha, AAizquierda As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on explicit disposal and only if the container exists; base
        ' disposal always follows.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
