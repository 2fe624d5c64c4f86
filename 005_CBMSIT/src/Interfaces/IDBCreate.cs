namespace Interfaces
{
    /// <summary>A plug-in that writes user data into a project database; the host calls Run.</summary>
    public interface IDBCreate
    {
        bool Run(string DBPath, string AIDBPath, ref ILog log, params string[] Parameters);
    }
}
