/*
 * Stores issued token IDs in a Tokens table and answers whether an ID may still be used. Each
 * write method builds parameterized commands through Command and Param, where values bind by
 * position to p0, p1 and so on, and passes the list to DbHelper.ExeTransaction. Each of those
 * writes first deletes expired rows and any row with the same ID before inserting, so IDs stay
 * unique and the table is pruned on every write. Rows carry a Valid flag and a From/To window that
 * TokenIsValid reads.
 */
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using velleno.Utility;

namespace velleno
{
	public static class Apis
	{
		public static void SaveToken(Model.TokenInfo tiNew)
		{
			Database db = Sys.db;
			string from = Time.getSqlTime(DateTime.Now);
			List<DbCommand> cmds = new List<DbCommand>();
			cmds.Add(Command(db, "delete from Tokens where [To] < " + from + " or ID = " + Param(db, 0), tiNew.jti));
			cmds.Add(Command(db, "insert into Tokens (ID, [User], Valid, [From], [To]) values (" + Param(db, 0) + "," + Param(db, 1) + "," + Comm.DbTrue + "," + from + "," + Time.getSqlTime(ToDateTime(tiNew.exp)) + ")", tiNew.jti, tiNew.user));
			DbHelper.ExeTransaction(db, cmds);
		}

		/// <summary>
		/// A token passes when its row is flagged valid, or when its From time is still at or after
		/// now. A replaced or blacklisted token, stored as not valid with a future From, therefore
		/// keeps working until that moment.
		/// </summary>
		public static bool TokenIsValid(string tokenId)
		{
			Database db = Sys.db;
			return Util.NotNull(db.ExecuteScalar(Command(db, "select top 1 1 from Tokens where ID = " + Param(db, 0) + " and (Valid = " + Comm.DbTrue + " or [From] >= " + Gettime(DateTime.Now) + ")", tokenId)));
		}

		public static void RefreshToken(Model.TokenInfo tiOld, Model.TokenInfo tiNew, int discardDelay, int maxRefreshable)
		{
			Database db = Sys.db;
			DateTime now = DateTime.Now;
			// Example: with discardDelay 2, the old token is stored as not valid with From set to
			// now plus 2 minutes, so it still passes TokenIsValid for two minutes. To only bounds
			// how long the row survives purging.
			DateTime from = now.AddMinutes(discardDelay);
			DateTime to = now.AddMinutes(maxRefreshable);
			List<DbCommand> cmds = new List<DbCommand>();
			cmds.Add(Command(db, "delete from Tokens where [To] < " + Time.getSqlTime(now) + " or ID in (" + Param(db, 0) + "," + Param(db, 1) + ")", tiOld.jti, tiNew.jti));
			cmds.Add(Command(db, "insert into Tokens (ID, [User], Valid, [From], [To]) values (" + Param(db, 0) + "," + Param(db, 1) + "," + Comm.DbFalse + "," + Gettime(from) + "," + Time.getSqlTime(to) + ")", tiOld.jti, tiOld.user));
			cmds.Add(Command(db, "insert into Tokens (ID, [User], Valid, [From], [To]) values (" + Param(db, 0) + "," + Param(db, 1) + "," + Comm.DbTrue + "," + Gettime(now) + "," + Time.getSqlTime(ToDateTime(tiNew.exp)) + ")", tiNew.jti, tiNew.user));
			DbHelper.ExeTransaction(db, cmds);
		}

		public static void AddtoBlackList(string tokenId, string user, DateTime dtFrom, DateTime dtTo)
		{
			Database db = Sys.db;
			List<DbCommand> cmds = new List<DbCommand>();
			cmds.Add(Command(db, "delete from Tokens where [To] < " + Time.getSqlTime(DateTime.Now) + " or ID = " + Param(db, 0), tokenId));
			cmds.Add(Command(db, "insert into Tokens (ID, [User], Valid, [From], [To]) values (" + Param(db, 0) + "," + Param(db, 1) + "," + Comm.DbFalse + "," + Gettime(dtFrom) + "," + Time.getSqlTime(dtTo) + ")", tokenId, user));
			DbHelper.ExeTransaction(db, cmds);
		}

		public static void ClearToken(string user)
		{
			Database db = Sys.db;
			db.ExecuteNonQuery(Command(db, "delete from Tokens where [User] = " + Param(db, 0), user));
		}

		internal static DateTime ToDateTime(double seconds)
		{
			return Time.FromTimestamp(seconds);
		}

		internal static object Gettime(DateTime dateTime)
		{
			return Time.getSqlTime(dateTime);
		}

		private static string Param(Database db, int index)
		{
			return db.BuildParameterName("p" + index);
		}

		private static DbCommand Command(Database db, string sql, params string[] values)
		{
			DbCommand cmd = db.GetSqlStringCommand(sql);
			for (int i = 0; i < values.Length; i++)
			{
				// Null values bind as an empty string. The p-index here must match the one Param
				// used when the SQL text was built.
				db.AddInParameter(cmd, "p" + i, DbType.String, values[i] ?? string.Empty);
			}
			return cmd;
		}
	}
}
