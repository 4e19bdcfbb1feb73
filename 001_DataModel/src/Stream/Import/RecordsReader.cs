/*
 * Builds record tables from semicolon-separated text read from a file or downloaded from a URL.
 * LoadRecords groups rows into Records by table name and pool length, and derives an age range
 * from the name prefix. It resolves each row's discipline to a configured Distance and Stroke,
 * then files the resulting Record under men, women or mixed according to gender. Rows with fewer
 * than twelve columns, including blank lines, are skipped without any message.
 */
using DataModel.Localizations;
using System.Text.RegularExpressions;

namespace DataModel.Stream.Import;

public class RecordsReader(Settings settings, ILocalizationManager localizationManager, DataContext context) : ImportReader(settings, localizationManager, context)
{
    public Task<List<Records>> LoadRecordsFromPathAsync(string filePath)
    {
        // The file check and the parsing both run on the thread pool, so a missing file surfaces
        // when the task is awaited.
        return Task.Run(() =>
        {
            if (!File.Exists(filePath))
            {
                throw new FileNotFoundException($"Soubor {filePath} se napodařilo nalést.");
            }
            var content = File.ReadAllText(filePath, context.DefaultEncoding);
            return LoadRecords(content);
        });
    }

    public Task<List<Records>> LoadRecordsFromUrlAsync(string url, CancellationToken cancellationToken)
    {
        return Task.Run(async () =>
        {
            using (var httpClient = new HttpClient())
            {
                // The cancellation token stops the request itself, while the body is read with
                // ReadAsStringAsync without a token.
                using (var response = await httpClient.GetAsync(url, cancellationToken))
                {
                    // A non-success status code throws, so error pages are never parsed as
                    // records.
                    response.EnsureSuccessStatusCode();
                    var content = await response.Content.ReadAsStringAsync();
                    return LoadRecords(content);
                }
            }
        }, cancellationToken);
    }

    private List<Records> LoadRecords(string content)
    {
        var lines = Regex.Split(content, "\r\n|\r|\n", RegexOptions.Compiled);
        var records = new List<Records>();
        foreach (var line in lines)
        {
            var row = new Row(line, ';');
            if (row.Columns.Count >= 12)
            {
                var name = row[0];
                var gender = ParseGenderMix(row[1]);
                var poolLength = ParseInt(row[2]);
                var loser = row[3];
                var relayLoser = row[4];
                var birthYear = ParseInt2(row[5]);
                var club = row[6];
                var swimTime = ParseSwimTime(row[7]);
                var date = ParseDate(row[8], "dd.MM.yyyy");
                var place = row[9];
                var relayLoser2 = row[10];
                var discipline = row[11];
                int? ageFrom = null;
                int? ageTo = null;
                // Prefixes are tested in this order, ignoring case. A name starting with "jun"
                // gets ages 15 to 18, and "14", "13" or "12" give that single age. Any other name
                // gets no age range.
                if (name.StartsWith("jun", StringComparison.OrdinalIgnoreCase))
                {
                    ageFrom = 15;
                    ageTo = 18;
                }
                else if (name.StartsWith("14", StringComparison.OrdinalIgnoreCase))
                {
                    ageFrom = 14;
                    ageTo = 14;
                }
                else if (name.StartsWith("13", StringComparison.OrdinalIgnoreCase))
                {
                    ageFrom = 13;
                    ageTo = 13;
                }
                else if (name.StartsWith("12", StringComparison.OrdinalIgnoreCase))
                {
                    ageFrom = 12;
                    ageTo = 12;
                }

                // The grouping key is the exact, case-sensitive name plus the pool length. The
                // group is created before the discipline check, so a table can stay empty when
                // none of its rows resolve.
                var currentRecords = records.FirstOrDefault(x => string.Equals(name, x.Name, StringComparison.Ordinal) && poolLength == x.PoolLength);
                if (currentRecords == null)
                {
                    currentRecords = new Records
                    {
                        Name = name,
                        ShortName = name,
                        PoolLength = poolLength,
                        Print = true,
                        AgeFrom = ageFrom,
                        AgeTo = ageTo
                    };
                    records.Add(currentRecords);
                }
                LoadDistanceAndStroke(discipline, out var distance, out var stroke);
                if (distance != null && stroke != null)
                {
                    // For relay distances, FirstName takes column 3 and LastName takes column 10.
                    // Otherwise, FirstName takes column 4 and LastName takes column 3.
                    if (distance.SectionCount > 1)
                    {
                        relayLoser = loser;
                        loser = relayLoser2;
                    }

                    var record = new Record
                    {
                        BirthYear = birthYear ?? 0,
                        Club = club,
                        Distance = distance.Name,
                        Stroke = stroke.ShortName,
                        FirstName = relayLoser,
                        LastName = loser,
                        Place = place,
                        Time = swimTime,
                        Year = date.Year
                    };
                    switch (gender)
                    {
                        case Gender.Male:
                            currentRecords.MenRecords.Add(record);
                            break;
                        case Gender.Female:
                            currentRecords.WomenRecords.Add(record);
                            break;
                        // Any gender other than Male or Female lands in the mixed list.
                        default:
                            currentRecords.MixRecords.Add(record);
                            break;
                    }
                }
            }
        }
        return records;
    }

    private TimePeriod ParseSwimTime(string time)
    {
        // Text shorter than six characters, including an empty column, gives a default time. Six
        // or seven characters are zero-padded on the left to eight.
        if (time.Length < 6)
        {
            return default;
        }
        if (time.Length < 8)
        {
            time = time.PadLeft(8, '0');
        }
        return TimePeriod.ParseExact(time);
    }

    private void LoadDistanceAndStroke(string eventName, out Distance? distance, out Stroke? stroke)
    {
        // The regex splits on the last space before a single letter, so "4x100 V" gives distance
        // "4x100" and stroke "V". Both lookups use exact, case-sensitive equality and the current
        // competition type flags. When the pattern does not match, both values are null and
        // LoadRecords drops the row.
        var regex = new Regex("^(.*) ([a-zA-Z])$", RegexOptions.Compiled);
        var match = regex.Match(eventName);
        var type = context.Competition.CompetitionType;
        if (match.Success)
        {
            var distanceName = match.Groups[1].Value;
            var strokeName = match.Groups[2].Value;
            distance = Settings.Distances.FirstOrDefault(x => string.Equals(x.Name, distanceName) && x.CompetitionType.HasFlag((DistanceType)type));
            stroke = Settings.Strokes.FirstOrDefault(x => string.Equals(x.CstvShortName, strokeName) && x.CompetitionType.HasFlag((StrokeType)type));
        }
        else
        {
            distance = null;
            stroke = null;
        }
    }
}
