/*
 * Produces PDF output in one of two ways: by rendering an XML layout with iTextSharp, or by
 * handing a DataTable to one of three Crystal Reports report classes and exporting the result. On
 * the layout path, the one-argument constructor creates the output file, the content layer and the
 * fonts. Open then parses the layout into drawing templates, keyed by id, and an ordered list of
 * pages, after which printPages draws every page and Close finishes the file. The other
 * constructors only create a report object, and the matching Print method exports dati to
 * Filename. Layout coordinates are millimetres measured from the top-left corner and are converted
 * to points by m2p.
 */
namespace PDF.PDFGenerator
{
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    using Microsoft.Win32;
    using System;
    using System.Collections;
    using System.Data;
    using System.Diagnostics;
    using System.IO;
    using System.Xml;
    using iTextSharp.text;
    using iTextSharp.text.pdf;

/// <summary>
/// Instances must stay on one path: the report constructors leave document, cb, ht and pages null,
/// and the layout constructor leaves the report fields null.
/// </summary>
public class DocumentoPDF
{
    public Document document;
    private PdfWriter writer;
    /// <summary>
    /// Taken from DirectContentUnder, so whatever is drawn here lies beneath other content added to
    /// the same page.
    /// </summary>
    public PdfContentByte cb;
    public BaseFont arial;
    public BaseFont ocr;
    public BaseFont code128;
    /// <summary>
    /// Maps each layout Template id to its PdfTemplate. The same table is passed by reference to
    /// every page so that pages can refer to templates.
    /// </summary>
    private Hashtable ht;
    private ArrayList pages;
    public string Filename;
    public System.Data.DataTable dati;
    public string SQLString;
    public string SQLOrder;
    public string SQLFieldSearch;
    public bool NativeFR = false;
    public PagePrintedCallback PagePrinted;
    private sub_F24 myF24 = null;
    private sub_F24_Tares_Saldo myF24TaresSaldo = null;
    private sub_F24_def myf24def = null;
    /// <summary>
    /// Set by Open when the lower-cased layout text contains codelineext anywhere, whether in a
    /// tag, an attribute or plain text.
    /// </summary>
    public bool hascodelineext = true;

    /// <summary>
    /// Only this constructor creates the report used by PrintF24_DEF; the two flag arguments are
    /// not read.
    /// </summary>
    public DocumentoPDF(string Filename, bool isF24, bool isTaresSaldo, bool isF24Def)
        {
            this.myf24def = new sub_F24_def();
            this.Filename = Filename;
        }

        /// <summary>
        /// Only this constructor creates the report used by PrintF24TaresSaldo.
        /// </summary>
        public DocumentoPDF(string Filename, bool isF24, bool isTaresSaldo)
        {
            this.myF24TaresSaldo = new sub_F24_Tares_Saldo();
            this.Filename = Filename;
        }

        /// <summary>
        /// Only this constructor creates the report used by PrintF24.
        /// </summary>
        public DocumentoPDF(string Filename, bool isF24)
        {
            this.myF24 = new sub_F24();
            this.Filename = Filename;
        }

	    public DocumentoPDF(string Filename)
	    {
            this.Filename = Filename;
            // A4 page with all four margins set to zero, so layout millimetres map directly onto
            // the page.
            document = new Document(PageSize.A4, 0, 0, 0, 0);
            // FileMode.Create overwrites any existing file at Filename.
            writer = PdfWriter.GetInstance(document, new System.IO.FileStream(this.Filename, FileMode.Create));
		    document.Open();
	        cb=writer.DirectContentUnder;

	        // Fonts are loaded from the fixed Windows fonts folder with Cp1252 encoding and
	        // embedded in the PDF. A missing font file makes the constructor throw.
	        ocr = BaseFont.CreateFont("C:\\windows\\fonts\\ocr-b___.ttf","Cp1252",true);
		    arial = BaseFont.CreateFont("C:\\windows\\fonts\\arial.ttf","Cp1252",true);
		    code128 = BaseFont.CreateFont("C:\\windows\\fonts\\code128.ttf","Cp1252",true);

	        ht=new Hashtable();
	        pages=new ArrayList();
	    }
	
