/*
 * Loads a rail cost input XML file and totals the yearly account values of the railroads a caller
 * selects. The constructor checks for railroad, year, index and dictionary sections, caches each
 * non-region railroad's abbreviation, title and region in parallel lists, and creates one UMFData
 * per dictionary account, keyed by the eight-character address from ConvertWorkTableLoc. Callers
 * then pick railroads or a region and call Load_RailroadData, which loads each selected railroad's
 * index factors into a shared grid and adds its records into the matching UMFData. The getters
 * read those totals back by account name or numeric address.
 */
using System;
using System.Collections.Specialized;
using System.Xml;

namespace AlleDex
{
	public class urcumf
	{
		/// <summary>
		/// Any load failure gives one generic message. The four sections are detected by tag name
		/// anywhere in the file, while later code reads them at fixed paths under URCSInputData.
		/// When several are missing, only the first failing check below is reported.
		/// </summary>
		public urcumf(string FileName)
		{
			try
			{
				//URCS Input
				xmlRailroadFile.Load(FileName);
			}
			catch(System.Exception)
			{
				throw new System.Exception("Railroad File Processing Error - Could not read data file");
			}
			bool RailroadData = FileRailroads();
			bool YearData = false,Indicies = false,Dictionary = false;
			XmlNodeList mynodelist;
			mynodelist = xmlRailroadFile.GetElementsByTagName("DataYears");
			if(mynodelist.Count > 0) YearData = true;
			mynodelist = xmlRailroadFile.GetElementsByTagName("Indicies");
			if(mynodelist.Count > 0) Indicies = true;
			mynodelist = xmlRailroadFile.GetElementsByTagName("Dictionary");
			if(mynodelist.Count > 0) Dictionary = true;
			if(RailroadData && YearData && Indicies && Dictionary)
			{
				Define_Worktable_Accounts();
				FileIDString();
			}
			else
			{
				if( !RailroadData ) throw new System.Exception("Input File Does not Contain Valid Railroad Data");
				if( !YearData ) throw new System.Exception("Input File Does not Contain Valid Processing Years");
				if( !Indicies ) throw new System.Exception("Input File Does not Contain Valid Railroad Indicies");
				if( !Dictionary ) throw new System.Exception("Input File Does not Contain Valid Account Dictionary Records");
			}			
		}
		//Private Definitions
		private const int AccountsInURCS = 2630;
		/// <summary>
		/// Set by Set_UserRegion to upper-case EAST, WEST or NATIONAL; null until then.
		/// </summary>
		string ProcessingRegion;
		string SourceFileID;
		/// <summary>
		/// RailroadAbbv, RailroadRegion and RailroadTitle are parallel: entry i of each comes from
		/// the same Railroad element.
		/// </summary>
		StringCollection RailroadAbbv = new StringCollection();
		StringCollection RailroadRegion = new StringCollection();
		StringCollection RailroadTitle = new StringCollection();
		XmlDocument xmlRailroadFile = new XmlDocument();
		int URCSRailRoads;
		StringCollection UserSelections = new StringCollection();
		/// <summary>
		/// Maps converted account addresses to UMFData totals; built once by
		/// Define_Worktable_Accounts, so Load_RailroadData only updates existing entries.
		/// </summary>
		System.Collections.Hashtable UMFRailroadData = new System.Collections.Hashtable(AccountsInURCS);
		/// <summary>
		/// Index factors by index code (rows 1 to 30, row 0 unused) and year column (Year to
		/// Year4); Get_IndexData overwrites them for each railroad before its records are
		/// accumulated.
		/// </summary>
		double [,] URCSIndicies = new double [31,5];
		/// <summary>
		/// Returns Year and Year1 to Year4 of the first DataYears element in that order; a missing
		/// or non-integer attribute raises an exception.
		/// </summary>
		public int[] FileYears()
		{
			XmlNodeList mynodelist;
			XmlNode myattributenode;
			int[] TheYears = new int[5];
			try
			{
				mynodelist = xmlRailroadFile.GetElementsByTagName("DataYears");
				myattributenode = mynodelist.Item(0);
				TheYears[0] = Int32.Parse(myattributenode.Attributes.GetNamedItem("Year").Value);
				TheYears[1] = Int32.Parse(myattributenode.Attributes.GetNamedItem("Year1").Value);
				TheYears[2] = Int32.Parse(myattributenode.Attributes.GetNamedItem("Year2").Value);
				TheYears[3] = Int32.Parse(myattributenode.Attributes.GetNamedItem("Year3").Value);
				TheYears[4] = Int32.Parse(myattributenode.Attributes.GetNamedItem("Year4").Value);
			}
			catch(System.Exception)
			{
				throw new System.Exception("Data Year Information is not defined in Rail Data File");
			}
			return TheYears;
		}
		public string Get_FileIDString()
		{
			return SourceFileID;
		}
		/// <summary>
		/// Matches case-insensitively and uses the shared index into the parallel lists. An empty
		/// or unknown name, including a region aggregate, gives an empty string.
		/// </summary>
		public string Get_RailroadRegion(string Railroad)
		{
			if(Railroad.Length > 0)
			{
				int ndx = 0;
				foreach (string vartmp in RailroadAbbv)
				{
					if(vartmp.ToUpper() == Railroad.ToUpper())
					{
						return RailroadRegion[ndx];
					}
					ndx++;
				}
			}
			return "";
		}
		/// <summary>
		/// Returns 11 elements: element 0 is always 0 and elements 1 to 10 are the account's ten
		/// totals, raw yearly sums first and index-weighted sums after. An unknown account gives
		/// all zeros.
		/// </summary>
		public double [] Get_URCSAccount(string URCSAccount)
		{
			UMFData ptr_UMF;
			double[] TEMP_URCSDATA = new double[11];
			string WorkTableAddr = ConvertWorkTableLoc(URCSAccount);
			ptr_UMF = (UMFData)UMFRailroadData[WorkTableAddr];
			if(ptr_UMF == null) return TEMP_URCSDATA;
			for(int i=0;i<10;i++) TEMP_URCSDATA[i+1] = ptr_UMF.URCSData(i);
			return TEMP_URCSDATA;
		}
		/// <summary>
		/// Same layout as Get_URCSAccount but keyed by the numeric address, so 14020301 finds the
		/// entry built from "A4L203C1".
		/// </summary>
		public double [] Get_URCSWorktable(int URCSAccount)
		{
			UMFData ptr_UMF;
			double[] TEMP_URCSDATA = new double[11];
			string WorkTableAddr = URCSAccount.ToString();
			ptr_UMF = (UMFData)UMFRailroadData[WorkTableAddr];
			if(ptr_UMF == null) return TEMP_URCSDATA;
			for(int i=0;i<10;i++) TEMP_URCSDATA[i+1] = ptr_UMF.URCSData(i);
			return TEMP_URCSDATA;
		}
		/// <summary>
		/// Fills a caller array of at least 11 elements: 0 to 9 get the ten totals and 10 the
		/// annualization period. It is zeroed first, so an unknown address leaves all zeros. Unlike
		/// the Get_ methods, totals start at element 0.
		/// </summary>
		public void FWorktableAccount(int URCSAccount, double [] fordat)
		{
			UMFData ptr_UMF;
			int i;
			
			for(i=0;i<11;i++) fordat[i] = 0;
			string WorkTableAddr = URCSAccount.ToString();
			ptr_UMF = (UMFData)UMFRailroadData[WorkTableAddr];
			if(ptr_UMF != null) 
			{
				for(i=0;i<10;i++) fordat[i] = ptr_UMF.URCSData(i);
				fordat[10] = ptr_UMF.AnnualPeriod;
			}
		}
		/// <summary>
		/// Totals are not reset here, so a second call adds the selected records again, apart from
		/// Phase 2 code 3 accounts, which are overwritten.
		/// </summary>
		public bool	Load_RailroadData()
		{
			// A selected region brings in its own aggregate Railroad element and the National one,
			// alongside any railroads chosen through Set_UserSelection.
			if(ProcessingRegion != null && ProcessingRegion.Length > 0)
			{
				UserSelections.Add(ProcessingRegion);
				UserSelections.Add("National");
			}
			UMFData ptr_URCS;
			int RRnode;
			int RailroadSetSize,UserSetSize;
			string UMFAccount;
			int i,j,k;
			
			XmlNodeList rrnode = xmlRailroadFile.SelectNodes("URCSInputData/Railroad");
			RailroadSetSize = rrnode.Count;
			
			for(j = 0; j < RailroadSetSize; j++)
			{
				XmlNode rrinfoitem = rrnode.Item(j);
				XmlAttribute rrattribs = rrinfoitem.Attributes["Name"];
				string rr = rrattribs.Value;
				UserSetSize = UserSelections.Count;
				// The body runs once per matching selection, so a name selected twice is
				// accumulated twice.
				for(k=0;k<UserSetSize;k++) if(UserSelections[k].ToUpper() == rr.ToUpper())
				{
					// Must run before accumulating, since Accumulate weights by the grid it fills.
					Get_IndexData(rr);
					XmlNodeList nodechild = rrinfoitem.ChildNodes;
					RRnode = nodechild.Count;
					for(i=0;i<RRnode;i++)
					{
						XmlNode userrecord = nodechild[i];
						UMFAccount = userrecord.Name;
						string URCSWTAccount = ConvertWorkTableLoc(UMFAccount);
						ptr_URCS = (UMFData)UMFRailroadData[URCSWTAccount];
						// A record whose converted name is not a dictionary account stops loading
						// and returns false; records already accumulated stay in the totals.
						if(ptr_URCS == null) return false;
						// For the EAST, WEST and NATIONAL aggregates these two accounts are
						// skipped, so their totals come only from individual railroads.
						if(isRegion(rr) && (UMFAccount == "A4L203C1" || UMFAccount == "A4L204C1")) {}
						else
						{
							ptr_URCS.Accumulate(userrecord,URCSIndicies);
							if (UMFRailroadData.ContainsKey(URCSWTAccount))
							{
								UMFRailroadData[URCSWTAccount] = ptr_URCS;
							}
							else
							{
								throw new System.Exception(String.Format("Railroad {0} Account {1} is not defined as a valid URCS Account in Dictionary",rr,UMFAccount));
							}
						}
					}
				}
			}
			return true;
		}
		public int Num_UserSelection()
		{
			return UserSelections.Count;
		}
		/// <summary>
		/// Array length is URCSRailRoads, which FileRailroads counts together with the list
		/// entries, so the two match.
		/// </summary>
		public string[] RailroadAbbrevations()
		{
			string[] RRAbbrevArray = new string[URCSRailRoads];
			int ndx = 0;
			foreach(string RRtmp in RailroadAbbv)
				RRAbbrevArray[ndx++] = RRtmp;
			return RRAbbrevArray;
		}
		public int RailRoadCount()
		{
			return URCSRailRoads;
		}
		public string[] RailroadTitles()
		{
			string[] RRTitleArray = new string[URCSRailRoads];
			int ndx = 0;
			foreach(string RRtmp in RailroadTitle)
				RRTitleArray[ndx++] = RRtmp;
			return RRTitleArray;
		}
		/// <summary>
		/// Returns the part of the document's BaseURI after the last "/", e.g. a file URI ending in
		/// "/data/input.xml" gives "input.xml"; without a "/" it returns an empty string.
		/// </summary>
		public string RRFileName()
		{
			int NameStart = xmlRailroadFile.BaseURI.LastIndexOf("/") + 1;
			if(NameStart > 0)
			{
				int xmlBaseUriLen = xmlRailroadFile.BaseURI.Length;
				String UMFName = xmlRailroadFile.BaseURI.Substring(NameStart,xmlBaseUriLen - NameStart);
				return UMFName;
			}
			else return "";
		}
		/// <summary>
		/// Accepts only East, West or National in any case and stores it upper-cased; any other
		/// value leaves the previous region unchanged.
		/// </summary>
		public void Set_UserRegion(string Region)
		{
			if(Region.ToUpper() == "EAST") ProcessingRegion = "EAST";
			if(Region.ToUpper() == "WEST") ProcessingRegion = "WEST";
			if(Region.ToUpper() == "NATIONAL") ProcessingRegion = "NATIONAL";
		}
		public void Set_UserSelection(string Railroad)
		{
			if(Railroad.Length > 0) UserSelections.Add(Railroad);
		}
		/// <summary>
		/// Maps an account name to an eight-character key that starts with "1". Character 1 is the
		/// report number. A "C" at index 6 or 7 sets how the group digits are copied. The code
		/// after the "C" fills positions 6 and 7, or only position 7 if it is a single character.
		/// For example, "A4L203C1" gives "14020301".
		/// </summary>
		private string ConvertWorkTableLoc(string WTLoc)
		{
			string WTName = WTLoc.ToUpper();
			System.Text.StringBuilder address = 
				new System.Text.StringBuilder("10000000");
			address[1] = WTName[1];	// report number
			int GRPstart;
			GRPstart = WTName.IndexOf("C");
			if(GRPstart == 6)
			{
				for(int ndx=1;ndx<4;ndx++)
					address[ndx+2] = WTName[ndx+2];
			}
			// Example: "A2L1015C3" has its "C" at index 7, so characters 3 to 6 fill positions 2
			// to 5 and the single code character fills position 7, giving "12101503".
			if(GRPstart == 7)
			{
				for(int ndx=1;ndx<5;ndx++)
					address[ndx+1] = WTName[ndx+2];
			}
			int NameLen = WTName.Length - GRPstart - 1;
			if(NameLen == 1)
			{
				address[7] = WTName[GRPstart+1];
			}
			else
			{
				// A two-character code such as "A4L203C12" fills positions 6 and 7, giving
				// "14020312".
				for(int ndx=1;ndx<3;ndx++)
				{
					address[ndx+5] = WTName[GRPstart+ndx];
				}
			}
			return address.ToString(0,8);
		}
		/// <summary>
		/// Returns false, making the constructor throw, if a Railroad element under URCSInputData
		/// lacks Name, or a non-region one lacks Title or Region; entries added before the failure
		/// stay in the lists. Elements named East, West or National are left out, so the lists hold
		/// individual railroads only.
		/// </summary>
		private bool FileRailroads()
		{
			URCSRailRoads = 0;
			try
			{
				XmlNodeList rrnode = 
					xmlRailroadFile.SelectNodes("URCSInputData/Railroad");
				foreach(XmlNode rrinfoitem in rrnode)
				{
					string RRValuesNodeName = rrinfoitem.Attributes.GetNamedItem("Name").Value;
					bool Valid = true;
					if(RRValuesNodeName.Length > 3)
					{
						if(isRegion(RRValuesNodeName)) Valid = false;
					}
					if(Valid)
					{
						RailroadAbbv.Add(RRValuesNodeName);
						RailroadTitle.Add(rrinfoitem.Attributes.GetNamedItem("Title").Value);
						RailroadRegion.Add(rrinfoitem.Attributes.GetNamedItem("Region").Value);
						URCSRailRoads++;
					}
				}
				return true;
			}
			catch(System.Exception)
			{
				return false;
			}
		}
		/// <summary>
		/// Case-insensitive test for the three aggregate names; the length check only short-cuts
		/// names of three characters or fewer.
		/// </summary>
		private bool isRegion(string Railroad)
		{
			bool retval = false;
			if(Railroad.Length > 3)
			{
				if(Railroad.ToUpper() == "EAST") retval = true;
				if(Railroad.ToUpper() == "WEST") retval = true;
				if(Railroad.ToUpper() == "NATIONAL") retval = true;
			}
			return retval;
		}
		/// <summary>
		/// Picks the index set for a railroad: first an element whose Name matches exactly and
		/// case-sensitively, then one matching the selected region, then National, both
		/// case-insensitively. The catch turns every failure, including the no-match exception
		/// thrown below and parse errors in FillIndexData, into one generic message.
		/// </summary>
		private void Get_IndexData(string Railroad)
		{
			try
			{
				XmlNodeList rrnode = 
					xmlRailroadFile.SelectNodes("URCSInputData/Indicies/Railroad");
				foreach(XmlNode rrinfoitem in rrnode)
				{
					string RRValuesNodeName = rrinfoitem.Attributes.GetNamedItem("Name").Value;
					if(RRValuesNodeName == Railroad)
					{
						FillIndexData(rrinfoitem);
						return;
					}
				}
				string region = ProcessingRegion;
				foreach(XmlNode rrinfoitem in rrnode)
				{
					string RRValuesNodeName = rrinfoitem.Attributes.GetNamedItem("Name").Value.ToUpper();
					if(RRValuesNodeName == region)
					{
						FillIndexData(rrinfoitem);
						return;
					}
				}
				foreach(XmlNode rrinfoitem in rrnode)
				{
					string RRValuesNodeName = rrinfoitem.Attributes.GetNamedItem("Name").Value.ToUpper();
					if(RRValuesNodeName == "NATIONAL")
					{
						FillIndexData(rrinfoitem);
						return;
					}
				}
				String msg = String.Format("No Index records for {0} or {1} ",Railroad,region);
				throw new System.Exception(msg);
				
			}
			catch
			{
				throw new System.Exception("No Index Records in Data File");
			}
		}
		/// <summary>
		/// Copies the five year factors of each record whose IndexCode is 1 to 30 into that grid
		/// row; other codes are ignored, and rows this element does not list keep the values from
		/// an earlier railroad.
		/// </summary>
		private void FillIndexData(XmlNode Node)
		{
			XmlNodeList nodechild = Node.ChildNodes;
			int NdxRecCount = nodechild.Count;
			for(int ndx=0;ndx<NdxRecCount;ndx++)
			{
				XmlNode userrecord = nodechild[ndx];
				XmlAttribute atref = userrecord.Attributes["IndexCode"];
				int i = Int32.Parse(atref.Value);
				if(i > 0 && i < 31)
				{
					atref = userrecord.Attributes["Year"];
					URCSIndicies[i,0] = Double.Parse(atref.Value);
					atref = userrecord.Attributes["Year1"];
					URCSIndicies[i,1] = Double.Parse(atref.Value);
					atref = userrecord.Attributes["Year2"];
					URCSIndicies[i,2] = Double.Parse(atref.Value);
					atref = userrecord.Attributes["Year3"];
					URCSIndicies[i,3] = Double.Parse(atref.Value);
					atref = userrecord.Attributes["Year4"];
					URCSIndicies[i,4] = Double.Parse(atref.Value);
				}
			}
		}
		
