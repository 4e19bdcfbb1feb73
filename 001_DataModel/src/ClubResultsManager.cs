/*
 * Gathers one club's finished results: individual results grouped per competitor, plus relay
 * results. Separately, SetPositions recomputes event positions overall, per category or per birth
 * year.
 */
using System.Collections.Generic;
using System.Text.Json;
using DataModel.Extensions;
using DataModel;
using RalteVik.Lenex.Model;
using System.Linq;

namespace DataModel
{
    public class ClubResultsManager
    {
        private readonly DataContext context;

        public ClubResultsManager(DataContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Competitors come in name order, each with finished entries ordered by session order,
        /// then event order; competitors without a finished entry are omitted. Relays are ordered
        /// by event order only.
        /// </summary>
        public ClubResults GetResults(Club club)
        {
            ClubResults clubResults = new(club);

            foreach (Competitor competitor in context.Competitors
                .Where(c => c.Club.Id == club.Id).OrderBy(c => c.FullName))
            {
                CompetitorResults competitorResults = new(competitor);

                List<EntryIndividual> entries = context.IndividualEntries
                    .Where(en => en.Competitor.Id == competitor.Id && en.HasFinished)
                    .OrderBy(en => en.Event.Session.Order)
                    .ThenBy(en => en.Event.Order)
                    .ToList();

                // Each result takes the entry's Position as it stands, so ranks set earlier by
                // SetPositions are the ones passed here.
                competitorResults.Results.AddRange(entries
                    .Select(en => new EntryResult(en, en.Position)));

                if (competitorResults.Results.Count > 0)
                {
                    clubResults.CompetitorResults.Add(competitorResults);
                }
            }

            foreach (EntryRelay r in context.RelayEntries
                .Where(r => r.Club.Id == club.Id && r.HasFinished)
                .OrderBy(r => r.Event.Order))
            {
                clubResults.RelayResults.Add(new EntryResult(r, r.Position));
            }

            return clubResults;
        }

        /// <summary>
        /// Ranks every event by final time under the chosen grouping; any value other than the
        /// three handled leaves positions unchanged.
        /// </summary>
        public void SetPositions(FinalPosition positionType)
        {
            switch (positionType)
            {
                case FinalPosition.Total:
                    foreach (Event evt in context.Events)
                    {

                        evt.SetPositionsByFinalTime(
                            evt.GetResults(context.Competition.CompetitionType));
                    }
                    break;
                case FinalPosition.ByCategory:
                    foreach (Event evt in context.Events)
                    {
                        // Events without categories are ranked over all their results; events with
                        // categories are ranked once per category instead.
                        if (evt.Categories.Length == 0)
                        {
                            evt.SetPositionsByFinalTime(
                                evt.GetResults(context.Competition.CompetitionType));
                        }

                        foreach (Category category in evt.Categories)
                        {
                            evt.SetPositionsByFinalTime(evt.GetResultsByCategory([category]));
                        }
                    }
                    break;
                case FinalPosition.ByYear:
                    foreach (Event evt in context.Events)
                    {
                        // Each birth year among the event's competitors is ranked separately.
                        foreach (int year in evt.CompetitorsBirthYears())
                        {
                            evt.SetPositionsByFinalTime(evt.GetResultsByYear(string.Empty, [year]));
                        }
                    }
                    break;
            }
        }

    }
}
