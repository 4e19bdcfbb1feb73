' Builds a fixed-text block for the 2020 protocol stating that the building uses no
' ambient-environment energy. init clears the inherited paragraphs, then fills two inherited
' tables. __Heading gets a bold caption header and an italic definition of ambient energy, and
' __Table gets a single row with the statement. Both are 520 wide with grid colour #5B5C5C, and no
' text comes from the data argument.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class B_CelkovaDodanaEnergie_2_EnergieOkolnihoProstredi_NeniRelevantni
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addHeading()
            addTable()
        End Sub

        Private Sub addHeading()
            ' A new Table is assigned on each call, so a repeated init replaces the heading
            ' instead of extending it.
            __Heading = New Table
            ' Main Heading 
            Dim th As New THeader
            th.addTColumn(520)
            th.addTRow(New TextSize(8),
                               New AlignHorizontal("left"),
                               New ColorBack("#F0F0F0")
                              )
            th.addTCell(New Paragraph("<b>ENERGIE OKOLNÍHO PROSTŘEDÍ</b>"),
                        New TextPadding(3, 3, 3, 3)
                       )

            ' The header gets a heavier 1.3 outer border. The definition body below uses 0.3 outer
            ' and inner lines plus a 1.3 horizontal line passed 0.
            th.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(th)

            Dim tb As New TBody
            tb.addTColumn(520)
            tb.addTRow(New TextSize(8),
                            New AlignHorizontal("left"),
                            New ColorBack("#F0F0F0")
                             )
            tb.addTCell(New Paragraph("<i>Za energii okolního prostředí je pro účely průkazu považována energie získaná ze Slunce, Země, vody, vzduchu nebo větru dodaná pomocí technického zařízení (solární kolektory, tepelné čerpadlo apod.). Dále je sem zařazeno využití odpadního tepla z technologie.</i>")
                                 )
            tb.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            tb.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(tb)
        End Sub

        Private Sub addTable()
            __Table = New Table

            Dim tb As New TBody
            tb.addTColumn(520)
            tb.addTRow(New TextSize(8),
                            New AlignHorizontal("left")
                             )
            ' The statement is the only row; the table gets no header because the caption already
            ' sits in __Heading.
            tb.addTCell(New Paragraph("Budova nevyužívá energii okolního prostředí - Slunce, Země, vzduch, vítr, odpadní teplo z technologie."))
            tb.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            tb.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTBody(tb)

        End Sub
    End Class
End Namespace
