''' <summary>
''' Groups a module's Codigo, Nome, Versao, Exe and Zip values in one record.
''' </summary>
Public Class Cls_Modulos
    Public Property Codigo As String
    Public Property Nome As String
    Public Property Versao As Version
    Public Property Exe As String
    Public Property Zip As String
End Class
