Option Explicit On
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Partial Module AccessDatabaseTool
    ''' <summary>
    ''' The one connection shared by every helper below. OpenConnection replaces it and
    ''' CloseConnection closes it. Each helper first checks GetConnectionState() = 1 and otherwise
    ''' does nothing or returns -1.
    ''' </summary>
    Dim connection As OleDbConnection
    ''' <summary>
    ''' Runs one database operation chosen by the command line and writes its numeric result code to
    ''' the console. An argument is either a key with a value or a bare flag. Arguments are read in
    ''' order, so when several set the mode or the same value, the last one wins.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.High
        Dim args As String() = Environment.GetCommandLineArgs
        ' The mode holds the enum's zero value until some argument sets it, and the Select below
        ' then runs whichever case matches.
        Dim mode As RunMode = Nothing
        Dim databasePath As String = Nothing
        Dim databasePassword As String = Nothing
        Dim tableName As String = Nothing
        Dim importFile As String = Nothing
        Dim argumentValue As String = Nothing
        Dim columnNames As List(Of String) = New List(Of String)
        Dim columnTypes As List(Of String) = New List(Of String)
        ' args(0) is the program's own path, so a count of 1 means no arguments were given. In
        ' that case the program's information is printed and the program ends after a key press.
        If args.Count = 1 Then
            Console.WriteLine(My.Application.Info.CompanyName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(0) & My.Application.Info.Title & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(10) & My.Application.Info.Version.ToString() & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(18) & My.Application.Info.Copyright)
            Console.ReadKey()
            End
        End If
        Dim argument As String = Nothing
        ' The loop starts at 1 to skip the program path in args(0).
        For I As Integer = 1 To args.Count - 1
            argument = args(I)
            If argument.Contains(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(26)) Then
                ' The value is everything after the first "=", because the split is limited to two
                ' parts; a password or path that itself holds "=" keeps it. The key at the next
                ' line is the text before the first "=".
                argumentValue = argument.Split(New Char() {"="c}, 2)(1)
                Select Case argument.Split(New Char() {"="c})(0)
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(32)
                        databasePath = argumentValue
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(40)
                        databasePassword = argumentValue
                    ' This key sets the database path like the key above, but it also selects
                    ' CreateDatabase.
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(52)
                        databasePath = argumentValue
                        mode = RunMode.CreateDatabase
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(72)
                        ' The table name is the text before the first ";". If the second check
                        ' also passes, the rest is a comma-separated list of "name|type" pairs.
                        ' For example, "People;Name|TEXT,Age|INTEGER" gives the table People, the
                        ' names [Name, Age] and the types [TEXT, INTEGER]. The mode is set only
                        ' when the first check passes.
                        If argumentValue.Contains(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(98)) Then
                            tableName = argumentValue.Split(New Char() {";"c})(0)
                            If argumentValue.Contains(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(104)) Then
                                Dim columnDefinitions As String = argumentValue.Split(New Char() {";"c})(1)
                                Dim definitions As String() = columnDefinitions.Split(New Char() {","c})
                                For Each definition As String In definitions
                                    columnNames.Add(definition.Split(New Char() {"|"c})(0))
                                    ' Each definition must hold a "|", or index (1) does not
                                    ' exist. Repeating this argument appends to the same two lists
                                    ' rather than replacing them.
                                    columnTypes.Add(definition.Split(New Char() {"|"c})(1))
                                Next
                            End If
                            mode = RunMode.CreateTable
                        End If
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(110)
                        tableName = argumentValue
                        mode = RunMode.DropTable
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(136)
                        ' For a rename the value carries both names as "old|new", split apart when
                        ' the mode runs.
                        tableName = argumentValue
                        mode = RunMode.RenameTable
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(162)
                        tableName = argumentValue
                        mode = RunMode.ExportTable
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(190)
                        tableName = argumentValue
                        mode = RunMode.ImportTable
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(224)
                        ' The import file is only recorded here; the import itself needs the mode
                        ' set by a separate argument.
                        importFile = argumentValue
                End Select
            Else
                ' Bare flags are compared as whole arguments.
                Select Case argument
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(236)
                        mode = RunMode.ListTables
                    Case StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(264)
                        mode = RunMode.TestConnection
                End Select
            End If
        Next
        ' Each case opens the connection itself and closes it afterward. Apart from
        ' TestConnection, the result of OpenConnection is not printed; a failed open shows up as
        ' -1 from the helper, which finds no open connection.
        Select Case mode
            Case RunMode.TestConnection
                ' The printed code is 1 when the connection opened, 0 when the database file does
                ' not exist, 2 when it did not reach the open state, and -1 after an error.
                Console.WriteLine(OpenConnection(databasePath, databasePassword))
                CloseConnection()
            Case RunMode.CreateDatabase
                ' No connection is opened here, because CreateDatabase works on a file that must
                ' not exist yet.
                Console.WriteLine(CreateDatabase(databasePath, databasePassword))
            Case RunMode.CreateTable
                OpenConnection(databasePath, databasePassword)
                Console.WriteLine(CreateTable(tableName, columnNames, columnTypes))
                CloseConnection()
            Case RunMode.DropTable
                OpenConnection(databasePath, databasePassword)
                Console.WriteLine(DropTable(tableName))
                CloseConnection()
            Case RunMode.RenameTable
                OpenConnection(databasePath, databasePassword)
                ' "Old|New" splits into tableNames(0) = "Old" and tableNames(1) = "New". A value
                ' without "|" has no second part.
                Dim tableNames As String() = tableName.Split(New Char() {"|"c})
                Console.WriteLine(RenameTable(tableNames(0), tableNames(1)))
                CloseConnection()
            Case RunMode.ListTables
                OpenConnection(databasePath, databasePassword)
                Dim tableList As String = ""
                ' Names are joined with a looked-up separator, and any trailing "|" characters are
                ' then trimmed. A database with no tables prints an empty line.
                For Each listedTable In GetTableNames()
                    tableList &= listedTable & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(290)
                Next
                Console.WriteLine(tableList.TrimEnd(New Char() {"|"c}))
                CloseConnection()
            Case RunMode.ExportTable
                ' The folder under the program directory is created when it is missing, so that
                ' File.Create below has somewhere to write.
                If Not My.Computer.FileSystem.DirectoryExists(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(296)) Then
                    My.Computer.FileSystem.CreateDirectory(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(312))
                End If
                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(326)) Then
                    My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(360), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                End If
                ' The export runs only when this file is absent, which it is once the deletion
                ' just above has succeeded.
                If Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(394)) Then
                    OpenConnection(databasePath, databasePassword)
                    Dim tableData As DataTable = GetTable(tableName)
                    ' GetTable returns a table without columns when the table is unknown or
                    ' reading fails. In that case nothing is written and nothing is printed.
                    If tableData.Columns.Count > 0 Then
                        Dim exportStream As Stream = File.Create(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(428))
                        Dim serializer As BinaryFormatter = New BinaryFormatter
                        ' The whole DataTable, with its rows and their states, is written in
                        ' binary form. The import reads it back through ExportedTableBinder.
                        serializer.Serialize(exportStream, tableData)
                        exportStream.Close()
                        ' The printed path tells the caller where the export was written.
                        Console.WriteLine(My.Application.Info.DirectoryPath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(462))
                    End If
                    CloseConnection()
                End If
            Case RunMode.ImportTable
                ' When the import file does not exist, nothing is opened and nothing is printed.
                If My.Computer.FileSystem.FileExists(importFile) Then
                    OpenConnection(databasePath, databasePassword)
                    Dim importStream As Stream = File.OpenRead(importFile)
                    Dim serializer As BinaryFormatter = New BinaryFormatter
                    ' The binder limits what Deserialize may create to the types listed in
                    ' ExportedTableBinder. Any other type throws.
                    serializer.Binder = New ExportedTableBinder
                    Dim result As Int32 = UpdateTable(CType(serializer.Deserialize(importStream), DataTable), tableName)
                    Console.WriteLine(result)
                    ' The stream is closed before the file may be deleted at the end of this case.
                    importStream.Close()
                    CloseConnection()
                    ' The file is removed only when UpdateTable returned 1 (changes saved) or 2
                    ' (nothing to save). On 0 or -1 it stays in place, so the same import can be
                    ' run again.
                    If result > 0 Then
                        My.Computer.FileSystem.DeleteFile(importFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns 1 when the connection is open, 2 when Open returned but the state is not Open, 0
    ''' when the file does not exist, and -1 after an exception. Any earlier connection is closed
    ''' first so it is not left open when the field is replaced.
    ''' </summary>
    Private Function OpenConnection(ByVal databasePath As String, ByVal password As String) As Int32
        Try
            If My.Computer.FileSystem.FileExists(databasePath) Then
                CloseConnection()
                ' The connection string is built from looked-up parts with the path and the
                ' password placed between them.
                connection = New OleDbConnection(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(496) & databasePath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(590) & password)
                connection.Open()
                If connection.State = ConnectionState.Open Then
                    Return 1
                Else
                    Return 2
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            ' Errors are shown in a dialog even though the program writes its results to the
            ' console.
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(652) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(714), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Only an open connection is closed and disposed; the field keeps its reference afterward. The
    ''' result is 1 when there is no connection or it is closed, 0 when it is in any other state
    ''' (for example broken), and -1 on an exception.
    ''' </summary>
    Private Function CloseConnection() As Int32
        Try
            If Not connection Is Nothing AndAlso connection.State = ConnectionState.Open Then
                connection.Close()
                connection.Dispose()
            End If
            If Not connection Is Nothing Then
                If connection.State = ConnectionState.Closed Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return 1
            End If
        Catch ex As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(728) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(790), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Maps the connection state to the codes the helpers test: 0 for none or closed, 1 for open, 2
    ''' for broken, 3 for connecting, 4 for executing and 5 for fetching. ConnectionState is a flags
    ''' enum, so a combined value matches no case and leaves 0. Only 1 lets the helpers proceed.
    ''' </summary>
    Private Function GetConnectionState() As Int32
        Try
            Dim state As Int16 = Nothing
            If Not connection Is Nothing Then
                Select Case connection.State
                    Case ConnectionState.Broken
                        state = 2
                    Case ConnectionState.Closed
                        state = 0
                    Case ConnectionState.Connecting
                        state = 3
                    Case ConnectionState.Executing
                        state = 4
                    Case ConnectionState.Fetching
                        state = 5
                    Case ConnectionState.Open
                        state = 1
                End Select
            Else
                state = 0
            End If
            Return state
        Catch ex As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(804) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(880), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns 0 without touching anything when the file already exists, 1 after creating it, and
    ''' -1 on an exception. The catalog is created as a COM object from the CLSID, so no type
    ''' library has to be registered at build time.
    ''' </summary>
    Private Function CreateDatabase(ByVal databasePath As String, ByVal password As String) As Int32
        Try
            If Not My.Computer.FileSystem.FileExists(databasePath) Then
                Dim ClsId As Guid = New Guid(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(894))
                Dim cat As ADOX.Catalog = Activator.CreateInstance(Type.GetTypeFromCLSID(ClsId))
                cat.Create(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(970) & databasePath & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1064) & password)
                ' A method named by a looked-up string is called late-bound on the catalog's
                ' active connection, so that call is resolved only at run time.
                CallByName(cat.ActiveConnection, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1126), CallType.Method)
                cat = Nothing
                Return 1
            Else
                Return 0
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1140) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1204), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns the first column of every row of the query. The list is empty when the connection is
    ''' not open, and it holds the rows read so far when an error stops the reading.
    ''' </summary>
    Private Function GetFirstColumnValues(ByVal query As String) As List(Of Object)
        Dim results As New List(Of Object)
        Try
            If GetConnectionState() = 1 Then
                Using cmd As New OleDbCommand(query, connection)
                    Dim reader As OleDbDataReader
                    reader = cmd.ExecuteReader
                    While reader.Read
                        results.Add(reader.GetValue(0))
                    End While
                    reader.Close()
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1218) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1274), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return results
    End Function
    Private Function GetTableNames() As List(Of String)
        Dim names As New List(Of String)
        Try
            If GetConnectionState() = 1 Then
                ' The fourth restriction of the OLE DB tables schema is the table type, which
                ' filters the rows to the looked-up type. Column 2 of each row is the table name.
                For Each rw As DataRow In connection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1288)}).Rows
                    names.Add(rw.ItemArray(2).ToString())
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1302) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1374), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return names
    End Function
    ''' <summary>
    ''' Returns 1 after creating the table, 0 when a table of that name exists already, and -1 when
    ''' not connected or on an exception. The existence check uses List.Contains, which compares
    ''' names exactly, case included. The columns and types lists are read by the same index, so
    ''' types needs at least as many entries as columns.
    ''' </summary>
    Private Function CreateTable(ByVal tableName As String, ByVal columns As List(Of String), ByVal types As List(Of String)) As Int32
        Try
            If GetConnectionState() = 1 Then
                If Not GetTableNames().Contains(tableName) Then
                    Dim definitionBuilder As New System.Text.StringBuilder
                    For I As Integer = 0 To columns.Count - 1
                        definitionBuilder.Append(columns(I) & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1388) & types(I) & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1394))
                    Next

                    ' VB compares a string with Nothing as with the empty string, so this test
                    ' separates a built column list from an empty one. The command in the Else
                    ' branch is used when no columns were given.
                    If definitionBuilder.ToString <> Nothing Then
                        ' Trailing spaces are removed first and trailing commas second. The other
                        ' order would leave a comma hidden behind a space.
                        Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1402) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1432) & definitionBuilder.ToString.TrimEnd(" ").TrimEnd(",") & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1486), connection)
                            ' ExecuteReader also runs statements that return no rows; closing its
                            ' reader ends the command.
                            cmd.ExecuteReader().Close()
                        End Using
                    Else
                        Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1494) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1524), connection)
                            cmd.ExecuteReader().Close()
                        End Using
                    End If
                    definitionBuilder.Clear()
                    definitionBuilder = Nothing
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1578) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1628), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 after dropping the table, 0 when no such table exists, and -1 when not connected
    ''' or on an exception.
    ''' </summary>
    Private Function DropTable(ByVal tableName As String) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1642) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1668), connection)
                        cmd.ExecuteReader().Close()
                    End Using
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1674) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1724), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns 0 when the source table is missing, 2 when the new name is taken, 1 after both
    ''' commands have run, and -1 otherwise. The two commands run in order, so an exception in the
    ''' second still returns -1 after the first has taken effect.
    ''' </summary>
    Private Function RenameTable(ByVal tableName As String, ByVal newTableName As String) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    If Not GetTableNames().Contains(newTableName) Then
                        Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1738) & newTableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1770) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1786), connection)
                            cmd.ExecuteReader().Close()
                        End Using
                        Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1792) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1818), connection)
                            cmd.ExecuteReader().Close()
                        End Using
                        Return 1
                    Else
                        Return 2
                    End If
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1824) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1874), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns the first value of the query's first row as an Integer. It returns 0 when the query
    ''' yields no row, -2 when the table is missing, and -1 when not connected or on an exception.
    ''' </summary>
    Private Function GetRecordCount(ByVal tableName As String) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1888) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1936), connection)
                        Dim reader As OleDbDataReader = cmd.ExecuteReader()
                        While reader.Read
                            Return CInt(reader.GetValue(0))
                        End While
                        reader.Close()
                    End Using
                    Return 0
                Else
                    Return -2
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(1942) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2034), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' The id is placed ahead of the values in the command, and values keep the order of the list.
    ''' String values are wrapped in looked-up text. Any other value is turned into text by VB's
    ''' &amp; operator, so a Nothing value contributes only the separator that follows it.
    ''' </summary>
    Private Function InsertRecord(ByVal tableName As String, ByVal id As Int32, ByVal values As List(Of Object)) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    Dim valueBuilder As New System.Text.StringBuilder
                    For Each value In values
                        If TypeOf value Is String Then
                            valueBuilder.Append(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2048) & CStr(value) & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2054))
                        Else
                            valueBuilder.Append(value & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2064))
                        End If
                    Next
                    ' Trailing spaces and then trailing commas are trimmed from the value list, as
                    ' in CreateTable.
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2072) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2100) & id & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2122) & valueBuilder.ToString.TrimEnd(" ").TrimEnd(",") & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2130), connection)
                        cmd.ExecuteReader().Close()
                    End Using
                    valueBuilder.Clear()
                    valueBuilder = Nothing
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2138) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2208) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2218), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 after the command runs, 0 when the table is missing, and -1 when not connected or
    ''' on an exception. A String value and any other value are placed with different looked-up
    ''' texts around them. The result does not show whether any row had this id.
    ''' </summary>
    Private Function UpdateField(ByVal tableName As String, ByVal id As Int32, ByVal column As String, ByVal value As Object) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    If TypeOf value Is String Then
                        Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2232) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2250) & column & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2266) & value & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2280) & id & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2310), connection)
                            cmd.ExecuteReader().Close()
                        End Using
                    Else
                        Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2316) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2334) & column & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2350) & value & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2362) & id & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2390), connection)
                            cmd.ExecuteReader().Close()
                        End Using
                    End If
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2396) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2472) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2482), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 as soon as the command runs, whether or not a row with this id existed. It returns
    ''' 0 when the table is missing and -1 when not connected or on an exception.
    ''' </summary>
    Private Function DeleteRecord(ByVal tableName As String, ByVal id As Int32) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2496) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2524) & id & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2552), connection)
                        cmd.ExecuteReader().Close()
                    End Using
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2558) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2634) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2644), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' With an id other than -1 the row is chosen by id; otherwise a non-empty columnValue is used
    ''' as the filter. Because -1 means no id, a record whose id is -1 cannot be looked up by id.
    ''' The result is the first value found, or Nothing when neither filter is given, no row
    ''' matches, the table is missing, or an error occurs.
    ''' </summary>
    Private Function GetFieldValue(ByVal tableName As String, ByVal colName As String, Optional ByVal id As Int32 = -1, Optional ByVal columnValue As String = Nothing) As Object
        Try
            If GetConnectionState() = 1 AndAlso GetTableNames().Contains(tableName) Then
                If id <> -1 Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2658) & colName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2678) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2696) & id & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2724), connection)
                        Dim reader As OleDbDataReader = cmd.ExecuteReader()
                        While reader.Read
                            Return reader.GetValue(0)
                        End While
                        reader.Close()
                    End Using
                ElseIf columnValue <> Nothing Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2730) & colName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2750) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2768) & columnValue & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2786), connection)
                        Dim reader As OleDbDataReader = cmd.ExecuteReader()
                        While reader.Read
                            Return reader.GetValue(0)
                        End While
                        reader.Close()
                    End Using
                End If
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2792) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2864), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function
    Private Function GetColumnValues(ByVal tableName As String, ByVal colName As String, ByVal filterValue As String) As List(Of Object)
        Dim results As New List(Of Object)
        Try
            If GetConnectionState() = 1 AndAlso GetTableNames().Contains(tableName) Then
                ' A Nothing or empty filter reads the column from every row; any other filter goes
                ' into the second query.
                If filterValue = Nothing Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2878) & colName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2898) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2916), connection)
                        Dim reader As OleDbDataReader = cmd.ExecuteReader()
                        While reader.Read
                            results.Add(reader.GetValue(0))
                        End While
                        reader.Close()
                    End Using
                Else
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2922) & colName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2942) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2960) & filterValue & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2978), connection)
                        Dim reader As OleDbDataReader = cmd.ExecuteReader()
                        While reader.Read
                            results.Add(reader.GetValue(0))
                        End While
                        reader.Close()
                    End Using
                End If
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(2984) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3056), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return results
    End Function
    ''' <summary>
    ''' The names come from loading the whole table through GetTable, so the cost grows with the
    ''' number of rows. The list is empty when the table is missing or not connected.
    ''' </summary>
    Private Function GetColumnNames(ByVal tableName As String) As List(Of String)
        Dim names As New List(Of String)
        Try
            If GetConnectionState() = 1 AndAlso GetTableNames().Contains(tableName) Then
                For Each column As DataColumn In GetTable(tableName).Columns
                    names.Add(column.ColumnName)
                Next
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3070) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3142), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return names
    End Function
    ''' <summary>
    ''' Returns the column count of the fully loaded table, -2 when the table is missing, and -1
    ''' when not connected or on an exception.
    ''' </summary>
    Private Function GetColumnCount(ByVal tableName As String) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    Return GetTable(tableName).Columns.Count
                Else
                    Return -2
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3156) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3254), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 after the command runs, 0 when the table is missing, and -1 when not connected or
    ''' on an exception.
    ''' </summary>
    Private Function AddColumn(ByVal tableName As String, ByVal columnName As String, ByVal columnType As String) As Int32
        Try
            If GetConnectionState() = 1 Then
                If GetTableNames().Contains(tableName) Then
                    Using cmd As New OleDbCommand(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3268) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3296) & columnName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3326) & columnType & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3334), connection)
                        cmd.ExecuteReader().Close()
                    End Using
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3340) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3410) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3420), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Fills a new DataTable with the whole table. On a missing table, no connection or any
    ''' exception, the result is the empty DataTable with no columns, which ExportTable checks for.
    ''' OleDb errors and other errors show separate messages.
    ''' </summary>
    Private Function GetTable(ByVal tableName As String) As DataTable
        Dim table As New DataTable
        Try
            If GetConnectionState() = 1 AndAlso GetTableNames().Contains(tableName) Then
                Using adapter As New OleDbDataAdapter(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3434) & tableName, connection)
                    Using builder As New OleDbCommandBuilder(adapter)
                        Using ds As New DataSet
                            adapter.Fill(table)
                        End Using
                    End Using
                End Using
            End If
        Catch ez As OleDb.OleDbException
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3466) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3556) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3566), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3580) & tableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3670) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3680), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return table
    End Function
    ''' <summary>
    ''' Only the rows that GetChanges reports are sent, so each row's state, as kept through
    ''' serialization, decides whether it is inserted, updated or deleted. The command builder
    ''' derives those commands from the select; for updates and deletes it needs a primary key or
    ''' unique column. Returns 1 after saving, 2 when there are no changes, 0 when the table is
    ''' Nothing or the target is missing, and -1 when not connected or on an exception.
    ''' </summary>
    Private Function UpdateTable(ByVal table As DataTable, ByVal tableName As String) As Int32
        Try
            If GetConnectionState() = 1 Then
                If table IsNot Nothing AndAlso GetTableNames().Contains(tableName) Then
                    Dim changes As DataTable = table.GetChanges()
                    If changes IsNot Nothing Then
                        Using adapter As New OleDbDataAdapter(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3694) & tableName, connection)
                            Using builder As New OleDbCommandBuilder(adapter)
                                adapter.Update(changes)
                                ' AcceptChanges marks every row unchanged, so passing the same
                                ' table again returns 2.
                                table.AcceptChanges()
                            End Using
                        End Using
                        Return 1
                    Else
                        Return 2
                    End If
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        Catch ez As OleDb.OleDbException
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3726) & table.TableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3784) & ez.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3794), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Catch ex As Exception
            MessageBox.Show(StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3808) & table.TableName & StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3866) & ex.Message, StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(3876), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Lets an import file hold only what the export writes: a DataTable, with the Version of its
    ''' format. Any other type stops the import.
    ''' </summary>
    Private Class ExportedTableBinder
        Inherits SerializationBinder
        ''' <summary>
        ''' Only the full type name is compared and the assembly name is ignored. Any other name
        ''' throws a SerializationException, which ends Deserialize.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each allowed As Type In {GetType(DataTable), GetType(Version)}
                If typeName = allowed.FullName Then Return allowed
            Next
            Throw New SerializationException(typeName)
        End Function
    End Class
End Module
