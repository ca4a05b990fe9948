' Represents one saved database connection record and stores it in the conexaosql table for the
' logged-in user. An instance is filled from an SqlDataReader row through the constructor, or set
' through its properties. It is then passed to the shared methods. Each of these opens its own
' OleDb connection from CONNECTION_STRING, binds values by position to ? placeholders and ties
' every write and lookup to IdUsuarioLogado through the U_S_E_R_ column. Deletion only flags rows
' in D_E_L_E_T_, and ExisteConexao considers only rows flagged 'N'. Each shared method logs any
' exception through Logerrors and then returns False.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class ClasseEditorSQL
    Private _ID As Integer = 0
    Property ID As Integer
        Get
            Return (Me._ID)
        End Get
        Set(ByVal value As Integer)
            Me._ID = value
        End Set
    End Property
    ''' <summary>
    ''' Read from the TipoBancoDados column in SetObjectData, but written to the tipo column of
    ''' conexaosql by the shared methods.
    ''' </summary>
    Private _TipoBancoDados As String = ""
    Property TipoBanco As String
        Get
            Return (Me._TipoBancoDados)
        End Get
        Set(ByVal value As String)
            Me._TipoBancoDados = value
        End Set
    End Property
    Private _Autentica As Integer = 0
    Property Autentica As Integer
        Get
            Return (Me._Autentica)
        End Get
        Set(ByVal value As Integer)
            Me._Autentica = value
        End Set
    End Property
    Private _Servidor As String = ""
    Property Servidor As String
        Get
            Return (Me._Servidor)
        End Get
        Set(ByVal value As String)
            Me._Servidor = value
        End Set
    End Property
    Private _BancoDados As String = ""
    Property BancoDados As String
        Get
            Return (Me._BancoDados)
        End Get
        Set(ByVal value As String)
            Me._BancoDados = value
        End Set
    End Property
    Private _Usuario As String = ""
    Property Usuario As String
        Get
            Return (Me._Usuario)
        End Get
        Set(ByVal value As String)
            Me._Usuario = value
        End Set
    End Property
    Private _Senha As String = ""
    Property Senha As String
        Get
            Return (Me._Senha)
        End Get
        Set(ByVal value As String)
            Me._Senha = value
        End Set
    End Property
    Private _Porta As Integer = 0
    Property Porta As Integer
        Get
            Return (Me._Porta)
        End Get
        Set(ByVal value As Integer)
            Me._Porta = value
        End Set
    End Property
    Private _Previlegio As Integer = 0
    Property Previlegio As Integer
        Get
            Return (Me._Previlegio)
        End Get
        Set(ByVal value As Integer)
            Me._Previlegio = value
        End Set
    End Property
    ''' <summary>
    ''' Copies one reader row into the fields in declaration order. A missing column, or
    ''' Convert.ToInt32 on empty or non-numeric text (such as a DBNull turned into text by
    ''' ToString), throws. The empty Catch then stops the copy, so fields before the failing column
    ''' are set and the later ones keep their defaults of 0 or empty string.
    ''' </summary>
    Private Sub SetObjectData(ByVal theObjReader As SqlDataReader)
        Try
            ' ID is converted directly rather than through ToString, so a DBNull here throws
            ' InvalidCastException and leaves every field at its default.
            _ID = Convert.ToInt32(theObjReader.Item("ID"))
            _TipoBancoDados = theObjReader.Item("TipoBancoDados").ToString()
            _Autentica = Convert.ToInt32(theObjReader.Item("Autentica").ToString)
            _Servidor = theObjReader.Item("Servidor").ToString()
            _BancoDados = theObjReader.Item("BancoDados").ToString()
            _Usuario = theObjReader.Item("Usuario").ToString
            _Senha = theObjReader.Item("Senha").ToString
            _Porta = Convert.ToInt32(theObjReader.Item("Porta").ToString)
            _Previlegio = Convert.ToInt32(theObjReader.Item("Previlegio").ToString)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The reader must already be on a row through Read. The constructor does not advance it, and
    ''' if the first Item access fails, all fields stay at their defaults.
    ''' </summary>
    Public Sub New(ByVal theObjReader As SqlDataReader)
        SetObjectData(theObjReader)
    End Sub

    Public Shared Function InserirConexao(ByVal Tabela As ClasseEditorSQL) As Boolean
        ' The function name holds the return value. It stays False unless ExecuteNonQuery
        ' completes without an exception.
        InserirConexao = False
        Try

            Using dbConnection As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim dbCommander As OleDbCommand
            dbCommander = New OleDbCommand
            dbCommander.Connection = dbConnection
            dbCommander.CommandType = CommandType.Text
            dbConnection.Open()

            ' ID is not part of the insert. OleDb binds parameters by position and ignores their
            ' names, so the nine AddWithValue calls below must stay in the column order given
            ' here.
            Dim strCommand As String = "INSERT INTO conexaosql (tipo,autenticacao,servidor,bancodados,usuario,senha,porta,previlegio,U_S_E_R_) VALUES (
            ?
            , ?
            ,?
            ,?
            ,?
            ,?
            , ?
            , ?
            ,?)"

            dbCommander.CommandText = strCommand
            ' If(x, "") sends an empty string instead of Nothing for an unset text property. The
            ' same substitution is used for IdUsuarioLogado.
            dbCommander.Parameters.AddWithValue("?", If(Tabela.TipoBanco, ""))
            dbCommander.Parameters.AddWithValue("?", Tabela.Autentica)
            dbCommander.Parameters.AddWithValue("?", If(Tabela.Servidor, ""))
            dbCommander.Parameters.AddWithValue("?", If(Tabela.BancoDados, ""))
            dbCommander.Parameters.AddWithValue("?", If(Tabela.Usuario, ""))
            dbCommander.Parameters.AddWithValue("?", If(Tabela.Senha, ""))
            dbCommander.Parameters.AddWithValue("?", Tabela.Porta)
            dbCommander.Parameters.AddWithValue("?", Tabela.Previlegio)
            dbCommander.Parameters.AddWithValue("?", If(IdUsuarioLogado, ""))
            dbCommander.ExecuteNonQuery()
            dbCommander = Nothing
            InserirConexao = True
            End Using
        Catch ex As Exception
            Logerrors(ex)


        End Try
    End Function
    ''' <summary>
    ''' Flags the row with this ID and the current user as deleted by setting D_E_L_E_T_ to 'S'. The
    ''' affected-row count is not checked, so True only means the statement ran. For example, an ID
    ''' that belongs to another user changes nothing and still returns True.
    ''' </summary>
    Public Shared Function ExcluirConexao(ByVal Tabela As ClasseEditorSQL) As Boolean
        ExcluirConexao = False
        Try

            Using dbConnection As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim dbCommander As OleDbCommand
            dbCommander = New OleDbCommand
            dbCommander.Connection = dbConnection
            dbCommander.CommandType = CommandType.Text
            dbConnection.Open()

            Dim strCommand As String = "UPDATE conexaosql SET D_E_L_E_T_='S' WHERE U_S_E_R_ = ? AND id = ?"
            dbCommander.CommandText = strCommand
            ' Values follow the WHERE placeholders in order: the user first, then the id.
            dbCommander.Parameters.AddWithValue("?", If(IdUsuarioLogado, ""))
            dbCommander.Parameters.AddWithValue("?", Tabela.ID)
            dbCommander.ExecuteNonQuery()
            dbCommander = Nothing
            ExcluirConexao = True
            End Using
        Catch ex As Exception
            Logerrors(ex)


        End Try
    End Function
    ''' <summary>
    ''' Matches on id and the current user in U_S_E_R_.
    ''' </summary>
    Public Shared Function AlterarConexao(ByVal Tabela As ClasseEditorSQL) As Boolean
        AlterarConexao = False
        Try

            Using dbConnection As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim dbCommander As OleDbCommand
            dbCommander = New OleDbCommand
            dbCommander.Connection = dbConnection
            dbCommander.CommandType = CommandType.Text
            dbConnection.Open()

            ' Along with rewriting every field, the statement sets D_E_L_E_T_ back to 'N', so
            ' updating a row flagged 'S' makes it live again. As in ExcluirConexao, True does not
            ' prove that a row matched.
            Dim strCommand As String = "UPDATE conexaosql SET 
            tipo = ?, 
            servidor = ?, 
            autenticacao = ?, 
            previlegio = ?, 
            usuario = ?, 
            senha = ?, 
            bancodados = ?, 
            porta = ?, 
            U_S_E_R_ = ? , 
            D_E_L_E_T_='N' 
            WHERE id = ? AND U_S_E_R_ = ?"
            dbCommander.CommandText = strCommand
            ' The SET order here (tipo, servidor, autenticacao, previlegio, usuario, senha,
            ' bancodados, porta) differs from the insert. These eleven values therefore follow
            ' this statement's placeholders, ending with the user for SET, then the id and the
            ' user for WHERE.
            dbCommander.Parameters.AddWithValue("?", If(Tabela.TipoBanco, ""))
            dbCommander.Parameters.AddWithValue("?", If(Tabela.Servidor, ""))
            dbCommander.Parameters.AddWithValue("?", Tabela.Autentica)
            dbCommander.Parameters.AddWithValue("?", Tabela.Previlegio)
            dbCommander.Parameters.AddWithValue("?", If(Tabela.Usuario, ""))
            dbCommander.Parameters.AddWithValue("?", If(Tabela.Senha, ""))
            dbCommander.Parameters.AddWithValue("?", If(Tabela.BancoDados, ""))
            dbCommander.Parameters.AddWithValue("?", Tabela.Porta)
            dbCommander.Parameters.AddWithValue("?", If(IdUsuarioLogado, ""))
            dbCommander.Parameters.AddWithValue("?", Tabela.ID)
            dbCommander.Parameters.AddWithValue("?", If(IdUsuarioLogado, ""))
            dbCommander.ExecuteNonQuery()
            dbCommander = Nothing
            AlterarConexao = True
            End Using
        Catch ex As Exception
            Logerrors(ex)


        End Try
    End Function

    ''' <summary>
    ''' Returns True when another live row of the current user has the same type, server,
    ''' authentication, database, user, password, port and privilege. The id &lt;&gt; ? condition
    ''' leaves out the record itself: editing record 7 whose only match is row 7 gives False, while
    ''' an instance with ID 0 is compared against every row whose id is not 0.
    ''' </summary>
    Public Shared Function ExisteConexao(ByVal Tabela As ClasseEditorSQL) As Boolean
        ExisteConexao = False
        Try
            Using dbConnection As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim dbCommander As OleDbCommand
            dbCommander = New OleDbCommand
            dbCommander.Connection = dbConnection
            dbCommander.CommandType = CommandType.Text
            dbConnection.Open()
            Dim strCommand As String = ""
            strCommand = "Select * FROM conexaosql 
            WHERE D_E_L_E_T_='N' 
            AND U_S_E_R_    = ? 
            AND tipo        = ? 
            AND servidor    = ? 
            AND autenticacao= ? 
            AND bancodados  = ? 
            AND usuario     = ? 
            AND senha       = ? 
            AND porta       = ?
            AND previlegio  = ?
            AND id <> ?"

            Dim dbcommand As New OleDbCommand(strCommand, dbConnection)
            dbcommand.Parameters.AddWithValue("?", If(IdUsuarioLogado, ""))
            dbcommand.Parameters.AddWithValue("?", If(Tabela.TipoBanco, ""))
            dbcommand.Parameters.AddWithValue("?", If(Tabela.Servidor, ""))
            dbcommand.Parameters.AddWithValue("?", Tabela.Autentica)
            dbcommand.Parameters.AddWithValue("?", If(Tabela.BancoDados, ""))
            dbcommand.Parameters.AddWithValue("?", If(Tabela.Usuario, ""))
            dbcommand.Parameters.AddWithValue("?", If(Tabela.Senha, ""))
            dbcommand.Parameters.AddWithValue("?", Tabela.Porta)
            dbcommand.Parameters.AddWithValue("?", Tabela.Previlegio)
            ' Values follow the WHERE placeholders in order, with the user first and the id last.
            dbcommand.Parameters.AddWithValue("?", Tabela.ID)

            Dim dbReader As OleDbDataReader

            dbReader = dbcommand.ExecuteReader()
            Using dbReader
            ' Read() reads the record
            While dbReader.Read()
                ' Any returned row sets the result. The loop keeps reading to the end, but the
                ' value can only change from False to True.
                ExisteConexao = True
            End While
            dbReader.Close()
            End Using
            End Using
        Catch ex As Exception
            ' A failed open or query is logged and the result stays False, so callers see the same
            ' value as when no duplicate exists.
            Logerrors(ex)
        End Try

    End Function

End Class
