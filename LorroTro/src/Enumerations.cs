namespace LorroTro.Enumerations
{
    /// <summary>Simple hides the consumable, map, store and type tabs; Extended shows them all.</summary>
    public enum PluginDisplayMode { Simple, Extended }

    public enum EquipmentState { Active, Inactive, Broken, Scrapped }

    public enum Priority { None, Low, Normal, Urgent }

    public enum MaintenanceType { None, Preventive, Predictive, Corrective }

    public enum WorkTaskState { None, Todo, CheckOk, CheckNotOk }

    public enum IntervalUnit { None, Day, Week, Month, Year }

    /// <summary>The list shows states up to Suspended, or up to Rejected with "all".</summary>
    public enum WorkOrderState { Open = 1, Assigned = 2, InProgress = 3, Suspended = 4, Closed = 5, Rejected = 6 }

    public enum TerminalMode { Standard, Simplified }

    /// <summary>Consumable_History.MovementType.</summary>
    public enum ConsumableMovementType { stockAdding = 1, consumpsion = 2, movement = 3 }

    /// <summary>Phone.PhoneType of a user's numbers.</summary>
    public enum PhoneTypeValue { Phone, Mobile, Fax }

    public enum TreeType
    {
        Location = 1,
        Organisation = 2,
        Technique = 3,
    }
}

namespace LorroTro
{
    /// <summary>
    /// Implemented by anything that can show a file from its path.
    /// </summary>
    public interface IPreview
    {
        void Preview(string path);
    }
}
