' Implements IContasReceber over the tblContasRec and TblFormaPag tables, with queries built as
' text. ListaReceita runs a filtered select and turns the DataSet into ContasReceber objects
' through CriaListaReceita, swallowing failures so the caller always gets a list.
' BuscaCodigoTipoMonetario maps a payment-type name to its Codigo and is also called by CriaLista
' once per row read. Query methods start the connection with InciciaAcessoBase or IniciaBase
' before using ClAcesso. LancaReceita and Exclui_Contas report success without touching the
' database.
Imports System.Data.OleDb
Public Class ContasReceberFenravan
    Implements IContasReceber

    ''' <summary>
    ''' Backing store for Erro; only callers assigning Erro change it.
    ''' </summary>
    Private _Erro As String
#Region "Variaveis"
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
#End Region

    Public Sub New()

    End Sub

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
            ' A blank value keeps the shared name, and the field is then re-read from it, so the
            ' getter can return a name other than the one just assigned.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto


        End Set
    End Property


#End Region


    ''' <summary>
    ''' Failures from IniciaBase are reported and swallowed. Because BuscaCodigoTipoMonetario calls
    ''' this on every lookup, setup runs once per row when CriaLista drives those lookups.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try

            Call IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Pos.Length > 1 Then tr.LinhaErro = CInt(Val(Pos(1)))

            tr.ProcessaErro()

        End Try
    End Sub
    ''' <summary>
    ''' Maps tblContasRec reader rows that have a non-empty codigoCR into ContasReceber.
    ''' CodigoTipoMonetario comes from a TblFormaPag lookup by the TipoPag name, so each row costs
    ''' one extra query while Dr is still being read.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader, Optional ByVal NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)

        Dim Lista As New List(Of ContasReceber)


        Try

            Do While Dr.Read
                Dim Fornecedor As New ContasReceber

                Dim LcCodigo As String
                LcCodigo = Dr("codigoCR").ToString
                If LcCodigo.Length > 0 Then
                    Fornecedor.Codigo = LcCodigo
                    ' JurosPago fills Acrescimo and Recebimento fills ValorPago. DataReceb,
                    ' DataLancamento and Vencimento fill the payment, emission and due dates only
                    ' when IsDate accepts them.
                    Fornecedor.Acrescimo = Dr("JurosPago").ToString
                    Fornecedor.Cliente = Dr("NomeCli").ToString
                    Fornecedor.CodigoTipoMonetario = BuscaCodigoTipoMonetario(Dr("TipoPag").ToString)
                    Dim LcData As String
                    LcData = Dr("DataReceb").ToString
                    If LcData.Length > 0 AndAlso IsDate(LcData) Then
                        Fornecedor.DataPagamento = LcData
                    End If

                    LcData = Dr("DataLancamento").ToString
                    If LcData.Length > 0 AndAlso IsDate(LcData) Then
                        Fornecedor.Emissao = LcData
                    End If

                    Fornecedor.NF = Dr("Documento").ToString
                    Fornecedor.Valor = Dr("Valor").ToString
                    Fornecedor.ValorPago = Dr("Recebimento").ToString

                    LcData = Dr("Vencimento").ToString
                    If LcData.Length > 0 AndAlso IsDate(LcData) Then
                        Fornecedor.Vencimento = LcData
                    End If

                    Lista.Add(Fornecedor)
                End If

            Loop


        Catch ex As Exception
            ' Any failure discards the rows gathered so far and returns Nothing after the error is
            ' reported and shown.
            Lista = Nothing
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Produtoscae.crialista" & vbCr
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function
    ''' <summary>
    ''' Reports success for every note without writing any row.
    ''' </summary>
    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita

        Dim RetornoSql As Boolean = False
        RetornoSql = True

        Return RetornoSql

    End Function



    ''' <summary>
    ''' Returns the Codigo of the first matching row. No matching row, or any exception, gives
    ''' Nothing.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(ByVal Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario

        ' Dr stays Nothing if the query throws before assignment; the Finally block still tries to
        ' close it.
        Dim Dr As IDataReader
        InciciaAcessoBase()

        Try
            StrSql = "Select * from TblFormaPag where nome='" & Replace(Nome, "'", "''") & "'"
            Dr = ClAcesso.ObtemDataRead(StrSql, False)

            ' Returning from inside the loop keeps only the first row, and the Finally block still
            ' runs and closes the reader.
            Do While Dr.Read
                Return CStr(Dr("Codigo"))
            Loop


        Catch ex As Exception

        Finally
            Try
                ' The inner Try absorbs a failing Close, including the NullReferenceException
                ' raised when Dr was never assigned.
                Dr.Close()
            Catch ex As Exception


            End Try

        End Try
    End Function

    ''' <summary>
    ''' Always reports True and removes no rows.
    ''' </summary>
    Public Function Exclui_Contas(ByVal NumeroNF As String, ByVal Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas

        Return True


    End Function

    Public Function TemContasAtrasadas(ByVal CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas


    End Function

    ''' <summary>
    ''' Codigo and NF each add a condition: the first one added is prefixed with Where and later
    ''' ones with and. Codigo is compared with the Documento column. Example: Codigo 12 and NF A1
    ''' yield Where Documento=12 and NF='A1'.
    ''' </summary>
    Public Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim Lista As New List(Of ContasReceber)
        Dim Dr As DataSet
        Try

            Call IniciaBase(Nothing, False)

            ' Declared locally, so building this query leaves the StrSql that the other methods
            ' share untouched.
            Dim StrSql As String = ""


            StrSql = "Select Valor,Vencimento,NF,TipoPag FROM tblContasRec"


            Dim Filtro As String = ""
            If Codigo > 0 Then
                If Filtro.Length = 0 Then
                    Filtro = " Where "
                Else
                    Filtro = Filtro & " and "

                End If

                Filtro = Filtro & "Documento=" & Codigo
            End If

            If NF.Length > 0 Then
                If Filtro.Length = 0 Then
                    Filtro = " Where "
                Else
                    Filtro = Filtro & " and "

                End If

                Filtro = Filtro & "NF='" & Replace(NF, "'", "''") & "'"
            End If


            ' Rows come back ordered by due date, then by CodigoCR when due dates are equal.
            StrSql = StrSql & Filtro & " Order by Vencimento,CodigoCR"

            Dr = ClAcesso.ObtemDataset(StrSql, "")


            Lista = CriaListaReceita(Dr)


        Catch ex As Exception

        End Try

        ' Lista starts as an empty list, and CriaListaReceita always returns a list. Callers
        ' therefore never get Nothing, even when the query failed and the error was swallowed.
        Return Lista

    End Function

    ''' <summary>
    ''' Copies Valor, Vencimento and TipoPag from each row of the first table and sets Codigo to 0
    ''' on every entry. A cell that can't be converted to its property raises an exception that ends
    ''' the loop, and the rows copied before it are returned.
    ''' </summary>
    Private Function CriaListaReceita(ByVal Dr As DataSet) As List(Of ContasReceber)

        Dim Lista As New List(Of ContasReceber)


        Try

            For ContF = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Fornecedor As New ContasReceber
                Fornecedor.Codigo = 0
                Fornecedor.Valor = Dr.Tables(0).Rows(ContF)("Valor")
                Fornecedor.Vencimento = Dr.Tables(0).Rows(ContF)("Vencimento")
                ' TipoPag goes into TipoMonetario as text, unlike CriaLista, which puts the
                ' looked-up code into CodigoTipoMonetario.
                Fornecedor.TipoMonetario = Dr.Tables(0).Rows(ContF)("TipoPag").ToString
                Lista.Add(Fornecedor)


            Next

        Catch ex As Exception

        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Builds an update that sets BoletoGerado to true, stores the escaped nosso número, clears
    ''' ContaEnviado and sets EnvioBoleto to today as a month-first literal with a two-digit year.
    ''' </summary>
    Public Function SalvaNossoNumero(ByVal LcNossoNumero As String, ByVal Venciemnto As String, ByVal LcDoc As String, ByVal Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero
        Try

            Call IniciaBase(Nothing, False)

            Dim StrSql As String = "Update tblcontasrec set BoletoGerado=true,NossoNumero='" & Replace(LcNossoNumero, "'", "''") & "'," &
                            "ContaEnviado=''," &
                            "EnvioBoleto=#" & Format(Date.Today, "MM\/dd\/yy") & "#"

        Catch ex As Exception

        End Try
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
End Class
