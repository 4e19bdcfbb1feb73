/*
 * Builds a semicolon-separated results text from the finished events of the current competition
 * and either writes it to a file or uploads it through IExportResultsClient with the stored
 * competition id and token. Both paths share ExportResultsInternal, which writes a competition
 * header block and then one line per result through GetResultLine, which can add a second line for
 * the first leg of a relay. Dependencies are resolved from Repository in the constructor, so the
 * repository must be set up before an instance is created. The upload and the connection test
 * report errors through the dialog service instead of throwing.
 */
using System.Text;
using DataModel.Extensions;
using SwimMeetManager.Core;
using SwimMeetManager.Core.Services;
using RalteVik.RestApi;
using DataModel.Services;
using SwimMeetManager.Services;

namespace DataModel.Stream.Export
{
	public class ISExporter
	{
		protected static readonly char ColumnSeparator = ';';

		private readonly DataContext context;
		private readonly IExportResultsClient exportResultsClient;
		private readonly IDialogService dialogService;
		private readonly IServiceLogger serviceLogger;
		private readonly string competitionId;
		private readonly string token;
		public CompetitionInfo Competition => context.Competition;

		public ISExporter(string competitionId, string token)
		{
			this.context = Repository.Resolve<DataContext>();
			this.exportResultsClient = Repository.Resolve<IExportResultsClient>();
			this.dialogService = Repository.Resolve<IDialogService>();
			this.serviceLogger = Repository.Resolve<IServiceLogger>();
			this.competitionId = competitionId;
			this.token = token;
		}

		/// <summary>
		/// Throws on a null or empty path; otherwise the file is overwritten with the full export
		/// text in the given encoding.
		/// </summary>
		public void ExportResults(string filePath, List<Club> clubs, Encoding encoding)
		{
			if (string.IsNullOrEmpty(filePath))
				throw new ArgumentException($"'{nameof(filePath)}' cannot be null or empty", nameof(filePath));

			string resultsContent = ExportResultsInternal(clubs);

			File.WriteAllText(filePath, resultsContent, encoding);
		}

		/// <summary>
		/// Shows the time of the last upload for the competition, or a notice that nothing was
		/// uploaded yet; errors are shown in a dialog and not rethrown.
		/// </summary>
		public async Task TestConnection()
		{
			try
			{
				DateTime? lastUpdate = await this.exportResultsClient.GetLastUpdate(competitionId, token);

				if (lastUpdate != null)
					this.dialogService.ShowInfo($"Datum nahrání výsledků k závodu: {lastUpdate:dd.MM.yyyy HH:mm:ss}");
				else
					this.dialogService.ShowInfo($"K závodu zatím nebyly nahrány výsledky.");
			}
			catch (ExportResultsException ex)
			{
				this.dialogService.ShowError($"{ex.Message}");
			}
			catch (Exception ex)
			{
				dialogService.ShowError(ex, "Došlo k neočekávané chybě");
			}
		}

		/// <summary>
		/// Returns true only when the upload call completes; any exception gives false after an
		/// error dialog. Only unexpected exceptions are logged, while ExportResultsException
		/// messages are just shown.
		/// </summary>
		public async Task<bool> ExportToIS(List<Club> clubs, Encoding encoding)
		{
			try
			{
				string resultsContent = ExportResultsInternal(clubs);

				await this.exportResultsClient.ExportResults(resultsContent, competitionId, token, encoding);

				return true;
			}
			catch (ExportResultsException ex)
			{
				dialogService.ShowError($"{ex.Message}");
			}
			catch (Exception ex)
			{
				await this.serviceLogger.LogErrorAsync(ex);

				dialogService.ShowError(ex, "Došlo k neočekávané chybě");
			}

			return false;
		}

		private string ExportResultsInternal(List<Club> clubs)
		{
			StringBuilder sb = new StringBuilder();

			// The header is eight value lines followed by eleven blank lines, so result lines
			// start on line twenty of the text.
			sb.AppendLine(Competition.OnlineId);
			sb.AppendLine(Competition.Title);
			sb.AppendLine(Competition.DateSince.ToString("dd.MM.yyyy"));
			sb.AppendLine(Competition.City);
			sb.AppendLine(Competition.PoolLength.ToString());
			sb.AppendLine(DateTime.Now.ToString("dd.MM.yyyy HH:mm"));
			sb.AppendLine(GetTimingShortName(Competition.Timing));
			sb.AppendLine("PLM50");
			WriteEmptyRows(sb, 11);

			// Only events with Finished status are exported, in the order GetEventsSorted returns.
			var events = context.Events.GetEventsSorted().Where(x => x.EventStatus == EventStatus.Finished).ToList();

			// Tied times share a rank and the next different time skips ahead: times 60.0, 61.0,
			// 61.0, 62.0 get positions 1, 2, 2, 4. evenResultsPosition counts every result, while
			// position holds the rank of the current tie group.
			int position = 1;
			int evenResultsPosition = 1;
			decimal? lastEvenResult = default(decimal);

			foreach (Event @event in events)
			{
				var results = @event.GetResults(Competition.CompetitionType);

				foreach (var result in results)
				{
					int resultPosition = position;

					if (lastEvenResult != result.FinalTime.Time)
					{
						resultPosition = evenResultsPosition;
						position = evenResultsPosition;
					}

					// A null club list exports all clubs; filtered-out results still advance the
					// counters, so ranks reflect the whole field.
					if (clubs == null || clubs.Contains(result.Club))
						sb.AppendLine(GetResultLine(result, resultPosition));

					evenResultsPosition++;
					lastEvenResult = result.FinalTime.Time;
				}

				// The counters are reset after each event so every event is ranked from 1.
				lastEvenResult = default(decimal);
				evenResultsPosition = 1;
				position = 1;
			}

			return sb.ToString();
		}

