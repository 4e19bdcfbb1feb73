/*
 * Lets XAML bind HTML text to a WebBrowser: each change of the attached Html property loads the
 * new text into the browser.
 */
namespace SwimMeetManager.Views.Wpf.Extensions;

/// <summary>
/// Attached property Html: a WebBrowser shows the bound HTML text.
/// </summary>
public static class WebBrowserExtensions
{
    public static readonly DependencyProperty HtmlProperty = DependencyProperty.RegisterAttached(
        "Html", typeof(string), typeof(WebBrowserExtensions), new PropertyMetadata(null, OnHtmlChanged));

    public static string? GetHtml(DependencyObject element) => (string?)element.GetValue(HtmlProperty);

    public static void SetHtml(DependencyObject element, string? value) => element.SetValue(HtmlProperty, value);

    private static void OnHtmlChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
        // Elements that are not a WebBrowser are ignored; null or empty text becomes a single
        // space, so the browser is given a blank page rather than no text.
        if (d is System.Windows.Controls.WebBrowser browser)
            browser.NavigateToString(string.IsNullOrEmpty(e.NewValue as string) ? " " : (string)e.NewValue);
    }
}
