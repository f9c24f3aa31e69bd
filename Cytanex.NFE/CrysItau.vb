''' <summary>
''' Typed report of the Itau slip (Boleto_Net.Itau), loaded from an embedded resource like CrystalReport1.
''' Its data source is a List(Of DllBoleto.PBoleto).
''' </summary>
Public Class CrysItau
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrysItau.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "Cytanex.NFE." + ResourceName
        End Get
        Set
            ' Do nothing
        End Set
    End Property

End Class
