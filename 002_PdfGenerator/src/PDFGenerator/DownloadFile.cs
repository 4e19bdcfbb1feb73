/*
 * Checks that a report's zip exists on the server, then downloads it in the background and reports
 * progress and the outcome through IDownloadFileCallback. StartDownload probes the URL with
 * IsWebFileExist. If the probe succeeds, it deletes any local file with the same name and starts
 * the download. Otherwise it reports "Report number incorrect." StartDownload can return before
 * the download ends, so the callbacks are the only way to learn the result.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;

namespace PDFGenerator
{
    class DownloadFile
    {
        
        public void StartDownload(PDFGeneratorArgs args, IDownloadFileCallback downloadFileCallback)
        {
            // The probe returns false for any WebException, such as a 404 or a network failure, as
            // well as for an HTML reply.
            if (IsWebFileExist(args.GetServerURL(), args.FileName(), downloadFileCallback))
            {
                if (File.Exists(args.FileName()))
                    File.Delete(args.FileName());

                DownloadCertification(args.GetServerURL(), args.FileName(), downloadFileCallback);

            }
            else
            {
                downloadFileCallback.DownloadFail("Report number incorrect.");
            }
        }

        /// <summary>
        /// Used only when debug mode is requested; it accepts a server certificate only when there
        /// are no SSL policy errors.
        /// </summary>
        private bool ValidateServerCertificate(
              object sender,
              X509Certificate certificate,
              X509Chain chain,
              SslPolicyErrors sslPolicyErrors)
        {

            return sslPolicyErrors == SslPolicyErrors.None;
        }

        private bool IsWebFileExist(String url, String filename, IDownloadFileCallback callback)
        {
            bool result = true;
            HttpWebResponse response = null;

            var req = (HttpWebRequest)WebRequest.Create(url + filename);
            req.Method = "GET";
            // Sends a Range header starting at byte 0, which asks for the whole file.
            req.AddRange(0);

            try
            {
                String[] args = System.Environment.GetCommandLineArgs();
                // args[0] is the program path, so args[2] is the second user argument.
                if (args.Length > 2)
                {
                    if ("DEBUG".Equals(args[2]))
                    {
                        // ServicePointManager is process-wide, so this validator also applies to
                        // every later request.
                        ServicePointManager.ServerCertificateValidationCallback =
                              new RemoteCertificateValidationCallback(ValidateServerCertificate);
                    }
                }



                response = (HttpWebResponse)req.GetResponse();

                // A UTF-8 HTML page is taken as "no such report". The comparison is exact, so
                // other HTML content types count as found.
                if (response.ContentType == "text/html; charset=utf-8")
                {
                    result = false;
                }

                
            }
            catch (WebException)
            {
                result = false;
            }
            finally
            {
                if (response != null)
                {
                    response.Close();
                }
            }
            return result;
        }


        private void DownloadCertification(string url, string file, IDownloadFileCallback downloadFileCallback)
        {
            using (var client = new WebClient())
            {
                // The zip is saved in the current directory under the same name it has on the
                // server, for example cert_123.zip.
                client.DownloadFileAsync(new Uri(url + file), file);
                client.DownloadProgressChanged += (s, e) => { downloadFileCallback.Downloading(e.ProgressPercentage); };
                client.DownloadFileCompleted += (s, e) =>
                {
                    // An error message takes priority, and a cancellation with no error is
                    // reported as "Download cancelled."
                    if (e.Error != null || e.Cancelled)
                        downloadFileCallback.DownloadFail(e.Error != null ? e.Error.Message : "Download cancelled.");
                    else
                        downloadFileCallback.DownloadFinish();
                };
            }
        }

    }
}
