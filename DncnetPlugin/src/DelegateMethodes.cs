/*
 * Declares callback signatures for a DncPot change and for writing message and transfer lines tied
 * to a Serveur, plus a stopped/running/paused state.
 */
using syreTix;

namespace DncnetPlugin
{
    public delegate void ChangePotHandler(DncPot dncPot, Serveur serveur);

    public enum ProgressDialogState
    {
        Stopped,
        Running,
        Paused,
    }

    public delegate void WriteDncMessageHandler(Serveur serveur, string user, string objName, string msg, int imgIndex, char specialCase);

    public delegate void WriteTransfertMessageHandler(Serveur sender, string objName, string fileName, string code, int value, IcamTreeView standardTreeView);
}
