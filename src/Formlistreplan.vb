' A designer-generated partial form class whose constructor only builds the designer's controls,
' and whose Dispose releases the component container before the base form is disposed. It also
' declares many private working fields: numbered frase strings, name and filter strings, integer
' counters, four ArrayList collections, record instances of regismatNXYZC, regismatalza and
' regismedioalza, Double pk bounds and a few flags.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers such as the ArrayList instances run before InitializeComponent is called
    ''' here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the components
        ' throws.
        Try
            ' Components are released only on an explicit dispose, not from the finalizer path,
            ' and only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8, frase9, frase10, frase11, frase12, frase13, frase14, frase15, frase16, frase17, frase18, frase19, frase20, frase21, frase22, frase23, frase24, frase25, frase26, frase27, frase28, frase29, frase30, frase31, frase32, frase33, frase34 As String
    Dim nomorigentot, nomorigentotalza, nomgentot, filtroplan, filtroalza As String
    Dim numfichorigen, totpun, totpun2, totpun3, ultimpos As Integer
    ''' <summary>
    ''' Each list starts empty.
    ''' </summary>
    Dim alist As New ArrayList
    Dim alist2 As New ArrayList
    Dim alist3 As New ArrayList
    Dim alistalza As New ArrayList
    Dim elemento As New regismatNXYZC
    Dim elementoalza As New regismatalza
    Dim cambios As Boolean
    Dim pkstr, xstr, ystr, azimutstr, radistr, parametrestr, longitudstr, pkendstr, azimutsalidastr As String
    Dim xendstr, yendstr, radioiniciostr, xcenstr, ycenstr, zstr, zendstr, direccionstr, lineatxt As String
    Dim nomgenerado As String
    Dim regmedioalza As regismedioalza
    Dim numfichmedioalza As Integer
    Dim cotastr, pendentstr, cotaendstr, pendentfinalstr, Kvstr, flechastr As String
    Dim stipo As String
    Dim cotavtx As String
    Dim pkv As String
    Dim tipo As String
    Dim nomplantatot As String
    ''' <summary>
    ''' With no As clause, this field is typed Object and starts as an empty string.
    ''' </summary>
    Dim nomplanutilizado = ""
    Dim pkiniplan, pkfinplan, pkinialza, pkfinalza As Double
    Dim inicioanterior As Integer
    Dim soloalzado As Boolean = False
    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAver As String
    Dim AAgraficplan As String

End Class
