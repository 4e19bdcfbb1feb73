using SwimMeetManager.Core.Data;
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Extensions
{
    public static class ClubExtensions
    {
        private static DataContext Context => LazyContext.Value;

        /// <summary>
        /// Resolves the program's DataContext from the Repository on first use.
        /// </summary>
        private static SwimMeetManager.Core.Data.Lazy<DataContext> LazyContext { get; } = new SwimMeetManager.Core.Data.Lazy<DataContext>();

        public static List<EntryRelay> GetRelays(this Club club)
        {
            return Context.RelayEntries.Where(r => r.Club.Id == club.Id).ToList();
        }

        /// <summary>
        /// The club fee plus per-competitor, per-start and per-relay fees. Only fee types set above
        /// zero are added.
        /// </summary>
        public static int CalcFee(this Club club)
        {
            var competition = Context.Competition;
            var fee = competition.FeeClub;

            var competitors = Context.Competitors.Where(c => c.Club.Id == club.Id).ToList();
            if (competition.FeeCompetitor > 0)
            {
                // Pokud je nastaven poplatek za startujícího, spočítej startující oddílu
                // (při placení jen za přijaté pouze ty, kteří mají přijatý start).
                fee += competitors.Count(x => !competition.FeeOnlyAccepted || x.IsAccepted()) * competition.FeeCompetitor;
            }

            if (competition.FeeIndividual > 0)
            {
                // Pokud je nastaven poplatek za individuální start, spočítej starty všech závodníků oddílu
                foreach (var competitor in competitors)
                {
                    var count = Context.IndividualEntries.Count(e =>
                        e.Competitor.Id == competitor.Id && (competition.FeeFinals || e.Event.EventType == EventType.Heat) && (e.IsAccepted || !competition.FeeOnlyAccepted));
                    fee += count * competition.FeeIndividual;
                }
            }

            if (competition.FeeRelay > 0)
            {
                // Pokud je nastaven poplatek za štafetu, spočítej počet štafet pro daný oddíl
                foreach (var evt in Context.Events.GetEventsSorted().Where(e => e.IsRelay))
                {
                    var count = Context.RelayEntries.Count(e => e.Event.Id == evt.Id && e.Club.Id == club.Id && (competition.FeeFinals || e.Event.EventType == EventType.Heat) && (e.IsAccepted || !competition.FeeOnlyAccepted));
                    fee += count * competition.FeeRelay;
                }
            }

            return fee;
        }

        public static string CalcFeeFormated(this Club club)
        {
            return CalcFee(club).FormatCurrency("Kč");
        }

        public static List<Competitor> GetCompetitors(this Club club)
        {
            return Context.Competitors.Where(c => c.Club.Id == club.Id).ToList();
        }
    }
}
