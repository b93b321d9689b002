''' <summary>
''' The session as Frm_Splash leaves it behind the licence check, where tests and tries begin: a licence
''' made here (no file, nothing that passes Cls_ValidadorLicenca) and the update server's manifest, read by
''' the splash's own code. Also the server and user that Frm_Login leaves for the menu.
''' </summary>
Public Module Sessao

    Public Const CONEXAO As String = "server=127.0.0.1;database=a3;Persist Security Info=True;User ID=a3app;Password=a3senha"

    Public Function NovaLicenca(Optional Modulos As String = "GEMP,GF,GS", Optional Maquinas As Integer = 2) As Cls_Licenca
        Return New Cls_Licenca With {.VR_ID_Cliente = 1, .VR_DS_Cliente = "CLIENTE DE TESTE", .VR_NR_Licenca = "TESTE-0001",
                                     .VR_DT_Val = Date.Today.AddDays(30), .VR_QT_Maquinas = Maquinas,
                                     .VR_DS_Modulos = Modulos.Split(","c).ToList()}
    End Function

    ''' <summary>Calls a private method of a form, as the form itself does.</summary>
    Public Function Privado(Objeto As Object, Metodo As String, ParamArray Argumentos() As Object) As Object
        Return Objeto.GetType().GetMethod(Metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Objeto, Argumentos)
    End Function

    ''' <summary>The manifest as IniciarSistema keeps it: without A3EMP, A3PDV and PAINEL.</summary>
    Public Function Manifesto() As Dictionary(Of String, Cls_Modulos)
        Using Splash As New Frm_Splash
            Dim Baixando = CType(Privado(Splash, "CarregarManifestoServidor"), Task(Of String))
            Esperar(Function() Baixando.IsCompleted)
            Dim Modulos = CType(Privado(Splash, "ProcessarManifesto", Baixando.Result), Dictionary(Of String, Cls_Modulos))
            For Each Codigo In {"A3EMP", "A3PDV", "PAINEL"}
                Modulos.Remove(Codigo)
            Next
            Return Modulos
        End Using
    End Function

    Public Sub Preparar(Optional Modulos As String = "GEMP,GF,GS", Optional Maquinas As Integer = 2)
        VR_Licenca = NovaLicenca(Modulos, Maquinas)
        VR_Modulos = Manifesto()
    End Sub

    ''' <summary>Server slot 1 pointing at the SQL Server stand-in, and a user logged in through it.</summary>
    Public Sub Entrar(Usuario As Integer, Nome As String)
        Cfg_Servidores.Gravar(New DadosServidor With {.Indice = 1, .ID_Empresa = "1", .DS_Empresa = "CONSTRUTORA EXEMPLO LTDA",
                              .ID_Server = "127.0.0.1", .NM_Server = "SERVIDOR DE TESTE", .NM_BDServer = "a3", .DS_Login = "a3app", .DS_Senha = "a3senha"})
        VR_ID_Server = "127.0.0.1"
        VR_NM_BDSERVER = "a3"
        VR_GB_DS_ConexaoBD = CONEXAO
        VR_GB_ID_UserSis = Usuario.ToString()
        VR_GB_NM_Usuario = Nome
    End Sub

End Module
