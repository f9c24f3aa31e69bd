' Reads and writes CabecalhoNFe rows through the Query and Execute helpers inherited from AdoBase,
' built either from a connection with a transaction or from two names handed to the base
' constructor. Lista builds a WHERE clause from optional filters and turns each Dapper row into a
' CabecalhoNFe with MontaCabecalho, which also formats the CNPJ and derives Status. The XML is
' kept in Arquivo as UTF-8 bytes: Incluir and Atualiza_Cabecalho_Evento encode it, and
' MontaCabecalho and Retorna_XML decode it. When the implemented system name matches a hard-coded
' value, Incluir and Lista also set Lancado on headers whose access key exists in
' tblnotafiscalentrada.
Imports Dapper
Imports BeltaRex.Percistencia
Imports BeltaRex.Util
Imports AcessoDados
Imports System.Text
Imports System.Text.RegularExpressions

Public Class CabecalhoNFeDapper
    Inherits AdoBase

    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        MyBase.New(NomeProjeto, Sistema_Implementado)
    End Sub

    ''' <summary>
    ''' Maps one Dapper row, read as a column-name dictionary. A DBNull column becomes an empty
    ''' string through ToString, but CDate on an empty string throws, so DataAutorizacao and Emissao
    ''' must hold values.
    ''' </summary>
    Private Function MontaCabecalho(row As IDictionary(Of String, Object)) As Percistencia.CabecalhoNFe
        Dim Cabecalho As New CabecalhoNFe

        Cabecalho.NumeroNF = row("NumeroNF").ToString
        Cabecalho.ChaveAcesso = row("ChaveAcesso").ToString
        Cabecalho.CNPJ = row("CNPJ").ToString
        If Cabecalho.CNPJ.Length > 0 Then
            ' Punctuation is inserted at fixed positions, so 12345678000199 becomes
            ' 12.345.678/0001-99; a value of any other length is cut at the same positions.
            Cabecalho.CNPJ = Mid(Cabecalho.CNPJ, 1, 2) & "." & Mid(Cabecalho.CNPJ, 3, 3) & "." & Mid(Cabecalho.CNPJ, 6, 3) & "/" & Mid(Cabecalho.CNPJ, 9, 4) & "-" & Mid(Cabecalho.CNPJ, 13, 2)
        End If
        Cabecalho.CPF = row("CPF").ToString

        Cabecalho.DataAutorizacao = Format(CDate(row("DataAutorizacao").ToString), "dd/MM/yyyy")
        Cabecalho.Emissao = Format(CDate(row("Emissao").ToString), "dd/MM/yyyy")
        Cabecalho.ID = row("ID")
        Cabecalho.NSU = row("NSU").ToString
        Cabecalho.IE = row("IE").ToString
        Cabecalho.Protocolo = row("Protocolo").ToString
        Cabecalho.RazaoSocial = row("RazaoSocial").ToString
        Cabecalho.Situacao = row("Situacao")
        Cabecalho.Tipo_Manifesto = row("Tipo_Manifesto").ToString
        Cabecalho.cStat = row("cStat")
        Cabecalho.ValorTotal = row("ValorTotal")
        ' DiferencaDias gets the current time and the raw emission text, not the dd/MM/yyyy string
        ' stored above.
        Cabecalho.Dias = DiferencaDias(Date.Now, row("Emissao").ToString)
        Cabecalho.Baixado = row("Baixado")
        Cabecalho.Lancado = row("Lancado")
        Cabecalho.Status = "Lançar"
        Cabecalho.DescricaoSituacao = Get_Nome_Situacao_NFe(Cabecalho.Situacao)
        ' Arquivo arrives as a byte array and is decoded as UTF-8, the encoding used when it is
        ' written.
        Cabecalho.Arquivo = Encoding.UTF8.GetString(row("Arquivo"))
        ' For any Situacao other than 1, the number becomes the nine characters of the access key
        ' starting at position 26.
        If Cabecalho.Situacao <> 1 Then
            Cabecalho.NumeroNF = Mid(Cabecalho.ChaveAcesso, 26, 9)
        End If

        ' Later rules win. A number equal to 0 gives Eventos, compared numerically, so 000000000
        ' counts too. Lancado overrides that with Lançado, and Situacao 3 or 2 override everything
        ' with Cancelado or Denegado. Otherwise Status stays Lançar.
        If Cabecalho.NumeroNF = 0 Then
            Cabecalho.Status = "Eventos"
        End If
        If Cabecalho.Lancado Then
            Cabecalho.Status = "Lançado"
        End If
        If Cabecalho.Situacao = 3 Then
            'Cabecalho Cancelado
            Cabecalho.Status = "Cancelado"
        End If

        If Cabecalho.Situacao = 2 Then
            'Cabecalho Denegado
            Cabecalho.Status = "Denegado"
        End If

        Return Cabecalho

    End Function
    ''' <summary>
    ''' Each active filter appends a clause starting with " And ", plus a Dapper parameter where it
    ''' carries a value. Empty strings, zero numbers and non-date text leave a filter off, so a call
    ''' with no arguments returns every row.
    ''' </summary>
    Public Function Lista(Optional Id As Integer = 0, Optional EmissaoI As String = "",
                           Optional EmissaoF As String = "", Optional NumeroNF As Integer = 0, Optional Fornecedor As String = "",
                           Optional ChaveAcesso As String = "", Optional AutorizacaoI As String = "",
                           Optional AutorizacaoF As String = "", Optional Operacao As Integer = 0,
                           Optional Tipo_Manifesto As String = "", Optional CienciaOperacao As String = "",
                           Optional NaoManifestada As String = "", Optional Baixadas As String = "", Optional LcStatus As String = "") As List(Of CabecalhoNFe)

        Dim Ret As New List(Of CabecalhoNFe)
        Dim row
        Dim Parametros As New DynamicParameters
        Dim Condicao As String = ""
        Dim Sql As String

        If Id > 0 Then
            Condicao = Condicao & " And ID=@Id"
            Parametros.Add("Id", Id)
        End If

        If NumeroNF > 0 Then
            Condicao = Condicao & " And NumeroNF=@NumeroNF"
            Parametros.Add("NumeroNF", NumeroNF)
        End If

        ' A valid start with a valid end filters a range, and a valid start alone matches that
        ' exact day. An end without a valid start is ignored. Dates are bound as yyyy-MM-dd text.
        If IsDate(EmissaoI) Then
            If IsDate(EmissaoF) Then
                Condicao = Condicao & " And (Emissao Between @EmissaoI And @EmissaoF)"
                Parametros.Add("EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                Parametros.Add("EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
            Else
                Condicao = Condicao & " And Emissao=@EmissaoI"
                Parametros.Add("EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
            End If

        End If

        If ChaveAcesso.Length > 0 Then
            ChaveAcesso = ValidadorChaveAcesso.Normalizar(ChaveAcesso)

            Condicao = Condicao & " And ChaveAcesso=@ChaveAcesso"
            Parametros.Add("ChaveAcesso", ChaveAcesso)
        End If

        If IsDate(AutorizacaoI) Then
            If IsDate(AutorizacaoF) Then
                Condicao = Condicao & " And (DataAutorizacao Between @AutorizacaoI And @AutorizacaoF)"
                Parametros.Add("AutorizacaoI", Format(CDate(AutorizacaoI), "yyyy-MM-dd"))
                Parametros.Add("AutorizacaoF", Format(CDate(AutorizacaoF), "yyyy-MM-dd"))
            Else
                Condicao = Condicao & " And DataAutorizacao=@AutorizacaoI"
                Parametros.Add("AutorizacaoI", Format(CDate(AutorizacaoI), "yyyy-MM-dd"))
            End If
        End If

        If Operacao > 0 Then
            Condicao = Condicao & " And Operacao=@Operacao"
            Parametros.Add("Operacao", Operacao)
        End If

        If Tipo_Manifesto.Length > 0 Then
            Condicao = Condicao & " And Tipo_Manifesto=@Tipo_Manifesto"
            Parametros.Add("Tipo_Manifesto", Tipo_Manifesto)
        End If


        ' For this flag and the next two, only being non-empty matters. Their content is ignored,
        ' the clause is a fixed literal, and it can combine with the Tipo_Manifesto filter above.
        If CienciaOperacao.Length > 0 Then
            Condicao = Condicao & " And Tipo_Manifesto='210210'"

        End If

        If NaoManifestada.Length > 0 Then
            Condicao = Condicao & " And Tipo_Manifesto=''"

        End If

        If Baixadas.Length > 0 Then
            Condicao = Condicao & " And Baixado<>0"

        End If

        ' Any LcStatus other than these five texts, including the empty default, adds no status
        ' filter. NumeroNF is compared with the text '0', the same value MontaCabecalho labels
        ' Eventos.
        Select Case LcStatus
            Case "TODOS"
                Condicao = Condicao & " And NumeroNF<>'0'"
            Case "LANÇADAS"
                Condicao = Condicao & " And Lancado=1 and NumeroNF<>'0'"
            Case "NÃO LANÇADAS"
                Condicao = Condicao & " And Lancado=0 and NumeroNF<>'0'"
            Case "EVENTOSLANÇADOS"
                Condicao = Condicao & " And NumeroNF='0' AND Lancado=1"
            Case "EVENTOSNAOLANÇADOS"
                Condicao = Condicao & " And NumeroNF='0' AND Lancado=0"
        End Select

        If Fornecedor.Length > 0 Then
            Condicao = Condicao & " And RazaoSocial=@Fornecedor"
            Parametros.Add("Fornecedor", Fornecedor)
        End If

        Sql = "Select * from CabecalhoNFe (nolock) "

        If Condicao.Length > 0 Then
            ' Substring(5) drops the five characters " And " of the first clause, so " And ID=@Id
            ' And Operacao=@Operacao" becomes "ID=@Id And Operacao=@Operacao".
            Sql = Sql & " where " & Condicao.Substring(5)
        End If

        Sql = Sql & " order by DataAutorizacao,Id"

        Dim rows = Query(Of Object)(Sql, Parametros)
        For Each row In rows
            Ret.Add(MontaCabecalho(row))
        Next

        ' The update runs after the rows are read, so the returned list keeps the Lancado values
        ' from before it. It touches every unlaunched header whose key is in tblnotafiscalentrada,
        ' not only the listed ones.
        If (LcStatus = "EVENTOSLANÇADOS" Or LcStatus = "NÃO LANÇADAS") AndAlso AcessoDados.Utilitarios.SistemaImplementado.ToUpper = "FENRAVAN" Then

            Dim sqlUpd As String = "Update CabecalhoNFe set Lancado=1 FROM CabecalhoNFe inner Join tblnotafiscalentrada on tblnotafiscalentrada.ChaveAcesso=CabecalhoNFe.ChaveAcesso where CabecalhoNFe.lancado=0"

            Execute(sqlUpd, Nothing)
        End If

        Return Ret
    End Function

    ''' <summary>
    ''' Returns True when at least one row was inserted. Lancado is not written; in FENRAVAN the update
    ''' below may set it at once.
    ''' </summary>
    Public Function Incluir(Cabecalho As Percistencia.CabecalhoNFe) As Boolean
        Dim Linhas As Integer
        Dim Sql As String
        Dim Parametros As Object

        Dim arquivobyte = Encoding.UTF8.GetBytes(Cabecalho.Arquivo)
        'Gravar o cabeçalho.
        Sql = "Insert Into CabecalhoNFe(NumeroNF,ChaveAcesso,CNPJ,CPF,RazaoSocial,IE,Emissao,ValorTotal," &
            "DataAutorizacao,Protocolo,Situacao,NSU,Tipo_Manifesto,cStat,Baixado,Arquivo)" &
                "values(@NumeroNF,@ChaveAcesso,@CNPJ,@CPF,@RazaoSocial,@IE,@Emissao,@ValorTotal," &
            "@DataAutorizacao,@Protocolo,@Situacao,@NSU,@Tipo_Manifesto,@cStat,@Baixado,@Arquivo)"

        ' A missing CNPJ or CPF becomes an empty string. ValorTotal goes as text with commas
        ' turned into points, so 1234,56 is sent as 1234.56, and dates go as yyyy/MM/dd text.
        Parametros = (New With {.NumeroNF = Cabecalho.NumeroNF, .ChaveAcesso = Cabecalho.ChaveAcesso,
                     .CNPJ = If(Cabecalho.CNPJ Is Nothing, "", Cabecalho.CNPJ),
                                .CPF = If(Cabecalho.CPF Is Nothing, "", Cabecalho.CPF),
                     .RazaoSocial = Cabecalho.RazaoSocial, .IE = Cabecalho.IE, .Emissao = Format(CDate(Cabecalho.Emissao), "yyyy/MM/dd"),
                     .ValorTotal = Cabecalho.ValorTotal.ToString.Replace(",", "."), .DataAutorizacao = Format(CDate(Cabecalho.DataAutorizacao), "yyyy/MM/dd"),
                     .Protocolo = Cabecalho.Protocolo, .Situacao = Cabecalho.Situacao, .NSU = Cabecalho.NSU, .Tipo_Manifesto = Cabecalho.Tipo_Manifesto,
                     .cStat = Cabecalho.cStat, .Baixado = Cabecalho.Baixado, .Arquivo = arquivobyte})

        Linhas = Execute(Sql, Parametros)

        ' As in Lista, the update covers the whole table, so it can mark the header just inserted
        ' when its key already exists in tblnotafiscalentrada.
        If AcessoDados.Utilitarios.SistemaImplementado.ToUpper = "FENRAVAN" Then

            Dim sqlUpd As String = "Update CabecalhoNFe set Lancado=1 FROM CabecalhoNFe inner Join tblnotafiscalentrada on tblnotafiscalentrada.ChaveAcesso=CabecalhoNFe.ChaveAcesso where CabecalhoNFe.lancado=0"

            Execute(sqlUpd, Nothing)
        End If

        Return Linhas

    End Function

    ''' <summary>
    ''' Replaces the number and the XML of one header by Id. Execute's row count is returned as
    ''' Boolean, True when non-zero. Changing NumeroNF away from 0 takes the row out of Lista's
    ''' event filters.
    ''' </summary>
    Public Function Atualiza_Cabecalho_Evento(Id As Integer, Arquivo As String, NumeroNF As String) As Boolean
        Dim Sql As String
        Dim Parametros As Object

        Dim arquivobyte = Encoding.UTF8.GetBytes(Arquivo)
        'Gravar o cabeçalho.
        Sql = "Update CabecalhoNFe set NumeroNF=@NumeroNF,Arquivo=@Arquivo where Id=@Id"
        Parametros = New With {.NumeroNF = NumeroNF, .Arquivo = arquivobyte, .Id = Id}

        Return Execute(Sql, Parametros)

    End Function

    ''' <summary>
    ''' Sets the Baixado flag that Lista's Baixadas filter tests for non-zero, and reports whether a
    ''' row with that ID changed.
    ''' </summary>
    Public Function MarcarGerado(ID As Integer, Baixado As Boolean) As Boolean
        Dim Sql As String = "Update CabecalhoNFe set Baixado=@Baixado where ID=@ID"

        Dim Parametros = New With {.Baixado = Baixado, .ID = ID}

        Dim Linhas = Execute(Sql, Parametros)

        Return Linhas > 0

    End Function

    ''' <summary>
    ''' Writes the value that Lista's Tipo_Manifesto, CienciaOperacao and NaoManifestada filters
    ''' compare.
    ''' </summary>
    Public Function MarcarManifesto(ID As Integer, Manifesto As String) As Boolean
        Dim Sql As String = "Update CabecalhoNFe set Tipo_Manifesto=@Manifesto where ID=@ID"

        Dim Parametros = New With {.Manifesto = Manifesto, .ID = ID}

        Dim Linhas = Execute(Sql, Parametros)

        Return Linhas > 0

    End Function

    ''' <summary>
    ''' Rewrites every header column except NumeroNF, Arquivo and Lancado. Dates go as yyyy-MM-dd
    ''' text, and ValorTotal has its commas turned into points.
    ''' </summary>
    Public Function Alterar(Cabecalho As Percistencia.CabecalhoNFe) As Boolean
        Dim Linhas As Integer
        Dim Sql As String
        Dim Parametros As Object

        Sql = "Update CabecalhoNFe set ChaveAcesso=@ChaveAcesso,CNPJ=@CNPJ,CPF=@CPF,RazaoSocial=@RazaoSocial,IE=@IE," &
            "Emissao=@Emissao,ValorTotal=@ValorTotal,DataAutorizacao=@DataAutorizacao,Protocolo=@Protocolo,Situacao=@Situacao," &
            "NSU=@NSU,cStat=@cStat,Baixado=@Baixado,Tipo_Manifesto=@Tipo_Manifesto" &
                " where ID=@ID"

        Parametros = New With {.ChaveAcesso = Cabecalho.ChaveAcesso, .CNPJ = Cabecalho.CNPJ, .CPF = Cabecalho.CPF,
                     .RazaoSocial = Cabecalho.RazaoSocial, .IE = Cabecalho.IE, .Emissao = Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd"),
                     .ValorTotal = Cabecalho.ValorTotal.ToString.Replace(",", "."), .DataAutorizacao = Format(CDate(Cabecalho.DataAutorizacao), "yyyy-MM-dd"),
                     .Protocolo = Cabecalho.Protocolo, .Situacao = Cabecalho.Situacao, .NSU = Cabecalho.NSU, .cStat = Cabecalho.cStat,
                     .Baixado = Cabecalho.Baixado, .Tipo_Manifesto = Cabecalho.Tipo_Manifesto, .ID = Cabecalho.ID}

        Linhas = Execute(Sql, Parametros)

        Return Linhas > 0

    End Function

    Public Function Excluir(id As Integer) As Boolean
        Dim Linhas As Integer
        Dim Sql As String
        Dim Parametros As Object

        Sql = "Delete from CabecalhoNFe where ID=@id"

        Parametros = New With {.ID = id}

        Linhas = Execute(Sql, Parametros)

        Return Linhas > 0

    End Function

    Public Function Retorna_XML(Id As Integer, Optional _Sigla As String = "") As String

        Dim Ret As String = ""

        ' Only letters, digits and underscore are kept before the suffix is appended to the table
        ' name, so "01-A" reads from CabecalhoNFe01A, while Nothing or an empty value reads
        ' CabecalhoNFe itself.
        _Sigla = Regex.Replace(If(_Sigla, ""), "[^A-Za-z0-9_]", "")

        Dim Sql As String = "Select Arquivo from CabecalhoNFe" & _Sigla & " where ID=@Id"

        Dim rows = Query(Of Object)(Sql, New With {.ID = Id})

        ' Each row overwrites Ret, so the last row wins, and with no row the empty string is
        ' returned.
        For Each row As IDictionary(Of String, Object) In rows

            Ret = Encoding.UTF8.GetString(row("Arquivo"))
        Next

        Return Ret
    End Function
End Class