		/// <summary>
		/// Timing values not listed give an empty header line.
		/// </summary>
		private string GetTimingShortName(Timing timing)
		{
			switch (timing)
			{
				case Timing.Manual:
					return "R";
				case Timing.Automatic:
					return "C";
				case Timing.Semiautomatic:
					return "P";
				default:
					return string.Empty;
			}
		}

		/// <summary>
		/// Builds one line with fixed columns, 29 split columns, four four-column relay leg blocks
		/// and a trailing empty cell; for relays a second line may be appended.
		/// </summary>
		private string GetResultLine(EntryBase entry, int position)
		{
			Event @event = entry.Event;

			EntryRelay relayEntry = entry as EntryRelay;
			string lastName = string.Empty;
			string firstName = string.Empty;
			string birthYear = string.Empty;
			string gender = string.Empty;
			string clubShort = string.Empty;
			string clubRegion = string.Empty;
			// Points count only for finished entries, and heat and lane fall back to 0 for entries
			// not accepted into a heat.
			int points = entry.HasFinished ? entry.Points : 0;
			string heat = entry.IsAccepted ? entry.Heat.HeatNumberText : "0";
			string line = entry.IsAccepted ? entry.LineNumber.ToString() : "0";
			string time = entry.FinalTime.ToString(Competition.TimeAccuracy);
			string registrationId = string.Empty;
			string[] relayLeg1 = new string[] { " ", " ", "", "" };
			string[] relayLeg2 = new string[] { " ", " ", "", "" };
			string[] relayLeg3 = new string[] { " ", " ", "", "" };
			string[] relayLeg4 = new string[] { " ", " ", "", "" };

			// A disqualified entry has its points and position set to 0 and its time replaced by a
			// fixed placeholder text.
			if (entry.IsDisqualified)
			{
				points = 0;
				time = "99:99,99";
				position = 0;
			}

			// Individual last names are upper-cased; relays put the team name in the last-name
			// column and leave first name, birth year and registration id empty.
			if (entry is EntryIndividual individualEntry)
			{
				lastName = individualEntry.Competitor.LastName.ToUpperInvariant();
				firstName = individualEntry.Competitor.FirstName;
				birthYear = individualEntry.Competitor.BirthYear.ToString();
				gender = individualEntry.Competitor.Gender.GetShortNameInvariant();
				clubShort = individualEntry.Competitor.Club.ShortName;
				clubRegion = individualEntry.Competitor.Club.Country;
				registrationId = individualEntry.Competitor.RegistrationId;
			}
			else if (relayEntry != null)
			{
				lastName = relayEntry.Name;
				gender = relayEntry.Gender.GetShortNameInvariant();
				clubShort = relayEntry.Club.ShortName;
				clubRegion = relayEntry.Club.Country;
				// Each leg block comes from the competitor at that index, or from blank
				// placeholders when the relay has fewer swimmers.
				relayLeg1 = GetRelayCompetitorName(relayEntry, 0);
				relayLeg2 = GetRelayCompetitorName(relayEntry, 1);
				relayLeg3 = GetRelayCompetitorName(relayEntry, 2);
				relayLeg4 = GetRelayCompetitorName(relayEntry, 3);
			}

			CsvRow csv = new CsvRow();
			csv.Add(@event.EventNumber);
			csv.AddText($"{@event.Distance.Name}{@event.Stroke.CstvShortName}");
			csv.Add(position);
			csv.AddText(registrationId);
			csv.AddText(lastName);
			csv.AddText(firstName);
			csv.AddText(birthYear);
			csv.AddText(gender);
			csv.AddText(clubShort);
			csv.AddText(clubRegion);
			csv.AddText(time);
			csv.Add(points);
			csv.Add(heat);
			csv.Add(line);
			csv.Add(@event.Session.Date, "dd.MM.yyyy");

			//splits
			SetSplits(entry, csv);

			csv.AddTextColumns(relayLeg1);
			csv.AddTextColumns(relayLeg2);
			csv.AddTextColumns(relayLeg3);
			csv.AddTextColumns(relayLeg4);
			csv.Add(""); // Prazdne pole

			string result = csv.GetLine(ColumnSeparator);

			// A finished, not disqualified relay whose first-leg split exists with a positive time
			// and which has competitors gets an extra line for its first swimmer, joined with CRLF
			// so the caller's AppendLine ends both lines.
			if (relayEntry != null && relayEntry.HasFinished && !relayEntry.IsDisqualified)
			{
				// Leg length is the distance divided by the section count, e.g. 400 / 4 = 100, and
				// serves as the split key.
				int legLenght = @event.Distance.Length / @event.Distance.SectionCount;
				Split split = relayEntry.SplitTimes[legLenght];

				if (split != null && split.Time.Time > 0 && relayEntry.Competitors.Any())
					result += $"\r\n{GetRelayCompetitorResult(relayEntry, split)}";
			}

			return result;
		}

