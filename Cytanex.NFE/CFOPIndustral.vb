' Looks up a CFOP code and its description by building inline SQL and loading the result into a
' DataSet. Only the first row is taken, so the list holds zero or one items. Errors are logged
' through TratamentoErro and shown in a message box, and the empty list is returned.
Imports BeltaRex

Public Class CFOPIndustral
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
        Dim Ds As DataSet
        Dim cllCfop As List(Of CFOP) = New List(Of CFOP)()
        Try
            ' IniciaBase runs before ClAcesso and StrSql are used; both are declared outside this
            ' class.
            IniciaBase(Nothing, False)
            UtilNFe.LeConfiguracaoSomaNFE()
            StrSql = "Select * from CFOP"
            ' An empty code lists the table. Doubled quotes keep a code such as 5'1 inside '5''1'.
            If LcCFOP.Length > 0 Then StrSql &= " Where cfop='" & LcCFOP.Replace("'", "''") & "'"

            StrSql &= " order by CFOP"
            ' The whole result is loaded into memory, so there is no reader to close afterwards.
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            ' Only row zero is copied. Both fields pass through ToString, so a DBNull becomes an
            ' empty string.
            If Ds.Tables(0).Rows.Count > 0 Then
                cfop.CFOP = Ds.Tables(0).Rows(0).Item("CFOP").ToString
                cfop.Descricao = Ds.Tables(0).Rows(0).Item("Descricao").ToString
                cllCfop.Add(cfop)
            End If
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPFenravan.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de CFOP:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
        End Try
        Return cllCfop
    End Function
End Class
