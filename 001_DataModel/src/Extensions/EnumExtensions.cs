using System.Globalization;

namespace DataModel.Extensions
{
    public static class EnumExtensions
    {
        /// <summary>
        /// Letter of the gender in exchanged files, whatever the program's language: M, Z or X (the import readers take Z as female).
        /// </summary>
        public static string GetShortNameInvariant(this Gender gender)
        {
            return gender switch
            {
                Gender.Male => "M",
                Gender.Female => "Z",
                _ => "X"
            };
        }

        /// <summary>
        /// Czech name of the gender; gendered gives the form used in event names (muži, ženy, smíšené).
        /// </summary>
        public static string GetName(this Gender gender, bool gendered = false)
        {
            return gender switch
            {
                Gender.Male => gendered ? "muži" : "muž",
                Gender.Female => gendered ? "ženy" : "žena",
                _ => "smíšené"
            };
        }

        public static string GetShortName(this EventType eventType)
        {
            return eventType switch
            {
                EventType.Heat => "R",
                EventType.Semifinal => "S",
                EventType.Final => "F",
                EventType.QualifyIndividual => "K",
                EventType.QualifyRelay => "K",
                _ => string.Empty
            };
        }
    }

    public static class NumberExtensions
    {
        /// <summary>
        /// Whole amount with Czech digit grouping and the currency after it, e.g. 1200 gives "1 200 Kč".
        /// </summary>
        public static string FormatCurrency(this int amount, string currency)
        {
            var format = (NumberFormatInfo)CultureInfo.InvariantCulture.NumberFormat.Clone();
            format.NumberGroupSeparator = " ";
            return $"{amount.ToString("#,0", format)} {currency}";
        }
    }
}

namespace DataModel.Extensions
{
    public static class LocalizedEnumExtensions
    {
        public static string GetName(this EventType eventType, Localizations.Localization localization)
        {
            return eventType switch
            {
                EventType.Heat => localization.EventTypeHeat,
                EventType.Semifinal => localization.EventTypeSemifinal,
                EventType.Final => localization.EventTypeFinal,
                _ => localization.EventTypeQualify
            };
        }

        public static string GetName(this Seeding seeding, Localizations.Localization localization)
        {
            return seeding == Seeding.Circle ? localization.SeedingCircle : localization.SeedingNormal;
        }
    }
}
