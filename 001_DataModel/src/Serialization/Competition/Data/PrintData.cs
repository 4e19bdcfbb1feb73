/*
 * Data contracts for a competition's print settings: the column flags for seeding lists and for
 * result lists, and the layout of named pages. Each page is split into logo, main and foot bands
 * that hold positioned images and texts. PageSettingsList writes the pages as one collection, and
 * each PrintImageData points to an image file by ImageId. The data-contract serializers write
 * members in their Order and build objects without running constructors or initializers, so a
 * member missing from stored data keeps its type default, which is null for the strings and lists.
 */
using System.Runtime.Serialization;
using RalteVik.PrintPageLayout.Enums;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Eight independent flags. Each DataMember Name fixes the element tag, so renaming a property
    /// does not change the stored form, but changing a Name or an Order value does.
    /// </summary>
    [DataContract(Name = "PrintSeedingSettings", Namespace = "")]
    public class PrintSeedingSettingsData
    {
        [DataMember(Name = "PrintBirthYear", Order = 1)]
        public bool PrintBirthYear { get; set; }

        [DataMember(Name = "SeparatePages", Order = 2)]
        public bool SeparatePages { get; set; }

        [DataMember(Name = "PrintRecords", Order = 3)]
        public bool PrintRecords { get; set; }

        [DataMember(Name = "PrintCategory", Order = 4)]
        public bool PrintCategory { get; set; }

        [DataMember(Name = "PrintEntryTime", Order = 5)]
        public bool PrintEntryTime { get; set; }

        [DataMember(Name = "OneColumn", Order = 6)]
        public bool OneColumn { get; set; }

        [DataMember(Name = "PrintReserves", Order = 7)]
        public bool PrintReserves { get; set; }

        [DataMember(Name = "PrintClubFullName", Order = 8)]
        public bool PrintClubFullName { get; set; }
    }

    /// <summary>
    /// Several tags repeat those of the seeding contract at other positions, e.g. PrintBirthYear is
    /// first there and third here; each contract keeps its own sequence.
    /// </summary>
    [DataContract(Name = "PrintResultsSettings", Namespace = "")]
    public class PrintResultsSettingsData
    {
        [DataMember(Name = "SeparatePages", Order = 1)]
        public bool SeparatePages { get; set; }

        [DataMember(Name = "PrintRecords", Order = 2)]
        public bool PrintRecords { get; set; }

        [DataMember(Name = "PrintBirthYear", Order = 3)]
        public bool PrintBirthYear { get; set; }

        [DataMember(Name = "PrintSplits", Order = 4)]
        public bool PrintSplits { get; set; }

        [DataMember(Name = "PrintCategories", Order = 5)]
        public bool PrintCategories { get; set; }

        [DataMember(Name = "PrintHeat", Order = 6)]
        public bool PrintHeat { get; set; }

        [DataMember(Name = "PrintDelay", Order = 7)]
        public bool PrintDelay { get; set; }

        [DataMember(Name = "PrintSplitPosition", Order = 8)]
        public bool PrintSplitPosition { get; set; }

        [DataMember(Name = "PrintPositionPoints", Order = 9)]
        public bool PrintPositionPoints { get; set; }

        [DataMember(Name = "PrintDisqualification", Order = 10)]
        public bool PrintDisqualification { get; set; }

        [DataMember(Name = "PrintResultClass", Order = 11)]
        public bool PrintResultClass { get; set; }

        [DataMember(Name = "PrintFinaPoints", Order = 12)]
        public bool PrintFinaPoints { get; set; }

        [DataMember(Name = "PrintMastersPoints", Order = 13)]
        public bool PrintMastersPoints { get; set; }
    }

    /// <summary>
    /// An image placed on a page; ImageId names an ImageFile of the competition file.
    /// </summary>
    [DataContract(Name = "PrintImage", Namespace = "")]
    public class PrintImageData
    {
        /// <summary>
        /// Because ImageId is required, reading a PrintImage without it throws a
        /// SerializationException instead of leaving 0.
        /// </summary>
        [DataMember(Name = "ImageId", Order = 1, IsRequired = true)]
        public long ImageId { get; set; }

        /// <summary>
        /// Left, Top, Width and Height are plain numbers with no checks here, so a zero or negative
        /// size is stored as given.
        /// </summary>
        [DataMember(Name = "Left", Order = 2)]
        public double Left { get; set; }

        [DataMember(Name = "Top", Order = 3)]
        public double Top { get; set; }

        [DataMember(Name = "Width", Order = 4)]
        public double Width { get; set; }

        [DataMember(Name = "Height", Order = 5)]
        public double Height { get; set; }

        /// <summary>
        /// A stored image without Opacity reads back as the double default 0; no range is enforced
        /// here.
        /// </summary>
        [DataMember(Name = "Opacity", Order = 6)]
        public double Opacity { get; set; }
    }

    [DataContract(Name = "PrintText", Namespace = "")]
    public class PrintTextData
    {
        /// <summary>
        /// The empty default applies only to objects made with new; a stored PrintText lacking this
        /// element deserializes with Text null.
        /// </summary>
        [DataMember(Name = "Text", Order = 1)]
        public string Text { get; set; } = string.Empty;

        [DataMember(Name = "DateTimeFormat", Order = 2)]
        public string DateTimeFormat { get; set; } = string.Empty;

        [DataMember(Name = "Category", Order = 3)]
        public PrintCategory Category { get; set; }

        [DataMember(Name = "Align", Order = 4)]
        public Align Align { get; set; }

        [DataMember(Name = "Left", Order = 5)]
        public double Left { get; set; }

        [DataMember(Name = "Top", Order = 6)]
        public double Top { get; set; }

        [DataMember(Name = "Width", Order = 7)]
        public double Width { get; set; }

        [DataMember(Name = "Height", Order = 8)]
        public double Height { get; set; }

        [DataMember(Name = "FontFamily", Order = 9)]
        public string FontFamily { get; set; } = string.Empty;

        [DataMember(Name = "FontSize", Order = 10)]
        public double FontSize { get; set; }

        /// <summary>
        /// FontStyle and FontWeight are free text rather than enums, so any string is stored
        /// unchecked.
        /// </summary>
        [DataMember(Name = "FontStyle", Order = 11)]
        public string FontStyle { get; set; } = string.Empty;

        [DataMember(Name = "FontWeight", Order = 12)]
        public string FontWeight { get; set; } = string.Empty;

        [DataMember(Name = "FontColor", Order = 13)]
        public int FontColor { get; set; }
    }

    /// <summary>
    /// Each band has its own image list and text list, and LogoHeight and FootHeight are plain
    /// numbers stored as given.
    /// </summary>
    [DataContract(Name = "PageSettings", Namespace = "")]
    public class PageSettingsData
    {
        [DataMember(Name = "Name", Order = 1)]
        public string? Name { get; set; }

        [DataMember(Name = "IsDiploma", Order = 2)]
        public bool IsDiploma { get; set; }

        [DataMember(Name = "PaperSize", Order = 3)]
        public PaperSizeType PaperSize { get; set; }

        [DataMember(Name = "FootHeight", Order = 4)]
        public double FootHeight { get; set; }

        [DataMember(Name = "LogoHeight", Order = 5)]
        public double LogoHeight { get; set; }

        /// <summary>
        /// All six lists start empty for new objects, but a stored page lacking one reads it back
        /// as null, so code using loaded pages must allow for null.
        /// </summary>
        [DataMember(Name = "LogoImages", Order = 6)]
        public List<PrintImageData> LogoImages { get; set; } = [];

        [DataMember(Name = "MainImages", Order = 7)]
        public List<PrintImageData> MainImages { get; set; } = [];

        [DataMember(Name = "FootImages", Order = 8)]
        public List<PrintImageData> FootImages { get; set; } = [];

        [DataMember(Name = "LogoTexts", Order = 9)]
        public List<PrintTextData> LogoTexts { get; set; } = [];

        [DataMember(Name = "MainTexts", Order = 10)]
        public List<PrintTextData> MainTexts { get; set; } = [];

        [DataMember(Name = "FootTexts", Order = 11)]
        public List<PrintTextData> FootTexts { get; set; } = [];
    }

    /// <summary>
    /// The list is written as a PageSettingsList element with one PageSettings element per item, in
    /// list order.
    /// </summary>
    [CollectionDataContract(Name = "PageSettingsList", Namespace = "", ItemName = "PageSettings")]
    public class PageSettingsList : List<PageSettingsData>
    {
    }

    /// <summary>
    /// The images the page settings place; each one's bytes are the archive entry "Images/" + its name.
    /// </summary>
    [CollectionDataContract(Name = "ImageFiles", Namespace = "", ItemName = "ImageFile")]
    public class ImageFileList : List<ImageFileData>
    {
    }
}
