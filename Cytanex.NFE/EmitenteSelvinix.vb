' Two IEmitente implementations that read the issuer ("empresa") rows and bank-account settings
' from a database and turn them into Emitente and PContaBanco objects. EmitenteSelvinix opens its
' own Access connection for the issuer query, and uses Variaveis.IniciaBase to read accounts and
' increment the NossoNumero counter. EmitenteDralevel maps the same issuer columns but goes
' through the shared BeltaRex access object, and its account methods return fixed values. Both
' classes share global state in BeltaRex: Variaveis.StrSql holds the last SQL text,
' Variaveis.ClAcesso is disposed and cleared after account work, and UtilNFe.Gl_NomeProjeto backs
' NomeProjeto. Failures become Nothing or False, after a message box or a TratamentoErro report.
Imports BeltaRex


Public Class EmitenteSelvinix
    Implements IEmitente

    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure


    Const NomeInstancia = "Access"
    ''' <summary>
    ''' Builds one Emitente per row of the first table, so an empty table gives an empty list. Any
    ''' missing column name throws on Item, and then the whole list is dropped.
    ''' </summary>
    Private Function CriaLista(ByVal DrEmitente As DataSet) As List(Of Emitente)
        Dim ClTmp As Emitente
        Dim Lista As New List(Of Emitente)
        Try
            Dim I As Integer
            For I = 0 To DrEmitente.Tables(0).Rows.Count - 1


                ClTmp = New Emitente
                ClTmp.Codigo = DrEmitente.Tables(0).Rows(I).Item("Codigo").ToString
                ClTmp.Nome = DrEmitente.Tables(0).Rows(I).Item("RAZAO").ToString
                ClTmp.CNPJ = DrEmitente.Tables(0).Rows(I).Item("CGC").ToString
                ' CPF is not read from the row. Every entry gets the same fixed eleven-digit zero
                ' string, while CNPJ comes from the CGC column.
                ClTmp.CPF = "00000000000"
                ClTmp.Bairro = DrEmitente.Tables(0).Rows(I).Item("BAIRRO").ToString
                ClTmp.CEP = DrEmitente.Tables(0).Rows(I).Item("CEP").ToString
                ClTmp.Fax = DrEmitente.Tables(0).Rows(I).Item("Fax").ToString
                ClTmp.Estado = DrEmitente.Tables(0).Rows(I).Item("ESTADO").ToString
                ClTmp.Numero = DrEmitente.Tables(0).Rows(I).Item("numero").ToString
                ClTmp.Endereco = DrEmitente.Tables(0).Rows(I).Item("ENDERECO").ToString
                ClTmp.CEP = DrEmitente.Tables(0).Rows(I).Item("CEP").ToString
                ClTmp.InscricaoEstaduas = DrEmitente.Tables(0).Rows(I).Item("InscricaoEstadual").ToString
                ClTmp.Complemento = DrEmitente.Tables(0).Rows(I).Item("Complemento").ToString
                ClTmp.Telefone = DrEmitente.Tables(0).Rows(I).Item("FONE").ToString
                ClTmp.Cidade = DrEmitente.Tables(0).Rows(I).Item("cidade").ToString
                ClTmp.InscricaoMunicipal = DrEmitente.Tables(0).Rows(I).Item("InscricaoMunicipal").ToString
                ClTmp.CNAC = DrEmitente.Tables(0).Rows(I).Item("cnac").ToString
                ClTmp.Responsavel = DrEmitente.Tables(0).Rows(I).Item("Responsavel").ToString
                ClTmp.CodigoIndentificacaoConvenio = DrEmitente.Tables(0).Rows(I).Item("CodigoConvenio").ToString
                ClTmp.CodigoIdentificacaoNaturezaOpercao = DrEmitente.Tables(0).Rows(I).Item("CodigoNaturezaInformacao").ToString
                ' Trim makes a value of spaces count as blank. For example, "  " becomes 3, while
                ' "1" is kept as it is.
                If ClTmp.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    ClTmp.CodigoIndentificacaoConvenio = 3
                End If
                If ClTmp.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    ClTmp.CodigoIdentificacaoNaturezaOpercao = 3
                End If
                Lista.Add(ClTmp)
            Next
        Catch ex As Exception
            ' Rows mapped before the failure are discarded. The caller gets Nothing, not a partial
            ' list.
            Lista = Nothing
            MsgBox("Ocorreu o seguinte erro criando a Lista de Emitente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro PEsquisando o emitente")
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Creates an Access instance from the path in RecuperaLocalBaseAccess, with empty strings for
    ''' the other arguments. It then publishes the bank type and opens the connection. The caller
    ''' owns the returned object and must dispose it.
    ''' </summary>
    Private Function InciciaAcessoBase() As AcessoDados.AcessoDadosST Implements IEmitente.InciciaAcessoBase
        Dim Aux As String
        Try
            Aux = BeltaRex.Variaveis.RecuperaLocalBaseAccess
            Dim AcessoDadosDBB As AcessoDados.AcessoDadosST
            AcessoDadosDBB = AcessoDados.AcessoDadosST.CriaInstancia(NomeInstancia, AcessoDados.AcessoDadosST.TipodoBanco.Access, "", Aux, "", "")
            ' The global database type is set before the connection opens, so code in Utilitarios
            ' that reads tipoBanco sees Access from this point on.
            AcessoDados.Utilitarios.tipoBanco = AcessoDadosDBB.TipoBanco
            AcessoDadosDBB.AbreConexao(False, True)
            Return AcessoDadosDBB

        Catch ex As Exception
            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Vetor() As String = Strings.Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteSelvinix.InciciaAcessoBase" & vbCr
            If Vetor.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Vetor(1)))
            Tratamento.ProcessaErro()
        End Try
        ' This line is reached only after the catch has run, so a failed open returns Nothing.
        Return Nothing
    End Function
    Public Function RecuperaDadosEmitente() As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim LstEmitente As New List(Of Emitente)
        Dim ClEmitente As New Emitente
        Try

            ' If InciciaAcessoBase returned Nothing, Using accepts it, but the ObtemDataset call
            ' then throws. That exception is caught below, so the result is Nothing plus a
            ' message. Both Using blocks dispose the dataset and the connection, on success and on
            ' failure.
            Using AcessoDadosDBB = InciciaAcessoBase()
                BeltaRex.Variaveis.StrSql = "Select * from empresa"
                Using ClDr As DataSet = AcessoDadosDBB.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
                    LstEmitente = CriaLista(ClDr)
                End Using
            End Using
        Catch ex As Exception
            ' This also covers CriaLista returning Nothing, because that value is assigned here
            ' and passed on unchanged.
            LstEmitente = Nothing
            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Vetor() As String = Strings.Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "EmitenteSelvinix.RecuperaDadosEmitente" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando os dados do Emitente")
        End Try
        Return LstEmitente
    End Function

    ''' <summary>
    ''' Reads bank-slip settings for each matching ContaBancaria row. Each result field is either
    ''' copied, defaulted or fixed as described below. Any failure returns Nothing, after a message.
    ''' </summary>
    Public Function Recupera_Dados_Conta(ID As Long, Conta As String) As List(Of PContaBanco) Implements IEmitente.Recupera_Dados_Conta
        Dim ClDadosBanco As PContaBanco
        Dim lstContas = New List(Of PContaBanco)
        Try
            Dim Cond As String = ""

            BeltaRex.Variaveis.StrSql = "Select * FROM ContaBancaria"
            ' The WHERE clause is built from whichever filters are present. ID = 5 with Conta =
            ' "ABC" gives " where Id=5 And Banco like '%ABC%'". ID = 0 with Conta = "" adds
            ' nothing, so every ContaBancaria row is returned.
            If ID > 0 Then
                Cond = " where Id=" & ID
            End If
            ' Conta.Length is read directly. A Nothing Conta therefore throws here and ends in the
            ' catch, which returns Nothing.
            If Conta.Length > 0 Then
                If Cond.Length > 0 Then
                    Cond &= " And "
                Else
                    Cond = " Where "
                End If
                ' Single quotes are doubled so the text stays inside the SQL literal. For example,
                ' O'B becomes O''B.
                Cond &= "Banco like '%" & Conta.Replace("'", "''") & "%'"
            End If
            BeltaRex.Variaveis.StrSql &= Cond
            ' Each call opens a new base connection. The Using blocks close the connection and the
            ' reader when the loop ends or an exception leaves it.
            Using ClAcesso = Variaveis.IniciaBase(, False)
                Using DrTmp = ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
                    Do While DrTmp.Read
                        ClDadosBanco = New PContaBanco
                        ClDadosBanco.Codigo = DrTmp.Item("Codigo")
                        ' A null CodConvenio becomes 0. A null DVAgencia or NumRemessa is skipped,
                        ' which leaves whatever value a new PContaBanco starts with.
                        If Not IsDBNull(DrTmp.Item("CodConvenio")) Then ClDadosBanco.CodConvenio = DrTmp.Item("CodConvenio") Else ClDadosBanco.CodConvenio = 0
                        ClDadosBanco.Agencia = DrTmp.Item("Agencia").ToString
                        If Not IsDBNull(DrTmp.Item("DVAgencia")) Then
                            ClDadosBanco.DVAgencia = DrTmp.Item("DVAgencia")
                        End If

                        ClDadosBanco.CodigoBanco = (DrTmp.Item("CodigoBanco").ToString)
                        ClDadosBanco.Banco = (DrTmp.Item("Banco").ToString)
                        ClDadosBanco.Carteira = (DrTmp.Item("Carteira").ToString)
                        ClDadosBanco.EspecieDoc = (DrTmp.Item("EspecieDoc").ToString)
                        ClDadosBanco.Instrucao1 = (DrTmp.Item("Instrucao1").ToString)
                        ' CodInstrucao1, ValorInstrucao1, DigitoConta and CPF_CNPJ are not taken
                        ' from the table. They are set to the same empty or zero values for every
                        ' account.
                        ClDadosBanco.CodInstrucao1 = ""
                        ClDadosBanco.ValorInstrucao1 = 0
                        ClDadosBanco.instrucao2 = (DrTmp.Item("Instrucao2").ToString)
                        ClDadosBanco.Instrucao3 = (DrTmp.Item("Instrucao3").ToString)
                        ClDadosBanco.Instrucao4 = (DrTmp.Item("Instrucao4").ToString)
                        ClDadosBanco.Instrucao5 = (DrTmp.Item("Instrucao5").ToString)

                        ' NossoNumero must hold numeric text. A null becomes "" and CLng("")
                        ' throws, which stops reading and fails the whole read.
                        ClDadosBanco.NossoNumero = CLng(DrTmp.Item("NossoNumero").ToString)
                        If Not IsDBNull(DrTmp.Item("NumRemessa")) Then
                            ClDadosBanco.NumRemessa = (DrTmp.Item("NumRemessa"))
                        End If
                        ClDadosBanco.PadraoBoleto = DrTmp.Item("PadraoBoleto")
                        ClDadosBanco.Conta = DrTmp.Item("Conta").ToString
                        ClDadosBanco.DigitoConta = ""
                        ' CodigoCarteira is a copy of Carteira, so both properties hold the same
                        ' text.
                        ClDadosBanco.CodigoCarteira = ClDadosBanco.Carteira

                        ClDadosBanco.CPF_CNPJ = ""
                        ' Stored paths use "|" in place of "\". For example, "C:|rem|a.txt"
                        ' becomes "C:\rem\a.txt".
                        ClDadosBanco.ArquivoRemessa = (DrTmp.Item("ArquivoRemessa").ToString & "").Replace("|", "\")
                        ' Each of these optional numeric columns is converted only when it is
                        ' non-null and numeric. Otherwise the property keeps its initial value
                        ' instead of throwing.
                        If (Not IsDBNull(DrTmp.Item("PercMora1"))) Then
                            If (IsNumeric(DrTmp.Item("PercMora1"))) Then
                                ClDadosBanco.PercMora1 = CDec(DrTmp.Item("PercMora1"))
                            End If
                        End If
                        If (Not IsDBNull(DrTmp.Item("PercMora2"))) Then
                            If (IsNumeric(DrTmp.Item("PercMora2"))) Then
                                ClDadosBanco.PercMora2 = CDec(DrTmp.Item("PercMora2"))
                            End If
                        End If
                        If (Not IsDBNull(DrTmp.Item("ValorMora1"))) Then
                            If (IsNumeric(DrTmp.Item("ValorMora1"))) Then
                                ClDadosBanco.ValorMora1 = CDec(DrTmp.Item("ValorMora1"))
                            End If
                        End If
                        If (Not IsDBNull(DrTmp.Item("ValorMora2"))) Then
                            If (IsNumeric(DrTmp.Item("ValorMora2"))) Then
                                ClDadosBanco.ValorMora2 = CDec(DrTmp.Item("ValorMora2"))
                            End If
                        End If
                        If (Not IsDBNull(DrTmp.Item("DigitoCedente"))) Then
                            If (IsNumeric(DrTmp.Item("DigitoCedente"))) Then
                                ' The value goes through Decimal first and is then rounded by
                                ' CInt, which uses banker's rounding. For example, "7" gives 7 and
                                ' 2.5 gives 2.
                                ClDadosBanco.DigitoCedente = CInt(CDec(DrTmp.Item("DigitoCedente")))
                            End If
                        End If

                        lstContas.Add(ClDadosBanco)
                    Loop
                    DrTmp.Close()
                End Using
            End Using

        Catch ex As Exception
            lstContas = Nothing
            MsgBox("Ocorreu o seguinte erro buscando os dados da Conta Bancária:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando a Conta Bancária")
        Finally
            ' This runs after success and after failure. It disposes and clears the shared
            ' ClAcesso, so later code does not reuse that access object.
            If BeltaRex.Variaveis.ClAcesso IsNot Nothing Then
                BeltaRex.Variaveis.ClAcesso.Dispose()
            End If
            BeltaRex.Variaveis.ClAcesso = Nothing
        End Try

        Return lstContas
    End Function

    ''' <summary>
    ''' Returns True unless an exception reaches the catch. How many rows the update changed is not
    ''' checked.
    ''' </summary>
    Public Function AtualizaNossoNumero(Conta As String) As Boolean Implements IEmitente.AtualizaNossoNumero
        Dim ok As Boolean = True
        Try
            ' The increment happens inside the database in one UPDATE statement, not as a read
            ' followed by a write here. A Nothing Conta interpolates as an empty string, giving
            ' Conta=''.
            BeltaRex.Variaveis.StrSql = $"Update ContaBancaria set NossoNumero=NossoNumero + 1 where Conta='{Conta?.Replace("'", "''")}'"
            Using Conexao = Variaveis.IniciaBase(, False)
                Conexao.ExecutaSql(BeltaRex.Variaveis.StrSql)
            End Using
        Catch ex As Exception
            ok = False
        Finally
            If BeltaRex.Variaveis.ClAcesso IsNot Nothing Then
                BeltaRex.Variaveis.ClAcesso.Dispose()
            End If
            BeltaRex.Variaveis.ClAcesso = Nothing
        End Try

        Return ok
    End Function

    ''' <summary>
    ''' Backing field for NomeProjeto. The setter always refreshes it from the global
    ''' UtilNFe.Gl_NomeProjeto.
    ''' </summary>
    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements IEmitente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' A blank or Nothing value does not overwrite the global. For example, setting ""
            ' leaves Gl_NomeProjeto unchanged and copies its current value into GlNomeProjeto.
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class

''' <summary>
''' Uses the same issuer column mapping as EmitenteSelvinix, but connects through
''' Variaveis.IniciaBase. It has no bank-account support.
''' </summary>
Public Class EmitenteDralevel
    Implements IEmitente

    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure

    ''' <summary>
    ''' Same column-to-property mapping and the same blank-to-3 defaults. On failure it reports
    ''' through TratamentoErro and then shows a message before returning Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Emitente)
        Dim ClTmp As Emitente
        Dim Lista As New List(Of Emitente)
        Try
            Dim I As Integer
            For I = 0 To Dr.Tables(0).Rows.Count - 1


                ClTmp = New Emitente
                ClTmp.Codigo = Dr.Tables(0).Rows(I).Item("Codigo").ToString
                ClTmp.Nome = Dr.Tables(0).Rows(I).Item("RAZAO").ToString
                ClTmp.CNPJ = Dr.Tables(0).Rows(I).Item("CGC").ToString
                ClTmp.CPF = "00000000000"
                ClTmp.Bairro = Dr.Tables(0).Rows(I).Item("BAIRRO").ToString
                ClTmp.CEP = Dr.Tables(0).Rows(I).Item("CEP").ToString
                ClTmp.Fax = Dr.Tables(0).Rows(I).Item("Fax").ToString
                ClTmp.Estado = Dr.Tables(0).Rows(I).Item("ESTADO").ToString
                ClTmp.Numero = Dr.Tables(0).Rows(I).Item("numero").ToString
                ClTmp.Endereco = Dr.Tables(0).Rows(I).Item("ENDERECO").ToString
                ClTmp.InscricaoEstaduas = Dr.Tables(0).Rows(I).Item("InscricaoEstadual").ToString
                ClTmp.Complemento = Dr.Tables(0).Rows(I).Item("Complemento").ToString
                ClTmp.Telefone = Dr.Tables(0).Rows(I).Item("FONE").ToString
                ClTmp.Cidade = Dr.Tables(0).Rows(I).Item("cidade").ToString
                ClTmp.InscricaoMunicipal = Dr.Tables(0).Rows(I).Item("InscricaoMunicipal").ToString
                ClTmp.CNAC = Dr.Tables(0).Rows(I).Item("cnac").ToString
                ClTmp.Responsavel = Dr.Tables(0).Rows(I).Item("Responsavel").ToString
                ClTmp.CodigoIndentificacaoConvenio = Dr.Tables(0).Rows(I).Item("CodigoConvenio").ToString
                ClTmp.CodigoIdentificacaoNaturezaOpercao = Dr.Tables(0).Rows(I).Item("CodigoNaturezaInformacao").ToString
                If ClTmp.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    ClTmp.CodigoIndentificacaoConvenio = 3
                End If
                If ClTmp.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    ClTmp.CodigoIdentificacaoNaturezaOpercao = 3
                End If
                Lista.Add(ClTmp)
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Vetor() As String = Strings.Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "EmitenteDraleVel.PCrialista" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' If IniciaBase throws, the error is reported and the function falls off its end, which
    ''' returns Nothing.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDados.AcessoDadosST Implements IEmitente.InciciaAcessoBase
        Try
            Return Variaveis.IniciaBase(, False)


        Catch ex As Exception
            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Vetor() As String = Strings.Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "EmitenteDraleVel.InciciaAcessoBase" & vbCr
            If Vetor.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Vetor(1)))
            Tratamento.ProcessaErro()
        End Try
    End Function
    Public Function RecuperaDadosEmitente() As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim LstEmitente As New List(Of Emitente)
        Dim ClEmitente As New Emitente
        Try

            ' The returned object is not kept. The query below runs on the shared
            ' BeltaRex.Variaveis.ClAcesso, so that field must already hold a usable access object
            ' at this point.
            InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from empresa"
            ' If ClAcesso is Nothing, this line throws. The catch then returns Nothing and shows
            ' the message.
            Dim ClDr As DataSet = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            LstEmitente = CriaLista(ClDr)
        Catch ex As Exception
            LstEmitente = Nothing
            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Vetor() As String = Strings.Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "EmitenteDraleVel.RecuperaDadosEmitente" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando os dados do Emitente")
        End Try
        Return LstEmitente
    End Function

    ''' <summary>
    ''' Bank accounts are not read by this class. Every call returns Nothing, whatever the filters.
    ''' </summary>
    Public Function Recupera_Dados_Conta(ID As Long, Conta As String) As List(Of PContaBanco) Implements IEmitente.Recupera_Dados_Conta
        Return Nothing
    End Function

    ''' <summary>
    ''' No counter is updated by this class. Every call returns False.
    ''' </summary>
    Public Function AtualizaNossoNumero(Conta As String) As Boolean Implements IEmitente.AtualizaNossoNumero
        Return False
    End Function

    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements IEmitente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' Same rule as the other class: only a non-blank value replaces the global, and the
            ' field always mirrors the global after a set.
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class
