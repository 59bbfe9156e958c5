/*
 * Shows one machine as a row in a shared grid view. InitState builds a row tagged with this object
 * and its context menu, adds it to the pool's grid and keeps the added row. SetState then fills
 * that row's cells from the status log and server parameters before passing the state on to the
 * base class. InitState has to run before SetState, so that fGridRow refers to a row in the grid.
 */
using syreTix;
using System;
using System.Drawing;
using System.Windows.Forms;
using brideRia;

namespace GarbeNex
{
    public class MachineList : Machine
    {
        /// <summary>
        /// Cell values for the row, rebuilt on each SetState call; index i fills column i, 13
        /// entries in all.
        /// </summary>
        private object[] ligne;
        private MachinesGridView fPool; 
        private DataGridViewRow fGridRow; 
       
        public MachinesGridView Pool
        {
            get { return fPool; }
        }
        public DataGridViewRow GridRow
        {
            get { return fGridRow; }
        }
        public MachineList(MainMachine machine, MachinesGridView aPool)
            : base(machine)
        {
            fPool = aPool;           
        }
        public override void SetState(int aState, int aCause, bool isUdpState, string[] serverMsgParams)
        {
            if (fServer != null)
            {
                GetStatusLog(false, isUdpState, serverMsgParams);

                string project = string.Empty;
                string desc = string.Empty;
                string planifwork = string.Empty;
                string startD = string.Empty;
                // Extra fields are read only from a long status log; shorter logs leave them
                // empty; index 35 is the highest one read.
                if (fStatusLog.Length > 35)
                {
                    project = fStatusLog[34];
                    desc = fStatusLog[30];
                    planifwork = fStatusLog[33];
                    startD = fStatusLog[35];
                }

                ligne = new object[13];

                // If a lookup throws, the remaining entries stay null and the partly filled array
                // is still written to the row.
                try
                {
                    // The key joins state and cause: state 2 and cause 15 give 2015. A
                    // cause-specific image is preferred over the plain state image.
                    if (fServer.SrvParams.ListGraphCauseDetailImages.ContainsKey((aState * 1000) + aCause))
                        ligne[0] = fServer.SrvParams.ListGraphCauseDetailImages[(aState * 1000) + aCause];
                    else
                        ligne[0] = fServer.SrvParams.StatesImgList.Images[aState];

                    ligne[1] = Name;
                    ligne[2] = description;
                    ligne[3] = fServer.SrvParams.EtatsTxt[aState];
                    string sCause = MenuCode.GetLibelle(fServer, aState, aCause);
                    // A label of "0" shows as an empty cell.
                    ligne[4] = sCause.Equals("0") ? string.Empty : sCause;
                    ligne[5] = fStatusLog[2];
                    ligne[6] = fStatusLog[3];
                    ligne[7] = fStatusLog[8];
                    // Joins a status log field with the project value, which is empty for short
                    // logs.
                    ligne[8] = fStatusLog[10] + " / " + project;
                    ligne[9] = startD;
                    ligne[10] = planifwork;
                    ligne[11] = desc + " / " + fStatusLog[4] + "-" + fStatusLog[5];
                    ligne[12] = fStatusLog[17];
                }
                catch { }

                ThreadSafeCall.GridRowSetValue(fPool.gridView, fGridRow, ligne);
            }
            // Base handling runs even without a server, though the row is only updated when
            // fServer is set.
            base.SetState(aState, aCause, isUdpState, serverMsgParams);
        }

        // Initialisation affichage machine + Etat
        public override void InitState(ToolTip aToolTip)
        {
            int rowIdx;
            DataGridViewRow row = new DataGridViewRow();
            // The Tag links the grid row back to this machine object.
            row.Tag = this;
            row.DefaultCellStyle.SelectionBackColor = Color.LightBlue;
            row.DefaultCellStyle.SelectionForeColor = Color.Black;
            row.ContextMenuStrip = ContextMenuStrip;

            // Rows.Add returns the new index. The row is read back through Rows at that index and
            // kept for later writes.
            rowIdx = fPool.gridView.Rows.Add(row);
            fGridRow = fPool.gridView.Rows[rowIdx];

            base.InitState(aToolTip);
        }
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }
    }
}
