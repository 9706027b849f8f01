using System;

namespace SysFramework.Tools.SysMVPCommon
{
    /// <summary>
    /// Only classes can carry this marker; AllowMultiple is not set, so each class holds at most
    /// one.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class NavigationInfoAttribute : Attribute
    {
        private string name;
        private string parentcontainer;

        public string Name { 
             get
            {
                return name;
            }
            set
            {
                name = value;
            }
        }

        public string ParentContainer {
            get
            {
                return parentcontainer;
            }
            set
            {
                parentcontainer = value;
            }
        }

        /// <summary>
        /// Both values are stored as given, with no check for null or empty.
        /// </summary>
        public NavigationInfoAttribute(string name, string parentcontainer)
        {
            this.Name = name;
            this.ParentContainer = parentcontainer;
        }
    }

   
}
