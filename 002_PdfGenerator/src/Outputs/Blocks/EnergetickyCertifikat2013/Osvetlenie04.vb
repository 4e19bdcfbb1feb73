Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Enumerators
Imports PdfGenerator.Travelers

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
  ''' <summary>
  ''' Lighting energy demand against the requirement. Values are printed as plain paragraphs, not
  ''' text boxes.
  ''' </summary>
  Public Class Osvetlenie04
    Inherits Block

    Public Sub New()
      MyBase.New()
    End Sub

    Public Overrides Sub init(ByVal D As Dataa.Data)
      ' Each call rebuilds the block: old paragraphs are cleared and addTable replaces __Table, so
      ' a repeated init does not stack content.
      Me.__Paragraphs.Clear()
      Me.addTable(D)
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
      Me.__Table = New Tables.Table()

      Dim TBody As New Tables.TBody()

      With TBody
        ' 263 + 61 = 324, the same width as the Osvetlenie05 bodies.
        .addTColumn(323 - 60)
        .addTColumn(61)

        .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
        .addTCell(New Paragraph("<b>" + "Potreba energie na osvetlenie v kWh/(m<sup>2</sup>.a):" + "</b>"))
        ' The demand figure is read from row 1, column 1 of D and printed as given.
        .addTCell(New Paragraph(D.Value(1, 1)))

        .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
        ' The 1.3 lines limited to column 1, together with the 1.3 verticals at 1 and 2, draw a
        ' heavier box around the demand value only.
        .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer) From {1})
        .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer) From {1})

        .addTGrid("TYPE_VERTICAL", 0.3, 0)
        .addTGrid("TYPE_VERTICAL", 1.3, 1)
        .addTGrid("TYPE_VERTICAL", 1.3, 2)
      End With

      Me.__Table.addTBody(TBody)

      ' The first body is already added to the table, so reusing the variable leaves it intact;
      ' the same column widths keep both bodies aligned.
      TBody = New Tables.TBody()

      With TBody
        .addTColumn(323 - 60)
        .addTColumn(61)

        .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
        .addTCell(New Paragraph("Požiadavka:"))
        ' The requirement and compliance values come from rows 2 and 3, column 1 of D.
        .addTCell(New Paragraph(D.Value(2, 1)))

        .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
        .addTCell(New Paragraph("<b>" + "Spľňa požiadavku" + "</b> (áno / nie):"))
        .addTCell(New Paragraph(D.Value(3, 1)))

        ' The lines at 0 and 1 span only the value column, so the two label cells have no divider
        ' between them; the line at 2 runs full width and closes the block.
        .addTGrid("TYPE_HORIZONTAL", 0.3, 0, New List(Of Integer) From {1})
        .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer) From {1})
        .addTGrid("TYPE_HORIZONTAL", 0.3, 2)

        ' Thin verticals on all three edges give this body a uniform frame.
        .addTGrid("TYPE_VERTICAL", 0.3, 0)
        .addTGrid("TYPE_VERTICAL", 0.3, 1)
        .addTGrid("TYPE_VERTICAL", 0.3, 2)
      End With

      Me.__Table.addTBody(TBody)
    End Sub
  End Class
End Namespace
