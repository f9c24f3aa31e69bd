' Entries of the SiTef reference tables that Class_SITEF looks codes up in. BandeiraPadrao
' (BandeiraPadrao.vb) holds its own rows; the rows of the other SiTef tables are not in this
' source, so their lists start empty and a lookup returns Nothing, which Class_SITEF checks before
' using the name. SatNfceBandeira carries the card brand codes (tBand) of the NF-e/NFC-e layout.

''' <summary>Uma bandeira da tabela <see cref="BandeiraPadrao"/>.</summary>
Public Class BandeiraPadraoConst
    Public Property Nome As String = ""
    Public Property Tipo As String = ""
    Public Property Codigo As String = ""

    ''' <summary>O código como número: "00377" dá 377.</summary>
    Public ReadOnly Property CodigoInt As Integer
        Get
            Dim numero As Integer
            ' The result of TryParse is ignored: when Codigo is empty, not numeric or too large
            ' for an Integer (for example "ABC" or "99999999999"), numero keeps its initial 0, so
            ' such codes cannot be told apart from "0".
            Integer.TryParse(Codigo, numero)
            Return numero
        End Get
    End Property

    Public ReadOnly Property NomeTipoCodigo As String
        Get
            ' The text form keeps Codigo exactly as stored, leading zeros included, so Nome "X",
            ' Tipo "Y" and Codigo "00377" give "X - Y - 00377", while CodigoInt gives 377.
            Return Nome & " - " & Tipo & " - " & Codigo
        End Get
    End Property
End Class

Public Class ModalidadePagamentoGrupoConst
    Public Property Codigo As String = ""
    Public Property Nome As String = ""
End Class

Public Class ModalidadePagamentoGrupo
    ''' <summary>
    ''' A new list is built on every call, so a caller that adds to the returned list changes only
    ''' its own copy; later calls and the lookup below still see the original contents.
    ''' </summary>
    Public Shared Function RetornarLista() As List(Of ModalidadePagamentoGrupoConst)
        Return New List(Of ModalidadePagamentoGrupoConst)
    End Function

    Public Shared Function RetornarModalidadePagamentoGrupo(_codigo As String) As ModalidadePagamentoGrupoConst
        ' The match compares the whole string with =, with no trimming or numeric conversion, so
        ' "01", "1" and " 1" are three different codes.
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class

Public Class ModalidadePagamentoSubGrupoConst
    Public Property Codigo As String = ""
    Public Property Nome As String = ""
End Class

Public Class ModalidadePagamentoSubGrupo
    Public Shared Function RetornarLista() As List(Of ModalidadePagamentoSubGrupoConst)
        Return New List(Of ModalidadePagamentoSubGrupoConst)
    End Function

    Public Shared Function RetornarModalidadePagamentoSubGrupo(_codigo As String) As ModalidadePagamentoSubGrupoConst
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class

Public Class ComprovanteTipoConst
    Public Property Codigo As String = ""
    Public Property Nome As String = ""

    Public ReadOnly Property CodigoNome As String
        Get
            ' Codigo is a string and is printed as stored, for example Codigo "1" and Nome "X"
            ' give "1 - X".
            Return Codigo & " - " & Nome
        End Get
    End Property
End Class

Public Class ComprovanteTipo
    Public Shared Function RetornarLista() As List(Of ComprovanteTipoConst)
        Return New List(Of ComprovanteTipoConst)
    End Function

    Public Shared Function RetornarComprovanteTipo(_codigo As String) As ComprovanteTipoConst
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class

Public Class CarteiraDigitalTipoPagamentoConst
    Public Property Codigo As Integer
    Public Property Nome As String = ""

    Public ReadOnly Property CodigoNome As String
        Get
            ' An Integer code is printed with no padding, so 7 gives "7 - " plus the name, unlike
            ' the two-digit form used by SatNfceBandeiraConst.
            Return Codigo.ToString & " - " & Nome
        End Get
    End Property
End Class

