/*
 * Reads a semicolon-separated deregistration file into a LoadDeregistrationResult. ReadLines loads
 * the file and drops empty lines. LoadDeregistrations takes the first four remaining lines as a
 * header: online id, name, city and date. Each later line becomes either a DeregistrationItem or
 * an error message for that line, so one bad row never stops the others. LoadDeregistrationsAsync
 * runs the same work on the thread pool.
 */
using System.Globalization;
using DataModel.Extensions;
using DataModel.Localizations;

namespace DataModel.Stream.Import;

public class DeregistrationsReader(Settings settings, ILocalizationManager localizationManager, DataContext context)
    : ImportReader(settings, localizationManager, context)
{
    public async Task<LoadDeregistrationResult> LoadDeregistrationsAsync(string filePath)
    {
        // A missing file or a bad header throws inside the task, so the exception appears when the
        // returned task is awaited.
        return await Task.Run(() => LoadDeregistrations(filePath));
    }

    public LoadDeregistrationResult LoadDeregistrations(string filePath)
    {
        var lines = ReadLines(filePath);
        // Empty lines are already gone at this point, so blank lines before the header do not
        // shift it. Whitespace-only lines are kept and count as header or data lines.
        if (lines.Count < 4)
        {
            throw new InvalidOperationException("Soubor neobsahuje validní hlavičku.");
        }
        var onlineId = lines[0];
        var name = lines[1];
        var city = lines[2];
        var dateText = lines[3];
        // The header date must match dd.MM.yyyy exactly. A day or month written without its
        // leading zero is rejected and aborts the whole load.
        if (!DateTime.TryParseExact(dateText, "dd.MM.yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None,
                out var date))
        {
            throw new InvalidOperationException($"Datum {dateText} není validní");
        }

        var result = new LoadDeregistrationResult
        {
            OnlineId = onlineId,
            Name = name,
            City = city,
            Date = date
        };
        foreach (var line in lines.Skip(4))
        {
            var row = new Row(line, ';');
            // Expected column order is id, last name, first name, birth year, club, gender, event
            // number, event name and deregistration date. Any columns beyond the ninth are
            // ignored.
            if (row.Columns.Count < 9)
            {
                result.Messages.Add(new LoadEntryLineResult(LoadResultType.Error, line, "Chybný formát záznamu"));
                continue;
            }
            var id = row[0];
            var lastName = row[1].Capitalize();
            var firstName = row[2].Capitalize();
            var clubShortName = row[4];
            // Only the exact value Z gives Female. Any other value, including an empty column,
            // gives Male.
            var gender = row[5] == "Z" ? Gender.Female : Gender.Male;
            var eventName = row[7];
            // The checks run in column order, and only the first failing one is logged for the row
            // before it is skipped.
            if (!int.TryParse(row[3], out var birthYear))
            {
                result.Messages.Add(new LoadEntryLineResult(LoadResultType.Error, line, $"Závodník {firstName} {lastName} ({clubShortName}) s ID {id} nemá validní datum narození {row[3]}"));
                continue;
            }
            if (!int.TryParse(row[6], out var eventNumber))
            {
                result.Messages.Add(new LoadEntryLineResult(LoadResultType.Error, line, $"Závodník {firstName} {lastName} ({clubShortName}) s ID {id} nemá validní číslo disciplíny {row[6]}"));
                continue;
            }
            if (!DateTime.TryParseExact(row[8], "dd.MM.yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, out var deregistrationDate))
            {
                result.Messages.Add(new LoadEntryLineResult(LoadResultType.Error, line, $"Závodník {firstName} {lastName} ({clubShortName}) s ID {id} nemá validní datum odhlášky {row[8]}"));
                continue;
            }
            var item = new DeregistrationItem
            {
                OriginalLine = line,
                CompetitorRegistrationId = id,
                LastName = lastName,
                FirstName = firstName,
                BirthYear = birthYear,
                ClubShortName = clubShortName,
                Gender = gender,
                EventNumber = eventNumber,
                EventName = eventName,
                Date = deregistrationDate
            };
            result.Deregistrations.Add(item);
        }
        return result;
    }

    private List<string> ReadLines(string filePath)
    {
        if (!File.Exists(filePath))
        {
            // This is raised before the file is opened, so the caller gets no partial result.
            throw new FileNotFoundException($"Soubor '{filePath}' se napodařilo nalést.");
        }
        var lines = new List<string>();
        using var reader = new StreamReader(filePath, context.DefaultEncoding);
        var line = "";
        while ((line = reader.ReadLine()) != null)
        {
            // Only truly empty lines are dropped here; a line of spaces passes through.
            if (string.IsNullOrEmpty(line))
            {
                continue;
            }
            lines.Add(line);
        }
        return lines;
    }
}
