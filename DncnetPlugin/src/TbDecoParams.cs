/*
 * Loads the tool-decoding options from an ini file once, at construction, through syreTix.Init.
 * Each setting keeps its field default when the file is missing or its key is absent, so callers
 * always get a usable value. The properties only read those fields; edits to the file after
 * construction are not seen.
 */
using System;
using System.Collections.Generic;
using syreTix;

namespace DncnetPlugin
{
    public class TbDecoParams
    {
        private string iniFilePath;
        private bool askForOtherFilename = false;
        private bool addLeOrLzToGenericFilename = true;
        private string genericFilename = "GENERIC";
        private string tbDecoMachineIdDescriptor = "BDNAME";
        private Dictionary<string, string> tbDecoIcamnetMachineIds = new Dictionary<string, string>();

        #region Constructeur
        public TbDecoParams(string iniFilePath)
        {
            this.iniFilePath = iniFilePath;
            GetParams();
        }
        #endregion

        #region Propriétés
        public bool AskForOtherFilename
        {
            get { return askForOtherFilename; }
        }

        public bool AddLeOrLzToGenericFilename
        {
            get { return addLeOrLzToGenericFilename; }
        }

        public string GenericFilename
        {
            get { return genericFilename; }
        }

        public string TbDecoMachineIdDescriptor
        {
            get { return tbDecoMachineIdDescriptor; }
        }

        /// <summary>
        /// Returns the live dictionary, so changes made by callers are seen by every other reader
        /// of this object.
        /// </summary>
        public Dictionary<string, string> TbDecoIcamnetMachineIds
        {
            get { return tbDecoIcamnetMachineIds; }
        }



        #endregion

        #region Méthodes privées
        private void GetParams()
        {
            string str;
            Init init = new Init(this.iniFilePath, true, true);
            if (init.FileExists)
            {
                if (init.TryGetParamValue("ASKFOROTHERFILENAME", out str))
                    this.askForOtherFilename = str.ToUpper().Equals("TRUE");
                if (init.TryGetParamValue("ADDLEORLZTOGENERICFILENAME", out str))
                    this.addLeOrLzToGenericFilename = !str.ToUpper().Equals("FALSE");
                if (init.TryGetParamValue("GENERICFILENAME", out str))
                    this.genericFilename = str;
                if (init.TryGetParamValue("TBDECOMACHINEIDDESCRIPTOR", out str))
                    this.tbDecoMachineIdDescriptor = str;
                // Reads TBDECOICAMNETMACHINEIDS00, 01, … up to 99 and stops at the first missing
                // number, so a gap hides every later entry. Entries must be "a,b"; any other shape
                // is skipped. A repeated first part keeps the later entry.
                for (int index = 0; index < 100; ++index)
                {
                    string machineIdsEntry = string.Empty;
                    // Keys are two-digit padded, so index 7 reads TBDECOICAMNETMACHINEIDS07.
                    if (!init.TryGetParamValue(string.Format("TBDECOICAMNETMACHINEIDS{0:00}", index), out machineIdsEntry))
                        break;
                    string[] machineIds = machineIdsEntry.Split(',');
                    if (machineIds.Length == 2)
                        this.tbDecoIcamnetMachineIds[machineIds[0].Trim()] = machineIds[1].Trim();
                }
            }
        }
        #endregion

    }
}
