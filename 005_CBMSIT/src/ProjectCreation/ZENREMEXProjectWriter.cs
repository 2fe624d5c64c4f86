using CBMSIT.Mapping;
using CBMSIT.UserData;
using CBMSIT.Controllers;


namespace CBMSIT.ProjectCreation
{
    //Writes the user data into a new ZENREMEX project (a copy of the empty project template):
    //the appender's steps, out of add-data mode, so that each writer writes rather than appends
    public class ZENREMEXProjectWriter : ZENREMEXProjectAppender
    {
        public ZENREMEXProjectWriter(UserDataSet UserData, MappingOptions Mapping,
            string ProjectDBPath, CBMDBObject ArchiveIndexData, DefaultRows DefaultRowMapping, Log Log, ProjectCreationStatus Status)
            : base(UserData, Mapping, ProjectDBPath, ArchiveIndexData, DefaultRowMapping, Log, Status)
        {
            this.AddDataMode = false;
        }
    }
}
