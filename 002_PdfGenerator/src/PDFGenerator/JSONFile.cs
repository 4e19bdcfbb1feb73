/*
 * Holds a single settable file name in a parameterless data class.
 */
using Newtonsoft.Json;

namespace PDFGenerator
{
    internal class JSONFile
    {
        public string FileName { get; set; }


        public JSONFile()
        {

        }
    }
}
