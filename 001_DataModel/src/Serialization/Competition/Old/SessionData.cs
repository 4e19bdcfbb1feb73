using System.Globalization;
using DataModel.Serialization.Competition.Data;
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Old
{
    /// <summary>
    /// Serialized as the "Session" element with an empty namespace; the DataMember names and orders
    /// set the element layout the files expect.
    /// </summary>
    [DataContract(Name = "Session", Namespace = "")]
    public class SessionData
    {
        /// <summary>
        /// Fixed invariant pattern for the stored date, for example a session date in March 2024 is
        /// stored as "2024-03-05".
        /// </summary>
        public const string DateFormat = "yyyy-MM-dd";

        // Properties
        /// <summary>
        /// ID of the session
        /// </summary>
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }
        /// <summary>
        /// Number of the session
        /// </summary>
        [DataMember(Name = "SessionNumber", Order = 2, IsRequired = true)]
        public int SessionNumber { get; set; }
        /// <summary>
        /// Name of the session
        /// </summary>
        [DataMember(Name = "Name", Order = 3, IsRequired = true)]
        public required string Name { get; set; }
        /// <summary>
        /// Date of start of the session
        /// </summary>
        [DataMember(Name = "Date", Order = 4, IsRequired = true)]
        public required string Date { get; set; }
        /// <summary>
        /// Start time of the warm-up before the session
        /// </summary>
        [DataMember(Name = "WarmUpBegin", Order = 5, IsRequired = true)]
        public required string WarmUpBegin { get; set; }
        /// <summary>
        /// End of the warm-up before the session
        /// </summary>
        [DataMember(Name = "WarmUpEnd", Order = 6, IsRequired = true)]
        public required string WarmUpEnd { get; set; }
        /// <summary>
        /// Start time of the session
        /// </summary>
        [DataMember(Name = "SessionBegin", Order = 7, IsRequired = true)]
        public required string SessionBegin { get; set; }
        /// <summary>
        /// Note of the session
        /// </summary>
        [DataMember(Name = "Note", Order = 8)]
        public string Note { get; set; } = string.Empty;
        /// <summary>
        /// Defines if the begin of the session is shown by the timekeeping system (e.g.: displays on resulboard)
        /// </summary>
        [DataMember(Name = "Position", Order = 9)]
        public int Position { get; set; }
        /// <summary>
        /// List of events within the session
        /// </summary>
        [DataMember(Name = "Events", Order = 10)]
        public List<EventData> Events { get; set; } = [];

        /// <summary>
        /// Date value of the session
        /// </summary>
        [IgnoreDataMember]
        public DateTime DateValue
        {
            // Never throws on bad text; an empty or malformed Date reads as today's date instead.
            get { return ParseDate(Date); }
            // Formats with the invariant culture and a purely numeric pattern, so the text always
            // matches DateFormat and parses back in ParseDate.
            set { Date = value.ToString(DateFormat, CultureInfo.InvariantCulture); }
        }

        /// <summary>
        /// Time value of begin of the warm-up of the session
        /// </summary>
        [IgnoreDataMember]
        public Time WarmUpBeginValue
        {
            // A new Time is built from the string on each read; its handling of empty or invalid
            // text belongs to the Time type.
            get { return new Time(WarmUpBegin); }
            set { WarmUpBegin = value.ToString(); }
        }

        /// <summary>
        /// Time value of the end of the warm-up of the session
        /// </summary>
        [IgnoreDataMember]
        public Time WarmUpEndValue
        {
            get { return new Time(WarmUpEnd); }
            set { WarmUpEnd = value.ToString(); }
        }

        /// <summary>
        /// Time valziue of the start of the session
        /// </summary>
        [IgnoreDataMember]
        public Time SessionBeginValue
        {
            get { return new Time(SessionBegin); }
            set { SessionBegin = value.ToString(); }
        }

        // Methods
        private DateTime ParseDate(string value)
        {
            // Exact match only: "2024-3-5" or a value with a time part fails and falls through to
            // today.
            if (DateTime.TryParseExact(value, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime result))
            {
                return result;
            }

            // The fallback hides invalid input, so a caller cannot tell a stored date of today
            // from an unreadable one.
            return DateTime.Today;
        }

        /// <summary>
        /// Data contract loading skips initializers, so Events is reset to an empty list when the
        /// element is missing.
        /// </summary>
        [OnDeserialized]
        public void OnDeserialized(StreamingContext context)
        {
            Events ??= [];
        }
    }
}
