using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.Delegates;
using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.MergeUtility
{
    /// <summary>
    /// Classe di utilità per mergiare i dati da un datatable ad una tabella del database.
    /// </summary>
    public class DataTableMergeHelper
    {
        #region Public Static Properties

        /// <summary>
        /// Evento scatenato alla cancellazione di una riga. Permette di continuare il loop!
        /// </summary>
        public static DataTableRowHandler DataRowDeleted
        {
            // The handler is stored in the HTTP session under a fixed key, so each session has its
            // own handler and the value holds only while that session exists.
            get
            {
                return (DataTableRowHandler)HttpContextInternal.Session["DataRowDeleted"];
            }
            set
            {
                HttpContextInternal.Session["DataRowDeleted"] = value;
            }
        }

        /// <summary>
        /// Evento scatenato all'inserimento di una riga. Permette di continuare il loop!
        /// </summary>
        public static DataTableRowHandler DataRowInserted
        {
            get
            {
                return (DataTableRowHandler)HttpContextInternal.Session["DataRowInserted"];
            }
            set
            {
                HttpContextInternal.Session["DataRowInserted"] = value;
            }
        }

        /// <summary>
        /// Evento scatenato all'aggiornamento di una riga. Permette di continuare il loop!
        /// </summary>
        public static DataTableRowHandler DataRowUpdated
        {
            get
            {
                return (DataTableRowHandler)HttpContextInternal.Session["DataRowUpdated"];
            }
            set
            {
                HttpContextInternal.Session["DataRowUpdated"] = value;
            }
        }

        #endregion

        #region Public Static Methods

        #region DeleteFromDataRow Methods

        /// <summary>
        /// Effettua la cancellazione di una riga sulla base della chiave primaria o della o delle colonne indicate.
        /// Le chiavi primarie devono essere in ordine di aggiunta alla struttura della tabella.
        /// </summary>
        /// <returns>Restituisce true se la cancellazione è riuscita.</returns>
        public static bool DeleteFromDataRow(DataRow sourceDataRow, string tableName, string sourceTableName, string[] primaryKeys, string[] columnsUsedInWhere, ref string deleteSql)
        {
            // Passes no callback to the overload below; note that the order of the arguments
            // changes between the two overloads.
            return DeleteFromDataRow(sourceDataRow, tableName, sourceTableName, columnsUsedInWhere, ref deleteSql, null, primaryKeys);
        }

        /// <summary>
        /// Effettua la cancellazione di una riga sulla base della chiave primaria o della o delle colonne indicate.
        /// Le chiavi primarie devono essere in ordine di aggiunta alla struttura della tabella.
        /// </summary>
        /// <returns>Restituisce true se la cancellazione è riuscita.</returns>
        public static bool DeleteFromDataRow(DataRow sourceDataRow, string tableName, string sourceTableName, string[] columnsUsedInWhere, ref string deleteSql, ProcessDataRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys)
        {
            return DataTableMergeHelperInternal.DeleteFromDataRowInternal(sourceDataRow, tableName, sourceTableName, ref columnsUsedInWhere, ref deleteSql, processRowBeforeSave, primaryKeys);
        }

        #endregion

        #region GetDiffsTable Methods

        /// <summary>
        /// Restituisce la differenza dei valori tra due datatable sulla base delle chiavi primarie.
        /// </summary>
        public static DataTable GetDiffsTable(DataTable actualTable, DataTable oldTable, string[] primaryKeys)
        {
            return DataTableMergeHelperInternal.GetDiffsTableInternal(actualTable, oldTable, primaryKeys);
        }

        #endregion

        #region InsertFromDataRow Methods

        /// <summary>
        /// Inserisce una riga all'interno del database sulla base del datarow e del data set.
        /// </summary>
        public static bool InsertFromDataRow(DataRow sourceDataRow, string tableName, string sourceTableName, ProcessDataRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues, bool ignoreCounters)
        {
            // A new insertSql is built for every call; use the ref overload to reuse the statement
            // across rows.
            string insertSql = null;

            return InsertFromDataRow(sourceDataRow, tableName, sourceTableName, ref insertSql, ignoreCounters, processRowBeforeSave, primaryKeys, otherFieldValues);
        }

        /// <summary>
        /// Inserisce una riga all'interno del database sulla base del datarow e del data set.
        /// La variabile insertSql viene costruita internamente e può essere passata alla funzione, per evitare di ricostruirla più volte.
        /// Inoltre, la funzione permette di passare alla riga alcuni valori da salvare in aggiunta alla riga stessa!
        /// </summary>
        public static bool InsertFromDataRow(DataRow sourceDataRow, string tableName, string sourceTableName, ref string insertSql, bool ignoreCounters, ProcessDataRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues)
        {
            return DataTableMergeHelperInternal.InsertFromDataRowInternal(sourceDataRow, tableName, sourceTableName, ref insertSql, ignoreCounters, processRowBeforeSave, ref primaryKeys, otherFieldValues);
        }

        #endregion

        #region MergeFromDataTable Methods

        /// <summary>
        /// Inserisce o aggiorna una riga o più righe all'interno del database, sulla base delle chiavi primarie e delle informazioni aggiuntive indicate.
        /// NB: usare PRIMA il metodo DeleteFromDataRow per la cancellazione delle righe dal database.
        /// </summary>
        /// <returns>Restituisce il numero delle righe aggiornate.</returns>
        public static int MergeFromDataTable(DataTable sourceDataTable, string targetTableName, string sourceTableName, string[] primaryKeys, WritableTuplet<string, object>[] otherFieldValues, bool ignoreCounters)
        {
            // Passes no row callback to the overload below.
            return MergeFromDataTable(sourceDataTable, targetTableName, sourceTableName, null, primaryKeys, ignoreCounters, otherFieldValues);
        }

        /// <summary>
        /// Inserisce o aggiorna una riga o più righe all'interno del database, sulla base delle chiavi primarie e delle informazioni aggiuntive indicate.
        /// NB: usare PRIMA il metodo DeleteFromDataRow per la cancellazione delle righe dal database.
        /// </summary>
        /// <returns>Restituisce il numero delle righe aggiornate.</returns>
        public static int MergeFromDataTable(DataTable sourceDataTable, string targetTableName, string sourceTableName, ProcessDataRowBeforeSaveHandler processRowBeforeSave, string[] primaryKeys, bool ignoreCounters, params WritableTuplet<string, object>[] otherFieldValues)
        {
            return DataTableMergeHelperInternal.MergeFromDataTableInternal(sourceDataTable, targetTableName, sourceTableName, ignoreCounters, processRowBeforeSave, ref primaryKeys, otherFieldValues);
        }

        #endregion

        #region UpdateFromDataRow Methods

        /// <summary>
        /// Effettua l'aggiornamento di una riga sulla base della chiave primaria o della o delle colonne indicate.
        /// Le chiavi primarie devono essere in ordine di aggiunta alla struttura della tabella.
        /// </summary>
        /// <returns>Restituisce true se l'aggiornamento è riuscito.</returns>
        public static bool UpdateFromDataRow(DataRow newDataRow, DataRow originalDataRow, string tableName, string sourceTableName, string[] primaryKeys, string[] columnsUsedInWhere, ref string updateSql)
        {
            return UpdateFromDataRow(newDataRow, originalDataRow, tableName, sourceTableName, primaryKeys, columnsUsedInWhere, ref updateSql, null);
        }

        /// <summary>
        /// Effettua l'aggiornamento di una riga sulla base della chiave primaria o della o delle colonne indicate.
        /// Le chiavi primarie devono essere in ordine di aggiunta alla struttura della tabella.
        /// </summary>
        /// <returns>Restituisce true se l'aggiornamento è riuscito.</returns>
        public static bool UpdateFromDataRow(DataRow rowWithNewValues, DataRow rowWithOriginalValues, string tableName, string sourceTableName, string[] primaryKeys, string[] columnsUsedInWhere, ref string updateSql, ProcessDataRowBeforeSaveHandler processRowBeforeSave)
        {
            return DataTableMergeHelperInternal.UpdateFromDataRowInternal(rowWithNewValues, rowWithOriginalValues, tableName, sourceTableName, primaryKeys, ref columnsUsedInWhere, ref updateSql, processRowBeforeSave);
        }

        #endregion

        #region UpdateFromDataTable Methods

        /// <summary>
        /// Inserisce o aggiorna una riga o più righe all'interno del database, sulla base delle chiavi primarie e delle informazioni aggiuntive indicate.
        /// NB: usare PRIMA il metodo DeleteFromDataRow per la cancellazione delle righe dal database.
        /// </summary>
        /// <returns>Restituisce il numero delle righe aggiornate.</returns>
        public static int UpdateFromDataTable(DataTable sourceDataTable, string tableName, string sourceTableName, string[] primaryKeys, string targetTableName)
        {
            // Passes no callback to the overload below.
            return UpdateFromDataTable(sourceDataTable, tableName, sourceTableName, primaryKeys, targetTableName, null);
        }

        /// <summary>
        /// Inserisce o aggiorna una riga o più righe all'interno del database, sulla base delle chiavi primarie e delle informazioni aggiuntive indicate.
        /// NB: usare PRIMA il metodo DeleteFromDataRow per la cancellazione delle righe dal database.
        /// </summary>
        /// <returns>Restituisce il numero delle righe aggiornate.</returns>
        public static int UpdateFromDataTable(DataTable sourceDataTable, string tableName, string sourceTableName, string[] primaryKeys, string targetTableName, ProcessDataRowBeforeSaveHandler processRowBeforeSave)
        {
            return DataTableMergeHelperInternal.UpdateFromDataTableInternal(sourceDataTable, tableName, sourceTableName, ref primaryKeys, targetTableName, processRowBeforeSave);
        }

        #endregion

        #endregion
    }
}
