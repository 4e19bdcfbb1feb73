/*
 * Reads and writes string values under HKEY_CURRENT_USER\SOFTWARE\RalteVik\SwimMeetManager. The
 * async methods run the synchronous ones on the thread pool. The Windows-only platform warning is
 * disabled for the file.
 */
using System.Diagnostics.CodeAnalysis;
using Microsoft.Win32;

#pragma warning disable CA1416

namespace DataModel;

public static class RegistryManager
{
    private const string SoftwareKey = "SOFTWARE";
    private const string RalteVikKey = "RalteVik";
    private const string KeyName = "SwimMeetManager";

    public static async Task<string?> GetRegistryValueAsync(string name)
    {
        return await Task.Run(() => GetRegistryValue(name));
    }

    [SuppressMessage("Reliability", "CA2000:Zahoďte objekty před přemístěním mimo obor")]
    public static string? GetRegistryValue(string name)
    {
        // Each level is opened read-only and disposed on return. Any missing key in the chain
        // gives null, as does a value that is not a string.
        using var software = Registry.CurrentUser.OpenSubKey(SoftwareKey, RegistryKeyPermissionCheck.ReadSubTree);
        using var ralteVik = software?.OpenSubKey(RalteVikKey, RegistryKeyPermissionCheck.ReadSubTree);
        using var key = ralteVik?.OpenSubKey(KeyName, RegistryKeyPermissionCheck.ReadSubTree);
        return key?.GetValue(name) as string;
    }

    public static async Task SetRegistryValueAsync(string name, string value)
    {
        await Task.Run(() => SetRegistryValue(name, value));
    }

    [SuppressMessage("Reliability", "CA2000:Zahoďte objekty před přemístěním mimo obor")]
    public static void SetRegistryValue(string name, string value)
    {
        // Each level is opened writable or created if absent. If a level still cannot be obtained,
        // the null-conditional chain skips the write without error.
        using var software = Registry.CurrentUser.OpenSubKey(SoftwareKey, RegistryKeyPermissionCheck.ReadWriteSubTree) ?? Registry.CurrentUser.CreateSubKey(SoftwareKey, RegistryKeyPermissionCheck.ReadWriteSubTree);
        using var ralteVik = software?.OpenSubKey(RalteVikKey, RegistryKeyPermissionCheck.ReadWriteSubTree) ?? software?.CreateSubKey(RalteVikKey, RegistryKeyPermissionCheck.ReadWriteSubTree);
        using var key = ralteVik?.OpenSubKey(KeyName, RegistryKeyPermissionCheck.ReadWriteSubTree) ?? ralteVik?.CreateSubKey(KeyName, RegistryKeyPermissionCheck.ReadWriteSubTree);
        key?.SetValue(name, value);
    }
}
