/*
 * Declares five delegate types through which a data provider can plug in its own string-building
 * steps. The filter-display one returns void and instead takes its filter text and separator by
 * ref, so a handler can change the caller's values.
 */
using System;
using System.Data.Common;

using DataLibrary.DataAccess.Utility;

namespace DataLibrary.DataAccess.Providers
{
    public delegate string CustomToChar(string valueField, string descriptionField);
    public delegate string CustomLikeDelegate(string where, string strDesc);
    public delegate void CustomShowFiltersDelegate(string tableName, object ctl, string clientId, string id, ref string strFlt, bool isDate, ref string sep, Type lookupButtonType, JavascriptHelperCallDocumentAll javascriptHelperCallDocumentAll);
    public delegate string CustomDecodeServiceWhereDelegate(string[] keyNames, DbParameter[] pars, string strWhere, int i);
    public delegate string CustomPostArrangeSelectDelegate(string selectToArrange, string selectWithOrderBy);
}
