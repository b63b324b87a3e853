''' <summary>
''' Renewal notice shown by VersioneDemo, modeless, while the licence is missing or about to end. It shows
''' the installation code that the activation check sends to the service, which the renewal request needs.
''' </summary>
Public Class frmLicenza

    Private Sub frmLicenza_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtCodiceInstallazione.Text = GetSetting("Intrastat2015", "Licenza", "GUID", "")
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub
End Class
