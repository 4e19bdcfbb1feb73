using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.Schema;
using System.Globalization;

namespace RalteVik.Lenex.Model
{
    /// <summary>
    /// Represents the Lenex qualify type.
    /// </summary>
    public class Qualify : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the conversion.
        /// </summary>
        /// <value>The conversion.</value>
        [AcceptedValues(Values = new string[] { "NONE", "FINA_POINTS", "PERCENT_LINEAR", "NON_CONFORMING_LAST" })]
        public ConversionType? Conversion { get; set; }

        /// <summary>
        /// Gets or sets from date.
        /// </summary>
        /// <value>The qualification period from.</value>
        [Required]
        public DateTime? From { get; set; }

        /// <summary>
        /// Gets or sets the percent.
        /// </summary>
        /// <value>The percent.</value>
        public int? Percent { get; set; }

        /// <summary>
        /// Gets or sets until date.
        /// </summary>
        /// <value>The qualification period until.</value>
        public DateTime? Until { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Reads a qualification period, or returns null for an absent element. Conversion is
        /// matched by its description text, such as "FINA_POINTS", rather than by the enum member
        /// name.
        /// </summary>
        public static Qualify FromXml( XElement el )
        {
            if ( el == null ) return null;
            return new Qualify() {
                Conversion                          = el.GetAttrValueFromDescription<ConversionType>( "conversion" ),
                From                                = el.GetAttrValueDate( "from" ),
                Percent                             = el.GetAttrValueInt( "percent" ),
                Until                               = el.GetAttrValueDate( "until" ),
            };
        }

        public XElement Serialize()
        {
            // Absent values add no attribute, because LINQ to XML skips null content.
            return new XElement("QUALIFY",
                Conversion.ToXAttribute("conversion"),
                From.ToXAttribute("from"),
                Percent.ToXAttribute("percent"),
                Until.ToXAttribute("until"));
        }
        #pragma warning restore CS1591

        /// <summary>
        /// With Until unset, this prints the From date followed by " - " and nothing after it.
        /// </summary>
        public override string ToString()
        {
            return string.Format( "{0} - {1}", From, Until );
        }
    }

    /// <summary>
    /// Represents Ranking Information used for Team Events.
    /// </summary>
    public class Ranking : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the resulting order of the best swim styles
        /// </summary>
        /// <value>The order.</value>
        public int? Order { get; set; }

        /// <summary>
        /// Gets or sets the place.
        /// </summary>
        /// <value>The place.</value>
        [Required]
        public int? Place { get; set; }

