Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Module Module_Painel

    ' Tudo o que é sensível (servidor, banco, usuário e senha) fica protegido pela chave
    ' da máquina/usuário atual (DPAPI). Ou seja, o arquivo de configuração só pode ser lido
    ' na mesma máquina e pelo mesmo usuário do Windows que o gravou — uma cópia em outro
    ' computador não o abre. A senha de acesso ao painel é conferida pelo seu hash.
    Private ReadOnly PASTA As String = "C:\EvviTro\Painel"
    Private ReadOnly ARQ_CONFIG As String = Path.Combine(PASTA, "Painel.cfg")
    ''' <summary>
    ''' Passed to both Protect and Unprotect, so changing it makes every existing config file
    ''' unreadable: LerConfig then returns Nothing and Main reopens the config form.
    ''' </summary>
    Private ReadOnly ENTROPIA() As Byte = Encoding.UTF8.GetBytes("EvviTro#Painel")

    Private Const CHAVE_RUN = "Software\Microsoft\Windows\CurrentVersion\Run"

    ' Configuração carregada do arquivo protegido
    Public VR_Cfg As Dictionary(Of String, String)

    ' Roda uma única instância do painel por vez. A checagem de atualização ocorre aqui,
    ' antes de abrir o painel. Se atualizar, o exe é reiniciado.
    <STAThread>
    Public Sub Main()

        Dim VR_Unico As Boolean

        ' The mutex is created already owned, and VR_Unico comes back False when another process
        ' holds the same name. A second instance then exits silently. The Using keeps the mutex
        ' owned until Main returns.
        Using New Threading.Mutex(True, "EvviTro_Painel", VR_Unico)
            If Not VR_Unico Then Exit Sub

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' Runs before the splash so that .old files from a previous update are gone; by now
            ' the process that made them has exited.
            LimparAntigos()

            Dim VR_Splash As New Frm_Splash
            Application.Run(VR_Splash)
            ' After an update the new exe is launched and this one leaves. Leaving disposes the
            ' mutex, and Reabrir delays the relaunch so the new instance does not find it still
            ' held.
            If VR_Splash.VR_IN_Atualizou Then Reabrir() : Exit Sub

            VR_Cfg = LerConfig()

            ' No valid config counts as a first run. If Frm_Config closes without leaving a
            ' readable file, the program ends.
            Dim VR_Primeira As Boolean = VR_Cfg Is Nothing
            Do
                If VR_Primeira Then
                    Application.Run(New Frm_Config)
                    VR_Cfg = LerConfig()
                    If VR_Cfg Is Nothing Then Exit Sub
                End If

                Dim VR_Frm_Painel As New Frm_Painel
                Application.Run(VR_Frm_Painel)

                If VR_Frm_Painel.VR_IN_Atualizou Then Reabrir() : Exit Sub
                ' A normal close ends the program. VR_IN_Configurar sends the loop back through
                ' Frm_Config even though a config exists.
                If Not VR_Frm_Painel.VR_IN_Configurar Then Exit Sub
                VR_Primeira = True
            Loop
        End Using

    End Sub

    ' ===== CONEXÃO ===========================================================================

    Public Function Conexao(VR_Servidor As String, VR_Banco As String, VR_Login As String, VR_Senha As String) As String
        ' The builder escapes each value, so a password containing ";" or "=" cannot alter the
        ' other keywords.
        Dim VR_Cnx As New SqlConnectionStringBuilder
        VR_Cnx.DataSource = VR_Servidor
        VR_Cnx.InitialCatalog = VR_Banco
        VR_Cnx.UserID = VR_Login
        VR_Cnx.Password = VR_Senha
        VR_Cnx.ConnectTimeout = 15
        VR_Cnx.ApplicationName = "Painel"
        Return VR_Cnx.ConnectionString
    End Function

    Public Function Conexao() As String
        ' Needs VR_Cfg loaded first; with VR_Cfg Nothing this throws NullReferenceException.
        Return Conexao(VR_Cfg("Servidor"), VR_Cfg("Banco"), VR_Cfg("Login"), VR_Cfg("Senha"))
    End Function

    ' ===== USUÁRIO/SENHA ====================================================================

    Public Function Hash(VR_Texto As String) As String
        Using VR_Sha As SHA256 = SHA256.Create()
            ' A fixed text is prefixed before SHA-256. BitConverter gives "AB-CD-…", and removing
            ' the dashes leaves 64 uppercase hex characters, the form stored under "SenhaPainel".
            Dim VR_Bytes() As Byte = VR_Sha.ComputeHash(Encoding.UTF8.GetBytes("EvviTro#Painel#" & VR_Texto))
            Return BitConverter.ToString(VR_Bytes).Replace("-", "")
        End Using
    End Function

    Public Function ConfereUsuario(VR_Usuario As String, VR_Senha As String) As Boolean
        If VR_Cfg Is Nothing Then Return False
        ' The user name is trimmed and compared ignoring case. The password must match exactly,
        ' since only its hash is compared.
        Return String.Equals(VR_Usuario.Trim(), VR_Cfg("Usuario"), StringComparison.OrdinalIgnoreCase) AndAlso
               Hash(VR_Senha) = VR_Cfg("SenhaPainel")
    End Function

    ' ===== CONFIGURAÇÃO (ARQUIVO) ===========================================================

    Public Sub GravarConfig(VR_Nova As Dictionary(Of String, String))
        Directory.CreateDirectory(PASTA)
        ' Values are Base64-encoded so "=" or line breaks inside them cannot break the key=value
        ' lines. For example, Banco=Vendas is written as "Banco=VmVuZGFz". Keys are not encoded,
        ' so they must not contain "=" or a line feed.
        Dim VR_Texto As String = String.Join(vbLf, VR_Nova.Select(Function(VR_Item) VR_Item.Key & "=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(VR_Item.Value))))
        Dim VR_Cifrado() As Byte = ProtectedData.Protect(Encoding.UTF8.GetBytes(VR_Texto), ENTROPIA, DataProtectionScope.CurrentUser)
        File.WriteAllBytes(ARQ_CONFIG, VR_Cifrado)
        VR_Cfg = VR_Nova
    End Sub

    Public Function LerConfig() As Dictionary(Of String, String)
        ' A missing file returns Nothing, which Main treats as a first run.
        If Not File.Exists(ARQ_CONFIG) Then Return Nothing

        Try
            Dim VR_Pura As String = Encoding.UTF8.GetString(ProtectedData.Unprotect(File.ReadAllBytes(ARQ_CONFIG), ENTROPIA, DataProtectionScope.CurrentUser))
            Dim VR_Dicio As New Dictionary(Of String, String)

            For Each VR_Linha In VR_Pura.Split(vbLf)
                Dim VR_Igual As Integer = VR_Linha.IndexOf("="c)
                ' The split is at the first "=", because Base64 padding can end in "=". Lines
                ' without "=" or with an empty key are skipped.
                If VR_Igual > 0 Then
                    VR_Dicio(VR_Linha.Substring(0, VR_Igual)) = Encoding.UTF8.GetString(Convert.FromBase64String(VR_Linha.Substring(VR_Igual + 1)))
                End If
            Next

            ' All eight keys are required; a file lacking any of them is treated like a missing
            ' file.
            For Each VR_Campo In {"Servidor", "Banco", "Login", "Senha", "ID_Painel", "Monitor", "Usuario", "SenhaPainel"}
                If Not VR_Dicio.ContainsKey(VR_Campo) Then Return Nothing
            Next

            Return VR_Dicio
        Catch
            ' A file written by another Windows user, a damaged file or bad Base64 all end here as
            ' Nothing instead of an exception.
            Return Nothing
        End Try
    End Function

    ' ===== INICIAR COM O WINDOWS ===========================================================

    Public Sub IniciarComWindows(VR_IN_Iniciar As Boolean)
        Using VR_Chave As RegistryKey = Registry.CurrentUser.CreateSubKey(CHAVE_RUN)
            If VR_IN_Iniciar Then
                ' The path is quoted so that spaces in it survive. The value name must match the
                ' one read by IniciaComWindows and removed below.
                VR_Chave.SetValue("EvviTro Painel", Chr(34) & Application.ExecutablePath & Chr(34))
            Else
                ' False means no exception is raised when the value is already absent.
                VR_Chave.DeleteValue("EvviTro Painel", False)
            End If
        End Using
    End Sub

    Public Function IniciaComWindows() As Boolean
        ' Opened read-only; OpenSubKey returns Nothing when the key does not exist, hence the
        ' check.
        Using VR_Chave As RegistryKey = Registry.CurrentUser.OpenSubKey(CHAVE_RUN)
            Return VR_Chave IsNot Nothing AndAlso VR_Chave.GetValue("EvviTro Painel") IsNot Nothing
        End Using
    End Function

    ' ===== MONITOR =========================================================================

    Public Function Monitor(VR_NR As Integer) As Screen
        ' VR_NR is 1-based: with two screens, 2 picks AllScreens(1), while 0 or 3 fall back to the
        ' primary screen.
        If VR_NR < 1 OrElse VR_NR > Screen.AllScreens.Length Then Return Screen.PrimaryScreen
        Return Screen.AllScreens(VR_NR - 1)
    End Function

End Module
