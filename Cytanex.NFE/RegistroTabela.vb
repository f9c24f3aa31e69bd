''' <summary>
''' Holds the values of several fixed-layout records as plain objects, one class per record kind.
''' Each class pairs private backing fields with read-write properties that store and return values
''' unchanged. The 60-series classes preset Tipo to "60" and SubTipo to a letter, while Registro70
''' and Registro74 preset only Tipo, so a new instance already carries its identifiers and the
''' caller fills in the rest. Apart from the Single Diferenca on the 60-series classes, every value
''' is a String, so nothing here parses, pads, trims or checks length. The classes share no state
''' and need no call order: properties can be set in any sequence.
''' </summary>
Public Class Registro60M
    ''' <summary>
    ''' Preset so a new instance already reports its record kind, but the setter allows overwriting,
    ''' so anything reading Tipo sees the last value assigned, not necessarily "60".
    ''' </summary>
    Private _Tipo As String = "60"
    ''' <summary>
    ''' Here the letter matches the class name suffix, unlike Registro60RD and Registro60RM, whose
    ''' two-letter suffixes map to the single letters "D" and "R".
    ''' </summary>
    Private _SubTipo As String = "M"
    ''' <summary>
    ''' Fields without an initializer start as Nothing, not as an empty string, so calling a String
    ''' member such as Length on one that was never set throws NullReferenceException.
    ''' </summary>
    Private _Emissao As String
    Private _NSerieEquipamento As String
    Private _NumeroOrdemEquipamento As String
    Private _Modelo As String
    ''' <summary>
    ''' ContadorInicioDia and contadorFimDia are independent strings; nothing here compares them or
    ''' requires the end value to be at least the start value.
    ''' </summary>
    Private _ContadorInicioDia As String
    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive, so callers may write ContadorFimDia and still
    ''' reach this lowercase-named field's property.
    ''' </summary>
    Private _contadorFimDia As String
    Private _ContadorReduzaoZ As String
    Private _ContadorReinicioOperacao As String
    ''' <summary>
    ''' Kept as text like every amount in these classes, so arithmetic needs the caller to parse it
    ''' first, and the digits, decimal separator and width are exactly what the caller supplied.
    ''' </summary>
    Private _ValorVendaBruta As String
    Private _ValorTotalizadorGeral As String
    Private _Brancos As String
    ''' <summary>
    ''' The only non-String member, defaulting to 0. As a Single it keeps about seven significant
    ''' digits, so 16777217 is stored as 16777216 and a fraction such as 0.1 is held only
    ''' approximately.
    ''' </summary>
    Private _Diferenca As Single

    ''' <summary>
    ''' A property with no access keyword is Public in Visual Basic, so every value in these classes
    ''' can be read and written from outside, and no accessor adds logic beyond the backing field.
    ''' </summary>
    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property SubTipo() As String
        Get
            Return _SubTipo
        End Get
        Set(ByVal value As String)
            _SubTipo = value
        End Set
    End Property

    Property Emissao() As String
        Get
            Return _Emissao
        End Get
        Set(ByVal value As String)
            _Emissao = value
        End Set
    End Property

    Property NSerieEquipamento() As String
        Get
            Return _NSerieEquipamento
        End Get
        Set(ByVal value As String)
            _NSerieEquipamento = value
        End Set
    End Property

    Property NumeroOrdemEquipamento() As String
        Get
            Return _NumeroOrdemEquipamento
        End Get
        Set(ByVal value As String)
            _NumeroOrdemEquipamento = value
        End Set
    End Property

    Property Modelo() As String
        Get
            Return _Modelo
        End Get
        Set(ByVal value As String)
            _Modelo = value
        End Set
    End Property

    Property ContadorInicioDia() As String
        Get
            Return _ContadorInicioDia
        End Get
        Set(ByVal value As String)
            _ContadorInicioDia = value
        End Set
    End Property

    Property contadorFimDia() As String
        Get
            Return _contadorFimDia
        End Get
        Set(ByVal value As String)
            _contadorFimDia = value
        End Set
    End Property

    Property ContadorReduzaoZ() As String
        Get
            Return _ContadorReduzaoZ
        End Get
        Set(ByVal value As String)
            _ContadorReduzaoZ = value
        End Set
    End Property

    Property ContadorReinicioOperacao() As String
        Get
            Return _ContadorReinicioOperacao
        End Get
        Set(ByVal value As String)
            _ContadorReinicioOperacao = value
        End Set
    End Property

    Property ValorVendaBruta() As String
        Get
            Return _ValorVendaBruta
        End Get
        Set(ByVal value As String)
            _ValorVendaBruta = value
        End Set
    End Property

    ''' <summary>
    ''' Set independently of ValorVendaBruta; the class never checks how the two amounts relate.
    ''' </summary>
    Property ValorTotalizadorGeral() As String
        Get
            Return _ValorTotalizadorGeral
        End Get
        Set(ByVal value As String)
            _ValorTotalizadorGeral = value
        End Set
    End Property

    Property Brancos() As String
        Get
            Return _Brancos
        End Get
        Set(ByVal value As String)
            _Brancos = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from the String amounts; assigning it changes no other field, and nothing in the
    ''' class derives it from ValorVendaBruta or ValorTotalizadorGeral.
    ''' </summary>
    Property Diferenca() As Single
        Get
            Return _Diferenca
        End Get
        Set(ByVal value As Single)
            _Diferenca = value
        End Set
    End Property

End Class

''' <summary>
''' Follows the Registro60M pattern with a shorter field list, presetting SubTipo to "A" and keeping
''' one SituacaoTrib_Aliquota code with its ValorTotal_Dia_Aliquota amount.
''' </summary>
Public Class Registro60A
    Private _Tipo As String = "60"
    Private _SubTipo As String = "A"
    Private _Emissao As String
    Private _NSerieEquipamento As String
    ''' <summary>
    ''' Each instance carries one code and one amount, so several codes for the same Emissao and
    ''' NSerieEquipamento need several instances.
    ''' </summary>
    Private _SituacaoTrib_Aliquota As String
    Private _ValorTotal_Dia_Aliquota As String
    ''' <summary>
    ''' Left as Nothing until a caller sets it; no class in this file fills Brancos by itself.
    ''' </summary>
    Private _Brancos As String
    Private _Diferenca As Single

    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property SubTipo() As String
        Get
            Return _SubTipo
        End Get
        Set(ByVal value As String)
            _SubTipo = value
        End Set
    End Property

    Property Emissao() As String
        Get
            Return _Emissao
        End Get
        Set(ByVal value As String)
            _Emissao = value
        End Set
    End Property

    Property NSerieEquipamento() As String
        Get
            Return _NSerieEquipamento
        End Get
        Set(ByVal value As String)
            _NSerieEquipamento = value
        End Set
    End Property

    Property SituacaoTrib_Aliquota() As String
        Get
            Return _SituacaoTrib_Aliquota
        End Get
        Set(ByVal value As String)
            _SituacaoTrib_Aliquota = value
        End Set
    End Property

    Property ValorTotal_Dia_Aliquota() As String
        Get
            Return _ValorTotal_Dia_Aliquota
        End Get
        Set(ByVal value As String)
            _ValorTotal_Dia_Aliquota = value
        End Set
    End Property

    Property Brancos() As String
        Get
            Return _Brancos
        End Get
        Set(ByVal value As String)
            _Brancos = value
        End Set
    End Property

    Property Diferenca() As Single
        Get
            Return _Diferenca
        End Get
        Set(ByVal value As Single)
            _Diferenca = value
        End Set
    End Property

