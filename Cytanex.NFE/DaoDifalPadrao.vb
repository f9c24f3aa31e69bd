' Reads and changes the default DIFAL percentage per state through the object from
' FabricaDifalPadrao.CriaFifalPadrao, giving it a connection obtained once in the constructor.
' Alterar and InserirDifal copy that object's Erro into this class's Erro after each call, so
' callers check Erro alongside the returned Integer. Nome_Projeto and Sistema_Implementado write
' through to the shared globals Gl_NomeProjeto and Gl_SistemaImplementado.
Imports AcessoDados
Imports BeltaRex
Imports BeltaRex.UtilNFe

Public Class DaoDifalPadrao


    Protected _conn As IDbConnection
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Erro starts empty, and the connection is opened from the "ConfigBanco" configuration
    ''' section. _conn keeps the reference taken before bd is disposed at End Using.
    ''' </summary>
    Public Sub New()
        Erro = ""
        Using bd = Variaveis.IniciaBase(Nothing, False)
            Call bd.LerConfiguracao("ConfigBanco")
            Call bd.AbreConexao(False, True)
            _conn = bd.ConexaoBase
        End Using
    End Sub

    Public Property Nome_Projeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value leaves the global untouched, and the field then takes
            ' the global's current value; for example, setting "" after "X" keeps "X".
            If Not String.IsNullOrWhiteSpace(value) Then Gl_NomeProjeto = value
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property
    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Stored in upper case, so "nfe" becomes "NFE" in both the global and the field.
            If Not String.IsNullOrWhiteSpace(value) Then Gl_SistemaImplementado = value.ToUpper
            SistemaImplementado = Gl_SistemaImplementado
        End Set
    End Property
    ''' <summary>
    '''  lista os estados com o percentual de Difal
    ''' </summary>
    ''' <returns></returns>
    Public Function Lista() As DataSet
        ' Unlike Alterar and InserirDifal, this does not update Erro.
        Return FabricaDifalPadrao.CriaFifalPadrao(_conn).Lista()
    End Function

    Private _Erro As String
    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' Altera o percentual de Difal
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    Public Function Alterar(item As DifalPadrao) As Integer
        ' Erro is read from the same factory instance that ran Alterar, so it reflects this call
        ' only.
        Dim fabrica = FabricaDifalPadrao.CriaFifalPadrao(_conn)
        Dim retorno = fabrica.Alterar(item)
        Erro = fabrica.Erro
        Return retorno
    End Function

    ''' <summary>
    ''' inclui o percentual de Difal 
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    Public Function InserirDifal(item As DifalPadrao) As Integer
        Dim fabrica = FabricaDifalPadrao.CriaFifalPadrao(_conn)
        Dim retorno = fabrica.InserirDifal(item)
        Erro = fabrica.Erro
        Return retorno
    End Function

End Class
