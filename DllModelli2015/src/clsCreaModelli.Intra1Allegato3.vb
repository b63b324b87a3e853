' Fills the AllegatoIII.pdf template with the values of one string array and passes the result to
' SalvaFile. CreaIntra1Allegato3 only writes when Dato(17) holds text. It then opens the template
' from PathModelli, selects a rotated 8-point font and writes each array element at a fixed
' coordinate: sixteen values along one line, a grid of ten groups of eleven values, and two
' trailing values. The array must have at least 129 elements, and index 0 is never read.
Imports PDFCreatorPilotLib

Partial Public Class clsCreaModelli

#Region "Lr43_Immobile/Allegato3"

    'Dato 17
    Public Sub CreaIntra1Allegato3(ByVal Dato As String())
        ' The document object is created before the check, so the empty branches only drop the
        ' reference, and nothing is opened or saved.
        Dim pdf1 As New PDFDocument4
        Dim FontID As Integer

        ' Dato(17) is the first cell of the grid and gates the whole attachment: Nothing or an
        ' empty string means no file is produced, even when Dato(1) to Dato(16) are filled.
        If Dato(17) Is Nothing Then
            pdf1 = Nothing
        ElseIf Len(Dato(17)) = 0 Then
            pdf1 = Nothing
        Else

            ' License data is set first, before the template is opened and written.
            pdf1.SetLicenseData("LICENSE_NAME", "LICENSE_KEY")
            pdf1.Open(PathModelli & "\AllegatoIII.pdf", "")

            ' Lucida Console is monospaced, so every character takes the same width; AddFont
            ' returns the ID that UseFont needs.
            FontID = pdf1.AddFont("Lucida Console", 0, 0, 0, 0, fontCharset.fcDefault)
            pdf1.UseFont(FontID, 8)
            ' All following text is turned 90 degrees. That is why x stays fixed within each group
            ' while y changes: x picks the printed line and y the spot along it.
            pdf1.TextAngle = 90

            '1
            pdf1.ShowTextAt(140, 640, Dato(1))
            '2
            pdf1.ShowTextAt(140, 623, Dato(2))
            '3
            pdf1.ShowTextAt(140, 533, Dato(3))
            '4
            pdf1.ShowTextAt(140, 455, Dato(4))
            '5
            pdf1.ShowTextAt(140, 439, Dato(5))
            '6
            pdf1.ShowTextAt(140, 327, Dato(6))
            '7
            pdf1.ShowTextAt(140, 310, Dato(7))
            '8
            pdf1.ShowTextAt(140, 295, Dato(8))
            '9
            pdf1.ShowTextAt(140, 279, Dato(9))
            '10
            pdf1.ShowTextAt(140, 263, Dato(10))
            '11
            pdf1.ShowTextAt(140, 246, Dato(11))
            '12
            pdf1.ShowTextAt(140, 230, Dato(12))
            '13
            pdf1.ShowTextAt(140, 215, Dato(13))
            '14
            pdf1.ShowTextAt(140, 198, Dato(14))
            '15
            pdf1.ShowTextAt(140, 182, Dato(15))
            '16
            pdf1.ShowTextAt(140, 166, Dato(16))

            '17
            pdf1.ShowTextAt(233, 820, Dato(17))
            ' Each grid group of eleven values shares one x and the same y positions 820, 774,
            ' 720, 670, 606, 555, 450, 390, 285, 215, 115. Group k (0 to 9) holds Dato(17 + 11k)
            ' to Dato(27 + 11k). For example, the group at x = 314 is k = 3, so it holds Dato(50)
            ' to Dato(60).
            pdf1.ShowTextAt(233, 774, Dato(18))
            pdf1.ShowTextAt(233, 720, Dato(19))
            pdf1.ShowTextAt(233, 670, Dato(20))
            pdf1.ShowTextAt(233, 606, Dato(21))
            pdf1.ShowTextAt(233, 555, Dato(22))
            pdf1.ShowTextAt(233, 450, Dato(23))
            pdf1.ShowTextAt(233, 390, Dato(24))
            pdf1.ShowTextAt(233, 285, Dato(25))
            pdf1.ShowTextAt(233, 215, Dato(26))
            pdf1.ShowTextAt(233, 115, Dato(27))

            '18
            pdf1.ShowTextAt(260, 820, Dato(28))
            ' In the second group, at x = 260, the index is 28 plus the row, so row 6 (y = 450)
            ' takes Dato(34).
            pdf1.ShowTextAt(260, 774, Dato(29))
            pdf1.ShowTextAt(260, 720, Dato(30))
            pdf1.ShowTextAt(260, 670, Dato(31))
            pdf1.ShowTextAt(260, 606, Dato(32))
            pdf1.ShowTextAt(260, 555, Dato(33))
            pdf1.ShowTextAt(260, 450, Dato(34))
            pdf1.ShowTextAt(260, 390, Dato(35))
            pdf1.ShowTextAt(260, 285, Dato(36))
            pdf1.ShowTextAt(260, 215, Dato(37))
            pdf1.ShowTextAt(260, 115, Dato(38))


            '19
            pdf1.ShowTextAt(286, 820, Dato(39))
            ' The third group, at x = 286, covers Dato(39) to Dato(49).
            pdf1.ShowTextAt(286, 774, Dato(40))
            pdf1.ShowTextAt(286, 720, Dato(41))
            pdf1.ShowTextAt(286, 670, Dato(42))
            pdf1.ShowTextAt(286, 606, Dato(43))
            pdf1.ShowTextAt(286, 555, Dato(44))
            pdf1.ShowTextAt(286, 450, Dato(45))
            pdf1.ShowTextAt(286, 390, Dato(46))
            pdf1.ShowTextAt(286, 285, Dato(47))
            pdf1.ShowTextAt(286, 215, Dato(48))
            pdf1.ShowTextAt(286, 115, Dato(49))

            '20
            pdf1.ShowTextAt(314, 820, Dato(50))
            pdf1.ShowTextAt(314, 774, Dato(51))
            pdf1.ShowTextAt(314, 720, Dato(52))
            pdf1.ShowTextAt(314, 670, Dato(53))
            pdf1.ShowTextAt(314, 606, Dato(54))
            pdf1.ShowTextAt(314, 555, Dato(55))
            pdf1.ShowTextAt(314, 450, Dato(56))
            pdf1.ShowTextAt(314, 390, Dato(57))
            pdf1.ShowTextAt(314, 285, Dato(58))
            pdf1.ShowTextAt(314, 215, Dato(59))
            pdf1.ShowTextAt(314, 115, Dato(60))

            '21
            pdf1.ShowTextAt(337, 820, Dato(61))
            pdf1.ShowTextAt(337, 774, Dato(62))
            pdf1.ShowTextAt(337, 720, Dato(63))
            pdf1.ShowTextAt(337, 670, Dato(64))
            pdf1.ShowTextAt(337, 606, Dato(65))
            pdf1.ShowTextAt(337, 555, Dato(66))
            pdf1.ShowTextAt(337, 450, Dato(67))
            pdf1.ShowTextAt(337, 390, Dato(68))
            pdf1.ShowTextAt(337, 285, Dato(69))
            pdf1.ShowTextAt(337, 215, Dato(70))
            pdf1.ShowTextAt(337, 115, Dato(71))

            '22
            pdf1.ShowTextAt(365, 820, Dato(72))
            pdf1.ShowTextAt(365, 774, Dato(73))
            pdf1.ShowTextAt(365, 720, Dato(74))
            pdf1.ShowTextAt(365, 670, Dato(75))
            pdf1.ShowTextAt(365, 606, Dato(76))
            pdf1.ShowTextAt(365, 555, Dato(77))
            pdf1.ShowTextAt(365, 450, Dato(78))
            pdf1.ShowTextAt(365, 390, Dato(79))
            pdf1.ShowTextAt(365, 285, Dato(80))
            pdf1.ShowTextAt(365, 215, Dato(81))
            pdf1.ShowTextAt(365, 115, Dato(82))


            '23
            pdf1.ShowTextAt(390, 820, Dato(83))
            ' Group spacing is not uniform: x steps by 27, 26, 28, 23, 28, 25, 26, 26, 26. Each x
            ' is written out on its own, so adding or moving a group means choosing its coordinate
            ' by hand.
            pdf1.ShowTextAt(390, 774, Dato(84))
            pdf1.ShowTextAt(390, 720, Dato(85))
            pdf1.ShowTextAt(390, 670, Dato(86))
            pdf1.ShowTextAt(390, 606, Dato(87))
            pdf1.ShowTextAt(390, 555, Dato(88))
            pdf1.ShowTextAt(390, 450, Dato(89))
            pdf1.ShowTextAt(390, 390, Dato(90))
            pdf1.ShowTextAt(390, 285, Dato(91))
            pdf1.ShowTextAt(390, 215, Dato(92))
            pdf1.ShowTextAt(390, 115, Dato(93))

            '24
            pdf1.ShowTextAt(416, 820, Dato(94))
            pdf1.ShowTextAt(416, 774, Dato(95))
            pdf1.ShowTextAt(416, 720, Dato(96))
            pdf1.ShowTextAt(416, 670, Dato(97))
            pdf1.ShowTextAt(416, 606, Dato(98))
            pdf1.ShowTextAt(416, 555, Dato(99))
            pdf1.ShowTextAt(416, 450, Dato(100))
            pdf1.ShowTextAt(416, 390, Dato(101))
            pdf1.ShowTextAt(416, 285, Dato(102))
            pdf1.ShowTextAt(416, 215, Dato(103))
            pdf1.ShowTextAt(416, 115, Dato(104))

            '25
            pdf1.ShowTextAt(442, 820, Dato(105))
            pdf1.ShowTextAt(442, 774, Dato(106))
            pdf1.ShowTextAt(442, 720, Dato(107))
            pdf1.ShowTextAt(442, 670, Dato(108))
            pdf1.ShowTextAt(442, 606, Dato(109))
            pdf1.ShowTextAt(442, 555, Dato(110))
            pdf1.ShowTextAt(442, 450, Dato(111))
            pdf1.ShowTextAt(442, 390, Dato(112))
            pdf1.ShowTextAt(442, 285, Dato(113))
            pdf1.ShowTextAt(442, 215, Dato(114))
            pdf1.ShowTextAt(442, 115, Dato(115))

            '26
            pdf1.ShowTextAt(468, 820, Dato(116))
            ' The last full group, at x = 468, ends at Dato(126), which is 17 + 11 × 10 − 1 and
            ' the highest grid index.
            pdf1.ShowTextAt(468, 774, Dato(117))
            pdf1.ShowTextAt(468, 720, Dato(118))
            pdf1.ShowTextAt(468, 670, Dato(119))
            pdf1.ShowTextAt(468, 606, Dato(120))
            pdf1.ShowTextAt(468, 555, Dato(121))
            pdf1.ShowTextAt(468, 450, Dato(122))
            pdf1.ShowTextAt(468, 390, Dato(123))
            pdf1.ShowTextAt(468, 285, Dato(124))
            pdf1.ShowTextAt(468, 215, Dato(125))
            pdf1.ShowTextAt(468, 115, Dato(126))

            '27
            pdf1.ShowTextAt(494, 450, Dato(127))
            ' Only the y positions 450 and 390 are used at x = 494. Dato(128) is the highest index
            ' read, so an array with fewer than 129 elements throws IndexOutOfRangeException
            ' before SalvaFile runs.
            pdf1.ShowTextAt(494, 390, Dato(128))

            ' Saving happens only after every value is placed, and SalvaFile receives the
            ' still-open document.
            SalvaFile(pdf1)

        End If
    End Sub

#End Region


End Class
