Partial Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

End Class