Public Class CarteiraDigitalTipoPagamento
    Public Shared Function RetornarLista() As List(Of CarteiraDigitalTipoPagamentoConst)
        Return New List(Of CarteiraDigitalTipoPagamentoConst)
    End Function

    Public Shared Function RetornarTipoPagamento(_codigo As Integer) As CarteiraDigitalTipoPagamentoConst
        ' Codes are matched as integers, so the leading-zero question of the string tables does
        ' not arise here.
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class

Public Class CarteiraDigitalTipoVoucherConst
    Public Property Codigo As Integer
    Public Property Nome As String = ""

    Public ReadOnly Property CodigoNome As String
        Get
            Return Codigo.ToString & " - " & Nome
        End Get
    End Property
End Class

Public Class CarteiraDigitalTipoVoucher
    Public Shared Function RetornarLista() As List(Of CarteiraDigitalTipoVoucherConst)
        Return New List(Of CarteiraDigitalTipoVoucherConst)
    End Function

    Public Shared Function RetornarTipoVoucher(_codigo As Integer) As CarteiraDigitalTipoVoucherConst
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class

Public Class SatNfceBandeiraConst
    Public Property Codigo As Integer
    Public Property Nome As String = ""

    Public ReadOnly Property CodigoNome As String
        Get
            ' The "00" format pads to at least two digits: 1 gives "01 - Visa" and 99 gives "99 -
            ' Outros"; a code of 100 or more prints all its digits.
            Return Codigo.ToString("00") & " - " & Nome
        End Get
    End Property
End Class

''' <summary>As bandeiras de cartão (tBand) do leiaute da NF-e/NFC-e.</summary>
Public Class SatNfceBandeira
    Public Shared Function RetornarLista() As List(Of SatNfceBandeiraConst)
        ' This is the only table here with rows: ten brands with codes 1 to 9 plus 99, and the
        ' list is rebuilt on every call.
        Return New List(Of SatNfceBandeiraConst) From {
            New SatNfceBandeiraConst With {.Codigo = 1, .Nome = "Visa"},
            New SatNfceBandeiraConst With {.Codigo = 2, .Nome = "Mastercard"},
            New SatNfceBandeiraConst With {.Codigo = 3, .Nome = "American Express"},
            New SatNfceBandeiraConst With {.Codigo = 4, .Nome = "Sorocred"},
            New SatNfceBandeiraConst With {.Codigo = 5, .Nome = "Diners Club"},
            New SatNfceBandeiraConst With {.Codigo = 6, .Nome = "Elo"},
            New SatNfceBandeiraConst With {.Codigo = 7, .Nome = "Hipercard"},
            New SatNfceBandeiraConst With {.Codigo = 8, .Nome = "Aura"},
            New SatNfceBandeiraConst With {.Codigo = 9, .Nome = "Cabal"},
            New SatNfceBandeiraConst With {.Codigo = 99, .Nome = "Outros"}
        }
    End Function

    Public Shared Function RetornarSatNfceBandeira(_codigo As Integer) As SatNfceBandeiraConst
        ' Only the ten listed codes resolve; 0, any code from 10 to 98 and any code above 99 give
        ' Nothing.
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class

Public Class SatNfceCredenciadoraConst
    Public Property Codigo As Integer
    Public Property Nome As String = ""
    Public Property Cnpj As String = ""

    Public ReadOnly Property CodigoNomeCnpj As String
        Get
            ' The "000" format pads to three digits, so code 5 with name N and CNPJ C gives "005 -
            ' N - C"; the CNPJ is printed as stored.
            Return Codigo.ToString("000") & " - " & Nome & " - " & Cnpj
        End Get
    End Property
End Class

Public Class SatNfceCredenciadora
    Public Shared Function RetornarLista() As List(Of SatNfceCredenciadoraConst)
        Return New List(Of SatNfceCredenciadoraConst)
    End Function

    Public Shared Function RetornarSatNfceCredenciadora(_codigo As Integer) As SatNfceCredenciadoraConst
        Return RetornarLista.Find(Function(p) p.Codigo = _codigo)
    End Function
End Class
