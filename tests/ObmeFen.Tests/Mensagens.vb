Imports System.Reflection

''' <summary>
''' Answers the program's message boxes (Mono's MessageBoxForm) while a test runs: OK, or Resposta where
''' there is a choice; keeps their texts. Tratar is called with every other open form, for dialogs.
''' </summary>
Public Class Mensagens
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Public Resposta As DialogResult = DialogResult.Yes
    Public Tratar As Action(Of Form)
    Private WithEvents Relogio As New Timer With {.Interval = 50}

    Public Sub New()
        Relogio.Start()
    End Sub

    Private Shared Function Campo(Caixa As Form, Nome As String) As Object
        Return Caixa.GetType().GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Caixa)
    End Function

    Private Sub Relogio_Tick(sender As Object, e As EventArgs) Handles Relogio.Tick
        For Each Aberto In Application.OpenForms.Cast(Of Form)().ToList()
            If Aberto.GetType().Name <> "MessageBoxForm" Then
                Tratar?.Invoke(Aberto)
            ElseIf Aberto.DialogResult = DialogResult.None Then
                Textos.Add(CStr(Campo(Aberto, "msgbox_text")))
                Aberto.DialogResult = If(CType(Campo(Aberto, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.OK, DialogResult.OK, Resposta)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Relogio.Dispose()
    End Sub
End Class
