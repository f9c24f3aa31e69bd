Imports DllBoleto
Imports AcessoDados

''' <summary>
''' Implements ICedente over the contabancaria table. Every method runs Geral.ClUtil.IniciaBase
''' before touching the database.
''' </summary>
Public Class CedenteFenravan
    Implements ICedente
#Region "Atributos Privados"
    Private ClAcesso As AcessoDados.AcessoAdoNet
    Private StrSql As String
#End Region
    Public Sub New()
        ClAcesso = New AcessoDados.AcessoAdoNet
        StrSql = ""
    End Sub
    ''' <summary>
    ''' ID of zero or less and an empty Banco add no filter, so every account is listed. Any
    ''' exception is swallowed and the rows read so far are returned.
    ''' </summary>
    Public Function Lista(ID As Long, Banco As String) As List(Of PCedente) Implements ICedente.Lista
        Dim plista As List(Of DllBoleto.PCedente) = New List(Of DllBoleto.PCedente)
        Dim dr As IDataReader
        Dim StrWhere As String = ""
        Dim Placedente As PCedente
        Try

            StrSql = "Select * from contabancaria"
            If ID > 0 Then
                StrWhere = " where Id=" & ID

            End If
            If Banco.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere = StrWhere & " And "
                Else
                    ' Whichever filter comes first opens the WHERE clause, and the second one is
                    ' joined with AND.
                    StrWhere = " Where "
                End If
                ' Doubling single quotes keeps a name such as O'Neil inside the SQL literal.
                StrWhere = StrWhere & "Banco='" & Banco.Replace("'", "''") & "'"
            End If
            StrSql = StrSql & StrWhere
            Geral.ClUtil.IniciaBase()
            dr = ClAcesso.ObtemDataRead(StrSql)
            While dr.Read
                Placedente = New DllBoleto.PCedente
                Placedente.Codigo = dr("Codigo")
                If IsDBNull(dr("CodConvenio")) = False Then
                    Placedente.CodConvenio = dr("CodConvenio")
                Else
                    Placedente.CodConvenio = 0
                End If
                Placedente.Agencia = dr("Agencia").ToString
                If IsDBNull(dr("DVAgencia")) = False Then
                    Placedente.DVAgencia = dr("DVAgencia")
                End If
                Placedente.CodigoBanco = dr("CodigoBanco").ToString
                Placedente.Banco = dr("Banco").ToString
                Placedente.Carteira = dr("Carteira").ToString
                Placedente.EspecieDoc = dr("EspecieDoc").ToString

                Placedente.Instrucao1 = dr("Instrucao1").ToString
                Placedente.CodInstrucao1 = dr("CodInstrucao1").ToString
                ' A Mora value that is not numeric, or is NULL, is read as 0.
                If IsNumeric(dr("Mora").ToString) Then
                    Placedente.ValorInstrucao1 = dr("Mora").ToString
                Else
                    Placedente.ValorInstrucao1 = 0
                End If

                Placedente.instrucao2 = dr("Instrucao2").ToString
                If IsDBNull(dr("Dias")) = False Then
                    Placedente.DiasInstrucao2 = dr("Dias").ToString
                End If

                Placedente.Instrucao3 = dr("Instrucao3").ToString
                Placedente.Instrucao4 = dr("Instrucao4").ToString
                Placedente.Instrucao5 = dr("Instrucao5").ToString

                Placedente.NossoNumero = dr("NossoNumero").ToString
                If IsDBNull(dr("NumRemessa")) = False Then
                    Placedente.NumRemessa = dr("NumRemessa")
                End If
                Placedente.PadraoBoleto = dr("PadraoBoleto")
                Placedente.Nome_Emitente = dr("NOME").ToString
                Placedente.Conta = dr("Conta").ToString
                Placedente.DigitoConta = dr("DigitoConta").ToString
                ' CodigoCarteira always mirrors Carteira. It is not stored in a column of its own.
                Placedente.CodigoCarteira = Placedente.Carteira
                Placedente.CPF_CNPJ = ""

                ' Paths are stored with "|" in place of "\", so "C:\Rem\a.txt" is saved as
                ' "C:|Rem|a.txt". The path is turned back here.
                Placedente.ArquivoRemessa = (dr("ArquivoRemessa").ToString & "").Replace("|", "\")
                plista.Add(Placedente)
            End While
            dr.Close()
        Catch ex As Exception

        End Try
        Return plista
    End Function
    Public Function Incluir(lista As PCedente) As Boolean Implements ICedente.Incluir
        Dim lbRetorno As Boolean = False
        Try

            ' The column list and the values appended below must stay in the same order.
            StrSql = "Insert into  contabancaria (CodConvenio,NOME,CodigoBanco,Banco,Agencia,DVAgencia,Conta,DigitoConta,"
            StrSql = StrSql & "Carteira,EspecieDoc,NumRemessa,NossoNumero,Instrucao1,CodInstrucao1,Mora,Instrucao2,Dias,Instrucao3,"
            StrSql = StrSql & "Instrucao4,Instrucao5,ArquivoRemessa,PadraoBoleto"
            StrSql = StrSql & ")values("
            StrSql = StrSql & lista.CodConvenio & ","
            StrSql = StrSql & "'" & lista.Nome_Emitente.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.CodigoBanco.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.Banco.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Replace(lista.Agencia, "'", "''") & "',"
            StrSql = StrSql & lista.DVAgencia & ","
            StrSql = StrSql & "'" & lista.Conta.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.DigitoConta.Replace("'", "''") & "',"

            StrSql = StrSql & "'" & lista.Carteira.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.EspecieDoc.Replace("'", "''") & "',"
            ' Numeric fields are appended without quotes, so they must hold valid numbers.
            StrSql = StrSql & lista.NumRemessa & ","
            StrSql = StrSql & "'" & (lista.NossoNumero & "").Replace("'", "''") & "',"

            StrSql = StrSql & "'" & lista.Instrucao1.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.CodInstrucao1.Replace("'", "''") & "',"
            ' Under a culture that uses a decimal comma, 2.5 is written as "2,5". The comma is
            ' swapped so SQL receives 2.5.
            StrSql = StrSql & lista.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & lista.instrucao2.Replace("'", "''") & "',"
            StrSql = StrSql & lista.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & lista.Instrucao3.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.Instrucao4.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.Instrucao5.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & lista.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql = StrSql & lista.PadraoBoleto & ")"
            Geral.ClUtil.IniciaBase()
            ClAcesso.AbreConexao()
            ' The method reports success only when at least one row was inserted.
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function
    ''' <summary>
    ''' Only the row whose Codigo matches is updated. If no row matches, nothing changes and False
    ''' is returned.
    ''' </summary>
    Public Function Alterar(lista As PCedente) As Boolean Implements ICedente.Alterar
        Dim lbRetorno As Boolean = False
        Try
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contabancaria Set "
            StrSql = StrSql & "CodConvenio=" & lista.CodConvenio & ","
            StrSql = StrSql & "NOME='" & lista.Nome_Emitente.Replace("'", "''") & "',"
            StrSql = StrSql & "CodigoBanco='" & lista.CodigoBanco.Replace("'", "''") & "',"
            StrSql = StrSql & "Banco='" & lista.Banco.Replace("'", "''") & "',"
            StrSql = StrSql & "Agencia='" & Replace(lista.Agencia, "'", "''") & "',"
            StrSql = StrSql & "DVAgencia=" & lista.DVAgencia & ","
            StrSql = StrSql & "Conta='" & lista.Conta.Replace("'", "''") & "',"
            StrSql = StrSql & "DigitoConta='" & lista.DigitoConta.Replace("'", "''") & "',"
            StrSql = StrSql & "Carteira='" & lista.Carteira.Replace("'", "''") & "',"
            StrSql = StrSql & "EspecieDoc='" & lista.EspecieDoc.Replace("'", "''") & "',"
            StrSql = StrSql & "NumRemessa=" & lista.NumRemessa & ","
            StrSql = StrSql & "NossoNumero='" & (lista.NossoNumero & "").Replace("'", "''") & "',"

            StrSql = StrSql & "Instrucao1='" & lista.Instrucao1.Replace("'", "''") & "',"
            StrSql = StrSql & "CodInstrucao1='" & lista.CodInstrucao1.Replace("'", "''") & "',"
            StrSql = StrSql & "Mora=" & lista.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "Instrucao2='" & lista.instrucao2.Replace("'", "''") & "',"
            StrSql = StrSql & "Dias=" & lista.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "Instrucao3='" & lista.Instrucao3.Replace("'", "''") & "',"
            StrSql = StrSql & "Instrucao4='" & lista.Instrucao4.Replace("'", "''") & "',"
            StrSql = StrSql & "Instrucao5='" & lista.Instrucao5.Replace("'", "''") & "',"
            ' This uses the same "\" to "|" encoding as Incluir, so Lista can restore the path.
            StrSql = StrSql & "ArquivoRemessa='" & lista.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql = StrSql & "PadraoBoleto=" & lista.PadraoBoleto
            StrSql = StrSql & " where Codigo=" & lista.Codigo

            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function


    ''' <summary>
    ''' The increment happens in one statement in the database, so the current number is never read
    ''' into memory first. If NumRemessa is NULL, it stays NULL.
    ''' </summary>
    Public Function AtualizaNumeroRemessa(LcCodigo As Integer) As Boolean Implements ICedente.AtualizaNumeroRemessa
        Dim lbRetorno As Boolean = False
        Try
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contabancaria Set "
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


    Public Function AtualizaLocal_ArquivoRemessa(LcCodigo As Integer, Local As String) As Boolean Implements ICedente.AtualizaLocal_ArquivoRemessa
        Dim lbRetorno As Boolean = False
        Try
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contabancaria Set "
            ' This stores the path with "|" in place of "\", in the same form that Lista decodes.
            StrSql = StrSql & "ArquivoRemessa='" & Local.Replace("\", "|").Replace("'", "''") & "'"
            StrSql = StrSql & " where Codigo=" & LcCodigo

            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                lbRetorno = True
            End If
        Catch ex As Exception
            lbRetorno = False
        End Try
        Return lbRetorno
    End Function

End Class
