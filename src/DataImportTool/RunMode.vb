''' <summary>
''' What the tool does, chosen by its command-line switches. Main keeps the value 0 when no switch
''' matches, so TestConnection, the first member, is what runs then.
''' </summary>
Public Enum RunMode
    TestConnection
    CreateDatabase
    CreateTable
    DropTable
    RenameTable
    ListTables
    ExportTable
    ImportTable
End Enum
