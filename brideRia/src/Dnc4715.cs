/*
 * Loads a machine's 4715 DNC text file and splits it into a header, four data lines, an optional
 * active program or line label, a list of multiOf entries and a footer. The constructor fixes the
 * path and reads the file once. GetData4715 can be called again to reread the file; it clears the
 * multiOf list and rebuilds header and footer each time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace brideRia
{
    public class Dnc4715
    {
        public const string NAME4715 = "4715";
        public const string NAME4715SAPDATA = "4715SAPDATA";
        private MachineType fMachineType;
        private MainMachine fMachine;
        private string[] fData4715;
        private string fFile4715;
        private string dataHeader;
        private string dataFooter;
        private bool fIsMultiOf;
        private string fActPrgOrLine;
        /// <summary>
        /// Each entry is one line split on backslash, holding at least four fields.
        /// </summary>
        private List<String[]> fMultiOfList = new List<String[]>();

        public string[] Data4715
        {
            get { return fData4715; }
        }
        public List<String[]> MultiOfList
        {
            get { return fMultiOfList; }
        }
        public bool IsMultiOf
        {
            get { return fIsMultiOf; }
        }
        public MachineType MachineType
        {
            get { return fMachineType; }
        }
        public string ActPrgOrLine
        {
            get { return fActPrgOrLine; }
        }
        public Dnc4715(MainMachine machine)
        {
            fMachine = machine;
            // A DncParams[7] of "NFS" selects the short file name. Example with DataDir "D:\d",
            // Name "M1" and ExtDnc ".txt": NFS gives "D:\d\M1\4715.txt", otherwise
            // "D:\d\M1\M1-4715.txt".
            if (fMachine.DncParams[7].Equals("NFS"))
            {
                fFile4715 = String.Format("{0}\\{1}\\{2}{3}", fMachine.Serveur.DataDir, fMachine.Name, NAME4715, fMachine.Serveur.ExtDnc);
            }
            else
            {
                fFile4715 = String.Format("{0}\\{1}\\{1}-{2}{3}", fMachine.Serveur.DataDir, fMachine.Name, NAME4715, fMachine.Serveur.ExtDnc);
            }
            String fileOpenError = string.Empty;
            // Any read error is discarded here; Data4715 is then an empty array.
            fData4715 = GetData4715(out fileOpenError);
        }

        public String[] GetData4715(out String errMsg)
        {
            string[] Fdata = new string[] { };

            List<String> dataList = new List<String>();
            String line;
            int act;
            string s = String.Empty;
            string t = String.Empty;
            int dataOffset = 0;
            errMsg = String.Empty;
            fMultiOfList.Clear();
            if (fMachine.DncParams.Length >= 20 )
            {
                // A missing or unparsable value leaves dataOffset at 0, so the data lines start at
                // the first line of the file.
                Int32.TryParse(fMachine.DncParams[19], out dataOffset);
            }
            if (true) {
                try {
                    using (StreamReader sr = new StreamReader(fFile4715, Encoding.Default)) {
                        act = 0;
                        dataHeader = string.Empty;
                        dataFooter = string.Empty;
                        while ((line = sr.ReadLine()) != null) {
                            if (act < dataOffset) {
                                dataHeader += s + line;
                                s = Environment.NewLine;
                            }
                            else if (act < dataOffset + 4) {
                                dataList.Add(line.Trim(new char[] { '(', ')', ' ' }));
                            }
                            else {
                                if (string.IsNullOrEmpty(dataFooter)) {
                                    string[] multiLine = line.Split("\\".ToCharArray());
                                    // A line marks the file as multiOf only when it begins with
                                    // M99. A "(CHIRON)" tag found after its first character also
                                    // sets the machine type.
                                    if ((line.IndexOf("M99") == 0)) { //multiof file
                                        fIsMultiOf = true;
                                        if(line.ToUpper().IndexOf("(CHIRON)") > 0)
                                        {
                                            fMachineType = MachineType.Chiron;
                                        }
                                    }
                                    else if ((multiLine.Length == 1) && (line.IndexOf("(") == 0) && (line.IndexOf(")") == line.Length - 1)) { //the line with : (DZ4035-5 0108)(DZ4035-5)
                                        fActPrgOrLine = line.Trim(new char[] { '(', ')', ' ' });
                                    }
                                    else if ((multiLine.Length >= 4)) { //one prg on multiof txt
                                        fMultiOfList.Add(multiLine);
                                    }
                                    else {
                                        // The first line matching none of the rules above starts
                                        // the footer, and from then on no further classification
                                        // is done.
                                        dataFooter += t + line;
                                        t = Environment.NewLine;
                                    }
                                }
                                else {
                                    dataFooter += t + line;
                                }
                            }
                            act += 1;
                        }
                        sr.Close();
                    }
                }
                catch (Exception e) {
                    // Whatever was collected before the error is kept, including any multiOf
                    // entries already added.
                    errMsg = e.Message;
                }
            }
            // With fewer than four data lines, such as from a short or unreadable file, the result
            // is an empty array rather than a partial one.
            if (dataList.Count >= 4)
            {
                Fdata = dataList.ToArray();
            }
            return Fdata;
        }
    }
}
