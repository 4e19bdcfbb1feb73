namespace SolnoTor.Lenex.Xml {
    using System.Xml.Serialization;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class OfficialElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ContactOfficialElement CONTACT;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string firstname;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderCompetitorType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string grade;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string lastname;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string license;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nameprefix;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string officialid;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string passport;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ResultElement {
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("SPLIT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public SplitElement[] SPLITS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string comment;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int eventid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool eventidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int heatid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool heatidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int lane;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool laneSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int points;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pointsSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string reactiontime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int resultid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool resultidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ResultStatus status;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool statusSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swimtime;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class EntryIndividualElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public MeetInfoEntryElement MEETINFO;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agegroupid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agegroupidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CourseType entrycourse;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool entrycourseSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string entrytime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int eventid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool eventidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int heatid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool heatidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int lane;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool laneSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public EntryStatusType status;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool statusSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class AthleteMeetElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public HandycapElement HANDICAP;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("ENTRY", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public EntryIndividualElement[] ENTRIES;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RESULT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public ResultElement[] RESULTS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int athleteid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool athleteidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime birthdate;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool birthdateSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string firstname;
        
        [System.Xml.Serialization.XmlAttributeAttribute("firstname.en")]
        public string firstnameen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderCompetitorType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string lastname;
        
        [System.Xml.Serialization.XmlAttributeAttribute("lastname.en")]
        public string lastnameen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string level;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string license;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nameprefix;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string passport;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swrid;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ContactClubElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string city;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string country;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string email;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string fax;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string internet;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string mobile;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string phone;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string state;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string street;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string street2;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string zip;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ClubElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ContactClubElement CONTACT;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("ATHLETE", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public AthleteMeetElement[] ATHLETES;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("OFFICIAL", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public OfficialElement[] OFFICIALS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RELAY", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RelayMeetElement[] RELAYS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string code;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute("name.en")]
        public string nameen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string region;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string shortname;
        
        [System.Xml.Serialization.XmlAttributeAttribute("shortname.en")]
        public string shortnameen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swrid;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ClubType type;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool typeSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class JudgeElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int officialid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool officialidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public JudgeRoleType role;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool roleSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class FeeMeetElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string currency;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public FeeType type;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool typeSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int value;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool valueSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TimeStandardRefElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public FeeMeetElement FEE;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int timestandardlistid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool timestandardlistidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string marker;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class HeatElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agegroupid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agegroupidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string daytime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public FinalType final;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool finalSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int heatid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool heatidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int order;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool orderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public HeatStatusType status;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool statusSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class AgeGroupEventElement {
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RANKING", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RankingElement[] RANKINGS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agegroupid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agegroupidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agemax;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agemaxSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agemin;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ageminSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderAgeGroupType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CalculateAgeGroupType calculate;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool calculateSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string handicap;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string levelmax;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string levelmin;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string levels;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class FeeEventElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string currency;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int value;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool valueSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class EventElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public FeeEventElement FEE;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public SwimStyleElement SWIMSTYLE;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("AGEGROUP", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public AgeGroupEventElement[] AGEGROUPS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("HEAT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public HeatElement[] HEATS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("TIMESTANDARDREF", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public TimeStandardRefElement[] TIMESTANDARDREFS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string daytime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int eventid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool eventidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderEventType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int maxentries;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool maxentriesSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int order;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool orderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int preveventid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool preveventidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public RoundType round;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool roundSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int run;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool runSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public TimingType timing;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool timingSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public EventType type;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool typeSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class SessionElement {
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("EVENT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public EventElement[] EVENTS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("JUDGE", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public JudgeElement[] JUDGES;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public PoolElement POOL;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CourseType course;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool courseSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime date;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool dateSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string daytime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string officialmeeting;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string teamleadermeeting;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string warmupfrom;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string warmupuntil;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class PointTableElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int pointtableid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pointtableidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string version;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class AgeDateElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public AgeDateType type;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool typeSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime value;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool valueSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class MeetElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AgeDateElement AGEDATE;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public PoolElement POOL;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public PointTableElement POINTTABLE;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ContactElement CONTACT;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("SESSION", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public SessionElement[] SESSIONS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("CLUB", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public ClubElement[] CLUBS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("FEE", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public FeeMeetElement[] FEES;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public QualifyElement QUALIFY;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int altitude;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool altitudeSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string city;
        
        [System.Xml.Serialization.XmlAttributeAttribute("city.en")]
        public string cityen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CourseType course;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool courseSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime deadline;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool deadlineSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string deadlinetime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string hostclub;
        
        [System.Xml.Serialization.XmlAttributeAttribute("hostclub.url")]
        public string hostcluburl;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int maxentries;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool maxentriesSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute("name.en")]
        public string nameen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string number;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string organizer;
        
        [System.Xml.Serialization.XmlAttributeAttribute("organizer.url")]
        public string organizerurl;
        
        [System.Xml.Serialization.XmlAttributeAttribute("result.url")]
        public string resulturl;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string state;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swrid;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public TimingType timing;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool timingSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string type;
    }
}
