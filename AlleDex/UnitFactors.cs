/*
 * Reads and writes an XML unit-cost file whose UnitCostData root holds one Railroad element per
 * railroad, with header comments and line elements whose C1, C2, ... attributes hold slots of a
 * 974-element double array. Loading an existing file caches each railroad's Name and Title in two
 * parallel collections; the two-argument constructor builds an empty document instead when the
 * file is absent. Writing takes two calls in order: AddRailroadName creates the Railroad element
 * and keeps it and the root in fields, then AddEData writes the array as six table sections and
 * saves. GetETableData maps line names back to array slots.
 */
using System;
using System.Xml;
using System.Collections.Specialized;

namespace AlleDex
{
	public class UnitFactors
	{
		XmlDocument xml_document;
		/// <summary>
		/// Set to the UnitCostData root by AddRailroadName; AddEData appends to it, so AddEData
		/// cannot run first.
		/// </summary>
		XmlNode xml_node;
		/// <summary>
		/// The Railroad element most recently created by AddRailroadName; every TableE* writer adds
		/// its line elements under it.
		/// </summary>
		XmlElement ETableElements;
		/// <summary>
		/// Parallel with RailroadTitles: entry i of each comes from the same Railroad element,
		/// filled on load and by AddRailroadName.
		/// </summary>
		StringCollection RailroadAbbrev = new StringCollection();
		StringCollection RailroadTitles = new StringCollection();
		string ETableFileName;
		/// <summary>
		/// Set only by the two-argument constructor; AddRailroadName copies it into each new
		/// Railroad element as a comment.
		/// </summary>
		string SourceFileID;

