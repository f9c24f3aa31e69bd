Imports System.Data.OleDb
Imports AcessoDados
Imports DllBoleto
Imports ControleLog
Public Class CedenteSelvinix
    Implements ICedente
    Dim StrSql As String = ""
    Public Function Lista(ID As Long, Banco As String) As List(Of PCedente) Implements ICedente.Lista
        Dim LcLista As New List(Of PCedente)
        Try
            Dim Leitor As IDataReader
            Dim LcPacenente As PCedente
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
                StrWhere = StrWhere + "Banco='" & Banco.Replace("'", "''") & "'"
            End If
            StrSql += StrWhere
            Geral.ClUtil.IniciaBase()
            Leitor = ClAcesso.ObtemDataRead(StrSql)
            While Leitor.Read
                LcPacenente = New PCedente
                LcPacenente.Codigo = CType(Leitor("Codigo"), Integer)
                If Not IsDBNull(Leitor("CodConvenio")) Then
                    LcPacenente.CodConvenio = CType(Leitor("CodConvenio"), Integer)
                Else
                    LcPacenente.CodConvenio = 0

                End If
                LcPacenente.Agencia = Leitor("Agencia").ToString
                If Not IsDBNull(Leitor("DVAgencia")) Then
                    LcPacenente.DVAgencia = CType(Leitor("DVAgencia"), String)
                End If
                LcPacenente.CodigoBanco = Leitor("CodigoBanco").ToString
                LcPacenente.Banco = Leitor("Banco").ToString
                LcPacenente.Carteira = Leitor("Carteira").ToString
                LcPacenente.EspecieDoc = Leitor("EspecieDoc").ToString
                LcPacenente.Instrucao1 = Leitor("Instrucao1").ToString
                LcPacenente.CodInstrucao1 = Leitor("CodInstrucao1").ToString
                LcPacenente.ValorInstrucao1 = CType(Leitor("Mora").ToString, Decimal)
                LcPacenente.instrucao2 = Leitor("Instrucao2").ToString
                If Not IsDBNull(Leitor("Dias")) Then
                    LcPacenente.DiasInstrucao2 = CType(Leitor("Dias").ToString, Integer)
                End If
                LcPacenente.Instrucao3 = Leitor("Instrucao3").ToString
                LcPacenente.Instrucao4 = Leitor("Instrucao4").ToString
                LcPacenente.Instrucao5 = Leitor("Instrucao5").ToString
                LcPacenente.NossoNumero = CType(Leitor("NossoNumero").ToString, Long)
                If Not IsDBNull(Leitor("NumRemessa")) Then
                    LcPacenente.NumRemessa = CType(Leitor("NumRemessa"), Integer)
                End If
                LcPacenente.PadraoBoleto = CType(Leitor("PadraoBoleto"), Boolean)
                LcPacenente.Nome_Emitente = Leitor("NomeSacado").ToString
                LcPacenente.Conta = Leitor("Conta").ToString
                LcPacenente.DigitoConta = Leitor("DigitoConta").ToString
                LcPacenente.CodigoCarteira = LcPacenente.Carteira
                LcPacenente.CPF_CNPJ = ""
                LcPacenente.ArquivoRemessa = (Leitor("ArquivoRemessa").ToString & "").Replace("|", "\")

                LcLista.Add(LcPacenente)
            End While
            Leitor.Close()
        Catch ex As Exception

        End Try
        Return LcLista
    End Function

    Public Function Incluir(Lista As PCedente) As Boolean Implements ICedente.Incluir
        Incluir = False
        Try
            Dim LcRes As Long
            StrSql = "Insert into  contasacado (CodConvenio,NomeSacado,CodigoBanco,Banco,Agencia,DVAgencia,Conta,DigitoConta,"
            StrSql += "Carteira,EspecieDoc,NumRemessa,NossoNumero,Instrucao1,CodInstrucao1,Mora,Instrucao2,Dias,Instrucao3,"
            StrSql += "Instrucao4,Instrucao5,ArquivoRemessa,PadraoBoleto"
            StrSql += ")values("
            StrSql += Lista.CodConvenio & ","
            StrSql += "'" & Lista.Nome_Emitente.Replace("'", "''") & "',"
            StrSql += "'" & Lista.CodigoBanco.Replace("'", "''") & "',"
            StrSql += "'" & Lista.Banco.Replace("'", "''") & "',"
            StrSql += "'" & Lista.Agencia.Replace("'", "''") & "',"
            StrSql += "'" & (Lista.DVAgencia & "").Replace("'", "''") & "',"
            StrSql += "'" & Lista.Conta.Replace("'", "''") & "',"
            StrSql += "'" & Lista.DigitoConta.Replace("'", "''") & "',"
            StrSql += "'" & Lista.Carteira.Replace("'", "''") & "',"
            StrSql += "'" & Lista.EspecieDoc.Replace("'", "''") & "',"
            StrSql += Lista.NumRemessa & ","
            StrSql += Lista.NossoNumero & ","
            StrSql += "'" & Lista.Instrucao1.Replace("'", "''") & "',"
            StrSql += "'" & Lista.CodInstrucao1.Replace("'", "''") & "',"
            StrSql += Lista.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql += "'" & Lista.instrucao2.Replace("'", "''") & "',"
            StrSql += Lista.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql += "'" & Lista.Instrucao3.Replace("'", "''") & "',"
            StrSql += "'" & Lista.Instrucao4.Replace("'", "''") & "',"
            StrSql += "'" & Lista.Instrucao5.Replace("'", "''") & "',"
            StrSql += "'" & Lista.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql += Lista.PadraoBoleto & ")"
            Geral.ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, LcRes) > 0 Then
                Incluir = True
            End If


        Catch ex As Exception
            Incluir = False
        End Try

    End Function

    Public Function Alterar(Lista As PCedente) As Boolean Implements ICedente.Alterar
        Alterar = False
        Try
            Dim LcRes As Long
            Geral.ClUtil.IniciaBase()
            StrSql = "Update contasacado Set "
            StrSql += "CodConvenio=" & Lista.CodConvenio & ","
            StrSql += "NomeSacado='" & Lista.Nome_Emitente.Replace("'", "''") & "',"
            StrSql += "CodigoBanco='" & Lista.CodigoBanco.Replace("'", "''") & "',"
            StrSql += "Banco='" & Lista.Banco.Replace("'", "''") & "',"
            StrSql += "Agencia='" & Lista.Agencia.Replace("'", "''") & "',"
            StrSql += "DVAgencia='" & (Lista.DVAgencia & "").Replace("'", "''") & "',"
            StrSql += "Conta='" & Lista.Conta.Replace("'", "''") & "',"
            StrSql += "DigitoConta='" & Lista.DigitoConta.Replace("'", "''") & "',"
            StrSql += "Carteira='" & Lista.Carteira.Replace("'", "''") & "',"
            StrSql += "EspecieDoc='" & Lista.EspecieDoc.Replace("'", "''") & "',"
            StrSql += "NumRemessa=" & Lista.NumRemessa & ","
            StrSql += "NossoNumero='" & Lista.NossoNumero & "',"
            StrSql += "Instrucao1='" & Lista.Instrucao1.Replace("'", "''") & "',"
            StrSql += "CodInstrucao1='" & Lista.CodInstrucao1.Replace("'", "''") & "',"
            StrSql += "Mora=" & Lista.ValorInstrucao1.ToString.Replace(",", ".") & ","
            StrSql += "Instrucao2='" & Lista.instrucao2.Replace("'", "''") & "',"
            StrSql += "Dias=" & Lista.DiasInstrucao2.ToString.Replace(",", ".") & ","
            StrSql += "Instrucao3='" & Lista.Instrucao3.Replace("'", "''") & "',"
            StrSql += "Instrucao4='" & Lista.Instrucao4.Replace("'", "''") & "',"
            StrSql += "Instrucao5='" & Lista.Instrucao5.Replace("'", "''") & "',"
            StrSql += "ArquivoRemessa='" & Lista.ArquivoRemessa.Replace("\", "|").Replace("'", "''") & "',"
            StrSql += "PadraoBoleto=" & Lista.PadraoBoleto
            StrSql += " where Codigo=" & Lista.Codigo
            If ClAcesso.ExecutaSql(StrSql, False, LcRes) > 0 Then
                Alterar = True
            End If
        Catch ex As Exception
            Alterar = False
        End Try
    End Function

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
