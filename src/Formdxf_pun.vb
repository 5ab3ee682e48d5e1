' Declares the designer half of a Windows Forms form: its private working fields, the controls and
' dialogs it hosts, a constructor that builds those controls, and the Dispose override that
' releases them. Every field sits at class level, so all members of the partial class share one
' state for the life of each form instance. The controls stay Nothing until the constructor's call
' to InitializeComponent has created them.
Imports OpenNETCF.Desktop.Communication

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formdxf_pun
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A name list takes the type of the next As clause after it, so all nine names on this line
    ''' are Integer.
    ''' </summary>
    Private numfichasc, numfichmedio, numfichdc, dimensio As Integer, numfichdxf, numfichdxfbase, totmedio As Integer, numfichdini, numfichcod As Integer
    Private terminacion, termi, cap, texto, s As String
    Private xx1e, yy1e, zz1e, xx1, yy1, zz1, xx2, yy2, zz2 As Double
    Private escala As Single
    ''' <summary>
    ''' VB array bounds are inclusive, so matnomcod holds 102001 rows of 2 strings and matvalxyz
    ''' holds 102001 rows of 3 doubles (about 2.4 MB). Both are allocated when the form is
    ''' constructed, whether or not they are filled.
    ''' </summary>
    Private matnomcod(102000, 1) As String, matvalxyz(102000, 2) As Double, xx1p, yy1p, zz1p As String
    ''' <summary>
    ''' incli and fich are Integer, and the six names after them are String.
    ''' </summary>
    Private incli As Integer, fich As Integer, linea, tama, nomasctot, nomgentot, nomcodtot, vertistr As String
    Private carpetaDXFbloques As String
    Private caminopun, caminocod As String
    Private lonregconfig, numfichconfig As Integer
    Private numverti As Integer
    Private incremento As Integer
    ''' <summary>
    ''' Field initializers run before the rest of the constructor body, so regconfig already holds a
    ''' fresh instance when InitializeComponent runs.
    ''' </summary>
    Private regconfig As New Modul_variables.regisconfig

    '--- insert

    Private factorlinea As Double
    Private factorinsert As Double

    ''' <summary>
    ''' Every frase field starts as Nothing, not an empty string, until something assigns it.
    ''' </summary>
    Private frase0, frase1, frase2, frase3, frase4, frase5, frase5a, frase6, frase7, frase8, frase9, frase10, frase11, frase12, frase13, frase14, frase15, frase16, frase17, frase18, frase19 As String
    Private frase20, frase21, frase22, frase23, frase24, frase25, frase26, frase27, frase28, frase29, frase30, frase31 As String

    Private frase32, frase33, frase34, frase35, frase36, frase37 As String
    ''' <summary>
    ''' These flags start False until set.
    ''' </summary>
    Private opcion2000, opcion2010 As Boolean
    Private enacheckcodigos As Boolean
    Private PaisSelec, DatumSelec, tipoproyectadas As String
    ''' <summary>
    ''' All fourteen names are Double and start at 0.
    ''' </summary>
    Private dX1, dY1, dZ1, rX1, rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2 As Double
    Private latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala As Double
    Private paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg As Double
    Private LongitudPositiva, LatitudPositiva, metodo As String
    Private facElipALocal, facElipAGlobal, facElipBLocal, facElipBGlobal As Double
    Private proyecselec As String
    Private xx2p, yy2p, zz2p As String
    Private xx2e, yy2e, zz2e As Double
    Private AAboton, AAcarpeta As String

    ''' <summary>
    ''' InitializeComponent must run first, because it creates and lays out every control declared
    ''' below.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form invalida a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' components is Nothing when the form has no container-owned components. When
            ' disposing is False, the call comes from finalization, so managed objects are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, Handles clauses can bind to these controls, and assigning a new instance
    ''' moves the handlers to it. Friend makes each control reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents nomgen As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents progresopun As System.Windows.Forms.ProgressBar
    Friend WithEvents grupoGrid As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents comboejey As System.Windows.Forms.ComboBox
    Friend WithEvents comboejex As System.Windows.Forms.ComboBox
    Friend WithEvents mostrargrid As System.Windows.Forms.CheckBox
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents grupoparametros As System.Windows.Forms.GroupBox
    Friend WithEvents textescala As System.Windows.Forms.ComboBox
    Friend WithEvents grupodimension As System.Windows.Forms.GroupBox
    Friend WithEvents dimen3 As System.Windows.Forms.RadioButton
    Friend WithEvents dimen2 As System.Windows.Forms.RadioButton
    Friend WithEvents grupodecimales As System.Windows.Forms.GroupBox
    Friend WithEvents deci3 As System.Windows.Forms.RadioButton
    Friend WithEvents deci2 As System.Windows.Forms.RadioButton
    Friend WithEvents Texttamaño As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Only the type is fixed here; the file filters and titles for each dialog come from
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents dialogogen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents procesopun As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents carpetablocs As System.Windows.Forms.Label
    Friend WithEvents eligecarpetablocs As System.Windows.Forms.Button
    Friend WithEvents Checkcodigos As System.Windows.Forms.CheckBox
    Friend WithEvents nomcod As System.Windows.Forms.Label
    Friend WithEvents eligetablacod As System.Windows.Forms.Button
    Friend WithEvents grupocodigos As System.Windows.Forms.GroupBox
    Friend WithEvents dialogocod As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogocarpetablocs As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grupoDXF As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dialogofondo As System.Windows.Forms.OpenFileDialog
End Class
