' Declares the shared fields of a SQL editor form whose members are split across partial class
' files: a worker thread with a reset event, a grid flag with a row index, line colors, and the
' word lists used for completion. The keyword and snippet arrays are fixed, while the table and
' column arrays start empty, so any code reading them must handle zero entries.
Imports System.Data.SqlClient
Imports System.Threading
Imports FastColoredTextBoxNS
Imports Microsoft.VisualBasic.FileIO
Imports MySql.Data.MySqlClient
Imports Npgsql
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private trd As Thread
    Public _Evento As ManualResetEvent
    Public Grade As Boolean
    Public DGVlinha As Integer

    ' Cores que serão utilizadas...
    Dim currentLineColor As Color
    Dim changedLineColor As Color

    ''' <summary>
    ''' Uppercase and in alphabetical order; add new keywords in the same form.
    ''' </summary>
    Dim keywords As String() = {"ADD", "ALL", "ALTER", "AND", "ANY", "AS", "ASC", "AVG", "BETWEEN", "BY", "CASE", "CAST",
        "COLUMN", "CONSTRAINT", "COUNT", "CREATE", "DATABASE", "DEFAULT", "DELETE", "DESC", "DISTINCT", "DROP", "ELSE", "END",
        "EXISTS", "FOREIGN", "FROM", "FULL", "GROUP", "HAVING", "IN", "INDEX", "INNER", "INSERT", "INTO", "IS", "JOIN", "KEY",
        "LEFT", "LIKE", "LIMIT", "MAX", "MIN", "NOT", "NULL", "ON", "OR", "ORDER", "OUTER", "PRIMARY", "REFERENCES", "RIGHT",
        "SELECT", "SET", "SUM", "TABLE", "THEN", "TOP", "UNION", "UNIQUE", "UPDATE", "VALUES", "VIEW", "WHEN", "WHERE"}
    ''' <summary>
    ''' Each template contains one ^, which FastColoredTextBox snippet items use to mark where the
    ''' caret is placed.
    ''' </summary>
    Dim snippets As String() = {"SELECT * FROM ^", "SELECT ^ FROM  WHERE ", "INSERT INTO ^ () VALUES ()", "UPDATE ^ SET  WHERE ",
        "DELETE FROM ^ WHERE ", "CREATE TABLE ^ ()", "DROP TABLE ^", "ALTER TABLE ^ ADD ", "INNER JOIN ^ ON ",
        "LEFT JOIN ^ ON ", "GROUP BY ^", "ORDER BY ^", "CASE WHEN ^ THEN  ELSE  END"}
    ' Table names of the open connection, filled by the table listing.
    Dim declarationSnippets As String() = {}
    ' Columns of the last table opened in the tree, filled by PopularCamposNode*.
    Dim camposTabela As String() = {}

End Class
