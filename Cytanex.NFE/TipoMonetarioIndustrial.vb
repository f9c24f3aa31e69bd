''' <summary>
''' Payment-type source that reads table TipoMonetario through the shared connection kept in
''' BeltaRex.Variaveis.ClAcesso.
''' </summary>
Public Class TipoMonetarioIndustrial
    Implements ITipoMonetario

    ''' <summary>
    ''' Starts the shared base with IniciaBaseAccess. An error is logged and not rethrown, so
    ''' PesquisaTipo_Todos still goes on to run its query.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements ITipoMonetario.InciciaAcessoBase

        Try

            '---------------------------------------------------------------
            'INICIA VARIAVEIS
            BeltaRex.Variaveis.IniciaBaseAccess()

        Catch Ex As Exception

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeFabrica.InciciaAcessoBase" & vbCr
            Tratamento.ProcessaErro()

        End Try

    End Sub

    ''' <summary>
    ''' Maps each row to a TipoMonetario, taking the code from TPMONET and the name from NOME; "007"
    ''' in TPMONET becomes "7" through CLng.
    ''' </summary>
    Private Function CriaLista(DrTipo As DataSet) As List(Of TipoMonetario)

        Dim LTipo As New List(Of TipoMonetario)

        Try

            For B = 0 To DrTipo.Tables(0).Rows.Count - 1
                Dim Tipo As New TipoMonetario With
                {
                .Codigo = CStr(CLng(DrTipo.Tables(0).Rows(B)("TPMONET").ToString)),
                .Nome = DrTipo.Tables(0).Rows(B)("NOME").ToString,
                .DescricaoNFE = DrTipo.Tables(0).Rows(B)("DescricaoNFE").ToString
                }
                LTipo.Add(Tipo)
            Next

        Catch Ex As Exception
            ' Unlike the Fenravan source, this error is not rethrown: it is logged and shown, and
            ' Nothing is returned, which PesquisaTipo_Todos passes on without entering its own
            ' catch.
            LTipo = Nothing

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeFabrica.ListaUnidade" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Unidades:" & vbCr & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erro Criando lista de unidades")

        End Try

        Return LTipo

    End Function

    Public Function PesquisaTipo_Todos() As List(Of TipoMonetario) Implements ITipoMonetario.PesquisaTipo_Todos

        Dim LTipo As New List(Of TipoMonetario)

        Try

            InciciaAcessoBase()

            ' Only rows with VENDA='S' are listed, sorted by NOME. The query goes in the shared
            ' StrSql and runs on the shared ClAcesso that was started just above.
            BeltaRex.Variaveis.StrSql = "Select * from TipoMonetario where VENDA='S' order by NOME"
            Dim DrTipo = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            LTipo = CriaLista(DrTipo)

        Catch Ex As Exception
            ' On failure the full exception text is shown and then a short message, the error is
            ' logged, and Nothing is returned.
            MsgBox(Ex.ToString)
            LTipo = Nothing

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeFabrica.ListaUnidade" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erro Criando lista de unidades")

        End Try

        Return LTipo

    End Function



    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements ITipoMonetario.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value keeps the shared UtilNFe.Gl_NomeProjeto. Either way the field is
            ' copied back from that shared name, so it holds whatever name was set last.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class
