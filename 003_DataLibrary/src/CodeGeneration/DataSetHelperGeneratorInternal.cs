/*
 * Builds a CodeDOM compile unit that describes a DataSetHelper-derived wrapper class for a typed
 * DataSet type. GenerateDataSetHelperInternal resolves the source type, creates the namespace with
 * System and System.Data imports, and hands the class body to GenerateTypeCodeInternal. That
 * method creates an instance of the DataSet through its parameterless constructor so it can read
 * the Tables collection. From those table names it emits a public object field, a DataTable
 * property and a DbDataAdapter property for each table, plus two constructors and a Commands
 * property. Nothing is compiled or written out here; the caller receives the CodeDOM tree.
 */
using System;
using System.Reflection;
using System.CodeDom;
using System.Data;
using System.Data.Common;

using DataLibrary.DataAccess;
using DataLibrary.Reflection;
using DataLibrary.Enumerations;
using DataLibrary.DataAccess.DatabaseHelpers;
using System.Runtime.Remoting.Messaging;
using System.Management;
using System.Runtime.Remoting;
using System.Security.Principal;

namespace DataLibrary.CodeGeneration
{
    public class DataSetHelperGeneratorInternal
    {
     #region Generate Code
        /// <summary>
        /// sourceType is used when it is given. sourceAssembly and dataSetClassName are read only
        /// when sourceType is null. The returned unit holds exactly one namespace, named
        /// targetNameSpace, containing one generated class.
        /// </summary>
        internal static CodeCompileUnit GenerateDataSetHelperInternal(Assembly sourceAssembly, String dataSetClassName,
                                                              string targetNameSpace,
                                                              Type sourceType)
        {
            Type dataSetType = sourceType;
            if (sourceType == null)
            {
                // Looks up the DataSet class by name inside the given assembly, because the caller
                // supplied no Type.
                dataSetType = TypeGetter.GetTypeInAssembly(sourceAssembly, dataSetClassName, true);
            }

            CodeCompileUnit myCompileUnit = new CodeCompileUnit();
            CodeNamespace myNamespace = new CodeNamespace(targetNameSpace);
            // The namespace is attached before any types are added. The unit holds this same
            // object, so types added to myNamespace later still appear in the returned unit.
            myCompileUnit.Namespaces.Add(myNamespace);

            //Import namespaces
            myNamespace.Imports.Add(new CodeNamespaceImport("System"));
            myNamespace.Imports.Add(new CodeNamespaceImport("System.Data"));

            // Create Types in Generated Namespace
            CodeTypeDeclaration myType = GenerateTypeCodeInternal(dataSetType);
            // The XML summary (docComment flag true) is attached to the generated class, not to
            // any of its members.
            CodeCommentStatement memberComment = new CodeCommentStatement(
                new CodeComment("<summary>\r\nThis Class is a DataSetHelper derived Class\r\n</summary>", true));
            myType.Comments.Add(memberComment);
            myNamespace.Types.Add(myType);
            return myCompileUnit;
        }

