' Describes one tax situation code row with auto-implemented properties: the code text, Boolean
' switches for how it applies, and integer modality and exemption codes.
Namespace Percistencia

    Public Class CST

        Public Property ID As Integer
        Public Property CST As String
        Public Property SimplesNacional As Boolean
        Public Property Descricao As String
        Public Property ConsFinal As Boolean
        Public Property ModalidadeBaseCalculo As Integer
        Public Property MotivoDesoneracao As Integer
        Public Property ModalidadeBaseCalculoST As Integer
        Public Property AproveitaCredito As Boolean
        Public Property ReduzBC As Boolean
        Public Property ReduzBCST As Boolean
        Public Property Padrao As Boolean

        ''' <summary>
        ''' These name fields sit beside the integer codes above, but nothing in the class derives
        ''' or syncs them, so they must be set together.
        ''' </summary>
        Public Property NomeModBC As String
        Public Property NomeModBCST As String
        Public Property NomeDesoneracao As String

        Public Property CalculaST As Boolean
        Public Property CalculaDiferimento As Boolean

    End Class

End Namespace
