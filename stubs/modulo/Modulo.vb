' Stand-in for a business module that ObmeFen installs, updates and opens (A3Gerencial.exe and the
' others): a window that shows its exe name and FileVersion. Not part of the programs: the real modules
' are separate products.
Module Modulo

    Sub Main()
        Dim VR_Exe As String = Application.ExecutablePath
        Dim VR_Nome As String = Path.GetFileNameWithoutExtension(VR_Exe)

        ' Mono names a process after its binary (mono-sgen), and ObmeFen looks for the open module by
        ' its exe name, as on Windows. So the module restarts itself under a copy of the Mono binary
        ' named like the exe.
        If Path.GetFileName(File.ReadAllText("/proc/self/cmdline").Split(ChrW(0))(0)) <> VR_Nome Then
            Dim VR_Mono As String = Path.Combine(Path.GetTempPath(), "modulos-mono", VR_Nome)
            If Not File.Exists(VR_Mono) Then
                Directory.CreateDirectory(Path.GetDirectoryName(VR_Mono))
                File.Copy("/proc/self/exe", VR_Mono)
            End If
            Process.Start(New ProcessStartInfo(VR_Mono, """" & VR_Exe & """") With {.UseShellExecute = False})
            Return
        End If

        Dim VR_Versao As String = FileVersionInfo.GetVersionInfo(VR_Exe).FileVersion
        Dim VR_Form As New Form With {.Text = VR_Nome & " " & VR_Versao, .Size = New Size(420, 160), .StartPosition = FormStartPosition.CenterScreen}
        VR_Form.Controls.Add(New Label With {.Text = VR_Nome & " — versão " & VR_Versao, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Application.Run(VR_Form)
    End Sub

End Module
