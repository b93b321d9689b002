Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text

Public Module Modulo_AutoAtualizacao

    Public Function VersaoAtual() As Version
        ' Lê o FileVersion do exe; se não der para ler, retorna 0.0.0.0
        Dim VR_Versao As Version = Nothing
        ' When FileVersion is Nothing or unparsable, TryParse leaves VR_Versao as Nothing, and any
        ' manifest version then counts as newer.
        Version.TryParse(FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion, VR_Versao)
        Return If(VR_Versao Is Nothing, New Version(0, 0, 0, 0), VR_Versao)
    End Function

    ' Apaga versões antigas que o updater deixou para trás numa atualização anterior
    Public Sub LimparAntigos()
        Try
            ' Searches the exe folder and all its subfolders. Each failed delete is ignored, so a
            ' locked .old simply stays until a later start.
            For Each VR_Antigo In Directory.GetFiles(AppContext.BaseDirectory, "*.old", SearchOption.AllDirectories)
                Try
                    File.Delete(VR_Antigo)
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    ' Reabre o exe já atualizado. O cmd espera o arquivo ser liberado, inicia o novo exe
    ' e sai
    Public Sub Reabrir()
        Process.Start(New ProcessStartInfo("cmd.exe", "/c ping 127.0.0.1 -n 3 >nul & start """" """ & Application.ExecutablePath & """") With {
            .WindowStyle = ProcessWindowStyle.Hidden,
            .CreateNoWindow = True,
            .UseShellExecute = False
        })
    End Sub

    ' ===== ATUALIZAÇÃO =======================================================================

    Public Function AtualizarAsync(VR_CD_Sistema As String, Progresso As IProgress(Of String)) As Task(Of Boolean)
        ' The blocking FTP and file work runs on the thread pool. Reports go through the caller's
        ' IProgress, which the splash creates on the UI thread so it can update the label.
        Return Task.Run(Function() Atualizar(VR_CD_Sistema, Progresso))
    End Function

    Private Function Atualizar(VR_CD_Sistema As String, Progresso As IProgress(Of String)) As Boolean

        ' One fixed temp folder per system code. It is cleared before the download and again in
        ' the Finally.
        Dim VR_Pasta As String = Path.Combine(Path.GetTempPath(), "A3Atualizacao_" & VR_CD_Sistema)
        Dim VR_Backups As New List(Of String)

        Try
            ' Lê o manifesto e pega a versão e o pacote deste sistema
            Dim VR_Partes() As String = Nothing
            ' Lines may end in CRLF or LF, and blank lines are dropped. Each line needs exactly
            ' five "|" fields: field 0 is the system code, 2 the version and 4 the package file
            ' name. If several lines match, the last one wins.
            For Each VR_Linha In Encoding.UTF8.GetString(Baixar(ArquivoManifesto)).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim VR_Item() As String = VR_Linha.Split("|"c)
                If VR_Item.Length = 5 AndAlso VR_Item(0).Trim().Equals(VR_CD_Sistema, StringComparison.OrdinalIgnoreCase) Then VR_Partes = VR_Item
            Next

            Dim VR_VersaoManifesto As Version = Nothing
            If VR_Partes Is Nothing OrElse Not Version.TryParse(VR_Partes(2).Trim(), VR_VersaoManifesto) Then
                Progresso.Report(VR_CD_Sistema & " NÃO ESTÁ NO MANIFESTO. SEGUE NA VERSÃO ATUAL...")
                Return False
            End If

            Dim VR_VersaoAtual As Version = VersaoAtual()
            If VR_VersaoAtual >= VR_VersaoManifesto Then
                Progresso.Report(VR_CD_Sistema & " EM DIA (" & VR_VersaoAtual.ToString() & ")...")
                Return False
            End If

            ' Versão mais nova disponível, baixa o pacote
            Progresso.Report("NOVA VERSÃO: " & VR_VersaoAtual.ToString() & " → " & VR_VersaoManifesto.ToString() & ". BAIXANDO...")

            ' Clears leftovers of an interrupted run, since ExtractToDirectory fails on files that
            ' already exist.
            If Directory.Exists(VR_Pasta) Then Directory.Delete(VR_Pasta, True)

            Dim VR_Extraido As String = Path.Combine(VR_Pasta, "Arquivos")
            Directory.CreateDirectory(VR_Extraido)

            ' The zip sits beside "Arquivos", not inside it, so it is never copied into the
            ' installation.
            Dim VR_Zip As String = Path.Combine(VR_Pasta, VR_Partes(4).Trim())
            File.WriteAllBytes(VR_Zip, Baixar(PastaModulosFTP.TrimEnd("/"c) & "/" & VR_Partes(4).Trim()))
            ZipFile.ExtractToDirectory(VR_Zip, VR_Extraido)

            ' Copia sobre a instalação, guardando um "<arquivo>.old" pra voltar atrás se algo der errado
            Progresso.Report("INSTALANDO A NOVA VERSÃO...")

            Dim VR_Destino As String = AppContext.BaseDirectory

            Try
                For Each VR_Origem In Directory.GetFiles(VR_Extraido, "*", SearchOption.AllDirectories)
                    ' Removes the extraction prefix and leading separators. For example,
                    ' …\Arquivos\sub\a.dll becomes sub\a.dll under the exe folder.
                    Dim VR_Caminho As String = Path.Combine(VR_Destino, VR_Origem.Substring(VR_Extraido.Length).TrimStart("\"c, "/"c))
                    Directory.CreateDirectory(Path.GetDirectoryName(VR_Caminho))

                    If File.Exists(VR_Caminho) Then
                        If File.Exists(VR_Caminho & ".old") Then File.Delete(VR_Caminho & ".old")
                        ' Renaming frees the name for the new copy even when the old file is still
                        ' in use by this process.
                        File.Move(VR_Caminho, VR_Caminho & ".old")
                    End If
                    VR_Backups.Add(VR_Caminho) ' também os novos, que a volta só apaga

                    File.Copy(VR_Origem, VR_Caminho)
                Next

                ' VersaoAtual now reads the freshly copied exe. A package carrying an older
                ' version than the manifest is rolled back like a failed copy.
                If VersaoAtual() < VR_VersaoManifesto Then Throw New Exception("O ZIP ESTÁ COM A VERSÃO " & VersaoAtual().ToString() & ", MAS O MANIFESTO DIZ " & VR_VersaoManifesto.ToString())
            Catch
                ' Deu erro no meio da cópia: volta tudo que já tinha sido mexido
                For Each VR_Backup In VR_Backups
                    Try
                        ' Each touched path loses its new file and gets its .old back if one
                        ' exists. Errors are ignored so that one locked file does not stop the
                        ' rest.
                        If File.Exists(VR_Backup) Then File.Delete(VR_Backup)
                        If File.Exists(VR_Backup & ".old") Then File.Move(VR_Backup & ".old", VR_Backup)
                    Catch
                    End Try
                Next
                ' Rethrows to the outer Catch, which reports the error and returns False.
                Throw
            End Try

            Progresso.Report(VR_CD_Sistema & " ATUALIZADO PARA " & VR_VersaoManifesto.ToString() & "...")
            Return True
        Catch ex As Exception
            ' Any failure, whether in the manifest, download, extraction or a rolled-back install,
            ' is reported and leaves the program on the current version.
            Progresso.Report("ERRO: NÃO FOI POSSÍVEL VERIFICAR A ATUALIZAÇÃO (" & ex.Message & "). SEGUE NA VERSÃO ATUAL...")
            Return False
        Finally
            Try
                ' Runs on every exit path, including the early Return False.
                If Directory.Exists(VR_Pasta) Then Directory.Delete(VR_Pasta, True)
            Catch
            End Try
        End Try

    End Function

    Private Function Baixar(VR_Caminho As String) As Byte()
        Dim VR_Host As String = Host.Replace("ftp://", "").TrimEnd("/"c)
        Dim VR_Req As FtpWebRequest = DirectCast(WebRequest.Create("ftp://" & VR_Host & ":" & Porta.ToString() & If(VR_Caminho.StartsWith("/"), "", "/") & VR_Caminho), FtpWebRequest)
        VR_Req.Method = WebRequestMethods.Ftp.DownloadFile
        VR_Req.Credentials = New NetworkCredential(UsuarioFTP, Senha)
        VR_Req.EnableSsl = SSL
        VR_Req.UsePassive = True
        VR_Req.UseBinary = True
        VR_Req.KeepAlive = False
        ' Timeout covers getting the response (10 s); ReadWriteTimeout covers each stream read (60
        ' s).
        VR_Req.Timeout = 10000
        VR_Req.ReadWriteTimeout = 60000

        Using VR_Resp As WebResponse = VR_Req.GetResponse()
            Using VR_Stream As Stream = VR_Resp.GetResponseStream()
                Using VR_Buffer As New MemoryStream()
                    ' The whole file is buffered in memory before it is returned.
                    VR_Stream.CopyTo(VR_Buffer)
                    Return VR_Buffer.ToArray()
                End Using
            End Using
        End Using
    End Function

End Module
