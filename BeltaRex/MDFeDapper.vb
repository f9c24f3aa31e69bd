' Stores and reads MDF-e transport manifests in SQL Server through Dapper: one header row in
' tblMDFe and its linked invoices in tblMDFe_NFeReferencia. Salvar_MDFe is the write entry point.
' It chooses insert or update by Id and then replaces the linked invoice rows under the header Id
' it gets back. The Atualiza_ methods patch single columns or status groups after transmission,
' closing or cancelling, and the Pesquisar_ and Lista_ methods rebuild model objects from untyped
' rows. Only Salvar_MDFe reports failure through Erro; the other methods either swallow exceptions
' and return False or a possibly partial list, or pass them on.
Imports BeltaRex.Percistencia
Imports System.Collections.Generic
Imports Dapper
''' <summary>
''' Execute, Query and QuerySingleOrDefault are called unqualified, so they resolve to AdoBase
''' members and use the connection and any transaction the base was built with in the constructor.
''' </summary>
Public Class MDFeDapper
    Inherits AdoBase

    ''' <summary>
    ''' Holds the last failure from Salvar_MDFe as the full ex.ToString text, so it includes the
    ''' exception type and stack trace, not just the message.
    ''' </summary>
    Private _Erro As String
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' Runs against a connection and transaction supplied by the caller, so these statements share
    ''' that caller's transaction; the UtilNFe globals are not touched on this path.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
        Erro = ""
    End Sub
    ''' <summary>
    ''' Copies only non-blank arguments into UtilNFe.Gl_NomeProjeto and Gl_SistemaImplementado, so a
    ''' Nothing, empty or whitespace argument leaves the existing UtilNFe value as it was.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        MyBase.New(NomeProjeto, Sistema_Implementado)
        Erro = ""
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
    End Sub

