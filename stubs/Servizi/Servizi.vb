''' <summary>
''' Stand-in for the two web services the program calls and that cannot be reached here, on one HTTP
''' listener at 127.0.0.1 (port from the command line, default 8731; mono Servizi.exe [port]):
''' - the licence activation service ServizioAttivazioniIntra2015: every operation is refused, i.e. answered
'''   with an empty result (no licence, no code, no data);
''' - the EU VAT number service (checkVat): "valid" only for a number listed in vies.txt beside the program;
'''   a state with no listed number is not served (fault MS_UNAVAILABLE), a malformed request gets INVALID_INPUT.
''' Requests are told apart by the operation element in the SOAP body.
''' </summary>
Module Servizi
    Private Const VIES As String = "urn:ec.europa.eu:taxud:vies:services:checkVat:types"
    Private Registrati As New HashSet(Of String)
    Private Serviti As New HashSet(Of String)

    Sub Main(ByVal Argomenti() As String)
        Dim Porta As String = If(Argomenti.Length > 0, Argomenti(0), "8731")
        For Each Riga As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "vies.txt"))
            Dim Campi() As String = Riga.Split(";"c)
            If Campi.Length = 2 AndAlso Not Riga.StartsWith("#") Then
                Serviti.Add(Campi(0).Trim())
                Registrati.Add(Campi(0).Trim() & Campi(1).Trim())
            End If
        Next
        Dim Ascolto As New HttpListener
        Ascolto.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        Ascolto.Start()
        Console.WriteLine("Servizi in ascolto su 127.0.0.1:" & Porta)
        Do
            Dim Contesto As HttpListenerContext = Ascolto.GetContext()
            Dim Stato As Integer = 200, Corpo As String
            Try
                Dim Richiesta As New XmlDocument
                Richiesta.Load(Contesto.Request.InputStream)
                Corpo = Rispondi(Richiesta.SelectSingleNode("/*[local-name()='Envelope']/*[local-name()='Body']/*"))
            Catch ex As Exception
                Corpo = Guasto("INVALID_INPUT")
            End Try
            If Corpo.Contains("<soap:Fault>") Then Stato = 500
            Dim Dati() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & Corpo & "</soap:Body></soap:Envelope>")
            Contesto.Response.StatusCode = Stato
            Contesto.Response.KeepAlive = False
            Contesto.Response.ContentType = "text/xml; charset=utf-8"
            Contesto.Response.OutputStream.Write(Dati, 0, Dati.Length)
            Contesto.Response.Close()
        Loop
    End Sub

    Private Function Rispondi(ByVal Operazione As XmlNode) As String
        If Operazione.NamespaceURI = "http://tempuri.org/" Then
            ' Activation service: the refusal is the operation's answer without a result.
            Return "<" & Operazione.LocalName & "Response xmlns=""http://tempuri.org/"" />"
        End If
        If Operazione.NamespaceURI <> VIES OrElse Operazione.LocalName <> "checkVat" Then Return Guasto("INVALID_INPUT")
        Dim Stato As String = Operazione("countryCode", VIES).InnerText.Trim()
        Dim Numero As String = Operazione("vatNumber", VIES).InnerText.Trim()
        If Not Stato Like "[A-Z][A-Z]" OrElse Numero = "" Then Return Guasto("INVALID_INPUT")
        If Not Serviti.Contains(Stato) Then Return Guasto("MS_UNAVAILABLE")
        Return "<checkVatResponse xmlns=""" & VIES & """><countryCode>" & Stato & "</countryCode><vatNumber>" & Security.SecurityElement.Escape(Numero) &
            "</vatNumber><requestDate>" & Format(Today, "yyyy-MM-dd") & "</requestDate><valid>" & LCase(Registrati.Contains(Stato & Numero).ToString()) &
            "</valid><name>---</name><address>---</address></checkVatResponse>"
    End Function

    Private Function Guasto(ByVal Codice As String) As String
        Return "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & Codice & "</faultstring></soap:Fault>"
    End Function
End Module
