/*
 * Wraps a display string and an arbitrary value, so a list control shows Text while code reads
 * back Value.
 */
namespace TalbeNia.View
{
    public class ComboboxItem
    {
        private string _Text;
        private object _Value;
        public string Text
        {
            get
            {
                return this._Text;
            }
            set
            {
                this._Text = value;
            }
        }
        public object Value
        {
            get
            {
                return this._Value;
            }
            set
            {
                this._Value = value;
            }
        }
        /// <summary>
        /// Combo boxes draw each item from its ToString result, so the label shown is exactly Text.
        /// </summary>
        public override string ToString()
        {
            return this.Text;
        }
    }
}
