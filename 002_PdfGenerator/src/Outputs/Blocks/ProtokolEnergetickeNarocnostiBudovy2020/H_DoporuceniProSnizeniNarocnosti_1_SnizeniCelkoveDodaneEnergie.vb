' Builds the report block that recommends lowering total delivered energy. It produces a
' one-column heading table, with a bold title and an italic note on the three-step approach, and a
' table with one row per step. init clears the paragraph list, then calls addHeading before
' addTable, so __Heading and __Table are replaced on each call. The step texts come from the first
' column of the Data rows, split into three groups by separator rows.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class H_DoporuceniProSnizeniNarocnosti_1_SnizeniCelkoveDodaneEnergie
    Inherits Block

    Sub New()

    End Sub

    Overrides Sub init(ByVal D As Dataa.Data)

        Me.__Paragraphs.Clear()

        Me.addHeading()
        Me.addTable(D)

    End Sub

    Private Sub addHeading()

        ' A new table replaces any earlier heading; its header row holds the title and its body
        ' row the italic note, each 520 points wide.
        __Heading = New Contents.Tables.Table
        Dim header As New Contents.Tables.THeader
        With header

            .addTColumn(520)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>SNÍŽENÍ CELKOVÉ DODANÉ ENERGIE</b>"), New Properties.TextPadding(3, 3, 3, 3))


            .addTGrid("TYPE_OUTER", 1.3, New Properties.ColorGrid("#5B5C5C"))
            __Heading.addTHeader(header)

        End With

        Dim body As New Contents.Tables.TBody
        With body

            .addTColumn(520)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<i>V prvním kroku návrhu je doporučeno snížení potřeby energie. Typicky se jedná o snížení tepelných ztrát obálkou budovy zateplením nebo snížení tepelné zátěže v letním období instalací stínících prvků. Následně je vyhodnocena možnost zpětného získávání energie (odpadní vody nebo vzduchu, odpadní teplo<br />z chlazení) a možnost využití odpadního tepla z technologií. V kroku tři jsou navržena opatření ke zvýšení energetické účinnosti výroby, distribuce, akumulace<br />a sdílení energie technickými systémy.</i>"))

            .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            ' A 1.3-point horizontal line at position 0 is added on top of the body's thinner 0.3
            ' outer border.
            .addTGrid("TYPE_HORIZONTAL", 1.3, New Properties.ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(body)

        End With

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)

        __Table = New Contents.Tables.Table
        Dim header As New Contents.Tables.THeader
        With header

            ' The header widths match the body below: 52 + 104 = 156, and the description column
            ' is 364 in both, so every row totals 520.
            .addTColumn(156) '1
            .addTColumn(364) '2
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Úsporné opatření</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>Popis návrhu</b>"), New Properties.AlignVertical("middle"))

            .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            __Table.addTHeader(header)

        End With

        '
        '   PREPARE DATA
        '

        Dim step_anotation As New List(Of String)
        ' There is one slot per step, and indexes 0 to 2 feed the KROK 1 to KROK 3 rows, so the
        ' data may hold at most two separator rows.
        step_anotation.Add(String.Empty) '1
        step_anotation.Add(String.Empty) '2
        step_anotation.Add(String.Empty) '3

        ' Row 1 always opens step 1, without the separator test.
        step_anotation(0) = D.Value(1, 1)

        Dim s_n As Integer = 0
        ' For example, rows 1 to 7 holding A, B, separator, C, separator, D, E give "A" + newline
        ' + "B", then "C", then "D" + newline + "E". An empty row leaves its slot empty, so the
        ' next row starts that slot instead of being appended.
        For r As Integer = 2 To D.Count
            ' The separator text is never stored; each separator sends later rows to the next
            ' step.
            If D.Value(r, 1) = "#!#%#!#" Then
                s_n += 1
            ElseIf step_anotation(s_n) = String.Empty Then
                step_anotation(s_n) = D.Value(r, 1)
            Else
                step_anotation(s_n) = step_anotation(s_n) + Environment.NewLine + D.Value(r, 1)
            End If
        Next

        '
        '   PREPARE TABLE
        '

        Dim body As New Contents.Tables.TBody
        With body

            .addTColumn(52) '1
            .addTColumn(104) '2
            .addTColumn(364) '3
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"))
            .addTCell(New Contents.Paragraph("<b>KROK 1</b>", New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Zlepšení konstrukcí a prvků obálky budovy vč. stínění</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            ' Each step's text goes into a multiline box at text size 7; a step with no rows shows
            ' an empty box.
            .addTCell(New Contents.TextBoxMultiline(step_anotation(0), New Properties.TextSize(7), 40))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"))
            .addTCell(New Contents.Paragraph("<b>KROK 2</b>", New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Využití zařízení pro zpětné získávání tepla</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.TextBoxMultiline(step_anotation(1), New Properties.TextSize(7), 40))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"))
            .addTCell(New Contents.Paragraph("<b>KROK 3</b>", New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Zlepšení účinnosti technických systémů budovy</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.TextBoxMultiline(step_anotation(2), New Properties.TextSize(7), 40))

            .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            __Table.addTBody(body)

        End With

    End Sub

End Class
End Namespace
