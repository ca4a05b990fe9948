using System;
using System.CodeDom;
using DataLibrary.Enumerations;
using DataLibrary.Reflection;

namespace DataLibrary.CodeGeneration
{
    public class ExpressionGenerator
    {
        #region Expression Generators
        public static CodeExpression BaseExpression()
        {
            return new CodeBaseReferenceExpression();
        }

        /// <summary>
        /// The parameter order is left, operator, right. This differs from the CodeDOM constructor,
        /// which takes the operator in the middle.
        /// </summary>
        public static CodeBinaryOperatorExpression BinaryExpression( CodeExpression left, CodeBinaryOperatorType Operator, CodeExpression right)
        {
            CodeBinaryOperatorExpression retVal = new CodeBinaryOperatorExpression();
            retVal.Operator = Operator;
            retVal.Left = left;
            retVal.Right = right;

            return retVal;
        }

        /// <summary>
        /// The arguments are swapped compared with CodeCastExpression, which takes the type first.
        /// </summary>
        public static CodeCastExpression CastExpression(CodeExpression expressionToCast, CodeTypeReference returnType)
        {
            return new CodeCastExpression(returnType, expressionToCast);
        }

        /// <summary>
        /// In the case of propertyParameters supplied, 
        /// this method acts as a combination of CodeFieldReferenceExpression and CodeIndexerExpression
        /// </summary>
        /// <param name="objectOrTypeName">Assumed to be an Object. For accessing type fields, 
        /// supply the type using ExpressionGenerator::TypeReferenceExpression</param>
        /// <param name="fieldName"></param>
        /// <param name="propertyParameters">Indexer paremeters, if there is one defined. This is null by default</param>
        /// <returns></returns>
        public static CodeExpression FieldReferenceExpression(CodeExpression objectOrTypeName, string fieldName, params CodeExpression[] propertyParameters)
        {
            CodeExpression retVal = new CodeFieldReferenceExpression(objectOrTypeName, fieldName);

            //Check for Parameters (Indexer)
            if (propertyParameters != null && propertyParameters.Length > 0)
                retVal = new CodeIndexerExpression(retVal, propertyParameters);

            return retVal;
        }

        public static CodeMethodInvokeExpression MethodInvocation(CodeExpression thingHavingMethod, string methodName, CodeExpressionCollection parameterValus)
        {
            // Copies the collection into an array because CodeMethodInvokeExpression takes its
            // parameters as an array. A null collection throws here.
            CodeExpression[] ce = new CodeExpression[parameterValus.Count];
            for (int i = 0; i < parameterValus.Count; i++)
            {
                ce[i] = parameterValus[i];
            }

            return new CodeMethodInvokeExpression(thingHavingMethod, methodName, ce);
        }

        public static CodeMethodInvokeExpression MethodInvocation(CodeExpression thingHavingMethod, string methodName, params CodeExpression[] parameterValus)
        {
            return new CodeMethodInvokeExpression(thingHavingMethod, methodName, parameterValus);
        }

        public static CodeExpression NullExpression()
        {
            return new CodePrimitiveExpression(null);
        }

        public static CodeObjectCreateExpression ObjectInstantiation(CodeTypeReference objectType, CodeExpressionCollection parameters)
        {
            CodeObjectCreateExpression retVal = new CodeObjectCreateExpression(objectType);
            // A null collection throws in AddRange. An empty collection generates a call with no
            // arguments.
            retVal.Parameters.AddRange(parameters);
            return retVal;
        }

        public static CodeObjectCreateExpression ObjectInstantiation(CodeTypeReference objectType, params CodeExpression[] parameters)
        {
            return new CodeObjectCreateExpression(objectType, parameters);
        }

        /// <summary>
        /// In the case of propertyParameters supplied,
        /// this method acts exactly like a combination of CodePropertyReferenceExpression and CodeIndexExpression
        /// </summary>
        /// <param name="objectOrTypeName">Name of the object to reference the property of</param>
        /// <param name="propertyName">Name of Property</param>
        /// <param name="propertyParameters">Indexer paremeters, if there is one defined. This is null by default</param>
        /// <returns></returns>
        public static CodeExpression PropertyReferenceExpression(CodeExpression objectOrTypeName, string propertyName, params CodeExpression[] propertyParameters)
        {
            CodeExpression retVal = new CodePropertyReferenceExpression(objectOrTypeName, propertyName);

            //Check for Parameters (Indexer)
            if (propertyParameters != null && propertyParameters.Length > 0)
                retVal = new CodeIndexerExpression(retVal, propertyParameters);

            return retVal;
        }

        public static CodeExpression SnippetExpression(object value)
        {
            // The text from ToString is emitted into the generated code without any escaping. A
            // null value throws.
            return new CodeSnippetExpression(value.ToString());
        }

        public static CodeExpression ThisExpression()
        {
            return new CodeThisReferenceExpression();
        }

        public static CodeTypeOfExpression TypeOfExpression(string typeName)
        {
            // The name goes through CodeTypeConverter before the reference is built, so the same
            // names are accepted here as in TypeReferenceExpression.
            typeName = CodeTypeConverter.TypeNameToNetTypeName(typeName);
            return new CodeTypeOfExpression(UtilityGenerator.TypeReference(typeName));
        }

        /// <summary>
        /// Useful if only referring to the Type is needed rather than an object
        /// </summary>
        /// <param name="typeName"></param>
        /// <returns></returns>
        public static CodeTypeReferenceExpression TypeReferenceExpression(string typeName)
        {
            typeName = CodeTypeConverter.TypeNameToNetTypeName(typeName);
            return new CodeTypeReferenceExpression(typeName);
        }

        /// <summary>
        /// Useful if only referring to the Type is needed rather than an object
        /// </summary>
        /// <param name="typeName"></param>
        /// <returns></returns>
        public static CodeTypeReferenceExpression TypeReferenceExpression(Type typeReferenced)
        {
            return new CodeTypeReferenceExpression(typeReferenced);
        }

        public static CodeExpression ValueExpression(object value)
        {
            // Only primitive values such as strings, numbers, bool, char and null can be emitted.
            // Other types fail when the code is generated.
            CodeExpression ret = new CodePrimitiveExpression(value);

            return ret;
        }

        public static CodeExpression ValueExpression(string variableLeft, CodeBinaryOperatorType Operator, object value)
        {
            // Generates "variable operator literal". For example, ("i", LessThan, 10) produces i <
            // 10.
            CodeExpression ret = new CodeBinaryOperatorExpression()
            {
                Operator = Operator,
                Left = new CodeVariableReferenceExpression(variableLeft),
                Right = new CodePrimitiveExpression(value)
            };

            return ret;
        }

        public static CodeExpression VariableReferenceExpression(string variable)
        {
            return new CodeVariableReferenceExpression(variable);
        }
        #endregion
    }
}
