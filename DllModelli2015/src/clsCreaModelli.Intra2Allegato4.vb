' Fills a PDF form template by writing strings from one array at fixed page coordinates, then
' passes the document to SalvaFile. The sub opens the template under PathModelli and sets an
' 8-point Lucida Console font with rotated text. It then places Dato(1) to Dato(127) as one column
' of sixteen values, a grid of ten eleven-field blocks, and one final value. Nothing is opened or
' saved when Dato(17) is Nothing or empty, and callers must fill the array in exactly this
' positional order.
Imports VB = Microsoft.VisualBasic
Imports PDFCreatorPilotLib

Partial Public Class clsCreaModelli

    ''' <summary>
    ''' Dato(17) is read on every call, so the array needs at least 18 elements; a full fill reads
    ''' up to Dato(127), which needs 128 elements. Dato(0) is never read.
    ''' </summary>
    Sub CreaIntra2Allegato4(ByVal Dato() As String)
        Dim indice As Integer
        ' The document object is created before the check, and the two empty branches just drop
        ' the reference, so no template is opened and SalvaFile is not reached in those cases.
        Dim PDFDoc As New PDFDocument4
        ' Dato(17) is the first field of the first grid block, and it acts as the gate for the
        ' whole form: if it is missing or empty, every other element is ignored, even when the
        ' rest are filled.
        If Dato(17) Is Nothing Then
            PDFDoc = Nothing
        ElseIf Len(Dato(17)) = 0 Then
            PDFDoc = Nothing
        Else
            PDFDoc.SetLicenseData("LICENSE_NAME_PLACEHOLDER", "LICENSE_KEY_PLACEHOLDER")
            ' The path is built by plain concatenation with a leading backslash, so PathModelli is
            ' expected to have no trailing separator.
            PDFDoc.Open(PathModelli + "\AllegatoIX.pdf", "")
            ' AddFont returns an index that UseFont then needs. A fixed-width face gives every
            ' character the same advance, so values with the same length occupy the same span in
            ' their boxes.
            indice = PDFDoc.AddFont("Lucida Console", False, False, False, False, fontCharset.fcDefault)
            PDFDoc.UseFont(indice, 8)
            ' The rotation applies to every ShowTextAt call that follows. Within each block the x
            ' value stays fixed and only y changes.
            PDFDoc.TextAngle = 90
            ' This first block places Dato(1) to Dato(16) at x 140. The y step is mostly 16 or 17
            ' points, with wider jumps from 623 to 533 and from 439 to 327.
            PDFDoc.ShowTextAt(140, 640, Dato(1))
            PDFDoc.ShowTextAt(140, 623, Dato(2))
            PDFDoc.ShowTextAt(140, 533, Dato(3))
            PDFDoc.ShowTextAt(140, 455, Dato(4))
            PDFDoc.ShowTextAt(140, 439, Dato(5))
            PDFDoc.ShowTextAt(140, 327, Dato(6))
            PDFDoc.ShowTextAt(140, 310, Dato(7))
            PDFDoc.ShowTextAt(140, 295, Dato(8))
            PDFDoc.ShowTextAt(140, 279, Dato(9))
            PDFDoc.ShowTextAt(140, 263, Dato(10))
            PDFDoc.ShowTextAt(140, 246, Dato(11))
            PDFDoc.ShowTextAt(140, 230, Dato(12))
            PDFDoc.ShowTextAt(140, 215, Dato(13))
            PDFDoc.ShowTextAt(140, 198, Dato(14))
            PDFDoc.ShowTextAt(140, 182, Dato(15))
            PDFDoc.ShowTextAt(140, 166, Dato(16))

            ' From here, ten blocks at x 233, 260, 286, 314, 337, 365, 390, 416, 442 and 468
            ' repeat the same eleven y values, from 817 down to 67. Field k of block b (both
            ' counted from 0) is Dato(17 + 11*b + k). For example, the block at x 314 is b = 3,
            ' and its field at y 460 (k = 5) is Dato(17 + 33 + 5) = Dato(55).
            PDFDoc.ShowTextAt(233, 817, Dato(17))
            PDFDoc.ShowTextAt(233, 775, Dato(18))
            PDFDoc.ShowTextAt(233, 735, Dato(19))
            PDFDoc.ShowTextAt(233, 635, Dato(20))
            PDFDoc.ShowTextAt(233, 535, Dato(21))
            PDFDoc.ShowTextAt(233, 460, Dato(22))
            PDFDoc.ShowTextAt(233, 365, Dato(23))
            PDFDoc.ShowTextAt(233, 280, Dato(24))
            PDFDoc.ShowTextAt(233, 193, Dato(25))
            PDFDoc.ShowTextAt(233, 123, Dato(26))
            PDFDoc.ShowTextAt(233, 67, Dato(27))

            ' The block spacing is not uniform (27, 26, 28, 23, 28, 25, 26, 26, 26 points), so
            ' moving a block means editing its x value on all eleven lines.
            PDFDoc.ShowTextAt(260, 817, Dato(28))
            PDFDoc.ShowTextAt(260, 775, Dato(29))
            PDFDoc.ShowTextAt(260, 735, Dato(30))
            PDFDoc.ShowTextAt(260, 635, Dato(31))
            PDFDoc.ShowTextAt(260, 535, Dato(32))
            PDFDoc.ShowTextAt(260, 460, Dato(33))
            PDFDoc.ShowTextAt(260, 365, Dato(34))
            PDFDoc.ShowTextAt(260, 280, Dato(35))
            PDFDoc.ShowTextAt(260, 193, Dato(36))
            PDFDoc.ShowTextAt(260, 123, Dato(37))
            PDFDoc.ShowTextAt(260, 67, Dato(38))

            PDFDoc.ShowTextAt(286, 817, Dato(39))
            PDFDoc.ShowTextAt(286, 775, Dato(40))
            PDFDoc.ShowTextAt(286, 735, Dato(41))
            PDFDoc.ShowTextAt(286, 635, Dato(42))
            PDFDoc.ShowTextAt(286, 535, Dato(43))
            PDFDoc.ShowTextAt(286, 460, Dato(44))
            PDFDoc.ShowTextAt(286, 365, Dato(45))
            PDFDoc.ShowTextAt(286, 280, Dato(46))
            PDFDoc.ShowTextAt(286, 193, Dato(47))
            PDFDoc.ShowTextAt(286, 123, Dato(48))
            PDFDoc.ShowTextAt(286, 67, Dato(49))

            PDFDoc.ShowTextAt(314, 817, Dato(50))
            PDFDoc.ShowTextAt(314, 775, Dato(51))
            PDFDoc.ShowTextAt(314, 735, Dato(52))
            PDFDoc.ShowTextAt(314, 635, Dato(53))
            PDFDoc.ShowTextAt(314, 535, Dato(54))
            PDFDoc.ShowTextAt(314, 460, Dato(55))
            PDFDoc.ShowTextAt(314, 365, Dato(56))
            PDFDoc.ShowTextAt(314, 280, Dato(57))
            PDFDoc.ShowTextAt(314, 193, Dato(58))
            PDFDoc.ShowTextAt(314, 123, Dato(59))
            PDFDoc.ShowTextAt(314, 67, Dato(60))

            PDFDoc.ShowTextAt(337, 817, Dato(61))
            PDFDoc.ShowTextAt(337, 775, Dato(62))
            PDFDoc.ShowTextAt(337, 735, Dato(63))
            PDFDoc.ShowTextAt(337, 635, Dato(64))
            PDFDoc.ShowTextAt(337, 535, Dato(65))
            PDFDoc.ShowTextAt(337, 460, Dato(66))
            PDFDoc.ShowTextAt(337, 365, Dato(67))
            PDFDoc.ShowTextAt(337, 280, Dato(68))
            PDFDoc.ShowTextAt(337, 193, Dato(69))
            PDFDoc.ShowTextAt(337, 123, Dato(70))
            PDFDoc.ShowTextAt(337, 67, Dato(71))

            PDFDoc.ShowTextAt(365, 817, Dato(72))
            PDFDoc.ShowTextAt(365, 775, Dato(73))
            PDFDoc.ShowTextAt(365, 735, Dato(74))
            PDFDoc.ShowTextAt(365, 635, Dato(75))
            PDFDoc.ShowTextAt(365, 535, Dato(76))
            PDFDoc.ShowTextAt(365, 460, Dato(77))
            PDFDoc.ShowTextAt(365, 365, Dato(78))
            PDFDoc.ShowTextAt(365, 280, Dato(79))
            PDFDoc.ShowTextAt(365, 193, Dato(80))
            PDFDoc.ShowTextAt(365, 123, Dato(81))
            PDFDoc.ShowTextAt(365, 67, Dato(82))

            PDFDoc.ShowTextAt(390, 817, Dato(83))
            PDFDoc.ShowTextAt(390, 775, Dato(84))
            PDFDoc.ShowTextAt(390, 735, Dato(85))
            PDFDoc.ShowTextAt(390, 635, Dato(86))
            PDFDoc.ShowTextAt(390, 535, Dato(87))
            PDFDoc.ShowTextAt(390, 460, Dato(88))
            PDFDoc.ShowTextAt(390, 365, Dato(89))
            PDFDoc.ShowTextAt(390, 280, Dato(90))
            PDFDoc.ShowTextAt(390, 193, Dato(91))
            PDFDoc.ShowTextAt(390, 123, Dato(92))
            PDFDoc.ShowTextAt(390, 67, Dato(93))

            PDFDoc.ShowTextAt(416, 817, Dato(94))
            PDFDoc.ShowTextAt(416, 775, Dato(95))
            PDFDoc.ShowTextAt(416, 735, Dato(96))
            PDFDoc.ShowTextAt(416, 635, Dato(97))
            PDFDoc.ShowTextAt(416, 535, Dato(98))
            PDFDoc.ShowTextAt(416, 460, Dato(99))
            PDFDoc.ShowTextAt(416, 365, Dato(100))
            PDFDoc.ShowTextAt(416, 280, Dato(101))
            PDFDoc.ShowTextAt(416, 193, Dato(102))
            PDFDoc.ShowTextAt(416, 123, Dato(103))
            PDFDoc.ShowTextAt(416, 67, Dato(104))

            PDFDoc.ShowTextAt(442, 817, Dato(105))
            PDFDoc.ShowTextAt(442, 775, Dato(106))
            PDFDoc.ShowTextAt(442, 735, Dato(107))
            PDFDoc.ShowTextAt(442, 635, Dato(108))
            PDFDoc.ShowTextAt(442, 535, Dato(109))
            PDFDoc.ShowTextAt(442, 460, Dato(110))
            PDFDoc.ShowTextAt(442, 365, Dato(111))
            PDFDoc.ShowTextAt(442, 280, Dato(112))
            PDFDoc.ShowTextAt(442, 193, Dato(113))
            PDFDoc.ShowTextAt(442, 123, Dato(114))
            PDFDoc.ShowTextAt(442, 67, Dato(115))

            PDFDoc.ShowTextAt(468, 817, Dato(116))
            PDFDoc.ShowTextAt(468, 775, Dato(117))
            PDFDoc.ShowTextAt(468, 735, Dato(118))
            PDFDoc.ShowTextAt(468, 635, Dato(119))
            PDFDoc.ShowTextAt(468, 535, Dato(120))
            PDFDoc.ShowTextAt(468, 460, Dato(121))
            PDFDoc.ShowTextAt(468, 365, Dato(122))
            PDFDoc.ShowTextAt(468, 280, Dato(123))
            PDFDoc.ShowTextAt(468, 193, Dato(124))
            PDFDoc.ShowTextAt(468, 123, Dato(125))
            PDFDoc.ShowTextAt(468, 67, Dato(126))

            ' Dato(127) stands alone after the last grid block, at x 494. It shares y 635 with the
            ' fourth field of every block.
            PDFDoc.ShowTextAt(494, 635, Dato(127))

            ' Saving happens only in this branch, after all text has been placed on the opened
            ' template.
            SalvaFile(PDFDoc)
        End If
    End Sub
End Class
