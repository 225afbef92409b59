namespace TalbeNia.Service.EEPROM
{
	/// <summary>
	/// Initial comes first, so it is the default zero value.
	/// </summary>
	public enum TaskStatus
	{
		Initial,
		Started,
		PreVerified,
		DataTransfered,
		NoAckFailed,
		VerificationFailed,
		Finished
	}

    /// <summary>
    /// Numbers are explicit and skip 8 and 9. Two kinds sharing a number would compare equal.
    /// </summary>
    public enum EepromContentType
    {
        E2p = 0,
        BasicOption = 1, //Power PCB
        InstallOption = 2,  //Power PCB 
        CycleOption = 3, //Power PCB 
		CycleOption2 = 4, //IPM PCB 
		InstallOption2 = 5, //IPM PCB
		RemoconOptionAll = 6,
		SerialNumber = 7, //Command
		DuctATFOption = 10, //Duct ATF
    }

	public enum UserChoiceInException
	{
		Initial,
		Continue,
		Cancel
	}
}
