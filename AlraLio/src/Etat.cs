/*
 * Declares the Etat enumeration with three named values starting at zero.
 */
using System.Windows.Forms;

namespace AlraLio
{
    public enum Etat
    {
        modif,
        nouv,
        aff
    }
}
