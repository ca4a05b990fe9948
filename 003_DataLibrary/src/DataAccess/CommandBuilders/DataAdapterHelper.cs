/*
 * Builds select, update, delete and insert SQL for a table from its column names, types and
 * auto-increment flags. It also builds parameter descriptions (name, DbType, source column,
 * DataRowVersion) for each statement. CreateCommandsTexts first looks for the table in the string
 * from the shared PropertyValueUtility; if the table is found, the texts and arrays come from
 * application state under keys such as "Orders-UpdateCommand", and if not, they are generated and
 * handed to SaveIfModified. CreateDataAdapterCommandsWithoutPrimaryKey turns the results into
 * provider commands on a DbDataAdapter. Without a primary key, update and delete match a row by
 * comparing every column to its original value, treating two nulls as equal.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.DataBaseSchema;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.CommandBuilders
{
    public class DataAdapterHelper
    {
        /// <summary>
        /// Shared by every caller of this static class; built with the "DataAdapterHelper" name and
        /// "DbDataAdapters.config", and used for the loaded flag, the lookup string, loading and
        /// saving.
        /// </summary>
        internal static PropertyValueUtility _propertyValueUtility = new PropertyValueUtility(
              "DataAdapterHelper",
              "DbDataAdapters.config");
        /// <summary>
        /// Passes straight through to the shared utility's flag.
        /// </summary>
        public static bool IsLoaded
        {
            get { return _propertyValueUtility.IsLoaded; }
            set { _propertyValueUtility.IsLoaded = value; }
        }

        /// <summary>
        /// Asks the utility to load three parameter arrays, each typed as WritableTuplet&lt;string,
        /// DbType, string, DataRowVersion&gt;, and four command strings; the names match the
        /// suffixes CreateCommandsTexts reads from application state.
        /// </summary>
        internal static void LoadDataAdapterHelperSettings()
        {
            WritableTuplet<string, Type>[] parametersTuplet = new[]
                                                                 {
                                                                  WritableTuplet<string, Type>.Create(
                                                                        "UpdateParameters",
                                                                        typeof (
                                                                            WritableTuplet
                                                                            <string, DbType, string,
                                                                            DataRowVersion>)),
                                                                        WritableTuplet<string, Type>.Create(
                                                                                "DeleteParameters",
                                                                                typeof (
                                                                                    WritableTuplet
                                                                                    <string, DbType, string,
                                                                                    DataRowVersion>)),
                                                                        WritableTuplet<string, Type>.Create(
                                                                                "InsertParameters",
                                                                                typeof (
                                                                                    WritableTuplet
                                                                                    <string, DbType, string,
                                                                                    DataRowVersion>))
                                                                    };

            string[] commandTuplet = new[] { "SelectCommand", "UpdateCommand", "DeleteCommand", "InsertCommand" };
            _propertyValueUtility.LoadValuesFromConfigFile(parametersTuplet, commandTuplet);
        }

        /// <summary>
        /// Creates the four commands from the provider factory and attaches the generated texts.
        /// Update, delete and insert take the select command's Connection as it stands when they
        /// are created. Each command gets its parameters, so the adapter can fill them from the
        /// row's Current or Original values.
        /// </summary>
        internal static void CreateDataAdapterCommandsWithoutPrimaryKey(string tableName,
                                                                          DbDataAdapter dataAdapter,
                                                                          string[] fieldNames, Type[] fieldTypes,
                                                                          bool[] isAutoIncrement)
        {
            WritableTuplet<string, DbType, string, DataRowVersion>[] updateParameters;
            string updateCommand;

            WritableTuplet<string, DbType, string, DataRowVersion>[] deleteParameters;
            string deleteCommand;
            WritableTuplet<string, DbType, string, DataRowVersion>[] insertParameters;
            string insertCommand;
            string selectCommand;
            CreateCommandsTexts(tableName, fieldNames, fieldTypes, isAutoIncrement, out selectCommand, out updateParameters, out updateCommand, out deleteParameters, out deleteCommand, out insertParameters, out insertCommand);

            dataAdapter.SelectCommand = DataBase.Factory.CreateCommand();
            dataAdapter.SelectCommand.CommandText = selectCommand;

            dataAdapter.UpdateCommand = DataBase.Factory.CreateCommand();
            dataAdapter.UpdateCommand.Connection = dataAdapter.SelectCommand.Connection;
            dataAdapter.UpdateCommand.CommandText = updateCommand;

            //Creating Update parameter
            AddParametersToCommand(updateParameters, dataAdapter.UpdateCommand);

            dataAdapter.DeleteCommand = DataBase.Factory.CreateCommand();
            dataAdapter.DeleteCommand.Connection = dataAdapter.SelectCommand.Connection;
            dataAdapter.DeleteCommand.CommandText = deleteCommand;

            AddParametersToCommand(deleteParameters, dataAdapter.DeleteCommand);

            dataAdapter.InsertCommand = DataBase.Factory.CreateCommand();
            dataAdapter.InsertCommand.Connection = dataAdapter.SelectCommand.Connection;
            dataAdapter.InsertCommand.CommandText = insertCommand;

            AddParametersToCommand(insertParameters, dataAdapter.InsertCommand);
        }

        /// <summary>
        /// fieldNames[i], fieldTypes[i] and isAutoIncrement[i] describe the same column, so the
        /// three arrays must be the same length.
        /// </summary>
        public static void CreateCommandsTexts(string tableName,
            string[] fieldNames,
            Type[] fieldTypes,
            bool[] isAutoIncrement,
            out string selectCommand,
            out WritableTuplet<string, DbType, string, DataRowVersion>[] updateParameters,
            out string updateCommand,
            out WritableTuplet<string, DbType, string, DataRowVersion>[] deleteParameters,
            out string deleteCommand,
            out WritableTuplet<string, DbType, string, DataRowVersion>[] insertParameters,
            out string insertCommand)
        {
            // The lookup string is read before the settings are loaded, and it is passed as a copy
            // because the check takes it by ref.
            string stringToSearch = _propertyValueUtility.GetStringToSearch();
            LoadDataAdapterHelperSettings();
            string obj = stringToSearch;
            // When the table name is found, every text and parameter array is read back from
            // application state under tableName plus a suffix, and the casts expect the stored
            // objects to have those types.
            if (!ArraySerializer.KeyValueNotContainsName(ref obj, tableName))
            {
                selectCommand = (string)HttpContextInternal.Application[tableName + "-SelectCommand"];
                updateParameters = (WritableTuplet<string, DbType, string, DataRowVersion>[])HttpContextInternal.Application[tableName + "-UpdateParameters"];
                updateCommand = (string)HttpContextInternal.Application[tableName + "-UpdateCommand"];
                deleteParameters = (WritableTuplet<string, DbType, string, DataRowVersion>[])HttpContextInternal.Application[tableName + "-DeleteParameters"];
                deleteCommand = (string)HttpContextInternal.Application[tableName + "-DeleteCommand"];
                insertParameters = (WritableTuplet<string, DbType, string, DataRowVersion>[])HttpContextInternal.Application[tableName + "-InsertParameters"];
                insertCommand = (string)HttpContextInternal.Application[tableName + "-InsertCommand"];
            }
            else
            {
                // One where clause serves both update and delete.
                string where = CreateWhere(fieldNames);

                selectCommand = GetSelect(tableName, fieldNames);
                updateCommand = CreateUpdate(tableName, fieldNames, fieldTypes, isAutoIncrement, where, out updateParameters);

                deleteCommand = CreateDelete(tableName, fieldNames, fieldTypes, where, out deleteParameters);
                insertCommand = CreateInsert(tableName, fieldNames, fieldTypes, isAutoIncrement, out insertParameters);
                WritableTuplet<string, string>[] stringTuplet = new[]
                                                                    {
                                                                        WritableTuplet<string, string>.Create("SelectCommand", selectCommand),
                                                                        WritableTuplet<string, string>.Create("InsertCommand", insertCommand),
                                                                        WritableTuplet<string, string>.Create("UpdateCommand", updateCommand),
                                                                        WritableTuplet<string, string>.Create("DeleteCommand", deleteCommand)
                                                                    };
                WritableTuplet<string, Array>[] parametersTuplet = new[]
                                                                       {
                                                                           WritableTuplet<string, Array>.Create(
                                                                               "InsertParameters", insertParameters),
                                                                           WritableTuplet<string, Array>.Create(
                                                                               "UpdateParameters", updateParameters),
                                                                           WritableTuplet<string, Array>.Create(
                                                                               "DeleteParameters", deleteParameters)
                                                                       };
                // Hands the new texts and arrays to the utility keyed by table name; whether
                // anything is stored depends on SaveIfModified.
                _propertyValueUtility.SaveIfModified(tableName, stringTuplet, parametersTuplet);
            }
        }

        private static void AddParametersToCommand(WritableTuplet<string, DbType, string, DataRowVersion>[] parameters,
                                                   DbCommand dbCommand)
        {
            for (int i = 0; i < parameters.Length; i++)
            {
                var parameterToAdd = parameters[i].Item1;
                var parameterPrefix = ParameterNamesUtility.GetParameterPrefix();
                if (!String.IsNullOrEmpty(parameterPrefix) && parameterToAdd.StartsWith(parameterPrefix))
                {
                    parameterToAdd = parameterToAdd.Substring(parameterPrefix.Length);
                }
                var dataParameter = ParameterUtility.GetParameter<DbParameter>(parameterToAdd);
                dataParameter.DbType = parameters[i].Item2;
                dataParameter.SourceColumn = parameters[i].Item3;
                dataParameter.SourceVersion = parameters[i].Item4;
                dbCommand.Parameters.Add(dataParameter);
            }
        }

        /// <summary>
        /// Builds a null-safe match on every column, because "col = value" is not true in SQL when
        /// both sides are null. For {Id, Name} it gives " where  ((Id is null and P is null) or Id
        /// = P) AND ((Name is null ...", where P is the name GetParameterName makes from
        /// "Original_Id" or "Original_Name".
        /// </summary>
        private static string CreateWhere(string[] fieldNames)
        {
            string result = " where ";
            for (int i = 0; i < fieldNames.Length; i++)
            {
                if (i != 0)
                {
                    result += " AND";
                }
                result += " ((" + fieldNames[i] + " is null and " + ParameterNamesUtility.GetParameterName("Original_" + fieldNames[i]) + " is null) or " + fieldNames[i] + " = " + ParameterNamesUtility.GetParameterName("Original_" + fieldNames[i]) + ")";
            }
            return result;
        }
        /// <summary>
        /// Lists the table's columns in order, so columns A and B with "T" give "SELECT A, B FROM
        /// T".
        /// </summary>
        public static string GetSelect(DataTable dataTableToSave,
                                string tableName)
        {
            string selectString = "";
            for (int i = 0; i <= dataTableToSave.Columns.Count - 1; i++)
            {
                selectString += dataTableToSave.Columns[i].ColumnName;
                if (i != dataTableToSave.Columns.Count - 1)
                {
                    selectString += ", ";
                }
            }

            return "SELECT " + selectString + " FROM " + tableName;
        }
        /// <summary>
        /// Same format as the DataTable overload, with the names taken from the array.
        /// </summary>
        public static string GetSelect(string tableName,
                          string[] fieldNames)
        {
            string selectString = "";
            for (int i = 0; i <= fieldNames.Length - 1; i++)
            {
                selectString += fieldNames[i];
                if (i != fieldNames.Length - 1)
                {
                    selectString += ", ";
                }
            }

            return "SELECT " + selectString + " FROM " + tableName;
        }
        /// <summary>
        /// Adds one Original-version parameter per column, named from "Original_" plus the column,
        /// which are the same names CreateWhere puts in the where clause.
        /// </summary>
        private static string CreateDelete(string tableName,
                                           string[] fieldNames, Type[] fieldTypes,
                                           string where,
                                           out WritableTuplet<string, DbType, string, DataRowVersion>[] parameters)
        {
            string deleteString = "delete from ";
            deleteString = deleteString + tableName + " ";

            List<WritableTuplet<string, DbType, string, DataRowVersion>> tuplets = new List<WritableTuplet<string, DbType, string, DataRowVersion>>();

            for (int i = 0; i < fieldNames.Length; i++)
            {
                tuplets.Add(WritableTuplet<string, DbType, string, DataRowVersion>.Create(ParameterNamesUtility.GetParameterName
                                     ("Original_" + fieldNames[i]), DbTypeMapper.ToDbType(fieldTypes[i]),
                                     fieldNames[i], DataRowVersion.Original));
            }

            string returnvalue = deleteString + where;
            parameters = tuplets.ToArray();
            return returnvalue;

        }

        /// <summary>
        /// counter counts the auto-increment columns seen so far, so i - counter is the number of
        /// columns already written, and every column but the first gets a comma. For Id (auto),
        /// Name, Age: Id is skipped with counter 1, Name gives "Name = P" with no comma, and Age
        /// gives ", Age = P".
        /// </summary>
        private static string CreateUpdate(string tableName,
                                           string[] fieldNames, Type[] fieldTypes, bool[] isAutoIncrement,
                                           string where,
                                           out WritableTuplet<string, DbType, string, DataRowVersion>[] parameters)
        {
            string updateString = "update " + tableName + " set ";
            List<WritableTuplet<string, DbType, string, DataRowVersion>> tuplets = new List<WritableTuplet<string, DbType, string, DataRowVersion>>();

            int counter = 0;
            for (int i = 0; i < fieldNames.Length; i++)
            {
                if (!isAutoIncrement[i])
                {
                    if ((i - counter) != 0)
                    {
                        updateString += ", ";
                    }
                    updateString = updateString + fieldNames[i] + " = " + ParameterNamesUtility.GetParameterName(fieldNames[i]);
                }
                else
                {
                    counter++;
                }
                // A Current-version parameter is added for every column, including auto-increment
                // ones left out of the set list.
                tuplets.Add(WritableTuplet<string, DbType, string, DataRowVersion>.Create(ParameterNamesUtility.GetParameterName(fieldNames[i]), DbTypeMapper.ToDbType(fieldTypes[i]), fieldNames[i], DataRowVersion.Current));
            }
            // Then comes one Original-version parameter per column for the where clause, so the
            // array holds twice as many entries as there are columns.
            for (int i = 0; i < fieldNames.Length; i++)
            {
                tuplets.Add(WritableTuplet<string, DbType, string, DataRowVersion>.Create(ParameterNamesUtility.GetParameterName("Original_" + fieldNames[i]), DbTypeMapper.ToDbType(fieldTypes[i]), fieldNames[i], DataRowVersion.Original));
            }
            string returnvalue = updateString + where;
            parameters = tuplets.ToArray();
            return returnvalue;
        }

        /// <summary>
        /// Columns and values follow the same counter rule as CreateUpdate, so both lists skip
        /// auto-increment columns and keep the same order; for example, Id (auto), Name, Age gives
        /// "insert into T (Name, Age) values (P, P)", with each P from GetParameterName.
        /// </summary>
        private static string CreateInsert(string tableName,
                                           string[] fieldNames,
                                           Type[] fieldTypes, bool[] isAutoIncrement,
                                           out WritableTuplet<string, DbType, string, DataRowVersion>[] parameters)
        {
            int counter = 0;
            string insertString = "insert into ";
            insertString = insertString + tableName + " (";
            for (int i = 0; i <= fieldNames.Length - 1; i++)
            {
                if (isAutoIncrement[i])
                {
                    counter++;
                    continue;
                }
                if ((i - counter) != 0)
                {
                    insertString += ", ";
                }
                insertString += fieldNames[i];
            }
            string insertStringValues = ") values (";
            // Reset so the values list counts skipped columns from the start again.
            counter = 0;
            for (int i = 0; i <= fieldNames.Length - 1; i++)
            {
                if (isAutoIncrement[i])
                {
                    counter++;
                    continue;
                }
                if ((i - counter) != 0)
                {
                    insertStringValues += ", ";
                }
                insertStringValues += ParameterNamesUtility.GetParameterName(fieldNames[i]);
            }
            insertStringValues += ")";

            List<WritableTuplet<string, DbType, string, DataRowVersion>> tuplets = new List<WritableTuplet<string, DbType, string, DataRowVersion>>();
            // Parameters are made only for the columns in the statement text, so auto-increment
            // ones are skipped and the parameters stay aligned by position.
            for (int i = 0; i < fieldNames.Length; i++)
            {
                if (isAutoIncrement[i])
                {
                    continue;
                }
                tuplets.Add(WritableTuplet<string, DbType, string, DataRowVersion>.Create(ParameterNamesUtility.GetParameterName(fieldNames[i]), DbTypeMapper.ToDbType(fieldTypes[i]), fieldNames[i], DataRowVersion.Current));
            }
            string returnvalue = insertString + insertStringValues;
            parameters = tuplets.ToArray();
            return returnvalue;
        }

    }
}
