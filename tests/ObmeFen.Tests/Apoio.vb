Imports System.Data.SqlClient
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by the tests: each test runs in a new working folder (the program's C:\EvviTro paths are
''' relative on Linux) with the HKCU keys it touches removed, the session empty, and a Windows Forms
''' context, so the forms' Async handlers continue on this thread while Esperar pumps messages.
''' </summary>
Public MustInherit Class Apoio
    Implements IDisposable

    Protected ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "obmefen-teste-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly PastaAnterior As String = Environment.CurrentDirectory

    ''' <summary>The repository, five folders above tests/ObmeFen.Tests/bin/Debug/net48.</summary>
    Public Shared ReadOnly Raiz As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", ".."))

    Protected Sub New()
        Directory.CreateDirectory(Pasta)
        Environment.CurrentDirectory = Pasta
        ' Mono turns the backslashes of a program's path and folder into slashes: C:/EvviTro is C:\EvviTro.
        Directory.CreateDirectory("C:\EvviTro")
        Directory.CreateDirectory("C:")
        Process.Start("ln", "-s ""../C:\EvviTro"" C:/EvviTro").WaitForExit()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        LimparRegistro()
        Modulo_Sessao.Limpar()
        VR_GB_DS_ConexaoBD = Nothing : VR_GB_ID_UserSis = "" : VR_GB_NM_Usuario = "" : VR_SERVER_SELECT = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Aberto In Application.OpenForms.Cast(Of Form)().ToList()
            Aberto.Dispose()
        Next
        For Each Modulo In Process.GetProcesses()
            ' A process may end while the list is read.
            Try
                If Modulo.ProcessName.StartsWith("A3") Then Modulo.Kill()
            Catch
            End Try
        Next
        LimparRegistro()
        Environment.CurrentDirectory = PastaAnterior
        Try : Directory.Delete(Pasta, True) : Catch : End Try
    End Sub

    Private Shared Sub LimparRegistro()
        For Each Chave In {"A3Net", "Software\VB and VBA Program Settings\A3Net", "Software\EvviTro"}
            Registry.CurrentUser.DeleteSubKeyTree(Chave, False)
        Next
    End Sub

    ''' <summary>Extracts the older build of a module (stubs/ftp/.antigos) where ObmeFen installs it.</summary>
    Protected Shared Sub InstalarAntigo(Modulo As Cls_Modulos)
        IO.Compression.ZipFile.ExtractToDirectory(Path.Combine(Raiz, "stubs", "ftp", ".antigos", Modulo.Codigo & ".zip"), ObterPastaModulo(Modulo))
    End Sub

    ''' <summary>One value read from the SQL Server stand-in.</summary>
    Protected Shared Function Consultar(Sql As String) As Object
        Using Ligacao As New SqlConnection(Sessao.CONEXAO), Comando As New SqlCommand(Sql, Ligacao)
            Ligacao.Open()
            Return Comando.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Runs a statement on the SQL Server stand-in (to put the database in a test's state).</summary>
    Protected Shared Sub Executar(Sql As String)
        Using Ligacao As New SqlConnection(Sessao.CONEXAO), Comando As New SqlCommand(Sql, Ligacao)
            Ligacao.Open()
            Comando.ExecuteNonQuery()
        End Using
    End Sub

End Class
