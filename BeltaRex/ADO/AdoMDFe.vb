' Stores and reads manifest records in tblMDFe and the invoices they reference in
' tblMDFe_NFeReferencia, building each statement as literal SQL text and running it through an
' AcessoDadosST object. Salvar_MDFe is the entry point for writes: it picks Incluir_MDFE or
' Alterar_MDFE by the record's Id, then replaces the reference rows through
' Salvar_MDFe_NFe_Referenciado. The Atualiza_ methods patch selected columns of an existing row by
' Id, and the Pesquisar_ and Lista_ methods map reader rows back into objects. Every data method
' reads the project and system names from the shared UtilNFe globals at call time, and the
' constructor may overwrite those globals, so building another instance with different names
' changes what existing instances use.
Imports AcessoDados
Imports BeltaRex.Percistencia

Namespace ADO
Public Class AdoMDFe
    ''' <summary>
    ''' Connection helper reassigned from AcessoDadosST.GetClasseConexao at the start of every data
    ''' method, so it holds whatever object the most recent call obtained.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    Dim Afetados As Integer = 0
#Region "Definição de ErroNFe do Sistema"
    ''' <summary>
    ''' Set only by Salvar_MDFe when a save throws; it keeps the text of the last failure, and a
    ''' later successful save does not reset it.
    ''' </summary>
    Property Erro As String = ""
#End Region
#Region "Variaveis de definição do Projeto e Sistema"
    ''' <summary>
    ''' Snapshot taken in the constructor; the data methods read UtilNFe.Gl_NomeProjeto directly
    ''' instead of this field.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
