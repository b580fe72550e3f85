Imports Xunit
Imports BLL.Transceiver

' The client-list database (010_DAL, 011_BLL, 002_DatabaseCreation) on the Jet stand-in. Lists
' made, saved, read back and deleted are tested through the jobs that do so (ProgramStartTests,
' PackJobsTests, PackEditorTests, TransceiverJobsTests).
Public Class DatabaseTests

    <Fact>
    Public Sub MissingOrNonDatabaseFileFailsWithOleDbException()
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        Dim notDatabase As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(notDatabase, "this is not a database file, just some plain text to fill a page")
        For Each path As String In New String() {missing, notDatabase}
            ' As OpenDatabaseWorker opens a list, which hands the exception to its Failed.
            Dim ex As Exception = Record.Exception(Sub() Call New TransceiverInfoCollection(Conn(path)).GetAllTransceivers())
            Assert.NotNull(ex)
            Assert.Equal("System.Data.OleDb.OleDbException", ex.GetType().FullName)
        Next
        Assert.False(IO.File.Exists(missing))
    End Sub

End Class
