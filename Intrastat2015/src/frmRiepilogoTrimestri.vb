' Shows, for the entry chosen by CodAnaAziendaDaCercare, a five-row grid of Intrastat header
' totals: the quarter holding the month in udMese and the four quarters before it. Load picks a
' default month, builds the display name and calls Aggiorna, which the refresh button also calls.
' Aggiorna maps the month to five month ranges. Ranges in the same year as the current quarter are
' read from basModulo.Base, and ranges that wrap back past January are read from a second Access
' database whose path is kept in the registry. Each query's rows are split by TIPO into two
' taxable/tax pairs that become one grid row, and the print button previews that grid's print
' document.
Imports System.IO
Imports System
Imports Janus.Windows.GridEX

Public Class frmRiepilogoTrimestri

    ''' <summary>
    ''' Registry code of the entry to summarise. It must be set before the form loads, because Load
    ''' looks up a name and fills the grid only when it is not empty. Aggiorna puts it in every
    ''' query with its quotes doubled.
    ''' </summary>
    Public CodAnaAziendaDaCercare As String = ""
    Private Sub frmRiepilogoTrimestri_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim RsAzi As New ADODB.Recordset
        Dim NomeAzienda As String

        ' Defaults the month to the one before today, so in January it becomes 12. Only in January
        ' 2015 does it stay on 01. The "00" format gives the two-digit text that Aggiorna's Select
        ' Case matches.
        If Month(Now) = 1 Then
            If Year(Now) = 2015 Then
                udMese.Text = Format(Month(Now), "00")
            Else
                udMese.Text = Format(Month(DateAdd(DateInterval.Month, -1, Now)), "00")
            End If
        Else
            udMese.Text = Format(Month(DateAdd(DateInterval.Month, -1, Now)), "00")
        End If

        If CodAnaAziendaDaCercare <> "" Then
            NomeAzienda = ""

            ' Quotes in the code are doubled so it stays inside the SQL literal. A forward-only,
            ' read-only cursor is enough because only the first row is read.
            RsAzi.Open("SELECT Persona, RagioneSociale, Nome FROM Anagrafiche WHERE CodiceAna='" & Replace(CodAnaAziendaDaCercare, "'", "''") & "'", basModulo.Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If Not RsAzi.EOF Then
                ' When Persona is true, the name is RagioneSociale followed by a space and Nome,
                ' and either part is skipped if Null. Otherwise it is RagioneSociale alone. With
                ' no matching row the name stays empty and the caption ends after the colon.
                If RsAzi.Fields("Persona").Value Then
                    If Not IsDBNull(RsAzi.Fields("RagioneSociale").Value) Then
                        NomeAzienda = RsAzi.Fields("RagioneSociale").Value
                    End If
                    If Not IsDBNull(RsAzi.Fields("Nome").Value) Then
                        NomeAzienda = NomeAzienda & " " & RsAzi.Fields("Nome").Value
                    End If
                Else
                    If Not IsDBNull(RsAzi.Fields("RagioneSociale").Value) Then
                        NomeAzienda = RsAzi.Fields("RagioneSociale").Value
                    End If
                End If
            End If
            RsAzi.Close()

            Me.UiGroupBox1.Text = "Periodo di consultazione: " & NomeAzienda

            ' The grid is filled at load only when a code was given. Otherwise it stays empty
            ' until the button is pressed.
            Call Aggiorna()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for whatever month is in udMese at the time of the click.
    ''' </summary>
    Private Sub cmdRiepilogoTrimetri_Click(sender As System.Object, e As System.EventArgs) Handles cmdRiepilogoTrimetri.Click
        Call Aggiorna()
    End Sub
    ''' <summary>
    ''' Rebuilds the five grid rows, one query on M_INTRA_FRONTESPIZIO per row, filtered by the
    ''' entry's code and a PERIODO range. Rows with TIPO "C" add AMMONTARERIGHE1 and AMMONTARERIGHE3
    ''' to the CdD sums, and all other rows add them to the CdA sums. Ranges flagged "P" are read
    ''' through cn, and the others through basModulo.Base.
    ''' </summary>
    Private Sub Aggiorna()
        Dim DataBaseCostanti As String = ""  'Database costanti di abaco
        Dim dbC As String = ""
        Dim cn As New ADODB.Connection
        Dim ContDBAperti As Boolean = False

        Dim RsPeriodicità As ADODB.Recordset

        Dim ImponibileCdD As Double
        Dim ImpostaCdD As Double
        Dim ImponibileCdA As Double
        Dim ImpostaCdA As Double

        ' The second database's file path comes from the registry settings. If the path is blank
        ' or the file does not exist, cn is never opened and ContDBAperti stays False. Every "P"
        ' row then shows *Assente* with zero totals.
        DataBaseCostanti = GetSetting("Intrastat2014", "Costanti", "Connessione", "")

        If Trim(DataBaseCostanti) <> "" Then
            If System.IO.File.Exists(DataBaseCostanti) = True Then
                dbC = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataBaseCostanti & ";" &
                                    "Mode=ReadWrite|Share Deny None;Persist Security Info=False;" &
                                    "Jet OLEDB:Database Password=PASSWORD_PLACEHOLDER;"

                cn.ConnectionString = dbC

                cn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                cn.Open()
                ' ContDBAperti records whether cn is open. It decides the branch each "P" row
                ' takes and whether cn is closed at the end.
                ContDBAperti = True
            End If
        End If

        ' Cleared first so that a repeated refresh replaces the old rows instead of appending to
        ' them.
        rptcListaTabella.ClearItems()

        ImponibileCdD = 0
        ImponibileCdA = 0
        ImpostaCdD = 0
        ImpostaCdA = 0

        'Cessioni e acquisti 
        Dim DaDataC1(1) As String

        Dim DaDataA1(1) As String
        Dim PeriodoA1 As String = "P"

        Dim DaDataC2(1) As String
        Dim PeriodoC2 As String = "P"

        Dim DaDataA2(1) As String
        Dim PeriodoA2 As String = "P"

        Dim DaDataC3(1) As String
        Dim PeriodoC3 As String = "P"

        ' Row labels. " *Assente*" is appended to a label when its range returns no rows or its
        ' database is not available.
        Dim Righe(4) As String
        Righe(0) = "Trim. in corso"
        Righe(1) = "1° Trim. Prec."
        Righe(2) = "2° Trim. Prec."
        Righe(3) = "3° Trim. Prec."
        Righe(4) = "4° Trim. Prec."
        ' Maps the two-digit month to ranges. C1 is the current quarter; A1, C2 and A2 are the
        ' first three quarters back; C3 repeats C1's months for the fourth quarter back. A range
        ' is flagged "C" only when counting back from the current quarter does not pass January,
        ' and "P" otherwise. For "05": C1 04-06 from Base, A1 01-03 "C" from Base, then C2 10-12,
        ' A2 07-09 and C3 04-06, all "P" from cn.
        Select Case udMese.Text
            Case "01", "02", "03"
                DaDataC1(0) = "01"
                DaDataC1(1) = "03"

                DaDataA1(0) = "10"
                DaDataA1(1) = "12"

                PeriodoA1 = "P"

                DaDataC2(0) = "07"
                DaDataC2(1) = "09"

                PeriodoC2 = "P"

                DaDataA2(0) = "04"
                DaDataA2(1) = "06"

                PeriodoA2 = "P"

                DaDataC3(0) = "01"
                DaDataC3(1) = "03"

                PeriodoC3 = "P"
            Case "04", "05", "06"
                DaDataC1(0) = "04"
                DaDataC1(1) = "06"

                DaDataA1(0) = "01"
                DaDataA1(1) = "03"

                PeriodoA1 = "C"

                DaDataC2(0) = "10"
                DaDataC2(1) = "12"

                PeriodoC2 = "P"

                DaDataA2(0) = "07"
                DaDataA2(1) = "09"

                PeriodoA2 = "P"

                DaDataC3(0) = "04"
                DaDataC3(1) = "06"

                PeriodoC3 = "P"
            Case "07", "08", "09"
                DaDataC1(0) = "07"
                DaDataC1(1) = "09"

                DaDataA1(0) = "04"
                DaDataA1(1) = "06"

                PeriodoA1 = "C"

                DaDataC2(0) = "01"
                DaDataC2(1) = "03"

                PeriodoC2 = "C"

                DaDataA2(0) = "10"
                DaDataA2(1) = "12"

                PeriodoA2 = "P"

                DaDataC3(0) = "07"
                DaDataC3(1) = "09"

                PeriodoC3 = "P"
            Case "10", "11", "12"
                DaDataC1(0) = "10"
                DaDataC1(1) = "12"

                DaDataA1(0) = "07"
                DaDataA1(1) = "09"

                PeriodoA1 = "C"

                DaDataC2(0) = "04"
                DaDataC2(1) = "06"

                PeriodoC2 = "C"

                DaDataA2(0) = "01"
                DaDataA2(1) = "03"

                PeriodoA2 = "C"

                DaDataC3(0) = "10"
                DaDataC3(1) = "12"

                PeriodoC3 = "P"
        End Select


        ' Escaped once and reused by all five queries.
        Dim CodAnaSql As String = Replace(CodAnaAziendaDaCercare, "'", "''")

        RsPeriodicità = New ADODB.Recordset
        ImponibileCdD = 0
        ImponibileCdA = 0
        ImpostaCdD = 0
        ImpostaCdA = 0
        ' The current quarter always reads basModulo.Base, whatever ContDBAperti says. PERIODO is
        ' compared as text, so with two-digit bounds such as '04' and '06' the range takes '04',
        ' '05' and '06'.
        RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                " AND PERIODO>='" & DaDataC1(0) & "'" &
                                "  AND PERIODO<='" & DaDataC1(1) & "' ORDER BY TIPO", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        ' An empty result only marks the label. The row is still added, with zero totals.
        If RsPeriodicità.EOF = True Then
            Righe(0) = Righe(0) & " *Assente*"
        End If
        Do Until RsPeriodicità.EOF = True
            If RsPeriodicità.Fields("TIPO").Value = "C" Then
                ImponibileCdD = ImponibileCdD + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdD = ImpostaCdD + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            Else
                ImponibileCdA = ImponibileCdA + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdA = ImpostaCdA + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            End If
            RsPeriodicità.MoveNext()
        Loop
        ' The same Recordset object is reopened for each range, so it must be closed before the
        ' next Open.
        RsPeriodicità.Close()
        rptcListaTabella.AddItem(Righe(0), ImponibileCdD, ImpostaCdD, ImponibileCdA, ImpostaCdA)

        ' Totals are reset before every row so that no row carries sums from the previous range.
        ImponibileCdD = 0
        ImponibileCdA = 0
        ImpostaCdD = 0
        ImpostaCdA = 0
        ' For a "P" range without an open cn, no query is tried. The label gets *Assente*, and the
        ' jump to SaltaC1 adds a zero row and skips the Close of a recordset that was never
        ' opened.
        If PeriodoA1 = "P" Then
            If ContDBAperti = True Then
                RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                       " AND PERIODO>='" & DaDataA1(0) & "'" &
                                       "  AND PERIODO<='" & DaDataA1(1) & "' ORDER BY TIPO", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Else
                Righe(1) = Righe(1) & " *Assente*"
                GoTo SaltaC1
            End If
        Else
            RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                        " AND PERIODO>='" & DaDataA1(0) & "'" &
                                        "  AND PERIODO<='" & DaDataA1(1) & "' ORDER BY TIPO", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        End If
        If RsPeriodicità.EOF = True Then
            Righe(1) = Righe(1) & " *Assente*"
        End If
        Do Until RsPeriodicità.EOF = True
            If RsPeriodicità.Fields("TIPO").Value = "C" Then
                ImponibileCdD = ImponibileCdD + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdD = ImpostaCdD + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            Else
                ImponibileCdA = ImponibileCdA + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdA = ImpostaCdA + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            End If
            RsPeriodicità.MoveNext()
        Loop
        RsPeriodicità.Close()
