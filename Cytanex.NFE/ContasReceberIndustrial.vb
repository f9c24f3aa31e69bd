' Records accounts-receivable entries for an issued invoice in the receita table, using the shared
' BeltaRex connection and SQL text. LancaReceita finds the payment-type code in tipoMonetario,
' deletes the invoice's earlier NFE rows and then inserts one row per installment. Exclui_Contas
' removes an invoice's rows for a given client. The database methods here first call
' InciciaAcessoBase, then build SQL in BeltaRex.Variaveis.StrSql and run it through
' Variaveis.ClAcesso. LancaReceita and BuscaCodigoTipoMonetario report failures through the Erro
' property rather than by throwing.
Imports BeltaRex
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Imports System.Windows.Forms

Public Class ContasReceberIndustrial
    Implements IContasReceber
    ''' <summary>
    ''' Holds the last error message set by LancaReceita or BuscaCodigoTipoMonetario; a later
    ''' successful call does not clear it.
    ''' </summary>
    Private _Erro As String
    Property Erro As String Implements IContasReceber.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    Protected GlNomeProjeto As String

    Protected SistemaImplementado As String

    Property NomeProjeto As String Implements IContasReceber.NomeProjeto
        Get

            Return GlNomeProjeto

        End Get
        Set(ByVal value As String)
            ' A blank value does not overwrite the shared project name. The field is then copied
            ' from UtilNFe.Gl_NomeProjeto, so after setting "" it reads back whatever name is
            ' already stored globally.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If

            GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property
    Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try

            ' Opens or refreshes the shared database access that ClAcesso uses. A failure here is
            ' logged and swallowed, so callers go on to run their SQL anyway.
            Variaveis.IniciaBase(Nothing, False)


        Catch ex As Exception
            Dim Tratar As TratamentoErro

            Tratar = TratamentoErro.IniciaControleErro
            ' Splits the uppercased exception text on "LINE" and takes the text after the first
            ' occurrence. Val then reads its leading number, so " 42" followed by more text gives
            ' 42.
            Dim st As String() = Split(ex.ToString.ToUpper, "LINE")
            Tratar.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratar.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            ' When the text has no "LINE", st has one element and no line number is set.
            If st.Length > 1 Then Tratar.LinhaErro = CInt(Val(st(1)))
            Tratar.ProcessaErro()
        End Try


    End Sub
    Private Function CriaLista(Dr As DataSet, Optional NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)

        Dim Lista As New List(Of ContasReceber)

        Try

            ' Only the first table of the DataSet is read. Each row becomes one ContasReceber.
            For Contador As Integer = 0 To Dr.Tables(0).Rows.Count - 1


                Dim ContasReceber As New ContasReceber

                Dim stTemp As String = Dr.Tables(0).Rows(Contador)("Codigo").ToString

                ' Rows with an empty Codigo are skipped entirely and add nothing to the list.
                If stTemp.Length > 0 Then
                    ContasReceber.Codigo = stTemp
                    ContasReceber.Acrescimo = Dr.Tables(0).Rows(Contador)("Acrescimo").ToString
                    ContasReceber.Cliente = Dr.Tables(0).Rows(Contador)("cliente").ToString
                    ContasReceber.CodigoTipoMonetario = Dr.Tables(0).Rows(Contador)("TPMONET").ToString

                    stTemp = Dr.Tables(0).Rows(Contador)("DTPAGTO").ToString

                    ' Dates are copied only when the text parses as a date. Otherwise the property
                    ' keeps its default, and the row is still added.
                    If stTemp.Length > 0 AndAlso IsDate(stTemp) Then
                        ContasReceber.DataPagamento = stTemp
                    End If


                    stTemp = Dr.Tables(0).Rows(Contador)("DATA").ToString

                    If stTemp.Length > 0 AndAlso IsDate(stTemp) Then
                        ContasReceber.Emissao = stTemp
                    End If

                    ContasReceber.NF = Dr.Tables(0).Rows(Contador)("NF").ToString


                    ContasReceber.Valor = Dr.Tables(0).Rows(Contador)("Valor").ToString

                    ContasReceber.ValorPago = Dr.Tables(0).Rows(Contador)("VALPAGO").ToString

                    stTemp = Dr.Tables(0).Rows(Contador)("DTVENC").ToString

                    If stTemp.Length > 0 AndAlso IsDate(stTemp) Then
                        ContasReceber.Vencimento = stTemp
                    End If

                    Lista.Add(ContasReceber)
                End If
            Next
        Catch ex As Exception
            Dim Tratar As TratamentoErro

            ' On any failure the caller receives Nothing, not the rows converted so far, and a
            ' message box is shown.
            Lista = Nothing
            Tratar = TratamentoErro.IniciaControleErro
            Dim st As String() = Split(ex.ToString.ToUpper, "LINE")
            Tratar.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratar.Metodo = "Produtofabrica.crialista" & vbCr
            Tratar.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try


        Return Lista

    End Function

    ''' <summary>
    ''' Função que lança registro no contas a receber, com parcelamento.
    ''' </summary>
    ''' <param name="DadosNota">Informações sobre a notal, que irá gerar o contas a receber</param>
    ''' <returns>retorna True se o Contas a receber foi gerado</returns>
    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita
        ' Becomes True only after at least one insert succeeds. With zero installments the loop
        ' never runs and False is returned.
        Dim RetornoOK As Boolean = False
        Dim Contador As Integer = 0
        Dim DataVenc As Date
        Dim ValorPago As Decimal = 0, ValorParcela As Decimal = 0

        Try
            InciciaAcessoBase()
            ' Fallback payment-type code, used when the lookup below finds no row.
            Dim Codigo As String = "25"
            ' A numeric, positive CodFormaPag is looked up by Codigo. Otherwise the lookup uses
            ' the FormaPagamanto name, with single quotes doubled for the SQL literal.
            If IsNumeric(DadosNota.CodFormaPag) Then
                If DadosNota.CodFormaPag > 0 Then
                    BeltaRex.Variaveis.StrSql = "select * from tipoMonetario where Codigo=" & DadosNota.CodFormaPag

                Else
                    BeltaRex.Variaveis.StrSql = "select * from tipoMonetario where nome='" & Replace(DadosNota.FormaPagamanto, "'", "''") & "'"

                End If
            Else
                BeltaRex.Variaveis.StrSql = "select * from tipoMonetario where nome='" & Replace(DadosNota.FormaPagamanto, "'", "''") & "'"
            End If

            Dim dsTemp As DataSet = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            ' When several rows match, the first row's Codigo is used.
            If dsTemp.Tables(0).Rows.Count > 0 Then
                Codigo = dsTemp.Tables(0).Rows(0)("Codigo").ToString
            End If


            ' Earlier NFE entries for this invoice are removed first, so running this again
            ' replaces the entries instead of duplicating them. Only entries whose NF equals this
            ' number are matched.
            If DadosNota.NumeroNota.Length > 0 Then

                BeltaRex.Variaveis.StrSql = "Delete from receita where nf = '" & Replace(DadosNota.NumeroNota, "'", "''") & "' and TIPORD='NFE'"

                BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False)
            End If


            ' Convert.ToInt32 rounds the installment count. The Select Case maps installments 1 to
            ' 5 onto the matching Vencimento and ValorPromissoria fields.
            For Contador = 1 To Convert.ToInt32(DadosNota.QuantidadeParcela)

                Select Case Contador
                    Case 1
                        DataVenc = DadosNota.Vencimento1
                        ValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria1)
                    Case 2
                        DataVenc = DadosNota.Vencimento2
                        ValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria2)
                    Case 3
                        DataVenc = DadosNota.Vencimento3
                        ValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria3)
                    Case 4
                        DataVenc = DadosNota.Vencimento4
                        ValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria4)
                    Case 5
                        DataVenc = DadosNota.Vencimento5
                        ValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria5)
                End Select
                BeltaRex.Variaveis.StrSql = "Insert receita(NF,CLIENTE,TPMONET,valor,data,DTVENC,"


                ' An installment due today is stored as fully paid. It gets DTPAGTO equal to its
                ' due date and VALPAGO equal to its value. Every other installment gets VALPAGO 0
                ' and no DTPAGTO column.
                Dim PagoHoje As Boolean = (DataVenc.Date = Date.Today)
                If PagoHoje Then
                    BeltaRex.Variaveis.StrSql &= "DTPAGTO,"
                    ValorPago = ValorParcela
                Else
                    ValorPago = 0
                End If
                BeltaRex.Variaveis.StrSql &= "VALPAGO,Acrescimo,TIPORD) values("


                BeltaRex.Variaveis.StrSql &= "'" & Replace(DadosNota.NumeroNota, "'", "''") & "',"
                ' The client code is padded to five characters: 42 becomes "00042". Right keeps
                ' the last five characters, so 123456 becomes "23456".
                BeltaRex.Variaveis.StrSql &= "'" & Right("00000" & DadosNota.Cliente.ToString, 5) & "',"
                BeltaRex.Variaveis.StrSql &= "'" & Codigo & "',"
                ' ToString follows the current culture, which may write a comma as the
                ' decimal separator. The comma becomes a dot for the SQL literal, so "150,5"
                ' becomes 150.5.
                BeltaRex.Variaveis.StrSql &= ValorParcela.ToString.Replace(",", ".") & ","
                ' Dates are written as #MM/dd/yy# literals. The escaped slashes keep "/" even when
                ' the current culture uses another date separator.
                BeltaRex.Variaveis.StrSql &= "#" & Format(DadosNota.Emissao, "MM\/dd\/yy") & "#,"
                BeltaRex.Variaveis.StrSql &= "#" & Format(DataVenc, "MM\/dd\/yy") & "#,"
                ' This value lines up with the DTPAGTO column added before VALPAGO, so the column
                ' list and the value list stay in the same order.
                If PagoHoje Then
                    BeltaRex.Variaveis.StrSql &= "#" & Format(DataVenc, "MM\/dd\/yy") & "#,"
                End If

                BeltaRex.Variaveis.StrSql &= ValorPago.ToString.Replace(",", ".") & ","
                ' The same comma-to-dot conversion is applied to VALPAGO and Acrescimo. Acrescimo
                ' is repeated unchanged on every installment row.
                BeltaRex.Variaveis.StrSql &= DadosNota.Acrescimo.ToString.Replace(",", ".") & ","
                BeltaRex.Variaveis.StrSql &= "'NFE')"

                If BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False) Then
                    RetornoOK = True
                Else

                    ' A failed insert aborts the loop and puts ClAcesso's error text in Erro.
                    ' Installments inserted before it are not removed here.
                    Throw New Exception(BeltaRex.Variaveis.ClAcesso.ErroOcorrido)
                End If
            Next

        Catch ex As Exception

            ' Every failure in this method, including the lookup and the delete, ends here as
            ' False plus a message in Erro.
            RetornoOK = False
            Erro = ex.Message

        End Try

        Return RetornoOK

    End Function

    ''' <summary>
    ''' Exclui todos os Registros de Contas a receber de uma é Nota Fiscal
    ''' </summary>
    Function Exclui_Contas(ByVal NumeroNF As String, ByVal Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas
        ' True only when ExecutaSql reports success. InciciaAcessoBase handles its own errors, so
        ' no Try block is needed around it.
        Dim result As Boolean = False

        InciciaAcessoBase()
        ' Unlike the delete in LancaReceita, this one filters by client rather than TIPORD. NF is
        ' matched exactly, as there.
        BeltaRex.Variaveis.StrSql = "Delete From receita where NF ='" & Replace(NumeroNF, "'", "''") & "' and cliente=" & Cliente
        If BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False) Then
            result = True

        End If

        Return result
    End Function
    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas

        Dim retorno As Single

        Return retorno

    End Function

    Public Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "" _
                                 , Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim Lista As List(Of ContasReceber)


        Return Lista
    End Function

    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero
        Dim retorno As Boolean

        Return retorno
    End Function

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado
        Dim retorno As Boolean

        Return retorno
    End Function

    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta
        Dim retorno As Boolean

        Return retorno
    End Function

    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String, Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero

    End Sub

    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim Lista As List(Of ContasReceber)

        Return Lista
    End Function

    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
        Dim retorno As Boolean

        Return retorno
    End Function


    ''' <summary>
    ''' Returns the Codigo of the first payment type with this name, or "" when none matches or
    ''' the list cannot be read.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim Codigo As String = ""
        Try
            ' Loads every payment type and filters the list in memory, not in SQL.
            Dim Tipos As List(Of TipoMonetario) = New DaoTipoMonetario().PesquisaTipo_Todos()
            Dim Achados As List(Of TipoMonetario) = Tipos.FindAll(Function(p) p.Nome = Nome)
            ' Only the first match is used. With no match, the "" set above is returned.
            If Achados.Count > 0 Then Codigo = Achados(0).Codigo
        Catch ex As Exception
            ' On failure the message goes to Erro and the caller still receives "".
            Erro = ex.Message
        End Try
        Return Codigo
    End Function
    End Class
