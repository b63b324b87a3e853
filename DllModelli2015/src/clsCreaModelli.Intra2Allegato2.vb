Imports System.Data.OleDb
Imports ADODB
Imports PDFCreatorPilotLib
Imports System.Windows.Forms
Imports System


Partial Public Class clsCreaModelli

    ''' <summary>
    ''' Dato uses indexes 1 to 167; index 0 is never read, so the array needs at least 168 elements.
    ''' Indexes 1 to 16 are the header, each of the ten rows takes 15 consecutive entries starting
    ''' at 17 + 15 * (row - 1), and 167 is a final single field. For example, row 4 uses 62 to 76.
    ''' </summary>
    Public Sub CreaIntra2Allegato2(ByVal Dato As String())
        Dim fonti As Integer
        ' The document object is created before the check, so the two skip branches only drop the
        ' reference.
        Dim PDFTool As New PDFCreatorPilotLib.PDFDocument4
        'Declare and open an imported document

        If Dato(17) Is Nothing Then
            PDFTool = Nothing
        ElseIf Len(Dato(17)) = 0 Then
            PDFTool = Nothing
        Else

            PDFTool.SetLicenseData("YOUR_LICENSE_NAME", "YOUR_LICENSE_KEY")
            ' The template file is read from the folder in PathModelli. All coordinates below
            ' depend on the layout of this template.
            PDFTool.Open(PathModelli & "\AllegatoVII.pdf")


            'Add Fonts
            fonti = PDFTool.AddFont("Lucida Console")

            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            ' The angle is set once and never reset, so every field below is drawn rotated. The
            ' first coordinate selects the line: 140 for the header, 233 to 468 for the ten rows
            ' and 494 for the last field. The second coordinate is the position along that line.
            PDFTool.TextAngle = 90
            ' The header fields 1 to 16 all share the 140 line, one fixed offset per field.
            PDFTool.ShowTextAt(140, 640, Dato(1)) 'Codice Sede Destinazione (un rigo salta)
            PDFTool.ShowTextAt(140, 623, Dato(2)) 'Destinazione
            PDFTool.ShowTextAt(140, 533, Dato(3)) 'Mese Partita IVA Cessionario (uno segue sotto)
            PDFTool.ShowTextAt(140, 455, Dato(4)) 'Cod Merce NC (sotto altro codice sono solo 8 ) mai usato
            PDFTool.ShowTextAt(140, 439, Dato(5)) 'Cont Aggiunt
            PDFTool.ShowTextAt(140, 327, Dato(6)) 'unita suppl (4) mai usato
            PDFTool.ShowTextAt(140, 310, Dato(7)) 'Quantità
            PDFTool.ShowTextAt(140, 295, Dato(8)) 'Peso massa netta
            PDFTool.ShowTextAt(140, 279, Dato(9)) 'Peso massa lorda
            PDFTool.ShowTextAt(140, 263, Dato(10)) 'Valore in Euro
            PDFTool.ShowTextAt(140, 246, Dato(11)) 'Codice statistico dazi (4 e) non usato
            PDFTool.ShowTextAt(140, 230, Dato(12)) 'Coefficiente Cambio (non usato)
            PDFTool.ShowTextAt(140, 215, Dato(13)) 'Codice frontiera Bandiera 
            PDFTool.ShowTextAt(140, 198, Dato(14)) 'prima condizione neg
            PDFTool.ShowTextAt(140, 182, Dato(15)) 'secondo condizione neg

            PDFTool.ShowTextAt(140, 166, Dato(16)) 'codice modalita tipo  condizione

            ' First row, indexes 17 to 31. Every later row repeats the same offsets (817, 774,
            ' 745, 665, 575, 485, 445, currency, 340, 270, 181, 146, 113, 79, 44) on its own line.
            PDFTool.ShowTextAt(233, 817, Dato(17)) 'voce di merce
            PDFTool.ShowTextAt(233, 774, Dato(18)) 'Aliquota IVA
            PDFTool.ShowTextAt(233, 745, Dato(19)) 'Codice natura
            PDFTool.ShowTextAt(233, 665, Dato(20)) 'Data registrazione Contab
            PDFTool.ShowTextAt(233, 575, Dato(21)) 'Data fattura
            PDFTool.ShowTextAt(233, 485, Dato(22)) 'Data incasso pagamento
            PDFTool.ShowTextAt(233, 445, Dato(23)) 'No numero fattura

            ' A currency name longer than 12 characters is drawn at 7 pt and starts at 388 instead
            ' of 413, so it fits in the cell. A missing value has length 0 and takes the normal
            ' branch.
            If Len(Dato(24)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(233, 388, Dato(24)) 'Valuta
            Else
                PDFTool.ShowTextAt(233, 413, Dato(24)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(233, 340, Dato(25)) 'Prezzo unitario
            PDFTool.ShowTextAt(233, 270, Dato(26)) 'Naz Destinazione
            PDFTool.ShowTextAt(233, 181, Dato(27)) 'Cod Traspore Pagante i trasp
            ' Indexes 28 to 31 fill the last four cells of the row at 146, 113, 79 and 44, with no
            ' per-field label.
            PDFTool.ShowTextAt(233, 146, Dato(28))
            PDFTool.ShowTextAt(233, 113, Dato(29))
            PDFTool.ShowTextAt(233, 79, Dato(30))
            PDFTool.ShowTextAt(233, 44, Dato(31))


            'Second
            PDFTool.ShowTextAt(260, 817, Dato(32)) 'voce di merce
            PDFTool.ShowTextAt(260, 774, Dato(33)) 'Aliquota IVA
            PDFTool.ShowTextAt(260, 745, Dato(34)) 'Codice natura
            PDFTool.ShowTextAt(260, 665, Dato(35))
            PDFTool.ShowTextAt(260, 575, Dato(36))
            PDFTool.ShowTextAt(260, 485, Dato(37))
            PDFTool.ShowTextAt(260, 445, Dato(38))
            If Len(Dato(39)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(260, 388, Dato(39)) 'Valuta
            Else
                PDFTool.ShowTextAt(260, 413, Dato(39)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(260, 340, Dato(40)) 'Prezzo unitario
            PDFTool.ShowTextAt(260, 270, Dato(41)) 'Naz Destinazione
            PDFTool.ShowTextAt(260, 181, Dato(42)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(260, 146, Dato(43))
            PDFTool.ShowTextAt(260, 113, Dato(44))
            PDFTool.ShowTextAt(260, 79, Dato(45))
            PDFTool.ShowTextAt(260, 44, Dato(46))


            'Third
            PDFTool.ShowTextAt(286, 817, Dato(47)) 'voce di merce
            PDFTool.ShowTextAt(286, 774, Dato(48)) 'Aliquota IVA
            PDFTool.ShowTextAt(286, 745, Dato(49)) 'Codice natura
            PDFTool.ShowTextAt(286, 665, Dato(50))
            PDFTool.ShowTextAt(286, 575, Dato(51))
            PDFTool.ShowTextAt(286, 485, Dato(52))
            PDFTool.ShowTextAt(286, 445, Dato(53))
            If Len(Dato(54)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(286, 388, Dato(54)) 'Valuta
            Else
                PDFTool.ShowTextAt(286, 413, Dato(54)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(286, 340, Dato(55)) 'Prezzo unitario
            PDFTool.ShowTextAt(286, 270, Dato(56)) 'Naz Destinazione
            PDFTool.ShowTextAt(286, 181, Dato(57)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(286, 146, Dato(58))
            PDFTool.ShowTextAt(286, 113, Dato(59))
            PDFTool.ShowTextAt(286, 79, Dato(60))
            PDFTool.ShowTextAt(286, 44, Dato(61))


            'Fourth
            PDFTool.ShowTextAt(314, 817, Dato(62)) 'voce di merce
            PDFTool.ShowTextAt(314, 774, Dato(63)) 'Aliquota IVA
            PDFTool.ShowTextAt(314, 745, Dato(64)) 'Codice natura
            PDFTool.ShowTextAt(314, 665, Dato(65))
            PDFTool.ShowTextAt(314, 575, Dato(66))
            PDFTool.ShowTextAt(314, 485, Dato(67))
            PDFTool.ShowTextAt(314, 445, Dato(68))
            If Len(Dato(69)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(314, 388, Dato(69)) 'Valuta
            Else
                PDFTool.ShowTextAt(314, 413, Dato(69)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(314, 340, Dato(70)) 'Prezzo unitario
            PDFTool.ShowTextAt(314, 270, Dato(71)) 'Naz Destinazione
            PDFTool.ShowTextAt(314, 181, Dato(72)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(314, 146, Dato(73))
            PDFTool.ShowTextAt(314, 113, Dato(74))
            PDFTool.ShowTextAt(314, 79, Dato(75))
            PDFTool.ShowTextAt(314, 44, Dato(76))


            'Fifth
            PDFTool.ShowTextAt(337, 817, Dato(77)) 'voce di merce
            PDFTool.ShowTextAt(337, 774, Dato(78)) 'Aliquota IVA
            PDFTool.ShowTextAt(337, 745, Dato(79)) 'Codice natura
            PDFTool.ShowTextAt(337, 665, Dato(80))
            PDFTool.ShowTextAt(337, 575, Dato(81))
            PDFTool.ShowTextAt(337, 485, Dato(82))
            PDFTool.ShowTextAt(337, 445, Dato(83))
            If Len(Dato(84)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(337, 388, Dato(84)) 'Valuta
            Else
                PDFTool.ShowTextAt(337, 413, Dato(84)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(337, 340, Dato(85)) 'Prezzo unitario
            PDFTool.ShowTextAt(337, 270, Dato(86)) 'Naz Destinazione
            PDFTool.ShowTextAt(337, 181, Dato(87)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(337, 146, Dato(88))
            PDFTool.ShowTextAt(337, 113, Dato(89))
            PDFTool.ShowTextAt(337, 79, Dato(90))
            PDFTool.ShowTextAt(337, 44, Dato(91))


            'six
            PDFTool.ShowTextAt(365, 817, Dato(92)) 'voce di merce
            PDFTool.ShowTextAt(365, 774, Dato(93)) 'Aliquota IVA
            PDFTool.ShowTextAt(365, 745, Dato(94)) 'Codice natura
            PDFTool.ShowTextAt(365, 665, Dato(95))
            PDFTool.ShowTextAt(365, 575, Dato(96))
            PDFTool.ShowTextAt(365, 485, Dato(97))
            PDFTool.ShowTextAt(365, 445, Dato(98))
            If Len(Dato(99)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(365, 388, Dato(99)) 'Valuta
            Else
                PDFTool.ShowTextAt(365, 413, Dato(99)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(365, 340, Dato(100)) 'Prezzo unitario
            PDFTool.ShowTextAt(365, 270, Dato(101)) 'Naz Destinazione
            PDFTool.ShowTextAt(365, 181, Dato(102)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(365, 146, Dato(103))
            PDFTool.ShowTextAt(365, 113, Dato(104))
            PDFTool.ShowTextAt(365, 79, Dato(105))
            PDFTool.ShowTextAt(365, 44, Dato(106))

            'seven
            PDFTool.ShowTextAt(390, 817, Dato(107)) 'voce di merce
            PDFTool.ShowTextAt(390, 774, Dato(108)) 'Aliquota IVA
            PDFTool.ShowTextAt(390, 745, Dato(109)) 'Codice natura
            PDFTool.ShowTextAt(390, 665, Dato(110))
            PDFTool.ShowTextAt(390, 575, Dato(111))
            PDFTool.ShowTextAt(390, 485, Dato(112))
            PDFTool.ShowTextAt(390, 445, Dato(113))
            If Len(Dato(114)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(390, 388, Dato(114)) 'Valuta
            Else
                PDFTool.ShowTextAt(390, 413, Dato(114)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(390, 340, Dato(115)) 'Prezzo unitario
            PDFTool.ShowTextAt(390, 270, Dato(116)) 'Naz Destinazione
            PDFTool.ShowTextAt(390, 181, Dato(117)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(390, 146, Dato(118))
            PDFTool.ShowTextAt(390, 113, Dato(119))
            PDFTool.ShowTextAt(390, 79, Dato(120))
            PDFTool.ShowTextAt(390, 44, Dato(121))

            'eiht
            PDFTool.ShowTextAt(416, 817, Dato(122)) 'voce di merce
            PDFTool.ShowTextAt(416, 774, Dato(123)) 'Aliquota IVA
            PDFTool.ShowTextAt(416, 745, Dato(124)) 'Codice natura
            PDFTool.ShowTextAt(416, 665, Dato(125))
            PDFTool.ShowTextAt(416, 575, Dato(126))
            PDFTool.ShowTextAt(416, 485, Dato(127))
            PDFTool.ShowTextAt(416, 445, Dato(128))
            If Len(Dato(129)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(416, 388, Dato(129)) 'Valuta
            Else
                PDFTool.ShowTextAt(416, 413, Dato(129)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(416, 340, Dato(130)) 'Prezzo unitario
            PDFTool.ShowTextAt(416, 270, Dato(131)) 'Naz Destinazione
            PDFTool.ShowTextAt(416, 181, Dato(132)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(416, 146, Dato(133))
            PDFTool.ShowTextAt(416, 113, Dato(134))
            PDFTool.ShowTextAt(416, 79, Dato(135))
            PDFTool.ShowTextAt(416, 44, Dato(136))

            'nine
            PDFTool.ShowTextAt(442, 817, Dato(137)) 'voce di merce
            PDFTool.ShowTextAt(442, 774, Dato(138)) 'Aliquota IVA
            PDFTool.ShowTextAt(442, 745, Dato(139)) 'Codice natura
            PDFTool.ShowTextAt(442, 665, Dato(140))
            PDFTool.ShowTextAt(442, 575, Dato(141))
            PDFTool.ShowTextAt(442, 485, Dato(142))
            PDFTool.ShowTextAt(442, 445, Dato(143))
            If Len(Dato(144)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(442, 388, Dato(144)) 'Valuta
            Else
                PDFTool.ShowTextAt(442, 413, Dato(144)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(442, 340, Dato(145)) 'Prezzo unitario
            PDFTool.ShowTextAt(442, 270, Dato(146)) 'Naz Destinazione
            PDFTool.ShowTextAt(442, 181, Dato(147)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(442, 146, Dato(148))
            PDFTool.ShowTextAt(442, 113, Dato(149))
            PDFTool.ShowTextAt(442, 79, Dato(150))
            PDFTool.ShowTextAt(442, 44, Dato(151))

            'ten
            PDFTool.ShowTextAt(468, 817, Dato(152)) 'voce di merce
            PDFTool.ShowTextAt(468, 774, Dato(153)) 'Aliquota IVA
            PDFTool.ShowTextAt(468, 745, Dato(154)) 'Codice natura
            PDFTool.ShowTextAt(468, 665, Dato(155))
            PDFTool.ShowTextAt(468, 575, Dato(156))
            PDFTool.ShowTextAt(468, 485, Dato(157))
            PDFTool.ShowTextAt(468, 445, Dato(158))
            If Len(Dato(159)) > 12 Then

                'Insert Text  
                PDFTool.UseFont(fonti, 7)
                PDFTool.ShowTextAt(468, 388, Dato(159)) 'Valuta
            Else
                PDFTool.ShowTextAt(468, 413, Dato(159)) 'Valuta
            End If


            'Insert Text  
            PDFTool.UseFont(fonti, 8)

            PDFTool.ShowTextAt(468, 340, Dato(160)) 'Prezzo unitario
            PDFTool.ShowTextAt(468, 270, Dato(161)) 'Naz Destinazione
            PDFTool.ShowTextAt(468, 181, Dato(162)) 'Cod Traspore Pagante i trasp
            PDFTool.ShowTextAt(468, 146, Dato(163))
            PDFTool.ShowTextAt(468, 113, Dato(164))
            PDFTool.ShowTextAt(468, 79, Dato(165))
            PDFTool.ShowTextAt(468, 44, Dato(166))

            PDFTool.ShowTextAt(494, 665, Dato(167))

            ' Saving happens only after every field has been drawn, and only when the goods code
            ' guard has passed.
            SalvaFile(PDFTool)
        End If
    End Sub

End Class