        /// <summary>
        /// Launches the command registered under the classes root key for Filename. Any failure,
        /// including a missing key, is silently ignored.
        /// </summary>
        public void View()
        {
            try
            {
                RegistryKey registryKey = Registry.ClassesRoot;
                registryKey = registryKey.OpenSubKey(@"acrobat\shell\open\command");
                string key = (string)registryKey.GetValue("");
                int pos = 0;
                pos = key.LastIndexOf(".exe");
                if (pos > 0)
                {
                    key = key.Substring(0, pos);
                }

                Process.Start(key, Filename);
            }
            catch { }
        }

	    /// <summary>
	    /// Pages are numbered from 1 in layout order. A callback exception is swallowed so that the
	    /// remaining pages still print.
	    /// </summary>
	    public void printPages()
	    {
            int pageIndex = 0;
		    foreach(CDocPage p in pages)
		    {
                pageIndex++;
                p.documento = this;
			    p.print(cb);
                try
                {
                    if (PagePrinted != null) PagePrinted(cb, pageIndex);
                }
                catch { }
		    }
	    }

	    /// <summary>
	    /// Converts the top-left millimetre position into the bottom-left point system used by PDF.
	    /// For example, with a template height of 841.9 pt, y = 10 mm and size = 10, the baseline
	    /// is 841.9 − 10 − 28.35 = 803.55, which is one font size below the requested top. Any
	    /// nonzero color selects light grey; fill is then reset to black.
	    /// </summary>
	    public void TextOut(PdfTemplate template, string s, int size, float x, float y, BaseFont font, int passo, int color)
	    {
		    template.BeginText();
            template.SetFontAndSize(font, size);
            template.SetTextMatrix(m2p(x), template.Height - size - m2p(y));
            if (color != 0)
            {
                template.SetColorFill(Color.LIGHT_GRAY);
            }
            template.ShowText(s);
            if (color != 0) template.SetGrayFill(0);

		    template.EndText();
	    }
	
	    /// <summary>
	    /// ReadElementContentAs moves the reader to the node after the element, so the tests below
	    /// see that next node within the same loop pass. Defaults are size 0, passo 3, color 0 and
	    /// position 0,0.
	    /// </summary>
	    private void TextOut(PdfTemplate template, string XML)
	    {
            System.IO.StringReader sr = new System.IO.StringReader(XML);
		    System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr);
		    string Text="";
		    int size=0;
		    int passo=3;
            int color = 0;
		    float x=0;
		    float y=0;
            string FontName = "";
            BaseFont myFont = null;
		    while(r.Read())
		    {
			    if(r.Name=="Size") size=r.ReadElementContentAsInt();
			    if(r.Name=="Text") Text=r.ReadElementContentAsString();
                if (r.Name == "Font") FontName = r.ReadElementContentAsString();
			    if(r.Name=="X") x=r.ReadElementContentAsFloat();
			    if(r.Name=="Y") y=r.ReadElementContentAsFloat();
			    if(r.Name=="Passo") passo=r.ReadElementContentAsInt();
			    if(r.Name=="Color") color=r.ReadElementContentAsInt();

		    }
            // Font names match case-insensitively. Times New Roman and any unknown or missing name
            // fall back to Arial.
            switch (FontName.ToLower())
            {
                case "arial":
                    myFont = arial;
                    break;
                case "ocr":
                    myFont = ocr;
                    break;
                case "times new roman":
                    myFont = arial;
                    break;
                case "code128":
                    myFont = code128;
                    break;
                default:
                    myFont = arial;
                    break;
            }

		    this.TextOut(template, Text, size, x, y, myFont, passo, color);
	    }
	
