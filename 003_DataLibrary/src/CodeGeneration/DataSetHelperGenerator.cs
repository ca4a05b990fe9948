/*
 * Exposes public entry points for generating code from a DataSet type or from any given type. Each
 * call passes its arguments unchanged to DataSetHelperGeneratorInternal and returns that method's
 * compile unit or type declaration.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Reflection;
using DataLibrary.CodeCompilation;

namespace DataLibrary.CodeGeneration
{
    /// <summary>
    /// 用于自动生成DataSet对应的类型代码
    /// </summary>
    public class DataSetHelperGenerator
    {
        /// <summary>
        /// 自动生成DataSet对应的类型代码
        /// </summary>
        /// <param name="sourceAssembly">DataSet所在程序集实例</param>
        /// <param name="dataSetClassName">DataSet类型名称</param>
        /// <param name="targetNameSpace">生成所属类型命名空间名称</param>
        /// <param name="sourceType">DataSet类型</param>
        /// <returns>包含生成类型的命名空间对象</returns>
        public static CodeCompileUnit GenerateDataSetHelper(Assembly sourceAssembly, String dataSetClassName, String targetNameSpace, Type sourceType)
        {
            return DataSetHelperGeneratorInternal.GenerateDataSetHelperInternal(sourceAssembly, dataSetClassName, targetNameSpace, sourceType);
        }

        /// <summary>
        /// 自动生成指定类型的代码
        /// </summary>
        /// <param name="type">用于自动生成代码对应的类型</param>
        /// <returns>生成代码的类型声明对象</returns>
        public static CodeTypeDeclaration GenerateTypeCode(Type type)
        {
            return DataSetHelperGeneratorInternal.GenerateTypeCodeInternal(type);
        }
    }
}
