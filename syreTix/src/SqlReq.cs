/*
 * Holds one SQL request text together with arrays of parameter names, DbType values and parameter
 * values, plus a server id. The shorter constructors start the arrays empty and leave ServerId at
 * 0. The longer constructors store the caller's arrays by reference and do not check that their
 * lengths match.
 */
using System.Data;

namespace syreTix
{
	public class SqlReq
	{
		//Variables
		private string fRequest;
		public string Request { get { return fRequest; } set { fRequest = value; } }
		private string[] fVariables;
		public string[] Variables { get { return fVariables; } set { fVariables = value; } }
		private DbType[] fTypes;
		public DbType[] Types { get { return fTypes; } set { fTypes = value; } }
		private object[] fValues;
		public object[] Values { get { return fValues; } set { fValues = value; } }
		private int fServerId;
		public int ServerId { get { return fServerId; } set { fServerId = value; } }
		//Ctors
		public SqlReq()
		{
			fRequest = "";
			fVariables = new string[0];
			fTypes = new DbType[0];
			fValues = new object[0];
		}
		public SqlReq(string request)
		{
			fRequest = request;
			fVariables = new string[0];
			fTypes = new DbType[0];
			fValues = new object[0];
		}
		public SqlReq(string request, string[] variables, DbType[] types, object[] values)
		{
			fRequest = request;
			fVariables = variables;
			fTypes = types;
			fValues = values;
		}
		public SqlReq(string request, string[] variables, DbType[] types, object[] values,int serverId)
		{
			fRequest = request;
			fVariables = variables;
			fTypes = types;
			fValues = values;
			fServerId = serverId;
		}
	}
}
