/*
 * Tracks progress for a project creation run. Each AppendStatus call adds a line to the
 * accumulated status text, writes the same line to the Log, and raises a step counter that
 * PercentComplete reports. A separate sub-task name and percentage are set together through
 * SetSubTask. Both percentages are stored raw and clamped to the range 0 to 100 only when read.
 */
namespace CBMSIT.ProjectCreation
{
    using System.Text;


    using Interfaces;
    using UserData;

    /// <summary>Contains all information helpful for status update reporting.</summary>
    public class ProjectCreationStatus
    {
        #region Variables

        public const int StatusIncrement = 1;

        private readonly Log Log;
        private string subTask;
        private int subTaskPercent;
        private int percentcomplete;
        private StringBuilder statusStringbuilder = new StringBuilder();
        #endregion
        public ProjectCreationStatus(Log Log)
        {
            this.Log = Log;
        }

        #region Properties

        /// <summary>Gets the current sub task (the most recent item appended to the Status property)</summary>
        public string SubTask
        {
            get
            {
                return this.subTask;
            }
        }

        /// <summary>Gets the percent complete of the subtask</summary>
        public int SubTaskPercent
        {
            // Clamps on read: a stored -5 reads as 0 and a stored 130 reads as 100, while the
            // stored value itself stays unchanged.
            get
            {
                if (this.subTaskPercent < 0)
                {
                    return 0;
                }
                else if (this.subTaskPercent > 100)
                {
                    return 100;
                }
                else
                {
                    return this.subTaskPercent;
                }
            }
        }

        /// <summary>
        /// Overwrites both name and percentage at once; the percentage is kept exactly as given and
        /// only clamped by the SubTaskPercent getter.
        /// </summary>
        public void SetSubTask(string SubTask, int SubTaskPercent)
        {
            this.subTask = SubTask;
            this.subTaskPercent = SubTaskPercent;
        }

        /// <summary>Appends a new status element to the list</summary>
        public void AppendStatus(string status)
        {
            // Each status line counts as one percent. After 150 appends with no clear or reset,
            // PercentComplete still reads 100.
            this.statusStringbuilder.AppendLine(status);
            this.Log.WriteLine(status);
            this.percentcomplete++;
        }

        /// <summary>Clears the status.</summary>
        public void ClearStatus()
        {
            // Starts a fresh builder and resets the counter, but leaves the sub-task name and
            // percentage as they were.
            this.statusStringbuilder = new StringBuilder();
            this.percentcomplete = 0;
        }

        /// <summary>Gets the current status of the creation process.</summary>
        public string Status
        {
            get
            {
                return this.statusStringbuilder.ToString();
            }
        }

        public int PercentComplete
        {
            get
            {
                if (this.percentcomplete < 0)
                {
                    return 0;
                }
                else if (this.percentcomplete > 100)
                {
                    return 100;
                }
                else
                {
                    return this.percentcomplete;
                }
            }

            // Stores the value unclamped; the getter applies the 0 to 100 bounds, and later
            // AppendStatus calls keep counting up from whatever was set.
            set
            {
                this.percentcomplete = value;
            }
        }
        #endregion
    }
}
