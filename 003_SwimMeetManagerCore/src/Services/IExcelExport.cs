/*
 * Declares a cancellable asynchronous export; the caller may pass a progress receiver or null.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using SwimMeetManager.Core.Models.Export;

namespace SwimMeetManager.Core.Services;

public interface IExcelExport
{
    Task ExportAsync(CancellationToken token, IProgress<ExportProgress>? progress);
}
