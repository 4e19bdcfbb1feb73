Imports System.IO
Imports System.Text.RegularExpressions
Imports PdfGenerator
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

''' <summary>
''' The rules the reports rest on: the block data rows, empty-block skipping, table measuring and
''' page breaks, and the pixel-to-point scale.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Wraps a ready-made Table in a Block so calculateHeights can measure it; init is empty, so no
    ''' data is read.
    ''' </summary>
    Private Class OneTable
        Inherits Outputs.Blocks.Block
        Public Sub New(T As Table)
            ' Sets the same table field that report blocks fill in their addTable.
            __Table = T
        End Sub
        Public Overrides Sub init(D As Dataa.Data)
        End Sub
    End Class

    <Fact>
    Public Sub DataSplitsRowsOnPipesAndReadsOneBasedEscapedValues()
        ' Spaces around a pipe are trimmed, so "a | b" gives "a" and "b".
        Dim D = Host.Rows("a | b|<i>c</i>", "x<br />y")
        Assert.Equal(2, D.Count())
        Assert.Equal(3, CInt(D.Count(1)))
        ' With one argument, Value reads the first value of the row.
        Assert.Equal("a", CStr(D.Value(1)))
        Assert.Equal("b", CStr(D.Value(1, 2)))
        ' Value escapes angle brackets, so "<i>c</i>" comes back as entity text, while LastValue
        ' below returns it unescaped.
        Assert.Equal("&lt;i&gt;c&lt;/i&gt;", CStr(D.Value(1, 3)))
        ' The "<br />" sequence passes through Value unescaped, unlike the <i> tags above.
        Assert.Equal("x<br />y", CStr(D.Value(2, 1)))
        ' A missing row (3) or column (4) yields an empty string, not an error.
        Assert.Equal("", CStr(D.Value(3, 1)))
        Assert.Equal("", CStr(D.Value(1, 4)))
        Assert.Equal("<i>c</i>", CStr(D.LastValue(1)))
    End Sub

    <Fact>
    Public Sub EmptyBlocksAreSkippedOnlyWhenAskedAndTakeTheirRequirementBlockAlong()
        Using H As New Host
            Dim QP = H.Unlocked()
            Dim O As New Outputs.ProtokolEnergetickeNarocnostiBudovy2013
            O.begin(QP, Path.Combine(H.Folder, "e.pdf"), False, True)
            O.addBlock_UcelZpracovaniPrukazu(Host.Rows("x"))
            ' "@@" rows with a longer first value are titles, and "" or "x" are no values.
            O.addBlock_B1AVytapeni(Host.Rows("@@Kotel|5", "|x", "x|"))
            O.addBlock_B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni(Host.Rows("1|2"))
            ' With a True fourth begin argument, the empty B1A block and its B1B requirement block
            ' are both skipped, so the count stays at 1 page.
            Assert.Equal(1, QP.countPages)
            ' A first value of exactly "@@" is a value, so the block is drawn on the B section page.
            O.addBlock_B2AChlazeni(Host.Rows("@@|x"))
            Assert.Equal(2, QP.countPages)

            Dim QP2 = H.Unlocked()
            Dim O2 As New Outputs.ProtokolEnergetickeNarocnostiBudovy2013
            ' Here the fourth begin argument is False, so the B1A block holding only "x" is still
            ' drawn and adds a second page.
            O2.begin(QP2, Path.Combine(H.Folder, "f.pdf"), False, False)
            O2.addBlock_UcelZpracovaniPrukazu(Host.Rows("x"))
            O2.addBlock_B1AVytapeni(Host.Rows("x"))
            Assert.Equal(2, QP2.countPages)
        End Using
    End Sub

    <Fact>
    Public Sub ConstructionNamesShorterThanTheSectionMarkerAreOrdinaryRows()
        Using H As New Host
            Dim O As New Outputs.ProtocolForTheEnergyPerformanceCertificate2013
            Dim pages = OutputTests.Run(H, "CALIBRI", O,
                Sub()
                    O.addBlock_UcelZpracovaniPrukazu(Host.Rows("x"))
                    ' "S" is one character, shorter than the "@@" marker, and it prints as an
                    ' ordinary row with all seven cells.
                    O.addBlock_A1PozadavkyNaSoucinitelProstupuTepla(Host.Rows("S|310,0|0,25|0,30|yes|1,00|77,5"))
                End Sub)
            Assert.Contains("S 310,0 0,25 0,30 yes 1,00 77,5", String.Join(" ", pages))

            Dim O2 As New Outputs.ProtokolKEnergetickeStitkuObalkyBudovy2013
            pages = OutputTests.Run(H, "CALIBRI", O2,
                Sub()
                    O2.addBlock_IdentifikacniUdaje(Host.Rows("Lipová 1520/3, Brno"))
                    O2.addBlock_CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci(Host.Rows("S|12,0|0,30|0,30", "nesplňují"))
                End Sub)
            Assert.Contains("S 12,0 0,30 0,30", pages(0))
        End Using
    End Sub

    <Fact>
    Public Sub TechnicalSystemSectionsShareOneHeadingPage()
        Using H As New Host
            Dim QP = H.Unlocked()
            Dim O As New Outputs.ProtocolForTheEnergyPerformanceCertificate2013
            O.begin(QP, Path.Combine(H.Folder, "b.pdf"), False, False)
            O.addBlock_UcelZpracovaniPrukazu(Host.Rows("x"))
            O.addBlock_B1AVytapeni(Host.Rows("Boiler|5"))
            O.addBlock_B2AChlazeni(Host.Rows("Chiller|5"))
            ' Heating and cooling both have values, yet they add only one page after the first,
            ' giving 2.
            Assert.Equal(2, QP.countPages)
        End Using
    End Sub

    ''' <summary>
    ''' Builds a one-column table, 300 wide, with a bold header, one body of the given number of
    ''' rows and a footer "Celkem n". With rowsMin = 2, heightMin counts the header and the first
    ''' two rows only.
    ''' </summary>
    Private Shared Function NewTable(rows As Integer) As Table
        Dim T As New Table
        T.rowsMin = 2
        Dim head As New THeader
        head.addTColumn(300)
        head.addTRow(New TextSize(9), New AlignHorizontal("left"))
        head.addTCell(New Paragraph("<b>Konstrukce</b>"))
        T.addTHeader(head)
        Dim body As New TBody
        body.addTColumn(300)
        For i As Integer = 1 To rows
            body.addTRow(New TextSize(9), New AlignHorizontal("left"))
            body.addTCell(New Paragraph("Stěna S" & i))
        Next
        T.addTBody(body)
        Dim foot As New TFooter
        foot.addTColumn(300)
        foot.addTRow(New TextSize(9), New AlignHorizontal("left"))
        foot.addTCell(New Paragraph("Celkem " & rows))
        T.addTFooter(foot)
        Return T
    End Function

    <Fact>
    Public Sub TableHeightsCountHeaderBodiesAndFooterButTheMinimumOnlyHeaderAndFirstRows()
        Using H As New Host
            Dim QP = H.Unlocked()
            QP.addPage(57, 40, 538, 800)
            Dim T = NewTable(5)
            QP.calculateHeights(New OneTable(T))
            Dim rows = T.TBodies(0).TRows
            ' A row with text size 9 measures taller than 9, so a row's height is more than its
            ' text size alone.
            Assert.True(rows(0).height > 9)
            Assert.Equal(T.THeader.height + rows(0).height + rows(1).height, T.heightMin, 3)
            Assert.Equal(T.THeader.height + T.TBodies(0).height + T.TFooter.height, T.heightAll, 3)
            ' The body height equals the sum of its five row heights, to three decimal places.
            Assert.Equal(rows.Sum(Function(r) r.height), T.TBodies(0).height, 3)
        End Using
    End Sub

    <Fact>
    Public Sub LongTablesBreakOntoNewPagesRepeatingTheHeaderAndEndWithTheFooter()
        Using H As New Host
            Dim QP = H.Unlocked()
            Dim file = Path.Combine(H.Folder, "t.pdf")
            ' With 300 as the last addPage argument, the 40-row table is expected to span more
            ' than two pages.
            QP.addPage(57, 40, 538, 300)
            QP.drawTable(NewTable(40))
            QP.save(file)
            Dim pages = Host.PageTexts(file)
            Dim all = String.Join(" ", pages)

            Assert.True(pages.Count > 2)
            ' The header "Konstrukce" must be found on every page, which checks that it repeats
            ' after each break.
            Assert.All(pages, Sub(p) Assert.Contains("Konstrukce", p))
            For i As Integer = 1 To 40
                ' Each row S1 to S40 must appear exactly once, so no row is lost or drawn twice at
                ' a break; \b keeps "S1" from matching inside "S10".
                Assert.Single(Regex.Matches(all, "\bS" & i & "\b"))
            Next
            ' Every page but the last carries "(pokračování)": once on the first page, twice on
            ' each page after it.
            Assert.True(pages.Take(pages.Count - 1).All(Function(p) Regex.Matches(p, "\(pokračování\)").Count = If(p Is pages(0), 1, 2)))
            Assert.EndsWith("Celkem 40", pages.Last())
            ' The footer comes only after the last row, at the very end of the last page.
            Assert.True(all.IndexOf("S40") < all.IndexOf("Celkem"))
        End Using
    End Sub

    <Fact>
    Public Sub PixelsToPoints()
        ' px2pt and pt2px are called on a bare QPInterface, with no start and no library object.
        Dim QP As New QPInterface
        ' 100 pixels give about 74.94 points, so one pixel is about 0.7494 points, checked to two
        ' decimals.
        Assert.Equal(74.94F, QP.px2pt(100), 2)
        Assert.Equal(QP.px2pt(196.5F), QP.px2pt(197 - 0.5F))
        ' pt2px reverses px2pt: 250 pixels round-trip to 250 within three decimals.
        Assert.Equal(250.0F, QP.pt2px(QP.px2pt(250)), 3)
    End Sub
End Class
