Imports System.IO
Imports System.IO.Compression
Imports FluentFTP

Public Class Frm_InstalarModulos
	''' <summary>
	''' License whose module list drives both the grid and the installed-module check. Preparar sets
	''' it before the form loads; if it is Nothing, CarregarModulos leaves the grid empty.
	''' </summary>
	Private LicencaAtual As Cls_Licenca
	''' <summary>
	''' Server modules keyed by code. Licensed codes are trimmed and looked up here, so a licensed
	''' code missing from this dictionary is silently skipped everywhere in the form.
	''' </summary>
	Private ModulosDisponiveis As Dictionary(Of String, Cls_Modulos)

	''' <summary>
	''' Columns are built before rows are filled because CarregarModulos addresses cells by column
	''' name. The progress bar uses a 0 to 100 percent scale, which the download callback also
	''' writes to.
	''' </summary>
	Private Sub Frm_InstMod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		ConfigurarGrid()

		PB_Prog.Minimum = 0
		PB_Prog.Maximum = 100
		PB_Prog.Value = 0

		TSS_Status.Text = "SELECIONE OS MÓDULOS QUE DESEJA INSTALAR."

		CarregarModulos()
	End Sub

	''' <summary>
	''' Must be called before the form is shown, because Load reads both fields. A Nothing in either
	''' one makes CarregarModulos show no rows.
	''' </summary>
	Public Sub Preparar(Licenca As Cls_Licenca, ModulosServidor As Dictionary(Of String, Cls_Modulos))
		LicencaAtual = Licenca
		ModulosDisponiveis = ModulosServidor
	End Sub

	''' <summary>
	''' Column order here must match the object array passed to Rows.Add in CarregarModulos, which
	''' fills cells by position: checkbox, name, installed version, available version, status, code.
	''' </summary>
	Private Sub ConfigurarGrid()
		With DGV_Mod
			.Columns.Clear()
			.AllowUserToAddRows = False
			.AllowUserToDeleteRows = False
			.AllowUserToResizeRows = False
			.MultiSelect = False
			.SelectionMode = DataGridViewSelectionMode.FullRowSelect
			.RowHeadersVisible = False
			.AutoGenerateColumns = False

			Dim CL_Check As New DataGridViewCheckBoxColumn() With {
				.Name = "CL_Selecionar",
				.HeaderText = "",
				.Width = 40,
				.ReadOnly = False
			}
			.Columns.Add(CL_Check)

			Dim CL_Modulo As New DataGridViewTextBoxColumn() With {
				.Name = "CL_Modulo",
				.HeaderText = "MÓDULO",
				.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
				.ReadOnly = True
			}
			.Columns.Add(CL_Modulo)

			Dim CL_VersaoInstalada As New DataGridViewTextBoxColumn() With {
				.Name = "CL_VersaoInstalada",
				.HeaderText = "VERSÃO INSTALADA",
				.Width = 140,
				.ReadOnly = True
			}
			.Columns.Add(CL_VersaoInstalada)

			Dim CL_VersaoDisponivel As New DataGridViewTextBoxColumn() With {
				.Name = "CL_VersaoDisponivel",
				.HeaderText = "VERSÃO DISPONÍVEL",
				.Width = 150,
				.ReadOnly = True
			}
			.Columns.Add(CL_VersaoDisponivel)

			Dim CL_Situacao As New DataGridViewTextBoxColumn() With {
				.Name = "CL_Situacao",
				.HeaderText = "SITUAÇÃO",
				.Width = 190,
				.ReadOnly = True
			}
			.Columns.Add(CL_Situacao)

			' This hidden code column is what ObterModulosSelecionados reads to map a checked row
			' back to its module in the dictionary.
			Dim CL_Codigo As New DataGridViewTextBoxColumn() With {
				.Name = "CL_Codigo",
				.HeaderText = "CÓDIGO",
				.Visible = False
			}
			.Columns.Add(CL_Codigo)
		End With
	End Sub

	Private Sub CarregarModulos()
		DGV_Mod.Rows.Clear()

		If LicencaAtual Is Nothing OrElse ModulosDisponiveis Is Nothing Then Exit Sub

		For Each ModuloLicenciado In LicencaAtual.VR_DS_Modulos
			Dim Codigo As String = ModuloLicenciado.Trim()

			If ModulosDisponiveis.ContainsKey(Codigo) Then
				Dim Modulo As Cls_Modulos = ModulosDisponiveis(Codigo)

				Dim VersaoInstalada As String = "-"
				Dim Situacao As String = "NÃO INSTALADO"
				Dim Selecionar As Boolean = True

				Dim CaminhoExe As String = Modulo_Caminhos.ObterCaminhoExeModulo(Modulo)
				' A Nothing version is treated as not installed, whether or not a file exists at
				' the path.
				Dim Versao As Version = Modulo_Caminhos.ObterVersaoExe(CaminhoExe)

				If Versao Is Nothing Then
					VersaoInstalada = "-"
					Situacao = "NÃO INSTALADO"
					Selecionar = True
				ElseIf Versao < Modulo.Versao Then
					VersaoInstalada = Versao.ToString()
					Situacao = "ATUALIZAÇÃO DISPONÍVEL"
					Selecionar = True
				Else
					VersaoInstalada = Versao.ToString()
					Situacao = "ATUALIZADO"
					Selecionar = False
				End If

				Dim Linha As Integer = DGV_Mod.Rows.Add(New Object() {
				Selecionar,
				Modulo.Nome,
				VersaoInstalada,
				Modulo.Versao.ToString(),
				Situacao,
				Modulo.Codigo
			})

				' Up-to-date rows get a read-only, unchecked box so they cannot be picked for
				' reinstall. All other rows stay editable.
				With DGV_Mod.Rows(Linha)
					If Situacao = "ATUALIZADO" Then
						.Cells("CL_Selecionar").Value = False
						.Cells("CL_Selecionar").ReadOnly = True
					Else
						.Cells("CL_Selecionar").ReadOnly = False
					End If
				End With
			End If
		Next
	End Sub

	Private Function ObterModulosSelecionados() As List(Of Cls_Modulos)
		Dim Lista As New List(Of Cls_Modulos)

		For Each Linha As DataGridViewRow In DGV_Mod.Rows
			If Linha.IsNewRow Then Continue For

			' A checkbox cell that was never touched may hold Nothing, so it is treated as
			' unchecked. Codes no longer in the dictionary are dropped from the result.
			Dim Selecionado As Boolean = False

			If Linha.Cells("CL_Selecionar").Value IsNot Nothing Then
				Selecionado = CBool(Linha.Cells("CL_Selecionar").Value)
			End If

			If Selecionado Then
				Dim Codigo As String = Linha.Cells("CL_Codigo").Value.ToString().Trim()

				If ModulosDisponiveis.ContainsKey(Codigo) Then
					Lista.Add(ModulosDisponiveis(Codigo))
				End If
			End If
		Next

		Return Lista
	End Function

	''' <summary>
	''' Returns True as soon as any licensed, known module has its executable file on disk. Only the
	''' file's presence is checked here, not its version.
	''' </summary>
	Private Function ExisteModuloInstalado() As Boolean
		If LicencaAtual Is Nothing Then Return False
		If ModulosDisponiveis Is Nothing Then Return False

		For Each ModuloLicenciado In LicencaAtual.VR_DS_Modulos
			Dim Codigo As String = ModuloLicenciado.Trim()

			If ModulosDisponiveis.ContainsKey(Codigo) Then
				Dim Modulo As Cls_Modulos = ModulosDisponiveis(Codigo)
				Dim CaminhoExe As String = Modulo_Caminhos.ObterCaminhoExeModulo(Modulo)

				If IO.File.Exists(CaminhoExe) Then
					Return True
				End If
			End If
		Next

		Return False
	End Function

	''' <summary>
	''' Checks that the zip and target folder exist, then extracts, then requires the executable to
	''' exist with a version exactly equal to the manifest. The zip is deleted only after every
	''' check passes, so a failed install leaves it in the temp folder. Any exception shows a
	''' message and returns False.
	''' </summary>
	Private Function InstalarModulo(Modulo As Cls_Modulos, CaminhoZIP As String) As Boolean
		Try
			TSS_Status.Text = "INSTALANDO " & Modulo.Nome & "..."
			' DoEvents lets the status strip repaint before the synchronous extraction blocks the
			' UI thread.
			Application.DoEvents()

			Dim PastaModulo As String = Modulo_Caminhos.ObterPastaModulo(Modulo)

			If Not File.Exists(CaminhoZIP) Then
				TSS_Status.Text = "ARQUIVO DE INSTALAÇÃO NÃO LOCALIZADO."
				Return False
			End If

			If Not Directory.Exists(PastaModulo) Then
				Directory.CreateDirectory(PastaModulo)
			End If

			Modulo_Atualizacao.ExtrairZip(CaminhoZIP, PastaModulo)

			Dim CaminhoExe As String = Modulo_Caminhos.ObterCaminhoExeModulo(Modulo)

			If Not File.Exists(CaminhoExe) Then
				TSS_Status.Text = "ERRO: O EXECUTÁVEL " & Modulo.Exe & " NÃO FOI LOCALIZADO APÓS A INSTALAÇÃO."
				Return False
			End If

			Dim Versao As Version = Modulo_Caminhos.ObterVersaoExe(CaminhoExe)

			If Versao Is Nothing Then
				TSS_Status.Text = "ERRO AO IDENTIFICAR A VERSÃO DE " & Modulo.Nome & "."
				Return False
			End If

			' Exact equality is required, so a newer file version also fails here, even though the
			' files are already extracted in place.
			If Versao <> Modulo.Versao Then
				TSS_Status.Text = "VERSÃO INSTALADA DIFERENTE DA VERSÃO DO SERVIDOR."

				MessageBox.Show(
				"O MÓDULO " & Modulo.Nome & " FOI EXTRAÍDO, MAS A VERSÃO NÃO CORRESPONDE AO MANIFESTO." & vbCrLf & vbCrLf &
				"Versão instalada: " & Versao.ToString() & vbCrLf &
				"Versão esperada: " & Modulo.Versao.ToString(),
				"Instalação de Módulos",
				MessageBoxButtons.OK,
				MessageBoxIcon.Warning
			)

				Return False
			End If

			If File.Exists(CaminhoZIP) Then
				File.Delete(CaminhoZIP)
			End If

			TSS_Status.Text = Modulo.Nome & " INSTALADO COM SUCESSO."
			Return True

		Catch ex As Exception
			MessageBox.Show(
			"ERRO AO INSTALAR O MÓDULO " & Modulo.Nome & ":" & vbCrLf & vbCrLf &
			ex.Message,
			"Instalação de Módulos",
			MessageBoxButtons.OK,
			MessageBoxIcon.Error
		)

			Return False
		End Try
	End Function

	''' <summary>
	''' Two gates run in order: at least one module must be installed, then at least one server must
	''' be configured. If no server is configured, the setup dialog opens and closes this form
	''' itself on success.
	''' </summary>
	Private Sub BTN_Continuar_Click(sender As Object, e As EventArgs) Handles BTN_Continuar.Click
		If Not ExisteModuloInstalado() Then
			MessageBox.Show("É NECESSÁRIO INSTALAR PELO MENOS UM MÓDULO ANTES DE CONTINUAR.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If

		If Not Cfg_Servidores.AlgumConfigurado() Then
			AbrirConfiguracaoBanco()
			Exit Sub
		End If

		DialogResult = DialogResult.OK
		Close()

	End Sub

	''' <summary>
	''' Cancelling the setup dialog leaves this form open. Confirming it while still no server is
	''' configured shows a warning and also keeps the form open.
	''' </summary>
	Private Sub AbrirConfiguracaoBanco()
		Using Tela As New Frm_ConfServer()
			If Tela.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
		End Using

		If Not Cfg_Servidores.AlgumConfigurado() Then
			MessageBox.Show("NENHUM SERVIDOR FOI CONFIGURADO.", "ObmeFen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If

		DialogResult = DialogResult.OK
		Close()
	End Sub

	''' <summary>
	''' EndEdit commits a pending checkbox edit, so the last clicked box is counted. Modules are
	''' handled one at a time; a failed download or install moves on to the next module instead of
	''' aborting. The button and grid are disabled during the work to block re-entry and are
	''' restored in Finally.
	''' </summary>
	Private Async Sub BTN_Instalar_Click(sender As Object, e As EventArgs) Handles BTN_Instalar.Click
		DGV_Mod.EndEdit()

		Dim ModulosSelecionados As List(Of Cls_Modulos) = ObterModulosSelecionados()

		If ModulosSelecionados.Count = 0 Then
			MessageBox.Show("SELECIONE PELO MENOS UM MÓDULO PARA INSTALAR.", "Instalação de Módulos", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If

		BTN_Instalar.Enabled = False
		DGV_Mod.Enabled = False
		PB_Prog.Value = 0

		Try
			For Each Modulo In ModulosSelecionados
				PB_Prog.Value = 0
				TSS_Status.Text = "PREPARANDO " & Modulo.Nome & "..."

				' Await resumes on the UI thread, so the control updates that follow stay on the
				' form's thread.
				Dim CaminhoZIP As String = Await BaixarModuloFTP(Modulo)

				If String.IsNullOrWhiteSpace(CaminhoZIP) Then
					TSS_Status.Text = "NÃO FOI POSSÍVEL BAIXAR " & Modulo.Nome & "."
					Continue For
				End If

				PB_Prog.Value = 100
				TSS_Status.Text = "INSTALANDO " & Modulo.Nome & "..."
				Application.DoEvents()

				If Not InstalarModulo(Modulo, CaminhoZIP) Then
					TSS_Status.Text = "NÃO FOI POSSÍVEL INSTALAR " & Modulo.Nome & "."
				Else
					TSS_Status.Text = Modulo.Nome & " INSTALADO COM SUCESSO."
				End If
			Next

			' Reloading the grid shows the new installed versions and locks rows that are now up
			' to date.
			CarregarModulos()
			PB_Prog.Value = 100
			TSS_Status.Text = "INSTALAÇÃO DOS MÓDULOS CONCLUÍDA."

		Catch ex As Exception
			MessageBox.Show(
			"OCORREU UM ERRO DURANTE A INSTALAÇÃO DOS MÓDULOS." & vbCrLf & vbCrLf & ex.Message,
			"Instalação de Módulos",
			MessageBoxButtons.OK,
			MessageBoxIcon.Error
		)
			TSS_Status.Text = "ERRO DURANTE A INSTALAÇÃO."

		Finally
			BTN_Instalar.Enabled = True
			DGV_Mod.Enabled = True
		End Try
	End Sub

	''' <summary>
	''' Downloads the module zip over FTP with explicit TLS into the temp folder and returns the
	''' local path. It returns "" when the remote file is missing or any error occurs, and the
	''' caller treats that as a skip.
	''' </summary>
	Private Async Function BaixarModuloFTP(Modulo As Cls_Modulos) As Task(Of String)
		Try
			Dim PastaTemp As String = Modulo_Caminhos.ObterPastaTemporaria()

			If Not Directory.Exists(PastaTemp) Then
				Directory.CreateDirectory(PastaTemp)
			End If

			Dim CaminhoLocal As String = Path.Combine(PastaTemp, Modulo.Zip)
			' The remote path is the folder with trailing slashes trimmed, plus one slash and the
			' zip name. For example, "/mod/" and "A.zip" give "/mod/A.zip".
			Dim CaminhoServidor As String = PastaModulosFTP.TrimEnd("/"c) & "/" & Modulo.Zip

			' Deleting any stale local copy first means the Resume option below cannot append to
			' an old partial file.
			If File.Exists(CaminhoLocal) Then
				File.Delete(CaminhoLocal)
			End If

			Using Cliente As New AsyncFtpClient(Host, UsuarioFTP, Senha, Porta)
				Cliente.Config.EncryptionMode = FtpEncryptionMode.Explicit

				TSS_Status.Text = "CONECTANDO AO SERVIDOR..."
				Await Cliente.Connect()

				Dim ExisteArquivo As Boolean = Await Cliente.FileExists(CaminhoServidor)

				If Not ExisteArquivo Then
					TSS_Status.Text = "ARQUIVO " & Modulo.Zip & " NÃO LOCALIZADO NO SERVIDOR."
					Return ""
				End If

				TSS_Status.Text = "BAIXANDO " & Modulo.Nome & "..."

				' Progress(Of T) created on the UI thread posts its callbacks back to that thread,
				' so the lambda can update controls. The value is truncated and clamped because
				' ProgressBar.Value throws outside 0 to 100; for example, 57.9 becomes 57.
				Dim Progresso As New Progress(Of FtpProgress)(
				Sub(P)
					Dim ValorProgresso As Integer = CInt(Math.Truncate(P.Progress))

					If ValorProgresso < 0 Then ValorProgresso = 0
					If ValorProgresso > 100 Then ValorProgresso = 100

					PB_Prog.Value = ValorProgresso
					TSS_Status.Text = "BAIXANDO " & Modulo.Nome & "... " & ValorProgresso.ToString() & "%"
				End Sub
			)

				' No post-download verification is requested. The version check in InstalarModulo
				' is the later check on the result.
				Await Cliente.DownloadFile(CaminhoLocal, CaminhoServidor, FtpLocalExists.Resume, FtpVerify.None, Progresso, Threading.CancellationToken.None)
			End Using

			PB_Prog.Value = 100
			TSS_Status.Text = Modulo.Nome & " BAIXADO COM SUCESSO."

			Return CaminhoLocal

		Catch ex As Exception
			TSS_Status.Text = "ERRO AO BAIXAR " & Modulo.Nome & "."

			MessageBox.Show(
			"ERRO AO BAIXAR O MÓDULO " & Modulo.Nome & ":" & vbCrLf & vbCrLf & ex.Message,
			"Instalação de Módulos",
			MessageBoxButtons.OK,
			MessageBoxIcon.Error
		)

			Return ""
		End Try
	End Function
End Class
