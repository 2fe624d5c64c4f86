namespace Interfaces
{
    /// <summary>The host program's log, handed to a plug-in's Run.</summary>
    public interface ILog
    {
    }
}
