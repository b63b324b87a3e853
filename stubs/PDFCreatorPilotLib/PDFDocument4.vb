' Stand-in for the COM library PDFCreatorPilotLib (PDFDocument4 and its class), written from the
' calls in DllModelli2015 and handing on to iTextSharp (package iTextSharp.LGPLv2.Core).
' Coordinates are the callers': points from the top-left corner of the page, y growing downwards.
' The builders put the frontispiece period at y 135 and the date at y 690, and start their rotated
' annex rows at y 820 (x 140 header, x 233..468 rows, x 494 totals): on a portrait A4 page (595 x
' 842) that only fits with y taken from the top. TextAngle is in degrees, counter-clockwise, so at
' 90 the text runs up the page and the annex grid reads with the page turned a quarter clockwise.
' Every font is the built-in Courier: the code asks only for the monospaced Lucida Console, and
' its style and charset flags are accepted without effect.
Public Class PDFDocument4
    ' The documents gathered by Append, and the template once it is saved.
    Private Parti As New List(Of Byte())
    Private Lettore As PdfReader
    Private Flusso As MemoryStream
    Private Timbro As PdfStamper
    Private Caratteri As New List(Of BaseFont)
    Private Carattere As BaseFont
    Private Dimensione As Single
    Public TextAngle As Single

    ''' <summary>Accepted; it changes nothing.</summary>
    Public Sub SetLicenseData(ByVal Name As String, ByVal Key As String)
    End Sub

    ''' <summary>Opens a PDF as the template that ShowTextAt writes on (its first page).</summary>
    Public Sub Open(ByVal FileName As String, Optional ByVal Password As String = "")
        Lettore = New PdfReader(FileName, System.Text.Encoding.Default.GetBytes(Password))
        Flusso = New MemoryStream
        Timbro = New PdfStamper(Lettore, Flusso)
    End Sub

    Public Function AddFont(ByVal Name As String, Optional ByVal Bold As Boolean = False, Optional ByVal Italic As Boolean = False, Optional ByVal Underline As Boolean = False, Optional ByVal StrikeOut As Boolean = False, Optional ByVal Charset As fontCharset = fontCharset.fcDefault) As Integer
        Caratteri.Add(BaseFont.CreateFont(BaseFont.COURIER, BaseFont.CP1252, BaseFont.NOT_EMBEDDED))
        Return Caratteri.Count - 1
    End Function

    Public Sub UseFont(ByVal FontID As Integer, ByVal Size As Single)
        Carattere = Caratteri(FontID)
        Dimensione = Size
    End Sub

    ''' <summary>Writes Text with its baseline starting at (X, Y); Nothing or "" writes nothing.</summary>
    Public Sub ShowTextAt(ByVal X As Single, ByVal Y As Single, ByVal Text As String)
        If String.IsNullOrEmpty(Text) Then Return
        Dim Contenuto As PdfContentByte = Timbro.GetOverContent(1)
        Contenuto.BeginText()
        Contenuto.SetFontAndSize(Carattere, Dimensione)
        Contenuto.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Text, X, Lettore.GetPageSize(1).Height - Y, TextAngle)
        Contenuto.EndText()
    End Sub

    ''' <summary>Adds the pages of a saved PDF after those already gathered.</summary>
    Public Sub Append(ByVal FileName As String)
        Parti.Add(File.ReadAllBytes(FileName))
    End Sub

    ''' <summary>Writes the filled template followed by the appended documents to FileName.</summary>
    Public Sub SaveToFile(ByVal FileName As String)
        If Timbro IsNot Nothing Then
            Timbro.Close()
            Parti.Insert(0, Flusso.ToArray())
            Timbro = Nothing
        End If
        Dim Documento As New iTextSharp.text.Document
        Dim Copia As New PdfCopy(Documento, New FileStream(FileName, FileMode.Create))
        Documento.Open()
        For Each Parte As Byte() In Parti
            Dim Origine As New PdfReader(Parte)
            For Pagina As Integer = 1 To Origine.NumberOfPages
                Copia.AddPage(Copia.GetImportedPage(Origine, Pagina))
            Next
        Next
        Documento.Close()
    End Sub
End Class

Public Class PDFDocument4Class
    Inherits PDFDocument4
End Class

''' <summary>Character sets AddFont accepts (Windows numbering); Courier is drawn for all.</summary>
Public Enum fontCharset
    fcDefault = 1
    DEFAULT_CHARSET = 1
End Enum
