' Builds the building geometry block: a full-width shaded title header and a three-column body
' listing volume, envelope area, shape factor and energy reference area with their units. init
' clears the inherited paragraph list but adds no paragraph, so the block consists only of the
' table in __Table. The header and body are separate THeader and TBody objects, each with its own
' columns and grid, attached to the table header first. The values come from D.Value(1..4, 1).
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class GeometrickeCharakteristikyBudovy
    Inherits Block

    Public Overloads Overrides Sub init(ByVal D As Dataa.Data)
        ' With nothing added afterwards, clearing leaves the block without paragraphs even when
        ' init runs again.
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Tables.Table

        '1) Header
        Dim theader As New THeader

        ' One 481-wide column spans the whole table, the same width as the body's 300+72+109.
        theader.addTColumn(481)
        ' Here the background is passed at row level, while the body rows set it cell by cell.
        theader.addTRow(New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        theader.addTCell(New Paragraph("<b>Geometric characteristics of the building</b>"), New TextPadding(3, 3, 3, 3))

        ' The header gets only an outer border; as a separate part, its grid is set apart from the
        ' body's grid calls.
        theader.addTGrid("TYPE_OUTER", 1.3)
        '--------------------
        __Table.addTHeader(theader)

        '2) Body
        Dim tbody As New TBody

        tbody.addTColumn(300)
        tbody.addTColumn(72)
        tbody.addTColumn(109)

        'Radek 1
        tbody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("Parameter", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("units"), New Properties.ColorBack("#F0F0F0"))
        ' The first body row is a column legend; its value cell is left unshaded, like the data
        ' cells below it.
        tbody.addTCell(New Paragraph("value"))

        'Radek 2
        tbody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("Volume of the building V<br>(volume of building zones with conditioned internal environment defined by the outer surfaces of building envelope constructions)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[m<sup>3</sup>]"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(1, 1)))

        'Radek 3
        tbody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("Total area of the building envelope A<br>(the sum of areas of external building constructions surrounding the volume of the building V)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[m<sup>2</sup>]"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(2, 1)))

        'Radek 4
        tbody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("Shape factor A/V", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[m<sup>2</sup>/m<sup>3</sup>]"), New Properties.ColorBack("#F0F0F0"))
        ' The shape factor is read from D as given, not computed from the two rows above; e.g.
        ' 1200 m² over 2000 m³ would be 0.6 m²/m³.
        tbody.addTCell(New Paragraph(D.Value(3, 1)))

        'Radek 5
        tbody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("Total energy reference area of the building A<sub>c</sub>", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[m<sup>2</sup>]"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(4, 1)))

        'Grid
        tbody.addTGrid("TYPE_INNER", 0.3)
        ' There is no vertical grid entry here, unlike blocks f and g.
        tbody.addTGrid("TYPE_OUTER", 1.3)

        '--------------------
        __Table.addTBody(tbody)

    End Sub

End Class
End Namespace
