' Stand-in for the Janus GridEX print document (Janus.Windows.GridEX.GridEXPrintDocument): a PrintDocument
' that prints the visible columns and the shown rows of its grid, in display order, with the centre header
' and footer texts on every page and the columns sized to the page width.

Namespace Janus.Windows.GridEX

    ''' <summary>
    ''' OnBeginPrint resets the row index and page count, so each pass starts at the first row. Each
    ''' OnPrintPage then draws a header of column keys and the rows from that index while they fit
    ''' above the bottom margin, asking for another page while rows remain. Riga moves y down by
    ''' reference and splits the page width by column width, each column counting as at least 5.
    ''' </summary>
    Public Class GridEXPrintDocument
        Inherits PrintDocument

        Private Prossima As Integer, Pagina As Integer
        Public Property GridEX As GridEX
        Public Property PageHeaderCenter As String = ""
        Public Property PageFooterCenter As String = ""
        ' Settings kept only so the designer code can set them.
        Public Property PrintCellBackground As Boolean
        Public Property CardColumnsPerPage As Integer
        Public Property ExpandFarColumn As Boolean
        Public Property FitColumns As FitColumnsMode

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            Prossima = 0 : Pagina = 0
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim g = e.Graphics, m = e.MarginBounds, centro As New StringFormat() With {.Alignment = StringAlignment.Center}
            Dim f As New Font("Arial", 8), fb As New Font("Arial", 8, FontStyle.Bold), alto As Single = f.GetHeight(g) + 4
            Pagina += 1
            g.DrawString(PageHeaderCenter, New Font("Arial", 10, FontStyle.Bold), Brushes.Black, New RectangleF(m.Left, m.Top - 30, m.Width, 20), centro)
            g.DrawString(PageFooterCenter & "   -   " & Pagina, f, Brushes.Black, New RectangleF(m.Left, m.Bottom + 10, m.Width, 20), centro)
            If GridEX Is Nothing Then Exit Sub
            Dim colonne = GridEX.RootTable.Columns.Lista.FindAll(Function(c) c.Visible)
            Dim totale As Single = 0
            For Each c In colonne
                totale += Math.Max(c.Width, 5)
            Next
            ' Header row, then rows until the page is full.
            Dim y As Single = m.Top
            Riga(g, fb, colonne, totale, m, y, alto * GridEX.RootTable.HeaderLines, Function(c) c.Key)
            Do While Prossima < GridEX.RowCount AndAlso y + alto <= m.Bottom
                Dim r = GridEX.RigaVista(Prossima)
                Riga(g, f, colonne, totale, m, y, alto, Function(c) Testo(c, r))
                Prossima += 1
            Loop
            e.HasMorePages = Prossima < GridEX.RowCount
        End Sub

        Private Function Testo(ByVal c As GridEXColumn, ByVal r As GridEXRow) As String
            Dim v = r.Cells(c.Index).Value
            If c.Check Then Return If(v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso CBool(v), "X", "")
            Return c.Testo(v)
        End Function

        Private Sub Riga(ByVal g As Graphics, ByVal f As Font, ByVal colonne As List(Of GridEXColumn), ByVal totale As Single, ByVal m As Rectangle, ByRef y As Single, ByVal alto As Single, ByVal testo As Func(Of GridEXColumn, String))
            Dim x As Single = m.Left
            For Each c In colonne
                Dim w As Single = m.Width * Math.Max(c.Width, 5) / totale
                Dim s As New StringFormat() With {.Trimming = StringTrimming.EllipsisCharacter, .LineAlignment = StringAlignment.Center,
                    .Alignment = If(c.TextAlignment = TextAlignment.Far, StringAlignment.Far, StringAlignment.Near)}
                g.DrawRectangle(Pens.Gray, x, y, w, alto)
                g.DrawString(testo(c), f, Brushes.Black, New RectangleF(x + 2, y, w - 4, alto), s)
                x += w
            Next
            y += alto
        End Sub

    End Class

End Namespace
