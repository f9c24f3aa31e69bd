''' <summary>
''' Holds two fixed code tables with no state kept between calls. Each call rebuilds its list from
''' the literals below.
''' </summary>
Public Class InstrucaoSicoob

    ''' <summary>
    ''' Returns a new list of slip instructions on every call, in the order written here. A
    ''' selection list bound to it shows them in that order, and callers may change the returned
    ''' list without affecting later calls.
    ''' </summary>
    Public Function PreencheInstrucao() As List(Of InstrucaoRemessa)
        ' This list is created before the Try, so the return value is never Nothing. If an
        ' exception occurs partway through, the caller receives the entries added up to that
        ' point.
        Dim _instrucao As New List(Of InstrucaoRemessa)
        ' Each block creates a New InstrucaoRemessa before setting its fields. The List holds
        ' references, so reusing one object for every entry would leave all entries showing the
        ' last values written.
        Dim _itemTp As New InstrucaoRemessa
        ' Each block inside the Try ends with Add, so an object joins the list only after all four
        ' of its fields are set. If an assignment throws, that half-filled object is left out and
        ' the entries before it remain.
        Try


            ' Every entry in this list sets Banco to "Itau" and DiasMora to 0. Neither field
            ' varies from one instruction to the next.
            _itemTp.Banco = "Itau"
            ' Entries are written in ascending code order starting at "02", but the codes are not
            ' contiguous, so position and code differ. Index 0 holds "02", index 1 holds "03" and
            ' index 2 holds "05". A caller must read Codigo rather than work it out from a list
            ' index.
            _itemTp.Codigo = "02"
            ' The "02-" prefix is typed into the literal and is not built from Codigo. If one is
            ' edited without the other, the entry shows a number that does not match its key.
            _itemTp.Descricao = "02-DEVOLVER APÓS 05 DIAS DO VENCIMENTO"
            ' The "05 DIAS" in this description is not copied into DiasMora. A caller that needs
            ' the day count for an entry in this list gets 0 from the field and has to take it
            ' from the text.
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            ' Every block that follows has the same four assignments and then Add. To add a new
            ' instruction, copy a block and change Codigo and Descricao.
            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            ' Codes are two-character strings with a leading zero, such as "03", not numbers. So
            ' "03" and "3" are different keys for any lookup on Codigo.
            _itemTp.Codigo = "03"
            ' Sorting by code does not sort by days. Code 03 is 30 days, 06 is 10, 07 is 15, 08 is
            ' 20, 11 is 25 and 12 is 35. A selection list shown in this order does not list the
            ' return periods in ascending days.
            _itemTp.Descricao = "03-DEVOLVER APÓS 30 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "05"
            ' There is no entry for code "04", so the list goes straight from "03" to "05". This
            ' entry's text also gives no day count.
            _itemTp.Descricao = "05-RECEBER CONFORME INSTRUÇÕES NO PRÓPRIO TÍTULO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "06"
            _itemTp.Descricao = "06-DEVOLVER APÓS 10 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "07"
            _itemTp.Descricao = "07-DEVOLVER APÓS 15 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "08"
            _itemTp.Descricao = "08-DEVOLVER APÓS 20 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "09"
            ' "09-PROTESTAR" and "10-NÃO PROTESTAR" are independent entries. Nothing in the list
            ' links them, so it is up to the caller to keep them from being combined.
            _itemTp.Descricao = "09-PROTESTAR"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "10"
            _itemTp.Descricao = "10-NÃO PROTESTAR"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "11"
            _itemTp.Descricao = "11-DEVOLVER APÓS 25 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "12"
            _itemTp.Descricao = "12-DEVOLVER APÓS 35 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "13"
            _itemTp.Descricao = "13-DEVOLVER APÓS 40 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "14"
            _itemTp.Descricao = "14-DEVOLVER APÓS 45 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "15"
            _itemTp.Descricao = "15-DEVOLVER APÓS 50 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "16"
            _itemTp.Descricao = "16-DEVOLVER APÓS 55 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "17"
            _itemTp.Descricao = "17-DEVOLVER APÓS 60 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "18"
            ' After "17" at 60 days, the next step in this return series is "18" at 90 days. The
            ' only longer period, 365 days, appears later under code "58".
            _itemTp.Descricao = "18-DEVOLVER APÓS 90 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "19"
            ' Codes 19 to 24 begin a second series, "NÃO RECEBER APÓS", from 5 to 30 days in steps
            ' of 5. It resumes at 26 with 40 days, runs to 29 at 55, and ends at 31 and 32 with 60
            ' and 90. Code 30 sits in between with unrelated text.
            _itemTp.Descricao = "19-NÃO RECEBER APÓS 05 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "20"
            _itemTp.Descricao = "20-NÃO RECEBER APÓS 10 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "21"
            _itemTp.Descricao = "21-NÃO RECEBER APÓS 15 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "22"
            _itemTp.Descricao = "22-NÃO RECEBER APÓS 20 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "23"
            _itemTp.Descricao = "23-NÃO RECEBER APÓS 25 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "24"
            _itemTp.Descricao = "24-NÃO RECEBER APÓS 30 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)


            ' There is no entry for code 25. The list jumps from "24" to "26", so a lookup for
            ' "25" finds nothing.
            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "26"
            _itemTp.Descricao = "26-NÃO RECEBER APÓS 40 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "27"
            _itemTp.Descricao = "27-NÃO RECEBER APÓS 45 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "28"
            _itemTp.Descricao = "28-NÃO RECEBER APÓS 50 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "29"
            _itemTp.Descricao = "29-NÃO RECEBER APÓS 55 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "30"
            ' Code "30" falls inside the code range of the "NÃO RECEBER" series but describes a
            ' daily discount. A filter that selects codes 19 to 32 by range includes it, while one
            ' that matches on the description text does not.
            _itemTp.Descricao = "30-IMPORTÂNCIA DE DESCONTO POR DIA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "31"
            _itemTp.Descricao = "31-NÃO RECEBER APÓS 60 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "32"
            _itemTp.Descricao = "32-NÃO RECEBER APÓS 90 DIAS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "33"
            ' Descricao lengths vary widely, from "09-PROTESTAR" at 12 characters to long entries
            ' like this one. Nothing here pads or trims them, so any fixed-width display or field
            ' receives them at their full written length.
            _itemTp.Descricao = "33-CONCEDER ABATIMENTO REF. À PIS-PASEP/COFIN/CSSL, MESMO APÓS VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "34"
            ' Codes 34 and 35 carry a literal "[XX]" in their text. The day count is not stored in
            ' the entry, and DiasMora stays 0 here as it does for every other instruction.
            _itemTp.Descricao = "34-PROTESTAR APÓS [XX] DIAS CORRIDOS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "35"
            ' The only textual difference from "34" is "ÚTEIS" in place of "CORRIDOS". No field
            ' records which kind of day count applies, so that difference exists only in the
            ' description.
            _itemTp.Descricao = "35-PROTESTAR APÓS [XX] DIAS ÚTEIS DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            ' There is no entry for code "36", so the list goes from "35" directly to "37".
            _itemTp.Codigo = "37"
            _itemTp.Descricao = "37-RECEBER ATÉ O ÚLTIMO DIA DO MÊS DE VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "38"
            _itemTp.Descricao = "38-CONCEDER DESCONTO MESMO APÓS VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "39"
            _itemTp.Descricao = "39-NÃO RECEBER APÓS O VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "40"
            _itemTp.Descricao = "40-CONCEDER DESCONTO CONFORME NOTA DE CRÉDITO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            ' From here on the codes are sparse. Codes 41, 46, 48 to 50, 53, 55, 56, 60, 63 to 65,
            ' 68 to 77, 81, 82, 85, 87 and 89 have no entry, so a lookup on Codigo for any of them
            ' returns nothing.
            _itemTp.Codigo = "42"
            _itemTp.Descricao = "42-PROTESTO PARA FINS FALIMENTARES"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "43"
            _itemTp.Descricao = "43-SUJEITO A PROTESTO SE NÃO FOR PAGO NO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "44"
            ' The text of "44" mentions interest, but DiasMora is 0 here as it is for every entry.
            ' The field gives no sign of which instructions concern interest or grace days.
            _itemTp.Descricao = "44-JUROS/MORA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "45"
            _itemTp.Descricao = "45-TEM DIA DA GRAÇA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "47"
            _itemTp.Descricao = "47-DISPENSAR JUROS/COMISSÃO DE PERMANÊNCIA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "51"
            _itemTp.Descricao = "51-RECEBER SOMENTE COM A PARCELA ANTERIOR QUITADA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "52"
            ' Entries "52" and "59" both limit payment to this slip on the banking network, in
            ' nearly the same words. A lookup by a partial phrase of the description can therefore
            ' match either code.
            _itemTp.Descricao = "52-EFETUAR O PAGAMENTO SOMENTE ATRAVÉS DESTE BOLETO E NA REDE BANCÁRIA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "54"
            _itemTp.Descricao = "54-APÓS VENCIMENTO PAGÁVEL SOMENTE NA EMPRESA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "57"
            _itemTp.Descricao = "57-SOMAR VALOR DO TÍTULO AO VALOR DO CAMPO MORA/MULTA CASO EXISTA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "58"
            _itemTp.Descricao = "58-DEVOLVER APÓS 365 DIAS DE VENCIDO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "59"
            _itemTp.Descricao = "59-COBRANÇA NEGOCIADA. PAGÁVEL SOMENTE POR ESTE BOLETO NA REDE BANCÁRIA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "61"
            _itemTp.Descricao = "61-TÍTULO ENTREGUE EM PENHOR EM FAVOR DO BENEFICIÁRIO ACIMA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "62"
            _itemTp.Descricao = "62-TÍTULO TRANSFERIDO A FAVOR DO BENEFICIÁRIO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "66"
            ' The run of spaces inside "APÓS O   VENCIMENTO" is part of the literal. An exact
            ' comparison against the same wording typed with single spaces will not match this
            ' entry.
            _itemTp.Descricao = "66-ENTRADA EM NEGATIVAÇÃO EXPRESSA (IMPRIME: SUJEITO A NEGATIVAÇÃO APÓS O   VENCIMENTO)"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "67"
            _itemTp.Descricao = "67-NÃO NEGATIVAR (INIBE A ENTRADA EM NEGATIVAÇÃO EXPRESSA)"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "78"
            _itemTp.Descricao = "78-VALOR DA IDA ENGLOBA MULTA DE 10% PRO RATA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "79"
            ' Unlike the other descriptions, this one has lowercase text inside its parenthesis. A
            ' case-sensitive comparison has to use the text exactly as written here.
            _itemTp.Descricao = "79-COBRAR JUROS APÓS 15 DIAS DA EMISSÃO (para títulos com vencimento à vista)"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "80"
            _itemTp.Descricao = "80-PAGAMENTO EM CHEQUE: SOMENTE RECEBER COM CHEQUE DE EMISSÃO DO PAGADOR"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "83"
            _itemTp.Descricao = "83-OPERAÇÃO REF A VENDOR"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "84"
            _itemTp.Descricao = "84-APÓS VENCIMENTO CONSULTAR A AGÊNCIA BENEFICIÁRIO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "86"
            _itemTp.Descricao = "86-ANTES DO VENCIMENTO OU APÓS 15 DIAS, PAGÁVEL SOMENTE EM NOSSA SEDE"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            _itemTp.Codigo = "88"
            _itemTp.Descricao = "88-NÃO RECEBER ANTES DO VENCIMENTO"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)


            _itemTp = New InstrucaoRemessa
            _itemTp.Banco = "Itau"
            ' This is the last entry and the highest code. The missing "89" sits between it and
            ' "88".
            _itemTp.Codigo = "90"
            _itemTp.Descricao = "90-NO VENCIMENTO PAGÁVEL EM QUALQUER AGÊNCIA BANCÁRIA"
            _itemTp.DiasMora = 0
            _instrucao.Add(_itemTp)

        Catch ex As Exception

        End Try

        ' The Return comes after End Try and runs whether or not an exception occurred. A complete
        ' call returns 59 entries, and comparing Count against that is the only way the caller can
        ' tell a full list from a partial one.
        Return _instrucao

    End Function

    ''' <summary>
    ''' Returns a new list of remittance operation codes in the order written here. Entries set only
    ''' Codigo and Descricao, and unlike the instruction list, the description does not begin with
    ''' the code.
    ''' </summary>
    Public Function PreencheOcorrencia() As List(Of OcorrenciaRemessa)
        Dim liInstrucao As New List(Of OcorrenciaRemessa)
        ' The first entry uses this object, and each later entry gets its own New
        ' OcorrenciaRemessa before its fields are set, so no two entries share an object.
        Dim record As New OcorrenciaRemessa
        ' As in the instruction list, each block sets Codigo, then Descricao, then calls Add. An
        ' entry appears in the list only after both of its fields are set.
        Try
            ' Codes here ascend from "01" to "69" and use the same zero-padded two-character
            ' string form as the instruction list. A lookup for "1" will not find this entry.
            record.Codigo = "01"
            record.Descricao = "REMESSA"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "02"
            record.Descricao = "PEDIDO DE BAIXA"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            ' Code "03" has no entry. The other gaps in this list are 12 to 17, 19 to 29, 32, 33,
            ' 36, 39 to 46, 48 and 50 to 65.
            record.Codigo = "04"
            ' "(INDICADOR 12.5)" exists only in the description. Nothing in this class reads it or
            ' stores it in a separate field.
            record.Descricao = "CONCESSÃO DE ABATIMENTO (INDICADOR 12.5)"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "05"
            record.Descricao = "CANCELAMENTO DE ABATIMENTO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "06"
            record.Descricao = "ALTERAÇÃO DO VENCIMENTO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "07"
            record.Descricao = "ALTERAÇÃO DO USO DA EMPRESA"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "08"
            record.Descricao = "ALTERAÇÃO DO SEU NÚMERO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "09"
            ' Codes 09, 10 and 67 also appear in the instruction list with the same wording apart
            ' from the numeric prefix. The two lists are separate literals, so editing the text in
            ' one does not change the other.
            record.Descricao = "PROTESTAR"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "10"
            record.Descricao = "NÃO PROTESTAR"
            liInstrucao.Add(record)

            ' This text matches instruction "42" in the other list, so the same wording maps to
            ' different codes depending on the list. A lookup by description has to know which
            ' list it is searching.
            record = New OcorrenciaRemessa
            record.Codigo = "11"
            record.Descricao = "PROTESTO PARA FINS FALIMENTARES"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "18"
            ' Code "18" here is a request to stop a protest. In the instruction list, "18" is a
            ' 90-day return. The same code string means different things depending on which list
            ' it is looked up in.
            record.Descricao = "SUSTAR O PROTESTO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "30"
            record.Descricao = "EXCLUSÃO DE SACADOR AVALISTA"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "31"
            record.Descricao = "ALTERAÇÃO DE OUTROS DADOS"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "34"
            record.Descricao = "BAIXA POR TER SIDO PAGO DIRETAMENTE AO BENEFICIÁRIO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "35"
            record.Descricao = "CANCELAMENTO DE INSTRUÇÃO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "37"
            ' This text joins the wording of "06" and "18" in this list. The combined action still
            ' has its own single code, and the list holds no link back to those two entries.
            record.Descricao = "ALTERAÇÃO DO VENCIMENTO E SUSTAR PROTESTO"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "38"
            record.Descricao = "BENEFICIÁRIO NÃO CONCORDA COM ALEGAÇÃO DO PAGADOR"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "47"
            ' Code "47" concerns waiving interest here and also in the instruction list, where the
            ' wording differs. Matching the two lists by Codigo pairs them, but matching by
            ' description does not.
            record.Descricao = "BENEFICIÁRIO SOLICITA DISPENSA DE JUROS"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "49"
            record.Descricao = "ALTERAÇÃO DE DADOS EXTRAS (REGISTRO DE MULTA)"
            liInstrucao.Add(record)


            record = New OcorrenciaRemessa
            record.Codigo = "66"
            ' Code "66" has the same number as instruction "66", but this text leaves out the
            ' parenthesis found there. Matching the two lists by description fails for this code
            ' even though matching by Codigo succeeds.
            record.Descricao = "ENTRADA EM NEGATIVAÇÃO EXPRESSA"
            liInstrucao.Add(record)


            record = New OcorrenciaRemessa
            record.Codigo = "67"
            record.Descricao = "NÃO NEGATIVAR (INIBE A ENTRADA EM NEGATIVAÇÃO EXPRESSA)"
            liInstrucao.Add(record)

            ' The 15-day limit for code 68 exists only in this text. Nothing in this class checks
            ' it.
            record = New OcorrenciaRemessa
            record.Codigo = "68"
            record.Descricao = "EXCLUIR NEGATIVAÇÃO EXPRESSA (ATÉ 15 DIAS CORRIDOS APÓS A ENTRADA EM NEGATIVAÇÃO EXPRESSA)"
            liInstrucao.Add(record)

            record = New OcorrenciaRemessa
            record.Codigo = "69"
            ' This is the last and highest code. A complete call returns 23 entries, and comparing
            ' Count against that is the only way the caller can tell a full list from a partial
            ' one.
            record.Descricao = "CANCELAR NEGATIVAÇÃO EXPRESSA (APÓS TÍTULO TER SIDO NEGATIVADO)"
            liInstrucao.Add(record)
        Catch ex As Exception

        End Try
        ' This list is created before the Try, so it is never Nothing. If an exception occurs, the
        ' entries added before it are returned.
        Return liInstrucao
    End Function

End Class
