/*
 * Hands out unused file paths inside a per-application folder under the system temp directory, and
 * deletes that folder.
 */
using System.Text.RegularExpressions;

namespace DataModel.Services
{
    public class TempFileService
    {
        private readonly Settings settings;

        public TempFileService(Settings settings)
        {
            this.settings = settings;
        }

        public string GetTempFileName(string fileName, string extension)
        {
            // Without a name, a GUID in N format plus the extension is used.
            fileName ??= $"{Guid.NewGuid():N}{extension}";
            string tempFileName = Path.Combine(Path.GetTempPath(), settings.ApplicationName);
            Directory.CreateDirectory(tempFileName);
            string ff = Path.Combine(tempFileName, fileName);
            FileInfo fileInfo = new FileInfo(ff);
            if (!fileInfo.Exists)
            {
                return ff;
            }
            else
            {
                // When the name is taken, a numeric suffix is added or raised and the check
                // repeats recursively. For example, report.pdf becomes report (1).pdf, and if that
                // exists, report (2).pdf.
                Regex regex = new Regex($" \\((\\d+)\\)\\{extension}$");
                Match match = regex.Match(fileInfo.Name);
                if (match.Success)
                {
                    string output = match.Groups[0].Value;
                    int value = Convert.ToInt32(match.Groups[1].Value);
                    return GetTempFileName($"{fileInfo.Name[..(fileInfo.Name.Length - output.Length)]} ({value + 1}){extension}", extension);
                }
                else
                {
                    return GetTempFileName($"{fileInfo.Name[..^4]} (1){extension}", extension);
                }
            }
        }

        public void DeleteTempFolder()
        {
            try
            {
                string tempFileName = Path.Combine(Path.GetTempPath(), settings.ApplicationName);
                if (Directory.Exists(tempFileName))
                {
                    // Deletes the folder and everything in it. Any failure, such as a file still
                    // being open, is ignored.
                    Directory.Delete(tempFileName, true);
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
