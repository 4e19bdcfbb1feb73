/*
 * Maps domain objects (clubs, disqualification reasons, distances, event points, record lists and
 * referees) onto System.Configuration elements so they can be kept in an "ApplicationSettings"
 * section of a configuration file. ApplicationSection.GetConfig finds or creates that section, and
 * its properties expose keyed collections for distances, strokes, disqualifications, record lists,
 * referees and clubs. Each element class has a static Create that copies a domain object into
 * string or number properties. Most collections' Add builds that element, removes any entry with
 * the same key and then adds it, so adding again replaces rather than duplicates. Each record list
 * element nests three record collections of its own.
 */
using RalteVik.Lenex;
using System;
using System.Configuration;

namespace DataModel.Configuration
{
	// collections 

	internal class ApplicationSection : ConfigurationSection
	{
		/// <summary>
		/// The same name is used to look the section up and to register it, so changing it means a
		/// section already in a file is no longer found.
		/// </summary>
		private const string ConfigurationSectionConst = "ApplicationSettings";

		/// <summary>
		/// Returns the section already in config, or, when config has none or holds another type
		/// under this name, creates an empty one and adds it. Later calls on the same Configuration
		/// object then return that instance. Sections.Add only registers it with this Configuration
		/// object; it reaches the file only when that object is saved.
		/// </summary>
		public static ApplicationSection GetConfig(System.Configuration.Configuration config)
		{
			var configSection = config.GetSection(ConfigurationSectionConst) as ApplicationSection;
			if (configSection == null)
			{
				configSection = new ApplicationSection();
				config.Sections.Add(ConfigurationSectionConst, configSection);
			}
			return configSection;
		}

		/// <summary>
		/// Each collection getter falls back to a new empty collection when the stored value is
		/// missing or of another type; that fallback instance is not stored in the section.
		/// </summary>
		[ConfigurationProperty("Distances")]
		public DistanceCollection Distances
		{
			get { return this["Distances"] as DistanceCollection ?? new DistanceCollection(); }
		}

		[ConfigurationProperty("Strokes")]
		public StrokeCollection Strokes
		{
			get { return this["Strokes"] as StrokeCollection ?? new StrokeCollection(); }
		}

		[ConfigurationProperty("Disqualifications")]
		public DisqualificationCollection Disqualifications
		{
			get { return this["Disqualifications"] as DisqualificationCollection ?? new DisqualificationCollection(); }
		}

		[ConfigurationProperty("Records")]
		public RecordsCollection Records
		{
			get { return this["Records"] as RecordsCollection ?? new RecordsCollection(); }
		}

		[ConfigurationProperty("Referees")]
		public RefereeCollection Referees
		{
			get { return this["Referees"] as RefereeCollection ?? new RefereeCollection(); }
		}
		[ConfigurationProperty("Clubs")]
		public ClubCollection Clubs
		{
			get { return this["Clubs"] as ClubCollection ?? new ClubCollection(); }
		}
	}

	/// <summary>
	/// Club element whose key is ShortName, so two clubs with the same short name share one entry;
	/// WebId is required and is read back with Convert.ToInt32.
	/// </summary>
	internal class Club: ConfigurationElement
	{
		[ConfigurationProperty("WebId", IsRequired = true)]
		public int WebId
		{
			get => Convert.ToInt32(this["WebId"]);
			set => this["WebId"] = value;
		}

		[ConfigurationProperty("ShortName", IsKey = true, IsRequired = true)]
		public string ShortName
		{
			get => Convert.ToString(this["ShortName"]);
			set => this["ShortName"] = value;
		}

		[ConfigurationProperty("Name", IsRequired = false)]
		public string Name
		{
			get => Convert.ToString(this["Name"]);
			set => this["Name"] = value;
		}

		[ConfigurationProperty("Person", IsRequired = false)]
		public string Person
		{
			get => Convert.ToString(this["Person"]);
			set => this["Person"] = value;
		}

		[ConfigurationProperty("Address", IsRequired = false)]
		public string Address
		{
			get => Convert.ToString(this["Address"]);
			set => this["Address"] = value;
		}

		[ConfigurationProperty("Phone", IsRequired = false)]
		public string Phone
		{
			get => Convert.ToString(this["Phone"]);
			set => this["Phone"] = value;
		}

