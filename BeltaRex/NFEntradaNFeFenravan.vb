' Reads the supplier name and access key of incoming invoices with a given number through the
' AcessoDados layer. The constructor first writes non-blank project and system names into the
' shared UtilNFe globals, so the project name used by the query and later factory choices follow
' the last constructed instance. Errors are reported through the AdoCliente_Erro event instead of
' being thrown.
Imports System.Collections.Generic

Public Class NFEntradaNFeFenravan
    Implements INFEntradaNFE

    Private ClAcesso As AcessoDados.AcessoDadosST
    Public Event AdoCliente_Erro(ByVal Descricao As String)

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank arguments leave the globals unchanged, and the read-only fields then copy whatever the
    ''' globals hold.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Public Function Retorna_ChaveAcesso_NFEntrada(NumeroNF As Integer) As List(Of Percistencia.CabecalhoNFe) Implements INFEntradaNFE.Retorna_ChaveAcesso_NFEntrada
        Dim L As New List(Of Percistencia.CabecalhoNFe)
        Dim Leitor As IDataReader = Nothing
        Try
            Dim Sql As String = "select tblfornecedor.razaosocial,tblNotaFiscalEntrada.ChaveAcesso"
            Sql += " From tblNotaFiscalEntrada(nolock) inner join tblfornecedor(nolock) on tblfornecedor.codfornecedor=tblNotaFiscalEntrada.CodFornec"
            ' The number is embedded as a quoted literal: 123 gives NumNFe='123'.
            Sql += " where tblNotaFiscalEntrada.NumNFe='" & NumeroNF & "'"
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both branches, so Utilitarios.NomeProjeto is read even when the global
            ' is set.
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            Leitor = ClAcesso.ObtemDataRead(Sql, False)
            Dim Cabecalho As New Percistencia.CabecalhoNFe()
            While Leitor.Read()
                Cabecalho = New Percistencia.CabecalhoNFe()
                Cabecalho.RazaoSocial = Leitor("razaosocial").ToString
                Cabecalho.ChaveAcesso = Leitor("ChaveAcesso").ToString
                L.Add(Cabecalho)
            End While
            ' The reader and connection are closed only when ClAcesso reports no active
            ' transaction.
            If Not ClAcesso.TransacaoEstaAtiva Then
                Leitor.Close()
                ClAcesso.FechaConexao()
            End If
        Catch ex As Exception
            If Leitor IsNot Nothing AndAlso ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                Leitor.Close()
                ClAcesso.FechaConexao()
            End If
            ' The exception is not rethrown, so the caller gets the rows collected before the
            ' failure, or an empty list.
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return L
    End Function
End Class
