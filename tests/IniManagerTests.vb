Imports System.IO
Imports Xunit

''' <summary>
''' Each test writes its own file through NewIni, and GetTempFileName makes a new, empty file for
''' it.
''' </summary>
Public Class IniManagerTests
    Private Function NewIni(text As String) As String
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllText(path, text)
        Return path
    End Function

    <Fact>
    Public Sub MissingMemberLeavesWidthUnchanged()
        Dim path As String = NewIni("[dgAddress]" & vbCrLf & "Name = 120" & vbCrLf)
        Dim ini As New Tools.IniManager(path)
        ' 75 marks the value before the calls, so an unchanged width shows that neither failed
        ' lookup wrote to it.
        Dim width As Integer = 75
        ' Returns False both for a key missing from an existing section and for a whole section
        ' that is missing.
        Assert.False(ini.GetValue("dgAddress", "Address", width))
        Assert.False(ini.GetValue("dgNetwork", "Name", width))
        Assert.Equal(75, width)
    End Sub

    <Fact>
    Public Sub WrittenValuesReadBackAfterSave()
        Dim path As String = NewIni("")
        Dim ini As New Tools.IniManager(path)
        ini.SetValue("DatagridSelfID", "Address", 90)
        ini.SetValue("DatagridChannel", "Frequency", 110)
        ini.SetValue("DatagridSelfID", "Enabled", 40)
        ' Sections that did not exist are created by SetValue; reading them through a new
        ' IniManager shows that Save put them on disk.
        ini.Save()

        Dim reread As New Tools.IniManager(path)
        Dim width As Integer = 0
        Assert.True(reread.GetValue("DatagridSelfID", "Address", width))
        Assert.Equal(90, width)
        Assert.True(reread.GetValue("DatagridSelfID", "Enabled", width))
        Assert.Equal(40, width)
        Assert.True(reread.GetValue("DatagridChannel", "Frequency", width))
        Assert.Equal(110, width)

        ' A hand-edited file whose last line has no line break: the new key gets its own line.
        ini = New Tools.IniManager(NewIni("[dgAddress]" & vbCrLf & "Name = 120"))
        ' This instance is never saved, so these reads come from the text it holds in memory.
        ini.SetValue("dgAddress", "Address", 80)
        Assert.True(ini.GetValue("dgAddress", "Name", width))
        Assert.Equal(120, width)
        Assert.True(ini.GetValue("dgAddress", "Address", width))
        Assert.Equal(80, width)
    End Sub

    <Fact>
    Public Sub UpdateReplacesTheLineAndKeepsTheRest()
        Dim path As String = NewIni("[dgAddress]" & vbCrLf & "Name = 120" & vbCrLf & "Address = 80" & vbCrLf & "[dgNetwork]" & vbCrLf & "Name = 5" & vbCrLf)
        Dim ini As New Tools.IniManager(path)
        ini.SetValue("dgAddress", "Name", 64)
        ini.Save()

        Dim text As String = File.ReadAllText(path)
        ' Splitting on "Name = 64" and subtracting one counts how often it occurs, so exactly one
        ' occurrence means the old line was replaced and not added to.
        Assert.Equal(1, text.Split(New String() {"Name = 64"}, StringSplitOptions.None).Length - 1)
        Assert.DoesNotContain("120", text)
        Dim reread As New Tools.IniManager(path)
        Dim width As Integer = 0
        Assert.True(reread.GetValue("dgAddress", "Name", width))
        Assert.Equal(64, width)
        Assert.True(reread.GetValue("dgAddress", "Address", width))
        Assert.Equal(80, width)
        ' The Name key of another section keeps its value of 5, so the update touched only the
        ' dgAddress line.
        Assert.True(reread.GetValue("dgNetwork", "Name", width))
        Assert.Equal(5, width)
    End Sub
End Class
