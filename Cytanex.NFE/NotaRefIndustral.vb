' Implements the same INotaRef operations on the NotaReferencia table, but every statement goes
' through IniciaBase and ClAcesso.ExecutaSql, so the conn and trans parameters are accepted yet
' never used. incluir rebuilds the base before each insert and reports success if any insert
' succeeded. PesquisaNota maps result rows into NotaReferencia objects. Failures in incluir,
' PesquisaNota and Excluir are logged through TratamentoErro and shown in a message box instead of
' thrown, so callers see only False or a partial list.
Imports Cytanex.BeltaRex
Imports System.Data.SqlClient
Imports AcessoDados

Public Class NotaRefIndustral
    Implements INotaRef
    ''' <summary>
    ''' Setup errors are logged and swallowed; callers such as incluir carry on regardless.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INotaRef.InciciaAcessoBase

        Try

            IniciaBase(Nothing, False)

        Catch ex As Exception

            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()


            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefIndustral.InciciaAcessoBase" & vbCr
            If vet.Length > 1 Then ctr.LinhaErro = CInt(Val(vet(1)))
            ctr.ProcessaErro()


        End Try

    End Sub

    ''' <summary>
    ''' Doubling single quotes keeps a value such as D'Avila inside its quoted literal as D''Avila.
    ''' </summary>
    Private Shared Function TextoSql(Valor As Object) As String
        Return Replace(CStr(Valor), "'", "''")
    End Function

    Public Function incluir(Dados As List(Of NotaReferencia), Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim Retorno As Boolean = False
        Try


            Dim i As Integer = 0
            ' An empty list runs no statement and returns False.
            For i = 0 To Dados.Count - 1

                StrSql = "Insert into NotaReferencia (Tipo,Numero,ChaveAcesso,Modelo,Serie,UF,MesAno,TipoCliente,CNPJ,CPF,Isento,IE,CodNota)"
                StrSql += " Values("
                StrSql += "'" & TextoSql(Dados(i).Tipo) & "',"
                StrSql += "'" & TextoSql(Dados(i).Numero) & "',"
                StrSql += "'" & TextoSql(Dados(i).ChaveAcesso) & "',"
                StrSql += "'" & TextoSql(Dados(i).Modelo) & "',"
                StrSql += "'" & TextoSql(Dados(i).Serie) & "',"
                StrSql += "'" & TextoSql(Dados(i).UF) & "',"
                StrSql += "'" & TextoSql(Dados(i).MesAno) & "',"
                StrSql += "'" & TextoSql(Dados(i).TipoCliente) & "',"
                StrSql += "'" & TextoSql(Dados(i).CNPJ) & "',"
                StrSql += "'" & TextoSql(Dados(i).CPF) & "',"
                ' IIf yields a Boolean object, so the SQL text receives the word True or False
                ' here rather than the -1/0 used by NotaRefAutoPecas.
                StrSql += IIf(Dados(i).Isento, True, False) & ","
                StrSql += "'" & TextoSql(Dados(i).IE) & "',"
                StrSql += Dados(i).CodNota & ")"


                ' Reinitializes the shared base before every row, so each insert uses whatever
                ' ClAcesso that call sets up.
                InciciaAcessoBase()

                ' Retorno is never reset to False, so True means at least one insert reported
                ' success, not that all did.
                If ClAcesso.ExecutaSql(StrSql) Then
                    Retorno = True
                End If

            Next

        Catch ex As Exception


            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()
            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefIndustral.PesquisaNota" & vbCr
            ctr.ProcessaErro()

            ' An exception stops the loop at the failing item, and the method returns whatever
            ' Retorno held at that point.
            MsgBox("Ocorreu o seguinte erro incluindo as Notas Referebciadas:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro incluindo as Notas Referenciadas")

        End Try

        Return Retorno
    End Function

    Public Function PesquisaNota(CodigoNF As Integer) As List(Of NotaReferencia) Implements INotaRef.PesquisaNota
        Dim Ds As DataSet
        Dim Retorno = New List(Of NotaReferencia)
        Try
            ' Only a positive CodigoNF adds the CodNota filter; zero or below lists every
            ' referenced note.
            IniciaBase(Nothing, False)
            UtilNFe.LeConfiguracaoSomaNFE()
            StrSql = "Select * from NotaReferencia"
            If CodigoNF > 0 Then
                StrSql += " Where CodNota=" & CodigoNF
            End If
            StrSql += " order by Tipo,Numero "
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            For Linha As Integer = 0 To Ds.Tables(0).Rows.Count - 1

                Dim Nota = New NotaReferencia()

                ' Null text columns become "" through DBNull.ToString.
                Nota.ChaveAcesso = Ds.Tables(0).Rows(Linha)("ChaveAcesso").ToString()
                Nota.CNPJ = Ds.Tables(0).Rows(Linha)("CNPJ").ToString()
                Nota.CPF = Ds.Tables(0).Rows(Linha)("CPF").ToString()
                Nota.IE = Ds.Tables(0).Rows(Linha)("IE").ToString()
                ' CBool maps any nonzero stored value to True and 0 to False.
                Nota.Isento = CBool(Ds.Tables(0).Rows(Linha)("Isento"))
                Nota.MesAno = Ds.Tables(0).Rows(Linha)("MesAno").ToString()
                Nota.Modelo = Ds.Tables(0).Rows(Linha)("Modelo").ToString()
                Nota.Numero = Ds.Tables(0).Rows(Linha)("Numero").ToString()
                Nota.Serie = Ds.Tables(0).Rows(Linha)("Serie").ToString()
                Nota.Tipo = Ds.Tables(0).Rows(Linha)("Tipo").ToString()
                Nota.TipoCliente = Ds.Tables(0).Rows(Linha)("TipoCliente").ToString()
                Nota.UF = Ds.Tables(0).Rows(Linha)("UF").ToString()
                Nota.CodNota = CInt(Ds.Tables(0).Rows(Linha)("CodNota"))
                Retorno.Add(Nota)
            Next
            Ds.Dispose()


        Catch ex As Exception

            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()

            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefIndustral.PesquisaNota" & vbCr
            ctr.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Criando lista de Notas Referenciadas:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Notas Referenciadas")
        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return Retorno

    End Function


    ''' <summary>
    ''' Deletes all rows for CodNota through ExecutaSql and returns its result. conn and trans play
    ''' no part.
    ''' </summary>
    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Dim Retorno As Boolean = False
        Try


            IniciaBase(Nothing, False)


            StrSql = "Delete From NotaReferencia Where CodNota=" & CodNota

            Retorno = ClAcesso.ExecutaSql(StrSql)


        Catch ex As Exception


            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()
            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefAutoPecas.PesquisaNota" & vbCr
            ctr.ProcessaErro()

            ' After an error, Retorno is still False, so the caller receives False once the
            ' message box closes.
            MsgBox("Ocorreu o seguinte erro incluindo as Notas Referebciadas:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro incluindo as Notas Referenciadas")

        End Try

        Return Retorno

    End Function
End Class
