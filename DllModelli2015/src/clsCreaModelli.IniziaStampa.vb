' Builds the printed pages of one declaration from database rows. The cover record fills a fixed
' array of cover fields. Each detail table then fills a fixed-size string array, ten rows at a
' time. Every annex array keeps slots 1 to 16 for period, year and the eleven VAT-number
' characters, places rows from slot 17 in a fixed stride, and holds the running total in its last
' slot, plus a sign slot for the two signed tables. Each time ten rows are placed, the array goes
' to a page-creation method and its row slots are handed to SvuotaCampi. After each table's loop
' one more page is emitted with the closing total. The cover is read before any annex because the
' annex headers reuse its period characters and VAT digits.
Imports System.Windows.Forms

Partial Public Class clsCreaModelli
    ''' <summary>
    ''' Prints one declaration. It reads the cover record and, depending on TIPO, the four detail
    ''' tables of INTRA1 or of INTRA2. It emits a cover page, then annex pages of up to ten rows
    ''' each. Path is the template folder, checked before any query runs. Idc is the declaration ID
    ''' and ConnnessioneVista goes to ApriDataBase. On every exit the connection in Base is closed.
    ''' </summary>
    Public Function IniziaStampa(ByVal Path As String, ByVal Idc As String, ByVal ConnnessioneVista As String) As Boolean

        ' Cover slots 1 to 28 are used and slot 0 is never written. The whole array goes to
        ' CreaIntra1Allegato1 or CreaIntra2Allegato1, so each index is a position that page method
        ' reads; moving a value to another index moves it on the printed cover.
        Dim Frontespizio(28) As String
        ' Each annex buffer is sized to its layout. Here rows of 13 fields start at slot 17 with a
        ' stride of 13, so row ten spans 134 to 146, and 147, the upper bound, holds the total.
        Dim Allegato1(147) As String
        ' Rows of 11 fields with a stride of 11: row ten spans 116 to 126, 127 holds the sign of
        ' the total and 128 the total itself.
        Dim Allegato2(128) As String
        ' Rows of 10 fields with a stride of 10: row ten spans 107 to 116 and 117 holds the total.
        Dim Allegato3(117) As String
        ' Rows of 14 fields with a stride of 14: row ten spans 143 to 156 and 157 holds the total.
        Dim Allegato4(157) As String
        ' Used by the INTRA2 branch. Rows of 15 fields with a stride of 15: row ten spans 152 to
        ' 166 and 167 holds the total.
        Dim Allegato5(167) As String

        ' Rows of 12 fields with a stride of 12: row ten spans 125 to 136, 137 holds the sign and
        ' 138 the total.
        Dim AllegatoSez400(138) As String
        ' Rows of 11 fields with a stride of 11: row ten spans 116 to 126 and 127 holds the total.
        Dim AllegatoSez401(127) As String
        ' Rows of 15 fields with a stride of 15: row ten spans 152 to 166 and 167 holds the total.
        Dim AllegatoSez402(167) As String

        ' Single characters cut from the cover's PERIODO and anno fields. Only the group matching
        ' PERIODICITA is filled; the other stays empty. Periodo0 and Periodo1 are reused later as
        ' the period header of monthly annexes.
        Dim sAnnoBis As String
        Dim sMeseBis As String
        Dim sAnnoTer As String
        Dim sMeseTer As String
        Dim Periodo0 As String
        Dim Periodo1 As String
        Dim Periodo3 As String

        Dim Allegato As String
        ' Contatore is the 1-to-10 position of the current row on the page. ContaRighe is the
        ' first array slot of that row.
        Dim Contatore As Short

        ' Running total of one table. It is reset before each table but not between pages, so any
        ' total printed is cumulative from the table's first row.
        Dim Quadratura As Decimal


        ' Indices 1 to 11 hold one VAT character each and index 0 is unused. They are copied into
        ' slots 6 to 16 of every annex header.
        Dim sPartitaIVA(11) As String


        Dim ContaRighe As Short
        Dim Rec As ADODB.Recordset

        Dim EsistonoModelli As Boolean

        ' Clears what a previous run left behind: the list on FrmL is emptied, PDFPrincipale is
        ' dropped, and Path and Idc are kept in the class members PathModelli and IDs before any
        ' page method runs.
        FrmL.lstvLista.Items.Clear()
        PDFPrincipale = Nothing
        PathModelli = Path
        IDs = Idc

        ' ChiediData is called before any database work. DataStampa, which goes into cover slot
        ' 27, is read only after this call.
        ChiediData()

        'Controllo esistenza modelli
        ApriDataBase(ConnnessioneVista)
        ' The Try opens after ApriDataBase, so the Finally block closes Base on every path from
        ' here on, including the early return for missing templates and any exception.
        Try
        EsistonoModelli = ControllaEsistenzaModelli(Path)
        ' Returning here is the only way the method yields False, and no query has run yet. Every
        ' other normal exit returns True.
        If EsistonoModelli = False Then
            Return EsistonoModelli
        End If

        ' One Recordset variable serves every query. It is closed and set to Nothing after each
        ' table, so the Finally block only has to close one left open by an exception.
        Rec = New ADODB.Recordset

        ' Starting every period piece as empty means that an unmatched PERIODICITA, or a missing
        ' cover row, leaves empty strings rather than Nothing in the cover slots.
        Allegato = ""
        Periodo0 = ""
        Periodo1 = ""
        sAnnoBis = ""
        sMeseBis = ""
        sMeseTer = ""
        sAnnoTer = ""
        Periodo3 = ""

        Contatore = 1
        ContaRighe = 0

        Quadratura = 0
        'Cerco il Record     
        Cursor.Current = Cursors.WaitCursor
        ' CLng turns Idc into a number before it is concatenated into the SQL text. A non-numeric
        ' Idc therefore throws here, inside the Try, and Base is still closed.
        Rec.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & CLng(Idc) & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' When no cover row exists, the whole cover block is skipped and Allegato stays empty. The
        ' dispatch below then reaches Case Else and only shows a message.
        If Rec.EOF = False Then

            ''Controllo Partita IVa
            sPartitaIVA(1) = Mid(Rec.Fields("PartitaIVA").Value, 1, 1)
            ' Together with slot 1 above, each of the eleven slots takes one character by
            ' position. Mid returns an empty string past the end, so a shorter value such as
            ' "12345" fills slots 1 to 5 and leaves 6 to 11 empty.
            sPartitaIVA(2) = Mid(Rec.Fields("PartitaIVA").Value, 2, 1)
            sPartitaIVA(3) = Mid(Rec.Fields("PartitaIVA").Value, 3, 1)
            sPartitaIVA(4) = Mid(Rec.Fields("PartitaIVA").Value, 4, 1)
            sPartitaIVA(5) = Mid(Rec.Fields("PartitaIVA").Value, 5, 1)
            sPartitaIVA(6) = Mid(Rec.Fields("PartitaIVA").Value, 6, 1)
            sPartitaIVA(7) = Mid(Rec.Fields("PartitaIVA").Value, 7, 1)
            sPartitaIVA(8) = Mid(Rec.Fields("PartitaIVA").Value, 8, 1)
            sPartitaIVA(9) = Mid(Rec.Fields("PartitaIVA").Value, 9, 1)
            sPartitaIVA(10) = Mid(Rec.Fields("PartitaIVA").Value, 10, 1)
            sPartitaIVA(11) = Mid(Rec.Fields("PartitaIVA").Value, 11, 1)

            ' TIPO "C" selects the INTRA1 tables and "A" the INTRA2 tables. Any other value leaves
            ' Allegato empty, so the cover data is built but no page is printed.
            Select Case Rec.Fields("TIPO").Value
                Case "C"
                    Allegato = "INTRA1"
                Case "A"
                    Allegato = "INTRA2"
            End Select

            ' For "M", the first two characters of PERIODO go to Periodo0 and Periodo1, and the
            ' first two of anno go to sAnnoBis and sMeseBis. For "T", the second character of
            ' PERIODO goes to sMeseTer, and the two anno characters go to sAnnoTer and Periodo3.
            ' For example, PERIODO "07" under "M" gives "0" and "7".
            Select Case Rec.Fields("PERIODICITA").Value
                Case "M"
                    Periodo0 = Mid(Rec.Fields("PERIODO").Value, 1, 1)
                    Periodo1 = Mid(Rec.Fields("PERIODO").Value, 2, 1)
                    sAnnoBis = Mid(Rec.Fields("anno").Value, 1, 1)
                    sMeseBis = Mid(Rec.Fields("anno").Value, 2, 1)
                Case "T"
                    sMeseTer = Mid(Rec.Fields("PERIODO").Value, 2, 1)
                    sAnnoTer = Mid(Rec.Fields("anno").Value, 1, 1)
                    Periodo3 = Mid(Rec.Fields("anno").Value, 2, 1)
            End Select
            ' Cover slots 1 to 7 receive all seven pieces whichever periodicity applied, so the
            ' group that was not selected prints as empty.
            Frontespizio(1) = Periodo0
            Frontespizio(2) = Periodo1
            Frontespizio(3) = sAnnoBis
            Frontespizio(4) = sMeseBis
            Frontespizio(5) = sMeseTer

            Frontespizio(6) = sAnnoTer
            Frontespizio(7) = Periodo3


            ' The three boxes in slots 8 to 10 are marked only for quarterly cover records. "0"
            ' marks slot 10, "8" marks slot 8 and "9" marks slot 9. Any other CONTENUTOELENCHI
            ' value leaves all three slots unassigned.
            If Rec.Fields("PERIODICITA").Value = "T" Then
                Select Case Rec.Fields("CONTENUTOELENCHI").Value
                    Case "0"
                        Frontespizio(8) = ""
                        Frontespizio(9) = ""
                        Frontespizio(10) = "X"
                    Case "8"
                        Frontespizio(8) = "X"
                        Frontespizio(9) = ""
                        Frontespizio(10) = ""
                    Case "9"
                        Frontespizio(8) = ""
                        Frontespizio(9) = "X"
                        Frontespizio(10) = ""
                End Select
            Else
                Frontespizio(8) = ""
                Frontespizio(9) = ""
                Frontespizio(10) = ""

            End If

            ' Slot 11 gets the whole VAT string, unlike the annexes, which get it split one
            ' character per slot.
            Frontespizio(11) = Rec.Fields("PartitaIVA").Value
            ' When Persona is -1, RagioneSociale and NOME go to slots 12 and 13 and slot 14 is
            ' empty. For any other value, RagioneSociale goes to slot 14 instead and 12 and 13 are
            ' empty.
            If Rec.Fields("Persona").Value = -1 Then
                Frontespizio(12) = Rec.Fields("RagioneSociale").Value
                Frontespizio(13) = Rec.Fields("NOME").Value
                Frontespizio(14) = ""

            Else
                Frontespizio(12) = ""
                Frontespizio(13) = ""
                Frontespizio(14) = Rec.Fields("RagioneSociale").Value
            End If

            ' Both boxes are blanked before the Select, so a CASIPARTICOLARI value other than 7, 8
            ' or 9 leaves both unmarked.
            Frontespizio(15) = ""
            Frontespizio(16) = ""

            ' "9" marks both slots 15 and 16, "7" marks only slot 15, and "8" marks only slot 16.
            Select Case Rec.Fields("CASIPARTICOLARI").Value
                Case "9"
                    Frontespizio(15) = "X"
                    Frontespizio(16) = "X"
                Case "7"
                    Frontespizio(15) = "X"

                Case "8"
                    Frontespizio(16) = "X"

            End Select

            ' Slot 17 stays empty unless DelegatoPartitaIVA has at least one character. The
            ' delegate's name in slot 18 is copied with no such check.
            Frontespizio(17) = ""

            If Len(Rec.Fields("DelegatoPartitaIVA").Value) > 0 Then
                Frontespizio(17) = Rec.Fields("DelegatoPartitaIVA").Value
            End If
            Frontespizio(18) = Rec.Fields("DelegatoRagioneSociale").Value

            ' Slots 19 to 26 hold four pairs of row count and amount. Each amount is rounded to a
            ' whole number by FormatNumber with zero decimals, so 1500.6 prints as 1,501, with
            ' digit grouping from the regional settings.
            Frontespizio(19) = Rec.Fields("NRIGHE1").Value
            Frontespizio(20) = FormatNumber(Rec.Fields("AMMONTARERIGHE1").Value, 0)

            Frontespizio(21) = Rec.Fields("NRIGHE2").Value
            Frontespizio(22) = FormatNumber(Rec.Fields("AMMONTARERIGHE2").Value, 0)

            Frontespizio(23) = Rec.Fields("NRIGHE3").Value
            Frontespizio(24) = FormatNumber(Rec.Fields("AMMONTARERIGHE3").Value, 0)

            Frontespizio(25) = Rec.Fields("NRIGHE4").Value
            Frontespizio(26) = FormatNumber(Rec.Fields("AMMONTARERIGHE4").Value, 0)
            ' DataStampa is read only after ChiediData has run at the start of this method.
            Frontespizio(27) = DataStampa

            Frontespizio(28) = ""
            ' The reference number is printed only when it is greater than zero; otherwise slot 28
            ' stays empty.
            If Rec.Fields("NRIFERIMENTO").Value > 0 Then
                Frontespizio(28) = Rec.Fields("NRIFERIMENTO").Value

            End If

        End If
        ' The cover recordset is closed and released before any annex query reuses the Rec
        ' variable.
        Rec.Close()
        Rec = Nothing
        Cursor.Current = Cursors.WaitCursor

        ' Allegato, set from TIPO, selects the page family. An empty value, from a missing cover
        ' or an unknown TIPO, goes to Case Else.
        Select Case Allegato

            Case "INTRA1"
                Cursor.Current = Cursors.WaitCursor
                ' The cover page is emitted before any annex page, so the cover comes first in the
                ' output order.
                CreaIntra1Allegato1(Frontespizio)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Ordering by C01PROGRESSIVO keeps the pages in progressive order. The keyset
                ' cursor matters because ADO reports a real RecordCount for it, and that count is
                ' compared below; a forward-only cursor would report -1.
                Rec.Open("SELECT * FROM M_INTRA_1_BIS WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                ' For an empty table, header slots 1 to 16 are never assigned. The page at the end
                ' of this table is still printed, with a total of 0.
                If Rec.EOF = False Then
                    ' The annex header is taken only from the first row. Monthly rows reuse the
                    ' cover's Periodo0 and Periodo1, while quarterly rows take the second
                    ' character of this table's own PERIODO.
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            Allegato1(1) = Periodo0
                            Allegato1(2) = Periodo1
                            Allegato1(3) = ""
                        Case "T"
                            Allegato1(1) = ""
                            Allegato1(2) = ""
                            Allegato1(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    ' The year characters come from this table's first row, not from the cover,
                    ' and the VAT digits come from sPartitaIVA.
                    Allegato1(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    Allegato1(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    Allegato1(6) = sPartitaIVA(1)
                    Allegato1(7) = sPartitaIVA(2)
                    Allegato1(8) = sPartitaIVA(3)
                    Allegato1(9) = sPartitaIVA(4)
                    Allegato1(10) = sPartitaIVA(5)
                    Allegato1(11) = sPartitaIVA(6)
                    Allegato1(12) = sPartitaIVA(7)
                    Allegato1(13) = sPartitaIVA(8)
                    Allegato1(14) = sPartitaIVA(9)
                    Allegato1(15) = sPartitaIVA(10)
                    Allegato1(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 13. For position 3
                        ' that is 17 + 26 = 43. The Short is compared with the string cases by
                        ' conversion, and values outside 1 to 10 cannot occur because the counter
                        ' is reset at 10.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 30
                            Case "3"
                                ContaRighe = 43
                            Case "4"
                                ContaRighe = 56
                            Case "5"
                                ContaRighe = 69
                            Case "6"
                                ContaRighe = 82
                            Case "7"
                                ContaRighe = 95
                            Case "8"
                                ContaRighe = 108
                            Case "9"
                                ContaRighe = 121
                            Case "10"
                                ContaRighe = 134
                        End Select
                        ' The 13 fields fill ContaRighe through ContaRighe + 12. The progressive
                        ' number is copied as is, while every other field is passed to
                        ' FormattaADestra with that field's width, such as 12 for the VAT code.
                        Allegato1(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        Allegato1(ContaRighe + 1) = FormattaADestra(Rec.Fields("C02STATO").Value, 2)
                        Allegato1(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03CODICEIVA").Value, 12)
                        ' The euro amount is rounded to whole units by FormatNumber before being
                        ' fitted to width 13.
                        Allegato1(ContaRighe + 3) = FormattaADestra(FormatNumber(Rec.Fields("C04AMMONTAREEURO").Value, 0), 13)
                        Allegato1(ContaRighe + 4) = FormattaADestra(Rec.Fields("C05NATURATRANS").Value, 1)
                        Allegato1(ContaRighe + 5) = FormattaADestra(Rec.Fields("C06NOMENCLATURA").Value, 8)
                        Allegato1(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07MASSANETTA").Value, 9)
                        Allegato1(ContaRighe + 7) = FormattaADestra(Rec.Fields("C08UNITASUPPLEMENTARI").Value, 9)
                        Allegato1(ContaRighe + 8) = FormattaADestra(Rec.Fields("C09VALSTATEURO").Value, 9)
                        Allegato1(ContaRighe + 9) = FormattaADestra(Rec.Fields("C10CONCONS").Value, 1)
                        Allegato1(ContaRighe + 10) = FormattaADestra(Rec.Fields("C11MODOTRASP").Value, 1)
                        Allegato1(ContaRighe + 11) = FormattaADestra(Rec.Fields("C12PAESEDEST").Value, 2)
                        Allegato1(ContaRighe + 12) = FormattaADestra(Rec.Fields("C13PROVORIG").Value, 2)

                        ' The total adds every row of the table read so far, including rows on
                        ' earlier pages.
                        Quadratura = Quadratura + CDec(Rec.Fields("C04AMMONTAREEURO").Value)
                        ' A full page is sent at the tenth row. The total slot is filled only when
                        ' RecordCount is 10 or less. With 25 rows, the two full pages carry an
                        ' empty total and only the page after the loop carries the total of all
                        ' 25.
                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                Allegato1(147) = ""
                            Else
                                Allegato1(147) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            ' The counter goes back to 1, so the next row lands at slot 17 of the
                            ' next page.
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            CreaIntra1Allegato2(Allegato1)
                            ' SvuotaCampi gets the array, 17 and the array length, so header slots
                            ' 1 to 16 lie outside the range passed to it and carry over to the
                            ' next page.
                            SvuotaCampi(Allegato1, 17, Allegato1.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If

                ' The recordset is closed and released before the next table reuses Rec.
                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor

                ' This page is emitted whatever the row count. With 25 rows it shows rows 21 to 25
                ' and the total of all 25. With exactly 10 rows it follows the page already sent
                ' in the loop, carrying the row slots as SvuotaCampi left them and the same total.
                Allegato1(147) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra1Allegato2(Allegato1)

                ' Each table keeps its own total, so it is reset before the next query.
                Quadratura = 0
                Rec = New ADODB.Recordset
                Rec.Open("SELECT * FROM M_INTRA_1_TER WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                ' Same paging pattern as the previous table, with 11 fields per row and a signed
                ' total.
                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            Allegato2(1) = Periodo0
                            Allegato2(2) = Periodo1
                            Allegato2(3) = ""
                        Case "T"
                            Allegato2(1) = ""
                            Allegato2(2) = ""
                            Allegato2(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    Allegato2(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    Allegato2(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    Allegato2(6) = sPartitaIVA(1)
                    Allegato2(7) = sPartitaIVA(2)
                    Allegato2(8) = sPartitaIVA(3)
                    Allegato2(9) = sPartitaIVA(4)
                    Allegato2(10) = sPartitaIVA(5)
                    Allegato2(11) = sPartitaIVA(6)
                    Allegato2(12) = sPartitaIVA(7)
                    Allegato2(13) = sPartitaIVA(8)
                    Allegato2(14) = sPartitaIVA(9)
                    Allegato2(15) = sPartitaIVA(10)
                    Allegato2(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 11. Position 4 gives
                        ' 17 + 33 = 50.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 28
                            Case "3"
                                ContaRighe = 39
                            Case "4"
                                ContaRighe = 50
                            Case "5"
                                ContaRighe = 61
                            Case "6"
                                ContaRighe = 72
                            Case "7"
                                ContaRighe = 83
                            Case "8"
                                ContaRighe = 94
                            Case "9"
                                ContaRighe = 105
                            Case "10"
                                ContaRighe = 116
                        End Select
                        Allegato2(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        Allegato2(ContaRighe + 1) = FormattaADestra(Rec.Fields("C02MESE").Value, 2)
                        Allegato2(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03TRIMESTRE").Value, 1)
                        Allegato2(ContaRighe + 3) = FormattaADestra(Rec.Fields("C04ANNO").Value, 4)
                        Allegato2(ContaRighe + 4) = FormattaADestra(Rec.Fields("C05STATO").Value, 2)
                        Allegato2(ContaRighe + 5) = FormattaADestra(Rec.Fields("C06CODICEIVA").Value, 12)
                        Allegato2(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07SEGNO").Value, 1)
                        Allegato2(ContaRighe + 7) = FormattaADestra(FormatNumber(Rec.Fields("C08AMMONTAREEURO").Value, 0), 13)
                        Allegato2(ContaRighe + 8) = FormattaADestra(Rec.Fields("C09NATURATRANS").Value, 1)
                        Allegato2(ContaRighe + 9) = FormattaADestra(Rec.Fields("C10NOMENCLATURA").Value, 8)
                        Allegato2(ContaRighe + 10) = FormattaADestra(Rec.Fields("C11VALSTATEURO").Value, 13)

                        ' Only a sign of "-" subtracts; any other value, blank included, adds. For
                        ' rows of 500 "+", 200 "-" and 100 "+", the total is 500 - 200 + 100 = 400
                        ' and the sign slot gets "+".
                        If Rec.Fields("C07SEGNO").Value = "-" Then
                            Quadratura = Quadratura - CDec(Rec.Fields("C08AMMONTAREEURO").Value)

                        Else
                            Quadratura = Quadratura + CDec(Rec.Fields("C08AMMONTAREEURO").Value)
                        End If

                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                Allegato2(128) = ""
                            Else
                                Allegato2(128) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            ' The sign slot follows the total slot: when the total is left empty
                            ' because more than ten rows exist, the sign is empty too. A zero
                            ' total gets "+".
                            If Len(Allegato2(128)) > 0 Then
                                If Quadratura < 0 Then
                                    Allegato2(127) = "-"
                                Else
                                    Allegato2(127) = "+"
                                End If
                            Else
                                Allegato2(127) = ""

                            End If
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            ' Page sent with rows 1 to 10, then row slots from 17 onward are
                            ' passed to SvuotaCampi.
                            CreaIntra1Allegato3(Allegato2)
                            SvuotaCampi(Allegato2, 17, Allegato2.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If


                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor

                ' The closing page always carries a sign, "+" for zero or positive totals and "-"
                ' for negative ones, since the total printed here is never empty.
                If Quadratura < 0 Then
                    Allegato2(127) = "-"
                Else
                    Allegato2(127) = "+"
                End If
                Allegato2(128) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra1Allegato3(Allegato2)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Same paging pattern, with 10 fields per row and an unsigned total.
                Rec.Open("SELECT * FROM M_INTRA_1_QUATER WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            Allegato3(1) = Periodo0
                            Allegato3(2) = Periodo1
                            Allegato3(3) = ""
                        Case "T"
                            Allegato3(1) = ""
                            Allegato3(2) = ""
                            Allegato3(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    Allegato3(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    Allegato3(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    Allegato3(6) = sPartitaIVA(1)
                    Allegato3(7) = sPartitaIVA(2)
                    Allegato3(8) = sPartitaIVA(3)
                    Allegato3(9) = sPartitaIVA(4)
                    Allegato3(10) = sPartitaIVA(5)
                    Allegato3(11) = sPartitaIVA(6)
                    Allegato3(12) = sPartitaIVA(7)
                    Allegato3(13) = sPartitaIVA(8)
                    Allegato3(14) = sPartitaIVA(9)
                    Allegato3(15) = sPartitaIVA(10)
                    Allegato3(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 10. Position 7 gives
                        ' 17 + 60 = 77.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 27
                            Case "3"
                                ContaRighe = 37
                            Case "4"
                                ContaRighe = 47
                            Case "5"
                                ContaRighe = 57
                            Case "6"
                                ContaRighe = 67
                            Case "7"
                                ContaRighe = 77
                            Case "8"
                                ContaRighe = 87
                            Case "9"
                                ContaRighe = 97
                            Case "10"
                                ContaRighe = 107
                        End Select
                        Allegato3(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        Allegato3(ContaRighe + 1) = FormattaADestra(Rec.Fields("C02STATO").Value, 2)
                        Allegato3(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03CODICEIVA").Value, 12)
                        Allegato3(ContaRighe + 3) = FormattaADestra(FormatNumber(Rec.Fields("C04AMMONTAREEURO").Value, 0), 13)
                        ' The invoice number is copied without a width, unlike the fields around
                        ' it.
                        Allegato3(ContaRighe + 4) = Rec.Fields("C05NUMEROFT").Value
                        ' A valid date prints in the short-date format of the regional settings.
                        ' Any other value prints as ten spaces.
                        If IsDate(Rec.Fields("C06DATAFT").Value) Then
                            Allegato3(ContaRighe + 5) = FormatDateTime(Rec.Fields("C06DATAFT").Value, DateFormat.ShortDate)
                        Else
                            Allegato3(ContaRighe + 5) = Space(10)
                        End If
                        Allegato3(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07CODICESERVIZIO").Value, 6)
                        ' Only the first character of each mode field is kept, and it is then
                        ' fitted to width 1.
                        Allegato3(ContaRighe + 7) = FormattaADestra(Mid(Rec.Fields("C08MODEROGAZIONE").Value, 1, 1), 1)
                        Allegato3(ContaRighe + 8) = FormattaADestra(Mid(Rec.Fields("C09MODINCASSO").Value, 1, 1), 1)
                        Allegato3(ContaRighe + 9) = FormattaADestra(Rec.Fields("C10PAESEPAG").Value, 2)
                        Quadratura = Quadratura + CDec(Rec.Fields("C04AMMONTAREEURO").Value)

                        ' At the tenth row the total slot 117 is filled only when the whole table
                        ' has ten rows or fewer.
                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                Allegato3(117) = ""
                            Else
                                Allegato3(117) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            CreaIntra1Allegato4(Allegato3)
                            SvuotaCampi(Allegato3, 17, Allegato3.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If


                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor

                ' The closing page carries the total of every row in this table.
                Allegato3(117) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra1Allegato4(Allegato3)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Same paging pattern, with 14 fields per row.
                Rec.Open("SELECT * FROM M_INTRA_1_QUINQUIES WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            Allegato4(1) = Periodo0
                            Allegato4(2) = Periodo1
                            Allegato4(3) = ""
                        Case "T"
                            Allegato4(1) = ""
                            Allegato4(2) = ""
                            Allegato4(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    Allegato4(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    Allegato4(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    Allegato4(6) = sPartitaIVA(1)
                    Allegato4(7) = sPartitaIVA(2)
                    Allegato4(8) = sPartitaIVA(3)
                    Allegato4(9) = sPartitaIVA(4)
                    Allegato4(10) = sPartitaIVA(5)
                    Allegato4(11) = sPartitaIVA(6)
                    Allegato4(12) = sPartitaIVA(7)
                    Allegato4(13) = sPartitaIVA(8)
                    Allegato4(14) = sPartitaIVA(9)
                    Allegato4(15) = sPartitaIVA(10)
                    Allegato4(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 14. Position 9 gives
                        ' 17 + 112 = 129.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 31
                            Case "3"
                                ContaRighe = 45
                            Case "4"
                                ContaRighe = 59
                            Case "5"
                                ContaRighe = 73
                            Case "6"
                                ContaRighe = 87
                            Case "7"
                                ContaRighe = 101
                            Case "8"
                                ContaRighe = 115
                            Case "9"
                                ContaRighe = 129
                            Case "10"
                                ContaRighe = 143
                        End Select
                        Allegato4(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        ' Format with "000000" pads the customs section number to six digits
                        ' before FormattaADestra, so 123 becomes "000123".
                        Allegato4(ContaRighe + 1) = FormattaADestra(Format(Rec.Fields("C02SEZDOGANALE").Value, "000000"), 6)
                        Allegato4(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03ANNO").Value, 4)
                        Allegato4(ContaRighe + 3) = FormattaADestra(Rec.Fields("C04PROTOCOLLO").Value, 8)
                        Allegato4(ContaRighe + 4) = FormattaADestra(Rec.Fields("C05PROGSEZ3").Value, 7)
                        Allegato4(ContaRighe + 5) = FormattaADestra(Rec.Fields("C06STATO").Value, 2)
                        Allegato4(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07CODICEIVA").Value, 12)
                        Allegato4(ContaRighe + 7) = FormattaADestra(FormatNumber(Rec.Fields("C08AMMONTAREEURO").Value, 0), 13)
                        Allegato4(ContaRighe + 8) = Rec.Fields("C09NUMEROFT").Value
                        If IsDate(Rec.Fields("C10DATAFT").Value) Then
                            Allegato4(ContaRighe + 9) = FormatDateTime(Rec.Fields("C10DATAFT").Value, DateFormat.ShortDate)
                        Else
                            ' A non-date leaves this slot as an empty string, where the other
                            ' tables use spaces.
                            Allegato4(ContaRighe + 9) = ""

                        End If
                        Allegato4(ContaRighe + 10) = FormattaADestra(Rec.Fields("C11CODICESERVIZIO").Value, 6)
                        Allegato4(ContaRighe + 11) = FormattaADestra(Mid(Rec.Fields("C12MODEROGAZIONE").Value, 1, 1), 1)
                        Allegato4(ContaRighe + 12) = FormattaADestra(Mid(Rec.Fields("C13MODINCASSO").Value, 1, 1), 1)

                        Allegato4(ContaRighe + 13) = FormattaADestra(Rec.Fields("C14PAESEPAG").Value, 2)
                        Quadratura = Quadratura + CDec(Rec.Fields("C08AMMONTAREEURO").Value)

                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                Allegato4(157) = ""
                            Else
                                Allegato4(157) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            ' The page holds ten rows. The total in slot 157 is present only when
                            ' the table has ten rows or fewer.
                            CreaIntra1Allegato5(Allegato4)
                            SvuotaCampi(Allegato4, 17, Allegato4.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If


                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor

                ' Closing page of the last INTRA1 table, carrying its full total.
                Allegato4(157) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra1Allegato5(Allegato4)

            ' The INTRA2 branch repeats the INTRA1 structure with its own tables, arrays and page
            ' methods: a cover page, then four tables, of which only the second is signed.
            Case "INTRA2"

                Cursor.Current = Cursors.WaitCursor
                CreaIntra2Allegato1(Frontespizio)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Same paging pattern, with 15 fields per row.
                Rec.Open("SELECT * FROM M_INTRA_2_BIS WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            Allegato5(1) = Periodo0
                            Allegato5(2) = Periodo1
                            Allegato5(3) = ""
                        Case "T"
                            Allegato5(1) = ""
                            Allegato5(2) = ""
                            Allegato5(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    Allegato5(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    Allegato5(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    Allegato5(6) = sPartitaIVA(1)
                    Allegato5(7) = sPartitaIVA(2)
                    Allegato5(8) = sPartitaIVA(3)
                    Allegato5(9) = sPartitaIVA(4)
                    Allegato5(10) = sPartitaIVA(5)
                    Allegato5(11) = sPartitaIVA(6)
                    Allegato5(12) = sPartitaIVA(7)
                    Allegato5(13) = sPartitaIVA(8)
                    Allegato5(14) = sPartitaIVA(9)
                    Allegato5(15) = sPartitaIVA(10)
                    Allegato5(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 15. Position 5 gives
                        ' 17 + 60 = 77.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 32
                            Case "3"
                                ContaRighe = 47
                            Case "4"
                                ContaRighe = 62
                            Case "5"
                                ContaRighe = 77
                            Case "6"
                                ContaRighe = 92
                            Case "7"
                                ContaRighe = 107
                            Case "8"
                                ContaRighe = 122
                            Case "9"
                                ContaRighe = 137
                            Case "10"
                                ContaRighe = 152
                        End Select
                        Allegato5(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        Allegato5(ContaRighe + 1) = FormattaADestra(Rec.Fields("C02STATO").Value, 2)
                        Allegato5(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03CODICEIVA").Value, 12)
                        Allegato5(ContaRighe + 3) = FormattaADestra(FormatNumber(Rec.Fields("C04AMMONTAREEURO").Value, 0), 13)
                        ' The currency amount goes to FormattaADestra without FormatNumber, so it
                        ' is not rounded, unlike the euro amount in the previous slot.
                        Allegato5(ContaRighe + 4) = FormattaADestra(Rec.Fields("C05AMMONTAREVALUTA").Value, 13)
                        Allegato5(ContaRighe + 5) = FormattaADestra(Rec.Fields("C06NATURATRANS").Value, 1)
                        Allegato5(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07NOMENCLATURA").Value, 8)
                        Allegato5(ContaRighe + 7) = FormattaADestra(Rec.Fields("C08MASSANETTA").Value, 10)
                        Allegato5(ContaRighe + 8) = FormattaADestra(Rec.Fields("C09UNITASUPPLEMENTARI").Value, 10)
                        Allegato5(ContaRighe + 9) = FormattaADestra(Rec.Fields("C10VALSTATEURO").Value, 13)
                        Allegato5(ContaRighe + 10) = FormattaADestra(Rec.Fields("C11CONCONS").Value, 1)
                        Allegato5(ContaRighe + 11) = FormattaADestra(Rec.Fields("C12MODOTRASP").Value, 1)
                        Allegato5(ContaRighe + 12) = FormattaADestra(Rec.Fields("C13PAESEPROV").Value, 2)
                        Allegato5(ContaRighe + 13) = FormattaADestra(Rec.Fields("C14PROVORIG").Value, 2)
                        Allegato5(ContaRighe + 14) = FormattaADestra(Rec.Fields("C15PROVDEST").Value, 2)

                        ' Only the euro amount feeds the total; the currency amount never does.
                        Quadratura = Quadratura + CDec(Rec.Fields("C04AMMONTAREEURO").Value)

                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                Allegato5(167) = ""
                            Else
                                Allegato5(167) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            CreaIntra2Allegato2(Allegato5)
                            SvuotaCampi(Allegato5, 17, Allegato5.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If

                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor

                ' Closing page of this table, carrying the total of all its rows.
                Allegato5(167) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra2Allegato2(Allegato5)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Same paging pattern, with 12 fields per row and a signed total.
                Rec.Open("SELECT * FROM M_INTRA_2_TER WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            AllegatoSez400(1) = Periodo0
                            AllegatoSez400(2) = Periodo1
                            AllegatoSez400(3) = ""
                        Case "T"
                            AllegatoSez400(1) = ""
                            AllegatoSez400(2) = ""
                            AllegatoSez400(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    AllegatoSez400(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    AllegatoSez400(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    AllegatoSez400(6) = sPartitaIVA(1)
                    AllegatoSez400(7) = sPartitaIVA(2)
                    AllegatoSez400(8) = sPartitaIVA(3)
                    AllegatoSez400(9) = sPartitaIVA(4)
                    AllegatoSez400(10) = sPartitaIVA(5)
                    AllegatoSez400(11) = sPartitaIVA(6)
                    AllegatoSez400(12) = sPartitaIVA(7)
                    AllegatoSez400(13) = sPartitaIVA(8)
                    AllegatoSez400(14) = sPartitaIVA(9)
                    AllegatoSez400(15) = sPartitaIVA(10)
                    AllegatoSez400(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 12. Position 6 gives
                        ' 17 + 60 = 77.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 29
                            Case "3"
                                ContaRighe = 41
                            Case "4"
                                ContaRighe = 53
                            Case "5"
                                ContaRighe = 65
                            Case "6"
                                ContaRighe = 77
                            Case "7"
                                ContaRighe = 89
                            Case "8"
                                ContaRighe = 101
                            Case "9"
                                ContaRighe = 113
                            Case "10"
                                ContaRighe = 125
                        End Select
                        AllegatoSez400(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        AllegatoSez400(ContaRighe + 1) = FormattaADestra(Rec.Fields("C02MESE").Value, 2)
                        AllegatoSez400(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03TRIMESTRE").Value, 1)
                        AllegatoSez400(ContaRighe + 3) = FormattaADestra(Rec.Fields("C04ANNO").Value, 4)
                        AllegatoSez400(ContaRighe + 4) = FormattaADestra(Rec.Fields("C05STATO").Value, 2)
                        AllegatoSez400(ContaRighe + 5) = FormattaADestra(Rec.Fields("C06CODICEIVA").Value, 12)
                        AllegatoSez400(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07SEGNO").Value, 1)
                        AllegatoSez400(ContaRighe + 7) = FormattaADestra(FormatNumber(Rec.Fields("C08AMMONTAREEURO").Value, 0), 13)
                        ' In this table the currency amount is rounded to whole units, like the
                        ' euro amount.
                        AllegatoSez400(ContaRighe + 8) = FormattaADestra(FormatNumber(Rec.Fields("C09AMMONTAREVALUTA").Value, 0), 13)
                        AllegatoSez400(ContaRighe + 9) = FormattaADestra(Rec.Fields("C10NATURATRANS").Value, 1)
                        AllegatoSez400(ContaRighe + 10) = FormattaADestra(Rec.Fields("C11NOMENCLATURA").Value, 8)
                        AllegatoSez400(ContaRighe + 11) = FormattaADestra(Rec.Fields("C12VALSTATEURO").Value, 13)
                        ' "-" subtracts the euro amount and any other sign adds it; the currency
                        ' amount is not totalled.
                        If Rec.Fields("C07SEGNO").Value = "-" Then
                            Quadratura = Quadratura - CDec(Rec.Fields("C08AMMONTAREEURO").Value)

                        Else
                            Quadratura = Quadratura + CDec(Rec.Fields("C08AMMONTAREEURO").Value)
                        End If

                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                AllegatoSez400(138) = ""

                            Else
                                AllegatoSez400(138) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If


                            ' Resetting the counter before the sign check has no effect on the
                            ' check, which reads only slot 138.
                            Contatore = 1

                            If Len(AllegatoSez400(138)) > 0 Then
                                If Quadratura < 0 Then
                                    AllegatoSez400(137) = "-"
                                Else
                                    AllegatoSez400(137) = "+"
                                End If
                            Else
                                AllegatoSez400(137) = ""
                            End If
                            Cursor.Current = Cursors.WaitCursor
                            CreaIntra2Allegato3(AllegatoSez400)
                            SvuotaCampi(AllegatoSez400, 17, AllegatoSez400.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If


                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor
                ' The sign of the closing total is "+" for zero or positive values and "-" for
                ' negative ones.
                If Quadratura < 0 Then
                    AllegatoSez400(137) = "-"
                Else
                    AllegatoSez400(137) = "+"
                End If
                AllegatoSez400(138) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra2Allegato3(AllegatoSez400)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Same paging pattern, with 11 fields per row and an unsigned total.
                Rec.Open("SELECT * FROM M_INTRA_2_QUATER WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            AllegatoSez401(1) = Periodo0
                            AllegatoSez401(2) = Periodo1
                            AllegatoSez401(3) = ""
                        Case "T"
                            AllegatoSez401(1) = ""
                            AllegatoSez401(2) = ""
                            AllegatoSez401(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    AllegatoSez401(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    AllegatoSez401(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    AllegatoSez401(6) = sPartitaIVA(1)
                    AllegatoSez401(7) = sPartitaIVA(2)
                    AllegatoSez401(8) = sPartitaIVA(3)
                    AllegatoSez401(9) = sPartitaIVA(4)
                    AllegatoSez401(10) = sPartitaIVA(5)
                    AllegatoSez401(11) = sPartitaIVA(6)
                    AllegatoSez401(12) = sPartitaIVA(7)
                    AllegatoSez401(13) = sPartitaIVA(8)
                    AllegatoSez401(14) = sPartitaIVA(9)
                    AllegatoSez401(15) = sPartitaIVA(10)
                    AllegatoSez401(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 11, the same stride as
                        ' the signed table of INTRA1.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 28
                            Case "3"
                                ContaRighe = 39
                            Case "4"
                                ContaRighe = 50
                            Case "5"
                                ContaRighe = 61
                            Case "6"
                                ContaRighe = 72
                            Case "7"
                                ContaRighe = 83
                            Case "8"
                                ContaRighe = 94
                            Case "9"
                                ContaRighe = 105
                            Case "10"
                                ContaRighe = 116
                        End Select
                        AllegatoSez401(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        AllegatoSez401(ContaRighe + 1) = FormattaADestra(Rec.Fields("C02STATO").Value, 2)
                        AllegatoSez401(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03CODICEIVA").Value, 12)
                        AllegatoSez401(ContaRighe + 3) = FormattaADestra(FormatNumber(Rec.Fields("C04AMMONTAREEURO").Value, 0), 13)
                        AllegatoSez401(ContaRighe + 4) = FormattaADestra(FormatNumber(Rec.Fields("C05AMMONTAREVALUTA").Value, 0), 13)
                        ' The invoice number is copied without a width.
                        AllegatoSez401(ContaRighe + 5) = Rec.Fields("C06NUMEROFT").Value
                        ' A valid date prints as a short date and anything else prints as ten
                        ' spaces.
                        If IsDate(Rec.Fields("C07DATAFT").Value) Then
                            AllegatoSez401(ContaRighe + 6) = FormatDateTime(Rec.Fields("C07DATAFT").Value, DateFormat.ShortDate)
                        Else
                            AllegatoSez401(ContaRighe + 6) = Space(10)

                        End If
                        AllegatoSez401(ContaRighe + 7) = FormattaADestra(Rec.Fields("C08CODICESERVIZIO").Value, 6)
                        AllegatoSez401(ContaRighe + 8) = FormattaADestra(Mid(Rec.Fields("C09MODEROGAZIONE").Value, 1, 1), 1)
                        AllegatoSez401(ContaRighe + 9) = FormattaADestra(Mid(Rec.Fields("C10MODINCASSO").Value, 1, 1), 1)

                        AllegatoSez401(ContaRighe + 10) = FormattaADestra(Rec.Fields("C11PAESEPAG").Value, 2)
                        ' Only the euro amount is added to the total.
                        Quadratura = Quadratura + CDec(Rec.Fields("C04AMMONTAREEURO").Value)
                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                AllegatoSez401(127) = ""
                            Else
                                AllegatoSez401(127) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            CreaIntra2Allegato4(AllegatoSez401)
                            SvuotaCampi(AllegatoSez401, 17, AllegatoSez401.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If

                Rec.Close()
                Rec = Nothing

                Cursor.Current = Cursors.WaitCursor
                ' Closing page, with the total of every row in this table in slot 127.
                AllegatoSez401(127) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                CreaIntra2Allegato4(AllegatoSez401)

                Quadratura = 0
                Rec = New ADODB.Recordset
                ' Same paging pattern, with 15 fields per row.
                Rec.Open("SELECT * FROM M_INTRA_2_QUINQUIES WHERE ID=" & CLng(Idc) & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                If Rec.EOF = False Then
                    Select Case Rec.Fields("PERIODICITA").Value
                        Case "M"
                            AllegatoSez402(1) = Periodo0
                            AllegatoSez402(2) = Periodo1
                            AllegatoSez402(3) = ""
                        Case "T"
                            AllegatoSez402(1) = ""
                            AllegatoSez402(2) = ""
                            AllegatoSez402(3) = Mid(Rec.Fields("PERIODO").Value, 2, 1)


                    End Select
                    AllegatoSez402(4) = Mid(Rec.Fields("anno").Value, 1, 1)
                    AllegatoSez402(5) = Mid(Rec.Fields("anno").Value, 2, 1)
                    AllegatoSez402(6) = sPartitaIVA(1)
                    AllegatoSez402(7) = sPartitaIVA(2)
                    AllegatoSez402(8) = sPartitaIVA(3)
                    AllegatoSez402(9) = sPartitaIVA(4)
                    AllegatoSez402(10) = sPartitaIVA(5)
                    AllegatoSez402(11) = sPartitaIVA(6)
                    AllegatoSez402(12) = sPartitaIVA(7)
                    AllegatoSez402(13) = sPartitaIVA(8)
                    AllegatoSez402(14) = sPartitaIVA(9)
                    AllegatoSez402(15) = sPartitaIVA(10)
                    AllegatoSez402(16) = sPartitaIVA(11)

                    Contatore = 1
                    Do While Rec.EOF = False

                        ' The first slot of a row is 17 + (Contatore - 1) × 15. Position 10 gives
                        ' 17 + 135 = 152.
                        Select Case Contatore
                            Case "1"
                                ContaRighe = 17
                            Case "2"
                                ContaRighe = 32
                            Case "3"
                                ContaRighe = 47
                            Case "4"
                                ContaRighe = 62
                            Case "5"
                                ContaRighe = 77
                            Case "6"
                                ContaRighe = 92
                            Case "7"
                                ContaRighe = 107
                            Case "8"
                                ContaRighe = 122
                            Case "9"
                                ContaRighe = 137
                            Case "10"
                                ContaRighe = 152
                        End Select
                        AllegatoSez402(ContaRighe) = Rec.Fields("C01PROGRESSIVO").Value
                        AllegatoSez402(ContaRighe + 1) = FormattaADestra(Format(Rec.Fields("C02SEZDOGANALE").Value, "000000"), 6)
                        AllegatoSez402(ContaRighe + 2) = FormattaADestra(Rec.Fields("C03ANNO").Value, 4)
                        ' The protocol and section-progressive widths here are 6 and 4, smaller
                        ' than the 8 and 7 used for the matching INTRA1 fields.
                        AllegatoSez402(ContaRighe + 3) = FormattaADestra(Rec.Fields("C04PROTOCOLLO").Value, 6)
                        AllegatoSez402(ContaRighe + 4) = FormattaADestra(Rec.Fields("C05PROGSEZ3").Value, 4)
                        AllegatoSez402(ContaRighe + 5) = FormattaADestra(Rec.Fields("C06STATO").Value, 2)
                        AllegatoSez402(ContaRighe + 6) = FormattaADestra(Rec.Fields("C07CODICEIVA").Value, 12)
                        AllegatoSez402(ContaRighe + 7) = FormattaADestra(FormatNumber(Rec.Fields("C08AMMONTAREEURO").Value, 0), 13)
                        AllegatoSez402(ContaRighe + 8) = FormattaADestra(FormatNumber(Rec.Fields("C09AMMONTAREVALUTA").Value, 0), 13)
                        AllegatoSez402(ContaRighe + 9) = Rec.Fields("C10NUMEROFT").Value
                        ' A non-date prints as six spaces in this table.
                        If IsDate(Rec.Fields("C11DATAFT").Value) Then
                            AllegatoSez402(ContaRighe + 10) = FormatDateTime(Rec.Fields("C11DATAFT").Value, DateFormat.ShortDate)
                        Else
                            AllegatoSez402(ContaRighe + 10) = "      "
                        End If
                        AllegatoSez402(ContaRighe + 11) = FormattaADestra(Rec.Fields("C12CODICESERVIZIO").Value, 6)
                        AllegatoSez402(ContaRighe + 12) = FormattaADestra(Mid(Rec.Fields("C13MODEROGAZIONE").Value, 1, 1), 1)
                        AllegatoSez402(ContaRighe + 13) = FormattaADestra(Mid(Rec.Fields("C14MODINCASSO").Value, 1, 1), 1)

                        AllegatoSez402(ContaRighe + 14) = FormattaADestra(Rec.Fields("C15PAESEPAG").Value, 2)
                        Quadratura = Quadratura + CDec(Rec.Fields("C08AMMONTAREEURO").Value)

                        If Contatore = 10 Then
                            If Rec.RecordCount > Contatore Then
                                AllegatoSez402(167) = ""
                            Else
                                AllegatoSez402(167) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                            End If
                            Contatore = 1
                            Cursor.Current = Cursors.WaitCursor
                            CreaIntra2Allegato5(AllegatoSez402)
                            SvuotaCampi(AllegatoSez402, 17, AllegatoSez402.Length)
                        Else
                            Contatore = Contatore + 1
                        End If

                        Rec.MoveNext()
                    Loop
                End If

                Rec.Close()
                Rec = Nothing

                ' The total is written before the cursor change and the final page, the same data
                ' flow as in the other tables.
                AllegatoSez402(167) = FormattaADestra(FormatNumber(Quadratura, 0), 13)
                Cursor.Current = Cursors.WaitCursor
                CreaIntra2Allegato5(AllegatoSez402)

            ' Reached when the cover row is missing or TIPO is neither "C" nor "A". Only a message
            ' is shown, and the method still returns True.
            Case Else
                MsgBox("Nessun dato trovato", MsgBoxStyle.Information, "Controllo:")
        End Select
        ' EsistonoModelli is True here, since the False case returned earlier.
        Return EsistonoModelli
        Finally
            ' Rec is still open only if an exception interrupted a table. Base is closed and
            ' cleared on every exit from the Try, so a later call relies on the ApriDataBase call
            ' at its own start.
            If Rec IsNot Nothing AndAlso Rec.State <> ADODB.ObjectStateEnum.adStateClosed Then Rec.Close()
            Rec = Nothing
            Base.Close()
            Base = Nothing
        End Try
    End Function


End Class
