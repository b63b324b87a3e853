''' <summary>
''' Fills the dialog's caption and labels from the assembly information when it loads, using the
''' assembly name when no title is set, and closes it when OK is clicked.
''' </summary>
Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the dialog text at runtime according to the application's assembly information.
        Dim ApplicationTitle As String
        ' An empty title falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = "Informazioni su " & ApplicationTitle
        Me.lblTitolo.Text = ApplicationTitle
        Me.lblVersione.Text = "Versione " & My.Application.Info.Version.ToString
        Me.lblCopyright.Text = My.Application.Info.Copyright
        Me.txtDescrizione.Text = My.Application.Info.Description
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
