' Provides per-language UI text and the program's SQL Server CE storage. int_pW_LanguageText loads
' an XML text table next to the executable and falls back to English. int_pW_DatabaseHandling
' opens dbCheckIt.sdf or, on first run, creates it with five tables and a config row. It then
' reopens the connection whenever it closes while swDBEventEnabled is set. Its money helpers
' convert between the local decimal separator in intDecimal and the '.' stored in the database.
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlTypes
Imports System.Data.SqlServerCe
Namespace Global
''' <summary>
''' Diese Klasse stellt die Sprachausgabe zur Verfügung
''' </summary>
Public Class int_pW_LanguageText
    ''' <summary>
    ''' Holds the loaded XML; getMessage reads only the first row of its first table, one column per
    ''' text ID.
    ''' </summary>
    Private dsetData As DataSet
    Private strFileName As String
    ''' <summary>
    ''' Two-letter language code from the current culture name, for example "de-DE" gives "de",
    ''' upper-cased to DE in the file name.
    ''' </summary>
    Private LanguageID As String = System.Globalization.CultureInfo.CurrentCulture.ToString.Substring(0, 2)
    ''' <summary>
    ''' Set only when neither the localized nor the English file could be read; getMessage then
    ''' returns the language error marker for every ID.
    ''' </summary>
    Private boolError As Boolean

    Public Sub New(ByVal ProductName As String)
        ' For ProductName "CheckIt" and culture "de-DE" this is the file CheckIt.DE.xml in the
        ' application directory.
        strFileName = AppPath() & "\" & ProductName & "." & LanguageID.ToUpper & ".xml"
        dsetData = New DataSet(ProductName)
        Try
            dsetData.ReadXml(strFileName)
        Catch exData As Exception
            Try
                dsetData.ReadXml(AppPath() & "\" & ProductName & ".EN.xml")
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                boolError = True
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Reads column TextID of the first row as text and turns each NEWLINE token into CR LF; an
    ''' unknown column or a table without rows ends in the "***ERR POS***" marker.
    ''' </summary>
    Public Function getMessage(ByVal TextID As String) As String
        If boolError Then
            Return "***ERR LANG***"
        Else
            Dim table1 As DataTable = dsetData.Tables(0)
            Dim Text As String
            Try
                Text = CType(table1.Rows(0)(TextID), String)
                Text = Text.Replace("NEWLINE", ControlChars.CrLf)
                Return Text
            Catch ex As Exception
                Return "***ERR POS***"
            End Try
        End If
    End Function

    ''' <summary>
    ''' Converts the executing assembly's CodeBase URI to a local path and returns its directory.
    ''' </summary>
    Private Shared Function AppPath() As String
        'Dieser Part liefert den Pfad, von dem die ausführende Datei gestartet wurde zurück.

        Return System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName().CodeBase).LocalPath)
    End Function

End Class
End Namespace


