/*
 * Reads Excel workbooks through OLE DB and writes query results as an XML Spreadsheet 2003
 * workbook. GetExcelConnection tries each provider and extended-property set until a connection
 * opens. ExcelToCsvStringInternal then stores that connection string as a one-time string in
 * DataBase, as the CSV exporter does, and reads the sheet picked by GetFirstExcelSheetName into
 * semicolon-separated text. On the export path DataReaderUtility runs the query and
 * DoExportInternal writes the header, styles and options, then one worksheet table row by row. The
 * caller owns the writer, and only the reader is disposed here.
 */
using System;
using System.Data;
using System.Data.Common;
using DataLibrary.DataAccess;
using System.Text;
using System.IO;
using System.Data.OleDb;
using System.Collections.Generic;
using DataLibrary.EmbeddedResources;
using System.Reflection;
using System.Security;
using DataLibrary.HelperClasses;
using System.Configuration;
using DataLibrary.DataAccess.Utility;
namespace DataLibrary.DataUtility
{
    [System.CLSCompliant(true)]
    public class ExcelExporter
    {
        public static string GetFirstExcelSheetName(OleDbConnection connToExcel)
        {
            return ExcelExporterInternal.GetFirstExcelSheetNameInternal(connToExcel);
        }
        public static string ExcelToCsvString(string excelFilePath)
        {
            return ExcelExporterInternal.ExcelToCsvStringInternal(excelFilePath);
        }
        public static string DoExportToFile(string workSheetName, string fileName, string sqlSelect, params object[] parameterValues)
        {
            // File.Create overwrites an existing file; the StreamWriter writes UTF-8 and is closed
            // after the export, which flushes the data to disk.
            StreamWriter outputFileStream = new StreamWriter(File.Create(fileName));

            DoExportToStream(workSheetName, outputFileStream, sqlSelect, parameterValues);

            outputFileStream.Close();


            // Returns the same path it was given.
            return fileName;
        }

