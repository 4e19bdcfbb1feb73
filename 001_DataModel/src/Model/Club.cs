/*
 * Models clubs, competitors and heats. Each type has one constructor that takes an existing id and
 * one that draws it from IdentityGenerator. Competitor.Age and Heat.GetEntries create a
 * DataContext, whose lists are static, so their results follow whatever competition is loaded at
 * the moment of the call. A Competitor's Club and a Heat's Event are set after construction.
 */
namespace DataModel;

public class Club : IIdentity
{
    public Club(long id, string shortName, string name, string address, string phone, string email, string webUrl)
    {
        Id = id;
        ShortName = shortName;
        Name = name;
        Address = address;
        Phone = phone;
        Email = email;
        WebUrl = webUrl;
    }

    public Club(string shortName, string name, string address, string phone, string email, string webUrl)
        : this(IdentityGenerator.NextId(), shortName, name, address, phone, email, webUrl)
    {
    }

    public long Id { get; }
    public string ShortName { get; set; }
    public string Name { get; set; }
    public string Address { get; set; }
    public string Phone { get; set; }
    public string Email { get; set; }
    public string WebUrl { get; set; }
    public string Contact { get; set; } = string.Empty;
    public string Country { get; set; } = string.Empty;
    public string Region { get; set; } = string.Empty;
    public int WebId { get; set; }
    public int EntryFee { get; set; }
    public bool PriorityEntries { get; set; }

    /// <summary>
    /// Position in lists; equal values go by short name.
    /// </summary>
    public int Order { get; set; }

    /// <summary>
    /// Falls back to ShortName when Name is null or empty.
    /// </summary>
    public string FullName => string.IsNullOrEmpty(Name) ? ShortName : Name;

    public override string ToString() => ShortName;
}

public class Competitor : IIdentity
{
    public Competitor(long id, string firstName, string lastName, string title, Gender gender, int birthYear, string registrationId)
    {
        Id = id;
        FirstName = firstName;
        LastName = lastName;
        Title = title;
        Gender = gender;
        BirthYear = birthYear;
        RegistrationId = registrationId;
    }

    public Competitor(string firstName, string lastName, string title, Gender gender, int birthYear, string registrationId)
        : this(IdentityGenerator.NextId(), firstName, lastName, title, gender, birthYear, registrationId)
    {
    }

    public long Id { get; }
    public string FirstName { get; set; }
    public string LastName { get; set; }
    public string Title { get; set; }
    public Gender Gender { get; set; }
    public int BirthYear { get; set; }
    public string RegistrationId { get; set; }
    /// <summary>
    /// No constructor sets this; until it is assigned it is null, and EntryIndividual.Club returns
    /// it as is.
    /// </summary>
    public Club Club { get; set; } = null!;
    public bool Withdrawn { get; set; }
    public int Order { get; set; }

    /// <summary>
    /// Trim drops the separating space when a part is empty: LastName "X" with an empty FirstName
    /// gives "X".
    /// </summary>
    public string FullName => $"{LastName} {FirstName}".Trim();

    /// <summary>
    /// Age reached in the year the competition begins.
    /// </summary>
    public int Age => new DataContext().Competition.DateSince.Year - BirthYear;

    public override string ToString() => FullName;
}

public class Heat : IIdentity
{
    /// <summary>
    /// The third argument is stored as HeatNumberText.
    /// </summary>
    public Heat(string name, int heatNumber, string baseName)
        : this(IdentityGenerator.NextId(), name, heatNumber, baseName)
    {
    }

    public Heat(long id, string name, int heatNumber, string heatNumberText)
    {
        Id = id;
        Name = name;
        HeatNumber = heatNumber;
        HeatNumberText = heatNumberText;
    }

    public long Id { get; }
    public string Name { get; set; }
    public int HeatNumber { get; set; }
    public string HeatNumberText { get; set; }
    public Event Event { get; set; } = null!;
    public int Order { get; set; }

    /// <summary>
    /// Entries placed in this heat, by lane.
    /// </summary>
    public List<EntryBase> GetEntries()
    {
        // Scans both entry lists of the shared context, and entries without a heat never match.
        // The stable sort keeps individual entries ahead of relay entries in the same lane.
        var context = new DataContext();
        return context.IndividualEntries.Cast<EntryBase>().Concat(context.RelayEntries)
            .Where(e => e.Heat?.Id == Id)
            .OrderBy(e => e.LineNumber)
            .ToList();
    }

    public override string ToString() => Name;
}
