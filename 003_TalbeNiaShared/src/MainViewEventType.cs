/*
 * Main view click events, valued one to seven; zero names none.
 */
namespace TalbeNia.Shared
{
    public enum MainViewEventType
    {
        StartButtonClick = 1,
        StopButtonClick = 2,
        SetFileMenuClick = 3,
        RawDataViewButtonClick = 4, 
        DataBackupButtonClick = 5,
        RemoconButtonClick = 6, 
        GraphButtonClick = 7
    }
}
