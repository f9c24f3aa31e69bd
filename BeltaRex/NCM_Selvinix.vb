' Four INCM lookups follow one pattern against an NCM table through AcessoDadosST. On its first
' PesquisaNCM call, each instance gets an AcessoDadosST from Variaveis.IniciaBase and keeps it in
' ClAcesso. InciciaAcessoBase also calls IniciaBase but discards the return value, so it does not
' set ClAcesso and need not be called first. Each query is built as text and run into a DataSet,
' and the first row's aliqNac, NCM, descricao and CEST are copied into a Percistencia.NCM.
' Failures are reported through TratamentoErro and a message box, and an NCM object is still
' returned.
Imports AcessoDados

''' <summary>
''' Runs a DataSet lookup through the AcessoDadosST from Variaveis.IniciaBase. The factory
''' returns it for both "AUTOPECAS" and "FENROTRO".
''' </summary>
Public Class NCMAutoPecas
    Implements INCM

    ''' <summary>
    ''' Filled lazily by PesquisaNCM and reused by later calls on the same instance.
    ''' </summary>
    Private ClAcesso As AcessoDadosST

    ''' <summary>
    ''' Errors from IniciaBase are only passed to TratamentoErro here. No message box is shown.
    ''' </summary>
    Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMSelvinix.InciciaAcessoBase" & vbCr
            If CodErro.Length > 1 Then
                Try
                    TrataErro.LinhaErro = CInt(CodErro(1))
                Catch
                End Try
            End If
            TrataErro.ProcessaErro()
        End Try
    End Sub
    Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim Ds As DataSet
        Dim Nc As Percistencia.NCM = New Percistencia.NCM()
        Try
            ' IniciaBase runs again only while ClAcesso is still Nothing, so a successful first
            ' call serves every later lookup.
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase(Nothing)
            End If
            '-----------------------------------------------------------------
            'Pesquisa NCM
            '-----------------------------------------------------------------
            UtilNFe.LeConfiguracaoSomaNFE()
            Dim Sql As String = "Select * from ncm"
            ' A null NCM throws here and ends in the Catch. An empty one drops the filter, so the
            ' first row in NCM order is returned. Single quotes are doubled so the value stays one
            ' literal: 12'3 becomes '12''3'.
            If NCM.Length > 0 Then Sql &= " Where NCM='" & NCM.Replace("'", "''") & "'"
            Sql &= " order by NCM"
            Ds = ClAcesso.ObtemDataset(Sql, "")
            ' Only the first row is used; with none, Nc keeps its defaults. CDec on aliqNac runs
            ' first, so a value it cannot convert leaves every field of Nc empty.
            If Ds.Tables(0).Rows.Count > 0 Then
                Nc.Aliquota = CDec(Ds.Tables(0).Rows(0).Item("aliqNac"))
                Nc.NCM = Ds.Tables(0).Rows(0).Item("NCM").ToString
                Nc.Nome = Ds.Tables(0).Rows(0).Item("descricao").ToString
                Nc.CEST = Ds.Tables(0).Rows(0).Item("CEST").ToString
            End If
            Ds.Dispose()
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMFenravan.PesquisaNCM" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de NCM:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
            ' Dispose runs again so the DataSet is released even when an exception skipped the
            ' call inside Try. The empty Catch absorbs the call when Ds was never assigned.
            Try
                Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Nc
    End Function
End Class

