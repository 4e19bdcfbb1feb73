' Builds the right-hand table that states the building's overall energy demand result. A
' one-column bold header sits over a two-column body, and each of the body's three rows pairs a
' fixed label with a value read from the data object. init resets the inherited paragraph list and
' then fills the inherited table, so this block carries only the table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class Strana02CelkovaPotrebaEnergieBudovyVpravo
        Inherits Block

        ''' <summary>
        ''' Clearing first keeps repeated init calls from piling up paragraphs; the table needs no
        ''' clearing because addTable replaces it with a new object.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            Me.__Paragraphs.Clear()

            Call addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            Me.__Table = New Tables.Table

            Dim __THeader As New THeader
            With __THeader
                .addTColumn(295)

                .addTRow(New TextSize(8),
                         New AlignHorizontal("left"),
                         "NARROW")
                .addTCell(New Paragraph("<b>Výsledek hodnotenia:</b>"))

                .addTGrid("TYPE_OUTER", 0.3)
            End With
            Me.__Table.addTHeader(__THeader)

            Dim __TBody As New TBody
            With __TBody
                ' The body columns 235 + 60 add up to the header's single 295 column, so the
                ' header spans the label and value cells exactly.
                .addTColumn(235)
                .addTColumn(60)

                .addTRow(New TextSize(8),
                         New AlignHorizontal("left"),
                         "NARROW")
                .addTCell(New Paragraph("<b>Celková potreba energie budovy v kWh/(m<sup>2</sup>.a):</b>"))
                ' Values come from column 1 of data rows 1 to 3 and are inserted as text with no
                ' formatting, so the data object decides what is shown, including the yes/no
                ' answer in the last row.
                .addTCell(New Paragraph(D.Value(1, 1)))

                .addTRow(New TextSize(8),
                         New AlignHorizontal("left"),
                         "NARROW")
                .addTCell(New Paragraph("Požiadavka"))
                .addTCell(New Paragraph(D.Value(2, 1)))

                .addTRow(New TextSize(8),
                         New AlignHorizontal("left"),
                         "NARROW")
                .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
                .addTCell(New Paragraph(D.Value(3, 1)))

                ' The grid calls use 1.3 and 0.3 as the second argument, and the trailing lists
                ' give specific positions for each line.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer) From {1})
                .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer) From {1})
                .addTGrid("TYPE_HORIZONTAL", 0.3, 2, New List(Of Integer) From {1})

                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 1.3, 1, New List(Of Integer) From {2, 3})
                .addTGrid("TYPE_VERTICAL", 1.3, 2, New List(Of Integer) From {2, 3})

                .addTGrid("TYPE_OUTER", 0.3)
            End With
            Me.__Table.addTBody(__TBody)
        End Sub
    End Class
End Namespace
