' Dialog that builds a new self-ID record for one transceiver and saves it only after validation
' passes. The constructor creates the record through the supplied collection and gives it default
' values. Load copies those values into the controls. The radio buttons write the selcall type
' straight into the record. OK runs ProcessFormData, which validates the input, stores the record,
' updates both parent collections and closes the form. The Closing handler undoes the record
' unless a successful save has set the close state to OkPressed.
Imports System.ComponentModel
Imports System.Resources
Imports Tools
Imports BLL.Transceiver
Imports BLL
Imports BLL.SelfId

Namespace Gui.FormsNative
    Public Class SelfIDBookAdd

        '// Declarations
        Private m_SelfIds As SelfIdInfoCollection
        Private m_TransceiverID As Integer
        ''' <summary>
        ''' The record being added, created in the constructor. It is kept by the collection only if
        ''' saved; otherwise the Closing handler undoes it.
        ''' </summary>
        Public m_SelfIdInfo As SelfIdInfo
        Private m_DataLoading As Boolean = True '// Prevents events from firing until all data is loaded.
        ''' <summary>
        ''' Stays NotClosed unless OK succeeds or Cancel is pressed, so closing from the title bar
        ''' also leads to Undo.
        ''' </summary>
        Private m_WindowCloseState As GuiEnumerations.WindowCloseState = _
            GuiEnumerations.WindowCloseState.NotClosed

        Public Sub New(ByVal SelfIds As SelfIdInfoCollection, ByVal TransceiverID As Integer)
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            m_SelfIds = SelfIds
            m_TransceiverID = TransceiverID
            ' The record comes from the collection itself, which is why an abandoned dialog must
            ' call Undo rather than just drop the reference.
            m_SelfIdInfo = m_SelfIds.Create()
            m_SelfIdInfo.TransceiverID = m_TransceiverID
            '//Start off with the lowest values
            m_SelfIdInfo.SelcallID = 0
            m_SelfIdInfo.Label = ""
            m_SelfIdInfo.SelcallType = SelcallEnum.International

        End Sub

        Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
            Get
                Return m_WindowCloseState
            End Get
        End Property

        Private Sub ChannelConfigurationAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' Shows the constructor defaults: a selcall ID of 0 and a blank label.
            txtSelcallID.Text = m_SelfIdInfo.SelcallID
            txtLabel.Text = m_SelfIdInfo.Label
            InitSelcallRadioButtons()
            m_DataLoading = False

        End Sub

        ''' <summary>
        ''' Only International and OEM1 have buttons, so any other type leaves both unchecked.
        ''' </summary>
        Private Sub InitSelcallRadioButtons()
            '/// Initialize the state of the radio buttons
            Select Case CType(m_SelfIdInfo.SelcallType, SelcallEnum)
                Case SelcallEnum.International
                    radSelcallTypeInternational.Checked = True

                Case SelcallEnum.OEM1
                    radSelcallTypeOEM1.Checked = True

            End Select
        End Sub

        ''' <summary>
        ''' Checks run in order: numeric ID, non-blank label, the record's own ID validation, then
        ''' the duplicate check. The first failure shows a message, focuses the field and returns,
        ''' leaving the form open and the close state unchanged.
        ''' </summary>
        Private Sub ProcessFormData()
            '/// Validate the data...

            Dim startTime As System.DateTime = DateTime.Now
            Dim afterCollectionTime As System.DateTime = DateTime.Now
            Dim collectionTimeSpan As TimeSpan = afterCollectionTime.Subtract(startTime)
            Dim updateTimes(8) As Boolean

            Try
                Dim st As Int64
                ' Converting the text only tests that it is numeric: empty or non-numeric text
                ' throws and lands in the catch below.
                st = System.Convert.ToInt64(txtSelcallID.Text)
                txtSelcallID.Text = txtSelcallID.Text.Trim()

                ' Left-pads with zeros until the length is 4, but a 5-character ID becomes 6
                ' characters. For example, "7" becomes "0007" and "12345" becomes "012345", while
                ' lengths of 4 or at least 6 are left unchanged.
                Do While (txtSelcallID.Text.Length <> 4) AndAlso (txtSelcallID.Text.Length < 6)
                    txtSelcallID.Text = "0" + txtSelcallID.Text
                Loop

            Catch ex As System.Exception
                MessageBox.Show("Selcall ID must be numeric.", "Invalid Selcall ID", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtSelcallID.Focus()
                Exit Sub
            End Try
            afterCollectionTime = DateTime.Now
            collectionTimeSpan = afterCollectionTime.Subtract(startTime)

            If txtLabel.Text = String.Empty Then
                MessageBox.Show(Me.Owner, "Label cannot be blank", "Field Cannot be Empty", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtLabel.Focus()
                Exit Sub
            End If


            '// Checks for existing Selcall ID.
            Try
                ' Assigning here runs the record's own validation, which may throw
                ' InvalidSelfIdException, before the duplicate check runs.
                m_SelfIdInfo.SelcallID = txtSelcallID.Text
            Catch ex As InvalidSelfIdException
                MessageBox.Show(ex.Message(), "Invalid Selcall ID", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSelcallID.Focus()
                Exit Sub
            End Try

            ' The duplicate check uses the selcall type currently held by the record, as set by
            ' the radio buttons.
            If m_SelfIds.DoesSelcallIDExist(txtSelcallID.Text, m_SelfIdInfo.SelcallType, m_SelfIdInfo) Then
                MessageBox.Show("Selcall ID already exists. Choose another Selcall ID", "Invalid Selcall ID", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSelcallID.Focus()

                Exit Sub
            End If

            m_SelfIdInfo.SelcallID = txtSelcallID.Text
            m_SelfIdInfo.Label = txtLabel.Text
            afterCollectionTime = DateTime.Now
            collectionTimeSpan = afterCollectionTime.Subtract(startTime)

            ' Saves the self-ID collection, then stamps the transceiver as modified and saves its
            ' collection too.
            m_SelfIdInfo.Parent.Update()

            ' tag the lid as modified
            m_SelfIdInfo.Transceiver.DateModified = DateTime.Now
            m_SelfIdInfo.Transceiver.Parent.Update()

            ' Must be set before Close so that the Closing handler skips Undo and keeps the saved
            ' record.
            m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
            Me.Close()
            Dim lastCollectionTime As System.DateTime = afterCollectionTime
            afterCollectionTime = DateTime.Now
            collectionTimeSpan = afterCollectionTime.Subtract(startTime)
        End Sub

        Private Sub radSelcallTypeInternational_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeInternational.CheckedChanged
            m_SelfIdInfo.SelcallType = SelcallEnum.International
        End Sub

        Private Sub radSelcallTypeOEM1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeOEM1.CheckedChanged
            m_SelfIdInfo.SelcallType = SelcallEnum.OEM1
        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ProcessFormData()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            ' Only records the state; the Closing handler then undoes the new record.
            m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
        End Sub

        ''' <summary>
        ''' Runs on every close path, so any close without a completed OK discards the new record.
        ''' </summary>
        Private Sub SelfIdConfigurationAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

            '/// Since I'm creating a new object here, I must call UNDO if they cancel.
            '///   Undo for a new object causes it to Undelete itself.
            '/// Only if the window is closed with the OK button do I process the form data.
            If m_WindowCloseState <> GuiEnumerations.WindowCloseState.OkPressed Then
                m_SelfIdInfo.Undo()
            End If

        End Sub

    End Class

End Namespace
