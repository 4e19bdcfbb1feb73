/*
 * Writes club records to a semicolon-separated UTF-8 text file and reads them back. Serialize
 * writes one line of eleven columns per club. Deserialize reads line by line and hands each line
 * to ParseClub. ParseClub accepts either that eleven-column layout or a shorter six-column one,
 * and returns null for lines it cannot use. Every field is read through GetColumn, so a missing
 * column becomes an empty string instead of an error.
 */
using System.Text;
using SwimMeetManager.Core.Extensions;

namespace DataModel.Serialization;

public class ClubCountersSerializer
{
    private const char ColumnSeparator = ';';

    public void Serialize(List<ClubCounter> clubs, string filePath)
    {
        using FileStream fs = new FileStream(filePath, FileMode.Create, FileAccess.Write);
        using StreamWriter sw = new StreamWriter(fs, Encoding.UTF8);
        foreach (ClubCounter club in clubs)
        {
            List<string> columns = new(9);
            {
                columns.Add(club.ShortName);
                columns.Add(club.WebId.ToString());
                columns.Add(club.Name);
                columns.Add(club.Person);
                // Line breaks (CRLF) in the address become ", " so the record stays on one line.
                // For a two-line address ending in a line break, "Main 1, Town, " is trimmed to
                // "Main 1, Town". A null address writes an empty column.
                string address = club.Address?.Replace("\r\n", ", ").TrimEnd(',', ' ') ?? "";
                columns.Add(address);
                // This empty column is the second address column that ParseClub reads. Because it
                // is empty, the parsed address is left unchanged.
                columns.Add(string.Empty);
                columns.Add(club.Phone);
                columns.Add(club.Email);
                columns.Add(club.Web);
                columns.Add(club.Country);
                columns.Add(club.Region);
            }
            sw.WriteLine(columns.Join(col => col, ColumnSeparator));
        }
    }

    public List<ClubCounter> Deserialize(string filePath)
    {
        List<ClubCounter> clubs = [];
        using FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read);
        using StreamReader sr = new StreamReader(fs, Encoding.UTF8);
        while (!sr.EndOfStream)
        {
            string? line = sr.ReadLine();
            ClubCounter? club = ParseClub(line);
            // Empty lines and rejected records give null, and the condition passed here keeps them
            // out of the list.
            clubs.AddIf(club, club is not null);
        }

        return clubs;
    }

    private ClubCounter? ParseClub(string? line)
    {
        if (string.IsNullOrEmpty(line))
        {
            return null;
        }

        string[] columns = line.Split(';');
        int colIndex = 0;
        string? shortName;
        string? wId;
        string? name;
        string? person;
        string? address2 = null;
        string? phone;
        string? email;
        string? web;
        string? address3;
        string? region;
        string? country;
        // Fewer than ten columns means the short layout: short name, web id, name, person, phone,
        // email. In that layout, address, web, country and region become empty. Ten or more
        // columns are read in the order Serialize writes them. With exactly ten, region falls past
        // the end and GetColumn returns empty.
        if (columns.Length < 10)
        {
            shortName = GetColumn(columns, colIndex++);
            wId = GetColumn(columns, colIndex++);
            name = GetColumn(columns, colIndex++);
            person = GetColumn(columns, colIndex++);
            phone = GetColumn(columns, colIndex++);
            email = GetColumn(columns, colIndex++);

            address2 = string.Empty;
            web = string.Empty;
            country = string.Empty;
            region = string.Empty;
        }
        else
        {
            shortName = GetColumn(columns, colIndex++);
            wId = GetColumn(columns, colIndex++);
            name = GetColumn(columns, colIndex++);
            person = GetColumn(columns, colIndex++);
            address2 = GetColumn(columns, colIndex++);
            address3 = GetColumn(columns, colIndex++);
            phone = GetColumn(columns, colIndex++);
            email = GetColumn(columns, colIndex++);
            web = GetColumn(columns, colIndex++);
            country = GetColumn(columns, colIndex++);
            region = GetColumn(columns, colIndex);
            // The two address columns are joined with ", ", unless the second column is empty.
            address2 = string.IsNullOrEmpty(address3) ? address2 : string.Join(", ", [address2, address3]);
        }

        ClubCounter? clubCounter = null;
        // A record needs a short name, a name and a web id that parses as an int. Otherwise null
        // is returned, for example for a header line whose second column is text.
        if (!string.IsNullOrEmpty(shortName) && !string.IsNullOrEmpty(name) && int.TryParse(wId, out int id))
        {
            clubCounter = new()
            {
                ShortName = shortName,
                Name = name,
                Address = address2,
                Phone = phone,
                Email = email,
                Web = web,
                WebId = id,
                Person = person,
                Country = country,
                Region = region
            };
        }

        return clubCounter;
    }

    private string GetColumn(string[] columns, int index)
    {
        // Out-of-range indexes yield an empty string. Surrounding spaces and double quotes are
        // stripped, so " ABC " and "ABC" both read as ABC.
        string value = index >= 0 && index < columns.Length ? columns[index] : string.Empty;
        return value.Trim(' ', '"');
    }
}
