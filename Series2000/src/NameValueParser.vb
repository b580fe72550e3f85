'This class is used to manipulate the usrprog memory card file for cc22x radios.
'The usrprog file is an ASCII text file which has program settings in the following format:
'<name1>:<value1>,<name2>:<value2>,<name3>:<value3>
'The class is initialized with a mapping between logical names and name used in
'the naming value pair collection in the usrprog card
Public Class NameValueParser

    'key is a logical name, value is the name used in the usrprog file
    Private m_friendlyNameToParseName As System.Collections.Specialized.StringDictionary

    'key is logical name used to access value parsed from usrprog file, value is the data returned by the usrprog file
    Private m_friendlyNameToValue As System.Collections.Specialized.StringDictionary

    Private m_nameValueDelimiter As String
    Private m_fieldDelimiter As String

    ''' <summary>
    ''' Every logical name starts out mapped to an empty string, so GetValue returns "" for it until
    ''' Parse runs. Keys of a StringDictionary are case-insensitive.
    ''' </summary>
    Public Sub New(ByVal friendlyNameToParseName As System.Collections.Specialized.StringDictionary, ByVal nameValueDelimiter As String, ByVal fieldDelimiter As String)
        m_friendlyNameToParseName = friendlyNameToParseName
        m_nameValueDelimiter = nameValueDelimiter
        m_fieldDelimiter = fieldDelimiter
        m_friendlyNameToValue = New System.Collections.Specialized.StringDictionary
        Dim entry As System.Collections.DictionaryEntry
        For Each entry In m_friendlyNameToParseName
            m_friendlyNameToValue.Add(entry.Key, "")
        Next
        'now have a mapping between name used in usrprog and the data collected from the usrprog
        'retrieve it by name
    End Sub

    ''' <summary>
    ''' A name that was not in the constructor mapping returns Nothing rather than "".
    ''' </summary>
    Public Function GetValue(ByVal name As String) As String
        Return m_friendlyNameToValue.Item(name)
    End Function

    Public Sub Parse(ByVal str As String)
        Dim entry As System.Collections.DictionaryEntry
        For Each entry In m_friendlyNameToParseName

            'given one mapping, retrieve the data field
            '<logical name>=<parse name> '<data field delimiter>
            ' Searching with a leading field delimiter matches only whole names at the start of a field.
            Dim nFound As Integer = InStr(m_fieldDelimiter & str, m_fieldDelimiter & entry.Value & m_nameValueDelimiter, CompareMethod.Text)
            If nFound < 1 Then
                m_friendlyNameToValue.Item(entry.Key) = ""
                Continue For
            End If
            Dim nTemp As Integer = nFound + Len(entry.Value) + Len(m_nameValueDelimiter)
            ' Example with str "A:1,B:2", parse name "B", ":" and ",": "B:" is found at 5, so
            ' nTemp = 5 + 1 + 1 = 7. No "," follows, so nField = 8 and Mid(str, 7, 1) gives "2".
            Dim nField As Integer = InStr(nTemp, str, m_fieldDelimiter, CompareMethod.Text)
            ' The last field has no trailing delimiter, so the end of the string closes it.
            If nField < 1 Then nField = Len(str) + 1
            Dim sField As String = Mid(str, nTemp, nField - nTemp)
            m_friendlyNameToValue.Item(entry.Key) = sField
        Next
    End Sub
End Class
