using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text;
using DataLibrary.WebForms;
#if !SILVERLIGHT_2 
using DataLibrary.DataAccess.Utility;
#endif
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.HelperClasses;


namespace DataLibrary.DataAccess.Utility
{
    public class SetDataValidator
    {
        private static string DoValidate(IEnumerable<DbParameter> parameters, string[] fieldNames, Type[] fieldTypes, int[] columnSizes)
        {
            foreach (DbParameter p in parameters)
            {
                for (int j = 0; j < fieldNames.Length; j++)
                {
                    if (p.SourceColumn == fieldNames[j] || (DataBase.ConvertNamesToUpperCase && p.SourceColumn.ToUpper()  == fieldNames[j].ToUpper()))
                    {
                        if (p.Value != null  && p.Value is string )
                        {
                         p.Value = ( (string) p.Value).TrimEnd(null);   
                        }
                        string v = p.Value == DBNull.Value ? "" : Convert.ToString(p.Value);
                        
                        if (fieldTypes[j] == typeof(string) && columnSizes[j] > 0 && columnSizes[j] < v.Length)
                        {
                            return fieldNames[j];
                        }
                        break;
                    }
                }
            }
            return null;
        }

        public static string ValidateSetData(DbParameter [] parameters, string select)
        {
            string[] fieldNames;
            Type[] fieldTypes;
            string[] tableNames;
            int[] columnSizes;
            string[] primaryKeys;
            bool[] isAutoIncrement;
            bool[] isReadOnly;

            SchemaUtility.GetSchemaFromSelect(select, out fieldNames, out fieldTypes, out tableNames, out
                columnSizes, out primaryKeys, out isAutoIncrement, out isReadOnly);

            return DoValidate(parameters, fieldNames, fieldTypes, columnSizes);

        }

        public static string ValidateSetDataFromTableName(DbParameter[] parameters, string tableName)
        {
            string[] fieldNames;
            Type[] fieldTypes;
            string[] tableNames;
            int[] columnSizes;
            string[] primaryKeys;
            bool[] isAutoIncrement;
            bool[] isReadOnly;

            SchemaUtility.GetSchema(tableName, out fieldNames, out
                fieldTypes, out tableNames, out
                columnSizes, out primaryKeys, out
                isAutoIncrement, out
            isReadOnly);

            return DoValidate(parameters, fieldNames, fieldTypes, columnSizes);           

        }
    }

    public class SetUtilityLogger
    {
        public static void DoLogCommand(string commandText, CommandType commandType, DbParameter[] parameters)
        {
            if (!DataBase.IsLoggingEnabled) return;
             
            bool isInsert;
            bool isUpdate;
            bool isDelete;
            bool isSelectInto;
            string tableName = CommandTypeDiscoverer.DiscoverCommandType(commandText, commandType, out
                                                                  isSelectInto, out isInsert, out isUpdate, out isDelete);
           
            var sb = new StringBuilder();
            
            if (tableName == null) tableName = commandText;
            int foundTableIndex = -1;

            for (int i = 0; i < DataBase.LoggedTables.Count; i++)
            {
                if (DataBase.LoggedTables[i].Item1.ToLower() == tableName.ToLower())
                {
                    foundTableIndex = i;
                    break;
                }
            }
            
            if (foundTableIndex >= 0)
            {
                if ((isInsert && DataBase.LoggedTables[foundTableIndex].Item2) || (isUpdate && DataBase.LoggedTables[foundTableIndex].Item3) ||
                    (isDelete && DataBase.LoggedTables[foundTableIndex].Item4) || (!isUpdate && !isDelete && !isInsert))
                {

                    sb.AppendFormat("Command: {0} Type: {1} Parameters: {2}", commandText, commandType, ParameterManipulation.GetStringDescribingParameters(parameters));


                    if (isUpdate || isDelete)
                    {
                        int whereIndex = commandText.ToLower().IndexOf(" where ");
                        string where = whereIndex >= 0 ? commandText.Substring(whereIndex) : "";
                        string selectString = "select * from " + DataBase.BeginDelimiter + tableName +
                                       DataBase.EndDelimiter + where;

                        var w = new System.IO.StringWriter();
                        DataTableUtility.GetDataTableFromSelect(selectString, parameters).WriteXml(w, XmlWriteMode.IgnoreSchema);
                        w.Close();

                        sb.AppendLine(w.GetStringBuilder().ToString());
                    }

                    DataBase.IsLoggingEnabled = false;
                    bool oldValue = DataBase.IsPatchingConnectionString;
                    DataBase.IsPatchingConnectionString = false;
                    try
                    {
                        try
                        {

                            SetUtility.SetData(
                               "INSERT INTO [Security].[WbL_WebLog] ([WbL_Date] ,[WbL_UserName] ,[WbL_Action] ,[WbL_RemoteIp] ,[WbL_TableName]) VALUES ({0},{1}, {2}, {3}, {4})",
                               DateTime.Now, HttpContextInternal.UserName, sb.ToString(), HttpContextInternal.RemoteIp, tableName);
                        }
                        catch (Exception ex)
                        {
                            throw ExceptionThrower.CreateException("Error in DoLogCommand", ex);
                        }
                        DataBase.ProcessActionIfNeeded(sb.ToString(), tableName);
                    }
                    finally
                    {
                        DataBase.IsPatchingConnectionString = oldValue;
                        DataBase.IsLoggingEnabled = true;
                    }
                }
                
            }
        }
    }
}
