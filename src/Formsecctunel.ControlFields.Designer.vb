Partial Class Formsecctunel
    Inherits System.Windows.Forms.Form

    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents TextH As System.Windows.Forms.TextBox
    Friend WithEvents TextV As System.Windows.Forms.TextBox
    Friend WithEvents TextP As System.Windows.Forms.TextBox
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents borrar As System.Windows.Forms.Button
    Friend WithEvents GrupDat As System.Windows.Forms.GroupBox
    Friend WithEvents grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents editar As System.Windows.Forms.Button
    Friend WithEvents Boton1 As System.Windows.Forms.Button
    Friend WithEvents eliminarSec As System.Windows.Forms.Button
    Friend WithEvents ventagraf As System.Windows.Forms.PictureBox
    Friend WithEvents desplamasv As System.Windows.Forms.Button
    Friend WithEvents desplamenosv As System.Windows.Forms.Button
    Friend WithEvents desplamash As System.Windows.Forms.Button
    Friend WithEvents desplamenosh As System.Windows.Forms.Button
    Friend WithEvents zoommas As System.Windows.Forms.Button
    Friend WithEvents zoommenos As System.Windows.Forms.Button
    Friend WithEvents textcoory As System.Windows.Forms.Label
    Friend WithEvents textcoorx As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents centrar As System.Windows.Forms.Button
    Friend WithEvents TextR As System.Windows.Forms.TextBox
    Friend WithEvents TextAng As System.Windows.Forms.TextBox
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents informa As System.Windows.Forms.Label
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents carpetaselec As System.Windows.Forms.Label
    Friend WithEvents eligecarpeta As System.Windows.Forms.Button
    Friend WithEvents Columnatipo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnaH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnaV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columnapendiente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnaAng As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columnaradio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columnacomplementario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListSec As System.Windows.Forms.ListBox
    Friend WithEvents renomSec As System.Windows.Forms.Button
    Friend WithEvents nuevoSec As System.Windows.Forms.Button
    Friend WithEvents ListCap As System.Windows.Forms.ListBox
End Class
