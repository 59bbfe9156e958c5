/*
 * Declares enumerations for choosing a database provider and the interface language.
 */
using System.Data.SqlClient;

namespace syreTix
{
    public enum DBProvider { Null, Mssql, SQLite }
    public enum LangDef { Francais, English, Deutsch, Italiano }
}
