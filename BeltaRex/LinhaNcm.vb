''' <summary>DTO da linha NCM vigente atual.</summary>
Public Class LinhaNcm
    ''' <summary>
    ''' Text properties start as an empty string, so a field that is never filled reads as empty
    ''' rather than Nothing.
    ''' </summary>
    Public Property NCM As String = ""
    Public Property Ex As String = ""
    Public Property Tipo As Integer
    Public Property Descricao As String = ""
    Public Property NacionalFederal As Decimal
    Public Property ImportadosFederal As Decimal
    Public Property Estadual As Decimal
    Public Property Municipal As Decimal
    ''' <summary>
    ''' Validity dates are nullable, so a missing start or end stays Nothing instead of a default
    ''' date.
    ''' </summary>
    Public Property VigenciaInicio As Date?
    Public Property VigenciaFim As Date?
    Public Property Chave As String = ""
    Public Property Versao As String = ""
    Public Property Fonte As String = ""
    Public Property AliqNac As Decimal
    Public Property CEST As String = ""

End Class
