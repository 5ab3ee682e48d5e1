' Defines a Windows Forms window whose fields hold its controls (buttons, labels, radio buttons,
' combo boxes, group boxes, open-file dialogs) and several groups of strings. The constructor
' builds the controls, and Dispose releases the component container before the base Form cleans
' up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formrepregraf
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these controls, and assigning
    ''' a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents graficsec4 As System.Windows.Forms.Button
    Friend WithEvents nomjob4 As System.Windows.Forms.Label
    Friend WithEvents verplanta4 As System.Windows.Forms.Button
    Friend WithEvents eligeplanta4 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents opcionejes As System.Windows.Forms.RadioButton
    Friend WithEvents opcionpuntos As System.Windows.Forms.RadioButton
    Friend WithEvents formatopun As System.Windows.Forms.ComboBox
    Friend WithEvents grupPunt As System.Windows.Forms.GroupBox
    Friend WithEvents graficpunt As System.Windows.Forms.Button
    Friend WithEvents nompunt As System.Windows.Forms.Label
    Friend WithEvents verpunt As System.Windows.Forms.Button
    Friend WithEvents eligepunt As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dialogosalvapuntos As System.Windows.Forms.OpenFileDialog
    Friend WithEvents opcioncartografia As System.Windows.Forms.RadioButton
    Friend WithEvents formatocartograf As System.Windows.Forms.ComboBox
    Friend WithEvents grupCarto As System.Windows.Forms.GroupBox
    Friend WithEvents graficcarto As System.Windows.Forms.Button
    Friend WithEvents nomcarto As System.Windows.Forms.Label
    Friend WithEvents vercarto As System.Windows.Forms.Button
    Friend WithEvents eligecarto As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dialogosalvacartograf As System.Windows.Forms.OpenFileDialog

    Dim nomperalte2tot As String
    Dim nomplanta3tot As String

    ''' <summary>
    ''' Each name in these Dim lists shares the trailing As String and stays Nothing until assigned.
    ''' </summary>
    Dim filtroplanta, filtroalzado, filtroseccion, filtroperalte, filtropuntos, filtrocartograf As String
    Dim frase0, frase1, frase2, frase3, frase4, frase5 As String
    Dim AAboton, AAcarpeta, AAedit, AAver, AAgrafic, AAgraficplan, AAgraficalza, AAgraficsec, AAgraficcartoplan, AAgraficcartoalza As String

    ''' <summary>
    ''' InitializeComponent must run first, since every control field is Nothing until it does.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container exists only if a component needing it was created, hence the Nothing
        ' check, and managed objects are disposed only on the explicit (disposing) path, never
        ' from finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the Form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub

End Class
