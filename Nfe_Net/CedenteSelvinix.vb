Imports System.Data.OleDb
Imports AcessoDados
Imports DllBoleto
Imports ControleLog
Public Class CedenteSelvinix
    Implements ICedente
    ''' <summary>
    ''' Holds the statement of the current call; each method rebuilds it from the start before
    ''' executing it, so nothing carries over between calls.
    ''' </summary>
    Dim StrSql As String = ""
    ''' <summary>
    ''' Builds the filter from the arguments: ID above zero filters on Id, and a non-empty Banco
    ''' filters on Banco. When both are given they are joined with And, so ID=3 and Banco="X" give
    ''' "Select * from contasacado where Id=3 And Banco='X'". With ID 0 and Banco "", every row is
    ''' read.
    ''' </summary>
    Public Function Lista(ID As Long, Banco As String) As List(Of PCedente) Implements ICedente.Lista
        Dim LcLista As New List(Of PCedente)
        Try
            Dim Leitor As IDataReader
            Dim LcCedente As PCedente
            Dim StrWhere As String = ""
            StrSql = "Select * from contasacado"
            If ID > 0 Then
                StrWhere = " where Id=" & ID
            End If

            If Banco.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere += " And "
                Else
                    StrWhere = " Where "
                End If
                ' Doubling single quotes keeps the value inside its literal, so O'Neil becomes
                ' 'O''Neil'.
                StrWhere = StrWhere + "Banco='" & Banco.Replace("'", "''") & "'"
            End If
            StrSql += StrWhere
            ' Each method here calls IniciaBase before it uses ClAcesso.
            Geral.ClUtil.IniciaBase()
            Leitor = ClAcesso.ObtemDataRead(StrSql)
            While Leitor.Read
                LcCedente = New PCedente
                LcCedente.Codigo = CType(Leitor("Codigo"), Integer)
                ' A null CodConvenio is read as 0. Null DVAgencia, Dias and NumRemessa leave the
                ' property at whatever value the new PCedente starts with.
                If Not IsDBNull(Leitor("CodConvenio")) Then
                    LcCedente.CodConvenio = CType(Leitor("CodConvenio"), Integer)
                Else
                    LcCedente.CodConvenio = 0

                End If
                LcCedente.Agencia = Leitor("Agencia").ToString
                If Not IsDBNull(Leitor("DVAgencia")) Then
                    LcCedente.DVAgencia = CType(Leitor("DVAgencia"), String)
                End If
                LcCedente.CodigoBanco = Leitor("CodigoBanco").ToString
                LcCedente.Banco = Leitor("Banco").ToString
                LcCedente.Carteira = Leitor("Carteira").ToString
                LcCedente.EspecieDoc = Leitor("EspecieDoc").ToString
                LcCedente.Instrucao1 = Leitor("Instrucao1").ToString
                LcCedente.CodInstrucao1 = Leitor("CodInstrucao1").ToString
                ' The Mora column fills ValorInstrucao1, and Dias fills DiasInstrucao2 below.
                ' Incluir and Alterar write them back to the same columns.
                LcCedente.ValorInstrucao1 = CType(Leitor("Mora").ToString, Decimal)
                LcCedente.instrucao2 = Leitor("Instrucao2").ToString
                If Not IsDBNull(Leitor("Dias")) Then
                    LcCedente.DiasInstrucao2 = CType(Leitor("Dias").ToString, Integer)
                End If
                LcCedente.Instrucao3 = Leitor("Instrucao3").ToString
                LcCedente.Instrucao4 = Leitor("Instrucao4").ToString
                LcCedente.Instrucao5 = Leitor("Instrucao5").ToString
                LcCedente.NossoNumero = CType(Leitor("NossoNumero").ToString, Long)
                If Not IsDBNull(Leitor("NumRemessa")) Then
                    LcCedente.NumRemessa = CType(Leitor("NumRemessa"), Integer)
                End If
                LcCedente.PadraoBoleto = CType(Leitor("PadraoBoleto"), Boolean)
                ' The NomeSacado column holds Nome_Emitente.
                LcCedente.Nome_Emitente = Leitor("NomeSacado").ToString
                LcCedente.Conta = Leitor("Conta").ToString
                LcCedente.DigitoConta = Leitor("DigitoConta").ToString
                ' CodigoCarteira is a copy of Carteira, and CPF_CNPJ is always set to an empty
                ' string, because the table has no column for either.
                LcCedente.CodigoCarteira = LcCedente.Carteira
                LcCedente.CPF_CNPJ = ""
                ' Paths are stored with "|" in place of "\", as Incluir, Alterar and
                ' AtualizaLocal_ArquivoRemessa write them. A stored "C:|Rem|a.txt" is read back as
                ' "C:\Rem\a.txt".
                LcCedente.ArquivoRemessa = (Leitor("ArquivoRemessa").ToString & "").Replace("|", "\")

                LcLista.Add(LcCedente)
            End While
            ' Control only reaches this line after every row has been read; an exception goes to
            ' Catch and leaves out the rows not yet added.
            Leitor.Close()
        Catch ex As Exception

        End Try
        ' Returns the rows gathered, or an empty list when nothing matches.
        Return LcLista
    End Function

    ''' <summary>
    ''' The columns and the values below are listed in the same order. Codigo is not in the insert.
    ''' Returns True only when ExecutaSql reports at least one affected row.
    ''' </summary>
    Public Function Incluir(LcCedente As PCedente) As Boolean Implements ICedente.Incluir
        Incluir = False
        Try
            Dim LcRes As Long
            StrSql = "Insert into  contasacado (CodConvenio,NomeSacado,CodigoBanco,Banco,Agencia,DVAgencia,Conta,DigitoConta,"
            StrSql += "Carteira,EspecieDoc,NumRemessa,NossoNumero,Instrucao1,CodInstrucao1,Mora,Instrucao2,Dias,Instrucao3,"
            StrSql += "Instrucao4,Instrucao5,ArquivoRemessa,PadraoBoleto"
            StrSql += ")values("
            StrSql += LcCedente.CodConvenio & ","
            StrSql += "'" & LcCedente.Nome_Emitente.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.CodigoBanco.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.Banco.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.Agencia.Replace("'", "''") & "',"
            StrSql += "'" & (LcCedente.DVAgencia & "").Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.Conta.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.DigitoConta.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.Carteira.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.EspecieDoc.Replace("'", "''") & "',"
            StrSql += LcCedente.NumRemessa & ","
            StrSql += LcCedente.NossoNumero & ","
            StrSql += "'" & LcCedente.Instrucao1.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.CodInstrucao1.Replace("'", "''") & "',"
            ' Decimal text takes the current culture's separator, which SQL reads wrongly when it
            ' is a comma. Replacing it turns 2,5 into 2.5.
            StrSql += LcCedente.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql += "'" & LcCedente.instrucao2.Replace("'", "''") & "',"
            StrSql += LcCedente.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql += "'" & LcCedente.Instrucao3.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.Instrucao4.Replace("'", "''") & "',"
            StrSql += "'" & LcCedente.Instrucao5.Replace("'", "''") & "',"
            ' Backslashes go in as "|" and come back as "\" in Lista.
            StrSql += "'" & LcCedente.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            ' The Boolean is concatenated as its text, True or False.
            StrSql += LcCedente.PadraoBoleto & ")"
            Geral.ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, LcRes) > 0 Then
                Incluir = True
            End If


        Catch ex As Exception
            Incluir = False
        End Try

    End Function

    ''' <summary>
    ''' Rewrites every column of the row whose Codigo matches. Returns True only when at least one
    ''' row is affected, so a Codigo that matches no row gives False.
    ''' </summary>
    Public Function Alterar(LcCedente As PCedente) As Boolean Implements ICedente.Alterar
        Alterar = False
        Try
            Dim LcRes As Long
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contasacado Set "
            StrSql += "CodConvenio=" & LcCedente.CodConvenio & ","
            StrSql += "NomeSacado='" & LcCedente.Nome_Emitente.Replace("'", "''") & "',"
            StrSql += "CodigoBanco='" & LcCedente.CodigoBanco.Replace("'", "''") & "',"
            StrSql += "Banco='" & LcCedente.Banco.Replace("'", "''") & "',"
            StrSql += "Agencia='" & LcCedente.Agencia.Replace("'", "''") & "',"
            StrSql += "DVAgencia='" & (LcCedente.DVAgencia & "").Replace("'", "''") & "',"
            StrSql += "Conta='" & LcCedente.Conta.Replace("'", "''") & "',"
            StrSql += "DigitoConta='" & LcCedente.DigitoConta.Replace("'", "''") & "',"
            StrSql += "Carteira='" & LcCedente.Carteira.Replace("'", "''") & "',"
            StrSql += "EspecieDoc='" & LcCedente.EspecieDoc.Replace("'", "''") & "',"
            StrSql += "NumRemessa=" & LcCedente.NumRemessa & ","
            StrSql += "NossoNumero='" & LcCedente.NossoNumero & "',"
            StrSql += "Instrucao1='" & LcCedente.Instrucao1.Replace("'", "''") & "',"
            StrSql += "CodInstrucao1='" & LcCedente.CodInstrucao1.Replace("'", "''") & "',"
            StrSql += "Mora=" & LcCedente.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql += "Instrucao2='" & LcCedente.instrucao2.Replace("'", "''") & "',"
            StrSql += "Dias=" & LcCedente.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql += "Instrucao3='" & LcCedente.Instrucao3.Replace("'", "''") & "',"
            StrSql += "Instrucao4='" & LcCedente.Instrucao4.Replace("'", "''") & "',"
            StrSql += "Instrucao5='" & LcCedente.Instrucao5.Replace("'", "''") & "',"
            StrSql += "ArquivoRemessa='" & LcCedente.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql += "PadraoBoleto=" & LcCedente.PadraoBoleto
            StrSql += " where Codigo=" & LcCedente.Codigo
            If ClAcesso.ExecutaSql(StrSql, False, LcRes) > 0 Then
                Alterar = True
            End If
        Catch ex As Exception
            Alterar = False
        End Try
    End Function

    ''' <summary>
    ''' Increments the counter inside the database itself, so the value is never read first: a
    ''' stored 41 becomes 42. Under SQL null arithmetic, a null NumRemessa stays null.
    ''' </summary>
    Public Function AtualizaNumeroRemessa(LcCodigo As Integer) As Boolean Implements ICedente.AtualizaNumeroRemessa
        AtualizaNumeroRemessa = False
        Try
            Dim LcRes As Long
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contasacado Set "
            StrSql += "NumRemessa=[NumRemessa] + 1"
            StrSql += " where Codigo=" & LcCodigo
            If ClAcesso.ExecutaSql(StrSql, False, LcRes) > 0 Then
                AtualizaNumeroRemessa = True
            End If
        Catch ex As Exception
            AtualizaNumeroRemessa = False
        End Try
    End Function
    ''' <summary>
    ''' Changes only the ArquivoRemessa column. It uses the same "|" form as Incluir, so "D:\Rem\"
    ''' is stored as "D:|Rem|".
    ''' </summary>
    Public Function AtualizaLocal_ArquivoRemessa(LcCodigo As Integer, Local As String) As Boolean Implements ICedente.AtualizaLocal_ArquivoRemessa
        AtualizaLocal_ArquivoRemessa = False
        Try
            Dim LcRes As Long
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contasacado Set "
            StrSql += "ArquivoRemessa='" & Local.Replace("\", "|").Replace("'", "''") & "'"
            StrSql += " where Codigo=" & LcCodigo
            If ClAcesso.ExecutaSql(StrSql, False, LcRes) > 0 Then
                AtualizaLocal_ArquivoRemessa = True
            End If
        Catch ex As Exception
            AtualizaLocal_ArquivoRemessa = False
        End Try
    End Function
End Class
