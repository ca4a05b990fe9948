using System;
using System.CodeDom;
using System.IO;

namespace DataLibrary.CodeGeneration
{
    /// <summary>
    /// 代码生成器基类
    /// </summary>    
    public abstract class BaseGenerator
    {
        /// <summary>
        /// 默认代码命名空间
        /// </summary>
        protected const String m_Namespace = "ObjectPersistence";
        /// <summary>
        /// 代码文件生成目录
        /// </summary>
        protected String m_Location;
        /// <summary>
        /// 代码文件名称
        /// </summary>
        protected String m_OutputFileName;

        /// <summary>
        /// 默认代码命名空间引用
        /// </summary>
        /// <param name="codeNamespace">代码命名空间对象</param>
        protected void DefaultNamespaces(CodeNamespace codeNamespace)
        {
            if (codeNamespace != null)
            {
                UtilityGenerator.Imports(codeNamespace);
            }
        }

        /// <summary>
        /// 默认代码命名空间引用
        /// </summary>
        /// <param name="codeNamespace">代码命名空间对象</param>
        protected void DefaultNamespacesSql(CodeNamespace codeNamespace)
        {
            UtilityGenerator.Imports(codeNamespace);
        }

        #region CreationMethods
        /// <summary>
        /// 代码生成并保存到文件
        /// </summary>
        /// <param name="outputCode">包含待生成代码的编译单元</param>
        /// <param name="outputFile">代码保存文件</param>
        public static void GenerateCodeToFile(CodeCompileUnit outputCode, String outputFile)
        {
            System.CodeDom.Compiler.CodeDomProvider provider = DataLibrary.CodeCompilation.CodeCompiler.Provider;
            // The extension check ignores case; for example "Person" with extension "cs" becomes
            // "Person.cs", while "Person.CS" is left unchanged.
            if (outputFile.Substring(outputFile.Length - provider.FileExtension.Length).ToLower() != provider.FileExtension.ToLower())
            {
                outputFile += "." + provider.FileExtension;
            }

            // The file is deleted first because File.OpenWrite does not truncate, so a shorter new
            // text would otherwise leave the tail of the old file behind.
            if (System.IO.File.Exists(outputFile))
            {
                System.IO.File.Delete(outputFile);

            }
            StreamWriter writer = new StreamWriter(File.OpenWrite(outputFile));
            GenerateCodeToStream(outputCode, writer);
        }

        private static void GenerateCodeToStream(CodeCompileUnit outputCode, StreamWriter writer)
        {
            System.CodeDom.Compiler.CodeDomProvider provider = DataLibrary.CodeCompilation.CodeCompiler.Provider;
            DataLibrary.CodeCompilation.CodeCompiler.ProviderType = DataLibrary.Enumerations.CodeGenerationProviderType.CSharp;

            String code = DataLibrary.CodeCompilation.CodeCompiler.GenerateCodeAsString(provider, outputCode, true);
            writer.Write(code);
            // Closing the StreamWriter also closes the FileStream from File.OpenWrite, which
            // releases the file.
            writer.Close();
        }

        /// <summary>
        /// 代码生成并保存到文件(替换文件中匹配的文字)
        /// </summary>
        /// <param name="outputCode">包含待生成代码的编译单元</param>
        /// <param name="outputFile">代码保存文件</param>
        /// <param name="find">待替换内容</param>
        /// <param name="replace">替换后的值</param>
        public static void GenerateCodeToFileWithReplace(CodeCompileUnit outputCode, String outputFile, String find, String replace)
        {
            // Unlike GenerateCodeToFile, this method appends no extension, so outputFile must
            // already hold the full file name.
            DataLibrary.CodeCompilation.CodeCompiler.ProviderType = DataLibrary.Enumerations.CodeGenerationProviderType.CSharp;
            System.CodeDom.Compiler.CodeDomProvider provider = DataLibrary.CodeCompilation.CodeCompiler.Provider;

            if (System.IO.File.Exists(outputFile))
            {
                System.IO.File.Delete(outputFile);
            }

            String code = DataLibrary.CodeCompilation.CodeCompiler.GenerateCodeAsString(provider, outputCode, true);
            StreamWriter writer = new StreamWriter(File.OpenWrite(outputFile));
            // The replacement runs over the whole generated text and changes every occurrence of
            // find, including any inside identifiers or comments; an empty find makes
            // String.Replace throw.
            writer.Write(code.Replace(find, replace));
            writer.Close();
        }

        protected CodeTypeDeclaration SetUp(String className, Int32 which, String fileName, CodeNamespace codeNamespace)
        {
            return SetUp(className, which, fileName, false, codeNamespace);
        }
        protected CodeTypeDeclaration SetUp(String className, Int32 which, String fileName, Boolean pub, CodeNamespace codeNamespace)
        {
            // m_Location and fileName are joined with a backslash; for example "C:\Out" and
            // "Person.cs" give "C:\Out\Person.cs".
            m_OutputFileName = m_Location + "\\" + fileName;

            // A value of 0 adds imports only when the namespace is non-null, 1 adds them without
            // that check, and any other value adds none.
            switch (which)
            {
                case 0:
                    DefaultNamespaces(codeNamespace);
                    break;
                case 1:
                    DefaultNamespacesSql(codeNamespace);
                    break;
            }
            // The namespace is renamed to m_Namespace whatever its earlier name was, and a null
            // codeNamespace throws NullReferenceException here for every value of which.
            codeNamespace.Name = m_Namespace;
            CodeTypeDeclaration codeClass = ClassOrStructGenerator.Class(codeNamespace, className);
            // Without pub the class is generated as internal (MemberAttributes.Assembly); with pub
            // it is public.
            if (!pub)
            {
                codeClass.Attributes = MemberAttributes.Assembly;
            }
            else
            {
                codeClass.Attributes = MemberAttributes.Public;
            }

            return codeClass;
        }
        protected void SqlNamespaces(CodeNamespace codeNamespace)
        {
            DefaultNamespaces(codeNamespace);
        }
        #endregion
    }

}
