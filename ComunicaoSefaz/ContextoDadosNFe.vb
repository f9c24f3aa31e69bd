Imports System.Collections.Generic

Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Contexto de dados agrupados da NF-e
''' </summary>
Public Class ContextoDadosNFe

    ''' <summary>Dados da nota fiscal</summary>
    Public Property Nota As NotaFiscal

    ''' <summary>Itens/produtos da nota</summary>
    Public Property Itens As List(Of NotaFiscalDados)

    ''' <summary>Notas referenciadas</summary>
    Public Property NotasReferenciadas As List(Of NotaReferencia)

    ''' <summary>Dados do emitente</summary>
    Public Property Emitente As Emitente

    ''' <summary>Lista de emitentes</summary>
    Public Property Emitentes As List(Of Emitente)

    ''' <summary>Dados do cliente (destinatário)</summary>
    Public Property Cliente As Cliente

    ''' <summary>Lista de clientes</summary>
    Public Property Clientes As List(Of Cliente)

    ''' <summary>Lista de cidades </summary>
    Public Property Cidades As List(Of Cidade)

    ''' <summary>Dados da cidade do emitente</summary>
    Public Property CidadeEmitente As Cidade

    ''' <summary>Dados da cidade do cliente</summary>
    Public Property CidadeCliente As Cidade

    ''' <summary>Chave de acesso gerada</summary>
    Public Property ChaveAcesso As String

    ''' <summary>Código numérico</summary>
    Public Property CodigoNumericoChave As String

    ''' <summary>Dígito verificador</summary>
    Public Property DigitoVerificador As String

    ''' <summary>Nome do arquivo em processamento</summary>
    Public Property NomeArquivoEmProcesso As String

    ''' <summary>Caminho completo do arquivo</summary>
    Public Property CaminhoArquivoCompleto As String

    ''' <summary>Caminho local para salvamento do XML</summary>
    Public Property CaminhoLocal As String

    ''' <summary>Protocolo de cancelamento</summary>
    Public Property ProtocoloCancelamento As String

    ''' <summary>Data do cancelamento</summary>
    Public Property DataCancelamento As String

    ''' <summary>Lista de CFOPs</summary>
    Public Property CFOPs As List(Of IcmsProduto)

    ''' <summary>Dados complementares</summary>
    Public Property DadosComplementares As Object

    ''' <summary>Indica se é fornecedor</summary>
    Public Property EhFornecedor As Boolean

    ''' <summary>Indica se é espelho</summary>
    Public Property EhEspelho As Boolean

    ''' <summary>Valida se o contexto básico está preenchido</summary>
    Public Function EstaValido() As Boolean
        ' Valida campos obrigatórios mínimos
        If Nota Is Nothing Then
            ' Only Nota, a non-empty Itens, Emitente and Cliente are required. Lists, cities,
            ' key fields and paths are not checked.
            Return False
        End If

        ' An empty list fails the same way as Nothing, matching the empty-items check in
        ' CalculadorTotalizadores.Calcular.
        If Itens Is Nothing OrElse Itens.Count = 0 Then
            Return False
        End If

        If Emitente Is Nothing Then
            Return False
        End If

        If Cliente Is Nothing Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>Limpa todos os dados do contexto</summary>
    Public Sub Limpar()
        ' Reference fields become Nothing, so EstaValido returns False after clearing until
        ' the context is filled again.
        Nota = Nothing
        Itens = Nothing
        NotasReferenciadas = Nothing
        Emitente = Nothing
        Emitentes = Nothing
        Cliente = Nothing
        Clientes = Nothing

        Cidades = Nothing
        CidadeEmitente = Nothing
        CidadeCliente = Nothing

        ' Strings are reset to String.Empty, not Nothing. CaminhoLocal, EhFornecedor and
        ' EhEspelho are not reset and keep their values.
        ChaveAcesso = String.Empty
        CodigoNumericoChave = String.Empty
        DigitoVerificador = String.Empty
        NomeArquivoEmProcesso = String.Empty
        CaminhoArquivoCompleto = String.Empty
        ProtocoloCancelamento = String.Empty
        DataCancelamento = String.Empty

        CFOPs = Nothing
        DadosComplementares = Nothing
    End Sub

End Class
