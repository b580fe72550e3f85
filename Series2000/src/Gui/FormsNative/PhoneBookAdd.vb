' Dialog that adds a phone book entry for one transceiver to a collection supplied by the caller.
' OK validates the label and number, rejects a number that already matches an entry, then creates
' the entry, fills it in and calls `Update` on its parent. The caller reads `WindowCloseState` and
' `PhoneBookEntry` afterwards to learn the outcome.
Imports System.ComponentModel
Imports Series2000.Gui
Namespace Gui.FormsNative
    Public Class PhoneBookAdd

        Public Sub New(ByVal p As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection, ByVal t As Integer)
            MyBase.New()

            m_PhoneBookCollection = p
            m_TransceiverID = t

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

#Region "Interface Properties and methods"
        Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
            Get
                Return Me.m_WindowCloseState
            End Get
        End Property

        Private Sub OnOkPress()
            Dim label As String = txtLabel.Text.Trim()
            Dim number As String = txtPhoneNumber.Text.Trim()

            ' `CheckValidity` receives the form and the collection; a False result leaves the
            ' dialog open.
            If PhoneBookEntryRules.CheckValidity(Me, label, number, m_PhoneBookCollection) = True Then
                ' Duplicates are judged by number alone, so two entries may share a label.
                If PhoneBookEntryRules.FindMatchingEntries(number, m_PhoneBookCollection).Count = 0 Then
                    m_PhoneBook = m_PhoneBookCollection.Create
                    m_PhoneBook.TransceiverID = m_TransceiverID
                    m_PhoneBook.Label = label
                    m_PhoneBook.PhoneNumber = number
                    m_PhoneBook.Parent.Update()
                    ' Closes only on success; on any validation or duplicate failure the dialog
                    ' stays open for correction.
                    Me.Close()
                Else
                    PhoneBookEntryRules.ShowError_MatchingEntry(Me, m_PhoneBookCollection)
                End If
            End If
        End Sub

        Public ReadOnly Property PhoneBookEntry() As BLL.PhoneBookEntry.PhoneBookEntryInfo
            Get
                ' Stays Nothing unless OK succeeded, so callers can test it to see whether an
                ' entry was added.
                Return m_PhoneBook
            End Get
        End Property

#End Region
        Private m_PhoneBookCollection As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection
        Private m_TransceiverID As Integer
        ''' <summary>
        ''' Stays NotClosed if the form is closed any other way than the two buttons, for example
        ''' from the title bar.
        ''' </summary>
        Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed
        Private m_PhoneBook As BLL.PhoneBookEntry.PhoneBookEntryInfo = Nothing

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            OnOkPress()
            ' OkPressed is recorded only once the entry has been created.
            If m_PhoneBook IsNot Nothing Then
                m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
            End If
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Me.Close()
            m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
        End Sub

    End Class

End Namespace
