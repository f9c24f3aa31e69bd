' Looks up a CFOP code and its description through inline SQL and an access object opened for each
' call. The result is a list holding at most the first matching row. Any error is logged through
' TratamentoErro and shown in a message box, and the list comes back empty.
Imports System.Data.SqlClient
Imports BeltaRex

Public Class CFOPFenravan
    Implements ICFOP

    Public Sub New()

    End Sub

    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPFenravan.InciciaAcessoBase" & vbCr
            If s.Length > 1 Then ct.LinhaErro = CInt(Val(s(1)))
            ct.ProcessaErro()
        End Try
    End Sub


    Public Function PesquisaCFOP(ByVal LcCFOP As String) As List(Of CFOP) Implements ICFOP.PesquisaCFOP
        Dim cfop As CFOP = New CFOP
        Dim cllCfop As List(Of CFOP) = New List(Of CFOP)()
        Try
            UtilNFe.LeConfiguracaoSomaNFE()

            ' StrSql is not declared in this class, so it is state held outside the instance.
            StrSql = "Select * from CFOP"
            ' An empty code lists every row, and quotes are doubled so that the code stays inside
            ' its literal.
            If LcCFOP.Length > 0 Then StrSql &= " Where cfop='" & LcCFOP.Replace("'", "''") & "'"

            StrSql &= " order by CFOP"

            ' Both Using blocks dispose the access object and the reader even when an exception is
            ' thrown, so nothing stays open between calls.
            Using acesso = IniciaBase(Nothing, False)
                Using dr = acesso.ObtemDataRead(StrSql, False)
                    ' Only the first row is read.
                    If dr.Read Then
                        cfop.CFOP = dr.Item("CFOP")
                        cfop.Descricao = dr.Item("Descricao").ToString
                        cllCfop.Add(cfop)
                    End If
                    dr.Close()
                End Using
            End Using
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPFenravan.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de CFOP:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try
        Return cllCfop
    End Function
End Class
