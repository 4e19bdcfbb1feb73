/*
 * Defines the notice sent when PDF generation has finished.
 */
namespace PDFGenerator
{
    interface ICertificateFileHandlerCallback
    {
        void PDF_Generate_Finish();
    }
}
