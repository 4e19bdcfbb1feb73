/*
 * Runs the certificate generator end to end in the work folder provided by WorkFolderTest.
 * HTML_Generator.Generate fills an HTML template from a JSON record file, writes the result under
 * a result folder whose name contains a backslash, and converts it to PDF. The tests check that
 * values are escaped, that records not meant to be shown are left out, and that each package in a
 * run uses its own template. They also check that CertificateFileHandler.Start empties an old
 * working folder, unzips the package and throws when there is no JSON, without calling the finish
 * callback.
 */
using System.IO.Compression;

namespace PDFGenerator.Tests;

public class ConversionTests : WorkFolderTest
{
    /// <summary>
    /// Records whether the handler reached its finish callback.
    /// </summary>
    private sealed class Callback : ICertificateFileHandlerCallback
    {
        public bool Finished;
        public void PDF_Generate_Finish() => Finished = true;
    }

    [Fact]
    public void Generate_FillsTemplateFromShownRecordsAndConvertsToPdf()
    {
        string data = Path.Combine(Work, "cert_1", "data");
        Directory.CreateDirectory(data);
        foreach (var file in Directory.GetFiles(Path.Combine(Sample, "data")))
            File.Copy(file, Path.Combine(data, Path.GetFileName(file)));
        // The program starts "wkhtmltopdf.exe"; here it finds Debian's converter under that name in the current folder.
        File.CreateSymbolicLink(Path.Combine(Work, "wkhtmltopdf.exe"), "/usr/bin/wkhtmltopdf");

        // One JSON record file is passed per call, with the template path as the second argument.
        HTML_Generator.Generate(new List<JSONFile> { new JSONFile { FileName = Path.Combine(data, "records.json") } },
            Path.Combine(data, "certificate.html"));

        // The program names its result folder with a Windows separator; the same string is read back here.
        string html = File.ReadAllText(data + "\\result\\records.html");
        // The value is HTML-escaped, and the span's id gets the record index 0 appended.
        Assert.Contains("<span id=\"holder0\">Smith &amp; Sons &lt;Ltd&gt;</span>", html);
        Assert.Contains(">C-0001<", html);
        Assert.DoesNotContain("C-0002", html);
        Assert.DoesNotContain("Withdrawn Works", html);
        Assert.Single(System.Text.RegularExpressions.Regex.Matches(html, "<table"));
        // Only the first four bytes, the PDF file signature, are compared.
        Assert.Equal("%PDF"u8.ToArray(), File.ReadAllBytes(data + "\\result\\records.pdf")[..4]);
    }

    [Fact]
    public void Generate_SecondPackageOfRun_UsesItsOwnTemplate()
    {
        File.CreateSymbolicLink(Path.Combine(Work, "wkhtmltopdf.exe"), "/usr/bin/wkhtmltopdf");
        // Writes a template and one record into the package's data folder, runs the generator and
        // returns the generated HTML.
        string Convert(string package, string heading, string field, string value)
        {
            string data = Path.Combine(Work, package, "data");
            Directory.CreateDirectory(data);
            File.WriteAllText(Path.Combine(data, "t.html"),
                $"<html><body><h1>{heading}</h1><table id=\"tbl_cert\"><tr><td><span id=\"{field}\"></span></td></tr></table></body></html>");
            File.WriteAllText(Path.Combine(data, "r.json"), $"[{{ \"{field}\": \"{value}\", \"showCertificateLink\": true }}]");
            HTML_Generator.Generate(new List<JSONFile> { new JSONFile { FileName = Path.Combine(data, "r.json") } }, Path.Combine(data, "t.html"));
            return File.ReadAllText(data + "\\result\\r.html");
        }

        string first = Convert("cert_1", "Label A", "owner", "Alice");
        // The second package runs in the same test with another heading and field, so reuse of the
        // first template would show up as "Label A".
        string second = Convert("cert_2", "Label B", "area", "123 m2");

        Assert.Contains("Label A", first);
        Assert.Contains("Label B", second);
        Assert.DoesNotContain("Label A", second);
        Assert.Contains(">123 m2<", second);
    }

    [Fact]
    public void Generate_ValueHoldingTheSpanId_IsPrintedAsGiven()
    {
        File.CreateSymbolicLink(Path.Combine(Work, "wkhtmltopdf.exe"), "/usr/bin/wkhtmltopdf");
        string data = Directory.CreateDirectory(Path.Combine(Work, "cert_1", "data")).FullName;
        File.WriteAllText(Path.Combine(data, "t.html"), "<html><body><table id=\"tbl_cert\"><tr><td><span id=\"name\"></span></td></tr></table></body></html>");
        File.WriteAllText(Path.Combine(data, "r.json"), "[{ \"name\": \"Surname Smith\" }]");

        HTML_Generator.Generate(new List<JSONFile> { new JSONFile { FileName = Path.Combine(data, "r.json") } }, Path.Combine(data, "t.html"));

        // The id becomes name0, and the value stays whole even though it contains the id's text.
        Assert.Contains("<span id=\"name0\">Surname Smith</span>", File.ReadAllText(data + "\\result\\r.html"));
    }

    [Fact]
    public void Start_PackageWithoutJson_EmptiesOldWorkingFolderThenStopsBeforeFinish()
    {
        // A left-over file from an earlier run would make the unzip throw if the folder were not emptied.
        Directory.CreateDirectory(Path.Combine(Work, "cert_3", "data"));
        File.WriteAllText(Path.Combine(Work, "cert_3", "data", "certificate.html"), "old");
        // A package holding only the template, without any JSON file.
        using (var zip = ZipFile.Open(Path.Combine(Work, "cert_3.zip"), ZipArchiveMode.Create))
            zip.CreateEntryFromFile(Path.Combine(Sample, "data", "certificate.html"), "data/certificate.html");
        var callback = new Callback();

        var error = Assert.Throws<FileNotFoundException>(() =>
            new CertificateFileHandler(new PDFGeneratorArgs { ReportNum = "3" }, callback).Start());

        Assert.Equal("JSON file not found.", error.Message);
        // The old file was replaced by the zipped copy, which shows the folder was emptied and
        // unpacked before the JSON check failed.
        Assert.NotEqual("old", File.ReadAllText(Path.Combine(Work, "cert_3", "data", "certificate.html")));
        // The exception ends the run before the finish callback is reached.
        Assert.False(callback.Finished);
    }
}
