using System.Windows;

namespace PDFGenerator
{
    public partial class App : Application
    {
    }
}
