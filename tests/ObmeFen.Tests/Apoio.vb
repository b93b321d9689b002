Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by the tests: each test runs in a new working folder (the program's C:\EvviTro paths are
''' relative on Linux) with the HKCU keys it touches removed.
''' </summary>
Public MustInherit Class Apoio
    Implements IDisposable

    Protected ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "obmefen-teste-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly PastaAnterior As String = Environment.CurrentDirectory

    Protected Sub New()
        Directory.CreateDirectory(Pasta)
        Environment.CurrentDirectory = Pasta
        LimparRegistro()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Aberto In Application.OpenForms.Cast(Of Form)().ToList()
            Aberto.Dispose()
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

    ''' <summary>Pumps the message loop until the condition holds or the time runs out.</summary>
    Public Shared Function Esperar(Condicao As Func(Of Boolean), Optional Segundos As Integer = 20) As Boolean
        Dim Limite = Date.Now.AddSeconds(Segundos)
        Do Until Condicao()
            If Date.Now > Limite Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

End Class
