using System;

namespace DataLibrary.Enumerations
{
    /// <summary>
    /// Specifies the type to use to generate the code (say .Net, Vb.Net, Jscript.Net)
    /// </summary>
    public enum CodeGenerationProviderType
    {
        /// <summary>
        /// CSharp is set to 1, so VisualBasic is 2, JScript is 3 and 0 is unnamed.
        /// </summary>
        CSharp = 1,
        VisualBasic,
        JScript,
    }
    /// <summary>
    /// Specifies the access modifiers of a generated member
    /// </summary>
    [Flags]
    public enum AccessType
    {
        Public = 0x01,
        Protected = 0x02,
        Private = 0x04,
        Static = 0x08,
    }
    /// <summary>
    /// Specifies the type of the operator used in andEqual, etc...
    /// </summary>
    public enum UnaryAssignOperators
    {
        /// <summary>
        /// The members count on from 1, so 0 is not a valid operator.
        /// </summary>
        PlusEquals = 1,
        MinusEquals,
        DivEquals,
        MultEquals,
        ModEquals,
        AndEquals,
        OrEquals,
    }
}