#Region "Manipular MDFe"
    ''' <summary>
    ''' Id = 0 means a new manifest and anything else means update. On failure the exception text
    ''' goes to Erro and the return is 0. Erro is not cleared at the start, so text
    ''' from an earlier call can remain.
    ''' </summary>
    Public Function Salvar_MDFe(List As BeltaRex.Percistencia.NotaFiscal_MDFe) As Integer
        ' 0 doubles as the failure marker, which is why the catch resets it even when an Id was
        ' already obtained.
        Dim idCabecalho As Integer = 0
        Try
            If List.Id = 0 Then
                idCabecalho = Incluir_MDFE(List)
            Else
                idCabecalho = Alterar_MDFE(List)
            End If

            ' Linked invoices are written only under a positive header Id, because the reference
            ' rows key on it. The delete of old references lives inside
            ' Salvar_MDFe_NFe_Referenciado, so saving a manifest whose list is empty leaves any
            ' earlier reference rows in place.
            If idCabecalho > 0 Then
                ' A Nothing list throws here; the catch turns that into Erro text and a 0 return
                ' even though the header insert or update already ran.
                If List.Lista_NFe_Referenciadas.Count > 0 Then
                    Salvar_MDFe_NFe_Referenciado(idCabecalho, List.Lista_NFe_Referenciadas)
                End If

            End If
        Catch ex As Exception
            Erro = ex.ToString
            idCabecalho = 0
        End Try

        Return idCabecalho

    End Function

    ''' <summary>
    ''' Inserts a new header and returns the database-generated Id, or 0 when the batch yields no
    ''' value. Errors are rethrown to Salvar_MDFe, which turns them into Erro.
    ''' </summary>
    Private Function Incluir_MDFE(List As BeltaRex.Percistencia.NotaFiscal_MDFe) As Integer
        Dim retorno As Integer = 0
        Try
            With List

                ' Nulls in the nested objects are replaced by empty strings on the caller's own
                ' object, so the object the caller holds is changed. A Nothing
                ' Produto_Predominante, Informacao_Lotacao or Informacao_Pagamento makes these
                ' lines throw.
                .Produto_Predominante.xProd = If(.Produto_Predominante.xProd, "")
                .Produto_Predominante.tpCarga = If(.Produto_Predominante.tpCarga, "")
                .Produto_Predominante.NCM = If(.Produto_Predominante.NCM, "")
                .Produto_Predominante.cEAN = If(.Produto_Predominante.cEAN, "")

                .Informacao_Lotacao.Carrega_CEP = If(.Informacao_Lotacao.Carrega_CEP, "")
                .Informacao_Lotacao.Carrega_latitude = If(.Informacao_Lotacao.Carrega_latitude, "")
                .Informacao_Lotacao.Carrega_longitude = If(.Informacao_Lotacao.Carrega_longitude, "")
                .Informacao_Lotacao.Descarrega_CEP = If(.Informacao_Lotacao.Descarrega_CEP, "")
                .Informacao_Lotacao.Descarrega_latitude = If(.Informacao_Lotacao.Descarrega_latitude, "")
                .Informacao_Lotacao.Descarrega_longitude = If(.Informacao_Lotacao.Descarrega_longitude, "")

                .Informacao_Pagamento.xNome = If(.Informacao_Pagamento.xNome, "")
                .Informacao_Pagamento.CNPJ = If(.Informacao_Pagamento.CNPJ, "")

            End With


            ' The column list and the Values list are matched by position, so a column added to
            ' one must go in the other at the same place; the MDFe column receives the NumeroNF
            ' parameter.
            Dim str As String = "Insert into tblMDFe(MDFe,Modelo,Emissao,Hora,ChaveAcesso,Protocolo,Status,Transmitida,TipoTransporte,CidadeOrigem,UFOrigem,CidadeDestino,UFDestino,Placa_Veiculo,Renavam,Peso_Veiculo_Vazio,Capacidade_Maxima_Veiculo,Capacidade_Maxima_M3_Veiculo,UF_Veiculo,Tipo_Proprietario_Veiculo,Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo,RNTRC_propietario_Veiculo,Motorista_Veiculo,CPF_Motorista_Veiculo,Quant_NFe_Vinculado,ValorTotal,Peso_Carga,Unid_Medida_Carga,Retorno_Sefaz,ProdutoPredominante,TipoCarga,NCM,Barra,CEPCarrega,LatitudeCarrega,LongitudeCarrega,CEPDescarrega,LatitudeDescarrega,LongitudeDescarrega,indPag,vContrato)" &
                                                "Values(@NumeroNF,@Modelo,@Emissao,@Hora,@ChaveAcesso,@Protocolo,@Status,@Transmitida,@TipoTransporte,@CidadeOrigem,@UFOrigem,@CidadeDestino,@UFDestino,@Placa_Veiculo,@Renavam,@Peso_Veiculo_Vazio,@Capacidade_Maxima_Veiculo,@Capacidade_Maxima_M3_Veiculo,@UF_Veiculo,@Tipo_Proprietario_Veiculo,@Nome_Proprietario_Veiculo,@CNPJ_CPF_Propietario_Veiculo,@IE_Propietario_Veiculo,@RNTRC_propietario_Veiculo,@Motorista_Veiculo,@CPF_Motorista_Veiculo,@Quant_NFe_Vinculado,@ValorTotal,@Peso_Carga,@Unid_Medida_Carga,@Retorno_Sefaz,@ProdutoPredominante,@TipoCarga,@NCM,@Barra,@CEPCarrega,@LatitudeCarrega,@LongitudeCarrega,@CEPDescarrega,@LatitudeDescarrega,@LongitudeDescarrega,@indPag,@vContrato)"


            Dim Parametros = New DynamicParameters
            Parametros.Add("NumeroNF", List.NumeroNF)
            Parametros.Add("Modelo", List.Modelo)
            ' Emission is sent as a yyyy-MM-dd string, so any time part is dropped; a value
            ' carrying 14:30 keeps only its year, month and day.
            Parametros.Add("Emissao", Format(list.Emissao, "yyyy-MM-dd"))
            Parametros.Add("Hora", list.Hora)
            ' Mid(…, 1, 50) keeps at most the first 50 characters: a 60-character key is cut to
            ' 50, while a shorter one passes unchanged. Protocolo and Status are cut to 100 and
            ' 250 in the same way.
            Parametros.Add("ChaveAcesso", mid(List.ChaveAcesso, 1, 50))
            Parametros.Add("Protocolo", mid(List.Protocolo, 1, 100))
            Parametros.Add("Status", mid(list.Status, 1, 250))
            Parametros.Add("Transmitida", list.Transmitida)
            Parametros.Add("TipoTransporte", List.TipoTransporte)
            Parametros.Add("CidadeOrigem", List.CidadeOrigem)
            Parametros.Add("UFOrigem", List.UFOrigem)
            Parametros.Add("CidadeDestino", List.CidadeDestino)
            Parametros.Add("UFDestino", List.UFDestino)
            Parametros.Add("Placa_Veiculo", list.Placa_Veiculo)
            ' Trim drops surrounding spaces; a Nothing Renavam throws here because it is not
            ' defaulted above.
            Parametros.Add("Renavam", list.Renavam.Trim)
            Parametros.Add("Peso_Veiculo_Vazio", list.Peso_Veiculo_Vazio)
            Parametros.Add("Capacidade_Maxima_Veiculo", list.Capacidade_Maxima_Veiculo)
            Parametros.Add("Capacidade_Maxima_M3_Veiculo", list.Capacidade_Maxima_M3_Veiculo)
            Parametros.Add("UF_Veiculo", list.UF_Veiculo)
            Parametros.Add("Tipo_Proprietario_Veiculo", list.Tipo_Proprietario_Veiculo)
            Parametros.Add("Nome_Proprietario_Veiculo", list.Nome_Proprietario_Veiculo)
            Parametros.Add("CNPJ_CPF_Propietario_Veiculo", list.CNPJ_CPF_Propietario_Veiculo)
            Parametros.Add("IE_Propietario_Veiculo", list.IE_Propietario_Veiculo)
            Parametros.Add("RNTRC_propietario_Veiculo", list.RNTRC_propietario_Veiculo)
            Parametros.Add("Motorista_Veiculo", list.Motorista_Veiculo)
            Parametros.Add("CPF_Motorista_Veiculo", list.CPF_Motorista_Veiculo)
            Parametros.Add("Quant_NFe_Vinculado", list.Quant_NFe_Vinculado)
            Parametros.Add("ValorTotal", list.ValorTotal)
            Parametros.Add("Peso_Carga", list.Peso_Carga)
            Parametros.Add("Unid_Medida_Carga", list.Unid_Medida_Carga)
            Parametros.Add("Retorno_Sefaz", List.Retorno_Sefaz)

            Parametros.Add("ProdutoPredominante", List.Produto_Predominante.xProd)
            Parametros.Add("TipoCarga", List.Produto_Predominante.tpCarga)
            Parametros.Add("NCM", List.Produto_Predominante.NCM)
            Parametros.Add("Barra", List.Produto_Predominante.cEAN)

            Parametros.Add("CEPCarrega", List.Informacao_Lotacao.Carrega_CEP)
            Parametros.Add("LatitudeCarrega", List.Informacao_Lotacao.Carrega_latitude)
            Parametros.Add("LongitudeCarrega", List.Informacao_Lotacao.Carrega_longitude)
            Parametros.Add("CEPDescarrega", List.Informacao_Lotacao.Descarrega_CEP)
            Parametros.Add("LatitudeDescarrega", List.Informacao_Lotacao.Descarrega_latitude)
            Parametros.Add("LongitudeDescarrega", List.Informacao_Lotacao.Descarrega_longitude)

            ' indPag is not defaulted to an empty string on insert, unlike in Alterar_MDFE, so a
            ' Nothing value is passed on as is.
            Parametros.Add("indPag", List.Informacao_Pagamento.indPag)
            Parametros.Add("vContrato", List.Informacao_Pagamento.vContrato)

            ' The insert and the Id lookup run as one batch, so the Id returned is the one
            ' generated by this insert.
            retorno = QuerySingleOrDefault(Of Integer)(str & ";Select CAST(SCOPE_IDENTITY() AS INT)", Parametros)


        Catch ex As Exception
            Throw
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns the incoming Id. When the update throws, the exception is passed on to Salvar_MDFe,
    ''' which records it in Erro and does not rewrite the linked invoices. MDFe number, Transmitida and
    ''' Retorno_Sefaz are not changed here.
    ''' </summary>
    Private Function Alterar_MDFE(List As BeltaRex.Percistencia.NotaFiscal_MDFe) As Integer
        Try
            With List

                .Produto_Predominante.xProd = If(.Produto_Predominante.xProd, "")
                .Produto_Predominante.tpCarga = If(.Produto_Predominante.tpCarga, "")
                .Produto_Predominante.NCM = If(.Produto_Predominante.NCM, "")
                .Produto_Predominante.cEAN = If(.Produto_Predominante.cEAN, "")

                .Informacao_Lotacao.Carrega_CEP = If(.Informacao_Lotacao.Carrega_CEP, "")
                .Informacao_Lotacao.Carrega_latitude = If(.Informacao_Lotacao.Carrega_latitude, "")
                .Informacao_Lotacao.Carrega_longitude = If(.Informacao_Lotacao.Carrega_longitude, "")
                .Informacao_Lotacao.Descarrega_CEP = If(.Informacao_Lotacao.Descarrega_CEP, "")
                .Informacao_Lotacao.Descarrega_latitude = If(.Informacao_Lotacao.Descarrega_latitude, "")
                .Informacao_Lotacao.Descarrega_longitude = If(.Informacao_Lotacao.Descarrega_longitude, "")

                .Informacao_Pagamento.xNome = If(.Informacao_Pagamento.xNome, "")
                .Informacao_Pagamento.CNPJ = If(.Informacao_Pagamento.CNPJ, "")
                .Informacao_Pagamento.indPag = If(.Informacao_Pagamento.indPag, "")

            End With

            ' The update matches by Id only. If no row has that Id, nothing changes and the method
            ' still returns the incoming Id, so Salvar_MDFe goes on to write reference rows under
            ' it.
            Dim str As String = "Update tblMDFe set Modelo=@Modelo,Emissao=@Emissao,Hora=@Hora,ChaveAcesso=@ChaveAcesso,Protocolo=@Protocolo,Status=@Status,TipoTransporte=@TipoTransporte,CidadeOrigem=@CidadeOrigem,UFOrigem=@UFOrigem,CidadeDestino=@CidadeDestino,UFDestino=@UFDestino,Placa_Veiculo=@Placa_Veiculo,Renavam=@Renavam,Peso_Veiculo_Vazio=@Peso_Veiculo_Vazio,Capacidade_Maxima_Veiculo=@Capacidade_Maxima_Veiculo,Capacidade_Maxima_M3_Veiculo=@Capacidade_Maxima_M3_Veiculo,UF_Veiculo=@UF_Veiculo,Tipo_Proprietario_Veiculo=@Tipo_Proprietario_Veiculo,Nome_Proprietario_Veiculo=@Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo=@CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo=@IE_Propietario_Veiculo,RNTRC_propietario_Veiculo=@RNTRC_propietario_Veiculo,Motorista_Veiculo=@Motorista_Veiculo,CPF_Motorista_Veiculo=@CPF_Motorista_Veiculo,Quant_NFe_Vinculado=@Quant_NFe_Vinculado,ValorTotal=@ValorTotal,Peso_Carga=@Peso_Carga,Unid_Medida_Carga=@Unid_Medida_Carga,ProdutoPredominante=@ProdutoPredominante,TipoCarga=@TipoCarga,NCM=@NCM,Barra=@Barra,CEPCarrega=@CEPCarrega,LatitudeCarrega=@LatitudeCarrega,LongitudeCarrega=@LongitudeCarrega,CEPDescarrega=@CEPDescarrega,LatitudeDescarrega=@LatitudeDescarrega,LongitudeDescarrega=@LongitudeDescarrega,indPag=@indPag,vContrato=@vContrato where Id=@Id"

            Dim Parametros = New DynamicParameters

            Parametros.Add("Modelo", List.Modelo)
            Parametros.Add("Emissao", Format(list.Emissao, "yyyy-MM-dd"))
            Parametros.Add("Hora", list.Hora)
            Parametros.Add("ChaveAcesso", mid(List.ChaveAcesso, 1, 50))
            Parametros.Add("Protocolo", mid(List.Protocolo, 1, 100))
            Parametros.Add("Status", mid(list.Status, 1, 250))
            Parametros.Add("TipoTransporte", List.TipoTransporte)
            Parametros.Add("CidadeOrigem", List.CidadeOrigem)
            Parametros.Add("UFOrigem", List.UFOrigem)
            Parametros.Add("CidadeDestino", List.CidadeDestino)
            Parametros.Add("UFDestino", List.UFDestino)
            Parametros.Add("Placa_Veiculo", list.Placa_Veiculo)
            Parametros.Add("Renavam", list.Renavam.Trim)
            Parametros.Add("Peso_Veiculo_Vazio", list.Peso_Veiculo_Vazio)
            Parametros.Add("Capacidade_Maxima_Veiculo", list.Capacidade_Maxima_Veiculo)
            Parametros.Add("Capacidade_Maxima_M3_Veiculo", list.Capacidade_Maxima_M3_Veiculo)
            Parametros.Add("UF_Veiculo", list.UF_Veiculo)
            Parametros.Add("Tipo_Proprietario_Veiculo", list.Tipo_Proprietario_Veiculo)
            Parametros.Add("Nome_Proprietario_Veiculo", list.Nome_Proprietario_Veiculo)
            Parametros.Add("CNPJ_CPF_Propietario_Veiculo", list.CNPJ_CPF_Propietario_Veiculo)
            Parametros.Add("IE_Propietario_Veiculo", list.IE_Propietario_Veiculo)
            Parametros.Add("RNTRC_propietario_Veiculo", list.RNTRC_propietario_Veiculo)
            Parametros.Add("Motorista_Veiculo", list.Motorista_Veiculo)
            Parametros.Add("CPF_Motorista_Veiculo", list.CPF_Motorista_Veiculo)
            Parametros.Add("Quant_NFe_Vinculado", list.Quant_NFe_Vinculado)
            Parametros.Add("ValorTotal", list.ValorTotal)
            Parametros.Add("Peso_Carga", list.Peso_Carga)
            Parametros.Add("Unid_Medida_Carga", list.Unid_Medida_Carga)

            Parametros.Add("ProdutoPredominante", List.Produto_Predominante.xProd)
            Parametros.Add("TipoCarga", List.Produto_Predominante.tpCarga)
            Parametros.Add("NCM", List.Produto_Predominante.NCM)
            Parametros.Add("Barra", List.Produto_Predominante.cEAN)

            Parametros.Add("CEPCarrega", List.Informacao_Lotacao.Carrega_CEP)
            Parametros.Add("LatitudeCarrega", List.Informacao_Lotacao.Carrega_latitude)
            Parametros.Add("LongitudeCarrega", List.Informacao_Lotacao.Carrega_longitude)
            Parametros.Add("CEPDescarrega", List.Informacao_Lotacao.Descarrega_CEP)
            Parametros.Add("LatitudeDescarrega", List.Informacao_Lotacao.Descarrega_latitude)
            Parametros.Add("LongitudeDescarrega", List.Informacao_Lotacao.Descarrega_longitude)

            Parametros.Add("indPag", List.Informacao_Pagamento.indPag)
            Parametros.Add("vContrato", List.Informacao_Pagamento.vContrato)

            Parametros.Add("Id", list.Id)
            Execute(str, Parametros)

        Catch ex As Exception
            Throw
        End Try
        Return List.Id
    End Function

    ''' <summary>
    ''' Records the outcome of a transmission in one statement: key, protocol, status text, flag,
    ''' raw response, authorization time and QR code. Returns True only when Execute's result
    ''' converts to True. Any exception is swallowed and gives False, and Erro is not set.
    ''' </summary>
    Public Function Atualiza_Status_MDFe(Id As Integer, Status As String, Transmitido As Boolean, Chave_acesso As String, Protocolo As String, DataAutorizacao As String, RespostaSefaz As String, QRCode As String) As Boolean
        Dim Retorno As Boolean = False
        Try

            Dim str As String = "Update tblMDFe set ChaveAcesso=@ChaveAcesso,Protocolo=@Protocolo,Status=@Status,Transmitida=@Transmitida,Retorno_Sefaz=@RespostaSefaz,DataAutorizacao=@DataAutorizacao,QRCode=@QRCode where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("ChaveAcesso", Mid(Chave_acesso, 1, 50))
            Parametros.Add("Protocolo", Mid(Protocolo, 1, 100))
            Parametros.Add("Status", Mid(Status, 1, 250))
            Parametros.Add("Transmitida", Transmitido)
            Parametros.Add("RespostaSefaz", RespostaSefaz)
            ' DataAutorizacao and QRCode are passed as the caller's strings, with no truncation or
            ' date conversion, unlike the three cut fields above.
            Parametros.Add("DataAutorizacao", DataAutorizacao)
            Parametros.Add("QRCode", QRCode)

            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Patches only ChaveAcesso, cut to 50 characters, with the same True/False result and
    ''' swallowed exceptions as Atualiza_Status_MDFe.
    ''' </summary>
    Public Function Atualiza_ChaveAcesso_MDFe(Id As Integer, ChaveAcesso As String) As Boolean
        Dim Retorno As Boolean = False
        Try

            Dim str As String = "Update tblMDFe set ChaveAcesso=@ChaveAcesso where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("ChaveAcesso", Mid(ChaveAcesso, 1, 50))
            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Patches only Protocolo, cut to 100 characters; the status and transmission fields are left
    ''' as they are.
    ''' </summary>
    Public Function Atualiza_Protocolo_MDFe(Id As Integer, Protocolo As String) As Boolean
        Dim Retorno As Boolean = False
        Try

            Dim str As String = "Update tblMDFe set Protocolo=@Protocolo where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("Protocolo", Mid(Protocolo, 1, 100))
            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Writes the protocol into Protocolo_Encerramento without touching Status or the Encerrado
    ''' flag; Atualiza_Encerramento_MDFe sets all of those together.
    ''' </summary>
    Public Function Atualiza_Protocolo_Encerramento_MDFe(Id As Integer, Protocolo As String) As Boolean
        Dim Retorno As Boolean = False
        Try

            Dim str As String = "Update tblMDFe set Protocolo_Encerramento=@Protocolo where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("Protocolo", Mid(Protocolo, 1, 100))
            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Writes the protocol into Protocolo_Cancelamento without touching Status or the Cancelado
    ''' flag; Atualiza_Cancelamento_MDFe sets them together.
    ''' </summary>
    Public Function Atualiza_Protocolo_Cancelamento_MDFe(Id As Integer, Protocolo As String) As Boolean
        Dim Retorno As Boolean = False
        Try

            Dim str As String = "Update tblMDFe set Protocolo_Cancelamento=@Protocolo where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("Protocolo", Mid(Protocolo, 1, 100))
            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Replaces the whole reference set. All rows for the header are deleted first, then one insert
    ''' runs per list item, so repeated saves do not stack copies from earlier calls, while
    ''' duplicates inside the list are inserted as given. A failure mid-loop is rethrown after the
    ''' delete and any earlier inserts have run.
    ''' </summary>
    Private Function Salvar_MDFe_NFe_Referenciado(IdMDFE As Integer, Lista As List(Of BeltaRex.Percistencia.NFe)) As Boolean
        Dim Retorno As Boolean = False
        Try


            Execute("Delete from tblMDFe_NFeReferencia where IdMDFe=@IdMDFe", New With {.IdMDFe = IdMDFE})


            For Each row In Lista


                Dim str As String = "Insert into tblMDFe_NFeReferencia(IdMDFe,NFe,Emissao,ChaveAcesso,Cliente,Cidade,UF,Valor)" &
                                            "Values(@IdMDFe,@NFe,@Emissao,@ChaveAcesso,@Cliente,@Cidade,@UF,@Valor)"

                Dim Parametros = New DynamicParameters()
                Parametros.Add("IdMDFe", IdMDFE)
                ' The NFe column takes the invoice number, and Emissao is again sent as a
                ' yyyy-MM-dd string.
                Parametros.Add("NFe", row.NumeroNF)
                Parametros.Add("Emissao", Format(row.Emissao, "yyyy-MM-dd"))
                Parametros.Add("ChaveAcesso", row.ChaveAcesso)
                Parametros.Add("Cliente", row.NomeCliente)
                Parametros.Add("Cidade", row.Cidade)
                Parametros.Add("UF", row.UF)
                Parametros.Add("Valor", row.ValorTotal)

                Execute(str, Parametros)
            Next
            ' True is reached only after every insert has finished; Salvar_MDFe does not read this
            ' value.
            Retorno = True
        Catch ex As Exception
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns a light header list for searches. Filters are joined with 'and': NumeroNF &gt; 0
    ''' matches MDFe, and the date range applies only when both bounds are non-empty; with no filter
    ''' every row comes back. Exceptions are swallowed, so a failure returns whatever rows were read
    ''' before it, possibly none.
    ''' </summary>
    Public Function Pesquisar_Cabecalho_MDFe(NumeroNF As Integer, EmissaoI As String, EmissaoF As String) As List(Of BeltaRex.Percistencia.NotaFiscal_MDFe)
        Dim Lista As New List(Of NotaFiscal_MDFe)
        Try
            Dim Sql As String = "select Id,MDFe,Emissao,Status,ChaveAcesso,CidadeDestino,ValorTotal From tblMDFe"
            Dim where As String = ""

            Dim Parametros As New DynamicParameters

            ' where starts empty, so the first active filter adds ' where ' and any later one adds
            ' ' and '. For example, NumeroNF 12 plus both dates gives ' where MDFe=@NumeroNF and
            ' (Emissao between @EmissaoI and @EmissaoF)'.
            If NumeroNF > 0 Then
                If where.Length = 0 Then
                    where = " where "
                Else
                    where &= " and "
                End If
                where &= "MDFe=@NumeroNF"
                Parametros.Add("NumeroNF", NumeroNF)
            End If

            ' And, unlike AndAlso, evaluates both sides, so a Nothing in either bound throws.
            ' CDate parses with the current culture, so a non-date string also throws and ends the
            ' search with the list still empty.
            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                If where.Length = 0 Then
                    where = " where "
                Else
                    where &= " and "
                End If
                where &= "(Emissao between @EmissaoI and @EmissaoF)"
                Parametros.Add("EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                Parametros.Add("EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
            End If

            Sql &= where

            Dim Dados = Query(Of Object)(Sql, Parametros)

            ' Dapper's untyped rows can be read as IDictionary(Of String, Object) keyed by column
            ' name.
            For Each row As IDictionary(Of String, Object) In Dados

                Dim tabela = New NotaFiscal_MDFe
                tabela.Id = row("Id")
                ' MDFe passes through CInt before becoming the string NumeroNF, so a NULL in that
                ' column throws.
                tabela.NumeroNF = CStr(CInt(row("MDFe")))
                tabela.Emissao = row("Emissao")
                ' ToString turns a DBNull column into an empty string, so these text fields never
                ' come back as Nothing.
                tabela.Status = row("Status").ToString
                tabela.ChaveAcesso = row("ChaveAcesso").ToString
                tabela.ValorTotal = row("ValorTotal")
                tabela.CidadeDestino = row("CidadeDestino").ToString

                Lista.Add(tabela)
            Next

            ' Sorts descending by NumeroNF, which is a string here, so the order is textual: '9'
            ' comes first, then '100', then '10'.
            Lista.Sort(Function(P1, P2) P2.NumeroNF.CompareTo(P1.NumeroNF))
        Catch ex As Exception

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Loads every column of the matching headers into full objects, using the same filter rules as
    ''' Pesquisar_Cabecalho_MDFe plus Id &gt; 0. Unlike the header search, exceptions are rethrown,
    ''' and rows keep the order the query returns them in.
    ''' </summary>
    Public Function Pesquisar_MDFe_Completo(Id As Integer, NumeroNF As Integer, EmissaoI As String, EmissaoF As String) As List(Of BeltaRex.Percistencia.NotaFiscal_MDFe)
        Dim Lista As New List(Of NotaFiscal_MDFe)
        Try
            Dim Sql As String = "select * From tblMDFe "
            Dim where As String = ""

            Dim Parametros As New DynamicParameters

            If Id > 0 Then
                If where.Length = 0 Then
                    where = " where "
                Else
                    where &= " and "
                End If
                where &= "Id=@Id"
                Parametros.Add("Id", Id)
            End If

            If NumeroNF > 0 Then
                If where.Length = 0 Then
                    where = " where "
                Else
                    where &= " and "
                End If
                where &= "MDFe=@NumeroNF"
                Parametros.Add("NumeroNF", NumeroNF)
            End If

            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                If where.Length = 0 Then
                    where = " where "
                Else
                    where &= " and "
                End If
                where &= "(Emissao between @EmissaoI and @EmissaoF)"
                Parametros.Add("EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                Parametros.Add("EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
            End If

            Sql &= where

            Dim Dados = Query(Of Object)(Sql, Parametros)

            For Each row As IDictionary(Of String, Object) In Dados

                Dim tabela = New NotaFiscal_MDFe
                tabela.Id = row("Id")
                tabela.NumeroNF = CStr(CInt(row("MDFe")))
                tabela.Emissao = row("Emissao")
                tabela.Status = row("Status").ToString
                ' Serie is always set to '1' rather than read from the row.
                tabela.Serie = "1"
                tabela.ChaveAcesso = row("ChaveAcesso").ToString
                tabela.Modelo = row("Modelo").ToString
                tabela.Hora = row("Hora").ToString
                tabela.Protocolo = row("Protocolo").ToString
                ' Transmitida, Quant_NFe_Vinculado, ValorTotal and Peso_Carga are assigned
                ' straight from the row and rely on implicit conversion to the property types.
                tabela.Transmitida = row("Transmitida")
                tabela.TipoTransporte = row("TipoTransporte").ToString
                tabela.CidadeOrigem = row("CidadeOrigem").ToString
                tabela.UFOrigem = row("UFOrigem").ToString
                tabela.CidadeDestino = row("CidadeDestino").ToString
                tabela.UFDestino = row("UFDestino").ToString
                tabela.Placa_Veiculo = row("Placa_Veiculo").ToString
                tabela.Renavam = row("Renavam").ToString
                ' CDec and CInt throw on a NULL or empty column. The exception is passed on to
                ' the caller, so no partial list is returned.
                tabela.Peso_Veiculo_Vazio = CDec(row("Peso_Veiculo_Vazio"))
                tabela.Capacidade_Maxima_Veiculo = CDec(row("Capacidade_Maxima_Veiculo"))
                tabela.Capacidade_Maxima_M3_Veiculo = CDec(row("Capacidade_Maxima_M3_Veiculo"))
                tabela.UF_Veiculo = row("UF_Veiculo").ToString
                ' The owner type is read as text and parsed with CInt, so '1' becomes 1 and empty
                ' text throws.
                tabela.Tipo_Proprietario_Veiculo = CInt(row("Tipo_Proprietario_Veiculo").ToString)
                tabela.Nome_Proprietario_Veiculo = row("Nome_Proprietario_Veiculo").ToString
                tabela.CNPJ_CPF_Propietario_Veiculo = row("CNPJ_CPF_Propietario_Veiculo").ToString
                tabela.IE_Propietario_Veiculo = row("IE_Propietario_Veiculo").ToString
                tabela.RNTRC_propietario_Veiculo = row("RNTRC_propietario_Veiculo").ToString
                tabela.Motorista_Veiculo = row("Motorista_Veiculo").ToString
                tabela.CPF_Motorista_Veiculo = row("CPF_Motorista_Veiculo").ToString
                tabela.Quant_NFe_Vinculado = row("Quant_NFe_Vinculado")
                tabela.ValorTotal = row("ValorTotal")
                tabela.Peso_Carga = row("Peso_Carga")
                tabela.Unid_Medida_Carga = row("Unid_Medida_Carga").ToString
                tabela.Retorno_Sefaz = row("Retorno_Sefaz").ToString
                ' QRCode and DataAutorizacao, written by Atualiza_Status_MDFe, fill TextoCRCod and
                ' Data_Autorizacao.
                tabela.TextoCRCod = row("QRCode").ToString
                tabela.Data_Autorizacao = row("DataAutorizacao").ToString

                ' Linked invoices are not loaded here; the list starts empty and has to be filled
                ' with Pesquisar_MDFe_Referenciado. If the object is saved as returned,
                ' Salvar_MDFe skips the reference step because Count is 0.
                tabela.Lista_NFe_Referenciadas = New List(Of NFe)

                tabela.Produto_Predominante = New Produto_Predominate
                ' Since DBNull.ToString already returns an empty string, a NULL column comes back
                ' as '', which matches the defaults written on save.
                tabela.Produto_Predominante.xProd = If(row("ProdutoPredominante").ToString, "")
                tabela.Produto_Predominante.tpCarga = If(row("TipoCarga").ToString, "")
                tabela.Produto_Predominante.NCM = If(row("NCM").ToString, "")
                tabela.Produto_Predominante.cEAN = If(row("Barra").ToString, "")

                tabela.Informacao_Lotacao = New Informacao_Lotacao
                tabela.Informacao_Lotacao.Carrega_CEP = If(row("CEPCarrega").ToString, "")
                tabela.Informacao_Lotacao.Carrega_latitude = If(row("LatitudeCarrega").ToString, "")
                tabela.Informacao_Lotacao.Carrega_longitude = If(row("LongitudeCarrega").ToString, "")
                tabela.Informacao_Lotacao.Descarrega_CEP = If(row("CEPDescarrega").ToString, "")
                tabela.Informacao_Lotacao.Descarrega_latitude = If(row("LatitudeDescarrega").ToString, "")
                tabela.Informacao_Lotacao.Descarrega_longitude = If(row("LongitudeDescarrega").ToString, "")

                tabela.Informacao_Pagamento = New Informacao_Pagamento
                tabela.Informacao_Pagamento.indPag = If(row("indPag").ToString, "")
                ' vContrato goes through CDec, so a NULL there throws like the other numeric
                ' columns.
                tabela.Informacao_Pagamento.vContrato = CDec(row("vContrato"))


                Lista.Add(tabela)
            Next

        Catch ex As Exception
            Throw
        End Try
        Return Lista
    End Function

    ' Pesquisa dados de DFE
    Public Function Pesquisar_MDFe_Referenciado(IdMDFe As Integer) As List(Of BeltaRex.Percistencia.NFe)

        ' Reads the invoices linked to one header, sorted ascending by their own Id. Exceptions
        ' are swallowed, and the rows read so far are returned unsorted.
        Dim Lista As New List(Of BeltaRex.Percistencia.NFe)
        Try
            Dim Sql As String = "select * From tblMDFe_NFeReferencia where IdMDFE=@IdMDFe"
            Dim Dados = Query(Of Object)(Sql, New With {.IdMDFe = IdMDFe})

            For Each row As IDictionary(Of String, Object) In Dados

                Dim tabela = New NFe
                tabela.Id = row("Id")
                ' NumeroNF and Emissao are assigned straight from the row; Valor goes through
                ' CDec, so a NULL value throws and ends the loop.
                tabela.NumeroNF = row("NFe")
                tabela.Emissao = row("Emissao")
                tabela.ChaveAcesso = row("ChaveAcesso").ToString
                tabela.NomeCliente = row("Cliente").ToString
                tabela.Cidade = row("Cidade").ToString
                tabela.UF = row("UF").ToString
                tabela.ValorTotal = CDec(row("Valor"))

                Lista.Add(tabela)
            Next
            Lista.Sort(Function(P1, P2) P1.Id.CompareTo(P2.Id))
        Catch ex As Exception

        End Try
        Return Lista

    End Function

    ''' <summary>
    ''' Marks a manifest closed in one statement: closing protocol, a fixed status text, Encerrado=1
    ''' and the authorization time change together. It returns True or False, and swallows
    ''' exceptions, like the other Atualiza_ methods.
    ''' </summary>
    Public Function Atualiza_Encerramento_MDFe(Id As Integer, Protocolo As String, DataAutorizacao As String) As Boolean
        Dim Retorno As Boolean = False
        Try


            Dim str As String = "Update tblMDFe set Protocolo_Encerramento=@Protocolo,Status='Autorizado o uso do MDF-e - Encerrado',Encerrado=1,Autorizacao_Encerramento=@DataAutorizacao where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("Protocolo", Mid(Protocolo, 1, 100))
            Parametros.Add("DataAutorizacao", DataAutorizacao)
            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Marks a manifest cancelled in one statement: cancel protocol, a fixed status text,
    ''' Cancelado=1 and the authorization time change together. True and False results and swallowed
    ''' exceptions are as in the other Atualiza_ methods.
    ''' </summary>
    Public Function Atualiza_Cancelamento_MDFe(Id As Integer, Protocolo As String, DataAutorizacao As String) As Boolean
        Dim Retorno As Boolean = False
        Try


            Dim str As String = "Update tblMDFe set Protocolo_Cancelamento=@Protocolo,Status='Autorizado o uso do MDF-e - Cancelado',Cancelado=1,Autorizacao_Cancelamento=@DataAutorizacao where Id=@Id"

            Dim Parametros = New DynamicParameters
            Parametros.Add("Protocolo", Mid(Protocolo, 1, 100))
            Parametros.Add("DataAutorizacao", DataAutorizacao)
            Parametros.Add("Id", Id)

            If Execute(str, Parametros) Then
                Retorno = True
            End If


        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Builds the owner pick list with a blank entry first. An empty Nome compares lower than any
    ''' non-empty name, so the sort keeps the blank at index 0; names 'B' and 'A' end up as '', 'A',
    ''' 'B'. On an exception the list still holds the blank entry plus any rows already added.
    ''' </summary>
    Public Function Lista_Propritario() As List(Of ProprietarioMDFe)
        Dim List As New List(Of ProprietarioMDFe)
        Try

            Dim Tabela = New ProprietarioMDFe
            Tabela.Nome = ""
            Tabela.CPF = ""
            Tabela.IE = ""
            Tabela.RNTRC = ""
            List.Add(Tabela)


            ' Only rows whose owner type text starts with '1' and whose name is non-empty are
            ' read. The group by over all four columns returns each distinct combination once, so
            ' the same name with a different IE shows up twice.
            Dim Str As String = "Select Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo,RNTRC_propietario_Veiculo from tblMDFe where Tipo_Proprietario_Veiculo Like '1%' and len(Nome_Proprietario_Veiculo)>0 group by Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo,RNTRC_propietario_Veiculo"
            Dim Dados = Query(Of Object)(Str, Nothing)

            For Each Rows As IDictionary(Of String, Object) In Dados
                Tabela = New ProprietarioMDFe
                Tabela.Nome = Rows("Nome_Proprietario_Veiculo").ToString
                Tabela.CPF = Rows("CNPJ_CPF_Propietario_Veiculo").ToString
                Tabela.IE = Rows("IE_Propietario_Veiculo").ToString
                Tabela.RNTRC = Rows("RNTRC_propietario_Veiculo").ToString
                List.Add(Tabela)
            Next

            List.Sort(Function(P1, P2) P1.Nome.CompareTo(P2.Nome))

        Catch ex As Exception

        End Try
        Return List
    End Function

    ''' <summary>
    ''' Builds the driver pick list with the same pattern: a blank entry first, then distinct name
    ''' and CPF pairs, sorted by name so the blank stays on top.
    ''' </summary>
    Public Function Lista_Funcionario() As List(Of FuncionarioMDFe)
        Dim List As New List(Of FuncionarioMDFe)
        Try

            Dim Tabela = New FuncionarioMDFe
            Tabela.Nome = ""
            Tabela.CPF = ""
            List.Add(Tabela)

            ' Grouping by both columns means a driver saved with two different CPFs appears twice,
            ' once per pair; rows with an empty driver name are skipped.
            Dim Str As String = "Select Motorista_Veiculo,CPF_Motorista_Veiculo from tblMDFe where len(Motorista_Veiculo)>0 group by Motorista_Veiculo,CPF_Motorista_Veiculo"
            Dim Dados = Query(Of Object)(Str, Nothing)

            For Each Rows As IDictionary(Of String, Object) In Dados
                Tabela = New FuncionarioMDFe
                Tabela.Nome = Rows("Motorista_Veiculo").ToString
                Tabela.CPF = Rows("CPF_Motorista_Veiculo").ToString
                List.Add(Tabela)
            Next

            List.Sort(Function(P1, P2) P1.Nome.CompareTo(P2.Nome))
        Catch ex As Exception

        End Try
        Return List
    End Function
#End Region


End Class
