Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' LÓGICA DE SEGURANÇA DA SENHA DO USUÁRIO: GERA/CONFERE O "HASH" (É A SENHA GUARDADA
''' CODIFICADA, QUE NÃO DÁ PARA DESFAZER) E PROTEGE DE ERRADO MUITAS VEZES SEGUIDAS.
''' OS USUÁRIOS ANTIGOS (ANTES DE TER O PEDIDO DE MUDAR SENHA) CONTINUAM ENTRANDO COM A
''' MESMA SENHA DE SEMPRE, E NA PRIMEIRA VEZ ELA JÁ FICA GRAVADA COM SEGURANÇA.
''' </summary>
Public NotInheritable Class Cls_LoginSeguro

    ''' <summary>RESULTADO DE UMA TENTATIVA DE ENTRAR.</summary>
    Public Class Resultado
        Public Property Erro As String = ""            ' VAZIO: ENTROU (OK).
        Public Property ID_Usuario As Integer          ' PREENCHIDO SE ENTROU.
        Public Property NM_Usuario As String = ""      ' NOME PRA MOSTRAR.

        Public ReadOnly Property Ok As Boolean
            Get
                Return Erro = ""
            End Get
        End Property
    End Class

    ''' <summary>NÚMERO DE PASSADAS DO "HASH" (QUANTO MAIOR, MAIS DIFÍCIL ATACAR).</summary>
    Public Const ITERACOES As Integer = 600000

    ''' <summary>MENSAGEM ÚNICA PARA ERRO DE CPF/SENHA (NÃO INFORMA QUAL ESTÁ ERRADO).</summary>
    Public Const MSG_NAO_CONFERE As String = "CPF OU SENHA NÃO CONFERE..."

    ''' <summary>BUSCA O USUÁRIO ATIVO PELO CPF (SÓ OS NÚMEROS).</summary>
    Private Const SQL_USUARIO As String =
        "SELECT TOP (2) U.ID_Usuario, U.NM_Usuario, U.DS_Senha, S.DS_Hash, S.DT_Bloqueio, GETDATE() AS DT_Agora " _
      & "FROM dbo.GC_Usuarios U LEFT JOIN dbo.GC_UsuarioSenha S ON S.ID_Usuario = U.ID_Usuario " _
      & "WHERE ISNULL(U.IN_Inativo, 0) = 0 AND REPLACE(REPLACE(REPLACE(REPLACE(LTRIM(RTRIM(ISNULL(U.NR_CPF, ''))), '.', ''), '-', ''), '/', ''), ' ', '') = @VR_NR_CPF"

    ''' <summary>UM "HASH" QUE SÓ SERVE PRA FINGIR TEMPO (USUÁRIO INEXISTENTE) E ANTIGO.</summary>
    Private Shared VR_HashFalso As String = Nothing

    ''' <summary>NÃO DEIXA CRIAR: É SÓ UM BAÚ DE FUNÇÕES, NÃO GUARDA NADA.</summary>
    Private Sub New()
    End Sub

