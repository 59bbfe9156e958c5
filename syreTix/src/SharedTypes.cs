/*
 * Declares the shared display, sort, database, line-type and error-code enumerations, plus a
 * logging interface whose implementers write a text line and choose whether to stamp it with the
 * date.
 */
using System.Drawing;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Security;
using System.Xml.Serialization;
using System.Windows.Forms;

namespace syreTix
{
    public enum DisplayType { Standard, Groupes, Pots, Perso, Tem, None }
    public enum SortType { Text, Size, Date }
    public enum DbName { IcamNet, Mde, EvdeRex, DradeNor, None, LogExport }
    public enum TypeLine { Dnc, Mde }
    public enum ErrCode { None, Fatal, Minor }

    public interface SystemLog
    {
        void WriteLog(string text, bool withDate);
    }
}
