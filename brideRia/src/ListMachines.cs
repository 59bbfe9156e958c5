/*
 * Dictionaries of machines keyed by ID and of shared pots keyed by string, whose lookup helpers
 * scan all entries by value instead of looking up the key.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace brideRia
{
    public class ListMachines : Dictionary<int, MainMachine>
    {
        /// <summary>
        /// Add throws on a duplicate MachineID, and machines added before the duplicate stay in the
        /// dictionary.
        /// </summary>
        public void AddRange(List<MainMachine> listMachines)
        {
            foreach (MainMachine ma in listMachines)
                this.Add(ma.MachineID, ma);
        }

        public bool MachineExists(String name)
        {
            int count = this.Where(ma =>
            {
                return (ma.Value.Name == name);
            }).Count();
            return count > 0;
        }

        /// <summary>
        /// A missing ID leaves FirstOrDefault with the default pair, whose Value is null, so the
        /// method returns null.
        /// </summary>
        public MainMachine GetMachineByID(int ID)
        {
            KeyValuePair<int, MainMachine> machine = this.Where(ma => ma.Value.MachineID == ID).FirstOrDefault();
            if (machine.Value != null)
                return machine.Value;
            else
                return null;
        }

        public MainMachine GetMachineByName(String name)
        {
            KeyValuePair<int, MainMachine> machine = this.Where(ma => ma.Value.Name == name).FirstOrDefault();
            if (machine.Value != null)
                return machine.Value;
            else
                return null;
        }
    }

    public class ListPotsCommuns : Dictionary<string, DncPotCommun>
    {
        /// <summary>
        /// A pot counts as present when some entry's key equals that pot's server ID followed
        /// directly by the given name. For example, server 3 and name "P1" match key "3P1".
        /// </summary>
        public bool PotCommunExists(String name)
        {
            int count = this.Where(pt =>
            {
                return (pt.Key == pt.Value.Serveur.ServeurID.ToString() + name);
            }).Count();
            return count > 0;
        }
    }

}
