''' <summary>
''' Holds shared checks for ID book entries: validating a label and Selcall ID with a message box on
''' the first failure, finding entries whose Selcall ID matches a given one, and listing taken IDs
''' in an error box. The functions hold no state and can be called in any order.
''' </summary>
Public Class IDBookEntryRules

    Public Shared Function CheckValidity( _
        ByVal owner As System.Windows.Forms.IWin32Window, _
        ByVal Label As String, _
        ByVal SelcallID As String, _
        ByVal m_IdBookEntryCollection As BLL.IdBookEntry.IdBookEntryInfoCollection _
        ) As Boolean

        ' VB string comparison treats Nothing as empty, so a missing value fails here too. The
        ' checks run in order and return False at the first failure, so only one message is shown.
        If Label = String.Empty Or SelcallID = String.Empty Then
            Dim mssg As String = "Label and/or Selcall ID cannot be blank"
            Dim hdr As String = "Fields Cannot be Empty"
            MessageBox.Show(owner, mssg, hdr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Only the digits 0 to 9 are accepted, so "1.5", "-1" or "1E2" fail.
        If Not System.Text.RegularExpressions.Regex.IsMatch(SelcallID, "\A[0-9]+\z") Then
            Dim mssg As String = "Selcall ID must be numeric."
            Dim hdr As String = "Invalid Selcall ID"
            MessageBox.Show(owner, mssg, hdr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Length is checked after the digit check, so it counts digits only, leading zeros
        ' included.
        If SelcallID.Length > SharedConstants.Constants.ConstIDLIST_DIGITS Then
            Dim mssg As String = String.Format("Selcall ID cannot be greater than {0} digits. ", _
                                    SharedConstants.Constants.ConstIDLIST_DIGITS)
            Dim hdr As String = "Selcall ID Too Long"
            MessageBox.Show(owner, mssg, hdr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The message reports both the limit and the current length so the user knows how much to
        ' cut.
        If Label.Length > SharedConstants.Constants.ConstADDRESS_LABELSIZE Then
            Dim mssg As String = String.Format("Label cannot be above {0} characters. " & _
                        "Current length is {1}.{2}Please reduce label size. ", _
                SharedConstants.Constants.ConstADDRESS_LABELSIZE, Label.Length, vbNewLine)
            Dim hdr As String = "Label Too Long"
            MessageBox.Show(owner, mssg, hdr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Compares each entry's Selcall ID for exact equality with SelcallID after an
    ''' encode-then-decode round trip and returns the matching entries, or an empty list when none
    ''' match. The round-trip value does not depend on the entry.
    ''' </summary>
    Public Shared Function FindMatchingEntries( _
        ByVal SelcallID As String, _
        ByVal m_IdBookEntryCollection As BLL.IdBookEntry.IdBookEntryInfoCollection _
        ) As ArrayList

        Dim matches As New ArrayList

        For Each id As BLL.IdBookEntry.IdBookEntryInfo In m_IdBookEntryCollection
            Dim encodedID As String = BLL.IdBookEntry.IdBookEntryInfo.EncodeSelcallID(SelcallID)
            Dim decodedID As String = BLL.IdBookEntry.IdBookEntryInfo.DecodeSelcallID(encodedID)

            If id.SelcallID.Equals(decodedID) Then
                matches.Add(id)
            End If
        Next

        Return matches
    End Function
    ''' <summary>
    ''' Lists every passed entry's Selcall ID, one per tab-indented line under a header and blank
    ''' line, as the IDs that cannot be reused.
    ''' </summary>
    Public Shared Sub ShowError_MatchingEntry( _
            ByVal owner As System.Windows.Forms.IWin32Window, _
            ByVal m_IdBookEntryCollection As BLL.IdBookEntry.IdBookEntryInfoCollection _
            )

        Dim mssg As String = String.Format("Please enter a unique Selcall ID.{0}Currently unavailable:{1}{2}", vbNewLine, vbNewLine, vbNewLine)
        For Each id As BLL.IdBookEntry.IdBookEntryInfo In m_IdBookEntryCollection
            mssg &= String.Format("{0}{1}{2}", vbTab, id.SelcallID, vbNewLine)
        Next

        Dim hdr As String = "Invalid Selcall ID"
        MessageBox.Show(owner, mssg, hdr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub


End Class
