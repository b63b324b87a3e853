' Fills a pre-printed PDF form by writing rotated text at fixed coordinates, reading every value
' by position from one string array. It then passes the filled document to SalvaFile.
' CreaIntra1Allegato4 opens the template from PathModelli and prints Dato(1)–Dato(16) in the
' trimestre strip. It then prints ten purchase rows of ten fields each (Dato(17)–Dato(116)) and a
' last lone destination, Dato(117). Nothing is written or saved unless the first row's date,
' Dato(17), holds text. The font size is shared state: it is shrunk only around long descriptions
' and restored right after each one.
Imports PDFCreatorPilotLib

Partial Public Class clsCreaModelli

    ''' <summary>
    ''' Dato must have at least 118 elements, because index 117 is read; a shorter array raises
    ''' IndexOutOfRangeException partway through filling. Dato(0) is never read.
    ''' </summary>
    Public Sub CreaIntra1Allegato4(ByVal Dato() As String)

        Dim IdFont As Integer
        ' The document object is created before the gate check, so in the skip branches it is
        ' simply dropped by setting it to Nothing.
        Dim Pdf As PDFDocument4 = New PDFDocument4
        ' Only Dato(17), the first purchase row's date, decides whether the form is produced; the
        ' other 117 values are not checked here.
        If Dato(17) Is Nothing Then
            Pdf = Nothing
        ElseIf Len(Dato(17)) = 0 Then
            Pdf = Nothing
        Else
            With Pdf
                .SetLicenseData("YOUR_LICENSE_NAME", "YOUR_LICENSE_KEY")
                ' The template file name is fixed, so the coordinates below only line up with that
                ' specific form layout.
                .Open(PathModelli & "\AllegatoIV-23febb.pdf", "")

                IdFont = .AddFont("Lucida Console", False, False, False, False, 1)
                ' Definisco lo stile e la dimensione del font
                .UseFont(IdFont, 8)

                ' Every later ShowTextAt inherits this 90-degree rotation. The first coordinate
                ' therefore picks the line the text sits on and the second picks the position
                ' along it.
                .TextAngle = 90
                'Riquadro Trimestri
                .ShowTextAt(140, 640, Dato(1))    'Trimestre 1
                .ShowTextAt(140, 623, Dato(2))    'Trimestre 2
                .ShowTextAt(140, 533, Dato(3))    'Trimestre 3
                .ShowTextAt(140, 455, Dato(4))    'Trimestre 4
                .ShowTextAt(140, 439, Dato(5))    'Trimestre 5
                .ShowTextAt(140, 327, Dato(6))    'Trimestre 6
                .ShowTextAt(140, 310, Dato(7))    'Trimestre 7
                .ShowTextAt(140, 295, Dato(8))    'Trimestre 8
                .ShowTextAt(140, 279, Dato(9))    'Trimestre 9
                .ShowTextAt(140, 263, Dato(10))    'Trimestre 10
                .ShowTextAt(140, 246, Dato(11))    'Trimestre 11
                .ShowTextAt(140, 230, Dato(12))    'Trimestre 12
                .ShowTextAt(140, 215, Dato(13))    'Trimestre 13
                .ShowTextAt(140, 198, Dato(14))    'Trimestre 14
                .ShowTextAt(140, 182, Dato(15))    'Trimestre 15
                .ShowTextAt(140, 166, Dato(16))    'Trimestre 16

                'Riquadro Acquisti
                .ShowTextAt(233, 817, Dato(17))   'DATA
                .ShowTextAt(233, 774, Dato(18))   'NUMERO
                .ShowTextAt(233, 731, Dato(19))   'SEZIONALE

                .ShowTextAt(233, 610, Dato(20))   'DESTINAZIONE
                ' Len returns 0 for a Nothing string in VB, so a missing description just keeps
                ' the 8-point font. With 12 characters the text stays at 8 points; with 13 or more
                ' it drops to 7.5 to fit the box.
                If Len(Dato(21)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(233, 537, Dato(21))   'DESCRIZIONE
                ' The font is reset to 8 points after every description. Without this reset, a
                ' shrunk size would carry over to NATURA and to every later row.
                .UseFont(IdFont, 8)
                .ShowTextAt(233, 465, Dato(22))   'NATURA
                .ShowTextAt(233, 380, Dato(23))   'IMPONIBILE
                .ShowTextAt(233, 280, Dato(24))   'IVA
                .ShowTextAt(233, 200, Dato(25))   'DETRAIBILITA
                .ShowTextAt(233, 135, Dato(26))   'IMPORTO

                ' The second row moves to x=260, 27 units after the first. Row x values step by
                ' roughly 23–28 units to match the template's printed lines, not by a constant.
                .ShowTextAt(260, 817, Dato(27))   'DATA
                .ShowTextAt(260, 774, Dato(28))   'NUMERO
                .ShowTextAt(260, 731, Dato(29))   'SEZIONALE

                .ShowTextAt(260, 610, Dato(30))   'DESTINAZIONE
                If Len(Dato(31)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(260, 537, Dato(31))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(260, 465, Dato(32))   'NATURA
                .ShowTextAt(260, 380, Dato(33))   'IMPONIBILE
                .ShowTextAt(260, 280, Dato(34))   'IVA
                .ShowTextAt(260, 200, Dato(35))   'DETRAIBILITA
                .ShowTextAt(260, 135, Dato(36))   'IMPORTO

                ' Third row: base index 37 = 17 + 10*2, so its importo is Dato(46).
                .ShowTextAt(286, 817, Dato(37))   'DATA
                .ShowTextAt(286, 774, Dato(38))   'NUMERO
                .ShowTextAt(286, 731, Dato(39))   'SEZIONALE
                .ShowTextAt(286, 610, Dato(40))   'DESTINAZIONE
                If Len(Dato(41)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(286, 537, Dato(41))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(286, 465, Dato(42))   'NATURA
                .ShowTextAt(286, 380, Dato(43))   'IMPONIBILE
                .ShowTextAt(286, 280, Dato(44))   'IVA
                .ShowTextAt(286, 200, Dato(45))   'DETRAIBILITA
                .ShowTextAt(286, 135, Dato(46))   'IMPORTO

                .ShowTextAt(314, 817, Dato(47))   'DATA
                .ShowTextAt(314, 774, Dato(48))   'NUMERO
                .ShowTextAt(314, 731, Dato(49))   'SEZIONALE
                .ShowTextAt(314, 610, Dato(50))   'DESTINAZIONE
                If Len(Dato(51)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(314, 537, Dato(51))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(314, 465, Dato(52))   'NATURA
                .ShowTextAt(314, 380, Dato(53))   'IMPONIBILE
                .ShowTextAt(314, 280, Dato(54))   'IVA
                .ShowTextAt(314, 200, Dato(55))   'DETRAIBILITA
                .ShowTextAt(314, 135, Dato(56))   'IMPORTO

                .ShowTextAt(337, 817, Dato(57))   'DATA
                .ShowTextAt(337, 774, Dato(58))   'NUMERO
                .ShowTextAt(337, 731, Dato(59))   'SEZIONALE
                .ShowTextAt(337, 610, Dato(60))   'DESTINAZIONE
                If Len(Dato(61)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(337, 537, Dato(61))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(337, 465, Dato(62))   'NATURA
                .ShowTextAt(337, 380, Dato(63))   'IMPONIBILE
                .ShowTextAt(337, 280, Dato(64))   'IVA
                .ShowTextAt(337, 200, Dato(65))   'DETRAIBILITA
                .ShowTextAt(337, 135, Dato(66))   'IMPORTO

                .ShowTextAt(365, 817, Dato(67))   'DATA
                .ShowTextAt(365, 774, Dato(68))   'NUMERO
                .ShowTextAt(365, 731, Dato(69))   'SEZIONALE
                .ShowTextAt(365, 610, Dato(70))   'DESTINAZIONE
                If Len(Dato(71)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(365, 537, Dato(71))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(365, 465, Dato(72))   'NATURA
                .ShowTextAt(365, 380, Dato(73))   'IMPONIBILE
                .ShowTextAt(365, 280, Dato(74))   'IVA
                .ShowTextAt(365, 200, Dato(75))   'DETRAIBILITA
                .ShowTextAt(365, 135, Dato(76))   'IMPORTO

                ' Seventh row, x=390: base index 17 + 10*6 = 77, so indices 77–86.
                .ShowTextAt(390, 817, Dato(77))   'DATA
                .ShowTextAt(390, 774, Dato(78))   'NUMERO
                .ShowTextAt(390, 731, Dato(79))   'SEZIONALE
                .ShowTextAt(390, 610, Dato(80))   'DESTINAZIONE
                If Len(Dato(81)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(390, 537, Dato(81))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(390, 465, Dato(82))   'NATURA
                .ShowTextAt(390, 380, Dato(83))   'IMPONIBILE
                .ShowTextAt(390, 280, Dato(84))   'IVA
                .ShowTextAt(390, 200, Dato(85))   'DETRAIBILITA
                .ShowTextAt(390, 135, Dato(86))   'IMPORTO

                .ShowTextAt(416, 817, Dato(87))   'DATA
                .ShowTextAt(416, 774, Dato(88))   'NUMERO
                .ShowTextAt(416, 731, Dato(89))   'SEZIONALE
                .ShowTextAt(416, 610, Dato(90))   'DESTINAZIONE
                If Len(Dato(91)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(416, 537, Dato(91))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(416, 465, Dato(92))   'NATURA
                .ShowTextAt(416, 380, Dato(93))   'IMPONIBILE
                .ShowTextAt(416, 280, Dato(94))   'IVA
                .ShowTextAt(416, 200, Dato(95))   'DETRAIBILITA
                .ShowTextAt(416, 135, Dato(96))   'IMPORTO

                .ShowTextAt(442, 817, Dato(97))   'DATA
                .ShowTextAt(442, 774, Dato(98))   'NUMERO
                .ShowTextAt(442, 731, Dato(99))   'SEZIONALE
                .ShowTextAt(442, 610, Dato(100))   'DESTINAZIONE
                If Len(Dato(101)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(442, 537, Dato(101))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(442, 465, Dato(102))   'NATURA
                .ShowTextAt(442, 380, Dato(103))   'IMPONIBILE
                .ShowTextAt(442, 280, Dato(104))   'IVA
                .ShowTextAt(442, 200, Dato(105))   'DETRAIBILITA
                .ShowTextAt(442, 135, Dato(106))   'IMPORTO

                ' Tenth and last full row, x=468: indices 107–116.
                .ShowTextAt(468, 817, Dato(107))   'DATA
                .ShowTextAt(468, 774, Dato(108))   'NUMERO
                .ShowTextAt(468, 731, Dato(109))   'SEZIONALE
                .ShowTextAt(468, 610, Dato(110))   'DESTINAZIONE
                If Len(Dato(111)) > 12 Then
                    .UseFont(IdFont, 7.5F)
                End If
                .ShowTextAt(468, 537, Dato(111))   'DESCRIZIONE
                .UseFont(IdFont, 8)
                .ShowTextAt(468, 465, Dato(112))   'NATURA
                .ShowTextAt(468, 380, Dato(113))   'IMPONIBILE
                .ShowTextAt(468, 280, Dato(114))   'IVA
                .ShowTextAt(468, 200, Dato(115))   'DETRAIBILITA
                .ShowTextAt(468, 135, Dato(116))   'IMPORTO

                ' Index 117 stands alone on an eleventh line at x=494. Only a destinazione is
                ' printed there, with no date, amounts or description.
                .ShowTextAt(494, 610, Dato(117))   'DESTINAZIONE

            End With
            ' Saving happens only in this branch, after every field has been placed. A skipped
            ' form therefore produces no file and no call to SalvaFile.
            Call SalvaFile(Pdf)
        End If

    End Sub
End Class
