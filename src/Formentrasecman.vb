' Declares a Windows Forms window whose designer-managed fields hold its buttons, labels, picture
' box, file-open dialog and a large set of grid columns, alongside private working state such as
' file names and paths, counters, row indices, change flags and drawing bounds and scales. The
' constructor runs InitializeComponent before anything else. The Dispose override releases the
' component container before handing disposal to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to each control's events through Handles clauses, and
    ''' Friend lets other code in the same assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents eligemediana As System.Windows.Forms.Button
    Friend WithEvents dialogomediana As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents insertartalud As System.Windows.Forms.Button
    Friend WithEvents borrartalud As System.Windows.Forms.Button
    Friend WithEvents insertarcuneta As System.Windows.Forms.Button
    Friend WithEvents borrarcuneta As System.Windows.Forms.Button
    Friend WithEvents insertarmediana As System.Windows.Forms.Button
    Friend WithEvents borrarmediana As System.Windows.Forms.Button
    Friend WithEvents añadirtalud As System.Windows.Forms.Button
    Friend WithEvents añadircuneta As System.Windows.Forms.Button
    Friend WithEvents añadirmediana As System.Windows.Forms.Button
    ''' <summary>
    ''' Text box columns accept free typing, while the combo box columns limit each cell to the
    ''' items in that column's list.
    ''' </summary>
    Friend WithEvents Colu1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Colu3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Colu4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu9 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Colu10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colu15 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Colu16 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Declaraciones"
    ''' <summary>
    ''' Class-level Dim fields are private to the form and start as Nothing for strings, zero for
    ''' numbers and False for Booleans until code assigns them.
    ''' </summary>
    Dim nomfichtaludtot As String ' nombre del fichero de talud de la sección a modificar
    Dim nomfichcuntot As String
    Dim nomfichmeditot As String
    Dim caminotalud As String
    Dim caminocuneta As String
    Dim caminomediana As String
    Dim lonregconfig As Integer
    Dim numfichconfig As Integer
    ''' <summary>
    ''' The three counters and the three file counters are kept separately, one per kind of element,
    ''' so each kind can be tracked independently.
    ''' </summary>
    Dim totmediotalud As Integer ' total medios taludes de la seccion
    Dim totmediocuneta As Integer ' total medios talud cuneta de la seccion
    Dim totmediomediana As Integer 'total medios mediana de la seccion
    Dim numfichmediotalud As Integer ' total fichero medios taludes de la seccion
    Dim numfichmediocun As Integer
    Dim numfichmediomedi As Integer
    ''' <summary>
    ''' Two separate row indices are kept, so a row position can be remembered in more than one grid
    ''' at a time.
    ''' </summary>
    Dim filaactual As Integer
    Dim filaactualM As Integer
    Dim totfilasgrid7 As Integer
    Dim regconfig As regisconfig
    Dim regmediotalud As regismediotalud
    Dim regmediocuneta As regismediocuneta
    Dim regmediomediana As regismediomediana
    ''' <summary>
    ''' These change flags are declared as separate Booleans so each kind of element can record an
    ''' edit on its own.
    ''' </summary>
    Dim cambiotalud As Boolean
    Dim cambiocuneta As Boolean
    Dim cambiomediana As Boolean
    ''' <summary>
    ''' The minimum and maximum bounds, the scale factors and the increments are Single values that
    ''' all start at zero.
    ''' </summary>
    Dim xmin, xmax, ymin, ymax As Single
    Dim escalax, escalay As Single
    Dim increx As Single
    Dim increy As Single
    Dim increxx, increyy As Single
    Dim xminventa, xmaxventa, yminventa, ymaxventa As Single
    Dim xminfijo, xmaxfijo, yminfijo, ymaxfijo As Single
    Dim escala As Single
    Dim escalatotx, escalatoty As Single
    Dim activadotalud, activadocuneta, activadomediana As Boolean
#End Region

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor rather than into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components.Dispose is reached only when the container exists;
        ' calls where disposing is False skip the managed cleanup.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose is called on every path, whether or not disposing is True, so the
        ' form's own cleanup always runs.
        MyBase.Dispose(disposing)
    End Sub

End Class
