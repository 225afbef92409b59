/*
 * Tracks the outdoor control units seen on the communication link and which one is selected, and
 * keeps the current project in step with that unit's model. Received entities flow through
 * CommunicationService_EntityReceived, which creates a unit for each new outdoor channel, maps
 * model-info entities to a model name, and forwards every entity with its unit through
 * EntityReceived. setSelectedControlUnit changes the selection and, when switching from an earlier
 * unit, may swap the project and refill the display. A Ready state while connected or replaying
 * wipes all units, so the dictionary and the selection are rebuilt from later traffic.
 */
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using System;
using System.Collections.Generic;
using System.Linq;

namespace TalbeNia.Service
{
	public class ControlLayerService
	{
		#region Constructor
		/// <summary>
		/// Subscribes to ServiceManager events, so ServiceManager.CommunicationService must already
		/// exist when this is constructed.
		/// </summary>
		public ControlLayerService()
		{
			_controlUnits = new Dictionary<byte, ControlUnit>();

			ServiceManager.ServiceStateChanged += new EventHandler<ServiceStateEventArgs>(
				ServiceManager_ServiceStateChanged);
			ServiceManager.CommunicationService.EntityReceived += new EventHandler<DataEntityEventArgs>(
				CommunicationService_EntityReceived);
		}
		#endregion

		#region Properties
		/// <summary>
		/// Keyed by the sender's channel byte alone, so there is at most one unit per channel
		/// whatever its address class.
		/// </summary>
		private Dictionary<byte, ControlUnit> _controlUnits = null;
		private ControlUnit _selectedControlUnit;
		public ControlUnit SelectedControlUnit
		{
			get { return _selectedControlUnit; }
			private set { _selectedControlUnit = value; }
		}
		public Dictionary<byte, ControlUnit> ControlUnits
		{
			get { return _controlUnits; }
			set { _controlUnits = value; }
		}
		#endregion

		#region Events
		public event EventHandler<ControlUnitAddedEventArgs> ControlUnitAdded;
		public event EventHandler<DataEntityEventArgs1> EntityReceived;
		public event EventHandler<ControlUnitChangedEventArgs> ControlUnitChanged;
		#endregion

		#region Methods
		/// <summary>
		/// CreateControlUnit holds this while it builds, adds and announces a new unit.
		/// </summary>
		internal object ControlLock = new object();

