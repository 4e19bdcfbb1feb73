/*
 * Applies club-wide updates across the context. CalculateFees stores each club's computed fee in
 * EntryFee, and LoadClubsInfo merges club details from Settings matched by short name. Both walk
 * context.Clubs and change the club objects in place.
 */
using SwimMeetManager.Core.Data;
using System;
using System.Linq;

namespace DataModel.Extensions
{
    public static class DataContextExtensions
    {
        /// <summary>
        /// Spočítá startovné všech oddílů
        /// </summary>
        public static void CalculateFees(this DataContext context)
        {
            foreach (var club in context.Clubs)
            {
                // CalcFee reads competitors, entries and fee settings through ClubExtensions' own
                // lazily resolved DataContext rather than through the context passed here.
                club.EntryFee = club.CalcFee();
            }
        }

        /// <summary>
        /// Doplní oddílům informace z nastavení (název, adresa, kontakt, země, e-mail, telefon, web a region).
        /// </summary>
        /// <param name="settings">Instance Settings</param>
        public static void LoadClubsInfo(this DataContext context, Settings settings)
        {
            foreach (var club in context.Clubs)
            {
                // Matching ignores case; SingleOrDefault throws if the settings hold two clubs
                // with the same short name, and a club without a match is left as it is.
                var clubInfo = settings.Clubs.SingleOrDefault(c => c.ShortName.Equals(club.ShortName, StringComparison.OrdinalIgnoreCase));
                if (clubInfo != null)
                {
                    // Each field is copied only when the settings value is non-empty, so a blank
                    // setting never erases existing club data; Person maps to Contact and Web to
                    // WebUrl.
                    if (!string.IsNullOrEmpty(clubInfo.Name))
                    {
                        club.Name = clubInfo.Name;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Address))
                    {
                        club.Address = clubInfo.Address;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Person))
                    {
                        club.Contact = clubInfo.Person;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Country))
                    {
                        club.Country = clubInfo.Country;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Email))
                    {
                        club.Email = clubInfo.Email;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Phone))
                    {
                        club.Phone = clubInfo.Phone;
                    }

                    // WebId is numeric, so zero or a negative value counts as unset and keeps the
                    // club's current WebId.
                    if (clubInfo.WebId > 0)
                    {
                        club.WebId = clubInfo.WebId;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Web))
                    {
                        club.WebUrl = clubInfo.Web;
                    }

                    if (!string.IsNullOrEmpty(clubInfo.Region))
                    {
                        club.Region = clubInfo.Region;
                    }
                }
            }
        }
    }
}
