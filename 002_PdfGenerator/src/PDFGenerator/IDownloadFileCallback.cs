/*
 * Declares download callbacks for completion, failure with a message, and progress.
 */
namespace PDFGenerator
{
    interface IDownloadFileCallback
    {
        void DownloadFinish();
        void DownloadFail(string errormsg);
        void Downloading(int progress);
    }
}
