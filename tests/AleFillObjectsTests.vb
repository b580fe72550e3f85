Imports Xunit
Imports ALEFillObjects

' 004's byte records as the pack transfer reads (populateWithData) and writes (extractData) them.
Public Class AleFillObjectsTests

    <Fact>
    Public Sub AddressTableRoundTrip()
        ' Every settable field is given a value that is not the default, so the round trip below
        ' shows that extractData writes each field and the byte constructor reads it back.
        Dim table As New AddressTable()
        table.Index = 5
        table.AddressAlias = "FIELDBASE"
        table.Address = "DEF"
        table.Type = AddressTable.e_Type.Other
        table.TuneTime = 1234
        table.WaitForReplyTime = 20000
        table.PresetMap = 3
        ' Only slots 0 and 19 are filled; slot 1 is left empty to show that an unset slot reads
        ' back as 0.
        table(0) = 2
        table(19) = 15

        Dim bytes() As Byte = table.extractData()
        ' The record has a fixed length of 57 bytes, whatever text the alias and address hold.
        Assert.Equal(57, bytes.Length)
        Dim back As New AddressTable(bytes)
        Assert.Equal(5, back.Index)
        Assert.Equal("FIELDBASE", back.AddressAlias)
        Assert.Equal("DEF", back.Address)
        Assert.Equal(AddressTable.e_Type.Other, back.Type)
        Assert.Equal(1234, back.TuneTime)
        Assert.Equal(20000, back.WaitForReplyTime)
        Assert.Equal(3, back.PresetMap)
        Assert.Equal(2, back(0))
        Assert.Equal(0, back(1))
        Assert.Equal(15, back(19))
    End Sub

    <Fact>
    Public Sub PresetMapRoundTrip()
        ' Only entries 0 and 99 are set; an unset entry between them must read back False.
        Dim map As New PresetMap()
        map.Index = 4
        map.PresetMapAlias = "DEFAULT"
        map(0) = True
        map(99) = True

        Dim bytes() As Byte = map.extractData()
        ' The map record is 16 bytes longer than ConstPRESET_NUMBER.
        Assert.Equal(16 + SharedConstants.Constants.ConstPRESET_NUMBER, bytes.Length)
        Dim back As New PresetMap(bytes)
        Assert.Equal(4, back.Index)
        Assert.Equal("DEFAULT", back.PresetMapAlias)
        Assert.True(back(0))
        Assert.False(back(1))
        Assert.True(back(99))
    End Sub

    <Fact>
    Public Sub BytesOutsideTheConstraintsAreRejected()
        ' A default AddressTable gives a record that parses. Each case below clones it and changes
        ' a single byte, so only that byte can cause the DataConstraintException.
        Dim good() As Byte = New AddressTable().extractData()

        Dim lowercase() As Byte = CType(good.Clone(), Byte())
        lowercase(1) = Asc("a")
        Assert.Throws(Of DataConstraintException)(Function() New AddressTable(lowercase))

        Dim noType() As Byte = CType(good.Clone(), Byte())
        noType(31) = 0
        Assert.Throws(Of DataConstraintException)(Function() New AddressTable(noType))

        Dim slot() As Byte = CType(good.Clone(), Byte())
        slot(37) = 16
        Assert.Throws(Of DataConstraintException)(Function() New AddressTable(slot))

        Dim mapBytes() As Byte = New PresetMap().extractData()
        mapBytes(0) = 100
        Assert.Throws(Of DataConstraintException)(Function() New PresetMap(mapBytes))

        ' The check also runs when the indexer is set, not only when bytes are parsed. Index 99
        ' was accepted above, so 100 is the first index refused, and the exception carries the
        ' value as text in DataValue.
        Dim ex As DataConstraintException = Assert.Throws(Of DataConstraintException)(
            Sub()
                Dim m As New PresetMap()
                m(100) = True
            End Sub)
        Assert.Equal("100", ex.DataValue)

        ' Scanning call length is 0 (automatic) to 99: the default and a read of 120 are 0.
        Dim settings As New SystemSettings()
        Dim record() As Byte = settings.extractData()
        Assert.Equal(0, record(10))
        record(10) = 120
        ' populateWithData is called on an object that already exists, so the check that turns the
        ' out-of-range 120 into 0 runs on reload as well as on construction.
        settings.populateWithData(record)
        Assert.Equal(0, settings.ScanningCallLength)
    End Sub

End Class
