/*
 * Enumerations shared across the service, naming its run states, data sources, reset kinds, EEPROM
 * history operations and network layers; they hold no logic.
 */
namespace TalbeNia.Service
{
	public enum ServiceState
	{
		Initial,
		ProjectChanging,
		ProjectSelected,
		Ready,
		Run,
		Pause,
	}

	public enum CommunicationType
	{
		FileReplay,
		RS485
	}

	public enum ResetType
	{
		/// <summary>
		/// Zero is Undefined, so a default-initialized ResetType reads as no reset chosen.
		/// </summary>
		Undefined = 0,
		SystemResetNormalMode = 1,
		SystemResetNormalSilentMode = 2,
		SystemResetGatewayMode = 3,
		SystemResetEraseData = 4
	}

	public enum EepromHistoryOperation
	{
		Initial = 0,
		ErrorCycle = 1,
		TestRunCycle = 2,
		ErrorCode = 3,
		KeyInput = 4,
		ResetCount = 5,
		RefrigerantCycle = 6
	}

	public enum DeviceErrorHistoryServiceState
	{
		RequestTimeout,
		DeviceResponded,
		DownloadFinished
	}

	public enum NetworkLayer
	{
		SetLayer,
		ControlLayer,
		ModuleLayer,
		LocalLayer,
	}
}
