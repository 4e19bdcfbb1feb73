/*
 * Downloads an update file into a temporary path and returns that path. It wraps the event-based
 * WebClient download in a Task, and passes the client's progress and completion events on to this
 * object's subscribers.
 */
using System.ComponentModel;
using System.Net;

namespace DataModel;

public class Updater
{
    private readonly Services.TempFileService tempFileService = SwimMeetManager.Core.Repository.Resolve<Services.TempFileService>();

    public event DownloadProgressChangedEventHandler DownloadProgressChanged;
    public event AsyncCompletedEventHandler DownloadFileCompleted;

    public async Task<string> DownloadUpdatorAsync(global::RalteVik.RestApi.Models.VersionUpdateData data, CancellationToken token)
    {
        // Returns null without downloading when the data, file name or URL is missing.
        if (data == null || data.FileName == null || data.UpdateFileUrl == null)
        {
            return null;
        }

        var extension = new FileInfo(data.FileName).Extension;
        // A file name without an extension is saved as .msi.
        if (string.IsNullOrEmpty(extension))
        {
            extension = ".msi";
        }
        var path = tempFileService.GetTempFileName(data.FileName, extension);
        var uri = new Uri(data.UpdateFileUrl);

        await DownloadFileAsync(uri, path, token);

        return path;
    }

    private async Task DownloadFileAsync(Uri uri, string path, CancellationToken token)
    {
        var taskSource = new TaskCompletionSource<object>();
        using (var webClient = new WebClient())
        {
            webClient.Headers.Add("Cookie: Authentication=user");
            webClient.DownloadProgressChanged += DownloadProgressChanged;
            // This handler completes the awaited task, mapping cancellation, error or success onto
            // it, so a download error surfaces as an exception from the await.
            webClient.DownloadFileCompleted += (s, e) =>
            {
                if (e.Cancelled)
                {
                    taskSource.TrySetCanceled();
                }
                else if (e.Error != null)
                {
                    taskSource.TrySetException(e.Error);
                }
                else
                {
                    taskSource.TrySetResult(null);
                }
            };
            webClient.DownloadFileCompleted += DownloadFileCompleted;

            // Cancelling the token stops the download through CancelAsync; the registration ends
            // before the client is disposed.
            using (token.Register(() => webClient.CancelAsync()))
            {
                webClient.DownloadFileAsync(uri, path);
                await taskSource.Task;
            }
        }
    }
}
