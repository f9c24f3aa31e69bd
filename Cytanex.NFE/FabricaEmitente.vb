' Chooses the IEmitente implementation from UtilNFe.Gl_SistemaImplementado, upper-cased first so
' matching ignores case. AUTOPECAS and FENROTRO share EmitenteAutoPecas, and an unknown name
' yields Nothing. Gl_SistemaImplementado must be set before the call.
Imports BeltaRex
Public Class FabricaEmitente
    Public Shared Function CriaEmitente() As IEmitente
        Dim Emitente As IEmitente
        Try
            ' If the system name is Nothing, ToUpper throws and the error is reported. Emitente is
            ' never assigned in that case and comes back as Nothing.
            Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
                Case "SELVINIX"
                    Emitente = New EmitenteSelvinix

                Case "FENRAVAN"
                    Emitente = New emitenteFenravan
                Case "FABRICA"
                    Emitente = New EmitenteIndustrial
                Case "DRALEVEL"
                    Emitente = New EmitenteDralevel

                Case "AUTOPECAS"
                    Emitente = New EmitenteAutoPecas

                ' FENROTRO uses the AutoPecas implementation.
                Case "FENROTRO" 'É AutoPecas

                    Emitente = New EmitenteAutoPecas

                Case Else
                    Emitente = Nothing


            End Select
        Catch ex As Exception
            Dim Erro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim artErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Erro.DescricaoErro = ex.ToString & Chr(13) & Chr(13)
            Erro.Metodo = "FabricaEmitente.CriaEmitente" & Chr(13)
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Fabrica do Emitente:" & Chr(13) & ex.Message, MsgBoxStyle.Critical, "Erro Criando Fabrica Emitente")
        End Try
        Return Emitente
    End Function
End Class
