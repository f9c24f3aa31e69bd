' Exposes client and city operations that each build a fresh object with
' FabricaClienteDapper.CriaCliente, passing the connection and transaction held since
' construction, and return its result unchanged. No state is kept between calls apart from those
' two references, so these operations run on the caller's connection and inside the caller's
' transaction. AcertaTbCidade_Selvinix differs: it calls FabricaCliente.CriaCliente with no
' arguments and passes neither reference. Disposal only sets a flag and releases nothing.
Imports System.Data.SqlClient
Imports AcessoDados

Imports System.Data.OleDb

Imports System.Data
Imports BeltaRex.Percistencia

Public Class DAOClienteDapper
    Implements IDisposable
    ''' <summary>
    ''' Both references belong to the caller; nothing in this class opens, closes, commits or rolls
    ''' them back.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction
    Private _conn As IDbConnection

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub


    Public Function AlteraCreditoCliente(ByVal Valor As Single, ByVal Codigo As Long) As Boolean
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).AlteraCreditoCliente(Valor, Codigo)
    End Function

    Public Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Percistencia.Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).PesquisaCliente_CNPJ(CNPJ)
    End Function

    Public Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Percistencia.Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).PesquisaCliente_Codigo(Codigo)
    End Function
    Public Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Percistencia.Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).PesquisaCliente_CPF(CPF)
    End Function

    Public Function Gravar_DadosNF(ByVal Cliente As Percistencia.Cliente) As Integer
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Gravar_DadosNF(Cliente)
    End Function
    Public Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Percistencia.Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).PesquisaCliente_Nome(Nome)
    End Function
    Public Function PesquisaCliente_Todos() As List(Of Percistencia.Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).PesquisaCliente_Todos()
    End Function
    Public Function PesquisaCliente_CodigoUsuario(ByVal Codigo As String) As List(Of Percistencia.Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).PesquisaCliente_CodigoUsuario(Codigo)
    End Function

    ''' <summary>
    ''' Uses FabricaCliente rather than FabricaClienteDapper and passes no connection or
    ''' transaction, so this call is not tied to _conn or _trans.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix()
        FabricaCliente.CriaCliente().AcertaTbCidade_Selvinix()
    End Sub

    Public Function Incluir(cliente As Cliente) As Boolean
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Incluir(cliente)
    End Function

    Public Function Alterar(cliente As Cliente) As Boolean
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Alterar(cliente)
    End Function

    Public Function IncluirCidade(cidade As Cidade) As String
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).IncluirCidade(cidade)
    End Function

    ''' <summary>
    ''' Every optional argument is forwarded in the same order with its default untouched, for
    ''' example IdCliente 0 and an empty Nome, so how empty filters are treated depends only on the
    ''' object CriaCliente returns.
    ''' </summary>
    Public Function Pesquisa(Optional IdCliente As Long = 0, Optional Nome As String = "", Optional Cnpj As String = "", Optional CPF As String = "", Optional QualquerParte As Boolean = False, Optional Cidade As String = "", Optional Bairro As String = "", Optional Fantasia As String = "", Optional LcCabecalho As Boolean = False, Optional LcDadosCupom As Boolean = False) As List(Of Cliente)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Pesquisa(IdCliente, Nome, Cnpj, CPF, QualquerParte, Cidade, Bairro, Fantasia, LcCabecalho, LcDadosCupom)

    End Function
    Public Function Gravar(ByVal Cliente As Percistencia.Cliente) As Boolean
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Gravar(Cliente)
    End Function

    Public Function Excluir(ByVal Codigo As Long) As Boolean
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Excluir(Codigo)
    End Function
    Public Function Busca_Cidade(Codigo As Long, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "", Optional ByVal CodIbgeCidade As String = "") As List(Of Cidade)
        Return FabricaClienteDapper.CriaCliente(_conn, _trans).Busca_Cidade(Codigo, Estado, Cidade, CodIbgeCidade)
    End Function
#Region "IDisposable"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Only sets disposedValue, so a second call does nothing; the connection and transaction are
    ''' neither closed nor disposed, and the caller must still release them.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then

            Me.disposedValue = True
        End If
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
