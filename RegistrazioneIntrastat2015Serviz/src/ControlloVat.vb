Namespace Global.clsControlloVAT2015

    ''' <summary>
    ''' Online check of an EU VAT number with the checkVat operation of the EU VAT number service; its
    ''' address is the program's setting ServizioVIES. ControlloPartitaIVA returns the service's "valid".
    ''' RestituisciErrorePIVA is empty when the service answered, otherwise it says why no check was made.
    ''' </summary>
    Public Class ControlloVat
        Private ErrorePIVA As String = ""

        Public Function ControlloPartitaIVA(ByVal Stato As String, ByVal PartitaIVA As String) As Boolean
            Dim Risposta As New XmlDocument
            ErrorePIVA = ""
            Try
                Dim Richiesta As HttpWebRequest = WebRequest.Create(RegistrazioneIntrastat2015.Impostazione("ServizioVIES"))
                Richiesta.Method = "POST"
                Richiesta.ContentType = "text/xml; charset=utf-8"
                Richiesta.Headers.Add("SOAPAction", """""")
                Using Corpo As New StreamWriter(Richiesta.GetRequestStream())
                    Corpo.Write("<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:urn=""urn:ec.europa.eu:taxud:vies:services:checkVat:types""><soapenv:Header/><soapenv:Body><urn:checkVat><urn:countryCode>" &
                        Security.SecurityElement.Escape(Trim(Stato)) & "</urn:countryCode><urn:vatNumber>" & Security.SecurityElement.Escape(Trim(PartitaIVA)) & "</urn:vatNumber></urn:checkVat></soapenv:Body></soapenv:Envelope>")
                End Using
                Using Esito As WebResponse = Richiesta.GetResponse()
                    Risposta.Load(Esito.GetResponseStream())
                End Using
                Return Risposta.SelectSingleNode("//*[local-name()='valid']").InnerText = "true"
            Catch ex As WebException When ex.Status = WebExceptionStatus.ProtocolError
                ' A SOAP fault comes with HTTP 500; its faultstring names the reason (e.g. MS_UNAVAILABLE).
                Dim Guasto As String = ""
                Try
                    Risposta.Load(ex.Response.GetResponseStream())
                    Guasto = Risposta.SelectSingleNode("//faultstring").InnerText
                Catch
                End Try
                ErrorePIVA = TestoErrore(Guasto)
            Catch ex As WebException When ex.Status = WebExceptionStatus.Timeout
                ErrorePIVA = TestoErrore("TIMEOUT")
            Catch
                ErrorePIVA = TestoErrore("")
            End Try
            Return False
        End Function

        Public Function RestituisciErrorePIVA() As String
            Return ErrorePIVA
        End Function

        ''' <summary>
        ''' The three texts callers compare with (frmVerificaVAT stops querying after them); any other fault
        ''' is shown with its code.
        ''' </summary>
        Private Function TestoErrore(ByVal Guasto As String) As String
            If Guasto Like "*TIMEOUT*" Then Return "Timeout scaduto, riprovare più tardi"
            If Guasto Like "*SERVER_BUSY*" Or Guasto Like "*MAX_CONCURRENT_REQ*" Then Return "Server occupato, riprovare più tardi"
            If Guasto = "" Or Guasto Like "*UNAVAILABLE*" Then Return "Servizio non disponibile, riprovare più tardi"
            Return "Richiesta rifiutata dal servizio: " & Guasto
        End Function
    End Class
End Namespace
