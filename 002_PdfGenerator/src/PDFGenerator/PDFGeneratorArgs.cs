/*
 * Holds the server URL and report number and derives the zip name "cert_<ReportNum>.zip" and the
 * base download URL.
 */
using System;
using System.Collections.Generic;

namespace PDFGenerator
{
    class PDFGeneratorArgs
    {  
        public String URL { get; set; }
        public String ReportNum { get; set; }

        public string FileName()
        {
            return "cert_" + ReportNum + ".zip";
        }

        public string GetServerURL()
        {
            String url = this.URL;
            if(url.EndsWith("/") || url.EndsWith("\\"))
            {
                url = url.Remove(url.Length -1, 1);
            }
            url += "/reports/certs/";
            return url;
        }

    }
}
