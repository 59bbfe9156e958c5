/*
 * Declares nested delegate signatures and private enums for MainInterface: handlers for server
 * requests and collapse toggles, a mode for adding documents, and a choice between current and
 * historic data.
 */
namespace DncnetPlugin
{
    using brideRia;
    using syreTix;
    using System.Windows.Forms;

    public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger
    {
        public delegate void AskServerHandler();
        public delegate void AskServeurHandler(Serveur serveur);
        public delegate void DoCollapseDelegate(bool collapse);

        private enum ModeAddDoc
        {
            COPY_AND_LINK,
            ONLY_COPY,
            ONLY_LINK,
            /// <summary>
            /// ERROR is set to -1 so it lies outside the 0 to 2 range of the three working modes.
            /// </summary>
            ERROR = -1
        }

        private delegate void RefreshInfoHandler(Serveur serveur, string potName);

        private enum ShowHistoricDataEnum
        {
            DATA,
            HISTORIC
        }
    }
}
