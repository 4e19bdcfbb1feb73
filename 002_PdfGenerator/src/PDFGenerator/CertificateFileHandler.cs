/*
 * Turns a downloaded certificate zip into HTML output and copies the results into a folder next to
 * the current directory. Start runs fixed steps in order: it empties the per-report working
 * folder, extracts the zip into it, passes the JSON files and HTML template from its data
 * subfolder to HTML_Generator, and copies data/result into ../result/<working folder>. Every step
 * builds its paths from the same report-number folder name, relative to the current directory. Any
 * exception leaves Start early, so the finish callback is reached only when all steps succeed.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace PDFGenerator
{
    class CertificateFileHandler
    {
        private readonly PDFGeneratorArgs pDFGeneratorArgs;
        private readonly ICertificateFileHandlerCallback callback;

        public CertificateFileHandler(PDFGeneratorArgs pDFGeneratorArgs, ICertificateFileHandlerCallback callback)
        {
            this.pDFGeneratorArgs = pDFGeneratorArgs;
            this.callback = callback;
        }

        public void Start()
        {
            // Emptying the folder first matters because ExtractToDirectory throws when a file it
            // would write already exists.
            CleanDestFolder();

            Unzip();

            GenerateHTML();

            MoveResultFolder();

            callback.PDF_Generate_Finish();
        }

        /// <summary>
        /// Removes the folder's contents but keeps the folder itself, and does nothing if the
        /// folder does not exist yet.
        /// </summary>
        private void CleanDestFolder()
        {
            string workingFolder = GetWorkingFolder();
            if (Directory.Exists(workingFolder))
            {
                DirectoryInfo di = new DirectoryInfo(workingFolder);
                foreach (FileInfo file in di.GetFiles())
                {
                    file.Delete();
                }
                foreach (DirectoryInfo dir in di.GetDirectories())
                {
                    dir.Delete(true);
                }
            }
        }

        private void Unzip()
        {
            System.IO.Compression.ZipFile.ExtractToDirectory(pDFGeneratorArgs.FileName(), GetWorkingFolder());
        }

        private void GenerateHTML()
        {
            HTML_Generator.Generate(GetJSONFiles(), GetTemplateFile());
        }

        private void MoveResultFolder()
        {
            // For ReportNum "123", the source is cert_123/data/result under the current directory
            // and the target is <parent of current directory>/result/cert_123.
            var resultFolder = Path.GetFullPath(Path.Combine(Directory.GetCurrentDirectory(), GetWorkingFolder(), "data", "result"));
            var dateFolder = Path.GetFullPath(Path.Combine(Directory.GetParent(Directory.GetCurrentDirectory()).FullName, "result", GetWorkingFolder()));

            // The target is recreated from scratch because File.Copy without overwrite throws if a
            // file of that name is already there.
            if(Directory.Exists(dateFolder))
            {
                Directory.Delete(dateFolder, true);
            }

            Directory.CreateDirectory(dateFolder);

            // Only top-level files are copied, so subfolders of data/result are not carried over.
            foreach (var file in Directory.GetFiles(resultFolder))
                File.Copy(file, Path.Combine(dateFolder, Path.GetFileName(file)));

        }

        private String GetWorkingFolder()
        {
            return "cert_" + pDFGeneratorArgs.ReportNum;
        }

        private List<JSONFile> GetJSONFiles()
        {
            string workingPath = GetWorkingFolder();
            // The search is not recursive and is relative to the current directory, so the zip
            // must put its JSON files directly in data.
            String[] allfiles = Directory.GetFiles(workingPath + "/data");
            List<JSONFile> filesJSON = new List<JSONFile>();

            foreach (string file in allfiles)
            {
                // The suffix check is case-sensitive, so a file ending in ".JSON" is skipped.
                if (file.EndsWith(".json"))
                {
                    filesJSON.Add(new JSONFile { FileName = file });
                }
            }

            if (filesJSON.Count > 0)
                return filesJSON;
            else
                throw new FileNotFoundException("JSON file not found.");
        }

        private String GetTemplateFile()
        {
            string templateFileName = null;
            String[] allfiles = Directory.GetFiles(GetWorkingFolder() + "/data");
            foreach (string file in allfiles)
            {
                // If several .html files are present, the last one returned by GetFiles is used.
                if (file.EndsWith(".html"))
                {
                    templateFileName = file;
                }
            }

            if (templateFileName != null)
                return templateFileName;
            else
                throw new FileNotFoundException("Template file not found.");
        }

    }
}
