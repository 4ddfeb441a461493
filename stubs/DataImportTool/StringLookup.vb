' STAND-IN, not the real StringLookup. DataImportTool hides its own strings behind
' StringLookup.vJTYPmoav1CWes3o3W.xuhSNeqXf(index); the table that held them is not part of the
' code. This replacement decodes nothing: every index gives an empty string, so the tool builds and
' starts, and its modes cannot work (see the README).
Public Class StringLookup
    Public Class vJTYPmoav1CWes3o3W
        Public Shared Function xuhSNeqXf(ByVal index As Integer) As String
            Return String.Empty
        End Function
    End Class
End Class
