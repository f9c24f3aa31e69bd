''' <summary>
''' O que o usuário quer que valha: um ICMS e um PIS/COFINS para uma
''' natureza com um produto. É o conceito "imposto" na sua forma editável.
''' </summary>
Public Class DadosCadastroImposto

    ' ===== A empresa e a amarração =====
    Public Property CrtEmitente As Integer = 3          ' 1/2 = Simples, 3 = demais
    Public Property UfEmitente As String = ""
    ''' <summary>
    ''' Empty or TODAS skips the CFOP first-digit check. Any value other than DENTRO, FORA,
    ''' EXTERIOR or EX is read as a UF and compared with UfEmitente.
    ''' </summary>
    Public Property Abrangencia As String = ""          ' "DENTRO" / "FORA" / "EXTERIOR" / UF
    ''' <summary>
    ''' Only "Entrada", in any case, counts as purchase. Any other text, or Nothing, is
    ''' validated as a sale.
    ''' </summary>
    Public Property Origem As String = "Saida"          ' "Saida" (venda) ou "Entrada" (compra)
    Public Property Cfop As String = ""

    ' ===== O ICMS =====
    Public Property Cst As String = ""                  ' 00/.../90 ou CSOSN 101/.../900
    ''' <summary>
    ''' Must be above zero for CST 00 and zero for 40/41/50/400.
    ''' </summary>
    Public Property AliquotaIcms As Decimal
    Public Property ReducaoBase As Decimal
    Public Property Mva As Decimal
    Public Property AliquotaIcmsSt As Decimal

    ' ===== O PIS/COFINS =====
    Public Property CstPisCofins As String = ""
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal

    ''' <summary>
    ''' Vale quando o CFOP não está na tabela de CFOP, mas já existe no
    ''' banco; nesse caso é aceito se tiver 4 dígitos.
    ''' </summary>
    Public Property CfopExisteNoBanco As Boolean = False
End Class
