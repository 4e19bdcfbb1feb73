/*
 * Writes comma-separated CSPS files for seeding, results and the session schedule from the shared
 * DataContext, each encoded with the context's default encoding and written over the target file.
 * The entry and result exports first recompute positions in every event from final times, then
 * emit individual entries before relay entries, with each line built by GetCspsLine. Every export
 * begins with a blank line. The schedule export builds its lines inline from the sessions and
 * their numbered events.
 */
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using DataModel.Extensions;
using SwimMeetManager.Services;

namespace DataModel.Stream.Export
{
	public class OldCspsWebExporter : StreamBase
	{
		private readonly DataContext context;
		private CompetitionInfo Competition => context.Competition;

		public OldCspsWebExporter(DataContext context, Settings settings)
			: base(settings)
		{
			this.context = context;
		}

		/// <summary>
		/// Entries use the same output as seeding.
		/// </summary>
		public void ExportCspsEntries(string filePath)
		{
			ExportCspsSeeding(filePath);
		}

		public void ExportCspsSeeding(string filePath)
		{
			StringBuilder result = new StringBuilder();
			result.AppendLine();

			// Positions are recomputed on the events themselves before any line is built, so the
			// position column reflects current final times.
			foreach (var @event in context.Events)
				@event.SetPositionsByFinalTime(@event.GetResults(Competition.CompetitionType));

			foreach (var competitor in context.Competitors)
			{
				// Withdrawn entries are skipped; each seeding line ends with the competitor id and
				// a quoted distance-and-stroke text, giving 21 columns.
				foreach (var entry in competitor.GetEntries().Where(x => !x.Withdrawn))
				{
					result.Append(GetCspsLine(entry));
					result.AppendLine($",{competitor.Id},\"{entry.Event.Distance.Name} {entry.Event.Stroke.CstvShortName}\"");
				}
			}

			// Relay events are walked in sorted order, and the appended id is the relay entry's
			// own id.
			foreach (var @event in context.Events.GetEventsSorted().Where(e => e.IsRelay))
			{
				foreach (var entry in @event.GetEntries().Where(x => !x.Withdrawn))
				{
					result.Append(GetCspsLine(entry));
					result.AppendLine($",{entry.Id},\"{entry.Event.Distance.Name} {entry.Event.Stroke.CstvShortName}\"");
				}
			}

			byte[] fileData = context.DefaultEncoding.GetBytes(result.ToString());
			File.WriteAllBytes(filePath, fileData);
		}

		public void ExportCspsResults(string filePath)
		{
			StringBuilder result = new StringBuilder();
			result.AppendLine();

			foreach (Event @event in context.Events)
				@event.SetPositionsByFinalTime(@event.GetResults(Competition.CompetitionType));

			// Only individual entries that finished are written, while relay lines come from each
			// relay event's results list.
			foreach (EntryIndividual competitor in context.IndividualEntries.Where(en => en.HasFinished))
				result.AppendLine(GetCspsLine(competitor));

			foreach (Event competitor in context.Events.GetEventsSorted().Where(e => e.IsRelay))
			{
				foreach (EntryBase entry in competitor.GetResults(Competition.CompetitionType))
					result.AppendLine(GetCspsLine(entry));
			}

			byte[] fileData = context.DefaultEncoding.GetBytes(result.ToString());
			File.WriteAllBytes(filePath ?? string.Empty, fileData);
		}

		public void ExportSchedule(string filePath)
		{
			StringBuilder result = new StringBuilder();
			result.AppendLine();
			// Strips every non-digit so a time such as 08:30 parses to 830, which D4 formatting
			// later writes as 0830; text that does not parse gives 0 and 0000.
			Regex reg = new Regex("(?:[^0-9])", RegexOptions.Compiled | RegexOptions.IgnoreCase | RegexOptions.CultureInvariant);

			foreach (var session in context.Sessions)
			{
				// Event numbering restarts at 1 in every session and counts only events with a
				// positive event number.
				int evtNo = 1;

				foreach (var @event in context.Events.Where(e => e.Session.Id == session.Id && e.EventNumber > 0))
				{
					// Without categories the birth-year range defaults to 1900 through the current
					// year; otherwise it spans the lowest BornSince and the highest BornTo.
					int fromYear = 1900;
					int toYear = DateTime.Today.Year;
					// Female events get code 5, all others 1.
					int genderAll = @event.Gender == Gender.Female ? 5 : 1;
					string finals = (@event.EventType == EventType.Final) ? "Finále" : (@event.EventType == EventType.Semifinal) ? "Semifinále" : string.Empty;
					int warmupHour, sessionHour;

					int.TryParse(reg.Replace(@event.Session.WarmUpBegin.TimeValue, string.Empty), out warmupHour);
					int.TryParse(reg.Replace(@event.Session.SessionBegin.TimeValue, string.Empty), out sessionHour);

					if (@event.Categories != null && @event.Categories.Any())
					{
						fromYear = @event.Categories.Min(cat => cat.BornSince);
						toYear = @event.Categories.Max(cat => cat.BornTo);
					}

					result.Append("0"); // 0
					result.Append(',');
					result.Append(Competition.OnlineId);
					result.Append(',');
					result.Append(@event.EventNumber);
					result.Append(',');
					result.Append('"' + @event.Distance.Name + " " + @event.Stroke.CstvShortName + '"');
					result.Append(',');
					result.Append('"' + @event.Distance.Name + '"');
					result.Append(',');
					result.Append('"' + @event.Stroke.Name + '"');
					result.Append(',');
					result.Append('"' + @event.CategoriesShortText.Replace(',', ';') + '"');
					result.Append(',');
					result.Append('"' + @event.CategoriesNames + '"');
					result.Append(',');
					result.Append('"' + fromYear.ToString() + '"');
					result.Append(',');
					result.Append('"' + toYear.ToString() + '"');
					result.Append(',');
					result.Append('"' + genderAll.ToString() + '"');
					result.Append(',');
					// The limit value is written only when it is a heats limit, otherwise 0.
					result.Append(@event.EventLimit.LimitType == LimitType.HeatsLimit ? (int)@event.EventLimit.LimitValue : 0);
					result.Append(',');
					result.Append('"' + ((@event.EventType == EventType.Final) ? "A" : " ") + '"');
					result.Append(',');
					result.Append('"' + ((@event.EventType == EventType.Semifinal) ? "A" : " ") + '"');
					result.Append(',');
					result.Append('"' + finals + '"');
					result.Append(',');
					// The month is written without a leading zero.
					result.Append('"' + @event.Session.Date.ToString("yyyy-M-dd") + '"'); // datum
					result.Append(',');
					result.Append('"' + String.Format("{0:D4}", warmupHour) + '"');
					result.Append(',');
					result.Append('"' + String.Format("{0:D4}", sessionHour) + '"');
					result.Append(',');
					result.Append(evtNo++);
					result.Append(',');
					result.Append(session.SessionNumber);
					result.Append(',');
					result.Append('"' + session.Name + '"');
					result.Append(',');
					result.AppendLine('"' + "" + '"');
				}
			}

			byte[] fileData = context.DefaultEncoding.GetBytes(result.ToString());
			File.WriteAllBytes(filePath ?? string.Empty, fileData);
		}

