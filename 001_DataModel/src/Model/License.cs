/*
 * License keeps a holder's details and an inclusive validity range checked against today's date;
 * RegistryLicense is a data contract whose members are written in their DataMember order.
 */
using System.Runtime.Serialization;

namespace DataModel;

/// <summary>
/// A licence of the program (holder and validity).
/// </summary>
public class License
{
    public License(string name, string address, string email, DateTime validSince, DateTime validTo)
    {
        Name = name;
        Address = address;
        Email = email;
        ValidSince = validSince;
        ValidTo = validTo;
    }

    public string Name { get; }
    public string Address { get; }
    public string Email { get; }
    public DateTime ValidSince { get; }
    public DateTime ValidTo { get; }

    /// <summary>
    /// Today has no time part, so a ValidSince of today at 10:00 is after Today and validity starts
    /// tomorrow, while a ValidTo of today at any hour still counts.
    /// </summary>
    public bool IsValid => ValidSince <= DateTime.Today && ValidTo >= DateTime.Today;
}

/// <summary>
/// The licence as kept (encrypted) in the registry.
/// </summary>
[DataContract(Name = "RegistryLicense", Namespace = "")]
public class RegistryLicense
{
    [DataMember(Order = 1)]
    public string Id { get; set; } = string.Empty;

    [DataMember(Order = 2)]
    public string? UserName { get; set; }

    [DataMember(Order = 3)]
    public DateTime ValidFrom { get; set; }

    [DataMember(Order = 4)]
    public DateTime ValidTo { get; set; }
}
