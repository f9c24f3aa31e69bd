Option Strict On
Option Explicit On

''' <summary>
''' Ponto de acoplamento para acoes que outros modulos do sistema registram em tempo de execucao.
''' </summary>
Public NotInheritable Class AcoesDoSistema

    ''' <summary>
    ''' Private constructor: the class holds only shared state and is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Acao que abre o cadastro do cliente.</summary>
    Public Shared Property AbrirCadastroCliente As Action(Of String)

End Class