		/// <summary>
		/// Returns last name, first name, birth year and a gender letter; any gender other than
		/// male gives Z.
		/// </summary>
		private string[] GetRelayCompetitorName(EntryRelay relay, int index)
		{
			if (relay.Competitors.Length > index)
			{
				var comp = relay.Competitors[index];
				return new string[] { comp.LastName, comp.FirstName, comp.BirthYear.ToString(), comp.Gender == Gender.Male ? "M" : "Z" };
			}

			return new string[] { " ", " ", "", "" };
		}

		/// <summary>
		/// Writes the first competitor's leg as its own result line, using the leg split as the
		/// time and the leg length plus stroke code as the event text.
		/// </summary>
		private string GetRelayCompetitorResult(EntryRelay relay, Split split)
		{
			Competitor competitor = relay.Competitors.First();
			int legLength = split.Distance;
			string heat = relay.IsAccepted ? relay.Heat.HeatNumberText : "0";
			string line = relay.IsAccepted ? relay.LineNumber.ToString() : "0";

			CsvRow csv = new ();
			csv.Add(999);
			csv.AddText($"{legLength} {(relay.Event.Stroke.CstvShortName.Equals("O", StringComparison.OrdinalIgnoreCase) ? "Z" : relay.Event.Stroke.CstvShortName)}");
			csv.Add(" ");
			csv.AddText(competitor.RegistrationId);
			csv.AddText(competitor.LastName.ToUpper());
			csv.AddText(competitor.FirstName);
			csv.AddText(competitor.BirthYear.ToString());
			csv.AddText(competitor.Gender.GetShortNameInvariant());
			csv.AddText(competitor.Club.ShortName);
			csv.AddText(competitor.Club.Country);
			csv.AddText(split.Time.ToString(Competition.TimeAccuracy));
			csv.Add(" ");
			csv.Add(heat);
			csv.Add(line);
			csv.Add(relay.Event.Session.Date, "dd.MM.yyyy");
			// Splits are cut off below a quarter of the distance, so for a 400 m relay only the 50
			// m split is filled.
			SetSplits(relay, csv, relay.Event.Distance.Length / 4);
			csv.AddTextColumns(new string[] { " ", " ", "", "" });
			csv.AddTextColumns(new string[] { " ", " ", "", "" });
			csv.AddTextColumns(new string[] { " ", " ", "", "" });
			csv.AddTextColumns(new string[] { " ", " ", "", "" });
			// The last column carries the relay gender, where the main line leaves it empty.
			csv.AddText(relay.Gender.GetShortNameInvariant());

			return csv.GetLine(ColumnSeparator);
		}

		/// <summary>
		/// Always adds 29 split cells, from 50 to 1450; cells are empty for unfinished or
		/// disqualified entries, for missing splits and from the cutoff distance on, which defaults
		/// to 1500 so none are cut.
		/// </summary>
		private void SetSplits(EntryBase entry, CsvRow row, int? firstRelayCompetitorDistance = null)
		{
			firstRelayCompetitorDistance ??= 1500;

			for (int i = 50; i < 1500; i += 50)
			{
				string splitTimeText;

				if (entry.HasFinished && !entry.IsDisqualified)
				{
					Split split = entry.SplitTimes[i];
					splitTimeText = split != null ? split.Time.ToString(Competition.TimeAccuracy) : String.Empty;
				}
				else
				{
					splitTimeText = String.Empty;
				}

				row.AddText(i < firstRelayCompetitorDistance ? splitTimeText : String.Empty);
			}
		}

		/// <summary>
		/// Appends the given number of blank lines; zero or a negative count adds none.
		/// </summary>
		private static void WriteEmptyRows(StringBuilder sb, int rowsCount)
		{
			if (sb == null)
				throw new ArgumentNullException(nameof(sb));

			for (int i = 0; i < rowsCount; i++)
				sb.AppendLine();
		}
	}
}
