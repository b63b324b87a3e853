' Holds the state shared by the partial class clsCreaModelli, which is a PDF document handle, the
' temp folder path, the model folder path and a list form, and checks that the ten Allegato PDF
' files it needs are present in a given folder.
Imports ADODB


Partial Public Class clsCreaModelli

    Dim PDFPrincipale As PDFCreatorPilotLib.PDFDocument4 = Nothing
    Dim IDs As String = ""
    ''' <summary>
    ''' Read once per instance; GetEnvironmentVariable returns Nothing when TEMP is not set.
    ''' </summary>
    Dim StrTmp As String = System.Environment.GetEnvironmentVariable("TEMP")

    Dim PathModelli As String = ""

    ''' <summary>
    ''' A new frmLista is built each time this class is instantiated.
    ''' </summary>
    Dim FrmL As New frmLista

    ''' <summary>
    ''' Checks the files in a fixed order and returns False at the first missing one, so the caller
    ''' cannot tell which file is absent.
    ''' </summary>
    Private Function ControllaEsistenzaModelli(ByVal Pathm As String) As Boolean
        If System.IO.File.Exists(Pathm & "\AllegatoI.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoII.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoIII.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoIV-23febb.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoV_1marzo.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoVI.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoVII.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoVIII.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoIX.pdf") = False Then
            Return False
        End If
        If System.IO.File.Exists(Pathm & "\AllegatoX.pdf") = False Then
            Return False
        End If

        ' Reached only when all ten files exist.
        Return True


    End Function

End Class