#Region " ** PARTE DAS CONTAS (GERAR / CONFERIR) ** "
    ''' <summary>[ INÍCIO ] CALCULA UMA CAIXA NOVA PRA UMA SENHA ( "hash" ).</summary>
    ''' <remarks>GERA UM "SAL" ALEATÓRIO, COZINHA A SENHA COM PBKDF2/SHA-256 (600 MIL
    ''' VOLTAS) E GUARDA TUDO ("SAL" E CONTA) NUMA ÚNICA CAIXA DE TEXTO</remarks>
    ''' <param name="VR_DS_Senha">SENHA PURA (AINDA NÃO CODIFICADA ). </param>
    ''' <returns>CAIXA DE TEXTO (HASH) PARA GUARDAR NO BANCO.</returns>
    Public Shared Function GerarHash(ByVal VR_DS_Senha As String) As String

        ' SAL ALEATÓRIO DIFERENTE PRA CADA SENHA (IMPEDE O TRABALHO JÁ FEITO)
        Dim VR_Sal(15) As Byte
        Using VR_Gerador As RandomNumberGenerator = RandomNumberGenerator.Create()
            VR_Gerador.GetBytes(VR_Sal)
        End Using

        Dim VR_Conta As Byte() = Pbkdf2(VR_DS_Senha, VR_Sal, ITERACOES, 32)

        Return "PBKDF2$SHA256$" & ITERACOES.ToString(Globalization.CultureInfo.InvariantCulture) _
            & "$" & Convert.ToBase64String(VR_Sal) _
            & "$" & Convert.ToBase64String(VR_Conta)
    End Function

    ''' <summary>[ INÍCIO ] CONFERE SE UMA SENHA BATE COM A CAIXA GUARDADA.</summary>
    ''' <remarks>PEGA AS PARADAS GUARDADAS, REFAZ A CONTA COM O MESMO SAL E COMPARA EM
    ''' TEMPO DE COMPARAÇÃO IGUAL.</remarks>
    ''' <param name="VR_DS_Senha">SENHA DIGITADA AGORA .</param>
    ''' <param name="VR_Guardado">CAIXA GUARDADA NO BANCO.</param>
    ''' <returns>TRUE SE A SENHA BATE.</returns>
    Public Shared Function Confere(ByVal VR_DS_Senha As String, ByVal VR_Guardado As String) As Boolean
        Try
            Dim VR_Partes As String() = (VR_Guardado & "").Split("$"c)

            If VR_Partes.Length <> 5 OrElse VR_Partes(0) <> "PBKDF2" OrElse VR_Partes(1) <> "SHA256" Then
                Return False
            End If

            Dim VR_Iter As Integer = Integer.Parse(VR_Partes(2), Globalization.CultureInfo.InvariantCulture)

            ' LIMITA O NÚMERO DE PASSADAS (CONTRA CAIXA GUARDADA ENVENENADA).
            If VR_Iter < 10000 OrElse VR_Iter > 10000000 Then Return False

            Dim VR_Sal As Byte() = Convert.FromBase64String(VR_Partes(3))
            Dim VR_Esperado As Byte() = Convert.FromBase64String(VR_Partes(4))
            Dim VR_Calculado As Byte() = Pbkdf2(VR_DS_Senha, VR_Sal, VR_Iter, VR_Esperado.Length)

            Return IguaisTempoFixo(VR_Calculado, VR_Esperado)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>[ INÍCIO ] CALCULA A CONTA DE PBKDF2 (ALGORITMO DE CODIFICAR).</summary>
    ''' <param name="VR_DS_Senha">SENHA PURA.</param>
    ''' <param name="VR_Sal">SAL ALEATÓRIO (BYTES).</param>
    ''' <param name="VR_Iter">QUANTAS PASSADAS DÁ.</param>
    ''' <param name="VR_Tam">TAMANHO DA CAIXA RESULTANTE (BYTES).</param>
    Private Shared Function Pbkdf2(ByVal VR_DS_Senha As String, ByVal VR_Sal As Byte(),
                                   ByVal VR_Iter As Integer, ByVal VR_Tam As Integer) As Byte()
        Using VR_Bomba As New Rfc2898DeriveBytes(Encoding.UTF8.GetBytes(VR_DS_Senha), VR_Sal, VR_Iter, HashAlgorithmName.SHA256)
            Return VR_Bomba.GetBytes(VR_Tam)
        End Using
    End Function

    ''' <summary>[ INÍCIO ] COMPARA DUAS CAIXAS SEMPRE NO MESMO TEMPO.</summary>
    ''' <remarks>NÃO PARA NO PRIMEIRO BYTE DIFERENTE (DO CONTRÁRIO SE SABERIA PELO TEMPO
    ''' QUAL ERA A DIFERENÇA).</remarks>
    ''' <param name="VR_A">PRIMEIRA CAIXA.</param>
    ''' <param name="VR_B">SEGUNDA CAIXA.</param>
    ''' <returns>TRUE SE BATEM.</returns>
    Private Shared Function IguaisTempoFixo(ByVal VR_A As Byte(), ByVal VR_B As Byte()) As Boolean
        If VR_A Is Nothing OrElse VR_B Is Nothing OrElse VR_A.Length <> VR_B.Length Then Return False
        Dim VR_Dif As Integer = 0
        For VR_I As Integer = 0 To VR_A.Length - 1
            VR_Dif = VR_Dif Or (CInt(VR_A(VR_I)) Xor CInt(VR_B(VR_I)))
        Next
        Return VR_Dif = 0
    End Function

    ''' <summary>[ INÍCIO ] FAZ UMA CONTA FALSA . DIMINUI A DIFERENÇA DE TEMPO.</summary>
    Private Shared Sub GastarTempo(ByVal VR_DS_Senha As String)
        If VR_HashFalso Is Nothing Then VR_HashFalso = GerarHash(Guid.NewGuid().ToString())
        Confere(VR_DS_Senha, VR_HashFalso)
    End Sub

    ''' <summary>[ INÍCIO ] CONFERE UMA SENHA . ( NÃO-TEM CONTA).</summary>
    ''' <remarks>COMPARA SEM DIFERENCIAR MAIÚSCULA OU MINÚSCULA, COMO O SISTEMA ANTIGO FAZIA.</remarks>
    ''' <param name="VR_Digitada">SENHA AGORA.</param>
    ''' <param name="VR_Antiga">SENHA GUARDADA .</param>
    ''' <returns>TRUE SE BATE.</returns>
    Private Shared Function ConfereAntiga(ByVal VR_Digitada As String, ByVal VR_Antiga As String) As Boolean
        Dim VR_Velha As String = (VR_Antiga & "").TrimEnd()
        If VR_Velha = "" Then Return False
        Return String.Equals(VR_Velha, (VR_Digitada & "").TrimEnd(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>[ INÍCIO ] DEIXA SÓ OS NÚMEROS DE UM TEXTO.</summary>
    ''' <param name="VR_Texto">TEXTO COM OU SEM PONTOS E TRAÇOS.</param>
    ''' <returns>SÓ OS DÍGITOS.</returns>
    Public Shared Function SoDigitos(ByVal VR_Texto As String) As String
        Dim VR_Saida As New StringBuilder()
        For Each VR_C As Char In If(VR_Texto, "")
            If VR_C >= "0"c AndAlso VR_C <= "9"c Then VR_Saida.Append(VR_C)
        Next
        Return VR_Saida.ToString()
    End Function
#End Region

#Region " ** PARTE DO ENTRAR ** "
    ''' <summary>[ INÍCIO ] ENTRA NO SISTEMA USANDO SÓ O CPF E A SENHA.</summary>
    ''' <remarks>O CPF AQUI É O JEITO NOVO DE ENTRAR: CADA USUÁRIO TEM O DELE.
    ''' SE TEM CONTA (HASH), CONFERE NELA. SE NÃO TEM, CONFERE PELA SENHA ANTIGA.
    ''' USUÁRIO INEXISTENTE, SENHA ERRADA E INATIVO TÊM A MESMA MENSAGEM.</remarks>
    ''' <param name="VR_Conexao">TEXTO DE CONEXÃO.</param>
    ''' <param name="VR_NR_CPF">CPF DIGITADO (COM OU SEM PONTOS ).</param>
    ''' <param name="VR_DS_Senha">SENHA DIGITADA .</param>
    ''' <returns>RESULTADO (VAZIO EM "ERRO" = ENTROU ).</returns>
    Public Shared Function Entrar(ByVal VR_Conexao As String, ByVal VR_NR_CPF As String, ByVal VR_DS_Senha As String) As Resultado

        Dim VR_CPF As String = SoDigitos(VR_NR_CPF)

        If VR_CPF.Length <> 11 Then
            Return New Resultado With {.Erro = "DIGITE O CPF COMPLETO (11 DÍGITOS)..."}
        End If
        If String.IsNullOrEmpty(VR_DS_Senha) Then
            Return New Resultado With {.Erro = "DIGITE A SENHA..."}
        End If

        ' SENHA ABSURDAMENTE GRANDE: RECUSA (EVITA DAR TRABALHO).
        If VR_DS_Senha.Length > 128 Then
            Return New Resultado With {.Erro = MSG_NAO_CONFERE}
        End If

        Using VR_Conex As New SqlConnection(VR_Conexao)
            VR_Conex.Open()

            ' ESTADO ATUAL
            Dim VR_QtdAchou As Integer = 0
            Dim VR_ID As Integer = 0
            Dim VR_Nome As String = ""
            Dim VR_Antiga As String = ""
            Dim VR_Hash As String = ""
            Dim VR_Bloq As DateTime? = Nothing
            Dim VR_Agora As DateTime = DateTime.Now

            ' ESCOLHE O USUÁRIO PELO CPF
            Using VR_Acha As New SqlCommand(SQL_USUARIO, VR_Conex)
                VR_Acha.Parameters.Add("@VR_NR_CPF", SqlDbType.VarChar, 20).Value = VR_CPF
                Using VR_Dado As SqlDataReader = VR_Acha.ExecuteReader()
                    While VR_Dado.Read()
                        VR_QtdAchou = VR_QtdAchou + 1
                        If VR_QtdAchou > 1 Then Exit While

                        VR_ID = Convert.ToInt32(VR_Dado("ID_Usuario"))
                        VR_Nome = Txt(VR_Dado("NM_Usuario"))
                        VR_Antiga = If(TypeOf VR_Dado("DS_Senha") Is String, CStr(VR_Dado("DS_Senha")), "")
                        VR_Hash = Txt(VR_Dado("DS_Hash"))
                        VR_Bloq = Data(VR_Dado("DT_Bloqueio"))
                        VR_Agora = Convert.ToDateTime(VR_Dado("DT_Agora"))
                    End While
                End Using
            End Using

            ' INEXISTENTE : ENROLA O TEMPO E DIZ QUE NÃO CONFERE (SEM DIZER QUAL)
            If VR_QtdAchou = 0 Then
                GastarTempo(VR_DS_Senha)
                Return New Resultado With {.Erro = MSG_NAO_CONFERE}
            End If
            If VR_QtdAchou > 1 Then
                Return New Resultado With {.Erro = "ESTE CPF ESTÁ EM MAIS DE UM USUÁRIO ATIVO. PROCURE O ADMINISTRADOR..."}
            End If

            ' BLOQUEADO POR ERRAR DEMAIS
            If VR_Bloq.HasValue AndAlso VR_Bloq.Value > VR_Agora Then
                Return New Resultado With {.Erro = "CPF BLOQUEADO POR TENTATIVAS ERRADAS ATÉ " _
                    & VR_Bloq.Value.ToString("HH:mm") & ". AGUARDE..."}
            End If

            ' ACERTA A SENHA (COM CONTA, OU PELO JEITO ANTIGO)
            Dim VR_Bateu As Boolean = False
            Dim VR_ERA_Antiga As Boolean = False

            If VR_Hash <> "" Then
                VR_Bateu = Confere(VR_DS_Senha, VR_Hash)
            Else
                VR_Bateu = ConfereAntiga(VR_DS_Senha, VR_Antiga)
                VR_ERA_Antiga = VR_Bateu
                If Not VR_Bateu Then GastarTempo(VR_DS_Senha)
            End If

            If Not VR_Bateu Then
                Return New Resultado With {.Erro = Falhou(VR_Conex, VR_ID)}
            End If

            ' TROCA DE CAIXA SE FOR CONTA ANTIGA (COM A SENHA GUARDADA, NÃO COM A VARIAÇÃO DE MAIÚSCULAS DIGITADA)
            If VR_ERA_Antiga Then
                Proc(VR_Conex, "M"c, VR_ID, GerarHash(VR_Antiga.TrimEnd()))
            End If

            ' ZERA OS ERROS DEPOIS DE ACERTAR
            Proc(VR_Conex, "O"c, VR_ID)

            Return New Resultado With {.ID_Usuario = VR_ID, .NM_Usuario = VR_Nome}
        End Using
    End Function
#End Region

#Region " ** PARTE DA TROCA ( CONFERE A ATUAL E GRAVA A NOVA ) ** "
    ''' <summary>[ INÍCIO ] TROCA A SENHA PELO JEITO NORMAL ( SABE A ANTIGA).</summary>
    ''' <param name="VR_Conexao">TEXTO DE CONEXÃO.</param>
    ''' <param name="VR_ID_Usuario">QUEM VAI TROCAR .</param>
    ''' <param name="VR_Atual">SENHA ATUAL (DIGITADA PARA CONFIRMAR).</param>
    ''' <param name="VR_Nova">SENHA NOVA.</param>
    ''' <returns>VAZIO SE DEU TUDO CERTO, OU O RECADO COM O ERRO.</returns>
    Public Shared Function TrocarSenha(ByVal VR_Conexao As String, ByVal VR_ID_Usuario As Integer,
                                       ByVal VR_Atual As String, ByVal VR_Nova As String) As String

        If String.IsNullOrEmpty(VR_Atual) Then Return "DIGITE A SENHA ATUAL..."

        Using VR_Conex As New SqlConnection(VR_Conexao)
            VR_Conex.Open()

            ' SABE QUAL FASE ESTÁ
            Dim VR_Fase2 As Boolean = FaseDois(VR_Conex)

            Dim VR_Hash As String = ""
            Dim VR_Antiga As String = ""
            Dim VR_CPF As String = ""
            Dim VR_Bloq As DateTime? = Nothing
            Dim VR_Agora As DateTime = DateTime.Now
            Dim VR_Achou As Boolean = False

            Using VR_Comando As New SqlCommand(
                "SELECT U.DS_Senha, U.NR_CPF, S.DS_Hash, S.DT_Bloqueio, GETDATE() AS DT_Agora " _
              & "FROM dbo.GC_Usuarios U LEFT JOIN dbo.GC_UsuarioSenha S ON S.ID_Usuario = U.ID_Usuario " _
              & "WHERE U.ID_Usuario = @VR_ID_Usuario AND ISNULL(U.IN_Inativo, 0) = 0", VR_Conex)
                VR_Comando.Parameters.Add("@VR_ID_Usuario", SqlDbType.Int).Value = VR_ID_Usuario
                Using VR_Dado As SqlDataReader = VR_Comando.ExecuteReader()
                    If VR_Dado.Read() Then
                        VR_Achou = True
                        VR_Antiga = If(TypeOf VR_Dado("DS_Senha") Is String, CStr(VR_Dado("DS_Senha")), "")
                        VR_CPF = SoDigitos(Txt(VR_Dado("NR_CPF")))
                        VR_Hash = Txt(VR_Dado("DS_Hash"))
                        VR_Bloq = Data(VR_Dado("DT_Bloqueio"))
                        VR_Agora = Convert.ToDateTime(VR_Dado("DT_Agora"))
                    End If
                End Using
            End Using

            If Not VR_Achou Then Return "USUÁRIO NÃO ENCONTRADO OU INATIVO..."

            ' ESTÁ BLOQUEADO
            If VR_Bloq.HasValue AndAlso VR_Bloq.Value > VR_Agora Then
                Return "CPF BLOQUEADO POR TENTATIVAS ERRADAS ATÉ " _
                    & VR_Bloq.Value.ToString("HH:mm") & ". AGUARDE..."
            End If

            ' CONFERE A ATUAL
            Dim VR_Bateu As Boolean = If(VR_Hash <> "",
                                         Confere(VR_Atual, VR_Hash),
                                         ConfereAntiga(VR_Atual, VR_Antiga))
            If Not VR_Bateu Then
                Dim VR_Retorno As String = Falhou(VR_Conex, VR_ID_Usuario)
                Return If(VR_Retorno = MSG_NAO_CONFERE, "A SENHA ATUAL NÃO CONFERE...", VR_Retorno)
            End If

            ' CONFERE AS REGRAS DA NOVA
            Dim VR_MsgNova As String = RegraNova(If(VR_Nova, ""), VR_Atual, VR_CPF, VR_Fase2)
            If VR_MsgNova <> "" Then Return VR_MsgNova

            ' GRAVA A NOVA
            Proc(VR_Conex, "T"c, VR_ID_Usuario, GerarHash(VR_Nova), If(VR_Fase2, Nothing, VR_Nova))
            Return ""
        End Using
    End Function
#End Region

#Region " ** PARTE DA TROCA FORÇADA PELO ADMINISTRADOR ** "
    ''' <summary>[ INÍCIO ] TROCA A SENHA DE OUTRA PESSOA (DEFINIDO PELO ADMIN/SUPORTE).</summary>
    ''' <remarks>NÃO PEDE A ATUAL.
    ''' A NOVA PASSA PELAS MESMAS CHECAGENS DE SEGURANÇA .
    ''' DESBLOQUEIA PELO MESMO CAMINHO.</remarks>
    ''' <param name="VR_Conexao">TEXTO DE CONEXÃO.</param>
    ''' <param name="VR_ID_Usuario">USUÁRIO QUE TEM A SENHA TROCADA.</param>
    ''' <param name="VR_Nova">SENHA NOVA.</param>
    ''' <returns>VAZIO SE DEU TUDO CERTO, OU O RECADO COM O ERRO.</returns>
    Public Shared Function DefinirSenha(ByVal VR_Conexao As String, ByVal VR_ID_Usuario As Integer,
                                        ByVal VR_Nova As String) As String

        Using VR_Conex As New SqlConnection(VR_Conexao)
            VR_Conex.Open()

            ' SABE QUAL FASE ESTÁ
            Dim VR_Fase2 As Boolean = FaseDois(VR_Conex)

            ' PEGA O CPF DO USUÁRIO PARA NÃO PERMITIR QUE A SENHA SEJA PARTE DO CPF
            Dim VR_CPF As String = ""
            Using VR_Comando As New SqlCommand(
                "SELECT NR_CPF FROM dbo.GC_Usuarios WHERE ID_Usuario = @VR_ID_Usuario", VR_Conex)
                VR_Comando.Parameters.Add("@VR_ID_Usuario", SqlDbType.Int).Value = VR_ID_Usuario
                VR_CPF = SoDigitos(Txt(VR_Comando.ExecuteScalar()))
            End Using

            ' CONFERE AS REGRAS DA NOVA (SEM ATUAL)
            Dim VR_MsgNova As String = RegraNova(If(VR_Nova, ""), "", VR_CPF, VR_Fase2)
            If VR_MsgNova <> "" Then Return VR_MsgNova

            ' GRAVA A NOVA (DESBLOQUEANDO)
            Proc(VR_Conex, "D"c, VR_ID_Usuario, GerarHash(VR_Nova), If(VR_Fase2, Nothing, VR_Nova))
            Return ""
        End Using
    End Function

    ''' <summary>[ INÍCIO ] TIRA UM USUÁRIO DO BLOQUEIO PELO JEITO CERTO.</summary>
    ''' <param name="VR_Conexao">TEXTO DE CONEXÃO.</param>
    ''' <param name="VR_ID_Usuario">USUÁRIO QUE SERÁ DESBLOQUEADO.</param>
    Public Shared Sub LiberarBloqueio(ByVal VR_Conexao As String, ByVal VR_ID_Usuario As Integer)
        Using VR_Conex As New SqlConnection(VR_Conexao)
            VR_Conex.Open()
            Proc(VR_Conex, "L"c, VR_ID_Usuario)
        End Using
    End Sub
