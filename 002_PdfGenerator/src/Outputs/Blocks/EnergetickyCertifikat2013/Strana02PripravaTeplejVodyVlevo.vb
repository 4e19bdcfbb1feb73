' Builds a page block with a bold heading and a rating table for hot-water preparation. The table
' has one row per energy class A to G, and each row shows the class letter on its own background,
' a lower and an upper limit read from the data, and a rating cell. The rating cell is highlighted
' only in the row whose class matches the data. init drives the build, adding the heading
' paragraph first and the table second. All values come from D.Value(row, column), with rows 1 to
' 7 mapped to classes A to G.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class Strana02PripravaTeplejVodyVlevo : Inherits Block
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Clearing Paragraphs first makes init repeatable, so a second call rebuilds the block instead
  ''' of appending a second heading.
  ''' </summary>
  Public Overrides Sub init(ByVal D As Dataa.Data)
    Paragraphs.Clear()

    Me.addParagraphs(D)
    Me.addTable(D)
  End Sub

  Private Sub addParagraphs(ByVal D As Dataa.Data)
    Paragraphs.Add(New Paragraph("<b>Príprava teplej vody</b>", New TextSize(10), New AlignHorizontal("left")))
  End Sub

  Private Sub addTable(ByVal D As Dataa.Data)
    ' A new table replaces any earlier one on every call, so the header and body are never added
    ' twice.
    __Table = New Tables.Table()

    ' The header's three column widths, 71, 55 and 52, total 178, the same total as the body's
    ' five columns.
    Dim C As Contents.Tables.THeader = New Contents.Tables.THeader()
    C.addTColumn(71)
    C.addTColumn(55)
    C.addTColumn(52)
    C.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#B7BBBD"), "NARROW")
    C.addTCell(New Paragraph("Energetická trieda"))
    C.addTCell(New Paragraph("kWh/(m<sup>2</sup>.a)"))
    C.addTCell(New Paragraph("<b>Hodnotenie</b>"))
    C.addTGrid("TYPE_INNER", 0.3)
    C.addTGrid("TYPE_OUTER", 0.3)

    Table.addTHeader(C)

    ' The body splits the header's middle column into limit, separator and limit (25 + 5 + 25 =
    ' 55). The widths 71 and 52 repeat the header's first and last columns, so the edges line up.
    Dim J As Contents.Tables.TBody = New Contents.Tables.TBody()
    With J
      .addTColumn(71)
      .addTColumn(25)
      .addTColumn(5)
      .addTColumn(25)
      .addTColumn(52)
      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>A</b>"), New ColorBack("#1F976F"))
      ' Data column 1 is the lower limit, right-aligned toward the separator, and data column 2 is
      ' the upper limit, left-aligned away from it.
      .addTCell(New Paragraph(D.Value(1, 1), New TextSize(8), New AlignHorizontal("right")))
      ' The separator depends on the row: "≤" for A, "-" for B to F and ">" for G. Padding 0 gives
      ' the symbol the whole 5-unit column.
      .addTCell(New Paragraph("≤", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(1, 2), New TextSize(8), New AlignHorizontal("left")))
      ' The rating cell is filled only when the data's rating text equals this row's letter. For
      ' example, a rating of "C" in data row 3 fills row C and leaves every other row's rating
      ' cell empty. If no row matches, all rating cells stay empty.
      If D.Value(1, 3) = "A" Then
        .addTCell(New Paragraph("<b>" + D.Value(1, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        ' An empty paragraph is still added so that every row keeps five cells and stays aligned
        ' with the five columns.
        .addTCell(New Paragraph(""))
      End If

      ' Rows B to G repeat row A's pattern, each with its own letter, background colour and data
      ' row (2 to 7).
      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>B</b>"), New ColorBack("#87C548"))
      .addTCell(New Paragraph(D.Value(2, 1), New TextSize(8), New AlignHorizontal("right")))
      .addTCell(New Paragraph("-", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(2, 2), New TextSize(8), New AlignHorizontal("left")))
      If D.Value(2, 3) = "B" Then
        .addTCell(New Paragraph("<b>" + D.Value(2, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        .addTCell(New Paragraph(""))
      End If

      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>C</b>"), New ColorBack("#BEE0BF"))
      .addTCell(New Paragraph(D.Value(3, 1), New TextSize(8), New AlignHorizontal("right")))
      .addTCell(New Paragraph("-", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(3, 2), New TextSize(8), New AlignHorizontal("left")))
      If D.Value(3, 3) = "C" Then
        .addTCell(New Paragraph("<b>" + D.Value(3, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        .addTCell(New Paragraph(""))
      End If

      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>D</b>"), New ColorBack("#FDC597"))
      .addTCell(New Paragraph(D.Value(4, 1), New TextSize(8), New AlignHorizontal("right")))
      .addTCell(New Paragraph("-", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(4, 2), New TextSize(8), New AlignHorizontal("left")))
      If D.Value(4, 3) = "D" Then
        .addTCell(New Paragraph("<b>" + D.Value(4, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        .addTCell(New Paragraph(""))
      End If

      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>E</b>"), New ColorBack("#F3C538"))
      .addTCell(New Paragraph(D.Value(5, 1), New TextSize(8), New AlignHorizontal("right")))
      .addTCell(New Paragraph("-", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(5, 2), New TextSize(8), New AlignHorizontal("left")))
      If D.Value(5, 3) = "E" Then
        .addTCell(New Paragraph("<b>" + D.Value(5, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        .addTCell(New Paragraph(""))
      End If

      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>F</b>"), New ColorBack("#F89933"))
      .addTCell(New Paragraph(D.Value(6, 1), New TextSize(8), New AlignHorizontal("right")))
      .addTCell(New Paragraph("-", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(6, 2), New TextSize(8), New AlignHorizontal("left")))
      If D.Value(6, 3) = "F" Then
        .addTCell(New Paragraph("<b>" + D.Value(6, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        .addTCell(New Paragraph(""))
      End If

      .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
      .addTCell(New Paragraph("<b>G</b>"), New ColorBack("#F36F33"))
      .addTCell(New Paragraph(D.Value(7, 1), New TextSize(8), New AlignHorizontal("right")))
      .addTCell(New Paragraph(">", New TextSize(8)), New TextPadding(0))
      .addTCell(New Paragraph(D.Value(7, 2), New TextSize(8), New AlignHorizontal("left")))
      If D.Value(7, 3) = "G" Then
        .addTCell(New Paragraph("<b>" + D.Value(7, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
      Else
        .addTCell(New Paragraph(""))
      End If

      ' Only indexes 1 and 4 of the five-column body get vertical rules, plus a 0.3 outer frame.
      .addTGrid("TYPE_VERTICAL", 0.3, 1)
      .addTGrid("TYPE_VERTICAL", 0.3, 4)
      .addTGrid("TYPE_OUTER", 0.3)
    End With

    Table.addTBody(J)
  End Sub
End Class

End Namespace