SaltaC1:
        rptcListaTabella.AddItem(Righe(1), ImponibileCdD, ImpostaCdD, ImponibileCdA, ImpostaCdA)

        ImponibileCdD = 0
        ImponibileCdA = 0
        ImpostaCdD = 0
        ImpostaCdA = 0
        ' Second quarter back. It follows the same pattern as A1, with Salta1C1 as the skip target
        ' when cn is not open.
        If PeriodoC2 = "P" Then
            If ContDBAperti = True Then
                RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                       " AND PERIODO>='" & DaDataC2(0) & "'" &
                                       "  AND PERIODO<='" & DaDataC2(1) & "' ORDER BY TIPO", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Else
                Righe(2) = Righe(2) & " *Assente*"
                GoTo Salta1C1
            End If
        Else
            RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                        " AND PERIODO>='" & DaDataC2(0) & "'" &
                                        "  AND PERIODO<='" & DaDataC2(1) & "' ORDER BY TIPO", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        End If
        If RsPeriodicità.EOF = True Then
            Righe(2) = Righe(2) & " *Assente*"
        End If
        Do Until RsPeriodicità.EOF = True
            If RsPeriodicità.Fields("TIPO").Value = "C" Then
                ImponibileCdD = ImponibileCdD + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdD = ImpostaCdD + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            Else
                ImponibileCdA = ImponibileCdA + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdA = ImpostaCdA + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            End If
            RsPeriodicità.MoveNext()
        Loop
        RsPeriodicità.Close()
