/*
 * Enumerations whose members each carry a Description string. The Description texts, not the
 * member names, match the values listed in AcceptedValues on the model properties, for example EXH
 * for Exhibition or CAN.FNQ for CanFnq. Members have no explicit numbers, so each takes the
 * default integer of its position, and inserting a member shifts the values of all members after
 * it. A Description list that mirrors an AcceptedValues list must be edited together with that
 * list.
 */
using System.ComponentModel;

namespace RalteVik.Lenex.Model;


/// <summary>
/// CAN.FNQ holds a dot, which no C# member name can contain, so the member is named CanFnq.
/// </summary>
public enum AgeDateType
{
    [Description("YEAR")]
    Year,
    [Description("DATE")]
    Date,
    [Description("POR")]
    Por,
    [Description("CAN.FNQ")]
    CanFnq,
    [Description("LUX")]
    Lux,
}


public enum CalculateAgeGroupType
{
    [Description("SINGLE")]
    Single,
    [Description("TOTAL")]
    Total,
}


/// <summary>
/// These texts match the AcceptedValues list on Club.Type one for one.
/// </summary>
public enum ClubType
{
    [Description("CLUB")]
    Club,
    [Description("NATIONALTEAM")]
    NationalTeam,
    [Description("REGIONALTEAM")]
    RegionalTeam,
    [Description("UNATTACHED")]
    Unattached,
}


public enum ConversionType
{
    [Description("NONE")]
    None,
    [Description("FINA_POINTS")]
    FinaPoints,
    [Description("PERCENT_LINEAR")]
    PercentLinear,
    [Description("NON_CONFORMING_LAST")]
    NonConfirmingLast,
}


/// <summary>
/// All eleven texts equal the member names and match the AcceptedValues list on
/// TimeStandardList.Course.
/// </summary>
public enum CourseType
{
    [Description("LCM")]
    LCM,
    [Description("SCM")]
    SCM,
    [Description("SCY")]
    SCY,
    [Description("SCM16")]
    SCM16,
    [Description("SCM20")]
    SCM20,
    [Description("SCM33")]
    SCM33,
    [Description("SCY20")]
    SCY20,
    [Description("SCY27")]
    SCY27,
    [Description("SCY33")]
    SCY33,
    [Description("SCY36")]
    SCY36,
    [Description("OPEN")]
    OPEN,
}


/// <summary>
/// This shares the texts EXH, SICK and WDR with ResultStatus, but the two are separate types, and a
/// value of one cannot be assigned to the other without a cast.
/// </summary>
public enum EntryStatusType
{
    [Description("EXH")]
    Exhibition,
    [Description("RJC")]
    Rejected,
    [Description("SICK")]
    Sick,
    [Description("WDR")]
    Withdrawn,
}


/// <summary>
/// With a single member, the default value 0 is Masters, so a property of this type can tell no
/// type apart from Masters only if it is declared nullable.
/// </summary>
public enum EventType
{
    [Description("MASTERS")]
    Masters,
}


public enum FeeType
{
    [Description("CLUB")]
    Club,
    [Description("ATHLETE")]
    Athlete,
    [Description("RELAY")]
    Relay,
    [Description("TEAM")]
    Team,
}


public enum FinalType
{
    [Description("A")]
    A,
    [Description("B")]
    B,
    [Description("C")]
    C,
    [Description("D")]
    D,
}


/// <summary>
/// Three gender enums have overlapping texts: this one adds X to M and F, GenderCompetitorType has
/// only M and F, and GenderEventType also allows A. TimeStandardList.Gender accepts M, F and X,
/// which matches this enum.
/// </summary>
public enum GenderAgeGroupType
{
    [Description("M")]
    Male,
    [Description("F")]
    Female,
    [Description("X")]
    Mix,
}


public enum GenderCompetitorType
{
    [Description("M")]
    Male,
    [Description("F")]
    Female,
}


public enum GenderEventType
{
    [Description("A")]
    All,
    [Description("M")]
    Male,
    [Description("F")]
    Female,
    [Description("X")]
    Mixed,
}


public enum HeatStatusType
{
    [Description("SEEDED")]
    Seeded,
    [Description("INOFFICIAL")]
    Inofficial,
    [Description("OFFICIAL")]
    Official,
}


