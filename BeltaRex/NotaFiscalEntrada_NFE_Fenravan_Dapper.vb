' Builds the Dapper-based incoming-invoice service and implements its access-key lookup. The
' factory passes an optional connection and transaction to NFEntradaNFeFenravanDapper, whose
' constructor hands them to AdoBase and copies the project name and system name from UtilNFe.
' Retorna_ChaveAcesso_NFEntrada runs its query through the inherited Query helper and maps each
' row into a CabecalhoNFe.
Imports Dapper

''' <summary>
''' Only "FENRAVAN", in any case, yields an instance. Every other value returns Nothing.
''' </summary>
Public Class FabricaNFEntradaNFeDapper
    Public Shared Function CriaNFEntradaNFe(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As INFEntradaNFE
        Dim nfe As INFEntradaNFE = Nothing
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "FENRAVAN"
                nfe = New NFEntradaNFeFenravanDapper(conn:=conn, transaction:=transaction)
        End Select
        Return nfe
    End Function
End Class

Public Class NFEntradaNFeFenravanDapper
    Inherits AdoBase
    Implements INFEntradaNFE

    ''' <summary>
    ''' Copied at construction, so later changes to the UtilNFe globals do not reach an existing
    ''' instance.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Public Event AdoCliente_Erro(Descricao As String)

    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    Function Retorna_ChaveAcesso_NFEntrada(NumeroNF As Integer) As List(Of Percistencia.CabecalhoNFe) Implements INFEntradaNFE.Retorna_ChaveAcesso_NFEntrada
        Dim lista As List(Of Percistencia.CabecalhoNFe) = New List(Of Percistencia.CabecalhoNFe)
        Try
            '----------------------------------------------------------------------------------------------------
            'Pesquisa a chave da nota eletronica
            '----------------------------------------------------------------------------------------------------
            Dim Sql As String = "select tblfornecedor.razaosocial, tblNotaFiscalEntrada.ChaveAcesso From tblNotaFiscalEntrada(nolock) inner join tblfornecedor(nolock) on tblfornecedor.codfornecedor=tblNotaFiscalEntrada.CodFornec where tblNotaFiscalEntrada.NumNFe=@NumeroNF"
            ' The invoice number is bound as a parameter. The (nolock) hints read both tables
            ' without waiting on shared locks, so rows not yet committed by other transactions can
            ' appear.
            Dim Param As Object = New With {.NumeroNF = NumeroNF}
            Dim linhas As IEnumerable(Of IDictionary(Of String, Object)) = Query(Of IDictionary(Of String, Object))(Sql, Param)
            If Not linhas Is Nothing Then
                ' Each matching row becomes one entry. An invoice number shared by several
                ' suppliers therefore yields several entries, each with that supplier's name and
                ' key.
                For Each linha As IDictionary(Of String, Object) In linhas
                    Dim nota As Percistencia.CabecalhoNFe = New Percistencia.CabecalhoNFe
                    nota.RazaoSocial = UtilNFe.GetValorString(linha, "razaosocial")
                    nota.ChaveAcesso = UtilNFe.GetValorString(linha, "ChaveAcesso")
                    lista.Add(nota)
                Next
            End If
        Catch ex As Exception
            ' Errors go to ControleErro and no message box is shown. The returned list then holds
            ' whatever was added before the failure, which may be nothing.
            Dim controle As CytanexControleErros.ControleErro = New CytanexControleErros.ControleErro
            controle.ErroOcorrido("BeltaRex", "NFEntradaNFeFenravanDapper", ex.Message, "", "Retorna_ChaveAcesso_NFEntrada")
        End Try
        Return lista
    End Function
End Class
