' Stores and loads point-of-sale settings kept in the TblTEFConfig, Configuracao and
' Configuracaogeral tables, plus a local ini file, using Dapper over a connection and transaction
' supplied by the caller. Gravar replaces the TblTEFConfig row, then inserts or updates
' Configuracao with the passwords encrypted by the shared Criptografia instance. Pesquisar reads
' the row back through CriaLista, then fills the first item with Configuracao values, decrypting
' the passwords, and with the stock flag from Configuracaogeral. Each method catches its
' exceptions, reports them to ControleErro under its own name, and returns False or the list built
' so far instead of throwing.
Imports Dapper
Imports BeltaRex.Percistencia
Imports System.IO

Public Class TEFConfigDapper
    ''' <summary>
    ''' Every command in the class passes _trans along with _conn, so all reads and writes join the
    ''' caller's transaction, and committing or rolling back is left to the caller.
    ''' </summary>
    ReadOnly _conn As IDbConnection
    ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' A single instance is used both to encrypt passwords in Gravar and to decrypt them in
    ''' Pesquisar, so stored values round-trip through the same object type.
    ''' </summary>
    Private Cl As New Criptografia

    ''' <summary>
    ''' Only keeps the references; the connection is neither opened nor checked here.
    ''' </summary>
    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub


    ''' <summary>
    ''' Returns True only when at least one row matched the code; an unknown code gives False, just
    ''' like an error does.
    ''' </summary>
    Public Function Excluir(Codigo As Integer) As Boolean
        Dim Sit As Boolean = False
        Try
            Dim sSQL As String = "Delete From tblTEFConfig where Codigo=@Codigo"
            ' Execute returns the affected row count, so "> 0" turns it into the success flag.
            Sit = (_conn.Execute(sSQL, New With {.Codigo = Codigo}, _trans) > 0)
        Catch ex As Exception
            ' The error is logged rather than rethrown, so callers only see the False result.
            Call New CytanexControleErros.ControleErro().ErroOcorrido("BeltaRex", "TEFConfigDapper", ex.Message, "", "Excluir")
            Sit = False
        End Try
        Return Sit
    End Function

    ''' <summary>
    ''' The result reflects only the TblTEFConfig insert. The Configuracao insert or update does not
    ''' change it, although an exception there still turns it into False.
    ''' </summary>
    Public Function Gravar(TEF As TEFConfig) As Boolean
        Dim Resultado As Boolean = False
        Try
            ' All existing TblTEFConfig rows are removed before the insert, so after a successful
            ' call the table holds just the row written here and its Codigo is newly assigned. If
            ' a later step throws, the delete has still run inside _trans, and keeping it or
            ' undoing it depends on the caller's commit or rollback.
            _conn.Execute("Delete FROM TblTEFConfig", Nothing, _trans)
            ' Column names do not always match property names. For example, ImprimirInsumo is
            ' filled from ImprimirInsumos, ModoAutoComEstoque from
            ' Emitir_Somente_Produto_Com_Estoque, and ModoAutoEstoqueExistente from
            ' Permitir_Emitir_Com_Estoque_Existente. CriaLista maps them back the same way.
            Dim sSQL As String = "insert into TblTEFConfig(UsaSenhaSupervisor,ClientePadrao,Estoque,EstoqueFiscal,PrecoAlternativo,NaoRateiaDesconto," &
                                 "ImprimirInsumo,BaixaEstoqueInsumo,BaixaEstoqueProdutoPrincipal,PesquisaConcomitante,UsaGaveta,UsaBalanca,Filizola,Toledo," &
                                 "PortaBalanca,BitP,BaudRate,ModeloImpressora,FrentePDV,ModeloNFC,AmbienteTeste,VersaoXML,TempoEspera,LocalArmazenamentoXML," &
                                 "Tentativas,ExibirOperadoraCartao,TransmitirEmContigencia, JustificativaContigencia,JustificativaCancelamento,DanfePadraoWindows," &
                                 "ImprimirViaAssinatua,QuestionarImpressao,MensagemRodape,NaoVinculaOrcamento,ExibirEstoqueNormal,TransmissaoUNIFE,NaoPermitirContigencia,ModoAutoComEstoque,ModoAutoEstoqueExistente,UtilizaTef)" &
                                 "Values(@UsaSenhaSupervisor,@ClientePadrao,@Estoque,@EstoqueFiscal,@PrecoAlternativo,@NaoRateiaDesconto,@ImprimirInsumo,@BaixaEstoqueInsumo,@BaixaEstoqueProdutoPrincipal," &
                                 "@PesquisaConcomitante,@UsaGaveta,@UsaBalanca,@Filizola,@Toledo,@PortaBalanca,@BitP,@BaudRate,@ModeloImpressora,@FrentePDV,@ModeloNFC,@AmbienteTeste," &
                                 "@VersaoXML,@TempoEspera,@LocalArmazenamentoXML,@Tentativas,@ExibirOperadoraCartao,@TransmitirEmContigencia,@JustificativaContigencia,@JustificativaCancelamento," &
                                 "@DanfePadraoWindows,@ImprimirViaAssinatua,@QuestionarImpressao,@MensagemRodape,@NaoVinculaOrcamento,@ExibirEstoqueNormal,@TransmissaoUNIFE,@NaoPermitirContigencia,@ModoAutoComEstoque,@ModoAutoEstoqueExistente,@UtilizaTef)"

            ' The anonymous object's property names must match the @ placeholders one for one,
            ' because Dapper binds parameters by name.
            Resultado = (_conn.Execute(sSQL, New With {.UsaSenhaSupervisor = TEF.UsaSenhaSupervisor, .ClientePadrao = TEF.ClientePadrao, .Estoque = TEF.Estoque, .EstoqueFiscal = TEF.EstoqueFiscal,
                                                        .PrecoAlternativo = TEF.PrecoAlternativo, .NaoRateiaDesconto = TEF.NaoRateiaDesconto, .ImprimirInsumo = TEF.ImprimirInsumos,
                                                        .BaixaEstoqueInsumo = TEF.BaixaEstoqueInsumo, .BaixaEstoqueProdutoPrincipal = TEF.BaixaEstoqueProdutoPrincipal, .PesquisaConcomitante = TEF.PesquisaConcomitante,
                                                        .UsaGaveta = TEF.UsaGaveta, .UsaBalanca = TEF.UsaBalanca, .Filizola = TEF.Filizola, .Toledo = TEF.Toledo, .PortaBalanca = TEF.PortaBalanca, .BitP = TEF.BitP,
                                                        .BaudRate = TEF.BaudRate, .ModeloImpressora = TEF.ModeloImpressora, .FrentePDV = TEF.FrentePDV, .ModeloNFC = TEF.ModeloNFC, .AmbienteTeste = TEF.AmbienteTeste,
                                                        .VersaoXML = TEF.VersaoXML, .TempoEspera = TEF.TempoEspera, .LocalArmazenamentoXML = TEF.LocalArmazenamentoXML, .Tentativas = TEF.Tentativas,
                                                        .ExibirOperadoraCartao = TEF.ExibirOperadoraCartao, .TransmitirEmContigencia = TEF.TransmitirEmContigencia,
                                                        .JustificativaContigencia = TEF.JustificativaContigencia, .JustificativaCancelamento = TEF.JustificativaCancelamento, .DanfePadraoWindows = TEF.DanfePadraoWindows,
                                                        .ImprimirViaAssinatua = TEF.ImprimirViaAssinatua, .QuestionarImpressao = TEF.QuestionarImpressao, .MensagemRodape = TEF.MensagemRodape, .NaoVinculaOrcamento = TEF.NaoVinculaOrcamento,
                                                        .ExibirEstoqueNormal = TEF.ExibirEstoqueNormal, .TransmissaoUNIFE = TEF.TransmissaoUNIFE, .NaoPermitirContigencia = TEF.NaoPermitirContigencia, .ModoAutoComEstoque = TEF.Emitir_Somente_Produto_Com_Estoque, .ModoAutoEstoqueExistente = TEF.Permitir_Emitir_Com_Estoque_Existente,
                                                        .UtilizaTef = TEF.UtilizaTEF}, _trans) > 0)

            ' This only tests whether Configuracao has any row at all; it picks between the insert
            ' and the update below.
            If _conn.Query("Select SenhaSupervidor from configuracao", Nothing, _trans).Any = False Then
                sSQL = "Insert into Configuracao(SenhaSupervidor,SenhaBaixaCR,SenhaCancelamentoVenda,SenhaExclusaoItem," &
                       "SenhaFechamentoCaixa,SenhaGaveta,SenhaReimpressao,SenhaTrocaMercadoria,PercDescontoMaximo," &
                       "BloqueaVendaSemEstoqueNF,MostrarCustoVenda,ExigirCadastroCheque,QuantidadePadraoUM,QuantCaracteresCodProdutoBalanca,LimitarCredito,UtilizaTef)values(@SenhaSupervidor,@SenhaBaixaCR,@SenhaCancelamentoVenda," &
                       "@SenhaExclusaoItem,@SenhaFechamentoCaixa,@SenhaGaveta,@SenhaReimpressao," &
                       "@SenhaTrocaMercadoria,@PercDescontoMaximo,@BloqueaVendaSemEstoqueNF,@MostrarCustoVenda,@ExigirCadastroCheque,@QuantidadePadraoUM,@QuantCaracteresCodProdutoBalanca,@LimitarCredito,@UtilizaTef)"
                ' Each password is encrypted before it is stored. PercDescontoMaximo is turned
                ' into text, its comma is replaced by a dot (for example "12,5" becomes "12.5"),
                ' and the result is parsed with CDbl, whose handling of "." depends on the current
                ' culture.
                Call _conn.Execute(sSQL, New With {.SenhaSupervidor = Cl.Cryptografar_Simetrico(TEF.SenhaSupervidor), .SenhaBaixaCR = Cl.Cryptografar_Simetrico(TEF.SenhaBaixaCR),
                                                   .SenhaCancelamentoVenda = Cl.Cryptografar_Simetrico(TEF.SenhaCancelamentoVenda), .SenhaExclusaoItem = Cl.Cryptografar_Simetrico(TEF.SenhaExclusaoItem),
                                                   .SenhaFechamentoCaixa = Cl.Cryptografar_Simetrico(TEF.SenhaFechamentoCaixa), .SenhaGaveta = Cl.Cryptografar_Simetrico(TEF.SenhaGaveta),
                                                   .SenhaReimpressao = Cl.Cryptografar_Simetrico(TEF.SenhaReimpressao),
                                                   .SenhaTrocaMercadoria = Cl.Cryptografar_Simetrico(TEF.SenhaTrocaMercadoria), .PercDescontoMaximo = CDbl(TEF.PercDescontoMaximo.ToString.Replace(",", ".")), .BloqueaVendaSemEstoqueNF = TEF.BloqueaVendaSemEstoque,
                                                   .MostrarCustoVenda = TEF.MostrarCustoVenda, .ExigirCadastroCheque = TEF.ExigirCadastroCheque, .QuantidadePadraoUM = TEF.QuantidadePadraoUM, .QuantCaracteresCodProdutoBalanca = TEF.QuantCaracteresCodProdutoBalanca, .LimitarCredito = TEF.LimitarCredito, .UtilizaTef = TEF.UtilizaTEF}, _trans)
            Else
                ' The update has no WHERE clause, so every Configuracao row receives the same
                ' values.
                sSQL = "Update Configuracao set SenhaSupervidor=@SenhaSupervidor,SenhaBaixaCR=@SenhaBaixaCR," &
                       "SenhaCancelamentoVenda=@SenhaCancelamentoVenda,SenhaExclusaoItem=@SenhaExclusaoItem,SenhaFechamentoCaixa=@SenhaFechamentoCaixa," &
                       "SenhaGaveta=@SenhaGaveta,SenhaReimpressao=@SenhaReimpressao,SenhaTrocaMercadoria=@SenhaTrocaMercadoria," &
                       "PercDescontoMaximo=@PercDescontoMaximo,BloqueaVendaSemEstoqueNF=@BloqueaVendaSemEstoqueNF,MostrarCustoVenda=@MostrarCustoVenda," &
                       "ExigirCadastroCheque=@ExigirCadastroCheque,QuantidadePadraoUM=@QuantidadePadraoUM,QuantCaracteresCodProdutoBalanca=@QuantCaracteresCodProdutoBalanca,LimitarCredito=@LimitarCredito,UtilizaTEF=@UtilizaTEF"
                ' The parameters mirror the insert branch, so the two branches store identical
                ' values.
                Call _conn.Execute(sSQL, New With {.SenhaSupervidor = Cl.Cryptografar_Simetrico(TEF.SenhaSupervidor), .SenhaBaixaCR = Cl.Cryptografar_Simetrico(TEF.SenhaBaixaCR),
                                                  .SenhaCancelamentoVenda = Cl.Cryptografar_Simetrico(TEF.SenhaCancelamentoVenda), .SenhaExclusaoItem = Cl.Cryptografar_Simetrico(TEF.SenhaExclusaoItem),
                                                  .SenhaFechamentoCaixa = Cl.Cryptografar_Simetrico(TEF.SenhaFechamentoCaixa), .SenhaGaveta = Cl.Cryptografar_Simetrico(TEF.SenhaGaveta),
                                                  .SenhaReimpressao = Cl.Cryptografar_Simetrico(TEF.SenhaReimpressao),
                                                  .SenhaTrocaMercadoria = Cl.Cryptografar_Simetrico(TEF.SenhaTrocaMercadoria), .PercDescontoMaximo = CDbl(TEF.PercDescontoMaximo.ToString.Replace(",", ".")), .BloqueaVendaSemEstoqueNF = TEF.BloqueaVendaSemEstoque, .MostrarCustoVenda = TEF.MostrarCustoVenda,
                                                   .ExigirCadastroCheque = TEF.ExigirCadastroCheque, .QuantidadePadraoUM = TEF.QuantidadePadraoUM, .QuantCaracteresCodProdutoBalanca = TEF.QuantCaracteresCodProdutoBalanca, .LimitarCredito = TEF.LimitarCredito, .UtilizaTef = TEF.UtilizaTEF}, _trans)
            End If
        Catch ex As Exception
            ' When this point is reached after the delete, the method reports False even though
            ' rows may already have changed inside _trans.
            Call New CytanexControleErros.ControleErro().ErroOcorrido("BeltaRex", "TEFConfigDapper", ex.Message, "", "Gravar")
            Resultado = False
        End Try
        ' Returns the TblTEFConfig insert outcome described above.
        Return Resultado
    End Function

    ''' <summary>
    ''' Codigo 0 or below loads every TblTEFConfig row, while a positive value filters to that code.
    ''' In either case only the first item gets the Configuracao and Configuracaogeral values.
    ''' </summary>
    Public Function Pesquisar(Optional Codigo As Integer = 0) As List(Of TEFConfig)
        Dim ListaTblTEFConfig As New List(Of TEFConfig)
        Try
            ' The (nolock) table hint makes SQL Server read without taking shared locks.
            Dim sSQL As String = "Select * from TblTEFConfig(nolock)"
            If Codigo > 0 Then
                sSQL &= " Where Codigo=@Codigo"
            End If
            sSQL &= " order By Codigo"
            ' The final True asks Dapper to buffer the rows into memory before CriaLista walks
            ' them.
            Dim lista = _conn.Query(sSQL, New With {.Codigo = Codigo}, _trans, True)
            ListaTblTEFConfig = CriaLista(lista)
            ' These are the defaults used when Configuracao has no rows or leaves fields out:
            ' stock deduction on, QuantidadePadraoUM off, and 6 scale-code characters.
            If ListaTblTEFConfig.Count > 0 Then
                ListaTblTEFConfig(0).Baixa_Estoque_Aplicacao = True
                ListaTblTEFConfig(0).QuantidadePadraoUM = False
                ListaTblTEFConfig(0).QuantCaracteresCodProdutoBalanca = 6
                ' Each Configuracao row overwrites the same fields, so when several rows exist,
                ' the last one returned wins.
                Dim linhas = _conn.Query("Select * from configuracao", Nothing, _trans, True)
                For Each linha In linhas
                    ListaTblTEFConfig(0).QuantidadePadraoUM = linha.QuantidadePadraoUM
                    ' A null column keeps the previous value, which is 6 or an earlier row's
                    ' value. A stored 0 is reset to 6 just below, so the field ends up at 6 in
                    ' both of those cases.
                    If Not linha.QuantCaracteresCodProdutoBalanca Is Nothing Then
                        ListaTblTEFConfig(0).QuantCaracteresCodProdutoBalanca = linha.QuantCaracteresCodProdutoBalanca
                    End If
                    If ListaTblTEFConfig(0).QuantCaracteresCodProdutoBalanca = 0 Then
                        ListaTblTEFConfig(0).QuantCaracteresCodProdutoBalanca = 6
                    End If
                    ListaTblTEFConfig(0).PercDescontoMaximo = linha.PercDescontoMaximo
                    ' Passwords are stored encrypted by Gravar and are decrypted here with the
                    ' matching Criptografia method.
                    ListaTblTEFConfig(0).SenhaSupervidor = Cl.Descryptografar_Simetrico(linha.SenhaSupervidor.ToString)
                    ListaTblTEFConfig(0).SenhaBaixaCR = Cl.Descryptografar_Simetrico(linha.SenhaBaixaCR.ToString)
                    ListaTblTEFConfig(0).SenhaCancelamentoVenda = Cl.Descryptografar_Simetrico(linha.SenhaCancelamentoVenda.ToString)
                    ListaTblTEFConfig(0).SenhaExclusaoItem = Cl.Descryptografar_Simetrico(linha.SenhaExclusaoItem.ToString)
                    ListaTblTEFConfig(0).SenhaFechamentoCaixa = Cl.Descryptografar_Simetrico(linha.SenhaFechamentoCaixa.ToString)
                    ListaTblTEFConfig(0).SenhaGaveta = Cl.Descryptografar_Simetrico(linha.SenhaGaveta.ToString)
                    ListaTblTEFConfig(0).SenhaReimpressao = Cl.Descryptografar_Simetrico(linha.SenhaReimpressao.ToString)
                    ListaTblTEFConfig(0).SenhaTrocaMercadoria = Cl.Descryptografar_Simetrico(linha.SenhaTrocaMercadoria.ToString)
                    ListaTblTEFConfig(0).BloqueaVendaSemEstoque = linha.BloqueaVendaSemEstoqueNF
                    ListaTblTEFConfig(0).MostrarCustoVenda = linha.MostrarCustoVenda
                    ListaTblTEFConfig(0).ExigirCadastroCheque = linha.ExigirCadastroCheque
                    ListaTblTEFConfig(0).LimitarCredito = linha.LimitarCredito
                    ' ModoAutomatico and EscolherVendedorNaVenda are read from Configuracao, but
                    ' Gravar never writes EmitirCupom or EscolherVendedorNaVenda.
                    ListaTblTEFConfig(0).ModoAutomatico = linha.EmitirCupom
                    ListaTblTEFConfig(0).EscolherVendedorNaVenda = linha.EscolherVendedorNaVenda

                Next
                ' Null passwords become empty strings, so callers can compare or measure them
                ' without a null check.
                ListaTblTEFConfig(0).SenhaSupervidor = If(ListaTblTEFConfig(0).SenhaSupervidor, "")
                ListaTblTEFConfig(0).SenhaBaixaCR = If(ListaTblTEFConfig(0).SenhaBaixaCR, "")
                ListaTblTEFConfig(0).SenhaCancelamentoVenda = If(ListaTblTEFConfig(0).SenhaCancelamentoVenda, "")
                ListaTblTEFConfig(0).SenhaExclusaoItem = If(ListaTblTEFConfig(0).SenhaExclusaoItem, "")
                ListaTblTEFConfig(0).SenhaFechamentoCaixa = If(ListaTblTEFConfig(0).SenhaFechamentoCaixa, "")
                ListaTblTEFConfig(0).SenhaGaveta = If(ListaTblTEFConfig(0).SenhaGaveta, "")
                ListaTblTEFConfig(0).SenhaReimpressao = If(ListaTblTEFConfig(0).SenhaReimpressao, "")
                ListaTblTEFConfig(0).SenhaTrocaMercadoria = If(ListaTblTEFConfig(0).SenhaTrocaMercadoria, "")
                ' The first Configuracaogeral row, when present, replaces the True default set at
                ' the start of this branch.
                Dim lista1 = _conn.Query("Select Baixa_Estoque_Aplicacao from Configuracaogeral", Nothing, _trans, True).ToList
                If lista1.Count > 0 Then
                    ListaTblTEFConfig(0).Baixa_Estoque_Aplicacao = lista1(0).Baixa_Estoque_Aplicacao
                End If
            Else
                ' When TblTEFConfig is empty, the caller still gets one item. Only
                ' Baixa_Estoque_Aplicacao is set on it, taken from Configuracaogeral or defaulting
                ' to True, and it carries no terminal defaults because CriaLista returned no
                ' items.
                Dim lista_config = _conn.Query("Select Baixa_Estoque_Aplicacao from Configuracaogeral", Nothing, _trans, True).ToList
                Dim Tef As New TEFConfig
                If lista_config.Count > 0 Then
                    Tef.Baixa_Estoque_Aplicacao = lista_config(0).Baixa_Estoque_Aplicacao
                Else
                    Tef.Baixa_Estoque_Aplicacao = True
                End If
                ListaTblTEFConfig.Add(Tef)
            End If

        Catch ex As Exception
            ' The list is returned as far as it was built, which may be empty or only partly
            ' filled.
            Call New CytanexControleErros.ControleErro().ErroOcorrido("BeltaRex", "TEFConfigDapper", ex.Message, "", "Pesquisar")
        End Try
        Return ListaTblTEFConfig
    End Function

    ''' <summary>
    ''' Maps dynamic Dapper rows to TEFConfig objects. Only the first item then gets the terminal
    ''' and series, read from the ini file or taken from the defaults.
    ''' </summary>
    Private Function CriaLista(linhas As IEnumerable(Of Object)) As List(Of TEFConfig)
        Dim Lista As New List(Of TEFConfig)

        Try
            For Each linha In linhas
                Dim item As New TEFConfig()
                item.Codigo = linha.Codigo
                ' A null ClientePadrao is copied as is, and a non-empty value is copied too. An
                ' empty string is skipped, which leaves the item's own default in place.
                If linha.ClientePadrao Is Nothing Then
                    item.ClientePadrao = linha.ClientePadrao
                ElseIf linha.ClientePadrao.ToString.Length > 0 Then
                    item.ClientePadrao = linha.ClientePadrao
                End If
                item.UsaSenhaSupervisor = linha.UsaSenhaSupervisor
                item.Estoque = linha.Estoque
                item.EstoqueFiscal = linha.EstoqueFiscal
                item.PrecoAlternativo = linha.PrecoAlternativo
                item.NaoRateiaDesconto = linha.NaoRateiaDesconto
                item.ImprimirInsumos = linha.ImprimirInsumo
                item.BaixaEstoqueInsumo = linha.BaixaEstoqueInsumo
                item.BaixaEstoqueProdutoPrincipal = linha.BaixaEstoqueProdutoPrincipal
                item.PesquisaConcomitante = linha.PesquisaConcomitante
                item.Emitir_Somente_Produto_Com_Estoque = linha.ModoAutoComEstoque
                item.Permitir_Emitir_Com_Estoque_Existente = linha.ModoAutoEstoqueExistente
                item.UsaBalanca = linha.UsaBalanca
                item.UsaGaveta = linha.UsaGaveta
                item.Filizola = linha.Filizola
                item.Toledo = linha.Toledo
                ' ToString turns these columns into text for string properties.
                item.PortaBalanca = linha.PortaBalanca.ToString
                item.BitP = linha.BitP.ToString
                item.BaudRate = linha.BaudRate.ToString
                item.ModeloImpressora = linha.ModeloImpressora.ToString
                item.FrentePDV = linha.FrentePDV
                item.ModeloNFC = linha.ModeloNFC.ToString
                ' An empty model falls back to "65".
                If item.ModeloNFC.Length = 0 Then
                    item.ModeloNFC = "65"
                End If
                item.AmbienteTeste = linha.AmbienteTeste
                item.LocalArmazenamentoXML = linha.LocalArmazenamentoXML.ToString
                item.TempoEspera = linha.TempoEspera.ToString
                item.VersaoXML = linha.VersaoXML.ToString
                item.Tentativas = linha.Tentativas
                item.ExibirOperadoraCartao = linha.ExibirOperadoraCartao
                item.JustificativaContigencia = linha.JustificativaContigencia.ToString
                item.TransmitirEmContigencia = linha.TransmitirEmContigencia
                item.JustificativaCancelamento = linha.JustificativaCancelamento.ToString
                item.DanfePadraoWindows = linha.DanfePadraoWindows
                item.MensagemRodape = linha.MensagemRodape.ToString
                item.ImprimirViaAssinatua = linha.ImprimirViaAssinatua
                ' A null QuestionarImpressao keeps the default from the TEFConfig constructor
                ' instead of being assigned.
                If Not linha.QuestionarImpressao Is Nothing Then
                    item.QuestionarImpressao = linha.QuestionarImpressao
                End If
                item.NaoVinculaOrcamento = linha.NaoVinculaOrcamento
                item.ExibirEstoqueNormal = linha.ExibirEstoqueNormal
                item.TransmissaoUNIFE = linha.TransmissaoUNIFE
                item.NaoPermitirContigencia = linha.NaoPermitirContigencia
                item.UtilizaTEF = linha.UtilizaTEF
                Lista.Add(item)
            Next
            ' Terminal data is applied only when at least one row was mapped, so an empty query
            ' result skips the file and the defaults below.
            If Lista.Count > 0 Then
                ' The ini file is looked up next to the application's base directory, and a
                ' backslash is added only when the path lacks one.
                Dim Arquivo As String = AppDomain.CurrentDomain.BaseDirectory
                If Right(Arquivo, 1) <> "\" Then
                    Arquivo &= "\"
                End If
                Arquivo &= "ConfigPDVNFC-e.ini"
                ' A missing file is not an error; the defaults below then supply both values.
                If File.Exists(Arquivo) Then
                    Dim Arq As Integer = FreeFile()
                    FileOpen(Arq, Arquivo, OpenMode.Input)
                    Dim Campos() As String
                    ' Each line is read as "terminal|serie", and every line overwrites the
                    ' previous one, so the last line wins. A line without "|" fails on Campos(1),
                    ' and the catch returns the list without the defaults below.
                    While Not EOF(Arq)
                        Campos = LineInput(Arq).Split("|"c)
                        Lista(0).Terminal = Campos(0).Trim
                        Lista(0).SerieTerminal = Campos(1).Trim
                    End While
                    FileClose(Arq)
                End If
                ' Null values become empty strings first so the Length checks below cannot fail on
                ' Nothing.
                Lista(0).Terminal = If(Lista(0).Terminal, "")
                Lista(0).SerieTerminal = If(Lista(0).SerieTerminal, "")
                ' With no file, or a blank first field, the terminal becomes "PV000001", and an
                ' empty series becomes "1".
                If Lista(0).Terminal.Length = 0 Then
                    Lista(0).Terminal = "PV000001"
                End If
                If Lista(0).SerieTerminal.Length = 0 Then
                    Lista(0).SerieTerminal = "1"
                End If
            End If
        Catch ex As Exception
            ' An exception partway through is logged, and the items mapped so far are still
            ' returned.
            Call New CytanexControleErros.ControleErro().ErroOcorrido("BeltaRex", "TEFConfigDapper", ex.Message, "", "CriaLista")
        End Try
        ' The caller receives the mapped items, possibly none, and Pesquisar treats an empty list
        ' as "no saved configuration".
        Return Lista
    End Function
End Class
