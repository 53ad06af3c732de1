''' <summary>
''' ModulClass holds a shared field of this type; nothing in this dialog calls a member of it.
''' </summary>
Public Class connExecute

End Class
