using System;

namespace CBMSIT.UserData
{
    /// <summary>
    /// A user disturbance type: the ID that events, rules and inventory name it by, its name and description.
    /// </summary>
    [Serializable]
    public class DisturbanceType
    {
        public string ID;
        public string Name;
        public string Description;

        public DisturbanceType(string ID, string Name, string Description)
        {
            this.ID = ID;
            this.Name = Name;
            this.Description = Description;
        }
    }
}
