/*
 * Declares enums used by the data-access helpers for comparisons, record navigation, operators,
 * sort order, text-box kinds and field display.
 */
using System;

namespace DataLibrary.DataAccess.Utility
{
    public enum CompareType
    {
        Equal,
        NotEqual,
        Greater,
        Lower,
        GreaterEqual,
        LowerEqual,
        IsNull,
        IsNotNull
    }

    public enum MoveTo
    {
        First = 0,
        Previous = 1,
        PreviousIncludeCurrent = 2,
        Current = 3,
        Next = 4,
        NextIncludeCurrent = 5,
        Last = 6
    }

    public enum Operators
    {
        Less,
        LessOrEqual,
        Equal,
        GreaterOrEqual,
        Greater,
        NotEqual,
        Like,
        NotLike

    }

    public enum OrderType
    {
        Ascending,
        Descending
    }

    [System.CLSCompliant(true)]
    public enum TextBoxType
    {
        /// <summary>
        /// Values are distinct powers of two, so they can be OR-ed and tested bitwise; for example
        /// IntegerTextBox | FloatTextBox is 10.
        /// </summary>
        TextBox = 1,
        IntegerTextBox = 2,
        PositiveIntegerTextBox = 4,
        FloatTextBox = 8,
        PositiveFloatTextBox = 16
    }

    public enum VisualizationType
    {
        /// <summary>
        /// Numbering starts at 1, so default(VisualizationType), which is 0, matches no named
        /// member.
        /// </summary>
        Stringa = 1,
        Data = 2,
        Tempo = 3,
        Intero = 4,
        Decimale = 5,
        Associazione = 6,
        Nascosto = 7,
        Immagine = 8,
        Flag = 9,
        MultiLine = 10
    }
}
