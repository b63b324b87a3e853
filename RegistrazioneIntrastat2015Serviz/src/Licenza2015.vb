Namespace Global.Licenza2015

    ''' <summary>
    ''' Local licence state: the expiry date that the activation service's answer at this start left
    ''' (clsRegistrazioneInra2015); it is kept only in the running program, so no setting can stand in
    ''' for it. RestuisciM15GG is True when there is no licence or fewer than 15 days are left; the
    ''' program then works as a demo and shows the renewal notice.
    ''' </summary>
    Public Class Licenza2015
        Friend Shared ScadenzaAttivazione As String = ""
        Private Scadenza As String = ""
        Private GiorniResidui As Long = -1

        Public Sub RecuperaLicenza()
            Scadenza = ScadenzaAttivazione
        End Sub

        Public Sub ControlloLicenza()
            GiorniResidui = If(IsDate(Scadenza), DateDiff(DateInterval.Day, Today, CDate(Scadenza)), -1)
        End Sub

        Public ReadOnly Property RestuisciM15GG() As Boolean
            Get
                Return GiorniResidui < 15
            End Get
        End Property
    End Class
End Namespace