        /// <summary>
        /// Gets or sets the result id.
        /// </summary>
        /// <value>The result id.</value>
        [Required]
        public int? ResultId { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Reads a team ranking. Absent attributes leave Order, Place or ResultId null.
        /// </summary>
        public static Ranking FromXml( XElement el )
        {
            if ( el == null ) return null;
            return new Ranking() {
                Order                               = el.GetAttrValueInt( "order" ),
                Place                               = el.GetAttrValueInt( "place" ),
                ResultId                            = el.GetAttrValueInt( "resultid" ),
            };
        }

        public XElement Serialize()
        {
            return new XElement("RANKING",
                Order.ToXAttribute("order"),
                Place.ToXAttribute("place"),
                ResultId.ToXAttribute("resultid"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            return string.Format( "Order: {0}, Place: {1}", Order, Place );
        }
    }

    /// <summary>
    /// Represents a record.
    /// </summary>
    public class Record : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the type of the swim style.
        /// </summary>
        /// <value>The type of the swim style.</value>
        [Required]
        public SwimStyle SwimStyle { get; set; }

        /// <summary>
        /// Gets or sets the meet info.
        /// </summary>
        /// <value>The meet info.</value>
        public MeetInfo MeetInfo { get; set; }

        /// <summary>
        /// Gets or sets the athlete.
        /// </summary>
        /// <value>The athlete.</value>
        public Athlete Athlete { get; set; }

        /// <summary>
        /// Gets or sets the splits.
        /// </summary>
        /// <value>The splits.</value>
        public List<Split> Splits { get; } = new List<Split>();

        /// <summary>
        /// Gets or sets the relay.
        /// </summary>
        /// <value>The relay.</value>
        public Relay Relay { get; set; }

        /// <summary>
        /// Gets or sets the comment.
        /// </summary>
        /// <value>The comment.</value>
        public string Comment { get; set; }

        /// <summary>
        /// Gets or sets the result total swim time.
        /// </summary>
        /// <value>The swim time.</value>
        [Required]
        public SwimTime? SwimTime { get; set; }

        /// <summary>
        /// Gets or sets the status.
        /// </summary>
        /// <value>The status.</value>
        public string Status { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Builds a record from a RECORD element, or returns null when the element is absent.
        /// Absent child elements leave the matching properties null.
        /// </summary>
        public static Record FromXml( XElement el )
        {
            if ( el == null ) return null;
            var o = new Record() {
                Athlete                             = Athlete.FromXml( el.Element("ATHLETE") ),
                Comment                             = el.GetAttrValue( "comment" ),
                MeetInfo                            = MeetInfo.FromXml( el.Element("MEETINFO") ),
                Relay                               = Relay.FromXml( el.Element("RELAY") ),
                SwimStyle                           = SwimStyle.FromXml( el.Element("SWIMSTYLE") ),
                SwimTime                            = el.GetAttrValueSwimTime( "swimtime" ),
                Status                              = el.GetAttrValue( "status" ),
            };
            // Splits has a getter only, so it cannot be set in the object initializer. It is
            // filled here after the object is built, from the SPLIT children of a SPLITS wrapper.
            o.Splits.FillListItems( el, "SPLITS", "SPLIT", Split.FromXml );
            return o;
        }

        public XElement Serialize()
        {
            // LINQ to XML skips null content, so members that are absent, such as a missing
            // Athlete, add nothing to the output. Attributes come before child elements, and the
            // child order here sets the element order in the output.
            return new XElement("RECORD",
                Comment.ToXAttribute("comment"),
                SwimTime.ToXAttribute("swimtime"),
                Status.ToXAttribute("status"),
                Athlete?.Serialize(),
                MeetInfo?.Serialize(),
                Relay?.Serialize(),
                SwimStyle?.Serialize(),
                Splits.ToXElement("SPLITS"));
        }
        
        #pragma warning restore CS1591

        /// <summary>
        /// The null-conditional operator keeps ToString from failing when no swim style is set.
        /// </summary>
        public override string ToString()
        {
            return string.Format( "{0} - {1}", SwimStyle?.Name, SwimTime );
        }
    }

    /// <summary>
    /// Represents a record list.
    /// </summary>
    public class RecordList : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the age group.
        /// </summary>
        /// <value>The age group.</value>
        public AgeGroup AgeGroup { get; set; }

        /// <summary>
        /// Gets or sets the course.
        /// </summary>
        /// <value>The course.</value>
        [Required]
        [AcceptedValues(Values = new string[] { "LCM", "SCM", "SCY", "SCM16", "SCM20", "SCM33", "SCY20", "SCY27", "SCY33", "SCY36", "OPEN" })]
        public CourseType? Course { get; set; }

        /// <summary>
        /// Gets or sets the gender.
        /// </summary>
        /// <value>The gender.</value>
        [Required]
        [AcceptedValues(Values = new string[] { "M", "F", "X" })]
        public GenderAgeGroupType? Gender { get; set; }

        /// <summary>
        /// Gets or sets the handicap.
        /// </summary>
        /// <value>The handicap.</value>
        public string Handicap { get; set; }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        [Required]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the nation.
        /// </summary>
        /// <value>The nation.</value>
        public string Nation { get; set; }

        /// <summary>
        /// Gets or sets the order.
        /// </summary>
        /// <value>The order.</value>
        public int? Order { get; set; }

        /// <summary>
        /// Gets or sets the region.
        /// </summary>
        /// <value>The region.</value>
        public string Region { get; set; }

        /// <summary>
        /// Gets or sets the update date.
        /// </summary>
        /// <value>The update.</value>
        public DateTime? Updated { get; set; }

        /// <summary>
        /// Gets or sets the records.
        /// </summary>
        /// <value>The records.</value>
        public List<Record> Records { get; } = new List<Record>();

        /// <summary>
        /// Gets or sets the type of the record list.
        /// </summary>
        /// <value>The type.</value>
        public string Type { get; set; }

        #pragma warning disable CS1591
        public static RecordList FromXml( XElement el )
        {
            if ( el == null ) return null;
            var o = new RecordList() {
                AgeGroup                            = AgeGroup.FromXml( el.Element("AGEGROUP") ),
                Course                              = el.GetAttrValueFromDescription<CourseType>( "course" ),
                Gender                              = el.GetAttrValueFromDescription<GenderAgeGroupType>( "gender" ),
                Handicap                            = el.GetAttrValue( "handicap" ),
                Name                                = el.GetAttrValue( "name" ),
                Nation                              = el.GetAttrValue( "nation" ),
                Order                               = el.GetAttrValueInt( "order" ),
                Region                              = el.GetAttrValue( "region" ),
                Updated                             = el.GetAttrValueDate( "updated" ),
                Type                                = el.GetAttrValue( "type" ),
            };
            // Records has a getter only, so it is filled after construction from RECORD children
            // inside RECORDS.
            o.Records.FillListItems( el, "RECORDS", "RECORD", Record.FromXml );
            return o;
        }

        public XElement Serialize()
        {
            // AgeGroup is written after all attributes but before RECORDS, so the child order
            // differs from the order in which FromXml reads them.
            return new XElement("RECORDLIST",
                Course.ToXAttribute("course"),
                Gender.ToXAttribute("gender"),
                Handicap.ToXAttribute("handicap"),
                Name.ToXAttribute("name"),
                Nation.ToXAttribute("nation"),
                Order.ToXAttribute("order"),
                Region.ToXAttribute("region"),
                Updated.ToXAttribute("updated"),
                Type.ToXAttribute("type"),
                AgeGroup?.Serialize(),
                Records.ToXElement("RECORDS"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>
    /// Represents the relats info.
    /// </summary>
    public class Relay : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the maximum age.
        /// </summary>
        /// <value>The age max.</value>
        [Required(Context = ".*/Meet/.*")]
        public int? AgeMax { get; set; }

        /// <summary>
        /// Gets or sets the minimum age.
        /// </summary>
        /// <value>The age min.</value>
        [Required(Context = ".*/Meet/.*")]
        public int? AgeMin { get; set; }

        /// <summary>
        /// Gets or sets the total maximum age.
        /// </summary>
        /// <value>The age total max.</value>
        [Required(Context = ".*/Meet/.*")]
        public int? AgeTotalMax { get; set; }

        /// <summary>
        /// Gets or sets the total minimum age.
        /// </summary>
        /// <value>The age total min.</value>
        [Required(Context = ".*/Meet/.*")]
        public int? AgeTotalMin { get; set; }

        /// <summary>
        /// Gets or sets the club.
        /// </summary>
        /// <value>The club.</value>
        public Club Club { get; set; }

        /// <summary>
        /// Gets or sets the entries for the Relay Event
        /// </summary>
        /// <value>The entries.</value>
        public List<Entry> Entries { get; } = new List<Entry>();

        /// <summary>
        /// Gets or sets the gender.
        /// </summary>
        /// <value>The gender.</value>
        [Required(Context = ".*/Meet/.*")]
        [AcceptedValues(Values = new string[] { "M", "F", "X" })]
        public GenderAgeGroupType? Gender { get; set; }

        /// <summary>
        /// Gets or sets the handicap.
        /// </summary>
        /// <value>The handicap.</value>
        public string Handicap { get; set; }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the number.
        /// </summary>
        /// <value>The number.</value>
        public int? Number { get; set; }

        /// <summary>
        /// Gets or sets the relay positions.
        /// </summary>
        /// <value>The relay positions.</value>
        public List<RelayPosition> RelayPositions { get; } = new List<RelayPosition>();

        /// <summary>
        /// Gets or sets the results of the Relat Team
        /// </summary>
        /// <value>The results.</value>
        public List<Result> Results { get; } = new List<Result>();

        #pragma warning disable CS1591
        public static Relay FromXml( XElement el )
        {
            if ( el == null ) return null;
            // Age limits are plain attribute ints. When an attribute is absent the value stays
            // null, and no range check between min and max is made here.
            var o = new Relay() {
                AgeMax                              = el.GetAttrValueInt( "agemax" ),
                AgeMin                              = el.GetAttrValueInt( "agemin" ),
                AgeTotalMax                         = el.GetAttrValueInt( "agetotalmax" ),
                AgeTotalMin                         = el.GetAttrValueInt( "agetotalmin" ),
                Club                                = Club.FromXml( el.Element("CLUB") ),
                Gender                              = el.GetAttrValueFromDescription<GenderAgeGroupType>( "gender" ),
                Handicap                            = el.GetAttrValue( "handicap" ),
                Name                                = el.GetAttrValue( "name" ),
                Number                              = el.GetAttrValueInt( "number" ),
            };
            // These three lists are filled after construction because the properties have getters
            // only. Each one reads only the items inside its own wrapper element.
            o.Entries.FillListItems( el, "ENTRIES", "ENTRY", Entry.FromXml );
            o.RelayPositions.FillListItems( el, "RELAYPOSITIONS", "RELAYPOSITION", RelayPosition.FromXml );
            o.Results.FillListItems( el, "RESULTS", "RESULT", Result.FromXml );
            return o;
        }

        public XElement Serialize()
        {
            // Club, ENTRIES, RELAYPOSITIONS and RESULTS are written in this order after all
            // attributes.
            return new XElement("RELAY",
                AgeMax.ToXAttribute("agemax"),
                AgeMin.ToXAttribute("agemin"),
                AgeTotalMax.ToXAttribute("agetotalmax"),
                AgeTotalMin.ToXAttribute("agetotalmin"),
                Gender.ToXAttribute("gender"),
                Handicap.ToXAttribute("handicap"),
                Name.ToXAttribute("name"),
                Number.ToXAttribute("number"),
                Club?.Serialize(),
                Entries.ToXElement("ENTRIES"),
                RelayPositions.ToXElement("RELAYPOSITIONS"),
                Results.ToXElement("RESULTS"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>
    /// Represents a realy position.
    /// </summary>
    public class RelayPosition : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the athlete.
        /// </summary>
        /// <value>The athlete.</value>
        [Required(Context = ".*/Record/.*")]
        public Athlete Athlete { get; set; }

        /// <summary>
        /// Gets or sets the athleteid.
        /// </summary>
        /// <value>The athleteid.</value>
        public int? Athleteid { get; set; }

        /// <summary>
        /// Gets or sets the meet info.
        /// </summary>
        /// <value>The meet info.</value>
        public MeetInfo MeetInfo { get; set; }

        /// <summary>
        /// Gets or sets the number.
        /// </summary>
        /// <value>The number.</value>
        [Required]
        public int? Number { get; set; }

        /// <summary>
        /// Gets or sets the reaction time.
        /// </summary>
        /// <value>The reaction time.</value>
        public ReactionTime? ReactionTime { get; set; }

        /// <summary>
        /// Gets or sets the status.
        /// </summary>
        /// <value>The status.</value>
        [AcceptedValues(Values = new string[] { "DSQ", "DNF" })]
        public RelayPositionStatus? Status { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Athleteid and a nested ATHLETE are read independently. Both may be present, and neither
        /// is checked against the other.
        /// </summary>
        public static RelayPosition FromXml( XElement el )
        {
            if ( el == null ) return null;
            return new RelayPosition() {
                Athlete                             = Athlete.FromXml( el.Element("ATHLETE") ),
                Athleteid                           = el.GetAttrValueInt( "athleteid" ),
                MeetInfo                            = MeetInfo.FromXml( el.Element("MEETINFO") ),
                Number                              = el.GetAttrValueInt( "number" ),
                ReactionTime                        = el.GetAttrValueReactionTime( "reactiontime" ),
                Status                              = el.GetAttrValueFromDescription<RelayPositionStatus>( "status" ),
            };
        }

        public XElement Serialize()
        {
            // Both Athleteid and Athlete are written when set, so a round trip keeps whichever of
            // them was present.
            return new XElement("RELAYPOSITION",
                Athleteid.ToXAttribute("athleteid"),
                Number.ToXAttribute("number"),
                ReactionTime.ToXAttribute("reactiontime"),
                Status.ToXAttribute("status"),
                Athlete?.Serialize(),
                MeetInfo?.Serialize());
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            // Athlete is formatted through its own ToString. When no athlete is set, only the
            // number and the colon appear.
            return string.Format( "{0}: {1}", Number, Athlete );
        }
    }

    /// <summary>
    /// Represents a relay result.
    /// </summary>
    public class Result : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the comment.
        /// </summary>
        /// <value>The comment.</value>
        public string Comment { get; set; }

        /// <summary>
        /// Gets or sets the event id.
        /// </summary>
        /// <value>The event id.</value>
        [Required]
        public int? EventId { get; set; }

        /// <summary>
        /// Gets or sets the heat id.
        /// </summary>
        /// <value>The heat id.</value>
        public int? HeatId { get; set; }

        /// <summary>
        /// Gets or sets the lane.
        /// </summary>
        /// <value>The lane.</value>
        public int? Lane { get; set; }

        /// <summary>
        /// Gets or sets the points.
        /// </summary>
        /// <value>The points.</value>
        public int? Points { get; set; }

        /// <summary>
        /// Gets or sets the reaction time.
        /// </summary>
        /// <value>The reaction time.</value>
        public ReactionTime? ReactionTime { get; set; }

        /// <summary>
        /// Gets or sets the result id.
        /// </summary>
        /// <value>The result id.</value>
        [Required]
        public int? ResultId { get; set; }

        /// <summary>
        /// Gets or sets the relay position.
        /// </summary>
        /// <value>The relay position.</value>
        public List<RelayPosition> RelayPositions { get; } = new List<RelayPosition>();

        /// <summary>
        /// Gets or sets the splits.
        /// </summary>
        /// <value>The splits.</value>
        public List<Split> Splits { get; } = new List<Split>();

        /// <summary>
        /// Gets or sets the status.
        /// </summary>
        /// <value>The status.</value>
        [AcceptedValues(Values = new string[] { "EXH", "DSQ", "DNS", "DNF", "SICK", "WDR" })]
        public ResultStatus? Status { get; set; }

        /// <summary>
        /// Gets or sets the result total swim time.
        /// </summary>
        /// <value>The swim time.</value>
        [Required]
        public SwimTime? SwimTime { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Builds a result from a RESULT element. Both SwimTime and ReactionTime go through their
        /// own parsers, which give null on malformed text rather than failing the read, except for
        /// an 11-character swim time with a bad field.
        /// </summary>
        public static Result FromXml( XElement el )
        {
            if ( el == null ) return null;
            var o = new Result() {
                Comment                             = el.GetAttrValue( "comment" ),
                EventId                             = el.GetAttrValueInt( "eventid" ),
                HeatId                              = el.GetAttrValueInt( "heatid" ),
                Lane                                = el.GetAttrValueInt( "lane" ),
                Points                              = el.GetAttrValueInt( "points" ),
                ReactionTime                        = el.GetAttrValueReactionTime( "reactiontime" ),
                ResultId                            = el.GetAttrValueInt( "resultid" ),
                Status                              = el.GetAttrValueFromDescription<ResultStatus>( "status" ),
                SwimTime                            = el.GetAttrValueSwimTime( "swimtime" ),
            };
            // Relay positions and splits are read only from inside their RELAYPOSITIONS and SPLITS
            // wrappers. Loose children are not picked up.
            o.RelayPositions.FillListItems( el, "RELAYPOSITIONS", "RELAYPOSITION", RelayPosition.FromXml );
            o.Splits.FillListItems( el, "SPLITS", "SPLIT", Split.FromXml );
            return o;
        }

        public XElement Serialize()
        {
            // All attributes are written first, then the RELAYPOSITIONS and SPLITS wrappers in
            // that order.
            return new XElement("RESULT",
                Comment.ToXAttribute("comment"),
                EventId.ToXAttribute("eventid"),
                HeatId.ToXAttribute("heatid"),
                Lane.ToXAttribute("lane"),
                Points.ToXAttribute("points"),
                ReactionTime.ToXAttribute("reactiontime"),
                ResultId.ToXAttribute("resultid"),
                Status.ToXAttribute("status"),
                SwimTime.ToXAttribute("swimtime"),
                RelayPositions.ToXElement("RELAYPOSITIONS"),
                Splits.ToXElement("SPLITS"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            return string.Format( "{0}: {1}", EventId, SwimTime );
        }
    }

    /// <summary>
    /// Represents a meet session.
    /// </summary>
    public class Session : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the course.
        /// </summary>
        /// <value>The course.</value>
        [AcceptedValues(Values = new string[] { "LCM", "SCM", "SCY", "SCM16", "SCM20", "SCM33", "SCY20", "SCY27", "SCY33", "SCY36", "OPEN" })]
        public CourseType? Course { get; set; }

        /// <summary>
        /// Gets or sets the date.
        /// </summary>
        /// <value>The date.</value>
        [Required]
        public DateTime? Date { get; set; }

        /// <summary>
        /// Gets or sets the daytime.
        /// </summary>
        /// <value>The daytime.</value>
        public Time? DayTime { get; set; }

        /// <summary>
        /// Gets or sets the events.
        /// </summary>
        /// <value>The events.</value>
        public List<Event> Events { get; } = new List<Event>();

        /// <summary>
        /// Gets or sets the judges.
        /// </summary>
        /// <value>The judges.</value>
        public List<Judge> Judges { get; } = new List<Judge>();

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the number.
        /// </summary>
        /// <value>The number.</value>
        [Required]
        public int? Number { get; set; }

        /// <summary>
        /// Gets or sets the official meeting.
        /// </summary>
        /// <value>The official meeting.</value>
        public Time? OfficialMeeting { get; set; }

        /// <summary>
        /// Gets or sets the pool.
        /// </summary>
        /// <value>The pool.</value>
        public Pool Pool { get; set; }

        /// <summary>
        /// Gets or sets the team leader meeting.
        /// </summary>
        /// <value>The team leader meeting.</value>
        public Time? TeamLeaderMeeting { get; set; }

        /// <summary>
        /// Gets or sets the warmup from.
        /// </summary>
        /// <value>The warmup from.</value>
        public Time? WarmupFrom { get; set; }

        /// <summary>
        /// Gets or sets the warmup until.
        /// </summary>
        /// <value>The warmup until.</value>
        public Time? WarmupUntil { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Reads session times as "HH:MM" clock values and Date as a date. Pool is null when no
        /// POOL child exists.
        /// </summary>
        public static Session FromXml( XElement el )
        {
            if ( el == null ) return null;
            var o = new Session() {
                Course                              = el.GetAttrValueFromDescription<CourseType>( "course" ),
                Date                                = el.GetAttrValueDate( "date" ),
                DayTime                             = el.GetAttrValueTime( "daytime" ),
                Name                                = el.GetAttrValue( "name" ),
                Number                              = el.GetAttrValueInt( "number" ),
                OfficialMeeting                     = el.GetAttrValueTime( "officialmeeting" ),
                Pool                                = Pool.FromXml( el.Element("POOL") ),
                TeamLeaderMeeting                   = el.GetAttrValueTime( "teamleadermeeting" ),
                WarmupFrom                          = el.GetAttrValueTime( "warmupfrom" ),
                WarmupUntil                         = el.GetAttrValueTime( "warmupuntil" ),
            };
            // Events and Judges have getters only and are filled after construction from their
            // wrapper elements.
            o.Events.FillListItems( el, "EVENTS", "EVENT", Event.FromXml );
            o.Judges.FillListItems( el, "JUDGES", "JUDGE", Judge.FromXml );
            return o;
        }

        public XElement Serialize()
        {
            // Pool comes before EVENTS and JUDGES, after all attributes.
            return new XElement("SESSION",
                Course.ToXAttribute("course"),
                Date.ToXAttribute("date"),
                DayTime.ToXAttribute("daytime"),
                Name.ToXAttribute("name"),
                Number.ToXAttribute("number"),
                OfficialMeeting.ToXAttribute("officialmeeting"),
                TeamLeaderMeeting.ToXAttribute("teamleadermeeting"),
                WarmupFrom.ToXAttribute("warmupfrom"),
                WarmupUntil.ToXAttribute("warmupuntil"),
                Pool?.Serialize(),
                Events.ToXElement("EVENTS"),
                Judges.ToXElement("JUDGES"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>
    /// Represents a reaction time.
    /// </summary>
    public struct ReactionTime
    {
        #pragma warning disable CS1591
        /// <summary>
        /// Reaction time in hundredths of a second. It may be negative, and the sign is kept.
        /// </summary>
        public int Hundreds { get; }

        public ReactionTime( int hundreds )
        {
            this.Hundreds = hundreds;
        }

        /// <summary>
        /// Parses a reaction time given in hundredths of a second. A leading '+' is removed first
        /// because ToString writes one for positive values, so "+12" reads back as 12. "-5" becomes
        /// -5, and text that is not an integer gives null.
        /// </summary>
        public static ReactionTime? FromString( string text )
        {
            if ( string.IsNullOrEmpty( text )) return null;
            // TrimStart removes every leading '+', not only one, so "++12" also reads as 12.
            text = text.TrimStart('+');
            if ( !int.TryParse( text, out int hundreds )) return null;
            return new ReactionTime( hundreds );
        }

        /// <summary>
        /// Positive values get an explicit sign: 12 becomes "+12". Zero is written as "0" and
        /// negative values keep their own minus sign, as in "-5".
        /// </summary>
        public override string ToString()
        {
            if ( Hundreds > 0 )
                return string.Format( "+{0}", Hundreds);

            // The invariant culture keeps the minus sign and digits stable whatever the current
            // culture is.
            return Hundreds.ToString( CultureInfo.InvariantCulture );
        }
        #pragma warning restore CS1591
    }

    /// <summary>
    /// Represents a swim time.
    /// </summary>
    public struct SwimTime
    {
        #pragma warning disable CS1591
        /// <summary>
        /// Parts are stored as given, and no carry is applied: 75 seconds stays 75 and is not
        /// turned into 1 minute and 15 seconds.
        /// </summary>
        public int Hours { get; }
        public int Minutes { get; }
        public int Seconds { get; }
        public int Hundreds { get; }

        public SwimTime( int hours, int minutes, int seconds, int hundreds )
        {
            this.Hours      = hours;
            this.Minutes    = minutes;
            this.Seconds    = seconds;
            this.Hundreds   = hundreds;
        }

        /// <summary>
        /// Parses a swim time such as "00:01:02.34" into 0 hours, 1 minute, 2 seconds and 34
        /// hundredths. Returns null for null or empty text and for text that matches neither
        /// accepted form.
        /// </summary>
        public static SwimTime? FromString( string text )
        {
            if ( string.IsNullOrEmpty( text ) ) return null;
            // An 11-character string is read by fixed position: hours from 0-1, minutes from 3-4,
            // seconds from 6-7 and hundreds from 9-10. The characters at 2, 5 and 8 are skipped
            // and not checked.
            if ( text.Length == 11 ) {
                // int.Parse throws instead of returning null if a fixed-position field is not a
                // number, so an 11-character string with a bad field fails the whole read.
                int hours = int.Parse( text.Substring( 0, 2 ));
                int minutes = int.Parse( text.Substring( 3, 2 ));
                int seconds = int.Parse( text.Substring( 6, 2 ));
                int hundreds = int.Parse( text.Substring( 9, 2 ));
                return new SwimTime( hours, minutes, seconds, hundreds );
            }
            // Every other length is matched against a strict pattern of two-digit groups. Any
            // length but 11 cannot match it, so this branch ends in null for those inputs.
            Regex r = new Regex( @"^(\d{2}):(\d{2}):(\d{2}).(\d{2})$", RegexOptions.Compiled );
            Match m = r.Match( text );
            if ( m.Success )
            {
                int hours = int.Parse( m.Groups[ 1 ].Value );
                int minutes = int.Parse( m.Groups[ 2 ].Value );
                int seconds = int.Parse( m.Groups[ 3 ].Value );
                int hundreds = int.Parse( m.Groups[ 4 ].Value );
                return new SwimTime( hours, minutes, seconds, hundreds );
            }
            // Text that fits neither form gives null, so a caller cannot tell a missing attribute
            // from a malformed one.
            return null;
        }

        /// <summary>
        /// Writes each part as at least two digits, so 0 hours, 1 minute, 2 seconds and 34
        /// hundredths gives "00:01:02.34". This is the same shape FromString reads back. A part of
        /// 100 or more is written in full and no longer fits that shape.
        /// </summary>
        public override string ToString()
        {
            return string.Format( "{0:D2}:{1:D2}:{2:D2}.{3:D2}", Hours, Minutes, Seconds, Hundreds);
        }
        #pragma warning restore CS1591
    }

    /// <summary>
    /// Represents a time.
    /// </summary>
    public struct Time
    {
        #pragma warning disable CS1591
        public int Hours { get; }

        public int Minutes { get; }

        public Time( int hours, int minutes )
        {
            this.Hours = hours;
            this.Minutes = minutes;
        }

        /// <summary>
        /// Parses a clock time "HH:MM", so "09:30" becomes 9 hours and 30 minutes. Null or empty
        /// text gives null.
        /// </summary>
        public static Time? FromString( string text )
        {
            if ( string.IsNullOrEmpty( text ) ) return null;

            // A 5-character string is read by position, and the separator at index 2 is not
            // checked. A non-numeric field makes int.Parse throw instead of returning null.
            if ( text.Length == 5 ) {
                int hours = int.Parse( text.Substring( 0, 2 ));
                int minutes = int.Parse( text.Substring( 3, 2 ));
                return new Time( hours, minutes );
            }
            // Other lengths go through a strict two-digit pattern, which only a 5-character string
            // can match, so these end in null.
            Regex r = new Regex( @"^(\d{2}):(\d{2})$", RegexOptions.Compiled );
            Match m = r.Match( text );
            if ( m.Success )
            {
                int hours = int.Parse( m.Groups[ 1 ].Value );
                int minutes = int.Parse( m.Groups[ 2 ].Value );
                return new Time( hours, minutes );
            }
            return null;
        }

        /// <summary>
        /// Pads both parts to two digits, so 9 hours and 5 minutes gives "09:05". FromString reads
        /// that form back.
        /// </summary>
        public override string ToString()
        {
            return string.Format( "{0:D2}:{1:D2}", Hours, Minutes );
        }
        #pragma warning restore CS1591
    }

    /// <summary>
    /// Represents a swim split.
    /// </summary>
    public class Split : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the distance.
        /// </summary>
        /// <value>The distance.</value>
        [Required]
        public int? Distance { get; set; }

        /// <summary>
        /// Gets or sets the time of the swimmer (00:00:00.00).
        /// </summary>
        /// <value>The swim time.</value>
        [Required]
        public SwimTime? SwimTime { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Reads a split. Distance and SwimTime stay null when their attributes are absent or
        /// malformed.
        /// </summary>
        public static Split FromXml( XElement el )
        {
            if ( el == null ) return null;
            return new Split() {
                Distance                            = el.GetAttrValueInt( "distance" ),
                SwimTime                            = el.GetAttrValueSwimTime( "swimtime" ),
            };
        }

        public XElement Serialize()
        {
            return new XElement("SPLIT",
                Distance.ToXAttribute("distance"),
                SwimTime.ToXAttribute("swimtime"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            // The "m" unit is fixed text, so a distance of 50 shows as "50m" whatever the course
            // type.
            return string.Format( "{0}m: {1}", Distance, SwimTime );
        }
    }

    /// <summary>
    /// Represents a swim style.
    /// </summary>
    public class SwimStyle : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the code.
        /// </summary>
        /// <value>The code.</value>
        public string Code { get; set; }

        /// <summary>
        /// Gets or sets the distance.
        /// </summary>
        /// <value>The distance.</value>
        [Required]
        public int? Distance { get; set; }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the relay count.
        /// </summary>
        /// <value>The relay count.</value>
        [Required]
        public int? RelayCount { get; set; }

        /// <summary>
        /// Gets or sets the stroke.
        /// </summary>
        /// <value>The stroke.</value>
        [Required]
        [AcceptedValues(Values = new string[] { "APNEA", "BACK", "BREAST", "FLY", "FREE", "IMMERSION", "MEDLEY", "SURFACE", "UNKNOWN" })]
        public StrokeType? Stroke { get; set; }

        /// <summary>
        /// Gets or sets the swim style id.
        /// </summary>
        /// <value>The swim style id.</value>
        public int? SwimStyleId { get; set; }

        /// <summary>
        /// Gets or sets the technique.
        /// </summary>
        /// <value>The technique.</value>
        [AcceptedValues(Values = new string[] { "DIVE", "GLIDE", "KICK", "PULL", "START", "TURN" })]
        public TechniqueType? Technique { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Stroke and Technique are matched by description text such as "FREE" or "DIVE".
        /// </summary>
        public static SwimStyle FromXml( XElement el )
        {
            if ( el == null ) return null;
            return new SwimStyle() {
                Code                                = el.GetAttrValue( "code" ),
                Distance                            = el.GetAttrValueInt( "distance" ),
                Name                                = el.GetAttrValue( "name" ),
                RelayCount                          = el.GetAttrValueInt( "relaycount" ),
                Stroke                              = el.GetAttrValueFromDescription<StrokeType>( "stroke" ),
                SwimStyleId                         = el.GetAttrValueInt( "swimstyleid" ),
                Technique                           = el.GetAttrValueFromDescription<TechniqueType>( "technique" ),
            };
        }

        public XElement Serialize()
        {
            return new XElement("SWIMSTYLE",
                Code.ToXAttribute("code"),
                Distance.ToXAttribute("distance"),
                Name.ToXAttribute("name"),
                RelayCount.ToXAttribute("relaycount"),
                Stroke.ToXAttribute("stroke"),
                SwimStyleId.ToXAttribute("swimstyleid"),
                Technique.ToXAttribute("technique"));
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>
    /// Represents a time standard.
    /// </summary>
    public class TimeStandard : IValidatable, IXmlSerializable
    {
        /// <summary>
        /// Gets or sets the type of the swim style.
        /// </summary>
        /// <value>The type of the swim style.</value>
        [Required]
        public SwimStyle SwimStyle { get; set; }

        /// <summary>
        /// Gets or sets the time of the swimmer (00:00:00.00).
        /// </summary>
        /// <value>The swim time.</value>
        [Required]
        public SwimTime? SwimTime { get; set; }

        #pragma warning disable CS1591
        /// <summary>
        /// Reads a time standard. SwimStyle comes from the SWIMSTYLE child, and SwimTime comes from
        /// an attribute.
        /// </summary>
        public static TimeStandard FromXml( XElement el )
        {
            if ( el == null ) return null;
            return new TimeStandard() {
                SwimStyle                           = SwimStyle.FromXml( el.Element("SWIMSTYLE") ),
                SwimTime                            = el.GetAttrValueSwimTime( "swimtime" ),
            };
        }

        public XElement Serialize()
        {
            // The swimtime attribute is written before the SWIMSTYLE child.
            return new XElement("TIMESTANDARD",
                SwimTime.ToXAttribute("swimtime"),
                SwimStyle?.Serialize());
        }
        #pragma warning restore CS1591

        public override string ToString()
        {
            // SwimStyle is formatted through its ToString, which returns its Name, so an unnamed
            // style prints as empty.
            return string.Format( "{0}: {1}", SwimStyle, SwimTime );
        }
    }
}
