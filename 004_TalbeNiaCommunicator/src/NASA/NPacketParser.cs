/*
 * Turns raw NASA frames from a packet tokenizer into DataEntity values, following an XML rule
 * file. Assigning PacketTokenizer subscribes to the tokenizer's PacketReceived event and loads the
 * schema-validated rule file, which builds the message-number lookup, the variable rules and the
 * optional mapping table. Each received frame is decoded and frames carrying this node's own
 * source address are dropped. NasaPacketReceived is then raised, and every message set with a
 * known number goes through ParsePacket. ParsePacket walks the rule element's children in order,
 * fills one shared entity from the Enum, Variable or Structure handlers, applies Condition and
 * Range rules, and raises EntityReceived; several handlers also raise derived entities straight
 * away. The namespace manager is static and shared with the static helpers, and a cached outdoor
 * main micom code makes one message's parsing depend on an earlier one.
 */
using System;
using System.Collections.Generic;
using System.Text;
using TalbeNia.Shared.NASA;
using TalbeNia.Shared;
using System.Xml;
using System.Xml.Schema;
using System.Xml.XPath;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using System.Globalization;

namespace TalbeNia.Communicator.NASA
{
	/// <summary>
	/// Keeps per-instance parsing state: the tokenizer subscription, the message rule table, the
	/// mapping table and the cached outdoor main micom code. The rule table stays null until
	/// PacketTokenizer is first assigned, and frames only arrive through that subscription, so
	/// parsing always follows a rule load.
	/// </summary>
	public class NPacketParser
	{
		/// <summary>
		/// Source of framed byte arrays; it is set only through PacketTokenizer, so the event
		/// subscription always follows the current instance.
		/// </summary>
		private NPacketTokenizer _packetTokenizer;
		/// <summary>
		/// Rule element for each message number, keyed by the hex Index attribute. It is rebuilt on
		/// each rule load and checked before any message set is parsed.
		/// </summary>
		private Dictionary<UInt16, XPathNavigator> _protocolByMessage;
		/// <summary>
		/// Raised once for each parsed value, synchronously on the thread that raised the
		/// tokenizer's event. An exception thrown by a handler inside ParsePacket is caught there
		/// and stops that message's remaining entities.
		/// </summary>
		public event EventHandler<DataEntityEventArgs> EntityReceived;
		/// <summary>
		/// Raised with the whole decoded packet and its time stamp before any of the packet's
		/// message sets is parsed.
		/// </summary>
		public event EventHandler<NPacketReceivedEventArgs> NasaPacketReceived;
		/// <summary>
		/// Static, so a single rule load sets the ns prefix for every instance and for the static
		/// helpers. It is null until LoadProtocolRule has run once.
		/// </summary>
		private static XmlNamespaceManager _namespaceManager;
		/// <summary>
		/// Value lookups from the rule file's MappingTable section. It is null when the file has
		/// none, and the saturated-temperature branch in ProcessVariableElement expects it to be
		/// present.
		/// </summary>
		MappingTable _mappingTable;
		/// <summary>
		/// Last main micom DB code text seen from an outdoor sender. It decides the EEPROM version
		/// format of later STR_ad_dbcode_eeprom messages, and stays null until such a message
		/// arrives.
		/// </summary>
		private string OutdoorMicomDBCode;
        /// <summary>
        /// Exposes the shared manager so that other code can evaluate ns-prefixed XPath against
        /// rule nodes returned by GetMessageInfo.
        /// </summary>
        public static XmlNamespaceManager NamespaceManager
        {
            get { return _namespaceManager; }
        }

		/// <summary>
		/// Moves the PacketReceived handler from the old tokenizer to the new one, then reloads the
		/// rule file on every assignment, including an assignment of null. A rule file that fails
		/// to open or validate throws out of this setter after the subscription has already
		/// changed.
		/// </summary>
		public NPacketTokenizer PacketTokenizer
		{
			get
			{
				return _packetTokenizer;
			}
			set
			{
				// Unsubscribing first stops a replaced tokenizer from still delivering frames to
				// this parser.
				if ((_packetTokenizer != value) && (_packetTokenizer != null))
				{
					_packetTokenizer.PacketReceived -= Event_PacketTokenizer_PacketReceived;
				}
				_packetTokenizer = value;
				if (_packetTokenizer != null)
				{
					_packetTokenizer.PacketReceived += Event_PacketTokenizer_PacketReceived;
				}

				LoadProtocolRule();
			}
		}

		/// <summary>
		/// Reads NASA.ptc from Projects\RuleScript under the startup path, validates it against
		/// AirKitRuleSchema.xsd, and replaces the message table, the variable rules and the mapping
		/// table. The order matters: the namespace manager must exist before any Select that uses
		/// the ns prefix, and _protocolByMessage must be new before ParseDeviceModel adds to it.
		/// </summary>
		private void LoadProtocolRule()
		{
			XmlSchemaSet schema = new XmlSchemaSet();
			// The schema is registered under the same namespace URI that the ns prefix maps to
			// below, so validation and XPath agree on element names.
			schema.Add("urn:AirKitRuleSchema", Application.StartupPath + "\\Projects\\RuleScript\\AirKitRuleSchema.xsd");

			XmlReaderSettings settings = new XmlReaderSettings();
			settings.ProhibitDtd = false;
			// With a null resolver, the reader does not fetch external resources named in the
			// document.
			settings.XmlResolver = null;
			settings.ValidationType = ValidationType.Schema;
			settings.Schemas = schema;
			// Each validation error goes to Event_ValidationError, which throws. Loading therefore
			// stops at the first problem instead of building tables from an invalid file.
			settings.ValidationEventHandler += Event_ValidationError;

			// The whole file is read into memory and parsed from a MemoryStream, and the file
			// itself is closed before parsing begins.
			byte[] buffer = GetBufferProtocolXml(Application.StartupPath + "\\Projects\\RuleScript\\NASA.ptc");
			Stream ms = new MemoryStream(buffer);

			XmlReader reader = XmlReader.Create(ms, settings);
			
			// XPathDocument reads the reader to its end here, so validation errors surface during
			// this constructor.
			XPathDocument doc = new XPathDocument(reader);
			XPathNavigator root = doc.CreateNavigator();

			_namespaceManager = new XmlNamespaceManager(root.NameTable);
			// Every XPath in this class uses this prefix, so rule elements must be in this
			// namespace to be found.
			_namespaceManager.AddNamespace("ns", "urn:AirKitRuleSchema");

			// Moves to the single root NasaProtocol element. Its direct children are the
			// per-message rules plus the VariableList and MappingTable sections.
			XPathNodeIterator iter = root.Select("/ns:NasaProtocol", _namespaceManager);
			iter.MoveNext();

			_protocolByMessage = new Dictionary<UInt16, XPathNavigator>();

			// Runs before the variable and mapping sections are parsed; ParseDeviceModel skips
			// those two element names itself.
			ParseDeviceModel(iter.Current);

			/// Variable Rule Parsing	Set to Variables Class
			Variables.ParseRule(root.Select("/ns:NasaProtocol/ns:VariableList", _namespaceManager));

			/// value index
			XPathNodeIterator tmpIter = root.Select("/ns:NasaProtocol/ns:MappingTable", _namespaceManager);

			// The whole iterator goes to MappingTable, not a single node. With no section the
			// field is set to null, so a reload never keeps a table from an older file.
			if (tmpIter.Count != 0)
			{
				_mappingTable = new MappingTable(tmpIter);
			}
			else
			{
				_mappingTable = null;
			}
		}

		/// <summary>
		/// Registers each child element of the root, other than MappingTable and VariableList,
		/// under its Index attribute read as hex without a prefix; Index="4203" gives the key
		/// 0x4203 (16899). A missing or non-hex Index throws FormatException, a value above FFFF
		/// throws OverflowException, and a repeated Index makes Dictionary.Add throw
		/// ArgumentException. Each of these aborts the load.
		/// </summary>
		private void ParseDeviceModel(XPathNavigator deviceModel)
		{
			XPathNodeIterator iter = deviceModel.SelectChildren(XPathNodeType.Element);
			string msg;
			UInt16 idx;

			foreach (XPathNavigator current in iter)
			{
				// These two sections are parsed separately in LoadProtocolRule and are not message
				// rules.
				if ((current.Name == "MappingTable") || (current.Name == "VariableList"))
				{
					continue;
				}

				msg = current.GetAttribute("ProtocolID", "");
				idx = UInt16.Parse(current.GetAttribute("Index", ""), NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo);

				_protocolByMessage.Add(idx, current);
			}
		}

		/// <summary>
		/// Returns the raw bytes of the rule file and closes the file before returning. A missing
		/// file throws FileNotFoundException from the FileStream constructor.
		/// </summary>
		private byte[] GetBufferProtocolXml(string fileName)
		{
			//1. FileStream을 이용해서 File을 읽고
			// input stream
			FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
			// buffer for read from input file
			byte[] buffer = new byte[fs.Length];
			// read file
			fs.Read(buffer, 0, buffer.Length);
			string txt = Encoding.UTF8.GetString(buffer);

			fs.Close();
			return buffer;
		}

		#region NASA Protocol Parsing
		/// <summary>
		/// Returns a rule element's unit from the text of its first ns:Unit child, converted by
		/// Metric.Parse. It uses the static namespace manager, so rules must be loaded first, and
		/// the element is expected to have a Unit child. ParsePacket calls it for every message.
		/// </summary>
		public static MeasureType GetUnit(XPathNavigator thisNavigator)
		{
			XPathNodeIterator iter = thisNavigator.Select("./ns:Unit", _namespaceManager);
			iter.MoveNext();
			string unit = iter.Current.Value;

			return Metric.Parse(unit);
		}

		/// <summary>
		/// Returns the operand of the first ns:Arithmatic child when that child's Operation is
		/// Division, and 1 otherwise; a Division with text 10 returns 10.0. Other operations, and
		/// any Arithmatic children after the first, are ignored here, unlike
		/// ProcessArithmaticElement, which applies all of them.
		/// </summary>
		public static double GetScale(XPathNavigator thisNavigator)
		{
			XPathNavigator xmlTagValue = thisNavigator.SelectSingleNode("./ns:Arithmatic", _namespaceManager);
			if (xmlTagValue != null)
			{
				if(xmlTagValue.GetAttribute("Operation", "") == "Division")
				{
					return xmlTagValue.ValueAsDouble;
				}
			}

			return 1;
		}

		/// <summary>
		/// Classifies a rule element by its children, with Enum taking precedence over Variable. An
		/// element with neither is reported as Structure, even if it has no Structure child.
		/// </summary>
		public static string GetType(XPathNavigator thisNavigator)
		{
			if(thisNavigator.SelectSingleNode("./ns:Enum", _namespaceManager) != null)
			{
				return "Enum";
			}
			else if(thisNavigator.SelectSingleNode("./ns:Variable", _namespaceManager) != null)
			{
				return "Variable";
			}

			return "Structure";
		}

		/// <summary>
		/// Builds a value-to-text map from the ns:Enum/ns:Item children, or returns null rather
		/// than an empty map when there are none. Value is parsed as a decimal int, so hex text
		/// throws FormatException, and a repeated Value throws ArgumentException. An Item without
		/// ns:String throws NullReferenceException.
		/// </summary>
		public static Dictionary<int, string> GetEnumItems(XPathNavigator thisNavigator)
		{
			XPathNodeIterator iter = thisNavigator.Select("./ns:Enum/ns:Item", _namespaceManager);
			
			if(iter.Count == 0)
			{
				return null;
			}

			Dictionary<int, string> enumItems = new Dictionary<int, string>();
			int key;
			string text;

			foreach(XPathNavigator item in iter)
			{
				key = Int32.Parse(item.GetAttribute("Value", ""));
				
				text = item.SelectSingleNode("./ns:String", _namespaceManager).Value;

				enumItems.Add(key, text);
			}

			return enumItems;
		}

		private static string GetData(XPathNavigator operand, string address)
		{
			if (operand.Name == "Value")
			{
				string convertedValue;
				string valueType = operand.GetAttribute("Type", "");
				convertedValue = operand.Value;
				return convertedValue;
			}
			else if (operand.Name == "Variable")
			{
				string variableName = operand.Value;
				VariableContent globalVariable = Variables.GetContent(variableName);
				string globalData = globalVariable.Data;

				if (globalVariable.IsGlobal == false)
				{
					VariableContent localVariable = Variables.GetContent(variableName, address);

					if (localVariable != null)
					{
						return localVariable.Data;
					}
				}
				else
				{
					return globalData;
				}
			}

			return string.Empty;
		}

		#region Privated methods for dataEntity parsing

		/// <summary>
		/// Builds a standalone version entity for one sub-controller of a multi-version structure.
		/// The number is the message's MsgValue, the sender is the packet's sender, the destination
		/// is this node's own address and the packet type is forced to Response. The text comes
		/// from GetVersionInfoFromMessage using the seven byte offsets in infoDigits. TimeStamp is
		/// left unset because ParsePacket stamps every entity in its result list.
		/// </summary>
		private DataEntity CreateVersionInfoDataEntity(NMessageSet thisMessage, NAddress senderAddress, string id, int[] infoDigits)
		{
			DataEntity entity = new DataEntity();

			entity.ID = id;
			entity.NumericValue = thisMessage.MsgValue;
			entity.NSenderAddress = senderAddress;
			entity.NDestAddress = NAddress.GetMyAddress();
			entity.NCommandPacket.PacketType = NPacketType.Response;

			entity.TextValue = GetVersionInfoFromMessage(thisMessage, infoDigits);

			return entity;
		}


