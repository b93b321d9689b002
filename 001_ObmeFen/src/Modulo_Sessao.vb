''' <summary>
''' Holds the session's license and its string-keyed module table behind plain properties; Limpar
''' resets both to Nothing, so readers must handle absent values afterward.
''' </summary>
Module Modulo_Sessao

    Private _VR_Licenca As Cls_Licenca

    Public Property VR_Licenca As Cls_Licenca
        Get
            Return _VR_Licenca
        End Get
        Set(value As Cls_Licenca)
            _VR_Licenca = value
        End Set
    End Property

    Private _VR_Modulos As Dictionary(Of String, Cls_Modulos)

    Public Property VR_Modulos As Dictionary(Of String, Cls_Modulos)
        Get
            Return _VR_Modulos
        End Get
        Set(value As Dictionary(Of String, Cls_Modulos))
            _VR_Modulos = value
        End Set
    End Property

    Public Sub Limpar()
        VR_Licenca = Nothing
        VR_Modulos = Nothing
    End Sub

End Module