        /// <summary>
        /// Returns null when type is null, fails the class test, or has no public parameterless
        /// instance constructor. Otherwise it returns a declaration named after the type plus "Ds"
        /// and deriving from DataSetHelper; for example, a DataSet class OrdersData yields
        /// OrdersDataDs.
        /// </summary>
        internal static CodeTypeDeclaration GenerateTypeCodeInternal(Type type)
        {
            CodeTypeDeclaration returnType = null;

            if (type != null)
            {
                // Any class passes this test, since a DataSet subclass is itself a class. The cast
                // to DataSet below is what requires the type to derive from DataSet; otherwise
                // that cast throws InvalidCastException.
                if (type.IsClass || type.IsSubclassOf(typeof(DataSet)))
                {
                    Type[] ctorT = new Type[] { };
                    object[] ctorP = new object[] { };
                    // An empty Type array asks for a public parameterless instance constructor,
                    // and ctorP is the matching empty argument list.
                    ConstructorInfo ctor = type.GetConstructor(ctorT);
                    if (ctor != null)
                    {
                        // A real instance is created at generation time only so its Tables
                        // collection can be read. Every per-table member below comes from the
                        // tables this constructor builds.
                        DataSet tmpDataSet = (DataSet)ctor.Invoke(ctorP);
                        CodeTypeDeclaration newType = new CodeTypeDeclaration(type.Name +  "Ds");
                        // The generated constructors pass arguments to DataSetHelper constructors,
                        // and the generated members refer to its Tables, Adapter and
                        // m_ContainedDataSet by name.
                        newType.BaseTypes.Add(typeof(DataSetHelper));

                        // TableAdapters Fields Generation
                        #region TableAdapters Fields Generation

                        for (int i = 0; i < tmpDataSet.Tables.Count; i++)
                        {
                            CodeMemberField FieldTA = new CodeMemberField();
                            // The region start goes on the first field and the region end on the
                            // last, so the Fields region brackets all of them. With one table both
                            // directives land on the same field; with no tables no Fields region
                            // is emitted.
                            if (i == 0)
                            {
                                FieldTA.StartDirectives.Add(new CodeRegionDirective(
                                    CodeRegionMode.Start, "Fields"));
                            }
                            // Each field is named TableName plus "TableAdapter"; for example,
                            // table Customers gives CustomersTableAdapter. The parameterless
                            // constructor assigns this same name and looks it up through
                            // TypeGetter.GetType.
                            FieldTA.Name = tmpDataSet.Tables[i].TableName + "TableAdapter";
                            FieldTA.Attributes = MemberAttributes.Public;
                            // The field is typed as object, so the generated class needs no
                            // compile-time reference to adapter types; the parameterless
                            // constructor fills it with an object created by reflection.
                            FieldTA.Type = new CodeTypeReference(typeof(object));
                            CodeCommentStatement memberComment = new CodeCommentStatement(
                                new CodeComment("<summary>\r\nThis Class is the '" + FieldTA.Name + "' TebleAdapter field\r\n</summary>", true));
                            FieldTA.Comments.Add(memberComment);

                            if (i == (tmpDataSet.Tables.Count - 1))
                            {
                                FieldTA.EndDirectives.Add(new CodeRegionDirective(
                                    CodeRegionMode.End, "Fields"));
                            }

                            newType.Members.Add(FieldTA);
                        }
                        #endregion

                        // TableAdapters Constructor Generation
                        #region TableAdapters Constructor Generation
                        CodeConstructor ctor1 = new CodeConstructor();
                        // Opens the Constructors region, which is closed on the second constructor
                        // below, so the two constructors must be added in this order.
                        ctor1.StartDirectives.Add(new CodeRegionDirective(
                            CodeRegionMode.Start, "Constructors"));
                        // The first constructor forwards the caller's assembly and the wrapped
                        // type's full name to the base constructor. It has no body and does not
                        // fill the TableAdapter fields.
                        ctor1.Parameters.Add(new CodeParameterDeclarationExpression(typeof(Assembly),
                            "DataSetAssembly"));
                        ctor1.BaseConstructorArgs.Add(new CodeVariableReferenceExpression("DataSetAssembly"));
                        ctor1.BaseConstructorArgs.Add(new CodePrimitiveExpression(type.FullName));
                        ctor1.Attributes = MemberAttributes.Public;
                        CodeCommentStatement memberComment1 = new CodeCommentStatement(
                            new CodeComment("<summary>\r\nThis Constructor is used if you already want to instanciate an object of wrapped type\r\n</summary>", true));

                        ctor1.Comments.Add(memberComment1);
                        newType.Members.Add(ctor1);

                        // The second constructor is parameterless. It passes a new wrapped-type
                        // instance and null to the base constructor, then sets m_ContainedDataSet
                        // to an instance created from type.FullName and fills every TableAdapter
                        // field.
                        ctor1 = new CodeConstructor();
                        ctor1.Attributes = MemberAttributes.Public;
                        ctor1.BaseConstructorArgs.Add(new CodeObjectCreateExpression(type));
                        ctor1.BaseConstructorArgs.Add(new CodePrimitiveExpression(null));
                        CodeCommentStatement memberComment11 = new CodeCommentStatement(
                            new CodeComment("<summary>\r\nThis Constructor is used if you already want to instanciate an object of wrapped type\r\n</summary>", true));
                        ctor1.Comments.Add(memberComment11);
                        ctor1.Statements.Add(new CodeAssignStatement(
                            new CodeFieldReferenceExpression(
                                new CodeThisReferenceExpression(), "m_ContainedDataSet"),
                            new CodeObjectCreateExpression(type.FullName)));
                        // ConstructorTmp is a local in the generated constructor that is reused
                        // for each table; it receives each adapter object before that object is
                        // stored in its field.
                        ctor1.Statements.Add(new CodeVariableDeclarationStatement(typeof(object),
                            "ConstructorTmp"));

                        for (int i = 0; i < tmpDataSet.Tables.Count; i++)
                        {
                            // For each table, this emits
                            // ReflectionExecuter.CreateObject(TypeGetter.GetType("CustomersTableAdapter"))
                            // (using the matching table name) into the generated code. The adapter
                            // type is therefore resolved by name when the generated constructor
                            // runs, not during generation.
                            CodeMethodInvokeExpression TableAdapter = new CodeMethodInvokeExpression(
                                new CodeMethodReferenceExpression(
                                    new CodeTypeReferenceExpression("DataLibrary.Reflection.TypeGetter"), "GetType"),
                                new CodePrimitiveExpression(tmpDataSet.Tables[i].TableName + "TableAdapter"));

                            TableAdapter = new CodeMethodInvokeExpression(
                            new CodeTypeReferenceExpression("DataLibrary.Reflection.ReflectionExecuter"),
                            "CreateObject", TableAdapter);
                            ctor1.Statements.Add(new CodeAssignStatement(
                               new CodeVariableReferenceExpression("ConstructorTmp"),
                               TableAdapter));
                            ctor1.Statements.Add(new CodeAssignStatement(
                                new CodeFieldReferenceExpression(
                                    new CodeThisReferenceExpression(), tmpDataSet.Tables[i].TableName + "TableAdapter"),
                                new CodeVariableReferenceExpression("ConstructorTmp"))); ;

                        }
                        // Closes the Constructors region after all statements have been added, so
                        // the region ends after the parameterless constructor.
                        ctor1.EndDirectives.Add(new CodeRegionDirective(
                            CodeRegionMode.End, "Constructors"));
                        newType.Members.Add(ctor1);

                        #endregion

                        // Tables Properties Generation
                        #region Tables Properties Generation
                        for (int i = 0; i < tmpDataSet.Tables.Count; i++)
                        {
                            CodeMemberProperty prop = new CodeMemberProperty();
                            // The Properties region starts on the first table property and is
                            // closed on the Commands property, so it also spans the DataAdapter
                            // properties generated between them.
                            if (i == 0)
                            {
                                prop.StartDirectives.Add(new CodeRegionDirective(
                                    CodeRegionMode.Start, "Properties"));
                            }
                            prop.Name = tmpDataSet.Tables[i].TableName;
                            prop.Type = new CodeTypeReference(typeof(DataTable));
                            prop.HasGet = true;
                            prop.HasSet = false;
                            // Access attributes come from
                            // ProxyGenerator.RefactorAccessPublic(false); the DataAdapter
                            // properties below use the same call.
                            prop.Attributes = ProxyGenerator.RefactorAccessPublic(false);
                            CodeCommentStatement memberComment2 = new CodeCommentStatement(
                                new CodeComment("<summary>\r\nProperties Reflecting Wrapped Class Tables\r\n</summary>", true));
                            prop.Comments.Add(memberComment2);
                            CodeTypeReference targetType = new CodeTypeReference(typeof(DataTable).FullName);
                            // The getter emits return
                            // (System.Data.DataTable)this.Tables["Customers"] with the matching
                            // table name, reading the table by name through the base class's
                            // Tables member.
                            CodeArrayIndexerExpression getTable = new CodeArrayIndexerExpression(
                                new CodeFieldReferenceExpression(
                                    new CodeThisReferenceExpression(), "Tables"),
                                new CodePrimitiveExpression(tmpDataSet.Tables[i].TableName));
                            prop.GetStatements.Add(new CodeMethodReturnStatement(
                                new CodeCastExpression(targetType, getTable)));

                            newType.Members.Add(prop);
                        }
                        #endregion

                        // Tables DataAdapters Generation
                        #region Tables DataAdapters Generation
                        bool IsFed = true;
                        for (int i = 0; i < tmpDataSet.Tables.Count; i++)
                        {
                            CodeMemberProperty prop = new CodeMemberProperty();
                            // Each property is named TableName plus "_DataAdapter", for example
                            // Customers_DataAdapter. Its getter returns
                            // (DbDataAdapter)this.Adapter("Customers").
                            prop.Name = tmpDataSet.Tables[i].TableName + "_DataAdapter";
                            prop.Type = new CodeTypeReference(typeof(DbDataAdapter));
                            prop.HasGet = true;
                            prop.HasSet = false;
                            prop.Attributes = ProxyGenerator.RefactorAccessPublic(false);
                            // IsFed gives only the first DataAdapter property the summary comment;
                            // later adapter properties get none.
                            if (IsFed)
                            {
                                CodeCommentStatement memberComment2 = new CodeCommentStatement(
                                    new CodeComment("<summary>\r\nProperties Reflecting Wrapped Class DataAdapter\r\n</summary>", true));
                                prop.Comments.Add(memberComment2);
                                IsFed = false;
                            }
                            CodeTypeReference targetType = new CodeTypeReference(typeof(DbDataAdapter).FullName);
                            CodeMethodInvokeExpression getTableAdapter = new CodeMethodInvokeExpression(
                                new CodeMethodReferenceExpression(
                                    new CodeThisReferenceExpression(), "Adapter"),
                                    new CodePrimitiveExpression(tmpDataSet.Tables[i].TableName));
                            prop.GetStatements.Add(new CodeMethodReturnStatement(
                                new CodeCastExpression(targetType, getTableAdapter)));

                            newType.Members.Add(prop);
                        }
                        #endregion

                        // Command Collaction Property Generation
                        #region Command Collaction Property Generation
                        CodeMemberProperty property = new CodeMemberProperty();
                        CodeCommentStatement memberComment3 = new CodeCommentStatement(
                            new CodeComment("<summary>\r\nProperties Reflecting Commands\r\n</summary>", true));
                        property.Comments.Add(memberComment3);
                        property.Name = "Commands";
                        property.Type = new CodeTypeReference(typeof(DbCommand[]));
                        CodePrimitiveExpression fake = new CodePrimitiveExpression(null);
                        // The getter calls the static ReflectionExecuter.GetPropertyValue with
                        // "CommandCollections" and typeof(DbCommand) in the second and third
                        // positions and null everywhere else. One fake expression object is reused
                        // for all four null arguments, and the result is cast to DbCommand[].
                        CodeMethodInvokeExpression invoke = new CodeMethodInvokeExpression(
                                new CodeMethodReferenceExpression(
                                    new CodeTypeReferenceExpression(typeof(ReflectionExecuter)), "GetPropertyValue"),
                                    fake, new CodePrimitiveExpression("CommandCollections"), new CodeTypeOfExpression(typeof(DbCommand)),
                                    fake, fake, fake);
                        property.GetStatements.Add(new CodeMethodReturnStatement(
                            new CodeCastExpression(typeof(DbCommand[]), invoke)));
                        // The Properties region is closed only when it was opened, which happens
                        // only if there is at least one table. With zero tables, Commands carries
                        // no region directive.
                        if (tmpDataSet.Tables.Count > 0)
                        {
                            property.EndDirectives.Add(new CodeRegionDirective(
                                CodeRegionMode.End, "Properties"));
                        }
                        newType.Members.Add(property);
                        #endregion

                        // The finished declaration goes through one more ProxyGenerator pass, and
                        // the result of that pass, not newType itself, is returned.
                        returnType = ProxyGenerator.DeObfuscate(newType, 0);
                    }
                }
            }
            // Still null unless every check above passed.
            return returnType;
        } 
        #endregion
    }
}
