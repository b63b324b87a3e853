' Sets the form's captions for one of two 2015 INTRA declaration models, then builds the columns.
' A type code chooses between sales wording (INTRA-1) and purchase wording (INTRA-2). The code is
' stored in TipoModello for the rest of the form.
Imports ADODB

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any value other than "C" takes the INTRA-2 branch, so an empty or unexpected code gets
    ''' purchase labels. The tab control needs at least five pages, or indexing page 4 throws.
    ''' </summary>
    Public Sub CostruisciModello(ByVal Tipo_c1_a2 As String)
        TipoModello = Tipo_c1_a2
        If TipoModello = "C" Then
            Me.Text = "Modello INTRA-1 Anno 2015"
            Me.tabModello.TabIndex = 0
            Me.tabModello.TabPages(0).Text = "Mod. INTRA-1"
            Me.tabModello.TabPages(1).Text = "Mod. INTRA-1 Bis"
            Me.grpBis.Text = "Sezione 1. Cessioni di beni registrate nel periodo"
            Me.tabModello.TabPages(2).Text = "Mod. INTRA-1 Ter"
            Me.grpTer.Text = "Sezione 2. Rettifiche alle cessioni di beni relative a periodi precedenti"
            Me.tabModello.TabPages(3).Text = "Mod. INTRA-1 Quater"
            Me.grpQuater.Text = "Sezione 3. Servizi resi registrati nel periodo"
            Me.tabModello.TabPages(4).Text = "Mod. INTRA-1 Quinquies"
            Me.grpQuiquies.Text = "Sezione 4. Rettifiche ai servizi resi indicati in sezioni 3 di periodi precedenti"
        Else
            Me.Text = "Modello INTRA-2 Anno 2015"
            Me.tabModello.TabPages(0).Text = "Mod. INTRA-2"
            Me.tabModello.TabPages(1).Text = "Mod. INTRA-2 Bis"
            Me.grpBis.Text = "Sezione 1. Acquisti di beni registrate nel periodo"
            Me.tabModello.TabPages(2).Text = "Mod. INTRA-2 Ter"
            Me.grpTer.Text = "Sezione 2. Rettifiche agli acquisti di beni relative a periodi precedenti"
            Me.tabModello.TabPages(3).Text = "Mod. INTRA-2 Quater"
            Me.grpQuater.Text = "Sezione 3. Servizi ricevuti registrati nel periodo"
            Me.tabModello.TabPages(4).Text = "Mod. INTRA-2 Quinquies"
            Me.grpQuiquies.Text = "Sezione 4. Rettifiche ai servizi ricevuti indicati in sezioni 3 di periodi precedenti"
        End If

        ' Copies the form caption just set in either branch, so the group box title always matches
        ' the chosen model.
        Me.grpModello.Text = Text

        ' Runs only after TipoModello and every caption have been assigned.
        CreaColonne()
    End Sub
End Class
