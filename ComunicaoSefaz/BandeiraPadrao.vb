''' <summary>
''' Fixed reference table of card and digital wallet brands. Each entry pairs a brand name and
''' payment type with a code, and the code is the only field meant to be unique. Several names occur
''' more than once, with different types or with both a five-digit and an eight-digit code, so
''' lookups must go by code, never by Nome.
''' </summary>
Public Class BandeiraPadrao

    ''' <summary>
    ''' Builds and returns a new list on every call. A caller may sort, filter or remove entries
    ''' from its copy without affecting any later caller. Two calls never share entry objects, so
    ''' compare entries by Codigo rather than by reference.
    ''' </summary>
    Public Shared Function RetornarLista() As List(Of BandeiraPadraoConst)

        ' Entries are added in brand groups, not in code order. Nothing here sorts the list, so
        ' code that needs ordering must sort its own copy.
        Dim lst = New List(Of BandeiraPadraoConst)

        ' This is the only entry with no payment type. Code that groups, filters or displays by
        ' Tipo has to handle it separately. Its code is all zeros, so a lookup for 0 lands here.
        lst.Add(New BandeiraPadraoConst With {.Nome = "OUTRO, NÃO DEFINIDO", .Tipo = "", .Codigo = "00000"})

        ' Codes are kept as strings so their leading zeros survive. "00377" stays five characters,
        ' which an Integer cannot hold. Any code added must keep the same width as its neighbours:
        ' five digits here, eight in the digital wallet block further down.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ASSOMISE CARD", .Tipo = "CREDITO", .Codigo = "00377"})
        ' Most DEBITO codes begin with 20, most CREDITO codes with 00, and most other types with
        ' 10. This is only a tendency, not a rule. Read the type from Tipo and never infer it from
        ' the prefix.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ASSOMISE CARD", .Tipo = "DEBITO", .Codigo = "20237"})

        ' Credit and debit codes step together across the first few brands: 00377/20237,
        ' 00378/20238 and onward up to 00383/20243. Don't derive a debit code by adding the gap
        ' 20237 − 377 = 19860 to a credit code. For example, 00384 + 19860 gives 20244, which
        ' belongs to a different brand whose credit code is 00166. Each debit code has to be read
        ' from its own row.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ACSPMESP", .Tipo = "CREDITO", .Codigo = "00378"})
        ' Keeping a brand's debit row next to its credit row only affects the order in which an
        ' unsorted list is shown. A lookup compares codes, so moving this row elsewhere in the
        ' method would not change which entry code 20238 returns.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ACSPMESP", .Tipo = "DEBITO", .Codigo = "20238"})

        ' Nome is free text and can begin with digits, as "008" does here. Later rows also use
        ' "+", "_" and an accented letter. Treat Nome as display text and never parse a number or
        ' key out of it.
        lst.Add(New BandeiraPadraoConst With {.Nome = "008 CARDS", .Tipo = "CREDITO", .Codigo = "00379"})
        ' The debit code 20239 and the credit code 00379 share their last three digits. This only
        ' holds within this early run, so no rule should be built on that match.
        lst.Add(New BandeiraPadraoConst With {.Nome = "008 CARDS", .Tipo = "DEBITO", .Codigo = "20239"})
        ' Tipo is a free-form string, and consumers match it by exact spelling, spaces included.
        ' For example, "COMBUSTIVEL FROTA" and "COMBUSTIVEL" are different types. A new entry has
        ' to reuse an existing spelling, or it will fall outside every existing match.
        lst.Add(New BandeiraPadraoConst With {.Nome = "008 CARDS", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10376"})
        ' Plain VOUCHER is a Tipo of its own, separate from its variants. A filter on Tipo =
        ' "VOUCHER" returns 10377 but not 10378 or 10379. A StartsWith("VOUCHER") filter returns
        ' all three, and also picks up the VOUCHER BENEFICIO and VOUCHER FARMACIA rows further
        ' down.
        lst.Add(New BandeiraPadraoConst With {.Nome = "008 CARDS", .Tipo = "VOUCHER", .Codigo = "10377"})
        ' Here the brand's non-card codes run consecutively, 10376 to 10379. Other brands have
        ' their 10xxx codes scattered, so this brand's neighbouring numbers are no guide when
        ' choosing a free code.
        lst.Add(New BandeiraPadraoConst With {.Nome = "008 CARDS", .Tipo = "VOUCHER REFEICAO", .Codigo = "10378"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "008 CARDS", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10379"})

        ' The brand groups in this run each take the next 00xxx credit code and the next 20xxx
        ' debit code, but the run ends at 20243. The next debit code in the table, 20244, sits in
        ' a group much further down.
        lst.Add(New BandeiraPadraoConst With {.Nome = "DMTPLUS", .Tipo = "CREDITO", .Codigo = "00380"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "DMTPLUS", .Tipo = "DEBITO", .Codigo = "20240"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GLOBAL CARD", .Tipo = "CREDITO", .Codigo = "00381"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "GLOBAL CARD", .Tipo = "DEBITO", .Codigo = "20241"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TRINNUS", .Tipo = "CREDITO", .Codigo = "00382"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "TRINNUS", .Tipo = "DEBITO", .Codigo = "20242"})
        ' This brand's fuel code, 10311, is far below the 10376 block just above. Plain
        ' COMBUSTIVEL and COMBUSTIVEL FROTA are separate Tipo strings, so a fuel filter must name
        ' both spellings if it wants both.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TRINNUS", .Tipo = "COMBUSTIVEL", .Codigo = "10311"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FORTE CARD", .Tipo = "CREDITO", .Codigo = "00383"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "FORTE CARD", .Tipo = "DEBITO", .Codigo = "20243"})

        ' A brand with only a CREDITO row has no code for any other type. Code that asks for a
        ' brand's debit or voucher code must allow for getting nothing back, rather than assuming
        ' every brand has the usual set.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIMEC", .Tipo = "CREDITO", .Codigo = "00384"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "QUALIDADE", .Tipo = "CREDITO", .Codigo = "00385"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ABRAPETITE", .Tipo = "CREDITO", .Codigo = "00386"})
        ' One brand's codes can cover three prefixes and numbers far apart. Here they are 00386,
        ' 10312, 10142 and 20180, so its rows cannot be found by a numeric range.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ABRAPETITE", .Tipo = "VOUCHER REFEICAO", .Codigo = "10312"})
        ' 10142 here and 10143 further down belong to different brands, and 00143 is a credit code
        ' for a third brand. Codes that differ in a single digit are unrelated, so a lookup must
        ' compare the full value.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ABRAPETITE", .Tipo = "VOUCHER", .Codigo = "10142"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "ABRAPETITE", .Tipo = "DEBITO", .Codigo = "20180"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ALLIANCE", .Tipo = "CREDITO", .Codigo = "00387"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CITY BUSINESS", .Tipo = "CREDITO", .Codigo = "00388"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CONVENICARD", .Tipo = "CREDITO", .Codigo = "00389"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DROGABELLA", .Tipo = "CREDITO", .Codigo = "00390"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FLEXOCARD", .Tipo = "CREDITO", .Codigo = "00391"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "HUGCARDS", .Tipo = "CREDITO", .Codigo = "00392"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "QUATROCARD", .Tipo = "CREDITO", .Codigo = "00393"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ROMCARD", .Tipo = "CREDITO", .Codigo = "00394"})
        ' The suffix 184 appears three times with unrelated owners: 20184 is this brand's debit
        ' code, 00184 is another brand's credit code and 10184 is a third brand's voucher. The
        ' leading two digits are part of the identity, not a separable category.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ROMCARD", .Tipo = "DEBITO", .Codigo = "20184"})
        ' Within this group the rows come in the order credit, debit, voucher. Other groups use a
        ' different order, so the first row found for a name is not necessarily its credit row.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ROMCARD", .Tipo = "VOUCHER", .Codigo = "10264"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SYSTEMCARD", .Tipo = "CREDITO", .Codigo = "00395"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "UNOCARD", .Tipo = "CREDITO", .Codigo = "00396"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "UTILIZECARDS", .Tipo = "CREDITO", .Codigo = "00397"})
        ' A brand can have both a plain CREDITO code and a CREDITO PRIVATE LABEL code. The two are
        ' separate entries with separate codes, so choosing a brand by name alone is ambiguous.
        lst.Add(New BandeiraPadraoConst With {.Nome = "UTILIZECARDS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00398"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VERYCARD", .Tipo = "CREDITO", .Codigo = "00399"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VMX", .Tipo = "CREDITO", .Codigo = "00400"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "AUTOCRED CARD", .Tipo = "CREDITO", .Codigo = "00401"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BLUECASH", .Tipo = "CREDITO", .Codigo = "00402"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MICROMOB", .Tipo = "CREDITO", .Codigo = "00403"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "QUALICARD", .Tipo = "CREDITO", .Codigo = "00404"})
        ' 00404 and 00405 are consecutive but carry different Tipo values. Moving a brand from
        ' plain credit to private label means a new row with a new code, not an edit to Tipo on
        ' the old row, or callers holding 00404 would get the wrong type.
        lst.Add(New BandeiraPadraoConst With {.Nome = "QUALICARD", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00405"})

        ' This group shows one name carrying nine types, each with its own code. The code, not the
        ' name, decides which of these rows a lookup returns.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "CREDITO", .Codigo = "00155"})
        ' The brand's eight types take codes from all three prefixes: 00155 and 00229, then 20136
        ' and 20157, then 10232 to 10236. Whatever groups by brand has to collect by Nome, and
        ' whatever identifies a single row has to use Codigo.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "DEBITO", .Codigo = "20136"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "VOUCHER", .Codigo = "10232"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10233"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "VOUCHER REFEICAO", .Codigo = "10234"})
        ' COMBUSTIVEL at 10235 and COMBUSTIVEL FROTA at 10236 are one apart but are different Tipo
        ' values. A report that counts fuel rows by exact Tipo puts them in separate buckets.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "COMBUSTIVEL", .Codigo = "10235"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10236"})
        ' PRIVATE LABEL credit codes use the same 00 prefix as ordinary credit codes, and PRIVATE
        ' LABEL debit codes use 20. The prefix therefore cannot tell a private label from a
        ' standard card.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00229"})
        ' DEBITO PRIVATE LABEL is rare in this table. The other rows with it are 20155 and the
        ' pair 20248/20249 further down. Code that expects every private label row to be a credit
        ' type will mishandle these debit codes.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET", .Tipo = "DEBITO PRIVATE LABEL", .Codigo = "20157"})

        ' Single-row brands like this one have a CREDITO code only. Their names must match exactly
        ' for any name-based display, since nothing else ties them to other rows.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ATACADAO", .Tipo = "CREDITO", .Codigo = "00163"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARREFOUR", .Tipo = "CREDITO", .Codigo = "00164"})

        ' 00095 is the smallest non-zero five-digit code. Sorting by the Codigo string puts
        ' eight-digit "00040018" before it, because character comparison stops at "0004" against
        ' "0009". Sorting by numeric value gives 95 before 40018. The two sort keys mix the widths
        ' differently.
        lst.Add(New BandeiraPadraoConst With {.Nome = "APOLOCARD", .Tipo = "CREDITO", .Codigo = "00095"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GLOBALCOOPER", .Tipo = "CREDITO", .Codigo = "00096"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PRATI", .Tipo = "CREDITO", .Codigo = "00097"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SUPPERCARD", .Tipo = "CREDITO", .Codigo = "00098"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "QUALITA", .Tipo = "CREDITO", .Codigo = "00099"})
        ' Every GIFT row here has a 10 prefix: 10100, 10103, 10239, 10240 and 10252. The same
        ' prefix also carries voucher, fuel and wallet types, so a 10 prefix still doesn't
        ' identify GIFT.
        lst.Add(New BandeiraPadraoConst With {.Nome = "QUALITA", .Tipo = "GIFT", .Codigo = "10100"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TECBIZ", .Tipo = "CREDITO", .Codigo = "00101"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TODO", .Tipo = "CREDITO", .Codigo = "00102"})
        ' Here the GIFT code 10103 is one more than a credit code 00102 with a different prefix.
        ' Grouping by the numeric value without its prefix would wrongly pair this row with
        ' unrelated 00103 or 20103 codes if those existed.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TODO", .Tipo = "GIFT", .Codigo = "10103"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VECELLCARD", .Tipo = "CREDITO", .Codigo = "00104"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ACCENTIV", .Tipo = "CREDITO", .Codigo = "00107"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ASPEB", .Tipo = "CREDITO", .Codigo = "00108"})

        ' These three codes climb by one across three prefixes: 00109, 10110 and 20111. Elsewhere
        ' a brand's codes are far apart, so neither layout can be assumed when looking for a
        ' brand's other rows.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALE EXPRESS", .Tipo = "CREDITO", .Codigo = "00109"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALE EXPRESS", .Tipo = "VOUCHER", .Codigo = "10110"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALE EXPRESS", .Tipo = "DEBITO", .Codigo = "20111"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GOLDICARD", .Tipo = "COMBUSTIVEL", .Codigo = "10112"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FLEETCARD", .Tipo = "COMBUSTIVEL", .Codigo = "10113"})
        ' A brand's voucher code can be placed far from its fuel code, here 10113 and 10152.
        ' Filtering this brand's rows by a narrow code range would drop one of them.
        lst.Add(New BandeiraPadraoConst With {.Nome = "FLEETCARD", .Tipo = "VOUCHER", .Codigo = "10152"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DAYCARD", .Tipo = "CREDITO", .Codigo = "00114"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "DAYCARD", .Tipo = "DEBITO", .Codigo = "20115"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "HUBPREPAID", .Tipo = "VOUCHER", .Codigo = "10116"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "HUBPREPAID", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10313"})
        ' The voucher variants 10313 and 10314 sit next to 10311 and 10312, which belong to other
        ' brands. Neighbouring numbers do not imply a shared brand.
        lst.Add(New BandeiraPadraoConst With {.Nome = "HUBPREPAID", .Tipo = "VOUCHER REFEICAO", .Codigo = "10314"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FLEXFROTA", .Tipo = "COMBUSTIVEL", .Codigo = "10117"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "RVCARDS", .Tipo = "CREDITO", .Codigo = "00118"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "LEADER", .Tipo = "CREDITO", .Codigo = "00119"})
        ' A brand's private label code can be hundreds above its plain credit code, here 00119 and
        ' 00450. The 00450 value also breaks the private label run near 00449 and 00451 further
        ' down, which is why that run skips it.
        lst.Add(New BandeiraPadraoConst With {.Nome = "LEADER", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00450"})

        ' This CREDITO entry carries a code that starts with 20, which is why the type must come
        ' from Tipo and not from the code prefix.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CONVENIOFACIL", .Tipo = "CREDITO", .Codigo = "20120"})

        ' This brand appears in three five-digit rows here and again as a wallet with eight-digit
        ' code 00040018. Selecting rows by Nome alone returns four rows with four different types.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TICKETLOG", .Tipo = "CREDITO", .Codigo = "00124"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "TICKETLOG", .Tipo = "COMBUSTIVEL", .Codigo = "10125"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "TICKETLOG", .Tipo = "DEBITO", .Codigo = "20126"})

        ' This name appears again later as a CARTEIRA DIGITAL entry with an eight-digit code. The
        ' two rows have different codes and types, so each code lookup returns only its own row.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VELOE", .Tipo = "COMBUSTIVEL", .Codigo = "10136"})

        ' Names close to others in spelling are separate rows. Matching on Nome with Contains or a
        ' fuzzy comparison can return several brands, while an exact code comparison returns only
        ' this one.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PAGSIMPLES", .Tipo = "CREDITO", .Codigo = "00131"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VOXCRED", .Tipo = "CREDITO", .Codigo = "00138"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "WIZEO", .Tipo = "COMBUSTIVEL", .Codigo = "10139"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BORBANET", .Tipo = "CREDITO", .Codigo = "00140"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALIDADE CARD", .Tipo = "CREDITO", .Codigo = "00157"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "RG CARD", .Tipo = "CREDITO", .Codigo = "00158"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TAURUS CARD", .Tipo = "CREDITO", .Codigo = "00159"})

        ' Codes within a brand are not consecutive and are not grouped by number. Here the three
        ' voucher codes are 10140, 10141 and 10315. Check a new code against the whole table
        ' before adding it, not just against its brand group.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BEN VISAVALE", .Tipo = "VOUCHER REFEICAO", .Codigo = "10140"})
        ' 10141 here and 20141 further down belong to different brands. The shared last three
        ' digits mean nothing, so a code entered without its prefix cannot be resolved.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BEN VISAVALE", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10141"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BEN VISAVALE", .Tipo = "VOUCHER", .Codigo = "10315"})

        ' This group lists its voucher row before its credit row. Taking the first row for a name
        ' therefore gives a voucher here but a credit row for most other brands.
        lst.Add(New BandeiraPadraoConst With {.Nome = "AVANCARD", .Tipo = "VOUCHER", .Codigo = "10143"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "AVANCARD", .Tipo = "CREDITO", .Codigo = "00266"})

        ' This brand's credit code 00143 and the voucher code 10143 just above belong to different
        ' brands. Both convert to different integers, 143 and 10143, so numeric lookups keep them
        ' apart.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BONUSCRED", .Tipo = "CREDITO", .Codigo = "00143"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BONUSCRED", .Tipo = "VOUCHER", .Codigo = "10146"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDIALIMENTACAO", .Tipo = "VOUCHER", .Codigo = "10149"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DIAMANTE CARD", .Tipo = "CREDITO", .Codigo = "00147"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "EUCARD", .Tipo = "VOUCHER", .Codigo = "10150"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "EUCARD", .Tipo = "CREDITO", .Codigo = "00267"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "EUCARD", .Tipo = "DEBITO", .Codigo = "20185"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FACECARD", .Tipo = "VOUCHER", .Codigo = "10151"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "FACECARD", .Tipo = "CREDITO", .Codigo = "00270"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "FACECARD", .Tipo = "DEBITO", .Codigo = "20187"})

        ' The suffix 149 occurs three times with different owners: 00149 here, voucher 10149 above
        ' and debit 20149 further down. Each is a full code on its own row.
        lst.Add(New BandeiraPadraoConst With {.Nome = "JET CARD", .Tipo = "CREDITO", .Codigo = "00149"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "LECARD", .Tipo = "VOUCHER", .Codigo = "10153"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "LECARD", .Tipo = "CREDITO", .Codigo = "00262"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ONECARD", .Tipo = "CREDITO", .Codigo = "00150"})
        ' A StartsWith test on Codigo for this brand's five-digit credit code "00150" also matches
        ' the eight-digit wallet code "00150001" further down, which belongs to another brand.
        ' Compare the whole string, or the whole number: 150 and 150001 never collide.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ONECARD", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10375"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALCARD", .Tipo = "CREDITO", .Codigo = "00151"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALCARD", .Tipo = "DEBITO", .Codigo = "20141"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALCARD", .Tipo = "VOUCHER", .Codigo = "10182"})
        ' This brand's voucher-type codes are 10368, 10369 and 10373. The codes 10371 and 10372 in
        ' between belong to another brand, so a brand's codes cannot be read as one contiguous
        ' range.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALCARD", .Tipo = "VOUCHER REFEICAO", .Codigo = "10368"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALCARD", .Tipo = "COMBUSTIVEL", .Codigo = "10369"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "PERSONALCARD", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10373"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SYSTEM FARMA", .Tipo = "CREDITO", .Codigo = "00152"})

        ' The same group puts voucher, credit and debit codes far apart: 10160, 00248 and 20165.
        ' Nothing in one code predicts the others, so each must be looked up in the table.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VS CARD", .Tipo = "VOUCHER", .Codigo = "10160"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VS CARD", .Tipo = "CREDITO", .Codigo = "00248"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VS CARD", .Tipo = "DEBITO", .Codigo = "20165"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "LIV", .Tipo = "CREDITO", .Codigo = "00153"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "LIV", .Tipo = "DEBITO", .Codigo = "20134"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ROTACARD", .Tipo = "COMBUSTIVEL", .Codigo = "10161"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SINDSPAM", .Tipo = "CREDITO", .Codigo = "00156"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SINDSPAM", .Tipo = "DEBITO", .Codigo = "20138"})

        ' This credit code is 00166 but its debit partner is 20244, right after the 20243 debit of
        ' the first run above. This is the row that breaks an offset-based guess of debit codes.
        lst.Add(New BandeiraPadraoConst With {.Nome = "AVBR", .Tipo = "CREDITO", .Codigo = "00166"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "AVBR", .Tipo = "DEBITO", .Codigo = "20244"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VUON", .Tipo = "CREDITO", .Codigo = "00167"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDCESTA", .Tipo = "CREDITO", .Codigo = "00168"})

        ' These two adjacent brands step in parallel: credits 00170/00171, debits 20142/20143 and
        ' vouchers 10183/10184. The parallel does not continue into the next groups, so it is no
        ' rule.
        lst.Add(New BandeiraPadraoConst With {.Nome = "LIFECARD", .Tipo = "CREDITO", .Codigo = "00170"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "LIFECARD", .Tipo = "DEBITO", .Codigo = "20142"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "LIFECARD", .Tipo = "VOUCHER", .Codigo = "10183"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TRIOCARD", .Tipo = "CREDITO", .Codigo = "00171"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "TRIOCARD", .Tipo = "DEBITO", .Codigo = "20143"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "TRIOCARD", .Tipo = "VOUCHER", .Codigo = "10184"})

        ' From here to the group ending at 20150, credit and debit codes move together with a gap
        ' of 20146 − 174 = 19972. That differs from the 19860 gap near the top, which is further
        ' proof that no fixed offset links the two prefixes.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BRASIL CONVENIOS", .Tipo = "CREDITO", .Codigo = "00174"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BRASIL CONVENIOS", .Tipo = "DEBITO", .Codigo = "20146"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CDC CARD", .Tipo = "CREDITO", .Codigo = "00175"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CDC CARD", .Tipo = "DEBITO", .Codigo = "20147"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GRAALCARD", .Tipo = "CREDITO", .Codigo = "00176"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "GRAALCARD", .Tipo = "DEBITO", .Codigo = "20148"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GRANDCARD", .Tipo = "CREDITO", .Codigo = "00177"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "GRANDCARD", .Tipo = "DEBITO", .Codigo = "20149"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ITACARD", .Tipo = "CREDITO", .Codigo = "00178"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "ITACARD", .Tipo = "DEBITO", .Codigo = "20150"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "REDEMED", .Tipo = "CREDITO", .Codigo = "00179"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ECXCARD", .Tipo = "CREDITO", .Codigo = "00181"})
        ' COMBUSTIVEL FROTA 10186 here and plain COMBUSTIVEL 10187 on the next brand are adjacent
        ' numbers with different types and owners. The Tipo on each row decides, not the numeric
        ' neighbourhood.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ECXCARD", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10186"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TRUCKPAG", .Tipo = "COMBUSTIVEL", .Codigo = "10187"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DOTZ", .Tipo = "CREDITO", .Codigo = "00182"})
        ' 20153 is this brand's debit code, while its credit code is 00182. As with most brands,
        ' the two share no digits beyond the prefix patterns.
        lst.Add(New BandeiraPadraoConst With {.Nome = "DOTZ", .Tipo = "DEBITO", .Codigo = "20153"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ACICREDI", .Tipo = "CREDITO", .Codigo = "00183"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "AESP CONVENIO", .Tipo = "CREDITO", .Codigo = "00184"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "AGUIA CARD", .Tipo = "CREDITO", .Codigo = "00185"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ARCOMCREDICARD", .Tipo = "CREDITO", .Codigo = "00186"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ASSUFOP CARD", .Tipo = "CREDITO", .Codigo = "00187"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "AVANTISYS", .Tipo = "CREDITO", .Codigo = "00188"})

        ' From here the voucher codes rise with gaps, 10190, 10191, 10193, 10194 and 10196, across
        ' different brands. Don't fill a gap by assuming it is free. Search the whole table for
        ' the value first.
        lst.Add(New BandeiraPadraoConst With {.Nome = "AZUL CARD", .Tipo = "VOUCHER", .Codigo = "10190"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BANDCARD", .Tipo = "CREDITO", .Codigo = "00189"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BANDCARD", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10191"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BANK", .Tipo = "VOUCHER", .Codigo = "10193"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BICARTOES", .Tipo = "VOUCHER", .Codigo = "10194"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BLUEBANK", .Tipo = "VOUCHER", .Codigo = "10196"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CAMPELOCARD", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10197"})
        ' Another group lists a voucher type before its credit row. The order in which a brand's
        ' rows are added carries no meaning.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CAMPELOCARD", .Tipo = "CREDITO", .Codigo = "00190"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTAO CONFIANCA", .Tipo = "CREDITO", .Codigo = "00191"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTAO CONFIANCA", .Tipo = "VOUCHER", .Codigo = "10198"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTAO HORTIFRUTI", .Tipo = "CREDITO", .Codigo = "00192"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "IRANI", .Tipo = "CREDITO", .Codigo = "00193"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "IRANI", .Tipo = "VOUCHER", .Codigo = "10199"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "IRANI", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10200"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTAO LEVEMAIS", .Tipo = "CREDITO", .Codigo = "00194"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTAO MONTREAL", .Tipo = "CREDITO", .Codigo = "00195"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTAO NALIN", .Tipo = "CREDITO", .Codigo = "00196"})

        ' This brand has a CREDITO PRIVATE LABEL row but no plain CREDITO row. A type filter on
        ' exactly "CREDITO" will not list it at all.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CARTOES BRAIZINHO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00197"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CATTANCARD", .Tipo = "CREDITO", .Codigo = "00198"})

        ' This name starts with the whole previous name. StartsWith on Nome with the shorter name
        ' returns both rows, so pick a brand by code or by exact equality.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CATTANCARD FORTBRASIL", .Tipo = "CREDITO", .Codigo = "00199"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CLUBE DEMAIS", .Tipo = "CREDITO", .Codigo = "00200"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CLUBE DEMAIS", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10201"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "COOPECIC CARD", .Tipo = "CREDITO", .Codigo = "00201"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "COOPERATIVO", .Tipo = "CREDITO", .Codigo = "00202"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDIALTO CARD", .Tipo = "CREDITO", .Codigo = "00203"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDINOVA CARD", .Tipo = "CREDITO", .Codigo = "00204"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDIPINHO CARD", .Tipo = "CREDITO", .Codigo = "00205"})

        ' These voucher rows, 10203, 10204 and 10206, belong to three different single-row brands.
        ' The list holds many one-row brands, so any per-brand logic must work with one row as
        ' well as with many.
        lst.Add(New BandeiraPadraoConst With {.Nome = "EDIZ", .Tipo = "VOUCHER", .Codigo = "10203"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ENSCON CARD", .Tipo = "VOUCHER", .Codigo = "10204"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GIRACARD", .Tipo = "VOUCHER", .Codigo = "10206"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "IDEALCARD", .Tipo = "VOUCHER", .Codigo = "10207"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "IDEALCARD", .Tipo = "CREDITO", .Codigo = "00249"})
        ' The last word of this name also appears in two other brands' names further down. A
        ' Contains search on it returns rows from three brands.
        lst.Add(New BandeiraPadraoConst With {.Nome = "IDEALCARD", .Tipo = "DEBITO", .Codigo = "20166"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "IMPERATRIZ", .Tipo = "CREDITO", .Codigo = "00207"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "IMPERATRIZ", .Tipo = "VOUCHER", .Codigo = "10208"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "LAGOACRED CARD", .Tipo = "CREDITO", .Codigo = "00208"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MAISFACIL", .Tipo = "CREDITO", .Codigo = "00209"})
        ' Plain credit 00209 and private label 00237 for one brand are far apart. Code that pairs
        ' them must go by Nome and Tipo, since the numbers give no link.
        lst.Add(New BandeiraPadraoConst With {.Nome = "MAISFACIL", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00237"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "NEOCARD", .Tipo = "CREDITO", .Codigo = "00210"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "NEUS", .Tipo = "VOUCHER", .Codigo = "10209"})

        ' This name extends the previous one by a word. The two are separate brands with adjacent
        ' voucher codes 10209 and 10210, so exact name matching is needed to keep them apart.
        lst.Add(New BandeiraPadraoConst With {.Nome = "NEUS MINAS", .Tipo = "VOUCHER", .Codigo = "10210"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PAGUEMENOS", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10211"})
        ' VOUCHER BENEFICIO codes run from 10223 to 10229 but are spread over several brands, in a
        ' different order from their numbers. Sort explicitly before showing them as a sequence.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PAGUEMENOS", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10223"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PG CARD", .Tipo = "VOUCHER", .Codigo = "10212"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PITCARD", .Tipo = "CREDITO", .Codigo = "00211"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "QUEIROZ PREMIUM", .Tipo = "CREDITO", .Codigo = "00212"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "QUEIROZ PREMIUM", .Tipo = "VOUCHER", .Codigo = "10213"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "QUEIROZ PREMIUM", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10214"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "REDE CUIDAR", .Tipo = "CREDITO", .Codigo = "00213"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SAVEGNAGO", .Tipo = "CREDITO", .Codigo = "00214"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SERTAO CARD", .Tipo = "CREDITO", .Codigo = "00215"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SERTAO CARD", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10226"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SERVIR", .Tipo = "CREDITO", .Codigo = "00216"})
        ' Code 10225 is added after 10226 from the group above. Insertion order and numeric order
        ' differ even among adjacent rows.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SERVIR", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10225"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SIACARD", .Tipo = "CREDITO", .Codigo = "00217"})

        ' A three-letter name is a substring of several longer names in this table. Any Contains
        ' match on Nome for it returns unrelated brands, so an exact comparison is needed.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIM", .Tipo = "CREDITO", .Codigo = "00218"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SINDCONVENIOS", .Tipo = "VOUCHER", .Codigo = "10215"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SITECC", .Tipo = "CREDITO", .Codigo = "00219"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "STILOA CARD", .Tipo = "CREDITO", .Codigo = "00221"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SUPERCRED", .Tipo = "CREDITO", .Codigo = "00222"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SUPERCRED", .Tipo = "VOUCHER", .Codigo = "10218"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TORRA TORRA", .Tipo = "CREDITO", .Codigo = "00224"})
        ' This brand's private label code 00413 sits inside the long private label run further
        ' down. That run skips 00413 because this row already uses it, and a new code must not
        ' reuse it.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TORRA TORRA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00413"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "UAICARD", .Tipo = "CREDITO", .Codigo = "00225"})

        ' This brand has five rows across all three prefixes: 10219, 10220, 10228, 00265 and
        ' 20182. Collecting a brand's full set requires a scan of the whole list by exact Nome.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEMAIS", .Tipo = "VOUCHER", .Codigo = "10219"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEMAIS", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10220"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEMAIS", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10228"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEMAIS", .Tipo = "CREDITO", .Codigo = "00265"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEMAIS", .Tipo = "DEBITO", .Codigo = "20182"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VALLE REAL", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10221"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "VALLE REAL", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10229"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VEGAS", .Tipo = "VOUCHER", .Codigo = "10222"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VIPCARD", .Tipo = "CREDITO", .Codigo = "00226"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ZEMA", .Tipo = "CREDITO", .Codigo = "00227"})
        ' Debit 20247 comes long after credit 00227 numerically. The debit codes near it, 20245
        ' and 20246, belong to brands added much later in the list.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ZEMA", .Tipo = "DEBITO", .Codigo = "20247"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PARACATU CARD", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10224"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SINTRAM", .Tipo = "VOUCHER BENEFICIO", .Codigo = "10227"})

        ' 00406 is added among 002xx codes, far from its numeric neighbours 00405 and 00407.
        ' Insertion order is no guide to numeric order.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ACIACCARD", .Tipo = "CREDITO", .Codigo = "00406"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEPRES SYSDATA", .Tipo = "GIFT", .Codigo = "10239"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VALEPRES PEELA", .Tipo = "GIFT", .Codigo = "10240"})

        ' The four names here share a first word and each has exactly one private label row, 00231
        ' to 00234. A StartsWith on that word returns all four, and an exact match returns one.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BRADESCARD", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00231"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BRADESCARD ELO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00232"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BRADESCARD VISA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00233"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BRADESCARD MASTERCARD", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00234"})

        ' Many digital wallet names in this five-digit 10xxx block appear again in the eight-digit
        ' block further down. A name lookup could return either one, depending on list order.
        lst.Add(New BandeiraPadraoConst With {.Nome = "MERCADO PAGO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10316"})

        ' These five-digit wallet codes run 10316 to 10323, and the same names appear again
        ' further down with eight-digit codes. A dictionary keyed by Nome, as
        ' Enumerable.ToDictionary builds, throws on such duplicate keys, so key any map by Codigo.
        lst.Add(New BandeiraPadraoConst With {.Nome = "IZPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10317"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VEE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10318"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MONEYPAG", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10319"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CIELO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10320"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PICPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10321"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "4ALL", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10322"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TAPAGO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10323"})

        ' GIFT 10252 breaks into the wallet run, and this brand's debit private label code 20155
        ' is unrelated to it numerically. The 10 prefix holds several types side by side.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BLACKHAWK", .Tipo = "GIFT", .Codigo = "10252"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BLACKHAWK", .Tipo = "DEBITO PRIVATE LABEL", .Codigo = "20155"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GOLDENFARMA", .Tipo = "CREDITO", .Codigo = "00235"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MEU VALE", .Tipo = "CREDITO", .Codigo = "00236"})
        ' This brand's debit 20156 and credit 00236 are here, and the same name returns later as a
        ' wallet with 00660014. That gives three rows, three types and two code widths under one
        ' name.
        lst.Add(New BandeiraPadraoConst With {.Nome = "MEU VALE", .Tipo = "DEBITO", .Codigo = "20156"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ONESMART", .Tipo = "VOUCHER", .Codigo = "10254"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "ONESMART", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10371"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "ONESMART", .Tipo = "VOUCHER REFEICAO", .Codigo = "10372"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CARD IDEAL", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10255"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CARD IDEAL", .Tipo = "CREDITO", .Codigo = "00258"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CARD IDEAL", .Tipo = "DEBITO", .Codigo = "20175"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TROCO SIMPLES", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10324"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BEEVALE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10325"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BRINKSPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10326"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PAGBANK", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10327"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ORO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10328"})

        ' These two wallet codes, 10256 and 10257, are lower than the 10316 run above although
        ' they were added later. The same brands appear again with eight-digit codes, one of them
        ' with a differently written name.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CONNECTYPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10256"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ABM CASH", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10257"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "UAUH", .Tipo = "CREDITO", .Codigo = "00239"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "UAUH", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10258"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "UAUH", .Tipo = "VOUCHER ALIMENTACAO", .Codigo = "10259"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "UAUH", .Tipo = "VOUCHER REFEICAO", .Codigo = "10260"})
        ' VOUCHER FARMACIA appears only on this row. A type list built from the table will have
        ' this type once, and code that handles a fixed set of types must allow for it.
        lst.Add(New BandeiraPadraoConst With {.Nome = "UAUH", .Tipo = "VOUCHER FARMACIA", .Codigo = "10261"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "UAUH", .Tipo = "VOUCHER", .Codigo = "10262"})

        ' This name and a similar two-word name above differ only by a space and a word. Exact
        ' equality keeps them apart, and loose matching does not.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BRASILCARD", .Tipo = "CREDITO", .Codigo = "00240"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MGCARD", .Tipo = "CREDITO", .Codigo = "00245"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "MGCARD", .Tipo = "DEBITO", .Codigo = "20162"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BOA CONVENIOS", .Tipo = "CREDITO", .Codigo = "00242"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BOA CONVENIOS", .Tipo = "DEBITO", .Codigo = "20159"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDFACIL", .Tipo = "CREDITO", .Codigo = "00243"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDFACIL", .Tipo = "DEBITO", .Codigo = "20160"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ASCIPAM", .Tipo = "CREDITO", .Codigo = "00244"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "ASCIPAM", .Tipo = "DEBITO", .Codigo = "20161"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "QCARD", .Tipo = "CREDITO", .Codigo = "00246"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "QCARD", .Tipo = "DEBITO", .Codigo = "20163"})

        ' StartsWith on the first word of this name matches eleven rows: the nine of the earlier
        ' brand and the two here. Exact equality on Nome gives two.
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET IDEAL", .Tipo = "CREDITO", .Codigo = "00241"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SIAPNET IDEAL", .Tipo = "DEBITO", .Codigo = "20158"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "COOPELIFE", .Tipo = "CREDITO", .Codigo = "00247"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "COOPELIFE", .Tipo = "DEBITO", .Codigo = "20164"})

        ' From here, credit codes 00250 to 00261 pair with debit codes 20167 to 20178, a gap of
        ' 20167 − 250 = 19917. This is a third different gap, and the rows at 00254 and 20171 are
        ' not in this run.
        lst.Add(New BandeiraPadraoConst With {.Nome = "FAMILLY", .Tipo = "CREDITO", .Codigo = "00250"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "FAMILLY", .Tipo = "DEBITO", .Codigo = "20167"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDPUBLICO", .Tipo = "CREDITO", .Codigo = "00251"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CREDPUBLICO", .Tipo = "DEBITO", .Codigo = "20168"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MURY", .Tipo = "CREDITO", .Codigo = "00252"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "MURY", .Tipo = "DEBITO", .Codigo = "20169"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MASTERPLUS", .Tipo = "CREDITO", .Codigo = "00253"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "MASTERPLUS", .Tipo = "DEBITO", .Codigo = "20170"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CLUBECAMPO", .Tipo = "CREDITO", .Codigo = "00255"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CLUBECAMPO", .Tipo = "DEBITO", .Codigo = "20172"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "NUTRICHECK", .Tipo = "CREDITO", .Codigo = "00256"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "NUTRICHECK", .Tipo = "DEBITO", .Codigo = "20173"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SOULCARD", .Tipo = "CREDITO", .Codigo = "00257"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SOULCARD", .Tipo = "DEBITO", .Codigo = "20174"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ULTRACRED", .Tipo = "CREDITO", .Codigo = "00259"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "ULTRACRED", .Tipo = "DEBITO", .Codigo = "20176"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PILARCRED", .Tipo = "CREDITO", .Codigo = "00260"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "PILARCRED", .Tipo = "DEBITO", .Codigo = "20177"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SAMERICA", .Tipo = "CREDITO", .Codigo = "00261"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SAMERICA", .Tipo = "DEBITO", .Codigo = "20178"})

        ' This name extends a wallet name that appears with codes 10320 and 80001000. Searching
        ' Nome by prefix merges credit, debit and wallet rows of what are separate entries.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CIELO QR CODE", .Tipo = "CREDITO", .Codigo = "00263"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "CIELO QR CODE", .Tipo = "DEBITO", .Codigo = "20179"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CROSCARD", .Tipo = "CREDITO", .Codigo = "00264"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SANCARD", .Tipo = "CREDITO", .Codigo = "00268"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "SANCARD", .Tipo = "DEBITO", .Codigo = "20186"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BAMEX", .Tipo = "VOUCHER", .Codigo = "10329"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "BAMEX", .Tipo = "COMBUSTIVEL FROTA", .Codigo = "10330"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VIASOFTPAY", .Tipo = "VOUCHER", .Codigo = "10331"})
        ' Credit 00477 is added before 00478 and 00479 further down. The highest credit code is
        ' therefore not always on the last credit row added, so compute maxima over the list.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VIASOFTPAY", .Tipo = "CREDITO", .Codigo = "00477"})

        ' This private label run uses codes from 00409 to 00466 in order. It skips 00413 and
        ' 00450, which already belong to rows above, and any new private label code must be
        ' checked against those too.
        lst.Add(New BandeiraPadraoConst With {.Nome = "DIBS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00409"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "KALLAN", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00410"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ED", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00411"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SHOEBIZ", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00412"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "KHELF", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00414"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MUITO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00415"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DI GASPI", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00416"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PONTAL CARD", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00417"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "HUMANITARIAN", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00418"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "NOVO MUNDO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00419"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TENNISBAR", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00420"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MAIS MEGA LOJA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00421"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SAITO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00422"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DEMANOS DIMANOS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00423"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ELMO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00424"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TESOURA DE OURO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00425"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "LOJAO DO BRAS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00426"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FREECENTER CALCADOS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00427"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MAGAZINE DA ECONOMIA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00428"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "POLYELLE", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00429"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "KATTAN", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00430"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "EMANUELLE PE", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00431"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "EMMANUELLE SE", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00432"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "KATUXA CALCADOS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00433"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GRIPPON SP", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00434"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ESKALA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00435"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DENY SPORTS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00436"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PRINCESA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00437"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DEL FIORI", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00438"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PAQUETA CALCADOS LT", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00439"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "3B", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00440"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ROLDAO ATACADISTA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00441"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ESTUDIO SHOES", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00442"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PASSARELA MODAS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00443"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ITAPUA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00444"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "OBJETIVA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00445"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PONTO MIX", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00446"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CASA E VIDEO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00447"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SONHO DOS PES", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00448"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SAPATELLA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00449"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "COSTAZUL ALIMENTOS", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00451"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SUPERPRIX", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00452"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CAMPE", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00453"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "KIAB", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00454"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FONSEC", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00455"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SK", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00456"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DI SANTINNI", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00457"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "HAKUO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00458"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ZINZANE", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00459"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TACO", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00460"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "EPA E", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00461"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ALEGRIA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00462"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "REDE LITORAL", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00463"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CAEDU", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00464"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ZUKEN VIP", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00465"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "ECON CARD", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00466"})

        ' 00407 is added after 00466, out of numeric order. A consumer that assumes the last
        ' private label row has the highest code will be wrong here.
        lst.Add(New BandeiraPadraoConst With {.Nome = "KAWAKAMI", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00407"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BELLO CARD", .Tipo = "CREDITO", .Codigo = "00467"})
        ' Debit 20245 and the next group's 20246 continue the 2024x debit codes. 20244 and 20247
        ' belong to groups far above, so these numbers are interleaved across the list.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BELLO CARD", .Tipo = "DEBITO", .Codigo = "20245"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "IDID", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10353"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CASH BERTI", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10354"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "APTARE", .Tipo = "CREDITO", .Codigo = "00468"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "APTARE", .Tipo = "DEBITO", .Codigo = "20246"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MIDWAY", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00469"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MIDWAY VISA", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00471"})
        ' The visa variant is added with 00471 before the other variant's 00470. Each name has a
        ' credit and a debit private label row, and the base name on the row above has only a
        ' credit row.
        lst.Add(New BandeiraPadraoConst With {.Nome = "MIDWAY VISA", .Tipo = "DEBITO PRIVATE LABEL", .Codigo = "20249"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MIDWAY MASTERCARD", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00470"})
        lst.Add(New BandeiraPadraoConst With {.Nome = "MIDWAY MASTERCARD", .Tipo = "DEBITO PRIVATE LABEL", .Codigo = "20248"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TEUCARD", .Tipo = "CREDITO", .Codigo = "00472"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "UPI", .Tipo = "CREDITO", .Codigo = "00474"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DAFITI", .Tipo = "CREDITO PRIVATE LABEL", .Codigo = "00475"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "DISCOVER", .Tipo = "CREDITO", .Codigo = "00476"})

        ' This name has a space, and the eight-digit wallet further down writes the same letters
        ' without one. An exact Nome match will not connect 10374 with 00920030.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PAY FACE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "10374"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "FITCARD", .Tipo = "DEBITO", .Codigo = "20252"})
        ' This brand lists debit before voucher and has no credit row. The two codes, 20252 and
        ' 10380, share nothing, so each must be looked up separately.
        lst.Add(New BandeiraPadraoConst With {.Nome = "FITCARD", .Tipo = "VOUCHER", .Codigo = "10380"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SOMAPAY", .Tipo = "CREDITO", .Codigo = "00478"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BRACOV", .Tipo = "DEBITO", .Codigo = "20253"})
        ' 00479 is the highest five-digit credit code and 20253 on the row above is the highest
        ' debit code. Five-digit numeric values therefore stay at or below 20253, while the
        ' smallest eight-digit value is 40018, so numeric values from the two blocks never
        ' collide.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BRACOV", .Tipo = "CREDITO", .Codigo = "00479"})

        ' From here on, codes have eight digits instead of five. Stored as numbers, every one fits
        ' in an Integer. The largest, "80051004", is 80,051,004, far below the Int32 maximum of
        ' 2,147,483,647. An Integer parameter can therefore address the whole table.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VC +", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00150001"})

        ' The eight-digit code "00190002" begins with the same five characters as the five-digit
        ' credit code "00190" above. A prefix match on Codigo would confuse them, but the numbers
        ' 190002 and 190 differ.
        lst.Add(New BandeiraPadraoConst With {.Nome = "NUCASH", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00190002"})

        ' This name has already appeared with a five-digit code. A second row is needed because
        ' the lookup is by code, and each code has exactly one row.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VELOE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00200003"})

        ' Like several wallets here, this name already has a five-digit row, 10317. Callers that
        ' store a wallet's code must keep whichever width the rest of their data uses, because the
        ' two rows are separate.
        lst.Add(New BandeiraPadraoConst With {.Nome = "IZPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00210004"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "VEE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00260005"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MERCADO PAGO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00290006"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "MONEYPAG", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00300007"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "TROCO SIMPLES", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00340008"})

        ' The code "00380009" starts with the five characters of another brand's credit code
        ' "00380" near the top. Only whole-string or whole-number comparisons tell them apart.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ITAU", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00380009"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BEEVALE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00550010"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "BRINKSPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00580011"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PICPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00600012"})

        ' This wallet name differs from the five-digit wallet at 10327. The two are not linked in
        ' the table, and nothing here says they are the same brand.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PAGSEGURO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00650013"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CONNECTYPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00720021"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "AME DIGITAL", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00760023"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "UPBRASIL", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00810025"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "CASH BERTI", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00860027"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "COMPROPAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00870028"})

        ' This is the only eight-digit code starting with "01". As a number it is 1,030,037, well
        ' within the Integer range noted above.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CONDUCTOR", .Tipo = "CARTEIRA DIGITAL", .Codigo = "01030037"})

        ' The three codes from here share their first four digits but are still distinct values.
        ' Each needs its own entry, since a lookup matches the whole number and not a prefix.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PIX", .Tipo = "CARTEIRA DIGITAL", .Codigo = "60110024"})

        ' "60110042" and "60110043" differ only in the last digit. A lookup that trims or rounds
        ' the value would merge rows that have different names.
        lst.Add(New BandeiraPadraoConst With {.Nome = "PIX SAQUE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "60110042"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PIX TROCO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "60110043"})

        ' The eight-digit block is not in ascending code order either. This code is followed by
        ' smaller ones, such as "00920030" further down. Anything that relies on ordering must
        ' sort first.
        lst.Add(New BandeiraPadraoConst With {.Nome = "CIELO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "80001000"})

        ' Nome is not normalised. This name keeps an accented letter, while the five-digit entry
        ' for a similar name is written without the accent or space. A text comparison on Nome
        ' will treat the two as different brands.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TÁ PAGO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "80021002"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "4ALL", .Tipo = "CARTEIRA DIGITAL", .Codigo = "80031003"})

        ' The same Nome appears far above as a CREDITO PRIVATE LABEL row with 00469. Here it is a
        ' wallet with 80051004, so Nome alone cannot tell which type a caller means.
        lst.Add(New BandeiraPadraoConst With {.Nome = "MIDWAY", .Tipo = "CARTEIRA DIGITAL", .Codigo = "80051004"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "PAYFACE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00920030"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "RAPPI", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00970034"})

        ' This code, 00660014, is added after larger codes such as 80051004. Ascending order
        ' cannot be assumed anywhere in this eight-digit block.
        lst.Add(New BandeiraPadraoConst With {.Nome = "MEU VALE", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00660014"})

        ' "00120015" is added after "00660014" though it is numerically smaller. Also, no
        ' five-digit code "00120" exists here, so the prefix overlap seen with other wallet codes
        ' does not occur for every eight-digit code.
        lst.Add(New BandeiraPadraoConst With {.Nome = "VERDE CARD", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00120015"})

        ' This name extends an earlier name with an extra word. A lookup using StartsWith or
        ' Contains on Nome would match both rows.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TROCO SIMPLES DOACAO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00340017"})

        ' At 40018, "00040018" is the smallest eight-digit value. It is the value that keeps every
        ' eight-digit code above the five-digit maximum of 20253.
        lst.Add(New BandeiraPadraoConst With {.Nome = "TICKETLOG", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00040018"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "GOODCARD", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00130019"})

        ' Here the name is written with an underscore, while the five-digit entry for the same
        ' brand uses a space. Exact-match name searches will not link the two.
        lst.Add(New BandeiraPadraoConst With {.Nome = "ABM_CASH", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00640020"})

        lst.Add(New BandeiraPadraoConst With {.Nome = "SEM PARAR", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00840026"})

        ' "60120033" shares only its first three digits with the "6011" codes above. It is a
        ' separate row with its own name.
        lst.Add(New BandeiraPadraoConst With {.Nome = "QR PAGO", .Tipo = "CARTEIRA DIGITAL", .Codigo = "60120033"})

        ' The name includes digits, and this is the last row added. Code that reads the final row
        ' of the list as the newest or highest code would get 00980035, which is not the numeric
        ' maximum.
        lst.Add(New BandeiraPadraoConst With {.Nome = "BANCO24HORAS", .Tipo = "CARTEIRA DIGITAL", .Codigo = "00980035"})

        ' The list returned is complete and newly built. An empty result is not possible, because
        ' every entry above is always added.
        Return lst

    End Function

    ''' <summary>
    ''' Looks up one entry by its numeric code. The parameter is an Integer, so a caller holding a
    ''' code string such as "00377" must convert it first, and the leading zeros are lost in the
    ''' process. Whether the match succeeds depends on how CodigoInt relates to the stored Codigo
    ''' string.
    ''' </summary>
    Public Shared Function RetornarBandeiraPadrao(_codigo As Integer) As BandeiraPadraoConst
        ' Find scans the list in insertion order and returns the first match. If codes were ever
        ' repeated, every later entry with that code could never be returned, so codes must stay
        ' distinct. When no entry matches, Find returns the default value of BandeiraPadraoConst
        ' rather than throwing, so callers must check the result before using it. The full table
        ' is rebuilt on each call before the search. Calling this in a loop therefore repeats the
        ' whole build for every lookup, and each call returns a new object even for the same code.
        Return RetornarLista.Find(Function(p) p.CodigoInt = _codigo)
    End Function

End Class
