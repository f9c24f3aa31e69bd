' Holds program-wide shared state: a native routine that takes two strings, TEF status flags and
' results, emitter and configuration lists, a TEF configuration object, and error text.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports BeltaRex.Percistencia.Emitente
Imports BeltaRex.Percistencia.Configuracao
Imports BeltaRex.Percistencia

Module Declaracoes
    ''' <summary>
    ''' VBByRefStr lets the native function write back into both strings, so the caller's variables
    ''' may change.
    ''' </summary>
    Public Declare Function ConsisteInscricaoEstadual Lib "DllInscE32.dll" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef Insc As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef UF As String) As Integer
    Public Tef_Online As Boolean = False
    Public Transacao_Tef_Aprovado As Boolean = False
    Public Lista_TefRetorno As New List(Of Class_Tef_Retorno)
    Public ListaEmitente As New List(Of Emitente)
    Public ListaConfiguracao As New List(Of Configuracao)
    Public Lista_Tef_Config As New PTef_Config
    Public GlSigla As String = ""
    Public Erro As String = ""

    Public Ambiente As Integer = 0

End Module
