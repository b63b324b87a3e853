' Shows a one-year summary for the company whose code is in CodAnaAziendaDaCercare. On load it
' reads the company name from Anagrafiche for the window title, then fills rptcListaTabella with
' at most one row per period code "01" to "12" taken from M_INTRA_FRONTESPIZIO. Each row holds
' four amount totals for TIPO "C" records and four for every other TIPO. The chkAnnoPrec checkbox
' picks the source: the Base connection, or a previous-year Access file whose path is read from
' the registry. Printing reuses the current title, so the printed year follows the checkbox.
Imports ADODB

Public Class frmRiepilogoAnno

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it only once; when it is empty, Load
    ''' leaves the title and the list untouched.
    ''' </summary>
    Public CodAnaAziendaDaCercare As String = ""
    ''' <summary>
    ''' Built once in Load and reused by chkAnnoPrec_CheckedChanged to rebuild the title for either
    ''' year.
    ''' </summary>
    Private Denominazione As String = ""

    Private Sub frmRiepilogoTrimestri_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ris As New Recordset

        If CodAnaAziendaDaCercare <> "" Then
            Ris.Open("SELECT Persona, RagioneSociale, Nome FROM Anagrafiche WHERE CodiceAna='" & Replace(CodAnaAziendaDaCercare, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If Ris.EOF = False Then
                ' When Persona is true the two columns are joined with a space, e.g. "A" and "B"
                ' give "A B". If RagioneSociale is null, the result is " B" with a leading space.
                If Ris.Fields("Persona").Value Then
                    If IsDBNull(Ris.Fields("RagioneSociale").Value) = False Then Denominazione = Ris.Fields("RagioneSociale").Value
                    If IsDBNull(Ris.Fields("Nome").Value) = False Then Denominazione = Denominazione & " " & Ris.Fields("Nome").Value
                Else
                    If IsDBNull(Ris.Fields("RagioneSociale").Value) = False Then Denominazione = Ris.Fields("RagioneSociale").Value
                End If
            End If
            Ris.Close()
            Me.Text = "Riepilogo anno 2015: " & Denominazione
            ' The first fill always reads through Base and does not look at chkAnnoPrec.
            Aggiorna()
        End If

    End Sub

    ''' <summary>
    ''' Reloads from the source chosen by the checkbox; the title is not changed here.
    ''' </summary>
    Private Sub cmdRiepilogoTrimetri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRiepilogoTrimetri.Click
        If chkAnnoPrec.Checked = True Then
            AggiornaAnnoPrecedente()
        Else
            Aggiorna()
        End If

    End Sub

    ''' <summary>
    ''' Each pass resets all totals, so amounts never carry over from one period into the next. The
    ''' label comes from the last record whose periodicita is not null: "M" with PERIODO "03" gives
    ''' "Mese 03", and any other value gives "Trimestre 03".
    ''' </summary>
    Private Sub Aggiorna()

        Dim CFT As Double = 0

        Dim CST As Double = 0
        Dim CTT As Double = 0
        Dim CQT As Double = 0

        Dim VFT As Double = 0
        Dim VST As Double = 0
        Dim VTT As Double = 0
        Dim VQT As Double = 0

        Dim Periodo As String = ""

        Dim Ris As New Recordset

        rptcListaTabella.ClearItems()
        Dim I As Integer

        For I = 1 To 12
            CFT = 0

            CST = 0
            CTT = 0
            CQT = 0

            VFT = 0
            VST = 0
            VTT = 0
            VQT = 0

            Periodo = ""

            ' Format(I, "00") turns 3 into "03" to match the stored PERIODO text. The same
            ' Recordset object is reopened on every pass, so the Close at the end of the loop must
            ' run before the next Open.
            Ris.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & Replace(CodAnaAziendaDaCercare, "'", "''") & "' AND PERIODO='" & Format(I, "00") & "' ORDER BY TIPO, PERIODO", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            Do Until Ris.EOF
                If IsDBNull(Ris.Fields("periodicita").Value) = False Then
                    If Ris.Fields("periodicita").Value = "M" Then
                        Periodo = "Mese " + Ris.Fields("PERIODO").Value
                    Else
                        Periodo = "Trimestre " + Ris.Fields("PERIODO").Value
                    End If
                End If


                ' Amount columns 1 to 4 feed the totals in the same order. Any TIPO other than "C"
                ' falls into the V totals.
                If Ris.Fields("TIPO").Value = "C" Then
                    'Distinguo gli Acquisti (In) dalle Cessioni (Out)
                    CFT = CFT + Ris.Fields("AMMONTARERIGHE1").Value
                    CST = CST + Ris.Fields("AMMONTARERIGHE2").Value
                    CTT = CTT + Ris.Fields("AMMONTARERIGHE3").Value
                    CQT = CQT + Ris.Fields("AMMONTARERIGHE4").Value
                Else
                    'Distinguo gli Acquisti (In) dalle Cessioni (Out)
                    VFT = VFT + Ris.Fields("AMMONTARERIGHE1").Value
                    VST = VST + Ris.Fields("AMMONTARERIGHE2").Value
                    VTT = VTT + Ris.Fields("AMMONTARERIGHE3").Value
                    VQT = VQT + Ris.Fields("AMMONTARERIGHE4").Value
                End If
                Ris.MoveNext()
            Loop


            ' A period with no records, or with only null periodicita, adds no row, so the list
            ' can hold fewer than 12 rows.
            If Periodo <> "" Then
                rptcListaTabella.AddItem(Periodo, CFT, CST, CTT, CQT, VFT, VST, VTT, VQT)
            End If

            Ris.Close()
        Next
    End Sub

    ''' <summary>
    ''' The title serves as both the document name and the centred header. The footer shows today's
    ''' short date, and the page is printed in landscape.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        printDocument.DocumentName = Me.Text
        printDocument.PageHeaderCenter = Me.Text
        printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
        printDocument.DefaultPageSettings.Landscape = True

        Dim frm As New frmPrintPreview
        frm.Show(Me.printDocument, Me, Me.Text)
    End Sub

    ''' <summary>
    ''' Uses the same aggregation as Aggiorna, but over a connection opened here. The file path
    ''' comes from registry app "Intrastat2014", section "Costanti", key "Connessione".
    ''' </summary>
    Private Sub AggiornaAnnoPrecedente()

        Dim CFT As Double = 0
        Dim CST As Double = 0
        Dim CTT As Double = 0
        Dim CQT As Double = 0

        Dim VFT As Double = 0
        Dim VST As Double = 0
        Dim VTT As Double = 0
        Dim VQT As Double = 0

        Dim Periodo As String = ""

        Dim Ris As New Recordset

        Dim PATH_file As String = ""
        Dim conAnnoPrec As String = ""
        Dim condb As New ADODB.Connection
        Dim ConnessioneInserita As Boolean = False


        PATH_file = GetSetting("Intrastat2014", "Costanti", "Connessione", "")

        ' If the setting is blank or the file is missing, no connection is opened and the list is
        ' left empty.
        If Trim(PATH_file) <> "" Then
            If System.IO.File.Exists(PATH_file) Then
                conAnnoPrec = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & PATH_file & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                condb.ConnectionString = conAnnoPrec
                condb.CursorLocation = CursorLocationEnum.adUseServer
                condb.Open()
                ConnessioneInserita = True
            End If
        End If


        ' The list is cleared even when no connection was opened, so rows from the current year
        ' never stay under the previous-year title.
        rptcListaTabella.ClearItems()


        If ConnessioneInserita = True Then
            Dim I As Integer

            For I = 1 To 12
                Periodo = ""
                CFT = 0

                CST = 0
                CTT = 0
                CQT = 0

                VFT = 0
                VST = 0
                VTT = 0
                VQT = 0

                Ris.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & Replace(CodAnaAziendaDaCercare, "'", "''") & "' AND PERIODO='" & Format(I, "00") & "' ORDER BY TIPO, PERIODO", condb, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                Do Until Ris.EOF
                    If IsDBNull(Ris.Fields("periodicita").Value) = False Then
                        If Ris.Fields("periodicita").Value = "M" Then
                            Periodo = "Mese " + Ris.Fields("PERIODO").Value
                        Else
                            Periodo = "Trimestre " + Ris.Fields("PERIODO").Value
                        End If
                    End If


                    If Ris.Fields("TIPO").Value = "C" Then
                        'Distinguo gli Acquisti (In) dalle Cessioni (Out)
                        CFT = CFT + Ris.Fields("AMMONTARERIGHE1").Value
                        CST = CST + Ris.Fields("AMMONTARERIGHE2").Value
                        CTT = CTT + Ris.Fields("AMMONTARERIGHE3").Value
                        CQT = CQT + Ris.Fields("AMMONTARERIGHE4").Value
                    Else
                        'Distinguo gli Acquisti (In) dalle Cessioni (Out)
                        VFT = VFT + Ris.Fields("AMMONTARERIGHE1").Value
                        VST = VST + Ris.Fields("AMMONTARERIGHE2").Value
                        VTT = VTT + Ris.Fields("AMMONTARERIGHE3").Value
                        VQT = VQT + Ris.Fields("AMMONTARERIGHE4").Value
                    End If
                    Ris.MoveNext()
                Loop


                If Periodo <> "" Then
                    rptcListaTabella.AddItem(Periodo, CFT, CST, CTT, CQT, VFT, VST, VTT, VQT)
                End If

                Ris.Close()
            Next
            ' The connection is closed only after all 12 queries have been read.
            condb.Close()
        End If
    End Sub

    ''' <summary>
    ''' Changing the checkbox updates the title and reloads the list right away, so the refresh
    ''' button is not needed to switch years.
    ''' </summary>
    Private Sub chkAnnoPrec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnnoPrec.CheckedChanged
        If chkAnnoPrec.Checked = True Then
            Me.Text = "Riepilogo anno 2014: " & Denominazione
            AggiornaAnnoPrecedente()
        Else
            Me.Text = "Riepilogo anno 2015: " & Denominazione
            Aggiorna()
        End If
    End Sub
End Class
