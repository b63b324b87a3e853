Imports ADODB
''' <summary>
''' Imports a fixed-width Intrastat exchange file chosen by the user into the database reached
''' through Base. ProvaLetturaFile first reads the file to test its first line. Only if that passes
''' does ImportaCEE read the file again line by line, cutting fields by position and writing one row
''' per cover or detail line through ADO recordsets. A cover line (type 0) finds or creates the
''' company by VAT number and adds a cover row. Its ID, period and type letter stay in local
''' variables for the detail lines (types 1 to 4) that follow, so line order decides which cover
''' each detail row belongs to. LNeg decodes the signed last digit of one cover amount, and the
''' remaining handlers start the import, close the form or open a link.
''' </summary>
Public Class frmImportaFile

    ''' <summary>
    ''' ImportaCEE is called from this click handler and runs on the UI thread, so the form does not
    ''' respond until the import finishes or stops.
    ''' </summary>
    Private Sub txtImportCEE_Click(sender As Object, e As EventArgs) Handles txtImportCEE.Click
        Call ImportaCEE()
    End Sub

    ''' <summary>
    ''' Checks only the first line read: if it does not start with EURO, it must be exactly 75
    ''' characters. PrimoGiro drops after that line even when it is blank, and ImportaCEE checks the
    ''' later lines itself. An empty file passes. Any read error shows a message and returns False.
    ''' </summary>
    Private Function ProvaLetturaFile(ByVal NF As String) As Boolean

        ' Cont stays True unless the read throws. The format failure leaves through Exit Function
        ' instead of reaching the final assignment.
        Dim Cont As Boolean = True
        Dim LineToRead As String = ""
        ' PrimoGiro limits the length check to the first line ReadLine returns. After one turn of
        ' the loop it is False for the rest of the file.
        Dim PrimoGiro As Boolean = True

        Try
            ' Opening the reader throws if the file is missing or locked. That lands in the Catch
            ' below and shows the read-error message, not the format message.
            Using documentToOpen As New System.IO.StreamReader(NF)

                With documentToOpen

                    ' The loop reads to the end of the file even though only the first line is
                    ' tested, so the whole file is read here and then again by ImportaCEE.
                    Do
                        LineToRead = .ReadLine
                        ' ReadLine returns Nothing at the end of the stream; that is both the
                        ' guard here and the loop's exit condition.
                        If Not LineToRead Is Nothing Then

                            If Trim(LineToRead) <> "" Then
                                ' Mid on a line shorter than four characters returns what there
                                ' is, so a line such as "EUR" does not count as EURO and goes on
                                ' to the length test.
                                If Mid(LineToRead, 1, 4) <> "EURO" Then
                                    If PrimoGiro = True Then
                                        ' ReadLine strips the line terminator, so the 75 counts
                                        ' the visible characters plus any spaces. A header padded
                                        ' with trailing spaces to 75 passes; one cut to 74 does
                                        ' not.
                                        If Len(LineToRead) <> 75 Then
                                            Cont = False
                                            MsgBox("Il file non ha le specifiche scambi.cee o non è un flusso di tipo Intrastat", MsgBoxStyle.Exclamation, "Controllo file scambi,cee")
                                            ' Exit Function leaves the function's own return value
                                            ' at its default, False, so the caller does not
                                            ' import.
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If

                            PrimoGiro = False

                        End If
                    Loop Until LineToRead Is Nothing

                    .Close()

                End With

            End Using

        Catch ex As Exception
            ' A read error makes the result False, so ImportaCEE does not start a second pass on a
            ' file it could not read.
            Cont = False
            MsgBox("Errore durante la lettura del file. " & ex.Message, MsgBoxStyle.Exclamation, "Controllo file scambi,cee")
        End Try

        ProvaLetturaFile = Cont

    End Function

    ''' <summary>
    ''' Each non-blank line is classified by its first four characters and, for EURO lines, by the
    ''' record type at position 23. State passes between lines through CapitoloIntrastat, Anno,
    ''' TipoFlusso, Mese, Prog and RecAna, which each cover line sets and the detail lines after it
    ''' read. Every table write opens rs1, adds one row, updates and closes, so rows are written one
    ''' at a time.
    ''' </summary>
    Private Sub ImportaCEE()

        Dim NomeFile As String = ""
        Dim LineToRead As String = ""
        ' Rec(1) to Rec(4) hold the common prefix and Rec(5) onward hold the fields of the current
        ' record type in file order. The same slots are reused with different meanings per type,
        ' and slot 0 is only cleared.
        Dim Rec(21) As String
        ' RecInt keeps header fields at indexes 1, 3, 5, 7 and 8. It is not cleared between
        ' headers; each header overwrites all five.
        Dim RecInt(8) As String
        ' RecAna holds the company data copied into cover and detail rows: 0 CodiceAna, 1
        ' RagioneSociale, 2 Nome, 3 DelegatoRagioneSociale, 4 CodiceUA, 5 SezioneDoganale, 6
        ' ProgressivoSede.
        Dim RecAna(6) As String
        Dim i As Integer
        ' TipoFlusso holds the cover's periodicity character. Only "M" makes type 1 and type 2
        ' lines read their trailing fields.
        Dim TipoFlusso As String = ""
        ' CapitoloIntrastat holds the cover's character at position 29 and chooses between the
        ' M_INTRA_1_ and M_INTRA_2_ table families.
        Dim CapitoloIntrastat As String = ""
        Dim Anno As String = ""
        ' Prog holds the ID of the last cover row written and stays 0 until the first cover line.
        Dim Prog As Long = 0
        ' ConInt, ConRec and ConAna start False and are only ever set True. ConInt means a header
        ' was read, ConRec that a non-blank line was parsed, and ConAna that SalvaAnagraficha was
        ' called for a new company.
        Dim ConInt As Boolean = False
        Dim ConRec As Boolean = False
        Dim ConAna As Boolean = False
        ' CodiceAnagrafica receives the Persona column of the company found. It is reset to False
        ' for each cover line, so a missing row or a null leaves False.
        Dim CodiceAnagrafica As Boolean
        ' ProgFile numbers covers only when no header has been seen. It starts at 1 on every call,
        ' so two headerless imports both begin at reference 1.
        Dim ProgFile As Long = 1
        Dim Mese As String = ""
        ' One recordset serves every table. Each Open is paired with a Close before the next Open,
        ' because ADO refuses to open a recordset that is already open.
        Dim rs1 As New ADODB.Recordset
        ' RSANA is used only for the delegate lookup of a new company. It is a second recordset
        ' because rs1 still holds the first VAT query at that point.
        Dim RSANA As New ADODB.Recordset

        NomeFile = ""

        ' Clearing the name makes a cancelled dialog return "", which skips the import below.
        OpenFileDialog.FileName = ""
        ' Title, start folder and file name are all set on every call, so the dialog opens on the
        ' desktop each time.
        OpenFileDialog.Title = "Importa file scambi.cee"
        OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OpenFileDialog.ShowDialog()
        NomeFile = OpenFileDialog.FileName

        If NomeFile <> "" Then

            ' The second read starts only on True. A False result has already shown its own
            ' message, so nothing more is reported here.
            If ProvaLetturaFile(NomeFile) = True Then

                LineToRead = ""

                Try

                    ' The file is read a second time here. Every header line is checked again, not
                    ' only the first one.
                    Using documentToOpen As New System.IO.StreamReader(NomeFile)

                        With documentToOpen

                            CapitoloIntrastat = ""

                            Do

                                ' A header line reads its following line itself, so one turn of
                                ' this loop can consume two lines of the file.
                                LineToRead = .ReadLine

                                If Not LineToRead Is Nothing Then

                                    ' Blank or whitespace-only lines are skipped entirely and do
                                    ' not set ConRec.
                                    If Trim(LineToRead) <> "" Then

                                        ' A line not starting with EURO is taken as a header line.
                                        ' It must be exactly 75 characters long, and the line
                                        ' after it must be a EURO line. That next line is then
                                        ' parsed in this same pass, so the header itself is never
                                        ' stored as a record.
                                        If Mid(LineToRead, 1, 4) <> "EURO" Then
                                            If Len(LineToRead) <> 75 Then
                                                MsgBox("Il file non ha le specifiche scambi.cee o non è un flusso di tipo Intrastat", MsgBoxStyle.Exclamation, "Controllo file scambi,cee")
                                                ' Exit Sub leaves through the Using block, which
                                                ' disposes the reader, but skips the closing
                                                ' messages and the cursor reset at the end. Rows
                                                ' written for earlier lines stay in the database.
                                                Exit Sub
                                            Else
                                                ' Positions 1-4, 41-46 and 67-69 are passed to
                                                ' companies created later. Positions 17-28 hold the
                                                ' file name checked below.
                                                RecInt(1) = Trim(Mid(LineToRead, 1, 4))
                                                RecInt(3) = Trim(Mid(LineToRead, 17, 12))
                                                RecInt(5) = Trim(Mid(LineToRead, 41, 6))
                                                RecInt(7) = Trim(Mid(LineToRead, 51, 16))
                                                RecInt(8) = Trim(Mid(LineToRead, 67, 3))
                                                ' The file name in the header must be eight
                                                ' characters, a dot, "I" and two more characters, as
                                                ' in "ABCD0115.I00". The file date and file number
                                                ' for the cover are cut from fixed positions of this
                                                ' name.
                                                If (RecInt(3) Like "????????.I??") = False Then
                                                    MsgBox("Il file non ha le specifiche scambi.cee o non è un flusso di tipo Intrastat", MsgBoxStyle.Exclamation, "Controllo file scambi,cee")
                                                    Exit Sub
                                                End If
                                                ' Once a header has been seen, ConInt stays True for
                                                ' the rest of the file. Every later cover then takes
                                                ' its reference number, file date and file number
                                                ' from the latest header read, and so do new
                                                ' companies for their header fields.
                                                ConInt = True
                                                ' If the header is the file's last line, ReadLine
                                                ' returns Nothing here, which does not equal "EURO",
                                                ' so the import stops with the format message. A
                                                ' blank line right after a header stops it the same
                                                ' way.
                                                LineToRead = .ReadLine
                                                If Mid(LineToRead, 1, 4) <> "EURO" Then
                                                    MsgBox("Il file non ha le specifiche scambi.cee o non è un flusso di tipo Intrastat", MsgBoxStyle.Exclamation, "Controllo file scambi,cee")
                                                    Exit Sub
                                                End If

                                            End If
                                        End If

                                        ' Rec is cleared on every line so that values from a
                                        ' previous record type cannot leak into this one.
                                        For i = 0 To 21
                                            Rec(i) = ""
                                        Next
                                        ' ConRec is set before the record type is known, so a file
                                        ' whose EURO lines all have unknown types still ends with
                                        ' the completion message.
                                        ConRec = True
                                        ' Every data line shares this prefix: positions 1-5, 6-16
                                        ' and 17-22, then the record type at position 23. Type 0
                                        ' is the cover. Types 1 to 4 are detail lines written to
                                        ' the _BIS, _TER, _QUATER and _QUINQUIES tables. Any other
                                        ' type is skipped without a message.
                                        Rec(1) = Trim(Mid(LineToRead, 1, 5))
                                        Rec(2) = Trim(Mid(LineToRead, 6, 11))
                                        ' Positions 17-22 reach the cover's NRIFERIMENTO only when
                                        ' a header has been seen. Detail rows never store them.
                                        Rec(3) = Trim(Mid(LineToRead, 17, 6))
                                        Rec(4) = Trim(Mid(LineToRead, 23, 1))
                                        ' A space at position 23 trims to "" and matches no Case,
                                        ' so that line is skipped like any other unknown type.
                                        Select Case Rec(4)
                                            Case "0"
                                                Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                Rec(6) = Trim(Mid(LineToRead, 29, 1))
                                                ' CapitoloIntrastat, Anno, TipoFlusso and Mese
                                                ' persist across lines. Every detail line uses the
                                                ' values of the most recent cover line.
                                                CapitoloIntrastat = Rec(6)


                                                Rec(7) = Trim(Mid(LineToRead, 30, 2))
                                                ' Anno keeps the two characters as read, for example
                                                ' "15", and every detail row stores that text in
                                                ' ANNO.
                                                Anno = Rec(7)
                                                Rec(8) = Trim(Mid(LineToRead, 32, 1))
                                                TipoFlusso = Rec(8)

                                                Rec(9) = Trim(Mid(LineToRead, 33, 2))
                                                Mese = Rec(9)
                                                ' Rec(10), positions 35-45, is the company's VAT
                                                ' number and the key for both Anagrafiche queries
                                                ' below. A blank field searches for PartitaIVA=''.
                                                Rec(10) = Trim(Mid(LineToRead, 35, 11))
                                                Rec(11) = Trim(Mid(LineToRead, 46, 1))
                                                Rec(12) = Trim(Mid(LineToRead, 47, 1))
                                                ' Rec(13), positions 48-58, is the delegate's VAT
                                                ' number. It is written to the cover row and used to
                                                ' find another company with the same delegate.
                                                Rec(13) = Trim(Mid(LineToRead, 48, 11))
                                                ' Positions 59-130 hold four pairs, each a
                                                ' 5-character line count followed by a 13-character
                                                ' amount, one pair per section. They are stored in
                                                ' NRIGHE1 to NRIGHE4 and AMMONTARERIGHE1 to
                                                ' AMMONTARERIGHE4.
                                                Rec(14) = Trim(Mid(LineToRead, 59, 5))
                                                Rec(15) = Trim(Mid(LineToRead, 64, 13))
                                                Rec(16) = Trim(Mid(LineToRead, 77, 5))
                                                Rec(17) = Trim(Mid(LineToRead, 82, 13))
                                                Rec(18) = Trim(Mid(LineToRead, 95, 5))
                                                Rec(19) = Trim(Mid(LineToRead, 100, 13))
                                                Rec(20) = Trim(Mid(LineToRead, 113, 5))
                                                ' Cover fields reach position 130, so cover lines
                                                ' are longer than the 75 characters required of a
                                                ' header.
                                                Rec(21) = Trim(Mid(LineToRead, 118, 13))

                                                'Ricerco il codice anagrafica
                                                For i = 0 To 6
                                                    ' RecAna is emptied per cover line so that, when no
                                                    ' Anagrafiche row matches, the cover and its detail
                                                    ' rows get blanks rather than the previous company's
                                                    ' data.
                                                    RecAna(i) = ""
                                                Next

                                                ' CodiceAnagrafica is reset for the same reason,
                                                ' since it is written to the cover's Persona column.
                                                CodiceAnagrafica = False
                                                ' Single quotes are doubled so that the VAT number
                                                ' stays one SQL literal.
                                                rs1.Open("SELECT * FROM Anagrafiche WHERE PartitaIVA='" & Replace(Rec(10), "'", "''") & "'", Base)
                                                'Verifichiamo se esiste un'anagrafica con la data partita iva oppure no
                                                If rs1.EOF = True Then
                                                    'Non esiste, salviamo l'anagrafica
                                                    CodAnaAzienda = ""
                                                    ' The zero-delegate test runs only in this
                                                    ' new-company branch. When the company already
                                                    ' exists, eleven zeros in Rec(13) are written
                                                    ' unchanged to the cover row.
                                                    If Rec(13) = "00000000000" Then
                                                        Rec(13) = ""
                                                    End If
                                                    ' A new company with a delegate VAT number looks for
                                                    ' an existing company that already uses that
                                                    ' delegate. Without a header, it copies that
                                                    ' company's delegate name, customs office code,
                                                    ' customs section and branch progressive. With a
                                                    ' header, the header's fields are passed instead and
                                                    ' the delegate name stays empty.
                                                    If Rec(13) <> "" Then
                                                        ' This lookup matches on DelegatoPartitaIVA, not on
                                                        ' the company's own VAT number, and only the first
                                                        ' matching row is read.
                                                        RSANA.Open("SELECT * FROM Anagrafiche WHERE DelegatoPartitaIVA='" & Replace(Rec(13), "'", "''") & "'", Base)
                                                        If RSANA.EOF = True Then
                                                            If ConInt = False Then
                                                                ' In the lookup branch the sixth and the last three
                                                                ' arguments come from DelegatoRagioneSociale,
                                                                ' CodiceUA, SezioneDoganale and ProgressivoSede, so
                                                                ' those are the slots left blank here. The fifth
                                                                ' argument is False in every call.
                                                                SalvaAnagraficha("", "", "IT", Rec(10), False, "", "IT", Rec(13), "", "", "")
                                                                ' ConAna records that at least one company was
                                                                ' created here, which selects the longer closing
                                                                ' message about the missing company name.
                                                                ConAna = True
                                                            Else
                                                                ' With a header, header positions 1-4, 41-46 and
                                                                ' 67-69 go into the CodiceUA, SezioneDoganale and
                                                                ' ProgressivoSede slots, in that order.
                                                                SalvaAnagraficha("", "", "IT", Rec(10), False, "", "IT", Rec(13), RecInt(1), RecInt(5), RecInt(8))
                                                                ConAna = True
                                                            End If
                                                        Else
                                                            If ConInt = False Then
                                                                SalvaAnagraficha("", "", "IT", Rec(10), False, RSANA.Fields("DelegatoRagioneSociale").Value, "IT", Rec(13), RSANA.Fields("CodiceUA").Value, RSANA.Fields("SezioneDoganale").Value, RSANA.Fields("ProgressivoSede").Value)
                                                                ConAna = True
                                                            Else
                                                                SalvaAnagraficha("", "", "IT", Rec(10), False, "", "IT", Rec(13), RecInt(1), RecInt(5), RecInt(8))
                                                                ConAna = True
                                                            End If
                                                        End If
                                                        ' RSANA is closed inside the delegate branch because
                                                        ' it is opened only there. The Catch closes it if an
                                                        ' error comes first.
                                                        RSANA.Close()
                                                    Else
                                                        ' A new company without a delegate still gets the
                                                        ' delegate country "IT" and an empty delegate VAT
                                                        ' number.
                                                        If ConInt = False Then
                                                            SalvaAnagraficha("", "", "IT", Rec(10), False, "", "IT", Rec(13), "", "", "")
                                                            ConAna = True
                                                        Else
                                                            SalvaAnagraficha("", "", "IT", Rec(10), False, "", "IT", Rec(13), RecInt(1), RecInt(5), RecInt(8))
                                                            ConAna = True
                                                        End If
                                                    End If

                                                End If
                                                ' rs1 is closed whether or not a row was found,
                                                ' which frees it for the second query.
                                                rs1.Close()
                                                'Ora leggo i dati anagrafici
                                                rs1.Open("SELECT * FROM Anagrafiche WHERE PartitaIVA='" & Replace(Rec(10), "'", "''") & "'", Base)
                                                If rs1.EOF = False Then
                                                    ' Each column is copied only when not null, so a
                                                    ' null leaves the empty string set above instead of
                                                    ' failing the conversion of DBNull to String.
                                                    If IsDBNull(rs1.Fields("CodiceAna").Value) = False Then RecAna(0) = rs1.Fields("CodiceAna").Value
                                                    If IsDBNull(rs1.Fields("RagioneSociale").Value) = False Then RecAna(1) = rs1.Fields("RagioneSociale").Value
                                                    If IsDBNull(rs1.Fields("Nome").Value) = False Then RecAna(2) = rs1.Fields("Nome").Value
                                                    ' Persona is assigned to a Boolean, so the column
                                                    ' must hold a value that converts to True or False.
                                                    If IsDBNull(rs1.Fields("Persona").Value) = False Then CodiceAnagrafica = rs1.Fields("Persona").Value
                                                    If IsDBNull(rs1.Fields("DelegatoRagioneSociale").Value) = False Then RecAna(3) = rs1.Fields("DelegatoRagioneSociale").Value
                                                    If IsDBNull(rs1.Fields("CodiceUA").Value) = False Then RecAna(4) = rs1.Fields("CodiceUA").Value
                                                    If IsDBNull(rs1.Fields("SezioneDoganale").Value) = False Then RecAna(5) = rs1.Fields("SezioneDoganale").Value
                                                    If IsDBNull(rs1.Fields("ProgressivoSede").Value) = False Then RecAna(6) = rs1.Fields("ProgressivoSede").Value
                                                End If
                                                rs1.Close()

                                                ' A cover row is added for every type 0 line, with
                                                ' no check for an existing row for the same VAT
                                                ' number and period. Importing the same file twice
                                                ' adds a second set of rows.
                                                rs1.Open("SELECT * FROM M_INTRA_FRONTESPIZIO", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                                                rs1.AddNew()
                                                ' The company columns of the cover come from
                                                ' Anagrafiche through RecAna, while the VAT numbers
                                                ' come from the file line itself.
                                                rs1.Fields("CodiceAna").Value = RecAna(0)
                                                rs1.Fields("RagioneSociale").Value = RecAna(1)
                                                rs1.Fields("Nome").Value = RecAna(2)
                                                ' The country prefix is fixed to "IT" for both the
                                                ' company and the delegate, whatever the file holds.
                                                rs1.Fields("PartitaIVASigla").Value = "IT"
                                                rs1.Fields("PartitaIVA").Value = Rec(10)
                                                rs1.Fields("Persona").Value = CodiceAnagrafica
                                                rs1.Fields("DelegatoRagioneSociale").Value = RecAna(3)
                                                rs1.Fields("DelegatoPartitaIVASigla").Value = "IT"
                                                rs1.Fields("DelegatoPartitaIVA").Value = Rec(13)
                                                rs1.Fields("CodiceUA").Value = RecAna(4)
                                                rs1.Fields("SezioneDoganale").Value = RecAna(5)
                                                rs1.Fields("ProgressivoSede").Value = RecAna(6)

                                                ' The cover stores the same raw characters that Anno
                                                ' and Mese keep for the detail lines, so cover and
                                                ' detail rows carry identical year and period text.
                                                rs1.Fields("TIPO").Value = Rec(6)
                                                rs1.Fields("ANNO").Value = Rec(7)
                                                rs1.Fields("PERIODICITA").Value = Rec(8)
                                                rs1.Fields("PERIODO").Value = Rec(9)

                                                ' Positions 46 and 47 are stored as single
                                                ' characters with no check on their values.
                                                rs1.Fields("CONTENUTOELENCHI").Value = Rec(11)
                                                rs1.Fields("CASIPARTICOLARI").Value = Rec(12)
                                                rs1.Fields("DelegatoPartitaIVA").Value = Rec(13)

                                                ' The line counts and amounts have no blank default
                                                ' either; an empty or non-numeric field throws here.
                                                rs1.Fields("NRIGHE1").Value = CInt(Rec(14))
                                                rs1.Fields("AMMONTARERIGHE1").Value = CLng(Rec(15))

                                                rs1.Fields("NRIGHE2").Value = CInt(Rec(16))
                                                ' Right of a blank amount is "", which IsNumeric
                                                ' rejects. A blank section 2 amount therefore takes
                                                ' the signed branch, where Left with length -1
                                                ' throws and the import stops.
                                                If IsNumeric(Microsoft.VisualBasic.Strings.Right(Rec(17), 1)) = False Then
                                                    ' A final character that is not a digit carries both
                                                    ' the last digit and a minus sign. LNeg turns p..y
                                                    ' into 0..9 and the result is negated, so "12345q"
                                                    ' becomes "123451" and is stored as -123451. Only
                                                    ' the section 2 amount is decoded this way; the
                                                    ' other three amounts go straight to CLng.
                                                    rs1.Fields("AMMONTARERIGHE2").Value = CLng(Microsoft.VisualBasic.Strings.Left(Rec(17), Len(Rec(17)) - 1) & LNeg(Rec(17))) * -1
                                                Else
                                                    ' A digit in the last place means the amount is
                                                    ' stored as a plain non-negative number.
                                                    rs1.Fields("AMMONTARERIGHE2").Value = CLng(Rec(17))
                                                End If

                                                rs1.Fields("NRIGHE3").Value = CInt(Rec(18))
                                                rs1.Fields("AMMONTARERIGHE3").Value = CLng(Rec(19))

                                                rs1.Fields("NRIGHE4").Value = CInt(Rec(20))
                                                rs1.Fields("AMMONTARERIGHE4").Value = CLng(Rec(21))

                                                ' ConInt selects where the reference number, file
                                                ' date and file number come from. Without a header,
                                                ' DataFile and NFile are not set by this code.
                                                If ConInt = True Then
                                                    ' With a header, the reference number comes from
                                                    ' positions 17-22 of the cover line; a blank or
                                                    ' non-numeric value there throws.
                                                    rs1.Fields("NRIFERIMENTO").Value = CLng(Rec(3))
                                                    ' Day and month come from positions 7-8 and 5-6 of
                                                    ' the header file name, and the year is always 2015,
                                                    ' so "ABCD0115.I03" gives 15/01/2015. IsDate and
                                                    ' CDate follow the current culture's date order. An
                                                    ' invalid date falls back to the time of the import.
                                                    If IsDate(Mid(RecInt(3), 7, 2) & "/" & Mid(RecInt(3), 5, 2) & "/2015") = True Then
                                                        rs1.Fields("DataFile").Value = CDate(Mid(RecInt(3), 7, 2) & "/" & Mid(RecInt(3), 5, 2) & "/2015")
                                                    Else
                                                        rs1.Fields("DataFile").Value = Now
                                                    End If
                                                    ' The Like test on the header guarantees a
                                                    ' twelve-character name, so positions 11-12 always
                                                    ' exist. IsNumeric still rejects a pair such as
                                                    ' "0A".
                                                    If IsNumeric(Mid(RecInt(3), 11, 2)) = True Then
                                                        ' The two characters after ".I" give the file
                                                        ' number, so "ABCD0115.I03" stores 3. A non-numeric
                                                        ' pair stores 1.
                                                        rs1.Fields("NFile").Value = CInt(Mid(RecInt(3), 11, 2))
                                                    Else
                                                        rs1.Fields("NFile").Value = 1
                                                    End If
                                                Else
                                                    ' Without a header, the reference number is a
                                                    ' counter that starts at 1 on each import and grows
                                                    ' by one per cover line.
                                                    rs1.Fields("NRIFERIMENTO").Value = ProgFile

                                                    ' ProgFile advances only on this branch, so it
                                                    ' counts the cover lines written without a header.
                                                    ProgFile = ProgFile + 1

                                                End If

                                                ' Cover rows and type 1 rows get this fixed
                                                ' TipoCompilazione text. The type 2, 3 and 4 rows do
                                                ' not set the column.
                                                rs1.Fields("TipoCompilazione").Value = "Nessun controllo"

                                                ' Prog keeps this cover row's ID. Every detail line
                                                ' that follows writes it into its own ID column,
                                                ' which is how detail rows point back to their cover
                                                ' until the next type 0 line replaces it. A detail
                                                ' line that comes before any cover line is written
                                                ' with ID 0 and an empty CodiceAna. It also goes to
                                                ' the M_INTRA_2_ tables, because CapitoloIntrastat
                                                ' is still "".
                                                Prog = rs1.Fields("ID").Value

                                                ' Update writes the cover before any of its detail
                                                ' lines are read. A failure on a later detail line
                                                ' leaves this cover without some or all of its
                                                ' details.
                                                rs1.Update()
                                                rs1.Close()


                                            Case "1"
                                                ' Cover type "C" sends detail lines to the
                                                ' M_INTRA_1_ tables. Any other value, blank
                                                ' included, sends them to the M_INTRA_2_ tables.
                                                ' Those layouts carry an extra currency amount,
                                                ' which shifts every later position.
                                                If CapitoloIntrastat = "C" Then

                                                    For i = 5 To 17
                                                        Rec(i) = ""
                                                    Next
                                                    ' Layout: 24-28 C01PROGRESSIVO, 29-30 C02STATO,
                                                    ' 31-42 C03CODICEIVA, 43-55 C04AMMONTAREEURO, 56
                                                    ' C05NATURATRANS and 57-64 C06NOMENCLATURA.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 2))
                                                    Rec(7) = Trim(Mid(LineToRead, 31, 12))
                                                    Rec(8) = Trim(Mid(LineToRead, 43, 13))
                                                    Rec(9) = Trim(Mid(LineToRead, 56, 1))
                                                    Rec(10) = Trim(Mid(LineToRead, 57, 8))
                                                    ' Fields from position 65 on are read only when the
                                                    ' cover's periodicity is "M". Otherwise they stay
                                                    ' empty and are stored as 0 or "".
                                                    If TipoFlusso = "M" Then
                                                        ' For "M": 65-74 C07MASSANETTA, 75-84
                                                        ' C08UNITASUPPLEMENTARI, 85-97 C09VALSTATEURO, 98
                                                        ' C10CONCONS, 99 C11MODOTRASP, 100-101 C12PAESEDEST
                                                        ' and 102-103 C13PROVORIG. A line of at least 103
                                                        ' characters carries them all.
                                                        Rec(11) = Trim(Mid(LineToRead, 65, 10))
                                                        Rec(12) = Trim(Mid(LineToRead, 75, 10))
                                                        Rec(13) = Trim(Mid(LineToRead, 85, 13))
                                                        Rec(14) = Trim(Mid(LineToRead, 98, 1))
                                                        Rec(15) = Trim(Mid(LineToRead, 99, 1))
                                                        Rec(16) = Trim(Mid(LineToRead, 100, 2))
                                                        Rec(17) = Trim(Mid(LineToRead, 102, 2))
                                                    End If

                                                    ' Detail tables are opened with a pessimistic lock,
                                                    ' unlike the optimistic lock on the cover table.
                                                    ' Each is still opened and closed around a single
                                                    ' row.
                                                    rs1.Open("SELECT * FROM M_INTRA_1_BIS", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    ' ID here is the cover's ID taken from Prog, so all
                                                    ' detail rows of one cover share the same ID value.
                                                    rs1.Fields("ID").Value = Prog
                                                    ' CodiceAna, ANNO and PERIODO repeat the latest
                                                    ' cover's values on every detail row.
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese
                                                    ' C01PROGRESSIVO has no blank default, so an empty
                                                    ' progressive number throws and ends the import. The
                                                    ' numeric fields below are set to "0" when blank so
                                                    ' that CLng accepts them.
                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))
                                                    ' Text fields go in as read after Trim, so an absent
                                                    ' field is stored as an empty string, not as null.
                                                    rs1.Fields("C02STATO").Value = Rec(6)
                                                    rs1.Fields("C03CODICEIVA").Value = Rec(7)
                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04AMMONTAREEURO").Value = CLng(Rec(8))
                                                    rs1.Fields("C05NATURATRANS").Value = Rec(9)
                                                    rs1.Fields("C06NOMENCLATURA").Value = Rec(10)
                                                    If Rec(11) = "" Then Rec(11) = "0"
                                                    ' For a periodicity other than "M", Rec(11) to
                                                    ' Rec(13) arrive empty and are stored as 0 through
                                                    ' the blank defaults.
                                                    rs1.Fields("C07MASSANETTA").Value = CLng(Rec(11))
                                                    If Rec(12) = "" Then Rec(12) = "0"
                                                    rs1.Fields("C08UNITASUPPLEMENTARI").Value = CLng(Rec(12))
                                                    If Rec(13) = "" Then Rec(13) = "0"
                                                    rs1.Fields("C09VALSTATEURO").Value = CLng(Rec(13))
                                                    rs1.Fields("C10CONCONS").Value = Rec(14)
                                                    If Rec(15) = "" Then Rec(15) = "0"
                                                    ' A non-digit at position 99 makes CLng throw, which
                                                    ' ends the import.
                                                    rs1.Fields("C11MODOTRASP").Value = CLng(Rec(15))
                                                    rs1.Fields("C12PAESEDEST").Value = Rec(16)
                                                    rs1.Fields("C13PROVORIG").Value = Rec(17)
                                                    rs1.Fields("TipoCompilazione").Value = "Nessun controllo"
                                                    rs1.Update()
                                                    rs1.Close()
                                                Else

                                                    For i = 5 To 19
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: 24-28 C01PROGRESSIVO, 29-30 C02STATO,
                                                    ' 31-42 C03CODICEIVA, 43-55 C04AMMONTAREEURO, 56-68
                                                    ' C05AMMONTAREVALUTA, 69 C06NATURATRANS and 70-77
                                                    ' C07NOMENCLATURA. The 13-character currency amount
                                                    ' moves the later fields 13 places right of the
                                                    ' M_INTRA_1_BIS layout.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 2))
                                                    Rec(7) = Trim(Mid(LineToRead, 31, 12))
                                                    Rec(8) = Trim(Mid(LineToRead, 43, 13))
                                                    Rec(9) = Trim(Mid(LineToRead, 56, 13))
                                                    Rec(10) = Trim(Mid(LineToRead, 69, 1))
                                                    Rec(11) = Trim(Mid(LineToRead, 70, 8))
                                                    ' Fields from position 78 on are read only for
                                                    ' periodicity "M"; otherwise they are stored as 0 or
                                                    ' "".
                                                    If TipoFlusso = "M" Then
                                                        ' For "M": 78-87 C08MASSANETTA, 88-97
                                                        ' C09UNITASUPPLEMENTARI, 98-110 C10VALSTATEURO, 111
                                                        ' C11CONCONS, 112 C12MODOTRASP, 113-114
                                                        ' C13PAESEPROV, 115-116 C14PROVORIG and 117-118
                                                        ' C15PROVDEST.
                                                        Rec(12) = Trim(Mid(LineToRead, 78, 10))
                                                        Rec(13) = Trim(Mid(LineToRead, 88, 10))
                                                        Rec(14) = Trim(Mid(LineToRead, 98, 13))
                                                        Rec(15) = Trim(Mid(LineToRead, 111, 1))
                                                        Rec(16) = Trim(Mid(LineToRead, 112, 1))
                                                        Rec(17) = Trim(Mid(LineToRead, 113, 2))
                                                        Rec(18) = Trim(Mid(LineToRead, 115, 2))
                                                        Rec(19) = Trim(Mid(LineToRead, 117, 2))
                                                    End If

                                                    rs1.Open("SELECT * FROM M_INTRA_2_BIS", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese

                                                    ' C01PROGRESSIVO has no blank default in any detail
                                                    ' layout, so spaces at positions 24-28 stop the
                                                    ' import on every record type.
                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))
                                                    rs1.Fields("C02STATO").Value = Rec(6)
                                                    rs1.Fields("C03CODICEIVA").Value = Rec(7)

                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04AMMONTAREEURO").Value = CLng(Rec(8))

                                                    If Rec(9) = "" Then Rec(9) = "0"
                                                    ' When StatoConValutaEuro returns True for the
                                                    ' member state code, the currency amount is stored
                                                    ' as 0 whatever the file holds.
                                                    If StatoConValutaEuro(Rec(6)) = True Then
                                                        Rec(9) = "0"
                                                    End If
                                                    ' When StatoConValutaEuro returns False, a non-blank
                                                    ' currency amount still goes through CLng, so a
                                                    ' letter there stops the import.
                                                    rs1.Fields("C05AMMONTAREVALUTA").Value = CLng(Rec(9))

                                                    rs1.Fields("C06NATURATRANS").Value = Rec(10)
                                                    rs1.Fields("C07NOMENCLATURA").Value = Rec(11)

                                                    If Rec(12) = "" Then Rec(12) = "0"
                                                    rs1.Fields("C08MASSANETTA").Value = CLng(Rec(12))

                                                    If Rec(13) = "" Then Rec(13) = "0"
                                                    rs1.Fields("C09UNITASUPPLEMENTARI").Value = CLng(Rec(13))

                                                    If Rec(14) = "" Then Rec(14) = "0"
                                                    rs1.Fields("C10VALSTATEURO").Value = CLng(Rec(14))

                                                    rs1.Fields("C11CONCONS").Value = Rec(15)

                                                    If Rec(16) = "" Then Rec(16) = "0"
                                                    rs1.Fields("C12MODOTRASP").Value = CLng(Rec(16))

                                                    rs1.Fields("C13PAESEPROV").Value = Rec(17)
                                                    rs1.Fields("C14PROVORIG").Value = Rec(18)
                                                    rs1.Fields("C15PROVDEST").Value = Rec(19)
                                                    rs1.Fields("TipoCompilazione").Value = "Nessun controllo"
                                                    rs1.Update()
                                                    rs1.Close()
                                                End If

                                            Case "2"
                                                If CapitoloIntrastat = "C" Then

                                                    For i = 5 To 15
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: 24-28 C01PROGRESSIVO, 29-30 C02MESE, 31
                                                    ' C03TRIMESTRE, 32-33 C04ANNO, 34-35 C05STATO, 36-47
                                                    ' C06CODICEIVA, 48 C07SEGNO, 49-61 C08AMMONTAREEURO,
                                                    ' 62 C09NATURATRANS and 63-70 C10NOMENCLATURA.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 2))
                                                    Rec(7) = Trim(Mid(LineToRead, 31, 1))
                                                    Rec(8) = Trim(Mid(LineToRead, 32, 2))
                                                    Rec(9) = Trim(Mid(LineToRead, 34, 2))
                                                    Rec(10) = Trim(Mid(LineToRead, 36, 12))
                                                    Rec(11) = Trim(Mid(LineToRead, 48, 1))
                                                    Rec(12) = Trim(Mid(LineToRead, 49, 13))
                                                    Rec(13) = Trim(Mid(LineToRead, 62, 1))
                                                    Rec(14) = Trim(Mid(LineToRead, 63, 8))
                                                    ' Only C11VALSTATEURO, positions 71-83, depends on
                                                    ' the "M" periodicity in this layout.
                                                    If TipoFlusso = "M" Then
                                                        Rec(15) = Trim(Mid(LineToRead, 71, 13))
                                                    End If


                                                    rs1.Open("SELECT * FROM M_INTRA_1_TER", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese
                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))
                                                    If Rec(6) = "" Then Rec(6) = "0"
                                                    ' Month, quarter and year go through CInt after
                                                    ' blanks become "0", so "03" is stored as 3 and a
                                                    ' blank quarter as 0.
                                                    rs1.Fields("C02MESE").Value = CInt(Rec(6))
                                                    If Rec(7) = "" Then Rec(7) = "0"
                                                    rs1.Fields("C03TRIMESTRE").Value = CInt(Rec(7))
                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04ANNO").Value = CInt(Rec(8))
                                                    rs1.Fields("C05STATO").Value = Rec(9)
                                                    rs1.Fields("C06CODICEIVA").Value = Rec(10)
                                                    ' The sign at position 48 is stored as its own
                                                    ' character, and the amount next to it is stored
                                                    ' unsigned. Only the cover's section 2 amount is
                                                    ' decoded with LNeg.
                                                    rs1.Fields("C07SEGNO").Value = Rec(11)
                                                    If Rec(12) = "" Then Rec(12) = "0"
                                                    rs1.Fields("C08AMMONTAREEURO").Value = CLng(Rec(12))
                                                    rs1.Fields("C09NATURATRANS").Value = Rec(13)
                                                    rs1.Fields("C10NOMENCLATURA").Value = Rec(14)
                                                    If Rec(15) = "" Then Rec(15) = "0"
                                                    rs1.Fields("C11VALSTATEURO").Value = CLng(Rec(15))
                                                    rs1.Update()
                                                    rs1.Close()
                                                Else
                                                    For i = 5 To 16
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: as M_INTRA_1_TER up to position 61, then
                                                    ' 62-74 C09AMMONTAREVALUTA, 75 C10NATURATRANS, 76-83
                                                    ' C11NOMENCLATURA and, for "M", 84-96
                                                    ' C12VALSTATEURO.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 2))
                                                    Rec(7) = Trim(Mid(LineToRead, 31, 1))
                                                    Rec(8) = Trim(Mid(LineToRead, 32, 2))
                                                    Rec(9) = Trim(Mid(LineToRead, 34, 2))
                                                    Rec(10) = Trim(Mid(LineToRead, 36, 12))
                                                    Rec(11) = Trim(Mid(LineToRead, 48, 1))
                                                    Rec(12) = Trim(Mid(LineToRead, 49, 13))
                                                    Rec(13) = Trim(Mid(LineToRead, 62, 13))
                                                    Rec(14) = Trim(Mid(LineToRead, 75, 1))
                                                    Rec(15) = Trim(Mid(LineToRead, 76, 8))
                                                    If TipoFlusso = "M" Then
                                                        Rec(16) = Trim(Mid(LineToRead, 84, 13))
                                                    End If


                                                    rs1.Open("SELECT * FROM M_INTRA_2_TER", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese

                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))

                                                    If Rec(6) = "" Then Rec(6) = "0"
                                                    rs1.Fields("C02MESE").Value = CInt(Rec(6))

                                                    If Rec(7) = "" Then Rec(7) = "0"
                                                    rs1.Fields("C03TRIMESTRE").Value = CInt(Rec(7))

                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04ANNO").Value = CInt(Rec(8))

                                                    rs1.Fields("C05STATO").Value = Rec(9)
                                                    rs1.Fields("C06CODICEIVA").Value = Rec(10)
                                                    rs1.Fields("C07SEGNO").Value = Rec(11)

                                                    If Rec(12) = "" Then Rec(12) = "0"
                                                    rs1.Fields("C08AMMONTAREEURO").Value = CLng(Rec(12))

                                                    If Rec(13) = "" Then Rec(13) = "0"
                                                    ' In this layout the member state is Rec(9),
                                                    ' positions 34-35, so that is the code tested.
                                                    If StatoConValutaEuro(Rec(9)) = True Then
                                                        Rec(13) = "0"
                                                    End If
                                                    rs1.Fields("C09AMMONTAREVALUTA").Value = CLng(Rec(13))


                                                    rs1.Fields("C10NATURATRANS").Value = Rec(14)
                                                    rs1.Fields("C11NOMENCLATURA").Value = Rec(15)

                                                    If Rec(16) = "" Then Rec(16) = "0"
                                                    rs1.Fields("C12VALSTATEURO").Value = CLng(Rec(16))
                                                    rs1.Update()
                                                    rs1.Close()
                                                End If

                                            Case "3"
                                                If CapitoloIntrastat = "C" Then
                                                    For i = 5 To 14
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: 24-28 C01PROGRESSIVO, 29-30 C02STATO,
                                                    ' 31-42 C03CODICEIVA, 43-55 C04AMMONTAREEURO, 56-70
                                                    ' C05NUMEROFT, 71-76 C06DATAFT, 77-82
                                                    ' C07CODICESERVIZIO, 83 C08MODEROGAZIONE, 84
                                                    ' C09MODINCASSO and 85-86 C10PAESEPAG. None of these
                                                    ' depend on the periodicity.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 2))
                                                    Rec(7) = Trim(Mid(LineToRead, 31, 12))
                                                    Rec(8) = Trim(Mid(LineToRead, 43, 13))
                                                    Rec(9) = Trim(Mid(LineToRead, 56, 15))
                                                    Rec(10) = Trim(Mid(LineToRead, 71, 6))
                                                    Rec(11) = Trim(Mid(LineToRead, 77, 6))
                                                    Rec(12) = Trim(Mid(LineToRead, 83, 1))
                                                    Rec(13) = Trim(Mid(LineToRead, 84, 1))
                                                    Rec(14) = Trim(Mid(LineToRead, 85, 2))

                                                    rs1.Open("SELECT * FROM M_INTRA_1_QUATER", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese

                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))

                                                    rs1.Fields("C02STATO").Value = Rec(6)
                                                    rs1.Fields("C03CODICEIVA").Value = Rec(7)

                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    ' The amount goes in through CStr rather than CLng,
                                                    ' so positions 43-55, or "0" when blank, are passed
                                                    ' to the column as text without a numeric conversion
                                                    ' here.
                                                    rs1.Fields("C04AMMONTAREEURO").Value = CStr(Rec(8))

                                                    rs1.Fields("C05NUMEROFT").Value = Rec(9)
                                                    ' Turns a six-digit date into "dd/mm/yy" text, so
                                                    ' "150115" becomes "15/01/15". A blank field is
                                                    ' stored as "//".
                                                    Rec(10) = Mid(Rec(10), 1, 2) & "/" & Mid(Rec(10), 3, 2) & "/" & Mid(Rec(10), 5, 2)
                                                    rs1.Fields("C06DATAFT").Value = Rec(10)

                                                    rs1.Fields("C07CODICESERVIZIO").Value = Rec(11)

                                                    ' Anything other than "I" or "R", blank included, is
                                                    ' stored as "I - Istantanea".
                                                    If Rec(12) = "I" Then Rec(12) = "I - Istantanea"
                                                    If Rec(12) = "R" Then Rec(12) = "R - A più riprese"
                                                    If Rec(12) <> "I - Istantanea" And Rec(12) <> "R - A più riprese" Then Rec(12) = "I - Istantanea"
                                                    rs1.Fields("C08MODEROGAZIONE").Value = Rec(12)

                                                    ' Anything other than "A", "B" or "X", blank
                                                    ' included, is stored as "X - Altro".
                                                    If Rec(13) = "A" Then Rec(13) = "A - Accredito"
                                                    If Rec(13) = "B" Then Rec(13) = "B - Bonifico"
                                                    If Rec(13) = "X" Then Rec(13) = "X - Altro"
                                                    If Rec(13) <> "A - Accredito" And Rec(13) <> "B - Bonifico" And Rec(13) <> "X - Altro" Then Rec(13) = "X - Altro"
                                                    rs1.Fields("C09MODINCASSO").Value = Rec(13)
                                                    ' Positions 85-86 are stored as they are; a blank
                                                    ' stays an empty string.
                                                    rs1.Fields("C10PAESEPAG").Value = Rec(14)

                                                    rs1.Update()
                                                    rs1.Close()
                                                Else
                                                    For i = 5 To 15
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: as M_INTRA_1_QUATER up to position 55,
                                                    ' then 56-68 C05AMMONTAREVALUTA, 69-83 C06NUMEROFT,
                                                    ' 84-89 C07DATAFT, 90-95 C08CODICESERVIZIO, 96
                                                    ' C09MODEROGAZIONE, 97 C10MODINCASSO and 98-99
                                                    ' C11PAESEPAG.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 2))
                                                    Rec(7) = Trim(Mid(LineToRead, 31, 12))
                                                    Rec(8) = Trim(Mid(LineToRead, 43, 13))
                                                    Rec(9) = Trim(Mid(LineToRead, 56, 13))
                                                    Rec(10) = Trim(Mid(LineToRead, 69, 15))
                                                    Rec(11) = Trim(Mid(LineToRead, 84, 6))
                                                    Rec(12) = Trim(Mid(LineToRead, 90, 6))
                                                    Rec(13) = Trim(Mid(LineToRead, 96, 1))
                                                    Rec(14) = Trim(Mid(LineToRead, 97, 1))
                                                    Rec(15) = Trim(Mid(LineToRead, 98, 2))

                                                    rs1.Open("SELECT * FROM M_INTRA_2_QUATER", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese

                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))

                                                    rs1.Fields("C02STATO").Value = Rec(6)
                                                    rs1.Fields("C03CODICEIVA").Value = Rec(7)

                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04AMMONTAREEURO").Value = CStr(Rec(8))

                                                    If Rec(9) = "" Then Rec(9) = "0"
                                                    If StatoConValutaEuro(Rec(6)) = True Then
                                                        Rec(9) = "0"
                                                    End If
                                                    ' Both amounts in this layout are assigned as
                                                    ' strings with no CLng step, unlike the type 1 and
                                                    ' type 2 rows.
                                                    rs1.Fields("C05AMMONTAREVALUTA").Value = Rec(9)

                                                    rs1.Fields("C06NUMEROFT").Value = Rec(10)
                                                    ' The date is reshaped the same way. A field shorter
                                                    ' than six characters gives a shorter string, so
                                                    ' "1501" becomes "15/01/".
                                                    Rec(11) = Mid(Rec(11), 1, 2) & "/" & Mid(Rec(11), 3, 2) & "/" & Mid(Rec(11), 5, 2)
                                                    rs1.Fields("C07DATAFT").Value = Rec(11)

                                                    rs1.Fields("C08CODICESERVIZIO").Value = Rec(12)

                                                    If Rec(13) = "I" Then Rec(13) = "I - Istantanea"
                                                    If Rec(13) = "R" Then Rec(13) = "R - A più riprese"
                                                    If Rec(13) <> "I - Istantanea" And Rec(13) <> "R - A più riprese" Then Rec(13) = "I - Istantanea"
                                                    rs1.Fields("C09MODEROGAZIONE").Value = Rec(13)

                                                    If Rec(14) = "A" Then Rec(14) = "A - Accredito"
                                                    If Rec(14) = "B" Then Rec(14) = "B - Bonifico"
                                                    If Rec(14) = "X" Then Rec(14) = "X - Altro"
                                                    If Rec(14) <> "A - Accredito" And Rec(14) <> "B - Bonifico" And Rec(14) <> "X - Altro" Then Rec(14) = "X - Altro"
                                                    rs1.Fields("C10MODINCASSO").Value = Rec(14)

                                                    rs1.Fields("C11PAESEPAG").Value = Rec(15)

                                                    rs1.Update()
                                                    rs1.Close()
                                                End If

                                            Case "4"
                                                If CapitoloIntrastat = "C" Then
                                                    For i = 5 To 18
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: 24-28 C01PROGRESSIVO, 29-34
                                                    ' C02SEZDOGANALE, 35-36 C03ANNO, 37-42
                                                    ' C04PROTOCOLLO, 43-47 C05PROGSEZ3, 48-49 C06STATO,
                                                    ' 50-61 C07CODICEIVA, 62-74 C08AMMONTAREEURO, 75-89
                                                    ' C09NUMEROFT, 90-95 C10DATAFT and 96-101
                                                    ' C11CODICESERVIZIO. Positions 102, 103 and 104-105
                                                    ' fill the last three columns.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 6))
                                                    Rec(7) = Trim(Mid(LineToRead, 35, 2))
                                                    Rec(8) = Trim(Mid(LineToRead, 37, 6))
                                                    Rec(9) = Trim(Mid(LineToRead, 43, 5))
                                                    Rec(10) = Trim(Mid(LineToRead, 48, 2))
                                                    Rec(11) = Trim(Mid(LineToRead, 50, 12))
                                                    Rec(12) = Trim(Mid(LineToRead, 62, 13))
                                                    Rec(13) = Trim(Mid(LineToRead, 75, 15))
                                                    Rec(14) = Trim(Mid(LineToRead, 90, 6))
                                                    Rec(15) = Trim(Mid(LineToRead, 96, 6))
                                                    Rec(16) = Trim(Mid(LineToRead, 102, 1))
                                                    Rec(17) = Trim(Mid(LineToRead, 103, 1))
                                                    Rec(18) = Trim(Mid(LineToRead, 104, 2))


                                                    rs1.Open("SELECT * FROM M_INTRA_1_QUINQUIES", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese

                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))
                                                    If Rec(6) = "" Then Rec(6) = "0"
                                                    ' C02SEZDOGANALE, C03ANNO and C04PROTOCOLLO go
                                                    ' through CLng or CInt after blanks become "0".
                                                    ' C05PROGSEZ3 gets the same default but is stored as
                                                    ' text.
                                                    rs1.Fields("C02SEZDOGANALE").Value = CLng(Rec(6))
                                                    If Rec(7) = "" Then Rec(7) = "0"
                                                    rs1.Fields("C03ANNO").Value = CInt(Rec(7))
                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04PROTOCOLLO").Value = CLng(Rec(8))
                                                    If Rec(9) = "" Then Rec(9) = "0"
                                                    rs1.Fields("C05PROGSEZ3").Value = Rec(9)
                                                    rs1.Fields("C06STATO").Value = Rec(10)

                                                    rs1.Fields("C07CODICEIVA").Value = Rec(11)
                                                    If Rec(12) = "" Then Rec(12) = "0"
                                                    rs1.Fields("C08AMMONTAREEURO").Value = CLng(Rec(12))

                                                    rs1.Fields("C09NUMEROFT").Value = Rec(13)
                                                    Rec(14) = Mid(Rec(14), 1, 2) & "/" & Mid(Rec(14), 3, 2) & "/" & Mid(Rec(14), 5, 2)
                                                    rs1.Fields("C10DATAFT").Value = Rec(14)

                                                    rs1.Fields("C11CODICESERVIZIO").Value = Rec(15)

                                                    If Rec(16) = "I" Then Rec(16) = "I - Istantanea"
                                                    If Rec(16) = "R" Then Rec(16) = "R - A più riprese"
                                                    If Rec(16) <> "I - Istantanea" And Rec(16) <> "R - A più riprese" Then Rec(16) = "I - Istantanea"
                                                    rs1.Fields("C12MODEROGAZIONE").Value = Rec(16)

                                                    If Rec(17) = "A" Then Rec(17) = "A - Accredito"
                                                    If Rec(17) = "B" Then Rec(17) = "B - Bonifico"
                                                    If Rec(17) = "X" Then Rec(17) = "X - Altro"
                                                    If Rec(17) <> "A - Accredito" And Rec(17) <> "B - Bonifico" And Rec(17) <> "X - Altro" Then Rec(17) = "X - Altro"
                                                    rs1.Fields("C13MODINCASSO").Value = Rec(17)

                                                    rs1.Fields("C14PAESEPAG").Value = Rec(18)

                                                    rs1.Update()
                                                    rs1.Close()
                                                Else
                                                    For i = 5 To 19
                                                        Rec(i) = ""
                                                    Next

                                                    ' Layout: as M_INTRA_1_QUINQUIES up to position 74,
                                                    ' then 75-87 C09AMMONTAREVALUTA. That moves the
                                                    ' invoice fields 13 places: 88-102 C10NUMEROFT,
                                                    ' 103-108 C11DATAFT, 109-114 C12CODICESERVIZIO, then
                                                    ' 115, 116 and 117-118 for the last three columns.
                                                    Rec(5) = Trim(Mid(LineToRead, 24, 5))
                                                    Rec(6) = Trim(Mid(LineToRead, 29, 6))
                                                    Rec(7) = Trim(Mid(LineToRead, 35, 2))
                                                    Rec(8) = Trim(Mid(LineToRead, 37, 6))
                                                    Rec(9) = Trim(Mid(LineToRead, 43, 5))
                                                    Rec(10) = Trim(Mid(LineToRead, 48, 2))
                                                    Rec(11) = Trim(Mid(LineToRead, 50, 12))
                                                    Rec(12) = Trim(Mid(LineToRead, 62, 13))
                                                    Rec(13) = Trim(Mid(LineToRead, 75, 13))
                                                    Rec(14) = Trim(Mid(LineToRead, 88, 15))
                                                    Rec(15) = Trim(Mid(LineToRead, 103, 6))
                                                    Rec(16) = Trim(Mid(LineToRead, 109, 6))
                                                    Rec(17) = Trim(Mid(LineToRead, 115, 1))
                                                    Rec(18) = Trim(Mid(LineToRead, 116, 1))
                                                    Rec(19) = Trim(Mid(LineToRead, 117, 2))


                                                    rs1.Open("SELECT * FROM M_INTRA_2_QUINQUIES", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                                                    rs1.AddNew()
                                                    rs1.Fields("ID").Value = Prog
                                                    rs1.Fields("CodiceAna").Value = RecAna(0)
                                                    rs1.Fields("ANNO").Value = Anno
                                                    rs1.Fields("PERIODO").Value = Mese

                                                    rs1.Fields("C01PROGRESSIVO").Value = CLng(Rec(5))
                                                    If Rec(6) = "" Then Rec(6) = "0"
                                                    rs1.Fields("C02SEZDOGANALE").Value = CLng(Rec(6))
                                                    If Rec(7) = "" Then Rec(7) = "0"
                                                    rs1.Fields("C03ANNO").Value = CInt(Rec(7))
                                                    If Rec(8) = "" Then Rec(8) = "0"
                                                    rs1.Fields("C04PROTOCOLLO").Value = CLng(Rec(8))
                                                    If Rec(9) = "" Then Rec(9) = "0"
                                                    rs1.Fields("C05PROGSEZ3").Value = Rec(9)
                                                    rs1.Fields("C06STATO").Value = Rec(10)

                                                    rs1.Fields("C07CODICEIVA").Value = Rec(11)
                                                    If Rec(12) = "" Then Rec(12) = "0"
                                                    rs1.Fields("C08AMMONTAREEURO").Value = CLng(Rec(12))

                                                    If Rec(13) = "" Then Rec(13) = "0"
                                                    ' In this layout the member state is Rec(10),
                                                    ' positions 48-49.
                                                    If StatoConValutaEuro(Rec(10)) = True Then
                                                        Rec(13) = "0"
                                                    End If
                                                    rs1.Fields("C09AMMONTAREVALUTA").Value = CLng(Rec(13))


                                                    rs1.Fields("C10NUMEROFT").Value = Rec(14)
                                                    Rec(15) = Mid(Rec(15), 1, 2) & "/" & Mid(Rec(15), 3, 2) & "/" & Mid(Rec(15), 5, 2)
                                                    rs1.Fields("C11DATAFT").Value = Rec(15)

                                                    rs1.Fields("C12CODICESERVIZIO").Value = Rec(16)

                                                    If Rec(17) = "I" Then Rec(17) = "I - Istantanea"
                                                    If Rec(17) = "R" Then Rec(17) = "R - A più riprese"
                                                    If Rec(17) <> "I - Istantanea" And Rec(17) <> "R - A più riprese" Then Rec(17) = "I - Istantanea"
                                                    rs1.Fields("C13MODEROGAZIONE").Value = Rec(17)

                                                    If Rec(18) = "A" Then Rec(18) = "A - Accredito"
                                                    If Rec(18) = "B" Then Rec(18) = "B - Bonifico"
                                                    If Rec(18) = "X" Then Rec(18) = "X - Altro"
                                                    If Rec(18) <> "A - Accredito" And Rec(18) <> "B - Bonifico" And Rec(18) <> "X - Altro" Then Rec(18) = "X - Altro"
                                                    rs1.Fields("C14MODINCASSO").Value = Rec(18)

                                                    rs1.Fields("C15PAESEPAG").Value = Rec(19)

                                                    rs1.Update()
                                                    rs1.Close()
                                                End If
                                        End Select

                                    End If

                                End If

                            Loop Until LineToRead Is Nothing

                            .Close()

                            ' ConRec becomes True once any non-blank line has been parsed, so a
                            ' file of blank lines reports that no records were found.
                            If ConRec = True Then
                                If ConAna = True Then
                                    MsgBox("Importazione file terminata." & Environment.NewLine & Environment.NewLine & "N.B. I file di import (scambi.cee, ecc...) NON contengono la ragione sociale dell'azienda, peraltro non richiesta nel file da trasmettere." & Environment.NewLine & "Sarà comunque sempre possibile aggiornare il campo ragione sociale per ogni modello, richiamando l'azienda in questione, compilando il campo della ragione sociale e cliccando sul bottone 'Aggiorna dati anagrafici dei modelli importati'.", MsgBoxStyle.Information, Me.Text)
                                Else
                                    MsgBox("Importazione file terminata.", MsgBoxStyle.Information, Me.Text)
                                End If
                            Else
                                ' An empty file also ends here, since ProvaLetturaFile lets it
                                ' through.
                                MsgBox("Nessun record trovato nel file.", MsgBoxStyle.Exclamation, Me.Text)
                            End If

                            ' Cursor and Enabled are restored here and in the Catch, but not on
                            ' the format-error exits inside the loop.
                            Me.Cursor = Cursors.Default
                            Me.Enabled = True

                        End With

                    End Using

                Catch ex As Exception
                    ' Any error, a failed conversion included, stops the import at the current
                    ' line. Rows already written by earlier lines stay in the database.
                    If rs1.State <> ObjectStateEnum.adStateClosed Then
                        ' ADO raises an error when a recordset with a pending edit is closed.
                        ' CancelUpdate therefore comes first, and it also discards the half-filled
                        ' row of the failed line.
                        If rs1.EditMode <> EditModeEnum.adEditNone Then rs1.CancelUpdate()
                        rs1.Close()
                    End If
                    If RSANA.State <> ObjectStateEnum.adStateClosed Then RSANA.Close()
                    MsgBox("Errore durante la lettura del file. " & ex.Message, MsgBoxStyle.Exclamation, "Controllo file scambi,cee")
                    Me.Cursor = Cursors.Default
                    Me.Enabled = True
                    Exit Sub
                End Try

            End If

        End If

    End Sub


    ''' <summary>
    ''' Maps the last character of a signed amount to the digit it stands for, p to 0 through y to
    ''' 9. Any other last character, a digit included, gives "0", so it is only meaningful after the
    ''' caller has checked that the last character is not numeric.
    ''' </summary>
    Private Function LNeg(ByVal Numero As String) As String
        LNeg = "0"
        ' Only the final character is examined. The caller rebuilds the number from everything
        ' before it plus the returned digit.
        Select Case Microsoft.VisualBasic.Strings.Right(Numero, 1)
            Case "p"
                LNeg = "0"
            Case "q"
                LNeg = "1"
            Case "r"
                LNeg = "2"
            Case "s"
                LNeg = "3"
            Case "t"
                LNeg = "4"
            Case "u"
                LNeg = "5"
            Case "v"
                LNeg = "6"
            Case "w"
                LNeg = "7"
            Case "x"
                LNeg = "8"
            Case "y"
                LNeg = "9"
        End Select
    End Function

    ''' <summary>
    ''' Closing the form raises FormClosed, whose handler disposes it.
    ''' </summary>
    Private Sub cmdAnnulla_Click(sender As Object, e As EventArgs) Handles cmdAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes a fixed web address to ApriLink; nothing from the form's data is used.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Call ApriLink("http://www.softwarevendor.example/prodotti/intrastat/faq.aspx#15")
    End Sub

    ''' <summary>
    ''' Disposing on close releases the form and its controls, so a closed instance cannot be shown
    ''' again.
    ''' </summary>
    Private Sub frmImportaFile_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
End Class