		/// <summary>
		/// Opens an existing file for reading; a missing file, or any load or parse failure, raises
		/// SystemException, and the underlying exception is not attached.
		/// </summary>
		public UnitFactors(string InputFile)
		{
			ETableFileName = InputFile;
			if(FileExists())
			{
				try
				{
					xml_document = new XmlDocument();
					xml_document.Load(ETableFileName);
					ExtractFileInformation();
				}
				catch
				{
					throw new SystemException("Cannot load " + ETableFileName + "");
				}
			}
			else
				throw new SystemException(ETableFileName + " does not exist");
		}
		/// <summary>
		/// Opens the file if it exists, otherwise starts a new in-memory document that reaches
		/// OutputFile only when AddEData saves.
		/// </summary>
		public UnitFactors(string OutputFile,string SourceFileIDText)
		{
			ETableFileName = OutputFile;
			SourceFileID = SourceFileIDText;
			if(FileExists())
			{
				try
				{
					xml_document = new XmlDocument();
					xml_document.Load(ETableFileName);
					ExtractFileInformation();
				}
				catch
				{
					throw new SystemException("Cannot load " + ETableFileName + "");
				}
			}
			else
			{
				CreateNewFile();
			}
		}
		/// <summary>
		/// Throws if the name already exists, compared case-insensitively after trimming. The new
		/// element gets, in order, a creation-date comment, the source header comment and, if
		/// ProcessingComment is non-empty, that comment; GetRailroadComments returns them in this
		/// order. ModifySourceComment also refreshes the document-level modified date.
		/// </summary>
		public void AddRailroadName(string RRName,string RRTitle,string ProcessingComment)
		{
			if(RailroadAbbrevExists(RRName))
			{
				throw new System.Exception("Railroad Abbreviation already exists");
			}
			xml_node = xml_document.SelectSingleNode("UnitCostData");
			ModifySourceComment();
			ETableElements = AddXmlElement(xml_node, "Railroad");
			AddXmlAttribute(ETableElements, "Name", RRName);
			AddXmlAttribute(ETableElements, "Title", RRTitle);
			RailroadAbbrev.Add(RRName);
			RailroadTitles.Add(RRTitle);
			System.DateTime MyDateTime = System.DateTime.Now;
			string MyTimeStamp = "This railroad data set created on " + MyDateTime.Date.ToShortDateString() + " Source master file header comment:";
			XmlComment MyComment = xml_document.CreateComment(MyTimeStamp);
			ETableElements.AppendChild(MyComment);
			MyTimeStamp = SourceFileID;
			MyComment = xml_document.CreateComment(MyTimeStamp);
			ETableElements.AppendChild(MyComment);
			if(ProcessingComment.Length > 0)
			{
				MyTimeStamp = ProcessingComment;
				MyComment = xml_document.CreateComment(MyTimeStamp);
				ETableElements.AppendChild(MyComment);
			}
		}
		/// <summary>
		/// Needs AddRailroadName first, since it uses the root and Railroad element that call
		/// stored. ETable must have at least 974 elements, as the six writers read slots 1 to 973.
		/// Returns false only when saving fails; the in-memory document keeps the new data either
		/// way.
		/// </summary>
		public bool AddEData(double[] ETable)
		{
			xml_node.AppendChild(ETableElements);
			TableE1Part1(ETable);
			TableE1Part2(ETable);
			TableE1Part3(ETable);
			TableE2Part1(ETable);
			TableE2Part2(ETable);
			TableE2Part3(ETable);
			try
			{
				xml_document.Save(ETableFileName);
				return true;
			}
			catch
			{
				return false;
			}
		}
		/// <summary>
		/// Starts a document with a UTF-16 declaration, one top-level comment holding the creation
		/// date and a padded "modified:" field for ModifySourceComment to fill, and an empty
		/// UnitCostData root. Both railroad lists are reset because the new document has none.
		/// </summary>
		public void CreateNewFile()
		{
			xml_document = new XmlDocument();
			XmlElement MyRoot;
			// Create appropriate xml declaration.
			XmlDeclaration declaration;
			declaration = xml_document.CreateXmlDeclaration("1.0", "UTF-16", "yes");
			xml_document.PrependChild(declaration); // add declaration at beginning of document
			System.DateTime MyDateTime = System.DateTime.Now;
			string MyTimeStamp = "This unit cost file created: " + MyDateTime.Date.ToShortDateString() + "  modified:          ";
			XmlComment MyComment = xml_document.CreateComment(MyTimeStamp);
			xml_document.AppendChild(MyComment);
			MyRoot = xml_document.CreateElement("UnitCostData");
			xml_document.AppendChild(MyRoot);
			RailroadAbbrev = new StringCollection();
			RailroadTitles = new StringCollection();
		}
		public bool FileExists()
		{
			System.IO.FileInfo thisfile = new System.IO.FileInfo(ETableFileName);
			if(thisfile.Exists)
				return true;
			else
				return false;
		}
		public double[] GetETableData(string RRName)
		{
			// Returns an all-zero array if the railroad is unknown. The name match ignores case,
			// as RailroadAbbrevExists does.
			double[] ETable = new double[974];
			if(RailroadAbbrevExists(RRName))
			{
				string XmlXPath = "UnitCostData/Railroad";
				XmlNodeList MyXmlNodeList = xml_document.SelectNodes(XmlXPath);
				int RRCount = MyXmlNodeList.Count;
				for(int i=0;i<RRCount;i++)
				{
					XmlNode RailroadNode = MyXmlNodeList.Item(i);
					XmlAttribute RailRoadName = RailroadNode.Attributes["Name"];
					string RailRoad = RailRoadName.Value;
					// If several Railroad elements share the name, the loop keeps going and the
					// last one's data is returned.
					if(RailRoad.Trim().ToUpper() == RRName.Trim().ToUpper())
					{
						XmlNodeList nodechild = RailroadNode.ChildNodes;
						ETable = ExtractArrayData(nodechild);
					}
				}
			}
			return ETable;
		}
		/// <summary>
		/// Returns the cached collection itself, not a copy, so changes made by the caller also
		/// change what RailroadAbbrevExists sees.
		/// </summary>
		public StringCollection GetRailroadAbbrev()
		{
			return RailroadAbbrev;
		}
		/// <summary>
		/// Collects the text of every comment child of the matching Railroad element in document
		/// order; an unknown name gives an empty collection.
		/// </summary>
		public StringCollection GetRailroadComments(string RRName)
		{
			StringCollection RRComment = new StringCollection();
			if(RailroadAbbrevExists(RRName))
			{
				string XmlXPath = "UnitCostData/Railroad";
				XmlNodeList MyXmlNodeList = xml_document.SelectNodes(XmlXPath);
				int RRCount = MyXmlNodeList.Count;
				for(int i=0;i<RRCount;i++)
				{
					XmlNode RailroadNode = MyXmlNodeList.Item(i);
					XmlAttribute RailRoadName = RailroadNode.Attributes["Name"];
					string RailRoad = RailRoadName.Value.ToUpper();
					if(RailRoad.Trim() == RRName.Trim().ToUpper())
					{
						XmlNodeList nodechild = RailroadNode.ChildNodes;
						int RRNodes = nodechild.Count;
						for(int ndx=0;ndx<RRNodes;ndx++)
						{
							XmlNode userrecord = nodechild[ndx];
							string nodeval = userrecord.Name;
							if(nodeval == "#comment")
							{
								RRComment.Add(userrecord.Value);
							}
						}
					}
				}
			}
			return RRComment;
		}
		public StringCollection GetRailroadTitles()
		{
			return RailroadTitles;
		}
		/// <summary>
		/// Checks the cached list rather than the document, so railroads added since loading are
		/// found even before they are saved.
		/// </summary>
		public bool RailroadAbbrevExists(string RRName)
		{
			foreach(string RailRoad in RailroadAbbrev)
				if(RailRoad.Trim().ToUpper() == RRName.Trim().ToUpper()) return true;
			return false;
		} 
		/// <summary>
		/// Turns a line element name such as "E1P2L205" into a number inside the slot range of its
		/// section: character 1 is the table, character 3 the part, characters 6 and 7 the line.
		/// For that example 5*13-13+1+66 = 119, inside the 67 to 339 range of table 1 part 2. For
		/// single-column sections the result is the slot itself, e.g. "E1P3L305" gives 5+339 = 344.
		/// Names not starting with "E", or with other table or part digits, give 0.
		/// </summary>
		private int ExtractArrayAddress(string WorktableAccount)
		{
			int ExtractArrayAddress = 0;
			int c1, c2, c3;
			string MyWorktableAccount = WorktableAccount.ToUpper();
			string E = MyWorktableAccount.Substring(0, 1);
			if(E == "E")
			{
				string T = MyWorktableAccount.Substring(1, 1);
				string G = MyWorktableAccount.Substring(3, 1);
				string LDDD = MyWorktableAccount.Substring(5, 3);
				if(T == "1")
				{
					if(G == "1")
					{
						c1 = Int32.Parse(LDDD.Substring(1,2));
						ExtractArrayAddress = c1 * 3 - 3 + 1;
					}
					if(G == "2")
					{
						c2 = 66;
						c1 = Int32.Parse(LDDD.Substring(1,2));
						ExtractArrayAddress = c1 * 13 - 13 + 1 + c2;
					}
					if(G == "3")
					{
						c3 = 339;
						c1 = Int32.Parse(LDDD.Substring(1,2));
						ExtractArrayAddress = c1 + c3;
					}
				}
				if(T == "2")
				{
					if(G == "1")
					{
						c2 =421;
						c1 = Int32.Parse(LDDD.Substring(1,2));
						ExtractArrayAddress = c1 * 29 - 29 + 1 + c2;
					}
					if(G == "2")
					{
						c2 = 943;
						c1 = Int32.Parse(LDDD.Substring(1,2));
						ExtractArrayAddress = c1 + c2;
					}
					if(G == "3")
					{
						c3 = 963;
						c1 = Int32.Parse(LDDD.Substring(1,2));
						ExtractArrayAddress = c1 + c3;
					}
				}
			}
			return ExtractArrayAddress;
		}
		/// <summary>
		/// Fills a fresh 974-element array from one Railroad element's children. The section is
		/// chosen from the ExtractArrayAddress range; in multi-column sections column n of line L
		/// goes to L plus the section base plus (n-1) times the section's line count, mirroring the
		/// start arrays of the TableE* writers. Example: "E1P2L205" column 3 goes to 5+66+2*21 =
		/// 113. Comments and other names give address 0 and are skipped.
		/// </summary>
		private double[] ExtractArrayData(XmlNodeList xml_nodelist)
		{
		double[] ETable = new double[974];
		int ColumnSet;
		int ColNdx;
		int RecCount = xml_nodelist.Count;
		int ETablefrac = 0;
		for(int i=0;i<RecCount;i++)
		{
			XmlNode userrecord = xml_nodelist[i];
			string nodeval = userrecord.Name;
			int ndx = ExtractArrayAddress(nodeval);
			// The line number comes straight from the name, e.g. "E2P1L118" gives 18; it is the
			// row offset within the section.
			if(ndx > 0) ETablefrac = Int32.Parse(nodeval.Substring(6,2));
			if (ndx > 0 && ndx < 67) 
			{
				ColumnSet = 0;
				for(ColNdx=1;ColNdx<4;ColNdx++)
				{
					ETable[ETablefrac + ColumnSet] = ExtractArrayValue(userrecord,ColNdx);
					ColumnSet += 22;
				}
			}
			if (ndx > 66 && ndx < 340) 
			{
				ColumnSet = 66;
				for(ColNdx=1;ColNdx<14;ColNdx++)
				{
					ETable[ETablefrac + ColumnSet] = ExtractArrayValue(userrecord,ColNdx);
					ColumnSet += 21;
				}
			}
			if (ndx > 339 && ndx < 422) 
			{
				ColNdx = 1;
				ETable[ndx] = ExtractArrayValue(userrecord,ColNdx);
			}
			if (ndx > 421 && ndx < 944)
			{
				ColumnSet = 421;
				for(ColNdx=1;ColNdx<30;ColNdx++)
				{
					ETable[ETablefrac + ColumnSet] = ExtractArrayValue(userrecord,ColNdx);
					ColumnSet += 18;
				}
			}
			if (ndx > 943 && ndx < 964) 
			{
				ColNdx = 1;
				ETable[ndx] = ExtractArrayValue(userrecord,ColNdx);
			}
			if (ndx > 963 && ndx < 974)
			{
				ColumnSet = 963;
				for(ColNdx=1;ColNdx<3;ColNdx++)
				{
					ETable[ETablefrac + ColumnSet] = ExtractArrayValue(userrecord,ColNdx);
					ColumnSet += 5;
				}
			}
		}
		return ETable;
	}	
		/// <summary>
		/// A missing attribute yields 0, which is how the cells the writers skip come back.
		/// </summary>
		private double ExtractArrayValue(XmlNode xml_node, int Column)
		{
			double ColumnValue = 0;
			string MyColumn = String.Format("C{0}", Column.ToString());
			XmlAttribute rrValue = xml_node.Attributes[MyColumn];
			if(rrValue != null) ColumnValue = Double.Parse(rrValue.Value);
			return ColumnValue;
		}
		/// <summary>
		/// A Railroad element without a Name or Title attribute makes the constructor report the
		/// file as unloadable.
		/// </summary>
		private void ExtractFileInformation()
		{
			if (FileExists())
			{
				XmlNodeList mynodelist = xml_document.SelectNodes("UnitCostData/Railroad");
				int RRCount = mynodelist.Count;
            		
				for(int i=0;i<RRCount;i++)
				{
					XmlNode myitem = mynodelist.Item(i);
					XmlAttribute myattribute = myitem.Attributes["Name"];
					string myvalue = myattribute.Value;
					RailroadAbbrev.Add(myvalue);
					myattribute = myitem.Attributes["Title"];
					myvalue = myattribute.Value;
					RailroadTitles.Add(myvalue);
				}
			}
		}
		/// <summary>
		/// Rewrites only the first top-level comment, keeping the text up to "modified:" plus one
		/// following character and appending today's date, so repeated adds replace the date
		/// instead of extending it. If the text lacks "modified:", LastIndexOf gives -1 and only
		/// the first nine characters are kept. A document with no top-level comment is left
		/// unchanged.
		/// </summary>
		private void ModifySourceComment()
		{
			XmlNodeList nodechild = xml_document.ChildNodes;
			string nodeval;
			int nodesize = nodechild.Count;
			for(int i=0;i<nodesize;i++)
			{
				XmlNode node = nodechild[i];
				nodeval = node.Name;
				if(nodeval == "#comment")
				{
					nodeval = node.Value;
					int ndx = nodeval.LastIndexOf("modified:");
					ndx += 10;
					System.DateTime MyDateTime = System.DateTime.Now;
					string msg = nodeval.Substring(0,ndx) + MyDateTime.Date.ToShortDateString();
					XmlComment MyComment = xml_document.CreateComment(msg);
					xml_document.ReplaceChild(MyComment,node);
					break;
				}
			}
		}
		private void TableE1Part1(double[] E)
		{
			XmlElement LineElement;
			int LineNumber,Col;
			int[] start = new int[4];
			start[0] = 0;
			start[1] = 1;
			start[2] = 23;
			start[3] = 45;

			for(LineNumber=1;LineNumber<23;LineNumber++)
			{
				LineElement = AddXmlElement(ETableElements, WorktableAddress("E1P1", LineNumber + 100));
				for(Col=1;Col<4;Col++)
				{
					if(LineNumber == 4 && Col >= 2){}
					else
					{
						if(LineNumber == 7 && Col >= 2){}
						else if(LineNumber == 8 && Col >= 2){}
						else if(LineNumber == 9 && Col >= 2){}
						else if(LineNumber == 10 && Col >= 2){}
						else if(LineNumber == 16 && Col >= 2){}
						else if(LineNumber == 17 && Col >= 2){}
						else if(LineNumber == 21 && Col >= 2){}
						else if(LineNumber == 22 && Col >= 2){}
										else AddXmlAttribute(LineElement,
						WorktableAbbrevation(Col),E[start[Col]].ToString());
					}
					// Advances even for skipped cells, so each column's slot stays tied to its
					// line number.
					start[Col]++;
				}
			}
		}
		private void TableE1Part2(double[] E)
		{
			XmlElement LineElement;
			int LineNumber,Col;
			int[] start = new int[14];
			start[0] = 0;start[1] = 67;start[2] = 88;start[3] = 109;
			start[4] = 130;start[5] = 151;start[6] = 172;start[7] = 193;
			start[8] = 214;start[9] = 235;start[10] = 256;start[11] = 277;
			start[12] = 298;start[13] = 319;

			for(LineNumber=1;LineNumber<22;LineNumber++)
			{
				LineElement = AddXmlElement(ETableElements, WorktableAddress("E1P2", LineNumber + 200));
				for(Col=1;Col<14;Col++)
				{
					if(LineNumber == 15 && Col <= 12){}
					else if(LineNumber == 16 && Col <= 12){}
					else if(LineNumber == 19 && Col == 13){}
					else
					AddXmlAttribute(LineElement,WorktableAbbrevation(Col),E[start[Col]].ToString());
					start[Col]++;
				}
			}
		}
		/// <summary>
		/// Table 1 part 3: 82 single-column lines E1P3L301 to E1P3L382 from slots 340 to 421.
		/// </summary>
		private void TableE1Part3(double[] E)
		{
			XmlElement LineElement;
			int LineNumber;
			int Col = 1;
			int Ndx = 340;
			for(LineNumber=1;LineNumber<83;LineNumber++)
			{
				LineElement = AddXmlElement(ETableElements, WorktableAddress("E1P3", LineNumber + 300));
				AddXmlAttribute(LineElement,WorktableAbbrevation(Col),E[Ndx].ToString());
				Ndx++;
			}
		}
		/// <summary>
		/// Table 2 part 1: 18 lines E2P1L101 to E2P1L118 with 29 columns, column n starting at slot
		/// 422 + 18*(n-1), so the last cell is slot 943.
		/// </summary>
		private void TableE2Part1(double[] E)
		{
			XmlElement LineElement;
			int LineNumber,Col;
			int[] start = new int[30];
			start[0] = 0;start[1] = 422;start[2] = 440;start[3] = 458;start[4] = 476;start[5] = 494;
			start[6] = 512;start[7] = 530;start[8] = 548;start[9] = 566;start[10] = 584;start[11] = 602;
			start[12] = 620;start[13] = 638;start[14] = 656;start[15] = 674;start[16] = 692;start[17] = 710;
			start[18] = 728;start[19] = 746;start[20] = 764;start[21] = 782;start[22] = 800;start[23] = 818;
			start[24] = 836;start[25] = 854;start[26] = 872;start[27] = 890;start[28] = 908;start[29] = 926;

			for(LineNumber=1;LineNumber<19;LineNumber++)
			{
				LineElement = AddXmlElement(ETableElements, WorktableAddress("E2P1", LineNumber + 100));
				for(Col=1;Col<30;Col++)
				{
					AddXmlAttribute(LineElement,WorktableAbbrevation(Col),E[start[Col]].ToString());
					start[Col]++;
				}
			}
		}
		/// <summary>
		/// Table 2 part 2: 20 single-column lines E2P2L201 to E2P2L220 from slots 944 to 963.
		/// </summary>
		private void TableE2Part2(double[] E)
		{
			XmlElement LineElement;
			int LineNumber;
			int Col = 1;
			int Ndx = 944;
			for(LineNumber=1;LineNumber<21;LineNumber++)
			{
				LineElement = AddXmlElement(ETableElements, WorktableAddress("E2P2", LineNumber + 200));
				AddXmlAttribute(LineElement,WorktableAbbrevation(Col),E[Ndx].ToString());
				Ndx++;
			}
		}
		/// <summary>
		/// Table 2 part 3: 5 lines E2P3L301 to E2P3L305, with C1 from slots 964-968 and C2 from
		/// 969-973.
		/// </summary>
		private void TableE2Part3(double[] E)
		{
			XmlElement LineElement;
			int LineNumber,Col;
			int[] start = {0,964,969};

			for(LineNumber=1;LineNumber<6;LineNumber++)
			{
				LineElement = AddXmlElement(ETableElements, WorktableAddress("E2P3", LineNumber + 300));
				for(Col=1;Col<3;Col++)
				{
					AddXmlAttribute(LineElement,WorktableAbbrevation(Col),E[start[Col]].ToString());
					start[Col]++;
				}
			}
		}
		private string WorktableAbbrevation(int column)
		{
			string WorktableAbbrevation;
			string x = "C" + column.ToString();
			WorktableAbbrevation = x.Trim();
			return WorktableAbbrevation;
		}
		private string WorktableAddress(string Prefix, int line)
		{
			string WorktableAddress;
			string x = Prefix + "L" + line.ToString();
			WorktableAddress = x.Trim();
			return WorktableAddress;
		}
		private XmlAttribute AddXmlAttribute(XmlNode xml_node, string attribute_name, string attribute_value)
		{
			XmlAttribute xml_attribute = xml_document.CreateAttribute(attribute_name);
			xml_attribute.Value = attribute_value;
			xml_node.Attributes.Append(xml_attribute);
			return xml_attribute;
		}
		private XmlElement AddXmlElement(XmlNode parent_node, string element_name)
		{
			XmlElement xml_element = xml_document.CreateElement(element_name);
			parent_node.AppendChild(xml_element);
			return xml_element;
		}
	}
}