Public Class int_pW_DatabaseHandling
    Public WithEvents conDatabase As SqlCeConnection

    ''' <summary>
    ''' Keeps the connection open while swDBEventEnabled is set: a broken connection is closed and
    ''' reopened, a closed one is reopened, so even connectDataBase(False) is undone at once.
    ''' </summary>
    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As StateChangeEventArgs)
        If swDBEventEnabled Then
            If conDatabase.State = ConnectionState.Broken Then
                conDatabase.Close()
                ' Close raises this event again, which has opened it already.
                If conDatabase.State = ConnectionState.Closed Then conDatabase.Open()


            ElseIf conDatabase.State = ConnectionState.Closed Then
                conDatabase.Open()

            End If
        End If
    End Sub

    Public Sub New()

        ' createDatabase closes its own connection when done, so the new database is opened again
        ' here; if creation fails no connection is attempted.
        If existsDataBase() Then
            connectDataBase(True)
        Else
            If createDatabase() Then
                connectDataBase(True)
            End If
        End If
        ' The handler is attached only after connectDataBase, because that method replaces
        ' conDatabase with a new connection object; without a database there is none.
        If conDatabase IsNot Nothing Then InitHandler()
    End Sub
    Private Sub InitHandler()
        AddHandler conDatabase.StateChange, AddressOf OnStatusChanged
    End Sub


    Private Function existsDataBase() As Boolean
        ' Dieser Vorgang überprüft, ob eine Datenbank existiert, d.h. wurde das Programm bereits ausgeführt bzw. das erste Mal gestartet

        Return System.IO.File.Exists(AppPath() & "\" & "dbCheckIt.sdf")


    End Function

    ''' <summary>
    ''' Declared without a type, so it returns an Object holding the string form of a new GUID.
    ''' </summary>
    ReadOnly Property NewGUID()

        Get
            Return OpenNETCF.GuidEx.NewGuid.ToString
        End Get

    End Property

    ''' <summary>
    ''' Creates the file, opens conDatabase, builds the tables, seeds tblConfigs through FillData,
    ''' closes the connection and sets swFirstRun. On a SqlCeException the message is shown and the
    ''' file deleted, so existsDataBase fails at the next start and creation is tried again.
    ''' </summary>
    Private Function createDatabase() As Boolean
        'Anlegen einer neuen Datenbank

        modMain.int_pW_LanguageText = New int_pW_LanguageText("CheckIt")
        Try


            Dim sdfDB1 As New System.Data.SqlServerCe.SqlCeEngine("Data Source = " & AppPath() & "\dbCheckIt.sdf; password = <DB_PASSWORD>")

            sdfDB1.CreateDatabase()
            sdfDB1.Dispose()


            'Create Table   
            Dim SqlCeCmd As SqlCeCommand
            Dim strConnectionString As String = "Data Source = " & AppPath() & "\dbCheckIt.sdf; password = <DB_PASSWORD>"
            conDatabase = New SqlCeConnection
            conDatabase.ConnectionString = strConnectionString
            conDatabase.Open()

            ' fldOID holds the linked Pocket Outlook task id, 0 when none; cls_Tasks matches rows
            ' on it and writes priority, dates, fldBilled and the note from the task.
            Dim strSQLCommand As String = "CREATE TABLE tblListContent ("
            strSQLCommand &= "fldListName nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldCat nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldItem nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldBilled bit DEFAULT 0, "
            strSQLCommand &= "fldInsert datetime DEFAULT GetDate(), "
            strSQLCommand &= "fldEnds datetime, "
            strSQLCommand &= "fldFinish datetime, "
            strSQLCommand &= "fldOID int DEFAULT 0, "
            strSQLCommand &= "fldPriority int DEFAULT 1, "
            strSQLCommand &= "fldNote ntext)"
            SqlCeCmd = New SqlCeCommand(strSQLCommand, conDatabase)
            SqlCeCmd.CommandType = CommandType.Text
            SqlCeCmd.ExecuteNonQuery()

            strSQLCommand = "CREATE TABLE tblLists ("
            strSQLCommand &= "fldListName nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldCat nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldInsert datetime DEFAULT GetDate(), "
            strSQLCommand &= "fldEnds datetime, "
            strSQLCommand &= "fldPriority int DEFAULT 1, "
            strSQLCommand &= "fldNote ntext)"
            SqlCeCmd.CommandText = strSQLCommand
            SqlCeCmd.ExecuteNonQuery()


            strSQLCommand = "CREATE TABLE tblCategory ("
            strSQLCommand &= "fldCatName nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldDefault bit DEFAULT 0, "
            strSQLCommand &= "fldPriority int DEFAULT 1, "
            strSQLCommand &= "fldInsert datetime DEFAULT GetDate(), "
            strSQLCommand &= "fldNote ntext)"
            SqlCeCmd.CommandText = strSQLCommand
            SqlCeCmd.ExecuteNonQuery()

            strSQLCommand = "CREATE TABLE tblExchange ("
            strSQLCommand &= "fldCatName nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldListName nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldItem nvarchar(50) NOT NULL, "
            strSQLCommand &= "fldStarts datetime DEFAULT '', "
            strSQLCommand &= "fldEnds datetime DEFAULT '', "
            strSQLCommand &= "fldChecked bit DEFAULT 0, "
            strSQLCommand &= "fldPriority int DEFAULT 1, "
            strSQLCommand &= "fldMakeTask bit DEFAULT 0, "
            strSQLCommand &= "fldNote ntext)"
            SqlCeCmd = New SqlCeCommand(strSQLCommand, conDatabase)
            SqlCeCmd.CommandType = CommandType.Text
            SqlCeCmd.ExecuteNonQuery()

            strSQLCommand = ""
            strSQLCommand &= "CREATE TABLE tblConfigs ("
            strSQLCommand &= "fldID int, "
            strSQLCommand &= "fldVersion ntext, "
            strSQLCommand &= "fldAutoTask bit DEFAULT 0, "
            strSQLCommand &= "fldDelItemByTask bit DEFAULT 1, "
            strSQLCommand &= "fldAdd1 ntext DEFAULT '', fldAdd2 ntext DEFAULT '', fldAdd3 ntext DEFAULT '', "
            strSQLCommand &= "fldLastCatID nvarchar(50), "
            strSQLCommand &= "fldTimeStamp datetime DEFAULT GetDate())"
            SqlCeCmd.CommandText = strSQLCommand
            SqlCeCmd.ExecuteNonQuery()


            'Primäre Daten eintragen
            FillData()

            conDatabase.Close()
            SqlCeCmd.Dispose()

            swFirstRun = True

            Return True
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message)
            If conDatabase IsNot Nothing Then conDatabase.Close()
            System.IO.File.Delete(AppPath() & "\dbCheckIt.sdf")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' True replaces conDatabase with a new, opened connection and returns True, or False on a
    ''' SqlCeException; False closes the current connection, ignores any error, and returns the
    ''' default False since no value is set.
    ''' </summary>
    Private Function connectDataBase(ByVal boolStatus As Boolean) As Boolean 'Datenbankverbindung starten oder beenden

        If boolStatus Then
            Try
                Dim strConnectionString As String = "Data Source = " & AppPath() & "\dbCheckIt.sdf; password = <DB_PASSWORD>"
                conDatabase = New SqlCeConnection
                conDatabase.ConnectionString = strConnectionString
                conDatabase.Open()
                Return True
            Catch ex As SqlCeException
                Return False
            End Try
        ElseIf boolStatus = False Then
            Try
                conDatabase.Close()
            Catch ex As Exception
            End Try

        End If
    End Function

    ''' <summary>
    ''' Inserts the initial config row with the GetVersion() text, fldAdd1 '1' and fldAdd2 '0';
    ''' other columns take their defaults, e.g. fldAutoTask 0 and fldDelItemByTask 1.
    ''' </summary>
    Sub FillData()
        Dim myComm As New SqlCeCommand
        myComm.Connection = conDatabase
        Dim strSQLCommand As String
        strSQLCommand = "INSERT INTO tblConfigs (fldID, fldVersion, fldAdd1, fldAdd2) VALUES (0, '"
        strSQLCommand = strSQLCommand & GetVersion() & "', '1', '0')"
        myComm.CommandText = strSQLCommand
        myComm.ExecuteNonQuery()

        myComm.Dispose()

    End Sub

    ''' <summary>
    ''' Normalizes a number for storage: formats it as General Number, then swaps the local
    ''' separator for '.', e.g. "12,5" with intDecimal "," becomes "12.5".
    ''' </summary>
    Public Function MakeDBMoney(ByVal Value As String) As String
        Dim Val As String = Format(Value, "General Number")

        Val = Val.Replace(intDecimal, ".")
        MakeDBMoney = Val

    End Function

    ''' <summary>
    ''' Reverse of MakeDBMoney: restores the local separator, treats an empty value as 0, optionally
    ''' rounds to two decimals, then formats as currency, as a two-decimal money amount, or as a
    ''' general number.
    ''' </summary>
    Public Function GetLocalMoney(ByVal Value As String, ByVal Rounded As Boolean, ByVal money As Boolean, ByVal IncludeCurrencySymbol As Boolean) As String
        Value = Value.Replace(".", intDecimal)
        If Value = "" Then
            Value = "0"
        End If

        If Rounded Then
            Value = Decimal.Round(Decimal.Parse(Value), 2)
        End If

        If IncludeCurrencySymbol Then

            Value = Format(Value, "Currency")
        Else
            If money Then
                Try
                    ' More than two fraction digits are shortened by General Number, which drops
                    ' trailing zeros; "3,500" becomes "3,5", and the single digit left is padded
                    ' to "3,50" by Fixed.
                    If Value.Split(intDecimal)(1).Length > 2 Then
                        Value = Format(Value, "General Number")
                        If Value.Split(intDecimal)(1).Length < 2 Then 'ungerade Anzahl der Nachkommastellen
                            Value = Format(Value, "Fixed")
                        End If
                    Else
                        Value = Format(Value, "Fixed")
                    End If

                Catch ex As Exception
                    ' A value without separator makes Split(...)(1) throw, so a whole number lands
                    ' here and gets the Fixed format.
                    Value = Format(Value, "Fixed")
                End Try

            Else
                Value = Format(Value, "General Number")
            End If

        End If
        Return (Value)
    End Function
End Class