Salta1C1:
        rptcListaTabella.AddItem(Righe(2), ImponibileCdD, ImpostaCdD, ImponibileCdA, ImpostaCdA)

        ImponibileCdD = 0
        ImponibileCdA = 0
        ImpostaCdD = 0
        ImpostaCdA = 0
        ' Third quarter back, same pattern, skipping to Salta2C1 when cn is not open.
        If PeriodoA2 = "P" Then
            If ContDBAperti = True Then
                RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                       " AND PERIODO>='" & DaDataA2(0) & "'" &
                                       "  AND PERIODO<='" & DaDataA2(1) & "' ORDER BY TIPO", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Else
                Righe(3) = Righe(3) & " *Assente*"
                GoTo Salta2C1
            End If
        Else
            RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                        " AND PERIODO>='" & DaDataA2(0) & "'" &
                                        "  AND PERIODO<='" & DaDataA2(1) & "' ORDER BY TIPO", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        End If
        If RsPeriodicità.EOF = True Then
            Righe(3) = Righe(3) & " *Assente*"
        End If
        Do Until RsPeriodicità.EOF = True
            If RsPeriodicità.Fields("TIPO").Value = "C" Then
                ImponibileCdD = ImponibileCdD + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdD = ImpostaCdD + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            Else
                ImponibileCdA = ImponibileCdA + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdA = ImpostaCdA + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            End If
            RsPeriodicità.MoveNext()
        Loop
        RsPeriodicità.Close()
