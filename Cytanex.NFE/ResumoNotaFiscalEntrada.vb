' Stores and queries summaries of incoming electronic invoices in the ResumoNotaEntrada table by
' building SQL text in the shared StrSql field and running it through the shared ClAcesso object.
' Incluir assigns ClAcesso from Variaveis.IniciaBase, while Lista and RecuperaUltimoCodigo call
' InciciaAcessoBase first, and the three Marca methods open nothing and use ClAcesso as an earlier
' call left it. Lista builds a WHERE clause from optional filters and hands the open reader to
' CriaLista, which turns each row into a DadosResumido. Failures in Lista, CriaLista and
' RecuperaUltimoCodigo are logged through TratamentoErro and shown in a message box.
Imports AcessoDados
Imports BeltaRex
Public Class ResumoNotaFiscalEntrada

    Implements Interfaces.IResumoNFeEntrada

    ''' <summary>
    ''' Calls Variaveis.IniciaBase and discards the returned object; any exception is logged instead
    ''' of being passed to the caller.
    ''' </summary>
    Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing, False)

        Catch ex As Exception
            Dim Er As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim LErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Er.DescricaoErro = ex.ToString & Chr(13) & Chr(13)
            Er.Metodo = "Fornecedor.InciciaAcessoBase" & Chr(13)
            If LErro.Length > 1 Then Er.LinhaErro = CInt(Val(LErro(1)))
            Er.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the reader to its end and returns one DadosResumido per row, or Nothing if any row
    ''' fails, which drops the rows already read.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of DadosResumido)
        Dim ListadeResumos As New List(Of DadosResumido)
        Try
            Do While (Dr.Read())
                Dim Fornecedor As New DadosResumido
                Fornecedor.ID() = CLng(Dr.Item("ID"))
                Fornecedor.Chave() = Dr.Item("Chave").ToString
                Fornecedor.Cnpj = Dr.Item("cnpj").ToString
                Fornecedor.NomeFornecedor() = Dr.Item("Fornecedor").ToString
                Fornecedor.Valor() = Dr.Item("Valor")
                Fornecedor.CodigoLeitura() = Dr.Item("Codigo").ToString
                ' The date is stored as display text in dd/MM/yy form, which Incluir later parses
                ' again with CDate.
                Fornecedor.Emissao() = Format(CDate(Dr.Item("Emissao").ToString), "dd/MM/yy")
                Fornecedor.NumeroNFE() = Dr.Item("NFe").ToString
                Fornecedor.Hora() = Dr.Item("Hora").ToString.ToUpper
                Fornecedor.Evento() = Dr.Item("Evento").ToString
                Fornecedor.Cancelada() = Dr.Item("Cancelada")
                Fornecedor.Manifesto() = Dr.Item("Manifesto")
                Fornecedor.Baixada() = Dr.Item("Baixada")
                ' A null or non-date import date, such as a DBNull whose text is empty, becomes an
                ' empty string rather than raising an error.
                If IsDate(Dr.Item("DataImportacao").ToString) Then
                    Fornecedor.DataImportacao = Format(CDate(Dr.Item("DataImportacao").ToString), "dd/MM/yy")
                Else
                    Fornecedor.DataImportacao = ""
                End If

                ListadeResumos.Add(Fornecedor)
            Loop

        Catch ex As Exception
            ListadeResumos = Nothing
            Dim Er As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim LErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Er.DescricaoErro = ex.ToString & Chr(13) & Chr(13)
            Er.Metodo = "ResumoNotaFiscalEntrada.crialista" & Chr(13)
            If LErro.Length > 1 Then Er.LinhaErro = CInt(Val(LErro(1)))
            Er.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de fornecedores:" & Chr(13) & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        End Try
        Return ListadeResumos
    End Function
    ''' <summary>
    ''' Returns True only when ExecutaSql reports a positive count; exceptions are swallowed and
    ''' give False.
    ''' </summary>
    Public Function Incluir(ByVal DadosResumo As DadosResumido) As Boolean Implements Interfaces.IResumoNFeEntrada.Incluir
        Dim Retorno = False
        Try
            ClAcesso = Variaveis.IniciaBase(Nothing, False)
            StrSql = "Insert into ResumoNotaEntrada (Chave,Fornecedor,CNPJ,Valor,Codigo,Emissao,NFe,Hora,"
            StrSql = StrSql & "Evento,Cancelada,Manifesto,Baixada,DataImportacao"
            StrSql = StrSql & ")values("
            StrSql = StrSql & "'" & DadosResumo.Chave.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & DadosResumo.NomeFornecedor.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & DadosResumo.Cnpj.Replace("'", "''") & "',"
            ' Removing dots and then turning commas into dots gives a SQL decimal literal, so a
            ' value shown as 1234,56 becomes 1234.56.
            StrSql = StrSql & DadosResumo.Valor.ToString.Replace(".", "").Replace(",", ".") & ","
            StrSql = StrSql & "'" & DadosResumo.CodigoLeitura.Replace("'", "''") & "',"
            ' Dates go into the SQL between # signs in month/day/year order, so day 7 of month 2
            ' is written as #02/07/..#.
            StrSql = StrSql & "#" & Format(CDate(DadosResumo.Emissao), "MM\/dd\/yy") & "#,"
            StrSql = StrSql & "'" & DadosResumo.NumeroNFE.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & DadosResumo.Hora.Replace("'", "''") & "',"
            StrSql = StrSql & DadosResumo.Evento.ToString.Replace(",", ".") & ","
            StrSql = StrSql & DadosResumo.Cancelada.ToString.Replace(",", ".") & ","
            StrSql = StrSql & DadosResumo.Manifesto.ToString.Replace(",", ".") & ","
            StrSql = StrSql & DadosResumo.Baixada.ToString.Replace(",", ".") & ","
            ' The import date is always the current date, not a value taken from DadosResumo.
            StrSql = StrSql & "#" & Format(Date.Now, "MM\/dd\/yy") & "#)"
            StrSql = Utilitarios.AcertaSql(StrSql)
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                Retorno = True
            Else
                Dim t = ClAcesso.ErroOcorrido.Length
            End If
        Catch ex As Exception

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Empty or non-date arguments add no condition, so calling it with no arguments returns every
    ''' row.
    ''' </summary>
    Public Function Lista(Optional Chave As String = "", Optional DataI As String = "", Optional DataF As String = "", Optional cancelada As String = "", Optional Manifesto As String = "",
                          Optional Baixada As String = "", Optional DataImportacaoI As String = "", Optional DataImportacaoF As String = "") As List(Of DadosResumido) _
                                                                                                                    Implements Interfaces.IResumoNFeEntrada.Lista
        Dim Dr As IDataReader
        Dim ListadeResumos As New List(Of DadosResumido)
        Try
            InciciaAcessoBase()
            StrSql = "Select * from ResumoNotaEntrada "
            Dim Filtro As String = ""
            If Chave.Length > 0 Then
                Filtro = " Chave = '" & Chave.Replace("'", "''") & "'"
            End If
            ' An end date is used only together with a start date: both give a BETWEEN range, a
            ' start alone gives an exact match, and an end alone is ignored.
            If IsDate(DataI) Then
                If Filtro.Length > 0 Then
                    Filtro = Filtro & " and "
                End If
                If IsDate(DataF) Then
                    Filtro = Filtro & " Emissao between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yy") & "#"

                Else
                    Filtro = Filtro & " Emissao=#" & Format(CDate(DataI), "MM\/dd\/yy") & "#"
                End If
            End If
            If IsDate(DataImportacaoI) Then
                If Filtro.Length > 0 Then
                    Filtro = Filtro & " and "
                End If
                If IsDate(DataImportacaoF) Then
                    Filtro = Filtro & " DataImportacao between #" & Format(CDate(DataImportacaoI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataImportacaoF), "MM\/dd\/yy") & "#"

                Else
                    Filtro = Filtro & " DataImportacao=#" & Format(CDate(DataImportacaoI), "MM\/dd\/yy") & "#"
                End If
            End If
            ' The three flag filters are put into the SQL exactly as given, so callers pass
            ' literals such as -1 or 0.
            If cancelada.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro = Filtro & " and "
                End If
                Filtro = Filtro & " cancelada = " & cancelada
            End If
            If Manifesto.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro = Filtro & " and "
                End If
                Filtro = Filtro & " Manifesto = " & Manifesto
            End If
            If Baixada.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro = Filtro & " and "
                End If
                Filtro = Filtro & " Baixada = " & Baixada
            End If
            ' Each condition is joined to the ones before it with " and ", so Chave "X" and
            ' cancelada "-1" give where Chave = 'X' and cancelada = -1.
            If Filtro.Length > 0 Then
                StrSql = StrSql & " where " & Filtro
            End If
            Dr = ClAcesso.ObtemDataRead(StrSql, False)
            ListadeResumos = CriaLista(Dr)
            ' The reader is closed here and again in Finally, where the second close is wrapped so
            ' that any error it raises is ignored.
            Dr.Close()
        Catch ex As Exception
            ' On failure the caller gets Nothing rather than an empty list, so results must be
            ' checked before use.
            ListadeResumos = Nothing
            Dim Er As TratamentoErro = TratamentoErro.IniciaControleErro
            Er.DescricaoErro = ex.ToString & Chr(13) & Chr(13)
            Er.Metodo = "ResumoNotaFiscalEntrada.Lista" & Chr(13)
            Er.LinhaErro = 0
            Er.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando Resumo Nota de Entrada:  " & Chr(13) & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return ListadeResumos
    End Function

    ''' <summary>
    ''' Sets Cancelada to -1 on rows with the given key; an unknown key changes no rows and gives
    ''' False.
    ''' </summary>
    Public Function MarcaCancelada(Chave As String) As Boolean Implements Interfaces.IResumoNFeEntrada.MarcaCancelada
        Dim Retorno As Boolean = False
        Try
            StrSql = "Update ResumoNotaEntrada set Cancelada=-1 where Chave='" & Chave.Replace("'", "''") & "'"
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                Retorno = True
            Else
                Dim t = ClAcesso.ErroOcorrido.Length
            End If
        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Same pattern as MarcaCancelada, applied to the Manifesto column.
    ''' </summary>
    Public Function MarcaManifesto(Chave As String) As Boolean Implements Interfaces.IResumoNFeEntrada.MarcaManifesto
        Dim Retorno As Boolean = False
        Try
            StrSql = "Update ResumoNotaEntrada set Manifesto=-1 where Chave='" & Chave.Replace("'", "''") & "'"
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                Retorno = True
            Else
                Dim t = ClAcesso.ErroOcorrido.Length
            End If
        Catch ex As Exception

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same pattern as MarcaCancelada, applied to the Baixada column.
    ''' </summary>
    Public Function MarcaBaixada(Chave As String) As Boolean Implements Interfaces.IResumoNFeEntrada.MarcaBaixada
        Dim Retorno As Boolean = False
        Try
            StrSql = "Update ResumoNotaEntrada set Baixada=-1 where Chave='" & Chave.Replace("'", "''") & "'"
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                Retorno = True
            Else
                Dim t = ClAcesso.ErroOcorrido.Length
            End If
        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns the Codigo of the first row when sorted by Codigo descending, or fifteen zeros when
    ''' the table is empty.
    ''' </summary>
    Public Function RecuperaUltimoCodigo() As String Implements Interfaces.IResumoNFeEntrada.RecuperaUltimoCodigo
        Dim Dr As IDataReader
        Dim Retorno = ""
        Try
            InciciaAcessoBase()

            StrSql = "Select top 1 * from ResumoNotaEntrada order by Codigo desc "

            Dr = ClAcesso.ObtemDataRead(StrSql, False)
            If Dr.Read() Then
                Retorno = Dr.Item("Codigo").ToString
            Else
                ' This fifteen-zero fallback is what callers receive for an empty table, as
                ' distinct from the empty string returned when an exception occurs.
                Retorno = "000000000000000"
            End If
            Dr.Close()
        Catch ex As Exception
            Dim Er As TratamentoErro = TratamentoErro.IniciaControleErro
            Er.DescricaoErro = ex.ToString & Chr(13) & Chr(13)
            Er.Metodo = "ResumoNotaFiscalEntrada.Lista" & Chr(13)
            Er.LinhaErro = 0
            Er.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Resumo Nota de Entrada:  " & Chr(13) & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Retorno
    End Function

End Class
