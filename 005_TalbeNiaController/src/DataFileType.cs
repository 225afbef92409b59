/*
 * Identifies kinds of saved files by extension: outside the struct, a non-default value comes only
 * from the three static properties, each returning a new struct holding a fixed extension, and the
 * equality operators compare those extension strings.
 */
namespace TalbeNia.Controller
{
    /// <summary>
    /// 저장파일 선별하여 관리
    /// </summary>
    public struct DataFileType
    {
        string _extension;

        static DataFileType _instance;

        DataFileType(string extension)
        {
            this._extension = extension;
        }

        public string GetFileExtension()
        {
            return this._extension;
        }

        /// <summary>
        /// Two default values both hold a null extension and compare equal, while a default never
        /// equals one of the named types.
        /// </summary>
        public static bool operator ==(DataFileType left, DataFileType right)
        {
            if (left.GetFileExtension() == right.GetFileExtension())
                return true;
            else
                return false;
        }

        public static bool operator !=(DataFileType left, DataFileType right)
        {
            if (left.GetFileExtension() != right.GetFileExtension())
                return true;
            else
                return false;
        }

        public static DataFileType MasterLayout
        {
            get { return new DataFileType("mly"); }
        }

        public static DataFileType UserLayout
        {
            get { return new DataFileType("lay"); }
        }

        public static DataFileType TrendLayout
        {
            get { return new DataFileType("trd"); }
        }
    }
}
