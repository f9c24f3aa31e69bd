' Looks up and inserts suppliers in the SQL Server table tblfornecedor for NF-e work, and first
' inserts the supplier's city into alid005 when it is missing. Each method gets a connection from
' AcessoDadosST.GetClasseConexao into the shared ClAcesso field. It disposes that connection only
' when no transaction is active. So Incluir_Cidade must finish before Incluir_Fornecedor_NFe takes
' its own connection. Errors inside the Try blocks are logged through ControleErro, raised through
' AdoCliente_Erro and turned into a return value of 0.
Imports System.Data.SqlClient
Imports AcessoDados
Imports DecisaoControleErros

Public Class FornecedorNfeFenravan
    Implements IFornecedorNfe
    ''' <summary>
    ''' Shared by all three methods, and each one overwrites it with a fresh connection. That is why
    ''' Incluir_Fornecedor_NFe calls Incluir_Cidade before taking its own.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Copies of the project and system names taken at construction. The query methods read
    ''' Gl_NomeProjeto and Gl_SistemaImplementado, not these fields.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Raised with the exception message from each catch block after the error is logged, so
    ''' listeners learn of failures that the 0 return value hides.
    ''' </summary>
    Public Event AdoCliente_Erro(ByVal Descricao As String)

    ''' <summary>
    ''' Non-blank arguments overwrite Gl_NomeProjeto and Gl_SistemaImplementado, which are not
    ''' members of this class and are what the query methods read. Blank or Nothing arguments leave
    ''' them as they were, and the read-only fields copy whatever they hold at this point.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado
    End Sub

    Public Function Pesquisa_Fornecedor_CNPJ(CNPJ As String) As Integer Implements IFornecedorNfe.Pesquisa_Fornecedor_CNPJ
        Dim ResultadoCodigoFornecedor As Integer = 0
        Try
            ' nolock reads without shared locks, so uncommitted rows can be seen. Only the first
            ' matching row is used. A result of 0 means none was found or the query failed; a
            ' failure is logged and raised through AdoCliente_Erro.
            Dim Sql As String = "Select CodFornecedor from tblfornecedor(nolock)"
            ' CNPJ must match CGC exactly as stored, because only its single quotes are doubled,
            ' with no trimming or reformatting. So "12.345" and "12345" look for different rows.
            Sql = Sql & " where CGC='" & Replace(CNPJ, "'", "''") & "'"
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' When Gl_NomeProjeto or Gl_SistemaImplementado is Nothing, the corresponding name
            ' from Utilitarios is used instead.
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            Try
                While dr.Read
                    ResultadoCodigoFornecedor = dr("CodFornecedor")
                    Exit While
                End While
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            Dim Erro As New DecisaoControleErros.ControleErro
            Erro.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, "", "Pesquisa_Fornecedor_CNPJ")
            RaiseEvent AdoCliente_Erro(ex.Message)
        Finally
            ' A connection with an open transaction is left undisposed so the transaction stays
            ' usable. Otherwise the connection is released here on success and failure alike.
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
        End Try
        Return ResultadoCodigoFornecedor
    End Function

    ''' <summary>
    ''' Inserts or finds the city first, then inserts the supplier row. The returned code comes only
    ''' from ExecutaSql.
    ''' </summary>
    Public Function Incluir_Fornecedor_NFe(List As Percistencia.Cliente) As Integer Implements IFornecedorNfe.Incluir_Fornecedor_NFe
        Dim Codigo As Integer = 0
        Try
            Dim CidadeList As New Percistencia.Cidade
            CidadeList.Nome = List.Cidade
            CidadeList.Estado = List.Estado
            CidadeList.IBGECidade = List.CodCidade
            ' The state's IBGE code is taken as the first two characters of the city's IBGE code,
            ' so CodCidade "1234567" gives IBGEEstado "12".
            CidadeList.IBGEEstado = Mid(List.CodCidade, 1, 2)
            ' Must run before this method takes its own connection below, because Incluir_Cidade
            ' also assigns and may dispose ClAcesso. Afterwards List.CodCidade holds the alid005
            ' code (0 on failure), while the supplier row stores the city name.
            List.CodCidade = Incluir_Cidade(CidadeList)
            Dim Sql As String = "Insert into tblfornecedor(RazaoSocial,CGC,InscEst,Rua,Complemento,Bairro,Cidade,"
            Sql = Sql & "UF,CEP,Fone1,Numero,Fantasia,ativo,datacadastro"
            Sql = Sql & ")Values("
            ' Text fields are trimmed, their quotes doubled, then cut with Mid to the column
            ' widths: 60 for name and trade name, 50 for street, district, city and phone, 30 for
            ' complement and number, and 3 for UF. A Nothing field throws on Trim, and the catch
            ' then turns the result into 0. CNPJ, state registration and CEP are only
            ' quote-escaped.
            Sql = Sql & "'" & Mid(List.Nome.Trim.Replace("'", "''"), 1, 60) & "',"
            Sql = Sql & "'" & Replace(List.CNPJ, "'", "''") & "',"
            Sql = Sql & "'" & Replace(List.InscricaoEstadual, "'", "''") & "',"
            Sql = Sql & "'" & Mid(List.Endereco.Trim.Replace("'", "''"), 1, 50) & "',"
            Sql = Sql & "'" & Mid(List.Complemento.Trim.Replace("'", "''"), 1, 30) & "',"
            Sql = Sql & "'" & Mid(List.Bairro.Trim.Replace("'", "''"), 1, 50) & "',"
            Sql = Sql & "'" & Mid(List.Cidade.Trim.Replace("'", "''"), 1, 50) & "',"
            Sql = Sql & "'" & Mid(List.Estado.Trim.Replace("'", "''"), 1, 3) & "',"
            Sql = Sql & "'" & Replace(List.CEP, "'", "''") & "',"
            Sql = Sql & "'" & Mid(List.Fone1.Trim.Replace("'", "''"), 1, 50) & "',"
            Sql = Sql & "'" & Mid(List.Numero.Trim.Replace("'", "''"), 1, 30) & "',"
            Sql = Sql & "'" & Mid(List.Fantasia.Trim.Replace("'", "''"), 1, 60) & "',"
            Sql = Sql & "True,"
            ' ativo is written as the literal True, and datacadastro as today's date formatted
            ' yyyy-MM-dd.
            Sql = Sql & "'" & Format(Date.Today, "yyyy-MM-dd") & "')"
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ' Codigo is returned unchanged after this call, so it is nonzero only if ExecutaSql
            ' sets it through this argument. Only NomeProjeto is set on this connection, not
            ' SistemaImplementado.
            ClAcesso.ExecutaSql(Sql, True, Codigo, False)


        Catch ex As Exception
            Dim Erro As New DecisaoControleErros.ControleErro
            Erro.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, "", "Incluir_Fornecedor_NFe")
            RaiseEvent AdoCliente_Erro(ex.Message)
        Finally
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
        End Try
        ' Returns 0 when anything failed. Errors are logged and raised through AdoCliente_Erro.
        Return Codigo
    End Function

    ''' <summary>
    ''' Returns the alid005 Cod of the city matching state and name, inserting a row first when none
    ''' matches. Returns 0 on failure.
    ''' </summary>
    Private Function Incluir_Cidade(List As Percistencia.Cidade) As Integer
        Dim Codigo As Integer = 0
        Dim Sql As String = ""
        Try
            ' State is cut to 2 characters and name to 30 here and in the insert below, so a city
            ' inserted once is found by this same lookup next time.
            Sql = "Select * from Alid005 where estado='" & Mid(List.Estado.Trim.Replace("'", "''"), 1, 2) & "' and nome='" & Mid(List.Nome.Trim.Replace("'", "''"), 1, 30) & "'"
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            Dim drCidade As DataSet = ClAcesso.ObtemDataset(Sql, "")
            If drCidade.Tables(0).Rows.Count > 0 Then
                ' Cod is turned into text and converted implicitly to Integer; a non-numeric value
                ' throws and ends in the catch with 0. Only the first matching row counts.
                Codigo = drCidade.Tables(0).Rows(0).Item("Cod").ToString
            End If
            drCidade.Dispose()
            If Codigo = 0 Then
                Sql = "Insert into alid005(Estado,nome,CodigoIBGEMunicipio,CodigoIBGEEstado"
                Sql = Sql & ")values("
                Sql = Sql & "'" & Mid(List.Estado.Trim.Replace("'", "''"), 1, 2) & "',"
                Sql = Sql & "'" & Mid(List.Nome.Trim.Replace("'", "''"), 1, 30) & "',"
                Sql = Sql & "'" & Mid(List.IBGECidade.Trim.Replace("'", "''"), 1, 30) & "',"
                Sql = Sql & "'" & Mid(List.IBGEEstado.Trim.Replace("'", "''"), 1, 30) & "')"
                ' Codigo stays 0 unless ExecutaSql sets it through this argument.
                ClAcesso.ExecutaSql(Sql, True, Codigo, False)
            End If
            ' Disposal happens here and in the catch rather than in a Finally. It follows the same
            ' rule as the public methods: only when no transaction is open.
            If Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
        Catch ex As Exception
            If Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
            Dim Erro As New DecisaoControleErros.ControleErro
            ' Logged with the SQL text that was running and under the label Busca_Cidade.
            Erro.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, Sql, "Busca_Cidade")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Codigo
    End Function

End Class
