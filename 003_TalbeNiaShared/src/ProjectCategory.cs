/*
 * Groups projects under a category name and key. Projects starts as an empty list for callers to
 * fill, and its setter can replace the whole list.
 */
using System.Collections.Generic;

namespace TalbeNia.Shared
{
    public class ProjectCategory
    {
        public string CategoryName
        {
            get { return _categoryName; }
            set { _categoryName = value; }
        }

        public string CategoryKey
        {
            get { return _categoryKey; }
            set { _categoryKey = value; }
        }

        public List<Project> Projects
        {
            get { return _projects; }
            set { _projects = value;}
        }
        
        private string _categoryName;
        private string _categoryKey;
        private List<Project> _projects = new List<Project>();
    }
}
