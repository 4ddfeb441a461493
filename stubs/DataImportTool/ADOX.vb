' STAND-IN for the ADOX COM library (Microsoft ADO Extensions), which is not on this machine.
' It holds only the members DataImportTool calls. Creating an Access database needs the Jet/ACE
' engine, which no package serves here, so Create refuses with an exception that the tool's own
' error path reports.
Namespace Global.ADOX
    Public Class Catalog
        Private _connection As Object

        Public Property ActiveConnection() As Object
            Get
                Return _connection
            End Get
            Set(ByVal value As Object)
                _connection = value
            End Set
        End Property

        Public Function Create(ByVal connectString As String) As Object
            Throw New PlatformNotSupportedException("ADOX.Catalog.Create: no Jet/ACE database engine here.")
        End Function
    End Class
End Namespace
