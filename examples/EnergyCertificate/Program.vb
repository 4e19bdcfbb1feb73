Imports PdfGenerator

''' <summary>
''' The host's part of the energy-certificate library: fills one Data per block with made-up
''' building values and writes the envelope-label protocol to the path given (default
''' label.pdf), reporting what happens.
''' </summary>
Module Program
    Private Function Rows(ParamArray lines As String()) As Dataa.Data
        Dim D As New Dataa.Data
        For Each line As String In lines
            D.addRow(line)
        Next
        Return D
    End Function

    Function Main(args As String()) As Integer
        Dim file As String = If(args.Length > 0, args(0), "label.pdf")
        ' Host set-up: Debian's metric-compatible faces stand in for Arial and Calibri.
        DebenuPDFLibraryDLL0914.FontResolver.AddFamily("Arial", "/usr/share/fonts/truetype/liberation/LiberationSans")
        DebenuPDFLibraryDLL0914.FontResolver.AddFamily("Calibri", "/usr/share/fonts/truetype/crosextra/Carlito")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("cs-CZ")

        Try
            Dim QP As New QPInterface
            QP.start("CALIBRI")

            Dim O As New Outputs.ProtokolKEnergetickeStitkuObalkyBudovy2013
            O.begin(QP, file, False, True)
            O.setEvidNo("EV-2024/17")
            O.addBlock_IdentifikacniUdaje(Rows("bytový dům", "Lipová 1520/3, 602 00 Brno", "Žabovřesky, 1520/3", "SVJ Lipová 1520"))
            O.addBlock_CharakteristikaBudovy(Rows("2450,5", "1230,2", "0,50", "bytový dům", "20", "-12"))
            O.addBlock_CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci(Rows("Obvodová stěna|310,0|0,25|0,30|1,00|77,5", "splňují"))
            O.finish()
            O.finishEDU()
            QP.save(file)
            Console.WriteLine("Written: " & file)
            Return 0
        Catch ex As PdfGeneratorException
            ' 101 is the licence check in start: the PDF library refused its key.
            Console.WriteLine("PdfGenerator error " & ex.code & If(ex.code = "101", ": the PDF library refused the licence key; nothing was written.", "."))
            Return 1
        End Try
    End Function
End Module
