' Maps the upper-cased UtilNFe.Gl_SistemaImplementado to a file writer. The same five system names
' get GravaArquivo from the first factory and GravaArquivoDapper from the second. Any other name,
' including DRALEVEL, which FabricaEmitente accepts, gets Nothing.
Imports System.Data.Common
Imports BeltaRex
Public Class FabricaGravaArquivo
    Public Shared Function CriaFabricaGravaArquivo() As IGravaArquivo

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New GravaArquivo

            Case "FENRAVAN"
                Return New GravaArquivo

            Case "FABRICA"
                Return New GravaArquivo

            Case "AUTOPECAS"
                Return New GravaArquivo

            Case "FENROTRO"
                Return New GravaArquivo

            Case Else
                Return Nothing

        End Select
    End Function

    ''' <summary>
    ''' conn and transaction pass straight through, so a caller can have the writer join an open
    ''' transaction. Both default to Nothing.
    ''' </summary>
    Public Shared Function CriaGravaArquivoDapper(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing) As IGravaArquivo

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX", "FENRAVAN", "FABRICA", "AUTOPECAS", "FENROTRO"
                Return New GravaArquivoDapper(conn, transaction)
            Case Else
                Return Nothing
        End Select
    End Function

End Class