		/// <summary>
		/// Reads the first Dictionary element's records, skipping comments, and creates one zeroed
		/// UMFData per account from its five code attributes. A second record that converts to an
		/// address already in the table raises an exception, so two names mapping to one address
		/// cannot coexist.
		/// </summary>
		private void Define_Worktable_Accounts()
		{
			UMFData ptr_URCS;
			FileAttributes Attribs;
			string URCSName;
			XmlNodeList dictionarylist = xmlRailroadFile.SelectNodes("URCSInputData/Dictionary");
			XmlNode item = dictionarylist.Item(0);
			XmlNodeList nodechild = item.ChildNodes;
			int DictSize = nodechild.Count;
			for(int i=0;i<DictSize;i++)
			{
				XmlNode userrecord = nodechild[i];
				URCSName = userrecord.Name;
				if(URCSName != "#comment")
				{
					XmlAttribute atref = userrecord.Attributes["AnnualizationPeriod"];
					Attribs.AnnulizationPeriod = Int32.Parse(atref.Value);
					atref = userrecord.Attributes["CompositeCode"];
					Attribs.CompositeCode = Int32.Parse(atref.Value);
					atref = userrecord.Attributes["PH2Code"];
					Attribs.Phase2Code = Int32.Parse(atref.Value);
					atref = userrecord.Attributes["SignCode"];
					Attribs.SignCode = Int32.Parse(atref.Value);
					atref = userrecord.Attributes["IndexCode"];
					Attribs.IndexCode = Int32.Parse(atref.Value);
					string WorkTableAddr = ConvertWorkTableLoc(URCSName);
					ptr_URCS = (UMFData)UMFRailroadData[WorkTableAddr];
					if(ptr_URCS == null)
					{
						ptr_URCS = new UMFData(Attribs);
						UMFRailroadData.Add(WorkTableAddr,ptr_URCS);
					}
					else
					{
						throw new System.Exception(String.Format("Account {0} is not defined as a valid URCS Account in Dictionary",URCSName));
					}
				}
			}
		}
		/// <summary>
		/// Stores the text of the first comment directly under the first URCSInputData element;
		/// SourceFileID stays null when there is none.
		/// </summary>
		private void FileIDString()
		{
			XmlNodeList inputdatalist = xmlRailroadFile.SelectNodes("URCSInputData");
			XmlNode item = inputdatalist.Item(0);
			XmlNodeList nodechild = item.ChildNodes;
			string nodeval;
			int inputdatasize = nodechild.Count;
			for(int i=0;i<inputdatasize;i++)
			{
				XmlNode inputdata = nodechild[i];
				nodeval = inputdata.Name;
				if(nodeval == "#comment")
				{
					SourceFileID = inputdata.Value;
					break;
				}
			}
		}
	}
	/// <summary>
	/// Holds one account's ten running totals and the dictionary codes that steer how records are
	/// added to them.
	/// </summary>
	internal class UMFData
	{
		private double[] Dat;
		private int AnnPeriod;
		private int CompCode;
		private int IndexCode;
		private int PH2Code;
		private int SgnCode;
		public UMFData(FileAttributes InitValues)
		{
			Dat = new double[10];
			for(int ndx=0;ndx<10;ndx++) Dat[ndx] = 0;
			AnnPeriod = InitValues.AnnulizationPeriod;
			CompCode = InitValues.CompositeCode;
			IndexCode = InitValues.IndexCode;
			PH2Code = InitValues.Phase2Code;
			SgnCode = InitValues.SignCode;
		}
		/// <summary>
		/// Dat[0..4] take the record's Year to Year4 values, replaced when the Phase 2 code is 3 so
		/// the last record wins, otherwise added. When IndexCode is 1 to 30, Dat[5..9] also add
		/// each value times the factor for that code and year column; e.g. Year1 = 200 with factor
		/// 1.05 adds 210 to Dat[6]. All five attributes must be present and numeric.
		/// </summary>
		public void Accumulate(XmlNode UMF,double[,] URCSIndicies)
		{
			XmlAttribute atref = UMF.Attributes["Year"];
			if(PH2Code == 3)
			{
				Dat[0] = Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year1"];
				Dat[1] = Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year2"];
				Dat[2] = Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year3"];
				Dat[3] = Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year4"];
				Dat[4] = Double.Parse(atref.Value);
			}
			else
			{
				Dat[0] += Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year1"];
				Dat[1] += Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year2"];
				Dat[2] += Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year3"];
				Dat[3] += Double.Parse(atref.Value);
				atref =  UMF.Attributes["Year4"];
				Dat[4] += Double.Parse(atref.Value);
			}
			if(IndexCode > 0 && IndexCode < 31)
			{
				atref = UMF.Attributes["Year"];
				Dat[5] += Double.Parse(atref.Value) * URCSIndicies[IndexCode,0];
				atref =  UMF.Attributes["Year1"];
				Dat[6] += Double.Parse(atref.Value) * URCSIndicies[IndexCode,1];
				atref =  UMF.Attributes["Year2"];
				Dat[7] += Double.Parse(atref.Value) * URCSIndicies[IndexCode,2];
				atref =  UMF.Attributes["Year3"];
				Dat[8] += Double.Parse(atref.Value) * URCSIndicies[IndexCode,3];
				atref =  UMF.Attributes["Year4"];
				Dat[9] += Double.Parse(atref.Value) * URCSIndicies[IndexCode,4];
			}
		}
		public double AnnualPeriod
		{
			get{ return AnnPeriod;}
		}
		/// <summary>
		/// True only if some total is positive; an account with only zero or negative totals
		/// reports false.
		/// </summary>
		public bool hasData
		{
			get
			{
				for(int ndx=0;ndx<10;ndx++) if(Dat[ndx]>0) return true;
				return false;
			}
		}
		public int LoadCode
		{
			get{ return PH2Code;}
		}
		public double URCSData(int index)
		{
			if(index >=0 && index < 10) return Dat[index];
			else return 0;
		}
		/// <summary>
		/// Negates the total when SignCode is 1; an index outside 0 to 9 gives 0, as in URCSData.
		/// </summary>
		public double URCSDataSigned(int index)
		{
			if(index >=0 && index < 10)
				if(SgnCode == 1) return Dat[index]*-1;
				else return Dat[index];
			else return 0;
		}
	}
}
