''' <summary>
''' Naturezas de operação of the running edition (FabricaNatureza), the ADO twin of
''' DAONaturezaDapper, plus the CFOP a nature gives a note.
''' </summary>
Public Class DAONatureza

    Public Function PesquisaNatureza_Nome(ByVal Nome As String) As List(Of NaturezaOperacao)
        Return FabricaNatureza.CriaNatureza().PesquisaNatureza_Nome(Nome)
    End Function

    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao)
        Return FabricaNatureza.CriaNatureza().ListaTodasNatureza()
    End Function

    Public Function SalvaNatureza(ByVal Natureza As NaturezaOperacao) As Boolean
        Return FabricaNatureza.CriaNatureza().SalvaNatureza(Natureza)
    End Function

    Public Function Exclui(ByVal Codigo As Long) As Boolean
        Return FabricaNatureza.CriaNatureza().Exclui(Codigo)
    End Function

    ''' <summary>
    ''' Inverts NaoCalcularDifal, so True means DIFAL is calculated.
    ''' </summary>
    Public Function CalcularDifal(ByVal Codigo As Long, Optional ByVal Nome As String = "") As Boolean
        Return Not FabricaNatureza.CriaNatureza().NaoCalcularDifal(Codigo, Nome)
    End Function

    ''' <summary>
    ''' The natures whose CFOP does not fit their direction (the same test the nature screen uses
    ''' to find its first pending record).
    ''' </summary>
    Public Function ListaSemCfopValido() As List(Of NaturezaOperacao)
        Return ListaTodasNatureza().FindAll(Function(n) ComunicaoSefaz.CompatibilidadeNatureza.ProblemaNoCadastro(n.Origem, n.CFOPPadrao) <> "")
    End Function

    ''' <summary>
    ''' The natures whose CFOP for the note's destination fits the note's operation type,
    ''' destination and purpose (CompatibilidadeNatureza.Serve).
    ''' </summary>
    Public Function ListaCompativel(ByVal TipoOperacao As String, ByVal DestinoOperacao As String, ByVal Finalidade As String) As List(Of NaturezaOperacao)
        Return ListaTodasNatureza().FindAll(Function(n) ComunicaoSefaz.CompatibilidadeNatureza.Serve(n.Origem, CfopDaNota(n, DestinoOperacao), TipoOperacao, DestinoOperacao, Finalidade))
    End Function

    ''' <summary>
    ''' The CFOP of the nature for the note's destination (1 inside the state, 2 another state,
    ''' 3 abroad); a side left blank falls back to CFOPPadrao.
    ''' </summary>
    Public Shared Function CfopDaNota(ByVal Natureza As NaturezaOperacao, ByVal Destino As String) As String
        Return ComunicaoSefaz.CompatibilidadeNatureza.ResolverCfop(Natureza.CfopDentro, Natureza.CfopFora, Natureza.CfopExterior, Natureza.CFOPPadrao, Destino)
    End Function

End Class
