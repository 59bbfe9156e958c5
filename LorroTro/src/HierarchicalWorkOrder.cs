/*
 * Models a work order and its work tasks as a tree of nodes of the same type. The root is a node
 * with no Parent, and reading its Children runs one database query for the WorkTask rows whose
 * WorkOrder ID equals the root's ID. Each loaded task then gets its Number, its Parent link, a
 * localized state label and an assignee name. A node that has a Parent never queries, so its
 * Children list is empty. IsAncestor follows the Parent links upward from a node.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using brideRia;

namespace LorroTro
{
    public class HierarchicalWorkOrder
    {
        /// <summary>
        /// Stays null until Children is first read or CreateModels runs.
        /// </summary>
        private List<HierarchicalWorkOrder> children;

        public int ID { get; set; }
        public int? IntPriority { get; set; }
        public Enumerations.Priority EnumPriority { get; set; }
        public int IntMaintenanceType { get; set; }
        public Enumerations.MaintenanceType EnumMaintenanceType { get; set; }
        public string Number { get; set; }
        public DateTime? ExecutionDate { get; set; }
        public User AssignedUser { get; set; }
        public string AssignedTo { get; set; }
        public string Name { get; set; }
        public int State { get; set; }
        public string StateString { get; set; }
        public string EquipmentName { get; set; }
        public string Mark { get; set; }
        public string Model { get; set; }
        public string Equipment { get; set; }
        public int Duration { get; set; }
        public int TimeUsed { get; set; }
        public string Description { get; set; }
        public bool NeedExtern { get; set; }
        public int Position { get; set; }
        public int MaintenanceOperationID { get; set; }

        public HierarchicalWorkOrder Parent { get; set; }

        public List<HierarchicalWorkOrder> Children
        {
            get
            {
                // Loads once and then reuses the cached list. A child node caches an empty list,
                // not null, so it never queries again.
                if (children == null) {
                    children = CreateModels(this);
                }

                return children;
            }
        }

        public List<HierarchicalWorkOrder> CreateModels(HierarchicalWorkOrder parent)
        {
            List<HierarchicalWorkOrder> subtasks = new List<HierarchicalWorkOrder>();
            // Replaces this instance's list on every call, so calling CreateModels directly throws
            // away any children loaded before.
            children = new List<HierarchicalWorkOrder>();

            if (parent.Parent == null) {
                // The Include calls load each task's User with it, which the assignee-name step
                // below reads.
                subtasks = Globals.MmsConnector.MmsEntities.WorkTask.Include("WorkOrder").Include("User")
                    .Where(item => item.WorkOrder.WorkOrderID == parent.ID)
                    .Select(item => new HierarchicalWorkOrder()
                    {
                        ID = item.WorkTaskID,
                        ExecutionDate = item.ExecutionDate,
                        AssignedUser = item.User,
                        AssignedTo = string.Empty,
                        Name = item.WorkTaskName,
                        State = item.WorkTaskState,
                        Equipment = string.Empty,
                        Duration = item.Duration,
                        TimeUsed = item.TimeUsed,
                        Description = item.Description,
                        NeedExtern = item.NeedExtern,
                        Position = item.Position,
                        MaintenanceOperationID = item.MaintenanceOperationID
                    }).ToList();
            }

            foreach (HierarchicalWorkOrder model in subtasks) {
                // The number is the task ID as text, so ID 42 gives "42".
                model.Number = model.ID.ToString();
                model.Parent = parent;
                // The lookup key is "WorkTaskState" plus the enum name for State. If State is not
                // a defined value, Enum.GetName returns null and the key is just "WorkTaskState".
                model.StateString = Globals.Lang.GetMsg(string.Format("WorkTaskState{0}", Enum.GetName(typeof(Enumerations.WorkTaskState), model.State)));
                // Gives "First Last" from the user's names, or an empty string when no user is
                // set.
                model.AssignedTo = model.AssignedUser != null ? string.Format("{0} {1}", model.AssignedUser.UserFirstName, model.AssignedUser.UserLastName) : string.Empty;
                children.Add(model);
            }

            return children;
        }

        //Indicates whether a given model is this model or one of its ancestors
        public bool IsAncestor(HierarchicalWorkOrder model)
        {
            // Uses reference identity, since the class defines no equality of its own.
            if (this == model) {
                return true;
            }

            if (Parent == null) {
                return false;
            }

            // Walks up one level at a time until it finds a match or reaches the root.
            return Parent.IsAncestor(model);
        }
    }
}
