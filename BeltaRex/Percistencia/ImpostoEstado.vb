' Holds the tax rates tied to one state: the ICMS rate, the interstate rate and the FCP rate. Each
' rate is a Decimal behind a pass-through property, alongside an integer ID and the state text.
Namespace Percistencia
    Public Class ImpostoEstado
        Private _ID As Integer
        Private _Estado As String
        ''' <summary>
        ''' Decimal keeps rates exact in base ten, so a value such as 0.1 or 17.5 is stored without
        ''' binary rounding. The class does not say whether rates are percentages or fractions, and
        ''' unset rates read as 0.
        ''' </summary>
        Private _AliquotaICMS As Decimal
        Private _AliquotaInterEstadual As Decimal
        Private _AliquotaFCP As Decimal

        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal value As Integer)
                _ID = value
            End Set
        End Property
        Public Property Estado() As String
            Get
                Return _Estado
            End Get
            Set(ByVal value As String)
                _Estado = value
            End Set
        End Property
        Public Property AliquotaICMS() As Decimal
            Get
                Return _AliquotaICMS
            End Get
            Set(ByVal value As Decimal)
                _AliquotaICMS = value
            End Set
        End Property
        Public Property AliquotaInterEstadual() As Decimal
            Get
                Return _AliquotaInterEstadual
            End Get
            Set(ByVal value As Decimal)
                _AliquotaInterEstadual = value
            End Set
        End Property
        Public Property AliquotaFCP() As Decimal
            Get
                Return _AliquotaFCP
            End Get
            Set(ByVal value As Decimal)
                _AliquotaFCP = value
            End Set
        End Property
    End Class
End Namespace
