Namespace Global.RegistrazioneIntrastat2015

    Friend Module Impostazioni

        ''' <summary>
        ''' A key of appSettings in the program's .config (the service addresses), read from the file itself:
        ''' under Mono, once a web service proxy exists, ConfigurationManager.AppSettings no longer answers from
        ''' that file in an AppDomain other than the first one (as in the test runner).
        ''' </summary>
        Friend Function Impostazione(ByVal Chiave As String) As String
            Dim Config As New XmlDocument
            Config.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            Return Config.SelectSingleNode("/configuration/appSettings/add[@key='" & Chiave & "']/@value").Value
        End Function
    End Module
End Namespace
