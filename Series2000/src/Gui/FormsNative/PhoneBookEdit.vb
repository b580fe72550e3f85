' Dialog for editing one phone book entry's label and number within the collection it belongs to.
' The constructor stores the entry and the collection, and Load copies the entry's current values
' into the two text boxes. OK runs the shared PhoneBookEntryRules checks, writes the trimmed
' values back into the entry and asks its parent to update. WindowCloseState records whether OK or
' Cancel ended the dialog, so the caller reads it after the form closes; it stays NotClosed if the
' form closes any other way.
Namespace Gui.FormsNative
Public Class PhoneBookEdit

    ' ---------------------------------------------------------------------------------------------
    ' PRIVATE MEMBERS
    '----------------------------------------------------------------------------------------
    ' The PhoneBookEntry to add to the collection
    Private m_PhoneBookEntry As BLL.PhoneBookEntry.PhoneBookEntryInfo
    ' The collection of PhoneBookEntries to enter into
    Private m_PhoneBookEntryCollection As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection
    ' How the window was closed
    Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed
    '--------------------------------------------------------------------------------------------
    ' CONSTRUCTOR
    '--------------------------------------------------------------------------------------------
    ' The constructor accepts a phone book entry
    Public Sub New(ByVal p As BLL.PhoneBookEntry.PhoneBookEntryInfo, ByVal q As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection)
        ' Both are stored before InitializeComponent, so they are ready when Load fills the text
        ' boxes.
        m_PhoneBookEntry = p
        m_PhoneBookEntryCollection = q
        InitializeComponent()
    End Sub
    Private Sub PhoneBookEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLabel.Text = m_PhoneBookEntry.Label.ToString
        txtPhoneNumber.Text = m_PhoneBookEntry.PhoneNumber.ToString
    End Sub
#Region "Public routines"
    ' --------------------------------------------------------------------
    ' Returns the way the window was closed (ie. CancelPressed, etc.)
    ' --------------------------------------------------------------------
    Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
        Get
            Return Me.m_WindowCloseState
        End Get
    End Property
#End Region
#Region "Private routines"
    ' --------------------------------------------------------------------------
    ' Checks values and closes window
    ' --------------------------------------------------------------------------
    Private Sub OnOkPress()
        ' Trimming first means whitespace-only input counts as blank in CheckValidity, and
        ' surrounding spaces never reach the entry.
        Dim l As String = txtLabel.Text.Trim
        Dim p As String = txtPhoneNumber.Text.Trim
        If PhoneBookEntryRules.CheckValidity(Me, l, p, Me.m_PhoneBookEntryCollection) = True Then
            ' Get a list of potential matches
            Dim MatchList As ArrayList = PhoneBookEntryRules.FindMatchingEntries(p, Me.m_PhoneBookEntryCollection)
            Dim PhoneBookEntry As BLL.PhoneBookEntry.PhoneBookEntryInfo
            ' A match with a different ID clashes with another entry, while a match with this
            ' entry's own ID is skipped, so saving with the number unchanged passes; e.g. editing
            ' ID 4 with 555 succeeds if only ID 4 holds 555, but fails and keeps the dialog open
            ' if ID 7 also holds 555.
            For Each PhoneBookEntry In MatchList
                If PhoneBookEntry.ID.Equals(Me.m_PhoneBookEntry.ID) = False Then
                    PhoneBookEntryRules.ShowError_MatchingEntry(Me, Me.m_PhoneBookEntryCollection)
                    Exit Sub
                End If
            Next
        Else
            Exit Sub
        End If
        ' Reached only after validation passed and no other entry shares the number; the state is
        ' set before Close so the caller finds OkPressed.
        UpdatePhoneBook(l, p)
        Me.m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
        Me.Close()
    End Sub
    ''' <summary>
    ''' Changes the entry itself, then calls Update on the entry's Parent rather than on the
    ''' collection passed to the constructor.
    ''' </summary>
    Private Sub UpdatePhoneBook(ByVal label As String, ByVal phoneNumber As String)
        m_PhoneBookEntry.Label = label
        m_PhoneBookEntry.PhoneNumber = phoneNumber
        m_PhoneBookEntry.Parent.Update()

    End Sub
    ' --------------------------------------------------------------------------
    ' Handles OK button
    ' --------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.OnOkPress()
    End Sub

    ' --------------------------------------------------------------------------
    ' Handles CANCEL button
    ' --------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written back on cancel, so edits in the text boxes are discarded.
        Me.Close()
        Me.m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
    End Sub

#End Region
End Class
End Namespace
