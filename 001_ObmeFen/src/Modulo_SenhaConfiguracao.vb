''' <summary>
''' Proteção por senha das telas de configuração.
''' </summary>
Public Module Modulo_SenhaConfiguracao

    ''' <summary>Senha que protege as telas de configuração.</summary>
    Public Const SENHA_CONFIG As String = "<senha-de-configuracao>"

    ''' <summary>
    ''' Pede a senha de configuração num InputBox de código, sem formulário novo.
    ''' Devolve True apenas quando o utilizador acertou a senha; campo vazio ou
    ''' cancelamento devolvem False sem mensagem (não é um erro, é uma desistência).
    ''' </summary>
    Public Function AutorizarConfiguracao() As Boolean
        Dim digitada As String = InputBox("Digite a senha de configuração:", "Acesso restrito", "")
        ' InputBox returns "" on cancel, so cancel and an empty field are treated the same.
        If digitada.Length = 0 Then Return False
        ' Only the trimmed input is compared, and the comparison is case-sensitive.
        ' Whitespace-only input passes the empty check and gets the invalid message.
        If String.Equals(digitada.Trim(), SENHA_CONFIG, StringComparison.Ordinal) Then Return True
        MessageBox.Show("Senha inválida.", "Acesso restrito", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function
End Module
