/*
 * Manages the application license by keeping one encrypted record in the current user's registry
 * and checking it against the license server. The record is a RegistryLicense serialized by
 * DataContractSerializer, encrypted by EncryptionService with Key and stored under the value name
 * LicensePath through RegistryManager. InitAsync first tries the online check, which reads the
 * stored id and user, asks the server and rewrites the record with the server's dates. If that
 * fails, InitAsync falls back to the stored record as it is. RegisterLicenseAsync registers,
 * rechecks, writes the record and reloads License and LicenseId from the registry; the public
 * properties only read that shared state.
 */
using System.Diagnostics.CodeAnalysis;
using System.Runtime.Serialization;
using System.Text;
using DataModel.Services;
using DataModel.RalteVik;
using DataModel.RalteVik.Api.License.IsLicenseUserValid;
using DataModel.RalteVik.Api.License.RegisterLicense;
using DataModel.RalteVik.Models;

namespace DataModel;

public class LicenseManager
{
    /// <summary>
    /// Used for both Encrypt and Decrypt, so records written with one key can only be read back
    /// with the same key.
    /// </summary>
    private const string Key = "00000000-0000-0000-0000-000000000000";

    /// <summary>
    /// Serves as the registry value name, not a folder, in both CreateRegistryLicenseAsync and
    /// GetRegistryLicense.
    /// </summary>
    private const string LicensePath = "License";
    private const string LicenseFile = "License.key";
    private static readonly byte[] Iv = [56, 25, 37, 99, 47, 4, 3, 88, 31, 8, 88, 57, 238, 159, 21, 153];

    /// <summary>
    /// Stays null until a license is loaded; the LicenseId getter throws while it is null.
    /// </summary>
    private string? licenseId;
    private readonly RalteVikClient client;

    public LicenseManager(RalteVikClient client)
    {
        this.client = client;
    }

    public async Task InitAsync()
    {
        var licensePath = Path.Combine(LicensePath, LicenseFile);

        if ( License is not null )
        {
            LicenseId = "Decrypted";
        }

        // The server is asked only when no license is held or it reports itself invalid. The
        // registry fallback yields (null, empty id) when nothing is stored.
        if ( License is null || License.IsValid == false )
        {
            if ( await CheckOnlineLicenseAsync() == false )
            {
                (License, LicenseId) = await CheckRegistryLicenseAsync();
            }
        }
    }

    public License? License { get; private set; }
    public string LicenseName => IsLicensed ? License.Name : "Neregistrovaná";

    /// <summary>
    /// Tells the compiler that License is non-null whenever this is true, which lets LicenseName,
    /// Valid and DaysToExpiration dereference it without checks.
    /// </summary>
    [MemberNotNullWhen(true, nameof(License))]
    public bool IsLicensed => License is not null;

    /// <summary>
    /// Both ends are inclusive, so a license whose ValidTo is today still counts as valid.
    /// </summary>
    public bool Valid => IsLicensed && License.ValidSince <= DateTime.Today && License.ValidTo >= DateTime.Today;
    /// <summary>
    /// Whole days from today, truncated toward zero; ValidTo ten days ahead gives 10, today gives 0
    /// and a past date gives a negative count. Returns -1 when there is no license.
    /// </summary>
    public int DaysToExpiration => IsLicensed is false ? -1 : (int)(License.ValidTo - DateTime.Today).TotalDays;

    public string LicenseId
    {
        // After InitAsync returns this is always set, holding an empty string when no record
        // exists.
        get => licenseId ?? throw new InvalidOperationException("LicenseId not initialized");
        private set => licenseId = value;
    }

    public async Task RegisterLicenseAsync(string licenseId, string userId)
    {
        if ( string.IsNullOrEmpty(licenseId) )
        {
            throw new ArgumentException("Pole ID licence musí být vyplněno.", nameof(licenseId));
        }

        if ( string.IsNullOrEmpty(userId) )
        {
            throw new ArgumentException("Pole uživatelské jméno musí být vyplněno.", nameof(userId));
        }

        // A null result is not treated as an error; only an explicit Error flag throws.
        var result = await client.Api.License.RegisterLicense.PostAsync(
            requestConfiguration: configuration =>
            {
                configuration.QueryParameters.LicenseId = licenseId;
                configuration.QueryParameters.UserGuid = userId;
            });

        if ( result?.Error == true )
        {
            throw new Exception(result.ErrorMessage);
        }

        var items = await client.Api.License.IsLicenseUserValid.GetAsync(configuration =>
        {
            configuration.QueryParameters.LicenseId = licenseId;
            configuration.QueryParameters.UserGuid = userId;
        });

        // The record is written only when the server confirms validity with both dates. Otherwise
        // the reload below returns whatever was stored before.
        if ( items is {IsValid: true, ValidFrom: not null, ValidTo: not null} )
        {
            await CreateRegistryLicenseAsync(licenseId, userId, items.ValidFrom.Value.Date, items.ValidTo.Value.Date);
        }

        (License, LicenseId) = await CheckRegistryLicenseAsync();
    }

