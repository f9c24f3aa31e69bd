' Stores and reads per-terminal TEF configuration in tblTefClisitef and appends TEF transaction
' records to tblTef_Transacoes. All database work goes through the Execute and Query helpers
' inherited from AdoBase, on the connection and transaction given to the constructor. A terminal's
' configuration is kept by soft delete: Incluir_Terminal flags the terminal's existing rows as
' Excluido before inserting a new one, and Pesquisa_Configuracao_Terminal reads only rows with
' excluido=0. Dates are written as yyyy-MM-dd text and read back as dd/MM/yyyy text. Exceptions
' raised inside each Try are passed to ControleErro.ErroOcorrido, and the method then returns its
' default result.
Imports BeltaRex.Percistencia
Imports System.Data
Imports Dapper
Imports DecisaoControleErros

Public Class AdoTEF_ClisitefDapper
    Inherits AdoBase

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    ''' <summary>
    ''' Replaces the active configuration of TEF.Tef_Terminal. Returns True when the insert reports
    ''' affected rows, and False when it reports none or anything throws.
    ''' </summary>
    Function Incluir_Terminal(TEF As PTef_Config) As Boolean
        Incluir_Terminal = False
        Try
            ' Flags the terminal's earlier rows first, so only the row inserted next keeps
            ' Excluido=0. If the insert below then fails, the earlier rows stay flagged and the
            ' terminal has no active row unless the caller's transaction is undone.
            Me.Execute("Update tblTefClisitef set Excluido=1 where terminal=@Terminal", New With {.Terminal = TEF.Tef_Terminal})

            Dim sql As String
            sql = "insert into tblTefClisitef(Terminal,Ambiente_Teste,Inicio_Ambiente_Teste,CodLoja,EmpresaCnpj,SoftwareHouseCnpj,PinPadMensagem,PinPadTipo,PinPadPorta,QRCodePinPad,MantemConexaoAtiva,TimeOutConexao,TransacoesHabilitadas,HabilitarCodBarra,DescontoSemAlterarPDV,Recarga_TipoConfirmacao,RecargaMulticoncessionaria,TipoComunicacaoExterna,TipoProxy,EnderecoProxy,Token,URLTLS) Values(@Terminal,@Ambiente_Teste,@Inicio_Ambiente_Teste,@CodLoja,@EmpresaCnpj,@SoftwareHouseCnpj,@PinPadMensagem,@PinPadTipo,@PinPadPorta,@QRCodePinPad,@MantemConexaoAtiva,@TimeOutConexao,@TransacoesHabilitadas,@HabilitarCodBarra,@DescontoSemAlterarPDV,@Recarga_TipoConfirmacao,@RecargaMulticoncessionaria,@TipoComunicacaoExterna,@TipoProxy,@EnderecoProxy,@Token,@URLTLS)"
            ' Only text that IsDate accepts is stored, reformatted as yyyy-MM-dd; blank or
            ' unparseable text becomes DBNull. CDate parses with the current culture, so the
            ' dd/MM/yyyy text from Pesquisa_Configuracao_Terminal round-trips only where the
            ' culture uses day/month order.
            Dim dataITV As Object = If(IsDate(TEF.Tef_Inicio_Ambiente_Teste), CObj(Format(CDate(TEF.Tef_Inicio_Ambiente_Teste), "yyyy-MM-dd")), DBNull.Value)
            ' Execute returns the affected-row count, and any non-zero count means success.
            Incluir_Terminal = Me.Execute(sql, New With {.Terminal = TEF.Tef_Terminal, .Ambiente_Teste = TEF.Tef_Ambiente_Teste, .Inicio_Ambiente_Teste = dataITV, .CodLoja = TEF.Tef_CodLoja, .EmpresaCnpj = TEF.Tef_EmpresaCnpj, .SoftwareHouseCnpj = TEF.Tef_SoftwareHouseCnpj, .PinPadMensagem = TEF.Tef_PinPadMensagem, .PinPadTipo = TEF.Tef_PinPadTipo, .PinPadPorta = TEF.Tef_PinPadPorta, .QRCodePinPad = TEF.Tef_QRCodeColetarPeloPinPad, .MantemConexaoAtiva = TEF.Tef_MantemConexaoAtiva, .TimeOutConexao = TEF.Tef_TimeOutConexao, .TransacoesHabilitadas = TEF.Tef_TransacoesHabilitadas, .HabilitarCodBarra = TEF.Tef_HabilitarCodBarra, .DescontoSemAlterarPDV = TEF.Tef_DescontoSemAlterarPDV, .Recarga_TipoConfirmacao = TEF.Tef_Recarga_TipoConfirmacao, .RecargaMulticoncessionaria = TEF.Tef_RecargaMulticoncessionaria, .TipoComunicacaoExterna = TEF.Tef_TipoComunicacaoExterna, .TipoProxy = TEF.Tef_TipoProxy, .EnderecoProxy = TEF.Tef_EnderecoProxy, .Token = TEF.Tef_Token, .URLTLS = TEF.Tef_URLTLS}) <> 0
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoTEF_ClisitefDapper", ex.Message, "", "Incluir_Terminal")
            Incluir_Terminal = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the active rows for one terminal, or an empty list when there are none or an error
    ''' was logged. A failure partway through the loop returns the rows already built.
    ''' </summary>
    Public Function Pesquisa_Configuracao_Terminal(Terminal As String) As List(Of PTef_Config)
        Pesquisa_Configuracao_Terminal = New List(Of PTef_Config)
        Try

            Dim sql As String = "Select * from tblTefClisitef(nolock) where excluido=0 and terminal=@Terminal"
            Dim Registros As IEnumerable(Of Object)
            ' Rows are read as Dapper dynamic rows and cast to IDictionary(Of String, Object), so
            ' each column is read by its exact name in tblTefClisitef.
            Registros = Me.Query(Of Object)(sql, New With {.Terminal = Terminal})
            For Each r In Registros
                Dim ObjTef As New PTef_Config
                Dim Linha As IDictionary(Of String, Object) = CType(r, IDictionary(Of String, Object))
                With ObjTef
                    ' CBool and CInt turn a column that comes back as Nothing into False and 0.
                    ' Calling .ToString on such a column throws, which ends the loop in the Catch.
                    .Tef_Terminal = Linha("Terminal").ToString
                    .Tef_Ambiente_Teste = CBool(Linha("Ambiente_Teste"))
                    ' The start date is filled only while the test-environment flag is on and the
                    ' column is not Nothing; otherwise it is an empty string. It is formatted
                    ' dd/MM/yyyy, the reverse order of the yyyy-MM-dd used on insert.
                    .Tef_Inicio_Ambiente_Teste = If(.Tef_Ambiente_Teste AndAlso Linha("Inicio_Ambiente_Teste") IsNot Nothing, Format(CDate(Linha("Inicio_Ambiente_Teste")), "dd/MM/yyyy"), "")
                    .Tef_CodLoja = Linha("CodLoja").ToString
                    .Tef_EmpresaCnpj = Linha("EmpresaCnpj").ToString
                    .Tef_SoftwareHouseCnpj = Linha("SoftwareHouseCnpj").ToString
                    .Tef_PinPadMensagem = Linha("PinPadMensagem").ToString
                    .Tef_PinPadTipo = Linha("PinPadTipo").ToString
                    .Tef_PinPadPorta = Linha("PinPadPorta").ToString
                    .Tef_QRCodeColetarPeloPinPad = CBool(Linha("QRCodePinPad"))
                    .Tef_MantemConexaoAtiva = CBool(Linha("MantemConexaoAtiva"))
                    .Tef_TimeOutConexao = CInt(Linha("TimeOutConexao"))
                    .Tef_TransacoesHabilitadas = Linha("TransacoesHabilitadas").ToString
                    .Tef_HabilitarCodBarra = CBool(Linha("HabilitarCodBarra"))
                    .Tef_DescontoSemAlterarPDV = CBool(Linha("DescontoSemAlterarPDV"))
                    .Tef_Recarga_TipoConfirmacao = Linha("Recarga_TipoConfirmacao").ToString
                    .Tef_RecargaMulticoncessionaria = CBool(Linha("RecargaMulticoncessionaria"))
                    .Tef_TipoComunicacaoExterna = Linha("TipoComunicacaoExterna").ToString
                    .Tef_TipoProxy = Linha("TipoProxy").ToString
                    .Tef_EnderecoProxy = Linha("EnderecoProxy").ToString
                    .Tef_Token = Linha("Token").ToString
                    .Tef_URLTLS = Linha("URLTLS").ToString
                End With
                Pesquisa_Configuracao_Terminal.Add(ObjTef)
            Next
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoTEF_ClisitefDapper", ex.Message, "", "Pesquisa_Configuracao_Terminal")
        End Try
    End Function

    ''' <summary>
    ''' Inserts one transaction record, sending the date as yyyy-MM-dd text and the other fields as
    ''' given. The return value is Lista.Id as it was passed in, whether or not the insert
    ''' succeeded, because the insert does not assign it and errors are only logged.
    ''' </summary>
    Public Function Grava_Transacoes_Tesf(Lista As Percistencia.PTef_Transacoes) As Integer
        Try
            Dim sql As String = "insert into tblTef_Transacoes(Tipo,Data,Hora,Valor,Terminal,NumeroNF,NSUHost,CodigoTransacao,CodigoAutorizacao,Bandeira,Status,Hash) Values(@Tipo,@Data,@Hora,@Valor,@Terminal,@NumeroNF,@NSUHost,@CodigoTransacao,@CodigoAutorizacao,@Bandeira,@Status,@Hash)"
            Me.Execute(sql, New With {.Tipo = Lista.Tipo, .Data = Lista.Data.ToString("yyyy-MM-dd"), .Hora = Lista.Hora, .Valor = Lista.Valor, .Terminal = Lista.Terminal, .NumeroNF = Lista.NumeroNF, .NSUHost = Lista.NSUHost, .CodigoTransacao = Lista.CodigoTransacao, .CodigoAutorizacao = Lista.CodigoAutorizacao, .Bandeira = Lista.Bandeira, .Status = Lista.Status, .Hash = Lista.Hash})
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoTEF_ClisitefDapper", ex.Message, "", "Grava_Transacoes_Tesf")
        End Try
        Return Lista.Id
    End Function

End Class
