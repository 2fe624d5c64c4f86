using System;

namespace Interfaces
{
    /// <summary>Names a plug-in for the host: its title, its version and the resource name of its icon.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class DBCAttribute : Attribute
    {
        public string Name { get; private set; }
        public string Version { get; private set; }
        public string IconResource { get; private set; }

        public DBCAttribute(string Name, string Version, string IconResource)
        {
            this.Name = Name;
            this.Version = Version;
            this.IconResource = IconResource;
        }
    }
}
