' Builds a fixed-width Sintegra text file for the period DataI to dataF. GeraSintegra fills
' Registro10 and Registro11 from the emitente row. It turns incoming and then outgoing notes into
' one Registro50 line per CFOP group and one Registro54 line per item, loads the cupom 60 lists
' whose flags are set, and registers each product code at most once in lista75. EscreveSintegra
' then opens a file named after DataI's month and calls the Escreve methods in file order, ending
' with the 90 totals lines. After writing, GeraSintegra reshapes the Registro50 list for callers
' and adds one summary row per 60A entry.
Imports Cytanex.Cupom

''' <summary>
''' Builds each Sintegra record type into in-memory lists, then writes them all to the file in one
''' pass. The lists and counters are never cleared, so a second call to GeraSintegra on the same instance adds
''' to the first run's records.
''' </summary>
Public Class ProcessaSintegra

    ''' <summary>
    ''' Every note fetched by ProcessaRegistroEntrada and ProcessaRegistroSaida is appended here
    ''' before its records are built, incoming notes first.
    ''' </summary>
    Dim ListaNF As New List(Of notaFiscalParaSintegra)
    'Definição de Listas usadas na processamento do Sintegra
    Dim Lista50 As New List(Of Registro50)
    ''' <summary>
    ''' Item lines for incoming and outgoing notes. After each note's items come its freight (991),
    ''' insurance (992), PIS/COFINS (993) and other-expense (997) lines when present, and Escreve54
    ''' writes them in insertion order.
    ''' </summary>
    Dim Lista54 As New List(Of Registro54)
    ''' <summary>
    ''' Escreve90 emits a type-53 totals line only when this list has entries.
    ''' </summary>
    Dim Lista53 As New List(Of Registro53)
    Dim lista70 As New List(Of Registro70)
    Dim lista74 As New List(Of Registro74)
    ''' <summary>
    ''' Product catalog lines, keyed by the 14-character padded product code. Note items and the 60D
    ''' and 60I cupom rows feed it through GeraRegistro75, and the first item seen for a code sets
    ''' its values.
    ''' </summary>
    Dim lista75 As New List(Of Registro75)

    ''' <summary>
    ''' Each of these five lists is replaced wholesale when its GeraRegistro60 method runs. When the
    ''' matching flag is off, the list keeps whatever it held before.
    ''' </summary>
    Dim lista60M As New List(Of Registro60M)
    Dim lista60A As New List(Of Registro60A)
    Dim lista60RD As New List(Of Registro60RD)
    Dim lista60I As New List(Of Registro60I)
    Dim lista60RM As New List(Of Registro60RM)

    ''' <summary>
    ''' Single header records that GeraRegistro10 and GeraRegistro11 fill and Escreve10 and
    ''' Escreve11 read back; a second run overwrites their fields.
    ''' </summary>
    Dim Registro10 As New Registro10
    Dim Registro11 As New Registro11
    ''' <summary>
    ''' Counts the lines written by Escreve10 through Escreve75 but not the 90 lines; Escreve90
    ''' builds its totals from the list sizes instead.
    ''' </summary>
    Dim TotalRegistro As Integer = 0
    ''' <summary>
    ''' Period bounds that GeraSintegra sets before any other step; every DAO query, the 10 and 75
    ''' date fields and the file name read them.
    ''' </summary>
    Dim DataI As Date
    Dim dataF As Date
    ''' <summary>
    ''' On failure, GeraRegistro10, GeraRegistro11, GeraRegistro75 and EscreveSintegra put their
    ''' message here, and GeraSintegra throws it as the exception text when a step returns False.
    ''' </summary>
    Dim Erro As String = ""
    ''' <summary>
    ''' Shared data access objects for note headers and items: the entry methods use DaoEntrada and
    ''' the saída methods use DaoSaida.
    ''' </summary>
    Dim DaoEntrada As New DAOSintegra.Entradas
    Dim DaoSaida As New DAOSintegra.Saidas
    ''' <summary>
    ''' Purpose code passed to GeraSintegra; only its first character reaches Registro10.
    ''' </summary>
    Dim Finalidadesintegra As String
    ''' <summary>
    ''' BuscaNomeArquivo builds this full path. If that method fails before assigning it, the path
    ''' stays empty and creating the writer throws.
    ''' </summary>
    Dim NomeArquivo As String = ""
    ''' <summary>
    ''' EscreveSintegra opens this writer before any Escreve method runs, and every Escreve method
    ''' writes through it on the assumption that it is open.
    ''' </summary>
    Dim FileSintegra As System.IO.StreamWriter
    ''' <summary>
    ''' Item counter for outgoing notes. GeraSaidaRegistro54 resets it to 1 for each note, and the
    ''' freight, insurance, PIS/COFINS and other-expense methods also advance it even though their
    ''' lines carry fixed item numbers.
    ''' </summary>
    Dim NumeroItem As Integer = 0
    ''' <summary>
    ''' When True, EscreveSintegra calls Escreve74 between the 60 sections and the 75 section.
    ''' </summary>
    Public Property GerarInventario As Boolean
    ''' <summary>
    ''' Once GeraSintegra finishes, this refers to the same list object as Lista50, reshaped for
    ''' display rather than for the file.
    ''' </summary>
    Public Property ListaRegistro50 As New List(Of Registro50)
    ''' <summary>
    ''' Each Gera60 flag decides whether GeraSintegra loads the matching cupom list.
    ''' </summary>
    Public Property Gera60M As Boolean
    Public Property Gera60A As Boolean
    Public Property Gera60I As Boolean
    Public Property Gera60D As Boolean
    Public Property Gera60R As Boolean

    ''' <summary>
    ''' Maps the listed accented letters to plain ones, drops the ordinal and degree signs and turns
    ''' superscript three into 3; any other character passes through, so São João becomes Sao Joao.
    ''' A Nothing input throws inside the Try and comes back as Nothing.
    ''' </summary>
    Private Function TiraAcento(ByVal Valor As String) As String
        Dim Retorno As String = ""
        Try
            Retorno = Valor.Replace("ç", "c").Replace("Ç", "C").Replace("á", "a").Replace("Á", "A")
            Retorno = Retorno.Replace("Ã", "A").Replace("ã", "a").Replace("é", "e").Replace("í", "i")
            Retorno = Retorno.Replace("Ú", "U").Replace("ú", "u").Replace("Ó", "O").Replace("Õ", "O")
            Retorno = Retorno.Replace("õ", "o").Replace("É", "E").Replace("º", "").Replace("ª", "").Replace("³", "3").Replace("°", "")
        Catch ex As Exception
            Retorno = Valor
        End Try
        Return Retorno

    End Function
    ''' <summary>
    ''' Formats a decimal as a digit string with an implied decimal point. The integer part fills
    ''' TamnhoCampo minus decimais digits, zero-padded on the left, and the fraction fills decimais
    ''' digits, padded on the right. Extra fraction digits are cut rather than rounded, and an
    ''' integer part that is too long loses its leading digits.
    ''' </summary>
    Private Function AcertaNumeroSIntegra(ByVal Valor As Decimal, ByVal decimais As Integer, ByVal TamnhoCampo As Integer) As String
        Dim Retorno As String = ""
        Dim SDecimais As String = ""
        Dim SInteira As String

        SInteira = ""
        For n As Integer = 1 To TamnhoCampo - decimais
            SInteira += "0"
        Next
        For n As Integer = 1 To decimais
            SDecimais += "0"
        Next

        Try
            ' Splitting on a comma relies on the current culture writing a comma as the decimal
            ' separator. Example: 12,345 with decimais 2 and size 12 gives the parts 12 and 345,
            ' then 0000000012 and 34, so the result is 000000001234.
            Dim Numero() As String = Valor.ToString.Split(","c)
            Dim AuxiliarInt As String = ""
            Dim AuxiliarDec As String = ""
            If Numero.Length > 1 Then
                AuxiliarInt = Microsoft.VisualBasic.Right(SInteira & Numero(0), TamnhoCampo - decimais)
                AuxiliarDec = Left(Numero(1) & SDecimais, decimais)
            Else
                ' A whole number has no fraction part, so the decimals are all zeros: 7 with
                ' decimais 0 and size 3 gives 007.
                AuxiliarInt = Right(SInteira & Numero(0), TamnhoCampo - decimais)
                AuxiliarDec = SDecimais
            End If
            Retorno = AuxiliarInt & AuxiliarDec
        Catch ex As Exception
            ' On any failure the result is all zeros at the requested width.
            Retorno = SInteira & SDecimais
        End Try
        Return Retorno

    End Function
    ''' <summary>
    ''' Strips spaces and the listed punctuation so that document numbers such as CNPJ, CPF,
    ''' inscrição, CEP and phone keep only their letters and digits; 12.345/67-8 becomes 12345678. A
    ''' Nothing input comes back unchanged.
    ''' </summary>
    Private Function AcertaString(ByVal Valor As String) As String
        Dim Retorno As String = ""
        Try
            Retorno = Valor.Replace(" ", "").Replace(".", "").Replace("-", "").Replace("/", "").Replace(",", "").Replace("\", "").Replace(")", "").Replace("(", "").Replace("[", "").Replace("]", "").Replace("{", "").Replace("}", "")
        Catch ex As Exception
            Retorno = Valor
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Returns the Portuguese month name for 1 to 12, which goes into the file name; any other
    ''' number gives an empty string.
    ''' </summary>
    Private Function SelecionaMes(ByVal NumeroMes As Integer) As String
        Dim Retorno As String = ""

        Try

            Select Case NumeroMes
                Case 1 : Retorno = "Janeiro"
                Case 2 : Retorno = "Fevereiro"
                Case 3 : Retorno = "Março"
                Case 4 : Retorno = "Abril"
                Case 5 : Retorno = "Maio"
                Case 6 : Retorno = "Junho"
                Case 7 : Retorno = "Julho"
                Case 8 : Retorno = "Agosto"
                Case 9 : Retorno = "Setembro"
                Case 10 : Retorno = "Outubro"
                Case 11 : Retorno = "Novembro"
                Case 12 : Retorno = "Dezembro"
            End Select

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Makes sure the Sintegra folder exists and builds the output path from DataI alone, so two
    ''' runs that start in the same month and year produce the same file name. Errors are swallowed,
    ''' and NomeArquivo then keeps its previous value.
    ''' </summary>
    Private Sub BuscaNomeArquivo()
        Try
            'Verifica se o local onde será gravado o Sintegra existe se não cria o diretorio
            If Not System.IO.Directory.Exists(BeltaRex.Variaveis.GlLocalSintegra) Then System.IO.Directory.CreateDirectory(BeltaRex.Variaveis.GlLocalSintegra)
            ' Adding the trailing separator rewrites the shared setting itself, so later readers
            ' of GlLocalSintegra also see it.
            If Microsoft.VisualBasic.Right(BeltaRex.Variaveis.GlLocalSintegra, 1) <> IO.Path.DirectorySeparatorChar Then
                BeltaRex.Variaveis.GlLocalSintegra = BeltaRex.Variaveis.GlLocalSintegra & IO.Path.DirectorySeparatorChar
            End If
            ' Example: a DataI in March gives Sintegra-Março-<year>.txt inside the configured
            ' folder.
            NomeArquivo = BeltaRex.Variaveis.GlLocalSintegra & "Sintegra-" & SelecionaMes(Month(DataI)) & "-" & Format(DataI, "yyyy") & ".txt"

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Loads the incoming notes for the period and builds their 50, 54 and 75 records, passing
    ''' SistemaDBF through to every DaoEntrada call. The first note whose processing fails stops the
    ''' loop. Records already added for earlier notes stay in the lists, the full exception text is
    ''' shown, and the method returns False.
    ''' </summary>
    Private Function ProcessaRegistroEntrada(Optional SistemaDBF As Boolean = False) As Boolean
        Dim Retorno As Boolean = False
        Dim ListaNFAux As New List(Of notaFiscalParaSintegra)

        Try

            ListaNFAux = DaoEntrada.BuscaNota(DataI, dataF, SistemaDBF)

            ' All fetched notes go into ListaNF before any record is built, so ListaNF also holds
            ' notes that a later failure left unprocessed.
            For Each nota In ListaNFAux
                ListaNF.Add(nota)
            Next

            For Each nota As notaFiscalParaSintegra In ListaNFAux

                If GeraEntradaRegistro54(nota, SistemaDBF) = False Then
                    Throw New Exception("Erro Processando os dados da nota fiscal de entrada:" & nota.NumeroNF)
                End If

            Next

            Retorno = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = False
        End Try

        Return Retorno

    End Function
    ''' <summary>
    ''' Builds the records for one incoming note: first a Registro50 per CFOP group, then a
    ''' Registro54 and a catalog entry per item, then extra 54 lines for freight, insurance, summed
    ''' PIS/COFINS and other expenses. Item numbers come from the local ItemNota, which restarts at
    ''' 1 for every note. Any exception is shown in a message box and returns False, which stops
    ''' ProcessaRegistroEntrada.
    ''' </summary>
    Private Function GeraEntradaRegistro54(ByVal NotaFiscal As notaFiscalParaSintegra, Optional SistemaDBF As Boolean = False) As Boolean
        Dim ListaDadosNota As New List(Of NotaFiscalDadosParaSintegra)
        Dim ListaDadosNotaCFOP As New List(Of NotaFiscalDadosParaSintegraCFOP)
        Dim ItemNota As Integer = 1
        Dim Retorno As Boolean = False
        Dim CFOP As String = ""
        Dim Cnpj As String
        Dim SomaPisCofins As Decimal = 0

        Try
            ' Processa dados para o Registro 50
            ListaDadosNotaCFOP = DaoEntrada.BuscaDadosNotaAgrupadoCFOP(NotaFiscal.CodNF, SistemaDBF)

            ' GeraEtradaRegistro50 repeats the CNPJ/CPF and estado checks and reports its own
            ' errors. A supplier missing either one therefore triggers a message there and then
            ' again from the checks below.
            For Each Dados As NotaFiscalDadosParaSintegraCFOP In ListaDadosNotaCFOP
                GeraEtradaRegistro50(NotaFiscal, Dados)
            Next

            'Processa dados para o Registro 54
            'Inicialmente verifica se o cnpj e estado de origem estão preenchidos
            Cnpj = AcertaString(NotaFiscal.Cnpj)
            ' The CPF is used only when the CNPJ is empty after stripping punctuation; with
            ' neither, the note fails.
            If Cnpj.Length = 0 Then Cnpj = AcertaString(NotaFiscal.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Fornecedor não cadastrado.")
            If NotaFiscal.Estado.Replace(" ", "").Length = 0 Then Throw New Exception("O estado do Fornecedor não cadastrado.")

            ListaDadosNota = DaoEntrada.BuscaDadosNota(NotaFiscal.CodNF, SistemaDBF)
            SomaPisCofins = 0
            For Each Produto As NotaFiscalDadosParaSintegra In ListaDadosNota
                CFOP = Produto.CFOP

                Dim DadoRegistro54 As New Registro54

                DadoRegistro54.Tipo = "54"
                DadoRegistro54.CNPJ = Cnpj
                ' A blank modelo defaults to 01 and a blank série to 001. Otherwise they are
                ' zero-padded on the left and cut to 2 and 3 characters, so série 1 gives 001.
                If NotaFiscal.Modelo.Replace(" ", "").Length = 0 Then
                    DadoRegistro54.Modelo = "01"
                Else
                    DadoRegistro54.Modelo = Microsoft.VisualBasic.Right("00" & NotaFiscal.Modelo, 2)
                End If
                If NotaFiscal.Serie.Replace(" ", "").Length = 0 Then
                    DadoRegistro54.serie = "001"
                Else
                    DadoRegistro54.serie = Microsoft.VisualBasic.Right("000" & NotaFiscal.Serie, 3)
                End If
                ' Only the last six characters of the stripped number survive, so 1234567 becomes
                ' 234567.
                DadoRegistro54.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(NotaFiscal.NumeroNF), 6)
                DadoRegistro54.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(Produto.CFOP), 4)
                DadoRegistro54.CST = Microsoft.VisualBasic.Right("000" & AcertaString(Produto.CST), 3)
                ' ItemNota is formatted with no decimals in a 3-wide field, so item 1 becomes 001.
                DadoRegistro54.NumeroDoItem = AcertaNumeroSIntegra(ItemNota, 0, 3)
                ' The code is padded with spaces and cut to 14 characters. GeraRegistro75 builds
                ' its key the same way, so the 54 and 75 lines carry identical codes.
                DadoRegistro54.CodigoProduto = Microsoft.VisualBasic.Left(Produto.CodProduto & "               ", 14)
                ' Quantity uses three implied decimals in 11 digits, so 2,5 becomes 00000002500.
                DadoRegistro54.Quantidade = AcertaNumeroSIntegra(Produto.Quantidade, 3, 11)
                DadoRegistro54.ValorTotalProduto = AcertaNumeroSIntegra(Produto.Valor, 2, 12)
                DadoRegistro54.ValorDesconto_DespesaAcessoria = AcertaNumeroSIntegra(Produto.Desconto_Despesa_Acessoria, 2, 12)
                ' With an ICMS rate, the item's own base goes in the ICMS field. With a zero rate,
                ' the whole item value is reported as the ST base instead.
                If Produto.AliquotaICms > 0 Then
                    DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(Produto.BaseCalculoIcms, 2, 12)
                    DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
                Else
                    DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 12)
                    DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(Produto.Valor, 2, 12)
                End If
                ' IPI is recomputed from value and rate: Valor 100 at 10 percent gives 10, written
                ' 000000001000.
                DadoRegistro54.ValorIPI = AcertaNumeroSIntegra(Produto.Valor * (CDec(Produto.AliquotaIPI) / 100), 2, 12)
                DadoRegistro54.AliquotaIcms = AcertaNumeroSIntegra(Produto.AliquotaICms, 2, 4)
                ' PIS and COFINS of all items are summed into a single 993 line after the loop
                ' instead of being reported per item.
                SomaPisCofins += Produto.Pis + Produto.Cofins
                ItemNota += 1
                Lista54.Add(DadoRegistro54)
                ' Adds the product to the 75 catalog unless its code is already there; the return
                ' value is not checked.
                Me.GeraRegistro75(Produto)
            Next
            ' CFOP holds the last item's CFOP, and every expense line reuses it. A note with no
            ' items passes an empty CFOP, which is written as 0000.
            If NotaFiscal.Frete > 0 Then GeraRegistroFrete(CFOP, NotaFiscal)
            If NotaFiscal.Seguro > 0 Then GeraRegistroSeguro(CFOP, NotaFiscal)
            If SomaPisCofins > 0 Then GeraRegistroPisConfis(CFOP, NotaFiscal, SomaPisCofins)
            If NotaFiscal.Outras > 0 Then GeraRegistroOutros(CFOP, NotaFiscal)
            Retorno = True
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro gerando os registros de entrada:" & ex.Message, MsgBoxStyle.Information, "Aviso")
            Retorno = False
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Builds one Registro50 for a CFOP group of an incoming note, marked with emitente T. When the
    ''' group has a rate, the ICMS base is its full value and the ICMS value is rate/100 times that
    ''' value. On error it shows a message and returns True, so the caller goes on to the 54 lines.
    ''' </summary>
    Private Function GeraEtradaRegistro50(ByVal Dados As notaFiscalParaSintegra, ByVal DadosNota As NotaFiscalDadosParaSintegraCFOP) As Boolean
        'Rotina que gera o Registro 50 lendo as informações do fornecedor de SQL
        Dim Retorno As Boolean = False
        Try

            Dim Registro As New Registro50
            Dim cpf As String
            cpf = AcertaString(Dados.Cnpj)
            ' Falls back to the CPF only when the stripped CNPJ is empty and a CPF is present.
            If cpf.Length = 0 AndAlso
                Dados.CPF.Length > 0 Then cpf = AcertaString(Dados.CPF)
            If cpf.Length = 0 Then Throw New Exception("CNPJ / CPF do Fornecedor não cadastrado.")
            If Dados.Estado.Replace(" ", "").Length = 0 Then Throw New Exception("O estado do Fornecedor não cadastrado.")
            Registro.Tipo = "50"
            Registro.CNPJ = cpf
            ' The inscrição is padded with spaces to 14 characters, and a longer one is cut.
            Registro.InscricaoEstadual = Microsoft.VisualBasic.Left(AcertaString(Dados.Inscricao) & "               ", 14)
            Registro.DataEmissao = Variaveis.AcertaDataSintegra(Dados.Data)
            Registro.Estado = Dados.Estado
            If Dados.Modelo.Replace(" ", "").Length = 0 Then
                Registro.Modelo = "01"
            Else
                Registro.Modelo = Microsoft.VisualBasic.Right("00" & Dados.Modelo, 2)
            End If
            If Dados.Serie.Replace(" ", "").Length = 0 Then
                Registro.serie = "001"
            Else
                Registro.serie = Microsoft.VisualBasic.Right("000" & Dados.Serie, 3)
            End If
            Registro.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(Dados.NumeroNF), 6)
            Registro.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(DadosNota.CFOP), 4)
            Registro.Emitente = "T"
            Registro.ValorTotal = AcertaNumeroSIntegra(DadosNota.Valor, 2, 13)
            If DadosNota.Icms > 0 Then
                Registro.BaseCalculoIcms = AcertaNumeroSIntegra(DadosNota.Valor, 2, 13)
            Else
                Registro.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 13)
            End If
            If DadosNota.Icms > 0 Then
                ' Example: ICMS 18 on a group value of 200 gives 36, written 0000000003600, and
                ' the rate field below reads 1800.
                Dim ValorImposto As Decimal = CDec(DadosNota.Icms) / 100 * DadosNota.Valor
                Registro.ValorIcms = AcertaNumeroSIntegra(ValorImposto, 2, 13)
            Else
                Registro.ValorIcms = AcertaNumeroSIntegra(0, 2, 13)
            End If
            Registro.ValorIsentaNaoTributada = AcertaNumeroSIntegra(0, 2, 13)
            Registro.Outras = AcertaNumeroSIntegra(0, 2, 13)
            Registro.AliquotaIcms = AcertaNumeroSIntegra(DadosNota.Icms, 2, 4)
            Registro.SituacaoNota = "N"
            ' ValorIcmsST and ValorNFTotal are kept as plain text and Escreve50 does not write
            ' them; GeraSintegra shows ValorNFTotal as the invoice total.
            Registro.ValorIcmsST = CStr(Dados.ICMSSub)
            Registro.ValorNFTotal = CStr(Dados.Total)
            Me.Lista50.Add(Registro)
            Retorno = True
        Catch ex As Exception
            Retorno = True
            MsgBox("Foi encontrado o seguinte erro processando o Registro 50 de Entrada:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try


        Return Retorno
    End Function
    ''' <summary>
    ''' Same flow as ProcessaRegistroEntrada for outgoing notes, without the SistemaDBF switch.
    ''' Notes go into ListaNF first, then GeraSaidaRegistro54 runs per note. The first failure stops
    ''' the loop, shows a message and returns False, which makes GeraSintegra abort before any file
    ''' is written.
    ''' </summary>
    Private Function ProcessaRegistroSaida() As Boolean
        Dim Retorno As Boolean = False
        Dim ListaNFAux As New List(Of notaFiscalParaSintegra)
        Try

            ListaNFAux = DaoSaida.BuscaNota(DataI, dataF)
            For Each nota In ListaNFAux
                ListaNF.Add(nota)
            Next

            For Each nota As notaFiscalParaSintegra In ListaNFAux
                If GeraSaidaRegistro54(nota) = False Then
                    Throw New Exception("Erro Processando os dados da nota fiscal de saida:" & nota.NumeroNF)
                End If
            Next


            Retorno = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = False
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Builds the records for one outgoing note. Unlike the entry path, the client CNPJ is
    ''' zero-padded to 14, the note discount is spread over every item and CFOP group through
    ''' PercentDesconto, and item numbers come from the NumeroItem field. The ICMS base is the item
    ''' value when there is a rate and zero otherwise, and the ST base is written as zero in both
    ''' cases.
    ''' </summary>
    Private Function GeraSaidaRegistro54(ByVal NotaFiscal As notaFiscalParaSintegra) As Boolean
        'Rotina que gera o Registro 54 lendo as informações da nota fiscal de SQL
        Dim ListaDadosNota As New List(Of NotaFiscalDadosParaSintegra)
        Dim ListaDadosNotaCFOP As New List(Of NotaFiscalDadosParaSintegraCFOP)
        Dim Retorno As Boolean = False
        Dim CFOP As String = ""

        ' Share of the note discount spread over each item and CFOP group. Example: Desconto 10 on
        ' Total 200 gives 0.05, so an item worth 80 carries 4.00. A note whose Total is 0 spreads no
        ' discount.
        Dim PercentDesconto As Double = If(NotaFiscal.Total = 0, 0, CDbl(NotaFiscal.Desconto) / NotaFiscal.Total)
        Dim Cnpj As String = ""
        Dim SomaPisCofins As Decimal
        Dim Espacos As String = ""
        For C As Integer = 1 To 53
            Espacos = Espacos & " "
        Next
        Try

            ' Each CFOP group gets its 50 line with its share of the discount; GeraSaidaRegistro50
            ' repeats the client checks below and reports its own errors.
            ListaDadosNotaCFOP = DaoSaida.BuscaDadosNotaAgrupadoCFOP(NotaFiscal.CodNF)

            For Each Dados As NotaFiscalDadosParaSintegraCFOP In ListaDadosNotaCFOP
                GeraSaidaRegistro50(NotaFiscal, Dados, PercentDesconto)
            Next

            'Processa dados para o Registro 54
            'Inicialmente verifica se o cnpj e estado de destino estão preenchidos
            Cnpj = AcertaString(NotaFiscal.Cnpj)
            If Cnpj.Length = 0 Then Cnpj = AcertaString(NotaFiscal.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Cliente não cadastrado.")
            If NotaFiscal.Estado.Replace(" ", "").Length = 0 Then Throw New Exception("O estado do Cliente não cadastrado.")

            ListaDadosNota = DaoSaida.BuscaDadosNota(NotaFiscal.CodNF)
            ' Restarting at 1 keeps item numbers per note, so three items get 001, 002 and 003.
            NumeroItem = 1
            For Each Produto As NotaFiscalDadosParaSintegra In ListaDadosNota
                Dim DadoRegistro54 As New Registro54

                DadoRegistro54.Tipo = "54"
                DadoRegistro54.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(Cnpj), 14)
                If NotaFiscal.Modelo.Replace(" ", "").Length = 0 Then
                    DadoRegistro54.Modelo = "01"
                Else
                    DadoRegistro54.Modelo = Microsoft.VisualBasic.Right("00" & NotaFiscal.Modelo, 2)
                End If
                If NotaFiscal.Serie.Replace(" ", "").Length = 0 Then
                    DadoRegistro54.serie = "001"
                Else
                    DadoRegistro54.serie = Microsoft.VisualBasic.Right("000" & NotaFiscal.Serie, 3)
                End If
                DadoRegistro54.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(NotaFiscal.NumeroNF), 6)
                DadoRegistro54.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(Produto.CFOP), 4)
                DadoRegistro54.CST = Microsoft.VisualBasic.Right("000" & AcertaString(Produto.CST), 3)
                ' A NumeroItem above 999 keeps only its last three digits.
                DadoRegistro54.NumeroDoItem = Microsoft.VisualBasic.Right("000" & AcertaString(CStr(NumeroItem)), 3)
                DadoRegistro54.CodigoProduto = Microsoft.VisualBasic.Left(Produto.CodProduto & "               ", 14)
                DadoRegistro54.Quantidade = AcertaNumeroSIntegra(Produto.Quantidade, 3, 11)
                DadoRegistro54.ValorTotalProduto = AcertaNumeroSIntegra(Produto.Valor, 2, 12)
                ' The discount share is computed as a Double and then formatted by
                ' AcertaNumeroSIntegra, which cuts rather than rounds, so fractions of a cent are
                ' dropped.
                DadoRegistro54.ValorDesconto_DespesaAcessoria = AcertaNumeroSIntegra(Produto.Valor * PercentDesconto, 2, 12)
                If Produto.AliquotaICms > 0 Then
                    DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(Produto.Valor, 2, 12)
                    DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
                Else
                    DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 12)
                    DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
                End If
                DadoRegistro54.ValorIPI = AcertaNumeroSIntegra(Produto.Valor * (CDec(Produto.AliquotaIPI) / 100), 2, 12)
                DadoRegistro54.AliquotaIcms = AcertaNumeroSIntegra(Produto.AliquotaICms, 2, 4)

                Me.Lista54.Add(DadoRegistro54)
                Me.GeraRegistro75(Produto)
                Me.NumeroItem += 1
                ' CFOP ends up holding the last item's CFOP, which the expense lines after the
                ' loop reuse.
                CFOP = Produto.CFOP
                SomaPisCofins += Produto.Pis + Produto.Cofins
            Next
            If NotaFiscal.Frete > 0 Then GeraRegistroFrete(CFOP, NotaFiscal)
            If NotaFiscal.Seguro > 0 Then GeraRegistroSeguro(CFOP, NotaFiscal)
            If SomaPisCofins > 0 Then GeraRegistroPisConfis(CFOP, NotaFiscal, SomaPisCofins)
            If NotaFiscal.Outras > 0 Then GeraRegistroOutros(CFOP, NotaFiscal)
            Retorno = True
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro gerando os registros de Saida:" & ex.Message, MsgBoxStyle.Information, "Aviso")
            Retorno = False
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Adds the note's freight as an extra 54 line with the fixed item number 991, blank CST and
    ''' product code, zero quantity and value, and the freight amount in the discount/expense field.
    ''' Any failure, including a missing CNPJ/CPF, is swallowed, and the line is simply left out.
    ''' </summary>
    Public Sub GeraRegistroFrete(ByVal CFOP As String, ByVal NotaFiscal As notaFiscalParaSintegra)
        'O Frete será lançado como um item
        Try

            Dim DadoRegistro54 As New Registro54
            'Processa dados para o Registro 54
            'Inicialmente verifica se o cnpj e estado de destino estão preenchidos
            Dim Cnpj As String
            Cnpj = AcertaString(NotaFiscal.Cnpj)
            If Cnpj.Length = 0 Then Cnpj = AcertaString(NotaFiscal.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Cliente não cadastrado.")

            DadoRegistro54.Tipo = "54"
            DadoRegistro54.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(Cnpj), 14)
            If NotaFiscal.Modelo.Replace(" ", "").Length = 0 Then
                DadoRegistro54.Modelo = "01"
            Else
                DadoRegistro54.Modelo = Microsoft.VisualBasic.Right("00" & NotaFiscal.Modelo, 2)
            End If
            If NotaFiscal.Serie.Replace(" ", "").Length = 0 Then
                DadoRegistro54.serie = "001"
            Else
                DadoRegistro54.serie = Microsoft.VisualBasic.Right("000" & NotaFiscal.Serie, 3)
            End If
            DadoRegistro54.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(NotaFiscal.NumeroNF), 6)
            DadoRegistro54.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(CFOP), 4)
            ' Stripping a single space leaves an empty string, so the CST comes out as three
            ' spaces.
            DadoRegistro54.CST = Microsoft.VisualBasic.Right("   " & AcertaString(" "), 3)
            DadoRegistro54.NumeroDoItem = Microsoft.VisualBasic.Right("000" & AcertaString("991"), 3)
            ' Cutting the run of blanks to 14 leaves a product code of 14 spaces.
            DadoRegistro54.CodigoProduto = Microsoft.VisualBasic.Left("                 ", 14)
            DadoRegistro54.Quantidade = AcertaNumeroSIntegra(0, 3, 11)
            DadoRegistro54.ValorTotalProduto = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorDesconto_DespesaAcessoria = AcertaNumeroSIntegra(NotaFiscal.Frete, 2, 12)
            DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorIPI = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.AliquotaIcms = AcertaNumeroSIntegra(0, 2, 4)

            ' NumeroItem advances even though this line's own number is the fixed 991.
            Me.Lista54.Add(DadoRegistro54)
            Me.NumeroItem += 1

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same shape as GeraRegistroFrete, with item number 992 and the insurance amount; failures are
    ''' swallowed the same way.
    ''' </summary>
    Public Sub GeraRegistroSeguro(ByVal Cfop As String, ByVal NotaFiscal As notaFiscalParaSintegra)
        'O Seguro será lançado como um item
        Try

            Dim DadoRegistro54 As New Registro54
            'Processa dados para o Registro 54
            'Inicialmente verifica se o cnpj e estado de destino estão preenchidos

            Dim Cnpj As String
            Cnpj = AcertaString(NotaFiscal.Cnpj)
            If Cnpj.Length = 0 Then Cnpj = AcertaString(NotaFiscal.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Cliente não cadastrado.")
            DadoRegistro54.Tipo = "54"
            DadoRegistro54.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(Cnpj), 14)
            If NotaFiscal.Modelo.Replace(" ", "").Length = 0 Then
                DadoRegistro54.Modelo = "01"
            Else
                DadoRegistro54.Modelo = Microsoft.VisualBasic.Right("00" & NotaFiscal.Modelo, 2)
            End If
            If NotaFiscal.Serie.Replace(" ", "").Length = 0 Then
                DadoRegistro54.serie = "001"
            Else
                DadoRegistro54.serie = Microsoft.VisualBasic.Right("000" & NotaFiscal.Serie, 3)
            End If
            DadoRegistro54.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(NotaFiscal.NumeroNF), 6)
            DadoRegistro54.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(Cfop), 4)
            DadoRegistro54.CST = Microsoft.VisualBasic.Right("   " & AcertaString(" "), 3)
            DadoRegistro54.NumeroDoItem = Microsoft.VisualBasic.Right("000" & AcertaString("992"), 3)
            DadoRegistro54.CodigoProduto = Microsoft.VisualBasic.Left("                 ", 14)
            DadoRegistro54.Quantidade = AcertaNumeroSIntegra(0, 3, 11)
            DadoRegistro54.ValorTotalProduto = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorDesconto_DespesaAcessoria = AcertaNumeroSIntegra(NotaFiscal.Seguro, 2, 12)
            DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorIPI = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.AliquotaIcms = AcertaNumeroSIntegra(0, 2, 4)

            Me.Lista54.Add(DadoRegistro54)
            Me.NumeroItem += 1

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same shape with item number 993. ValorPisConfis is the sum of all items' PIS and COFINS,
    ''' computed by the caller.
    ''' </summary>
    Public Sub GeraRegistroPisConfis(ByVal CFOP As String, ByVal NotaFiscal As notaFiscalParaSintegra, ByVal ValorPisConfis As Decimal)
        'O PIS/COFINS será lançado como um item
        Try

            Dim DadoRegistro54 As New Registro54
            'Processa dados para o Registro 54
            'Inicialmente verifica se o cnpj e estado de destino estão preenchidos
            Dim Cnpj As String
            Cnpj = AcertaString(NotaFiscal.Cnpj)
            If Cnpj.Length = 0 Then Cnpj = AcertaString(NotaFiscal.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Cliente não cadastrado.")
            DadoRegistro54.Tipo = "54"
            DadoRegistro54.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(Cnpj), 14)
            If NotaFiscal.Modelo.Replace(" ", "").Length = 0 Then
                DadoRegistro54.Modelo = "01"
            Else
                DadoRegistro54.Modelo = Microsoft.VisualBasic.Right("00" & NotaFiscal.Modelo, 2)
            End If
            If NotaFiscal.Serie.Replace(" ", "").Length = 0 Then
                DadoRegistro54.serie = "001"
            Else
                DadoRegistro54.serie = Microsoft.VisualBasic.Right("000" & NotaFiscal.Serie, 3)
            End If
            DadoRegistro54.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(NotaFiscal.NumeroNF), 6)
            DadoRegistro54.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(CFOP), 4)
            DadoRegistro54.CST = Microsoft.VisualBasic.Right("   " & AcertaString(" "), 3)
            DadoRegistro54.NumeroDoItem = Microsoft.VisualBasic.Right("000" & AcertaString("993"), 3)
            DadoRegistro54.CodigoProduto = Microsoft.VisualBasic.Left("                 ", 14)
            DadoRegistro54.Quantidade = AcertaNumeroSIntegra(0, 3, 11)
            DadoRegistro54.ValorTotalProduto = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorDesconto_DespesaAcessoria = AcertaNumeroSIntegra(ValorPisConfis, 2, 12)
            DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorIPI = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.AliquotaIcms = AcertaNumeroSIntegra(0, 2, 4)

            Me.Lista54.Add(DadoRegistro54)
            Me.NumeroItem += 1

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same shape with item number 997 and the note's other-expense amount.
    ''' </summary>
    Public Sub GeraRegistroOutros(ByVal CFOP As String, ByVal NotaFiscal As notaFiscalParaSintegra)
        'As outras despesas serão lançadas como um item
        Try

            Dim DadoRegistro54 As New Registro54
            'Processa dados para o Registro 54
            'Inicialmente verifica se o cnpj e estado de destino estão preenchidos
            Dim Cnpj As String
            Cnpj = AcertaString(NotaFiscal.Cnpj)
            If Cnpj.Length = 0 Then Cnpj = AcertaString(NotaFiscal.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Cliente não cadastrado.")
            DadoRegistro54.Tipo = "54"
            DadoRegistro54.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(Cnpj), 14)
            If NotaFiscal.Modelo.Replace(" ", "").Length = 0 Then
                DadoRegistro54.Modelo = "01"
            Else
                DadoRegistro54.Modelo = Microsoft.VisualBasic.Right("00" & NotaFiscal.Modelo, 2)
            End If
            If NotaFiscal.Serie.Replace(" ", "").Length = 0 Then
                DadoRegistro54.serie = "001"
            Else
                DadoRegistro54.serie = Microsoft.VisualBasic.Right("000" & NotaFiscal.Serie, 3)
            End If
            DadoRegistro54.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(NotaFiscal.NumeroNF), 6)
            DadoRegistro54.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(CFOP), 4)
            DadoRegistro54.CST = Microsoft.VisualBasic.Right("   " & AcertaString(" "), 3)
            DadoRegistro54.NumeroDoItem = Microsoft.VisualBasic.Right("000" & AcertaString("997"), 3)
            DadoRegistro54.CodigoProduto = Microsoft.VisualBasic.Left("                 ", 14)
            DadoRegistro54.Quantidade = AcertaNumeroSIntegra(0, 3, 11)
            DadoRegistro54.ValorTotalProduto = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorDesconto_DespesaAcessoria = AcertaNumeroSIntegra(NotaFiscal.Outras, 2, 12)
            DadoRegistro54.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.ValorIPI = AcertaNumeroSIntegra(0, 2, 12)
            DadoRegistro54.AliquotaIcms = AcertaNumeroSIntegra(0, 2, 4)

            Me.Lista54.Add(DadoRegistro54)
            Me.NumeroItem += 1

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds one Registro50 for a CFOP group of an outgoing note, marked with emitente P. The
    ''' group value is reduced by its discount share, while the ICMS base and value use the
    ''' undiscounted amount, and the situação flag follows the note's Cancelada field. On error it
    ''' shows a message and returns False, which the caller does not check.
    ''' </summary>
    Private Function GeraSaidaRegistro50(ByVal Dados As notaFiscalParaSintegra, ByVal DadosNota As NotaFiscalDadosParaSintegraCFOP, ByVal PerDesconto As Double) As Boolean
        Dim Retorno As Boolean = False
        Dim ValorDesconto As Decimal = 0
        Dim Espacos As String = ""
        For C As Integer = 1 To 53
            Espacos = Espacos & " "
        Next
        Try
            Dim Registro As New Registro50
            'Processa dados para o Registro 50
            'Inicialmente verifica se o cnpj e estado de destino estão preenchidos
            Dim Cnpj As String
            Cnpj = AcertaString(Dados.Cnpj)
            If Cnpj.Length = 0 Then Cnpj = AcertaString(Dados.CPF)
            If Cnpj.Length = 0 Then Throw New Exception("CNPJ / CPF do Cliente não cadastrado.")
            If Dados.Estado.Replace(" ", "").Length = 0 Then Throw New Exception("O estado do Cliente não cadastrado.")

            ' Example: a group value of 200 with PerDesconto 0.05 gives ValorDesconto 10.
            ' ValorTotal is then written 0000000019000, while BaseCalculoIcms, when there is a
            ' rate, stays 0000000020000.
            ValorDesconto = DadosNota.Valor * PerDesconto
            Registro.Tipo = "50"
            Registro.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(Cnpj), 14)
            ' Espacos is only padding here: the inscrição is cut or filled to 14 characters and
            ' the estado to 2.
            Registro.InscricaoEstadual = Microsoft.VisualBasic.Left(AcertaString(Dados.Inscricao) & Espacos, 14)
            Registro.DataEmissao = Variaveis.AcertaDataSintegra(Dados.Data)
            Registro.Estado = Microsoft.VisualBasic.Left(Dados.Estado & Espacos, 2)
            If Dados.Modelo.Replace(" ", "").Length = 0 Then
                Registro.Modelo = "01"
            Else
                Registro.Modelo = Microsoft.VisualBasic.Right("00" & Dados.Modelo, 2)
            End If
            If Dados.Serie.Replace(" ", "").Length = 0 Then
                Registro.serie = "001"
            Else
                Registro.serie = Microsoft.VisualBasic.Right("000" & Dados.Serie, 3)
            End If
            Registro.Numero = Microsoft.VisualBasic.Right("000000" & AcertaString(Dados.NumeroNF), 6)
            Registro.CFOP = Microsoft.VisualBasic.Right("0000" & AcertaString(DadosNota.CFOP), 4)
            Registro.Emitente = "P"
            Registro.ValorTotal = AcertaNumeroSIntegra(DadosNota.Valor - ValorDesconto, 2, 13)
            If DadosNota.Icms > 0 Then
                Registro.BaseCalculoIcms = AcertaNumeroSIntegra(DadosNota.Valor, 2, 13)
            Else
                Registro.BaseCalculoIcms = AcertaNumeroSIntegra(0, 2, 13)
            End If
            If DadosNota.Icms > 0 Then
                Dim ValorImposto As Decimal = CDec(DadosNota.Icms) / 100 * DadosNota.Valor
                Registro.ValorIcms = AcertaNumeroSIntegra(ValorImposto, 2, 13)
            Else
                Registro.ValorIcms = AcertaNumeroSIntegra(0, 2, 13)
            End If

            Registro.ValorIsentaNaoTributada = AcertaNumeroSIntegra(0, 2, 13)
            Registro.Outras = AcertaNumeroSIntegra(0, 2, 13)
            Registro.AliquotaIcms = AcertaNumeroSIntegra(DadosNota.Icms, 2, 4)
            Registro.SituacaoNota = IIf(Dados.Cancelada, "S", "N")
            Registro.ValorNFTotal = CStr(Dados.Total)
            Me.Lista50.Add(Registro)
            Retorno = True
        Catch ex As Exception
            MsgBox("Foi encontrado o seguinte erro processando o Registro 50 de Entrada:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Replaces lista60M with the DAO's rows for the period. On error it shows a message, keeps the
    ''' old list and returns False, which GeraSintegra does not check.
    ''' </summary>
    Private Function GeraRegistro60_Mestre() As Boolean
        Dim Dao As New DAOSintegra.CupomFiscal
        Dim Retorno As Boolean = False

        Try
            lista60M = Dao.GeraRegistro60M(DataI, dataF)
            Retorno = True
        Catch ex As Exception
            MsgBox("Foi encontrado o seguinte erro processando o Registro 60 Mestre:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Same pattern for lista60A. Escreve6A writes these rows under their matching 60M date, and
    ''' GeraSintegra later turns them into summary rows.
    ''' </summary>
    Private Function GeraRegistro60_Analitico() As Boolean
        Dim Dao As New DAOSintegra.CupomFiscal
        Dim Retorno As Boolean = False

        Try
            lista60A = Dao.GeraRegistro60A(DataI, dataF)
            Retorno = True
        Catch ex As Exception
            MsgBox("Foi encontrado o seguinte erro processando o Registro 60 Mestre:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Loads the daily summary rows into lista60RD and adds each product they reference to the 75
    ''' catalog, using the stock record's price, name and unit. A rate of F padded to four
    ''' characters means a zero ICMS rate with the price as ST base; any other rate is taken from
    ''' the row and the price becomes the ICMS base.
    ''' </summary>
    Private Function GeraRegistro60_Diario() As Boolean
        Dim Dao As New DAOSintegra.CupomFiscal
        Dim DaoProduto As New BeltaRex.DAOProduto
        Dim Retorno As Boolean = False

        Try
            lista60RD = Dao.GeraRegistro60_Resumo_diario(DataI, dataF)
            For Each item As Registro60RD In lista60RD
                ' CInt on the code text drops leading zeros, so 000123 becomes 123, both for the
                ' search and for CodProduto.
                Dim ProdutoEstoque As List(Of BeltaRex.Produto) = DaoProduto.PesquisaProdutos_Codigo(CInt(item.Codigo_Produto_Servico))
                Dim Produto54 As New NotaFiscalDadosParaSintegra

                If item.SituacaoTributaria_Aliquota = "F   " Then
                    Produto54.AliquotaICms = 0
                Else
                    Produto54.AliquotaICms = item.SituacaoTributaria_Aliquota
                End If

                Produto54.AliquotaIPI = 0

                If ProdutoEstoque.Count > 0 Then
                    If item.SituacaoTributaria_Aliquota = "F   " Then
                        Produto54.BaseCalculoIcmsST = ProdutoEstoque.Item(0).PrecoVenda
                        Produto54.BaseCalculoIcms = 0
                    Else
                        Produto54.BaseCalculoIcmsST = 0
                        Produto54.BaseCalculoIcms = ProdutoEstoque.Item(0).PrecoVenda

                    End If
                End If


                Produto54.CFOP = ""
                Produto54.CodNF = 0
                Produto54.CodProduto = CStr(CInt(item.Codigo_Produto_Servico))
                Produto54.Cofins = 0
                Produto54.CST = "00"
                Produto54.Desconto_Despesa_Acessoria = 0
                ' Item(0) is read even when the product search found nothing. An unknown code
                ' therefore throws, which ends the loop with a message and returns False, while
                ' lista60RD keeps all its rows and is still written.
                Produto54.Descricao = ProdutoEstoque.Item(0).Nome
                Produto54.Quantidade = 0
                Produto54.Unidade = ProdutoEstoque.Item(0).Unidade
                Produto54.Valor = ProdutoEstoque.Item(0).PrecoVenda
                Produto54.ValorIPI = 0

                ' This item only feeds Registro 75; the resumo rows themselves are written from lista60RD.
                Me.GeraRegistro75(Produto54)

            Next
            Retorno = True
        Catch ex As Exception
            MsgBox("Foi encontrado o seguinte erro processando o Registro 60 DIARIO:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Same flow as GeraRegistro60_Diario, run over the item rows in lista60I.
    ''' </summary>
    Private Function GeraRegistro60_Item() As Boolean
        Dim Dao As New DAOSintegra.CupomFiscal
        Dim DaoProduto As New BeltaRex.DAOProduto
        Dim Retorno As Boolean = False

        Try
            lista60I = Dao.GeraRegistro60I(DataI, dataF)
            For Each item As Registro60I In lista60I
                Dim ProdutoEstoque As List(Of BeltaRex.Produto) = DaoProduto.PesquisaProdutos_Codigo(CInt(item.Codigo_Produto_Servico))
                Dim Produto54 As New NotaFiscalDadosParaSintegra
                If item.SituacaoTributaria_Aliquota = "F   " Then
                    Produto54.AliquotaICms = 0
                Else
                    Produto54.AliquotaICms = item.SituacaoTributaria_Aliquota
                End If

                Produto54.AliquotaIPI = 0

                If ProdutoEstoque.Count > 0 Then
                    If item.SituacaoTributaria_Aliquota = "F   " Then
                        Produto54.BaseCalculoIcmsST = ProdutoEstoque.Item(0).PrecoVenda
                        Produto54.BaseCalculoIcms = 0
                    Else
                        Produto54.BaseCalculoIcmsST = 0
                        Produto54.BaseCalculoIcms = ProdutoEstoque.Item(0).PrecoVenda

                    End If
                End If


                Produto54.CFOP = ""
                Produto54.CodNF = 0
                Produto54.CodProduto = CStr(CInt(item.Codigo_Produto_Servico))
                Produto54.Cofins = 0
                Produto54.CST = "00"
                Produto54.Desconto_Despesa_Acessoria = 0
                Produto54.Descricao = ProdutoEstoque.Item(0).Nome
                Produto54.Quantidade = 0
                Produto54.Unidade = ProdutoEstoque.Item(0).Unidade
                Produto54.Valor = ProdutoEstoque.Item(0).PrecoVenda
                Produto54.ValorIPI = 0

                ' This item only feeds Registro 75; the item rows themselves are written from lista60I.
                Me.GeraRegistro75(Produto54)

            Next
            Retorno = True
        Catch ex As Exception
            MsgBox("Foi encontrado o seguinte erro processando o Registro 60 Mestre:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Replaces lista60RM with the monthly summary rows; no 75 entries are created from them.
    ''' </summary>
    Private Function GeraRegistro60_Resumo_Mensal() As Boolean
        Dim Dao As New DAOSintegra.CupomFiscal
        Dim Retorno As Boolean = False

        Try
            lista60RM = Dao.GeraRegistro60RM(DataI, dataF)
            Retorno = True
        Catch ex As Exception
            MsgBox("Foi encontrado o seguinte erro processando o Registro 60 Mestre:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Adds a product line to lista75 unless a line with the same padded code is already there, in
    ''' which case it returns True without changes. Dates come from DataI and dataF, text fields are
    ''' stripped of accents and padded, and the ST base holds the product value only when the ICMS
    ''' rate is zero. Errors set Erro and return False.
    ''' </summary>
    Private Function GeraRegistro75(dados As NotaFiscalDadosParaSintegra) As Boolean

        Dim Retorno As Boolean = False
        Dim Espacos As String = ""

        'Gera a variável Espaços
        For t As Integer = 1 To 53
            Espacos = Espacos & " "
        Next


        Try
            Dim CodProduto As String

            'Monta uma variável auxiliar com o código do produto para comparar com a lista que já possue o produto
            CodProduto = Microsoft.VisualBasic.Left(dados.CodProduto & "               ", 14)
            ' Linear scan: the first call for a code decides every value on its 75 line, whatever
            ' later items carry.
            For Each Item In lista75
                If Item.CodigoProduto = CodProduto Then
                    Retorno = True
                    Return Retorno
                End If
            Next

            Dim DadosReg75 As New Registro75

            DadosReg75.Tipo = "75"
            DadosReg75.dataInicio = Variaveis.AcertaDataSintegra(DataI)
            DadosReg75.DataFinal = Variaveis.AcertaDataSintegra(dataF)
            DadosReg75.CodigoProduto = CodProduto
            DadosReg75.NCM = Microsoft.VisualBasic.Left(dados.Ncm & "        ", 8)
            ' The description is padded or cut to 53 characters and the NCM to 8; a blank unit
            ' becomes UN, and a longer unit is cut to 6.
            DadosReg75.Descricao = Microsoft.VisualBasic.Left(TiraAcento(dados.Descricao) & Espacos, 53)
            If dados.Unidade.Replace(" ", "").Length = 0 Then
                DadosReg75.UnidadeMedida = "UN    "
            Else
                DadosReg75.UnidadeMedida = Microsoft.VisualBasic.Left(TiraAcento(dados.Unidade).Trim & "      ", 6)
            End If
            ' The IPI rate uses 5 digits and the ICMS rate 4, so 10 percent IPI gives 01000 and 18
            ' percent ICMS gives 1800.
            DadosReg75.AliquotaIPI = AcertaNumeroSIntegra(dados.AliquotaIPI, 2, 5)
            DadosReg75.AliquotaIcms = AcertaNumeroSIntegra(dados.AliquotaICms, 2, 4)

            DadosReg75.ReducaoBaseCalculo = AcertaNumeroSIntegra(0, 2, 5)
            ' The formatted rate is parsed back, so 0000 tests as zero.
            If CDbl(DadosReg75.AliquotaIcms) = 0 Then
                DadosReg75.BaseCalculoIcmsST = AcertaNumeroSIntegra(dados.Valor, 2, 13)
            Else
                DadosReg75.BaseCalculoIcmsST = AcertaNumeroSIntegra(0, 2, 13)
            End If

            lista75.Add(DadosReg75)
            Retorno = True
        Catch ex As Exception
            Retorno = False
            Me.Erro = "Ocorreu o seguinte erro gerando Registro 75:" & ex.Message
        End Try

        Return Retorno
    End Function
    Private Function GeraRegistro74() As Boolean
        Dim Retorno As Boolean
        Return Retorno
    End Function
    ''' <summary>
    ''' Fills the single Registro10 from the first emitente row returned by DAOEmitente. With no
    ''' row, the fields keep their earlier values and the method still returns True; only an
    ''' exception returns False, with the message in Erro.
    ''' </summary>
    Private Function GeraRegistro10() As Boolean
        Dim Retorno As Boolean = False
        Dim Espacos As String = ""
        For C As Integer = 1 To 35
            Espacos = Espacos & " "
        Next


        Try
            Dim DaoEmitente As New DAOEmitente
            Dim DadosEmitente As List(Of Emitente)

            'Alimenta a teste com os dados do EMITENTE
            DadosEmitente = DaoEmitente.RecuperaDadosEmitente
            If DadosEmitente.Count > 0 Then
                Me.Registro10.Tipo = "10"
                ' The CNPJ is zero-padded to 14, the inscrição space-padded to 14, the name to 35,
                ' the município to 30 and the estado to 2. The fax is zero-padded to 10 and keeps
                ' its last ten digits.
                Me.Registro10.CNPJ = Microsoft.VisualBasic.Right("00000000000000" & AcertaString(DadosEmitente.Item(0).CNPJ), 14)
                Me.Registro10.InscricaoEstadual = Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & Espacos, 14)
                Me.Registro10.Nome = Microsoft.VisualBasic.Left(TiraAcento(DadosEmitente.Item(0).Nome) & Espacos, 35)
                Me.Registro10.Municipio = Microsoft.VisualBasic.Left(TiraAcento(DadosEmitente.Item(0).Cidade) & Espacos, 30)
                Me.Registro10.Estado = Microsoft.VisualBasic.Left(DadosEmitente.Item(0).Estado & Espacos, 2)
                Me.Registro10.Fax = Microsoft.VisualBasic.Right("0000000000" & AcertaString(DadosEmitente.Item(0).Fax), 10)
                Me.Registro10.DataInicio = Variaveis.AcertaDataSintegra(DataI)
                Me.Registro10.DataFinal = Variaveis.AcertaDataSintegra(dataF)
                ' The convênio and natureza codes are copied as stored, so their widths depend on
                ' the emitente data.
                Me.Registro10.CodigoIdentificacaoConvenio = DadosEmitente.Item(0).CodigoIndentificacaoConvenio
                Me.Registro10.CodNaturezaOperacaoInformada = DadosEmitente.Item(0).CodigoIdentificacaoNaturezaOpercao
                ' Only the first character of the purpose text is kept, so 1 - Normal gives 1.
                Me.Registro10.CodFinaliddadeArquivo = Left(Finalidadesintegra, 1)

            End If
            Retorno = True

        Catch ex As Exception
            Me.Erro = "Ocorreu o seguinte erro gerando Registro 10:" & ex.Message
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Fills Registro11 from the same first emitente row as Registro10 and, like it, returns True
    ''' when no row exists.
    ''' </summary>
    Private Function GeraRegistro11() As Boolean
        Dim Retorno As Boolean = False
        Dim Espacos As String = ""
        For C As Integer = 1 To 35
            Espacos = Espacos & " "
        Next


        Try
            Dim DaoEmitente As New DAOEmitente
            Dim DadosEmitente As List(Of Emitente)

            'Alimenta a teste com os dados do EMITENTE
            DadosEmitente = DaoEmitente.RecuperaDadosEmitente
            If DadosEmitente.Count > 0 Then
                Me.Registro11.Tipo = "11"
                Me.Registro11.Logradouro = Microsoft.VisualBasic.Left(TiraAcento(DadosEmitente.Item(0).Endereco) & Espacos, 34)
                ' The número is zero-padded to 5 characters without stripping punctuation, and the
                ' CEP is only stripped, not padded.
                Me.Registro11.Numero = Microsoft.VisualBasic.Right("00000" & DadosEmitente.Item(0).Numero, 5)
                Me.Registro11.Complemento = Microsoft.VisualBasic.Left(TiraAcento(DadosEmitente.Item(0).Complemento) & Espacos, 22)
                Me.Registro11.Bairro = Microsoft.VisualBasic.Left(TiraAcento(DadosEmitente.Item(0).Bairro) & Espacos, 15)
                Me.Registro11.Cep = AcertaString(DadosEmitente.Item(0).CEP)
                Me.Registro11.Responsavel = Microsoft.VisualBasic.Left(TiraAcento(DadosEmitente.Item(0).Responsavel) & Espacos, 28)
                ' The phone keeps its last 12 digits after stripping and is padded with zeros.
                Me.Registro11.Telefone = Microsoft.VisualBasic.Right("000000000000" & AcertaString(DadosEmitente.Item(0).Telefone), 12)


            End If
            Retorno = True

        Catch ex As Exception
            Me.Erro = "Ocorreu o seguinte erro gerando Registro 11:" & ex.Message
        End Try

        Return Retorno
    End Function
    Private Function EscreveSintegra() As Boolean
        Dim Retorno As Boolean = False

        Try
            BuscaNomeArquivo()
            FileSintegra = New System.IO.StreamWriter(NomeArquivo, False)

            'Executa a Rotina de Geração do Arquivo
            Escreve10()
            Escreve11()
            Escreve50()
            Escreve54()
            ' Escreve60M also writes the matching 60A lines after each master line, so there is no
            ' separate 60A call.
            Escreve60M()
            Escreve60D()
            Escreve60I()
            Escreve60R()
            If GerarInventario = True Then
                Escreve74()
            End If
            Escreve75()
            ' The 90 lines come last and are built from the list counts, not from TotalRegistro.
            Escreve90()

            FileSintegra.Close()
            Retorno = True

        Catch ex As Exception
            Me.Erro = ex.Message
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Concatenates the Registro10 fields in file order. No width is enforced here, so the fields
    ''' must already be padded by GeraRegistro10.
    ''' </summary>
    Private Sub Escreve10()
        Try

            Dim Saida As String = ""

            Saida = Me.Registro10.Tipo
            Saida = Saida & Me.Registro10.CNPJ
            Saida = Saida & Me.Registro10.InscricaoEstadual
            Saida = Saida & Me.Registro10.Nome
            Saida = Saida & Me.Registro10.Municipio
            Saida = Saida & Me.Registro10.Estado
            Saida = Saida & Me.Registro10.Fax
            Saida = Saida & Me.Registro10.DataInicio
            Saida = Saida & Me.Registro10.DataFinal
            Saida = Saida & Me.Registro10.CodigoIdentificacaoConvenio
            Saida = Saida & Me.Registro10.CodNaturezaOperacaoInformada
            Saida = Saida & Me.Registro10.CodFinaliddadeArquivo

            FileSintegra.WriteLine(Saida)
            TotalRegistro += 1

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same as Escreve10 for the Registro11 address fields.
    ''' </summary>
    Private Sub Escreve11()
        Try

            Dim Saida As String = ""

            Saida = Me.Registro11.Tipo
            Saida = Saida & Me.Registro11.Logradouro
            Saida = Saida & Me.Registro11.Numero
            Saida = Saida & Me.Registro11.Complemento
            Saida = Saida & Me.Registro11.Bairro
            Saida = Saida & Me.Registro11.Cep
            Saida = Saida & Me.Registro11.Responsavel
            Saida = Saida & Me.Registro11.Telefone

            FileSintegra.WriteLine(Saida)
            TotalRegistro += 1

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes one line per Registro50 in list order: incoming notes before outgoing ones and,
    ''' within a note, one line per CFOP group. An exception ends the loop silently, leaving out the
    ''' remaining 50 lines.
    ''' </summary>
    Private Sub Escreve50()
        Try
            For c As Integer = 0 To Lista50.Count - 1
                Dim Saida As String = ""
                Saida = Lista50(c).Tipo
                If Lista50(c).CNPJ.Length > 14 Then
                    Stop
                End If
                Saida = Saida & Lista50(c).CNPJ
                Saida = Saida & Lista50(c).InscricaoEstadual
                Saida = Saida & Lista50(c).DataEmissao
                Saida = Saida & Lista50(c).Estado
                Saida = Saida & Lista50(c).Modelo
                Saida = Saida & Lista50(c).serie
                Saida = Saida & Lista50(c).Numero
                Saida = Saida & Lista50(c).CFOP
                Saida = Saida & Lista50(c).Emitente
                Saida = Saida & Lista50(c).ValorTotal
                Saida = Saida & Lista50(c).BaseCalculoIcms
                Saida = Saida & Lista50(c).ValorIcms
                Saida = Saida & Lista50(c).ValorIsentaNaoTributada
                Saida = Saida & Lista50(c).Outras
                Saida = Saida & Lista50(c).AliquotaIcms
                Saida = Saida & Lista50(c).SituacaoNota

                FileSintegra.WriteLine(Saida)
                TotalRegistro += 1

            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes one line per Registro54 in insertion order, so each note's items are followed by its
    ''' 991, 992, 993 and 997 lines when present.
    ''' </summary>
    Private Sub Escreve54()
        Try
            For c As Integer = 0 To Lista54.Count - 1
                Dim Saida As String = ""
                Saida = Lista54.Item(c).Tipo
                Saida = Saida & Lista54.Item(c).CNPJ
                Saida = Saida & Lista54.Item(c).Modelo
                Saida = Saida & Lista54.Item(c).serie
                Saida = Saida & Lista54.Item(c).Numero
                Saida = Saida & Lista54.Item(c).CFOP
                Saida = Saida & Lista54.Item(c).CST
                Saida = Saida & Lista54.Item(c).NumeroDoItem
                Saida = Saida & Lista54.Item(c).CodigoProduto
                Saida = Saida & Lista54.Item(c).Quantidade
                Saida = Saida & Lista54.Item(c).ValorTotalProduto
                Saida = Saida & Lista54.Item(c).ValorDesconto_DespesaAcessoria
                Saida = Saida & Lista54.Item(c).BaseCalculoIcms
                Saida = Saida & Lista54.Item(c).BaseCalculoIcmsST
                Saida = Saida & Lista54.Item(c).ValorIPI
                Saida = Saida & Lista54.Item(c).AliquotaIcms

                FileSintegra.WriteLine(Saida)
                TotalRegistro += 1

            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes each master line followed directly by the 60A lines whose Emissao equals its date, so
    ''' 60A rows are written only under a master line with the same date.
    ''' </summary>
    Private Sub Escreve60M()
        Try
            For c As Integer = 0 To lista60M.Count - 1
                Dim saida As String = ""
                saida = lista60M.Item(c).Tipo
                saida = saida & lista60M.Item(c).SubTipo
                saida = saida & lista60M.Item(c).Emissao
                saida = saida & lista60M.Item(c).NSerieEquipamento
                saida = saida & lista60M.Item(c).NumeroOrdemEquipamento
                saida = saida & lista60M.Item(c).Modelo
                saida = saida & lista60M.Item(c).ContadorInicioDia
                saida = saida & lista60M.Item(c).contadorFimDia
                saida = saida & lista60M.Item(c).ContadorReduzaoZ
                saida = saida & lista60M.Item(c).ContadorReinicioOperacao
                saida = saida & lista60M.Item(c).ValorVendaBruta
                saida = saida & lista60M.Item(c).ValorTotalizadorGeral
                saida = saida & lista60M.Item(c).Brancos
                FileSintegra.WriteLine(saida)
                TotalRegistro += 1
                Escreve6A(lista60M.Item(c).Emissao)

            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Escreve6A(ByVal Data As String)
        Try
            For c As Integer = 0 To lista60A.Count - 1
                ' The dates are compared as text, so both DAO queries must format Emissao
                ' identically for the lines to pair.
                If lista60A.Item(c).Emissao = Data Then
                    Dim saida As String = ""
                    saida = lista60A.Item(c).Tipo
                    saida = saida & lista60A.Item(c).SubTipo
                    saida = saida & lista60A.Item(c).Emissao
                    saida = saida & lista60A.Item(c).NSerieEquipamento
                    saida = saida & lista60A.Item(c).SituacaoTrib_Aliquota
                    saida = saida & lista60A.Item(c).ValorTotal_Dia_Aliquota
                    saida = saida & lista60A.Item(c).Brancos
                    FileSintegra.WriteLine(saida)
                    TotalRegistro += 1
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the lista60RD rows as loaded, independent of the master lines.
    ''' </summary>
    Private Sub Escreve60D()
        Try
            For c As Integer = 0 To lista60RD.Count - 1
                Dim Saida As String = ""
                Saida = lista60RD.Item(c).Tipo
                Saida = Saida & lista60RD.Item(c).SubTipo
                Saida = Saida & lista60RD.Item(c).Emissao
                Saida = Saida & lista60RD.Item(c).NSerieEquipamento
                Saida = Saida & lista60RD.Item(c).Codigo_Produto_Servico
                Saida = Saida & lista60RD.Item(c).Quantidade
                Saida = Saida & lista60RD.Item(c).ValorLiquido
                Saida = Saida & lista60RD.Item(c).BaseCalculoIcms
                Saida = Saida & lista60RD.Item(c).SituacaoTributaria_Aliquota
                Saida = Saida & lista60RD.Item(c).ValorIcms
                Saida = Saida & lista60RD.Item(c).Brancos
                FileSintegra.WriteLine(Saida)
                TotalRegistro += 1
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the lista60I rows as loaded.
    ''' </summary>
    Private Sub Escreve60I()
        Try
            For c As Integer = 0 To lista60I.Count - 1
                Dim Saida As String = ""
                Saida = lista60I.Item(c).Tipo
                Saida = Saida & lista60I.Item(c).SubTipo
                Saida = Saida & lista60I.Item(c).Emissao
                Saida = Saida & lista60I.Item(c).NSerieEquipamento
                Saida = Saida & lista60I.Item(c).Modelo
                Saida = Saida & lista60I.Item(c).NumeroOrdemOperacao_NumeroCupom
                Saida = Saida & lista60I.Item(c).NumeroItem
                Saida = Saida & lista60I.Item(c).Codigo_Produto_Servico
                Saida = Saida & lista60I.Item(c).Quantidade
                Saida = Saida & lista60I.Item(c).Valor_Liquido
                Saida = Saida & lista60I.Item(c).BaseCalculoICMS
                Saida = Saida & lista60I.Item(c).SituacaoTributaria_Aliquota
                Saida = Saida & lista60I.Item(c).ValorIcms
                Saida = Saida & lista60I.Item(c).Brancos
                FileSintegra.WriteLine(Saida)
                TotalRegistro += 1
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the lista60RM rows as loaded.
    ''' </summary>
    Private Sub Escreve60R()
        Try
            For c As Integer = 0 To lista60RM.Count - 1
                Dim Saida As String = ""
                Saida = lista60RM.Item(c).Tipo
                Saida = Saida & lista60RM.Item(c).SubTipo
                Saida = Saida & lista60RM.Item(c).Mes_Ano
                Saida = Saida & lista60RM.Item(c).Codigo_Produto_Servico
                Saida = Saida & lista60RM.Item(c).Quantidade_Total_Mes
                Saida = Saida & lista60RM.Item(c).Valor_Liquido_Total_Mes
                Saida = Saida & lista60RM.Item(c).BaseCalculoIcms_Total_Mes
                Saida = Saida & lista60RM.Item(c).SituacaoTributaria_Aliquota
                Saida = Saida & lista60RM.Item(c).Brancos
                FileSintegra.WriteLine(Saida)
                TotalRegistro += 1
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Escreve74()

    End Sub
    ''' <summary>
    ''' Writes one line per distinct product code, in the order the codes were first seen.
    ''' </summary>
    Private Sub Escreve75()
        Try
            For c As Integer = 0 To lista75.Count - 1
                Dim Saida As String = ""
                Saida = lista75.Item(c).Tipo
                Saida = Saida & lista75.Item(c).dataInicio
                Saida = Saida & lista75.Item(c).DataFinal
                Saida = Saida & lista75.Item(c).CodigoProduto
                Saida = Saida & lista75.Item(c).NCM
                Saida = Saida & lista75.Item(c).Descricao
                Saida = Saida & lista75.Item(c).UnidadeMedida
                Saida = Saida & lista75.Item(c).AliquotaIPI
                Saida = Saida & lista75.Item(c).AliquotaIcms
                Saida = Saida & lista75.Item(c).ReducaoBaseCalculo
                Saida = Saida & lista75.Item(c).BaseCalculoIcmsST
                FileSintegra.WriteLine(Saida)
                TotalRegistro += 1
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes one 90 line per non-empty record type and a closing line with type 99. Every line is
    ''' padded to 125 characters and ends with Total, the number of 90 lines. This method reads the
    ''' first emitente row itself; with none, Item(0) throws, the error is swallowed, and no 90 line
    ''' is written.
    ''' </summary>
    Private Sub Escreve90()
        Try
            Dim DaoEmitente As New DAOEmitente
            Dim DadosEmitente As List(Of Emitente)

            'Alimenta a teste com os dados do EMITENTE
            DadosEmitente = DaoEmitente.RecuperaDadosEmitente

            Dim Espacos As String = ""
            Dim totaldereg60 As Integer = 0
            For C As Integer = 1 To 125
                Espacos = Espacos & " "
            Next

            Dim Saida As String = ""
            Dim Total As Integer
            ' Total starts at 1 for the closing 99 line and gains one per type that gets its own
            ' 90 line. Example: 50, 54 and 75 present, with no 53 or 60, gives 4.
            Total = 1
            If Lista50.Count > 0 Then Total += 1
            If Lista53.Count > 0 Then Total += 1
            If Lista54.Count > 0 Then Total += 1
            If lista75.Count > 0 Then Total += 1
            ' All 60 subtypes share one 90 line, so together they add only one to Total.
            If lista60A.Count > 0 Or
                    lista60M.Count > 0 Or
                    lista60I.Count > 0 Or
                    lista60RD.Count > 0 Or
                    lista60RM.Count > 0 Then Total += 1

            'Registro 50
            If Lista50.Count > 0 Then
                Saida = "90"
                Saida = Saida & Microsoft.VisualBasic.Right("00000000000000" & AcertaString(DadosEmitente.Item(0).CNPJ), 14)
                Saida = Saida & Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & "              ", 14)
                Saida = Saida & "50"
                ' The record count is zero-padded to 8 digits, so 37 lines give 00000037.
                Saida = Saida & Microsoft.VisualBasic.Right("00000000" & Lista50.Count, 8)
                ' Pads or cuts the line to 125 characters, then appends Total as plain digits.
                Saida = Microsoft.VisualBasic.Left(Saida & Espacos, 125) & Total
                FileSintegra.WriteLine(Saida)
            End If

            'Registro 53
            If Lista53.Count > 0 Then
                Saida = "90"
                Saida = Saida & AcertaString(DadosEmitente.Item(0).CNPJ)
                Saida = Saida & Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & "              ", 14)
                Saida = Saida & "53"
                Saida = Saida & Microsoft.VisualBasic.Right("00000000" & Lista53.Count, 8)
                Saida = Microsoft.VisualBasic.Left(Saida & Espacos, 125) & Total
                FileSintegra.WriteLine(Saida)
            End If

            'Registro 54
            If Lista54.Count > 0 Then
                Saida = "90"
                Saida = Saida & AcertaString(DadosEmitente.Item(0).CNPJ)
                Saida = Saida & Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & "              ", 14)
                Saida = Saida & "54"
                Saida = Saida & Microsoft.VisualBasic.Right("00000000" & Lista54.Count, 8)
                Saida = Microsoft.VisualBasic.Left(Saida & Espacos, 125) & Total
                FileSintegra.WriteLine(Saida)
            End If

            'Registro 60
            If lista60M.Count > 0 Then totaldereg60 = totaldereg60 + lista60M.Count
            If lista60A.Count > 0 Then totaldereg60 = totaldereg60 + lista60A.Count
            If lista60I.Count > 0 Then totaldereg60 = totaldereg60 + lista60I.Count
            If lista60RD.Count > 0 Then totaldereg60 = totaldereg60 + lista60RD.Count
            If lista60RM.Count > 0 Then totaldereg60 = totaldereg60 + lista60RM.Count
            ' The 60 count adds up all five subtype lists.
            If totaldereg60 > 0 Then
                Saida = "90"
                Saida = Saida & AcertaString(DadosEmitente.Item(0).CNPJ)
                Saida = Saida & Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & "              ", 14)
                Saida = Saida & "60"
                Saida = Saida & Microsoft.VisualBasic.Right("00000000" & totaldereg60, 8)
                Saida = Microsoft.VisualBasic.Left(Saida & Espacos, 125) & Total
                FileSintegra.WriteLine(Saida)
            End If


            'Registro 75
            If lista75.Count > 0 Then
                Saida = "90"
                Saida = Saida & AcertaString(DadosEmitente.Item(0).CNPJ)
                Saida = Saida & Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & "              ", 14)
                Saida = Saida & "75"
                Saida = Saida & Microsoft.VisualBasic.Right("00000000" & lista75.Count, 8)
                Saida = Microsoft.VisualBasic.Left(Saida & Espacos, 125) & Total
                FileSintegra.WriteLine(Saida)
            End If

            Saida = "90"
            Saida = Saida & AcertaString(DadosEmitente.Item(0).CNPJ)
            Saida = Saida & Left(AcertaString(DadosEmitente.Item(0).InscricaoEstaduas) & "              ", 14)
            Saida = Saida & "99"
            ' The 99 count adds 2 for the 10 and 11 lines, the 50, 54, 60 and 75 counts, and Total
            ' for the 90 lines themselves. Example: 3 lines of type 50, 10 of type 54 and 5 of
            ' type 75 give 3+10+5+2+4 = 24.
            Saida = Saida & Microsoft.VisualBasic.Right("00000000" & (lista75.Count + Lista50.Count + 0 + Lista54.Count + totaldereg60 + 0 + 0 + 0 + 2 + Total), 8)
            Saida = Microsoft.VisualBasic.Left(Saida & Espacos, 125) & Total
            FileSintegra.WriteLine(Saida)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Entry point: stores the period and purpose, builds 10 and 11, processes incoming and then
    ''' outgoing notes, loads the 60 lists whose flags are set, writes the file and prepares
    ''' ListaRegistro50. A failing 10, 11, outgoing-note or write step throws Erro's text and ends
    ''' in a message box. Failures in the incoming notes or the 60 loaders are shown by those
    ''' methods but do not stop the run.
    ''' </summary>
    Public Function GeraSintegra(ByVal DataInicio As Date, ByVal DataFinal As Date, ByVal FinalidadedoSintegra As String, Optional ByVal SistemaDBF As Boolean = False) As Boolean
        'Este função controla a geração do Sintegra
        'Neste metodo serão tratadas as Exceções de erros de cada etapa da geração do Sintegra
        'As etapas são Processar movimento de entrada e saída.
        DataI = DataInicio
        dataF = DataFinal
        Finalidadesintegra = FinalidadedoSintegra
        Try

            ' Order matters: Registro10, Registro11 and all lists must be filled before
            ' EscreveSintegra, and the 60 lists must be loaded before the write so Escreve60M can
            ' pair 60A rows with their dates.
            If GeraRegistro10() = False Then
                Throw New Exception(Erro)
            End If
            If GeraRegistro11() = False Then
                Throw New Exception(Erro)
            End If

            'Processa todas as NF movimentadas no Sistema
            ProcessaRegistroEntrada(SistemaDBF)
            ' The result of ProcessaRegistroEntrada is not checked, but a False from the outgoing
            ' side aborts the run before the file is written.
            If ProcessaRegistroSaida() = False Then
                Throw New Exception(Erro)
            End If
            'Gera registro 60

            If Gera60M Then GeraRegistro60_Mestre()
            ' The 60D and 60I loaders also add catalog entries, so they must run before
            ' EscreveSintegra writes lista75.
            If Gera60A Then GeraRegistro60_Analitico()
            If Gera60D Then GeraRegistro60_Diario()
            If Gera60I Then GeraRegistro60_Item()
            If Gera60R Then GeraRegistro60_Resumo_Mensal()

            Dim ValorNota As Single = 0

            If EscreveSintegra() = False Then

                Throw New Exception(Erro)
            End If

            'Alimenta variáveis Publicas com dados para a geração do Sintegra
            ListaRegistro50 = Lista50
            ' ListaRegistro50 now refers to Lista50 itself, so the edits below change the records
            ' the file was written from and carry over into any later run on this instance.
            ValorNota = 0
            Dim NumeroNota As String = ""
            For c As Integer = 0 To ListaRegistro50.Count - 1
                ' A note's 50 lines are adjacent, so the first line of each run of the same note
                ' number carries the whole note total and the rest get 0. Example: a note with two
                ' CFOP lines and a total of 250 gives 250 on the first line and 0 on the second.
                If NumeroNota <> ListaRegistro50(c).Numero Then
                    ' ValorNFTotal is the plain-text invoice total filled in GeraEtradaRegistro50 and
                    ' GeraSaidaRegistro50; it is not part of the written file.
                    ListaRegistro50(c).ValorTotal = ListaRegistro50(c).ValorNFTotal
                    NumeroNota = ListaRegistro50(c).Numero
                Else
                    ListaRegistro50(c).ValorTotal = 0
                End If
            Next

            'Incluí a lista 60A na ListaRegistro50
            For Each Item As Registro60A In lista60A
                Dim Nota As New Registro50
                ValorNota = ValorNota + 0
                ValorNota = 0

                Nota.AliquotaIcms = 0
                ' The 60A amount is zero-padded to 13 characters and used as both total and base,
                ' with the ICMS value fixed at zero.
                Dim ValorAuiliar As String = Microsoft.VisualBasic.Right("0000000000000" & Item.ValorTotal_Dia_Aliquota, 13)

                ' CANC rows become cancellation rows, DESC rows become discount rows, and any
                ' other status becomes a net-sale row; only the CFOP label tells them apart.
                If Item.SituacaoTrib_Aliquota = "CANC" Then
                    Nota.BaseCalculoIcms = ValorAuiliar
                    Nota.CFOP = "CF - Cancelamentos"
                    Nota.ValorIcms = "0000000000000"
                    Nota.ValorTotal = ValorAuiliar
                ElseIf Item.SituacaoTrib_Aliquota = "DESC" Then
                    Nota.BaseCalculoIcms = ValorAuiliar
                    Nota.CFOP = "CF - Descontos"
                    Nota.ValorIcms = "0000000000000"
                    Nota.ValorTotal = ValorAuiliar
                Else
                    Nota.BaseCalculoIcms = ValorAuiliar
                    Nota.CFOP = "CF - Venda Liquida"
                    Nota.ValorIcms = "0000000000000"
                    Nota.ValorTotal = ValorAuiliar
                End If
                ListaRegistro50.Add(Nota)
            Next

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Gerando o Sintegra:" & ex.Message)
        End Try


    End Function
End Class
