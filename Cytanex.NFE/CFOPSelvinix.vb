' Looks up a CFOP code and its description with inline SQL and a data reader from the shared
' access object. Only the first row is read, so the list holds zero or one items. On error it logs
' through TratamentoErro, shows a message box and returns the empty list.
Imports BeltaRex

Public Class CFOPSelvinix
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
            ct.Metodo = "CFOPSelvinix.InciciaAcessoBase" & vbCr
            If s.Length > 1 Then ct.LinhaErro = CInt(Val(s(1)))
            ct.ProcessaErro()
        End Try
    End Sub


    Public Function PesquisaCFOP(ByVal LcCFOP As String) As List(Of CFOP) Implements ICFOP.PesquisaCFOP
        Dim cfop As CFOP = New CFOP
        Dim dr As IDataReader
        Dim cllCfop As List(Of CFOP) = New List(Of CFOP)()
        Try
            ' IniciaBase must run before ClAcesso is read.
            IniciaBase(Nothing, False)
            UtilNFe.LeConfiguracaoSomaNFE()
            StrSql = "Select * from CFOP"
            ' An empty code lists the table, while Nothing throws into the Catch. Quotes are
            ' doubled to stay inside the literal.
            If LcCFOP.Length > 0 Then StrSql &= " Where cfop='" & LcCFOP.Replace("'", "''") & "'"

            StrSql &= " order by CFOP"
            dr = ClAcesso.ObtemDataRead(StrSql, False)
            ' Only the first row is copied.
            If dr.Read Then
                cfop.CFOP = dr.Item("CFOP")
                cfop.Descricao = dr.Item("Descricao").ToString
                cllCfop.Add(cfop)
            End If
            dr.Close()
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPSelvinix.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de CFOP:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
            ' This inner Try keeps a second close, or a reader that was never set, from raising an
            ' error out of Finally.
            Try
                dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return cllCfop
    End Function
End Class