/// <summary>
/// There are seventeen roles, each with a short code. A chief role adds a C in front of the plain
/// code, as in CTIK and TIK, CFIN and FIN, CIOT and IOT, and CREC and REC.
/// </summary>
public enum JudgeRoleType
{
    [Description("OTH")]
    Other,
    [Description("MDR")]
    MeetDirector,
    [Description("TDG")]
    TechnicalDelegate,
    [Description("REF")]
    Referee,
    [Description("STA")]
    Starter,
    [Description("ANN")]
    Announcer,
    [Description("JOS")]
    JudgeOfStrokes,
    [Description("CTIK")]
    ChiefTimekeeper,
    [Description("TIK")]
    Timekeeper,
    [Description("CFIN")]
    ChiefFinishJudge,
    [Description("FIN")]
    FinishJudge,
    [Description("CIOT")]
    ChiefInspectorOfTurns,
    [Description("IOT")]
    InspectorOfTurns,
    [Description("FSR")]
    FalseStartRopePersonnel,
    [Description("COC")]
    ClerkOfCourse,
    [Description("CREC")]
    ChiefRecorder,
    [Description("REC")]
    Recorder,
}


public enum PoolType
{
    [Description("INDOOR")]
    Indoor,
    [Description("OUTDOOR")]
    Outdoor,
    [Description("LAKE")]
    Lake,
    [Description("OCEAN")]
    Ocean,
}


/// <summary>
/// This holds only DSQ and DNF, which are a subset of the ResultStatus texts.
/// </summary>
public enum RelayPositionStatus
{
    [Description("DSQ")]
    Disqualified,
    [Description("DNF")]
    DidNotFinish,
}


public enum ResultStatus
{
    [Description("EXH")]
    Exhibition,
    [Description("DSQ")]
    Disqualified,
    [Description("DNS")]
    DidNotStart,
    [Description("DNF")]
    DidNotFinish,
    [Description("SICK")]
    Sick,
    [Description("WDR")]
    Withdrawn,
}


/// <summary>
/// Member order, not the code, decides the integer values, so Timed is 0 and
/// SwimOffAfterQuarterfinals is 8.
/// </summary>
public enum RoundType
{
    [Description("TIM")]
    Timed,
    [Description("FHT")]
    FasterHeats,
    [Description("FIN")]
    Finals,
    [Description("SEM")]
    Semifinals,
    [Description("QUA")]
    Quarterfinals,
    [Description("PRE")]
    Prelims,
    [Description("SOP")]
    SwimOffAfterPrelims,
    [Description("SOS")]
    SwimOffAfterSemifinals,
    [Description("SOQ")]
    SwimOffAfterQuarterfinals,
}


public enum StrokeType
{
    [Description("APNEA")]
    Apnea,
    [Description("BACK")]
    Back,
    [Description("BREAST")]
    Breast,
    [Description("FLY")]
    Fly,
    [Description("FREE")]
    Free,
    [Description("IMMERSION")]
    Immersion,
    [Description("MEDLEY")]
    Medley,
    [Description("SURFACE")]
    Surface,
    [Description("UNKNOWN")]
    Unknown,
}


public enum TechniqueType
{
    [Description("DIVE")]
    Dive,
    [Description("GLIDE")]
    Glide,
    [Description("KICK")]
    Kick,
    [Description("PULL")]
    Pull,
    [Description("START")]
    Start,
    [Description("TURN")]
    Turn,
}


/// <summary>
/// These texts match the AcceptedValues list on TimeStandardList.Type.
/// </summary>
public enum TimeStandardListType
{
    [Description("DEFAULT")]
    Default,
    [Description("MAXIMUM")]
    Maximum,
    [Description("MINIMUM")]
    Minimum,
}


/// <summary>
/// Manual3 comes before Manual1, so Manual3 has the integer value 1 and Manual1 has 2; compare
/// members by name, not by the digit they contain.
/// </summary>
public enum TimingType
{
    [Description("AUTOMATIC")]
    Automatic,
    [Description("MANUAL3")]
    Manual3,
    [Description("MANUAL1")]
    Manual1,
}
