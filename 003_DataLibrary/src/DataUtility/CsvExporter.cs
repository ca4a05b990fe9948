/*
 * Exports query results or an Excel worksheet as delimited text. The public CsvExporter overloads
 * only fill in defaults and hand off to CsvExporterInternal, which runs the SQL through
 * DataReaderUtility and writes each row to a TextWriter. For a worksheet,
 * ExcelExporterInternal.GetExcelConnection first finds a working OLE DB connection string. That
 * string is stored in DataBase.OneTimeConnectionString before the sheet is queried. The stream
 * overloads take over the writer they are given: it is closed when the export ends or fails.
 */
using System;
using System.Text;
using System.IO;
using System.Data;
using DataLibrary.DataAccess;
using DataLibrary.HelperClasses;
using DataLibrary.EmbeddedResources;
using System.Configuration;
using System.CodeDom;
using System.Threading;
using DataLibrary.DataAccess.Utility;
using System.Data.Common;

namespace DataLibrary.DataUtility
{
     [System.CLSCompliant(true)]
    public class CsvExporter
    {
        /// <summary>
        /// Creates or overwrites csvFileName and writes the whole converted worksheet text into it
        /// in a single Write call.
        /// </summary>
        public static void ConvertExcelToCSV(string xlsFile, string workSheetName, string csvFileName)
        {
            StreamWriter dsResullt = File.CreateText(csvFileName);
            dsResullt.Write(CsvExporterInternal.ConvertExcelToCSV(xlsFile, workSheetName));
            dsResullt.Close();
        }

        /// <summary>
        /// These shorter overloads default to a header row of column names, a separator after every
        /// field, and no fixed column widths.
        /// </summary>
        public static void DoExport(string fileName, string sqlSelect, params DbParameter[] parameters)
        {
            DoExport(true, true, null, fileName, sqlSelect, parameters);
        }
        public static void DoExportToStream(TextWriter outputFileStream, string sqlSelect, params DbParameter[] parameters)
        {
            DoExportToStream(true, true, null, outputFileStream, sqlSelect, parameters);
        }
        public static void DoExport(string fileName, string sqlSelect, params object[] parameters)
        {
            DoExport(true, true, null, fileName, sqlSelect, parameters);
        }
        public static void DoExportToStream(TextWriter outputFileStream, string sqlSelect, params object[] parameters)
        {
            DoExportToStream(true, true, null, outputFileStream, sqlSelect, parameters);

        }

        public static void DoExport(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, string fileName, string sqlSelect, params DbParameter[] parameters)
        {
            // File.CreateText creates or overwrites the file; the writer it returns is closed by
            // the internal export, not here.
            DoExportToStream(putColumnNames, putColumnSeparators, columnLengths, File.CreateText(fileName), sqlSelect, parameters);

        }
        public static void DoExport(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, string fileName, string sqlSelect, params object[] parameters)
        {
            DoExportToStream(putColumnNames, putColumnSeparators, columnLengths, File.CreateText(fileName), sqlSelect, parameters);
        }

        /// <summary>
        /// The object[] and DbParameter[] variants differ only in the parameter type handed on to
        /// DataReaderUtility.GetDataReader.
        /// </summary>
        public static void DoExportToStream(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, TextWriter outputFileStream, string sqlSelect, params DbParameter[] parameters)
        {
            CsvExporterInternal.DoExportToStreamInternal(putColumnNames, putColumnSeparators, columnLengths, outputFileStream, sqlSelect, parameters);
        }
        public static void DoExportToStream(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, TextWriter outputFileStream, string sqlSelect, params object[] parameters)
        {
            CsvExporterInternal.DoExportToStreamInternal(putColumnNames, putColumnSeparators, columnLengths, outputFileStream, sqlSelect, parameters);
        }
    }

