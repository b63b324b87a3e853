Imports System.IO
Public NotInheritable Class frmStart

    'Variabili Privati

    Private ValoreOP As Double

    Private Sub frmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")

        ' The separators are set explicitly after creating the culture, so parsing and display
        ' always use a comma for decimals and a dot for grouping, whatever the user's regional
        ' overrides.
        Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ","
        Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = ","
        Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "/"

        ' Set up the dialog text at runtime according to the application's assembly information.  

        '"Title"
        Dim ApplicationTitle1 As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle1 = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
            ApplicationTitle.Text = ApplicationTitle1
        End If

        '"Version"
        Version.Text = Version.Text & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

        '"Copyright"
        Copyright.Text = My.Application.Info.Copyright
        Timer1.Enabled = True
        Timer2.Enabled = True

        ' Starts fully opaque; Timer2 removes 0.05 per tick, so after 10 ticks the opacity is 0.5.
        ValoreOP = 1
    End Sub

    Private Sub Form_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick, Copyright.MouseClick, Version.MouseClick, ApplicationTitle.MouseClick, PictureBoxLogo.MouseClick
        EseguiProgramma()
    End Sub

    Private Sub EseguiProgramma()
        LanciaLogDiAccesso()
        ' Both timers and the form are disabled so that a further tick or click cannot start this
        ' path again while it runs.
        Timer1.Enabled = False
        Timer2.Enabled = False
        Me.Enabled = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        CartellaDtb = GetSetting("Intrastat2015", "Costanti", "Connessione", "")
        ' With no saved path, a default under the common application data folder is built and
        ' stored, so later runs read it back.
        If Trim(CartellaDtb) = "" Then

            'Rileva server del sistema
            CartellaDtb = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            CartellaDtb = CartellaDtb & "\ZallaFen\Intrastat2015\Dati2015.mdb"
            SaveSetting("Intrastat2015", "Costanti", "Connessione", CartellaDtb)

        End If

        If File.Exists(CartellaDtb) Then
            ConnessioneVista = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CartellaDtb & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            Base.ConnectionString = ConnessioneVista
        Else
            Me.Enabled = True
            openfiledialogDatabase.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            openfiledialogDatabase.ShowDialog()
            Me.Enabled = False
            ' A chosen file name other than the bare default name is saved and used; otherwise the
            ' application terminates.
            If openfiledialogDatabase.FileName <> "Dati2015.mdb" Then
                SaveSetting("Intrastat2015", "Costanti", "Connessione", openfiledialogDatabase.FileName)
                CartellaDtb = openfiledialogDatabase.FileName
                ConnessioneVista = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CartellaDtb & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                Base.ConnectionString = ConnessioneVista
            Else
                End
            End If
        End If

        ' The license check runs before the connection is opened; PrimoControlloLicenza ends the
        ' program if no license is present.
        PrimoControlloLicenza()
        Base.CursorLocation = ADODB.CursorLocationEnum.adUseServer
        Base.Open()
        lblConversioni.Visible = True
        Application.DoEvents()
        ' Only when Conversioni returns True does startup continue; otherwise the form stays
        ' disabled with the conversion label showing.
        If Conversioni() = True Then
            lblConversioni.Visible = False
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.Enabled = True
            frmInputAzienda.Show()
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Private Sub PrimoControlloLicenza()

        Dim objLicenza As New RegistrazioneIntrastat2015.clsRegistrazioneInra2015
        objLicenza.ControlloAttivazione()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Waits, pumping window messages, until activation reports it has finished, so its UI
        ' stays responsive.
        While objLicenza.FinitoAttivazione() = False
            Application.DoEvents()
        End While

        If (objLicenza.PresenzaLicenza() = False) Then End
        objLicenza = Nothing

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        EseguiProgramma()
    End Sub

    Private Sub MainLayoutPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ValoreOP -= 0.05
        Opacity = ValoreOP
    End Sub

End Class
