' Stores and loads bank-account (cedente) rows of the contabancaria table for the boleto library
' through the ICedente interface. Lista builds a SELECT with optional filters and maps each row
' into a PCedente. Incluir and Alterar write the whole record, and two small updates change only
' the remittance counter or the remittance file path. Every method builds SQL text by
' concatenation in the shared StrSql field, doubling single quotes in text values. Each method
' calls Geral.ClUtil.IniciaBase before running its statement. File paths are stored with "\"
' turned into "|" and turned back when read.
Imports DllBoleto
Imports AcessoDados

Public Class CedenteFenravan
    Implements ICedente
#Region "Atributos Privados"
    ''' <summary>
    ''' Each method uses this object to run its statement; it is created once per instance in the
    ''' constructor.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoAdoNet
    ''' <summary>
    ''' Each method overwrites this field with its statement, so no text carries over from one call
    ''' to the next.
    ''' </summary>
    Private StrSql As String
#End Region
    Public Sub New()
        ClAcesso = New AcessoDados.AcessoAdoNet
        StrSql = ""
    End Sub
    ''' <summary>
    ''' Filters only on the arguments that are set: ID 0 or less skips the Id filter, and an empty
    ''' Banco skips the bank filter. Any exception, including a Nothing Banco, is swallowed, and the
    ''' rows read so far are returned.
    ''' </summary>
    Public Function Lista(ID As Long, Banco As String) As List(Of PCedente) Implements ICedente.Lista
        Dim LcLista As List(Of DllBoleto.PCedente) = New List(Of DllBoleto.PCedente)
        Dim dr As IDataReader
        Dim StrWhere As String = ""
        Dim LcCedente As PCedente
        Try

            StrSql = "Select * from contabancaria"
            If ID > 0 Then
                StrWhere = " where Id=" & ID

            End If
            ' With ID=5 and Banco "X'Y", the clause becomes " where Id=5 And Banco='X''Y'".
            If Banco.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere = StrWhere & " And "
                Else
                    StrWhere = " Where "
                End If
                StrWhere = StrWhere & "Banco='" & Banco.Replace("'", "''") & "'"
            End If
            StrSql = StrSql & StrWhere
            Geral.ClUtil.IniciaBase()
            dr = ClAcesso.ObtemDataRead(StrSql)
            While dr.Read
                LcCedente = New DllBoleto.PCedente
                LcCedente.Codigo = dr("Codigo")
                ' A NULL convention code becomes 0 rather than raising a cast error.
                If IsDBNull(dr("CodConvenio")) = False Then
                    LcCedente.CodConvenio = dr("CodConvenio")
                Else
                    LcCedente.CodConvenio = 0
                End If
                LcCedente.Agencia = dr("Agencia").ToString
                ' A NULL DVAgencia leaves the property at whatever value PCedente gives it by
                ' default.
                If IsDBNull(dr("DVAgencia")) = False Then
                    LcCedente.DVAgencia = dr("DVAgencia")
                End If
                LcCedente.CodigoBanco = dr("CodigoBanco").ToString
                LcCedente.Banco = dr("Banco").ToString
                LcCedente.Carteira = dr("Carteira").ToString
                LcCedente.EspecieDoc = dr("EspecieDoc").ToString

                LcCedente.Instrucao1 = dr("Instrucao1").ToString
                LcCedente.CodInstrucao1 = dr("CodInstrucao1").ToString
                ' A NULL Mora reads as an empty string, fails IsNumeric, and becomes 0.
                If IsNumeric(dr("Mora").ToString) Then
                    LcCedente.ValorInstrucao1 = dr("Mora").ToString
                Else
                    LcCedente.ValorInstrucao1 = 0
                End If

                LcCedente.instrucao2 = dr("Instrucao2").ToString
                If IsDBNull(dr("Dias")) = False Then
                    LcCedente.DiasInstrucao2 = dr("Dias").ToString
                End If

                LcCedente.Instrucao3 = dr("Instrucao3").ToString
                LcCedente.Instrucao4 = dr("Instrucao4").ToString
                LcCedente.Instrucao5 = dr("Instrucao5").ToString

                LcCedente.NossoNumero = dr("NossoNumero").ToString
                If IsDBNull(dr("NumRemessa")) = False Then
                    LcCedente.NumRemessa = dr("NumRemessa")
                End If
                LcCedente.PadraoBoleto = dr("PadraoBoleto")
                LcCedente.Nome_Emitente = dr("NOME").ToString
                LcCedente.Conta = dr("Conta").ToString
                LcCedente.DigitoConta = dr("DigitoConta").ToString
                ' The carteira code is never read from its own column; it always copies Carteira.
                LcCedente.CodigoCarteira = LcCedente.Carteira
                LcCedente.CPF_CNPJ = ""

                ' Appending "" turns a missing value into an empty string, and replacing "|" with
                ' "\" restores the path separators that the write methods encoded.
                LcCedente.ArquivoRemessa = (dr("ArquivoRemessa").ToString & "").Replace("|", "\")
                LcLista.Add(LcCedente)
            End While
            dr.Close()
        Catch ex As Exception

        End Try
        Return LcLista
    End Function
    ''' <summary>
    ''' Returns True only when the insert reports at least one affected row. Any exception, such as
    ''' a Nothing text property, gives False.
    ''' </summary>
    Public Function Incluir(LcCedente As PCedente) As Boolean Implements ICedente.Incluir
        Dim lbRetorno As Boolean = False
        Try

            ' The column list must stay in the same order as the values appended below, since they
            ' are matched by position.
            StrSql = "Insert into  contabancaria (CodConvenio,NOME,CodigoBanco,Banco,Agencia,DVAgencia,Conta,DigitoConta,"
            StrSql = StrSql & "Carteira,EspecieDoc,NumRemessa,NossoNumero,Instrucao1,CodInstrucao1,Mora,Instrucao2,Dias,Instrucao3,"
            StrSql = StrSql & "Instrucao4,Instrucao5,ArquivoRemessa,PadraoBoleto"
            StrSql = StrSql & ")values("
            ' Numeric values are appended without quotes, so they must never be Nothing or
            ' non-numeric text.
            StrSql = StrSql & LcCedente.CodConvenio & ","
            StrSql = StrSql & "'" & LcCedente.Nome_Emitente.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.CodigoBanco.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.Banco.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Replace(LcCedente.Agencia, "'", "''") & "',"
            ' Concatenating with "" lets a Nothing DVAgencia become an empty quoted string instead
            ' of throwing.
            StrSql = StrSql & "'" & (LcCedente.DVAgencia & "").Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.Conta.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.DigitoConta.Replace("'", "''") & "',"

            StrSql = StrSql & "'" & LcCedente.Carteira.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.EspecieDoc.Replace("'", "''") & "',"
            StrSql = StrSql & LcCedente.NumRemessa & ","
            StrSql = StrSql & "'" & (LcCedente.NossoNumero & "").Replace("'", "''") & "',"

            StrSql = StrSql & "'" & LcCedente.Instrucao1.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.CodInstrucao1.Replace("'", "''") & "',"
            ' Replacing the comma keeps a decimal valid in SQL when the culture writes it with a
            ' comma, so 2,5 becomes 2.5.
            StrSql = StrSql & LcCedente.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & LcCedente.instrucao2.Replace("'", "''") & "',"
            StrSql = StrSql & LcCedente.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & LcCedente.Instrucao3.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.Instrucao4.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.Instrucao5.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & LcCedente.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql = StrSql & LcCedente.PadraoBoleto & ")"
            Geral.ClUtil.IniciaBase()
            ' Only this method opens the connection explicitly before executing.
            ClAcesso.AbreConexao()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function
    ''' <summary>
    ''' Rewrites every column of the row whose Codigo matches LcCedente.Codigo, but not Codigo
    ''' itself. If no row matches, ExecutaSql reports zero rows and the method returns False.
    ''' </summary>
    Public Function Alterar(LcCedente As PCedente) As Boolean Implements ICedente.Alterar
        Dim lbRetorno As Boolean = False
        Try
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contabancaria Set "
            StrSql = StrSql & "CodConvenio=" & LcCedente.CodConvenio & ","
            StrSql = StrSql & "NOME='" & LcCedente.Nome_Emitente.Replace("'", "''") & "',"
            StrSql = StrSql & "CodigoBanco='" & LcCedente.CodigoBanco.Replace("'", "''") & "',"
            StrSql = StrSql & "Banco='" & LcCedente.Banco.Replace("'", "''") & "',"
            StrSql = StrSql & "Agencia='" & Replace(LcCedente.Agencia, "'", "''") & "',"
            StrSql = StrSql & "DVAgencia='" & (LcCedente.DVAgencia & "").Replace("'", "''") & "',"
            StrSql = StrSql & "Conta='" & LcCedente.Conta.Replace("'", "''") & "',"
            StrSql = StrSql & "DigitoConta='" & LcCedente.DigitoConta.Replace("'", "''") & "',"
            StrSql = StrSql & "Carteira='" & LcCedente.Carteira.Replace("'", "''") & "',"
            StrSql = StrSql & "EspecieDoc='" & LcCedente.EspecieDoc.Replace("'", "''") & "',"
            StrSql = StrSql & "NumRemessa=" & LcCedente.NumRemessa & ","
            StrSql = StrSql & "NossoNumero='" & (LcCedente.NossoNumero & "").Replace("'", "''") & "',"

            StrSql = StrSql & "Instrucao1='" & LcCedente.Instrucao1.Replace("'", "''") & "',"
            StrSql = StrSql & "CodInstrucao1='" & LcCedente.CodInstrucao1.Replace("'", "''") & "',"
            StrSql = StrSql & "Mora=" & LcCedente.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "Instrucao2='" & LcCedente.instrucao2.Replace("'", "''") & "',"
            ' As in Incluir, a comma decimal separator is swapped for a dot.
            StrSql = StrSql & "Dias=" & LcCedente.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "Instrucao3='" & LcCedente.Instrucao3.Replace("'", "''") & "',"
            StrSql = StrSql & "Instrucao4='" & LcCedente.Instrucao4.Replace("'", "''") & "',"
            StrSql = StrSql & "Instrucao5='" & LcCedente.Instrucao5.Replace("'", "''") & "',"
            ' This uses the same "\" to "|" encoding as Incluir, so LcCedente can restore the path.
            StrSql = StrSql & "ArquivoRemessa='" & LcCedente.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql = StrSql & "PadraoBoleto=" & LcCedente.PadraoBoleto
            ' Codigo is appended unquoted, so the match uses the record's numeric key.
            StrSql = StrSql & " where Codigo=" & LcCedente.Codigo

            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function


    ''' <summary>
    ''' The database does the increment inside the UPDATE itself, so no value is read back into
    ''' code. A stored 7 becomes 8.
    ''' </summary>
    Public Function AtualizaNumeroRemessa(LcCodigo As Integer) As Boolean Implements ICedente.AtualizaNumeroRemessa
        Dim lbRetorno As Boolean = False
        Try
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contabancaria Set "
            ' The brackets delimit the column name in the expression.
            StrSql = StrSql & "NumRemessa=[NumRemessa] + 1"
            StrSql = StrSql & " where Codigo=" & LcCodigo

            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function


    ''' <summary>
    ''' Overwrites only the remittance file path of one row, using the same separator encoding as
    ''' the full writes.
    ''' </summary>
    Public Function AtualizaLocal_ArquivoRemessa(LcCodigo As Integer, Local As String) As Boolean Implements ICedente.AtualizaLocal_ArquivoRemessa
        Dim lbRetorno As Boolean = False
        Try
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contabancaria Set "
            ' A path such as C:\Rem\ is stored as C:|Rem| and restored by Lista.
            StrSql = StrSql & "ArquivoRemessa='" & Local.Replace("\", "|").Replace("'", "''") & "'"
            StrSql = StrSql & " where Codigo=" & LcCodigo

            ' Returns False when no row has that Codigo or when the statement throws.
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function

End Class
