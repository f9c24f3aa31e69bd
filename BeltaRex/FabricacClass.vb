Public Class FabricacClass


    'Cria uma nova classe para tratamento dos dados do cClassXMl 
    Public Shared Function CriaNovocClass() As IAdocClassRepository
        ' Each call returns a new repository instance. None is shared.
        CriaNovocClass = New AdocClassRepository
    End Function


End Class
