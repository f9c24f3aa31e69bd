' Reads and writes supplier rows in tblFornecedor through Dapper, on the connection and
' transaction handed in at construction. Lista builds a parameterized SELECT with optional filters
' and ordering, and CriaLista turns each returned row into a Fornecedor. Incluir, Alterar and
' Excluir each run one INSERT, UPDATE or DELETE and report success as whether any row was
' affected. Failures inside the database work are caught, the message is kept in Erro, and the
' caller gets an empty list or False instead, so callers must check the result or Erro.
Imports BeltaRex
Imports System.Data
Imports Dapper

Public Class FornecedorDapper
    Inherits AdoBase
    ''' <summary>
    ''' Holds the message of the last exception caught by any method here; the shown methods only
    ''' write it on failure and never clear it.
    ''' </summary>
    Public Property Erro As String = ""

    ''' <summary>
    ''' The connection and transaction go to the base class; every query below runs on Me.Conexao
    ''' with Me.Transacao.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    ''' <summary>
    ''' Copies each row's columns into a new Fornecedor by column name through UtilNFe helpers.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of Fornecedor)
        Dim Fornecedores As New List(Of Fornecedor)

        ' If mapping a row fails, the rows already mapped are still returned and Erro gets the
        ' message.
        Try
            For Each linha As IDictionary(Of String, Object) In dados
                Dim LC As New Fornecedor
                LC.CodFornecedor = UtilNFe.GetValorInteiro(linha, "CodFornecedor")
                LC.RazaoSocial = UtilNFe.GetValorString(linha, "RazaoSocial")
                LC.Contato = UtilNFe.GetValorString(linha, "Contato")
                LC.CGC = UtilNFe.GetValorString(linha, "CGC")
                LC.InscEst = UtilNFe.GetValorString(linha, "InscEst")
                LC.Atividade = UtilNFe.GetValorString(linha, "Atividade")
                LC.Rua = UtilNFe.GetValorString(linha, "Rua")
                LC.Bairro = UtilNFe.GetValorString(linha, "Bairro")
                LC.Complemento = UtilNFe.GetValorString(linha, "Complemento")
                LC.Cidade = UtilNFe.GetValorString(linha, "Cidade")
                LC.UF = UtilNFe.GetValorString(linha, "UF")
                LC.CEP = UtilNFe.GetValorString(linha, "CEP")
                LC.Fone1 = UtilNFe.GetValorString(linha, "Fone1")
                LC.Fone2 = UtilNFe.GetValorString(linha, "Fone2")
                LC.Fax = UtilNFe.GetValorString(linha, "Fax")
                LC.Email = UtilNFe.GetValorString(linha, "Email")
                LC.Obs = UtilNFe.GetValorString(linha, "Obs")
                Fornecedores.Add(LC)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Fornecedores
    End Function

    ''' <summary>
    ''' With all defaults there is no WHERE clause, so every supplier is returned ordered by
    ''' RazaoSocial ascending.
    ''' </summary>
    Public Function Lista(Optional Codigo As Long = 0,
                          Optional Nome As String = "",
                          Optional Classificar As Classificacao = Classificacao.Nome,
                          Optional Decrescente As Boolean = False,
                          Optional Atividade As String = "") As List(Of Fornecedor)
        Dim Fornecedores As New List(Of Fornecedor)
        Try
            Dim sql = "SELECT * FROM tblFornecedor"
            Dim parametros = New DynamicParameters

            ' Filters are gathered first and joined with AND, so any mix of them produces valid
            ' SQL.
            Dim condicoes As New List(Of String)

            ' A Codigo of zero or less means no filter on the key.
            If Codigo > 0 Then
                condicoes.Add("CodFornecedor = @Codigo")
                parametros.Add("Codigo", Codigo)
            End If

            ' Matches names that start with the given text. For example, Nome "Ana" is sent as
            ' "Ana%", so the clause reads RazaoSocial LIKE 'Ana%'.
            If Nome.Length > 0 Then
                condicoes.Add("RazaoSocial LIKE @Nome")
                parametros.Add("Nome", Nome & "%")
            End If

            If Atividade.Length > 0 Then
                condicoes.Add("Atividade LIKE @Atividade")
                parametros.Add("Atividade", Atividade & "%")
            End If

            If condicoes.Count > 0 Then
                sql = sql & " WHERE " & String.Join(" AND ", condicoes)
            End If

            Dim Dados As IEnumerable(Of IDictionary(Of String, Object))

            ' Classificar has only two defined members, so exactly one ORDER BY is added. Any
            ' other cast integer adds none, and the database's own row order is used.
            Select Case Classificar
                Case Classificacao.Codigo
                    If Decrescente = True Then
                        sql = sql & " ORDER BY CodFornecedor DESC"
                    Else
                        sql = sql & " ORDER BY CodFornecedor"
                    End If
                Case Classificacao.Nome
                    If Decrescente = True Then
                        sql = sql & " ORDER BY RazaoSocial DESC"
                    Else
                        sql = sql & " ORDER BY RazaoSocial"
                    End If
            End Select

            ' The untyped Dapper Query returns its rows as dictionaries keyed by column name,
            ' which is the shape CriaLista reads. The True argument buffers all rows before
            ' returning.
            Dados = Me.Conexao.Query(sql, parametros, Me.Transacao, True).Cast(Of IDictionary(Of String, Object))()

            Fornecedores = CriaLista(Dados)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Fornecedores
    End Function

    ''' <summary>
    ''' CodFornecedor is not part of the INSERT, so any value in Lc is ignored. The key the table
    ''' assigns is not read back into Lc.
    ''' </summary>
    Public Function Incluir(Lc As Fornecedor) As Boolean
        Dim Result As Boolean = False
        Try
            ' This changes the caller's object: a Nothing Obs becomes "" on Lc itself before it is
            ' saved.
            If Lc.Obs Is Nothing Then Lc.Obs = ""
            Dim Sql = "INSERT INTO tblFornecedor (RazaoSocial,Contato,CGC,InscEst,Atividade,Rua,Bairro,Complemento,Cidade,UF,CEP,Fone1,Fone2,Fax,Email,Obs) VALUES (@RazaoSocial,@Contato,@CGC,@InscEst,@Atividade,@Rua,@Bairro,@Complemento,@Cidade,@UF,@CEP,@Fone1,@Fone2,@Fax,@Email,@Obs)"
            Dim Parametros As New DynamicParameters
            Parametros.Add("RazaoSocial", Lc.RazaoSocial)
            Parametros.Add("Contato", Lc.Contato)
            Parametros.Add("CGC", Lc.CGC)
            Parametros.Add("InscEst", Lc.InscEst)
            Parametros.Add("Atividade", Lc.Atividade)
            Parametros.Add("Rua", Lc.Rua)
            Parametros.Add("Bairro", Lc.Bairro)
            Parametros.Add("Complemento", Lc.Complemento)
            Parametros.Add("Cidade", Lc.Cidade)
            Parametros.Add("UF", Lc.UF)
            Parametros.Add("CEP", Lc.CEP)
            Parametros.Add("Fone1", Lc.Fone1)
            Parametros.Add("Fone2", Lc.Fone2)
            Parametros.Add("Fax", Lc.Fax)
            Parametros.Add("Email", Lc.Email)
            Parametros.Add("Obs", Lc.Obs)
            ' Returns True only when the database reports at least one row affected.
            If Me.Conexao.Execute(Sql, Parametros, Me.Transacao) > 0 Then Result = True
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Result
    End Function

    Public Function Alterar(Lc As Fornecedor) As Boolean
        Dim Result As Boolean = False
        ' A zero key returns False at once without setting Erro. This check runs outside the Try,
        ' so a Nothing Lc throws here.
        If Lc.CodFornecedor = 0 Then Return False
        Try
            ' Obs is in the SET list too, and a Nothing Obs is stored as an empty string, as in Incluir.
            Dim Sql = "UPDATE tblFornecedor SET RazaoSocial=@RazaoSocial,Contato=@Contato,CGC=@CGC,InscEst=@InscEst,Atividade=@Atividade,Rua=@Rua,Bairro=@Bairro,Complemento=@Complemento,Cidade=@Cidade,UF=@UF,CEP=@CEP,Fone1=@Fone1,Fone2=@Fone2,Fax=@Fax,Email=@Email,Obs=@Obs WHERE CodFornecedor=@CodFornecedor"
            Dim Parametros As New DynamicParameters
            Parametros.Add("RazaoSocial", Lc.RazaoSocial)
            Parametros.Add("Contato", Lc.Contato)
            Parametros.Add("CGC", Lc.CGC)
            Parametros.Add("InscEst", Lc.InscEst)
            Parametros.Add("Atividade", Lc.Atividade)
            Parametros.Add("Rua", Lc.Rua)
            Parametros.Add("Bairro", Lc.Bairro)
            Parametros.Add("Complemento", Lc.Complemento)
            Parametros.Add("Cidade", Lc.Cidade)
            Parametros.Add("UF", Lc.UF)
            Parametros.Add("CEP", Lc.CEP)
            Parametros.Add("Fone1", Lc.Fone1)
            Parametros.Add("Fone2", Lc.Fone2)
            Parametros.Add("Fax", Lc.Fax)
            Parametros.Add("Email", Lc.Email)
            Parametros.Add("Obs", If(Lc.Obs, ""))
            Parametros.Add("CodFornecedor", Lc.CodFornecedor)
            ' If no row has this CodFornecedor, zero rows are affected and the result stays False,
            ' with Erro untouched.
            If Me.Conexao.Execute(Sql, Parametros, Me.Transacao) > 0 Then Result = True
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Result
    End Function

    Public Function Excluir(Codigo As Long) As Boolean
        Dim Result As Boolean = False
        ' A zero key is rejected before any SQL runs. Like an unmatched key, it gives False
        ' without a message in Erro.
        If Codigo = 0 Then Return False
        Try
            Dim Sql As String = "DELETE FROM tblFornecedor WHERE CodFornecedor = @Codigo"
            Dim Parametros As New DynamicParameters
            Parametros.Add("Codigo", Codigo)
            If Me.Conexao.Execute(Sql, Parametros, Me.Transacao) > 0 Then Result = True
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Result
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' Para detectar chamadas redundantes


    ''' <summary>
    ''' These are the sort orders Lista accepts: Codigo orders by CodFornecedor and Nome orders by
    ''' RazaoSocial.
    ''' </summary>
    Public Enum Classificacao
        Codigo = 0
        Nome = 1
    End Enum

#End Region

End Class