		[ConfigurationProperty("Email", IsRequired = false)]
		public string Email
		{
			get => Convert.ToString(this["Email"]);
			set => this["Email"] = value;
		}

		[ConfigurationProperty("WebUrl", IsRequired = false)]
		public string WebUrl
		{
			get => Convert.ToString(this["WebUrl"]);
			set => this["WebUrl"] = value;
		}

		[ConfigurationProperty("Country", IsRequired = false)]
		public string Country
		{
			get => Convert.ToString(this["Country"]);
			set => this["Country"] = value;
		}

		[ConfigurationProperty("Region", IsRequired = false)]
		public string Region
		{
			get => Convert.ToString(this["Region"]);
			set => this["Region"] = value;
		}

		/// <summary>
		/// Copies a ClubCounter field by field; ClubCounter.Web goes into WebUrl, and CreateNewClub
		/// maps it back, so a round trip keeps all ten fields.
		/// </summary>
		public static Club Create(ClubCounter club) =>
			new Club
			{
				WebId = club.WebId,
				ShortName = club.ShortName,
				Name = club.Name,
				Person = club.Person,
				Address = club.Address,
				Phone = club.Phone,
				Email = club.Email,
				WebUrl = club.Web,
				Country = club.Country,
				Region = club.Region
			};
		
		public ClubCounter CreateNewClub() =>
			new ClubCounter
			{
				ShortName = ShortName,
				Name = Name,
				Address = Address,
				Phone = Phone,
				Email = Email,
				Web = WebUrl,
				WebId = WebId,
				Person = Person,
				Country = Country,
				Region = Region
			};
	}

	internal class ClubCollection : ConfigurationElementCollection
	{
		/// <summary>
		/// Replaces in place: the element at index is removed first, so the new one takes the same
		/// position instead of shifting the rest.
		/// </summary>
		public new Club this[int index]
		{
			get { return BaseGet(index) as Club; }
			set
			{
				if (BaseGet(index) != null)
				{
					BaseRemoveAt(index); 
				}
				BaseAdd(index, value);
			}
		}

		/// <summary>
		/// Removing by short name before adding makes this an upsert; adding a club "ABC" twice
		/// leaves one element holding the second call's values.
		/// </summary>
		public void Add(ClubCounter club)
		{
			var clubSetting = Club.Create(club);
			BaseRemove(clubSetting.ShortName);
			base.BaseAdd(clubSetting);
		}

		public void Remove(DataModel.Club disqualification)
		{
			// Elements are keyed by short name.
			BaseRemove(disqualification.ShortName);
		}

		public void Clear()
		{
			BaseClear();
		}

		protected override ConfigurationElement CreateNewElement()
		{
			return new Club();
		}

