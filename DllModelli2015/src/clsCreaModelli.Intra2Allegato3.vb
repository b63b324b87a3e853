' Fills a fixed PDF template with text drawn at set page coordinates, then hands the result on for
' saving. The single method takes a string array whose indexes map one-to-one onto positions:
' first a line of header and section fields, then a grid of repeated lines, then a short final
' line. Nothing is computed here. The order and coordinates of the ShowTextAt calls are the whole
' layout, so whatever builds the array must stay in step with them. The method relies on
' PathModelli and SalvaFile being reachable from this class.
Partial Public Class clsCreaModelli
    ''' <summary>
    ''' Dato must have at least 139 elements, since index 138 is read; a shorter array raises
    ''' IndexOutOfRangeException partway through, after the template is already open. Index 0 is
    ''' never read.
    ''' </summary>
    Public Sub CreaIntra2Allegato3(ByVal Dato() As String)
        'Variabili documento
        Dim NumeroFont As Integer
        ' The document object is created before the guard checks, so it exists even on the paths
        ' that exit without producing output.
        Dim NewPdf As New PDFCreatorPilotLib.PDFDocument4
        ' Dato(17) is the first cell of the first grid line. When it is missing, nothing is
        ' opened, written or saved, whatever the other entries hold.
        If Dato(17) Is Nothing Then
            NewPdf = Nothing
            Exit Sub
        End If
        ' An empty string ends the method the same way as Nothing.
        If Len(Dato(17)) = 0 Then
            NewPdf = Nothing
            Exit Sub
        End If

        NewPdf.SetLicenseData("LICENSE_NAME", "LICENSE_KEY")
        ' Text is drawn over the existing template AllegatoVIII.pdf, read from the PathModelli
        ' folder.
        NewPdf.Open(PathModelli & "\AllegatoVIII.pdf", "")
        'Famiglia di font da utilizzare
        NumeroFont = NewPdf.AddFont("Lucida Console", False, False, False, False, PDFCreatorPilotLib.fontCharset.DEFAULT_CHARSET)
        NewPdf.UseFont(NumeroFont, 8)
        'Angolo di scrittura (in gradi)
        NewPdf.TextAngle = 90

        ' Indexes 1 to 16 all share x=140 and are placed at falling y values, one per field.
        NewPdf.ShowTextAt(140, 640, Dato(1)) 'Intestazione Codice Fiscale Intermediario
        NewPdf.ShowTextAt(140, 623, Dato(2)) 'Intestazione Codice Fiscale Contribuente
        NewPdf.ShowTextAt(140, 533, Dato(3)) 'quadro 1 anno
        NewPdf.ShowTextAt(140, 455, Dato(4)) 'quadro 2 tipo
        NewPdf.ShowTextAt(140, 439, Dato(5)) 'quadro 2 comunitario
        NewPdf.ShowTextAt(140, 327, Dato(6)) 'quadro 4 codice stato prov1
        NewPdf.ShowTextAt(140, 310, Dato(7)) 'quadro 4 ritorni prov1
        NewPdf.ShowTextAt(140, 295, Dato(8)) 'quadro 4 codice stato prov2
        NewPdf.ShowTextAt(140, 279, Dato(9)) 'quadro 4 ritorni prov2
        NewPdf.ShowTextAt(140, 263, Dato(10)) 'quadro 4 codice stato prov3
        NewPdf.ShowTextAt(140, 246, Dato(11)) 'quadro 4 ritorni prov3
        NewPdf.ShowTextAt(140, 230, Dato(12)) 'quadro 4 codice stato prov4
        NewPdf.ShowTextAt(140, 215, Dato(13)) 'quadro 4 ritorni prov4
        NewPdf.ShowTextAt(140, 198, Dato(14)) 'quadro 4 codice stato prov5
        NewPdf.ShowTextAt(140, 182, Dato(15)) 'quadro 4 ritorni prov5
        ' Dato(16) is the last value on the x=140 line and carries no label.
        NewPdf.ShowTextAt(140, 166, Dato(16))
        NewPdf.ShowTextAt(233, 820, Dato(17))
        NewPdf.ShowTextAt(233, 774, Dato(18))
        NewPdf.ShowTextAt(233, 720, Dato(19))
        NewPdf.ShowTextAt(233, 670, Dato(20))
        NewPdf.ShowTextAt(233, 606, Dato(21))
        NewPdf.ShowTextAt(233, 555, Dato(22))
        NewPdf.ShowTextAt(233, 450, Dato(23))
        NewPdf.ShowTextAt(233, 405, Dato(24))
        NewPdf.ShowTextAt(233, 315, Dato(25))
        NewPdf.ShowTextAt(233, 210, Dato(26))
        NewPdf.ShowTextAt(233, 160, Dato(27))
        NewPdf.ShowTextAt(233, 99, Dato(28))
        NewPdf.ShowTextAt(260, 820, Dato(29))
        NewPdf.ShowTextAt(260, 774, Dato(30))
        NewPdf.ShowTextAt(260, 720, Dato(31))
        NewPdf.ShowTextAt(260, 670, Dato(32))
        NewPdf.ShowTextAt(260, 606, Dato(33))
        NewPdf.ShowTextAt(260, 555, Dato(34))
        NewPdf.ShowTextAt(260, 450, Dato(35))
        NewPdf.ShowTextAt(260, 405, Dato(36))
        NewPdf.ShowTextAt(260, 315, Dato(37))
        NewPdf.ShowTextAt(260, 210, Dato(38))
        NewPdf.ShowTextAt(260, 160, Dato(39))
        NewPdf.ShowTextAt(260, 99, Dato(40))
        NewPdf.ShowTextAt(286, 820, Dato(41))
        NewPdf.ShowTextAt(286, 774, Dato(42))
        NewPdf.ShowTextAt(286, 720, Dato(43))
        NewPdf.ShowTextAt(286, 670, Dato(44))
        NewPdf.ShowTextAt(286, 606, Dato(45))
        NewPdf.ShowTextAt(286, 555, Dato(46))
        NewPdf.ShowTextAt(286, 450, Dato(47))
        NewPdf.ShowTextAt(286, 405, Dato(48))
        NewPdf.ShowTextAt(286, 315, Dato(49))
        NewPdf.ShowTextAt(286, 210, Dato(50))
        NewPdf.ShowTextAt(286, 160, Dato(51))
        NewPdf.ShowTextAt(286, 99, Dato(52))
        NewPdf.ShowTextAt(314, 820, Dato(53))
        NewPdf.ShowTextAt(314, 774, Dato(54))
        NewPdf.ShowTextAt(314, 720, Dato(55))
        NewPdf.ShowTextAt(314, 670, Dato(56))
        NewPdf.ShowTextAt(314, 606, Dato(57))
        NewPdf.ShowTextAt(314, 555, Dato(58))
        NewPdf.ShowTextAt(314, 450, Dato(59))
        NewPdf.ShowTextAt(314, 405, Dato(60))
        NewPdf.ShowTextAt(314, 315, Dato(61))
        NewPdf.ShowTextAt(314, 210, Dato(62))
        NewPdf.ShowTextAt(314, 160, Dato(63))
        NewPdf.ShowTextAt(314, 99, Dato(64))
        NewPdf.ShowTextAt(337, 820, Dato(65))
        NewPdf.ShowTextAt(337, 774, Dato(66))
        NewPdf.ShowTextAt(337, 720, Dato(67))
        NewPdf.ShowTextAt(337, 670, Dato(68))
        NewPdf.ShowTextAt(337, 606, Dato(69))
        NewPdf.ShowTextAt(337, 555, Dato(70))
        NewPdf.ShowTextAt(337, 450, Dato(71))
        NewPdf.ShowTextAt(337, 405, Dato(72))
        NewPdf.ShowTextAt(337, 315, Dato(73))
        NewPdf.ShowTextAt(337, 210, Dato(74))
        NewPdf.ShowTextAt(337, 160, Dato(75))
        NewPdf.ShowTextAt(337, 99, Dato(76))
        NewPdf.ShowTextAt(365, 820, Dato(77))
        NewPdf.ShowTextAt(365, 774, Dato(78))
        NewPdf.ShowTextAt(365, 720, Dato(79))
        NewPdf.ShowTextAt(365, 670, Dato(80))
        NewPdf.ShowTextAt(365, 606, Dato(81))
        NewPdf.ShowTextAt(365, 555, Dato(82))
        NewPdf.ShowTextAt(365, 450, Dato(83))
        NewPdf.ShowTextAt(365, 405, Dato(84))
        NewPdf.ShowTextAt(365, 315, Dato(85))
        NewPdf.ShowTextAt(365, 210, Dato(86))
        NewPdf.ShowTextAt(365, 160, Dato(87))
        NewPdf.ShowTextAt(365, 99, Dato(88))
        NewPdf.ShowTextAt(390, 820, Dato(89))
        NewPdf.ShowTextAt(390, 774, Dato(90))
        NewPdf.ShowTextAt(390, 720, Dato(91))
        NewPdf.ShowTextAt(390, 670, Dato(92))
        NewPdf.ShowTextAt(390, 606, Dato(93))
        NewPdf.ShowTextAt(390, 555, Dato(94))
        NewPdf.ShowTextAt(390, 450, Dato(95))
        NewPdf.ShowTextAt(390, 405, Dato(96))
        NewPdf.ShowTextAt(390, 315, Dato(97))
        NewPdf.ShowTextAt(390, 210, Dato(98))
        NewPdf.ShowTextAt(390, 160, Dato(99))
        NewPdf.ShowTextAt(390, 99, Dato(100))
        NewPdf.ShowTextAt(416, 820, Dato(101))
        NewPdf.ShowTextAt(416, 774, Dato(102))
        NewPdf.ShowTextAt(416, 720, Dato(103))
        NewPdf.ShowTextAt(416, 670, Dato(104))
        NewPdf.ShowTextAt(416, 606, Dato(105))
        NewPdf.ShowTextAt(416, 555, Dato(106))
        NewPdf.ShowTextAt(416, 450, Dato(107))
        NewPdf.ShowTextAt(416, 405, Dato(108))
        NewPdf.ShowTextAt(416, 315, Dato(109))
        NewPdf.ShowTextAt(416, 210, Dato(110))
        NewPdf.ShowTextAt(416, 160, Dato(111))
        NewPdf.ShowTextAt(416, 99, Dato(112))
        NewPdf.ShowTextAt(442, 820, Dato(113))
        NewPdf.ShowTextAt(442, 774, Dato(114))
        NewPdf.ShowTextAt(442, 720, Dato(115))
        NewPdf.ShowTextAt(442, 670, Dato(116))
        NewPdf.ShowTextAt(442, 606, Dato(117))
        NewPdf.ShowTextAt(442, 555, Dato(118))
        NewPdf.ShowTextAt(442, 450, Dato(119))
        NewPdf.ShowTextAt(442, 405, Dato(120))
        NewPdf.ShowTextAt(442, 315, Dato(121))
        NewPdf.ShowTextAt(442, 210, Dato(122))
        NewPdf.ShowTextAt(442, 160, Dato(123))
        NewPdf.ShowTextAt(442, 99, Dato(124))

        ' Last full grid line, at x=468, covering indexes 125 to 136.
        NewPdf.ShowTextAt(468, 820, Dato(125))
        NewPdf.ShowTextAt(468, 774, Dato(126))
        NewPdf.ShowTextAt(468, 720, Dato(127))
        NewPdf.ShowTextAt(468, 670, Dato(128))
        NewPdf.ShowTextAt(468, 606, Dato(129))
        NewPdf.ShowTextAt(468, 555, Dato(130))
        NewPdf.ShowTextAt(468, 450, Dato(131))
        NewPdf.ShowTextAt(468, 405, Dato(132))
        NewPdf.ShowTextAt(468, 315, Dato(133))
        NewPdf.ShowTextAt(468, 210, Dato(134))
        NewPdf.ShowTextAt(468, 160, Dato(135))
        NewPdf.ShowTextAt(468, 99, Dato(136))

        ' The final line at x=494 holds only two cells, Dato(137) and Dato(138). They sit at the
        ' seventh and eighth y positions of the grid, 450 and 405.
        NewPdf.ShowTextAt(494, 450, Dato(137))
        NewPdf.ShowTextAt(494, 405, Dato(138))

        ' The filled document reaches SalvaFile only here, after every value has been drawn; the
        ' early exits above never get this far.
        SalvaFile(NewPdf)

    End Sub
End Class
