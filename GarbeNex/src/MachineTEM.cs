/*
 * Shows a machine as a header label drawn by an MdeDesigner. SetState runs the base handling
 * first. If a label is attached, it then copies the name, a state colour and the state code onto
 * the label and has the designer repaint.
 */
using System.Net.Sockets;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace GarbeNex
{
    public class MachineTEM : Machine
    {
        private HeaderLabel fHeaderLabel;  
        private MdeDesigner mdeDesigner;

        /// <summary>
        /// The label can be replaced or set to null after construction. With null, SetState skips
        /// all display updates.
        /// </summary>
        public HeaderLabel HeaderLabel
        {
            get { return fHeaderLabel; }
            set { fHeaderLabel = value; }
        }

        public MachineTEM(MainMachine machine, HeaderLabel headerLabel,MdeDesigner mdeDesigner)
            : base(machine)
        {
            fHeaderLabel = headerLabel;
            this.mdeDesigner = mdeDesigner;
        }

        public override void SetState(int state, int cause, bool isUdpState, string[] serverMsgParams)
        {
            base.SetState(state, cause, isUdpState, serverMsgParams);
           
            if (fHeaderLabel != null)
            {
                fHeaderLabel.Text = Name;
                // State 13 takes the colour for code 1 with no cause. Other states look up the
                // colour by both state and cause.
                if(state == 13)
                {
                    fHeaderLabel.RectColor = fServer.SrvParams.GetColorMde(1);
                }
                else
                {
                    fHeaderLabel.RectColor = fServer.SrvParams.GetColorMde(state, cause);
                }
                
                fHeaderLabel.Code = state;
                fHeaderLabel.DrawRect = true;
                // Invalidate makes the designer redraw with the label's new values.
                mdeDesigner.Invalidate();
            }
        }

    }
}