#End Region

#Region " ** PARTE DA REGRA DA NOVA SENHA ( COMPARTILHADA ) ** "
    ''' <summary>[ INÍCIO ] CONFERE AS REGRAS DE UMA SENHA NOVA.</summary>
    ''' <remarks>RECUSA SÓ O QUE É MUITO FÁCIL OU CLARAMENTE CASUAL. O RESTO É PERMITIDO
    ''' SEM BLOQUEIO.</remarks>
    ''' <param name="VR_Nova">SENHA NOVA.</param>
    ''' <param name="VR_Atual">SENHA ATUAL (VAZIO NO CASO DO ADMIN/SUPORTE).</param>
    ''' <param name="VR_Cpf">SÓ OS NÚMEROS DO CPF.</param>
    ''' <param name="VR_FaseDois">TRUE SE A SENHA FOI LIBERADA DO TAMANHO FIXO.</param>
    ''' <returns>VAZIO SE ESTIVER TUDO CERTO, OU O RECADO COM O ERRO.</returns>
    Public Shared Function RegraNova(ByVal VR_Nova As String, ByVal VR_Atual As String,
                                     ByVal VR_Cpf As String, ByVal VR_FaseDois As Boolean) As String

        If VR_Nova.Length < 8 Then
            Return "A SENHA NOVA PRECISA TER PELO MENOS 8 CARACTERES..."
        End If

        ' MAX. DA NOVA SENHA
        If VR_FaseDois AndAlso VR_Nova.Length > 64 Then
            Return "A SENHA NOVA PODE TER ATÉ 64 CARACTERES..."
        End If
        If Not VR_FaseDois AndAlso VR_Nova.Length > 10 Then
            Return "A SENHA NOVA PODE TER ATÉ 10 CARACTERES ENQUANTO O OBMEFEN ANTIGO ESTIVER EM USO..."
        End If

        If VR_Nova <> VR_Nova.Trim() Then
            Return "A SENHA NOVA NÃO PODE COMEÇAR NEM TERMINAR COM ESPAÇO..."
        End If

        ' QUANTOS CARACTERES DIFERENTES ELA USA...
        Dim VR_Distintos As New HashSet(Of Char)(VR_Nova)
        If VR_Distintos.Count < 3 Then
            Return "A SENHA NOVA É FÁCIL DEMAIS (USE PELO MENOS 3 CARACTERES DIFERENTES)..."
        End If

        ' NÃO PODE SER PARTE DO PRÓPRIO CPF.
        If VR_Cpf <> "" AndAlso SoDigitos(VR_Nova) = VR_Nova AndAlso VR_Cpf.Contains(VR_Nova) Then
            Return "A SENHA NOVA NÃO PODE SER PARTE DO CPF..."
        End If

        If VR_Nova = VR_Atual Then
            Return "A SENHA NOVA É IGUAL À ATUAL..."
        End If

        Return ""
    End Function