		/// <summary>
		/// Formats seven structure bytes, picked by infoDigits, as "DB", byte 0, "-", bytes 1 to 3,
		/// a space, byte 4, then bytes 5 and 6. Each byte is written as two uppercase hex digits,
		/// except that byte 4 below 16 becomes "*" plus its decimal value. Bytes 12 00 34 5B 0A 01
		/// 02 give DB12-00345B *100102, and with 1F in place of 0A the result is DB12-00345B
		/// 1F0102. infoDigits needs at least seven entries inside the structure's length, or
		/// indexing throws.
		/// </summary>
		private string GetVersionInfoFromMessage(NMessageSet thisMessage, int[] infoDigits)
		{
			StringBuilder ver = new StringBuilder();

			ver.Append("DB");
			ver.Append(thisMessage.Structure[infoDigits[0]].ToString("X2"));
			ver.Append("-");
			ver.Append(thisMessage.Structure[infoDigits[1]].ToString("X2"));
			ver.Append(thisMessage.Structure[infoDigits[2]].ToString("X2"));
			ver.Append(thisMessage.Structure[infoDigits[3]].ToString("X2"));
			ver.Append(" ");

			// Values 0 to 15 go through hex text and back to an int only so they print in decimal
			// after a star: 0x0A prints as *10 and 0x03 as *3.
			if (thisMessage.Structure[infoDigits[4]] < 16) //Add *
			{
				string temp = thisMessage.Structure[infoDigits[4]].ToString("X2");
				temp = "*" + Convert.ToInt32(temp, 16);

				ver.Append(temp);
			}
			else
			{
				ver.Append(thisMessage.Structure[infoDigits[4]].ToString("X2"));
			}

			ver.Append(thisMessage.Structure[infoDigits[5]].ToString("X2"));
			ver.Append(thisMessage.Structure[infoDigits[6]].ToString("X2"));

			return ver.ToString();
		}

		/// <summary>
		/// Uses the same layout as GetVersionInfoFromMessage except for the middle part. The six
		/// hex digits of bytes 1 to 3 are split into the first five and the last one. The first
		/// five are read as a hex number and written in decimal, and the last digit follows
		/// unchanged. For bytes 01 23 4A, the digits 01234A become 0x1234 = 4660, then 04660,
		/// giving 04660A.
		/// </summary>
		private string GetEEPROMVersionForInitalOutdoorModel(NMessageSet thisMessage, int[] infoDigits)
		{
			StringBuilder ver = new StringBuilder();

			ver.Append("DB");
			ver.Append(thisMessage.Structure[infoDigits[0]].ToString("X2"));
			ver.Append("-");
			string ver1 = thisMessage.Structure[infoDigits[1]].ToString("X2") +
				thisMessage.Structure[infoDigits[2]].ToString("X2") +
				thisMessage.Structure[infoDigits[3]].ToString("X2");
			string ver2 = ver1.Substring(5, 1);
			ver1 = ver1.Substring(0, 5);
			int ver3 = Convert.ToInt32(ver1, 16);

			string mod = "";
			// Adds one zero for each missing digit up to five. The loop does nothing when the
			// decimal text already has five or more digits, so values above 0x1869F (99999) make
			// this part longer.
			for (int i = ver3.ToString().Length; i < 5; i++)
				mod = mod + "0";

			ver.Append(mod);
			ver.Append(ver3);
			ver.Append(ver2);
			ver.Append(" ");

			if (thisMessage.Structure[infoDigits[4]] < 16) //Add *
			{
				string temp = thisMessage.Structure[infoDigits[4]].ToString("X2");
				temp = "*" + Convert.ToInt32(temp, 16);

				ver.Append(temp);
			}
			else
			{
				ver.Append(thisMessage.Structure[infoDigits[4]].ToString("X2"));
			}

			ver.Append(thisMessage.Structure[infoDigits[5]].ToString("X2"));
			ver.Append(thisMessage.Structure[infoDigits[6]].ToString("X2"));

			return ver.ToString();
		}

		/// <summary>
		/// Joins the structure bytes from index 1 to the end as colon-separated uppercase hex,
		/// leaving byte 0 out. A seven-byte structure ending 00 1A 2B 3C 4D 5E gives
		/// 00:1A:2B:3C:4D:5E, and a one-byte structure gives an empty string. The caller only uses
		/// it with more than five bytes.
		/// </summary>
		private string GetMacAddressInfoFromMessage(NMessageSet thisMessage)
		{
			StringBuilder ver = new StringBuilder();
			for (int i = 1; i < thisMessage.Structure.Length; i++)
			{
				ver.Append(thisMessage.Structure[i].ToString("X2"));
				// Skipping the separator after the last byte keeps the text free of a trailing
				// colon.
				if (i == thisMessage.Structure.Length - 1) continue;
				ver.Append(":");
			}
			return ver.ToString();
		}

		#endregion

		/// <summary>
		/// Returns the rule element for a message number, or null when the loaded rules have none.
		/// Unlike the indexer used in ParsePacket, it does not throw for unknown numbers, but it
		/// does throw NullReferenceException before any rules are loaded.
		/// </summary>
		public XPathNavigator GetMessageInfo(UInt16 messageNumber)
		{
			if (_protocolByMessage.ContainsKey(messageNumber))
			{
				return _protocolByMessage[messageNumber];
			}
			return null;
		}
		
		/// <summary>
		/// Turns one message set into entities using its rule element, whose children are handled
		/// in document order. All handlers share one DataEntity. Enum, Variable and Structure
		/// handlers fill it and add it to the result list, a failing Condition empties the list and
		/// blocks later Range elements, and Range can blank the text. After the loop, every listed
		/// entity receives the frame's time stamp and is raised through EntityReceived.
		/// </summary>
		private void ParsePacket(NPacket packet, NMessageSet thisMessage, DateTime timeStamp)
		{
			try
			{
				// The indexer throws KeyNotFoundException for an unknown number. The caller checks
				// ContainsKey first, and the catch below would swallow the exception anyway.
				XPathNavigator messageInfo = _protocolByMessage[thisMessage.MessageNumber];
				XPathNodeIterator varAssignIter = messageInfo.Select("./ns:VariableAssign", _namespaceManager);

				DataEntity entity = new DataEntity();

				// NaN marks the number as not set. Structure handlers that only fill TextValue
				// leave it as NaN, and because Range comparisons against NaN are false, Range
				// never blanks such an entity.
				entity.NumericValue = double.NaN;
				entity.NSenderAddress = packet.Sa;
				entity.NDestAddress = packet.Da;
				entity.NCommandPacket.PacketType = packet.Command.PacketType;
				entity.ID = messageInfo.GetAttribute("ProtocolID", "");

				entity.Unit = GetUnit(messageInfo);

				// Once a Condition fails, later Range elements are skipped, but later Enum,
				// Variable and Structure elements still add to the cleared list. The
				// VariableAssign rules after the loop also run whether or not a Condition failed.
				bool conditionTypeOk = true;
				List<DataEntity> resultEntities = new List<DataEntity>();

				XPathNodeIterator iterElement = messageInfo.SelectChildren(XPathNodeType.Element);

				foreach (XPathNavigator thisElement in iterElement)
				{
					switch (thisElement.Name)
					{
						case "Enum":
							ProcessEnumElement(thisElement, thisMessage, messageInfo, entity, thisElement, timeStamp);
							resultEntities.Add(entity);
							break;
						case "Variable":
							ProcessVariableElement(thisMessage, messageInfo, entity, thisElement, timeStamp);
							resultEntities.Add(entity);
							break;
						case "Structure":
                            ProcessStructureElemenet(thisMessage, messageInfo, entity, thisElement, resultEntities, timeStamp);
							resultEntities.Add(entity);
							break;
						case "Condition":
							// Clearing removes only the entities added so far by this loop.
							// Entities that handlers have already raised directly through
							// EntityReceived are not recalled.
							if (!ProcessConditionElement(thisElement, entity, thisMessage))
							{
								resultEntities.Clear();
								conditionTypeOk = false;
							}
							break;
						case "Range":
							if (conditionTypeOk)
							{
								processRangeElement(entity, thisElement);
								resultEntities.Add(entity);
							}
							break;
						default:
							break;
					}
				}
				// processing variable - stored to variable manager
				Variables.UpdateValue(entity, varAssignIter);

                // Time stamps are set here rather than in the handlers, so every entity placed in
                // resultEntities gets the frame time, including those built by
                // CreateVersionInfoDataEntity.
                for (int i = 0; i < resultEntities.Count; i++)
				{
					resultEntities[i].TimeStamp = timeStamp;

					if (EntityReceived != null)
					{
						EntityReceived(this, new DataEntityEventArgs(resultEntities[i]));
					}
				}
			}
			catch (Exception ex)
			{
				// Any exception while parsing this message set ends up here, including one from an
				// EntityReceived handler. It is written to debug output, entities not yet raised
				// are lost, and the caller moves on to the next message set.
				Debug.WriteLine(ex.Message);
			}
		}

		/// <summary>
		/// Blanks an out-of-range value: when NumericValue is below Min or above Max, the text
		/// becomes "-" and the unit None, while NumericValue itself is kept. The bounds are parsed
		/// as ints, so with Min="-50" and Max="150", a value of 160 gives "-" and a value of 150
		/// stays. A missing or decimal bound throws FormatException, which ParsePacket catches.
		/// </summary>
		private void processRangeElement(DataEntity entity, XPathNavigator element)
		{
			if((int.Parse(element.GetAttribute("Min", "")) > entity.NumericValue) || (int.Parse(element.GetAttribute("Max", "")) < entity.NumericValue))
			{
				entity.TextValue = "-";
				entity.Unit = TalbeNia.Shared.MeasureType.None;
			}
		}

