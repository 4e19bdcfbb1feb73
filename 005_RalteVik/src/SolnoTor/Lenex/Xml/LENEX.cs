using System.Xml.Serialization;

namespace SolnoTor.Lenex.Xml {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class LENEX {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ConstructorElement CONSTRUCTOR;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("MEET", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public MeetElement[] MEETS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RECORDLIST", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RecordListElement[] RECORDLISTS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("TIMESTANDARDLIST", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public TimeStandardListElement[] TIMESTANDARDLISTS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string version;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ConstructorElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ContactElement CONTACT;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string registration;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string version;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ContactElement {
        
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
    public class TimeStandardElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public SwimStyleElement SWIMSTYLE;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swimtime;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class SwimStyleElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string code;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int distance;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool distanceSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int relaycount;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool relaycountSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public StrokeType stroke;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool strokeSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int swimstyleid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool swimstyleidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public TechniqueType technique;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool techniqueSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TimeStandardListElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AgeGroupOtherElement AGEGROUP;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("TIMESTANDARD", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public TimeStandardElement[] TIMESTANDARDS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CourseType course;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool courseSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderAgeGroupType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string handicap;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int timestandardlistid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool timestandardlistidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public TimeStandardListType type;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool typeSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class AgeGroupOtherElement {
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RANKING", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RankingElement[] RANKINGS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agemax;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agemaxSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agemin;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ageminSpecified;
        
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
    public class RankingElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int order;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool orderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int place;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool placeSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int resultid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool resultidSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class RelayPositionRecordElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AthleteRecordElement ATHLETE;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string reactiontime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public RelayPositionStatus status;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool statusSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class AthleteRecordElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public HandycapElement HANDICAP;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ClubRecordElement CLUB;
        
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
    public class HandycapElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string breast;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string exception;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string free;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string medley;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ClubRecordElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string code;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute("name.en")]
        public string nameen;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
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
    public class RelayRecordElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ClubRecordElement CLUB;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RELAYPOSITION", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RelayPositionRecordElement[] RELAYPOSITIONS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class MeetInfoRecordElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public PoolElement POOL;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string approved;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string city;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime date;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool dateSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string daytime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string state;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class PoolElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int lanemax;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool lanemaxSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int lanemin;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool laneminSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int temperature;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool temperatureSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public PoolType type;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool typeSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class RecordElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public SwimStyleElement SWIMSTYLE;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("SPLIT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public SplitElement[] SPLITS;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public MeetInfoRecordElement MEETINFO;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AthleteRecordElement ATHLETE;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public RelayRecordElement RELAY;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string comment;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swimtime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string status;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class SplitElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int distance;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool distanceSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string swimtime;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class RecordListElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AgeGroupOtherElement AGEGROUP;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RECORD", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RecordElement[] RECORDS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CourseType course;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool courseSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderAgeGroupType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string handicap;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int order;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool orderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string region;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime updated;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool updatedSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string type;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class QualifyElement {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ConversionType conversion;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conversionSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime from;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fromSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int percent;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool percentSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="date")]
        public System.DateTime until;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool untilSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ResultRelayElement {
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("SPLIT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public SplitElement[] SPLITS;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RELAYPOSITION", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RelayPositionMeetElement[] RELAYPOSITIONS;
        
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
    public class RelayPositionMeetElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public MeetInfoEntryElement MEETINFO;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int athleteid;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool athleteidSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string reactiontime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public RelayPositionStatus status;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool statusSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class MeetInfoEntryElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public PoolElement POOL;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string approved;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string city;
        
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
        public string nation;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string qualificationtime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string state;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class EntryRelayElement {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public MeetInfoEntryElement MEETINFO;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RELAYPOSITION", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public RelayPositionMeetElement[] RELAYPOSITIONS;
        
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
    public class RelayMeetElement {
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("ENTRY", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public EntryRelayElement[] ENTRIES;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RESULT", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public ResultRelayElement[] RESULTS;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agemax;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agemaxSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agemin;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ageminSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agetotalmax;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agetotalmaxSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int agetotalmin;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool agetotalminSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public GenderAgeGroupType gender;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool genderSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string handicap;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int number;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numberSpecified;
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class ContactOfficialElement {
        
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
}
