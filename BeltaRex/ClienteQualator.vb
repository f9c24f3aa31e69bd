''' <summary>
''' Clients of the QUALATOR edition as FabricaCliente gives them: ClienteQualatorDapper on the
''' connection of the program's settings.
''' </summary>
Public Class ClienteQualator
    Inherits ClienteQualatorDapper

    Public Sub New()
        MyBase.New(Variaveis.IniciaBase(Nothing).AbreConexao(), Nothing)
    End Sub
End Class
