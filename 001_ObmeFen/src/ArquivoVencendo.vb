''' <summary>
''' Holds one file's validity data, where Dias is the number of days until expiry and is negative
''' once the date has passed; both read-only properties turn Dias into a status text and a row
''' colour.
''' </summary>
Public Class ArquivoVencendo
    Public Property ID_Arquivo As Integer
    Public Property NM_Arquivo As String = ""
    Public Property DT_Val As DateTime
    Public Property Dias As Integer
    Public Property QT_DiasAviso As Integer

    ' Texto de situação: vencido há X dias ou vence em X dias
    Public ReadOnly Property Situacao As String
        Get
            ' A negative Dias means the file is overdue, and -1 alone takes the singular, so -3
            ' gives "VENCIDO HÁ 3 DIAS".
            If Dias < 0 Then
                Return "VENCIDO HÁ " & Math.Abs(Dias) & If(Dias = -1, " DIA", " DIAS")
            ElseIf Dias = 0 Then
                Return "VENCE HOJE"
            ElseIf Dias = 1 Then
                Return "VENCE AMANHÃ"
            Else
                Return "VENCE EM " & Dias & " DIAS"
            End If
        End Get
    End Property

    ' Cor da linha conforme a proximidade do vencimento
    Public ReadOnly Property Cor As Color
        Get
            ' The checks run in order, so the first band that fits wins: below 0, 0 to 1, 2 to 5,
            ' 6 to 15, then 16 or more gets the default; Dias 4 lands in the third band.
            If Dias < 0 Then Return Color.FromArgb(244, 199, 195)
            If Dias <= 1 Then Return Color.FromArgb(248, 215, 180)
            If Dias <= 5 Then Return Color.FromArgb(252, 232, 178)
            If Dias <= 15 Then Return Color.FromArgb(255, 245, 205)
            Return Color.FromArgb(225, 236, 250) ' Padrão
        End Get
    End Property
End Class
