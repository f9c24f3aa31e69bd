''' <summary>
''' Passes file-saving requests to an IGravaArquivo object that it gets from
''' FabricaGravaArquivo.CriaFabricaGravaArquivo on each call, with every argument unchanged, and
''' returns that object's result. Grava_Em_Disco returns a string, Salva_Registro and Exclui return
''' a Boolean, and Lista takes a note, a type, an event and a date range. The class holds no state,
''' so its calls need no particular order.
''' </summary>
Public Class AdoGravaArquivo

    Public Function Grava_Em_Disco(NF As String, Tipo As Integer, Data As String, NomeCompleto As String) As String
        Dim ClassGravaArquivo As IGravaArquivo = FabricaGravaArquivo.CriaFabricaGravaArquivo()
        Return ClassGravaArquivo.Grava_Em_Disco(NF, Tipo, Data, NomeCompleto)
    End Function
    Public Function Salva_Registro(NF As String, Tipo As Integer, Data As String, LocalArquivo As String, evento As Integer) As Boolean
        Dim ClassGravaArquivo As IGravaArquivo = FabricaGravaArquivo.CriaFabricaGravaArquivo()
        Return ClassGravaArquivo.Salva_Registro(NF, Tipo, Data, LocalArquivo, evento)
    End Function
    Public Function Exclui(NF As String, Tipo As Integer) As Boolean
        Dim ClassGravaArquivo As IGravaArquivo = FabricaGravaArquivo.CriaFabricaGravaArquivo()
        Return ClassGravaArquivo.Exclui(NF, Tipo)
    End Function

    Public Function Lista(NF As String, Tipo As Integer, evento As Integer, DataI As String, DataF As String) As List(Of Grava_Arquivo)
        Dim ClassGravaArquivo As IGravaArquivo = FabricaGravaArquivo.CriaFabricaGravaArquivo()
        Return ClassGravaArquivo.Lista(NF, Tipo, evento, DataI, DataF)
    End Function

End Class
