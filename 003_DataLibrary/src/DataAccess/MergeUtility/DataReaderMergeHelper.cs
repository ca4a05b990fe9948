using System;
using System.Data.Common;
using System.Linq;
using DataLibrary.WebForms;
using DataLibrary.Delegates;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.MergeUtility
{
	/// <summary>
	/// DataReader merge helper
	/// </summary>
	public class DataReaderMergeHelper
	{
		/// <summary>
		/// Gets or sets the row deleted.
		/// </summary>
		/// <value>The row deleted.</value>
		public static DataReaderRowHandler RowDeleted
		{
			get
			{
				return (DataReaderRowHandler)HttpContextInternal.Session["RowDeleted"];
			}
			set
			{
				HttpContextInternal.Session["RowDeleted"] = value;
			}
		}
		/// <summary>
		/// Gets or sets the row inserted.
		/// </summary>
		/// <value>The row inserted.</value>
		public static DataReaderRowHandler RowInserted
		{
			get
			{
				return (DataReaderRowHandler)HttpContextInternal.Session["RowInserted"];
			}
			set
			{
				HttpContextInternal.Session["RowInserted"] = value;
			}
		}
		/// <summary>
		/// Gets or sets the row updated.
		/// </summary>
		/// <value>The row updated.</value>
		public static DataReaderRowHandler RowUpdated
		{
			get
			{
				return (DataReaderRowHandler)HttpContextInternal.Session["RowUpdated"];
			}
			set
			{
				HttpContextInternal.Session["RowUpdated"] = value;
			}
		}

		/// <summary>
		/// Deletes from data reader.
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <param name="primaryKeys">The primary keys.</param>
		/// <returns>The deleted rows</returns>
		public static int DeleteFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, params string[] primaryKeys)
		{
			return DeleteFromDataReader(sourceDataReader, tableName, sourceTableName, null, primaryKeys);
		}
		/// <summary>
		/// Deletes from data reader.
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <param name="processRowBeforeSave">The process row before save.</param>
		/// <param name="primaryKeys">The primary keys.</param>
		/// <returns>
		/// The deleted rows
		/// </returns>
		/// <exception cref="System.ArgumentNullException">primaryKeys</exception>
		public static int DeleteFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, params string[] primaryKeys)
		{
			if (primaryKeys == null)
			{
				throw new ArgumentNullException("primaryKeys");
			}

			return DataReaderMergeHelperInternal.DeleteFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, processRowBeforeSave, ref primaryKeys);
		}

		/// <summary>
		/// Inserts from data reader.
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <param name="primaryKeys">The primary keys.</param>
		/// <param name="otherFieldValues">The other field values.</param>
		public static void InsertFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, string[] primaryKeys, params WritableTuplet<string, object>[] otherFieldValues)
		{
			InsertFromDataReader(sourceDataReader, tableName, sourceTableName, null, primaryKeys, otherFieldValues);
		}

		/// <summary>
		/// Inserts from data reader.
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <param name="processRowBeforeSave">The process row before save.</param>
		/// <param name="primaryKeys">The primary keys.</param>
		/// <param name="otherFieldValues">The other field values.</param>
		/// <returns>
		/// The inserted rows
		/// </returns>
		public static int InsertFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, params WritableTuplet<string, object>[] otherFieldValues)
		{
			return DataReaderMergeHelperInternal.InsertFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, processRowBeforeSave, primaryKeys, otherFieldValues);
		}

		/// <summary>
		/// Merges from data reader. Modifies records already in a table, all the field moved for records created in source with
		/// otherFieldValues values
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <param name="processRowBeforeSave">The process row before save.</param>
		/// <param name="primaryKeys">The primary keys.</param>
		/// <param name="otherFieldValues">The other field values.</param>
		/// <returns>
		/// The merged rows
		/// </returns>
		public static int MergeFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, params WritableTuplet<string, object>[] otherFieldValues)
		{
			return DataReaderMergeHelperInternal.MergeFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, processRowBeforeSave, ref primaryKeys, otherFieldValues);
		}

		/// <summary>
		/// Updates from data reader.
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <returns>
		/// The updated rows
		/// </returns>
		public static int UpdateFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName)
		{
			return UpdateFromDataReader(sourceDataReader, tableName, sourceTableName, null, new string[0]);
		}
		/// <summary>
		/// Updates from data reader.
		/// </summary>
		/// <param name="sourceDataReader">The source data reader.</param>
		/// <param name="tableName">Name of the table.</param>
		/// <param name="sourceTableName">Name of the source table.</param>
		/// <param name="processRowBeforeSave">The process row before save.</param>
		/// <param name="primaryKeys">The primary keys.</param>
		/// <returns>
		/// The updated rows
		/// </returns>
		public static int UpdateFromDataReader(DbDataReader sourceDataReader, string tableName, string sourceTableName, ProcessRowBeforeSaveHandler processRowBeforeSave, params string[] primaryKeys)
		{
			return DataReaderMergeHelperInternal.UpdateFromDataReaderInternal(sourceDataReader, tableName, sourceTableName, processRowBeforeSave, ref primaryKeys);
		}

	}
}
