/*
 * Applies a batch of withdrawal requests to the competitors and entries in the DataContext,
 * recording each outcome as a line in the batch's own Messages list. Deregistrate groups requests
 * by competitor registration id, finds the competitor once per group, and passes the group to
 * DeregistrateEntries. That method withdraws the matching entry in every event with the requested
 * number and marks the competitor withdrawn once all of their entries are. Errors are logged and
 * processing continues, both per group and per request.
 */
using DataModel.Extensions;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Services;

public class DeregistrationService
{
    private readonly DataContext context;

    public DeregistrationService(DataContext context)
    {
        this.context = context;
    }

    public void Deregistrate(Stream.LoadDeregistrationResult deregistrationsList)
    {
        var deregistrations = deregistrationsList.Deregistrations;
        var log = deregistrationsList.Messages;

        // A differing competition id is only a warning; the batch is still applied.
        if (!string.Equals(deregistrationsList.OnlineId, this.context.Competition.OnlineId))
        {
            log.Add(new LoadEntryLineResult(LoadResultType.Warning, null, $"ID závodu {deregistrationsList.OnlineId} z odhlášek nesedí s ID závodu v programu"));            
        }

        // Requests for the same competitor share one group, so a competitor who cannot be found
        // produces one error from the group's first request and the rest of the group is skipped.
        var registrationGroups = deregistrations.GroupBy(x => x.CompetitorRegistrationId);

        foreach (var registrationGroup in registrationGroups)
        {
            try
            {
                var registrationId = registrationGroup.Key;
                var entries = registrationGroup.ToList();
                var first = entries.First();
                var competitor = this.FindCompetitor(first);

                if (competitor == null)
                {
                    log.Add(new LoadEntryLineResult(LoadResultType.Error, first.OriginalLine, $"Závodník {first.FirstName} {first.LastName} ({first.ClubShortName}) s ID {first.CompetitorRegistrationId} nenalezen"));
                    continue;
                }

                this.DeregistrateEntries(competitor, entries, log);
            }
            catch (Exception ex)
            {
                log.Add(new LoadEntryLineResult(LoadResultType.Error, null, ex.Message));
            }
        }
    }

    private void DeregistrateEntries(Competitor competitor, List<Stream.DeregistrationItem> entries, List<LoadEntryLineResult> log)
    {
        foreach (var item in entries)
        {
            try
            {
                // More than one event can share a number, and the request is applied to each of
                // them.
                var events = this.FindEvents(item.EventNumber);

                if (events.Count == 0)
                {
                    log.Add(new LoadEntryLineResult(LoadResultType.Error, item.OriginalLine, $"Disciplína s číslem {item.EventNumber} ({item.EventName}) nenalezena"));
                    continue;
                }

                events.ForEach(x => DeregistrateFromEvent(x, competitor, item, log));

                // Checked after each request. All is true for a competitor with no entries at all,
                // so such a competitor is also marked withdrawn.
                var deregistrationsFinished = competitor.GetEntries().All(x => x.Withdrawn);
                if (deregistrationsFinished)
                {
                    competitor.Withdrawn = true;
                }
            }
            catch (Exception)
            {
                log.Add(new LoadEntryLineResult(LoadResultType.Error, item.OriginalLine, $"Chyba při odhlašování závodníka {item.FirstName} {item.LastName} ({item.ClubShortName}) s ID {item.CompetitorRegistrationId} z disciplíny {item.EventNumber} ({item.EventName})"));
            }
        }
    }

    private void DeregistrateFromEvent(Event evt, Competitor competitor, Stream.DeregistrationItem deregistration, List<LoadEntryLineResult> log)
    {
        // A name that fails the check is logged as a warning only; the withdrawal still goes
        // ahead.
        if (!this.CheckEventName(evt, deregistration.EventName, out var error))
        {
            log.Add(new LoadEntryLineResult(LoadResultType.Warning, deregistration.OriginalLine, error));
        }

        // Entries are matched by event reference, so only an entry belonging to this exact event
        // is withdrawn.
        var entry = competitor.GetEntries().FirstOrDefault(x => x.Event == evt);
        if (entry == null)
        {
            log.Add(new LoadEntryLineResult(LoadResultType.Error, deregistration.OriginalLine, $"Závodník {deregistration.FirstName} {deregistration.LastName} ({deregistration.ClubShortName}) s ID {deregistration.CompetitorRegistrationId} nemá přihlášenou disciplínu {evt.EventNumber}"));
            return;
        }

        entry.Withdraw();
        log.Add(new LoadEntryLineResult(LoadResultType.Update, deregistration.OriginalLine, $"Závodník {deregistration.FirstName} {deregistration.LastName} ({deregistration.ClubShortName}) s ID {deregistration.CompetitorRegistrationId} byl odhlášen z disciplíny {evt.EventNumber} ({deregistration.EventName})"));
    }

    /// <summary>
    /// A competitor matches on registration id or else on birth year, gender, first and last name
    /// and club short name, with the text compared ignoring case. Both tests run per competitor in
    /// context order, so the first competitor passing either test wins, even if a later one has the
    /// exact registration id.
    /// </summary>
    private Competitor? FindCompetitor(Stream.DeregistrationItem item)
    {
        Func<Competitor, bool> matchRegistrationFunc = x => string.Equals(x.RegistrationId, item.CompetitorRegistrationId);
        Func<Competitor, bool> matchNameFunc = x => x.BirthYear == item.BirthYear
            && x.Gender == item.Gender
            && string.Equals(x.LastName, item.LastName, StringComparison.OrdinalIgnoreCase)
            && string.Equals(x.FirstName, item.FirstName, StringComparison.OrdinalIgnoreCase)
            && string.Equals(x.Club.ShortName, item.ClubShortName, StringComparison.OrdinalIgnoreCase);

        var competitor = this.context.Competitors.FirstOrDefault(x => matchRegistrationFunc.Invoke(x) || matchNameFunc.Invoke(x));
        return competitor;
    }

    private List<Event> FindEvents(int eventNumber)
    {
        var events = this.context.Events.Where(x => x.EventNumber == eventNumber).ToList();
        return events;
    }

    /// <summary>
    /// The name must be digits, one space and one letter, e.g. 100 K: 100 is compared with the
    /// distance length, and K is compared, ignoring case, with the stroke's CstvShortName. Names
    /// such as 100K or 100 KR fail the pattern.
    /// </summary>
    private bool CheckEventName(Event evt, string eventName, out string? error)
    {
        var regex = new System.Text.RegularExpressions.Regex("^(\\d*) ([a-zA-Z])$", System.Text.RegularExpressions.RegexOptions.Compiled);
        var match = regex.Match(eventName);

        if (!match.Success)
        {
            error = $"Název disciplíny {eventName} ({evt.EventNumber}) není validní";
            return false;
        }

        var distanceLength = Convert.ToInt32(match.Groups[1].Value);
        var distanceShortStorkeName = match.Groups[2].Value;

        if (evt.Distance.Length != distanceLength || !string.Equals(evt.Stroke.CstvShortName, distanceShortStorkeName, StringComparison.OrdinalIgnoreCase))
        {
            error = $"Název disciplíny {evt.EventNumber} nesedí s názvem {eventName}";
            return false;
        }

        error = null;
        return true;
    }
}
