' Gives the form's buttons a hover effect by swapping their background image as the pointer moves
' over them and leaves them. Each MouseMove handler sets a fixed highlighted image from
' My.Resources, and each matching MouseLeave handler restores an image looked up by name through
' My.Resources.ResourceManager.GetObject. The names come from the shared AA fields (AAcarpeta,
' AAboton, AAedit, AAver, AAgraficplan, AAgraficalza, AAgraficsec), so every button in one group
' returns to whatever resource its field names when the pointer leaves. Two of the buttons also
' change their text colour, and two only change image while enabled.
Imports OpenNETCF.IO.Serial
Imports System.Resources
Imports System.IO.Ports
Imports pic_libreria

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form


#Region "CANVIS DE COLOR DELS BOTONS (I MOVIMENT) NO POLISH"
    'EN CAS DE QUE L'USUARI DESITJI DISSENYAR-LO D'ALTRA FORMA ES POT FER DES D'AQUí
    'NOMES HA D'EDITAR EL SELECTED I EL NOT SELECTED DE LS RESOURCES. 
    ' EL POLISH DEL BOTO ÉS EL 2

    Private Sub eligeEjeUnic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeEjeUnic.MouseLeave
        ' GetObject takes the resource name held in AAcarpeta and returns Nothing if no resource
        ' has that name, which leaves the button with no background. The returned Object is
        ' converted to an Image implicitly, which only compiles with Option Strict off, and fails
        ' at run time if the named resource is not an image.
        eligeEjeUnic.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    ''' <summary>
    ''' MouseMove fires on every pointer movement inside the button, not just on entry, so this
    ''' fixed hover image is assigned again on each move. It is not read from a field, so changing
    ''' the hover image for the folder buttons means editing every MouseMove handler that uses
    ''' carpeta_2.
    ''' </summary>
    Private Sub eligeEjeUnic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeEjeUnic.MouseMove
        eligeEjeUnic.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' The eligeplanta2 to 4, eligealzado2, eligeseccion2 and eligeperalte2 buttons share AAcarpeta
    ''' with eligeEjeUnic, so changing that one field changes the resting image of all of them the
    ''' next time the pointer leaves each one.
    ''' </summary>
    Private Sub eligeplanta2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta2.MouseLeave
        eligeplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta2.MouseMove
        eligeplanta2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeplanta3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta3.MouseLeave
        eligeplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta3.MouseMove
        eligeplanta3.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeplanta4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta4.MouseLeave
        eligeplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta4.MouseMove
        eligeplanta4.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligealzado2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligealzado2.MouseLeave
        eligealzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligealzado2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligealzado2.MouseMove
        eligealzado2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeseccion2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeseccion2.MouseLeave
        eligeseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeseccion2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeseccion2.MouseMove
        eligeseccion2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeperalte2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeperalte2.MouseLeave
        eligeperalte2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeperalte2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeperalte2.MouseMove
        eligeperalte2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' On leave the text colour is reset to a fixed White rather than to a saved value, so any
    ''' other ForeColor given to this button elsewhere is overwritten once the pointer has passed
    ''' over it.
    ''' </summary>
    Private Sub conversion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles conversion.MouseLeave
        conversion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        conversion.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' The image and the text colour change together, so the DarkRed text is always shown on top of
    ''' boto_2 while the pointer is over the button.
    ''' </summary>
    Private Sub conversion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles conversion.MouseMove
        conversion.BackgroundImage = My.Resources.boto_2
        conversion.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' salir uses the same AAboton image and the same White and DarkRed colour pair as conversion,
    ''' so both buttons look identical at rest and on hover.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The edit buttons form a group that restores the image named by AAedit and uses llapis_2 on
    ''' hover.
    ''' </summary>
    Private Sub editplanta_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editplanta.MouseLeave
        editplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub editplanta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editplanta.MouseMove
        editplanta.BackgroundImage = My.Resources.llapis_2
    End Sub

    Private Sub editalzado_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editalzado.MouseLeave
        editalzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub editalzado_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editalzado.MouseMove
        editalzado.BackgroundImage = My.Resources.llapis_2
    End Sub

    Private Sub editseccion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editseccion.MouseLeave
        editseccion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub editseccion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editseccion.MouseMove
        editseccion.BackgroundImage = My.Resources.llapis_2
    End Sub

    Private Sub editperalte_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editperalte.MouseLeave
        editperalte.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub editperalte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editperalte.MouseMove
        editperalte.BackgroundImage = My.Resources.llapis_2
    End Sub

    ''' <summary>
    ''' Only this edit button checks Enabled. For example, if editEjeUnic is disabled, neither
    ''' handler touches its image, so it keeps the image it had when it was disabled. Once it is
    ''' enabled again, hovering gives llapis_2 and leaving gives the image named by AAedit.
    ''' </summary>
    Private Sub editEjeUnic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles editEjeUnic.MouseLeave
        If editEjeUnic.Enabled Then editEjeUnic.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    ''' <summary>
    ''' This uses the same Enabled check as the leave handler, so a disabled button never switches
    ''' into the hover image.
    ''' </summary>
    Private Sub editEjeUnic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editEjeUnic.MouseMove
        If editEjeUnic.Enabled Then editEjeUnic.BackgroundImage = My.Resources.llapis_2
    End Sub

    ''' <summary>
    ''' The list buttons form a group that restores the image named by AAver and uses llistat_2 on
    ''' hover.
    ''' </summary>
    Private Sub verplanta2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verplanta2.MouseLeave
        verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verplanta2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verplanta2.MouseMove
        verplanta2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub veralzado2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles veralzado2.MouseLeave
        ' Of the list buttons, only veralzado2 has an Enabled check. While it is disabled, its
        ' image stays as it was when it was disabled.
        If veralzado2.Enabled Then veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub veralzado2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles veralzado2.MouseMove
        If veralzado2.Enabled Then veralzado2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub verseccion2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verseccion2.MouseLeave
        verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verseccion2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verseccion2.MouseMove
        verseccion2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub verperalte2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verperalte2.MouseLeave
        verperalte2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verperalte2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verperalte2.MouseMove
        verperalte2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub verplanta3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verplanta3.MouseLeave
        verplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verplanta3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verplanta3.MouseMove
        verplanta3.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub verplanta4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verplanta4.MouseLeave
        verplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verplanta4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verplanta4.MouseMove
        verplanta4.BackgroundImage = My.Resources.llistat_2
    End Sub

    ''' <summary>
    ''' The plan-drawing buttons on rows 2, 3 and 4 all restore the image named by AAgraficplan and
    ''' show planta_222 on hover.
    ''' </summary>
    Private Sub graficplan2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan2.MouseLeave
        graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan2.MouseMove
        graficplan2.BackgroundImage = My.Resources.planta_222
    End Sub

    ''' <summary>
    ''' The elevation-drawing buttons on each row pair AAgraficalza with alzado_2.
    ''' </summary>
    Private Sub graficalza2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficalza2.MouseLeave
        graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
    End Sub

    Private Sub graficalza2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficalza2.MouseMove
        graficalza2.BackgroundImage = My.Resources.alzado_2
    End Sub

    ''' <summary>
    ''' The section-drawing buttons on each row pair AAgraficsec with seccion_tipo_2.
    ''' </summary>
    Private Sub graficsec2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficsec2.MouseLeave
        graficsec2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
    End Sub

    Private Sub graficsec2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficsec2.MouseMove
        graficsec2.BackgroundImage = My.Resources.seccion_tipo_2
    End Sub

    ''' <summary>
    ''' The row 3 buttons repeat the row 2 pairs exactly, so a change to one row's images has to be
    ''' made in every row to keep them matching.
    ''' </summary>
    Private Sub graficplan3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan3.MouseLeave
        graficplan3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan3.MouseMove
        graficplan3.BackgroundImage = My.Resources.planta_222
    End Sub

    Private Sub graficalza3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficalza3.MouseLeave
        graficalza3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
    End Sub

    Private Sub graficalza3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficalza3.MouseMove
        graficalza3.BackgroundImage = My.Resources.alzado_2
    End Sub

    Private Sub graficsec3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficsec3.MouseLeave
        graficsec3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
    End Sub

    Private Sub graficsec3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficsec3.MouseMove
        graficsec3.BackgroundImage = My.Resources.seccion_tipo_2
    End Sub
    ''' <summary>
    ''' The row 4 buttons use the same three field and resource pairs as rows 2 and 3.
    ''' </summary>
    Private Sub graficplan4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan4.MouseLeave
        graficplan4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan4.MouseMove
        graficplan4.BackgroundImage = My.Resources.planta_222
    End Sub

    Private Sub graficalza4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficalza4.MouseLeave
        graficalza4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
    End Sub

    Private Sub graficalza4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficalza4.MouseMove
        graficalza4.BackgroundImage = My.Resources.alzado_2
    End Sub

    Private Sub graficsec4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficsec4.MouseLeave
        graficsec4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
    End Sub

    Private Sub graficsec4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficsec4.MouseMove
        graficsec4.BackgroundImage = My.Resources.seccion_tipo_2
    End Sub

    ''' <summary>
    ''' This handler runs only while the pointer is over the form's own surface, not over child
    ''' controls, which get their own MouseMove events. Each move calls Panel1.Focus, which returns
    ''' False without moving focus if Panel1 cannot take it, for example while it is hidden or
    ''' disabled.
    ''' </summary>
    Private Sub formconvereje_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub


#End Region

End Class
