''' <summary>
''' Holds the data for one invoice line item: product, quantity and prices, per-item discount and
''' charges, and the bases, rates and amounts for ICMS, ICMS-ST, IPI, PIS, COFINS, interstate ICMS
''' sharing, fuel details and the IBS, CBS and IS fields. Apart from TotalItem, each property is a
''' plain get and set over its own backing field, with no validation and no recalculation, so
''' callers must keep bases, rates and amounts consistent themselves. TotalItem is worked out on
''' every read from the current amounts. ModoCalculoDe converts a loosely typed value, including
''' DBNull from a data source, into a ModoCalculoItem. Clonar yields a field-by-field copy that can
''' be changed without altering the source item.
''' </summary>
Public Class NotaFiscalDados
    ''' <summary>
    ''' Until set, text fields are Nothing, numeric fields are zero and flags are False. Erro,
    ''' ModoCalculo and CreditoIcmsAproveitado ("0") are the only fields given explicit starting values.
    ''' </summary>
    Private _Item As Int16
    Private _CodProduto As Long
    Private _NomeProduto As String
    Private _Unidade As String
    Private _Com As Decimal
    Private _Quantidade As Decimal
    Private _ValorUnitario As Decimal
    ''' <summary>
    ''' Base amount for TotalItem, which subtracts Desconto from it. Nothing in this class derives
    ''' it from Quantidade and ValorUnitario, so changing either of those leaves ValorTotal and
    ''' TotalItem as they were until a caller sets this field again.
    ''' </summary>
    Private _ValorTotal As Decimal
    Private _CFOP As String
    Private _ClassificacaoFiscal As String
    Private _CST As String
    Private _Icms As Decimal
    Private _ReducaoBase As Decimal
    Private _PercentualValorAgregado As Decimal
    Private _Codigo As Long
    Private _Codigo_Nota_Fiscal As Long
    Private _Pis As Decimal
    Private _confins As Decimal
    Private _ItemBaixo As Boolean
    Private _CstIPI As String
    Private _BaseCalculoIPI As Decimal
    Private _ValorIPi As Decimal
    ''' <summary>
    ''' Stored as String, unlike the Decimal rates such as _AliquotaICMSST, so any arithmetic on it
    ''' needs the caller to convert it first. A text that isn't a number will fail at that
    ''' conversion rather than here.
    ''' </summary>
    Private _AliquotaIPI As String
    Private _BaseCalculoIcmsSTRetido As Decimal
    Private _IcmsSTRetido As Decimal
    Private _ModalidadeBaseCalculo As String
    Private _BaseCalculoICMSST As Decimal
    Private _ValorIcmsST As Decimal
    Private _AliquotaICMSST As Decimal
    ''' <summary>
    ''' A String rather than a number or flag, so its default is the text "0". A check for Nothing
    ''' or for an empty string on a new item does not match it.
    ''' </summary>
    Private _CreditoIcmsAproveitado As String = "0"
    Private _ModalidadeBaseICMSSubst As String
    Private _CodigoUsuario As String
    Private _ImpostoGeral As Decimal
    Private _OrdemCompra As String
    Private _NumeroOrdemCompra As String
    Private _Desconto As Decimal
    Private _Frete As Decimal
    Private _Outras As Decimal
    Private _Seguro As Decimal
    Private _CstPis As String
    Private _CstCofins As String
    Private _BaseIcms As Decimal
    Private _ValorIcms As Decimal
    Private _BasePis As Decimal
    Private _BaseCofins As Decimal
    Private _ValorPis As Decimal
    Private _ValorCofins As Decimal
    Private _pFCPUFDest As Decimal
    ''' <summary>
    ''' Held as String while the ICMS percentages beside it, such as _pFCPUFDest and
    ''' _PerPartilhaInterestadual, are Decimal, so any calculation with it needs a conversion by the
    ''' caller.
    ''' </summary>
    Private _pICMSInter As String
    Private _PerPartilhaInterestadual As Decimal
    Private _BaseFCP As Decimal
    Private _VIcmsFCPDestino As Decimal
    Private _VIcmsDestino As Decimal
    Private _VIcmsRemetente As Decimal
    Private _CodigoImposto As Int64
    Private _CEST As String
    Private _AliquotaInternaDestino As Decimal
    Private _AliquotaInternaOrigem As Decimal
    Private _IPI_Devolucao As Decimal
    Private _vBCSTRet As Decimal
    Private _pST As Decimal
    Private _vICMSSubstituto As Decimal
    Private _vICMSSTRet As Decimal
    Private _ValorIcmsDesoneracao As Decimal
    Private _MotivoDesoneracao As String
    'Combustível
    Private _CodANP As String
    Private _DescricaoANP As String
    Private _UFANP As String
    Private _ValorAproveitamento As Decimal
    'Impostos Reforma Tributária 2026
    Private _BaseIbsCbs As Decimal
    ''' <summary>
    ''' No member here reads this flag. Setting it to False leaves I_S and ValorIS as they are, and
    ''' ValorIS stays out of TotalItem either way.
    ''' </summary>
    Private _TemIS As Boolean
    Private _CSTIbsCbs As String
    Private _cCLASStRIB As String
    Private _CBS As Decimal
    Private _IBS As Decimal
    Private _IBSMun As Decimal
    Private _I_S As Decimal
    Private _ValorCBS As Decimal
    Private _ValorIBS As Decimal
    Private _ValorIS As Decimal


    Public Property ModalidadeBaseICMSSubst() As String
        Get
            Return _ModalidadeBaseICMSSubst
        End Get
        Set(ByVal Value As String)
            _ModalidadeBaseICMSSubst = Value
        End Set
    End Property

    Public Property CodigoUsuario() As String
        Get
            Return _CodigoUsuario
        End Get
        Set(ByVal Value As String)
            _CodigoUsuario = Value
        End Set
    End Property

    Public Property ImpostoGeral() As Decimal
        Get
            Return _ImpostoGeral
        End Get
        Set(ByVal Value As Decimal)
            _ImpostoGeral = Value
        End Set
    End Property

    Public Property OrdemCompra() As String
        Get
            Return _OrdemCompra
        End Get
        Set(ByVal Value As String)
            _OrdemCompra = Value
        End Set
    End Property

    Public Property NumeroOrdemCompra() As String
        Get
            Return _NumeroOrdemCompra
        End Get
        Set(ByVal Value As String)
            _NumeroOrdemCompra = Value
        End Set
    End Property

    ''' <summary>
    ''' Subtracted from ValorTotal in TotalItem. Its sign is not checked, and neither is whether it
    ''' exceeds ValorTotal, so a negative value raises the total and an oversized one can make
    ''' TotalItem negative.
    ''' </summary>
    Public Property Desconto() As Decimal
        Get
            Return _Desconto
        End Get
        Set(ByVal Value As Decimal)
            _Desconto = Value
        End Set
    End Property

    ''' <summary>
    ''' Added to TotalItem together with Seguro and Outras, with no sign check, so a negative
    ''' freight lowers the total.
    ''' </summary>
    Public Property Frete() As Decimal
        Get
            Return _Frete
        End Get
        Set(ByVal Value As Decimal)
            _Frete = Value
        End Set
    End Property

    Public Property Outras() As Decimal
        Get
            Return _Outras
        End Get
        Set(ByVal Value As Decimal)
            _Outras = Value
        End Set
    End Property

    Public Property Seguro() As Decimal
        Get
            Return _Seguro
        End Get
        Set(ByVal Value As Decimal)
            _Seguro = Value
        End Set
    End Property

    Public Property CstPis() As String
        Get
            Return _CstPis
        End Get
        Set(ByVal Value As String)
            _CstPis = Value
        End Set
    End Property

    Public Property CstCofins() As String
        Get
            Return _CstCofins
        End Get
        Set(ByVal Value As String)
            _CstCofins = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from Icms and ValorIcms, so setting the base or the rate does not recompute
    ''' ValorIcms. The same holds for BasePis with ValorPis and for BaseCofins with ValorCofins.
    ''' </summary>
    Public Property BaseIcms() As Decimal
        Get
            Return _BaseIcms
        End Get
        Set(ByVal Value As Decimal)
            _BaseIcms = Value
        End Set
    End Property

    ''' <summary>
    ''' Not part of TotalItem. The item total adds IPI, ICMS-ST and the two destination amounts, but
    ''' not this amount, ValorPis or ValorCofins, so changing any of these three leaves the total
    ''' unchanged.
    ''' </summary>
    Public Property ValorIcms() As Decimal
        Get
            Return _ValorIcms
        End Get
        Set(ByVal Value As Decimal)
            _ValorIcms = Value
        End Set
    End Property

    Public Property BasePis() As Decimal
        Get
            Return _BasePis
        End Get
        Set(ByVal Value As Decimal)
            _BasePis = Value
        End Set
    End Property

    Public Property BaseCofins() As Decimal
        Get
            Return _BaseCofins
        End Get
        Set(ByVal Value As Decimal)
            _BaseCofins = Value
        End Set
    End Property

    Public Property ValorPis() As Decimal
        Get
            Return _ValorPis
        End Get
        Set(ByVal Value As Decimal)
            _ValorPis = Value
        End Set
    End Property

    Public Property ValorCofins() As Decimal
        Get
            Return _ValorCofins
        End Get
        Set(ByVal Value As Decimal)
            _ValorCofins = Value
        End Set
    End Property

    Public Property pFCPUFDest() As Decimal
        Get
            Return _pFCPUFDest
        End Get
        Set(ByVal Value As Decimal)
            _pFCPUFDest = Value
        End Set
    End Property

    Public Property pICMSInter() As String
        Get
            Return _pICMSInter
        End Get
        Set(ByVal Value As String)
            _pICMSInter = Value
        End Set
    End Property

    Public Property PerPartilhaInterestadual() As Decimal
        Get
            Return _PerPartilhaInterestadual
        End Get
        Set(ByVal Value As Decimal)
            _PerPartilhaInterestadual = Value
        End Set
    End Property

    Public Property BaseFCP() As Decimal
        Get
            Return _BaseFCP
        End Get
        Set(ByVal Value As Decimal)
            _BaseFCP = Value
        End Set
    End Property

    ''' <summary>
    ''' Added to TotalItem together with VIcmsDestino, so both destination amounts count toward the
    ''' item total.
    ''' </summary>
    Public Property VIcmsFCPDestino() As Decimal
        Get
            Return _VIcmsFCPDestino
        End Get
        Set(ByVal Value As Decimal)
            _VIcmsFCPDestino = Value
        End Set
    End Property

    Public Property VIcmsDestino() As Decimal
        Get
            Return _VIcmsDestino
        End Get
        Set(ByVal Value As Decimal)
            _VIcmsDestino = Value
        End Set
    End Property

    ''' <summary>
    ''' Left out of TotalItem, unlike VIcmsDestino and VIcmsFCPDestino, so changing it never changes
    ''' the item total.
    ''' </summary>
    Public Property VIcmsRemetente() As Decimal
        Get
            Return _VIcmsRemetente
        End Get
        Set(ByVal Value As Decimal)
            _VIcmsRemetente = Value
        End Set
    End Property

    Public Property CodigoImposto() As Int64
        Get
            Return _CodigoImposto
        End Get
        Set(ByVal Value As Int64)
            _CodigoImposto = Value
        End Set
    End Property

    Public Property CEST() As String
        Get
            Return _CEST
        End Get
        Set(ByVal Value As String)
            _CEST = Value
        End Set
    End Property
    Public Property AliquotaInternaDestino() As Decimal
        Get
            Return _AliquotaInternaDestino
        End Get
        Set(ByVal Value As Decimal)
            _AliquotaInternaDestino = Value
        End Set
    End Property
    Public Property AliquotaInternaOrigem() As Decimal
        Get
            Return _AliquotaInternaOrigem
        End Get
        Set(ByVal Value As Decimal)
            _AliquotaInternaOrigem = Value
        End Set
    End Property
    Public Property IPI_Devolucao() As Decimal
        Get
            Return _IPI_Devolucao
        End Get
        Set(ByVal Value As Decimal)
            _IPI_Devolucao = Value
        End Set
    End Property

    Public Property vBCSTRet() As Decimal
        Get
            Return _vBCSTRet
        End Get
        Set(ByVal Value As Decimal)
            _vBCSTRet = Value
        End Set
    End Property
    Public Property pST() As Decimal
        Get
            Return _pST
        End Get
        Set(ByVal Value As Decimal)
            _pST = Value
        End Set
    End Property

    Public Property vICMSSubstituto() As Decimal
        Get
            Return _vICMSSubstituto
        End Get
        Set(ByVal Value As Decimal)
            _vICMSSubstituto = Value
        End Set
    End Property

    Public Property vICMSSTRet() As Decimal
        Get
            Return _vICMSSTRet
        End Get
        Set(ByVal Value As Decimal)
            _vICMSSTRet = Value
        End Set
    End Property

    Public Property ValorIcmsDesoneracao() As Decimal
        Get
            Return _ValorIcmsDesoneracao
        End Get
        Set(ByVal Value As Decimal)
            _ValorIcmsDesoneracao = Value
        End Set
    End Property

    Public Property MotivoDesoneracao() As String
        Get
            Return _MotivoDesoneracao
        End Get
        Set(ByVal Value As String)
            _MotivoDesoneracao = Value
        End Set
    End Property

    'Combustível
    Public Property CodANP() As String
        Get
            Return _CodANP
        End Get
        Set(ByVal Value As String)
            _CodANP = Value
        End Set
    End Property

    Public Property DescricaoANP() As String
        Get
            Return _DescricaoANP
        End Get
        Set(ByVal Value As String)
            _DescricaoANP = Value
        End Set
    End Property

    Public Property UFANP() As String
        Get
            Return _UFANP
        End Get
        Set(ByVal Value As String)
            _UFANP = Value
        End Set
    End Property

    Public Property ValorAproveitamento() As Decimal
        Get
            Return _ValorAproveitamento
        End Get
        Set(ByVal Value As Decimal)
            _ValorAproveitamento = Value
        End Set
    End Property

    'Impostos Reforma Tributária 2026
    Public Property BaseIbsCbs() As Decimal
        Get
            Return _BaseIbsCbs
        End Get
        Set(ByVal Value As Decimal)
            _BaseIbsCbs = Value
        End Set
    End Property
    Public Property ModalidadeBaseCalculo() As String
        Get
            Return _ModalidadeBaseCalculo
        End Get
        Set(ByVal Value As String)
            _ModalidadeBaseCalculo = Value
        End Set
    End Property
    Public Property ValorIcmsST() As Decimal
        Get
            Return _ValorIcmsST
        End Get
        Set(ByVal Value As Decimal)
            _ValorIcmsST = Value
        End Set
    End Property
    Public Property AliquotaICMSST() As Decimal
        Get
            Return _AliquotaICMSST
        End Get
        Set(ByVal Value As Decimal)
            _AliquotaICMSST = Value
        End Set
    End Property

    Public Property CreditoIcmsAproveitado() As String
        Get
            Return _CreditoIcmsAproveitado
        End Get
        Set(ByVal Value As String)
            _CreditoIcmsAproveitado = Value
        End Set
    End Property

    Public Property BaseCalculoIcmsSTRetido() As Decimal
        Get
            Return _BaseCalculoIcmsSTRetido
        End Get
        Set(ByVal Value As Decimal)
            _BaseCalculoIcmsSTRetido = Value
        End Set
    End Property

    ''' <summary>
    ''' Left out of TotalItem, as are BaseCalculoIcmsSTRetido, vICMSSTRet and vICMSSubstituto. Among
    ''' the ST amounts, only ValorIcmsST is added there.
    ''' </summary>
    Public Property IcmsSTRetido() As Decimal
        Get
            Return _IcmsSTRetido
        End Get
        Set(ByVal Value As Decimal)
            _IcmsSTRetido = Value
        End Set
    End Property
    Public Property BaseCalculoICMSST() As Decimal
        Get
            Return _BaseCalculoICMSST
        End Get
        Set(ByVal Value As Decimal)
            _BaseCalculoICMSST = Value
        End Set
    End Property
    Public Property AliquotaIPI() As String
        Get
            Return _AliquotaIPI
        End Get
        Set(ByVal Value As String)
            _AliquotaIPI = Value
        End Set
    End Property
    Public Property CstIPI() As String
        Get
            Return _CstIPI
        End Get
        Set(ByVal Value As String)
            _CstIPI = Value
        End Set
    End Property
    Public Property BaseCalculoIPI() As Decimal
        Get
            Return _BaseCalculoIPI
        End Get
        Set(ByVal Value As Decimal)
            _BaseCalculoIPI = Value
        End Set
    End Property
    ''' <summary>
    ''' Added to TotalItem. IPI_Devolucao is not, so an amount placed only in IPI_Devolucao does not
    ''' reach the item total.
    ''' </summary>
    Public Property ValorIPi() As Decimal
        Get
            Return _ValorIPi
        End Get
        Set(ByVal Value As Decimal)
            _ValorIPi = Value
        End Set
    End Property
    Public Property ItemBaixo() As Boolean
        Get
            Return _ItemBaixo
        End Get
        Set(ByVal Value As Boolean)
            _ItemBaixo = Value
        End Set
    End Property
    Public Property Pis() As Decimal
        Get
            Return _Pis
        End Get
        Set(ByVal Value As Decimal)
            _Pis = Value
        End Set
    End Property
    Public Property confins() As Decimal
        Get
            Return _confins
        End Get
        Set(ByVal Value As Decimal)
            _confins = Value
        End Set
    End Property
    Public Property Codigo() As Long
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Long)
            _Codigo = Value
        End Set
    End Property
    Public Property Codigo_Nota_Fiscal() As Long
        Get
            Return _Codigo_Nota_Fiscal
        End Get
        Set(ByVal Value As Long)
            _Codigo_Nota_Fiscal = Value
        End Set
    End Property
    Public Property CodProduto() As Long
        Get
            Return _CodProduto
        End Get
        Set(ByVal Value As Long)
            _CodProduto = Value
        End Set
    End Property
    ''' <summary>
    ''' Int16 limits the line number to 32767. Converting a larger Integer into it raises an
    ''' OverflowException under the default overflow checking.
    ''' </summary>
    Public Property Item() As Int16
        Get
            Return _Item
        End Get
        Set(ByVal Value As Int16)
            _Item = Value
        End Set
    End Property
    Public Property NomeProduto() As String
        Get
            Return _NomeProduto
        End Get
        Set(ByVal Value As String)
            _NomeProduto = Value
        End Set
    End Property
    Public Property Unidade() As String
        Get
            Return _Unidade
        End Get
        Set(ByVal Value As String)
            _Unidade = Value
        End Set
    End Property
    Public Property Com() As Decimal
        Get
            Return _Com
        End Get
        Set(ByVal Value As Decimal)
            _Com = Value
        End Set
    End Property
    Public Property Quantidade() As Decimal
        Get
            Return _Quantidade
        End Get
        Set(ByVal Value As Decimal)
            _Quantidade = Value
        End Set
    End Property
    Public Property ValorUnitario() As Decimal
        Get
            Return _ValorUnitario
        End Get
        Set(ByVal Value As Decimal)
            _ValorUnitario = Value
        End Set
    End Property
    Public Property ValorTotal() As Decimal
        Get
            Return _ValorTotal
        End Get
        Set(ByVal Value As Decimal)
            _ValorTotal = Value
        End Set
    End Property
    Public Property CFOP() As String
        Get
            Return _CFOP
        End Get
        Set(ByVal Value As String)
            _CFOP = Value
        End Set
    End Property
    Public Property ClassificacaoFiscal() As String
        Get
            Return _ClassificacaoFiscal
        End Get
        Set(ByVal Value As String)
            _ClassificacaoFiscal = Value
        End Set
    End Property
    Public Property CST() As String
        Get
            Return _CST
        End Get
        Set(ByVal Value As String)
            _CST = Value
        End Set
    End Property
    Public Property Icms() As Decimal
        Get
            Return _Icms
        End Get
        Set(ByVal Value As Decimal)
            _Icms = Value
        End Set
    End Property
    Public Property ReducaoBase() As Decimal
        Get
            Return _ReducaoBase
        End Get
        Set(ByVal Value As Decimal)
            _ReducaoBase = Value
        End Set
    End Property
    Public Property PercentualValorAgregado() As Decimal
        Get
            Return _PercentualValorAgregado
        End Get
        Set(ByVal Value As Decimal)
            _PercentualValorAgregado = Value
        End Set
    End Property

    Public Property TemIS() As Boolean
        Get
            Return _TemIS
        End Get
        Set(ByVal Value As Boolean)
            _TemIS = Value
        End Set
    End Property

    Public Property CSTIbsCbs() As String
        Get
            Return _CSTIbsCbs
        End Get
        Set(ByVal Value As String)
            _CSTIbsCbs = Value
        End Set
    End Property

    Public Property cCLASStRIB() As String
        Get
            Return _cCLASStRIB
        End Get
        Set(ByVal Value As String)
            _cCLASStRIB = Value
        End Set
    End Property

    Public Property CBS() As Decimal
        Get
            Return _CBS
        End Get
        Set(ByVal Value As Decimal)
            _CBS = Value
        End Set
    End Property

    Public Property IBS() As Decimal
        Get
            Return _IBS
        End Get
        Set(ByVal Value As Decimal)
            _IBS = Value
        End Set
    End Property

    Public Property IBSMun() As Decimal
        Get
            Return _IBSMun
        End Get
        Set(ByVal Value As Decimal)
            _IBSMun = Value
        End Set
    End Property

    Public Property I_S() As Decimal
        Get
            Return _I_S
        End Get
        Set(ByVal Value As Decimal)
            _I_S = Value
        End Set
    End Property

    ''' <summary>
    ''' Like ValorIBS and ValorIS, this amount is held here but not added to TotalItem, so the total
    ''' a caller reads excludes these amounts.
    ''' </summary>
    Public Property ValorCBS() As Decimal
        Get
            Return _ValorCBS
        End Get
        Set(ByVal Value As Decimal)
            _ValorCBS = Value
        End Set
    End Property

    Public Property ValorIBS() As Decimal
        Get
            Return _ValorIBS
        End Get
        Set(ByVal Value As Decimal)
            _ValorIBS = Value
        End Set
    End Property

    Public Property ValorIS() As Decimal
        Get
            Return _ValorIS
        End Get
        Set(ByVal Value As Decimal)
            _ValorIS = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string, so reading Erro before anything is assigned never gives Nothing.
    ''' The setter still accepts Nothing, and a caller that clears it that way brings back the null
    ''' case.
    ''' </summary>
    Private _Erro As String = ""
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal Value As String)
            _Erro = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at Padrao, the same value ModoCalculoDe falls back to for unusable input. An item
    ''' built without a mode and one read from an empty or invalid source therefore behave alike.
    ''' </summary>
    Private _ModoCalculo As ModoCalculoItem = ModoCalculoItem.Padrao

    Public Property ModoCalculo As ModoCalculoItem
        Get
            Return _ModoCalculo
        End Get
        Set(value As ModoCalculoItem)
            _ModoCalculo = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a loosely typed value, such as a field from a data row, onto ModoCalculoItem. Input
    ''' that is missing, non-numeric or not a defined member comes back as Padrao. A numeric value
    ''' outside the Integer range does not, because CInt throws an OverflowException for it.
    ''' </summary>
    Public Shared Function ModoCalculoDe(valor As Object) As ModoCalculoItem
        ' Nothing and DBNull are tested before ToString is called on valor, so neither can throw
        ' there. A string such as "abc" fails IsNumeric and also gives Padrao.
        If valor Is Nothing OrElse IsDBNull(valor) OrElse Not IsNumeric(valor.ToString()) Then
            Return ModoCalculoItem.Padrao
        End If

        ' CInt rounds fractional values to the nearest integer, taking the even one on a tie, so a
        ' Double 1.4 becomes 1 and 2.5 becomes 2. The enum check below sees that rounded number.
        Dim numero As Integer = CInt(valor)
        ' Enum.IsDefined accepts only values that match a declared member. A number with no
        ' matching member of ModoCalculoItem, such as one beyond the largest declared value, drops
        ' through to Padrao instead of becoming an undefined enum value.
        If [Enum].IsDefined(GetType(ModoCalculoItem), numero) Then
            Return CType(numero, ModoCalculoItem)
        End If

        Return ModoCalculoItem.Padrao
    End Function

    ''' <summary>
    ''' Recomputed on every read and never stored, so it always reflects the current amounts.
    ''' Example: ValorTotal 100, Desconto 10, Frete 5, ValorIPi 4.50, ValorIcmsST 3.333 and the rest
    ''' zero give 90 + 5 + 4.50 + 3.333 = 102.833, which is returned as 102.83.
    ''' </summary>
    Public ReadOnly Property TotalItem() As Decimal
        Get
            ' Math.Round on Decimal with two places rounds half to even, so a raw total of 10.125
            ' gives 10.12 and 10.135 gives 10.14. Only the final sum is rounded, so amounts with
            ' more decimals stay exact until then.
            Return Math.Round((Me.ValorTotal - Me.Desconto) + Me.Frete + Me.Seguro + Me.Outras +
                       Me.ValorIPi + Me.ValorIcmsST + Me.VIcmsDestino + Me.VIcmsFCPDestino, 2)
        End Get
    End Property

    ''' <summary>
    ''' Gives an independent copy of the item, for example to derive a changed line without touching
    ''' the one it came from.
    ''' </summary>
    Public Function Clonar() As NotaFiscalDados
        ' MemberwiseClone copies each field as it is. Every field here is a value type, an enum or
        ' an immutable String, so setting a property on the copy never shows through on the
        ' original. A reference-type field added later would be shared between both copies.
        Return CType(Me.MemberwiseClone(), NotaFiscalDados)
    End Function


End Class
