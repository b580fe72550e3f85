' Shared validation helpers for phone book entries, called by the edit dialog. CheckValidity tests
' the label and number and reports the first problem in a message box owned by the given window.
' FindMatchingEntries collects entries whose number equals a given string, and
' ShowError_MatchingEntry lists the numbers already in the collection. The caller runs
' CheckValidity first, then FindMatchingEntries, and decides which matches count as clashes.
Option Explicit On 
Option Strict On
Imports BLL.PhoneBookEntry
Imports SharedConstants.Constants

Public Class PhoneBookEntryRules

    ' --------------------------------------------------------------------------
    ' Checks the rules
    ' --------------------------------------------------------------------------
    Public Shared Function CheckValidity(ByVal owner As System.Windows.Forms.IWin32Window, ByVal Label As String, ByVal PhoneNumber As String, ByVal m_PhoneBookCollection As PhoneBookEntryInfoCollection) As Boolean
        ' At least one of the parameters is blank
        If Label = String.Empty Or PhoneNumber = String.Empty Then
            ' Checks run in a fixed order and return False at the first failure, so only one
            ' message appears; e.g. a blank number with an overlong label reports only the blank
            ' field.
            Dim msg As String = "Label or Phone Number cannot be blank"
            Dim Title As String = "Fields Cannot be Empty"
            System.Windows.Forms.MessageBox.Show(owner, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Check they're not just numbers
        If Not IsNumeric(PhoneNumber) Then
            ' IsNumeric runs before the length check, so a non-numeric number is reported as such
            ' whatever its length.
            Dim msg As String = "Phone Number must be numeric."
            Dim Title As String = "Invalid Phone Number. Must be numeric"
            System.Windows.Forms.MessageBox.Show(owner, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Check the length limit
        If PhoneNumber.Length > ConstPHONENUMBER_DIGITS Then
            ' Length counts every character of the string exactly as the caller passed it.
            Dim msg As String = String.Format("Phone Number cannot be greater than {0} digits. Current length is {1}.{2}Please reduce phone number length. ", ConstPHONENUMBER_DIGITS, PhoneNumber.Length, Chr(13) + Chr(10))
            Dim Title As String = "Phone Number Too Long"
            System.Windows.Forms.MessageBox.Show(owner, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Check label not too long
        If Label.Length > ConstADDRESS_LABELSIZE Then
            ' The label limit here is ConstADDRESS_LABELSIZE.
            Dim msg As String = String.Format("Label cannot be above {0} characters. Current length is {1}.{2}Please reduce label size. ", ConstADDRESS_LABELSIZE, Label.Length, Chr(13) + Chr(10))
            Dim Title As String = "Label Too Long"
            System.Windows.Forms.MessageBox.Show(owner, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Return False
        End If
        ' True only when all four checks pass; uniqueness is handled separately through
        ' FindMatchingEntries.
        Return True
    End Function
    ' --------------------------------------------------------------------------
    ' Finds any existing entries with the same numbers.
    ' --------------------------------------------------------------------------
    Public Shared Function FindMatchingEntries(ByVal PhoneNumber As String, ByVal m_PhoneBookEntryCollection As PhoneBookEntryInfoCollection) As ArrayList
        ' String.Equals is an exact ordinal comparison, so "0123" and "123" do not match. The list
        ' is new on each call and empty when nothing matches; it can include the entry being
        ' edited, which the caller filters out by ID.
        Dim MatchList As New ArrayList
        For Each PhoneBookEntry As PhoneBookEntryInfo In m_PhoneBookEntryCollection
            Dim numberCheck As String = CStr(PhoneNumber)
            If PhoneBookEntry.PhoneNumber.Equals(numberCheck) Then
                MatchList.Add(PhoneBookEntry)
            End If
        Next
        ' Returns the match array - empty if no match
        Return MatchList
    End Function
    ' --------------------------------------------------------------------------
    ' Shows an error when the number is not unique.
    ' --------------------------------------------------------------------------
    Public Shared Sub ShowError_MatchingEntry(ByVal owner As System.Windows.Forms.IWin32Window, ByVal m_PhoneBookEntryCollection As PhoneBookEntryInfoCollection)
        ' The header ends with a blank line, and each entry's number is then added on its own
        ' tab-indented line, in collection order.
        Dim msg As String = String.Format("Please enter a unique Phone Number.{0}Currently unavailable:{1}{2}", Chr(13) + Chr(10), Chr(13) + Chr(10), Chr(13) + Chr(10))
        For Each PhoneBookEntry As PhoneBookEntryInfo In m_PhoneBookEntryCollection
            msg = msg + String.Format("{0}{1}{2}", Chr(9), PhoneBookEntry.PhoneNumber, Chr(13) + Chr(10))
        Next
        Dim Title As String = "Invalid PhoneNumber"
        System.Windows.Forms.MessageBox.Show(owner, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
    End Sub
End Class
