''' <summary>
''' Passes MDF requests to an IMDF object that it gets from MDFGeral.CriaFabricaMDF on every call,
''' with each argument unchanged, and returns that object's result. The class keeps no state of its
''' own, so its methods can be called in any order.
''' </summary>
Public Class ADOMDF


    'Função para retorna a lista de MDF
    Public Function Lista(IDNota As Integer, Optional Chave As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional Cliente As String = "") As List(Of MDF)
        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        ' The empty-string defaults are passed on as they are, so the IMDF implementation decides
        ' how an empty filter is handled.
        Return ClassMDFGeral.Lista(IDNota, Chave, EmissaoI, EmissaoF, Cliente)
    End Function


    'Função para retorna a lista de MDF
    Public Function ListaDados(Optional ID As Integer = 0, Optional IDNota As Integer = 0) As List(Of MDFDados)
        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        ' The zero defaults for ID and IDNota are also passed on unchanged.
        Return ClassMDFGeral.ListaDados(ID, IDNota)
    End Function
    'Função para Gravar Uma MDF
    Public Function GravaMDF(MDF As MDF, ListaDados As List(Of MDFDados), ByRef IDGerado As Integer) As Boolean
        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        ' IDGerado is ByRef so that the caller can get a value back through it; it is handed
        ' straight to the IMDF call.
        Return ClassMDFGeral.GravaMDF(MDF, ListaDados, IDGerado)
    End Function

    'Função para Gravar Chave
    Public Function GravaChaveAcesso(ID_MDF As Integer, Chave As String) As Boolean

        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        Return ClassMDFGeral.GravaChaveAcesso(ID_MDF, Chave)

    End Function

    Public Function GravaProtocoloAutorizacao(ID_MDF As Integer, Protocolo As String) As Boolean

        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        Return ClassMDFGeral.GravaProtocoloAutorizacao(ID_MDF, Protocolo)

    End Function


    Public Function GravaStatus(ID_MDF As Integer, Status As String) As Boolean

        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        Return ClassMDFGeral.GravaStatus(ID_MDF, Status)

    End Function

    'Função que pega o último numero do MDF para usar na montagem da Chave
    Public Function Busca_Numero_MDF() As Integer

        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        Return ClassMDFGeral.Busca_Numero_MDF

    End Function

    Public Function Grava_Numero_MDF(Numero As Integer) As Integer

        Dim ClassMDFGeral As IMDF = MDFGeral.CriaFabricaMDF
        Return ClassMDFGeral.Grava_Numero_MDF(Numero)

    End Function


End Class