    internal class CsvExporterInternal
    {
        internal static string ConvertExcelToCSV(string sourceFile, string worksheetName)
        {
            string connectionString;
            DbConnection conn = ExcelExporterInternal.GetExcelConnection(sourceFile, out connectionString);
            if (conn != null)
            {
                // Records the working connection string under the DataBase.ConnectionStringToRead
                // name, with the connection's namespace as provider name; for an OleDbConnection
                // that is System.Data.OleDb. The probe connection is closed or disposed, as
                // DataBase.DoDisposeClosingConnections says, before the settings are stored.
                ConnectionStringSettings settings = new ConnectionStringSettings(DataBase.ConnectionStringToRead, connectionString, conn.GetType().Namespace);
                if (DataBase.DoDisposeClosingConnections) conn.Dispose(); else conn.Close();
                DataBase.OneTimeConnectionString = settings;
            }
            StreamWriter sw = null;
            DbDataReader dataReader = null;

            try
            {
                MemoryStream dsResullt = new MemoryStream();
                sw = new StreamWriter(dsResullt);
                // Brackets delimit the sheet name, and a ] inside it is doubled so it stays part
                // of the identifier: a]b becomes [a]]b]. A null name becomes empty.
                dataReader = DataReaderUtility.GetDataReader("SELECT * FROM [" + (worksheetName ?? "").Replace("]", "]]") + "]");
                while (dataReader.Read())
                {
                    string line = "";
                    for (int i = 0; i < dataReader.FieldCount; i++)
                    {
                        // Every field is quoted, inner quotes are doubled and a comma follows each
                        // field, the last one included: the value a"b is written as "a""b", on its
                        // line.
                        line = line + "\"" + Convert.ToString(dataReader[i]).Replace("\"", "\"\"") + "\",";
                    }
                    sw.WriteLine(line);
                }
                // Closing the writer flushes it into the memory stream. ToArray still works on a
                // closed MemoryStream. Bytes are decoded as UTF-8, the encoding the writer
                // uses by default.
                sw.Close();
                dsResullt.Close();
                return Encoding.UTF8.GetString(dsResullt.ToArray());
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in Export To Csv", ex);

            }
            finally
            {
                // This cleanup runs on success and on error alike, so the writer and connection
                // may already be closed when it runs.
                if (dataReader != null) dataReader.Close();
                if (conn != null && conn.State == ConnectionState.Open) conn.Close();
                if (conn != null) conn.Dispose();
                if (sw != null) sw.Close();
            }
        }
        /// <summary>
        /// On any failure the writer is closed and the error is thrown, as in ConvertExcelToCSV.
        /// </summary>
        internal static void DoExportToStreamInternal(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, TextWriter outputFileStream, string sqlSelect, DbParameter[] parameters)
        {
            try
            {
                DbDataReader dataReader = DataReaderUtility.GetDataReader(sqlSelect, parameters);
                DoExportToStreamInternal(putColumnNames, putColumnSeparators, columnLengths, outputFileStream, dataReader);
            }
            catch (Exception ex)
            {
                if (outputFileStream != null)
                {
                    // An error while closing is swallowed so that the export error is the one
                    // wrapped and rethrown.
                    try { outputFileStream.Close(); }
                    catch { }
                }
                throw ExceptionThrower.CreateException("Error in Export To Csv", ex);
            }
        }
        internal static void DoExportToStreamInternal(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, TextWriter outputFileStream, string sqlSelect, object[] parameters)
        {
            try
            {
                DbDataReader dataReader = DataReaderUtility.GetDataReader(sqlSelect, parameters);
                DoExportToStreamInternal(putColumnNames, putColumnSeparators, columnLengths, outputFileStream, dataReader);
            }
            catch (Exception ex)
            {
                if (outputFileStream != null) outputFileStream.Close();
                throw ExceptionThrower.CreateException("Error in Export To Csv", ex);
            }
        }
        internal static void DoExportToStreamInternal(bool putColumnNames, bool putColumnSeparators, int[] columnLengths, TextWriter outputFileStream, DbDataReader dataReader)
        {
            // The header comes from the reader's schema, so it is written even when the query
            // returns no rows.
            if (putColumnNames)
            {
                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    string temp = dataReader.GetName(i);
                    // Columns past the end of columnLengths are written at their natural length.
                    if (columnLengths != null && i < columnLengths.Length)
                    {
                        // PadRight and then Substring force an exact width: with width 5, Id
                        // becomes Id plus three spaces and Customer becomes Custo.
                        temp = temp.PadRight(columnLengths[i], ' ');
                        if (temp.Length > columnLengths[i])
                            temp = temp.Substring(0, columnLengths[i]);
                    }

                    outputFileStream.Write(temp);
                    // The separator is the current thread culture's list separator and follows
                    // every field, the last one included, so the same export can differ from one
                    // culture to another.
                    if (putColumnSeparators)
                        outputFileStream.Write(Thread.CurrentThread.CurrentCulture.TextInfo.ListSeparator);
                }
                outputFileStream.WriteLine();
            }

            while (dataReader.Read())
            {
                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    // Values pass through DbConvert.ToString, while the header row uses the raw
                    // column names.
                    string temp = DbConvert.ToString(dataReader[i]);
                    if (columnLengths != null && i < columnLengths.Length)
                    {
                        temp = temp.PadRight(columnLengths[i], ' ');
                        if (temp.Length > columnLengths[i])
                            temp = temp.Substring(0, columnLengths[i]);
                    }

                    outputFileStream.Write(temp);
                    if (putColumnSeparators)
                        outputFileStream.Write(Thread.CurrentThread.CurrentCulture.TextInfo.ListSeparator);
                }
                outputFileStream.WriteLine();
            }
            // Both the reader and the caller's writer are closed here, so the writer cannot be
            // reused after an export.
            dataReader.Close();
            outputFileStream.Close();
        }
    }
}