        public static string DoExportToFile(string workSheetName, string fileName, string sqlSelect, params DbParameter[] parameters)
        {
            StreamWriter outputFileStream = new StreamWriter(File.Create(fileName));

            DoExportToStream(workSheetName, outputFileStream, sqlSelect, parameters);

            outputFileStream.Close();


            return fileName;
        }
        public static void DoExportToStream(string workSheetName, TextWriter outputFileStream, string sqlSelect, params object[] parameterValues)
        {
            // The using disposes the reader once the export is done; the writer is left open for
            // the caller.
            using (DbDataReader dataReader = DataReaderUtility.GetDataReader(sqlSelect, parameterValues))
                ExcelExporterInternal.DoExportInternal(workSheetName, outputFileStream, dataReader);
        }
        public static void DoExportToStream(string workSheetName, TextWriter outputFileStream, string sqlSelect, params DbParameter[] parameters)
        {
            using (DbDataReader dataReader = DataReaderUtility.GetDataReader(sqlSelect, parameters))
                ExcelExporterInternal.DoExportInternal(workSheetName, outputFileStream, dataReader);
        }
    }
    ///<summary>
    ///Esporta una query in un foglio excel 2003
    ///</summary>	
    internal class ExcelExporterInternal
    {
        internal static string GetFirstExcelSheetNameInternal(OleDbConnection connToExcel)
        {
            // Asks the provider for its table schema, where each reported table is a row with a
            // TABLE_NAME column; a null schema gives a null sheet name.
            DataTable dtSchema = connToExcel.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
            if (dtSchema != null)
            {
                List<string> sheetNames = new List<string>(dtSchema.Rows.Count);
                foreach (DataRow dataRow in dtSchema.Rows)
                {
                    sheetNames.Add(dataRow["TABLE_NAME"].ToString());
                }
                if (sheetNames.Count > 1)
                    return sheetNames[1];
                else 
                    return sheetNames[0];
            }
            else return null;
        }
        internal static string ExcelToCsvStringInternal(string excelFilePath)
        {
            
            string connectionString;
            string sheetName = null;
            // On success conn is open and connectionString holds the string that opened it.
            OleDbConnection conn = GetExcelConnection(excelFilePath, out connectionString);
            if (conn != null)
            {
                sheetName = ExcelExporter.GetFirstExcelSheetName(conn);
                ConnectionStringSettings settings = new ConnectionStringSettings(DataBase.ConnectionStringToRead, connectionString, conn.GetType().Namespace);
                if (DataBase.DoDisposeClosingConnections) conn.Dispose(); else conn.Close();
                DataBase.OneTimeConnectionString = settings;
            }

            // A null sheet name becomes an empty bracketed name, and ] is doubled as in the CSV
            // exporter.
            OleDbDataReader dataReader = (OleDbDataReader)DataReaderUtility.GetDataReader("select * from [" + (sheetName ?? "").Replace("]", "]]") + "]");
            StringBuilder sb = new StringBuilder();

            while (dataReader.Read())
            {
                // Fields are joined with semicolons, without quoting, and each row ends with CRLF:
                // a row holding 1 and x gives 1;x followed by CRLF.
                for (int i = 0; i <= dataReader.FieldCount - 1; i++)
                {
                    sb.Append(dataReader[i]);
                    if (i != dataReader.FieldCount - 1)
                        sb.Append(";");
                }
                sb.Append("\r\n");
            }
            dataReader.Close();
            if (conn != null)
            {
                if (DataBase.DoDisposeClosingConnections) conn.Dispose(); else conn.Close();
            }

            try
            {
                // The source workbook is deleted after it is read; if the delete throws, the text
                // is dropped and null is returned.
                File.Delete(excelFilePath);
                return sb.ToString();
            }
            catch (Exception)
            {
                return null;
            }
        }
        internal static OleDbConnection GetExcelConnection(string excelFilePath, out string connectionString)
        {
            // The Jet 4.0 provider is tried first, then ACE 12.0.
            string[] providers = new string[] { "Microsoft.Jet.OLEDB.4.0", "Microsoft.ACE.OLEDB.12.0" };
            connectionString = null;

            // Scede a cascata da Excel 97 - XP 2003 fino a Excel 2007
            int curProvider = 0;
            OleDbConnection connToExcel = null;
            while (curProvider < providers.Length)
            {
                // Each provider is tried first with Excel 8.0 properties, where HDR=Yes takes the
                // first row as column names; if Open fails, the HTML Import properties are tried
                // with the same provider.
                connectionString = ConnectionStringInitializer.BuildConnectionString(null, null, excelFilePath, null, false, providers[curProvider], "\"Excel 8.0;HDR=Yes;IMEX=1\"");

                connToExcel = new OleDbConnection() { ConnectionString = connectionString };
                try
                {
                    connToExcel.Open();
                    // The loop stops at the first Open that succeeds and leaves the connection
                    // open for the caller to close.
                    break;
                }
                catch (Exception)
                {
                    connectionString = ConnectionStringInitializer.BuildConnectionString(null, null, excelFilePath, null, false, providers[curProvider], "\"HTML Import;HDR=YES;IMEX=1\"");
                    connToExcel.ConnectionString = connectionString;
                    try
                    {
                        connToExcel.Open();
                        break;
                    }
                    catch (Exception)
                    {
                        // When both attempts fail on the last provider the result is null, while
                        // connectionString still holds the last string tried.
                        if (curProvider == providers.Length - 1)
                            connToExcel = null;
                        curProvider++;
                    }
                }
            }
            return connToExcel;
        }

