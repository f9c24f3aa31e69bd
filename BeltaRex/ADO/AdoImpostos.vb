' Reads and writes tax settings kept in a SQL database: per-state ICMS rates, the default CFOP and
' CST codes, CST flags, CEST and national rate by NCM, and per-product tax rows in PRODUTOIMPOSTO.
' Each database method follows the same order: put a new AcessoDadosST connection in the ClAcesso
' field, stamp it with the project and system names, build SQL text with single quotes doubled,
' then read or execute. Each Busca method and Pesquisa_Imposto_Padrao_Produto_NFe disposes that
' connection in Finally unless a transaction is active on it. The three product-tax methods use
' the same two eleven-code CFOP sets: the 5xxx set for MG and the 6xxx set for every other state.
Imports AcessoDados.Utilitarios
Imports System.Text.RegularExpressions
Imports AcessoDados
Imports Dapper
Imports DecisaoControleErros

Namespace ADO
''' <summary>
''' The instance keeps no per-call state beyond the last connection. Methods read Gl_NomeProjeto and
''' Gl_SistemaImplementado, not the read-only fields below.
''' </summary>
Public Class AdoImpostos
    ''' <summary>
    ''' Each method overwrites this with its own connection, so one instance is not meant to serve
    ''' overlapping calls. A connection left open because a transaction was active is replaced by
    ''' the next call.
    ''' </summary>
    Dim ClAcesso As AcessoDadosST
    Private Afetados As Integer = 0
    ''' <summary>
    ''' These are copies of the Gl_ values taken when the constructor finishes.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' A blank or whitespace argument leaves the matching Gl_ value as it already was. A non-blank
    ''' one overwrites it outside this class, so code that reads it later sees the new name.
    ''' </summary>
    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            Gl_SistemaImplementado = Sistema_Implementado
        End If

        ' These copies are taken after the two optional assignments, so they hold the new name or
        ' the earlier one.
        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado
    End Sub

    ''' <summary>
    ''' Returns the AliquotaICMS of the first ImpostoEstado row for the state. It returns 0 when no
    ''' row matches, when the column cannot convert to Decimal, or when any step throws.
    ''' </summary>
    Function BuscaAliquotaICMS(Estado As String) As Decimal
        BuscaAliquotaICMS = 0
        Dim SQL As String = ""
        Dim dr As IDataReader = Nothing

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both arguments before choosing. Gl_NomeProjeto wins unless it is
            ' Nothing, in which case NomeProjeto is used. The next line applies the same rule to
            ' the system name.
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ' Doubling quotes keeps the value inside the literal. For example, D'X becomes 'D''X'.
            SQL = "Select * from ImpostoEstado (nolock) where estado='" & Replace(Estado, "'", "''") & "'"
            dr = ClAcesso.ObtemDataRead(SQL, False)

            If dr.Read Then
                BuscaAliquotaICMS = CDec(dr("AliquotaICMS"))
            End If
        Catch ex As Exception
        Finally
            ' The reader is closed before the connection is disposed. Only a failure during this
            ' cleanup is logged; errors from the query itself leave the result at 0 without a log
            ' entry.
            Try
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                ' A connection with an active transaction is left open, so a caller's transaction
                ' on it is not cut off here.
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch err As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoImpostos", err.Message, SQL, "BuscaAliquotaICMS")
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as BuscaAliquotaICMS, reading the AliquotaInterEstadual column instead. It
    ''' returns 0 when no row is found or an error is caught.
    ''' </summary>
    Function BuscaAliquotaICMSInterestadual(Estado As String) As Decimal
        BuscaAliquotaICMSInterestadual = 0
        Dim SQL As String = ""

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            SQL = "Select * from ImpostoEstado (nolock) where estado='" & Replace(Estado, "'", "''") & "'"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(SQL, False)

            ' Only the first row counts. A second row for the same state is ignored.
            If dr.Read Then
                BuscaAliquotaICMSInterestadual = CDec(dr("AliquotaInterEstadual"))
            End If
        Catch ex As Exception
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch err As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoImpostos", err.Message, SQL, "BuscaAliquotaICMSInterestadual")
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns the Cfop of a row flagged Padrao=1, or "" if none exists or the query fails. The
    ''' query has no ORDER BY, so when several rows are flagged, the returned one is whichever the
    ''' database yields first.
    ''' </summary>
    Function BuscaCFOPPadrao() As String
        BuscaCFOPPadrao = ""
        Dim SQL As String = ""

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            SQL = "Select * from CFOP (nolock) where Padrao=1"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(SQL, False)

            If dr.Read Then
                BuscaCFOPPadrao = dr("Cfop").ToString
            End If
        Catch ex As Exception
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch err As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoImpostos", err.Message, SQL, "BuscaCFOPPadrao")
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as BuscaCFOPPadrao over the CST table. It returns "" when no row is flagged.
    ''' </summary>
    Function BuscaCSTPadrao() As String
        BuscaCSTPadrao = ""
        Dim SQL As String = ""

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            SQL = "Select * from CST (nolock) where Padrao=1"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(SQL, False)

            If dr.Read Then
                BuscaCSTPadrao = dr("CST").ToString
            End If
        Catch ex As Exception
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch err As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoImpostos", err.Message, SQL, "BuscaCSTPadrao")
            End Try
        End Try

    End Function
    ''' <summary>
    ''' The results come back through the ByRef arguments, and the caller's values serve as
    ''' defaults. If no CST row matches, or an error occurs before the assignments, all five
    ''' arguments keep what the caller passed.
    ''' </summary>
    Sub BuscaDadosCST(CST As String, ByRef ModBC As Integer, ByRef ModBCST As Integer, ByRef MotivoDEsoneracao As Integer,
                      ByRef REduzBC As Boolean, ByRef ReduzBcST As Boolean)

        Dim SQL As String = ""

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            SQL = "Select * from CST (nolock) where cst='" & Replace(CST, "'", "''") & "'"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(SQL, False)

            If dr.Read Then
                ' The five conversions all run before any argument is assigned. A null or
                ' non-numeric column therefore throws here and leaves every argument unchanged.
                Dim vModBC As Integer = CInt(dr("ModalidadeBaseCalculo"))
                Dim vModBCST As Integer = CInt(dr("ModalidadeBaseCalculoST"))
                Dim vMotivo As Integer = CInt(dr("MotivoDesoneracao"))
                Dim vReduzBC As Boolean = CBool(dr("ReduzBC"))
                Dim vReduzBCST As Boolean = CBool(dr("ReduzBCST"))

                ' A stored -1 means "no value": the caller's default stays. For example, if
                ' ModalidadeBaseCalculo is -1 and the caller passed ModBC = 3, ModBC remains 3.
                ' The same applies to the next two checks.
                If vModBC > -1 Then
                    ModBC = vModBC
                End If

                If vModBCST > -1 Then
                    ModBCST = vModBCST
                End If

                If vMotivo > -1 Then
                    MotivoDEsoneracao = vMotivo
                End If

                ' Unlike the three integer outputs, the two flags are always overwritten when a
                ' row is found.
                REduzBC = vReduzBC
                ReduzBcST = vReduzBCST

            End If
        Catch ex As Exception
            ' Unlike the Busca functions, this method logs query errors as well as cleanup errors,
            ' with the SQL text attached.
            Dim cErro As New ControleErro
            cErro.ErroOcorrido("BeltaRex", "AdoImpostos", ex.Message, SQL, "BuscaDadosCST")
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch err As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoImpostos", err.Message, SQL, "BuscaDadosCST")
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the NCM row, returns its CEST padded to seven characters, and writes aliqNac into
    ''' AliquotaGeral. If no row matches, it returns "" and leaves AliquotaGeral unchanged.
    ''' </summary>
    Function BuscaCESTPadrao(NCM As String, ByRef AliquotaGeral As Decimal) As String
        BuscaCESTPadrao = ""
        Dim SQL As String = ""

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            SQL = "Select * from ncm (nolock) where NCM='" & Replace(NCM, "'", "''") & "'"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(SQL, False)

            If dr.Read Then
                BuscaCESTPadrao = dr("CEST").ToString

                ' An empty CEST stays empty instead of becoming 0000000.
                If BuscaCESTPadrao.Length > 0 Then
                    ' Right keeps the last seven characters. For example, 123456 becomes 0123456,
                    ' and an 8-character value 12345678 becomes 2345678.
                    BuscaCESTPadrao = Right("0000000" & BuscaCESTPadrao, 7)
                End If

                ' This runs after the CEST is set. If aliqNac fails to convert, the padded CEST is
                ' still returned and AliquotaGeral keeps the caller's value.
                AliquotaGeral = CDec(dr("aliqNac"))

            End If
        Catch ex As Exception
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch err As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoImpostos", err.Message, SQL, "BuscaCESTPadrao")
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Builds a fixed list without touching the database. It has eleven entries pairing the Ids
    ''' 99999990 through 99999999 and 999999990 with one CFOP each, the 5xxx codes for MG and the
    ''' 6xxx codes otherwise.
    ''' </summary>
    Function Pesquisa_Imposto_Produto_NFe(IdProduto As Integer, UF As String, Devolucao As Boolean) As List(Of Percistencia.PProduto_Imposto)
        Dim lista As New List(Of Percistencia.PProduto_Imposto)
        Try

            ' The state is uppercased first, so mg selects the 5xxx set. A Nothing UF throws here,
            ' and the method returns the empty list created above.
            UF = UF.ToUpper

            If UF = "MG" Then
                lista = New List(Of Percistencia.PProduto_Imposto) From {
                        New Percistencia.PProduto_Imposto With {.Id = 99999990, .CFOP = "5202"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999991, .CFOP = "5411"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999992, .CFOP = "5412"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999993, .CFOP = "5413"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999994, .CFOP = "5414"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999995, .CFOP = "5415"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999996, .CFOP = "5416"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999997, .CFOP = "5417"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999998, .CFOP = "5418"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999999, .CFOP = "5419"},
                        New Percistencia.PProduto_Imposto With {.Id = 999999990, .CFOP = "5949"}
                        }
            Else
                lista = New List(Of Percistencia.PProduto_Imposto) From {
                        New Percistencia.PProduto_Imposto With {.Id = 99999990, .CFOP = "6202"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999991, .CFOP = "6411"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999992, .CFOP = "6412"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999993, .CFOP = "6413"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999994, .CFOP = "6414"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999995, .CFOP = "6415"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999996, .CFOP = "6416"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999997, .CFOP = "6417"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999998, .CFOP = "6418"},
                        New Percistencia.PProduto_Imposto With {.Id = 99999999, .CFOP = "6419"},
                        New Percistencia.PProduto_Imposto With {.Id = 999999990, .CFOP = "6949"}
                        }
            End If

        Catch ex As Exception

        End Try

        ' Each Id pairs with the same position in either set. For example, 99999991 is 5411 for MG
        ' and 6411 for every other state.
        Return lista

    End Function

    ''' <summary>
    ''' Reads the product's PRODUTOIMPOSTO rows for the state, limited to the same CFOP set as
    ''' Pesquisa_Imposto_Produto_NFe. It maps each row to a PProduto_Imposto marked Padrao and keeps
    ''' at most one entry per CFOP.
    ''' </summary>
    Function Pesquisa_Imposto_Padrao_Produto_NFe(IdProduto As Integer, UF As String, Devolucao As Boolean) As List(Of Percistencia.PProduto_Imposto)

        Dim List As New List(Of Percistencia.PProduto_Imposto)
        Dim dr As IDataReader = Nothing
        Try

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ' UF is uppercased before it goes into the SQL, so the Estado filter and the MG check
            ' both use the upper-case value.
            UF = UF.ToUpper

            'pesquisa o produto no estado de destino
            Dim SQL As String = ""

            ' IdProduto is an Integer, so it is concatenated without quotes. UF is text and has
            ' its quotes doubled.
            SQL = "select * FROM PRODUTOIMPOSTO(nolock) WHERE CodigoProduto=" & IdProduto & " AND Estado='" & Replace(UF, "'", "''") & "'"
            If UF = "MG" Then
                SQL &= " And CFOP IN(5202,5411,5412,5413,5414,5415,5416,5417,5418,5419,5949)"
            Else
                SQL &= " And CFOP IN(6202,6411,6412,6413,6414,6415,6416,6417,6418,6419,6949)"
            End If

            dr = ClAcesso.ObtemDataRead(SQL, False)

            ' A new object is created for every row. Reusing one instance would make every list
            ' entry point to the last row read.
            Dim PImposto As New Percistencia.PProduto_Imposto
            While dr.Read
                PImposto = New Percistencia.PProduto_Imposto

                PImposto.Id = CInt(dr("Codigo"))
                PImposto.AliquotaICMS = dr("AliquotaIcms")
                PImposto.AliquotaIcmsSubstituicao = dr("AliquotaIcmsSubstituicao")
                PImposto.CFOP = dr("cfop").ToString.Trim
                PImposto.CodProduto = dr("CodigoProduto")
                PImposto.CSTDescricao = dr("TipoTributacao").ToString

                ' CST takes the first run of digits in TipoTributacao. For example, '20 - abc'
                ' gives 20. If there are no digits, CST is left unset.
                Dim ResultadoRegex As Match = Regex.Match(PImposto.CSTDescricao, "\d+")
                If ResultadoRegex.Success Then
                    PImposto.CST = ResultadoRegex.Value
                End If

                ' A null column gives an empty string, which is replaced by 0 so the later CDec
                ' calls succeed.
                Dim Aliquota As String = dr("AliquotaIPI").ToString
                If Aliquota.Length = 0 Then
                    Aliquota = "0"
                End If

                Dim ValorUnidade As String = dr("ValorPorUnidade").ToString
                If ValorUnidade.Length = 0 Then
                    ValorUnidade = "0"
                End If

                PImposto.Origem = dr("origem").ToString
                PImposto.PercentualMargemvalorAgregadoIcmsSubstituicao = CDec(dr("PercentualMargemvalorAgregadoIcmsSubstituicao"))
                PImposto.PercentualReducaoBaseCalculo = CDec(dr("PercentualReducaoBaseCalculo"))
                PImposto.PercentualReducaoBaseCalculoSubstituicao = dr("PercentualReducaoBaseCalculoSubstituicao")
                PImposto.Estado = dr("Estado").ToString
                PImposto.InformacaoComplementar = dr("InformacaoComplementar").ToString
                PImposto.AliquotaIcmsConsumidor = CDec(dr("AliquotaIcmsConsumidor"))
                PImposto.AliquotaConfins = CDec(dr("AliquotaConfins"))
                PImposto.AliquotaPis = CDec(dr("Aliquotapis"))
                PImposto.SituacaoTributariaPIS = dr("SituacaoTributariaPIS").ToString

                ResultadoRegex = Regex.Match(PImposto.SituacaoTributariaPIS, "\d+")
                If ResultadoRegex.Success Then
                    PImposto.CSTPisCofins = ResultadoRegex.Value
                End If

                PImposto.SituacaoTributariaConfins = dr("SituacaoTributariaConfins").ToString
                PImposto.OrigemProduto = dr("origemproduto").ToString
                PImposto.SituacaoTributariaIPI = dr("SituacaoTributariaIPI").ToString
                PImposto.ClasseEnquadramentoIPI = dr("ClasseEnquadramentoIPI").ToString
                PImposto.CodigoEnquadramentoIPI = dr("CodigoEnquadramentoIPI").ToString
                PImposto.CNPJProdutorIPI = dr("CNPJProdutorIPI").ToString
                PImposto.CodigoSeloControloIPI = dr("CodigoSeloControloIPI").ToString
                PImposto.QuantidadeSeloControle = dr("QuantidadeSeloControle").ToString
                PImposto.TipoCalculoIPI = dr("TipoCalculoIPI").ToString
                PImposto.AliquotaIPI = CDec(Aliquota)
                PImposto.ValorPorUnidade = CDec(ValorUnidade)
                PImposto.ModalidadeBcST = dr("ModalidadeBcST").ToString
                PImposto.ModalidadeST = dr("ModalidadeST").ToString
                PImposto.Padrao = True

                ' These IsNumeric checks turn null or non-numeric values into 0 instead of letting
                ' CDec throw and end the whole read.
                If IsNumeric(dr("AliquotaInternaDestino").ToString) Then
                    PImposto.AliquotaInternaDestino = CDec(dr("AliquotaInternaDestino"))
                Else
                    PImposto.AliquotaInternaDestino = 0
                End If

                If IsNumeric(dr("AliquotaInternaOrigem").ToString) Then
                    PImposto.AliquotaInternaOrigem = CDec(dr("AliquotaInternaOrigem"))
                Else
                    PImposto.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(dr("pFCPUFDest").ToString) Then
                    PImposto.pFCPUFDest = CDec(dr("pFCPUFDest"))
                Else
                    PImposto.pFCPUFDest = 0
                End If

                PImposto.pICMSInter = dr("pICMSInter").ToString
                PImposto.DescricaoCFOP = dr("DescricaoCFOP").ToString

                If IsNumeric(dr("ValorIcmsDesoneracao").ToString) Then
                    PImposto.ValorIcmsDesoneracao = CDec(dr("ValorIcmsDesoneracao"))
                Else
                    PImposto.ValorIcmsDesoneracao = 0
                End If

                PImposto.MotivoDesoneracao = dr("MotivoDesoneracao").ToString

                PImposto.Padrao = True

                ' If two rows share a CFOP, the first one read is kept and the later one is
                ' dropped.
                If List.FindAll(Function(p) p.CFOP = PImposto.CFOP).Count = 0 Then
                    List.Add(PImposto)
                End If
            End While
            ' On success the reader is closed here. The Finally check on IsClosed prevents a
            ' second close.
            dr.Close()

        Catch ex As Exception
            Dim cErroLeitura As New ControleErro
            ' On an error the rows mapped so far are still returned, so a partial list is
            ' possible. The log entry has no SQL text.
            cErroLeitura.ErroOcorrido("BeltaRex", "AdoImpostos", ex.Message, "", "Pesquisa_Imposto_Padrao_Produto_NFe")
        Finally
            Try
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                If Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.Dispose()
            Catch ex As Exception
                Dim cErro As New ControleErro
            End Try
        End Try

        Return List

    End Function

    ''' <summary>
    ''' Finds the product's PRODUTOIMPOSTO row for the state and CFOP set, then either inserts a new
    ''' row or updates the existing one from the devolution item. It returns the row id, or 0 on
    ''' failure. The passed object is changed along the way.
    ''' </summary>
    Function Grava_Imposto_Produto_NFe(List As Percistencia.DevolucaoItemNFe) As Integer
        Dim IDImposto As Long = 0
        Try
            Dim SQL As String = ""

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ' These assignments change the caller's object. Its CST and modality fields are
            ' replaced by whatever the Util description lookups return, and those texts are what
            ' get stored.
            List.Origem = "Saida"
            List.CST_ICMS = Util.Busca_Descricao_CST_ICMS(List.CST_ICMS)
            List.CST_PisCofins = Util.Busca_Descricao_CST_PISCOFINS(List.CST_PisCofins)
            List.ModBC = Util.Busca_Descricao_Modalidade(List.ModBC)
            List.ModBCST = Util.Busca_Descricao_Modalidade(List.ModBCST)


            Dim Aliquota As Decimal = 0
            Dim Nivel As String = ""

            ' Whatever Aliquota and Nivel hold after this call are used only by the insert: Nivel
            ' goes to pICMSInter and Aliquota goes to AliquotaInternaOrigem.
            Util.Busca_Aliquota_Interna_Origem(List.Estado, Aliquota, Nivel)


            SQL = "select Codigo FROM PRODUTOIMPOSTO(nolock) WHERE CodigoProduto=" & List.CodMercadoria & " AND Estado='" & Replace(List.Estado, "'", "''") & "'"
            ' Estado is compared in upper case, as in the read path, so "mg" also selects the 5xxx
            ' CFOP set here.
            If UCase(List.Estado) = "MG" Then
                SQL &= " And CFOP IN(5202,5411,5412,5413,5414,5415,5416,5417,5418,5419,5949)"
            Else
                SQL &= " And CFOP IN(6202,6411,6412,6413,6414,6415,6416,6417,6418,6419,6949)"
            End If

            Dim dr As IDataReader
            dr = ClAcesso.ObtemDataRead(SQL, False)

            ' Only the first matching Codigo is taken. The loop exits after one row.
            While dr.Read
                List.IdImposto_Cadastrado = CInt(dr("Codigo"))
                Exit While
            End While
            dr.Close()

            ' When no row matches, IdImposto_Cadastrado keeps the caller's value. So a new row is
            ' inserted only when that value is zero, both before and after the lookup.
            If List.IdImposto_Cadastrado = 0 Then
                ' The values below follow this 38-column list by position. Adding or removing a
                ' column means changing both lists at the same point.
                SQL = "Insert into produtoimposto(CodigoProduto,Origem,TipoTributacao,AliquotaIcms,PercentualReducaoBaseCalculo,"
                SQL &= "AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao,"
                SQL &= "Estado,CFOP,InformacaoComplementar,AliquotaIcmsConsumidor,SituacaoTributariaPIS,SituacaoTributariaConfins,AliquotaPIs,"
                SQL &= "AliquotaPisST,AliquotaConfins,AliquotaConfinsST,SituacaoTributariaIPI,ClasseEnquadramentoIPI,CodigoEnquadramentoIPI,"
                SQL &= "CNPJProdutorIPI,CodigoSeloControloIPI,QuantidadeSeloControle,TipoCalculoIPI,AliquotaIPI,ValorPorUnidade,origemProduto,"
                SQL &= "ModalidadeBcST,ModalidadeST,Padrao,pFCPUFDest,pICMSInter,DescricaoCFOP,AliquotaInternaDestino,AliquotaInternaOrigem,ValorIcmsDesoneracao,MotivoDesoneracao) values ("
                SQL &= List.CodMercadoria & ","
                SQL = SQL & "'" & List.Origem & "',"
                SQL = SQL & "'" & Replace(List.CST_ICMS, "'", "''") & "',"
                ' The decimal is formatted with the current culture and any comma is replaced, so
                ' SQL gets a dot separator. For example, 12,5 becomes 12.5.
                SQL = SQL & List.AliquotaICMS.ToString().Replace(",", ".") & ","
                SQL = SQL & List.pRedBC.ToString.Replace(",", ".") & ","
                SQL = SQL & List.AliquotaICMSST.ToString.Replace(",", ".") & ","
                SQL = SQL & List.pRedBCST.ToString.Replace(",", ".") & ","
                SQL = SQL & List.pMVAST.ToString.Replace(",", ".") & ","
                SQL = SQL & "'" & Replace(List.Estado.ToString, "'", "''") & "',"
                SQL = SQL & "'" & Replace(List.CFOP.ToString, "'", "''") & "',"
                SQL &= "'',"
                SQL &= "0,"
                SQL = SQL & "'" & Replace(List.CST_PisCofins, "'", "''") & "',"
                SQL = SQL & "'" & Replace(List.CST_PisCofins, "'", "''") & "',"
                SQL = SQL & List.Pis.ToString.Replace(",", ".") & ","
                SQL &= "0,"
                SQL = SQL & List.Cofins.ToString.Replace(",", ".") & ","
                SQL &= "0,"
                SQL &= "'',"
                SQL &= "'',"
                SQL &= "'',"
                SQL &= "'',"
                SQL &= "'',"
                SQL &= "'',"
                SQL &= "'',"
                SQL &= "0,"
                SQL &= "0,"
                ' Positions 26 to 28 are AliquotaIPI, ValorPorUnidade and origemProduto. New rows
                ' always get a national origin and Padrao = 0.
                SQL &= "'0 - Nacional',"
                ' ModBC is written to ModalidadeBcST and ModBCST to ModalidadeST. The update below
                ' uses the same mapping.
                SQL = SQL & "'" & Replace(List.ModBC, "'", "''") & "',"
                SQL = SQL & "'" & Replace(List.ModBCST, "'", "''") & "',"
                SQL &= "0,"
                SQL &= "0,"
                SQL = SQL & "'" & Replace(Nivel, "'", "''") & "',"
                SQL &= "'',"
                SQL &= "0,"
                SQL = SQL & Aliquota.ToString.Replace(",", ".") & ","
                SQL &= "0,"
                SQL &= "'')"

                ' IDImposto is passed to the execute call. Its value afterwards is what the method
                ' returns for a new row.
                ClAcesso.ExecutaSql(SQL, True, IDImposto, False)
            Else
                ' The update leaves CodigoProduto, Origem, the IPI fields, Padrao, pICMSInter,
                ' AliquotaInternaOrigem and the desoneration columns as they are stored.
                SQL = "Update produtoimposto set "
                SQL = SQL & "TipoTributacao='" & Replace(List.CST_ICMS, "'", "''") & "',"
                SQL = SQL & "AliquotaIcms=" & List.AliquotaICMS.ToString().Replace(",", ".") & ","
                SQL = SQL & "PercentualReducaoBaseCalculo=" & List.pRedBC.ToString.Replace(",", ".") & ","
                SQL = SQL & "AliquotaIcmsSubstituicao=" & List.AliquotaICMSST.ToString.Replace(",", ".") & ","
                SQL = SQL & "PercentualReducaoBaseCalculoSubstituicao=" & List.pRedBCST.ToString.Replace(",", ".") & ","
                SQL = SQL & "PercentualMargemvalorAgregadoIcmsSubstituicao=" & List.pMVAST.ToString.Replace(",", ".") & ","
                SQL = SQL & "Estado='" & Replace(List.Estado.ToString, "'", "''") & "',"
                SQL = SQL & "CFOP='" & Replace(List.CFOP.ToString, "'", "''") & "',"
                SQL = SQL & "SituacaoTributariaPIS='" & Replace(List.CST_PisCofins, "'", "''") & "',"
                SQL = SQL & "SituacaoTributariaConfins='" & Replace(List.CST_PisCofins, "'", "''") & "',"
                SQL = SQL & "AliquotaPIs=" & List.Pis.ToString.Replace(",", ".") & ","
                SQL &= "AliquotaPisST=0,"
                SQL = SQL & "AliquotaConfins=" & List.Cofins.ToString.Replace(",", ".") & ","
                SQL &= "AliquotaConfinsST=0,"
                SQL &= "origemProduto='0 - Nacional',"
                SQL = SQL & "ModalidadeBcST='" & Replace(List.ModBC, "'", "''") & "',"
                SQL = SQL & "ModalidadeST='" & Replace(List.ModBCST, "'", "''") & "'"
                SQL = SQL & " where codigo=" & List.IdImposto_Cadastrado
                ' IDImposto is set only if the execute reports success. Otherwise it stays 0.
                If ClAcesso.ExecutaSql(SQL, False, 0, False) Then
                    IDImposto = List.IdImposto_Cadastrado
                End If

            End If

        Catch ex As Exception
            ' Any error, including one from the Util lookups or the connection, is logged without
            ' SQL text and the result stays 0.
            Dim cErro As New ControleErro
            cErro.ErroOcorrido("BeltaRex", "AdoImpostos", ex.Message, "", "Grava_Imposto_Produto_NFe")
        End Try

        ' The Long id is returned as Integer, the declared return type.
        Return IDImposto


    End Function
End Class
End Namespace
