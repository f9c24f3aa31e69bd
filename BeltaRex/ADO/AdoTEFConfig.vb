' Loads, saves and deletes the TEF configuration kept in TblTEFConfig, together with the passwords
' and sales limits in Configuracao and the Baixa_Estoque_Aplicacao flag in Configuracaogeral. Each
' public method puts a new connection from AcessoDadosST into the shared ClAcesso field and builds
' its SQL by string concatenation. It logs failures through ControleErro, and in Finally it
' disposes the connection unless a transaction is active. Gravar replaces the TblTEFConfig content
' and writes Configuracao with encrypted passwords. Pesquisar reads the rows back through
' CriaLista, decrypts the passwords and adds the other tables' values onto the first item;
' CriaLista also reads the terminal and series from an ini file in the application folder.
Option Explicit On
Imports BeltaRex.Percistencia
Imports CytanexControleErros.ControleErro
Imports AcessoDados
Imports System.IO

Namespace ADO
Public Class AdoTEFConfig
#Region "Acesso Banco"
    ''' <summary>
    ''' Each public method replaces this with a new connection at its start and disposes it in
    ''' Finally, so it is only usable during one call.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
#End Region

#Region "Variaveis"
    ''' <summary>
    ''' Holds the row count returned by the last ExecutaSql; Excluir and Gravar compare it with zero
    ''' to decide their result.
    ''' </summary>
    Dim Afetados As Integer = 0
    ''' <summary>
    ''' Gravar encrypts passwords with this instance, and Pesquisar decrypts them with it, so stored
    ''' passwords make the round trip through the same pair of methods.
    ''' </summary>
    Private Cl As New Criptografia
#End Region

#Region "Construtor"
    ''' <summary>
    ''' Non-blank arguments overwrite the shared UtilNFe globals, which changes them for every other
    ''' user. Blank or Nothing arguments keep the current globals. Either way, the resulting globals
    ''' are copied into the read-only fields used when logging errors.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Set only in the constructor. Excluir and Gravar pass GlNomeProjeto to the error log;
    ''' Pesquisar logs the literal name BeltaRex instead.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

#End Region

#Region "Excluir"
    ''' <summary>
    ''' Deletes the TblTEFConfig row with the given Codigo. It returns True only when at least one
    ''' row was removed, so a code with no row gives False without any error being logged.
    ''' </summary>
    Public Function Excluir(ByVal Codigo As Integer) As Boolean
        Excluir = False
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both arguments, so Utilitarios.NomeProjeto is read even when the
            ' UtilNFe global is set; the global wins whenever it is not Nothing.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ' Codigo is an Integer, so it goes in as a bare number: 7 gives "Delete From
            ' tblTEFConfig where Codigo=7".
            Sql = "Delete From tblTEFConfig where Codigo=" & Codigo
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            If Afetados > 0 Then
                Excluir = True
            End If
        Catch ex As Exception
            Dim Controle = New CytanexControleErros.ControleErro
            Controle.ErroOcorrido(GlNomeProjeto, NameOf(AdoTEFConfig), ex.Message, Sql, NameOf(Excluir))
        Finally
            ' The connection is disposed only when no transaction is active, so a caller's open
            ' transaction keeps it. Failures in the body and while disposing reach the error log. An
            ' exception in the body leaves the result as it was at that point.
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch ex2 As Exception
                Dim Controle = New CytanexControleErros.ControleErro
                Controle.ErroOcorrido(GlNomeProjeto, NameOf(AdoTEFConfig), ex2.Message, Sql, NameOf(Excluir))
                Excluir = False
            End Try
        End Try
    End Function
#End Region