#End Region
    ''' <summary>
    ''' A non-blank argument overwrites the process-wide UtilNFe global; a Nothing, empty or
    ''' whitespace argument leaves the global as it was, and the read-only fields then copy whatever
    ''' the globals hold.
    ''' </summary>
    Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example
    ''' D'Agua becomes D''Agua.
    ''' </summary>
    Private Shared Function TextoSql(Valor As String) As String
        Return Replace(Valor, "'", "''")
    End Function
    ''' <summary>
    ''' Saves a manifest: Id 0 inserts a new row, any other Id updates that row. Returns the
    ''' manifest id, or 0 when the save failed, in which case Erro holds the exception text.
    ''' </summary>
    Public Function Salvar_MDFe(List As NotaFiscal_MDFe) As Integer
        Dim IdMDFe As Integer = 0
        Try
            ' Id 0 marks a record not yet stored; any other value is taken as the key of an
            ' existing tblMDFe row.
            If List.Id = 0 Then
                IdMDFe = Incluir_MDFE(List)
            Else
                IdMDFe = Alterar_MDFE(List)
            End If
            ' Reference rows are rewritten only when the save produced a positive id and the list
            ' has items, so an empty list leaves the existing reference rows of an updated
            ' manifest untouched. Lista_NFe_Referenciadas must not be Nothing here.
            If IdMDFe > 0 AndAlso List.Lista_NFe_Referenciadas.Count > 0 Then
                Salvar_MDFe_NFe_Referenciado(IdMDFe, List.Lista_NFe_Referenciadas)

            End If
        Catch ex As Exception
            ' Exceptions rethrown by Incluir_MDFE, Alterar_MDFE or Salvar_MDFe_NFe_Referenciado
            ' land here, so the caller sees 0 and reads the details from Erro.
            Erro = ex.ToString
            IdMDFe = 0
        End Try
        Return IdMDFe
    End Function
    Private Function Incluir_MDFE(List As NotaFiscal_MDFe) As Integer
        Dim Id As Integer = 0
        Try

            ' IIf evaluates both branches, so AcessoDados.Utilitarios.NomeProjeto and
            ' SistemaImplementado are read even when the UtilNFe globals are set.
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            ' Nothing string members are replaced by empty strings on the caller's own object, so
            ' after a save they hold "" rather than Nothing. Produto_Predominante,
            ' Informacao_Lotacao and Informacao_Pagamento themselves must be non-Nothing or these
            ' lines throw.
            List.Produto_Predominante.xProd = If(List.Produto_Predominante.xProd, "")
            List.Produto_Predominante.tpCarga = If(List.Produto_Predominante.tpCarga, "")
            List.Produto_Predominante.NCM = If(List.Produto_Predominante.NCM, "")
            List.Produto_Predominante.cEAN = If(List.Produto_Predominante.cEAN, "")
            List.Informacao_Lotacao.Carrega_CEP = If(List.Informacao_Lotacao.Carrega_CEP, "")
            List.Informacao_Lotacao.Carrega_latitude = If(List.Informacao_Lotacao.Carrega_latitude, "")
            List.Informacao_Lotacao.Carrega_longitude = If(List.Informacao_Lotacao.Carrega_longitude, "")
            List.Informacao_Lotacao.Descarrega_CEP = If(List.Informacao_Lotacao.Descarrega_CEP, "")
            List.Informacao_Lotacao.Descarrega_latitude = If(List.Informacao_Lotacao.Descarrega_latitude, "")
            List.Informacao_Lotacao.Descarrega_longitude = If(List.Informacao_Lotacao.Descarrega_longitude, "")


            List.Informacao_Pagamento.xNome = If(List.Informacao_Pagamento.xNome, "")
            List.Informacao_Pagamento.CNPJ = If(List.Informacao_Pagamento.CNPJ, "")

            ' The column list and the values appended below are matched purely by position, so a
            ' column added or moved here needs the same change in the values sequence.
            sql = "Insert into tblMDFe(MDFe,Modelo,Emissao,Hora,ChaveAcesso,Protocolo,Status,Transmitida,TipoTransporte,CidadeOrigem,UFOrigem,"
            sql &= "CidadeDestino,UFDestino,Placa_Veiculo,Renavam,Peso_Veiculo_Vazio,Capacidade_Maxima_Veiculo,Capacidade_Maxima_M3_Veiculo,UF_Veiculo,"
            sql &= "Tipo_Proprietario_Veiculo,Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo,RNTRC_propietario_Veiculo,"
            sql &= "Motorista_Veiculo,CPF_Motorista_Veiculo,Quant_NFe_Vinculado,ValorTotal,Peso_Carga,Unid_Medida_Carga,"
            sql &= "Retorno_Sefaz,ProdutoPredominante,TipoCarga,NCM,Barra,"
            sql &= "CEPCarrega,LatitudeCarrega,LongitudeCarrega,CEPDescarrega,LatitudeDescarrega,LongitudeDescarrega,"
            sql &= "indPag,vContrato"
            sql &= ")Values("
            ' Numeric values are written unquoted; text values are wrapped in single quotes after
            ' passing through TextoSql.
            sql &= List.NumeroNF & ","
            sql &= "'" & TextoSql(List.Modelo) & "',"
            ' The emission date is written as yyyy-MM-dd text, independent of the current
            ' culture's date order.
            sql &= "'" & Format(List.Emissao, "yyyy-MM-dd") & "',"
            sql &= "'" & TextoSql(List.Hora) & "',"
            ' The access key, protocol and status are cut to at most 50, 100 and 250 characters
            ' before quoting; Alterar_MDFE and the Atualiza_ methods apply the same limits.
            sql &= "'" & TextoSql(Mid(List.ChaveAcesso, 1, 50)) & "',"
            sql &= "'" & TextoSql(Mid(List.Protocolo, 1, 100)) & "',"
            sql &= "'" & TextoSql(Mid(List.Status, 1, 250)) & "',"
            ' The value is concatenated as is, with no quotes, so its string form goes straight
            ' into the statement.
            sql &= List.Transmitida & ","
            sql &= "'" & TextoSql(List.TipoTransporte) & "',"
            sql &= "'" & TextoSql(List.CidadeOrigem) & "',"
            sql &= "'" & TextoSql(List.UFOrigem) & "',"
            sql &= "'" & TextoSql(List.CidadeDestino) & "',"
            sql &= "'" & TextoSql(List.UFDestino) & "',"
            sql &= "'" & TextoSql(List.Placa_Veiculo) & "',"
            ' Renavam must not be Nothing, since Trim is called on it directly.
            sql &= "'" & TextoSql(List.Renavam.Trim()) & "',"
            ' Decimal.ToString follows the current culture, so in a culture with a comma decimal
            ' separator 1234,56 becomes 1234.56 here, which SQL reads as a number.
            sql &= List.Peso_Veiculo_Vazio.ToString().Replace(",", ".") & ","
            sql &= List.Capacidade_Maxima_Veiculo.ToString().Replace(",", ".") & ","
            sql &= List.Capacidade_Maxima_M3_Veiculo.ToString().Replace(",", ".") & ","
            sql &= "'" & TextoSql(List.UF_Veiculo) & "',"
            ' This value is quoted without going through TextoSql.
            sql &= "'" & List.Tipo_Proprietario_Veiculo & "',"
            sql &= "'" & TextoSql(List.Nome_Proprietario_Veiculo) & "',"
            sql &= "'" & TextoSql(List.CNPJ_CPF_Propietario_Veiculo) & "',"
            sql &= "'" & TextoSql(List.IE_Propietario_Veiculo) & "',"
            sql &= "'" & TextoSql(List.RNTRC_propietario_Veiculo) & "',"
            sql &= "'" & TextoSql(List.Motorista_Veiculo) & "',"
            sql &= "'" & TextoSql(List.CPF_Motorista_Veiculo) & "',"
            sql &= List.Quant_NFe_Vinculado & ","
            sql &= List.ValorTotal.ToString().Replace(",", ".") & ","
            sql &= List.Peso_Carga.ToString().Replace(",", ".") & ","
            sql &= "'" & TextoSql(List.Unid_Medida_Carga) & "',"
            sql &= "'" & TextoSql(List.Retorno_Sefaz) & "',"
            sql &= "'" & TextoSql(List.Produto_Predominante.xProd) & "',"
            sql &= "'" & TextoSql(List.Produto_Predominante.tpCarga) & "',"
            sql &= "'" & TextoSql(List.Produto_Predominante.NCM) & "',"
            sql &= "'" & TextoSql(List.Produto_Predominante.cEAN) & "',"

            sql &= "'" & TextoSql(List.Informacao_Lotacao.Carrega_CEP) & "',"
            sql &= "'" & TextoSql(List.Informacao_Lotacao.Carrega_latitude) & "',"
            sql &= "'" & TextoSql(List.Informacao_Lotacao.Carrega_longitude) & "',"
            sql &= "'" & TextoSql(List.Informacao_Lotacao.Descarrega_CEP) & "',"
            sql &= "'" & TextoSql(List.Informacao_Lotacao.Descarrega_latitude) & "',"
            sql &= "'" & TextoSql(List.Informacao_Lotacao.Descarrega_longitude) & "',"

            sql &= "'" & TextoSql(List.Informacao_Pagamento.indPag) & "',"
            ' The closing parenthesis of the values list is appended after the last value.
            sql &= List.Informacao_Pagamento.vContrato.ToString().Replace(",", ".") & ")"

            ' True and Id are handed to ExecutaSql together; when the result is positive and Id
            ' still holds 0 afterwards, the new key is looked up by the query below.
            If ClAcesso.ExecutaSql(sql, True, Id, False) > 0 Then
                If Id = 0 Then
                    'Localiza Id já que é autonumeração '
                    sql = "Select TOP 1 id from  tblMDFe ORDER BY ID DESC"
                    Using Result As DataSet = ClAcesso.ObtemDataset(sql, "")
                        If Result.Tables(0).Rows.Count > 0 Then
                            Id = CInt(Result.Tables(0).Rows(0).Item("id"))
                        End If
                    End Using
                End If
            End If

        Catch ex As Exception
            ' A message box is shown before the exception is passed on, so a failed insert both
            ' alerts the user and makes Salvar_MDFe return 0.
            MsgBox(String.Format("Erro gerando incluindo o MDFe {0}{1}{2}Acerte os erros encontrados e salve novamente", vbNewLine, ex.ToString, vbNewLine))
            Throw
        End Try
        Return Id
    End Function
    ''' <summary>
    ''' Rewrites the stored columns of an existing row from the object and returns the incoming Id.
    ''' </summary>
    Private Function Alterar_MDFE(List As NotaFiscal_MDFe) As Integer
        Dim sql As String
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            ' Same defaulting as in Incluir_MDFE, with the same requirement that the three nested
            ' objects are non-Nothing.
            List.Produto_Predominante.xProd = If(List.Produto_Predominante.xProd, "")
            List.Produto_Predominante.tpCarga = If(List.Produto_Predominante.tpCarga, "")
            List.Produto_Predominante.NCM = If(List.Produto_Predominante.NCM, "")
            List.Produto_Predominante.cEAN = If(List.Produto_Predominante.cEAN, "")

            List.Informacao_Lotacao.Carrega_CEP = If(List.Informacao_Lotacao.Carrega_CEP, "")
            List.Informacao_Lotacao.Carrega_latitude = If(List.Informacao_Lotacao.Carrega_latitude, "")
            List.Informacao_Lotacao.Carrega_longitude = If(List.Informacao_Lotacao.Carrega_longitude, "")
            List.Informacao_Lotacao.Descarrega_CEP = If(List.Informacao_Lotacao.Descarrega_CEP, "")
            List.Informacao_Lotacao.Descarrega_latitude = If(List.Informacao_Lotacao.Descarrega_latitude, "")
            List.Informacao_Lotacao.Descarrega_longitude = If(List.Informacao_Lotacao.Descarrega_longitude, "")

            List.Informacao_Pagamento.xNome = If(List.Informacao_Pagamento.xNome, "")
            List.Informacao_Pagamento.CNPJ = If(List.Informacao_Pagamento.CNPJ, "")
            ' Unlike Incluir_MDFE, indPag is also defaulted to an empty string here.
            List.Informacao_Pagamento.indPag = If(List.Informacao_Pagamento.indPag, "")

            sql = ""

            ' The update leaves the MDFe number, Transmitida, Retorno_Sefaz, DataAutorizacao and
            ' QRCode unchanged; the last four are written through Atualiza_Status_MDFe.
            sql = "Update tblMDFe set "

            sql &= "Modelo='" & TextoSql(List.Modelo) & "',"
            sql &= "Emissao='" & Format(List.Emissao, "yyyy-MM-dd") & "',"
            sql &= "Hora='" & TextoSql(List.Hora) & "',"
            sql &= "ChaveAcesso='" & TextoSql(Mid(List.ChaveAcesso, 1, 50)) & "',"
            sql &= "Protocolo='" & TextoSql(Mid(List.Protocolo, 1, 100)) & "',"
            sql &= "Status='" & TextoSql(Mid(List.Status, 1, 250)) & "',"

            sql &= "TipoTransporte='" & TextoSql(List.TipoTransporte) & "',"
            sql &= "CidadeOrigem='" & TextoSql(List.CidadeOrigem) & "',"
            sql &= "UFOrigem='" & TextoSql(List.UFOrigem) & "',"
            sql &= "CidadeDestino='" & TextoSql(List.CidadeDestino) & "',"
            sql &= "UFDestino='" & TextoSql(List.UFDestino) & "',"
            sql &= "Placa_Veiculo='" & TextoSql(List.Placa_Veiculo) & "',"
            sql &= "Renavam='" & TextoSql(List.Renavam.Trim()) & "',"
            sql &= "Peso_Veiculo_Vazio=" & List.Peso_Veiculo_Vazio.ToString().Replace(",", ".") & ","
            sql &= "Capacidade_Maxima_Veiculo=" & List.Capacidade_Maxima_Veiculo.ToString().Replace(",", ".") & ","
            sql &= "Capacidade_Maxima_M3_Veiculo=" & List.Capacidade_Maxima_M3_Veiculo.ToString().Replace(",", ".") & ","
            sql &= "UF_Veiculo='" & TextoSql(List.UF_Veiculo) & "',"
            sql &= "Tipo_Proprietario_Veiculo='" & List.Tipo_Proprietario_Veiculo & "',"
            sql &= "Nome_Proprietario_Veiculo='" & TextoSql(List.Nome_Proprietario_Veiculo) & "',"
            sql &= "CNPJ_CPF_Propietario_Veiculo='" & TextoSql(List.CNPJ_CPF_Propietario_Veiculo) & "',"
            sql &= "IE_Propietario_Veiculo='" & TextoSql(List.IE_Propietario_Veiculo) & "',"
            sql &= "RNTRC_propietario_Veiculo='" & TextoSql(List.RNTRC_propietario_Veiculo) & "',"
            sql &= "Motorista_Veiculo='" & TextoSql(List.Motorista_Veiculo) & "',"
            sql &= "CPF_Motorista_Veiculo='" & TextoSql(List.CPF_Motorista_Veiculo) & "',"
            sql &= "Quant_NFe_Vinculado=" & List.Quant_NFe_Vinculado & ","
            sql &= "ValorTotal=" & List.ValorTotal.ToString().Replace(",", ".") & ","
            sql &= "Peso_Carga=" & List.Peso_Carga.ToString().Replace(",", ".") & ","
            sql &= "Unid_Medida_Carga='" & TextoSql(List.Unid_Medida_Carga) & "',"

            sql &= "ProdutoPredominante='" & TextoSql(List.Produto_Predominante.xProd) & "',"
            sql &= "TipoCarga='" & TextoSql(List.Produto_Predominante.tpCarga) & "',"
            sql &= "NCM='" & TextoSql(List.Produto_Predominante.NCM) & "',"
            sql &= "Barra='" & TextoSql(List.Produto_Predominante.cEAN) & "',"

            sql &= "CEPCarrega='" & TextoSql(List.Informacao_Lotacao.Carrega_CEP) & "',"
            sql &= "LatitudeCarrega='" & TextoSql(List.Informacao_Lotacao.Carrega_latitude) & "',"
            sql &= "LongitudeCarrega='" & TextoSql(List.Informacao_Lotacao.Carrega_longitude) & "',"
            sql &= "CEPDescarrega='" & TextoSql(List.Informacao_Lotacao.Descarrega_CEP) & "',"
            sql &= "LatitudeDescarrega='" & TextoSql(List.Informacao_Lotacao.Descarrega_latitude) & "',"
            sql &= "LongitudeDescarrega='" & TextoSql(List.Informacao_Lotacao.Descarrega_longitude) & "',"

            sql &= "indPag='" & TextoSql(List.Informacao_Pagamento.indPag) & "',"
            sql &= "vContrato=" & List.Informacao_Pagamento.vContrato.ToString().Replace(",", ".")

            ' Only the row whose Id equals the object's Id is changed.
            sql &= " where Id=" & List.Id

            ' The result is ignored, so when no row has this Id nothing is updated and Salvar_MDFe
            ' still receives the Id and rewrites the reference rows.
            ClAcesso.ExecutaSql(sql, False, 0, False)

        Catch ex As Exception
            Throw
        End Try
        ' Returns the incoming Id. When the update throws, the exception is passed on to
        ' Salvar_MDFe.
        Return List.Id
    End Function
    ''' <summary>
    ''' Records the outcome of a transmission on an existing row. Any exception leaves the result
    ''' False, and the caller gets no exception.
    ''' </summary>
    Public Function Atualiza_Status_MDFe(Id As Integer, Status As String, Transmitido As Boolean,
                                         Chave_acesso As String, Protocolo As String, DataAutorizacao As String,
                                         RespostaSefaz As String, QRCode As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "ChaveAcesso='" & TextoSql(Mid(Chave_acesso, 1, 50)) & "',"
            sql &= "Protocolo='" & TextoSql(Mid(Protocolo, 1, 100)) & "',"
            sql &= "Status='" & TextoSql(Mid(Status, 1, 250)) & "',"
            ' The Boolean parameter is concatenated unquoted as its string form.
            sql &= "Transmitida=" & Transmitido & ","

            sql &= "Retorno_Sefaz='" & TextoSql(RespostaSefaz) & "',"
            ' DataAutorizacao and QRCode are stored as the text given; Pesquisar_MDFe_Completo
            ' reads them back into Data_Autorizacao and TextoCRCod.
            sql &= "DataAutorizacao='" & TextoSql(DataAutorizacao) & "',"
            sql &= "QRCode='" & TextoSql(QRCode) & "'"

            sql &= " where Id=" & Id
            ' The value ExecutaSql returns is converted to Boolean, so any nonzero result sets
            ' Retorno to True and zero leaves it False.
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Rewrites only the access key of one row; it returns False when the statement yields zero or
    ''' throws.
    ''' </summary>
    Public Function Atualiza_ChaveAcesso_MDFe(Id As Integer, ChaveAcesso As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "ChaveAcesso='" & TextoSql(Mid(ChaveAcesso, 1, 50)) & "'"
            sql &= " where Id=" & Id
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Rewrites only the Protocolo column of one row, truncated to 100 characters.
    ''' </summary>
    Public Function Atualiza_Protocolo_MDFe(Id As Integer, Protocolo As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "Protocolo='" & TextoSql(Mid(Protocolo, 1, 100)) & "'"
            sql &= " where Id=" & Id
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes only Protocolo_Encerramento, without touching Status or the Encerrado flag;
    ''' Atualiza_Encerramento_MDFe sets all three.
    ''' </summary>
    Public Function Atualiza_Protocolo_Encerramento_MDFe(Id As Integer, Protocolo As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "Protocolo_Encerramento='" & TextoSql(Mid(Protocolo, 1, 100)) & "'"
            sql &= " where Id=" & Id
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes only Protocolo_Cancelamento, leaving Status and Cancelado as they are;
    ''' Atualiza_Cancelamento_MDFe sets those as well.
    ''' </summary>
    Public Function Atualiza_Protocolo_Cancelamento_MDFe(Id As Integer, Protocolo As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "Protocolo_Cancelamento='" & TextoSql(Mid(Protocolo, 1, 100)) & "'"
            sql &= " where Id=" & Id
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns True once every insert has been issued, whatever each one affected. An exception
    ''' is passed on to Salvar_MDFe, which stores it in Erro and returns 0.
    ''' </summary>
    Private Function Salvar_MDFe_NFe_Referenciado(IdMDFE As Integer, Lista As List(Of NFe)) As Boolean
        Dim Retorno As Boolean = False
        Try

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
            Dim sql As String = ""
            ' Existing reference rows for this manifest are deleted first, so a re-save replaces
            ' the set instead of adding duplicates.
            sql = "Delete from tblMDFe_NFeReferencia where IdMDFe=" & IdMDFE
            ClAcesso.ExecutaSql(sql, False, 0, False)

            ' One insert is issued per invoice, in list order, and the value each ExecutaSql call
            ' returns is not checked.
            For i = 0 To Lista.Count - 1
                Dim Item As NFe = Lista(i)
                sql = "Insert into tblMDFe_NFeReferencia(IdMDFe,NFe,Emissao,ChaveAcesso,Cliente,Cidade,UF,Valor"
                sql &= ")Values("
                sql &= IdMDFE & ","
                ' The invoice number and value are written unquoted; the value gets the same
                ' comma-to-point replacement as the manifest amounts.
                sql &= Item.NumeroNF & ","
                sql &= "'" & Format(Item.Emissao, "yyyy-MM-dd") & "',"
                sql &= "'" & TextoSql(Item.ChaveAcesso) & "',"
                sql &= "'" & TextoSql(Item.NomeCliente) & "',"
                sql &= "'" & TextoSql(Item.Cidade) & "',"
                sql &= "'" & TextoSql(Item.UF) & "',"
                sql &= Item.ValorTotal.ToString().Replace(",", ".") & ")"
                ClAcesso.ExecutaSql(sql, False, 0, False)

            Next
            Retorno = True
        Catch ex As Exception
            Throw
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns a light list of manifests with only the columns a listing needs. Any exception is
    ''' caught and the list built so far is returned, which may be empty.
    ''' </summary>
    Public Function Pesquisar_Cabecalho_MDFe(NumeroNF As Integer, EmissaoI As String, EmissaoF As String) As List(Of NotaFiscal_MDFe)
        Dim Lista As New List(Of NotaFiscal_MDFe)
        Try
            Dim Sql As String = ""
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
            Dim StringAcesso As String = ClAcesso.StringAcesso
            Dim SqlCondicao As String = ""
            Dim SqlFrom As String = ""

            SqlFrom = "select Id,MDFe,Emissao,Status,ChaveAcesso,CidadeDestino,ValorTotal"
            SqlFrom &= " From tblMDFe"

            ' Zero or a negative number means no filter on the manifest number; with every filter
            ' empty, all rows are returned.
            If NumeroNF > 0 Then
                If SqlCondicao.Length = 0 Then
                    SqlCondicao = " where "
                Else
                    SqlCondicao &= " and "
                End If
                SqlCondicao &= "MDFe=" & NumeroNF
            End If
            ' The date range applies only when both bounds are non-empty, so a single bound is
            ' ignored. Both strings must be non-Nothing, since Length is read on each.
            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                If SqlCondicao.Length = 0 Then
                    SqlCondicao = " where "
                Else
                    SqlCondicao &= " and "
                End If
                ' A connection string containing OLEDB gets #-delimited date literals; any other
                ' connection gets quoted text.
                If StringAcesso.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    ' CDate parses each bound with the current culture, and the escaped slashes
                    ' keep a literal "/" in the output, so a value read as day 5 of month 3 is
                    ' written as 03/05 followed by the year.
                    SqlCondicao &= "(Emissao between #" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "#" & " and #" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "#)"
                Else
                    SqlCondicao &= "(Emissao between '" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "'" & " and '" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "')"
                End If
            End If


            Sql &= SqlFrom & SqlCondicao
            ' The Using block disposes the reader even when a conversion below throws; the rows
            ' added before the failure stay in the list that is returned.
            Using Reader As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            Dim Item As New NotaFiscal_MDFe()
            While Reader.Read()
                Item = New NotaFiscal_MDFe

                Item.Id = CInt(Reader("Id"))
                Item.NumeroNF = CInt(Reader("MDFe"))
                Item.Emissao = CDate(Reader("Emissao"))
                Item.Status = Reader("Status").ToString

                Item.ChaveAcesso = Reader("ChaveAcesso").ToString
                Item.ValorTotal = CDec(Reader("ValorTotal"))
                Item.CidadeDestino = Reader("CidadeDestino").ToString

                Lista.Add(Item)

            End While
            Reader.Close()
            End Using
            ' The results are sorted by manifest number in descending order, so the highest number
            ' comes first.
            Lista.Sort(Function(P1, P2) (P2.NumeroNF.CompareTo(P1.NumeroNF)))
        Catch ex As Exception

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Returns manifests with every stored column mapped. Id, NumeroNF and the date range combine
    ''' with AND, and each one is skipped when it is zero or blank.
    ''' </summary>
    Public Function Pesquisar_MDFe_Completo(Id As Integer, NumeroNF As Integer, EmissaoI As String, EmissaoF As String) As List(Of NotaFiscal_MDFe)
        Dim Lista As New List(Of NotaFiscal_MDFe)
        Try
            Dim Sql As String = ""
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
            Dim StringAcesso As String = ClAcesso.StringAcesso
            Dim SqlCondicao As String = ""
            Dim SqlFrom As String = ""

            SqlFrom = "select * From tblMDFe "


            If Id > 0 Then
                If SqlCondicao.Length = 0 Then
                    SqlCondicao = " where "
                Else
                    SqlCondicao &= " and "
                End If
                SqlCondicao &= "Id=" & Id
            End If
            If NumeroNF > 0 Then
                If SqlCondicao.Length = 0 Then
                    SqlCondicao = " where "
                Else
                    SqlCondicao &= " and "
                End If
                SqlCondicao &= "MDFe=" & NumeroNF
            End If
            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                If SqlCondicao.Length = 0 Then
                    SqlCondicao = " where "
                Else
                    SqlCondicao &= " and "
                End If
                If StringAcesso.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    SqlCondicao &= "(Emissao between #" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "#" & " and #" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "#)"
                Else
                    SqlCondicao &= "(Emissao between '" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "'" & " and '" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "')"
                End If
            End If
            Sql &= SqlFrom & SqlCondicao
            Using Reader As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            Dim Item As New NotaFiscal_MDFe()
            While Reader.Read()
                Item = New NotaFiscal_MDFe

                Item.Id = CInt(Reader("Id"))
                Item.NumeroNF = CInt(Reader("MDFe"))
                Item.Emissao = CDate(Reader("Emissao"))
                Item.Status = Reader("Status").ToString
                ' Serie is not read from the table; every record is given "1".
                Item.Serie = "1"

                Item.ChaveAcesso = Reader("ChaveAcesso").ToString
                Item.Modelo = Reader("Modelo").ToString
                Item.Hora = Reader("Hora").ToString
                Item.Protocolo = Reader("Protocolo").ToString
                Item.Transmitida = CBool(Reader("Transmitida"))
                Item.TipoTransporte = Reader("TipoTransporte").ToString

                Item.CidadeOrigem = Reader("CidadeOrigem").ToString
                Item.UFOrigem = Reader("UFOrigem").ToString
                Item.CidadeDestino = Reader("CidadeDestino").ToString
                Item.UFDestino = Reader("UFDestino").ToString

                Item.Placa_Veiculo = Reader("Placa_Veiculo").ToString
                Item.Renavam = Reader("Renavam").ToString
                Item.Peso_Veiculo_Vazio = CDec(Reader("Peso_Veiculo_Vazio"))
                Item.Capacidade_Maxima_Veiculo = CDec(Reader("Capacidade_Maxima_Veiculo"))
                Item.Capacidade_Maxima_M3_Veiculo = CDec(Reader("Capacidade_Maxima_M3_Veiculo"))
                Item.UF_Veiculo = Reader("UF_Veiculo").ToString

                ' The owner type column is read as text and converted with CInt, so a non-numeric
                ' value throws and stops the search.
                Item.Tipo_Proprietario_Veiculo = CInt(Reader("Tipo_Proprietario_Veiculo").ToString)
                Item.Nome_Proprietario_Veiculo = Reader("Nome_Proprietario_Veiculo").ToString
                Item.CNPJ_CPF_Propietario_Veiculo = Reader("CNPJ_CPF_Propietario_Veiculo").ToString
                Item.IE_Propietario_Veiculo = Reader("IE_Propietario_Veiculo").ToString
                Item.RNTRC_propietario_Veiculo = Reader("RNTRC_propietario_Veiculo").ToString

                Item.Motorista_Veiculo = Reader("Motorista_Veiculo").ToString
                Item.CPF_Motorista_Veiculo = Reader("CPF_Motorista_Veiculo").ToString

                Item.Quant_NFe_Vinculado = CInt(Reader("Quant_NFe_Vinculado"))
                Item.ValorTotal = CDec(Reader("ValorTotal"))
                Item.Peso_Carga = CDec(Reader("Peso_Carga"))
                Item.Unid_Medida_Carga = Reader("Unid_Medida_Carga").ToString

                Item.Retorno_Sefaz = Reader("Retorno_Sefaz").ToString
                Item.TextoCRCod = Reader("QRCode").ToString
                ' Filled from the QRCode and DataAutorizacao columns written by
                ' Atualiza_Status_MDFe.
                Item.Data_Autorizacao = Reader("DataAutorizacao").ToString

                ' Referenced invoices are not loaded here; the list starts empty and
                ' Pesquisar_MDFe_Referenciado fills it separately by manifest Id.
                Item.Lista_NFe_Referenciadas = New List(Of NFe)

                Item.Produto_Predominante = New Produto_Predominate
                ' DBNull.ToString yields an empty string, so a null column reaches the object as
                ' "".
                Item.Produto_Predominante.xProd = If(Reader("ProdutoPredominante").ToString, "")
                Item.Produto_Predominante.tpCarga = If(Reader("TipoCarga").ToString, "")
                Item.Produto_Predominante.NCM = If(Reader("NCM").ToString, "")
                Item.Produto_Predominante.cEAN = If(Reader("Barra").ToString, "")

                Item.Informacao_Lotacao = New BeltaRex.Percistencia.Informacao_Lotacao
                Item.Informacao_Lotacao.Carrega_CEP = If(Reader("CEPCarrega").ToString, "")
                Item.Informacao_Lotacao.Carrega_latitude = If(Reader("LatitudeCarrega").ToString, "")
                Item.Informacao_Lotacao.Carrega_longitude = If(Reader("LongitudeCarrega").ToString, "")
                Item.Informacao_Lotacao.Descarrega_CEP = If(Reader("CEPDescarrega").ToString, "")
                Item.Informacao_Lotacao.Descarrega_latitude = If(Reader("LatitudeDescarrega").ToString, "")
                Item.Informacao_Lotacao.Descarrega_longitude = If(Reader("LongitudeDescarrega").ToString, "")

                Item.Informacao_Pagamento = New BeltaRex.Percistencia.Informacao_Pagamento
                Item.Informacao_Pagamento.indPag = If(Reader("indPag").ToString, "")
                ' CDec on a null vContrato throws, which ends the loop and returns only the
                ' manifests already read.
                Item.Informacao_Pagamento.vContrato = CDec(Reader("vContrato"))

                Lista.Add(Item)

            End While
            Reader.Close()
            End Using

        Catch ex As Exception

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Loads the invoices stored for one manifest. On any exception, the list holds whatever rows
    ''' were read before the failure.
    ''' </summary>
    Public Function Pesquisar_MDFe_Referenciado(IdMDFe As Integer) As List(Of NFe)
        Dim Lista As New List(Of NFe)
        Try
            Dim Sql As String = ""
            Sql = "select * From tblMDFe_NFeReferencia where IdMDFE=" & IdMDFe
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
            Dim Reader As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            Dim Item As New NFe
            While Reader.Read()
                Item = New NFe
                Item.Id = CInt(Reader("Id"))
                Item.NumeroNF = CInt(Reader("NFe"))
                Item.Emissao = CDate(Reader("Emissao"))
                Item.ChaveAcesso = Reader("ChaveAcesso").ToString
                Item.NomeCliente = Reader("Cliente").ToString
                Item.Cidade = Reader("Cidade").ToString
                Item.UF = (Reader("UF").ToString)
                Item.ValorTotal = CDec(Reader("Valor"))
                Lista.Add(Item)
            End While
            Reader.Close()
            ' The invoices are sorted by Id in ascending order.
            Lista.Sort(Function(P1, P2) (P1.Id.CompareTo(P2.Id)))

        Catch ex As Exception

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Marks a manifest as closed: it stores the protocol, sets the fixed closed status text and
    ''' Encerrado=1, and keeps the authorization text as given.
    ''' </summary>
    Public Function Atualiza_Encerramento_MDFe(Id As Integer, Protocolo As String, DataAutorizacao As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "Protocolo_Encerramento='" & TextoSql(Mid(Protocolo, 1, 100)) & "',"
            sql &= "Status='Autorizado o uso do MDF-e - Encerrado',"
            sql &= "Encerrado=1,"
            sql &= "Autorizacao_Encerramento='" & TextoSql(DataAutorizacao) & "'"

            sql &= " where Id=" & Id
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Marks a manifest as cancelled with the protocol, the fixed cancelled status text,
    ''' Cancelado=1 and the authorization text.
    ''' </summary>
    Public Function Atualiza_Cancelamento_MDFe(Id As Integer, Protocolo As String, DataAutorizacao As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim sql As String = ""
            sql = "Update tblMDFe set "
            sql &= "Protocolo_Cancelamento='" & TextoSql(Mid(Protocolo, 1, 100)) & "',"
            sql &= "Status='Autorizado o uso do MDF-e - Cancelado',"
            sql &= "Cancelado=1,"
            sql &= "Autorizacao_Cancelamento='" & TextoSql(DataAutorizacao) & "'"

            sql &= " where Id=" & Id
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Builds a choice list of distinct vehicle owners taken from earlier manifests. It starts with
    ''' a blank entry, so the first choice is empty.
    ''' </summary>
    Public Function Lista_Propritario() As List(Of ProprietarioMDFe)
        Dim Lista As New List(Of ProprietarioMDFe)
        Try

            Dim Item As New ProprietarioMDFe
            Item.Nome = ""
            Item.CPF = ""
            Item.IE = ""
            Item.RNTRC = ""

            Lista.Add(Item)

            Dim sql As String = ""
            sql = "Select Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo,RNTRC_propietario_Veiculo"
            ' Only rows whose owner type text starts with 1 and whose owner name is non-empty are
            ' considered; GROUP BY collapses repeated name, document, IE and RNTRC combinations
            ' into one entry.
            sql &= " from tblMDFe where Tipo_Proprietario_Veiculo Like '1%' and len(Nome_Proprietario_Veiculo)>0"
            sql &= "group by Nome_Proprietario_Veiculo,CNPJ_CPF_Propietario_Veiculo,IE_Propietario_Veiculo,RNTRC_propietario_Veiculo"


            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim Reader As IDataReader = ClAcesso.ObtemDataRead(sql, False)
            While Reader.Read()
                Item = New ProprietarioMDFe
                Item.Nome = Reader("Nome_Proprietario_Veiculo").ToString
                Item.CPF = Reader("CNPJ_CPF_Propietario_Veiculo").ToString
                Item.IE = Reader("IE_Propietario_Veiculo").ToString
                Item.RNTRC = Reader("RNTRC_propietario_Veiculo").ToString
                Lista.Add(Item)
            End While
            Reader.Close()
            ' Only non-empty names come from the query, so the blank first entry still sorts ahead
            ' of them.
            Lista.Sort(Function(P1, P2) (P1.Nome.CompareTo(P2.Nome)))

        Catch ex As Exception

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Builds a choice list of distinct drivers from earlier manifests, headed by a blank entry, in
    ''' the same way as Lista_Propritario.
    ''' </summary>
    Public Function Lista_Funcionario() As List(Of FuncionarioMDFe)
        Dim Lista As New List(Of FuncionarioMDFe)
        Try

            Dim Item As New FuncionarioMDFe
            Item.Nome = ""
            Item.CPF = ""
            Lista.Add(Item)

            Dim sql As String = ""
            sql = "Select Motorista_Veiculo,CPF_Motorista_Veiculo"
            ' Only rows with a non-empty driver name count, and each distinct name and CPF pair
            ' appears once.
            sql &= " from tblMDFe where len(Motorista_Veiculo)>0"
            sql &= "group by Motorista_Veiculo,CPF_Motorista_Veiculo"


            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))

            Dim Reader As IDataReader = ClAcesso.ObtemDataRead(sql, False)
            While Reader.Read()
                Item = New FuncionarioMDFe
                Item.Nome = Reader("Motorista_Veiculo").ToString
                Item.CPF = Reader("CPF_Motorista_Veiculo").ToString
                Lista.Add(Item)
            End While
            Reader.Close()
            ' Sorting by name keeps the blank entry first, because every name from the query is
            ' non-empty.
            Lista.Sort(Function(P1, P2) (P1.Nome.CompareTo(P2.Nome)))

        Catch ex As Exception

        End Try
        Return Lista
    End Function
End Class
End Namespace
