''' <summary>
''' Holds the list of the files one print run produced: each page, then the merged PDF.
''' </summary>
Public Class frmLista

End Class
