/*
 * Runs a window that takes a report number and turns it into a PDF in two stages. The server URL
 * is read from the command line when the window is built, and the report number is copied from the
 * text box when Convert is clicked or Enter is pressed. A download starts with a callback that
 * holds a certificate handler already built. When the download finishes, that handler is started,
 * and its own callback re-enables the inputs and reports success. The inputs stay disabled from
 * the click until the download fails or the handler signals completion.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Markup;

namespace PDFGenerator
{
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();

            // Sets the URL on the shared args object before any conversion can be requested.
            this.SetServerURL();
        }

        private void ConvertButton_Click(object sender, RoutedEventArgs e)
        {
            // An empty box only shows a message and leaves the controls enabled.
            if (this.txtReportNumber.Text.Length > 0)
            {
                // Only ShowErrorMessage or the PDF finish callback re-enables these.
                this.EnableControlerItem(false);
                this.SetReportNum();
                this.DownloadFile();
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Report number empty");
            }
        }

        /// <summary>
        /// Enter reuses the click path, so the same empty check and disabling apply.
        /// </summary>
        private void OnKeyDownHandler(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                this.ConvertButton_Click(sender, e);
            }
        }


        private void SetServerURL()
        {
            if (this.pDFGeneratorArgs == null)
            {
                this.pDFGeneratorArgs = new PDFGeneratorArgs();
            }
            try
            {
                // Element 0 is the program itself, so Args[1] is the first user argument.
                string[] Args = System.Environment.GetCommandLineArgs();

                this.pDFGeneratorArgs.URL = Args[1];
            }
            catch (System.IndexOutOfRangeException)
            {
                // Reached when no argument was given, so a built-in server URL is used.
                this.pDFGeneratorArgs.URL = @"http://reports-server.example/";
            }
        }

        private void SetReportNum()
        {
            // Created here and in SetServerURL, so either setter may run first.
            if (this.pDFGeneratorArgs == null)
            {
                this.pDFGeneratorArgs = new PDFGeneratorArgs();
            }
            this.pDFGeneratorArgs.ReportNum = this.txtReportNumber.Text;
        }

        private void DownloadFile()
        {
            DownloadFile downloadFile = new DownloadFile();
            // The certificate handler is built now but started only when the download callback
            // reports completion.
            downloadFile.StartDownload(this.pDFGeneratorArgs, new LocalDownloadCallback(this, GetCertificateFileHandler()));
        }

        private CertificateFileHandler GetCertificateFileHandler()
        {
            return new CertificateFileHandler(this.pDFGeneratorArgs, new LocalCertificateFileHandlerCallback(this));
        }


        private void EnableControlerItem(bool enable)
        {
            this.EnableTextReportNumber(enable);
            this.EnableConvertButton(enable);
        }

        private void EnableTextReportNumber(bool enable)
        {
            this.txtReportNumber.IsEnabled = enable;
        }

        private void EnableConvertButton(bool enable)
        {
            this.Convert_Button.IsEnabled = enable;
        }

        private void ShowErrorMessage(string errormsg)
        {
            // Re-enables the inputs before the modal box, so the user can retry after a failed
            // download.
            this.EnableControlerItem(true);
            System.Windows.Forms.MessageBox.Show(errormsg);
        }

        private void ShowFinishMessage()
        {
            // Uses the report number stored in the shared args by the most recent click.
            System.Windows.Forms.MessageBox.Show(this.pDFGeneratorArgs.ReportNum + " has converted to PDF.");
        }

        /// <summary>
        /// Shared by the URL setup, each click and both callbacks, and holds the URL and the report
        /// number.
        /// </summary>
        private PDFGeneratorArgs pDFGeneratorArgs;

        /// <summary>
        /// Routes download events to the window: failure goes to the error message, progress goes
        /// to the bar, and completion starts the PDF stage.
        /// </summary>
        private class LocalDownloadCallback : IDownloadFileCallback
        {
            private MainWindow mainWindow;
            private CertificateFileHandler certificateFileHandler;

            public LocalDownloadCallback(MainWindow mainWindow, CertificateFileHandler certificateFileHandler)
            {
                this.mainWindow = mainWindow;
                this.certificateFileHandler = certificateFileHandler;
            }
            public void DownloadFail(string errormsg)
            {
                this.mainWindow.ShowErrorMessage(errormsg);
            }

            public void DownloadFinish()
            {
                this.certificateFileHandler.Start();
            }

            public void Downloading(int progress)
            {
                this.mainWindow.progressBar.Value = progress;
            }
        }

        /// <summary>
        /// Ends the chain: when the PDF is done, the inputs are unlocked and a success message
        /// names the report number.
        /// </summary>
        private class LocalCertificateFileHandlerCallback : ICertificateFileHandlerCallback
        {
            private MainWindow mainWindow;

            public LocalCertificateFileHandlerCallback(MainWindow mainWindow)
            {
                this.mainWindow = mainWindow;
            }

            public void PDF_Generate_Finish()
            {
                this.mainWindow.EnableControlerItem(true);
                this.mainWindow.ShowFinishMessage();
            }
        }

        }
}
