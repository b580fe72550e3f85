' Two dialog forms for adding and renaming channel labels in a ChannelLabelInfoCollection. Each
' one trims the typed text and rejects it, with a warning box while the form stays open, when it
' is empty, longer than ConstLABEL_LENGTH(), or equal ignoring case to another label in the
' collection. On acceptance the add form gets a new entry from the collection's Create and stamps
' it with the transceiver ID it was built with, while the edit form overwrites the label of the
' entry it was given. Both then call Update on the entry's Parent and close. Callers read
' WindowCloseState after the dialog closes, and the add form also exposes the created entry
' through ChannelLabelEntry.
Imports SharedConstants.Constants
Imports Series2000.GuiEnumerations
Imports BLL.ChannelLabel

Namespace Gui.FormsNative
    Partial Public Class ChannelLabelAdd
        ''' <summary>
        ''' The collection supplied by the caller; it is scanned for duplicates and is the source of
        ''' the new entry.
        ''' </summary>
        Private m_ChannelLabelInfoCollection As ChannelLabelInfoCollection
        ''' <summary>
        ''' The transceiver ID written onto the created entry; -1 holds only until the constructor
        ''' stores the caller's value.
        ''' </summary>
        Private m_TransceiverID As Integer = -1
        Private m_WindowCloseState As WindowCloseState = WindowCloseState.NotClosed
        ''' <summary>
        ''' Stays Nothing until OnOkPress passes every check, so btnOK_Click uses it as the signal
        ''' that an entry was created.
        ''' </summary>
        Private m_ChannelLabel As ChannelLabelInfo = Nothing

        Public Sub New(ByVal collection As ChannelLabelInfoCollection, ByVal TransceiverID As Integer)
            MyBase.New()
            m_ChannelLabelInfoCollection = collection
            m_TransceiverID = TransceiverID
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            'Add any initialization after the InitializeComponent() call
        End Sub

        Private Sub ChannelLabelAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' MaxLength limits what the user can type, but OnOkPress still checks the length
            ' because MaxLength does not restrict text assigned in code.
            Me.txtLabel.MaxLength = ConstLABEL_LENGTH()
        End Sub

        Public ReadOnly Property WindowCloseState() As WindowCloseState
            Get
                Return m_WindowCloseState
            End Get
        End Property

        Private Sub OnOkPress()
            ' Leading and trailing spaces are removed before every check, so "  CH1  " is
            ' validated and stored as "CH1", and a label made only of spaces counts as empty.
            Dim strChannelLabelText As String = Me.txtLabel.Text.Trim
            Dim strMessage As String
            Dim strTitle As String

            If strChannelLabelText = String.Empty Then
                strMessage = "Label cannot be blank. Please try again."
                strTitle = "Label Cannot be Empty"
                MessageBox.Show(Me, strMessage, strTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf strChannelLabelText.Length > ConstLABEL_LENGTH() Then
                strMessage = String.Format("Label cannot be above {0} characters. " + _
                 "Current length is {1}.{2}Please reduce label size. ", ConstLABEL_LENGTH(), strChannelLabelText.Length, vbCrLf)
                strTitle = "Label Too Long"
                MessageBox.Show(Me, strMessage, strTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim objChannelLabelInfo As ChannelLabelInfo
            ' Both sides are upper-cased, so typing "ch1" is rejected when "CH1" already exists.
            For Each objChannelLabelInfo In m_ChannelLabelInfoCollection
                If strChannelLabelText.ToUpper = objChannelLabelInfo.ChannelLabel.ToUpper Then
                    ' User has entered a duplicate entry
                    strMessage = String.Format("Cannot have duplicate Label entries. Label {0}{1}{0} already exists", _
                                        """", strChannelLabelText)
                    strTitle = "Invalid data"
                    MessageBox.Show(Me, strMessage, strTitle, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Next

            ' Reached only after all three checks pass; the entry comes from the collection's
            ' Create rather than New, and then receives the transceiver ID and the trimmed text.
            m_ChannelLabel = m_ChannelLabelInfoCollection.Create()
            m_ChannelLabel.TransceiverID = m_TransceiverID
            m_ChannelLabel.ChannelLabel = strChannelLabelText
            ' mark the Parent as dirty
            m_ChannelLabel.Parent.Update()
            Me.Close()
        End Sub


        Public ReadOnly Property ChannelLabelEntry() As ChannelLabelInfo
            Get
                Return m_ChannelLabel
            End Get
        End Property

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            OnOkPress()
            ' On any validation failure OnOkPress returns without creating an entry, so the state
            ' stays NotClosed and the form stays open for another try.
            If m_ChannelLabel IsNot Nothing Then
                m_WindowCloseState = WindowCloseState.OkPressed
            End If
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            ' No entry is created on this path, so ChannelLabelEntry stays Nothing unless an
            ' earlier OK press had already set it.
            Me.Close()
            m_WindowCloseState = WindowCloseState.CancelPressed
        End Sub

    End Class

    Partial Public Class ChannelLabelEdit
        Private m_ChannelLabelInfoCollection As ChannelLabelInfoCollection
        ''' <summary>
        ''' The entry being renamed; it is changed in place rather than replaced.
        ''' </summary>
        Private m_ChannelLabelInfo As ChannelLabelInfo
        Private m_WindowCloseState As WindowCloseState = WindowCloseState.NotClosed

        Public Sub New(ByVal collection As ChannelLabelInfoCollection, ByVal channelLabelInfo As ChannelLabelInfo)
            MyBase.New()
            m_ChannelLabelInfoCollection = collection
            m_ChannelLabelInfo = channelLabelInfo
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            'Add any initialization after the InitializeComponent() call.
        End Sub

        Private Sub ChannelLabelEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Me.txtLabel.MaxLength = ConstLABEL_LENGTH()
            ' The box is pre-filled with the current label so the user edits it instead of
            ' retyping it.
            Me.txtLabel.Text = m_ChannelLabelInfo.ChannelLabel.ToString
        End Sub

        Public ReadOnly Property WindowCloseState() As WindowCloseState
            Get
                Return m_WindowCloseState
            End Get
        End Property

        Private Sub OnOkPress()
            Dim strChannelLabelText As String = Me.txtLabel.Text.Trim
            Dim strMessage As String
            Dim strTitle As String

            If strChannelLabelText = String.Empty Then
                strMessage = "Label cannot be blank. Please try again."
                strTitle = "Label Cannot be Empty"
                MessageBox.Show(Me, strMessage, strTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf strChannelLabelText.Length > ConstLABEL_LENGTH() Then
                strMessage = String.Format("Label cannot be above {0} characters. " + _
                 "Current length is {1}.{2}Please reduce label size. ", ConstLABEL_LENGTH(), strChannelLabelText.Length, vbCrLf)
                strTitle = "Label Too Long"
                MessageBox.Show(Me, strMessage, strTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Renaming "CH1" to "ch1" passes because the entry being edited is skipped, while
            ' "ch2" fails if another entry already holds "CH2".
            Dim objChannelLabelInfo As ChannelLabelInfo
            For Each objChannelLabelInfo In m_ChannelLabelInfoCollection
                ' Every entry except the one being edited is scanned; the comparison ignores case.
                If objChannelLabelInfo IsNot m_ChannelLabelInfo AndAlso _
                   strChannelLabelText.ToUpper = objChannelLabelInfo.ChannelLabel.ToUpper Then
                    ' User has entered a duplicate entry
                    strMessage = String.Format("Cannot have duplicate Label entries. Label {0}{1}{0} already exists", _
                                        """", strChannelLabelText)
                    strTitle = "Invalid data"
                    MessageBox.Show(Me, strMessage, strTitle, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Next

            m_ChannelLabelInfo.ChannelLabel = strChannelLabelText
            ' mark the Parent as dirty
            m_ChannelLabelInfo.Parent.Update()
            ' Unlike the add form, this form sets OkPressed itself before closing, so its
            ' btnOK_Click needs no follow-up check.
            m_WindowCloseState = WindowCloseState.OkPressed
            Me.Close()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            OnOkPress()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Me.Close()
            m_WindowCloseState = WindowCloseState.CancelPressed
        End Sub

    End Class

End Namespace
