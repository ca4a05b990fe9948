using System.Linq;
using System.Data;

namespace DataLibrary.Security
{
    /// <summary>
    /// Derive from this class to make an action on a trigger
    /// </summary>
    public class TriggerActionProcessor
    {
        public virtual void ProcessActionTrigger(string action, string tableName, DataTable actionsToProcess)
        {
        }

    }
}
