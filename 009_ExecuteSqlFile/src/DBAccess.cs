/*
 * Reads a text file of T-SQL, splits it into batches at lines that are exactly "GO", and runs
 * every batch inside one transaction on a single static connection. iniconstr must be called
 * before MyConnection is first read, because the connection is built once from ConString and then
 * reused. ExecuteSqlFile returns false when the file is missing or any batch fails.
 */
using System;       
using System.Collections;
using System.Data.SqlClient;
using System.IO;

namespace ExecuteSqlFile
{
    /// <summary>
    /// 数据库访问类
    /// </summary>
    public class DBAccess
    {
        private static string ConStr = "";
        static string ConString;
        static SqlConnection Con;

        public DBAccess()
        {
        }

        /// <summary>
        /// 获取配置
        /// </summary>
        /// <param name="servername"></param>
        /// <param name="database"></param>
        /// <param name="userid"></param>
        /// <param name="password"></param>
        public static void iniconstr(string servername, string database, string userid, string password)
        {
            // Only sets ConString; once MyConnection has created Con, a later call here does not
            // change that connection.
            ConString = "server = " + servername + ";uid = " + userid + ";pwd = " + password + ";database = " + database;
        } 

        /// <summary>
        /// 获取连接
        /// </summary>
        public static SqlConnection MyConnection
        {
            get
            {
                // Created lazily on first access and cached for all later calls.
                if (Con == null)
                {
                    Con = new SqlConnection(ConString);
                }
                return Con;
            }
        }

        #region 文件执行SQL方法

        /// <summary>
        /// 执行一个存放有T-SQL的文本文件，文件的后缀名任意。
        /// 注意：在文件中一句完整的T-SQL脚本必须独占一行只有GO才能作为两组T-SQL脚本的分隔符，每组完整的T-SQL脚本独占一行并且绝对不能包含GO
        /// </summary>
        /// <param name="varFileName">待执行其中T-SQL脚本的文本文件名称，可以包含路径</param>
        /// <returns>True为执行成功，False为执行失败</returns>
        public static bool ExecuteSqlFile(string varFileName)
        {
            if (!System.IO.File.Exists(varFileName))
            {
                return false;
            }
            StreamReader objReader = System.IO.File.OpenText(varFileName);
            ArrayList objSqllist = new ArrayList();
            string strSql = "";
            string strNext = "";
            // Peek returns -1 at the end of the stream.
            while (objReader.Peek() > -1)
            {
                strNext = objReader.ReadLine();
                // Only truly empty lines are skipped; the GO test is exact and case-sensitive, so
                // "go" or " GO" stays in the batch.
                if (strNext == "")
                { continue; }
                else if (strNext != "GO")
                {
                    strSql += strNext;
                    strSql += "\r\n";
                }
                else
                {
                    objSqllist.Add(strSql);
                    strSql = "";
                }
            }
            // Text after the last GO becomes a final batch, so a file with no GO runs as one
            // batch.
            if (strSql != "")
            {
                objSqllist.Add(strSql);
            }
            objReader.Close();
            try
            {
                // Any exception, including failure to open the connection, turns into a false
                // result.
                ExecuteCommand(objSqllist);
            }
            catch
            {
                return false;
            }
            return true;
        }

        private static void ExecuteCommand(ArrayList varSqlList)
        {
            MyConnection.Open();
            SqlTransaction transaction = MyConnection.BeginTransaction();
            SqlCommand command = new SqlCommand();
            command.Connection = MyConnection;
            command.Transaction = transaction;
            try
            {
                foreach (string sql in varSqlList)
                {
                    command.CommandText = sql;
                    command.ExecuteNonQuery();
                }
                transaction.Commit();
            }
            catch (Exception exp)
            {
                // Rolling back undoes batches already run; the exception is rethrown so the caller
                // reports failure.
                transaction.Rollback();
                throw exp;
            }
            finally
            {
                // Closing on both paths lets the cached connection be opened again on the next
                // call.
                MyConnection.Close();
            }
        }

        #endregion
    }
}
