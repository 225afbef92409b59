/*
 * Contract for a trend view: zoom to a value range, set time length in seconds, close, and expose
 * entities and counts.
 */
namespace TalbeNia.Shared
{
    public interface ITrendView
    {
        void Zoom(double minValue, double maxValue);
        void SetTimeLength(int second);
        void closeView();

        NotificationCollection<GadgetEntity> GadgetEntities { get; }
        NotificationCollection<DisplayKEY> KeysOfNotGeneratedGadgetEntity { get; }
        string Name { get; set; }
        int Number { get; set; } 
        int ItemCount { get; }        
    }
}
