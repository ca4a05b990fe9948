/*
 * Renders a self-referencing table as nested XML: rows whose parent column is null become
 * top-level nodes, and each row's id is passed back as the parent value to fetch its children.
 * GetFullXml wraps that tree in an XML declaration and a root element, while GetTreeAsXml and its
 * private worker recurse once per row, running one query per node.
 */
using System.Data.Common;
using DataLibrary.DataAccess.Types;

namespace DataLibrary.DataAccess.Utility
{
    public class XmlGenerator
    {
        public static string GetFullXml(string tableName, string nodeName, string rootName, string elementName, string idAttributeName, string idParentName)
        {
            string ret = "<?xml version=\"1.0\"?><" + rootName + ">" +
                        GetTreeAsXml(nodeName, tableName, elementName, idAttributeName, idParentName, System.DBNull.Value) +
                        "</" + rootName + ">";
            return ret;
        }

        public static string GetTreeAsXml(string nodeName, string tableName, string elementName, string idAttributeName, string idParentName, object parentValue)
        {
            return GetTreeAsXmlInternal(nodeName, tableName, elementName, idAttributeName, idParentName, parentValue);
        }

        private static string GetTreeAsXmlInternal(string nodeName, string tableName, string elementName, string idAttributeName, string idParentName, object parentValue )          
        {
            var p = ParameterUtility.GetParameter<DbParameter>(null, "Par", System.Data.DbType.AnsiString, parentValue);

            // A DBNull parent needs "is null", since "= NULL" matches no row under standard SQL
            // null comparison; any other value is bound through the AnsiString parameter.
            var dr = DataReaderUtility.GetDataReader("select " + DataBase.BeginDelimiter + elementName + DataBase.EndDelimiter + ", " + 
                DataBase.BeginDelimiter + idAttributeName + DataBase.EndDelimiter + " from " + DataBase.BeginDelimiter + tableName + DataBase.EndDelimiter + " where " + DataBase.BeginDelimiter + idParentName + DataBase.EndDelimiter +
                (parentValue == System.DBNull.Value ?
                " is null" : "=" + p.ParameterName), p );

            string ret = "";


            // Spaces are removed only where the column names become XML attribute names; the
            // reader is still indexed by the original names.
            string tmpAttrName = idAttributeName.Replace(" ", "");
            
            string tmpElementName = elementName.Replace(" ", "");

            while (dr.Read())
            {
                // Values go through SecurityElement.Escape so quotes, ampersands and angle
                // brackets in data keep the markup well formed; with nodeName "node", elementName
                // "name" and idAttributeName "id", a row Root with id 1 gives <node name="Root"
                // id="1" >children </node>.
                ret += "<"+ nodeName + " " + tmpElementName + "=\"" + System.Security.SecurityElement.Escape(DbConvert.ToString(dr[elementName])) + "\" " + tmpAttrName + "=\"" + System.Security.SecurityElement.Escape(DbConvert.ToString(dr[idAttributeName])) + "\" >" + GetTreeAsXml(nodeName, tableName, elementName, idAttributeName, idParentName, dr[idAttributeName]) + " </"+ nodeName + ">";
            }
            dr.Close();
            return ret;
        }
    }
}