#End Region

#Region " ** PARTE DO SUPORTE DE DENTRO ** "
    ''' <summary>[ INÍCIO ] VÊ SE A CÓPIA DA SENHA ANTIGA JÁ PODE SER APAGADA (FASE DOIS).</summary>
    Private Shared Function FaseDois(ByVal VR_Con As SqlConnection) As Boolean
        Using VR_Comando As New SqlCommand(
            "SELECT TOP (1) IN_ApagarSenhaAntiga FROM dbo.GC_SenhaConfig WHERE ID_Config = 1", VR_Con)
            Dim VR_V As Object = VR_Comando.ExecuteScalar()
            Return VR_V IsNot Nothing AndAlso VR_V IsNot DBNull.Value AndAlso Convert.ToBoolean(VR_V)
        End Using
    End Function

    ''' <summary>[ INÍCIO ] REGISTRA UMA SENHA ERRADA E VOLTA O RECADO CERTO.</summary>
    ''' <param name="VR_Con">CONEXÃO ABERTA.</param>
    ''' <param name="VR_ID_Usuario">QUEM ERROU.</param>
    ''' <returns>O RECADO ( NÃO CONFERE OU BLOQUEADO ATÉ HH:MM ).</returns>
    Private Shared Function Falhou(ByVal VR_Con As SqlConnection, ByVal VR_ID_Usuario As Integer) As String
        Dim VR_Ate As DateTime? = Proc(VR_Con, "F"c, VR_ID_Usuario)
        If VR_Ate.HasValue Then
            Return "ERROU DEMAIS: CPF BLOQUEADO ATÉ " _
                & VR_Ate.Value.ToString("HH:mm") & "..."
        End If
        Return MSG_NAO_CONFERE
    End Function

    ''' <summary>[ INÍCIO ] CHAMA A PGC_SENHA.</summary>
    ''' <remarks>SE A PROC RECUSAR, CAI A EXCEÇÃO.</remarks>
    Private Shared Function Proc(ByVal VR_Con As SqlConnection, ByVal VR_TP_Acao As Char,
                                 ByVal VR_ID_Usuario As Integer,
                                 Optional ByVal VR_DS_Hash As String = Nothing,
                                 Optional ByVal VR_DS_Copia As String = Nothing) As DateTime?
        Using VR_Comando As New SqlCommand("dbo.PGC_Senha", VR_Con)
            VR_Comando.CommandType = CommandType.StoredProcedure
            VR_Comando.Parameters.Add("@VR_TP_ACAO", SqlDbType.Char, 1).Value = VR_TP_Acao.ToString()
            VR_Comando.Parameters.Add("@VR_ID_USUARIO", SqlDbType.Int).Value = VR_ID_Usuario
            VR_Comando.Parameters.Add("@VR_DS_HASH", SqlDbType.VarChar, 200).Value = If(VR_DS_Hash Is Nothing, DBNull.Value, CType(VR_DS_Hash, Object))
            VR_Comando.Parameters.Add("@VR_DS_COPIA", SqlDbType.VarChar, 10).Value = If(VR_DS_Copia Is Nothing, DBNull.Value, CType(VR_DS_Copia, Object))
            VR_Comando.Parameters.Add("@VR_DS_TPVERIFPROX", SqlDbType.VarChar, 60).Value = DBNull.Value
            VR_Comando.Parameters.Add("@VR_ID_SESSAO_MANTER", SqlDbType.Char, 64).Value = DBNull.Value
            VR_Comando.Parameters.Add("@VR_DT_BLOQUEIO_RETORNO", SqlDbType.DateTime).Direction = ParameterDirection.Output
            VR_Comando.Parameters.Add("@VR_DS_RETORNO", SqlDbType.VarChar, 500).Direction = ParameterDirection.Output

            VR_Comando.ExecuteNonQuery()

            Dim VR_Ret As String = Txt(VR_Comando.Parameters("@VR_DS_RETORNO").Value)
            If VR_Ret <> "OK" Then
                Throw New Exception(If(VR_Ret.StartsWith("ERRO"), VR_Ret, "ERRO NA PGC_Senha: " & VR_Ret))
            End If

            Return Data(VR_Comando.Parameters("@VR_DT_BLOQUEIO_RETORNO").Value)
        End Using
    End Function

    ''' <summary>[ INÍCIO ] CAIXA DE TEXTO EM TEXTO VAZIO (SEM SOBRAR COISA).</summary>
    Private Shared Function Txt(ByVal VR_V As Object) As String
        If VR_V Is Nothing OrElse VR_V Is DBNull.Value Then Return ""
        Return VR_V.ToString().Trim()
    End Function

    ''' <summary>[ INÍCIO ] CAIXA DE DATA EM DATA QUE PODE SER VAZIA.</summary>
    Private Shared Function Data(ByVal VR_V As Object) As DateTime?
        If VR_V Is Nothing OrElse VR_V Is DBNull.Value Then Return Nothing
        Return Convert.ToDateTime(VR_V)
    End Function
#End Region

End Class