''' <summary>
''' Same lookup and error handling as NCMAutoPecas, with its own ClAcesso. The factory returns it
''' for "FABRICA".
''' </summary>
Public Class NcmIndustral
    Implements INCM

    ''' <summary>
    ''' Kept per instance, so each lookup object gets its own AcessoDadosST from IniciaBase.
    ''' </summary>
    Private ClAcesso As AcessoDadosST

    Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMSelvinix.InciciaAcessoBase" & vbCr
            If CodErro.Length > 1 Then
                Try
                    TrataErro.LinhaErro = CInt(CodErro(1))
                Catch
                End Try
            End If
            TrataErro.ProcessaErro()
        End Try
    End Sub
    Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim Ds As DataSet
        Dim Nc As Percistencia.NCM = New Percistencia.NCM()
        Try
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase(Nothing)
            End If
            '-----------------------------------------------------------------
            'Pesquisa NCM
            '-----------------------------------------------------------------
            UtilNFe.LeConfiguracaoSomaNFE()
            Dim Sql As String = "Select * from ncm"
            ' As in NCMAutoPecas, an empty code lists the whole table and only its first row is
            ' kept.
            If NCM.Length > 0 Then Sql &= " Where NCM='" & NCM.Replace("'", "''") & "'"
            Sql &= " order by NCM"
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                Nc.Aliquota = CDec(Ds.Tables(0).Rows(0).Item("aliqNac"))
                Nc.NCM = Ds.Tables(0).Rows(0).Item("NCM").ToString
                Nc.Nome = Ds.Tables(0).Rows(0).Item("descricao").ToString
                Nc.CEST = Ds.Tables(0).Rows(0).Item("CEST").ToString
            End If
            Ds.Dispose()
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMIndustral.PesquisaNCM" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de NCM:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Nc
    End Function
End Class

''' <summary>
''' Same lookup as NCMAutoPecas. The factory returns it for "SELVINIX".
''' </summary>
Public Class NcmSelvinix
    Implements INCM

    Private ClAcesso As AcessoDadosST

    Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMSelvinix.InciciaAcessoBase" & vbCr
            If CodErro.Length > 1 Then
                Try
                    TrataErro.LinhaErro = CInt(CodErro(1))
                Catch
                End Try
            End If
            TrataErro.ProcessaErro()
        End Try
    End Sub
    Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim Ds As DataSet
        Dim Nc As Percistencia.NCM = New Percistencia.NCM()
        Try
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase(Nothing)
            End If
            '-----------------------------------------------------------------
            'Pesquisa NCM
            '-----------------------------------------------------------------
            UtilNFe.LeConfiguracaoSomaNFE()
            Dim Sql As String = "Select * from ncm"
            If NCM.Length > 0 Then Sql &= " Where NCM='" & NCM.Replace("'", "''") & "'"
            Sql &= " order by NCM"
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                Nc.Aliquota = CDec(Ds.Tables(0).Rows(0).Item("aliqNac"))
                Nc.NCM = Ds.Tables(0).Rows(0).Item("NCM").ToString
                Nc.Nome = Ds.Tables(0).Rows(0).Item("descricao").ToString
                Nc.CEST = Ds.Tables(0).Rows(0).Item("CEST").ToString
            End If
            Ds.Dispose()
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMSelvinix.PesquisaNCM" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Nc
    End Function
End Class

''' <summary>
''' Same lookup as NCMAutoPecas, but it selects NCM.* from NCM. The factory returns it for
''' "FENRAVAN".
''' </summary>
Public Class NcmFenravan
    Implements INCM

    Private ClAcesso As AcessoDadosST

    Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMSelvinix.InciciaAcessoBase" & vbCr
            If CodErro.Length > 1 Then
                Try
                    TrataErro.LinhaErro = CInt(CodErro(1))
                Catch
                End Try
            End If
            TrataErro.ProcessaErro()
        End Try
    End Sub
    Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim Ds As DataSet
        Dim Nc As Percistencia.NCM = New Percistencia.NCM()
        Try
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase(Nothing)
            End If
            '-----------------------------------------------------------------
            'Pesquisa NCM
            '-----------------------------------------------------------------
            UtilNFe.LeConfiguracaoSomaNFE()
            ' This is the only line that differs from the other lookups: it reads NCM.* from NCM,
            ' with the same optional Where and order by appended.
            Dim Sql As String = "SELECT NCM.* FROM NCM "
            If NCM.Length > 0 Then Sql &= " Where NCM='" & NCM.Replace("'", "''") & "'"
            Sql &= " order by NCM"
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                Nc.Aliquota = CDec(Ds.Tables(0).Rows(0).Item("aliqNac"))
                Nc.NCM = Ds.Tables(0).Rows(0).Item("NCM").ToString
                Nc.Nome = Ds.Tables(0).Rows(0).Item("descricao").ToString
                Nc.CEST = Ds.Tables(0).Rows(0).Item("CEST").ToString
            End If
            Ds.Dispose()
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMFenravan.PesquisaNCM" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de NCM:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        ' A missing code and a query that fails before the copy both return an NCM with default
        ' fields, so the result alone does not tell them apart.
        Return Nc
    End Function
End Class
