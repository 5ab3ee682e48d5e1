''' <summary>
''' The key object that converplan_de_DATACONVERT creates (clavef) and never uses: the DATACONVERT
''' plan file it reads is plain text. No member of it is called anywhere, so it has none.
''' </summary>
Public Class Crypt_nuevo
End Class
