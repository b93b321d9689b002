''' <summary>
''' Empty class that declares no members and is visible only within its own assembly.
''' </summary>
Friend Class Frm_Aviso
End Class
