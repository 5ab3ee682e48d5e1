Partial Class formentraejeman
    Inherits System.Windows.Forms.Form

End Class
