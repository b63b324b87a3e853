Namespace Global.RegistrazioneIntrastat2015

    ''' <summary>
    ''' Start-up activation check. ControlloAttivazione asks the activation service (VerificaLicenza) whether
    ''' this installation is licensed; the answer arrives asynchronously. FinitoAttivazione is True once the
    ''' service has answered, the call has failed or 30 seconds have passed. PresenzaLicenza is True only when
    ''' the service returned an expiry date not yet past.
    ''' </summary>
    Public Class clsRegistrazioneInra2015
        Private WithEvents Servizio As ServizioAttivazioniIntra2015.ServizioAttivazioniIntra2015
        Private Finito, Licenza As Boolean
        Private Limite As Date

        Public Sub ControlloAttivazione()
            ' The installation is known to the service by a GUID made at the first start.
            Dim GUIDCliente As String = GetSetting("Intrastat2015", "Licenza", "GUID", "")
            If GUIDCliente = "" Then
                GUIDCliente = Guid.NewGuid().ToString()
                SaveSetting("Intrastat2015", "Licenza", "GUID", GUIDCliente)
            End If
            Limite = Now.AddSeconds(30)
            Try
                Servizio = New ServizioAttivazioniIntra2015.ServizioAttivazioniIntra2015
                Servizio.VerificaLicenzaAsync(GUIDCliente, "Intrastat2015")
            Catch
                Finito = True
            End Try
        End Sub

        Private Sub Servizio_VerificaLicenzaCompleted(ByVal sender As Object, ByVal e As ServizioAttivazioniIntra2015.VerificaLicenzaCompletedEventArgs) Handles Servizio.VerificaLicenzaCompleted
            If e.Error Is Nothing AndAlso Not e.Cancelled Then
                ' The answer is the expiry that Licenza2015 reads; no date means no licence.
                Licenza2015.Licenza2015.ScadenzaAttivazione = e.Result & ""
                Licenza = IsDate(e.Result) AndAlso CDate(e.Result) >= Today
            End If
            Finito = True
        End Sub

        Public Function FinitoAttivazione() As Boolean
            Return Finito OrElse Now > Limite
        End Function

        Public Function PresenzaLicenza() As Boolean
            Return Licenza
        End Function
    End Class
End Namespace
