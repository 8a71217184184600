' Stand-in for System.Data.SqlServerCe (SQL Server Compact): the few classes the program uses, handing the work to
' SQLite through Mono.Data.Sqlite. "Data Source = <folder>\dbCheckIt.sdf; password = ..." names an SQLite file (path made
' native, password ignored). GetDate() is an SQLite function giving local now. In CREATE TABLE, "DEFAULT GetDate()" becomes
' "DEFAULT (GetDate())" and nvarchar/ntext columns get a collation ignoring case, as there. Values come back typed by the
' declared column type; a datetime holding '' reads as 1900-01-01.
' BeginTransaction runs BEGIN (SAVEPOINT when one is already open), so every command on the connection runs inside it.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    ''' <summary>
    ''' Carries only a message and the inner SQLite exception. The SqlCeException of SQL Server
    ''' Compact also reports an Errors collection and a NativeError code, which this stub does not
    ''' have.
    ''' </summary>
    Public Class SqlCeException
        Inherits System.Data.Common.DbException
        Friend Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    <SqliteFunction(Name:="GetDate", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class GetDateFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateTime.Now
        End Function
    End Class

    ' SQL Server Compact compares text ignoring case (not accents); text columns get this collation.
    <SqliteFunction(Name:="CE", FuncType:=FunctionType.Collation)>
    Friend Class CeCollation
        Inherits SqliteFunction
        Public Overrides Function Compare(ByVal a As String, ByVal b As String) As Integer
            Return String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    Public Class SqlCeEngine
        Implements IDisposable
        Private ReadOnly file As String
        Public Sub New(ByVal connectionString As String)
            file = SqlCeConnection.FileOf(connectionString)
        End Sub
        Public Sub CreateDatabase()
            If IO.File.Exists(file) Then Throw New SqlCeException("The database file already exists. [ " & file & " ]")
            SqliteConnection.CreateFile(file)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeConnection
        Friend Inner As SqliteConnection
        Friend ReadOnly Trans As New List(Of SqlCeTransaction) ' open transactions, outermost first
        Public Property ConnectionString As String
        Public Event StateChange As StateChangeEventHandler

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(GetDateFunction))
            SqliteFunction.RegisterFunction(GetType(CeCollation))
        End Sub

        ' The file named by "Data Source" with the native separator; the other keys (password) are dropped.
        Friend Shared Function FileOf(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return kv(1).Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            Throw New SqlCeException("No Data Source in the connection string.")
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                If Inner Is Nothing Then Return ConnectionState.Closed
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Dim file As String = FileOf(ConnectionString)
            If Not IO.File.Exists(file) Then Throw New SqlCeException("The database file cannot be found. [ " & file & " ]")
            If Inner Is Nothing Then Inner = New SqliteConnection("Data Source=" & file)
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            End Try
            RaiseEvent StateChange(Me, New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Sub Close()
            If State = ConnectionState.Closed Then Return
            Trans.Clear() ' closing rolls back whatever is still open
            Inner.Close()
            RaiseEvent StateChange(Me, New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Public Function BeginTransaction() As SqlCeTransaction
            Dim t As New SqlCeTransaction(Me)
            Exec(If(Trans.Count = 0, "BEGIN", "SAVEPOINT t" & Trans.Count))
            Trans.Add(t)
            Return t
        End Function

        Friend Sub Exec(ByVal sql As String)
            Using c As SqliteCommand = Inner.CreateCommand()
                c.CommandText = sql
                Try
                    c.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New SqlCeException(ex.Message, ex)
                End Try
            End Using
        End Sub
    End Class

    Public Class SqlCeTransaction
        Implements IDisposable
        Private ReadOnly con As SqlCeConnection
        Friend Sub New(ByVal con As SqlCeConnection)
            Me.con = con
        End Sub

        ' Ends this transaction and any opened inside it.
        Private Sub Finish(ByVal commit As Boolean)
            Dim i As Integer = con.Trans.IndexOf(Me)
            If i < 0 Then Throw New InvalidOperationException("This transaction has already been committed or rolled back.")
            If i = 0 Then
                con.Exec(If(commit, "COMMIT", "ROLLBACK"))
            Else
                If Not commit Then con.Exec("ROLLBACK TO t" & i)
                con.Exec("RELEASE t" & i)
            End If
            con.Trans.RemoveRange(i, con.Trans.Count - i)
        End Sub

        Public Sub Commit()
            Finish(True)
        End Sub
        Public Sub Rollback()
            Finish(False)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            If con.Trans.Contains(Me) Then Finish(False)
        End Sub
    End Class

    Public Class SqlCeParameter
        Public Property ParameterName As String
        Public Property Value As Object
        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits List(Of SqlCeParameter)
        Public Shadows Function Add(ByVal p As SqlCeParameter) As SqlCeParameter
            MyBase.Add(p)
            Return p
        End Function
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(name, value))
        End Function
    End Class

    Public Class SqlCeCommand
        Implements IDisposable
        Public Property Connection As SqlCeConnection
        Public Property Transaction As SqlCeTransaction ' kept only: every command already runs in the connection's open transaction
        Public Property CommandText As String
        ''' <summary>
        ''' Kept as set but never read: Make always sends CommandText as SQL, whereas SQL Server
        ''' Compact with CommandType.TableDirect takes CommandText as a table name to open.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        Public Sub New()
        End Sub
        Public Sub New(ByVal text As String, ByVal con As SqlCeConnection)
            CommandText = text
            Connection = con
        End Sub

        ' The SQLite command for the current text and parameters.
        Friend Function Make() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The connection is not open.")
            End If
            Dim c As SqliteCommand = Connection.Inner.CreateCommand()
            c.CommandText = CommandText
            If CommandText.TrimStart().StartsWith("CREATE TABLE", StringComparison.OrdinalIgnoreCase) Then
                c.CommandText = Regex.Replace(Regex.Replace(CommandText, "DEFAULT\s+GetDate\(\)", "DEFAULT (GetDate())", RegexOptions.IgnoreCase),
                                              "(nvarchar\(\d+\)|ntext)", "$1 COLLATE CE", RegexOptions.IgnoreCase)
            End If
            For Each p As SqlCeParameter In Parameters
                c.Parameters.AddWithValue(p.ParameterName, p.Value)
            Next
            Return c
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using c As SqliteCommand = Make()
                Try
                    Return c.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New SqlCeException(ex.Message, ex)
                End Try
            End Using
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Dim c As SqliteCommand = Make()
            Try
                Return New SqlCeDataReader(c, c.ExecuteReader())
            Catch ex As SqliteException
                c.Dispose()
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function

        ' First column of the first row, or Nothing when there is no row.
        Public Function ExecuteScalar() As Object
            Using r As SqlCeDataReader = ExecuteReader()
                If r.Read() Then Return r(0)
                Return Nothing
            End Using
        End Function

        ''' <summary>
        ''' Empty, because each execution builds and disposes its own SQLite command in Make's
        ''' callers, so a SqlCeCommand holds nothing to release.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataReader
        Implements IDisposable
        Private ReadOnly cmd As SqliteCommand
        Private ReadOnly rd As SqliteDataReader
        Friend Sub New(ByVal cmd As SqliteCommand, ByVal rd As SqliteDataReader)
            Me.cmd = cmd
            Me.rd = rd
        End Sub

        Public Function Read() As Boolean
            Try
                Return rd.Read()
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Item(rd.GetOrdinal(name))
            End Get
        End Property

        ' A datetime column holding '' reads as 1 January 1900, as SQL Server Compact stores ''.
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Try
                    Return rd.GetValue(i)
                Catch ex As FormatException When rd.GetString(i) = ""
                    Return New DateTime(1900, 1, 1)
                End Try
            End Get
        End Property

        Public Sub Close()
            rd.Close()
            cmd.Dispose()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Private ReadOnly cmd As SqlCeCommand
        Public Sub New(ByVal cmd As SqlCeCommand)
            Me.cmd = cmd
        End Sub
        Public Function Fill(ByVal ds As DataSet, ByVal table As String) As Integer
            Using c As SqliteCommand = cmd.Make(), a As New SqliteDataAdapter(c)
                Return a.Fill(ds, table)
            End Using
        End Function
    End Class

End Namespace