		/// <summary>
		/// Arguments that are not an NAddress are ignored entirely, including the report reset at
		/// the end. Units are matched by comparing ToString output.
		/// </summary>
		public void setSelectedControlUnit(Object controlUnit)
		{
			if (controlUnit is NAddress)
			{
				bool isChanged = false;
				NAddress _controlAddress = (NAddress)controlUnit;

				foreach (KeyValuePair<byte, ControlUnit> setUnits in this.ControlUnits)
				{
					if (setUnits.Value.ToString() == _controlAddress.ToString())
					{
						ControlUnit preControl = SelectedControlUnit;
						SelectedControlUnit = setUnits.Value;

						// The project changes only when a previous selection existed and its model
						// name differs. The first selection keeps the current project. Any switch
						// fills the system frame again, which the ribbon cleared.
						if (preControl != null)
						{
							if (preControl.ModelName != setUnits.Value.ModelName)
							{
								ServiceManager.CurrentProject = GetProject(setUnits.Value.ModelName);
							}
							isChanged = true;
						}

						// Raised for every match, including the first selection, where the
						// previous unit passed is null.
						if (ControlUnitChanged != null)
							ControlUnitChanged(this, new ControlUnitChangedEventArgs(preControl, setUnits.Value));
					}
				}
				// Runs whenever an earlier selection existed, even when the same unit or model is
				// picked again. It re-adds display content for every known unit and recomputes the
				// indoor totals and summary once per unit.
				if (isChanged)
				{
					foreach (KeyValuePair<byte, ControlUnit> setUnits in this.ControlUnits)
					{
						DeviceUnit du = new DeviceUnit(setUnits.Value.Address);
						ServiceManager.DisplayService.AddContent(du, true);
						ServiceManager.ReservedWordService.UpdateTotalIndoors();
						ServiceManager.ReservedWordService.updateSummaryTable();
					}
				}

				// Runs for any NAddress, even one that matches no known unit.
				ServiceManager.ReportDataService.Initialize();
			}
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// When the service is ready while connected or replaying, all cached device data, devices
		/// and units are dropped, so the next received entities rebuild them from scratch.
		/// </summary>
		private void ServiceManager_ServiceStateChanged(object sender, ServiceStateEventArgs e)
		{
			if (e.State == ServiceState.Ready && ServiceManager.CommunicationService.Status != CommunicationStatus.Disconnected)
			{
				// clear
				foreach (KeyValuePair<byte, ControlUnit> item in _controlUnits)
				{
					foreach (KeyValuePair<int, DeviceUnit> device in item.Value.DeviceUnits)
					{
						device.Value.DataEntities.Clear();
					}

					item.Value.DeviceUnits.Clear();
				}

				_controlUnits.Clear();
				// With the selection cleared, the next setSelectedControlUnit call counts as a
				// first selection and keeps the current project.
				SelectedControlUnit = null;
			}
		}

		private void CommunicationService_EntityReceived(object sender, DataEntityEventArgs e)
		{
			ControlUnit controlUnit = null;
			if (ServiceManager.CurrentProject != null)
			{
				// For each received entity whose ID contains this text, sends a read request to
				// the outdoor broadcast address, but only while live and only under the project
				// keyed "DVM Chiller". No request goes out while no project is set.
				if (e.DataEntity.ID.Contains("VAR_out_load_outeev1") &&
					ServiceManager.CommunicationService.Status != CommunicationStatus.OnReplay &&
					ServiceManager.CurrentProject.Key == "DVM Chiller")
				{
					NPacket packet =
										NPacket.Create(NAddress.SelfLayerBoradCastOutdoor,
										NPacketType.Normal,
										NDataType.Read,
										33322,
										0);
					packet.SkipPreamble = true;
					ServiceManager.CommunicationService.NSend(packet);
				}
			}
			if (!HasControlUnit(e.DataEntity.NSenderAddress))
			{
				// Only outdoor senders on a channel other than 255 get a unit. Other unknown
				// senders leave controlUnit null, and the entity is still forwarded with a null
				// unit.
				if (e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Outdoor &&
					e.DataEntity.NSenderAddress.Channel != 255)
				{
					controlUnit = CreateControlUnit(e.DataEntity);
				}
			}
			else
			{
				// Getting the ControlUnit	
				controlUnit = _controlUnits[e.DataEntity.NSenderAddress.Channel];
			}

			if (e.DataEntity.ID.Contains("STR_OUT_INSTALL_MODEL_INFO") ||
				e.DataEntity.ID.Contains("STR_AD_PRODUCT_MODEL_NAME") ||
				e.DataEntity.ID.Contains("VAR_OUT_PROJECT_CODE"))
			{
				string modelStr = string.Empty;
				// The project-code check comes first, so an ID containing it is mapped by its
				// numeric value even if it also contains another model key. For example, 0x1001
				// gives "FCU".
				if (e.DataEntity.ID.Contains("VAR_OUT_PROJECT_CODE"))
				{
					if (e.DataEntity.NumericValue == 0x1000)
						modelStr = "ERV";
					else if (e.DataEntity.NumericValue == 0x1001)
						modelStr = "FCU";
					else
						modelStr = string.Empty;
				}
				else if (e.DataEntity.ID.Contains("STR_OUT_INSTALL_MODEL_INFO"))
				{
					// TextValue selects the family, and NumericValue refines some cases: text "3"
					// with numeric 15 gives "DVM S Eco 3HP", and text "255" with numeric 255 gives
					// no model. Text with no matching case leaves modelStr empty, and nothing
					// below runs.
					switch (e.DataEntity.TextValue)
					{
						case "0":
						case "1":
						case "5":
						case "180":
							modelStr = "DVM S";
							break;
						case "3":
						case "50":
							if (e.DataEntity.NumericValue == 15)
								modelStr = "DVM S Eco 3HP";
							else
								modelStr = "DVM S Eco";
							break;
						case "4":
							modelStr = "DVM S Water";
							break;
						case "51":
						case "52":
							modelStr = "DVM S Eco 789HP";
							break;
						case "53":
							modelStr = "DVM S Slim";
							break;
						case "150":
							modelStr = "CAC Inverter";
							break;
						case "255":
							if (e.DataEntity.NumericValue == 255)
								modelStr = string.Empty;
							else
								modelStr = "GHP";
							break;
						case "254":
							modelStr = string.Empty;
							break;
					}
				}
				else if (e.DataEntity.ID.Contains("STR_AD_PRODUCT_MODEL_NAME"))
				{
					switch (e.DataEntity.TextValue)
					{
						case "DVM S":
							modelStr = "DVM S";
							break;
						case "EHS SPLIT":
						case "EHS MONO":
							modelStr = "EHS Mono Split";
							break;
						case "DVM S ECO":
						case "EHS SPLIT 10HP":
							modelStr = "DVM S Eco BIG";
							break;
						case "Module Chiller":
						case "DVM Chiller":
							modelStr = "DVM Chiller";
							break;
						case "FCU Converter":
							modelStr = "FCU";
							break;
						case "DVM S WATER":
							modelStr = "DVM S Water(3~6HP)";
							break;
						case "DVM S WATER HR":
						case "DVM S WATER HP":
							modelStr = "DVM S Water";
							break;
						case "EHS TDM PLUS":
						case "EHS SPLIT 25kW":
							modelStr = "EHS TDM Plus";
							break;
						case "DVM HOME":
							modelStr = "HOME DVM";
							break;
						case "CAC":
							modelStr = "CAC";
							break;
						case "EHS HT HTU":
							modelStr = "EHS HT HTU";
							break;
						case "EHS HT 35kW":
							modelStr = "EHS HT 35kW";
							break;
						case "DVM S ECO HP":
						case "DVM S ECO HR":
						case "DVM S ECO CO":
						case "EHS SPLIT 5HP":
							modelStr = "DVM S Eco HP/HR/CO";
							break;
						case "CAC INVERTER":
						case "RAC INVERTER":
						case "FAC INVERTER":
							modelStr = "CAC Inverter";
							break;
						case "FJM":
							modelStr = "FJM";
							break;
						case "Addressing Converter":
							modelStr = "Addressing Converter";
							break;
					}
				}

				// Updating
				if (modelStr != string.Empty && SelectedControlUnit != null && e.DataEntity.NSenderAddress.Channel == SelectedControlUnit.Address.Channel)
				{
					Project project = GetProject(modelStr);
					// This check reads the selected unit's model name before the assignment
					// further down sets it. The first model entity for an unnamed selected unit
					// therefore switches the project, and later ones do not. Moving the assignment
					// above this block would stop the switch from ever happening.
					if (SelectedControlUnit.ModelName == string.Empty && project != null)
					{
						ServiceManager.CurrentProject = project;
						ServiceManager.ReservedWordService.Initialize();

						foreach (KeyValuePair<byte, ControlUnit> value in _controlUnits)
						{
							DeviceUnit du = new DeviceUnit(value.Value.Address);
							ServiceManager.DisplayService.AddContent(du, true);
						}

						// Device units are parsed only for the selected unit's address, after
						// display content exists for every unit.
						ServiceManager.DeviceUnitService.ParseDeviceUnits(SelectedControlUnit.Address);
						ServiceManager.ReservedWordService.UpdateTotalIndoors();
						ServiceManager.ReservedWordService.updateSummaryTable();
					}
				}

				// The first non-empty model name wins. A unit that already has a name keeps it.
				if (modelStr != string.Empty && controlUnit != null && controlUnit.ModelName == string.Empty)
					controlUnit.ModelName = modelStr;
			}

			if (EntityReceived != null)
			{
				// Raised for every received entity, whether or not it carried model information.
				EntityReceived(this, new DataEntityEventArgs1(controlUnit, e.DataEntity));
			}
		}
		#endregion

		#region Private Method
		/// <summary>
		/// Returns the first project of the first category whose name equals modelName exactly, or
		/// null when no category matches.
		/// </summary>
		private Project GetProject(string modelName)
		{
			Project project = null;
			foreach (ProjectCategory category in ServiceManager.ConfigService.Categories)
			{
				if (modelName == category.CategoryName)
				{
					project = category.Projects[0];
					break;
				}
			}
			return project;
		}
		/// <summary>
		/// Create ControlUnit
		/// </summary>
		/// <param name="dataEntity"></param>
		/// <returns></returns>
		private ControlUnit CreateControlUnit(DataEntity dataEntity)
		{
			// The unit copies the sender's class and channel with SetAddress forced to 0, so it
			// stands for the channel as a whole. Adding a channel that is already a key throws, so
			// callers check HasControlUnit first. ControlUnitAdded fires inside the lock, carrying
			// the entity's timestamp.
			ControlUnit controlUnit;

			lock(ControlLock)
			{
				// Create control unit
				NAddress address = new NAddress()
				{
					Class = dataEntity.NSenderAddress.Class,
					Channel = dataEntity.NSenderAddress.Channel,
					SetAddress = 0,
				};

				controlUnit = new ControlUnit(address);

				// Add
				_controlUnits.Add(dataEntity.NSenderAddress.Channel, controlUnit);

				if (ControlUnitAdded != null)
				{
					ControlUnitAdded(this, new ControlUnitAddedEventArgs(controlUnit, dataEntity.TimeStamp));
				}

				return controlUnit;
			}
		}

		private bool HasControlUnit(NAddress nAddress)
		{
			// Only the channel is compared. A sender of any class on a known channel counts as
			// having a unit.
			return _controlUnits.ContainsKey(nAddress.Channel);
		} 
		#endregion
	}
}
