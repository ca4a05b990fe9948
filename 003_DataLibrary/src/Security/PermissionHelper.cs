/*
 * Answers row-level and action-level permission questions for a user, table and application by
 * querying role and table-right tables under a configurable schema, and caches each answer in
 * session state keyed by action or table name. WhereGetter and CanDoAction both run the query
 * built by GetSecuritySelect. WhereGetter ANDs the matching rows' where clauses, while CanDoAction
 * ANDs their permission columns through GetValue, which may itself call WhereGetter. Role, menu
 * and function checks try the session-held custom delegates first and fall back to SQL. LogAction
 * writes to the web log and then calls ProcessActionIfNeeded, which the static constructor also
 * hands to DataBase; it calls a TriggerActionProcessor once enough matching log rows fall inside
 * the configured time window.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Data.SqlClient;
using DataLibrary.DataAccess.Utility;
using DataLibrary.Delegates;
using WebLibrary.Security;
using SqlUtility = DataLibrary.DataAccess.SqlUtility;
using DataLibrary.DataAccess;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.TableValues;

namespace DataLibrary.Security
{
    /// <summary>
    /// Every member except GetApplicationsWhereUserIsInRole is static. Settings and cached answers
    /// live in session state rather than in fields, so each web session sees its own delegates and
    /// cache.
    /// </summary>
    public class PermissionHelper
    {
        /// <summary>
        /// If set, security errors are passed to this delegate
        /// </summary>
        public static DisplaySecurityErrorDelegate DisplaySecurityError
        {
            // Kept in the session. Each catch block here invokes it before closing the reader and
            // then rethrowing or returning false.
            get { return (DisplaySecurityErrorDelegate)WebForms.HttpContextInternal.Session["DisplaySecurityError"]; }
            set { WebForms.HttpContextInternal.Session["DisplaySecurityError"] = value; }
        }

        /// <summary>
        /// Gets the where clause and the other tables the user is restricted to for a table
        /// </summary>
        public static string WhereGetter(string userName, string tableName, string applicationName, out string otherTables)
        {
            // otherTables stays null for a null user and when no rights rows match.
            otherTables = null;
            // A null user gets no restriction: an empty clause is returned and nothing is written
            // to the cache.
            if (userName == null)
            {
                return "";
            }
            // The cache key holds the table name only. An empty string cached by an earlier call
            // is non-null, so it also counts as a hit.
            if (WebForms.PageValueUtility.SessionValue["Where" + tableName] != null)
            {
                otherTables = (string)WebForms.PageValueUtility.SessionValue["OtherTables" + tableName];
                return (string)WebForms.PageValueUtility.SessionValue["Where" + tableName];
            }
            DbParameter usrName, tblName, aplName;
            // aplName is non-null only when an application name was given, and that decides
            // whether two or three parameters are bound below.
            string strSql = GetSecuritySelect(userName, tableName, applicationName, out usrName, out tblName, out aplName);
            string where = "";
            DbDataReader reader = null;
            try
            {
                if (aplName != null)
                {
                    reader = DataAccess.DataReaderUtility.GetDataReaderWithDbParameters(strSql, CommandType.Text, usrName, tblName, aplName);
                }
                else
                {
                    reader = DataAccess.DataReaderUtility.GetDataReaderWithDbParameters(strSql, CommandType.Text, usrName, tblName);
                }
                // A missing reader or an empty result means no restriction. The empty result is
                // cached so later calls skip the query.
                if (reader == null)
                {
                    WebForms.PageValueUtility.SessionValue["OtherTables" + tableName] = null;
                    WebForms.PageValueUtility.SessionValue["Where" + tableName] = "";
                    return "";
                }
                if (!reader.Read())
                {
                    reader.Close();
                    WebForms.PageValueUtility.SessionValue["OtherTables" + tableName] = null;
                    WebForms.PageValueUtility.SessionValue["Where" + tableName] = "";
                    return "";
                }
                // A do-while is used because the Read above already moved onto the first row.
                // Example: rows with TbR_Where 'Region=1' and 'Active=1' and other tables 'A' and
                // 'B' yield '(Region=1) AND (Active=1)' and 'A, B'.
                do
                {
                    if (otherTables != null)
                    {
                        otherTables = otherTables + ", " + DbConvert.ToString(reader[reader.GetOrdinal("Tbr_OtherTables")]);
                    }
                    else
                    {
                        otherTables = DbConvert.ToString(reader.GetValue(reader.GetOrdinal("Tbr_OtherTables")));
                    }
                    if (where != "")
                    {
                        where += " AND ";
                    }
                    where += "(" + reader.GetString(reader.GetOrdinal("TbR_Where")) + ")";
                } while (reader.Read());
                reader.Close();
            }
            catch (Exception ex)
            {
                // On failure nothing is cached, so the next call queries again. The reader is
                // closed here because the normal Close was skipped.
                if (DisplaySecurityError != null)
                {
                    DisplaySecurityError(ex);
                }
                if (reader != null && !reader.IsClosed)
                {
                    reader.Close();
                }
                throw;
            }
            where = ArrangeWhereParameters(where);
            WebForms.PageValueUtility.SessionValue["OtherTables" + tableName] = otherTables;
            WebForms.PageValueUtility.SessionValue["Where" + tableName] = where;
            return where;
        }

        /// <summary>
        /// The action string is both the cache-key prefix and the column suffix: CanUpdate reads
        /// column TbR_CanUpdate and caches under 'CanUpdate' plus the table name.
        /// </summary>
        public static bool CanUpdate(string userName, string tableName, string applicationName)
        {
            return CanDoAction(userName, tableName, applicationName, "CanUpdate");
        }

        public static bool CanDelete(string userName, string tableName, string applicationName)
        {
            return CanDoAction(userName, tableName, applicationName, "CanDelete");
        }

        public static bool CanInsert(string userName, string tableName, string applicationName)
        {
            return CanDoAction(userName, tableName, applicationName, "CanInsert");
        }

        /// <summary>
        /// The Log methods run the same row evaluation against the TbR_LogUpdate, TbR_LogDelete and
        /// TbR_LogInsert columns.
        /// </summary>
        public static bool LogUpdate(string userName, string tableName, string applicationName)
        {
            return CanDoAction(userName, tableName, applicationName, "LogUpdate");
        }

        public static bool LogDelete(string userName, string tableName, string applicationName)
        {
            return CanDoAction(userName, tableName, applicationName, "LogDelete");
        }

        public static bool LogInsert(string userName, string tableName, string applicationName)
        {
            return CanDoAction(userName, tableName, applicationName, "LogInsert");
        }

        /// <summary>
        /// Evaluates one action over the user's rights rows for a table, requiring every row to
        /// allow it, and caches the boolean in session.
        /// </summary>
        private static bool CanDoAction(string userName, string tableName, string applicationName, string action)
        {
            // ret starts true and GetValue ANDs it with each row's value, so one denying row makes
            // the result false.
            bool ret = true;
            // A null user, a missing reader and an empty result all mean permitted, and each is
            // cached as true.
            if (userName == null)
            {
                WebForms.PageValueUtility.SessionValue[action + tableName] = true;
                return true;
            }
            // Example key: action 'CanUpdate' and table 'Orders' give 'CanUpdateOrders'.
            if (WebForms.PageValueUtility.SessionValue[action + tableName] != null)
            {
                return (bool)WebForms.PageValueUtility.SessionValue[action + tableName];
            }
            DbParameter usrName, tblName, aplName;
            DbDataReader reader = null;
            string strSql = GetSecuritySelect(userName, tableName, applicationName, out usrName, out tblName, out aplName);
            try
            {
                if (aplName != null)
                {
                    reader = DataAccess.DataReaderUtility.GetDataReaderWithDbParameters(strSql, CommandType.Text, usrName, tblName, aplName);
                }
                else
                {
                    reader = DataAccess.DataReaderUtility.GetDataReaderWithDbParameters(strSql, CommandType.Text, usrName, tblName);
                }
                if (reader == null)
                {
                    WebForms.PageValueUtility.SessionValue[action + tableName] = true;
                    return true;
                }
                if (!reader.Read())
                {
                    reader.Close();
                    WebForms.PageValueUtility.SessionValue[action + tableName] = true;
                    return true;
                }
                do
                {
                    // GetValue returns null after a successful row and false after an exception.
                    // The false is returned at once without caching, and GetValue has already
                    // closed the reader.
                    bool? value = GetValue(userName, tableName, applicationName, action, ref ret, reader);
                    if (value.HasValue)
                    {
                        return value.Value;
                    }
                } while (reader.Read());
                reader.Close();
            }
            catch (Exception ex)
            {
                if (DisplaySecurityError != null)
                {
                    DisplaySecurityError(ex);
                }
                if (reader != null && !reader.IsClosed)
                {
                    reader.Close();
                }
                throw;
            }
            // Only a loop that ran to the end stores the combined result.
            WebForms.PageValueUtility.SessionValue[action + tableName] = ret;
            return ret;
        }

        /// <summary>
        /// Folds one rights row into ret for the given action and returns null. If reading or
        /// evaluating the row throws, it returns false and leaves ret untouched.
        /// </summary>
        private static bool? GetValue(string userName, string tableName, string applicationName, string action, ref bool ret, DbDataReader reader)
        {
            try
            {
                // With Tbr_UseWhereInIUD set, the action column's text goes to
                // ValueUtility.GetValueFromTable together with the user's where clause for the
                // table, and the outcome is converted to a boolean. This calls WhereGetter, which
                // reads or fills its own session cache.
                if (DbConvert.ToBoolean(reader["Tbr_UseWhereInIUD"]))
                {
                    string otherTables;
                    string where = WhereGetter(userName, tableName, applicationName, out otherTables);
                    ret = ret & DbConvert.ToBoolean(ValueUtility.GetValueFromTable(DbConvert.ToString(reader[reader.GetOrdinal("TbR_" + action)]), tableName, where));
                }
                else
                {
                    // Otherwise the column text is parsed as an integer and any non-zero value
                    // allows. Example: rows holding '1' then '0' leave ret false, and & cannot
                    // turn it back to true.
                    ret = ret & (DbConvert.ToInt32(DbConvert.ToString(reader["TbR_" + action])) != 0);
                }
            }
            catch (Exception ex)
            {
                if (DisplaySecurityError != null)
                {
                    DisplaySecurityError(ex);
                }
                if (reader != null && !reader.IsClosed)
                {
                    reader.Close();
                }
                // Returning false instead of rethrowing turns any evaluation error into a denial
                // for CanDoAction.
                return false;
            }
            // null tells CanDoAction to continue with the next row.
            return null;
        }

        /// <summary>
        /// Enables logging for the tables the user's roles have logging configured for
        /// </summary>
        public static void ConfigureLogging(string userName)
        {
            // When any role of the user has logging columns set, turns logging on in DataBase. It
            // then records one tuple per rights row with insert, update and delete flags.
            string[] roles;
            string from = GetLoggingFrom(userName, out roles);
            // The count is converted to a boolean, so any non-zero count enables logging.
            if (DbConvert.ToBoolean(ScalarUtility.GetScalar<object>("select count(*) from " + from, roles)))
            {
                DataBase.IsLoggingEnabled = true;
                DbDataReader reader = DataAccess.DataReaderUtility.GetDataReader("select Tbl_Name, Tbr_LogInsert, Tbr_LogUpdate, Tbr_LogDelete, Tbr_UseWhereInIUD from " + from, roles);
                while (reader.Read())
                {
                    // Each flag starts true and GetValue ANDs it once, so it ends as that row's
                    // own evaluated value, or stays true if evaluation fails.
                    bool logInsert = true;
                    bool logUpdate = true;
                    bool logDelete = true;
                    // reader[0] is Tbl_Name. GetValue reads Tbr_UseWhereInIUD and the TbR_Log
                    // columns by name from the same row and evaluates them for CurrentApplication.
                    GetValue(userName, DbConvert.ToString(reader[0]), CurrentApplication, "LogInsert", ref logInsert, reader);
                    GetValue(userName, DbConvert.ToString(reader[0]), CurrentApplication, "LogUpdate", ref logUpdate, reader);
                    GetValue(userName, DbConvert.ToString(reader[0]), CurrentApplication, "LogDelete", ref logDelete, reader);
                    // A table listed under several roles gets one tuple per row.
                    DataBase.LoggedTables.Add(WritableTuplet<string, bool, bool, bool>.Create(DbConvert.ToString(reader[0]), logInsert, logUpdate, logDelete));
                }
                reader.Close();
            }
        }

        /// <summary>
        /// Builds the FROM and WHERE text for ConfigureLogging from the user's roles in
        /// CurrentApplication. The roles array is returned so ConfigureLogging can pass it along
        /// with the query.
        /// </summary>
        private static string GetLoggingFrom(string userName, out string[] roles)
        {
            string applicationName = CurrentApplication;
            string[] applications;
            roles = GetUserRoles(userName, applicationName, null, out applications);
            return GetSchemaPrefix() + "TbR_TableRights join " + GetSchemaPrefix()
                + "Rls_Roles on TbR_TableRights.Rls_Id=Rls_Roles.Rls_id where (Tbr_LogInsert is not null or Tbr_LogInsert <>'' or Tbr_LogUpdate is not null or Tbr_LogUpdate <>'' or Tbr_LogDelete is not null or Tbr_LogDelete <>'') and Rls_Name in "
                + ParameterManipulation.GetWhereWithIn(roles);
        }

        /// <summary>
        /// Stored under the key 'CustomUserInRole'. When set, it replaces the built-in role query
        /// in GetRolesForUser.
        /// </summary>
        public static CustomGetUserRolesDelegate CustomGetUserRoles
        {
            get { return (CustomGetUserRolesDelegate)WebForms.PageValueUtility.SessionValue["CustomUserInRole"]; }
            set { WebForms.PageValueUtility.SessionValue["CustomUserInRole"] = value; }
        }

        /// <summary>
        /// When set, a non-null answer from it decides IsUserInRole without any role lookup.
        /// </summary>
        public static CustomIsUserInRoleDelegate CustomIsUserInRole
        {
            get { return (CustomIsUserInRoleDelegate)WebForms.PageValueUtility.SessionValue["CustomIsUserInRole"]; }
            set { WebForms.PageValueUtility.SessionValue["CustomIsUserInRole"] = value; }
        }

        public static CustomDisallowedFunctionsDelegate CustomDisallowedFunctions
        {
            get { return (CustomDisallowedFunctionsDelegate)WebForms.PageValueUtility.SessionValue["CustomDisallowedFunctions"]; }
            set { WebForms.PageValueUtility.SessionValue["CustomDisallowedFunctions"] = value; }
        }

        public static CustomDisallowedMenuesDelegate CustomDisallowedMenues
        {
            get { return (CustomDisallowedMenuesDelegate)WebForms.PageValueUtility.SessionValue["CustomDisallowedMenues"]; }
            set { WebForms.PageValueUtility.SessionValue["CustomDisallowedMenues"] = value; }
        }

        /// <summary>
        /// When set, supplies the inner select used by GetSecuritySelect. The user and table filter
        /// is still appended after it.
        /// </summary>
        public static CustomSecuritySelectDelegate CustomSecuritySelect
        {
            get { return (CustomSecuritySelectDelegate)WebForms.PageValueUtility.SessionValue["CustomSecuritySelect"]; }
            set { WebForms.PageValueUtility.SessionValue["CustomSecuritySelect"] = value; }
        }

        /// <summary>
        /// When set, creates the table parameter for the security filter in place of the default
        /// Tbl_Name parameter.
        /// </summary>
        public static CustomGetSecurityParameterDelegate CustomGetSecurityParameter
        {
            get { return (CustomGetSecurityParameterDelegate)WebForms.PageValueUtility.SessionValue["CustomGetSecurityParameter"]; }
            set { WebForms.PageValueUtility.SessionValue["CustomGetSecurityParameter"] = value; }
        }

        /// <summary>
        /// Null until set. GetAplId then yields null and the role, menu and function queries drop
        /// the application filter.
        /// </summary>
        public static string CurrentApplication
        {
            get { return (string)WebForms.PageValueUtility.SessionValue["CurrentApplication"]; }
            set { WebForms.PageValueUtility.SessionValue["CurrentApplication"] = value; }
        }

        public static string SecuritySchemaName
        {
            get
            {
                // Defaults to 'Security' on first read and stores that default. Setting an empty
                // string turns the prefix off.
                if (WebForms.PageValueUtility.SessionValue["SchemaName"] == null)
                {
                    WebForms.PageValueUtility.SessionValue["SchemaName"] = "Security";
                }
                return (string)WebForms.PageValueUtility.SessionValue["SchemaName"];
            }
            set { WebForms.PageValueUtility.SessionValue["SchemaName"] = value; }
        }

        public static bool IsUserInRole(string userName, string roleName, string applicationName)
        {
            // 'Public' is granted to every user without consulting the delegates or the database.
            if (roleName == "Public")
            {
                return true;
            }
            string[] roles;
            bool isUserInRole;
            string[] applications;
            // A true return means the custom delegate gave a definite answer; otherwise roles
            // holds the looked-up role names.
            if (GetRolesForUser(userName, roleName, applicationName, null, out roles, out isUserInRole, out applications, null))
            {
                return isUserInRole;
            }
            foreach (string role in roles)
            {
                if (role == roleName)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Passes roleName as the role filter and no application. On the built-in path,
        /// applications then lists the application names where the user holds that role.
        /// </summary>
        public string[] GetApplicationsWhereUserIsInRole(string userName, string roleName)
        {
            string[] applications, roles;
            bool isUserInRole;
            GetRolesForUser(userName, roleName, null, null, out roles, out isUserInRole, out applications, roleName);
            return applications;
        }

        /// <summary>
        /// Both callers pass retVal as null, so only CustomIsUserInRole can supply a preset answer.
        /// A null answer from it falls through to the role lookup.
        /// </summary>
        private static bool GetRolesForUser(string userName, string roleName, string applicationName, bool? retVal, out string[] roles, out bool isUserInRole, out string[] applications, string roleFilter)
        {
            roles = null;
            isUserInRole = false;
            applications = null;
            if (CustomIsUserInRole != null)
            {
                retVal = CustomIsUserInRole(userName, roleName, applicationName, out applications);
            }
            if (retVal.HasValue)
            {
                isUserInRole = retVal.Value;
                return true;
            }
            if (CustomGetUserRoles != null)
            {
                roles = CustomGetUserRoles(userName, applicationName, roleFilter, out applications);
            }
            else
            {
                roles = GetUserRoles(userName, applicationName, roleFilter, out applications);
            }
            return false;
        }

        /// <summary>
        /// Example: schema 'Security' gives 'Security.', while an empty or null schema gives ''.
        /// </summary>
        public static string GetSchemaPrefix()
        {
            if (!string.IsNullOrEmpty(SecuritySchemaName))
            {
                return SecuritySchemaName + ".";
            }
            return "";
        }

        /// <summary>
        /// Matching is exact and case-sensitive; any disallowed entry equal to the menu name
        /// disables it.
        /// </summary>
        public static bool IsMenuEnabled(string menu, string userName, string applicationName)
        {
            foreach (string disallowed in DisallowedMenues(userName, applicationName))
            {
                if (disallowed == menu)
                {
                    return false;
                }
            }
            return true;
        }

        public static bool IsFunctionEnabled(string function, string userName, string applicationName)
        {
            if (StringArrayContains(DisallowedFunctions(userName, applicationName), function))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Linear ordinal comparison that returns false for an empty sequence.
        /// </summary>
        private static bool StringArrayContains(IEnumerable<string> functions, string function)
        {
            foreach (string f in functions)
            {
                if (f == function)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Replaces the {WhereParam...} placeholders with their session values
        /// </summary>
        public static string ArrangeWhereParameters(string ret)
        {
            // Substitutes each {WhereParamName} placeholder with the session value stored under
            // Name, working from the last placeholder to the first. Example:
            // '(Id={WhereParamUser})' looks up session key 'User'. The prefix '{WhereParam' is
            // eleven characters long, hence the offset 11.
            int start;
            while ((start = ret.LastIndexOf("{WhereParam")) >= 0)
            {
                for (int end = start; end < ret.Length; end++)
                {
                    if (ret[end] == '}')
                    {
                        string placeholder = ret.Substring(start, end - start + 1);
                        // Replace swaps every occurrence of this placeholder in one pass, so a
                        // repeated placeholder needs only one lookup.
                        ret = ret.Replace(placeholder, (string)WebForms.PageValueUtility.SessionValue[placeholder.Substring(11, end - start - 11)]);
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Registers ProcessActionIfNeeded with DataBase. DataBase gets this hook only once any
        /// member of PermissionHelper has been touched.
        /// </summary>
        static PermissionHelper()
        {
            Delegates.ProcessActionIfNeededDelegate f = new Delegates.ProcessActionIfNeededDelegate(ProcessActionIfNeeded);
            DataBase.ProcessActionIfNeeded = f;
        }
        /// <summary>
        /// If set the new action processor will be called
        /// </summary>
        public static TriggerActionProcessor TriggerActionProcessor
        {
            // Held per session. When none is set, ProcessActionIfNeeded skips the callback.
            set { WebForms.PageValueUtility.SessionValue["TriggerActionProcessor"] = value; }
            get { return (TriggerActionProcessor)WebForms.PageValueUtility.SessionValue["TriggerActionProcessor"]; }
        }

        /// <summary>
        /// Logs an action
        /// </summary>
        /// <param name="userName"></param>
        /// <param name="action"></param>
        /// <param name="tableName"></param>
        public static void LogAction(string userName, string action, string tableName)
        {
            // Every value, the current time included, is bound as an AnsiString parameter.
            DbParameter pDate = ParameterUtility.GetParameter<DbParameter>("WbL_Date", DbType.AnsiString, DateTime.Now);
            DbParameter pUserName = ParameterUtility.GetParameter<DbParameter>("WbL_UserName", DbType.AnsiString, userName);
            DbParameter pAction = ParameterUtility.GetParameter<DbParameter>("WbL_Action", DbType.AnsiString, action);
            // The client address is read from the current request, so this needs an active HTTP
            // context.
            DbParameter pRemoteIp = ParameterUtility.GetParameter<DbParameter>("WbL_RemoteIp", DbType.AnsiString, WebForms.HttpContextInternal.Request.ServerVariables["REMOTE_ADDR"]);
            DbParameter pTableName = ParameterUtility.GetParameter<DbParameter>("WbL_TableName", DbType.AnsiString, tableName);

            SetUtility.SetData("INSERT INTO WbL_WebLog(WbL_Date,WbL_UserName,WbL_Action,WbL_RemoteIp,WbL_TableName)"
               + "VALUES (" + pDate.ParameterName + " ," + pUserName.ParameterName + " ,"
               + pAction.ParameterName + " ," + pRemoteIp.ParameterName + " ," + pTableName.ParameterName + " )"
               , pDate, pUserName, pAction, pRemoteIp, pTableName);
            // Runs after the insert, so the new row is among the rows the trigger check counts.
            ProcessActionIfNeeded(action, tableName);
        }

        /// <summary>
        /// Looks up a trigger configuration for the table. When the log holds at least WLT_Number
        /// matching rows no older than WLT_Milliseconds, it passes those rows to the session's
        /// TriggerActionProcessor.
        /// </summary>
        private static void ProcessActionIfNeeded(string action, string tableName)
        {
            DbDataReader reader = DataAccess.DataReaderUtility.GetDataReader("select * from Security.[WLT_WebLogTriggers] where WLT_TableName={0}", tableName);
            DataTable table = null;
            int count = 0;
            // Only the first trigger row for the table is used.
            if (reader.Read())
            {
                table = DataTableUtility.GetDataTableFromSelect("select * from Security.WbL_WebLog where Table_Name={0} and WbL_Date>=dateadd(millisecond,-{1},{2})", CommandType.Text, tableName, reader["WLT_Milliseconds"], DateTime.Now);
                string s = DbConvert.ToString(reader["WLT_ActionToCall"]);
                count = DbConvert.ToInt32(reader["WLT_Number"]);
            }
            reader.Close();
            // Example: WLT_Number 3 and three rows inside the window call the processor. With no
            // trigger row, table stays null and nothing happens.
            if (table != null && count <= table.Rows.Count)
            {
                TriggerActionProcessor?.ProcessActionTrigger(action, tableName, table);
            }
        }

        /// <summary>
        /// Returns null for a null name; otherwise returns the Apl_Id found by name, converted with
        /// ToInt32OrNull.
        /// </summary>
        private static int? GetAplId(string applicationName)
        {
            if (applicationName == null)
            {
                return null;
            }
            return DbConvert.ToInt32OrNull(ScalarUtility.GetScalar<object>("SELECT Apl_Id FROM " + GetSchemaPrefix() + "Apl_Applications where Apl_Name={0}", applicationName));
        }

        /// <summary>
        /// Returns the user's role names, limited to the given application plus Apl_Id 0 when its
        /// id is known. Optionally it also returns the applications where the user holds
        /// roleFilter.
        /// </summary>
        private static string[] GetUserRoles(string userName, string applicationName, string roleFilter, out string[] applications)
        {
            int? aplId = GetAplId(applicationName);
            string rolesSelect = "SELECT     Rls_Roles.Rls_Name FROM         " + GetSchemaPrefix() + "UHS_UserHasRole INNER JOIN " +
                         "                      " + GetSchemaPrefix() + "Rls_Roles ON UHS_UserHasRole.Rls_Id = Rls_Roles.Rls_Id INNER JOIN " +
                         "                      " + GetSchemaPrefix() + "Usr_Users ON UHS_UserHasRole.Usr_Name = Usr_Users.Usr_Name WHERE     (Usr_Users.Usr_Name = {0})";
            string[] roles;
            if (aplId != null)
            {
                // Rows with Apl_Id 0 apply to every application.
                roles = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect(rolesSelect + " AND (UHS_UserHasRole.Apl_Id=({1}) or UHS_UserHasRole.Apl_Id = 0)", userName, aplId);
            }
            else
            {
                roles = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect(rolesSelect, userName);
            }
            if (!string.IsNullOrEmpty(roleFilter))
            {
                // Reuses the role query with its select list swapped for the application name and
                // adds a role-name filter. This query has no application restriction.
                applications = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect(rolesSelect.Replace("SELECT     Rls_Roles.Rls_Name", "SELECT     (select apl_Name from " + GetSchemaPrefix() + "apl_Applications where apl_id=UHS_UserHasRole.Apl_Id)")
                    + " AND Rls_Roles.Rls_Name ={1}", userName, roleFilter);
            }
            else
            {
                applications = null;
            }
            // 'Public' is prepended only when the user has at least one role. For example,
            // ['Admin'] becomes ['Public', 'Admin'], while an empty array stays empty.
            if (roles.Length != 0)
            {
                List<string> list = new List<string>(roles);
                list.Insert(0, "Public");
                roles = list.ToArray();
            }
            return roles;
        }

        /// <summary>
        /// Gets the Menues the calling user is not allowed to use
        /// </summary>
        /// <returns></returns>
        public static string[] DisallowedMenues(string userName, string applicationName)
        {
            // The cache is keyed by user name only, so the applicationName of the first call
            // decides the cached list for the session.
            if (WebForms.PageValueUtility.SessionValue["DisallowedMenues" + userName] == null)
            {
                string[] menues;
                // A custom delegate's result is cached too. A null result leaves the cache empty,
                // so the next call computes again.
                if (CustomDisallowedMenues != null)
                {
                    menues = CustomDisallowedMenues(userName, applicationName);
                }
                else
                {
                    int? aplId = GetAplId(applicationName);
                    if (aplId == null)
                    {
                        // Rows whose Rls_Id is 0 pass the filter whatever the user name is.
                        menues = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect("SELECT     RDM_RoleDontHasMenu.RDM_Menu FROM         " + GetSchemaPrefix() + "RDM_RoleDontHasMenu INNER JOIN " +
                        "                      " + GetSchemaPrefix() + "UHS_UserHasRole ON RDM_RoleDontHasMenu.Rls_Id = UHS_UserHasRole.Rls_Id AND UHS_UserHasRole.Apl_Id=RDM_RoleDontHasMenu.Apl_Id INNER JOIN " +
                        "                      " + GetSchemaPrefix() + "Usr_Users ON UHS_UserHasRole.Usr_Name = Usr_Users.Usr_Name WHERE     RDM_RoleDontHasMenu.Rls_Id=0 or (Usr_Users.Usr_Name = {0})", userName);

                    }
                    else
                    {
                        menues = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect("SELECT     RDM_RoleDontHasMenu.RDM_Menu FROM         " + GetSchemaPrefix() + "RDM_RoleDontHasMenu INNER JOIN " +
                                     "                      " + GetSchemaPrefix() + "UHS_UserHasRole ON RDM_RoleDontHasMenu.Rls_Id = UHS_UserHasRole.Rls_Id AND UHS_UserHasRole.Apl_Id=RDM_RoleDontHasMenu.Apl_Id INNER JOIN " +
                                     "                      " + GetSchemaPrefix() + "Usr_Users ON UHS_UserHasRole.Usr_Name = Usr_Users.Usr_Name WHERE     RDM_RoleDontHasMenu.Rls_Id=0 or (Usr_Users.Usr_Name = {0}" +
                                     " AND (UHS_UserHasRole.Apl_Id=({1}) or UHS_UserHasRole.Apl_Id = 0))", userName, aplId);
                    }
                }
                WebForms.PageValueUtility.SessionValue["DisallowedMenues" + userName] = menues;
            }
            return (string[])WebForms.PageValueUtility.SessionValue["DisallowedMenues" + userName];
        }
        /// <summary>
        /// Gets the functions the calling user is not allowed to use
        /// </summary>
        /// <returns></returns>
        public static string[] DisallowedFunctions(string userName, string applicationName)
        {
            // Same pattern as DisallowedMenues, using RDF_RoleDontHasFunctions and its own cache
            // key per user name.
            if (WebForms.PageValueUtility.SessionValue["DisallowedFunctions" + userName] == null)
            {
                string[] menues;
                if (CustomDisallowedFunctions != null)
                {
                    menues = CustomDisallowedFunctions(userName, applicationName);
                }
                else
                {

                    int? aplId = GetAplId(applicationName);
                    if (aplId != null)
                    {

                        menues = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect("SELECT     RDF_RoleDontHasFunctions.RDF_Function FROM         " + GetSchemaPrefix() + "RDF_RoleDontHasFunctions INNER JOIN " +
                                     "                      " + GetSchemaPrefix() + "UHS_UserHasRole ON RDF_RoleDontHasFunctions.Rls_Id = UHS_UserHasRole.Rls_Id AND UHS_UserHasRole.Apl_Id=RDF_RoleDontHasFunctions.Apl_Id INNER JOIN " +
                                     "                      " + GetSchemaPrefix() + "Usr_Users ON UHS_UserHasRole.Usr_Name = Usr_Users.Usr_Name WHERE     RDF_RoleDontHasFunctions.Rls_Id=0 or (Usr_Users.Usr_Name = {0}" +
                                     " AND (UHS_UserHasRole.Apl_Id=({1}) or UHS_UserHasRole.Apl_Id = 0))", userName, aplId);
                    }
                    else
                    {
                        menues = SqlUtility.SqlCommandCreator.GetStringArrayFromSelect("SELECT     RDF_RoleDontHasFunctions.RDF_Function FROM         " + GetSchemaPrefix() + "RDF_RoleDontHasFunctions INNER JOIN " +
                            "                      " + GetSchemaPrefix() + "UHS_UserHasRole ON RDF_RoleDontHasFunctions.Rls_Id = UHS_UserHasRole.Rls_Id AND UHS_UserHasRole.Apl_Id=RDF_RoleDontHasFunctions.Apl_Id INNER JOIN " +
                            "                      " + GetSchemaPrefix() + "Usr_Users ON UHS_UserHasRole.Usr_Name = Usr_Users.Usr_Name WHERE     RDF_RoleDontHasFunctions.Rls_Id=0 or (Usr_Users.Usr_Name = {0})", userName);
                    }
                }
                WebForms.PageValueUtility.SessionValue["DisallowedFunctions" + userName] = menues;
            }
            return (string[])WebForms.PageValueUtility.SessionValue["DisallowedFunctions" + userName];
        }
        /// <summary>
        /// Doubles single quotes so the value can sit inside a quoted SQL literal: a'b becomes
        /// a''b, and null stays null.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
        /// <summary>
        /// Returns the rights query for the user and table, filtered by a WHERE built from
        /// DbParameters, and hands back those parameters so callers can bind them.
        /// </summary>
        private static string GetSecuritySelect(string userName, string tableName, string applicationName, out DbParameter usrName, out DbParameter tblName, out DbParameter aplName)
        {
            string strSql;
            if (CustomSecuritySelect != null)
            {
                strSql = CustomSecuritySelect(userName, applicationName);
            }
            else
            {
                string userLiteral = EscapeSqlLiteral(userName);
                string applicationLiteral = EscapeSqlLiteral(applicationName);
                // The derived table T unions two sets of rights. One is granted through the user's
                // roles in the named application or Apl_Id 0. The other is the rights of Rls_Id 1,
                // listed for any user under the given user name.
                strSql = "SELECT * FROM (SELECT     Usr_Users.Usr_Name, TbR_TableRights.Tbl_Name,  TbR_TableRights.Tbr_OtherTables,  TbR_TableRights.TbR_Where, TbR_TableRights.Tbr_CanInsert,  "
                                                + "TbR_TableRights.Tbr_CanUpdate, TbR_TableRights.Tbr_CanDelete, TbR_TableRights.Tbr_UseWhereInIUD, TbR_TableRights.Tbr_LogInsert, TbR_TableRights.Tbr_LogUpdate, TbR_TableRights.Tbr_LogDelete  FROM         " + GetSchemaPrefix() + "Rls_Roles INNER JOIN "
                                                + "" + GetSchemaPrefix() + "UHS_UserHasRole ON Rls_Roles.Rls_Id = UHS_UserHasRole.Rls_Id "
                                                + "INNER JOIN " + GetSchemaPrefix() + "Usr_Users ON UHS_UserHasRole.Usr_Name = Usr_Users.Usr_Name INNER JOIN "
                                                + "" + GetSchemaPrefix() + "TbR_TableRights ON Rls_Roles.Rls_Id = TbR_TableRights.Rls_Id WHERE UHS_UserHasRole.Apl_Id = TbR_TableRights.Apl_Id AND "
                                                + " (UHS_UserHasRole.Apl_Id = (SELECT Apl_Id FROM " + GetSchemaPrefix() + "Apl_Applications where Apl_Name='" + applicationLiteral + "') or UHS_UserHasRole.Apl_Id = 0) UNION "
                                                + "SELECT '" + userLiteral + "', Tbl_Name,Tbr_OtherTables, Tbr_Where, TbR_TableRights.Tbr_CanInsert,  "
                                    + "TbR_TableRights.Tbr_CanUpdate, TbR_TableRights.Tbr_CanDelete, TbR_TableRights.Tbr_UseWhereInIUD, TbR_TableRights.Tbr_LogInsert, TbR_TableRights.Tbr_LogUpdate, TbR_TableRights.Tbr_LogDelete"
                                    + "  FROM " + GetSchemaPrefix() + "Tbr_TableRights WHERE Tbr_TableRights.Rls_Id=1 AND "
                                                + "(Tbr_TableRights.Apl_Id = (SELECT Apl_Id FROM " + GetSchemaPrefix() + "Apl_Applications where Apl_Name='" + applicationLiteral + "') or Tbr_TableRights.Apl_Id = 0)) T ";
            }
            List<DbParameter> parameters = new List<DbParameter>();
            // The user parameter is the only OR term, so the parenthesised group is a single
            // condition.
            usrName = ParameterUtility.GetParameter<DbParameter>("Usr_Name", DbType.AnsiString, userName);
            parameters.Add(usrName);
            string cmdLine = SqlUtility.SqlCommandCreator.GetWhere(" OR ", parameters.ToArray());
            if (CustomGetSecurityParameter != null)
            {
                tblName = CustomGetSecurityParameter(tableName);
            }
            else
            {
                tblName = ParameterUtility.GetParameter<DbParameter>("Tbl_Name", DbType.AnsiString, tableName);
            }
            cmdLine = "(" + cmdLine + ") AND " + SqlUtility.SqlCommandCreator.GetWhere(tblName);
            // Prefixes the user column with the alias T so the filter targets the derived table.
            strSql = strSql + " WHERE " + cmdLine.Replace(usrName.SourceColumn + "=", "T." + usrName.SourceColumn + "=");
            // aplName is only built here; callers bind it when it is non-null.
            if (applicationName != null)
            {
                aplName = ParameterUtility.GetParameter<DbParameter>("ApplicationName", DbType.AnsiString, applicationName);
            }
            else
            {
                aplName = null;
            }
            return strSql;
        }
        public static string GetDomainFromUserName(ref string userName, bool returnMachineNameIfNoDomain)
        {
            string domain;
            if (userName.Contains(@"\"))
            {
                string[] u1 = userName.Split('\\');
                domain = u1[0];
                userName = u1[1];
            }
            else
            {
                domain = returnMachineNameIfNoDomain ? Environment.MachineName : null;
            }
            return domain;
        }
    }
}
