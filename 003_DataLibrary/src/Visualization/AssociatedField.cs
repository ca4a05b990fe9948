using System;
using System.CodeDom;
using System.Collections.Generic;
using DataLibrary.Collections;
using DataLibrary.DataAccess;
using DataLibrary.UtilityClasses;
using DataLibrary.DataAccess.Utility;
using DataLibrary.CodeGeneration;

namespace DataLibrary.Visualization
{
    /// <summary>
    /// Describe an associated field (as in a many-to-many relationship), i.e. a field,
    /// in the original table, that is linked (via this class) to an associeted table 
    /// (the targetted associated table).
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class AssociatedField : KeyIndexerObject
    {
        /// <summary>
        /// All state lives in this inner object so the public class carries only properties; the
        /// inner object keeps a back-reference to this instance for ShowCode.
        /// </summary>
        readonly AssociatedFieldInternal m_AssociatedFieldInternal;
        /// <summary>
        /// Initializes a new instance of the <see cref="AssociatedField"/> class.
        /// </summary>
        public AssociatedField()
        {
            m_AssociatedFieldInternal = new AssociatedFieldInternal(this);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="AssociatedField"/> class.
        /// </summary>
        /// <param name="associatedTable">The associated table.</param>
        /// <param name="descriptionFields">Standard SQL string to select the description field.</param>
        /// <param name="descriptionFieldsSelect">Standard SQL string to select the description field.</param>
        /// <param name="valueField">The value field.</param>
        /// <param name="originalTableField">The original table field.</param>
        /// <param name="otherWhere">The other where clause (in original field table), for the command that
        /// will perform the initial load.</param>
        /// <param name="saveExpression">The save expression.</param>
        internal AssociatedField(string associatedTable, string descriptionFields, string descriptionFieldsSelect, string valueField, string originalTableField, string otherWhere, string saveExpression)
            : this()
        {
            AssociatedTable = associatedTable;
            DescriptionFields = descriptionFields;
            DescriptionFieldsSelect = descriptionFieldsSelect;
            ValueField = valueField;
            OtherWhere = otherWhere;
            OriginalTableField = originalTableField;
            SaveExpression = saveExpression;
        }

        /// <summary>
        /// Gets the loaded fields.
        /// </summary>
        public OtherFieldsCollection LoadedFields
        {
            get
            {
                // Created on first read, so this never returns null even when nothing was loaded.
                return m_AssociatedFieldInternal.m_LoadedFields ?? (m_AssociatedFieldInternal.m_LoadedFields = new OtherFieldsCollection());
            }
        }

        /// <summary>
        /// Gets the alias number.
        /// </summary>
        /// <value>The alias number.</value>
        public int AliasNumber
        {
            get { return m_AssociatedFieldInternal.m_AliasNumber; }
            set { m_AssociatedFieldInternal.m_AliasNumber = value; }
        }

        /// <summary>
        /// Gets or sets the associated table.
        /// </summary>
        /// <value>The associated table.</value>
        public string AssociatedTable
        {
            get { return m_AssociatedFieldInternal.m_AssociatedTable; }
            set { m_AssociatedFieldInternal.m_AssociatedTable = value; }
        }

        /// <summary>
        /// Gets the description fields as string.
        /// </summary>
        /// <value>The description fields as string.</value>
        public string DescriptionFieldsAsString
        {
            get
            {
                return m_AssociatedFieldInternal.GetDescriptionFieldsAsString();
            }
        }

        /// <summary>
        /// Standard SQL string to select the description field.
        /// An example for SQL SERVER would be
        /// <code><![CDATA[
        /// SELECT Top 1 BC_CLASS FROM WBC000
        /// ]]></code>
        /// </summary>
        /// <remarks> The name of the table in the SQL is represented by {0}, and 
        /// {1} is the condition that links the original table to the associated table.</remarks>
        /// <value>The description fields select.</value>
        public string DescriptionFieldsSelect
        {
            get { return m_AssociatedFieldInternal.m_DescriptionFieldsSelect; }
            set { m_AssociatedFieldInternal.m_DescriptionFieldsSelect = value; }
        }

        /// <summary>
        /// The name of the field that is displayed in the combobox / decodes field.
        /// </summary>
        public string DescriptionFields
        {
            get { return m_AssociatedFieldInternal.m_DescriptionFields; }
            set { m_AssociatedFieldInternal.m_DescriptionFields = value; }
        }

        /// <summary>
        /// Gets the description field (no code).
        /// </summary>
        /// <value>The description sql.</value>
        public string DescriptionFieldNoCode
        {
            get
            {
                // Strips a leading "code: " prefix and a cast( ... as varchar wrapper, keeping
                // only the bare column expression. Example: "cast({0}.ID as varchar(50)) || ': '
                // || cast({0}.NAME as varchar(50))" gives "{0}.NAME".
                string result = m_AssociatedFieldInternal.m_DescriptionFields;
                // LastIndexOf is used so that only the text after the final ": " separator is
                // kept.
                if (result.Contains(": "))
                {
                    result = result.Substring(result.LastIndexOf(": ") + 2);
                }
                // If "cast(" is present but " as varchar" is not, LastIndexOf returns -1 and the
                // Substring call throws.
                if (result.ToLower().Contains("cast("))
                {
                    result = result.Substring(result.ToLower().IndexOf("cast(") + 5);
                    result = result.Substring(0, result.Length - result.Substring(result.ToLower().LastIndexOf(" as varchar")).Length);
                }
                return result;
            }
        }

        /// <summary>
        /// Gets the description field without code or table name.
        /// </summary>
        /// <value>The description field no code no table name.</value>
        public string DescriptionFieldNoCodeNoTableName
        {
            get
            {
                string result = DescriptionFieldNoCode;
                // Drops the "{0}." style table placeholder, keeping only the column name.
                if (result.Contains("}."))
                {
                    result = result.Substring(result.LastIndexOf("}.") + 2);
                }

                return result;
            }
        }

        /// <summary>
        /// Name of field before which an Insert button will be displayed.
        /// </summary>
        public string InsertButtonBeforeField
        {
            get { return m_AssociatedFieldInternal.m_InsertButtonBeforeField; }
            set { m_AssociatedFieldInternal.m_InsertButtonBeforeField = value; }
        }

        /// <summary>
        /// Returns the field name used to identify this object in the collection.
        /// </summary>
        /// <value>The key.</value>
        public override string Key
        {
            get { return m_AssociatedFieldInternal.m_Key; }
            set { m_AssociatedFieldInternal.m_Key = value; }
        }

        /// <summary>
        /// Name of field in the source (original) table (the field that is default).
        /// </summary>
        public string OriginalTableField
        {
            get { return m_AssociatedFieldInternal.m_OriginalTableField; }
            set { m_AssociatedFieldInternal.m_OriginalTableField = value; }
        }

        /// <summary>
        /// Gets the other decode where values. A unique code repesenting the values of the
        /// other fields in the other table related to the current table.
        /// </summary>
        public string OtherDecodeWhere
        {
            get { return m_AssociatedFieldInternal.GetOtherDecodeWhere(); }
        }

        /// <summary>
        /// Gets the other fields linking the original table with the associated table.
        /// </summary>
        public List<TableVisualization.OtherFieldDefinition> OtherFields
        {
            get
            {
                return m_AssociatedFieldInternal.m_OtherFields ?? (m_AssociatedFieldInternal.m_OtherFields = new List<TableVisualization.OtherFieldDefinition>());
            }
        }

        /// <summary>
        /// Gets or sets the where condition to insure that a decode retrieved
        /// from a row in a table, is assigned to another row in another table.
        /// </summary>
        public string OtherWhere
        {
            get { return m_AssociatedFieldInternal.m_OtherWhere; }
            set { m_AssociatedFieldInternal.m_OtherWhere = value; }
        }

        /// <summary>
        /// Gets/sets the save expression. Only used in Wizard
        /// </summary>
        public string SaveExpression
        {
            get { return m_AssociatedFieldInternal.m_SaveExpression; }
            set { m_AssociatedFieldInternal.m_SaveExpression = value; }
        }

        /// <summary>
        /// Name of field in the associated (target) table that will be displayed
        /// in the combo box, when the user modifies the value of the original
        /// table field. Will use the arbitrary name {0} to represent this field.
        /// </summary>
        public string ValueField
        {
            get { return m_AssociatedFieldInternal.m_ValueField; }
            set { m_AssociatedFieldInternal.m_ValueField = value; }
        }

        /// <summary>
        /// Internal entry point so the inner class can reach the protected virtual DoShowCode.
        /// </summary>
        internal bool ShowCode()
        {
            return DoShowCode();
        }
        /// <summary>
        /// Does the show code. Used to avoid using new/override by developers that import visualization files.
        /// </summary>
        /// <returns></returns>
        protected virtual bool DoShowCode()
        {
            return false;
        }
        /// <summary>
        /// Creates the specified original table field.
        /// </summary>
        /// <param name="originalTableField">The original table field.</param>
        /// <param name="associatedTable">The associated table.</param>
        /// <param name="descriptionFields">The description fields.</param>
        /// <param name="valueField">The value field.</param>
        /// <returns></returns>
        public static AssociatedField Create(string originalTableField, string associatedTable, string descriptionFields, string valueField)
        {
            string descriptionFieldsSelect = "";

            // With an empty descriptionFields no subquery is built, and DescriptionFieldsSelect
            // stays "".
            if (descriptionFields != "")
            {
                // {0} and {1} remain format placeholders for the original table and field; callers
                // must fill them before the SQL is run.
                string select = "SELECT " + DataBaseUtility.ToChar("tmp." + 
                    DataBase.BeginDelimiter + descriptionFields + DataBase.EndDelimiter) +
                    " FROM " + DataBase.BeginDelimiter + associatedTable + DataBase.EndDelimiter +
                    " tmp where tmp." + DataBase.BeginDelimiter + valueField + DataBase.EndDelimiter
                    + "=" + DataBase.BeginDelimiter + "{0}" + DataBase.EndDelimiter
                    + "." + DataBase.BeginDelimiter + "{1}" + DataBase.EndDelimiter;

                // The CASE returns '' rather than running the subquery when the original field is
                // null.
                descriptionFieldsSelect = "case when " + DataBase.BeginDelimiter + "{0}" + DataBase.EndDelimiter
                    + "." + DataBase.BeginDelimiter + "{1}" + DataBase.EndDelimiter + " is not null then ("
                    + DataBaseUtility.GetTopSql(select, 1) + ") else '' end";
            }

            // Overwrites the argument after the SELECT is built, so the stored DescriptionFields
            // equals valueField and the caller's description column lives only inside the select
            // text.
            descriptionFields = valueField;

            return new AssociatedField(associatedTable, descriptionFields, descriptionFieldsSelect, valueField, originalTableField, null, null);
        }

        /// <summary>
        /// Creates the specified original table field.
        /// </summary>
        /// <param name="originalTableField">The original table field.</param>
        /// <param name="associatedTable">The associated table.</param>
        /// <param name="descriptionFields">The description fields.</param>
        /// <param name="descriptionFieldsSelect">The description fields select.</param>
        /// <param name="valueField">The value field.</param>
        /// <returns></returns>
        public static AssociatedField Create(string originalTableField, string associatedTable, string descriptionFields, string descriptionFieldsSelect, string valueField)
        {
            return new AssociatedField(associatedTable, descriptionFields, descriptionFieldsSelect, valueField, originalTableField, null, null);
        }

        /// <summary>
        /// Generates the decode.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <returns></returns>
        public virtual CodeStatement GenerateDecode(CodeMemberMethod method)
        {
            return m_AssociatedFieldInternal.GenerateDecodeInternal(method);
        }

        /// <summary>
        /// Generates SQL code for the join, given the name of the table in the original select SQL,
        /// and the name of the field that is linked to this key field.
        /// </summary>
        /// <returns>System.String.</returns>
        public string GenerateJoin(string mainTable, string mainField, string otherCondition)
        {
            string other = "";
            // A null or empty otherCondition adds nothing; otherwise the condition is joined with
            // AND.
            if (!string.IsNullOrEmpty(otherCondition))
            {
                other = " AND " + otherCondition;
            }
            // Table and field names are concatenated without delimiters. Example:
            // ("Orders","CustId",null) gives "Orders LEFT JOIN Customers ON Orders.CustId =
            // Customers.Id".
            return mainTable + " LEFT JOIN " + m_AssociatedFieldInternal.m_AssociatedTable + " ON " + mainTable + "." + mainField + " = "
                       + m_AssociatedFieldInternal.m_AssociatedTable + "." + m_AssociatedFieldInternal.m_ValueField + other;
        }

        /// <summary>
        /// Generates the statement.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <param name="tableType">Type of the table.</param>
        /// <returns></returns>
        public CodeStatement GenerateStatement(CodeMemberMethod method, string tableType)
        {
            return m_AssociatedFieldInternal.GenerateStatementInternal(method, tableType);
        }

        /// <summary>
        /// Generates the loaded fields statement that will set to property LoadedFields the collection of
        /// loaded fields that is taken at start of the retrieval of the record.
        /// </summary>
        /// <param name="method">The method.</param>
        /// <param name="tableType">Type of the table.</param>
        /// <returns>List&lt;CodeStatement&gt;.</returns>
        public List<CodeStatement> GenerateLoadedFieldsStatement(CodeMemberMethod method, string tableType)
        {
            return m_AssociatedFieldInternal.GenerateLoadedFieldsStatementInternal( method);
        }

        /// <summary>
        /// Creates the associated field member.
        /// </summary>
        /// <returns></returns>
        public CodeMethodInvokeExpression CreateAssociatedField()
        {
            return m_AssociatedFieldInternal.CreateAssociatedFieldInternal();
        }

        /// <summary>
        /// Creates the associated field.
        /// </summary>
        /// <param name="originalFieldName">Name of the original field.</param>
        /// <param name="otherFieldName">Name of the other field.</param>
        /// <returns></returns>
        [CLSCompliant(true)]
        public CodeMethodInvokeExpression CreateAssociatedField(string originalFieldName, string otherFieldName)
        {
            // otherFieldName is not passed on; only originalFieldName reaches the generated call.
            return m_AssociatedFieldInternal.CreateAssociatedFieldInternal(  originalFieldName);
        }

        /// <summary>
        /// Returns a <see cref="System.String" /> that represents this instance.
        /// </summary>
        /// <returns>A <see cref="System.String" /> that represents this instance.</returns>
        public override string ToString()
        {
            return "AssociatedTable: '" + m_AssociatedFieldInternal.m_AssociatedTable + "'. OriginalTableField: '"
                   + m_AssociatedFieldInternal.m_OriginalTableField + "'. ValueField: '"
                   + m_AssociatedFieldInternal.m_ValueField + "'. DescriptionField: '"
                   + m_AssociatedFieldInternal.m_DescriptionFields + "'. OtherWhere: '" + m_AssociatedFieldInternal.m_OtherWhere
                   + "'. SaveExpression: '" + m_AssociatedFieldInternal.m_SaveExpression + "'.";
        }
    }

    internal class AssociatedFieldInternal
    {

        internal int m_AliasNumber;
        internal string m_AssociatedTable;
        internal string m_DescriptionFields;
        internal string m_DescriptionFieldsSelect_;
        internal string m_InsertButtonBeforeField;
        internal string m_Key;
        internal OtherFieldsCollection m_LoadedFields;
        internal string m_OriginalTableField;
        internal List<TableVisualization.OtherFieldDefinition> m_OtherFields;
        internal string m_OtherWhere;
        internal AssociatedField m_Parent;
        internal string m_SaveExpression;
        internal string m_ValueField;

        internal AssociatedFieldInternal(AssociatedField parent)
        {
            m_Parent = parent;
            m_AssociatedTable = string.Empty;
            m_DescriptionFields = string.Empty;
            m_DescriptionFieldsSelect = string.Empty;
            m_ValueField = string.Empty;
            m_OtherWhere = string.Empty;
            m_SaveExpression = string.Empty;
        }


        internal string m_DescriptionFieldsSelect
        {
            get { return m_DescriptionFieldsSelect_; }
            set { m_DescriptionFieldsSelect_ = value; }
        }

        internal List<TableVisualization.OtherFieldDefinition> OtherFields
        {
            get
            {
                return m_OtherFields ?? (m_OtherFields = new List<TableVisualization.OtherFieldDefinition>());
            }
        }
        internal OtherFieldsCollection LoadedFields
        {
            get
            {
                return m_LoadedFields ?? (m_LoadedFields = new OtherFieldsCollection());
            }
        }

        internal CodeStatement GenerateDecodeInternal( CodeMemberMethod method)
        {
            // When names are upper-cased, every name except m_OriginalTableField in the Decodes
            // index is upper-cased in the emitted code. A null member throws here.
            if ( DataBase.ConvertNamesToUpperCase)
            {
                return StatementGenerator.AssignementFromExpression( method,ExpressionGenerator.PropertyReferenceExpression( null, "Decodes", ExpressionGenerator.ValueExpression( m_OriginalTableField)), ExpressionGenerator.MethodInvocation( ExpressionGenerator.VariableReferenceExpression( "AssociatedField"), "Create", ExpressionGenerator.ValueExpression( m_Key.ToUpper()), ExpressionGenerator.ValueExpression( m_AssociatedTable.ToUpper()), ExpressionGenerator.ValueExpression( m_DescriptionFields.ToUpper()), ExpressionGenerator.ValueExpression( m_DescriptionFieldsSelect.ToUpper()), ExpressionGenerator.ValueExpression( m_ValueField.ToUpper()), ExpressionGenerator.ValueExpression( false)));
            }
            return StatementGenerator.AssignementFromExpression(method, ExpressionGenerator.PropertyReferenceExpression(null, "Decodes", ExpressionGenerator.ValueExpression(m_OriginalTableField)), ExpressionGenerator.MethodInvocation(ExpressionGenerator.VariableReferenceExpression("AssociatedField"), "Create", ExpressionGenerator.ValueExpression(m_Key), ExpressionGenerator.ValueExpression(m_AssociatedTable), ExpressionGenerator.ValueExpression(m_DescriptionFields), ExpressionGenerator.ValueExpression(m_DescriptionFieldsSelect), ExpressionGenerator.ValueExpression(m_ValueField), ExpressionGenerator.ValueExpression(false)));
        }

        internal CodeMethodInvokeExpression CreateAssociatedFieldInternal()
        {
            if ( DataBase.ConvertNamesToUpperCase)
            {
                return ExpressionGenerator.MethodInvocation( ExpressionGenerator.VariableReferenceExpression( "AssociatedField"), "Create", ExpressionGenerator.ValueExpression( m_Key.ToUpper()), ExpressionGenerator.ValueExpression( m_AssociatedTable.ToUpper()), ExpressionGenerator.ValueExpression( m_DescriptionFields.ToUpper()), ExpressionGenerator.ValueExpression( m_DescriptionFieldsSelect.ToUpper()), ExpressionGenerator.ValueExpression( m_OriginalTableField.ToUpper()));
            }
            return ExpressionGenerator.MethodInvocation( ExpressionGenerator.VariableReferenceExpression( "AssociatedField"), "Create", ExpressionGenerator.ValueExpression( m_Key), ExpressionGenerator.ValueExpression( m_AssociatedTable), ExpressionGenerator.ValueExpression( m_DescriptionFields), ExpressionGenerator.ValueExpression( m_DescriptionFieldsSelect), ExpressionGenerator.ValueExpression( m_OriginalTableField));

        }

        /// <summary>
        /// Emits a Create call that uses originalFieldName as both the key and the last argument,
        /// with empty description strings.
        /// </summary>
        internal CodeMethodInvokeExpression CreateAssociatedFieldInternal(string originalFieldName)
        {
            if ( DataBase.ConvertNamesToUpperCase)
            {
                return ExpressionGenerator.MethodInvocation( ExpressionGenerator.VariableReferenceExpression( "AssociatedField"), "Create", ExpressionGenerator.ValueExpression( originalFieldName.ToUpper()), ExpressionGenerator.ValueExpression( m_AssociatedTable.ToUpper()), ExpressionGenerator.ValueExpression(""), ExpressionGenerator.ValueExpression(""), ExpressionGenerator.ValueExpression( originalFieldName.ToUpper()));
            }
            return ExpressionGenerator.MethodInvocation( ExpressionGenerator.VariableReferenceExpression( "AssociatedField"), "Create", ExpressionGenerator.ValueExpression( originalFieldName), ExpressionGenerator.ValueExpression( m_AssociatedTable), ExpressionGenerator.ValueExpression(""), ExpressionGenerator.ValueExpression(""), ExpressionGenerator.ValueExpression( originalFieldName));

        }

        public event EventHandler GetDescriptionFieldsAsStringEvent;

        internal string GetDescriptionFieldsAsString()
        {
            string result;
            // Precedence: an explicit select wins, then the plain field list when ShowCode is
            // false, then a provider-specific "value: description" concatenation.
            if (!string.IsNullOrEmpty(m_DescriptionFieldsSelect))
            {
                result = "(" + m_DescriptionFieldsSelect + ")";
            }
            else if (!m_Parent.ShowCode())
            {
                result = m_DescriptionFields;
            }
            else
            {
                // A registered custom provider with a CustomValue supplies its own conversion
                // before the built-in SqlClient check.
                if (DataBase.ProviderName != null && DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) &&
                    DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
                {
                    result = DataBase.AddedProviders[DataBase.ProviderName].CustomToChar(m_ValueField, m_DescriptionFields);
                }
                else if (DataBase.ProviderName == "System.Data.SqlClient")
                {
                    // The description fields are '|'-separated. Each one is cast and appended, and
                    // the Replace removes a doubled "{0}." prefix when a field already carries
                    // one.
                    string[] sChain = m_DescriptionFields.Split('|');
                    string sql = "cast({0}." + m_ValueField + " as varchar(50)) || ': ' ";
                    for (int i = 0; i < sChain.Length; i++)
                    {
                        sql += ("|| cast({0}." + sChain[i] + " as varchar(50))").Replace("{0}.{0}.", "{0}.");
                    }
                    // Returns directly and skips the shared result assignment, which gives the
                    // same output.
                    return sql;
                }
                else
                {
                    // Only the value field and the description are concatenated, and the field
                    // list is not split on '|'.
                    result =
                        ("{0}." + m_ValueField + "+ ': ' + {0}." + m_DescriptionFields).Replace("{0}.{0}.", "{0}.");
                }
            }
            return result;
        }

        internal string GetOtherDecodeWhere()
        {
            string result = "";
            // A null or empty list yields "1=1", a condition that is always true.
            if (m_OtherFields == null || m_OtherFields.Count == 0)
            {
                result = "1=1";
            }
            else
            {
                for (int i = 0; i < m_OtherFields.Count; i++)
                {
                    // Produces placeholders in order. Example with fields A and B: "A=${0}$ §
                    // B=${1}$".
                    result += m_OtherFields[i].OriginalFieldName + "=${" + i + "}$";
                    if (i < m_OtherFields.Count - 1)
                    {
                        result += " § ";
                    }
                }
            }
            return result;
        }

        internal CodeStatement GenerateStatementInternal(CodeMemberMethod method, string tableType)
        {
            // One Create expression for this field plus one for each other field. The
            // typeof(tableType) argument is inserted at index 0, so it becomes the first argument.
            List<CodeExpression> expression = new List<CodeExpression>{CreateAssociatedFieldInternal()};
            for (int i = 0; i < OtherFields.Count; i++)
            {
                expression.Add(CreateAssociatedFieldInternal(OtherFields[i].OriginalFieldName));
            }
            expression.Insert(0, ExpressionGenerator.TypeOfExpression(tableType));
            return StatementGenerator.MethodInvocation(method, ExpressionGenerator.BaseExpression(), "GenerateTableDecode", expression.ToArray());
        }

        internal List<CodeStatement> GenerateLoadedFieldsStatementInternal( CodeMemberMethod method)
        {
            List<CodeStatement> result = new List<CodeStatement>();
            // This expression list is never used in the result; only the AddLoadedField statements
            // are returned.
            List<CodeExpression> expression = new List<CodeExpression>
                                          {
                                              CreateAssociatedFieldInternal()
                                          };
            // Emits one AddLoadedField(original, other) call for each loaded field, in collection
            // order.
            for (int i = 0; i < LoadedFields.Count; i++)
            {
                result.Add(StatementGenerator.MethodInvocation(method, ExpressionGenerator.ThisExpression(), "AddLoadedField", ExpressionGenerator.ValueExpression(LoadedFields[i].OriginalFieldName), ExpressionGenerator.ValueExpression(LoadedFields[i].OtherFieldName)));
            }
            return result;
        }
    }
}
