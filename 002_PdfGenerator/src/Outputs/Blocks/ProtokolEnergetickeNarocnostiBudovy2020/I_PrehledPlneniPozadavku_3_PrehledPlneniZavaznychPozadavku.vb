Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    ''' <summary>
    ''' Heading with an explanatory note, plus a table made only of column headings. The rows are
    ''' supplied by other blocks such as 3a.
    ''' </summary>
    Public Class I_PrehledPlneniPozadavku_3_PrehledPlneniZavaznychPozadavku
        Inherits Block

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Clears the inherited paragraph list, then builds the heading table first and the
        ''' column-heading table second.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            MyBase.__Paragraphs.Clear()
            Me.addHeading()
            Me.addTable(D)
        End Sub

        Private Sub addHeading()
            ' Assigning a new Table here, rather than adding to the old one, means a repeated init
            ' replaces the heading instead of stacking a second copy.
            __Heading = New Table()

            Dim TH As New THeader
            ' The single 520-wide column matches the sum of the nine column widths in addTable, so
            ' the heading spans exactly the width of the table below it.
            TH.addTColumn(520)
            TH.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            ' The title cell gets 3 units of padding on each side.
            TH.addTCell(New Paragraph("<b>PŘEHLED PLNĚNÍ ZÁVAZNÝCH POŽADAVKŮ VYHLÁŠKY</b>"), New TextPadding(3, 3, 3, 3))
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(TH)

            Dim TB As New TBody
            ' The note row uses the same 520 width and grey background as the title row, so the
            ' two rows read as one box.
            TB.addTColumn(520)
            TB.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TB.addTCell(New Paragraph("<i>V případě, že pro danou oblast vyhláška nestanovuje požadavek, tabulka se nevyplňuje - symbol X.</i>"))
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            ' A thin outer border is combined with a heavier 1.3 horizontal line.
            TB.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(TB)
        End Sub

        Private Sub addTable(ByVal D As Data)
            ' This table only ever gets a THeader and no TBody, so on its own it renders just the
            ' column titles.
            __Table = New Table()
            Dim TH As New THeader
            ' 78 + 52 + 26 + 104 + 5 × 52 = 520. Block 3a uses the same nine widths, so its rows
            ' line up under these headings. Change both together.
            TH.addTColumn(78) : TH.addTColumn(52) : TH.addTColumn(26) : TH.addTColumn(104)
            TH.addTColumn(52) : TH.addTColumn(52) : TH.addTColumn(52) : TH.addTColumn(52) : TH.addTColumn(52)

            ' Header cells default to centred text; the two descriptive columns override this with
            ' left alignment on their paragraphs.
            TH.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            TH.addTCell(New Paragraph("<b>Hodnocený parametr</b>", New AlignHorizontal("left")), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Jednotka</b>"), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Ozn.</b>"), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Hodnocený prvek budovy</b>", New AlignHorizontal("left")), New AlignVertical("middle"))
            ' These two headings are grey. Block 3a writes the values in these columns in the same
            ' grey (#808080).
            TH.addTCell(New Paragraph("<b>Návrhová vnitřní teplota zóny</b>", New ColorFore("#808080")), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Přiléhající prostředí</b>", New ColorFore("#808080")), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Vypočtená hodnota</b>"), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Referenční hodnota</b>"), New AlignVertical("middle"))
            TH.addTCell(New Paragraph("<b>Splněno</b>"), New AlignVertical("middle"))

            ' The inner and outer grid lines share the same 0.3 weight and colour, so every header
            ' cell gets an even thin border.
            TH.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TH.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(TH)
        End Sub

    End Class

End Namespace
