' Gives the axis-conversion form its localized texts and the hover effect on its folder buttons.
' Idiomas asks leeretiqueta for one entry per key, always in the "conver_ejes" section, and copies
' each result into a control caption or a string field of the form. The four folder buttons each
' have a pair of mouse handlers: moving over a button shows the carpeta_2 image, and leaving it
' shows the resource named by AAcarpeta again. The handlers share only the AAcarpeta name, and
' they do not depend on Idiomas or on each other beyond that.
#Region "Imports"

Imports System.IO.File
Imports System.Math
#End Region

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region
#Region "Idiomas"
    ''' <summary>
    ''' Fills each caption from leeretiqueta, using the control's own name as the key in most cases.
    ''' The form's title uses the key "me", and frase101 is built from two keys. Each call reassigns
    ''' every caption and field from a fresh lookup, so the shown text matches whatever leeretiqueta
    ''' returns at that moment. Adding a control or message means adding its key under "conver_ejes"
    ''' and a matching line here.
    ''' </summary>
    Private Sub Idiomas()
        ' The form's own Text is the window title, so its key is "me" rather than a control name.
        Text = leeretiqueta("conver_ejes", "me")
        formato.Text = leeretiqueta("conver_ejes", "formato")
        GroupBox1.Text = leeretiqueta("conver_ejes", "GroupBox1")
        grupconvertir.Text = leeretiqueta("conver_ejes", "grupconvertir")
        Checkplanta.Text = leeretiqueta("conver_ejes", "Checkplanta")
        Checkalzado.Text = leeretiqueta("conver_ejes", "Checkalzado")
        Checkseccion.Text = leeretiqueta("conver_ejes", "Checkseccion")
        Checkperalte.Text = leeretiqueta("conver_ejes", "Checkperalte")
        grupconvertir2.Text = leeretiqueta("conver_ejes", "grupconvertir2")
        ' The key is the control name as it stands, so renaming Label12 to Label15 in the designer
        ' also requires renaming their entries in the label source. Otherwise these labels get
        ' whatever leeretiqueta returns for a key it may lack.
        Label12.Text = leeretiqueta("conver_ejes", "Label12")
        Label13.Text = leeretiqueta("conver_ejes", "Label13")
        Label14.Text = leeretiqueta("conver_ejes", "Label14")
        Label15.Text = leeretiqueta("conver_ejes", "Label15")
        grupconvertir3.Text = leeretiqueta("conver_ejes", "grupconvertir3")
        Label1.Text = leeretiqueta("conver_ejes", "Label1")
        Label2.Text = leeretiqueta("conver_ejes", "Label2")
        Label3.Text = leeretiqueta("conver_ejes", "Label3")
        Checktalud.Text = leeretiqueta("conver_ejes", "Checktalud")

        ' Labelplan, conversion and salir are read after the group boxes and check boxes. Nothing
        ' here depends on that order, since each assignment is independent.
        Labelplan.Text = leeretiqueta("conver_ejes", "Labelplan")
        conversion.Text = leeretiqueta("conver_ejes", "conversion")
        salir.Text = leeretiqueta("conver_ejes", "salir")

        ' The frase0 through frase163 fields hold message texts for other code of the form. Here
        ' they are only filled, each from the key of the same name, so a field keeps its previous
        ' value until this runs.
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase1 = leeretiqueta("conver_ejes", "frase1")
        frase2 = leeretiqueta("conver_ejes", "frase2")
        frase3 = leeretiqueta("conver_ejes", "frase3")
        frase4 = leeretiqueta("conver_ejes", "frase4")
        frase5 = leeretiqueta("conver_ejes", "frase5")
        frase6 = leeretiqueta("conver_ejes", "frase6")
        frase7 = leeretiqueta("conver_ejes", "frase7")
        frase8 = leeretiqueta("conver_ejes", "frase8")
        frase9 = leeretiqueta("conver_ejes", "frase9")
        frase10 = leeretiqueta("conver_ejes", "frase10")
        frase11 = leeretiqueta("conver_ejes", "frase11")
        frase12 = leeretiqueta("conver_ejes", "frase12")
        frase13 = leeretiqueta("conver_ejes", "frase13")
        frase14 = leeretiqueta("conver_ejes", "frase14")
        frase15 = leeretiqueta("conver_ejes", "frase15")
        frase16 = leeretiqueta("conver_ejes", "frase16")
        frase17 = leeretiqueta("conver_ejes", "frase17")
        frase18 = leeretiqueta("conver_ejes", "frase18")
        frase19 = leeretiqueta("conver_ejes", "frase19")
        frase20 = leeretiqueta("conver_ejes", "frase20")
        frase21 = leeretiqueta("conver_ejes", "frase21")
        frase22 = leeretiqueta("conver_ejes", "frase22")
        frase23 = leeretiqueta("conver_ejes", "frase23")
        frase24 = leeretiqueta("conver_ejes", "frase24")
        frase25 = leeretiqueta("conver_ejes", "frase25")
        frase26 = leeretiqueta("conver_ejes", "frase26")
        frase27 = leeretiqueta("conver_ejes", "frase27")
        frase28 = leeretiqueta("conver_ejes", "frase28")
        frase29 = leeretiqueta("conver_ejes", "frase29")
        frase30 = leeretiqueta("conver_ejes", "frase30")
        frase31 = leeretiqueta("conver_ejes", "frase31")
        frase32 = leeretiqueta("conver_ejes", "frase32")
        frase33 = leeretiqueta("conver_ejes", "frase33")
        frase34 = leeretiqueta("conver_ejes", "frase34")
        frase35 = leeretiqueta("conver_ejes", "frase35")
        frase36 = leeretiqueta("conver_ejes", "frase36")
        frase37 = leeretiqueta("conver_ejes", "frase37")
        frase38 = leeretiqueta("conver_ejes", "frase38")
        frase39 = leeretiqueta("conver_ejes", "frase39")
        frase40 = leeretiqueta("conver_ejes", "frase40")
        frase41 = leeretiqueta("conver_ejes", "frase41")
        frase42 = leeretiqueta("conver_ejes", "frase42")
        frase43 = leeretiqueta("conver_ejes", "frase43")
        frase44 = leeretiqueta("conver_ejes", "frase44")
        frase45 = leeretiqueta("conver_ejes", "frase45")
        frase46 = leeretiqueta("conver_ejes", "frase46")
        frase47 = leeretiqueta("conver_ejes", "frase47")
        frase48 = leeretiqueta("conver_ejes", "frase48")
        frase49 = leeretiqueta("conver_ejes", "frase49")
        frase50 = leeretiqueta("conver_ejes", "frase50")
        frase51 = leeretiqueta("conver_ejes", "frase51")
        frase52 = leeretiqueta("conver_ejes", "frase52")
        frase53 = leeretiqueta("conver_ejes", "frase53")
        frase54 = leeretiqueta("conver_ejes", "frase54")
        frase55 = leeretiqueta("conver_ejes", "frase55")
        frase56 = leeretiqueta("conver_ejes", "frase56")
        frase57 = leeretiqueta("conver_ejes", "frase57")
        frase58 = leeretiqueta("conver_ejes", "frase58")
        frase59 = leeretiqueta("conver_ejes", "frase59")
        frase60 = leeretiqueta("conver_ejes", "frase60")
        frase61 = leeretiqueta("conver_ejes", "frase61")
        frase62 = leeretiqueta("conver_ejes", "frase62")
        frase63 = leeretiqueta("conver_ejes", "frase63")
        frase64 = leeretiqueta("conver_ejes", "frase64")
        frase65 = leeretiqueta("conver_ejes", "frase65")
        frase66 = leeretiqueta("conver_ejes", "frase66")
        frase67 = leeretiqueta("conver_ejes", "frase67")
        frase68 = leeretiqueta("conver_ejes", "frase68")
        frase69 = leeretiqueta("conver_ejes", "frase69")
        frase70 = leeretiqueta("conver_ejes", "frase70")
        frase71 = leeretiqueta("conver_ejes", "frase71")
        frase72 = leeretiqueta("conver_ejes", "frase72")
        frase73 = leeretiqueta("conver_ejes", "frase73")
        frase74 = leeretiqueta("conver_ejes", "frase74")
        frase75 = leeretiqueta("conver_ejes", "frase75")
        frase76 = leeretiqueta("conver_ejes", "frase76")
        frase77 = leeretiqueta("conver_ejes", "frase77")
        frase78 = leeretiqueta("conver_ejes", "frase78")
        frase79 = leeretiqueta("conver_ejes", "frase79")
        frase80 = leeretiqueta("conver_ejes", "frase80")
        frase81 = leeretiqueta("conver_ejes", "frase81")
        frase82 = leeretiqueta("conver_ejes", "frase82")
        frase83 = leeretiqueta("conver_ejes", "frase83")
        frase84 = leeretiqueta("conver_ejes", "frase84")
        frase85 = leeretiqueta("conver_ejes", "frase85")
        frase86 = leeretiqueta("conver_ejes", "frase86")
        frase87 = leeretiqueta("conver_ejes", "frase87")
        frase88 = leeretiqueta("conver_ejes", "frase88")
        frase89 = leeretiqueta("conver_ejes", "frase89")
        frase90 = leeretiqueta("conver_ejes", "frase90")
        frase91 = leeretiqueta("conver_ejes", "frase91")
        frase92 = leeretiqueta("conver_ejes", "frase92")
        frase93 = leeretiqueta("conver_ejes", "frase93")
        frase94 = leeretiqueta("conver_ejes", "frase94")
        frase95 = leeretiqueta("conver_ejes", "frase95")
        frase96 = leeretiqueta("conver_ejes", "frase96")
        frase97 = leeretiqueta("conver_ejes", "frase97")
        frase98 = leeretiqueta("conver_ejes", "frase98")
        frase99 = leeretiqueta("conver_ejes", "frase99")
        frase100 = leeretiqueta("conver_ejes", "frase100")
        ' frase101 is the one text split over two entries. The "frase101A" and "frase101B" entries
        ' are joined with Chr(10), a line feed, so the resulting string shows as two lines. For
        ' example, entries "A" and "B" give "A", a line break, then "B". Nothing reads a
        ' "frase101" entry, so editing such an entry would not change this text.
        frase101 = leeretiqueta("conver_ejes", "frase101A") + Chr(10) + leeretiqueta("conver_ejes", "frase101B")
        frase102 = leeretiqueta("conver_ejes", "frase102")
        frase103 = leeretiqueta("conver_ejes", "frase103")
        frase104 = leeretiqueta("conver_ejes", "frase104")
        frase105 = leeretiqueta("conver_ejes", "frase105")
        frase106 = leeretiqueta("conver_ejes", "frase106")
        frase107 = leeretiqueta("conver_ejes", "frase107")
        frase108 = leeretiqueta("conver_ejes", "frase108")
        frase109 = leeretiqueta("conver_ejes", "frase109")
        frase110 = leeretiqueta("conver_ejes", "frase110")
        frase111 = leeretiqueta("conver_ejes", "frase111")
        frase112 = leeretiqueta("conver_ejes", "frase112")
        frase113 = leeretiqueta("conver_ejes", "frase113")
        frase114 = leeretiqueta("conver_ejes", "frase114")
        frase115 = leeretiqueta("conver_ejes", "frase115")
        frase116 = leeretiqueta("conver_ejes", "frase116")
        frase117 = leeretiqueta("conver_ejes", "frase117")
        frase118 = leeretiqueta("conver_ejes", "frase118")
        frase119 = leeretiqueta("conver_ejes", "frase119")
        frase120 = leeretiqueta("conver_ejes", "frase120")
        frase121 = leeretiqueta("conver_ejes", "frase121")
        frase122 = leeretiqueta("conver_ejes", "frase122")
        frase123 = leeretiqueta("conver_ejes", "frase123")
        frase124 = leeretiqueta("conver_ejes", "frase124")
        frase125 = leeretiqueta("conver_ejes", "frase125")
        frase126 = leeretiqueta("conver_ejes", "frase126")
        frase127 = leeretiqueta("conver_ejes", "frase127")
        frase128 = leeretiqueta("conver_ejes", "frase128")
        frase129 = leeretiqueta("conver_ejes", "frase129")
        frase130 = leeretiqueta("conver_ejes", "frase130")
        frase131 = leeretiqueta("conver_ejes", "frase131")
        frase132 = leeretiqueta("conver_ejes", "frase132")
        frase133 = leeretiqueta("conver_ejes", "frase133")
        frase134 = leeretiqueta("conver_ejes", "frase134")
        frase135 = leeretiqueta("conver_ejes", "frase135")
        frase136 = leeretiqueta("conver_ejes", "frase136")
        frase137 = leeretiqueta("conver_ejes", "frase137")
        frase138 = leeretiqueta("conver_ejes", "frase138")
        frase139 = leeretiqueta("conver_ejes", "frase139")
        frase140 = leeretiqueta("conver_ejes", "frase140")
        frase141 = leeretiqueta("conver_ejes", "frase141")
        frase142 = leeretiqueta("conver_ejes", "frase142")
        frase143 = leeretiqueta("conver_ejes", "frase143")
        frase144 = leeretiqueta("conver_ejes", "frase144")
        frase145 = leeretiqueta("conver_ejes", "frase145")
        frase146 = leeretiqueta("conver_ejes", "frase146")
        frase147 = leeretiqueta("conver_ejes", "frase147")
        frase148 = leeretiqueta("conver_ejes", "frase148")
        frase149 = leeretiqueta("conver_ejes", "frase149")
        frase150 = leeretiqueta("conver_ejes", "frase150")
        frase151 = leeretiqueta("conver_ejes", "frase151")
        frase152 = leeretiqueta("conver_ejes", "frase152")
        frase153 = leeretiqueta("conver_ejes", "frase153")
        frase154 = leeretiqueta("conver_ejes", "frase154")
        frase155 = leeretiqueta("conver_ejes", "frase155")
        frase156 = leeretiqueta("conver_ejes", "frase156")
        frase157 = leeretiqueta("conver_ejes", "frase157")
        frase158 = leeretiqueta("conver_ejes", "frase158")
        frase159 = leeretiqueta("conver_ejes", "frase159")
        frase160 = leeretiqueta("conver_ejes", "frase160")
        frase161 = leeretiqueta("conver_ejes", "frase161")
        frase162 = leeretiqueta("conver_ejes", "frase162")
        ' frase163 is the last key read, and Idiomas reads no key with a higher number.
        frase163 = leeretiqueta("conver_ejes", "frase163")
    End Sub

#End Region

#Region "efectos_botones"
    ''' <summary>
    ''' Restores the idle image by resource name: ResourceManager.GetObject looks up the name held
    ''' in AAcarpeta at the moment the pointer leaves. A different idle image therefore shows on the
    ''' next leave after AAcarpeta changes. If no resource has that name, GetObject returns Nothing
    ''' and the button is left without a background image.
    ''' </summary>
    Private Sub eligeplanta_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta.MouseLeave
        eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    ''' <summary>
    ''' MouseMove fires on every pointer movement over the button, so the carpeta_2 image is
    ''' reassigned repeatedly while hovering. It stays in place until MouseLeave swaps it back.
    ''' </summary>
    Private Sub eligeplanta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta.MouseMove
        eligeplanta.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Same leave behaviour as eligeplanta: the idle image comes from the resource named in
    ''' AAcarpeta, so all four folder buttons share one idle image.
    ''' </summary>
    Private Sub eligealzado_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligealzado.MouseLeave
        eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    ''' <summary>
    ''' Hover image for eligealzado, the fixed carpeta_2 resource rather than a name looked up at
    ''' run time.
    ''' </summary>
    Private Sub eligealzado_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligealzado.MouseMove
        eligealzado.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Leave handler for eligeseccion, restoring the shared idle image through the AAcarpeta
    ''' lookup.
    ''' </summary>
    Private Sub eligeseccion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeseccion.MouseLeave
        eligeseccion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    ''' <summary>
    ''' Hover image for eligeseccion, set on each mouse movement over the button.
    ''' </summary>
    Private Sub eligeseccion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeseccion.MouseMove
        eligeseccion.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Leave handler for eligeperalte, the last of the four buttons with this pair of handlers; a
    ''' new folder button needs the same two handlers to get the effect.
    ''' </summary>
    Private Sub eligeperalte_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeperalte.MouseLeave
        eligeperalte.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    ''' <summary>
    ''' Hover image for eligeperalte; the hover image is a fixed resource, so changing AAcarpeta
    ''' changes only the idle image, never this one.
    ''' </summary>
    Private Sub eligeperalte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeperalte.MouseMove
        eligeperalte.BackgroundImage = My.Resources.carpeta_2
    End Sub

#End Region


#Region "Llamadas_otras_Máscaras"

#End Region


#Region "MoveMScrollBar"

#End Region

  
#Region "Botones_Derecho_Superior"

#End Region
 
#Region "Botones_Menú_Navegación"


#End Region

#Region "formatos_descarga"
#End Region

#Region "calculos"

#End Region

#Region "Conviertereje"

#End Region


#Region "FuncionesTexto"

#End Region


#Region "Lecturas"

#End Region

End Class
#Region "Clases"
#End Region
