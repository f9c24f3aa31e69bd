' Loads issuer records from the company table and maps them into Percistencia.Emitente objects,
' and can flag every company row as belonging to a municipal agreement. RecuperaDadosEmitente and
' Salva_Municipio_Conveniado both call InciciaAcessoBase first, which configures and opens the
' shared ClAcesso connection; retrieved rows then go through CriaLista. Each method catches its
' own exceptions, logs them through ControleErro and raises ErroOcorrido, so callers receive
' Nothing, False or a partial list instead of an exception.
Imports System.Data
Imports AcessoDados

Public Class emitenteFenravan
    Implements IEmitente

    ''' <summary>
    ''' Replaced by every InciciaAcessoBase call; Salva_Municipio_Conveniado reads it right after
    ''' that call.
    ''' </summary>
    Private ClAcesso As AcessoDadosST

    Private Structure DadosCidade

        Friend Nome As String
        Friend Estado As String
        Friend Cod As String

    End Structure

    ''' <summary>
    ''' Raised from each catch block with a Portuguese message plus the exception text, after the
    ''' error has been logged.
    ''' </summary>
    Public Event ErroOcorrido(ByVal Descricao As String)

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            ' A blank or whitespace value leaves the global project name untouched, and the field
            ' is resynced from the global either way: if the global holds "X", setting "" makes
            ' the property still return "X".
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Protected GlNomeProjeto As String

    Protected SistemaImplementado As String


    ''' <summary>
    ''' Builds one Emitente per row of the first table, reading columns by name; ToString turns
    ''' DBNull into an empty string. A missing column or a non-numeric Codigo throws, and the rows
    ''' already added are returned.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Percistencia.Emitente)
        Dim Lista As New List(Of Percistencia.Emitente)
          
        Try
            For i As Integer = 0 To (Dr.Tables(0).Rows.Count - 1)
                Dim DadosEmitente As New Percistencia.Emitente

                DadosEmitente.Codigo = CLng(Dr.Tables(0).Rows(i).Item("Codigo").ToString)
                DadosEmitente.Nome = Dr.Tables(0).Rows(i).Item("RAZAO").ToString
                DadosEmitente.CNPJ = Dr.Tables(0).Rows(i).Item("CGC").ToString
                ' CPF is not read from the table; every entry gets eleven zeros.
                DadosEmitente.CPF = "00000000000"
                DadosEmitente.Bairro = Dr.Tables(0).Rows(i).Item("BAIRRO").ToString
                DadosEmitente.CEP = Dr.Tables(0).Rows(i).Item("CEP").ToString
                DadosEmitente.Complemento = Dr.Tables(0).Rows(i).Item("Complemento").ToString
                DadosEmitente.Estado = Dr.Tables(0).Rows(i).Item("ESTADO").ToString
                DadosEmitente.Numero = Dr.Tables(0).Rows(i).Item("numero").ToString
                DadosEmitente.Endereco = Dr.Tables(0).Rows(i).Item("ENDERECO").ToString
                DadosEmitente.InscricaoEstaduas = Dr.Tables(0).Rows(i).Item("InscricaoEstadual").ToString
                DadosEmitente.Fax = Dr.Tables(0).Rows(i).Item("Fax").ToString
                DadosEmitente.Telefone = Dr.Tables(0).Rows(i).Item("FONE").ToString
                DadosEmitente.Cidade = Dr.Tables(0).Rows(i).Item("cidade").ToString
                DadosEmitente.InscricaoMunicipal = Dr.Tables(0).Rows(i).Item("InscricaoMunicipal").ToString
                DadosEmitente.CNAC = Dr.Tables(0).Rows(i).Item("cnac").ToString
                DadosEmitente.Responsavel = Dr.Tables(0).Rows(i).Item("Responsavel").ToString

                DadosEmitente.CodigoIndentificacaoConvenio = Dr.Tables(0).Rows(i).Item("CodigoConvenio").ToString
                DadosEmitente.CodigoIdentificacaoNaturezaOpercao = Dr.Tables(0).Rows(i).Item("CodigoNaturezaInformacao").ToString

                'tratando os campo de codigo de convenio
                If DadosEmitente.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    ' Blank or whitespace-only codes default to 3; the natureza code below follows
                    ' the same rule.
                    DadosEmitente.CodigoIndentificacaoConvenio = 3

                End If

                'tratando os campo de natureza de operacao
                If DadosEmitente.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    DadosEmitente.CodigoIdentificacaoNaturezaOpercao = 3

                End If

                'buscando o codigo da CRT
                Dim Retorno_CodigoCRT As Integer = 1

                ' CRT defaults to 1, and only the first character of the column is converted, so
                ' "3 - Normal" gives 3. A non-digit first character throws into the catch below.
                If Not IsNothing(Dr.Tables(0).Rows(i).Item("CRT").ToString) AndAlso Dr.Tables(0).Rows(i).Item("CRT").ToString.Length > 0 Then
                    Retorno_CodigoCRT = Mid(Dr.Tables(0).Rows(i).Item("CRT").ToString, 1, 1)
                End If


                ' If the column is absent the flag is False. If it is present but DBNull, the flag
                ' keeps the Emitente default.
                If Dr.Tables(0).Columns.Contains("UsarReformaTributaria") Then
                    If Not IsDBNull(Dr.Tables(0).Rows(i)("UsarReformaTributaria")) Then
                        DadosEmitente.UsarReformaTributaria = Dr.Tables(0).Rows(i)("UsarReformaTributaria")
                    End If
                Else
                    DadosEmitente.UsarReformaTributaria = False
                End If

                ' A DBNull value becomes False. If the column is absent, the property is not
                ' assigned.
                If Dr.Tables(0).Columns.Contains("ConvenioMunicipal") Then
                        DadosEmitente.MunicipioConveniado = IIf(IsDBNull(Dr.Tables(0).Rows(i)("ConvenioMunicipal")), False, Dr.Tables(0).Rows(i)("ConvenioMunicipal"))
                    End If
                    DadosEmitente.CRT = Retorno_CodigoCRT

                Lista.Add(DadosEmitente)

            Next
        Catch ex As Exception
            Dim c As New CytanexControleErros.ControleErro
            c.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "CriaLista")

            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try


        Return Lista
    End Function

    ''' <summary>
    ''' The UPDATE has no WHERE clause, so it sets ConvenioMunicipal on every row of empresa. The
    ''' method returns True only when ExecutaSql reports success.
    ''' </summary>
    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Dim Retorno As Boolean = False
        Try
            InciciaAcessoBase()
            Dim _Sql As String

            _Sql = "update empresa set ConvenioMunicipal=true"


            If ClAcesso.ExecutaSql(_Sql, False, 0, False) Then
                Retorno = True

            End If
        Catch ex As Exception
            Dim c As New CytanexControleErros.ControleErro
            c.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "Salva_Municipio_Conveniado")

            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro buscando os dados do Emitente:" & Chr(13) & ex.Message)
        End Try


        Return Retorno
    End Function

    ''' <summary>
    ''' Takes the project and system names from the UtilNFe globals, falling back to
    ''' AcessoDados.Utilitarios when they are Nothing, then reads the "ConfigBanco" settings and
    ''' opens the connection. On failure it raises the event and returns ClAcesso in whatever state
    ''' it reached.
    ''' </summary>
    Private Function InciciaAcessoBase() As AcessoDadosST
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            ClAcesso.LerConfiguracao("ConfigBanco")
            ClAcesso.AbreConexao(False, True)
        Catch ew As Exception
            Dim c As New CytanexControleErros.ControleErro
            c.ErroOcorrido("BeltaRex", "emitenteFenravan", ew.Message, "", "InciciaAcessoBase")

            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro iniciando o banco de dados: " & ew.Message)
        End Try
        Return ClAcesso
    End Function

    Public Function RecuperaDadosEmitente(Optional ByVal CaminhoAplicacao As String = "", Optional ByVal _Sigla As String = "") As List(Of Percistencia.Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim Lista As New List(Of Percistencia.Emitente)
        Dim DadosEmitente As New Percistencia.Emitente


        Try
            Using ClAcesso = InciciaAcessoBase()
                Dim _Sql As String

                ' Keeps only letters, digits and underscores, so the sigla can only extend the
                ' table name. For example, "sp-01" gives "Select * from empresasp01", and a
                ' Nothing sigla gives plain "empresa".
                Dim SiglaSegura As String = New String(If(_Sigla, "").Where(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = "_"c).ToArray())
                _Sql = "Select * from empresa" & SiglaSegura
                Using Dr = ClAcesso.ObtemDataset(_Sql, "")

                    Lista = CriaLista(Dr)

                    ' The connection and dataset are disposed here only when no transaction is
                    ' active on the connection. Both also sit inside Using blocks.
                    If Not ClAcesso.TransacaoEstaAtiva Then
                        ClAcesso.Dispose()
                        Dr.Dispose()
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Any failure here returns Nothing. CriaLista, by contrast, returns the partial list
            ' it built.
            Lista = Nothing
            Dim c As New CytanexControleErros.ControleErro
            c.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "InciciaAcessoBase")

            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro buscando os dados do Emitente:" & Chr(13) & ex.Message)
        End Try

        
        Return Lista
    End Function

End Class
