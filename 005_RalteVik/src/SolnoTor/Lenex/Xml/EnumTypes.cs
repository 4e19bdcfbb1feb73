namespace SolnoTor.Lenex.Xml;

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum AgeDateType {
    
    /// <remarks/>
    YEAR,
    
    /// <remarks/>
    DATE,
    
    /// <remarks/>
    POR,
    
    /// <remarks/>
    [System.Xml.Serialization.XmlEnumAttribute("CAN.FNQ")]
    CANFNQ,
    
    /// <remarks/>
    LUX,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum CalculateAgeGroupType {
    
    /// <remarks/>
    SINGLE,
    
    /// <remarks/>
    TOTAL,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum ClubType {
    
    /// <remarks/>
    CLUB,
    
    /// <remarks/>
    NATIONALTEAM,
    
    /// <remarks/>
    REGIONALTEAM,
    
    /// <remarks/>
    UNATTACHED,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum ConversionType {
    
    /// <remarks/>
    NONE,
    
    /// <remarks/>
    FINA_POINTS,
    
    /// <remarks/>
    PERCENT_LINEAR,
    
    /// <remarks/>
    NON_CONFORMING_LAST,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum CourseType {
    
    /// <remarks/>
    LCM,
    
    /// <remarks/>
    SCM,
    
    /// <remarks/>
    SCY,
    
    /// <remarks/>
    SCM16,
    
    /// <remarks/>
    SCM20,
    
    /// <remarks/>
    SCM33,
    
    /// <remarks/>
    SCY20,
    
    /// <remarks/>
    SCY27,
    
    /// <remarks/>
    SCY33,
    
    /// <remarks/>
    SCY36,
    
    /// <remarks/>
    OPEN,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum EntryStatusType {
    
    /// <remarks/>
    EXH,
    
    /// <remarks/>
    RJC,
    
    /// <remarks/>
    SICK,
    
    /// <remarks/>
    WDR,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum EventType {
    
    /// <remarks/>
    [System.Xml.Serialization.XmlEnumAttribute("")]
    Item,
    
    /// <remarks/>
    MASTERS,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum FeeType {
    
    /// <remarks/>
    CLUB,
    
    /// <remarks/>
    ATHLETE,
    
    /// <remarks/>
    RELAY,
    
    /// <remarks/>
    TEAM,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum FinalType {
    
    /// <remarks/>
    A,
    
    /// <remarks/>
    B,
    
    /// <remarks/>
    C,
    
    /// <remarks/>
    D,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum GenderAgeGroupType {
    
    /// <remarks/>
    M,
    
    /// <remarks/>
    F,
    
    /// <remarks/>
    X,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum GenderCompetitorType {
    
    /// <remarks/>
    M,
    
    /// <remarks/>
    F,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum GenderEventType {
    
    /// <remarks/>
    A,
    
    /// <remarks/>
    M,
    
    /// <remarks/>
    F,
    
    /// <remarks/>
    X,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum HeatStatusType {
    
    /// <remarks/>
    SEEDED,
    
    /// <remarks/>
    INOFFICIAL,
    
    /// <remarks/>
    OFFICIAL,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum JudgeRoleType {
    
    /// <remarks/>
    OTH,
    
    /// <remarks/>
    MDR,
    
    /// <remarks/>
    TDG,
    
    /// <remarks/>
    REF,
    
    /// <remarks/>
    STA,
    
    /// <remarks/>
    ANN,
    
    /// <remarks/>
    JOS,
    
    /// <remarks/>
    CTIK,
    
    /// <remarks/>
    TIK,
    
    /// <remarks/>
    CFIN,
    
    /// <remarks/>
    FIN,
    
    /// <remarks/>
    CIOT,
    
    /// <remarks/>
    IOT,
    
    /// <remarks/>
    FSR,
    
    /// <remarks/>
    COC,
    
    /// <remarks/>
    CREC,
    
    /// <remarks/>
    REC,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum PoolType {
    
    /// <remarks/>
    INDOOR,
    
    /// <remarks/>
    OUTDOOR,
    
    /// <remarks/>
    LAKE,
    
    /// <remarks/>
    OCEAN,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum RelayPositionStatus {
    
    /// <remarks/>
    DSQ,
    
    /// <remarks/>
    DNF,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum ResultStatus {
    
    /// <remarks/>
    EXH,
    
    /// <remarks/>
    DSQ,
    
    /// <remarks/>
    DNS,
    
    /// <remarks/>
    DNF,
    
    /// <remarks/>
    SICK,
    
    /// <remarks/>
    WDR,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum RoundType {
    
    /// <remarks/>
    TIM,
    
    /// <remarks/>
    FHT,
    
    /// <remarks/>
    FIN,
    
    /// <remarks/>
    SEM,
    
    /// <remarks/>
    QUA,
    
    /// <remarks/>
    PRE,
    
    /// <remarks/>
    SOP,
    
    /// <remarks/>
    SOS,
    
    /// <remarks/>
    SOQ,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum StrokeType {
    
    /// <remarks/>
    APNEA,
    
    /// <remarks/>
    BACK,
    
    /// <remarks/>
    BREAST,
    
    /// <remarks/>
    FLY,
    
    /// <remarks/>
    FREE,
    
    /// <remarks/>
    IMMERSION,
    
    /// <remarks/>
    MEDLEY,
    
    /// <remarks/>
    SURFACE,
    
    /// <remarks/>
    UNKNOWN,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum TechniqueType {
    
    /// <remarks/>
    DIVE,
    
    /// <remarks/>
    GLIDE,
    
    /// <remarks/>
    KICK,
    
    /// <remarks/>
    PULL,
    
    /// <remarks/>
    START,
    
    /// <remarks/>
    TURN,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum TimeStandardListType {
    
    /// <remarks/>
    DEFAULT,
    
    /// <remarks/>
    MAXIMUM,
    
    /// <remarks/>
    MINIMUM,
}

[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.7.2558.0")]
[System.SerializableAttribute()]
public enum TimingType {
    
    /// <remarks/>
    AUTOMATIC,
    
    /// <remarks/>
    MANUAL3,
    
    /// <remarks/>
    MANUAL1,
}
