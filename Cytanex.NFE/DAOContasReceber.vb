Imports BeltaRex

''' <summary>
''' Receivables of the running edition (FabricaContasReceber), the ADO twin of
''' DAOContasReceberDapper. Setting Nome_Projeto / Sistema_Implementado fills the shared
''' UtilNFe values the factory reads; erro holds the message of the last call that failed.
''' </summary>
Public Class DAOContasReceber

    ''' <summary>
    ''' Local copies of the shared UtilNFe values, filled only through the property setters below;
    ''' until a setter runs they stay Nothing.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property erro As String = ""

    Public Property Nome_Projeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value leaves the shared name untouched but still copies it, so
            ' setting "" picks up a name set elsewhere, e.g. a shared "X" makes Nome_Projeto
            ' return "X".
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' The edition is stored upper-cased, so "autopecas" becomes "AUTOPECAS" both in
            ' UtilNFe and in this instance.
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_SistemaImplementado = value.ToUpper
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean
        ' Each call takes a new IContasReceber, clears its Erro, runs, then copies Erro back, so
        ' erro tracks only the latest LancaReceita or Exclui_Contas.
        Dim Contas As IContasReceber = FabricaContasReceber.CriaContasReceber()
        Contas.Erro = ""
        LancaReceita = Contas.LancaReceita(DadosNota)
        erro = Contas.Erro
    End Function

    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean
        Dim Contas As IContasReceber = FabricaContasReceber.CriaContasReceber()
        Contas.Erro = ""
        Exclui_Contas = Contas.Exclui_Contas(NumeroNF, Cliente)
        erro = Contas.Erro
    End Function

    ''' <summary>
    ''' This and the listing and saving methods below never touch erro, so it may still hold a
    ''' message from an earlier call.
    ''' </summary>
    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single
        Return FabricaContasReceber.CriaContasReceber().TemContasAtrasadas(CodigoCliente)
    End Function

    ''' <summary>
    ''' The filters are passed on unchanged as text, and the defaults of 0 and "" reach the
    ''' implementation as given.
    ''' </summary>
    Public Function ListaReceita(Optional Codigo As Long = 0, Optional ByVal NF As String = "", Optional ByVal EmissaoI As String = "", Optional ByVal EmissaoF As String = "",
                                 Optional ByVal VencimentoI As String = "", Optional ByVal VencimentoF As String = "", Optional ByVal Cliente As String = "", Optional ByVal Gerado As String = "") As List(Of ContasReceber)
        Return FabricaContasReceber.CriaContasReceber().ListaReceita(Codigo, NF, EmissaoI, EmissaoF, VencimentoI, VencimentoF, Cliente, Gerado)
    End Function

    Public Function ListaReceita(ByVal NFe1 As Integer, ByVal NFe2 As Integer, ByVal Nao_Incluir_Pago As Boolean, ByVal SoBoleto As Boolean) As List(Of ContasReceber)
        Return FabricaContasReceber.CriaContasReceber().ListaReceita(NFe1, NFe2, Nao_Incluir_Pago, SoBoleto)
    End Function

    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean
        Return FabricaContasReceber.CriaContasReceber().SalvaNossoNumero(LcNossoNumero, Venciemnto, LcDoc, Cliente, LinhaDigitavel, CodigoBarra)
    End Function

End Class
