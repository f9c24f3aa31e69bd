''' <summary>
''' Data holder for one classification row: an Integer Identificacao and twenty-one String
''' properties. These cover CST and cClassTrib codes with names and descriptions, reduction
''' percentages, several ind flags, and validity and update dates. Every value except Identificacao
''' is text, so the class does no numeric or date conversion.
''' </summary>
Public Class cClass
    Public Property Identificacao As Integer
    Public Property CSTIBSCBS As String
    Public Property DescricaoCSTIBSCBS As String
    Public Property cClassTrib As String
    Public Property NomecClassTrib As String
    Public Property DescricaocClassTrib As String
    Public Property LcRedacao As String
    Public Property LC21425 As String
    Public Property TipodeAliquota As String
    Public Property pRedIBS As String
    Public Property pRedCBS As String
    Public Property ind_RedutorBC As String
    Public Property ind_gTribRegular As String
    Public Property ind_CredPres As String
    Public Property indMono As String
    Public Property indMonoReten As String
    Public Property indMonoRet As String
    Public Property indMonoDif As String
    Public Property Creditopara As String
    Public Property dIniVig As String
    Public Property dFimVig As String
    Public Property DataAtualizacao As String


End Class
