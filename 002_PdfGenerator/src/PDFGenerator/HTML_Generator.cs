/*
 * Builds PDF certificates from JSON arrays and one HTML template. Each JSON element fills a fresh
 * copy of the template's table with id tbl_cert: spans whose id matches a JSON key receive the
 * HTML-encoded value. The filled tables then replace the original table in a fresh copy of the
 * template. That HTML is written to a result folder beside the JSON file and converted by
 * launching wkhtmltopdf.exe. A static flag chooses between one PDF per JSON file and one PDF per
 * element; the per-element mode runs up to five converter processes at once, tracked in a shared
 * static list, and afterwards reconverts, one at a time, any element whose PDF is missing.
 */
using System;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.IO;
using Newtonsoft.Json.Linq;
using HtmlAgilityPack;
using System.Diagnostics;
using System.Windows;

namespace PDFGenerator
{
    class HTML_Generator
    {
        /// <summary>
        /// Holds the template most recently loaded by GetHtmlDocument.
        /// </summary>
        public static HtmlDocument htmlDocument = null;
        /// <summary>
        /// Selects the per-element mode in Generate and the A3, zoom 1.1 converter options in
        /// ConvertHtmlToPdf.
        /// </summary>
        static bool GEN_ONE_TRANSACTION_ONE_PDF = false;
        /// <summary>
        /// Converter processes started without waiting; Generate polls HasExited and removes
        /// finished ones to cap concurrency.
        /// </summary>
        static List<Process> PDFConvertList = new List<Process>();
        /// <summary>
        /// Each file's text must parse as a top-level JSON array, since both branches call
        /// JArray.Parse on it.
        /// </summary>
        public static void Generate(List<JSONFile> fileList, string templateFile)
        {
            IList<string> tableList = new List<string>();
            // The template is turned back into a string so that every file and element gets a
            // freshly parsed copy, because RenderNewTable and GetNewTemplate change the nodes they
            // are given.
            HtmlDocument doc = GetHtmlDocument(templateFile);    //get Template file for HTML

            //load Template file to node
            string templateHTML = doc.DocumentNode.OuterHtml;
            //foreach file
            foreach (var file in fileList)
            {
                tableList = new List<string>();
                string json = File.ReadAllText(file.FileName);

                // The template must contain table#tbl_cert, since GetNewTable reads this node's
                // OuterHtml.
                HtmlNode tableInTemplate = GetTemplateTableNode(HtmlNode.CreateNode(templateHTML));
                if (GEN_ONE_TRANSACTION_ONE_PDF)
                {
                    //split json array to single transaction
                    JArray jsonListToProcess = JArray.Parse(json);
                    JArray temp = new JArray();
                    string cId = "";
                    string imei = "";
                    // Output names are built in the JSON file's own folder, with a trailing
                    // backslash added for concatenation.
                    string Jath = System.IO.Directory.GetParent(file.FileName).ToString();
                    Jath = Jath + "\\";

                    int Loop = 0;
                    bool sa = false;
                    foreach (JToken j in jsonListToProcess.Children())
                    {
                        temp.Clear();
                        cId = "";
                        imei = "";
                        tableList.Clear();
                        // temp holds only the current element, so GetNewTable returns exactly one
                        // table for it.
                        temp.Add(j);

                        // FD_IMEI and _id form the output name, for example FD_IMEI 3569 and _id
                        // a1 give 3569_a1.json, which ConvertHtmlToPdf turns into
                        // result\3569_a1.html and result\3569_a1.pdf.
                        var values = JsonConvert.DeserializeObject<Dictionary<string, dynamic>>(j.ToString());
                        if (values.TryGetValue("_id", out dynamic _id)) cId = _id;
                        if (values.TryGetValue("FD_IMEI", out dynamic p_imei)) imei = p_imei;

                        var list = GetNewTable(tableInTemplate, temp);
                        foreach (var l in list)
                        {
                            tableList.Add(l.OuterHtml);
                        }
                        Loop += 1;

                        sa = false;
                        var tem = GetNewTemplate(templateHTML, tableList);
                        // With fewer than five converters still listed, the next one starts
                        // immediately without waiting.
                        if (PDFConvertList.Count < 5)
                        {
                            ConvertHtmlToPdf(Jath + p_imei+"_"+_id+".json", tem, sa);
                        }
                        else
                        {
                            // Otherwise the first exited process found is removed on each pass,
                            // sleeping 100 ms while five or more remain, so a slot is freed before
                            // starting another.
                            while (PDFConvertList.Count >= 5)
                            {
                                for (int i = 0; i < PDFConvertList.Count; i++)
                                {
                                    if (PDFConvertList[i].HasExited)
                                    {
                                        PDFConvertList.RemoveAt(i);
                                        break;
                                    }
                                }
                                if (PDFConvertList.Count >= 5)
                                {
                                    System.Threading.Thread.Sleep(100);
                                }
                            }
                            ConvertHtmlToPdf(Jath + p_imei+ "_" + _id + ".json", tem, sa);
                        }
                    }
                    // Waits for the remaining converters, counting one-second sleeps; after more
                    // than 120 of them the list is cleared without stopping those processes, and
                    // the loop ends.
                    int crash = 0;
                    while (PDFConvertList.Count > 0)
                    {
                        for (int i = 0; i < PDFConvertList.Count; i++)
                        {
                            if (PDFConvertList[i].HasExited)
                            {
                                PDFConvertList.RemoveAt(i);
                                // Stepping back keeps the index on the element that shifted into
                                // the removed slot, so none is skipped.
                                i--;
                            }
                        }
                        if (PDFConvertList.Count > 0)
                        {
                            System.Threading.Thread.Sleep(1000);
                            crash += 1;
                        }
                        if (crash > 120)
                        {
                            PDFConvertList.Clear();
                            break;
                        }
                    }
                    // Second pass: every element whose PDF is not in the result folder, for
                    // example after the timeout above, is rebuilt and converted with the default
                    // wait, so these run one after another.
                    foreach (JToken j in jsonListToProcess.Children())
                    {
                        var values = JsonConvert.DeserializeObject<Dictionary<string, dynamic>>(j.ToString());
                        if (values.TryGetValue("_id", out dynamic _id)) cId = _id;
                        if (values.TryGetValue("FD_IMEI", out dynamic p_imei)) imei = p_imei;

                        if (!File.Exists(Jath + "result\\" + p_imei + "_" + _id + ".pdf"))
                        {
                            temp.Clear();
                            tableList.Clear();
                            temp.Add(j);
                            var list = GetNewTable(tableInTemplate, temp);
                            foreach (var l in list)
                            {
                                tableList.Add(l.OuterHtml);
                            }
                            var tem = GetNewTemplate(templateHTML, tableList);
                            ConvertHtmlToPdf(Jath + p_imei + "_" + _id + ".json", tem);
                        }
                    }
                }
                else
                {
                    // Elements are kept when showCertificateLink is missing or converts to true;
                    // all kept elements go into one PDF.
                    JArray jsonListToProcess = new JArray();
                    foreach (JToken j in JArray.Parse(json).Children())
                    {
                        var values = JsonConvert.DeserializeObject<Dictionary<string, dynamic>>(j.ToString());
                        if (values.TryGetValue("showCertificateLink", out dynamic show))
                        {
                            if (Convert.ToBoolean(show))
                                jsonListToProcess.Add(j);
                        }
                        else
                        {
                            jsonListToProcess.Add(j);
                        }

                    }

                    var list = GetNewTable(tableInTemplate, jsonListToProcess);
                    foreach (var l in list)
                    {
                        tableList.Add(l.OuterHtml);
                    }
                    var build = GetNewTemplate(templateHTML, tableList);
                    // The PDF takes the JSON file's name, and the call waits for the converter to
                    // exit.
                    ConvertHtmlToPdf(file.FileName, build);

                }
            }
        }
        /// <summary>
        /// Fills one table per element, then suffixes quoted ids with the element's index so
        /// several tables can sit in one document without clashing ids.
        /// </summary>
        private static IList<HtmlNode> GetNewTable(HtmlNode tableNode, JArray jArray)
        {
            IList<HtmlNode> list = new List<HtmlNode>();
            string templateTable = tableNode.OuterHtml;
            int index = 0;
            foreach (var j in jArray.Children())
            {
                Dictionary<string, dynamic> values = JsonConvert.DeserializeObject<Dictionary<string, dynamic>>(j.ToString());
                var tempTableNode = RenderNewTable(values, HtmlNode.CreateNode(templateTable));
                // No null check here, unlike the li query below, so the table must contain at
                // least one span.
                var spanList = tempTableNode.SelectNodes("//span");
                string newTable = tempTableNode.OuterHtml;
                foreach (var s in spanList)
                {
                    string replaceStr = s.Id;
                    if (replaceStr.Length > 0)
                    {
                        // Example for span id firm_tel at index 2: every quoted "firm_tel" or
                        // 'firm_tel' in the table HTML, whether an attribute or a script string,
                        // becomes firm_tel2.
                        newTable = newTable.Replace("\"" + replaceStr + "\"", "\"" + replaceStr + index + "\"");
                        newTable = newTable.Replace("'" + replaceStr + "'", "'" + replaceStr + index + "'");
                        if (replaceStr == "now")
                        {
                            newTable = newTable.Replace("Date.now" + index, "Date.now");
                        }
                        // Occurrences followed by a colon, such as object keys like "firm_tel":,
                        // are put back to the original name.
                        newTable = newTable.Replace("\"" + replaceStr + index + "\":", "\"" + replaceStr + "\":");
                        newTable = newTable.Replace("'" + replaceStr + index + "':", "'" + replaceStr + "':");
                    }
                }
                // List items with ids get the same renaming; this query can return null when the
                // table has no li elements, hence the check.
                spanList = tempTableNode.SelectNodes("//li");
                if (spanList != null)
                {
                    foreach (var s in spanList)
                    {
                        string replaceStr = s.Id;
                        if (replaceStr.Length > 0)
                        {
                            newTable = newTable.Replace("\"" + replaceStr + "\"", "\"" + replaceStr + index + "\"");
                            newTable = newTable.Replace("'" + replaceStr + "'", "'" + replaceStr + index + "'");
                            newTable = newTable.Replace("\"" + replaceStr + index + "\":", "\"" + replaceStr + "\":");
                            newTable = newTable.Replace("'" + replaceStr + index + "':", "'" + replaceStr + "':");
                        }
                    }
                }
                // The renamed HTML is parsed again, so the returned nodes carry the suffixed ids.
                list.Add(HtmlNode.CreateNode(newTable));
                index += 1;
            }
            return list;
        }
        /// <summary>
        /// Changes tableNode in place and returns it; spans without an id, or whose id is not a
        /// JSON key, are left as they are.
        /// </summary>
        private static HtmlNode RenderNewTable(Dictionary<string, dynamic> dictValues, HtmlNode tableNode)
        {
            HtmlNodeCollection nodeCollection = tableNode.SelectNodes("//span");
            HtmlNode parentNode = null;
            foreach (var node in nodeCollection)
            {
                parentNode = node.ParentNode;
                if (node.Id != "")
                {
                    string htmlCode = node.OuterHtml;
                    //only if json contains the span id as a key
                    //we render the node with that value and replace the target node
                    if (dictValues.TryGetValue(node.Id, out dynamic rawValue))
                    {
                        // The value is encoded before insertion, for example A&B becomes A&amp;B.
                        string value = HtmlDocument.HtmlEncode(Convert.ToString((object)rawValue));
                        //tag span with attribute
                        //opening tag must be closed with a right angle
                        //example cannot use <span id="firm_tel"
                        //but must use <span id="firm_tel">
                        if (htmlCode.IndexOf("><") >= 0)
                        {
                            // An empty span such as <span id="x"></span> gets the value between
                            // its tags.
                            htmlCode = htmlCode.Replace("><", ">" + value + "<");
                        }
                        else
                        {
                            // A span with content keeps only its opening tag, up to the first
                            // closing angle, followed by the value and </span>; for example <span
                            // id="x">old</span> becomes <span id="x">new</span>.
                            htmlCode = htmlCode.Substring(0, htmlCode.IndexOf(">") + 1) + value + "</span>";
                        }
                        parentNode.ReplaceChild(HtmlNode.CreateNode(htmlCode), node);
                    }
                }
            }
            return tableNode;
        }
        /// <summary>
        /// Works on a fresh parse of the template string, removes its tbl_cert table and appends
        /// each filled table to that table's former parent in list order.
        /// </summary>
        private static HtmlNode GetNewTemplate(string document, IList<string> tableList)
        {
            Console.WriteLine("Total table= " + tableList.Count);
            HtmlNode newTemplate = HtmlNode.CreateNode(document);
            HtmlNode tableNode = GetTemplateTableNode(newTemplate);

            HtmlNode parent = tableNode.ParentNode;
            tableNode.ParentNode.RemoveChild(tableNode);
            foreach (var t in tableList)
            {
                // AppendChild places the tables at the end of the parent, after any siblings that
                // followed the original table.
                parent.AppendChild(HtmlNode.CreateNode(t));
            }
            return newTemplate;
        }
        private static HtmlNode GetTemplateTableNode(HtmlNode node)
        {
            // Returns the first table with id tbl_cert in the node's document.
            return node.SelectSingleNode("//table[@id='tbl_cert'] ");
        }
        private static HtmlDocument GetHtmlDocument(string path)
        {
            htmlDocument = new HtmlDocument();
            // The template is read as UTF-8.
            htmlDocument.Load(path, System.Text.Encoding.UTF8);
            return htmlDocument;
        }
        /// <summary>
        /// Example: a filepath of C:\data\x.json writes C:\data\result\x.html and converts it to
        /// C:\data\result\x.pdf. Replace changes every "json" substring in the file name, not only
        /// the extension.
        /// </summary>
        private static void ConvertHtmlToPdf(string filepath, HtmlNode document, bool waitForExit = true)
        {
            string htmlFilePath = Path.GetFileName(filepath).Replace("json", "html");
            string convertedPdfFilePath = Path.GetFileName(filepath).Replace("json", "pdf");
            string Location2 = System.IO.Directory.GetParent(filepath).ToString();
            string Location3 = Location2.Insert(Location2.Length, "\\result");
            if (!Directory.Exists(Location3))
            {
                //if directory not exists, create it
                Directory.CreateDirectory(Location3);
            }
            // A require.js beside the JSON file is copied once into the result folder, where the
            // generated HTML is written.
            if (File.Exists(Location2 + "\\require.js") && !File.Exists(Location3 + "\\require.js"))
            {
                Console.WriteLine("copy require.js to result folder");
                File.Copy(Location2 + "\\require.js", Location3 + "\\require.js");
            }
            htmlFilePath = Location3 + "\\" + htmlFilePath;
            convertedPdfFilePath = Location3 + "\\" + convertedPdfFilePath;
            File.WriteAllText(htmlFilePath, document.OuterHtml);
            ProcessStartInfo processStartInfo = null;
            // The per-element mode prints at A3 with zoom 1.1; the other mode uses the converter's
            // defaults. Both pass -q.
            if (GEN_ONE_TRANSACTION_ONE_PDF)
            {
                processStartInfo = new ProcessStartInfo("wkhtmltopdf.exe", "-q --zoom 1.1 --page-size A3 \"" + htmlFilePath + "\" \"" + convertedPdfFilePath + "\"")
                {
                    UseShellExecute = false,
                    CreateNoWindow = true,
                };
            }
            else
            {
                processStartInfo = new ProcessStartInfo("wkhtmltopdf.exe", "-q \"" + htmlFilePath + "\" \"" + convertedPdfFilePath + "\"")
                {
                    UseShellExecute = false,
                    CreateNoWindow = true,
                };
            }
            Process p = Process.Start(processStartInfo);
            // Waiting blocks the caller; otherwise the process is added to the shared list that
            // Generate polls.
            if (waitForExit)
            {
                p.WaitForExit();
            }
            else
            {
                PDFConvertList.Add(p);
            }
        }
    }
}