		/// <summary>
		/// Builds a 19-column line, taking identity fields from the competitor for individual
		/// entries and from the team for relays; other entry types keep the entry id and blank
		/// names.
		/// </summary>
		private string GetCspsLine(EntryBase entry)
		{
			long competitorId = entry.Id;
			string competitorClubShort = string.Empty;
			string competitorLastName = string.Empty;
			string competitorFirstName = string.Empty;
			int competitorGender = 1; // 1 = male, 5 = female
			string competitorBirthYear = string.Empty;
			// A zero entry time is written as 00:00.00; otherwise the decimal comma becomes a dot.
			string seedTime = entry.EntryTime.Time == 0 ? "00:00.00" : entry.EntryTime.ToString().Replace(',', '.');
			string heatNumber = entry.IsAccepted ? entry.Heat.HeatNumberText : "N";
			// Disqualified entries get a fixed text result, zero points and a fixed order time
			// instead of their final time.
			string entryResult = entry.IsDisqualified ? "Diskval." : entry.FinalTime.ToString(Competition.TimeAccuracy).Replace(',', '.');
			int points = !entry.IsDisqualified ? entry.Points : 0;
			string position = entry.Position.ToString();
			string orderTime = entry.IsDisqualified ? "6039.99" : entry.FinalTime.Time.ToString(CultureInfo.InvariantCulture);
			// Only finished, not disqualified entries are marked confirmed.
			int statusConfirmed = entry.IsDisqualified ? 0 : !entry.HasFinished ? 0 : 1; // 1 = confirmed result, 0 = unconfirmed result
			int statusProceed = (entry.Event.EventType != EventType.Heat) ? 1 : 0; // 1 = competitor proceeds to next round, 0 = no proceeding

			if (entry is EntryIndividual competitor)
			{
				competitorId = competitor.Competitor.Id;
				competitorClubShort = competitor.Competitor.Club.ShortName;
				competitorLastName = competitor.Competitor.LastName.ToUpper();
				competitorFirstName = competitor.Competitor.FirstName;
				competitorGender = competitor.Competitor.Gender == Gender.Female ? 5 : 1;
				competitorBirthYear = competitor.Competitor.BirthYear.ToString();
			}
			else if (entry is EntryRelay relay)
			{
				competitorClubShort = relay.Club.ShortName;
				competitorLastName = relay.Name.Start(25);
				competitorGender = relay.Gender == Gender.Female ? 5 : 1;
			}

			// An entry with no final time that is not disqualified shows its seed time as the
			// result, or nothing when it has no entry time, and its order time is the zero final
			// time.
			if (entry.FinalTime.Time == 0 && !entry.IsDisqualified)
			{
				entryResult = entry.EntryTime.Time == 0 ? "" : seedTime;
				orderTime = entry.FinalTime.Time.ToString(CultureInfo.InvariantCulture);
			}

			CsvRow row = new CsvRow();
			row.Add(0); 												// 0
			row.Add(Competition.OnlineId);								// 1
			row.Add(competitorId);										// 2
			row.AddText(competitorClubShort);							// 3
			row.AddText(competitorLastName);							// 4
			row.AddText(competitorFirstName);							// 5
			row.AddText(competitorGender);								// 6
			row.AddText(competitorBirthYear);							// 7
			row.Add(entry.Event.EventNumber);							// 8
			row.AddText(entry.Event);									// 9
			row.AddText(seedTime);										// 10
			row.AddText(heatNumber);									// 11
			row.AddText(entry.LineNumber);								// 12
			row.AddText(entryResult);									// 13
			row.Add(points);											// 14
			row.Add(position);											// 15
			row.Add(statusConfirmed);									// 16
			row.Add(statusProceed);										// 17
			row.Add(orderTime);											// 18

			// Comma is the separator here, unlike the semicolon-separated exports.
			return row.GetLine(',');
		}
	}
}