End Class

''' <summary>
''' SubTipo is preset to "D", not "RD", so matching instances by SubTipo needs the single letter.
''' Its fields overlap Registro60I but omit NumeroOrdemEquipamento, Modelo,
''' NumeroOrdemOperacao_NumeroCupom and NumeroItem.
''' </summary>
Public Class Registro60RD
    Private _Tipo As String = "60"
    Private _SubTipo As String = "D"
    Private _Emissao As String
    Private _NSerieEquipamento As String
    Private _Codigo_Produto_Servico As String
    ''' <summary>
    ''' Held as text, so a fractional quantity keeps whatever decimal separator the caller wrote,
    ''' and converting it back depends on the culture used to parse it.
    ''' </summary>
    Private _Quantidade As String
    Private _ValorLiquido As String
    ''' <summary>
    ''' Differs from BaseCalculoICMS in Registro60I only in letter case. Visual Basic treats the two
    ''' spellings alike, but reflection lookups are case-sensitive by default and see different
    ''' names.
    ''' </summary>
    Private _BaseCalculoIcms As String
    Private _SituacaoTributaria_Aliquota As String
    Private _ValorIcms As String
    Private _Brancos As String
    ''' <summary>
    ''' Defaults to 0 like the other Diferenca members and is unrelated to any String amount in this
    ''' class.
    ''' </summary>
    Private _Diferenca As Single

    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property SubTipo() As String
        Get
            Return _SubTipo
        End Get
        Set(ByVal value As String)
            _SubTipo = value
        End Set
    End Property

    Property Emissao() As String
        Get
            Return _Emissao
        End Get
        Set(ByVal value As String)
            _Emissao = value
        End Set
    End Property

    Property NSerieEquipamento() As String
        Get
            Return _NSerieEquipamento
        End Get
        Set(ByVal value As String)
            _NSerieEquipamento = value
        End Set
    End Property

    Property Codigo_Produto_Servico() As String
        Get
            Return _Codigo_Produto_Servico
        End Get
        Set(ByVal value As String)
            _Codigo_Produto_Servico = value
        End Set
    End Property

    Property Quantidade() As String
        Get
            Return _Quantidade
        End Get
        Set(ByVal value As String)
            _Quantidade = value
        End Set
    End Property

    Property ValorLiquido() As String
        Get
            Return _ValorLiquido
        End Get
        Set(ByVal value As String)
            _ValorLiquido = value
        End Set
    End Property

    Property BaseCalculoIcms() As String
        Get
            Return _BaseCalculoIcms
        End Get
        Set(ByVal value As String)
            _BaseCalculoIcms = value
        End Set
    End Property

    Property SituacaoTributaria_Aliquota() As String
        Get
            Return _SituacaoTributaria_Aliquota
        End Get
        Set(ByVal value As String)
            _SituacaoTributaria_Aliquota = value
        End Set
    End Property

    Property ValorIcms() As String
        Get
            Return _ValorIcms
        End Get
        Set(ByVal value As String)
            _ValorIcms = value
        End Set
    End Property

    Property Brancos() As String
        Get
            Return _Brancos
        End Get
        Set(ByVal value As String)
            _Brancos = value
        End Set
    End Property

    Property Diferenca() As Single
        Get
            Return _Diferenca
        End Get
        Set(ByVal value As Single)
            _Diferenca = value
        End Set
    End Property

