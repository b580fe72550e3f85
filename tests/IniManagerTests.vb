Imports Xunit

Public Class IniManagerTests
    <Fact>
    Public Sub Placeholder()
        Dim path As String = IO.Path.GetTempFileName()
        Dim ini As New Tools.IniManager(path)
    End Sub
End Class