    /// <summary>
    /// Returns true only when the stored record has both an id and a user name and the server
    /// confirms them with dates. Any exception, including a failed decrypt or request, returns
    /// false.
    /// </summary>
    private async Task<bool> CheckOnlineLicenseAsync()
    {
        try
        {
            string? licenseId = null;
            string? userName = null;

            var licence = await GetRegistryLicense();
            if ( licence is not null )
            {
                licenseId = licence.Id;
                userName = licence.UserName;
            }

            if ( string.IsNullOrEmpty(licenseId) is false && string.IsNullOrEmpty(userName) is false )
            {
                // Set before the server call, so the stored id stays in LicenseId even if the
                // check then fails.
                LicenseId = licenseId;

                var items = await client.Api.License.IsLicenseUserValid.GetAsync(configuration =>
                {
                    configuration.QueryParameters.LicenseId = licenseId;
                    configuration.QueryParameters.UserGuid = userName;
                });

                if ( items is {IsValid: true, ValidFrom: not null, ValidTo: not null} )
                {
                    // The user name becomes the license name; the two other text fields are left
                    // empty.
                    License = new License(userName, string.Empty, string.Empty, items.ValidFrom.Value.Date, items.ValidTo.Value.Date);
                    // Rewrites the stored record with the server's dates, so the registry fallback
                    // reflects the last successful check.
                    await CreateRegistryLicenseAsync(licenseId, userName, items.ValidFrom.Value.Date, items.ValidTo.Value.Date);
                    return true;
                }
            }

            return false;
        }
        catch ( Exception )
        {
        }

        return false;
    }

    /// <summary>
    /// Overwrites any earlier record. The serializer output is XML text, which is encrypted as a
    /// whole.
    /// </summary>
    private async Task CreateRegistryLicenseAsync(string licenseId, string? userId, DateTime validFrom, DateTime validTo)
    {
        var licenseData = new RegistryLicense {Id = licenseId, UserName = userId, ValidFrom = validFrom, ValidTo = validTo};

        using var ms = new MemoryStream();
        var serializer = new DataContractSerializer(typeof(RegistryLicense));
        serializer.WriteObject(ms, licenseData);
        var json = Encoding.UTF8.GetString(ms.ToArray());

        EncryptionService encryptionService = new();
        var enc = encryptionService.Encrypt(json, Key);

        await RegistryManager.SetRegistryValueAsync(LicensePath, enc);
    }

    /// <summary>
    /// Any failure to read, decrypt or deserialize is reported the same way as a missing record.
    /// </summary>
    private async Task<(License? License, string LicenseId)> CheckRegistryLicenseAsync()
    {
        try
        {
            var licence = await GetRegistryLicense();
            if ( licence is null )
            {
                return (null, string.Empty);
            }

            return (new License(licence.UserName, string.Empty, string.Empty, licence.ValidFrom, licence.ValidTo), licence.Id);
        }
        catch ( Exception )
        {
            return (null, string.Empty);
        }
    }

    /// <summary>
    /// Returns null for a missing or empty value or an object of another type. Decrypt and
    /// deserialization exceptions propagate, and both callers catch them.
    /// </summary>
    private async Task<RegistryLicense?> GetRegistryLicense()
    {
        var xml = await RegistryManager.GetRegistryValueAsync(LicensePath);

        if ( string.IsNullOrEmpty(xml) )
        {
            return null;
        }

        EncryptionService s = new();
        var dec = s.Decrypt(xml, Key);

        // UTF-8 here matches the encoding used when the record was written.
        await using var ms = new MemoryStream(Encoding.UTF8.GetBytes(dec));
        var serializer = new DataContractSerializer(typeof(RegistryLicense));
        if ( serializer.ReadObject(ms) is RegistryLicense licenseData )
        {
            return licenseData;
        }

        return null;
    }
}