End Class


''' <summary>
''' The largest 60-series field set, adding NumeroOrdemEquipamento, Modelo,
''' NumeroOrdemOperacao_NumeroCupom and NumeroItem to the product, quantity and tax fields it shares
''' with Registro60RD.
''' </summary>
Public Class Registro60I
    Private _Tipo As String = "60"
    Private _SubTipo As String = "I"
    Private _Emissao As String
    Private _NSerieEquipamento As String
    Private _NumeroOrdemEquipamento As String
    Private _Modelo As String
    ''' <summary>
    ''' One string holds the value for both names joined by the underscore; the class does not split
    ''' or combine it.
    ''' </summary>
    Private _NumeroOrdemOperacao_NumeroCupom As String
    ''' <summary>
    ''' Compared as text, "10" sorts before "9" unless the caller pads item numbers to a fixed
    ''' width, for example "009" and "010".
    ''' </summary>
    Private _NumeroItem As String
    Private _Codigo_Produto_Servico As String
    Private _Quantidade As String
    ''' <summary>
    ''' Spelled Valor_Liquido here but ValorLiquido in Registro60RD. No class declares a shared base
    ''' or interface, so code copying values between them must map each name explicitly.
    ''' </summary>
    Private _Valor_Liquido As String
    Private _BaseCalculoICMS As String
    Private _SituacaoTributaria_Aliquota As String
    Private _ValorIcms As String
    Private _Brancos As String
    Private _Diferenca As Single

    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property SubTipo() As String
        Get
            Return _SubTipo
        End Get
        Set(ByVal value As String)
            _SubTipo = value
        End Set
    End Property

    Property Emissao() As String
        Get
            Return _Emissao
        End Get
        Set(ByVal value As String)
            _Emissao = value
        End Set
    End Property

    Property NSerieEquipamento() As String
        Get
            Return _NSerieEquipamento
        End Get
        Set(ByVal value As String)
            _NSerieEquipamento = value
        End Set
    End Property

    Property NumeroOrdemEquipamento() As String
        Get
            Return _NumeroOrdemEquipamento
        End Get
        Set(ByVal value As String)
            _NumeroOrdemEquipamento = value
        End Set
    End Property

    Property Modelo() As String
        Get
            Return _Modelo
        End Get
        Set(ByVal value As String)
            _Modelo = value
        End Set
    End Property

    Property NumeroOrdemOperacao_NumeroCupom() As String
        Get
            Return _NumeroOrdemOperacao_NumeroCupom
        End Get
        Set(ByVal value As String)
            _NumeroOrdemOperacao_NumeroCupom = value
        End Set
    End Property

    Property NumeroItem() As String
        Get
            Return _NumeroItem
        End Get
        Set(ByVal value As String)
            _NumeroItem = value
        End Set
    End Property

    Property Codigo_Produto_Servico() As String
        Get
            Return _Codigo_Produto_Servico
        End Get
        Set(ByVal value As String)
            _Codigo_Produto_Servico = value
        End Set
    End Property

    Property Quantidade() As String
        Get
            Return _Quantidade
        End Get
        Set(ByVal value As String)
            _Quantidade = value
        End Set
    End Property

    Property Valor_Liquido() As String
        Get
            Return _Valor_Liquido
        End Get
        Set(ByVal value As String)
            _Valor_Liquido = value
        End Set
    End Property

    Property BaseCalculoICMS() As String
        Get
            Return _BaseCalculoICMS
        End Get
        Set(ByVal value As String)
            _BaseCalculoICMS = value
        End Set
    End Property

    Property SituacaoTributaria_Aliquota() As String
        Get
            Return _SituacaoTributaria_Aliquota
        End Get
        Set(ByVal value As String)
            _SituacaoTributaria_Aliquota = value
        End Set
    End Property

    Property ValorIcms() As String
        Get
            Return _ValorIcms
        End Get
        Set(ByVal value As String)
            _ValorIcms = value
        End Set
    End Property

    Property Brancos() As String
        Get
            Return _Brancos
        End Get
        Set(ByVal value As String)
            _Brancos = value
        End Set
    End Property

    Property Diferenca() As Single
        Get
            Return _Diferenca
        End Get
        Set(ByVal value As Single)
            _Diferenca = value
        End Set
    End Property

End Class


''' <summary>
''' SubTipo is preset to "R". Mes_Ano takes the place of Emissao, no equipment fields appear, the
''' totals carry a _Total_Mes suffix, and there is no ValorIcms field.
''' </summary>
Public Class Registro60RM
    Private _Tipo As String = "60"
    Private _SubTipo As String = "R"
    ''' <summary>
    ''' The setter stores the text unchanged, so the order and separators of month and year are
    ''' whatever the caller supplies.
    ''' </summary>
    Private _Mes_Ano As String
    Private _Codigo_Produto_Servico As String
    ''' <summary>
    ''' Quantidade_Total_Mes, Valor_Liquido_Total_Mes and BaseCalculoIcms_Total_Mes are set
    ''' separately; the class does not sum them from Registro60I or Registro60RD instances.
    ''' </summary>
    Private _Quantidade_Total_Mes As String
    Private _Valor_Liquido_Total_Mes As String
    Private _BaseCalculoIcms_Total_Mes As String
    Private _SituacaoTributaria_Aliquota As String
    Private _Brancos As String
    ''' <summary>
    ''' Present on each 60-series class and defaulting to 0; Registro70 and Registro74 have no such
    ''' member.
    ''' </summary>
    Private _Diferenca As Single

    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property SubTipo() As String
        Get
            Return _SubTipo
        End Get
        Set(ByVal value As String)
            _SubTipo = value
        End Set
    End Property

    Property Mes_Ano() As String
        Get
            Return _Mes_Ano
        End Get
        Set(ByVal value As String)
            _Mes_Ano = value
        End Set
    End Property

    Property Codigo_Produto_Servico() As String
        Get
            Return _Codigo_Produto_Servico
        End Get
        Set(ByVal value As String)
            _Codigo_Produto_Servico = value
        End Set
    End Property

    Property Quantidade_Total_Mes() As String
        Get
            Return _Quantidade_Total_Mes
        End Get
        Set(ByVal value As String)
            _Quantidade_Total_Mes = value
        End Set
    End Property

    Property Valor_Liquido_Total_Mes() As String
        Get
            Return _Valor_Liquido_Total_Mes
        End Get
        Set(ByVal value As String)
            _Valor_Liquido_Total_Mes = value
        End Set
    End Property

    Property BaseCalculoIcms_Total_Mes() As String
        Get
            Return _BaseCalculoIcms_Total_Mes
        End Get
        Set(ByVal value As String)
            _BaseCalculoIcms_Total_Mes = value
        End Set
    End Property

    Property SituacaoTributaria_Aliquota() As String
        Get
            Return _SituacaoTributaria_Aliquota
        End Get
        Set(ByVal value As String)
            _SituacaoTributaria_Aliquota = value
        End Set
    End Property

    Property Brancos() As String
        Get
            Return _Brancos
        End Get
        Set(ByVal value As String)
            _Brancos = value
        End Set
    End Property

    Property Diferenca() As Single
        Get
            Return _Diferenca
        End Get
        Set(ByVal value As Single)
            _Diferenca = value
        End Set
    End Property

End Class


''' <summary>
''' Presets only Tipo to "70" and has no SubTipo, Brancos or Diferenca members, so code that treats
''' every record class alike cannot count on those properties.
''' </summary>
Public Class Registro70
    Private _Tipo As String = "70"
    ''' <summary>
    ''' Held as a String, so leading zeros supplied by the caller survive; storing it as a number
    ''' would drop them, turning "01234" into 1234.
    ''' </summary>
    Private _CNPJ As String
    Private _InscricaoEstadual As String
    Private _DataEmissao As String
    Private _Estado As String
    Private _Modelo As String
    ''' <summary>
    ''' Lowercase serie sits beside capitalised Subserie; Visual Basic resolves Serie and serie to
    ''' this one member regardless of case.
    ''' </summary>
    Private _serie As String
    Private _Subserie As String
    Private _Numero As String
    Private _CFOP As String
    ''' <summary>
    ''' Stored independently of BaseCalculoIcms, ValorIsenta_NaoTributada and Outras; the class
    ''' never checks that those amounts add up to it.
    ''' </summary>
    Private _ValorTotal As String
    Private _BaseCalculoIcms As String
    Private _ValorIcms As String
    Private _ValorIsenta_NaoTributada As String
    Private _Outras As String
    ''' <summary>
    ''' Any string is accepted; no enumeration or check limits the values CIF_FOB_Outros can hold.
    ''' </summary>
    Private _CIF_FOB_Outros As String
    ''' <summary>
    ''' Like CIF_FOB_Outros, this code is free text to the class, so a caller that needs a fixed set
    ''' of values must enforce it before assigning.
    ''' </summary>
    Private _SituacaoNota As String

    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property CNPJ() As String
        Get
            Return _CNPJ
        End Get
        Set(ByVal value As String)
            _CNPJ = value
        End Set
    End Property

    Property InscricaoEstadual() As String
        Get
            Return _InscricaoEstadual
        End Get
        Set(ByVal value As String)
            _InscricaoEstadual = value
        End Set
    End Property

    Property DataEmissao() As String
        Get
            Return _DataEmissao
        End Get
        Set(ByVal value As String)
            _DataEmissao = value
        End Set
    End Property

    Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal value As String)
            _Estado = value
        End Set
    End Property

    Property Modelo() As String
        Get
            Return _Modelo
        End Get
        Set(ByVal value As String)
            _Modelo = value
        End Set
    End Property

    Property serie() As String
        Get
            Return _serie
        End Get
        Set(ByVal value As String)
            _serie = value
        End Set
    End Property

    Property Subserie() As String
        Get
            Return _Subserie
        End Get
        Set(ByVal value As String)
            _Subserie = value
        End Set
    End Property

    Property Numero() As String
        Get
            Return _Numero
        End Get
        Set(ByVal value As String)
            _Numero = value
        End Set
    End Property

    Property CFOP() As String
        Get
            Return _CFOP
        End Get
        Set(ByVal value As String)
            _CFOP = value
        End Set
    End Property

    Property ValorTotal() As String
        Get
            Return _ValorTotal
        End Get
        Set(ByVal value As String)
            _ValorTotal = value
        End Set
    End Property

    Property BaseCalculoIcms() As String
        Get
            Return _BaseCalculoIcms
        End Get
        Set(ByVal value As String)
            _BaseCalculoIcms = value
        End Set
    End Property

    Property ValorIcms() As String
        Get
            Return _ValorIcms
        End Get
        Set(ByVal value As String)
            _ValorIcms = value
        End Set
    End Property

    Property ValorIsenta_NaoTributada() As String
        Get
            Return _ValorIsenta_NaoTributada
        End Get
        Set(ByVal value As String)
            _ValorIsenta_NaoTributada = value
        End Set
    End Property

    Property Outras() As String
        Get
            Return _Outras
        End Get
        Set(ByVal value As String)
            _Outras = value
        End Set
    End Property

    Property CIF_FOB_Outros() As String
        Get
            Return _CIF_FOB_Outros
        End Get
        Set(ByVal value As String)
            _CIF_FOB_Outros = value
        End Set
    End Property

    Property SituacaoNota() As String
        Get
            Return _SituacaoNota
        End Get
        Set(ByVal value As String)
            _SituacaoNota = value
        End Set
    End Property

