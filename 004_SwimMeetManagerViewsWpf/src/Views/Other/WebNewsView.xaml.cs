using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows;
using System.Windows.Navigation;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class WebNewsView : Window
{
    public WebNewsViewModel ViewModel => this.GetViewModel<WebNewsViewModel>();

    public WebNewsView()
    {
        InitializeComponent();
    }

    /// <summary>
    /// Every navigation is cancelled, so the page itself never moves; web links open in the system
    /// browser instead.
    /// </summary>
    private void OnWebBrowserNavigating(object sender, NavigatingCancelEventArgs e)
    {
        // Cancel the navigation
        e.Cancel = true;

        // Extract the link. Clear the "about:" bit and remove any leading 
        // characters that we might leave behind.
        string originalLink = e.Uri?.ToString()
          .Replace("about:", "")
          .TrimStart('.', '\\', '/') ?? "";

        // Prefix relative links with the site address.
        string linkAddress = originalLink;
        // For example "about:..\news.html" trims to "news.html" and gets the site prefix; a null
        // Uri gives "" and opens the site root.
        if (!IsWebLink(linkAddress, out _))
        {
            linkAddress = "https://meetvendor.example/" + originalLink;
        }

        // Only web addresses are handed to the browser.
        if (!IsWebLink(linkAddress, out Uri? target))
        {
            return;
        }

        // Open the browser
        ProcessStartInfo sInfo = new ProcessStartInfo(target!.AbsoluteUri)
        {
            UseShellExecute = true
        };

        // The returned process is neither kept nor awaited.
        Process.Start(sInfo);
    }

    private static bool IsWebLink(string link, out Uri? uri)
    {
        return Uri.TryCreate(link, UriKind.Absolute, out uri)
            && (uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps);
    }

    protected override void OnClosing(CancelEventArgs e)
    {
        base.OnClosing(e);
        // Runs after base.OnClosing even if a handler cancelled the close.
        ViewModel.UpdateLastDateAction?.Invoke();
    }
}
