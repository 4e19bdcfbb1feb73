Imports System.IO
Imports PdfGenerator
Imports PdfGenerator.Outputs

''' <summary>
''' One run per report, the way the caller drives it: begin, setEvidNo, blocks in page order,
''' finish, save. The saved PDF's text is read back.
''' </summary>
Public Class OutputTests
    ''' <summary>
    ''' Drives one report the way a caller does: takes a QPInterface from Host.Unlocked for the
    ''' given font, begins writing out.pdf in the host's temp folder, sets the evidence number, runs
    ''' the block calls, then finishes and saves. The saved file is read back as one string of words
    ''' per page.
    ''' </summary>
    Friend Shared Function Run(H As Host, font As String, O As IOutput, blocks As Action) As List(Of String)
        Dim QP As QPInterface = H.Unlocked(font)
        Dim file As String = Path.Combine(H.Folder, "out.pdf")
        ' The fourth argument is False in every report test; the empty-block test shows that False
        ' keeps blocks drawn even when their values are empty.
        O.begin(QP, file, False, False)
        ' setEvidNo is not called through IOutput, so CObj sends the call through late binding;
        ' each report passed in needs a public setEvidNo, or the call fails at run time.
        CObj(O).setEvidNo("EV-2024/17")
        ' Blocks must run after begin and before finish, so they land on the pages begin opened
        ' and finish can still head and number them.
        blocks()
        O.finish()
        ' save comes after finish, so the page headers and numbers checked below are already on
        ' the pages when the file is written.
        QP.save(file)
        Return Host.PageTexts(file)
    End Function

    <Fact>
    Public Sub EnergetickyCertifikat2013()
        ' Using disposes the Host even when an assertion fails, which restores the culture and
        ' deletes the temp folder with out.pdf in it.
        Using H As New Host
            Dim O As New EnergetickyCertifikat2013
            ' "Arial" is not "CALIBRI", so Host.Unlocked picks the Arial font loader for this
            ' report.
            Dim pages = Run(H, "Arial", O,
                Sub()
                    O.addBlock_Strana01Uvod(Host.Rows("123|45|6|2014"))
                    O.addBlock_Strana01ZelenyObdelnikNahore(Host.Rows("Bytový dom Javorová|2561/7", "Javorová 12|Petržalka", "Bratislava|0,85", "Bratislava V|0,15", "bytová budova", "predaj"))
                    O.addBlock_Strana02Uvod(Host.Rows("Bytový dom Javorová|2561/7"))
                End Sub)
            ' Three blocks give two pages: the two Strana01 blocks share page 1, and Strana02Uvod
            ' is found on page 2.
            Assert.Equal(2, pages.Count)
            Assert.Contains("Energetický certifikát", pages(0))
            Assert.Contains("Bytový dom Javorová", pages(0))
            Assert.Contains("Petržalka", pages(0))
            Assert.Contains("ENERGETICKÝ CERTIFIKÁT", pages(1))
        End Using
    End Sub

    <Fact>
    Public Sub ProtokolEnergetickeNarocnostiBudovy2013()
        Using H As New Host
            Dim O As New ProtokolEnergetickeNarocnostiBudovy2013
            Dim pages = Run(H, "CALIBRI", O,
                Sub()
                    ' The first row has six cells with only the first filled; "x" there is the
                    ' same marker the empty-block test treats as no value.
                    O.addBlock_UcelZpracovaniPrukazu(Host.Rows("x|||||", "Prodej bytu"))
                    O.addBlock_IdentifikacniUdajeBudovy(Host.Rows("Lipová 1520, Brno, 602 00", "Žabovřesky", "1520/3", "2011", "Jan Novák", "Lipová 1520, Brno", "12345678", "jan@novak.cz"))
                    O.addBlock_GeometrickeCharakteristikyBudovy(Host.Rows("2450,5", "1230,2", "0,50", "780,0"))
                    ' This row is checked on page 3, with its seven cells joined by single spaces
                    ' because PageTexts joins every word that way.
                    O.addBlock_A1PozadavkyNaSoucinitelProstupuTepla(Host.Rows("Obvodová stěna|310,0|0,25|0,30|ano|1,00|77,5"))
                    O.addBlock_KonecUvod(Host.Rows("Lipová 1520", "602 00 Brno", "bytový dům", "1230,2", "0,50", "780,0", ""))
                    O.addBlock_KonecDoporucenaOpatreni(Host.Rows("x"))
                End Sub)
            ' finish numbers every page but the two summary pages, counting all of them.
            Assert.Equal(5, pages.Count)
            Assert.Contains("str. 1 / 5", pages(0))
            Assert.Contains("str. 3 / 5", pages(2))
            ' Joining pages 4 and 5 checks both summary pages in a single assertion.
            Assert.DoesNotContain("str.", pages(3) & pages(4))
            ' The evidence number set in Run is printed on page 1 after the "evid. č.:" prefix.
            Assert.Contains("evid. č.: EV-2024/17", pages(0))
            Assert.Contains("Identifikační údaje budovy", pages(0))
            Assert.Contains("Žabovřesky", pages(0))
            Assert.Contains("Obvodová stěna 310,0 0,25 0,30 ano 1,00 77,5", pages(2))
            Assert.Contains("PRŮKAZ ENERGETICKÉ NÁROČNOSTI BUDOVY", pages(3))
            ' The 780,0 passed to KonecUvod shows up again on the summary page.
            Assert.Contains("780,0", pages(3))
            Assert.Contains("DOPORUČENÁ OPATŘENÍ", pages(4))
        End Using
    End Sub

    <Fact>
    Public Sub ProtocolForTheEnergyPerformanceCertificate2013()
        Using H As New Host
            Dim O As New ProtocolForTheEnergyPerformanceCertificate2013
            Dim pages = Run(H, "CALIBRI", O,
                Sub()
                    ' The English report takes the same Czech-named block methods; its fixed
                    ' headings are in English, and the data is printed as given.
                    O.addBlock_UcelZpracovaniPrukazu(Host.Rows("x|||||", "Sale of a flat"))
                    O.addBlock_IdentifikacniUdajeBudovy(Host.Rows("Lipová 1520, Brno, 602 00", "Žabovřesky", "1520/3", "2011", "Jan Novák", "Lipová 1520, Brno", "12345678", "jan@novak.cz"))
                    O.addBlock_GeometrickeCharakteristikyBudovy(Host.Rows("2450,5", "1230,2", "0,50", "780,0"))
                    O.addBlock_A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona(Host.Rows("Flats|20|2450,5|0,45|1102,7"))
                    O.addBlock_KonecUvod(Host.Rows("Lipová 1520", "602 00 Brno", "block of flats", "1230,2", "0,50", "780,0", ""))
                    O.addBlock_KonecDoporucenaOpatreni(Host.Rows("x"))
                End Sub)
            ' Four pages here: two numbered protocol pages, then the two unnumbered summary pages.
            Assert.Equal(4, pages.Count)
            Assert.Contains("page 1 / 4", pages(0))
            Assert.Contains("page 2 / 4", pages(1))
            ' "page " with its trailing space must not appear on either summary page, so neither
            ' carries a page number.
            Assert.DoesNotContain("page ", pages(2) & pages(3))
            Assert.Contains("Building identification data", pages(0))
            Assert.Contains("Jan Novák", pages(0))
            ' With no A1 block given, the A2 zone row is found on page 2.
            Assert.Contains("Flats 20 2450,5 0,45 1102,7", pages(1))
            Assert.Contains("ENERGY PERFORMANCE CERTIFICATE", pages(2))
            Assert.Contains("RECOMMENDED MEASURES", pages(3))
        End Using
    End Sub

    <Fact>
    Public Sub ProtokolEnergetickeNarocnostiBudovy2020()
        Using H As New Host
            Dim O As New ProtokolEnergetickeNarocnostiBudovy2020
            Dim pages = Run(H, "CALIBRI", O,
                Sub()
                    O.addBlock___PrvniStranka_0_Hlavicka(Host.Rows("Lipová 1520/3", "602 00 Brno", "Žabovřesky, 1520/3", "bytový dům", "780,0"))
                    O.addBlock__DruhaStranka_Nadpis(Host.Rows("x"))
                    O.addBlock_A_IdentifikacniUdaje_0_Nadpis(Host.Rows("x"))
                    O.addBlock_A_IdentifikacniUdaje_1_UdajeOBudove(Host.Rows("Brno|Žabovřesky", "Lipová|1520/3", "Žabovřesky|bytový dům", "1520/3|ne", "602 00|ne"))
                    O.addBlock_F_ObalkaBudovy_0_Nadpis(Host.Rows("x"))
                End Sub)
            ' finish heads and numbers every page after the first, which it leaves out of the count.
            Assert.Equal(3, pages.Count)
            Assert.Contains("PRŮKAZ ENERGETICKÉ NÁROČNOSTI BUDOVY", pages(0))
            Assert.Contains("Lipová 1520/3", pages(0))
            ' The first page carries none of the protocol heading that the later pages get.
            Assert.DoesNotContain("PROTOKOL PRŮKAZU", pages(0))
            Assert.Contains("Evidenční číslo průkazu: EV-2024/17", pages(1))
            Assert.Contains("IDENTIFIKAČNÍ ÚDAJE", pages(1))
            Assert.Contains("Obec: Brno", pages(1))
            ' EndsWith checks that the page number is the last text on the page, counted 1 of 2
            ' because the first page is left out.
            Assert.EndsWith("PROTOKOL PRŮKAZU 1 / 2", pages(1))
            Assert.Contains("OBÁLKA BUDOVY", pages(2))
            Assert.EndsWith("PROTOKOL PRŮKAZU 2 / 2", pages(2))
        End Using
    End Sub

    <Fact>
    Public Sub ProtokolKEnergetickeStitkuObalkyBudovy2013()
        Using H As New Host
            Dim O As New ProtokolKEnergetickeStitkuObalkyBudovy2013
            Dim pages = Run(H, "CALIBRI", O,
                Sub()
                    O.addBlock_IdentifikacniUdaje(Host.Rows("Lipová 1520/3, Brno", "Žabovřesky", "1520/3", "Jan Novák"))
                    O.addBlock_CharakteristikaBudovy(Host.Rows("2450,5", "1230,2", "0,50"))
                    O.addBlock_CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci(Host.Rows("Obvodová stěna|310,0|0,25|0,30", "nesplňují"))
                End Sub)
            ' Three blocks with these short rows all fit on one page.
            Assert.Single(pages)
            Assert.Contains("Protokol k energetickému štítku obálky budovy", pages(0))
            Assert.Contains("Lipová 1520/3, Brno", pages(0))
            Assert.Contains("2450,5", pages(0))
            Assert.Contains("Obvodová stěna 310,0 0,25 0,30", pages(0))
            ' The last row is the value of the choice field.
            Assert.Contains("nesplňují", pages(0))
        End Using
    End Sub
End Class
