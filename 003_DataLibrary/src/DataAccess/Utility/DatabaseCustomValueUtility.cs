/*
 * Produces provider-specific SQL and client-script fragments from a DatabaseCustomValue, which
 * supplies the text that wraps a value in a to-char or to-date conversion, plus a lower-case
 * function. The methods build concatenated display expressions, splice an ordered select into a
 * placeholder FROM clause, emit JavaScript filter code for a control, and append LIKE conditions
 * to a where string. Both sides of a LIKE are lowered when the provider is case-sensitive.
 */
namespace DataLibrary.DataAccess.Utility
{
  using System.Data.Common;
  using DataLibrary.DataAccess;
  using DataLibrary.DataAccess.Providers;
  using DataLibrary.DataAccess.SqlUtility;
  using DataLibrary.WebForms;

  public class DatabaseCustomValueUtility
  {
    /// <summary>
    /// Chooses how the filter script's value text is wrapped: lowered, converted to a date, or left
    /// as it is.
    /// </summary>
    private delegate string Arrange(string value);
    private readonly DatabaseCustomValue m_CustomValue;

    public DatabaseCustomValueUtility(DatabaseCustomValue customValue)
    {
      m_CustomValue = customValue;
    }
    public string GetToChar(string value)
    {
      string start;
      string end;
      m_CustomValue.GetToChar(typeof(string), false, out start, out end);
      // The value is placed between the start and end text that the custom value supplies for the
      // string type.
      return start + value + end;
    }
    public string CustomToChar(string valueField, string descriptionField)
    {
      // Description fields are separated by '|'. The result joins the value field, a ': ' literal
      // and each description field with the || operator, each qualified by the {0}. placeholder.
      string[] fieldDescription = descriptionField.Split('|');
      string rst = GetToChar("{0}." + valueField) + " || ': ' ";
      for (int j = 0; j < fieldDescription.Length; j++)
      {
          // The replace keeps a description field already written as {0}.X from turning into
          // {0}.{0}.X.
          rst = rst + ("|| " + GetToChar("{0}." + fieldDescription[j])).Replace("{0}.{0}.", "{0}.");
      }
      return rst;
    }
    public string CustomPostArrangeSelect(string selectToArrange, string selectWithOrderBy)
    {
      // Only a FROM on the delimited §§§_TABLE_§§§ marker is replaced, with the ordered select as
      // a derived table named BASE_SQL_TABLE; text without the marker comes back unchanged.
      string key = @"FROM " + DataBase.BeginDelimiter + "§§§_TABLE_§§§" + DataBase.EndDelimiter;
      selectToArrange = selectToArrange.Replace(key, "FROM (" + selectWithOrderBy + ") BASE_SQL_TABLE");
      return selectToArrange;

    }
    private string ToDate(string value)
    {
      string start;
      string end;
      m_CustomValue.GetToDate(typeof(string), false, out start, out end);
      return start + value + end;
    }
    private string DoNothing(string value)
    {
      return value;
    }
    private static string CheckFieldName(string value)
    {
      if (value == null)
        return value;
      // Allowed characters are letters, digits, '_', '.' and the two delimiters; any other
      // character throws ArgumentException for DescField, and null passes through.
      string delimiters = DataBase.BeginDelimiter.ToString() + DataBase.EndDelimiter.ToString();
      foreach (char c in value)
      {
        if (!char.IsLetterOrDigit(c) && c != '_' && c != '.' && delimiters.IndexOf(c) < 0)
          throw new System.ArgumentException("Invalid field name.", "DescField");
      }
      return value;
    }
    internal void CustomShowFilters(string tableName, object ctl, string clientId, string id, ref string strFlt, bool isDate, ref string sep, System.Type lookupButtonType, JavascriptHelperCallDocumentAll javascriptHelperCallDocumentAll)
    {

      Arrange arrange;

      // A sep holding a double-quoted single quote marks a text filter, which is lowered. A date
      // filter switches sep to that same form and wraps the value in the date conversion. Any
      // other filter leaves the value unchanged.
      if (sep == "\"'\"")
      {
        arrange = m_CustomValue.CustomToLower;
      }
      else if (isDate)
      {
        sep = "\"'\"";
        arrange = ToDate;
      }
      else
      {
        arrange = DoNothing;
      }

      // The emitted script finds the control by client id, using the _Decode companion for lookup
      // buttons. It skips unchecked checkboxes and blank values and joins filters into ret with
      // AND. It then calls MakeBaseFilter with the delimited table.column name, the value (1 or 0
      // for a checkbox), sep and the arranged literal ','.
      strFlt = strFlt +
               "t=" + javascriptHelperCallDocumentAll.Invoke("'" + ((ctl.GetType() == lookupButtonType) ? clientId + "_Decode" : clientId) + "'") +
               ";if (t != null && (t.value!= null && !(t.nodeName=='INPUT' && t.type=='checkbox' && !t.checked)) && stringTrim(t.value) != \"\") {if (ret!=\"\") {ret+=\" AND \";} ret += '('+MakeBaseFilter('\\" + DataBase.BeginDelimiter + NameCleaner.CleanTableName(tableName) + "\\" + DataBase.EndDelimiter + ".\\" + DataBase.BeginDelimiter + id + "\\" + DataBase.EndDelimiter + "',((t.nodeName=='INPUT' && t.type=='checkbox')?((t.checked)?'1':'0'):t.value)," + sep + ",'" + arrange("','") + "')+')';}";
    }
    /// <summary>
    /// Appends "key LIKE parameter" for the i-th key and parameter, lowering both when the provider
    /// is case-sensitive; i must be a valid index into both arrays.
    /// </summary>
    public string CustomDecodeServiceWhere(string[] keyNames, DbParameter[] pars, string strWhere, int i)
    {
      string tmp = strWhere;
      string keyName;
      string parName;
      if (m_CustomValue.IsCaseSensitive)
      {
        keyName = m_CustomValue.CustomToLower(keyNames[i]);
        parName = m_CustomValue.CustomToLower(pars[i].ParameterName);
      }
      else
      {
        keyName = keyNames[i];
        parName = pars[i].ParameterName;
      }
      strWhere = tmp + keyName + " LIKE " + parName;
      return strWhere;
    }
    public string CustomLike(string strWhere, string strDesc)
    {
      string tmp = strWhere;
      string descField;
      string parDesc;
      if (m_CustomValue.IsCaseSensitive)
      {
        descField = m_CustomValue.CustomToLower(CheckFieldName((string)HttpContextInternal.Request["DescField"]));
        // The description is wrapped in % wildcards for a contains match. Single quotes are
        // doubled, and the "€€" sequence also becomes two quotes. The field name comes from the
        // DescField request value, after CheckFieldName.
        parDesc = m_CustomValue.CustomToLower("'%" + strDesc.Replace("'", "''").Replace("€€", "''") + "%'");
      }
      else
      {
        descField = CheckFieldName((string)HttpContextInternal.Request["DescField"]);
        parDesc = "'%" + strDesc.Replace("'", "''").Replace("€€", "''") + "%'";
      }
      strWhere = tmp + descField + " LIKE " + parDesc;
      return strWhere;
    }
  }
}
