/*
 * Contracts for per-server message controls, clearing all messages, and logging one or more
 * messages with user, pot name and icon index.
 */
namespace DncnetPlugin
{
    public interface IMessagesManager
    {
        void RefreshLastIdToMachineDisplay();

        CtlMessages SelectTab(Serveur serveur);

        CtlMessages GetCtrlMessages(Serveur serveur);

        void ClearAllMessages();
    }

    public interface IMessageLogger
    {
        void MsgLog(string user, string potName, int icoIndex, params string[] messages);
    }
}