End Class

''' <summary>
''' Presets only Tipo to "74" and keeps a single product line: DataInventario, CodigoProduto,
''' Quantidade, ValorTotalProduto, CodigoPosse and the three Proprietario fields.
''' </summary>
Public Class Registro74
    ''' <summary>
    ''' Overwritable like every preset Tipo; assigning another value changes what the instance
    ''' reports as its kind.
    ''' </summary>
    Private _Tipo As String = "74"
    Private _DataInventario As String
    Private _CodigoProduto As String
    Private _Quantidade As String
    Private _ValorTotalProduto As String
    ''' <summary>
    ''' Free text like every other field here; the class attaches no meaning to particular
    ''' CodigoPosse values and does not make the Proprietario fields depend on it.
    ''' </summary>
    Private _CodigoPosse As String
    Private _CNPJProprietario As String
    ''' <summary>
    ''' The capital R inside the name does not matter to Visual Basic callers, who may spell it
    ''' InscricaoEstadualProprietario and reach the same member.
    ''' </summary>
    Private _InscricaoEstadualPRoprietario As String
    Private _EstadoProprietario As String

    Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Property DataInventario() As String
        Get
            Return _DataInventario
        End Get
        Set(ByVal value As String)
            _DataInventario = value
        End Set
    End Property
    Property CodigoProduto() As String
        Get
            Return _CodigoProduto
        End Get
        Set(ByVal value As String)
            _CodigoProduto = value
        End Set
    End Property

    Property Quantidade() As String
        Get
            Return _Quantidade
        End Get
        Set(ByVal value As String)
            _Quantidade = value
        End Set
    End Property

    ''' <summary>
    ''' ValorTotalProduto is not derived from Quantidade; both are caller-supplied strings, and the
    ''' class never multiplies, divides or cross-checks them.
    ''' </summary>
    Property ValorTotalProduto() As String
        Get
            Return _ValorTotalProduto
        End Get
        Set(ByVal value As String)
            _ValorTotalProduto = value
        End Set
    End Property

    Property CodigoPosse() As String
        Get
            Return _CodigoPosse
        End Get
        Set(ByVal value As String)
            _CodigoPosse = value
        End Set
    End Property

    Property CNPJProprietario() As String
        Get
            Return _CNPJProprietario
        End Get
        Set(ByVal value As String)
            _CNPJProprietario = value
        End Set
    End Property

    Property InscricaoEstadualPRoprietario() As String
        Get
            Return _InscricaoEstadualPRoprietario
        End Get
        Set(ByVal value As String)
            _InscricaoEstadualPRoprietario = value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from CNPJProprietario and InscricaoEstadualPRoprietario; the class does not
    ''' require the three Proprietario fields to be set together or all left as Nothing.
    ''' </summary>
    Property EstadoProprietario() As String
        Get
            Return _EstadoProprietario
        End Get
        Set(ByVal value As String)
            _EstadoProprietario = value
        End Set
    End Property
End Class
