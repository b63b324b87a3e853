' Declares the form's constructor, its disposal and its fields: two strings, two flags and four
' adapter/dataset pairs.
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    Dim TipoModello As String = ""
    Dim CodiceUAModello As String = ""
    Dim ControllaUscita As Boolean = True
    Dim InviaFile As Boolean = False

    Dim daBis As New ADODB.OleDbDataAdapter
    Dim dsBis As New System.Data.DataSet
    Dim daTer As New ADODB.OleDbDataAdapter
    Dim dsTer As New System.Data.DataSet
    Dim daQuater As New ADODB.OleDbDataAdapter
    Dim dsQuater As New System.Data.DataSet
    Dim daQuiquies As New ADODB.OleDbDataAdapter
    Dim dsQuiquies As New System.Data.DataSet

    ''' <summary>
    ''' InitializeComponent builds the designer controls, so it must run before other code uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base form is still disposed if releasing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
