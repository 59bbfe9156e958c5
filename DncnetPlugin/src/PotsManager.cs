/*
 * Declares PotsManager as a class with no fields or methods.
 */
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime.CompilerServices;

namespace DncnetPlugin
{
	public class PotsManager
	{
	}
}
