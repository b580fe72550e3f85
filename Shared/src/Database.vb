Namespace DatabaseConfig

    ''' <summary>
    ''' Builds the connection string every part uses to reach a client database file (an Access
    ''' file, opened through the Jet 4.0 OLE DB provider).
    ''' </summary>
    Public Module Database

        ''' <summary>
        ''' Returns the Jet OLE DB connection string for the database file at path.
        ''' </summary>
        Public Function ConstructConnectionString(ByVal path As String) As String
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & ";"
        End Function

    End Module

End Namespace