		/// <summary>
		/// Decodes byte-array messages by rule ID. Most cases set TextValue on the shared entity
		/// and add it to the list, and many also add clones whose derived IDs and values come from
		/// bit fields of thisMessage.Structure, each stamped with timeStamp. IDs without a case add
		/// nothing here. Several cases read fixed byte positions without a length check, so a short
		/// structure throws IndexOutOfRangeException; ParsePacket catches it and loses everything
		/// still in the list.
		/// </summary>
		private void ProcessStructureElemenet(NMessageSet thisMessage, XPathNavigator thisNavigator, DataEntity entity, XPathNavigator thisElement, List<DataEntity> resultEntities, DateTime timeStamp)
		{
			switch (entity.ID)
			{
				case "STR_ad_id_serial_number":
					// ASCII decoding turns each byte above 0x7F into a question mark, so removing
					// question marks drops those bytes from the serial text.
					entity.TextValue = Encoding.ASCII.GetString(thisMessage.Structure);
                    entity.TextValue = entity.TextValue.Replace("?", "");
					resultEntities.Add(entity);

					// The model code entity is cloned after the serial text has been cleaned, so
					// it is derived from the cleaned serial.
					DataEntity modelCode = entity.Clone();
					modelCode.TimeStamp = timeStamp;
					modelCode.ID = "STR_AD_MODEL_CODE";
					// The first four characters of the serial text select the model code from
					// ModelCode.xml. A serial shorter than four characters makes Substring throw.
					modelCode.TextValue = GetModelCode(entity.TextValue.Substring(0, 4));
					modelCode.Unit = MeasureType.None;
					resultEntities.Add(modelCode);
					break;

				case "STR_AD_ID_MODEL_NAME":
					entity.TextValue = Encoding.ASCII.GetString(thisMessage.Structure);
					// Tabs, NULs, newlines and question marks are removed, so padding and
					// non-ASCII bytes do not appear in the model name.
					entity.TextValue = entity.TextValue.Replace("\t", "").Replace("\0", "").Replace("\n", "").Replace("?", "");
					resultEntities.Add(entity);
					break;

				case "STR_ad_info_equip_position":
					// Here the bytes are decoded as UTF-8, and each question mark becomes a space
					// instead of being removed.
					entity.TextValue = Encoding.UTF8.GetString(thisMessage.Structure);
					entity.TextValue = entity.TextValue.Replace("?", " ");
					resultEntities.Add(entity);
					break;

				case "STR_ad_option_basic":
				case "STR_ad_option_install":
				case "STR_ad_option_install_2":
				case "STR_ad_option_cycle":
					// These option structures must be exactly ten bytes long. With any other
					// length, none of the option text or derived entities are produced here.
					if (thisMessage.Structure.Length != 10) break;
					entity.TextValue = IndoorOptionCode.ToString(thisMessage.Structure);
					resultEntities.Add(entity);

					//Size
					if(entity.ID == "STR_ad_option_basic")
					{
						// The upper nibble of byte 9 is the chassis size; for 0x70 it is 7.
						int inchassisSize = thisMessage.Structure[9] >> 4;

						DataEntity inchassisSizeEntity = entity.Clone();
						inchassisSizeEntity.TimeStamp = timeStamp;
						inchassisSizeEntity.ID = "ENUM_in_chassis_size";
						inchassisSizeEntity.NumericValue = inchassisSize;
						inchassisSizeEntity.TextValue = "";
						inchassisSizeEntity.Unit = MeasureType.None;
						resultEntities.Add(inchassisSizeEntity);

						// Each capacity is an 8-bit field that straddles two bytes, divided by 10.
						// Cool is the low nibble of byte 5 followed by the high nibble of byte 6,
						// and heat is the low nibble of byte 6 followed by the high nibble of byte
						// 7. With bytes 5 to 7 = 12 34 56, cool = (0x20 + 3) / 10 = 3.5 and heat =
						// (0x40 + 5) / 10 = 6.9.
						double capacityCool = ((((thisMessage.Structure[5] & 0x0F) << 4) + (thisMessage.Structure[6] >> 4)) / 10.0);
						double capacityHeat = ((((thisMessage.Structure[6] & 0x0F) << 4) + (thisMessage.Structure[7] >> 4)) / 10.0);

						// The upper nibble of byte 5 selects which capacities are multiplied by
						// 10: 1 for cool, 2 for heat, 3 for both, anything else for neither. In
						// the example above it is 1, so cool becomes 35 and heat stays 6.9.
						int metric = thisMessage.Structure[5] >> 4;
						if (metric == 1)
						{
							capacityCool *= 10;
						}
						else if(metric == 2)
						{
							capacityHeat *= 10;
						}
						else if (metric == 3)
						{
							capacityCool *= 10;
							capacityHeat *= 10;
						}

						// Capacity
						DataEntity CapacityCoolDataEntity = entity.Clone();
						CapacityCoolDataEntity.TimeStamp = timeStamp;
						CapacityCoolDataEntity.ID = "VAR_in_capacity_cool_absolute";
						CapacityCoolDataEntity.NumericValue = capacityCool;
						CapacityCoolDataEntity.Unit = MeasureType.None;
						resultEntities.Add(CapacityCoolDataEntity);

						DataEntity CapacityHeatDataEntity = entity.Clone();
						CapacityHeatDataEntity.TimeStamp = timeStamp;
						CapacityHeatDataEntity.ID = "VAR_in_capacity_heat_absolute";
						CapacityHeatDataEntity.NumericValue = capacityHeat;
						CapacityHeatDataEntity.Unit = MeasureType.None;
						resultEntities.Add(CapacityHeatDataEntity);

						int indoorFanType = thisMessage.Structure[2] & 0x0F;
						DataEntity inFanTypeDataEntity = entity.Clone();
						inFanTypeDataEntity.TimeStamp = timeStamp;
						inFanTypeDataEntity.ID = "ENUM_in_fan_type";
						inFanTypeDataEntity.NumericValue = indoorFanType;
						inFanTypeDataEntity.TextValue = "";
						inFanTypeDataEntity.Unit = MeasureType.None;
						resultEntities.Add(inFanTypeDataEntity);

						// Packs nibbles into one number, from high to low: the low nibble of byte
						// 0, the fan type, the low nibble of byte 5, the high nibble of byte 6 and
						// the chassis size. With byte 0 = 03, fan type 5, byte 5 = 12, byte 6 = 34
						// and chassis 7, it is 0x30000 + 0x5000 + 0x200 + 0x30 + 7 = 0x35237.
						int hotPlus = ((thisMessage.Structure[0] & 0x0F) << 16) + (indoorFanType << 12) + ((thisMessage.Structure[5] & 0x0F) << 8) + (thisMessage.Structure[6] & 0xF0) + inchassisSize;
						DataEntity inResfrigentIdDataEntity = entity.Clone();
						inResfrigentIdDataEntity.TimeStamp = timeStamp;
						inResfrigentIdDataEntity.ID = "VAR_in_refrigerant_id";
						inResfrigentIdDataEntity.NumericValue = hotPlus;
						inResfrigentIdDataEntity.TextValue = "";
						inResfrigentIdDataEntity.Unit = MeasureType.None;
						resultEntities.Add(inResfrigentIdDataEntity);

						// The operation type is the upper nibble of byte 8, shifted down to 0 to
						// 15.
						int operationMode = (thisMessage.Structure[8] & 0xF0) >> 4;
						DataEntity inOperationModelDataEntity = entity.Clone();
						inOperationModelDataEntity.TimeStamp = timeStamp;
						inOperationModelDataEntity.ID = "ENUM_IN_OPERATION_TYPE";
						inOperationModelDataEntity.NumericValue = operationMode;
						inOperationModelDataEntity.TextValue = "";
						inOperationModelDataEntity.Unit = MeasureType.None;
						resultEntities.Add(inOperationModelDataEntity);
					}

					if (entity.ID == "STR_ad_option_install")
					{
						// Bits 0, 1 and 2 of byte 9 carry the indoor type, the enthalpy sensor use
						// and the fan speed control. The text switches cover both values of each
						// one-bit field, so every entity in this block gets a text.
						int inUckIndoorType = thisMessage.Structure[9] & 0x01;
						DataEntity inUckIndoorTypeEntity = entity.Clone();
						inUckIndoorTypeEntity.TimeStamp = timeStamp;
						inUckIndoorTypeEntity.ID = "ENUM_IN_UCK_INDOOR_TYPE";
						inUckIndoorTypeEntity.NumericValue = inUckIndoorType;

						switch (inUckIndoorType)
						{
							case 0x00:
								inUckIndoorTypeEntity.TextValue = "Common";
								break;
							case 0x01:
								inUckIndoorTypeEntity.TextValue = "DOAS";
								break;
						}

						inUckIndoorTypeEntity.Unit = MeasureType.None;
						resultEntities.Add(inUckIndoorTypeEntity);

						int inUckEnthalpySensorUse = (thisMessage.Structure[9] & 0x02) >> 1;
						DataEntity inUckEnthalpySensorUseEntity = entity.Clone();
						inUckEnthalpySensorUseEntity.TimeStamp = timeStamp;
						inUckEnthalpySensorUseEntity.ID = "ENUM_IN_UCK_ENTHALPY_SENSOR_USE";
						inUckEnthalpySensorUseEntity.NumericValue = inUckEnthalpySensorUse;
						inUckEnthalpySensorUseEntity.TextValue = "";
						inUckEnthalpySensorUseEntity.Unit = MeasureType.None;
						resultEntities.Add(inUckEnthalpySensorUseEntity);

						int inUckFanSpeedControl = (thisMessage.Structure[9] & 0x04) >> 2;
						DataEntity inUckFanSpeedControlEntity = entity.Clone();
						inUckFanSpeedControlEntity.TimeStamp = timeStamp;
						inUckFanSpeedControlEntity.ID = "ENUM_IN_UCK_FAN_SPEED_CONTROL";
						inUckFanSpeedControlEntity.NumericValue = inUckFanSpeedControl;

						switch (inUckFanSpeedControl)
						{
							case 0x00:
								inUckFanSpeedControlEntity.TextValue = "Fixed(High)";
								break;
							case 0x01:
								inUckFanSpeedControlEntity.TextValue = "Variable(H/M/L)";
								break;
						}
						inUckFanSpeedControlEntity.Unit = MeasureType.None;
						resultEntities.Add(inUckFanSpeedControlEntity);

					}

					if (entity.ID == "STR_ad_option_install_2")
					{
						// The low nibble of byte 4 counts steps of 5 from 35, so nibble 3 gives
						// 50.
						int inUckCriterionEnthalpy = (thisMessage.Structure[4] & 0x0F) * 5 + 35;
						DataEntity inUckCriterionEnthalpyEntity = entity.Clone();
						inUckCriterionEnthalpyEntity.TimeStamp = timeStamp;
						inUckCriterionEnthalpyEntity.ID = "ENUM_IN_UCK_CRITERION_ENTHALPY";
						inUckCriterionEnthalpyEntity.NumericValue = inUckCriterionEnthalpy;
						inUckCriterionEnthalpyEntity.TextValue = "";
						inUckCriterionEnthalpyEntity.Unit = MeasureType.Enthalpy;
						resultEntities.Add(inUckCriterionEnthalpyEntity);

						// The high nibble of byte 5 counts steps of 10 from 10, so nibble 2 gives
						// 30 percent.
						int inUckDamptMinimumOutput = ((thisMessage.Structure[5] & 0xF0) >> 4) * 10 + 10;
						DataEntity inUckDamptMinimumOutputEntity = entity.Clone();
						inUckDamptMinimumOutputEntity.TimeStamp = timeStamp;
						inUckDamptMinimumOutputEntity.ID = "ENUM_IN_UCK_DAMPER_MINIMUM_OUTPUT";
						inUckDamptMinimumOutputEntity.NumericValue = inUckDamptMinimumOutput;
						inUckDamptMinimumOutputEntity.TextValue = "";
						inUckDamptMinimumOutputEntity.Unit = MeasureType.Percent;
						resultEntities.Add(inUckDamptMinimumOutputEntity);

						// The low nibble of byte 5 counts 5-degree steps down from 20, so nibble 2
						// gives 10 and nibble 6 gives -10.
						int inUckDampOpeningMinimumTemp = (thisMessage.Structure[5] & 0x0F) * -5 + 20;
						DataEntity inUckDampOpeningMinimumTempEntity = entity.Clone();
						inUckDampOpeningMinimumTempEntity.TimeStamp = timeStamp;
						inUckDampOpeningMinimumTempEntity.ID = "ENUM_IN_UCK_DAMPER_OPENING_MINIMUM_TEMP";
						inUckDampOpeningMinimumTempEntity.NumericValue = inUckDampOpeningMinimumTemp;
						inUckDampOpeningMinimumTempEntity.TextValue = "";
						inUckDampOpeningMinimumTempEntity.Unit = MeasureType.Celsius;
						resultEntities.Add(inUckDampOpeningMinimumTempEntity);

						// The low nibble of byte 9 chooses one label for the room sensor and one
						// for the discharge sensor. Values 5 to 9 repeat the labels of 0 to 4 in
						// order, and 0x0B to 0x0F match no case, so the two entities keep whatever
						// text their clones carry.
						int inUckRoomTempSensorType = (thisMessage.Structure[9] & 0x0F);
						DataEntity roomSensorEntity = entity.Clone();
						DataEntity dischargeSensorEntity = entity.Clone();

						roomSensorEntity.TimeStamp = timeStamp;
						dischargeSensorEntity.TimeStamp = timeStamp;

						roomSensorEntity.ID = "ENUM_IN_UCK_ROOM_TEMP_SENSOR_TYPE";
						dischargeSensorEntity.ID = "ENUM_IN_UCK_DISCHARGE_TEMP_SENSOR_TYPE";

						roomSensorEntity.NumericValue = inUckRoomTempSensorType;
						dischargeSensorEntity.NumericValue = inUckRoomTempSensorType;

						switch (inUckRoomTempSensorType)
						{
							case 0x00:
								roomSensorEntity.TextValue = "Supplied";
								dischargeSensorEntity.TextValue = "Supplied";
								break;
							case 0x01:
								roomSensorEntity.TextValue = "PT1000";
								dischargeSensorEntity.TextValue = "Supplied";
								break;
							case 0x02:
								roomSensorEntity.TextValue = "Supplied";
								dischargeSensorEntity.TextValue = "PT1000";
								break;
							case 0x03:
								roomSensorEntity.TextValue = "Wired remote controller";
								dischargeSensorEntity.TextValue = "Supplied";
								break;
							case 0x04:
								roomSensorEntity.TextValue = "Wired remote controller";
								dischargeSensorEntity.TextValue = "PT1000";
								break;
							case 0x05:
								roomSensorEntity.TextValue = "Supplied";
								dischargeSensorEntity.TextValue = "Supplied";
								break;
							case 0x06:
								roomSensorEntity.TextValue = "PT1000";
								dischargeSensorEntity.TextValue = "Supplied";
								break;
							case 0x07:
								roomSensorEntity.TextValue = "Supplied";
								dischargeSensorEntity.TextValue = "PT1000";
								break;
							case 0x08:
								roomSensorEntity.TextValue = "Wired remote controller";
								dischargeSensorEntity.TextValue = "Supplied";
								break;
							case 0x09:
								roomSensorEntity.TextValue = "Wired remote controller";
								dischargeSensorEntity.TextValue = "PT1000";
								break;
							case 0x0A:
								roomSensorEntity.TextValue = "Master Indoor";
								dischargeSensorEntity.TextValue = "Master Indoor";
								break;
						}

						roomSensorEntity.Unit = MeasureType.None;
						dischargeSensorEntity.Unit = MeasureType.None;
						resultEntities.Add(roomSensorEntity);
						resultEntities.Add(dischargeSensorEntity);

					}

					break;
				case "STR_ad_dbcode_micom_main":
					// Versions are formatted only when there are more than six bytes, but the
					// sender check runs either way. The outdoor sender's entity text is therefore
					// always cached as the current micom code.
					if (thisMessage.Structure.Length > 6)
					{
						entity.TextValue = GetVersionInfoFromMessage(thisMessage, new int[] { 0, 1, 2, 3, 4, 5, 6 }); //infodigits : [dbcode][ver1][ver2][ver3][buildtype][fw check1][fw check2]
						resultEntities.Add(entity);
					}
					if (entity.NSenderAddress.Class == NAddress.AddressClass.Outdoor)
					{
						// Cached for later STR_ad_dbcode_eeprom messages, whose format depends on
						// this outdoor main micom code having been received first.
						OutdoorMicomDBCode = entity.TextValue;
					}
					break;
				case "STR_ad_dbcode_eeprom":
					if (thisMessage.Structure.Length <= 6) break;
					entity.TextValue = GetVersionInfoFromMessage(thisMessage, new int[] { 0, 1, 2, 3, 4, 5, 6 }); //infodigits : [dbcode][ver1][ver2][ver3][buildtype][fw check1][fw check2]
					// When the cached outdoor micom code contains the DB code tested here, the
					// zero-padded decimal form from GetEEPROMVersionForInitalOutdoorModel replaces
					// the standard version text.
					if (OutdoorMicomDBCode != null && OutdoorMicomDBCode.Contains("DB91-01472A"))
					{
						entity.TextValue = GetEEPROMVersionForInitalOutdoorModel(thisMessage, new int[] { 0, 1, 2, 3, 4, 5, 6 });
					}
					resultEntities.Add(entity);
					break;
				case "STR_out_Base_Option":
					// Each byte position is one outdoor basic option. ParseOutdoorBasicOption maps
					// positions 0 to 31 to an option ID and a text, and only non-null results are
					// stamped and added.
					for (int i = 0; i < thisMessage.Structure.Length; i++)
					{
						DataEntity param = ParseOutdoorBasicOption(i, thisMessage.Structure[i], entity.NSenderAddress, entity);
						if (param != null)
						{
							param.TimeStamp = timeStamp;
							resultEntities.Add(param);
						}
					}
					break;
				case "STR_out_install_inverter_and_bootloader_info":
					//version - subMicom / compMicom#1 / compMicom#2 / fanMicom#1 / fanMicom#2 / bootLoader 
					if (thisMessage.Structure.Length > 34)
					{
						// Byte 34 is the highest index the five version entities use, so at least
						// 35 bytes are needed. Each offset list gives the three version bytes, the
						// build type and the check bytes at non-adjacent positions; the first
						// compressor micom, for example, takes bytes 0 to 3 and then 8 to 10.
						resultEntities.Add(CreateVersionInfoDataEntity(thisMessage, entity.NSenderAddress, "SubMicomInfo", new int[] { 28, 29, 30, 31, 32, 33, 34 }));
						resultEntities.Add(CreateVersionInfoDataEntity(thisMessage, entity.NSenderAddress, "InverterMicom1Info", new int[] { 0, 1, 2, 3, 8, 9, 10 }));
						resultEntities.Add(CreateVersionInfoDataEntity(thisMessage, entity.NSenderAddress, "InverterMicom2Info", new int[] { 4, 5, 6, 7, 11, 12, 13 }));
						resultEntities.Add(CreateVersionInfoDataEntity(thisMessage, entity.NSenderAddress, "FanMicom1Info", new int[] { 14, 15, 16, 17, 22, 23, 24 }));
						resultEntities.Add(CreateVersionInfoDataEntity(thisMessage, entity.NSenderAddress, "FanMicom2Info", new int[] { 18, 19, 20, 21, 25, 26, 27 }));
					}
					if (thisMessage.Structure.Length == 42) //HubMicom2일 경우에만 값이 들어왔음
					{
						resultEntities.Add(CreateVersionInfoDataEntity(thisMessage, entity.NSenderAddress, "HubMicom2Info", new int[] { 35, 36, 37, 38, 39, 40, 41 }));
					}
					break;
				case "STR_IN_INSTALL_INDOOR_SETUP_INFO":
					// Twelve bytes are needed because byte 11 is read. Bit 3 of byte 8 is the MTFC
					// flag and bit 6 of byte 11 the two-zone flag, each shifted down to 0 or 1.
					if (thisMessage.Structure.Length >= 12)
					{
						DataEntity enumMtfcExistEntity = entity.Clone();
						enumMtfcExistEntity.TimeStamp = timeStamp;
						enumMtfcExistEntity.ID = "Enum_Mtfc_Exist";
						int enumMtfcExist = (thisMessage.Structure[8] & 0x08) >> 3;
						enumMtfcExistEntity.NumericValue = enumMtfcExist;

						resultEntities.Add(enumMtfcExistEntity);

						DataEntity TwoZoneUsedEntity = entity.Clone();
						TwoZoneUsedEntity.TimeStamp = timeStamp;
						TwoZoneUsedEntity.ID = "ENUM_IN_USE_TWO_ZONE";
						int TwoZoneUsed = (thisMessage.Structure[11] & 0x40) >> 6;
						TwoZoneUsedEntity.NumericValue = TwoZoneUsed;
						TwoZoneUsedEntity.TextValue = TwoZoneUsed.ToString();

						resultEntities.Add(TwoZoneUsedEntity);
					}
					break;
				case "STR_OUT_INSTALL_MODEL_INFO":
					// Byte 4 becomes the text in decimal and byte 3 the number. Bit 1 of byte 0
					// and bit 3 of byte 1 give the heat/cool and EHS types as 0 or 1. There is no
					// length check, so at least five bytes are expected.
					entity.TextValue = thisMessage.Structure[4].ToString();
					entity.NumericValue = thisMessage.Structure[3];
					resultEntities.Add(entity);

					DataEntity heatCoolTypeEntity = entity.Clone();
					heatCoolTypeEntity.TimeStamp = timeStamp;
					heatCoolTypeEntity.ID = "ENUM_OUT_HEAT_COOL_TYPE";
					int heatCoolType = (thisMessage.Structure[0] & 0x02) >> 1;
					heatCoolTypeEntity.NumericValue = heatCoolType;
					heatCoolTypeEntity.TextValue = heatCoolType.ToString();
					resultEntities.Add(heatCoolTypeEntity);

					DataEntity ehsTypeEntity = entity.Clone();
					ehsTypeEntity.TimeStamp = timeStamp;
					ehsTypeEntity.ID = "ENUM_OUT_EHS_TYPE";
					int ehsType = (thisMessage.Structure[1] & 0x08) >> 3;
					ehsTypeEntity.NumericValue = ehsType;
					ehsTypeEntity.TextValue = ehsType.ToString();
					resultEntities.Add(ehsTypeEntity);
					break;
				case "STR_AD_PRODUCT_MODEL_NAME":
					for (int i = 0; i < thisMessage.Structure.Length; i++)
					{
						// Bytes outside the printable range 32 to 122 are set to zero in the
						// message's own array before decoding, and the NULs are then stripped.
						// Control bytes and characters above 'z' therefore disappear from the
						// name, and thisMessage.Structure is changed for any later reader.
						if (thisMessage.Structure[i] < 32 || thisMessage.Structure[i] > 122) thisMessage.Structure[i] = 0;
					}
					entity.TextValue = Encoding.ASCII.GetString(thisMessage.Structure);
					entity.TimeStamp = timeStamp;
					entity.TextValue = entity.TextValue.Replace("\t", "").Replace("\0", "").Replace("\n", "");
					// Only a run of sixteen question marks is removed as a whole; shorter runs
					// stay in the text.
					entity.TextValue = entity.TextValue.Replace("????????????????", "");
					resultEntities.Add(entity);
					break;
				case "STR_AD_PRODUCT_MAC_ADDRESS":
					if (thisMessage.Structure.Length > 5)
					{
						entity.TextValue = GetMacAddressInfoFromMessage(thisMessage);
						resultEntities.Add(entity);
					}
					break;
				case "STR_OUT_INSTALL_OUTDOOR_SETUP_INFO":
					// Any non-empty structure has bytes 5 and 12 read, so at least 13 bytes are
					// expected. An empty structure yields only the main EEV2 flag, set to 0.
					if (thisMessage.Structure.Length > 0)
					{
						DataEntity oourExist4WayValve = entity.Clone();
						oourExist4WayValve.TimeStamp = timeStamp;
						oourExist4WayValve.ID = "ENUM_OUT_EXIST_4WAY_VALVE";
						// Bit 2 of byte 5 is the 4-way valve flag, and bits 1 and 5 of byte 12 are
						// the main EEV2 and EVI EEV flags, each shifted down to 0 or 1.
						int oourExist4WayValveValue = (thisMessage.Structure[5] & 0x04) >> 2;
						oourExist4WayValve.NumericValue = oourExist4WayValveValue;
						resultEntities.Add(oourExist4WayValve);

						DataEntity oourExistMainEEV2 = entity.Clone();
						oourExistMainEEV2.TimeStamp = timeStamp;
						oourExistMainEEV2.ID = "ENUM_OUT_EXIST_MAIN_EEV2";
						int oourExistMainEEV2Value = (thisMessage.Structure[12] & 0x02) >> 1;
						oourExistMainEEV2.NumericValue = oourExistMainEEV2Value;
						resultEntities.Add(oourExistMainEEV2);

						DataEntity oourExistEviEEV = entity.Clone();
						oourExistEviEEV.TimeStamp = timeStamp;
						oourExistEviEEV.ID = "ENUM_OUT_EXIST_EVI_EEV";
						int oourExistEviEEVValue = (thisMessage.Structure[12] & 0x20) >> 5;
						oourExistEviEEV.NumericValue = oourExistEviEEVValue;
						resultEntities.Add(oourExistEviEEV);
					}
					else
					{
						DataEntity oourExistMainEEV2 = entity.Clone();
						oourExistMainEEV2.TimeStamp = timeStamp;
						oourExistMainEEV2.ID = "ENUM_OUT_EXIST_MAIN_EEV2";
						int oourExistMainEEV2Value = 0;
						oourExistMainEEV2.NumericValue = oourExistMainEEV2Value;
						resultEntities.Add(oourExistMainEEV2);
					}
					break;
				case "STR_OUT_REF_CHECK_INFO":
					// Bytes up to index 25 are read, so a non-empty structure is expected to have
					// at least 26 bytes. The pipe rate is byte 1 as is.
					if (thisMessage.Structure.Length > 0)
					{
						DataEntity outPipeRefRate = entity.Clone();
						outPipeRefRate.TimeStamp = timeStamp;
						outPipeRefRate.ID = "VAR_OUT_PIPE_REF_RATE";
						int outPipeRefRateValue = thisMessage.Structure[1];
						outPipeRefRate.NumericValue = outPipeRefRateValue;
						resultEntities.Add(outPipeRefRate);

						DataEntity outVarRefMainA = entity.Clone();
						outVarRefMainA.TimeStamp = timeStamp;
						outVarRefMainA.ID = "VAR_OUT_REF_MAIN_A";
						// Each refrigerant amount is a big-endian 16-bit pair divided by 10, so
						// bytes 01 2C give 300 / 10 = 30.0. The pairs sit at 3-4, 10-11, 17-18 and
						// 24-25.
						double outVarRefMainAValue = (((thisMessage.Structure[3] << 8) | thisMessage.Structure[4]) / 10.00);
						outVarRefMainA.NumericValue = outVarRefMainAValue;
						resultEntities.Add(outVarRefMainA);

						DataEntity varRrefSub1A = entity.Clone();
						varRrefSub1A.TimeStamp = timeStamp;
						varRrefSub1A.ID = "VAR_OUT_REF_SUB1_A";
						double varRrefSub1AValue = (((thisMessage.Structure[10] << 8) | thisMessage.Structure[11]) / 10.00);
						varRrefSub1A.NumericValue = varRrefSub1AValue;
						resultEntities.Add(varRrefSub1A);

						DataEntity varRrefSub2A = entity.Clone();
						varRrefSub2A.TimeStamp = timeStamp;
						varRrefSub2A.ID = "VAR_OUT_REF_SUB2_A";
						double varRrefSub2AValue = (((thisMessage.Structure[17] << 8) | thisMessage.Structure[18]) / 10.00);
						varRrefSub2A.NumericValue = varRrefSub2AValue;
						resultEntities.Add(varRrefSub2A);

						DataEntity varRrefSub3A = entity.Clone();
						varRrefSub3A.TimeStamp = timeStamp;
						varRrefSub3A.ID = "VAR_OUT_REF_SUB3_A";
						double varRrefSub3AValue = (((thisMessage.Structure[24] << 8) | thisMessage.Structure[25]) / 10.00);
						varRrefSub3A.NumericValue = varRrefSub3AValue;
						resultEntities.Add(varRrefSub3A);
					}
					break;
				case "STR_IN_ERROR_HISTORY_FOR_HASS":
					DataEntity errorCode1Entity = entity.Clone();
					errorCode1Entity.TimeStamp = timeStamp;
					errorCode1Entity.ID = "VAR_IN_LATEST_ERROR1";
					// Each error code is a byte pair written as four hex digits with the first
					// digit dropped, so bytes 02 01 give 0201 and then 201. The five codes use
					// bytes 0 to 9, read without a length check.
					errorCode1Entity.TextValue = (thisMessage.Structure[0].ToString("X2") + thisMessage.Structure[1].ToString("X2")).Substring(1, 3);
					resultEntities.Add(errorCode1Entity);

					DataEntity errorCode2Entity = entity.Clone();
					errorCode2Entity.TimeStamp = timeStamp;
					errorCode2Entity.ID = "VAR_IN_LATEST_ERROR2";
					errorCode2Entity.TextValue = (thisMessage.Structure[2].ToString("X2") + thisMessage.Structure[3].ToString("X2")).Substring(1, 3);
					resultEntities.Add(errorCode2Entity);

					DataEntity errorCode3Entity = entity.Clone();
					errorCode3Entity.TimeStamp = timeStamp;
					errorCode3Entity.ID = "VAR_IN_LATEST_ERROR3";
					errorCode3Entity.TextValue = (thisMessage.Structure[4].ToString("X2") + thisMessage.Structure[5].ToString("X2")).Substring(1, 3);
					resultEntities.Add(errorCode3Entity);

					DataEntity errorCode4Entity = entity.Clone();
					errorCode4Entity.TimeStamp = timeStamp;
					errorCode4Entity.ID = "VAR_IN_LATEST_ERROR4";
					errorCode4Entity.TextValue = (thisMessage.Structure[6].ToString("X2") + thisMessage.Structure[7].ToString("X2")).Substring(1, 3);
					resultEntities.Add(errorCode4Entity);

					DataEntity errorCode5Entity = entity.Clone();
					errorCode5Entity.TimeStamp = timeStamp;
					errorCode5Entity.ID = "VAR_IN_LATEST_ERROR5";
					errorCode5Entity.TextValue = (thisMessage.Structure[8].ToString("X2") + thisMessage.Structure[9].ToString("X2")).Substring(1, 3);
					resultEntities.Add(errorCode5Entity);
					break;
				default:
					break;
			}
		}

