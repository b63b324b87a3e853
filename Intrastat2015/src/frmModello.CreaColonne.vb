' Sets up the columns of four Janus GridEX grids (rptcListaBis, rptcListaTer, rptcListaQuater,
' rptcListaQuinquies) in one of two layouts, chosen by TipoModello. For each grid the code sets
' the header style and switches the grid to bound mode. It then clears the old columns, adds the
' new ones by caption, right-aligns and formats the money columns, and binds each column to a
' data-source field by name. The "C" layout shows Acquirente columns. Any other value shows
' Fornitore columns plus extra "in valuta" amount columns, which shifts the numbered field names
' that follow them. Because each grid's columns are cleared and rebuilt, the method can run again
' after TipoModello changes, and the data source given to each grid must expose the field names of
' the layout in force.
Imports Janus.Windows.GridEX

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the column set of all four grids in one pass and returns nothing; its whole effect
    ''' is the new RootTable columns. TipoModello alone picks the layout, so it must be set before
    ''' the call, and any columns the grids had before are discarded.
    ''' </summary>
    Private Sub CreaColonne()
        ' TipoModello is compared with the one-letter string "C". Any other value, including an
        ' empty string or Nothing (which Visual Basic string comparison treats as empty), falls to
        ' the Else branch and gets the Fornitore layout.
        If TipoModello = "C" Then
            ' Three header lines let long captions such as "Sezione 3 da rettificare - Protocollo
            ' Dichiarazione" wrap instead of being cut. All four grids in both layouts get the
            ' same header height and centred header text.
            rptcListaBis.RootTable.HeaderLines = 3
            rptcListaBis.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            ' Bound mode makes the grid take its rows from its data source. The DataMember
            ' settings further down name the source field each column reads, which is what gives
            ' the columns their values.
            rptcListaBis.BoundMode = BoundMode.Bound
            ' Clearing first makes the method repeatable: a second call, for instance after
            ' TipoModello changes, replaces the earlier layout instead of adding a second set of
            ' columns on top of it.
            rptcListaBis.RootTable.Columns.Clear()
            ' Each column is added with a single string, and the same string is used afterwards to
            ' fetch the column from the collection. Renaming a caption therefore means changing
            ' every later lookup of it in the same branch, or the lookup will not find the column.
            rptcListaBis.RootTable.Columns.Add("Prog.")
            ' The progressive number stays as a hidden but still bound column, so each row carries
            ' its C01PROGRESSIVO value without showing it.
            rptcListaBis.RootTable.Columns("Prog.").Visible = False
            rptcListaBis.RootTable.Columns.Add("Acquirente - Stato")
            rptcListaBis.RootTable.Columns.Add("Acquirente - Codice IVA")
            rptcListaBis.RootTable.Columns.Add("Ammontare delle operazioni in euro")
            rptcListaBis.RootTable.Columns.Add("Natura trans")
            rptcListaBis.RootTable.Columns.Add("Nomenclatura combinata")
            rptcListaBis.RootTable.Columns.Add("Massa netta")
            rptcListaBis.RootTable.Columns.Add("Unità supplementare")
            rptcListaBis.RootTable.Columns.Add("Valore statistico in euro")
            rptcListaBis.RootTable.Columns.Add("Cond. cons.")
            rptcListaBis.RootTable.Columns.Add("Modo trasp.")
            rptcListaBis.RootTable.Columns.Add("Paese dest.")
            rptcListaBis.RootTable.Columns.Add("Prov. orig.")
            ' This hidden column exists only in the Bis grid, in both layouts. Its field,
            ' TipoCompilazione, is the one field name here without the numbered C prefix.
            rptcListaBis.RootTable.Columns.Add("Tipo compilazione modello")
            rptcListaBis.RootTable.Columns("Tipo compilazione modello").Visible = False
            ' Money columns are right-aligned so their digits line up by place value.
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            ' UseStringFormat passes the cell value through a .NET composite format string.
            ' "{0:#,###}" drops decimals and adds group separators from the current culture:
            ' 1234567.6 shows as 1,234,568 with a comma separator, or 1.234.568 under an Italian
            ' culture. A value of 0 shows as an empty cell, because every # digit is optional.
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").FormatString = "{0:#,###}"
            ' Valore statistico gets the same whole-number format. Massa netta and Unità
            ' supplementare are given no format and keep the grid's default display.
            rptcListaBis.RootTable.Columns("Valore statistico in euro").TextAlignment = TextAlignment.Far
            rptcListaBis.RootTable.Columns("Valore statistico in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaBis.RootTable.Columns("Valore statistico in euro").FormatString = "{0:#,###}"

            ' DataMember strings must match the data source's field names exactly. In this layout
            ' the Bis fields run C01 to C13, in the same order the columns were added, plus
            ' TipoCompilazione.
            rptcListaBis.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaBis.RootTable.Columns("Acquirente - Stato").DataMember = "C02STATO"
            rptcListaBis.RootTable.Columns("Acquirente - Codice IVA").DataMember = "C03CODICEIVA"
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").DataMember = "C04AMMONTAREEURO"
            rptcListaBis.RootTable.Columns("Natura trans").DataMember = "C05NATURATRANS"
            rptcListaBis.RootTable.Columns("Nomenclatura combinata").DataMember = "C06NOMENCLATURA"
            rptcListaBis.RootTable.Columns("Massa netta").DataMember = "C07MASSANETTA"
            rptcListaBis.RootTable.Columns("Unità supplementare").DataMember = "C08UNITASUPPLEMENTARI"
            rptcListaBis.RootTable.Columns("Valore statistico in euro").DataMember = "C09VALSTATEURO"
            rptcListaBis.RootTable.Columns("Cond. cons.").DataMember = "C10CONCONS"
            rptcListaBis.RootTable.Columns("Modo trasp.").DataMember = "C11MODOTRASP"
            rptcListaBis.RootTable.Columns("Paese dest.").DataMember = "C12PAESEDEST"
            rptcListaBis.RootTable.Columns("Prov. orig.").DataMember = "C13PROVORIG"
            rptcListaBis.RootTable.Columns("Tipo compilazione modello").DataMember = "TipoCompilazione"

            ' The Ter grid has no hidden TipoCompilazione column. Its fields C02 to C04 hold the
            ' reference period (month, quarter, year), and the Rettifiche fields follow.
            rptcListaTer.RootTable.HeaderLines = 3
            rptcListaTer.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            rptcListaTer.BoundMode = BoundMode.Bound
            rptcListaTer.RootTable.Columns.Clear()
            rptcListaTer.RootTable.Columns.Add("Prog.")
            rptcListaTer.RootTable.Columns("Prog.").Visible = False
            rptcListaTer.RootTable.Columns.Add("Periodo di riferimento - Mese")
            rptcListaTer.RootTable.Columns.Add("Periodo di riferimento - Trimestre")
            rptcListaTer.RootTable.Columns.Add("Periodo di riferimento - Anno")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Acquirente - Stato")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Acquirente - Codice IVA")
            ' Rettifiche - Segno is a plain, unformatted column bound to C07SEGNO in both layouts.
            ' The amount columns next to it do no sign handling of their own, so a negative value
            ' in the data passes through the format string, e.g. -1500 shows as -1,500.
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Segno")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Ammontare delle operazioni in euro")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Natura trans")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Nomenclatura combinata")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Valore statistico in euro")
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").FormatString = "{0:#,###}"
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").TextAlignment = TextAlignment.Far
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").FormatString = "{0:#,###}"

            ' Prog. is bound to C01PROGRESSIVO in every grid and in both layouts, so that field
            ' name is common to all eight data shapes.
            rptcListaTer.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaTer.RootTable.Columns("Periodo di riferimento - Mese").DataMember = "C02MESE"
            rptcListaTer.RootTable.Columns("Periodo di riferimento - Trimestre").DataMember = "C03TRIMESTRE"
            rptcListaTer.RootTable.Columns("Periodo di riferimento - Anno").DataMember = "C04ANNO"
            rptcListaTer.RootTable.Columns("Rettifiche - Acquirente - Stato").DataMember = "C05STATO"
            rptcListaTer.RootTable.Columns("Rettifiche - Acquirente - Codice IVA").DataMember = "C06CODICEIVA"
            rptcListaTer.RootTable.Columns("Rettifiche - Segno").DataMember = "C07SEGNO"
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").DataMember = "C08AMMONTAREEURO"
            rptcListaTer.RootTable.Columns("Rettifiche - Natura trans").DataMember = "C09NATURATRANS"
            rptcListaTer.RootTable.Columns("Rettifiche - Nomenclatura combinata").DataMember = "C10NOMENCLATURA"
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").DataMember = "C11VALSTATEURO"

            ' In this layout the Quater grid has fields C01 to C10, and only the euro amount is
            ' formatted. The invoice number, the invoice date and the service and payment codes
            ' keep the grid's default display.
            rptcListaQuater.RootTable.HeaderLines = 3
            rptcListaQuater.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            rptcListaQuater.BoundMode = BoundMode.Bound
            rptcListaQuater.RootTable.Columns.Clear()
            rptcListaQuater.RootTable.Columns.Add("Prog.")
            rptcListaQuater.RootTable.Columns("Prog.").Visible = False
            rptcListaQuater.RootTable.Columns.Add("Acquirente - Stato")
            rptcListaQuater.RootTable.Columns.Add("Acquirente - Codice IVA")
            rptcListaQuater.RootTable.Columns.Add("Ammontare delle operazioni in euro")
            rptcListaQuater.RootTable.Columns.Add("Riferimenti fattura - Numero")
            rptcListaQuater.RootTable.Columns.Add("Riferimenti fattura - Data")
            rptcListaQuater.RootTable.Columns.Add("Codice servizio")
            rptcListaQuater.RootTable.Columns.Add("Modalità di erogazione")
            rptcListaQuater.RootTable.Columns.Add("Modalità di incasso")
            rptcListaQuater.RootTable.Columns.Add("Paese di pagamento")
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").FormatString = "{0:#,###}"

            rptcListaQuater.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaQuater.RootTable.Columns("Acquirente - Stato").DataMember = "C02STATO"
            rptcListaQuater.RootTable.Columns("Acquirente - Codice IVA").DataMember = "C03CODICEIVA"
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").DataMember = "C04AMMONTAREEURO"
            rptcListaQuater.RootTable.Columns("Riferimenti fattura - Numero").DataMember = "C05NUMEROFT"
            rptcListaQuater.RootTable.Columns("Riferimenti fattura - Data").DataMember = "C06DATAFT"
            rptcListaQuater.RootTable.Columns("Codice servizio").DataMember = "C07CODICESERVIZIO"
            rptcListaQuater.RootTable.Columns("Modalità di erogazione").DataMember = "C08MODEROGAZIONE"
            rptcListaQuater.RootTable.Columns("Modalità di incasso").DataMember = "C09MODINCASSO"
            rptcListaQuater.RootTable.Columns("Paese di pagamento").DataMember = "C10PAESEPAG"

            ' Quinquies repeats the Quater columns after four extra leading ones that identify the
            ' Sezione 3 entry being adjusted. Each shared field's number is therefore four higher
            ' than in Quater: C05NUMEROFT there is C09NUMEROFT here.
            rptcListaQuinquies.RootTable.HeaderLines = 3
            rptcListaQuinquies.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            rptcListaQuinquies.BoundMode = BoundMode.Bound
            rptcListaQuinquies.RootTable.Columns.Clear()
            rptcListaQuinquies.RootTable.Columns.Add("Prog.")
            rptcListaQuinquies.RootTable.Columns("Prog.").Visible = False
            ' These leading columns come before the Acquirente block, so Acquirente - Stato is
            ' bound to C06STATO here but to C02STATO in Quater.
            rptcListaQuinquies.RootTable.Columns.Add("Sezione 3 da rettificare - Sezione doganale")
            rptcListaQuinquies.RootTable.Columns.Add("Sezione 3 da rettificare - Anno")
            rptcListaQuinquies.RootTable.Columns.Add("Sezione 3 da rettificare - Protocollo Dichiarazione")
            ' Progr. Sez.3 stays visible, unlike the grid's own hidden Prog. column. The two are
            ' bound to different fields, C05PROGSEZ3 and C01PROGRESSIVO.
            rptcListaQuinquies.RootTable.Columns.Add("Progr. Sez.3")
            rptcListaQuinquies.RootTable.Columns.Add("Acquirente - Stato")
            rptcListaQuinquies.RootTable.Columns.Add("Acquirente - Codice IVA")
            rptcListaQuinquies.RootTable.Columns.Add("Ammontare delle operazioni in euro")
            rptcListaQuinquies.RootTable.Columns.Add("Riferimenti fattura - Numero")
            rptcListaQuinquies.RootTable.Columns.Add("Riferimenti fattura - Data")
            rptcListaQuinquies.RootTable.Columns.Add("Codice servizio")
            rptcListaQuinquies.RootTable.Columns.Add("Modalità di erogazione")
            rptcListaQuinquies.RootTable.Columns.Add("Modalità di incasso")
            rptcListaQuinquies.RootTable.Columns.Add("Paese di pagamento")
            ' As in Quater, only the euro amount is formatted. The Sezione 3 identifiers and the
            ' invoice fields are shown as bound.
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").FormatString = "{0:#,###}"

            rptcListaQuinquies.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaQuinquies.RootTable.Columns("Sezione 3 da rettificare - Sezione doganale").DataMember = "C02SEZDOGANALE"
            rptcListaQuinquies.RootTable.Columns("Sezione 3 da rettificare - Anno").DataMember = "C03ANNO"
            rptcListaQuinquies.RootTable.Columns("Sezione 3 da rettificare - Protocollo Dichiarazione").DataMember = "C04PROTOCOLLO"
            rptcListaQuinquies.RootTable.Columns("Progr. Sez.3").DataMember = "C05PROGSEZ3"
            rptcListaQuinquies.RootTable.Columns("Acquirente - Stato").DataMember = "C06STATO"
            rptcListaQuinquies.RootTable.Columns("Acquirente - Codice IVA").DataMember = "C07CODICEIVA"
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").DataMember = "C08AMMONTAREEURO"
            rptcListaQuinquies.RootTable.Columns("Riferimenti fattura - Numero").DataMember = "C09NUMEROFT"
            rptcListaQuinquies.RootTable.Columns("Riferimenti fattura - Data").DataMember = "C10DATAFT"
            rptcListaQuinquies.RootTable.Columns("Codice servizio").DataMember = "C11CODICESERVIZIO"
            rptcListaQuinquies.RootTable.Columns("Modalità di erogazione").DataMember = "C12MODEROGAZIONE"
            rptcListaQuinquies.RootTable.Columns("Modalità di incasso").DataMember = "C13MODINCASSO"
            rptcListaQuinquies.RootTable.Columns("Paese di pagamento").DataMember = "C14PAESEPAG"
        Else
            ' In the non-"C" layout the same four grids get Fornitore captions, and each grid
            ' gains an "Ammontare delle operazioni in valuta" column right after the euro amount.
            rptcListaBis.RootTable.HeaderLines = 3
            rptcListaBis.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            rptcListaBis.BoundMode = BoundMode.Bound
            rptcListaBis.RootTable.Columns.Clear()
            rptcListaBis.RootTable.Columns.Add("Prog.")
            rptcListaBis.RootTable.Columns("Prog.").Visible = False
            rptcListaBis.RootTable.Columns.Add("Fornitore - Stato")
            rptcListaBis.RootTable.Columns.Add("Fornitore - Codice IVA")
            rptcListaBis.RootTable.Columns.Add("Ammontare delle operazioni in euro")
            ' The currency amount moves every later field up one number compared with the "C"
            ' layout. Natura trans is C05NATURATRANS there but C06NATURATRANS here, so the two
            ' layouts need differently shaped data sources.
            rptcListaBis.RootTable.Columns.Add("Ammontare delle operazioni in valuta")
            rptcListaBis.RootTable.Columns.Add("Natura trans")
            rptcListaBis.RootTable.Columns.Add("Nomenclatura combinata")
            rptcListaBis.RootTable.Columns.Add("Massa netta")
            rptcListaBis.RootTable.Columns.Add("Unità supplementare")
            rptcListaBis.RootTable.Columns.Add("Valore statistico in euro")
            rptcListaBis.RootTable.Columns.Add("Cond. cons.")
            rptcListaBis.RootTable.Columns.Add("Modo trasp.")
            ' Where the "C" layout has Paese dest. and Prov. orig., this layout has three columns
            ' (Paese prov., Paese origine, Prov. dest.). That brings the numbered fields up to
            ' fifteen.
            rptcListaBis.RootTable.Columns.Add("Paese prov.")
            rptcListaBis.RootTable.Columns.Add("Paese origine")
            rptcListaBis.RootTable.Columns.Add("Prov. dest.")
            rptcListaBis.RootTable.Columns.Add("Tipo compilazione modello")
            rptcListaBis.RootTable.Columns("Tipo compilazione modello").Visible = False
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").FormatString = "{0:#,###}"

            ' The currency amount uses the same whole-number format as the euro amount, so a
            ' fractional currency value is rounded in the displayed text, e.g. 980.75 shows as
            ' 981.
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in valuta").TextAlignment = TextAlignment.Far
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in valuta").FormatMode = FormatMode.UseStringFormat
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in valuta").FormatString = "{0:#,###}"

            rptcListaBis.RootTable.Columns("Valore statistico in euro").TextAlignment = TextAlignment.Far
            rptcListaBis.RootTable.Columns("Valore statistico in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaBis.RootTable.Columns("Valore statistico in euro").FormatString = "{0:#,###}"

            ' In this layout the Bis bindings run C01 to C15, in the order the columns were added,
            ' plus the hidden TipoCompilazione.
            rptcListaBis.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaBis.RootTable.Columns("Fornitore - Stato").DataMember = "C02STATO"
            rptcListaBis.RootTable.Columns("Fornitore - Codice IVA").DataMember = "C03CODICEIVA"
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in euro").DataMember = "C04AMMONTAREEURO"
            rptcListaBis.RootTable.Columns("Ammontare delle operazioni in valuta").DataMember = "C05AMMONTAREVALUTA"
            rptcListaBis.RootTable.Columns("Natura trans").DataMember = "C06NATURATRANS"
            rptcListaBis.RootTable.Columns("Nomenclatura combinata").DataMember = "C07NOMENCLATURA"
            rptcListaBis.RootTable.Columns("Massa netta").DataMember = "C08MASSANETTA"
            rptcListaBis.RootTable.Columns("Unità supplementare").DataMember = "C09UNITASUPPLEMENTARI"
            rptcListaBis.RootTable.Columns("Valore statistico in euro").DataMember = "C10VALSTATEURO"
            rptcListaBis.RootTable.Columns("Cond. cons.").DataMember = "C11CONCONS"
            rptcListaBis.RootTable.Columns("Modo trasp.").DataMember = "C12MODOTRASP"
            rptcListaBis.RootTable.Columns("Paese prov.").DataMember = "C13PAESEPROV"
            rptcListaBis.RootTable.Columns("Paese origine").DataMember = "C14PROVORIG"
            rptcListaBis.RootTable.Columns("Prov. dest.").DataMember = "C15PROVDEST"
            ' TipoCompilazione has the same field name in both layouts, so only the numbered
            ' fields differ between the two Bis data shapes.
            rptcListaBis.RootTable.Columns("Tipo compilazione modello").DataMember = "TipoCompilazione"

            rptcListaTer.RootTable.HeaderLines = 3
            rptcListaTer.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            ' In this grid the columns are cleared before bound mode is set, the reverse of the
            ' other grids. Both steps still finish before any column is added.
            rptcListaTer.RootTable.Columns.Clear()
            rptcListaTer.BoundMode = BoundMode.Bound
            rptcListaTer.RootTable.Columns.Add("Prog.")
            rptcListaTer.RootTable.Columns("Prog.").Visible = False
            rptcListaTer.RootTable.Columns.Add("Periodo di riferimento - Mese")
            rptcListaTer.RootTable.Columns.Add("Periodo di riferimento - Trimestre")
            rptcListaTer.RootTable.Columns.Add("Periodo di riferimento - Anno")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Fornitore - Stato")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Fornitore - Codice IVA")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Segno")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Ammontare delle operazioni in euro")
            ' The currency adjustment sits between the euro adjustment and Natura trans. From C09
            ' onward the fields are therefore one number higher than in the "C" Ter grid:
            ' C10NATURATRANS here, C09NATURATRANS there.
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Ammontare delle operazioni in valuta")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Natura trans")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Nomenclatura combinata")
            rptcListaTer.RootTable.Columns.Add("Rettifiche - Valore statistico in euro")
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").FormatString = "{0:#,###}"

            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in valuta").TextAlignment = TextAlignment.Far
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in valuta").FormatMode = FormatMode.UseStringFormat
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in valuta").FormatString = "{0:#,###}"

            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").TextAlignment = TextAlignment.Far
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").FormatString = "{0:#,###}"

            ' The period, Fornitore, sign and euro-amount fields keep the same numbers, C01 to
            ' C08, as in the "C" Ter grid, because they come before the inserted currency column.
            ' The last field is C12.
            rptcListaTer.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaTer.RootTable.Columns("Periodo di riferimento - Mese").DataMember = "C02MESE"
            rptcListaTer.RootTable.Columns("Periodo di riferimento - Trimestre").DataMember = "C03TRIMESTRE"
            rptcListaTer.RootTable.Columns("Periodo di riferimento - Anno").DataMember = "C04ANNO"
            rptcListaTer.RootTable.Columns("Rettifiche - Fornitore - Stato").DataMember = "C05STATO"
            rptcListaTer.RootTable.Columns("Rettifiche - Fornitore - Codice IVA").DataMember = "C06CODICEIVA"
            rptcListaTer.RootTable.Columns("Rettifiche - Segno").DataMember = "C07SEGNO"
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in euro").DataMember = "C08AMMONTAREEURO"
            rptcListaTer.RootTable.Columns("Rettifiche - Ammontare delle operazioni in valuta").DataMember = "C09AMMONTAREVALUTA"
            rptcListaTer.RootTable.Columns("Rettifiche - Natura trans").DataMember = "C10NATURATRANS"
            rptcListaTer.RootTable.Columns("Rettifiche - Nomenclatura combinata").DataMember = "C11NOMENCLATURA"
            rptcListaTer.RootTable.Columns("Rettifiche - Valore statistico in euro").DataMember = "C12VALSTATEURO"

            ' In this layout the Quater grid has fields C01 to C11, and both amount columns get
            ' the whole-number format.
            rptcListaQuater.RootTable.HeaderLines = 3
            rptcListaQuater.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            rptcListaQuater.BoundMode = BoundMode.Bound
            rptcListaQuater.RootTable.Columns.Clear()
            rptcListaQuater.RootTable.Columns.Add("Prog.")
            rptcListaQuater.RootTable.Columns("Prog.").Visible = False
            rptcListaQuater.RootTable.Columns.Add("Fornitore - Stato")
            rptcListaQuater.RootTable.Columns.Add("Fornitore - Codice IVA")
            rptcListaQuater.RootTable.Columns.Add("Ammontare delle operazioni in euro")
            rptcListaQuater.RootTable.Columns.Add("Ammontare delle operazioni in valuta")
            ' Captions here read "Riferimento fattura" (singular), while the "C" layout uses
            ' "Riferimenti fattura". Each branch looks columns up only by its own captions, so a
            ' spelling must stay the same everywhere within its branch.
            rptcListaQuater.RootTable.Columns.Add("Riferimento fattura - Numero")
            rptcListaQuater.RootTable.Columns.Add("Riferimento fattura - Data")
            rptcListaQuater.RootTable.Columns.Add("Codice servizio")
            rptcListaQuater.RootTable.Columns.Add("Modalità di erogazione")
            rptcListaQuater.RootTable.Columns.Add("Modalità di incasso")
            rptcListaQuater.RootTable.Columns.Add("Paese di pagamento")
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").FormatString = "{0:#,###}"

            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in valuta").TextAlignment = TextAlignment.Far
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in valuta").FormatMode = FormatMode.UseStringFormat
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in valuta").FormatString = "{0:#,###}"

            ' Compared with the "C" Quater grid, every field after C04 moves up by one, e.g.
            ' C10PAESEPAG there becomes C11PAESEPAG here.
            rptcListaQuater.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaQuater.RootTable.Columns("Fornitore - Stato").DataMember = "C02STATO"
            rptcListaQuater.RootTable.Columns("Fornitore - Codice IVA").DataMember = "C03CODICEIVA"
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in euro").DataMember = "C04AMMONTAREEURO"
            rptcListaQuater.RootTable.Columns("Ammontare delle operazioni in valuta").DataMember = "C05AMMONTAREVALUTA"
            rptcListaQuater.RootTable.Columns("Riferimento fattura - Numero").DataMember = "C06NUMEROFT"
            rptcListaQuater.RootTable.Columns("Riferimento fattura - Data").DataMember = "C07DATAFT"
            rptcListaQuater.RootTable.Columns("Codice servizio").DataMember = "C08CODICESERVIZIO"
            rptcListaQuater.RootTable.Columns("Modalità di erogazione").DataMember = "C09MODEROGAZIONE"
            rptcListaQuater.RootTable.Columns("Modalità di incasso").DataMember = "C10MODINCASSO"
            rptcListaQuater.RootTable.Columns("Paese di pagamento").DataMember = "C11PAESEPAG"

            ' In this layout the four leading Sezione 3 fields keep C02 to C05, and the Fornitore
            ' block follows. The currency column again shifts the invoice and service fields, so
            ' the last one is C15PAESEPAG instead of C14PAESEPAG.
            rptcListaQuinquies.RootTable.HeaderLines = 3
            rptcListaQuinquies.RootTable.HeaderFormatStyle.TextAlignment = TextAlignment.Center
            rptcListaQuinquies.BoundMode = BoundMode.Bound
            rptcListaQuinquies.RootTable.Columns.Clear()
            rptcListaQuinquies.RootTable.Columns.Add("Prog.")
            rptcListaQuinquies.RootTable.Columns("Prog.").Visible = False
            rptcListaQuinquies.RootTable.Columns.Add("Sezione 3 da rettificare - Sezione doganale")
            rptcListaQuinquies.RootTable.Columns.Add("Sezione 3 da rettificare - Anno")
            rptcListaQuinquies.RootTable.Columns.Add("Sezione 3 da rettificare - Protocollo Dichiarazione")
            rptcListaQuinquies.RootTable.Columns.Add("Progr. Sez.3")
            rptcListaQuinquies.RootTable.Columns.Add("Fornitore - Stato")
            rptcListaQuinquies.RootTable.Columns.Add("Fornitore - Codice IVA")
            rptcListaQuinquies.RootTable.Columns.Add("Ammontare delle operazioni in euro")
            ' The currency amount follows the euro amount here too, and it is right-aligned and
            ' formatted below in the same way.
            rptcListaQuinquies.RootTable.Columns.Add("Ammontare delle operazioni in valuta")
            rptcListaQuinquies.RootTable.Columns.Add("Riferimento fattura - Numero")
            rptcListaQuinquies.RootTable.Columns.Add("Riferimento fattura - Data")
            rptcListaQuinquies.RootTable.Columns.Add("Codice servizio")
            rptcListaQuinquies.RootTable.Columns.Add("Modalità di erogazione")
            rptcListaQuinquies.RootTable.Columns.Add("Modalità di incasso")
            rptcListaQuinquies.RootTable.Columns.Add("Paese di pagamento")
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").TextAlignment = TextAlignment.Far
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").FormatMode = FormatMode.UseStringFormat
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").FormatString = "{0:#,###}"

            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in valuta").TextAlignment = TextAlignment.Far
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in valuta").FormatMode = FormatMode.UseStringFormat
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in valuta").FormatString = "{0:#,###}"

            ' Compared with this layout's Quater grid, each shared field is again four numbers
            ' higher, e.g. C08CODICESERVIZIO there is C12CODICESERVIZIO here.
            rptcListaQuinquies.RootTable.Columns("Prog.").DataMember = "C01PROGRESSIVO"
            rptcListaQuinquies.RootTable.Columns("Sezione 3 da rettificare - Sezione doganale").DataMember = "C02SEZDOGANALE"
            rptcListaQuinquies.RootTable.Columns("Sezione 3 da rettificare - Anno").DataMember = "C03ANNO"
            rptcListaQuinquies.RootTable.Columns("Sezione 3 da rettificare - Protocollo Dichiarazione").DataMember = "C04PROTOCOLLO"
            rptcListaQuinquies.RootTable.Columns("Progr. Sez.3").DataMember = "C05PROGSEZ3"
            rptcListaQuinquies.RootTable.Columns("Fornitore - Stato").DataMember = "C06STATO"
            rptcListaQuinquies.RootTable.Columns("Fornitore - Codice IVA").DataMember = "C07CODICEIVA"
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in euro").DataMember = "C08AMMONTAREEURO"
            rptcListaQuinquies.RootTable.Columns("Ammontare delle operazioni in valuta").DataMember = "C09AMMONTAREVALUTA"
            rptcListaQuinquies.RootTable.Columns("Riferimento fattura - Numero").DataMember = "C10NUMEROFT"
            rptcListaQuinquies.RootTable.Columns("Riferimento fattura - Data").DataMember = "C11DATAFT"
            rptcListaQuinquies.RootTable.Columns("Codice servizio").DataMember = "C12CODICESERVIZIO"
            rptcListaQuinquies.RootTable.Columns("Modalità di erogazione").DataMember = "C13MODEROGAZIONE"
            rptcListaQuinquies.RootTable.Columns("Modalità di incasso").DataMember = "C14MODINCASSO"
            ' This is the last binding. No grid is given data or refreshed in this method, so rows
            ' appear only once each grid has a data source whose fields match the names set above.
            rptcListaQuinquies.RootTable.Columns("Paese di pagamento").DataMember = "C15PAESEPAG"
        End If
    End Sub

End Class
