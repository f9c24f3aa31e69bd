''' <summary>
''' Writes a fiscal note's instalments as receivable rows in table alid015, and maps alid015 reader
''' rows back into ContasReceber objects, as one implementation of IContasReceber. LancaReceita
''' first calls InciciaAcessoBase, which runs IniciaBase and hands any failure to TratamentoErro
''' without rethrowing, so the SQL steps still run after a failed setup. It then deletes the note's
''' earlier rows and inserts one row per instalment through the shared StrSql and ClAcesso.
''' NomeProjeto keeps its own field in step with the shared BeltaRex.UtilNFe.Gl_NomeProjeto value.
''' </summary>
Public Class ContasReceberDralevel
    Implements IContasReceber


#Region "Variaveis"
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Backing store for Erro; it changes only when a caller assigns Erro.
    ''' </summary>
    Private _Erro As String
#End Region

#Region " Contrutor "

    Public Sub New()
    End Sub

#End Region

#Region " Propridedades "
    Public Property Erro As String Implements IContasReceber.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    Public Property NomeProjeto As String Implements IContasReceber.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A null, empty or whitespace value leaves the shared name as it was, so the property
            ' then reports the name already set elsewhere rather than the blank it was given.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            ' The field is always re-read from the shared value, so the getter returns the shared
            ' name even when it differs from the value just assigned.
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto


        End Set
    End Property


#End Region


    ''' <summary>
    ''' Exceptions from IniciaBase are reported through TratamentoErro and not rethrown, so a caller
    ''' such as LancaReceita carries on to its SQL even when setup failed.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try

            Call IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            ' The report passed to ProcessaErro is the full exception text followed by two
            ' carriage returns, plus the method label on the next line.
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            ' Pos(1), when present, is the upper-cased trace text that follows the first "LINE" marker.
            If Pos.Length > 1 Then tr.LinhaErro = CInt(Val(Pos(1)))

            tr.ProcessaErro()

        End Try
    End Sub
    ''' <summary>
    ''' Builds one ContasReceber per alid015 row read from Dr and skips rows whose Codigo is empty.
    ''' It only reads Dr and never closes it, so the reader's owner must close it.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader, Optional ByVal NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)

        Dim Lista As New List(Of ContasReceber)


        Try

            Do While Dr.Read
                Dim Fornecedor As New ContasReceber

                Dim LcCodigo As String
                LcCodigo = Dr("Codigo").ToString
                If LcCodigo.Length > 0 Then
                    Fornecedor.Codigo = LcCodigo
                    Fornecedor.Acrescimo = Dr("Acrescimo").ToString
                    Fornecedor.Cliente = Dr("cliente").ToString
                    ' The TPMONET code is copied as stored, with no lookup by name.
                    Fornecedor.CodigoTipoMonetario = Dr("TPMONET").ToString
                    Dim LcData As String
                    LcData = Dr("DTPAGTO").ToString
                    ' Each date column is copied only when it is non-empty and IsDate accepts it.
                    ' A null or malformed date leaves that property as a new ContasReceber holds
                    ' it.
                    If LcData.Length > 0 AndAlso IsDate(LcData) Then
                        Fornecedor.DataPagamento = LcData
                    End If

                    LcData = Dr("DATA").ToString
                    If LcData.Length > 0 AndAlso IsDate(LcData) Then
                        Fornecedor.Emissao = LcData
                    End If

                    Fornecedor.NF = Dr("Nf").ToString
                    Fornecedor.Valor = Dr("Valor").ToString
                    Fornecedor.ValorPago = Dr("VALPAGO").ToString

                    LcData = Dr("DTVENC").ToString
                    If LcData.Length > 0 AndAlso IsDate(LcData) Then
                        Fornecedor.Vencimento = LcData
                    End If

                    Lista.Add(Fornecedor)
                End If

            Loop


        Catch ex As Exception
            ' On any failure the partial list is dropped and Nothing is returned after the error
            ' is reported and shown in a message box, so callers must allow for Nothing.
            Lista = Nothing
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "ContasReceberDraleVel.crialista" & vbCr
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function
    ''' <summary>
    ''' Returns True when at least one instalment insert reports success through ExecutaSql; the
    ''' result of the delete is not counted. A QuantidadeParcela of zero runs no insert and returns
    ''' False, and a later failing insert does not turn an earlier True back to False.
    ''' </summary>
    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita

        Dim RetornoSql As Boolean = False
        Dim Parcela As Integer = 0
        Dim LcData As Date
        Dim LcValorAcresimo As Decimal = 0
        Dim LcValorParcela As Decimal = 0
        InciciaAcessoBase()
        ' Earlier instalments of this invoice are removed first, so issuing it again replaces them
        ' instead of adding duplicates. The match is on the exact number. An empty number skips
        ' the delete.
        If DadosNota.NumeroNota.Length > 0 Then
            StrSql = "Delete from alid015 where nf = '" & Replace(DadosNota.NumeroNota, "'", "''") & "'"

            ClAcesso.ExecutaSql(StrSql, False, 0, False)

        End If
        ' Each instalment becomes one row, and the note has date and value fields only for
        ' instalments 1 to 5. Example: three instalments give three inserts, all with the same nf,
        ' cliente, payment condition and emission date.
        For Parcela = 1 To Convert.ToInt32(DadosNota.QuantidadeParcela)
            Select Case Parcela
                Case 1
                    LcData = DadosNota.Vencimento1
                    LcValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria1)
                Case 2
                    LcData = DadosNota.Vencimento2
                    LcValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria2)
                Case 3
                    LcData = DadosNota.Vencimento3
                    LcValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria3)
                Case 4
                    LcData = DadosNota.Vencimento4
                    LcValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria4)
                Case 5
                    LcData = DadosNota.Vencimento5
                    LcValorParcela = Convert.ToDecimal(DadosNota.ValorPromissoria5)
            End Select
            ' The column order must match the values appended below: nf, cliente, TPMONET, valor,
            ' data, DTVENC, then DTPAGTO only when the instalment is due today, then VALPAGO and
            ' Acrescimo.
            StrSql = "Insert alid015(nf,cliente,TPMONET,valor,data,DTVENC,"
            ' An instalment due today is written as already paid. DTPAGTO is set, and VALPAGO
            ' takes this instalment's value.
            If LcData.Date = Date.Today Then
                StrSql &= "DTPAGTO,"
                ' This variable is what goes into VALPAGO. With three instalments of 100 where
                ' only the second is due today, the inserts carry VALPAGO 0, 100 and 0.
                LcValorAcresimo = LcValorParcela
            Else
                LcValorAcresimo = 0
            End If

            StrSql &= "VALPAGO,Acrescimo) values("

            StrSql &= "'" & Replace(DadosNota.NumeroNota, "'", "''") & "',"
            StrSql &= "'" & Replace(CStr(DadosNota.Cliente), "'", "''") & "',"
            ' The note's payment condition text is stored in the TPMONET column.
            StrSql &= "'" & Replace(DadosNota.CodicaoPagamento, "'", "''") & "',"
            ' Decimal.ToString follows the current culture, so a comma separator is swapped for a
            ' dot to form a SQL number; for example, 150,75 becomes 150.75.
            StrSql &= LcValorParcela.ToString.Replace(",", ".") & ","

            ' Dates are written as hash-delimited literals, month first with a two-digit year. The
            ' escaped slash stays a slash whatever the culture's date separator is.
            StrSql &= "#" & Format(DadosNota.Emissao, "MM\/dd\/yy") & "#,"
            StrSql &= "#" & Format(LcData, "MM\/dd\/yy") & "#,"

            ' This repeats the test that added the DTPAGTO column, so the extra value appears
            ' exactly when the extra column does and the column and value counts stay equal.
            If LcData.Date = Date.Today Then
                StrSql &= "#" & Format(LcData, "MM\/dd\/yy") & "#,"
            End If
            StrSql &= LcValorAcresimo.ToString.Replace(",", ".") & ","
            ' The note's whole Acrescimo is written on every instalment row rather than divided
            ' among them.
            StrSql &= DadosNota.Acrescimo.ToString.Replace(",", ".") & ")"
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) Then
                RetornoSql = True
            End If

        Next


        Return RetornoSql

    End Function
    Public Function Exclui_Contas(ByVal NumeroNF As String, ByVal Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas

    End Function

    Public Function TemContasAtrasadas(ByVal CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas


    End Function
    Public Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita

    End Function
    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero



    End Function

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado

    End Function
    Public Function QuitaConta(ByVal Codigo As Integer, ByVal DataPag As String, ByVal ValorPago As Double, ByVal Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta


    End Function

    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String, Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero
    End Sub

    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita
    End Function

    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
    End Function

    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
    End Function
End Class
