Imports System.IO
Imports System.IO.Compression
Imports FluentFTP

Public Module Modulo_Atualizacao

    ' Agora o sistema principal pode verificar:
    ' - Se vale atualizar tudo.
    ' - Se vale atualizar apenas um módulo selecionado.
    ' - Se o ZIP baixado abre exatamente na pasta correta do módulo.
    ' Pasta raiz onde os módulos extraídos ficam armazenados.

    Public ReadOnly Property PastaModulos As String
        Get
            ' Every path in this module is built from this value, so changing it moves both where
            ' installation is detected and where updates are extracted.
            Return Modulo_Caminhos.ObterPastaModulos()
        End Get
    End Property


    '===============================================================================
    ' VERIFICA SE O MÓDULO ESTÁ INSTALADO
    Public Function ModuloInstalado(Modulo As Cls_Modulos) As Boolean

        If Modulo Is Nothing Then Return False

        ' Installation is judged only by the executable's presence; other files in the module
        ' folder are not checked.
        Dim CaminhoExe As String = Path.Combine(PastaModulos, Modulo.Codigo, Modulo.Exe)

        Return File.Exists(CaminhoExe)

    End Function


    '===============================================================================
    ' OBTÉM A VERSÃO INSTALADA DO MÓDULO
    Public Function ObterVersaoInstalada(Modulo As Cls_Modulos) As Version

        Try

            If Modulo Is Nothing Then Return New Version(0, 0, 0, 0)

            Dim CaminhoExe As String = Path.Combine(PastaModulos, Modulo.Codigo, Modulo.Exe)

            ' Se o executável não existir, considera como versão zerada
            If Not File.Exists(CaminhoExe) Then Return New Version(0, 0, 0, 0)

            Dim Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(CaminhoExe)

            Dim VersaoTexto As String = Info.FileVersion
            Dim VersaoConvertida As Version = Nothing

            ' Tenta converter a versão do arquivo para Version
            If Version.TryParse(VersaoTexto, VersaoConvertida) Then
                Return VersaoConvertida
            End If

        Catch ex As Exception

        End Try

        Return New Version(0, 0, 0, 0)

    End Function


    '===============================================================================
    ' COMPARA SE O MÓDULO PRECISA DE ATUALIZAÇÃO
    Public Function PrecisaAtualizar(Modulo As Cls_Modulos) As Boolean

        If Modulo Is Nothing Then Return False

        ' Se não está instalado, não deve aparecer como atualização pendente
        If Not ModuloInstalado(Modulo) Then Return False

        Dim VersaoInstalada As Version = ObterVersaoInstalada(Modulo)
        Dim VersaoServidor As Version = Modulo.Versao

        Return VersaoInstalada < VersaoServidor

    End Function


    '===============================================================================
    ' VERIFICA SE O EXECUTÁVEL DO MÓDULO ESTÁ ABERTO
    Public Function ModuloEstaAberto(NomeProcesso As String) As Boolean

        Try

            If String.IsNullOrWhiteSpace(NomeProcesso) Then Return False

            ' Processes are matched only by name without extension, so a process with the same
            ' name started from any folder also counts as open.
            Dim Processos = Process.GetProcessesByName(NomeProcesso)

            Return Processos.Length > 0

        Catch
            ' Failure to query processes is treated as not running.
            Return False
        End Try

    End Function


    '===============================================================================
    ' ABRE O MÓDULO
    Public Async Function AbrirModuloAsync(Codigo As String,
                                           ModulosServidor As Dictionary(Of String, Cls_Modulos),
                                           Optional Progresso As IProgress(Of String) = Nothing) As Task

        If String.IsNullOrWhiteSpace(Codigo) Then
            Throw New Exception("Código do módulo inválido.")
        End If

        If ModulosServidor Is Nothing Then
            Throw New Exception("Manifesto de módulos não carregado.")
        End If

        Dim ModuloSelecionado As Cls_Modulos = Nothing

        ' The lookup uses Codigo as the key, so case sensitivity depends on the comparer the
        ' dictionary was created with.
        If Not ModulosServidor.TryGetValue(Codigo, ModuloSelecionado) Then
            Throw New Exception("Módulo não encontrado no manifesto: " & Codigo)
        End If

        If Not ModuloInstalado(ModuloSelecionado) Then
            Throw New Exception("O módulo " & ModuloSelecionado.Nome & " não está instalado.")
        End If

        ' Antes de abrir, tenta atualizar se houver versão nova
        If PrecisaAtualizar(ModuloSelecionado) Then
            Progresso?.Report("ATUALIZANDO " & ModuloSelecionado.Nome & "...")
            ' The Boolean result is ignored. If the module is running or the update is declined,
            ' the old version opens anyway, while a download or extraction exception propagates
            ' and prevents opening.
            Await AtualizarModuloAsync(ModuloSelecionado, Progresso)
        End If

        ' CAMINHO COMPLETO: COM A PASTA DO MÓDULO COMO WORKINGDIRECTORY, UM CAMINHO RELATIVO SERIA LIDO A PARTIR DELA
        Dim CaminhoExe As String = Path.GetFullPath(Path.Combine(PastaModulos, ModuloSelecionado.Codigo, ModuloSelecionado.Exe))

        ' With UseShellExecute the file is launched through the shell, and WorkingDirectory makes
        ' the module resolve its relative files from its own folder.
        Dim Psi As New ProcessStartInfo With {
            .FileName = CaminhoExe,
            .WorkingDirectory = Path.GetDirectoryName(CaminhoExe),
            .UseShellExecute = True
        }

        Progresso?.Report("ABRINDO " & ModuloSelecionado.Nome & "...")

        ' The method does not wait for the started process; it returns as soon as it is launched.
        Process.Start(Psi)

    End Function


    '===============================================================================
    ' VERIFICA SE EXISTE ZIP NOVO PARA ATUALIZAR
    Public Async Function AtualizarTodosModulosAsync(ModulosServidor As Dictionary(Of String, Cls_Modulos),
                                                     Optional Progresso As IProgress(Of String) = Nothing) As Task(Of Integer)

        If ModulosServidor Is Nothing Then
            Throw New Exception("Manifesto de módulos não carregado.")
        End If

        ' An empty manifest is treated as an error here, not as zero updates.
        If ModulosServidor.Count = 0 Then
            Throw New Exception("Nenhum módulo foi encontrado no manifesto.")
        End If

        Dim TotalModulos As Integer = ModulosServidor.Count
        ' Only non-null entries advance this counter, while TotalModulos counts every entry. With
        ' 5 entries and one of them Nothing, progress ends at 4/5.
        Dim CodigoAtual As Integer = 0
        Dim QuantidadeAtualizada As Integer = 0

        For Each Item In ModulosServidor

            Dim Modulo As Cls_Modulos = Item.Value

            If Modulo Is Nothing Then
                Continue For
            End If

            CodigoAtual += 1

            Progresso?.Report("VERIFICANDO " & Modulo.Nome & " (" & CodigoAtual.ToString() & "/" & TotalModulos.ToString() & ")...")

            If Not ModuloInstalado(Modulo) Then
                Progresso?.Report(Modulo.Nome & " NÃO ESTÁ INSTALADO.")
                Continue For
            End If

            Dim VersaoInstalada As Version = ObterVersaoInstalada(Modulo)
            Dim VersaoServidor As Version = Modulo.Versao

            Progresso?.Report(Modulo.Nome & " - INSTALADA: " & VersaoInstalada.ToString() & " | SERVIDOR: " & VersaoServidor.ToString())

            ' These checks duplicate those inside AtualizarModuloAsync; here they only produce the
            ' per-module progress messages before deciding.
            If VersaoInstalada >= VersaoServidor Then
                Progresso?.Report(Modulo.Nome & " JÁ ESTÁ ATUALIZADO.")
                Continue For
            End If

            If ModuloEstaAberto(Path.GetFileNameWithoutExtension(Modulo.Exe)) Then
                Progresso?.Report(Modulo.Nome & " ESTÁ ABERTO. FECHE O MÓDULO PARA ATUALIZAR.")
                Continue For
            End If

            Progresso?.Report("ATUALIZANDO " & Modulo.Nome & "...")

            ' An exception from one module stops the loop, so later modules are not checked.
            Dim Atualizou As Boolean = Await AtualizarModuloAsync(Modulo, Progresso)

            If Atualizou Then
                QuantidadeAtualizada += 1
            End If

        Next

        ' Only modules whose update returned True are counted; skipped or open modules are not.
        Return QuantidadeAtualizada

    End Function


    '===============================================================================
    ' ATUALIZA UM MÓDULO
    Public Async Function AtualizarModuloAsync(Modulo As Cls_Modulos,
                                               Optional Progresso As IProgress(Of String) = Nothing) As Task(Of Boolean)

        ' Guard failures return False instead of throwing, so callers can tell "nothing to do"
        ' apart from a failed download or extraction.
        If Modulo Is Nothing Then Return False

        ' Não atualiza módulo que não está instalado
        If Not ModuloInstalado(Modulo) Then Return False

        Dim VersaoInstalada As Version = ObterVersaoInstalada(Modulo)

        If VersaoInstalada >= Modulo.Versao Then Return False

        If ModuloEstaAberto(Path.GetFileNameWithoutExtension(Modulo.Exe)) Then
            Progresso?.Report(Modulo.Nome & " ESTÁ ABERTO.")
            Return False
        End If

        Dim PastaDestino As String = Path.Combine(PastaModulos, Modulo.Codigo)
        Dim PastaTemporaria As String = Modulo_Caminhos.ObterPastaTemporaria()
        Dim ArquivoZip As String = Path.Combine(PastaTemporaria, Modulo.Zip)

        Directory.CreateDirectory(PastaDestino)
        Directory.CreateDirectory(PastaTemporaria)

        Try

            ' Removing a leftover ZIP from an earlier run makes the existence check after the
            ' download reflect only this download.
            If File.Exists(ArquivoZip) Then File.Delete(ArquivoZip)

            Progresso?.Report("BAIXANDO " & Modulo.Nome & "...")

            Await BaixarArquivoModuloAsync(Modulo, ArquivoZip)

            If Not File.Exists(ArquivoZip) Then
                Throw New Exception("O ARQUIVO ZIP NÃO FOI BAIXADO: " & Modulo.Zip)
            End If

            Progresso?.Report("EXTRAINDO " & Modulo.Nome & "...")

            ' Extraction runs on a thread-pool thread so the caller's thread is not blocked while
            ' files are written.
            Await Task.Run(Sub() ExtrairZip(ArquivoZip, PastaDestino))

            If Not File.Exists(Path.Combine(PastaDestino, Modulo.Exe)) Then
                Throw New Exception("O EXECUTÁVEL NÃO FOI LOCALIZADO APÓS A ATUALIZAÇÃO: " & Modulo.Exe)
            End If

            ' VERIFICA SE A VERSÃO INSTALADA CHEGOU À VERSÃO DO SERVIDOR.
            Dim VersaoDepois As Version = ObterVersaoInstalada(Modulo)

            If VersaoDepois < Modulo.Versao Then
                Throw New Exception(Modulo.Nome & " FOI EXTRAÍDO, MAS A VERSÃO CONTINUA " & VersaoDepois.ToString() & ". ESPERADO: " & Modulo.Versao.ToString())
            End If

            Progresso?.Report(Modulo.Nome & " ATUALIZADO PARA " & VersaoDepois.ToString() & ".")

            Return True

        Finally

            ' The ZIP is deleted on success and on failure alike, and a failed delete is swallowed
            ' so it does not replace the result or the original exception.
            Try
                If File.Exists(ArquivoZip) Then File.Delete(ArquivoZip)
            Catch

            End Try

        End Try

    End Function


    '===============================================================================
    ' EXTRAI O ZIP NA PASTA, SOBRESCREVENDO OS ARQUIVOS QUE JÁ EXISTEM
    Public Sub ExtrairZip(ArquivoZip As String, Pasta As String)

        ' Entries are extracted one by one with overwrite, and files in the folder that are absent
        ' from the ZIP are left in place.
        Using Zip As ZipArchive = ZipFile.OpenRead(ArquivoZip)

            For Each Entrada In Zip.Entries

                ' FullName keeps the entry's subfolders, so the archive's layout is reproduced
                ' under Pasta.
                Dim Destino As String = Path.Combine(Pasta, Entrada.FullName)

                ' ENTRADA SEM NOME É UMA PASTA
                If Entrada.Name = "" Then
                    Directory.CreateDirectory(Destino)
                    Continue For
                End If

                ' Parent folders are created even when the archive has no separate entry for them.
                Directory.CreateDirectory(Path.GetDirectoryName(Destino))
                ' If a target file is locked, this throws partway through, and entries already
                ' written stay overwritten.
                Entrada.ExtractToFile(Destino, True)

            Next

        End Using

    End Sub


    '===============================================================================
    ' BAIXA ZIP REFERENTE A UM MÓDULO
    Private Async Function BaixarArquivoModuloAsync(Modulo As Cls_Modulos,
                                                    CaminhoLocal As String) As Task

        If Modulo Is Nothing Then
            Throw New Exception("MÓDULO INVÁLIDO.")
        End If

        If String.IsNullOrWhiteSpace(Modulo.Zip) Then
            Throw New Exception("O ARQUIVO ZIP DO MÓDULO " & Modulo.Nome & " NÃO FOI INFORMADO.")
        End If

        ' The remote path is the FTP modules folder joined with the ZIP name using "/".
        Dim CaminhoRemoto As String = PastaModulosFTP & "/" & Modulo.Zip

        ' A new client is created for each download; no connection is shared between modules.
        Dim Ftp As New AsyncFtpClient(Host,
                                      UsuarioFTP,
                                      Senha,
                                      Porta)

        ' Explicit TLS upgrades the plain connection to encrypted FTPS, and passive mode has the
        ' client open the data connections.
        Ftp.Config.EncryptionMode = FtpEncryptionMode.Explicit
        Ftp.Config.DataConnectionType = FtpDataConnectionType.PASV

        ' O servidor FTP demora para conectar em algumas redes/VPNs.
        ' Por isso aumenta os timeouts para evitar erro acima de 15 segundos.
        Ftp.Config.ConnectTimeout = 30000
        ' Timeouts are in milliseconds: 30 seconds to connect and 60 seconds to read.
        Ftp.Config.DataConnectionConnectTimeout = 30000
        Ftp.Config.DataConnectionReadTimeout = 60000
        Ftp.Config.ReadTimeout = 60000

        ' The error is kept instead of thrown so that disconnect and dispose still run before it
        ' is rethrown.
        Dim ErroDownload As Exception = Nothing

        Try

            Await Ftp.Connect().ConfigureAwait(False)

            If Not Ftp.IsConnected Then
                Throw New Exception("NÃO FOI POSSÍVEL CONECTAR AO SERVIDOR FTP.")
            End If

            ' Checking first gives a FileNotFoundException naming the remote path instead of a
            ' generic transfer error.
            If Not Await Ftp.FileExists(CaminhoRemoto).ConfigureAwait(False) Then
                Throw New FileNotFoundException("O ARQUIVO NÃO FOI LOCALIZADO NO SERVIDOR: " & CaminhoRemoto)
            End If

            Dim PastaLocal As String = Path.GetDirectoryName(CaminhoLocal)

            Directory.CreateDirectory(PastaLocal)

            If File.Exists(CaminhoLocal) Then
                File.Delete(CaminhoLocal)
            End If

            ' O download é feito para uma pasta temporária.
            ' A extração com overwrite só acontece depois do download completo,
            ' para não apagar versões antigas caso a internet caia ou o FTP falhe.
            Dim StatusDownload As FtpStatus = Await Ftp.DownloadFile(CaminhoLocal,
                                                                     CaminhoRemoto,
                                                                     FtpLocalExists.Overwrite).ConfigureAwait(False)

            ' Any status other than Success, such as Skipped or Failed, is rejected.
            If StatusDownload <> FtpStatus.Success Then
                Throw New Exception("O SERVIDOR FTP NÃO CONFIRMOU O DOWNLOAD DO ARQUIVO.")
            End If

            If Not File.Exists(CaminhoLocal) Then
                Throw New Exception("O DOWNLOAD FOI FINALIZADO, MAS O ARQUIVO NÃO FOI LOCALIZADO NA PASTA TEMPORÁRIA.")
            End If

            ' A zero-length file is rejected before it can reach extraction.
            If New FileInfo(CaminhoLocal).Length = 0 Then
                Throw New Exception("O ARQUIVO BAIXADO ESTÁ VAZIO.")
            End If

        Catch ex As Exception
            ErroDownload = ex
        End Try

        Try
            ' Each cleanup step has its own Try, so a failure in one neither skips the other nor
            ' replaces the download error.
            If Ftp.IsConnected Then
                Await Ftp.Disconnect().ConfigureAwait(False)
            End If
        Catch

        End Try

        Try
            Await Ftp.DisposeAsync().ConfigureAwait(False)
        Catch

        End Try

        ' The messages of the whole InnerException chain are joined line by line. An outer "A"
        ' with an inner "B" becomes "A" and "B" on separate lines, and the original exception is
        ' kept as InnerException.
        If ErroDownload IsNot Nothing Then

            Dim TextoErro As String = ErroDownload.Message

            Dim Inner As Exception = ErroDownload.InnerException
            While Inner IsNot Nothing
                TextoErro &= vbCrLf & Inner.Message
                Inner = Inner.InnerException
            End While

            Throw New Exception("ERRO AO BAIXAR O MÓDULO " & Modulo.Nome & "." & vbCrLf &
                                "SERVIDOR: " & Host & ":" & Porta.ToString() & vbCrLf &
                                "ARQUIVO: " & CaminhoRemoto & vbCrLf & vbCrLf &
                                TextoErro,
                                ErroDownload)

        End If

    End Function


End Module