#Region "Gravar"
    ''' <summary>
    ''' Saves the configuration in two steps. First it replaces every TblTEFConfig row with one row
    ''' built from TEF. Then it inserts the single Configuracao row if none exists, or updates the
    ''' existing rows if any do.
    ''' </summary>
    Public Function Gravar(ByVal TEF As TEFConfig) As Boolean
        Gravar = False
        Dim Sql As String = ""

        Try
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ' The 40 column names here must stay in the same order as the 40 values appended
            ' below, one per line; Codigo is not supplied.
            Sql = "insert into TblTEFConfig(UsaSenhaSupervisor,ClientePadrao,Estoque,EstoqueFiscal,PrecoAlternativo,NaoRateiaDesconto,"
            Sql += "ImprimirInsumo,BaixaEstoqueInsumo,BaixaEstoqueProdutoPrincipal,PesquisaConcomitante,UsaGaveta,UsaBalanca,Filizola,"
            Sql += "Toledo,PortaBalanca,BitP,BaudRate,ModeloImpressora,FrentePDV,ModeloNFC,AmbienteTeste,VersaoXML,TempoEspera,"
            Sql += "LocalArmazenamentoXML,Tentativas,ExibirOperadoraCartao,TransmitirEmContigencia, JustificativaContigencia,"
            Sql += "JustificativaCancelamento,DanfePadraoWindows,ImprimirViaAssinatua,QuestionarImpressao,MensagemRodape,NaoVinculaOrcamento,"
            Sql += "ExibirEstoqueNormal,TransmissaoUNIFE,NaoPermitirContigencia,ModoAutoComEstoque,ModoAutoEstoqueExistente,UtilizaTef"
            Sql += ")Values("
            ' Unquoted values use their default string conversion. Quoted text values have each
            ' single quote doubled so the text stays inside its SQL literal; for example, abc'd
            ' becomes 'abc''d'.
            Sql &= TEF.UsaSenhaSupervisor & ","
            Sql &= TEF.ClientePadrao & ","
            Sql &= TEF.Estoque & ","
            Sql &= TEF.EstoqueFiscal & ","
            Sql &= TEF.PrecoAlternativo & ","
            Sql &= TEF.NaoRateiaDesconto & ","
            Sql &= TEF.ImprimirInsumos & ","
            Sql &= TEF.BaixaEstoqueInsumo & ","
            Sql &= TEF.BaixaEstoqueProdutoPrincipal & ","
            Sql &= TEF.PesquisaConcomitante & ","
            Sql &= TEF.UsaGaveta & ","
            Sql &= TEF.UsaBalanca & ","
            Sql &= TEF.Filizola & ","
            Sql &= TEF.Toledo & ","
            Sql &= "'" & Replace(TEF.PortaBalanca, "'", "''") & "',"
            Sql &= "'" & Replace(TEF.BitP, "'", "''") & "',"
            Sql &= "'" & Replace(TEF.BaudRate, "'", "''") & "',"
            Sql &= "'" & Replace(TEF.ModeloImpressora, "'", "''") & "',"
            Sql &= TEF.FrentePDV & ","
            Sql &= "'" & Replace(TEF.ModeloNFC, "'", "''") & "',"
            Sql &= TEF.AmbienteTeste & ","
            Sql &= "'" & Replace(TEF.VersaoXML, "'", "''") & "',"
            Sql &= "'" & Replace(TEF.TempoEspera, "'", "''") & "',"
            Sql &= "'" & Replace(TEF.LocalArmazenamentoXML, "'", "''") & "',"
            Sql &= TEF.Tentativas & ","
            Sql &= TEF.ExibirOperadoraCartao & ","
            Sql &= TEF.TransmitirEmContigencia & ","
            ' The instance Replace method is used here, so a Nothing justification throws inside
            ' the Try; the Catch then logs the error and the method returns False.
            Sql &= "'" & TEF.JustificativaContigencia.Replace("'", "''") & "',"
            Sql &= "'" & TEF.JustificativaCancelamento.Replace("'", "''") & "',"
            Sql &= TEF.DanfePadraoWindows & ","
            Sql &= TEF.ImprimirViaAssinatua & ","
            Sql &= TEF.QuestionarImpressao & ","
            Sql &= "'" & Replace(TEF.MensagemRodape, "'", "''") & "',"
            Sql &= TEF.NaoVinculaOrcamento & ","
            Sql &= TEF.ExibirEstoqueNormal & ","
            Sql &= TEF.TransmissaoUNIFE & ","
            Sql &= TEF.NaoPermitirContigencia & ","
            Sql &= TEF.Emitir_Somente_Produto_Com_Estoque & ","
            Sql &= TEF.Permitir_Emitir_Com_Estoque_Existente & ","
            Sql &= TEF.UtilizaTEF & ")"
            ' The insert text is kept aside because Sql is reused for the delete. Sql then holds
            ' the statement that was running when an error is logged.
            Dim SqlInsert As String = Sql

            ' This delete has no WHERE, so after a successful save TblTEFConfig holds exactly the
            ' new row. If the insert that follows throws, the delete has already run.
            Sql = "Delete FROM TblTEFConfig"
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            Sql = SqlInsert
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)

            ' The return value reflects the TblTEFConfig insert. An exception in the
            ' Configuracao step below returns False.
            If Afetados > 0 Then

                Gravar = True
            End If
            'atualiza tblconfiguracao
            Dim ds As IDataReader, NovaSenha As Boolean = True
            ' Only the presence of rows matters here: NovaSenha stays True only when the reader
            ' returns nothing, and the loop just drains the reader before it is closed.
            Sql = "Select SenhaSupervidor from configuracao"
            ds = ClAcesso.ObtemDataRead(Sql, False)
            Do While ds.Read
                NovaSenha = False
            Loop
            ds.Close()
            ds = Nothing
            ' With no Configuracao row, one is inserted. Otherwise the UPDATE below has no WHERE
            ' and rewrites every existing row with the same values.
            If NovaSenha Then
                Sql = "Insert into Configuracao(SenhaSupervidor,SenhaBaixaCR,SenhaCancelamentoVenda,SenhaExclusaoItem,"
                Sql += "SenhaFechamentoCaixa,SenhaGaveta,SenhaReimpressao,SenhaTrocaMercadoria,PercDescontoMaximo,"
                Sql += "BloqueaVendaSemEstoqueNF,MostrarCustoVenda,ExigirCadastroCheque,QuantidadePadraoUM,"
                Sql += "QuantCaracteresCodProdutoBalanca,LimitarCredito,UtilizaTef"
                Sql += ")values("
                ' Each password is stored as the output of Cryptografar_Simetrico, which Pesquisar
                ' later reverses with Descryptografar_Simetrico.
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaSupervidor) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaBaixaCR) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaCancelamentoVenda) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaExclusaoItem) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaFechamentoCaixa) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaGaveta) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaReimpressao) & "',"
                Sql &= "'" & Cl.Cryptografar_Simetrico(TEF.SenhaTrocaMercadoria) & "',"
                ' ToString follows the current culture, so the comma is swapped for a point to
                ' form a SQL decimal literal: 12,5 becomes 12.5.
                Sql &= TEF.PercDescontoMaximo.ToString.Replace(",", ".") & ","
                Sql &= TEF.BloqueaVendaSemEstoque & ","
                Sql &= TEF.MostrarCustoVenda & ","
                Sql &= TEF.ExigirCadastroCheque & ","
                Sql &= TEF.QuantidadePadraoUM & ","
                Sql &= TEF.QuantCaracteresCodProdutoBalanca & ","
                Sql &= TEF.LimitarCredito & ","
                Sql &= TEF.UtilizaTEF & ")"
            Else
                Sql = "Update Configuracao set "
                Sql &= "SenhaSupervidor='" & Cl.Cryptografar_Simetrico(TEF.SenhaSupervidor) & "',"
                Sql &= "SenhaBaixaCR='" & Cl.Cryptografar_Simetrico(TEF.SenhaBaixaCR) & "',"
                Sql &= "SenhaCancelamentoVenda='" & Cl.Cryptografar_Simetrico(TEF.SenhaCancelamentoVenda) & "',"
                Sql &= "SenhaExclusaoItem='" & Cl.Cryptografar_Simetrico(TEF.SenhaExclusaoItem) & "',"
                Sql &= "SenhaFechamentoCaixa='" & Cl.Cryptografar_Simetrico(TEF.SenhaFechamentoCaixa) & "',"
                Sql &= "SenhaGaveta='" & Cl.Cryptografar_Simetrico(TEF.SenhaGaveta) & "',"
                Sql &= "SenhaReimpressao='" & Cl.Cryptografar_Simetrico(TEF.SenhaReimpressao) & "',"
                Sql &= "SenhaTrocaMercadoria='" & Cl.Cryptografar_Simetrico(TEF.SenhaTrocaMercadoria) & "',"
                Sql &= "PercDescontoMaximo=" & TEF.PercDescontoMaximo.ToString.Replace(",", ".") & ","
                Sql &= "BloqueaVendaSemEstoqueNF=" & TEF.BloqueaVendaSemEstoque & ","
                Sql &= "MostrarCustoVenda=" & TEF.MostrarCustoVenda & ","
                Sql &= "ExigirCadastroCheque=" & TEF.ExigirCadastroCheque & ","
                Sql &= "QuantidadePadraoUM=" & TEF.QuantidadePadraoUM & ","
                Sql &= "QuantCaracteresCodProdutoBalanca=" & TEF.QuantCaracteresCodProdutoBalanca & ","
                Sql &= "LimitarCredito=" & TEF.LimitarCredito & ","
                Sql &= "UtilizaTEF=" & TEF.UtilizaTEF
            End If
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)

        Catch ex As Exception
            Dim Controle = New CytanexControleErros.ControleErro
            Controle.ErroOcorrido(GlNomeProjeto, NameOf(AdoTEFConfig), ex.Message, Sql, NameOf(Gravar))
            ' Any failure in either step, including the Configuracao write after a successful
            ' insert, makes the result False.
            Gravar = False
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch ex2 As Exception
                Dim Controle = New CytanexControleErros.ControleErro
                Controle.ErroOcorrido(GlNomeProjeto, NameOf(AdoTEFConfig), ex2.Message, Sql, NameOf(Gravar))
                ' A failure while disposing also forces False, even if both writes succeeded.
                Gravar = False
            End Try
        End Try
    End Function
#End Region

#Region "Pesquisar"
    ''' <summary>
    ''' Returns the TblTEFConfig rows ordered by Codigo; a Codigo of zero or below means no filter.
    ''' Only the first item receives the values from Configuracao, Configuracaogeral and the ini
    ''' file. When the table is empty, the list holds one default TEFConfig. On an error the list is
    ''' returned as far as it was built.
    ''' </summary>
    Public Function Pesquisar(Optional ByVal Codigo As Integer = 0) As List(Of TEFConfig)
        Dim Lista = New List(Of TEFConfig)
        Dim Sql As String = ""

        Try
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            Dim wh As String = ""
            ' (nolock) is a SQL Server table hint that reads without shared locks, so rows from
            ' uncommitted transactions can be seen.
            Sql = "Select * from TblTEFConfig(nolock)"
            If Codigo > 0 Then
                wh &= " Codigo=" & Codigo
            End If

            If wh.Length > 0 Then Sql &= " Where " & wh
            Sql += " order By Codigo"
            Dim Dt As DataSet = ClAcesso.ObtemDataset(Sql, "")
            Lista = CriaLista(Dt)
            Dt = Nothing
            If Lista.Count > 0 Then
                ' These defaults remain when Configuracao has no rows, or when the stored values
                ' below do not replace them.
                Lista(0).Baixa_Estoque_Aplicacao = True
                Lista(0).QuantidadePadraoUM = False
                Lista(0).QuantCaracteresCodProdutoBalanca = 6
                Sql = "Select * from configuracao"
                Dt = ClAcesso.ObtemDataset(Sql, "")
                Dim Aux As DataTable = Dt.Tables(0)
                ' Every Configuracao row writes over the same first item, so when there are
                ' several rows the last one read wins.
                For I = 0 To Aux.Rows.Count - 1
                    Lista(0).QuantidadePadraoUM = CBool(Aux.Rows(I)("QuantidadePadraoUM"))
                    ' A null leaves the current value, and a stored zero is turned into the
                    ' default: 0 becomes 6.
                    If Not IsDBNull(Aux.Rows(I)("QuantCaracteresCodProdutoBalanca")) Then
                        Lista(0).QuantCaracteresCodProdutoBalanca = CInt(Aux.Rows(I)("QuantCaracteresCodProdutoBalanca"))
                    End If
                    If Lista(0).QuantCaracteresCodProdutoBalanca = 0 Then
                        Lista(0).QuantCaracteresCodProdutoBalanca = 6
                    End If

                    ' These conversions are not checked for DBNull, so a null in any of these
                    ' columns throws. The error is logged and the list is returned with the fields
                    ' filled so far.
                    Lista(0).PercDescontoMaximo = CDec(Aux.Rows(I)("PercDescontoMaximo"))
                    ' ToString turns a DBNull password into an empty string before it is
                    ' decrypted.
                    Lista(0).SenhaSupervidor = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaSupervidor").ToString)
                    Lista(0).SenhaBaixaCR = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaBaixaCR").ToString)
                    Lista(0).SenhaCancelamentoVenda = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaCancelamentoVenda").ToString)
                    Lista(0).SenhaExclusaoItem = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaExclusaoItem").ToString)
                    Lista(0).SenhaFechamentoCaixa = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaFechamentoCaixa").ToString)
                    Lista(0).SenhaGaveta = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaGaveta").ToString)
                    Lista(0).SenhaReimpressao = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaReimpressao").ToString)
                    Lista(0).SenhaTrocaMercadoria = Cl.Descryptografar_Simetrico(Aux.Rows(I)("SenhaTrocaMercadoria").ToString)
                    Lista(0).BloqueaVendaSemEstoque = CBool(Aux.Rows(I)("BloqueaVendaSemEstoqueNF"))
                    Lista(0).MostrarCustoVenda = CBool(Aux.Rows(I)("MostrarCustoVenda"))
                    Lista(0).ExigirCadastroCheque = CBool(Aux.Rows(I)("ExigirCadastroCheque"))
                    Lista(0).LimitarCredito = CBool(Aux.Rows(I)("LimitarCredito"))
                    Lista(0).ModoAutomatico = CBool(Aux.Rows(I)("EmitirCupom"))
                    Lista(0).EscolherVendedorNaVenda = CBool(Aux.Rows(I)("EscolherVendedorNaVenda"))
                Next

                ' Appending an empty string turns any Nothing into an empty string, so callers
                ' always get non-null password strings.
                With Lista(0)
                    .SenhaSupervidor &= ""
                    .SenhaBaixaCR &= ""
                    .SenhaCancelamentoVenda &= ""
                    .SenhaExclusaoItem &= ""
                    .SenhaFechamentoCaixa &= ""
                    .SenhaGaveta &= ""
                    .SenhaReimpressao &= ""
                    .SenhaTrocaMercadoria &= ""
                End With
                Dt = Nothing
                ' Only the first Configuracaogeral row is used; with no row, the True default set
                ' earlier stays.
                Sql = "Select Baixa_Estoque_Aplicacao from Configuracaogeral"
                Dt = ClAcesso.ObtemDataset(Sql, "")
                Aux = Dt.Tables(0)
                If Aux.Rows.Count > 0 Then
                    Lista(0).Baixa_Estoque_Aplicacao = CBool(Aux.Rows(0)("Baixa_Estoque_Aplicacao"))
                End If
                Dt = Nothing
            Else
                ' With no TblTEFConfig row, a single default object is returned so callers always
                ' receive an item. Its flag comes from Configuracaogeral, or is True when that
                ' table is empty.
                Sql = "Select Baixa_Estoque_Aplicacao from Configuracaogeral"
                Dt = ClAcesso.ObtemDataset(Sql, "")
                Dim TEF As New TEFConfig
                Dim Aux As DataTable = Dt.Tables(0)
                If Aux.Rows.Count > 0 Then
                    TEF.Baixa_Estoque_Aplicacao = CBool(Aux.Rows(0)("Baixa_Estoque_Aplicacao"))
                Else
                    TEF.Baixa_Estoque_Aplicacao = True
                End If
                Lista.Add(TEF)
                Dt = Nothing
            End If


        Catch ex As Exception
            Dim Controle = New CytanexControleErros.ControleErro
            ' Logged under the literal project name BeltaRex rather than GlNomeProjeto.
            Controle.ErroOcorrido(NameOf(BeltaRex), NameOf(AdoTEFConfig), ex.Message, Sql, NameOf(Pesquisar))
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch ex2 As Exception
                Dim Controle = New CytanexControleErros.ControleErro
                Controle.ErroOcorrido(NameOf(BeltaRex), NameOf(AdoTEFConfig), ex2.Message, Sql, NameOf(Pesquisar))
            End Try
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Maps every row of the first table to a TEFConfig, then sets the terminal data on the first
    ''' item only. The Catch is empty, so any failure silently ends the work and returns the items
    ''' built so far.
    ''' </summary>
    Private Function CriaLista(ByVal Dt As DataSet) As List(Of TEFConfig)
        Dim Lista = New List(Of TEFConfig)
        Try
            Dim Aux As DataTable = Dt.Tables(0)
            For I = 0 To Aux.Rows.Count - 1
                Dim TEF As New TEFConfig
                TEF.Codigo = CLng(Aux.Rows(I)("Codigo"))
                ' A null ClientePadrao has empty text, so it is skipped and the property keeps its
                ' default.
                If IsNothing(Aux.Rows(I)("ClientePadrao")) Then
                    TEF.ClientePadrao = CInt(Aux.Rows(I)("ClientePadrao"))
                ElseIf Aux.Rows(I)("ClientePadrao").ToString.Length > 0 Then
                    TEF.ClientePadrao = CInt(Aux.Rows(I)("ClientePadrao"))
                End If
                TEF.UsaSenhaSupervisor = CBool(Aux.Rows(I)("UsaSenhaSupervisor"))
                TEF.Estoque = CBool(Aux.Rows(I)("Estoque"))
                TEF.EstoqueFiscal = CBool(Aux.Rows(I)("EstoqueFiscal"))
                TEF.PrecoAlternativo = CBool(Aux.Rows(I)("PrecoAlternativo"))
                TEF.NaoRateiaDesconto = CBool(Aux.Rows(I)("NaoRateiaDesconto"))
                TEF.ImprimirInsumos = CBool(Aux.Rows(I)("ImprimirInsumo"))
                TEF.BaixaEstoqueInsumo = CBool(Aux.Rows(I)("BaixaEstoqueInsumo"))
                TEF.BaixaEstoqueProdutoPrincipal = CBool(Aux.Rows(I)("BaixaEstoqueProdutoPrincipal"))
                TEF.PesquisaConcomitante = CBool(Aux.Rows(I)("PesquisaConcomitante"))
                TEF.Emitir_Somente_Produto_Com_Estoque = CBool(Aux.Rows(I)("ModoAutoComEstoque"))
                TEF.Permitir_Emitir_Com_Estoque_Existente = CBool(Aux.Rows(I)("ModoAutoEstoqueExistente"))
                TEF.UsaBalanca = CBool(Aux.Rows(I)("UsaBalanca"))
                TEF.UsaGaveta = CBool(Aux.Rows(I)("UsaGaveta"))
                TEF.Filizola = CBool(Aux.Rows(I)("Filizola"))
                TEF.Toledo = CBool(Aux.Rows(I)("Toledo"))
                TEF.PortaBalanca = Aux.Rows(I)("PortaBalanca").ToString
                TEF.BitP = Aux.Rows(I)("BitP").ToString
                TEF.BaudRate = Aux.Rows(I)("BaudRate").ToString
                TEF.ModeloImpressora = Aux.Rows(I)("ModeloImpressora").ToString
                TEF.FrentePDV = CBool(Aux.Rows(I)("FrentePDV"))
                TEF.ModeloNFC = Aux.Rows(I)("ModeloNFC").ToString
                ' An empty ModeloNFC is replaced by "65".
                If TEF.ModeloNFC.Length = 0 Then TEF.ModeloNFC = "65"
                TEF.AmbienteTeste = CBool(Aux.Rows(I)("AmbienteTeste"))
                TEF.LocalArmazenamentoXML = Aux.Rows(I)("LocalArmazenamentoXML").ToString
                TEF.TempoEspera = Aux.Rows(I)("TempoEspera").ToString
                TEF.VersaoXML = Aux.Rows(I)("VersaoXML").ToString
                TEF.Tentativas = CInt(Aux.Rows(I)("Tentativas"))
                TEF.ExibirOperadoraCartao = CBool(Aux.Rows(I)("ExibirOperadoraCartao"))
                TEF.JustificativaContigencia = Aux.Rows(I)("JustificativaContigencia").ToString
                TEF.TransmitirEmContigencia = CBool(Aux.Rows(I)("TransmitirEmContigencia"))
                TEF.JustificativaCancelamento = Aux.Rows(I)("JustificativaCancelamento").ToString
                TEF.DanfePadraoWindows = CBool(Aux.Rows(I)("DanfePadraoWindows"))
                TEF.MensagemRodape = Aux.Rows(I)("MensagemRodape").ToString
                TEF.ImprimirViaAssinatua = CBool(Aux.Rows(I)("ImprimirViaAssinatua"))
                ' QuestionarImpressao is the only flag here checked for DBNull; a null in any
                ' other CBool column throws and ends the mapping.
                If Not IsDBNull(Aux.Rows(I)("QuestionarImpressao")) Then
                    TEF.QuestionarImpressao = CBool(Aux.Rows(I)("QuestionarImpressao"))
                End If
                TEF.NaoVinculaOrcamento = CBool(Aux.Rows(I)("NaoVinculaOrcamento"))
                TEF.ExibirEstoqueNormal = CBool(Aux.Rows(I)("ExibirEstoqueNormal"))
                TEF.TransmissaoUNIFE = CBool(Aux.Rows(I)("TransmissaoUNIFE"))
                TEF.NaoPermitirContigencia = CBool(Aux.Rows(I)("NaoPermitirContigencia"))
                TEF.UtilizaTEF = CBool(Aux.Rows(I)("UtilizaTEF"))
                Lista.Add(TEF)
            Next
            If Lista.Count > 0 Then
                ' The ini file is looked up in the application base folder, and a trailing
                ' backslash is added only when one is missing.
                Dim caminho As String = System.AppDomain.CurrentDomain.BaseDirectory
                If Right(caminho, 1) <> "\" Then
                    caminho &= "\"
                End If
                caminho &= "ConfigPDVNFC-e.ini"
                If File.Exists(caminho) Then
                    Dim NumArq As Integer
                    ' FreeFile gives an unused file number for the VB file functions. The Finally
                    ' closes that number even when reading a line fails.
                    NumArq = FreeFile()
                    FileOpen(NumArq, caminho, OpenMode.Input)
                    Try
                        Dim itemArray As String()
                        Do Until EOF(NumArq)
                            ' Each line is split on '|': "PV000002|3" gives Terminal PV000002 and
                            ' SerieTerminal 3. Later lines overwrite earlier ones, so the last
                            ' line wins. A line without '|' throws at itemArray(1), which skips
                            ' the defaults set below.
                            itemArray = LineInput(NumArq).Split("|"c)
                            Lista(0).Terminal = itemArray(0).Trim
                            Lista(0).SerieTerminal = itemArray(1).Trim
                        Loop
                    Finally
                        FileClose(NumArq)
                    End Try
                End If
                ' Turns a Nothing Terminal or SerieTerminal into an empty string, so the Length
                ' checks below do not throw when the ini file is missing.
                With Lista(0)
                    .Terminal &= ""
                    .SerieTerminal &= ""
                End With


                ' Blank values fall back to terminal PV000001 and series 1.
                If Lista(0).Terminal.Length = 0 Then Lista(0).Terminal = "PV000001"
                If Lista(0).SerieTerminal.Length = 0 Then Lista(0).SerieTerminal = "1"

            End If
        Catch ex As Exception

        Finally

        End Try
        Return Lista
    End Function
#End Region


End Class
End Namespace
