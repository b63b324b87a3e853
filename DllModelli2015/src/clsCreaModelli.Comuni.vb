Partial Public Class clsCreaModelli

    ' The print date drawn on the frontispiece, set by ChiediData.
    Private DataStampa As String
    ' A new connection for every IniziaStampa run, closed and dropped by IniziaStampa.
    Private Base As ADODB.Connection

    ''' <summary>
    ''' Asks the print date, today by default. An empty answer (Cancel) keeps today.
    ''' </summary>
    Private Sub ChiediData()
        DataStampa = InputBox("Data di stampa", "Stampa", Format(Now, "dd/MM/yyyy"))
        If DataStampa = "" Then DataStampa = Format(Now, "dd/MM/yyyy")
    End Sub

    Private Sub ApriDataBase(ByVal Connessione As String)
        Base = New ADODB.Connection
        Base.Open(Connessione)
    End Sub

    ''' <summary>
    ''' Pads Valore with spaces on the left to Lunghezza characters, so that in the monospaced font
    ''' it ends at the right edge of its boxes. DBNull or Nothing gives blanks; longer text is kept.
    ''' </summary>
    Private Function FormattaADestra(ByVal Valore As Object, ByVal Lunghezza As Integer) As String
        If IsDBNull(Valore) OrElse Valore Is Nothing Then Return Space(Lunghezza)
        Return CStr(Valore).PadLeft(Lunghezza)
    End Function

    ''' <summary>
    ''' Blanks Vettore(Da) to Vettore(A) for the next page. The callers pass Length as A, one past
    ''' the last index, so the loop stops at the array's bound.
    ''' </summary>
    Private Sub SvuotaCampi(ByVal Vettore() As String, ByVal Da As Integer, ByVal A As Integer)
        For i As Integer = Da To Math.Min(A, UBound(Vettore))
            Vettore(i) = ""
        Next
    End Sub

    ''' <summary>
    ''' Saves one filled page as IDs_n.pdf (n counts the pages) in StrTmp, the system temp folder
    ''' when TEMP is unset, lists it in FrmL and gathers it into PDFPrincipale.
    ''' </summary>
    Private Sub SalvaFile(ByVal Documento As PDFCreatorPilotLib.PDFDocument4)
        Dim NomeFile As String = System.IO.Path.Combine(If(StrTmp, System.IO.Path.GetTempPath()), IDs & "_" & (FrmL.lstvLista.Items.Count + 1) & ".pdf")
        Documento.SaveToFile(NomeFile)
        FrmL.lstvLista.Items.Add(NomeFile)
        If PDFPrincipale Is Nothing Then PDFPrincipale = New PDFCreatorPilotLib.PDFDocument4
        PDFPrincipale.Append(NomeFile)
    End Sub

    ''' <summary>
    ''' Puts the gathered pages into one PDF (NomeFile, or IDs.pdf beside the pages when it is "")
    ''' and hands it to the system's opener, not waited for, from which the user prints it. The file
    ''' is the last item of FrmL's list. With no page it says so.
    ''' </summary>
    Public Sub StampaDefinitivamente(ByVal NomeFile As String)
        If PDFPrincipale Is Nothing Then
            MsgBox("Nessuna pagina da stampare", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        If NomeFile = "" Then NomeFile = System.IO.Path.Combine(If(StrTmp, System.IO.Path.GetTempPath()), IDs & ".pdf")
        PDFPrincipale.SaveToFile(NomeFile)
        FrmL.lstvLista.Items.Add(NomeFile)
        ' Mono's shell execute hands no document to an opener, so on Linux xdg-open gets it.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & NomeFile & """")
        Else
            Process.Start(NomeFile)
        End If
    End Sub

End Class
