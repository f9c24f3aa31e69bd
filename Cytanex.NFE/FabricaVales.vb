Imports BeltaRex
Public Class FabricaVales
   Public Shared Function CriaVales() As IVales
       Dim Vales As IVales
       ' Only SELVINIX has an implementation; any other variant returns Nothing, so callers must
       ' check.
       Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
           Case "SELVINIX"
               Vales = New ValesSelvinix
           Case Else
               Vales = Nothing

       End Select
       Return Vales
   End Function

End Class