		/// <summary>
		/// Sets the shared entity's number from MsgValue. For a fixed list of IDs, it then raises
		/// extra entities straight through EntityReceived rather than adding them to ParsePacket's
		/// list. Those entities are raised before the main entity, and a later failing Condition
		/// does not drop them. The number goes through the 0xFFFF handling, the optional signed
		/// conversion and the rule's Arithmatic steps, in that order. Most derived values read
		/// thisMessage.MsgValue directly and so are not affected by the arithmetic.
		/// </summary>
		private void ProcessVariableElement(NMessageSet thisMessage, XPathNavigator thisNavigator, DataEntity entity, XPathNavigator element, DateTime timeStamp)
		{
			if (thisMessage.MsgValue == 0xFFFF)
			{
				entity.NumericValue = double.NaN;
			}

			// For VAR_ad_error_code1, a raw 0xFFFF is changed to 0 in the message itself. The code
			// then reads as 0 here and for any later use of this message set.
			if (entity.ID == "VAR_ad_error_code1" && thisMessage.MsgValue == 0xFFFF)
			{
				thisMessage.MsgValue = 0;
			}

			entity.NumericValue = thisMessage.MsgValue;
			
			// With Signed="true" in any letter case, a value above 32767 is taken as 16-bit two's
			// complement: 65535 becomes -1 and 32768 becomes -32768. Without the attribute, or
			// with any other value, the raw number is kept.
			if (element.GetAttribute("Signed", "") != string.Empty)
			{
				if (element.GetAttribute("Signed", "").ToUpper() == "TRUE")
				{
					if (entity.NumericValue > 32767)
					{
						entity.NumericValue = entity.NumericValue - 65535 - 1;
					}
				}
			}

			// Arithmatic children are applied after the signed conversion, so offsets and
			// divisions work on the signed value.
			entity.NumericValue = ProcessArithmaticElement(thisNavigator, entity.NumericValue);

			// The two inspection-result IDs fan out into one entity per 2-bit field.
			// CreateTestRunDataEntity picks each field by byte index and bit offset, so (1, 4)
			// reads bits 12 and 13 of MsgValue.
			if (entity.ID == "LVAR_OUT_AUTO_INSPECT_RESULT0")
			{
				if (EntityReceived != null)
				{
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_SvcValve", 0, 0)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_PressureSensor", 0, 2)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_RunComp1", 0, 4)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_RunComp2", 0, 6)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_RunComp3", 1, 0)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_HighPressure", 1, 2)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_LowPressure", 1, 4)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_IndoorSensor", 1, 6)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_OutSensor", 2, 0)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_CurrentComp1", 2, 2)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_CurrentComp2", 2, 4)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_CurrentComp3", 2, 6)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_Dsh", 3, 0)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_PwmValve", 3, 2)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_LiquidValve", 3, 4)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_OilGasValve", 3, 6)));
				}
			}
			else if(entity.ID == "LVAR_OUT_AUTO_INSPECT_RESULT1")
			{
				if (EntityReceived != null)
				{
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_HotGasValve", 0, 0)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_EviEev", 0, 2)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_MainEev", 0, 4)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_4wayValve", 0, 6)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_DischargeSensor", 1, 0)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_CondoutSensor", 1, 2)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_IndoorEevOpen", 1, 4)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_IndoorEevClose", 1, 6)));
					EntityReceived(this, new DataEntityEventArgs(CreateTestRunDataEntity(thisMessage, entity.NSenderAddress, "AutoCheck_TwSensor", 2, 0)));
				}
			}
            else if (entity.ID == "LVAR_IN_EMPTY_ROOM_CONTROL_DATA")
            {
                // The low byte is the operation mode, the second byte the fan mode and the upper
                // 16 bits the set temperature in tenths of a degree. MsgValue 0x00FA0301 gives
                // Cool, High and 250 / 10 = 25.0, and codes without a label become Unknown.
                if (EntityReceived != null)
                {
                    DataEntity enumInEmptyRoomOperationMode = entity.Clone();
                    enumInEmptyRoomOperationMode.ID = "Enum_in_Empty_Room_Operation_Mode";
                    enumInEmptyRoomOperationMode.NumericValue = (thisMessage.MsgValue & 0x00FF);
                    enumInEmptyRoomOperationMode.TimeStamp = timeStamp;
                    switch ((int)enumInEmptyRoomOperationMode.NumericValue)
                    {
                        case 0:
                            enumInEmptyRoomOperationMode.TextValue = "Auto";
                            break;
                        case 1:
                            enumInEmptyRoomOperationMode.TextValue = "Cool";
                            break;
                        case 2:
                            enumInEmptyRoomOperationMode.TextValue = "Dry";
                            break;
                        case 3:
                            enumInEmptyRoomOperationMode.TextValue = "Fan";
                            break;
                        case 4:
                            enumInEmptyRoomOperationMode.TextValue = "Heat";
                            break;
                        default:
                            enumInEmptyRoomOperationMode.TextValue = "Unknown";
                            break;
                    }
                    EntityReceived(this, new DataEntityEventArgs(enumInEmptyRoomOperationMode));
                    
                    DataEntity enumInEmptyRoomFanMode = entity.Clone();
                    enumInEmptyRoomFanMode.TimeStamp = timeStamp;
                    enumInEmptyRoomFanMode.ID = "Enum_in_Empty_Room_Fan_Mode";
                    enumInEmptyRoomFanMode.NumericValue = (((int)thisMessage.MsgValue & 0xFF00) >> 8);
                    switch ((int)enumInEmptyRoomFanMode.NumericValue)
                    {
                        case 0:
                            enumInEmptyRoomFanMode.TextValue = "Auto";
                            break;
                        case 1:
                            enumInEmptyRoomFanMode.TextValue = "Low";
                            break;
                        case 2:
                            enumInEmptyRoomFanMode.TextValue = "Mid";
                            break;
                        case 3:
                            enumInEmptyRoomFanMode.TextValue = "High";
                            break;
                        case 4:
                            enumInEmptyRoomFanMode.TextValue = "Turbo";
                            break;
                        default:
                            enumInEmptyRoomFanMode.TextValue = "Unknown";
                            break;
                    }
                    EntityReceived(this, new DataEntityEventArgs(enumInEmptyRoomFanMode));
                    
                    DataEntity varInEmptyRoomSetTemp = entity.Clone();
                    varInEmptyRoomSetTemp.TimeStamp = timeStamp;
                    varInEmptyRoomSetTemp.ID = "VAR_in_Empty_Room_Set_Temp";
                    varInEmptyRoomSetTemp.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
                    varInEmptyRoomSetTemp.Unit = MeasureType.Celsius;
                    EntityReceived(this, new DataEntityEventArgs(varInEmptyRoomSetTemp));
                }
            }
            else if (entity.ID == "LVAR_IN_ENTER_ROOM_CONTROL_DATA")
            {
                // Same layout and labels as the empty-room data above, under the enter-room IDs.
                if (EntityReceived != null)
                {
                    DataEntity enumInEnterRoomOperationMode = entity.Clone();
                    enumInEnterRoomOperationMode.TimeStamp = timeStamp;
                    enumInEnterRoomOperationMode.ID = "Enum_in_Enter_Room_Operation_Mode";
                    enumInEnterRoomOperationMode.NumericValue = (thisMessage.MsgValue & 0x00FF);
                    switch ((int)enumInEnterRoomOperationMode.NumericValue)
                    {
                        case 0:
                            enumInEnterRoomOperationMode.TextValue = "Auto";
                            break;
                        case 1:
                            enumInEnterRoomOperationMode.TextValue = "Cool";
                            break;
                        case 2:
                            enumInEnterRoomOperationMode.TextValue = "Dry";
                            break;
                        case 3:
                            enumInEnterRoomOperationMode.TextValue = "Fan";
                            break;
                        case 4:
                            enumInEnterRoomOperationMode.TextValue = "Heat";
                            break;
                        default:
                            enumInEnterRoomOperationMode.TextValue = "Unknown";
                            break;
                    }
                    EntityReceived(this, new DataEntityEventArgs(enumInEnterRoomOperationMode));
                    
                    DataEntity enumInEnterRoomFanMode = entity.Clone();
                    enumInEnterRoomFanMode.TimeStamp = timeStamp;
                    enumInEnterRoomFanMode.ID = "Enum_in_Enter_Room_Fan_Mode";
                    enumInEnterRoomFanMode.NumericValue = (((int)thisMessage.MsgValue & 0xFF00) >> 8);
                    switch ((int)enumInEnterRoomFanMode.NumericValue)
                    {
                        case 0:
                            enumInEnterRoomFanMode.TextValue = "Auto";
                            break;
                        case 1:
                            enumInEnterRoomFanMode.TextValue = "Low";
                            break;
                        case 2:
                            enumInEnterRoomFanMode.TextValue = "Mid";
                            break;
                        case 3:
                            enumInEnterRoomFanMode.TextValue = "High";
                            break;
                        case 4:
                            enumInEnterRoomFanMode.TextValue = "Turbo";
                            break;
                        default:
                            enumInEnterRoomFanMode.TextValue = "Unknown";
                            break;
                    }
                    EntityReceived(this, new DataEntityEventArgs(enumInEnterRoomFanMode));
                    
                    DataEntity varInEnterRoomSetTemp = entity.Clone();
                    varInEnterRoomSetTemp.TimeStamp = timeStamp;
                    varInEnterRoomSetTemp.ID = "VAR_in_Enter_Room_Set_Temp";
                    varInEnterRoomSetTemp.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
                    varInEnterRoomSetTemp.Unit = MeasureType.Celsius;
                    EntityReceived(this, new DataEntityEventArgs(varInEnterRoomSetTemp));
                }
            }
            else if (entity.ID == "LVAR_IN_ETO_COOL_CONTROL_DATA")
            {
                // The low byte is the enable flag, the second byte a time in units of 10 and the
                // upper 16 bits a temperature in tenths, so 0x012C0601 gives Enable, 60 and 30.0.
                // Only a flag of exactly 1 reads as Enable here.
                if (EntityReceived != null)
                {
                    DataEntity inEmergencyUsed = entity.Clone();
                    inEmergencyUsed.ID = "ENUM_IN_EMERGENCY_TEMPERATURE_OUTPUT_COOL_USED";
                    inEmergencyUsed.NumericValue = thisMessage.MsgValue & 0x00FF;
                    inEmergencyUsed.TextValue = inEmergencyUsed.NumericValue == 1 ? "Enable" : "Disable";
                    inEmergencyUsed.TimeStamp = timeStamp;
                    EntityReceived(this, new DataEntityEventArgs(inEmergencyUsed));

                    DataEntity varInEmergencyTime = entity.Clone();
                    varInEmergencyTime.TimeStamp = timeStamp;
                    varInEmergencyTime.ID = "VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_COOL_SET_TIME";
                    varInEmergencyTime.NumericValue = ((thisMessage.MsgValue & 0xFF00) >> 8) * 10;
                    EntityReceived(this, new DataEntityEventArgs(varInEmergencyTime));

                    DataEntity varInEmergencyTemp = entity.Clone();
                    varInEmergencyTemp.TimeStamp = timeStamp;
                    varInEmergencyTemp.ID = "VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_COOL_SET_TEMP";
                    varInEmergencyTemp.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
                    varInEmergencyTemp.Unit = TalbeNia.Shared.MeasureType.Celsius;
                    EntityReceived(this, new DataEntityEventArgs(varInEmergencyTemp));
                }
            }
            else if (entity.ID == "LVAR_IN_ETO_HEAT_CONTROL_DATA")
            {
                // Same layout as the cooling data, but any nonzero flag reads as Enable here, so a
                // flag of 2 is Enable for heat and Disable for cool.
                if (EntityReceived != null)
                {
                    DataEntity inEmergencyUsed = entity.Clone();
                    inEmergencyUsed.ID = "ENUM_IN_EMERGENCY_TEMPERATURE_OUTPUT_HEAT_USED";
                    inEmergencyUsed.NumericValue = thisMessage.MsgValue & 0x00FF;
                    inEmergencyUsed.TextValue = inEmergencyUsed.NumericValue == 0 ? "Disable" : "Enable";
                    inEmergencyUsed.TimeStamp = timeStamp;
                    EntityReceived(this, new DataEntityEventArgs(inEmergencyUsed));

                    DataEntity varInEmergencyTime = entity.Clone();
                    varInEmergencyTime.TimeStamp = timeStamp;
                    varInEmergencyTime.ID = "VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_HEAT_SET_TIME";
                    varInEmergencyTime.NumericValue = ((thisMessage.MsgValue & 0xFF00) >> 8) * 10;
                    EntityReceived(this, new DataEntityEventArgs(varInEmergencyTime));

                    DataEntity varInEmergencyTemp = entity.Clone();
                    varInEmergencyTemp.TimeStamp = timeStamp;
                    varInEmergencyTemp.ID = "VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_HEAT_SET_TEMP";
                    varInEmergencyTemp.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
                    varInEmergencyTemp.Unit = TalbeNia.Shared.MeasureType.Celsius;
                    EntityReceived(this, new DataEntityEventArgs(varInEmergencyTemp));
                }
            }
			else if (entity.ID == "LVAR_OUT_CONTROL_WATTMETER_1W_1MIN_SUM")
			{
				// Adds a copy with unit Watt, whose text is the number after arithmetic, under an
				// ID with a _Display suffix.
				DataEntity outCon1Wmin = entity.Clone();
				outCon1Wmin.TimeStamp = timeStamp;
				outCon1Wmin.ID = "LVAR_OUT_CONTROL_WATTMETER_1W_1MIN_SUM_Display";
				outCon1Wmin.Unit = TalbeNia.Shared.MeasureType.Watt;
				outCon1Wmin.TextValue = outCon1Wmin.NumericValue.ToString();
				EntityReceived(this, new DataEntityEventArgs(outCon1Wmin));
			}
			else if (entity.ID == "LVAR_In_Device_staus_Heatpump_Boiler")
			{
				DataEntity ConInSet = entity.Clone();
				ConInSet.TimeStamp = timeStamp;
				// Bit 1 of MsgValue is raised as 0 or 1 under the same ID as the main entity.
				// ParsePacket raises the main entity later with the full value.
				ConInSet.NumericValue = (thisMessage.MsgValue & 0x0002) >> 1;
				ConInSet.TextValue = ConInSet.NumericValue.ToString();
				EntityReceived(this, new DataEntityEventArgs(ConInSet));

			}
			else if (entity.ID == "VAR_IN_MCC_GROUP_MODULE_ADDRESS")
			{
				// The second byte is the group and the low byte the module, and zero means not
				// set. 0x0203 gives Group:2 / Module:3, and 0x0003 gives Group:Not setting /
				// Module:3. The sender's channel is raised as a separate entity.
				int Group = ((int)thisMessage.MsgValue & 0xFF00) >> 8;
				int Module = (int)thisMessage.MsgValue & 0x00FF;
				string Group1 = "";
				string Module1 = "";
				if (Group == 0)  Group1 = "Group:Not setting"; else Group1 = "Group:" + Group;
				if (Module == 0) Module1 = "Module:Not setting"; else Module1 = "Module:" + Module;
				string GMAddr = Group1 + " / " + Module1;
				entity.TextValue = GMAddr;
				EntityReceived(this, new DataEntityEventArgs(entity));

				DataEntity ChannelAddress = entity.Clone();
				ChannelAddress.TimeStamp = timeStamp;
				ChannelAddress.ID = "ModuleChiller_ChannelAddress";
				ChannelAddress.NumericValue = (double) entity.NSenderAddress.Channel;
				ChannelAddress.TextValue = entity.NSenderAddress.Channel.ToString();
				EntityReceived(this, new DataEntityEventArgs(ChannelAddress));
			}
			else if (entity.ID == "VAR_IN_MCC_GROUP_MAIN")
			{
				// The result is Main only when the group byte is nonzero and the low byte equals
				// the sender's channel. 0x0205 from channel 5 is Main, and from channel 4 it is
				// no.
				int Group = ((int)thisMessage.MsgValue & 0xFF00) >> 8;
				int ChannelAdd = (int)thisMessage.MsgValue & 0x00FF;
				string Group1;
				if (Group != 0 && entity.NSenderAddress.Channel == ChannelAdd ) { Group1 = "Main"; } else { Group1 = "no"; }
				entity.TextValue = Group1;
				EntityReceived(this, new DataEntityEventArgs(entity));
			}
			else if (entity.ID == "VAR_IN_MCC_MODULE_MAIN")
			{
				// Same test, with the second byte read as the module number.
				int Module = ((int)thisMessage.MsgValue & 0xFF00) >> 8;
				int ChannelAdd = (int)thisMessage.MsgValue & 0x00FF;
				string Group1;
				if (Module != 0 && entity.NSenderAddress.Channel == ChannelAdd) { Group1 = "Main"; } else { Group1 = "no"; }
				entity.TextValue = Group1;
				EntityReceived(this, new DataEntityEventArgs(entity));
			}
			else if (entity.ID == "VAR_IN_TEMP_WATER_OUT_F")
			{
				DataEntity WaterOutF = entity.Clone();
				WaterOutF.TimeStamp = timeStamp;
				entity.ID = "VAR_IN_TEMP_WATER_OUT_EXTERNAL_F";
				EntityReceived(this, new DataEntityEventArgs(WaterOutF));
			}
			else if (entity.ID == "VAR_IN_CHILLER_PHE_IN_P" || entity.ID == "VAR_IN_CHILLER_PHE_OUT_P")
			{
				// The pressure text is the number after arithmetic, formatted with the current
				// culture.
				entity.TextValue = entity.NumericValue.ToString();
				EntityReceived(this, new DataEntityEventArgs(entity));
			}
			else if (entity.ID == "VAR_out_sensor_highpress" || entity.ID == "VAR_out_sensor_lowpress")
			{
				// Both pressure IDs also produce a saturated temperature from the
				// SaturatedPressTempMap mapping table. The result is raised only when the table
				// value parses as an invariant-culture number, in Celsius, with the packet type
				// set to Response.
				DataEntity VarOutSensorHighLowTemp = entity.Clone();
				VarOutSensorHighLowTemp.TimeStamp = timeStamp;

				if (entity.ID == "VAR_out_sensor_highpress")
				{
					VarOutSensorHighLowTemp.ID = "Saturated T_Pd";
				}
				else
				{
					VarOutSensorHighLowTemp.ID = "Saturated T_Ps";
				}
				// The key is the value after the signed conversion and the Arithmatic steps,
				// formatted by ToString with the current culture. Under a culture with a decimal
				// comma, 2.5 is looked up as 2,5.
				string result = _mappingTable.GetValue("SaturatedPressTempMap", entity.NumericValue.ToString());

				double convertTemp;
				if (Double.TryParse(result, NumberStyles.Any, NumberFormatInfo.InvariantInfo, out convertTemp))
				{
					VarOutSensorHighLowTemp.NumericValue = convertTemp;
					VarOutSensorHighLowTemp.NSenderAddress = entity.NSenderAddress;
					VarOutSensorHighLowTemp.NDestAddress = entity.NDestAddress;
					VarOutSensorHighLowTemp.NCommandPacket.PacketType = NPacketType.Response;
					VarOutSensorHighLowTemp.Unit = MeasureType.Celsius;
					if (this.EntityReceived != null)
					{
						this.EntityReceived(this, new TalbeNia.Shared.DataEntityEventArgs(VarOutSensorHighLowTemp));
					}
				}

			}
			else if (entity.ID == "LVAR_AD_MCU_PORT_SETUP")
			{
				// The low byte of MsgValue splits into an MCU id in the upper nibble, shown in
				// decimal, and a port in the lower nibble, shown in hex. 0x3A gives id 3 and port
				// A.
				DataEntity mcuId = entity.Clone();
				DataEntity mcuPort = entity.Clone();

				mcuId.TimeStamp = timeStamp;
				mcuPort.TimeStamp = timeStamp;

				mcuId.ID = "ENUM_IN_MCU_ID";
				mcuPort.ID = "ENUM_IN_MCU_PORT";

				mcuId.NumericValue = (thisMessage.MsgValue & 0x00F0) >> 4;
				mcuId.TextValue = ((int)mcuId.NumericValue).ToString();
				mcuPort.NumericValue = thisMessage.MsgValue & 0x000F;
				mcuPort.TextValue = ((int)mcuPort.NumericValue).ToString("X");

				EntityReceived(this, new DataEntityEventArgs(mcuId));
				EntityReceived(this, new DataEntityEventArgs(mcuPort));
			}
			else if (entity.ID == "LVAR_IN_AUTO_STATIC_PRESSURE")
			{
				if (EntityReceived != null)
				{
					DataEntity inAutoEspUsed = entity.Clone();
					inAutoEspUsed.ID = "ENUM_IN_AUTO_ESP_USED";
					// Only the low byte is used: zero is Disable and anything else is Enable.
					inAutoEspUsed.NumericValue = thisMessage.MsgValue & 0x00FF;
					inAutoEspUsed.TextValue = inAutoEspUsed.NumericValue == 0 ? "Disable" : "Enable";
					inAutoEspUsed.TimeStamp = timeStamp;
					EntityReceived(this, new DataEntityEventArgs(inAutoEspUsed));
				}
			}
			else if (entity.ID == "LVAR_AD_INSTALL_LEVEL_COOL_MODE_UPPER")
			{
				// Each of the four install-level limits is the upper 16 bits of MsgValue in tenths
				// of a degree, so 0x00EB0000 gives 235 / 10 = 23.5.
				DataEntity coolModeUpper = entity.Clone();
				coolModeUpper.TimeStamp = timeStamp;
				coolModeUpper.ID = "VAR_IN_COOL_MODE_UPPER";
				coolModeUpper.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
				coolModeUpper.Unit = MeasureType.Celsius;

				EntityReceived(this, new DataEntityEventArgs(coolModeUpper));
			}
			else if (entity.ID == "LVAR_AD_INSTALL_LEVEL_COOL_MODE_LOWER")
			{
				DataEntity coolModeLower = entity.Clone();
				coolModeLower.TimeStamp = timeStamp;
				coolModeLower.ID = "VAR_IN_COOL_MODE_LOWER";
				coolModeLower.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
				coolModeLower.Unit = MeasureType.Celsius;

				EntityReceived(this, new DataEntityEventArgs(coolModeLower));
			}
			else if (entity.ID == "LVAR_AD_INSTALL_LEVEL_HEAT_MODE_UPPER")
			{
				DataEntity heatModeUpper = entity.Clone();
				heatModeUpper.TimeStamp = timeStamp;
				heatModeUpper.ID = "VAR_IN_HEAT_MODE_UPPER";
				heatModeUpper.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
				heatModeUpper.Unit = MeasureType.Celsius;

				EntityReceived(this, new DataEntityEventArgs(heatModeUpper));
			}
			else if (entity.ID == "LVAR_AD_INSTALL_LEVEL_HEAT_MODE_LOWER")
			{
				DataEntity heatModeLower = entity.Clone();
				heatModeLower.TimeStamp = timeStamp;
				heatModeLower.ID = "VAR_IN_HEAT_MODE_LOWER";
				heatModeLower.NumericValue = ((thisMessage.MsgValue & 0xFFFF0000) >> 16) / 10.0;
				heatModeLower.Unit = MeasureType.Celsius;

				EntityReceived(this, new DataEntityEventArgs(heatModeLower));
			}
			else if (entity.ID == "LVAR_AD_ADDRESS_SETUP")
			{
				// The low byte is the address set on the unit, and 0xFF is skipped. Any other
				// value that differs from the sender's SetAddress is reported as
				// ENUM_IN_ADDRESS_SETUP_DUPLICATED; for example, 0x05 from a sender whose
				// SetAddress is 3 reports 5.
				long _addressSetup = thisMessage.MsgValue & 0x000000FF;
                if (_addressSetup != 0xff)
                {
                    if (_addressSetup != (long)entity.NSenderAddress.SetAddress)
                    {
                        DataEntity enumInAddressSetupDuplicated = entity.Clone();
                        enumInAddressSetupDuplicated.TimeStamp = timeStamp;
                        enumInAddressSetupDuplicated.ID = "ENUM_IN_ADDRESS_SETUP_DUPLICATED";
                        enumInAddressSetupDuplicated.NumericValue = (double)_addressSetup;
                        enumInAddressSetupDuplicated.TextValue = _addressSetup.ToString();
                        EntityReceived(this, new DataEntityEventArgs(enumInAddressSetupDuplicated));
                    }
                }
			}
			else if (entity.ID == "VAR_OUT_HIGH_OVERLOAD_DETECT")
			{
				DataEntity EnumOutHighOutdoorTempCount = entity.Clone();
				DataEntity EnumOutHighOutdoorTempStatus = entity.Clone();

				EnumOutHighOutdoorTempCount.TimeStamp = timeStamp;
				EnumOutHighOutdoorTempStatus.TimeStamp = timeStamp;

				EnumOutHighOutdoorTempCount.ID = "ENUM_OUT_HIGH_OUTDOOR_TEMP_COUNT";
				EnumOutHighOutdoorTempStatus.ID = "ENUM_OUT_HIGH_OUTDOOR_TEMP_STATUS";

				// The second byte is the high outdoor temperature count and the low byte its
				// status; both are raised with decimal text.
				EnumOutHighOutdoorTempCount.NumericValue = (thisMessage.MsgValue & 0xFF00) >> 8;
				EnumOutHighOutdoorTempCount.TextValue = ((int)EnumOutHighOutdoorTempCount.NumericValue).ToString();
				EnumOutHighOutdoorTempStatus.NumericValue = (thisMessage.MsgValue & 0x00FF);
				EnumOutHighOutdoorTempStatus.TextValue = ((int)EnumOutHighOutdoorTempStatus.NumericValue).ToString();

				EntityReceived(this, new DataEntityEventArgs(EnumOutHighOutdoorTempCount));
				EntityReceived(this, new DataEntityEventArgs(EnumOutHighOutdoorTempStatus));
			}
		}

		/// <summary>
		/// Sets the entity's number from MsgValue, or from its low byte for
		/// VAR_in_model_information, and looks up its text with GetEnumString. Two IDs also raise
		/// entities directly: the humidity state is raised at once with unit Percent, and the
		/// alternative mode is split into a windfree flag and a sleep flag. ParsePacket passes the
		/// same node as thisElement and element.
		/// </summary>
		private void ProcessEnumElement(XPathNavigator thisElement, NMessageSet thisMessage, XPathNavigator thisNavigator, DataEntity entity, XPathNavigator element, DateTime timeStamp)
		{
			if (entity.ID == "VAR_in_model_information")
			{
				entity.NumericValue = thisMessage.MsgValue & 0x00FF;
			}
			else
			{
				entity.NumericValue = thisMessage.MsgValue;
			}

			// The cast truncates toward zero, and GetEnumString matches the result against Item
			// Value attributes as decimal text.
			entity.TextValue = GetEnumString(thisElement, (int)entity.NumericValue);

			if (entity.ID == "ENUM_IN_STATE_HUMIDITY_PERCENT")
			{
				entity.Unit = MeasureType.Percent;
				EntityReceived(this, new DataEntityEventArgs(entity));
			}

			if (entity.ID == "ENUM_IN_ALTERNATIVE_MODE")
			{
				// Mode 9 gives windfree 1 and sleep 0, mode 8 gives windfree 0 and sleep 1, and
				// any other mode gives 0 for both. Both flags are raised for every message with
				// this ID.
				if (entity.NumericValue == 0x09)
				{
					DataEntity windfreeModeEntity = entity.Clone();
					windfreeModeEntity.TimeStamp = timeStamp;
					windfreeModeEntity.ID = "ENUM_IN_ALTERNATIVE_MODE_WINDFREE";
					windfreeModeEntity.NumericValue = 1;
					EntityReceived(this, new DataEntityEventArgs(windfreeModeEntity));

					DataEntity sleepModeEntity = entity.Clone();
					sleepModeEntity.TimeStamp = timeStamp;
					sleepModeEntity.ID = "ENUM_IN_ALTERNATIVE_MODE_SLEEP";
					sleepModeEntity.NumericValue = 0;
					EntityReceived(this, new DataEntityEventArgs(sleepModeEntity));
				}
				else if (entity.NumericValue == 0x08)
				{
					DataEntity windfreeModeEntity = entity.Clone();
					windfreeModeEntity.TimeStamp = timeStamp;
					windfreeModeEntity.ID = "ENUM_IN_ALTERNATIVE_MODE_WINDFREE";
					windfreeModeEntity.NumericValue = 0;
					EntityReceived(this, new DataEntityEventArgs(windfreeModeEntity));

					DataEntity sleepModeEntity = entity.Clone();
					sleepModeEntity.TimeStamp = timeStamp;
					sleepModeEntity.ID = "ENUM_IN_ALTERNATIVE_MODE_SLEEP";
					sleepModeEntity.NumericValue = 1;
					EntityReceived(this, new DataEntityEventArgs(sleepModeEntity));
				}
				else
				{
					DataEntity windfreeModeEntity = entity.Clone();
					windfreeModeEntity.TimeStamp = timeStamp;
					windfreeModeEntity.ID = "ENUM_IN_ALTERNATIVE_MODE_WINDFREE";
					windfreeModeEntity.NumericValue = 0;
					EntityReceived(this, new DataEntityEventArgs(windfreeModeEntity));

					DataEntity sleepModeEntity = entity.Clone();
					sleepModeEntity.TimeStamp = timeStamp;
					sleepModeEntity.ID = "ENUM_IN_ALTERNATIVE_MODE_SLEEP";
					sleepModeEntity.NumericValue = 0;
					EntityReceived(this, new DataEntityEventArgs(sleepModeEntity));
				}
			}
		}

		/// <summary>
		/// Evaluates every LogicalOperation child, then applies the Action child, and returns false
		/// when the message's entities should be dropped. The operand kind is chosen by searching
		/// the current node's inner XML for addressvariable or stringvariable, and is numeric
		/// otherwise. Numbers compare with Equal, Greater Than or Less Than, strings only with
		/// Equal as a substring test, and addresses only with Equal on DA.
		/// </summary>
		private bool ProcessConditionElement(XPathNavigator conditionElement, DataEntity entity, NMessageSet thisMessage)
		{
			bool isValidMessageToReturn = true;

			XPathNavigator op0 = conditionElement.SelectSingleNode("./ns:LogicalOperation", _namespaceManager);
			XPathNodeIterator opNext = conditionElement.Select("./ns:LogicalOperation", _namespaceManager);

			bool conditionTypeResult = true;
			double[] doubleValues = null;
			string[] addressValues = null;
			string[] stringValues = null;

			// true : if conditionType is "=" NAddressValue
			// false : if conditionType is "=" NValue
			bool isNecessaryToChangeID = false;

			// Equal always overwrites the result, while Greater Than and Less Than are evaluated
			// only while the result is still true, so a false from them holds until a later Equal.
			// A missing variable is NaN, and every comparison with NaN is false.
			foreach (XPathNavigator op in opNext)
			{
				string conditionType = op.GetAttribute("Operator", "");

				XPathNodeIterator operands = op.SelectChildren(XPathNodeType.Element);
				if (operands.Current.InnerXml.Contains("addressvariable"))
				{
					addressValues = GetAddressValue(operands, entity.NSenderAddress);
				}
				else if (operands.Current.InnerXml.Contains("stringvariable"))
				{
					stringValues = GetStringValue(operands, entity.NSenderAddress);
				}
				else
				{
					doubleValues = GetOperandValue(operands, entity.NSenderAddress);
				}

				if (doubleValues != null)
				{
					if (conditionType == "Equal")
					{
						if (doubleValues[0] == doubleValues[1])
						{
							conditionTypeResult = true;
						}
						else
						{
							conditionTypeResult = false;
						}
					}
					else if (conditionType == "Greater Than" && conditionTypeResult == true)
					{
						if (doubleValues[0] > doubleValues[1])
						{
							conditionTypeResult = true;
						}
						else
						{
							conditionTypeResult = false;
						}
					}
					else if (conditionType == "Less Than" && conditionTypeResult == true)
					{
						if (doubleValues[0] < doubleValues[1])
						{
							conditionTypeResult = true;
						}
						else
						{
							conditionTypeResult = false;
						}
					}
				}
				else if (stringValues != null)
				{
					if (conditionType == "Equal")
					{
						// Equal on strings means the first operand contains the second. A variable
						// holding ABC-123 equals the constant ABC, and an empty constant matches
						// anything.
						if (stringValues[0].Contains(stringValues[1]))
						{
							conditionTypeResult = true;
						}
						else
						{
							conditionTypeResult = false;
						}
					}
				}
				else
				{
					if (conditionType == "Equal")
					{
						// Only DA is handled. The result stays true whether or not the destination
						// matches, and the match only decides whether replaceID renames the
						// entity. Any other address name leaves both values unchanged.
						switch (addressValues[0])
						{
							case "DA":
								if (entity.NDestAddress.ToString() == addressValues[1])
								{
									conditionTypeResult = true;
									isNecessaryToChangeID = true;
								}
								else
								{
									conditionTypeResult = true;
									isNecessaryToChangeID = false;
								}
								break;
							default:
								break;
						}
					}
				}
			}

			XPathNavigator actionTag = conditionElement.SelectSingleNode("./ns:Action", _namespaceManager);

			// Every Condition is expected to carry an Action child. An action kind other than the
			// three handled here leaves the message valid.
			if (actionTag.GetAttribute("KindOfAction", "") == "enable")
			{
				if (conditionTypeResult)
				{
					isValidMessageToReturn = true;
				}
				else
				{
					isValidMessageToReturn = false;
				}
			}
			else if (actionTag.GetAttribute("KindOfAction", "") == "replaceValue")
			{
				// On true, the variable named by the Action text, stored for the sender's address,
				// replaces the number; if that variable has no value yet, the message is dropped.
				// On false, the number is kept and the message stays valid.
				if (conditionTypeResult)
				{
					VariableContent variableFilledData = Variables.GetContent(actionTag.Value, entity.NSenderAddress.ToString());
					if (variableFilledData != null)
					{
						entity.NumericValue = double.Parse(variableFilledData.Data, CultureInfo.InvariantCulture);
					}
					else
					{
						isValidMessageToReturn = false;
					}
				}
			}
			else if (actionTag.GetAttribute("KindOfAction", "") == "replaceID")
			{
				if (conditionTypeResult)
				{
					// Renaming happens only when the DA operation matched. Otherwise the entity
					// keeps its ID and is still returned as valid.
					if (isNecessaryToChangeID)
					{
						string actionValue = actionTag.Value;
						entity.ID = actionValue;
					}
					
					isValidMessageToReturn = true;
				}
			}

			return isValidMessageToReturn;
		}

		/// <summary>
		/// Applies each ns:Arithmatic child to a running value in document order, matching the
		/// operation name in short or long form and in any letter case. LogicalAnd takes a hex
		/// operand and every other operation an invariant-culture number; LogicalAnd and RightShift
		/// truncate the running value to int first. With raw 0x1234 and the steps LogicalAnd
		/// 0x0FF0, RightShift 4, Division 10: 0x1234 &amp; 0x0FF0 = 0x0230 (560), the shift gives
		/// 35, and the division gives 3.5.
		/// </summary>
		private double ProcessArithmaticElement(XPathNavigator thisNavigator, double value)
		{
			XPathNodeIterator iter = thisNavigator.Select("ns:Arithmatic", _namespaceManager);
			double result = Convert.ToDouble(value);
			double operand;
			string rightValue, operation;

			foreach (XPathNavigator current in iter)
			{
				rightValue = null;
				operation = current.GetAttribute("Operation", "");

				// This comparison is case-sensitive, so only the exact spelling LogicalAnd gets a
				// hex operand. After upper-casing below, any spelling of LOGICALAND reaches the
				// same switch case.
				if (operation.Equals("LogicalAnd"))
				{
					rightValue = current.Value;
					if (rightValue.Contains("0x"))
					{
						// Strips the first two characters, taken to be the 0x prefix, because
						// HexNumber parsing does not accept a prefix.
						rightValue = rightValue.Substring(2, rightValue.Length - 2);
					}

					operand = Int32.Parse(rightValue, NumberStyles.HexNumber);
				}
				else
				{
					operand = double.Parse(current.Value, CultureInfo.InvariantCulture);
				}


				operation = operation.ToUpper(CultureInfo.InvariantCulture);
				switch (operation)
				{
					case "ADD":
					case "ADDITION":
						result = result + operand;
						break;
					case "SUB":
					case "SUBTRACT":
						result = result - operand;
						break;
					case "MUL":
					case "MULTIPLY":
						result = result * operand;
						break;
					case "DIV":
					case "DIVISION":
						// Division by zero gives infinity or NaN rather than an exception, since
						// the values are doubles.
						result = result / operand;
						break;
					case "SUBSTITUTION":
						// SUBSTITUTION discards everything computed so far and continues from the
						// operand. Unknown operations are ignored, but their operand text is still
						// parsed.
						result = operand;
						break;
					case "LOGICALAND":
						result = (int) result & (int) operand;
						break;
					case "RIGHTSHIFT":
						result = (int) result >> (int) operand;
						break;
					default:
						break;
				}
			}

			return result;
		}

		/// <summary>
		/// Reads a 2-bit result at bitIndex within byte byteIndex of MsgValue: 1 is OK, 2 is NG,
		/// and 0 or 3 get the localized undetermined text. For MsgValue 0x2000 with byte 1 and bit
		/// 4, the byte is 0x20 and (0x20 &amp; 0x30) &gt;&gt; 4 = 2, so the result is NG. The
		/// entity goes from the sender to this node as a Response, and the caller raises it without
		/// a time stamp.
		/// </summary>
		private DataEntity CreateTestRunDataEntity(NMessageSet thisMessage, NAddress senderAddress, string id, int byteIndex, int bitIndex)
		{
			DataEntity entity = new DataEntity();

			int data = ((thisMessage.MsgValue & (0xFF << (byteIndex * 8))) >> (byteIndex * 8));
			int result = (data & (0x3 << bitIndex)) >> bitIndex;

			entity.ID = id;
			entity.NumericValue = result;
			entity.NSenderAddress = senderAddress;
			entity.NCommandPacket.PacketType = NPacketType.Response;
			entity.NDestAddress = NAddress.GetMyAddress();

			switch (result)
			{
				case 0x01:
					entity.TextValue = "OK";
					break;
				case 0x02:
					entity.TextValue = "NG";
					break;
				default:
					entity.TextValue = LocalText.GetInstance().GetAppText("TestRun_Undetermined");
					break;
			}

			return entity;
		}

		public int InstallPacketCount { get => installPacketCount; set => installPacketCount = value; }

		/// <summary>
		/// Collects the text of each operand whose Type is addressvariable or addressconstant, in
		/// document order, and an empty string for any other Type. No variable lookup happens here:
		/// the first operand is a name such as DA that ProcessConditionElement switches on, and the
		/// second is compared with NDestAddress.ToString().
		/// </summary>
		private string[] GetAddressValue(XPathNodeIterator operands, NAddress targetAddress)
		{
			List<string> operandsValues = new List<string>();
			string valueToReturn;
			string valueType;

			foreach (XPathNavigator operand in operands)
			{
				valueToReturn = "";
				valueType = operand.GetAttribute("Type", "");
				if (valueType == "addressvariable")
				{
					valueToReturn = operand.Value;
				}
				else if (valueType == "addressconstant")
				{
					valueToReturn = operand.Value;
				}
				operandsValues.Add(valueToReturn);
			}

			return operandsValues.ToArray();
		}

		/// <summary>
		/// Returns one string per operand. A stringvariable is looked up in Variables under the
		/// sender address text, giving an empty string when it has no value; a stringconstant is
		/// its own text; any other Type gives an empty string.
		/// </summary>
		private string[] GetStringValue(XPathNodeIterator operands, NAddress targetAddress)
		{
			List<string> operandsValues = new List<string>();
			string valueToReturn;
			string valueType;

			foreach (XPathNavigator operand in operands)
			{
				valueToReturn = string.Empty;
				valueType = operand.GetAttribute("Type", "");
				if (valueType == "stringvariable")
				{
					VariableContent variableFilledData = Variables.GetContent(operand.Value, targetAddress.ToString());
					if (variableFilledData == null)
					{
						valueToReturn = string.Empty;
					}
					else
					{
						valueToReturn = variableFilledData.Data;
					}
				}
				else if (valueType == "stringconstant")
				{
					valueToReturn = operand.Value;
				}
				operandsValues.Add(valueToReturn);
			}

			return operandsValues.ToArray();
		}

		/// <summary>
		/// Returns one double per operand. A variable is looked up under the sender address text
		/// and parsed with the invariant culture, giving NaN when it has no value; a constant is
		/// read as xs:double text; any other Type gives 0. A stored variable value that is not a
		/// number throws FormatException, which ParsePacket catches.
		/// </summary>
		private double[] GetOperandValue(XPathNodeIterator operands, NAddress targetAddress)
		{
			List<double> operandsValues = new List<double>();
			double valueToReturn;
			string valueType;

			foreach (XPathNavigator operand in operands)
			{
				valueToReturn = 0;
				valueType = operand.GetAttribute("Type", "");
				if (valueType == "variable")
				{
					VariableContent variableFilledData = Variables.GetContent(operand.Value, targetAddress.ToString());
					if (variableFilledData == null)
					{
						valueToReturn = double.NaN;
					}
					else
					{
						valueToReturn = double.Parse(variableFilledData.Data, CultureInfo.InvariantCulture);
					}
				}
				else if (valueType == "constant")
				{
					valueToReturn = operand.ValueAsDouble;
				}
				operandsValues.Add(valueToReturn);
			}

			return operandsValues.ToArray();
		}

		/// <summary>
		/// Maps one byte of the outdoor basic option structure to an entity: the byte position
		/// picks the option ID and the byte value picks its text, and most positions show Undefined
		/// for unknown values. The number is the raw byte. Positions 20 to 22 have no default case,
		/// so other values keep the clone's text. Positions above 31 keep the clone's ID, and null
		/// comes back only when the resulting ID is empty.
		/// </summary>
		private DataEntity ParseOutdoorBasicOption(int index, byte value, NAddress nAddress, DataEntity entity)
		{
			DataEntity result = entity.Clone();
			result.NumericValue = value;

			switch (index)
			{
				case 0:
					result.ID = "BoptID_CompCut";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Comp1 Cut";
							break;
						case 2:
							result.TextValue = "Comp2 Cut";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 1:
					result.ID = "BoptID_CapaRevC";
					switch (value)
					{
						case 0:
							result.TextValue = "7~9°";
							break;
						case 1:
							result.TextValue = "5~7°";
							break;
						case 2:
							result.TextValue = "9~11°";
							break;
						case 3:
							result.TextValue = "10~12°";
							break;
						case 4:
							result.TextValue = "11~13°";
							break;
						case 5:
							result.TextValue = "12~14°";
							break;
						case 6:
							result.TextValue = "13~15°";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 2:
					result.ID = "BoptID_CapaRevH";
					switch (value)
					{
						case 0:
							result.TextValue = "30";
							break;
						case 1:
							result.TextValue = "25";
							break;
						case 2:
							result.TextValue = "26";
							break;
						case 3:
							result.TextValue = "27";
							break;
						case 4:
							result.TextValue = "28";
							break;
						case 5:
							result.TextValue = "29";
							break;
						case 6:
							result.TextValue = "31";
							break;
						case 7:
							result.TextValue = "32";
							break;
						case 8:
							result.TextValue = "33";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 3:
					result.ID = "BoptID_CurLimit";
					switch (value)
					{
						case 0:
							result.TextValue = "100%";
							break;
						case 1:
							result.TextValue = "95%";
							break;
						case 2:
							result.TextValue = "90%";
							break;
						case 3:
							result.TextValue = "85%";
							break;
						case 4:
							result.TextValue = "80%";
							break;
						case 5:
							result.TextValue = "75%";
							break;
						case 6:
							result.TextValue = "70%";
							break;
						case 7:
							result.TextValue = "65%";
							break;
						case 8:
							result.TextValue = "60%";
							break;
						case 9:
							result.TextValue = "55%";
							break;
						case 10:
							result.TextValue = "50%";
							break;
						case 11:
							result.TextValue = "No Limit";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 4:
					result.ID = "BoptID_OilRec";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Option";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 5:
					result.ID = "BoptID_Defrost";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Option";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 6:
					result.ID = "BoptID_FanRev";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Option";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 7:
					// Silence levels 1 to 9 are localized through LocalText; only 0 and unknown
					// values use fixed English text.
					result.ID = "BoptID_Silence";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level1");
							break;
						case 2:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level2");
							break;
						case 3:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level3");
							break;
						case 4:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level1_External");
							break;
						case 5:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level2_External");
							break;
						case 6:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level3_External");
							break;
						case 7:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level1_All");
							break;
						case 8:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level2_All");
							break;
						case 9:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableSilence_Level3_All");
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 8:
					result.ID = "BoptID_Drop";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Reverse Head Level1";
							break;
						case 2:
							result.TextValue = "Reverse Head Level2";
							break;
						case 3:
							result.TextValue = "Forward Head";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 9:
					result.ID = "BoptID_PipeLen";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Level1";
							break;
						case 2:
							result.TextValue = "Level2";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 10:
					result.ID = "BoptID_PowerSav";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 11:
					result.ID = "BoptID_RotatDefrost";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 12:
					result.ID = "BoptID_CoolingLowTempArea";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 13:
					// Positions 13, 14 and 15 reuse the value tables of positions 1, 2 and 3, with
					// a percent sign added for 14, and add 127 as No Apply.
					result.ID = "BoptID_CurLimit_UPL";
					switch (value)
					{
						case 0:
							result.TextValue = "7~9°";
							break;
						case 1:
							result.TextValue = "5~7°";
							break;
						case 2:
							result.TextValue = "9~11°";
							break;
						case 3:
							result.TextValue = "10~12°";
							break;
						case 4:
							result.TextValue = "11~13°";
							break;
						case 5:
							result.TextValue = "12~14°";
							break;
						case 6:
							result.TextValue = "13~15°";
							break;
						case 127:
							result.TextValue = "No Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 14:
					result.ID = "BoptID_CapaRevH_UPL";
					switch (value)
					{
						case 0:
							result.TextValue = "30%";
							break;
						case 1:
							result.TextValue = "25%";
							break;
						case 2:
							result.TextValue = "26%";
							break;
						case 3:
							result.TextValue = "27%";
							break;
						case 4:
							result.TextValue = "28%";
							break;
						case 5:
							result.TextValue = "29%";
							break;
						case 6:
							result.TextValue = "31%";
							break;
						case 7:
							result.TextValue = "32%";
							break;
						case 8:
							result.TextValue = "33%";
							break;
						case 127:
							result.TextValue = "No Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 15:
					result.ID = "BoptID_CapaRevC_UPL";
					switch (value)
					{
						case 0:
							result.TextValue = "100%";
							break;
						case 1:
							result.TextValue = "95%";
							break;
						case 2:
							result.TextValue = "90%";
							break;
						case 3:
							result.TextValue = "85%";
							break;
						case 4:
							result.TextValue = "80%";
							break;
						case 5:
							result.TextValue = "75%";
							break;
						case 6:
							result.TextValue = "70%";
							break;
						case 7:
							result.TextValue = "65%";
							break;
						case 8:
							result.TextValue = "60%";
							break;
						case 9:
							result.TextValue = "55%";
							break;
						case 10:
							result.TextValue = "50%";
							break;
						case 11:
							result.TextValue = "No Limit";
							break;
						case 127:
							result.TextValue = "No Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 16:
					result.ID = "BoptID_NasaChannel";
					// Values 0 to 15 are a manually set channel shown in decimal, 16 means auto
					// addressing, and anything above is Undefined.
					if (value < 16)
					{
						result.TextValue = "Manual Setting : " + value.ToString();
					}
					else if (value == 16)
					{
						result.TextValue = "Auto Addressing";
					}
					else
					{
						result.TextValue = "Undefined";
					}
					break;

				case 17:
					result.ID = "BoptID_SnowProtectionControl";
					switch (value)
					{
						case 0:
							result.TextValue = "Apply";
							break;
						case 1:
							result.TextValue = "No Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 18:
					// Unknown values at this position read Value:Out of bound rather than
					// Undefined.
					result.ID = "BoptID_FlowWaterControl";
					switch (value)
					{
						case 0:
							result.TextValue = "N/A";
							break;
						case 1:
							result.TextValue = "7~10V";
							break;
						case 2:
							result.TextValue = "5~10V";
							break;
						case 3:
							result.TextValue = "3~10V";
							break;
						default:
							result.TextValue = "Value:Out of bound";
							break;
					}
					break;

				case 19:
					result.ID = "BoptID_ForcedSilence";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Level1";
							break;
						case 2:
							result.TextValue = "Level2";
							break;
						case 3:
							result.TextValue = "Level3";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 20:
					result.ID = "BoptID_FastStart";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Option";
							break;
					}
					break;

				case 21:
					result.ID = "BoptID_LimitMaximumCoolCapa";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Option";
							break;
					}
					break;

				case 22:
					result.ID = "BoptID_GasLeakRefrigerantRecovery";
					switch (value)
					{
						case 0:
							result.TextValue = "Basic";
							break;
						case 1:
							result.TextValue = "Option";
							break;
					}
					break;

				case 23:
					// Values 0 and 3 both show the localized water text.
					result.ID = "BoptID_FlowWaterSetting";
					switch (value)
					{
						case 0:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableCirculationSetting_Water");
							break;
						case 1:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableCirculationSetting_AntiFreeze1");
							break;
						case 2:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableCirculationSetting_AntiFreeze2");
							break;
						case 3:
							result.TextValue = LocalText.GetInstance().GetAppText("OutdoorTableCirculationSetting_Water");
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 24:
					result.ID = "BoptID_LAKitSetting";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 25:
					result.ID = "BoptID_EmergencyOperation";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "High humidity";
							break;
						case 2:
							result.TextValue = "Low humidity";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 26:
					result.ID = "BoptID_BaseHeater";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 27:
					result.ID = "BoptID_CarrierFrequency";
					switch (value)
					{
						case 0:
							result.TextValue = "Default";
							break;
						case 1:
							result.TextValue = "Option1";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 28:
					result.ID = "BoptID_AuxHeater";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "30 min.";
							break;
						case 2:
							result.TextValue = "15 min.";
							break;
						case 3:
							result.TextValue = "10 min.";
							break;
						case 4:
							result.TextValue = "5 min.";
							break;
						case 5:
							result.TextValue = LocalText.GetInstance().GetAppText("Idiom_Immediately");
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 29:
					result.ID = "BoptID_AutoChangeOver";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 30:
					result.ID = "BoptID_EmergencyDefrost";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;

				case 31:
					result.ID = "BoptID_ReductionDiameterPipe";
					switch (value)
					{
						case 0:
							result.TextValue = "No Apply";
							break;
						case 1:
							result.TextValue = "Apply";
							break;
						default:
							result.TextValue = "Undefined";
							break;
					}
					break;
			}

			if (string.IsNullOrEmpty(result.ID))
			{
				return null;
			}
			return result;
		}

		private string ParseStructure(UInt16 messageNumber, byte[] structure)
		{
			switch (messageNumber)
			{
				case 0x0600: //Hot Plus 확인
					{
						if (structure.Length != 10) return string.Empty;

						string ret = "1";
						for (int i = 0; i <= 9; i++)
						{
							int high = structure[i] >> 4;
							int low = structure[i] & 0x0F;

							ret += high.ToString("X");
							ret += low.ToString("X");
						}
					}
					break;
			}

			return null;
		}

		/// <summary>
		/// Finds the text for an enum value in three steps. First, an Item whose Value attribute
		/// equals the decimal value, translated through LocalText. Otherwise, the first Item whose
		/// inclusive ValueFrom to ValueTo range holds the value, with its text used as is.
		/// Otherwise, the Default/String text. With items 0 and 1 and a range 10 to 19, value 15
		/// uses the range and value 5 falls to the default. An empty string is returned when
		/// nothing matches and there is no default.
		/// </summary>
		private string GetEnumString(XPathNavigator xPathNavigator, int matchingValue)
		{
			string result = string.Empty;

			XPathNavigator refindNavigator = xPathNavigator.SelectSingleNode("child::ns:Item[@Value='" + matchingValue + "']/ns:String", _namespaceManager);

			if (refindNavigator != null)
			{
				result = LocalText.GetInstance().GetAppText(refindNavigator.Value);
			}
			else
			{
				XPathNodeIterator refindIterator = xPathNavigator.Select("child::ns:Item[@ValueFrom]", _namespaceManager);

				foreach (XPathNavigator current in refindIterator)
				{
					// Range bounds are decimal ints. A missing or non-numeric bound throws
					// FormatException, which reaches the catch in ParsePacket.
					int valueFrom = int.Parse(current.GetAttribute("ValueFrom", ""));
					int valueTo = int.Parse(current.GetAttribute("ValueTo", ""));

					if ((matchingValue >= valueFrom) && (matchingValue <= valueTo))
					{
						result = current.Value;
						break;
					}
				}
			}

			// Only the result string is tested, so any match that produced an empty string also
			// falls through to the default.
			if (result == string.Empty)
			{
				XPathNavigator defaultNavigator = xPathNavigator.SelectSingleNode("child::ns:Default/ns:String", _namespaceManager);

				if (defaultNavigator != null)
				{
					result = defaultNavigator.Value;
				}
			}

			return result;
		}

		#endregion

		#region Validation Event Handling
		/// <summary>
		/// Turns each schema validation event into an ApplicationException carrying the validator's
		/// message and inner exception. The exception propagates out of the XPathDocument
		/// constructor in LoadProtocolRule and from there out of the PacketTokenizer setter.
		/// </summary>
		private void Event_ValidationError(object sender, ValidationEventArgs e)
		{
			throw new ApplicationException(e.Message, e.Exception);
		}
		#endregion

		/// <summary>
		/// Entry point for every framed packet from the tokenizer. A packet whose source key equals
		/// this node's own address is dropped before any event is raised. NasaPacketReceived
		/// receives every other packet, including message sets that have no rule. A decoding
		/// exception from NPacket.Decode is not caught here and goes back to the tokenizer's event
		/// call.
		/// </summary>
		private void Event_PacketTokenizer_PacketReceived(object sender, BytesReceiveEventArgs e)
		{
			Debug.WriteLineIf(false, "RCV: " + ByteUtility.ToString(e.Data, e.Data.Length));
			NPacket packet = NPacket.Decode(e.Data);

			if (packet.Sa.Key == NAddress.GetMyAddress().Key)
			{
				return;
			}

			if (NasaPacketReceived != null)
			{
				NasaPacketReceived(this, new NPacketReceivedEventArgs(packet, e.TimeStamp));
			}

			foreach (NMessageSet thisMessage in packet.MessageSetList)
			{
				// Message numbers without a rule are skipped. The rest go to ParsePacket one at a
				// time, in the packet's order, all sharing the frame's time stamp.
				if (_protocolByMessage.ContainsKey(thisMessage.MessageNumber) == false)
				{
					continue;
				}
				ParsePacket(packet, thisMessage, e.TimeStamp);
			}
		}
        /// <summary>
        /// Returns the Code text of the Model element whose id attribute equals the given key, from
        /// ReportTemplate\ModelCode.xml under the startup path; the file is loaded on every call. A
        /// missing file, a load error, or a missing Model or Code node (which leaves nodeSample
        /// null) all return "-".
        /// </summary>
        private string GetModelCode(string id)
        {
            string filename = Application.StartupPath + "\\ReportTemplate\\ModelCode.xml";
			if (System.IO.File.Exists(filename))
			{
				XmlDocument _doc;
				try
				{
					_doc = new XmlDocument();
					// With no resolver, external entities or DTDs referenced by the file are not
					// fetched.
					_doc.XmlResolver = null;

					_doc.Load(filename);
					
					XmlNode root = _doc.DocumentElement;
					XmlNode nodeSample = root.SelectSingleNode("./Model[@id='" + id + "']/Code");

					return nodeSample.InnerText;
				}
				catch (System.Exception)
				{
					return "-";
				}
			}
			else    return "-";
        }
		private int installPacketCount = 0;
		private int inNormalPacketCount = 0;
		public bool isNormalconnectionEstd = false;
		private int _normalPacketCount = 0;
    }
}
