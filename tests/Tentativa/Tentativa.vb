''' <summary>
''' Starts ObmeFen behind the licence check, with the session that Frm_Splash leaves there (see Sessao.vb):
''' at Frm_Login, as the splash does, or at the form named in the first argument (Frm_InstalarModulos gets
''' the licence and the manifest through its Preparar, as the splash hands them on).
''' </summary>
Module Tentativa

    Sub Main(Args() As String)
        Application.EnableVisualStyles()
        Preparar()
        Dim Tela = CType(Activator.CreateInstance(GetType(Frm_Login).Assembly.GetType("ObmeFen." & If(Args.FirstOrDefault(), "Frm_Login"))), Form)
        If TypeOf Tela Is Frm_InstalarModulos Then CType(Tela, Frm_InstalarModulos).Preparar(VR_Licenca, VR_Modulos)
        Application.Run(Tela)
    End Sub

End Module
