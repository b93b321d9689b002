Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Acesso centralizado ao registro de configuração em HKEY_CURRENT_USER\A3Net.
''' Os valores são protegidos em repouso com AES (Cls_Criptografar).
''' </summary>
Public Module Cfg_Registro

    Public Const RAIZ As String = "A3Net"
    Public Const SEC_FTP As String = "FTP"
    Public Const SEC_SESSAO As String = "Login"
    Public Const SEC_SISTEMA As String = "Sistema"

    ' Locais antigos, usados apenas para migração e para a limpeza.
    Private Const ANTIGO_SAVESETTING As String = "Software\VB and VBA Program Settings\A3Net"
    Private Const ANTIGO_EVVITRO As String = "Software\EvviTro\ObmeFen"

    Private Const MARCA_MIGRACAO As String = "MigradoDe_1_0"

    ''' <summary>Nome da sub-chave do servidor de dados: Server1, Server2 ou Server3.</summary>
    Public Function SecServidor(indice As Integer) As String
        ' The index is not checked: 2 gives "Server2", 7 gives "Server7".
        Return "Server" & indice
    End Function

    ''' <summary>Lê um valor de texto; devolve "" se o valor não existir ou estiver vazio.</summary>
    Public Function Ler(secao As String, nome As String) As String
        Try
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(RAIZ & "\" & secao, False)
                If rk Is Nothing Then Return ""
                ' A value of another registry kind reads as "". Any error, including a failed
                ' decryption, also yields "", so callers cannot tell a missing value from an
                ' unreadable one.
                Dim bruto As String = TryCast(rk.GetValue(nome, ""), String)
                If String.IsNullOrEmpty(bruto) Then Return ""
                Return New Cls_Criptografar().Descriptografar(bruto)
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>Lê um valor inteiro; devolve <paramref name="padrao"/> se inválido.</summary>
    Public Function LerInteiro(secao As String, nome As String, padrao As Integer) As Integer
        Dim lido As Integer
        ' Stored "42" gives 42, while "", "4.2" or "abc" give padrao.
        If Integer.TryParse(Ler(secao, nome), lido) Then Return lido
        Return padrao
    End Function

    ''' <summary>Lê um valor booleano guardado como "1" ou "0".</summary>
    Public Function LerBooleano(secao As String, nome As String, padrao As Boolean) As Boolean
        Dim bruto As String = Ler(secao, nome)
        ' Only the exact texts "1" and "0" count; "True" or " 1" fall back to padrao.
        If bruto = "1" Then Return True
        If bruto = "0" Then Return False
        Return padrao
    End Function

    ''' <summary>Grava um valor de texto (criptografado em repouso).</summary>
    Public Sub Gravar(secao As String, nome As String, valor As String)
        Try
            Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(RAIZ & "\" & secao)
                If rk Is Nothing Then Return
                ' Nothing is stored as the encrypted form of "".
                rk.SetValue(nome, New Cls_Criptografar().Criptografar(If(valor, "")), RegistryValueKind.String)
            End Using
        Catch ex As Exception
            ' Sem configuração gravada não travamos a aplicação.
        End Try
    End Sub

    Public Sub GravarInteiro(secao As String, nome As String, valor As Integer)
        Gravar(secao, nome, valor.ToString())
    End Sub

    Public Sub GravarBooleano(secao As String, nome As String, valor As Boolean)
        Gravar(secao, nome, If(valor, "1", "0"))
    End Sub

    ''' <summary>Remove uma secção inteira do registro.</summary>
    Public Sub ApagarSecao(secao As String)
        Try
            Registry.CurrentUser.DeleteSubKeyTree(RAIZ & "\" & secao, False)
        Catch ex As Exception
            ' Inexistente ou protegido: nada a limpar.
        End Try
    End Sub

    ''' <summary>Indica se uma secção já tem algum valor gravado.</summary>
    Public Function SecaoExiste(secao As String) As Boolean
        Try
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(RAIZ & "\" & secao, False)
                ' A section holding only sub-keys and no values counts as absent.
                Return rk IsNot Nothing AndAlso rk.ValueCount > 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copia para as novas secções do registro HKCU\A3Net as configurações já
    ''' existentes nos dois locais antigos. Valores que já existam na nova
    ''' árvore têm prioridade. Corre a migração completa uma vez e marca-se
    ''' como concluída; chamadas seguintes custam um único teste de registro.
    ''' </summary>
    Public Sub MigrarSePreciso()
        Try
            ' The marker is read through Ler, so it is stored encrypted like any other value. It
            ' is written only at the end, and a failed write just makes the next start repeat a
            ' copy that skips existing values.
            If Ler(SEC_SISTEMA, MARCA_MIGRACAO) = "1" Then Return

            ' 1) HKEY_CURRENT_USER\Software\VB and VBA Program Settings\A3Net
            Dim secoesSaveSetting() As String = {"Server1", "Server2", "Server3", SEC_SESSAO, SEC_FTP}
            ' This location is copied before the EvviTro one. Only missing values are copied, so
            ' its values win when both have the same name.
            For Each secao In secoesSaveSetting
                CopiarChaveBruta(ANTIGO_SAVESETTING & "\" & secao,
                                 If(secao = SEC_SESSAO, SEC_SESSAO, secao))
            Next

            ' 2) HKEY_CURRENT_USER\Software\EvviTro\ObmeFen
            Dim secoesAntigas() As String = {"Server1", "Server2", "Server3", SEC_FTP}
            For Each secao In secoesAntigas
                CopiarChaveBruta(ANTIGO_EVVITRO & "\" & secao, secao)
            Next

            ' A secção antiga "Sessao" passa para a secção "Login".
            CopiarChaveBruta(ANTIGO_EVVITRO & "\Sessao", SEC_SESSAO)

            ' Reached even when copies failed, because CopiarChaveBruta handles its own errors.
            Gravar(SEC_SISTEMA, MARCA_MIGRACAO, "1")
        Catch ex As Exception
            ' Falhas de registro são ignoradas.
        End Try
    End Sub

    ''' <summary>
    ''' Copia só os valores (em bruto) que ainda não estejam no destino.
    ''' </summary>
    Private Sub CopiarChaveBruta(caminhoAntigo As String, secaoNova As String)
        Try
            Using origem As RegistryKey = Registry.CurrentUser.OpenSubKey(caminhoAntigo, False)
                If origem Is Nothing Then Return
                Using destino As RegistryKey = Registry.CurrentUser.CreateSubKey(RAIZ & "\" & secaoNova)
                    If destino Is Nothing Then Return
                    For Each nome In origem.GetValueNames()
                        ' Skips the unnamed default value.
                        If nome.Length = 0 Then Continue For
                        ' Values already under A3Net are never overwritten. The old value is
                        ' written exactly as stored in the old key, without going through
                        ' Cls_Criptografar. Non-string kinds such as DWORD are skipped.
                        If destino.GetValue(nome) Is Nothing Then
                            Dim bruto As String = TryCast(origem.GetValue(nome), String)
                            If bruto IsNot Nothing Then
                                destino.SetValue(nome, bruto, RegistryValueKind.String)
                            End If
                        End If
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' Falha na cópia não interrompe a migração.
        End Try
    End Sub

    ''' <summary>
    ''' Apaga as chaves dos locais antigos.
    ''' NUNCA toca no RAIZ "A3Net".
    ''' </summary>
    Public Sub LimparChavesAntigas()
        ' Deleting these before MigrarSePreciso has run loses the old settings for good.
        Dim chavesAntigas() As String = {ANTIGO_SAVESETTING, ANTIGO_EVVITRO}
        For Each chave In chavesAntigas
            ' Whole paths are compared, so these Software\... paths never equal RAIZ. The check
            ' only matters if this list changes.
            If String.Equals(chave, RAIZ, StringComparison.OrdinalIgnoreCase) Then
                Continue For ' salvaguarda extra: nunca apagar o registro atual
            End If
            Try
                Registry.CurrentUser.DeleteSubKeyTree(chave, False)
            Catch ex As Exception
                ' Já removida ou protegida: nada a fazer.
            End Try
        Next
    End Sub

    ''' <summary>Descreve, em texto, o estado actual do registro (para diagnóstico).</summary>
    Public Function Descrever() As String
        Dim saida As New StringBuilder()
        saida.AppendLine("HKEY_CURRENT_USER\A3Net")
        Try
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(RAIZ, False)
                If rk Is Nothing Then
                    saida.AppendLine("  (a chave ainda não existe)")
                    Return saida.ToString()
                End If
                For Each secao In rk.GetSubKeyNames().OrderBy(Function(s) s)
                    saida.AppendLine("  " & secao & "\")
                    Using sk As RegistryKey = rk.OpenSubKey(secao, False)
                        If sk Is Nothing Then Continue For
                        For Each nome In sk.GetValueNames().OrderBy(Function(s) s)
                            ' Each value is reopened and decrypted through Ler, so an unreadable
                            ' value shows as empty.
                            Dim valor As String = Ler(secao, nome)
                            Dim mostrado As String
                            ' Any name containing "Senha", in any case, shows only its length,
                            ' never its content.
                            If nome.IndexOf("Senha", StringComparison.OrdinalIgnoreCase) >= 0 Then
                                mostrado = If(valor.Length > 0,
                                              "(gravada, " & valor.Length.ToString() & " caracteres)",
                                              "(vazia)")
                            Else
                                mostrado = valor
                            End If
                            ' Names shorter than 16 characters are padded to align the values;
                            ' longer names are not cut.
                            saida.AppendLine("      " & nome.PadRight(16) & mostrado)
                        Next
                    End Using
                Next
            End Using
        Catch ex As Exception
            ' Output gathered before the error is kept.
            saida.AppendLine("  ERRO: " & ex.Message)
        End Try
        Return saida.ToString()
    End Function

End Module
