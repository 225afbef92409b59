/*
 * A named node of a rule tree that holds a value, named attributes and named child rules. Child
 * rules are keyed by name, so one name maps to at most one child.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace TalbeNia.Shared
{
    public class RuleEntity
    {
        public string Name;
        public object Value;
        private Dictionary<string, object> _attributes;//속성
        private Dictionary<string, RuleEntity> _childRules;

        /// <summary>
        /// Created on first access, so the getter never returns null and entities that never touch
        /// it carry no dictionary.
        /// </summary>
        public Dictionary<string, object> Attributes
        {
            get
            {
                if (_attributes == null)
                {
                    _attributes = new Dictionary<string, object>();
                }
                return _attributes;
            }
        }
        public Dictionary<string, RuleEntity> ChildRules
        {
            get
            {
                if (_childRules == null)
                {
                    _childRules = new Dictionary<string, RuleEntity>();
                }
                return _childRules;
            }
        }

        public RuleEntity(string name)
        {
            Name = name;
        }
    }
}
