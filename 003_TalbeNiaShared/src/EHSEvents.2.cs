namespace TalbeNia.Shared
{
    /// <summary>
    /// Export, import and SD-card update actions for the Fsv settings sets.
    /// </summary>
    public enum EHSEvents
    {
        ExportAllLtFsv,
        ExportAllHtFsv,
        ExportAllMonoFsv,
        ExportAllTdmFsv,
        ImportAllLtFsv,
        ImportAllHtFsv,
        ImportAllMonoFsv,
        ImportAllTdmFsv,
        UpdateSDcardFsv,
        UpdateSDcardTDMFsv
    }

}
