''' <summary>
''' Holds one client record as a flat set of public string fields: contact details, pins, codes and
''' serial number. There is no behaviour or validation, so any field may be Nothing.
''' </summary>
Public Class ClientDetails
    Public Client As String
    Public Email As String
    Public Phone As String
    Public Fax As String
    Public OEMPrivacyKey As String
    Public KillPwd As String
    Public PowerOnPin As String
    Public ServiceEntryPin As String
    Public SerialNumber As String
    Public HoppingCode As String
    Public ScramblerCode As String
    Public int1 As String
    Public int2 As String
    Public oem1 As String
    Public oem2 As String

End Class