        internal static void DoExportInternal(string workSheetName, TextWriter outputFileStream, DbDataReader dataReader)
        {
            // Header, styles and worksheet options are written before the Worksheet element, in
            // this order.
            outputFileStream.Write(ExcelHeader());
            outputFileStream.Write(ExcelStyles("Styles.config"));
            outputFileStream.Write(ExcelWorkSheetOptions());

            outputFileStream.Write("<Worksheet ss:Name=\"" + workSheetName + "\">");
            outputFileStream.Write("<Table>");
            outputFileStream.Write("<Row ss:AutoFitHeight=\"1\" >\n");
            for (int i = 0; i < dataReader.FieldCount; i++)
            {
                // Header cells refer to StyleID s24, which must be defined in the Styles.config
                // block for that styling to apply.
                outputFileStream.Write("<Cell ss:StyleID=\"s24\"><Data ss:Type=\"String\">");
                // SecurityElement.Escape turns XML special characters into entities, so A&B is
                // written as A&amp;B.
                outputFileStream.Write(SecurityElement.Escape(dataReader.GetName(i)));
                outputFileStream.Write("</Data></Cell>\n");
            }
            outputFileStream.Write("</Row>\n");
            // Each value is written as a String cell, so numbers and dates reach Excel as text.
            while (dataReader.Read())
            {
                outputFileStream.Write("<Row ss:AutoFitHeight=\"1\" >\n");
                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    outputFileStream.Write("<Cell><Data ss:Type=\"String\">");
                    outputFileStream.Write(SecurityElement.Escape(Convert.ToString(dataReader[i])));
                    outputFileStream.Write("</Data></Cell>\n");
                }
                outputFileStream.Write("</Row>\n");
            }
            outputFileStream.Write("</Table>");
            outputFileStream.Write("</Worksheet>");
            outputFileStream.Write("</Workbook>\n");
        }

        ///<summary>
        ///Inserisce l'header del foglio excel
        ///</summary>
        internal static string ExcelHeader()
        {
            StringBuilder headerValue = new StringBuilder();
            headerValue.Append("<?xml version=\"1.0\"?>\n");
            headerValue.Append("<?mso-application progid=\"Excel.Sheet\"?>\n");
            // The Workbook root element is left open here; DoExportInternal writes its closing tag
            // after the table.
            headerValue.Append("<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" ");
            headerValue.Append("xmlns:o=\"urn:schemas-microsoft-com:office:office\" ");
            headerValue.Append("xmlns:x=\"urn:schemas-microsoft-com:office:excel\" ");
            headerValue.Append("xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\" ");
            headerValue.Append("xmlns:html=\"http://www.w3.org/TR/REC-html40\">\n");
            headerValue.Append("<DocumentProperties xmlns=\"urn:schemas-microsoft-com:office:office\">");

            headerValue.Append("<Author>Mario Bianchi</Author>");
            headerValue.Append("</DocumentProperties>");

            headerValue.Append("<ExcelWorkbook xmlns=\"urn:schemas-microsoft-com:office:excel\">\n");
            // Workbook structure and windows are left unprotected.
            headerValue.Append("<ProtectStructure>False</ProtectStructure>\n");
            headerValue.Append("<ProtectWindows>False</ProtectWindows>\n");
            headerValue.Append("</ExcelWorkbook>\n");

            return headerValue.ToString();
        }
        /// <summary>
        /// Recupera gli stili del foglio xml per excel
        /// </summary>
        internal static string ExcelStyles(string filename)
        {

            MemoryStream stream = new MemoryStream();
            // LoadedAssembly is pointed at this library's assembly before SaveResource writes the
            // named resource into the memory stream.
            ResourcesHelper.LoadedAssembly = typeof(ExcelExporter).Assembly;
            ResourcesHelper.SaveResource(filename, stream);
            stream.Close();
            // ToArray still works after Close, and the bytes are decoded as ASCII.
            StringReader reader = new StringReader(Encoding.ASCII.GetString(stream.ToArray()));
            string line = reader.ReadLine();
            string retValue = line;
            while (line != null)
            {
                line = reader.ReadLine();
                retValue += line + "\n";
            }
            reader.Close();
            return retValue;

        }
        /// <summary>
        /// Inserisce le impostazioni del foglio Excel
        /// </summary>
        internal static string ExcelWorkSheetOptions()
        {
            StringBuilder retValue = new StringBuilder();
            // Marks the worksheet as the selected one.
            retValue.Append("\n<WorksheetOptions xmlns=\"urn:schemas-microsoft-com:office:excel\">\n<Selected/>\n </WorksheetOptions>\n");
            return retValue.ToString();
        }
    }
}
