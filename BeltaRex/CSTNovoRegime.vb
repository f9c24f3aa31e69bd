''' <summary>
''' Holds one record pairing an integer identifier with a code string and its description. It has
''' five nullable Double indicators, so a missing value stays distinct from zero, and nine string
''' indicators, one per document kind named in each property.
''' </summary>
Public Class CSTNovoRegime
    Public Property Identificacao As Integer
    Public Property CSTIBSCBS As String
    Public Property DescricaoCSTIBSCBS As String
    Public Property Ind_gIBSCBS As Double?
    Public Property Ind_gIBSCBSMono As Double?
    Public Property Ind_gRed As Double?
    Public Property Ind_gDif As Double?
    Public Property Ind_gTransfCred As Double?

    Public Property IndNFe As String
    Public Property IndNFCe As String
    Public Property IndCTe As String
    Public Property IndCteOS As String
    Public Property IndBPe As String
    Public Property IndBPeTM As String
    Public Property IndNF3e As String
    Public Property IndNFCom As String
    Public Property IndNFSe As String

End Class
