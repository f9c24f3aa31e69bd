' Lists the payment types in table TblFormaPag, ordered by Nome, through the shared connection in
' BeltaRex.Variaveis. PesquisaTipo_Todos starts the shared base with InciciaAcessoBase, puts its
' query in the shared StrSql, fetches a DataSet through ClAcesso and lets CriaLista turn each row
' into a TipoMonetario. Any failure is logged through TratamentoErro and the result is Nothing.
Imports BeltaRex
Imports System.Data.SqlClient

Public Class TipoMonetarioFenravan
    Implements ITipoMonetario

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Public Property NomeProjeto As String Implements ITipoMonetario.NomeProjeto
        Get

            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the shared project name untouched, and the field is then read
            ' back from it, so setting "" while the shared name is "X" yields "X".
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If

            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Sub InciciaAcessoBase() Implements ITipoMonetario.InciciaAcessoBase

        Try

            '---------------------------------------------------------------
            'INICIA VARIAVEIS
            Call Variaveis.IniciaBase(Nothing, False)

        Catch Ex As Exception

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If NLinhas.Length > 1 Then Tratamento.LinhaErro = CInt(Val(NLinhas(1)))
            Tratamento.ProcessaErro()

        End Try

    End Sub

    Private Function CriaLista(Dr As DataSet) As List(Of TipoMonetario)

        Dim LTipo As New List(Of TipoMonetario)

        Try

            For B = 0 To Dr.Tables(0).Rows.Count - 1
                ' Passing the code through CLng and back to text normalises it, so "007" becomes
                ' "7"; a blank or non-numeric code throws into the catch.
                Dim Tipo As New TipoMonetario With
                {
                .Codigo = CStr(CLng(Dr.Tables(0).Rows(B)("Codigo").ToString)),
                .Nome = Dr.Tables(0).Rows(B)("Nome").ToString,
                .DescricaoNFE = Dr.Tables(0).Rows(B)("DescricaoNFE").ToString
                }
                LTipo.Add(Tipo)
            Next

        Catch Ex As Exception
            LTipo = Nothing

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeFenravan.ListaUnidade" & vbCr
            Tratamento.ProcessaErro()
            ' Unlike the other sources, this rethrows after logging, so the catch in
            ' PesquisaTipo_Todos also runs.
            Throw New Exception($"Ocorreu o seguinte erro criando a Lista de tipo Monetario:Messagem: {Ex.Message}{vbCr}Caminho:{Ex.StackTrace}")

        End Try

        Return LTipo

    End Function
    Public Function PesquisaTipo_Todos() As List(Of TipoMonetario) Implements ITipoMonetario.PesquisaTipo_Todos

        Dim LTipo As New List(Of TipoMonetario)
        Try

            InciciaAcessoBase()

            BeltaRex.Variaveis.StrSql = "Select * from TblFormaPag order by Nome"
            Dim Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            LTipo = CriaLista(Dr)


        Catch Ex As Exception
            ' Shows the full exception and then a short message, logs the error and returns
            ' Nothing, so callers must check for it.
            MsgBox(Ex.ToString)
            LTipo = Nothing

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeFenravan.ListaUnidade" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erro Criando lista de unidades")

        End Try

        Return LTipo

    End Function


End Class