Salta2C1:
        rptcListaTabella.AddItem(Righe(3), ImponibileCdD, ImpostaCdD, ImponibileCdA, ImpostaCdA)

        ImponibileCdD = 0
        ImponibileCdA = 0
        ImpostaCdD = 0
        ImpostaCdA = 0
        ' The fourth quarter back is flagged "P" for every month, so it is always read through cn
        ' and is always *Assente* when cn is not open.
        If PeriodoC3 = "P" Then
            If ContDBAperti = True Then
                RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                       " AND PERIODO>='" & DaDataC3(0) & "'" &
                                       "  AND PERIODO<='" & DaDataC3(1) & "' ORDER BY TIPO", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Else
                Righe(4) = Righe(4) & " *Assente*"
                GoTo Salta3C1
            End If
        Else
            RsPeriodicità.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & CodAnaSql & "'" &
                                        " AND PERIODO>='" & DaDataC3(0) & "'" &
                                        "  AND PERIODO<='" & DaDataC3(1) & "' ORDER BY TIPO", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        End If
        If RsPeriodicità.EOF = True Then
            Righe(4) = Righe(4) & " *Assente*"
        End If
        Do Until RsPeriodicità.EOF = True
            If RsPeriodicità.Fields("TIPO").Value = "C" Then
                ImponibileCdD = ImponibileCdD + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdD = ImpostaCdD + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            Else
                ImponibileCdA = ImponibileCdA + RsPeriodicità.Fields("AMMONTARERIGHE1").Value
                ImpostaCdA = ImpostaCdA + RsPeriodicità.Fields("AMMONTARERIGHE3").Value
            End If
            RsPeriodicità.MoveNext()
        Loop
        RsPeriodicità.Close()
Salta3C1:
        rptcListaTabella.AddItem(Righe(4), ImponibileCdD, ImpostaCdD, ImponibileCdA, ImpostaCdA)
        ' cn is closed only if it was opened. basModulo.Base is not closed here, since Load also
        ' queries it.
        If ContDBAperti = True Then
            cn.Close()
        End If
    End Sub

    ''' <summary>
    ''' The document name, the page header and the preview caption all combine the group-box caption
    ''' with the month and lblAnno1's text. The footer carries the print date, and landscape is set
    ''' before the preview form receives printDocument.
    ''' </summary>
    Private Sub cmdStampa_Click(sender As System.Object, e As System.EventArgs) Handles cmdStampa.Click
        printDocument.DocumentName = Me.UiGroupBox1.Text & " Periodo: " & Me.udMese.Text & "/" & Me.lblAnno1.Text
        printDocument.PageHeaderCenter = Me.UiGroupBox1.Text & " Periodo: " & Me.udMese.Text & "/" & Me.lblAnno1.Text
        printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
        printDocument.DefaultPageSettings.Landscape = True
        Dim fPrintP As New frmPrintPreview
        fPrintP.Show(printDocument, Me, Me.UiGroupBox1.Text & " Periodo: " & Me.udMese.Text & "/" & Me.lblAnno1.Text)
    End Sub
End Class
