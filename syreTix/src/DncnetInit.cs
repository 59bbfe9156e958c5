/*
 * Builds a name-keyed table of machines and shared pots from the parsed lines of an ini file, then
 * answers lookups about them. DncnetInit walks the base class's fParamsList once at construction.
 * Each name line starting with "-" sets the current group, and each line whose second value has
 * four dot-separated parts goes to ListItemsDncnetIni.AddParam with that group. AddParam sorts a
 * line by the first two parts of that value: it creates a machine, appends a further line to an
 * existing machine, or creates a pot. The query methods then filter that table by item type and by
 * trimmed, case-insensitive parameter values.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace syreTix
{
    public class DncnetInit : Init
    {
        private ListItemsDncnetIni listItems;

        public DncnetInit(string dncnetInitPath)
         : base(dncnetInitPath, true, true)
        {
            // Runs after the base constructor, so fParamsList is already filled when the table is
            // built.
            Initialization();
        }

        private void Initialization()
        {
            // A group carries over to every later item until the next "-" line, and items before
            // the first such line get an empty group.
            string groupe = "";
            listItems = new ListItemsDncnetIni();

            foreach (Param param in fParamsList)
            {
                if (param.Name.StartsWith("-"))
                {
                    // For example, a header line "--- Atelier" gives the group "Atelier".
                    groupe = param.LineParam.TrimStart(new char[] { '-', ' ' });
                }
                else if (param.ValuesCount >= 2 && param.Values[1].Split(new char[] { '.' }).Length == 4)
                {
                    listItems.AddParam(param, groupe);
                }
            }
        }

        public string GetGroupMachine(string aMachName)
        {
            if (listItems.ContainsKey(aMachName))
            {
                return listItems[aMachName].Groupe;
            }
            return "";
        }

        /// <summary>
        /// Lists machines whose DNC or MDE line has paramValue at indexParam, compared by
        /// ParamValueEquals (trimmed, case-insensitive). Pots are never included.
        /// </summary>
        public List<string> GetMachines(TypeLine typeLine, string paramValue, int indexParam)
        {
            return listItems.Where(kvp => (kvp.Value is MachineDncnetIni) && (kvp.Value as MachineDncnetIni).ParamValueEquals(typeLine, indexParam, paramValue)).Select(kvp => kvp.Value.Name).ToList();
        }

        public List<string> GetMachines(TypeLine typeLine)
        {
            return listItems.Where(kvp => (kvp.Value is MachineDncnetIni) && (kvp.Value as MachineDncnetIni).HasTypeLine(typeLine)).Select(kvp => kvp.Value.Name).ToList();
        }

        public List<string> GetMD3Machines()
        {
            // A machine only has MDE values if its second line qualified in
            // MachineDncnetIni.AddParam. Without them the index check fails and the machine is
            // excluded.
            return listItems.Where(kvp => (kvp.Value is MachineDncnetIni) && (kvp.Value as MachineDncnetIni).ParamValueEquals(TypeLine.Mde, 7, "MD3")).Select(kvp => kvp.Value.Name).ToList();
        }

        public List<string> GetPotsCommuns()
        {
            return listItems.Where(kvp => kvp.Value is PotDncnetIni).Select(kvp => kvp.Value.Name).ToList();
        }

        public string GetParamMachineValue(TypeLine typeLine, string machineName, int indexParam)
        {
            if (listItems.ContainsKey(machineName) && listItems[machineName] is MachineDncnetIni)
            {
                return (listItems[machineName] as MachineDncnetIni).GetParamValue(typeLine, indexParam);
            }
            return "";
        }

        public string[] GetParamsMachine(TypeLine typeLine, string machineName)
        {
            if (listItems.ContainsKey(machineName) && listItems[machineName] is MachineDncnetIni)
            {
                string[] machineParams = new String[0];
                // Any TypeLine other than Dnc or Mde leaves the empty array.
                switch (typeLine)
                {
                    case TypeLine.Dnc: machineParams = (listItems[machineName] as MachineDncnetIni).DncParams; break;
                    case TypeLine.Mde: machineParams = (listItems[machineName] as MachineDncnetIni).MdeParams; break;
                }
                return machineParams;
            }
            return new string[0];
        }

        public string[] GetParamsPot(string potName)
        {
            if (listItems.ContainsKey(potName) && listItems[potName] is PotDncnetIni)
            {
                return (listItems[potName] as PotDncnetIni).DncParams;
            }
            return new string[0];
        }

        public bool MachineExists(string machineName)
        {
            return listItems.ContainsKey(machineName) && listItems[machineName] is MachineDncnetIni;
        }

        /// <summary>
        /// True as soon as at least one machine's DNC line has "NET1" at index 7.
        /// </summary>
        public bool GetNet1DriverAvailability()
        {
            return listItems.Where(kvp => (kvp.Value is MachineDncnetIni) && (kvp.Value as MachineDncnetIni).ParamValueEquals(TypeLine.Dnc, 7, "NET1")).Select(kvp => kvp.Value.Name).ToList().Count > 0;
        }
    }

    public class ItemDncnetIni
    {
        protected String fName;
        protected bool fVisible;
        protected String[] fDncParams;
        protected String fGroupe;

        public String Name
        {
            get { return fName; }
        }
        public bool Visible
        {
            get { return fVisible; }
        }
        public String[] DncParams
        {
            get { return fDncParams; }
        }

        public String Groupe
        {
            get { return fGroupe; }
        }

        public ItemDncnetIni(Param param, String groupe)
        {
            fDncParams = param.Values;
            fName = param.Name;
            fGroupe = groupe;
            // An item is hidden when its first value starts with "°°" or when it has no values at
            // all.
            fVisible = (param.ValuesCount > 0) ? !param.Values[0].StartsWith("°°") : false;
        }
    }

    public class MachineDncnetIni : ItemDncnetIni
    {
        private List<Param> linesParams;
        private String[] fMdeParams;
        private bool fIsMde;

        public String[] MdeParams
        {
            get { return fMdeParams; }
        }

        public bool IsMde
        {
            get { return fIsMde; }
        }

        public MachineDncnetIni(Param param, String groupe)
            : base(param, groupe)
        {
            fMdeParams = new String[0];
            linesParams = new List<Param>();
            linesParams.Add(param);
            // Flags the machine when its seventh value is "IM" in any case. Lines with six or
            // fewer values give false.
            fIsMde = (param.ValuesCount > 6) ? param.Values[6].Equals("IM", StringComparison.CurrentCultureIgnoreCase) : false;
        }

        /// <summary>
        /// Every extra line is kept in linesParams, but only the second line of a machine can
        /// supply the MDE values. It must have more than eight values and contain "MD" at index 7.
        /// A third or later line never replaces them.
        /// </summary>
        public void AddParam(Param param)
        {
            linesParams.Add(param);
            if (linesParams.Count == 2)
            {
                if (param.ValuesCount > 7 && param.Values[7].Contains("MD"))
                {
                    fMdeParams = param.Values;
                }

            }
        }

        /// <summary>
        /// Out-of-range indexes give false rather than throwing. For example, with DNC values of
        /// length 5, index 7 gives false.
        /// </summary>
        public bool ParamValueEquals(TypeLine typeLine, int index, string value)
        {
            bool res = false;
            switch (typeLine)
            {
                case TypeLine.Dnc:
                    if (fDncParams.Length > index)
                    {
                        res = fDncParams[index].Trim().Equals(value, StringComparison.CurrentCultureIgnoreCase);
                    }
                    break;
                case TypeLine.Mde:
                    if (fMdeParams.Length > index)
                    {
                        res = fMdeParams[index].Trim().Equals(value, StringComparison.CurrentCultureIgnoreCase);
                    }
                    break;
            }
            return res;
        }

        public bool HasTypeLine(TypeLine typeLine)
        {
            bool res = false;
            switch (typeLine)
            {
                // The DNC values come from the machine's first line, so they are empty only if
                // that line was.
                case TypeLine.Dnc: res = fDncParams != null && fDncParams.Length != 0; break;
                case TypeLine.Mde: res = fMdeParams != null && fMdeParams.Length != 0; break;
            }
            return res;
        }

        public string GetParamValue(TypeLine typeLine, int index)
        {
            string res = "";
            switch (typeLine)
            {
                case TypeLine.Dnc:
                    if (fDncParams.Length > index)
                    {
                        res = fDncParams[index].Trim();
                    }
                    break;
                case TypeLine.Mde:
                    if (fMdeParams.Length > index)
                    {
                        res = fMdeParams[index].Trim();
                    }
                    break;
            }
            return res;
        }
    }

    public class ListItemsDncnetIni : Dictionary<string, ItemDncnetIni>
    {
        public void AddParam(Param param, String groupe)
        {
            string machine = "0";
            string pot = "0";
            if (param.ValuesCount >= 2)
            {
                // Values[1] "0.0.x.y" yields machine "0" and pot "0" (a pot). "3.0.x.y" yields
                // machine "3" (a machine).
                string[] ipGroup = param.Values[1].Split(new char[] { '.' });
                machine = ipGroup[0];
                pot = ipGroup[1];
            }

            // A repeated name with a non-zero first part extends the existing machine instead of
            // creating a new entry.
            if (this.ContainsKey(param.Name) && machine != "0" && this[param.Name] is MachineDncnetIni)
            {
                (this[param.Name] as MachineDncnetIni).AddParam(param);
            }
            else
            {
                // A line with first part "0" and a non-zero second part is dropped. Dictionary.Add
                // throws if the name is already a key, for example a second pot line with the same
                // name.
                if (machine == "0")
                {
                    if (pot == "0")
                    {
                        this.Add(param.Name, new PotDncnetIni(param, groupe));
                    }
                }
                else
                {
                    this.Add(param.Name, new MachineDncnetIni(param, groupe));
                }
            }
        }
    }
}
