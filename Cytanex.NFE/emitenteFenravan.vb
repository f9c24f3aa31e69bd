' Reads the issuing company's record and its bank accounts from the database, and advances an
' account's NossoNumero counter, through data-access objects obtained from Variaveis.IniciaBase.
' The query methods open a base, map each row into Emitente or PContaBanco objects, and on failure
' show a message box and return Nothing instead of throwing. Every query method writes its SQL
' into the shared Variaveis.StrSql. In Finally, each also disposes and clears the shared
' Variaveis.ClAcesso. Concurrent calls on any instance therefore share that state.
Imports AcessoDados
Imports BeltaRex

Public Class emitenteFenravan
    Implements IEmitente
    ''' <summary>
    ''' Backing value for NomeProjeto; it always mirrors UtilNFe.Gl_NomeProjeto as of the last set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure

    Public Sub New()

    End Sub


    ''' <summary>
    ''' A blank or whitespace value leaves UtilNFe.Gl_NomeProjeto as it was, and the field is still
    ''' copied from it. Setting "" therefore yields whatever name was set before, possibly by
    ''' another instance.
    ''' </summary>
    Public Property NomeProjeto() As String Implements IEmitente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Maps every row of the dataset's first table to an Emitente by column name. A missing column
    ''' throws and sends the whole call to the Catch.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Emitente)
        Dim lElemento As List(Of Emitente) = New List(Of Emitente)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1

                Dim Cliente As New Emitente

                Cliente.Codigo = Dr.Tables(0).Rows(i)("Codigo").ToString()
                Cliente.Nome = Dr.Tables(0).Rows(i)("RAZAO").ToString()
                Cliente.CNPJ = Dr.Tables(0).Rows(i)("CGC").ToString()
                ' CPF is a fixed constant for every row and is not read from the table.
                Cliente.CPF = "00000000000"
                Cliente.Bairro = Dr.Tables(0).Rows(i)("BAIRRO").ToString()
                Cliente.CEP = Dr.Tables(0).Rows(i)("CEP").ToString()
                Cliente.Complemento = Dr.Tables(0).Rows(i)("Complemento").ToString()
                Cliente.Estado = Dr.Tables(0).Rows(i)("ESTADO").ToString()
                Cliente.Numero = Dr.Tables(0).Rows(i)("numero").ToString()
                Cliente.Endereco = Dr.Tables(0).Rows(i)("ENDERECO").ToString()
                Cliente.InscricaoEstaduas = Dr.Tables(0).Rows(i)("InscricaoEstadual").ToString()
                Cliente.Fax = Dr.Tables(0).Rows(i)("Fax").ToString()
                Cliente.Telefone = Dr.Tables(0).Rows(i)("FONE").ToString()
                Cliente.Cidade = Dr.Tables(0).Rows(i)("cidade").ToString()
                Cliente.InscricaoMunicipal = Dr.Tables(0).Rows(i)("InscricaoMunicipal").ToString()
                Cliente.CNAC = Dr.Tables(0).Rows(i)("cnac").ToString()
                Cliente.Responsavel = Dr.Tables(0).Rows(i)("Responsavel").ToString()

                Cliente.CodigoIndentificacaoConvenio = Dr.Tables(0).Rows(i)("CodigoConvenio").ToString()
                Cliente.CodigoIdentificacaoNaturezaOpercao = Dr.Tables(0).Rows(i)("CodigoNaturezaInformacao").ToString()

                ' A blank or all-space convention code falls back to 3, e.g. "  " trims to length
                ' 0 and becomes 3; the nature code on the next line follows the same rule.
                If Cliente.CodigoIndentificacaoConvenio.Trim().Length = 0 Then Cliente.CodigoIndentificacaoConvenio = 3
                If Cliente.CodigoIdentificacaoNaturezaOpercao.Trim().Length = 0 Then Cliente.CodigoIdentificacaoNaturezaOpercao = 3

                lElemento.Add(Cliente)

            Next

        Catch ex As Exception
            ' The caller gets Nothing rather than the rows mapped before the failure.
            lElemento = Nothing
            Dim tE As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim PosIni As String() = Split(ex.ToString.ToUpper, "LINE")
            tE.DescricaoErro = ex.ToString() & vbCr & vbCr
            tE.Metodo = "ClienteSelvinix.PCrialista" & vbCr
            tE.ProcessaErro()
            ' Shows the full exception text, stack trace included, not just the message.
            MsgBox("Ocorreu o seguinte erro criando a Lista de Emitente:" & vbCr & ex.ToString(), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Erro Criando lista de Emitente")

        End Try

        Return lElemento

    End Function

    ''' <summary>
    ''' Returns a base from Variaveis.IniciaBase. On failure it logs through TratamentoErro and
    ''' falls off the end, so the result is Nothing.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST Implements IEmitente.InciciaAcessoBase

        Try
            Return Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim tE As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim PosIni As String() = Split(ex.ToString.ToUpper, "LINE")
            tE.DescricaoErro = ex.ToString() & vbCr & vbCr
            tE.Metodo = "ClienteSelvinix.InciciaAcessoBase" & vbCr
            ' Takes the text after the first "LINE" in the upper-cased exception text and reads
            ' its leading number, e.g. " 92" followed by text gives Val = 92.
            If PosIni.Length > 1 Then tE.LinhaErro = CInt(Val(PosIni(1)))
            tE.ProcessaErro()

        End Try

    End Function

    Public Function RecuperaDadosEmitente() As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente

        Dim Retorno As New List(Of Emitente)
        Dim Cliente As New Emitente

        Try

            ' No filter, so every row of empresa becomes an Emitente in the returned list.
            Variaveis.StrSql = "Select * from empresa"

            Using Base As AcessoDadosST = Variaveis.IniciaBase(Nothing, False)

                Using Dr As DataSet = Base.ObtemDataset(Variaveis.StrSql, "")
                    ' CriaLista handles its own errors: it shows its message and returns Nothing
                    ' without throwing, so this method's Catch does not run in that case.
                    Retorno = CriaLista(Dr)
                End Using

            End Using

        Catch ex As Exception
            Retorno = Nothing
            Dim tE As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim PosIni As String() = Split(ex.ToString.ToUpper, "LINE")
            tE.DescricaoErro = ex.ToString() & vbCr & vbCr
            tE.Metodo = "EmitenteSelvinix.RecuperaDadosEmitente" & vbCr
            tE.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Erro buscando os dados do Emitente")

        Finally
            ' Runs on success too, so any other code holding Variaveis.ClAcesso loses it after
            ' this call.
            Variaveis.ClAcesso?.Dispose()
            Variaveis.ClAcesso = Nothing
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' ID &gt; 0 adds an Id match, and a non-empty Conta adds a substring match on the Banco
    ''' column. For example, ID=5 and Conta="Ita" give "Select * FROM ContaBancaria where Id=5 And
    ''' Banco like '%Ita%'". A Nothing Conta throws at Conta.Length, and the method then returns
    ''' Nothing.
    ''' </summary>
    Public Function Recupera_Dados_Conta(ID As Long, ByVal Conta As String) As List(Of PContaBanco) Implements IEmitente.Recupera_Dados_Conta

        ' The list is created before the Try. A failure mid-read shows a message and returns
        ' Nothing, not the rows added so far.
        Recupera_Dados_Conta = New List(Of PContaBanco)

        Try
            Dim Where As String = ""

            Variaveis.StrSql = "Select * FROM ContaBancaria"

            If ID > 0 Then Where = " where Id=" & ID

            If Conta.Length > 0 Then
                If Where.Length > 0 Then
                    Where += " And "
                Else
                    Where = " Where "
                End If
                Where += "Banco like '%" & Conta.Replace("'", "''") & "%'"
            End If

            Variaveis.StrSql += Where

            Using Base As AcessoDadosST = Variaveis.IniciaBase(Nothing, False)

                Using Dr As IDataReader = Base.ObtemDataRead(Variaveis.StrSql, False)

                    While Dr.Read

                        Dim dado As New PContaBanco

                        dado.Codigo = Dr("Codigo")

                        ' A null CodConvenio becomes 0. Null DVAgencia, Dias and NumRemessa leave
                        ' those fields at their defaults.
                        If Not IsDBNull(Dr("CodConvenio")) Then dado.CodConvenio = Dr("CodConvenio") Else dado.CodConvenio = 0

                        dado.Agencia = Dr("Agencia").ToString()

                        If Not IsDBNull(Dr("DVAgencia")) Then dado.DVAgencia = Dr("DVAgencia")

                        dado.CodigoBanco = Dr("CodigoBanco").ToString()
                        dado.Banco = Dr("Banco").ToString()
                        dado.Carteira = Dr("Carteira").ToString()
                        dado.EspecieDoc = Dr("EspecieDoc").ToString()
                        dado.Instrucao1 = Dr("Instrucao1").ToString()
                        dado.CodInstrucao1 = Dr("CodInstrucao1").ToString()

                        ' ValorInstrucao1 is filled from the Mora column.
                        dado.ValorInstrucao1 = Dr("Mora").ToString()

                        dado.instrucao2 = Dr("Instrucao2").ToString()

                        If Not IsDBNull(Dr("Dias")) Then dado.DiasInstrucao2 = Dr("Dias").ToString()

                        dado.Instrucao3 = Dr("Instrucao3").ToString()
                        dado.Instrucao4 = Dr("Instrucao4").ToString()
                        dado.Instrucao5 = Dr("Instrucao5").ToString()

                        dado.NossoNumero = Dr("NossoNumero").ToString()
                        If Not IsDBNull(Dr("NumRemessa")) Then dado.NumRemessa = Dr("NumRemessa")
                        ' PadraoBoleto and DigitoConta are assigned with no DBNull check, so a
                        ' null in either throws and the whole result becomes Nothing.
                        dado.PadraoBoleto = Dr("PadraoBoleto")
                        dado.Conta = Dr("Conta").ToString()
                        dado.DigitoConta = Dr("DigitoConta")

                        dado.CodigoCarteira = dado.Carteira
                        dado.CPF_CNPJ = ""
                        ' Stored paths use "|" as a separator, e.g. "C:|rem|a.txt" becomes
                        ' "C:\rem\a.txt".
                        dado.ArquivoRemessa = If(Dr("ArquivoRemessa").ToString(), "").Replace("|", "\")

                        Recupera_Dados_Conta.Add(dado)

                    End While

                    Dr.Close()
                End Using
            End Using

        Catch ex As Exception
            ' Unlike the other methods, this Catch shows only a message and does not log through
            ' TratamentoErro.
            Recupera_Dados_Conta = Nothing
            MsgBox("Ocorreu o seguinte erro buscando os dados da Conta Bancária:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando a Conta Bancária")
        Finally
            If Variaveis.ClAcesso IsNot Nothing Then Variaveis.ClAcesso.Dispose()
            Variaveis.ClAcesso = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True even when no row matches Conta. It returns False only when an exception occurs,
    ''' and shows no message.
    ''' </summary>
    Public Function AtualizaNossoNumero(Conta As String) As Boolean Implements IEmitente.AtualizaNossoNumero

        AtualizaNossoNumero = True

        Try

            Dim BaseMatriz As AcessoDadosST = Variaveis.IniciaBase(Nothing, False)

            ' The increment runs inside one UPDATE statement, so no value is read back here. The
            ' match on Conta is exact, and a Nothing Conta is treated as an empty string.
            Variaveis.StrSql = "Update ContaBancaria set NossoNumero=NossoNumero + 1 where Conta='" & If(Conta, "").Replace("'", "''") & "'"

            BaseMatriz.ExecutaSql(Variaveis.StrSql)

        Catch ex As Exception
            AtualizaNossoNumero = False
        Finally

            If Variaveis.ClAcesso IsNot Nothing Then Variaveis.ClAcesso.Dispose()

            Variaveis.ClAcesso = Nothing

        End Try

    End Function

End Class
