Module globals
    'Program options variables
    Public ProgramOptions As ProgramOptionsType

    'Application path variable - used to get application path
    Public AppPath As String

    Public Sub PrintErrors()

    End Sub

    Structure ProgramOptionsType
        ''' <summary>
        ''' Stored as a Byte, so the port number is limited to the range 0 to 255.
        ''' </summary>
        Dim CommPort As Byte         'Selected Serial Port number
        Dim Printer As String        'Selected printer
        Dim ClientDatabaseFilename As String
        Dim ClientSortMethod As Byte
        Dim ClientLinesPerPage As String
    End Structure
End Module