	    /// <summary>
	    /// Endpoints are millimetres from the top-left corner. Every line is stroked light grey at
	    /// 0.4 pt.
	    /// </summary>
	    private void Linea(PdfTemplate template, float x1, float y1, float x2, float y2)
	    {
		    template.MoveTo(m2p(x1),template.Height-m2p(y1));
		    template.LineTo(m2p(x2),template.Height-m2p(y2));
		    template.SetColorStroke(Color.LIGHT_GRAY);
		    template.SetLineWidth(0.4f);
		    template.Stroke();
	    }	
	    private void Linea(PdfTemplate template, string XML)
	    {
            System.IO.StringReader sr = new System.IO.StringReader(XML);
		    System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr);
		    float x1=0;
		    float y1=0;
		    float x2=0;
		    float y2=0;
		    while(r.Read())
		    {
			    if(r.Name=="X1") x1=r.ReadElementContentAsFloat();
			    if(r.Name=="Y1") y1=r.ReadElementContentAsFloat();
			    if(r.Name=="X2") x2=r.ReadElementContentAsFloat();
			    if(r.Name=="Y2") y2=r.ReadElementContentAsFloat();
		    }
		    this.Linea(template,x1,y1,x2,y2);
	    }
	
	    /// <summary>
	    /// A background of 1 fills white, and any other value fills light grey. A negative height
	    /// draws downward from the top edge at y.
	    /// </summary>
	    private void Rettangolo(PdfTemplate template, float x, float y, float width, float height, float background, float repeater)
	    {
            if (background == 1)
            {
                template.SetColorFill(Color.WHITE);
            }
            else
            {
                template.SetColorFill(Color.LIGHT_GRAY);
            }
		    
		    template.SetColorStroke(Color.LIGHT_GRAY);
            template.SetLineWidth(0.4f);
		    if(repeater==1)
            {
			    template.Rectangle(m2p(x),template.Height-m2p(y),m2p(width),-m2p(height));
		    }
		    else
		    {
			    // Draws repeater boxes side by side with a 0.3 mm gap. For example, x = 10 and
			    // width = 5 with repeater 3 give left edges at 10, 15.3 and 20.6 mm. Values below
			    // 1 add no boxes.
			    for(int i=0;i<=repeater-1;i++)
			    {
				    template.Rectangle(m2p(x)+m2p(width)*i+m2p(0.3f)*i,template.Height-m2p(y),m2p(width),-m2p(height));
			    }
			
		    }
		    // A single FillStroke paints every rectangle in the path; fill is then reset to black
		    // for later drawing.
		    template.FillStroke();
		    template.SetGrayFill(0);
		

	    }	
	
	
	    private void Rettangolo(PdfTemplate template, string XML)
	    {
            System.IO.StringReader sr = new System.IO.StringReader(XML);
		    System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr);
		    float x=0;
		    float y=0;
		    float width=0;
		    float height=0;
		    float background=0;
		    float repeater=1;
		    while(r.Read())
		    {
			    if(r.Name=="X") x=r.ReadElementContentAsFloat();
			    if(r.Name=="Y") y=r.ReadElementContentAsFloat();
			    if(r.Name=="Width") width=r.ReadElementContentAsFloat();
			    if(r.Name=="Height") height=r.ReadElementContentAsFloat();
			    if(r.Name=="Background") background=r.ReadElementContentAsFloat();
			    if(r.Name=="Repeater") repeater=r.ReadElementContentAsFloat();
		    }
		    this.Rettangolo(template,x,y,width,height,background,repeater);
	    }
	
	    /// <summary>
	    /// The transformation matrix scales the image to w by h points and places its lower-left
	    /// corner at x, so y gives the bottom edge measured from the top.
	    /// </summary>
	    private void Immagine(PdfTemplate template,Image img, float x, float y, float w, float h)
	    {
		    template.AddImage(img,m2p(w),0,0,m2p(h),m2p(x),template.Height-m2p(y));

	    }
	
	    private void Immagine(PdfTemplate template, string XML)
	    {
            System.IO.StringReader sr = new System.IO.StringReader(XML);
		    System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr);
		    float x=0;
		    float y=0;
		    float width=0;
		    float height=0;
			string Filename="";
		    while(r.Read())
		    {
			    if(r.Name=="X") x=r.ReadElementContentAsFloat();
			    if(r.Name=="Y") y=r.ReadElementContentAsFloat();
			    if(r.Name=="Width") width=r.ReadElementContentAsFloat();
			    if(r.Name=="Height") height=r.ReadElementContentAsFloat();
			    if(r.Name=="Filename") Filename=r.ReadElementContentAsString();
		    }
			// Loads the image from the file path given in the layout.
			Image img=Image.GetInstance(Filename);
		    this.Immagine(template,img,x,y,width,height);
	    }

	

        /// <summary>
        /// Requires the one-argument-plus-flag constructor and a populated dati. The table is
        /// copied and renamed to DATI_F24 before it is bound to the report, and the export
        /// overwrites Filename.
        /// </summary>
        public void PrintF24()
        {
            DataTable NewTable = new DataTable();
            NewTable.Load(new DataTableReader(dati), LoadOption.Upsert);
            NewTable.TableName = "DATI_F24";
            myF24.SetDataSource(NewTable);
            myF24.ExportToDisk(ExportFormatType.PortableDocFormat, this.Filename);
        }

        /// <summary>
        /// Same as PrintF24, but the copy is named F24 for the report created by the three-argument
        /// constructor.
        /// </summary>
        public void PrintF24TaresSaldo()
        {
            DataTable NewTable = new DataTable();
            NewTable.Load(new DataTableReader(dati), LoadOption.Upsert);
            NewTable.TableName = "F24";
            myF24TaresSaldo.SetDataSource(NewTable);
            myF24TaresSaldo.ExportToDisk(ExportFormatType.PortableDocFormat, this.Filename);
        }

        /// <summary>
        /// Same as PrintF24, but the copy is named F24_DEF for the report created by the
        /// four-argument constructor.
        /// </summary>
        public void PrintF24_DEF()
        {
            DataTable NewTable = new DataTable();
            NewTable.Load(new DataTableReader(dati), LoadOption.Upsert);
            NewTable.TableName = "F24_DEF";
            myf24def.SetDataSource(NewTable);
            myf24def.ExportToDisk(ExportFormatType.PortableDocFormat, this.Filename);
        }

        /// <summary>
        /// Decodes the bytes with StreamReader's default encoding detection, then parses the layout
        /// exactly as Open(string) does. Earlier templates and pages are discarded first.
        /// </summary>
        public void Open(byte[] FileBoll)
        {
            XmlReaderSettings sett = new XmlReaderSettings();
            sett.ValidationType = ValidationType.None;

            System.IO.StreamReader sw = new System.IO.StreamReader(new MemoryStream(FileBoll));
            string filelayout = sw.ReadToEnd();

            string tempTestingFilelayout = filelayout.ToLower();
            this.hascodelineext = tempTestingFilelayout.Contains("codelineext");

            System.IO.StringReader sr = new System.IO.StringReader(filelayout);
            System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr, sett);
		    ht.Clear();
		    pages.Clear();
            while (r.Read())
		    {
			    if(r.Name=="Template"){
				    string id=r.GetAttribute("id");
				    PdfTemplate template = getTemplateFromXML(r.ReadOuterXml());
				    // Hashtable.Add throws on a repeated id, so template ids must be unique within
				    // a layout.
				    ht.Add(id,template);
			    }
                if (r.Name == "SQLString") {
                    this.SQLString = r.ReadElementContentAsString();
                }
                if (r.Name == "SQLOrder") {
                    this.SQLOrder = r.ReadElementContentAsString();
                }
                if (r.Name == "SQLFieldSearch")
                {
                    this.SQLFieldSearch = r.ReadElementContentAsString();
                }
                if (r.Name == "NativeFR")
                {
                    // Only the exact text 1 enables NativeFR; anything else disables it.
                    this.NativeFR=r.ReadElementContentAsString() == "1";
                }
			    if(r.Name=="Page"){
				    string id=r.GetAttribute("Number");
				    // ReadOuterXml consumes the whole Page element, so the reader continues from
				    // the node after it.
				    CDocPage p = getPageFromXML(r.ReadOuterXml());
                    p.documento = this;
                    pages.Add(p);
			    }
		    }
	    }

        /// <summary>
        /// Reads the layout file at the given path. This parameter shadows the Filename field,
        /// which remains the output path.
        /// </summary>
        public void Open(string Filename)
        {
            XmlReaderSettings sett = new XmlReaderSettings();
            sett.ValidationType = ValidationType.None;

            System.IO.StreamReader swr = new System.IO.StreamReader(Filename);
            string filelayout = swr.ReadToEnd();

            string tempTestingFilelayout = filelayout.ToLower();
            this.hascodelineext = tempTestingFilelayout.Contains("codelineext");

            StringReader sr = new StringReader(filelayout);
            System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr, sett);
		    ht.Clear();
		    pages.Clear();
            while (r.Read())
		    {
			    if(r.Name=="Template"){
				    string id=r.GetAttribute("id");
				    PdfTemplate template = getTemplateFromXML(r.ReadOuterXml());
				    ht.Add(id,template);
			    }
                if (r.Name == "SQLString") {
                    this.SQLString = r.ReadElementContentAsString();
                }
                if (r.Name == "SQLOrder") {
                    this.SQLOrder = r.ReadElementContentAsString();
                }
                if (r.Name == "SQLFieldSearch")
                {
                    this.SQLFieldSearch = r.ReadElementContentAsString();
                }
                if (r.Name == "NativeFR")
                {
                    this.NativeFR=r.ReadElementContentAsString() == "1";
                }
			    if(r.Name=="Page"){
				    string id=r.GetAttribute("Number");
				    CDocPage p = getPageFromXML(r.ReadOuterXml());
                    p.documento = this;
                    pages.Add(p);
			    }
		    }
	    }
	
	    /// <summary>
	    /// Finishes and writes the PDF. Exceptions are ignored, including the one raised when no
	    /// document was created.
	    /// </summary>
	    public void Close()
	    {
		    try{
			    document.Close();
		    } 
		    catch {}
	    }
	
	    /// <summary>
	    /// Creates the page with number 0 and the shared template table, then lets the page parse
	    /// its own XML.
	    /// </summary>
	    private CDocPage getPageFromXML(string XML)
	    {
            System.IO.StringReader sr = new System.IO.StringReader(XML);
		    System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr);
            CDocPage p = new CDocPage(0,ref ht);
		    p.readFromXML(XML);
            return p;
	    }
	
	    /// <summary>
	    /// Makes three passes over the same XML. The first sizes the template from the Width and
	    /// Height attributes in millimetres, which are required and parsed with the invariant
	    /// culture so that 210.5 works under any locale. The second draws lines, rectangles and
	    /// images. The third draws text, so text lies above the shapes.
	    /// </summary>
	    private PdfTemplate getTemplateFromXML(string XML)
	    {
            System.IO.StringReader sr = new System.IO.StringReader(XML);
		    System.Xml.XmlReader r = System.Xml.XmlReader.Create(sr);
            float x = 0;
            float y = 0;
		    while(r.Read())
		    {
			    if(r.Name=="Template"&&r.IsStartElement())
			    {
				    x=m2p((float)double.Parse(r.GetAttribute("Width"), System.Globalization.CultureInfo.InvariantCulture));
				    y=m2p((float)double.Parse(r.GetAttribute("Height"), System.Globalization.CultureInfo.InvariantCulture));
			    }
		    }
		    PdfTemplate template = cb.CreateTemplate(x, y);
            sr = new System.IO.StringReader(XML);
		    
		    r = System.Xml.XmlReader.Create(sr);
		    // An exception ends the current pass silently; elements after the failing one in that
		    // pass are not drawn.
		    try {
			    while(r.Read()){
				    if(r.Name=="Line")Linea(template,r.ReadOuterXml());
				    if(r.Name=="Rectangle")Rettangolo(template,r.ReadOuterXml());
				    if(r.Name=="Image")Immagine(template,r.ReadOuterXml());
			    }
		    }catch {}
            sr = new System.IO.StringReader(XML);

		    r=System.Xml.XmlReader.Create(sr);
		    try {
			    while(r.Read()){
				    if(r.Name=="TextElement")TextOut(template,r.ReadOuterXml());
			    }
		    }catch {}
		    return(template);
	    }
	
	    /// <summary>
	    /// Millimetres to PDF points at 72 points per 25.4 mm. For example, 10 mm gives 28.35 pt
	    /// and 210 mm gives 595.3 pt.
	    /// </summary>
	    public static float m2p(float mm)
	    {
		    return(2.8346457f*mm);
	    }

        /// <summary>
        /// Called after each page is drawn, with the shared content layer and that page's 1-based
        /// number.
        /// </summary>
        public delegate void PagePrintedCallback(PdfContentByte doc,int pageIndex);
    }
}