		/// <summary>
		/// BaseRemove matches against the value returned here, so Add and Remove must both pass the
		/// short name.
		/// </summary>
		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((Club)element).ShortName;
		}
	}

	/// <summary>
	/// Disqualification element keyed by an integer Id that Create computes instead of taking it
	/// from the domain object.
	/// </summary>
	internal class Disqualification : ConfigurationElement
	{
		[ConfigurationProperty("Id", IsKey = true, IsRequired = true)]
		public int Id
		{
			get => Convert.ToInt32(this["Id"]);
			set => this["Id"] = value;
		}

		[ConfigurationProperty("Rule", IsRequired = true)]
		public string Rule
		{
			get => Convert.ToString(this["Rule"]);
			set => this["Rule"] = value;
		}

		[ConfigurationProperty("Reason", IsRequired = true)]
		public string Reason
		{
			get => Convert.ToString(this["Reason"]);
			set => this["Reason"] = value;
		}

		public static Disqualification Create(DataModel.Disqualification disqualification)
		{
			// The Id is the string hash of Rule followed by Reason, so within one process the same
			// pair always yields the same key. Add and Remove can then find an entry without the
			// domain object carrying an id; for example, Rule "4.4" and Reason "early" both hash
			// the string "4.4early".
			var id = (disqualification.Rule + disqualification.Reason).GetHashCode();
			return new Disqualification { Id = id, Rule = disqualification.Rule, Reason = disqualification.Reason };
		}
	}

	internal class DisqualificationCollection : ConfigurationElementCollection
	{
		public new Disqualification this[int index]
		{
			get { return BaseGet(index) as Disqualification; }
			set
			{
				if (BaseGet(index) != null)
				{
					BaseRemoveAt(index);
				}
				BaseAdd(index, value);
			}
		}

		/// <summary>
		/// Upsert by the computed Id: adding the same Rule and Reason again replaces the earlier
		/// element.
		/// </summary>
		public void Add(DataModel.Disqualification disqualification)
		{
			var disqualificationSetting = Disqualification.Create(disqualification);
			BaseRemove(disqualificationSetting.Id);
			base.BaseAdd(disqualificationSetting);
		}

		/// <summary>
		/// Recomputes the Id through Create, so it must see the same Rule and Reason text that was
		/// added.
		/// </summary>
		public void Remove(DataModel.Disqualification disqualification)
		{
			// The same Rule plus Reason key that Add uses.
			BaseRemove(Disqualification.Create(disqualification).Id);
		}

		public void Clear()
		{
			BaseClear();
		}

		protected override ConfigurationElement CreateNewElement()
		{
			return new Disqualification();
		}

		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((Disqualification)element).Id;
		}
	}

	/// <summary>
	/// Distance element keyed by Name; SplitLength reads as 50 and SectionCount as 1 when the file
	/// leaves them out.
	/// </summary>
	internal class Distance : ConfigurationElement
	{
		[ConfigurationProperty("Name", IsKey = true, IsRequired = true)]
		public string Name
		{
			get => Convert.ToString(this["Name"]);
			set => this["Name"] = value;
		}

		[ConfigurationProperty("Length", IsRequired = true)]
		public int Length
		{
			get => Convert.ToInt32(this["Length"]);
			set => this["Length"] = value;
		}

		[ConfigurationProperty("SplitLength", DefaultValue = 50, IsRequired = false)]
		public int SplitLength
		{
			get => Convert.ToInt32(this["SplitLength"]);
			set => this["SplitLength"] = value;
		}

		[ConfigurationProperty("SectionCount", DefaultValue = 1, IsRequired = false)]
		public int SectionCount
		{
			get => Convert.ToInt32(this["SectionCount"]);
			set => this["SectionCount"] = value;
		}

		/// <summary>
		/// Kept under the attribute name "UseDefault", not the property name, so files must use
		/// that attribute.
		/// </summary>
		[ConfigurationProperty("UseDefault", IsRequired = true)]
		public bool UseDefaultSplitLength
		{
			get => Convert.ToBoolean(this["UseDefault"]);
			set => this["UseDefault"] = value;
		}

		[ConfigurationProperty("DistanceType", IsRequired = false)]
		public DistanceType DistanceType
		{
			// A stored value equal to the enum default (no flags set) reads back as Fina | Masters
			// | Finswimming. An element saved without a type, or saved with the default, therefore
			// returns all three flags.
			get {
				var type = (DistanceType)this["DistanceType"];
				return type != default(DistanceType) ? type : DistanceType.Fina | DistanceType.Masters | DistanceType.Finswimming;
			}
			set => this["DistanceType"] = value;
		}

		/// <summary>
		/// The domain object's CompetitionType becomes DistanceType here.
		/// </summary>
		public static Distance Create(DataModel.Distance distance)
		{
			return new Distance
			{
				Name = distance.Name,
				Length = distance.Length,
				SplitLength = distance.SplitLength,
				SectionCount = distance.SectionCount,
				DistanceType = distance.CompetitionType,
				UseDefaultSplitLength = distance.UseDefaultSplitLength
			};
		}
	}

	internal class DistanceCollection : ConfigurationElementCollection
	{
		public new Distance this[int index]
		{
			get { return BaseGet(index) as Distance; }
			set
			{
				if (BaseGet(index) != null)
				{
					BaseRemoveAt(index);
				}
				BaseAdd(index, value);
			}
		}

		/// <summary>
		/// Add and Remove do nothing for a distance whose IsSystemObject is true, so only the other
		/// distances are written to or removed from the section.
		/// </summary>
		public void Add(DataModel.Distance distance)
		{
			if (!distance.IsSystemObject)
			{
				var distanceSetting = Distance.Create(distance);
				BaseRemove(distanceSetting.Name);
				base.BaseAdd(distanceSetting);
			}
		}

		public void Remove(DataModel.Distance distance)
		{
			if (!distance.IsSystemObject)
			{
				BaseRemove(distance.Name);
			}
		}

		public void Clear()
		{
			BaseClear();
		}

		protected override ConfigurationElement CreateNewElement()
		{
			return new Distance();
		}

		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((Distance)element).Name;
		}
	}

	/// <summary>
	/// Collection of event points keyed by the generated Id string of each element.
	/// </summary>
	internal class EventPointCollection : ConfigurationElementCollection
	{
		public new EventPoints this[int index]
		{
			get { return BaseGet(index) as EventPoints; }
			set
			{
				if (BaseGet(index) != null)
				{
					BaseRemoveAt(index);
				}
				BaseAdd(index, value);
			}
		}

		/// <summary>
		/// Because Create always assigns a fresh GUID, adding the same FinaEventPoints twice stores
		/// two elements.
		/// </summary>
		public void Add(FinaEventPoints eventPoints)
		{
			var eventPointsSetting = EventPoints.Create(eventPoints);
			// Every element gets a new unique Id, so each Add keeps the previous entries.
			base.BaseAdd(eventPointsSetting);
		}

		protected override ConfigurationElement CreateNewElement()
		{
			return new EventPoints();
		}

		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((EventPoints)element).Id;
		}
	}

	/// <summary>
	/// Stores the distance by Name, the stroke by ShortName and BaseTime as its ToString text, so
	/// reading it back needs those names to be looked up again.
	/// </summary>
	internal class EventPoints : ConfigurationElement
	{
		[ConfigurationProperty("Id", IsRequired = true)]
		public string Id
		{
			get => Convert.ToString(this["Id"]);
			set => this["Id"] = value;
		}

		[ConfigurationProperty("Distance", IsRequired = true)]
		public string Distance
		{
			get => Convert.ToString(this["Distance"]);
			set => this["Distance"] = value;
		}

		[ConfigurationProperty("Stroke", IsRequired = true)]
		public string Stroke
		{
			get => Convert.ToString(this["Stroke"]);
			set => this["Stroke"] = value;
		}

		[ConfigurationProperty("PoolLength", IsRequired = true)]
		public int PoolLength
		{
			get => Convert.ToInt32(this["PoolLength"]);
			set => this["PoolLength"] = value;
		}

		[ConfigurationProperty("Gender", IsRequired = false)]
		public Gender Gender
		{
			// Enum.Parse turns the stored text back into Gender; text that names no Gender member
			// makes the getter throw.
			get => (Gender)Enum.Parse(typeof(Gender), Convert.ToString(this["Gender"]));
			set => this["Gender"] = value;
		}

		[ConfigurationProperty("Exponent", IsRequired = true)]
		public int Exponent
		{
			get => Convert.ToInt32(this["Exponent"]);
			set => this["Exponent"] = value;
		}

		[ConfigurationProperty("BaseTime", IsRequired = true)]
		public string BaseTime
		{
			get => Convert.ToString(this["BaseTime"]);
			set => this["BaseTime"] = value;
		}

		/// <summary>
		/// The Id comes from Guid.NewGuid on each call, not from any field of the event points.
		/// </summary>
		public static EventPoints Create(FinaEventPoints eventPoints)
		{
			return new EventPoints
			{
				Id = Guid.NewGuid().ToString(),
				Distance = eventPoints.Distance.Name,
				Stroke = eventPoints.Stroke.ShortName,
				PoolLength = eventPoints.PoolLength,
				Gender = eventPoints.Gender,
				Exponent = eventPoints.Exponent,
				BaseTime = eventPoints.BaseTime.ToString()
			};
		}
	}

	/// <summary>
	/// Record element keyed by a long Id. The numeric getters parse the stored text with TryParse
	/// and return 0 instead of throwing when it does not parse.
	/// </summary>
	internal class Record : ConfigurationElement
	{
		[ConfigurationProperty("Id", IsKey = true, IsRequired = true)]
		public long Id
		{
			get { 
				// A missing or non-numeric Id, such as "abc", reads as 0.
				long.TryParse(Convert.ToString(this["Id"]), out var id);
				return id;
			}
			set => this["Id"] = value;
		}

		[ConfigurationProperty("BirthYear", IsKey = false, IsRequired = true)]
		public int BirthYear
		{
			get { 
				int.TryParse(Convert.ToString(this["BirthYear"]), out var id);
				return id;
			}
			set => this["BirthYear"] = value;
		}

		[ConfigurationProperty("Club", IsKey = false, IsRequired = true)]
		public string Club
		{
			get => Convert.ToString(this["Club"]);
			set => this["Club"] = value;
		}

		[ConfigurationProperty("Distance", IsKey = false, IsRequired = true)]
		public string Distance { 
			get => Convert.ToString(this["Distance"]);
			set => this["Distance"] = value;
		}

		[ConfigurationProperty("Stroke", IsKey = false, IsRequired = true)]
		public string Stroke { 
			get => Convert.ToString(this["Stroke"]);
			set => this["Stroke"] = value;
		}

		[ConfigurationProperty("FirstName", IsKey = false, IsRequired = true)]
		public string FirstName
		{
			get => Convert.ToString(this["FirstName"]);
			set => this["FirstName"] = value;
		}

		[ConfigurationProperty("LastName", IsKey = false, IsRequired = true)]
		public string LastName
		{
			get => Convert.ToString(this["LastName"]);
			set => this["LastName"] = value;
		}

		[ConfigurationProperty("Place", IsKey = false, IsRequired = true)]
		public string Place {
			get => Convert.ToString(this["Place"]);
			set => this["Place"] = value;
		}

		[ConfigurationProperty("Time", IsKey = false, IsRequired = true)]
		public decimal Time {
			get { 
				decimal.TryParse(Convert.ToString(this["Time"]), out var time);
				return time;
			}
			set => this["Time"] = value;
		}

		[ConfigurationProperty("Year", IsKey = false, IsRequired = true)]
		public int Year
		{
			get { 
				int.TryParse(Convert.ToString(this["Year"]), out var year);
				return year;
			}
			set => this["Year"] = value;
		}

		public static Record Create(DataModel.Record record)
		{
			// Time stores the decimal held inside record.Time rather than the time object, and the
			// Time getter parses it back as a decimal.
			return new Record
			{
				Id = record.Id,
				BirthYear = record.BirthYear,
				Club = record.Club,
				Distance = record.Distance,
				FirstName = record.FirstName,
				LastName = record.LastName,
				Place = record.Place,
				Stroke = record.Stroke,
				Time = record.Time.Time,
				Year = record.Year
			};
		}		
	}

	/// <summary>
	/// Records keyed by Record.Id; Add replaces any entry with the same Id, and Remove passes the
	/// domain Id straight through because Create copies it unchanged.
	/// </summary>
	internal class RecordCollection : ConfigurationElementCollection
	{
		public void Add(DataModel.Record record)
		{
			var recordSetting = Record.Create(record);
			BaseRemove(recordSetting.Id);
			BaseAdd(recordSetting);
		}

		public void Remove(DataModel.Record record)
		{
			BaseRemove(record.Id);
		}

		public void Clear()
		{
			BaseClear();
		}

		protected override ConfigurationElement CreateNewElement()
		{
			return new Record();
		}

		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((Record)element).Id;
		}
	}

	/// <summary>
	/// One record list: its Id, names, pool length and print flag, plus separate nested collections
	/// for men's, women's and mixed records.
	/// </summary>
	internal class Records : ConfigurationElement
	{
		[ConfigurationProperty("Id", IsKey = true, IsRequired = true)]
		public long Id
		{
			get { 
				long.TryParse(Convert.ToString(this["Id"]), out var id);
				return id;
			}
			set => this["Id"] = value;
		}

		[ConfigurationProperty("Name", IsKey = false, IsRequired = true)]
		public string Name { 
			get => Convert.ToString(this["Name"]);
			set => this["Name"] = value;
		}

		[ConfigurationProperty("ShortName", IsKey = false, IsRequired = true)]
		public string ShortName {
			get => Convert.ToString(this["ShortName"]);
			set => this["ShortName"] = value;
		}

		[ConfigurationProperty("PoolLength", IsKey = false, IsRequired = false)]
		public int PoolLength {
			get { 
				int.TryParse(Convert.ToString(this["PoolLength"]), out var ln);
				return ln;
			}
			set => this["PoolLength"] = value;
		}

		[ConfigurationProperty("Print", IsKey = false, IsRequired = false)]
		public bool Print { 
			get { 
				bool.TryParse(Convert.ToString(this["Print"]), out var p);
				return p;
			}
			set => this["Print"] = value;
		}


		[ConfigurationProperty("MenRecords", IsKey = false, IsRequired = false)]
		public RecordCollection MenRecords
		{
			get => (RecordCollection)this["MenRecords"];
			set => this["MenRecords"] = value;
		}

		[ConfigurationProperty("WomenRecords", IsKey = false, IsRequired = false)]
		public RecordCollection WomenRecords
		{
			get => (RecordCollection)this["WomenRecords"];
			set => this["WomenRecords"] = value;
		}

		[ConfigurationProperty("MixRecords", IsKey = false, IsRequired = false)]
		public RecordCollection MixRecords
		{
			get => (RecordCollection)this["MixRecords"];
			set => this["MixRecords"] = value;
		}

		/// <summary>
		/// Fresh nested collections are assigned first so the loops below add into collections
		/// owned by this element. Records with the same Id inside one list collapse to the last one
		/// added, because RecordCollection.Add replaces by Id.
		/// </summary>
		public static Records Create(DataModel.Records records)
		{
			var result = new Records
			{
				Id = records.Id,
				Name = records.Name,
				ShortName = records.ShortName,
				PoolLength = records.PoolLength,
				Print = records.Print,
				MenRecords = new RecordCollection(),
				WomenRecords = new RecordCollection(),
				MixRecords = new RecordCollection()
			};

			records.MenRecords.ForEach((rec) => { result.MenRecords.Add(rec); });
			records.WomenRecords.ForEach((rec) => { result.WomenRecords.Add(rec); });
			records.MixRecords.ForEach((rec) => { result.MixRecords.Add(rec); });

			return result;
		}
	}

	/// <summary>
	/// Record lists keyed by Id; Add replaces a whole list, including all three nested collections,
	/// when the Id already exists.
	/// </summary>
	public class RecordsCollection : ConfigurationElementCollection
	{
		public void Add(DataModel.Records records)
		{
			var recordsSetting = Records.Create(records);
			BaseRemove(recordsSetting.Id);
			base.BaseAdd(recordsSetting);
		}

		public void Remove(DataModel.Records records)
		{
			BaseRemove(records.Id);
		}

		public void Clear()
		{
			BaseClear();
		}

		protected override ConfigurationElement CreateNewElement()
		{
			return new Records();
		}

		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((Records)element).Id;
		}
	}

	/// <summary>
	/// Referee element keyed by Id; Function, Name and Qualification are optional, and an
	/// unparsable Id reads as 0.
	/// </summary>
	internal class Referee : ConfigurationElement
	{
		[ConfigurationProperty("Id", IsKey = true, IsRequired = true)]
		public long Id
		{
			get { 
				long.TryParse(Convert.ToString(this["Id"]), out var id);
				return id;
			}
			set => this["Id"] = value;
		}

		[ConfigurationProperty("Function", IsKey = false, IsRequired = false)]
		public string Function { 
			get => Convert.ToString(this["Function"]);
			set => this["Function"] = value;
		}

		[ConfigurationProperty("Name", IsKey = false, IsRequired = false)]
		public string Name { 
			get => Convert.ToString(this["Name"]);
			set => this["Name"] = value;
		}

		[ConfigurationProperty("Qualification", IsKey = false, IsRequired = false)]
		public string Qualification {
			get => Convert.ToString(this["Qualification"]);
			set => this["Qualification"] = value;
		}

		public static Referee Create(DataModel.Referee referee)
		{
			return new Referee
			{
				Id = referee.Id,
				Function = referee.Function,
				Name = referee.Name,
				Qualification = referee.Qualification
			};
		}
	}

	/// <summary>
	/// Elements are matched by Referee.Id.
	/// </summary>
	internal class RefereeCollection : ConfigurationElementCollection
	{
		protected override ConfigurationElement CreateNewElement()
		{
			return new Referee();
		}

		protected override object GetElementKey(ConfigurationElement element)
		{
			return ((Referee)element).Id;
		}
	}
}
