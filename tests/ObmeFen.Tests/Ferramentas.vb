''' <summary>Shared by the tests of both programs and by Tentativa.</summary>
Public Module Ferramentas

    ''' <summary>Pumps the message loop until the condition holds or the time runs out.</summary>
    Public Function Esperar(Condicao As Func(Of Boolean), Optional Segundos As Integer = 30) As Boolean
        Dim Limite = Date.Now.AddSeconds(Segundos)
        Do Until Condicao()
            If Date.Now > Limite Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Runs a command of this machine (xdotool, pkill) and returns what it printed.</summary>
    Public Function Rodar(Programa As String, Argumentos As String) As String
        Using P = Process.Start(New ProcessStartInfo(Programa, Argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Saida = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Return Saida.Trim()
        End Using
    End Function

End Module
