' Stand-in for Windows' cmd.exe, for the one command line that Painel's Modulo_AutoAtualizacao.Reabrir
' runs after an update: /c ping 127.0.0.1 -n N >nul & start "" "<exe>". Like that line, it waits while
' the N pings run (N - 1 seconds), then starts <exe>, here under Mono. Not part of the programs: Windows
' is their host.
Module Cmd

    Function Main(VR_Args() As String) As Integer
        Dim VR_Lista = VR_Args.ToList()
        Dim VR_Ping As Integer = VR_Lista.IndexOf("-n")
        Dim VR_Start As Integer = VR_Lista.IndexOf("start")
        If VR_Lista.FirstOrDefault() <> "/c" OrElse VR_Start < 0 Then
            Console.Error.WriteLine("cmd.exe (stand-in): only /c ping ... & start """" ""<exe>"" is known")
            Return 1
        End If

        If VR_Ping >= 0 Then Threading.Thread.Sleep(Math.Max(0, CInt(VR_Lista(VR_Ping + 1)) - 1) * 1000)

        Process.Start(New ProcessStartInfo("mono", """" & VR_Lista.Last() & """") With {.UseShellExecute = False})
        Return 0
    End Function

End Module
