Imports System.IO
Imports FluentFTP
Imports System.IO.Compression
Imports System.Net.Security

Public Module Modulo_AutoAtualizacao

    ''' <summary>
    ''' VERSAO DO OBMEFEN EM EXECUÇÃO, LIDA DO EXECUTÁVEL EM EXECUÇÃO
    ''' </summary>
    Public Function VersaoAtual() As Version

        Dim VR_Versao As Version = Nothing
        Version.TryParse(FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion, VR_Versao)

        Return If(VR_Versao, New Version(0, 0, 0, 0))

    End Function

    ''' <summary>
    ''' Limpa arquivos .old.
    ''' </summary>
    Public Sub LimparAntigos()

        Try

            ' This searches the whole install tree for the ".old" backups that
            ' AtualizarSistemaAsync leaves behind. Each file is deleted in its own Try, so a file
            ' that is still in use is skipped and the rest are still removed. The outer Catch
            ' swallows failures while listing the folder.
            For Each VR_Caminho In Directory.GetFiles(AppContext.BaseDirectory, "*.old", SearchOption.AllDirectories)
                Try : File.Delete(VR_Caminho) : Catch : End Try
            Next

        Catch : End Try

    End Sub

    ''' <summary>
    ''' CONECTA AO SERVIDOR, BAIXA O ZIP DO MÓDULO, ABRE E ATUALIZA O SISTEMA.
    ''' </summary>
    Public Async Function AtualizarSistemaAsync(Sistema As Cls_Modulos, Progresso As IProgress(Of String)) As Task(Of Boolean)

        Dim VR_VersaoAtual = VersaoAtual()

        'SE ESTIVER EM DIA, SAI.
        If VR_VersaoAtual >= Sistema.Versao Then

            Progresso.Report($"OBMEFEN EM DIA ({VR_VersaoAtual.ToString}).")

            ' False means nothing was installed, the same result the error path gives.
            Return False

        End If


        'NUMERO DE VERSAO DISPONIVEL, ATUALIZA O CODIGO...

        Dim Raiz = AppContext.BaseDirectory
        Dim Temp = Path.Combine(Path.GetTempPath(), "A3Atualizacao")
        Dim ZipDestino = Path.Combine(Temp, Sistema.Zip)
        Dim ArquivosExtraidos = Path.Combine(Temp, "Arquivos")

        ' This holds every destination path written so far, so the rollback can undo exactly those
        ' paths.
        Dim ArquivosBackupOld As New List(Of String)

        Try

            ' The temp folder is wiped first. With FtpLocalExists.Resume, a partial zip left by an
            ' earlier run would otherwise be continued rather than downloaded fresh.
            If Directory.Exists(Temp) Then Directory.Delete(Temp, True)

            Directory.CreateDirectory(ArquivosExtraidos)

            Progresso.Report($"NOVA VERSÃO DO OBMEFEN: {VR_VersaoAtual.ToString} → {Sistema.Versao.ToString}. BAIXANDO...")

            Using Ftp As New AsyncFtpClient(Host, UsuarioFTP, Senha, Porta)

                ' These settings use explicit TLS on the control port and passive data
                ' connections. The timeouts are in milliseconds: 30 s to connect and 60 s per
                ' read.
                Ftp.Config.EncryptionMode = FtpEncryptionMode.Explicit
                Ftp.Config.ValidateAnyCertificate = False
                Ftp.Config.DataConnectionType = FtpDataConnectionType.PASV
                Ftp.Config.ConnectTimeout = 30000
                Ftp.Config.ReadTimeout = 60000

                Await Ftp.Connect()

                Dim Download = Await Ftp.DownloadFile(
                    ZipDestino,
                    $"{PastaModulosFTP}/{Sistema.Zip}",
                    FtpLocalExists.Resume,
                    FtpVerify.None)

                ' Any status other than Success becomes an exception. The outer Catch reports it
                ' and returns False.
                If Download <> FtpStatus.Success Then Throw New Exception($"O SERVIDOR NÃO CONFIRMOU O DOWNLOAD DE {Sistema.Zip}")

            End Using

            Progresso.Report("INSTALANDO A NOVA VERSÃO...")

            ' Extraction runs on the thread pool, so the calling thread is not blocked while the
            ' zip is unpacked.
            Await Task.Run(Sub() ExtrairZip(ZipDestino, ArquivosExtraidos))

            Try

                For Each Arquivo In Directory.GetFiles(ArquivosExtraidos, "*", SearchOption.AllDirectories)

                    ' The target path is relative to the extraction folder. For example,
                    ' Temp\Arquivos\sub\a.dll becomes sub\a.dll, which lands at Raiz\sub\a.dll.
                    Dim Destino = Path.Combine(Raiz, Arquivo.Substring(ArquivosExtraidos.Length).TrimStart("\"c, "/"c))

                    Directory.CreateDirectory(Path.GetDirectoryName(Destino))

                    ' An existing file is renamed rather than overwritten. Any older .old copy is
                    ' deleted first, because File.Move fails when the target exists.
                    If File.Exists(Destino) Then

                        If File.Exists(Destino & ".old") Then File.Delete(Destino & ".old")

                        File.Move(Destino, Destino & ".old")

                    End If

                    ArquivosBackupOld.Add(Destino) 'TAMBÉM OS NOVOS, QUE O ROLLBACK SÓ EXCLUI

                    ' Copy does not overwrite. This works because any previous file at Destino was
                    ' just moved to .old.
                    File.Copy(Arquivo, Destino)

                Next

                ' ExecutablePath now points at the copied file. Re-reading its version confirms
                ' the zip really carried at least the manifest version. If the zip had no
                ' executable, the old version stays in place, the check throws and a rollback
                ' follows.
                Dim VersaoInstalada As Version = Nothing

                Version.TryParse(FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion, VersaoInstalada)

                If VersaoInstalada Is Nothing OrElse VersaoInstalada < Sistema.Versao Then

                    Throw New Exception($"O ZIP ESTÁ COM A VERSÃO {If(VersaoInstalada Is Nothing, "?", VersaoInstalada.ToString)}, MAS O MANIFESTO DIZ {Sistema.Versao.ToString}")

                End If

            Catch

                'ERRO? ROLLBACK COM ARQUIVOS OLD...

                For Each VR_Caminho In ArquivosBackupOld

                    ' For each path, the new copy is deleted first and then the .old backup is
                    ' renamed back. Files with no backup are simply removed. Each path has its own
                    ' Try, so one failure does not stop the restore of the others.
                    Try

                        If File.Exists(VR_Caminho) Then File.Delete(VR_Caminho) 'EXCLUI O NOVO ARQUIVO, PQ HOUVE ERRO

                        If File.Exists(VR_Caminho & ".old") Then File.Move(VR_Caminho & ".old", VR_Caminho)

                    Catch : End Try

                Next

                ' This rethrows to the outer Catch, which reports the message and returns False.
                Throw

            End Try

            Progresso.Report($"OBMEFEN ATUALIZADO PARA {Sistema.Versao.ToString}.")

            Return True

        Catch Ex As Exception

            Progresso.Report($"ERRO: NÃO FOI POSSÍVEL ATUALIZAR O OBMEFEN ({Ex.Message}). SEGUE NA VERSÃO ATUAL...")

            Return False

        Finally

            Try
                ' This runs on success and on failure alike. Errors while deleting the temp folder
                ' are ignored, so they never change the result.
                If Directory.Exists(Temp) Then Directory.Delete(Temp, True)
            Catch
            End Try

        End Try

    End Function

End Module
