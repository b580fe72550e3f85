' Dialog for renaming one scan table label, checking the new text against the other labels in its
' parent collection. Load caps the text box with ConstSCANLABEL_LENGTH and shows the current
' label. OK trims the input and runs three checks in order (not blank, no longer than
' ConstLABEL_LENGTH, not equal to any sibling's label), stopping with a message box at the first
' failure and leaving the dialog open. Only when all pass is the label written, the parent updated
' and WindowCloseState set to OkPressed before closing; Cancel writes nothing and sets
' CancelPressed.
Imports SharedConstants.Constants

Namespace Gui.FormsNative
Public Class ScanTableLabelEdit

    ' ---------------------------------------------------------------------------------------------
    ' PRIVATE MEMBERS
    '----------------------------------------------------------------------------------------
    ' The ScanTableLabel to add to the collection
    Private m_ScanTableLabel As BLL.ScanTableLabel.ScanTableLabelInfo
    ' How the window was closed
    Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed
    '--------------------------------------------------------------------------------------------
    ' CONSTRUCTOR
    '--------------------------------------------------------------------------------------------
    ' The constructor accepts a scan table label
    Public Sub New(ByVal s As BLL.ScanTableLabel.ScanTableLabelInfo)
        m_ScanTableLabel = s
        InitializeComponent()
    End Sub
    Private Sub ScanTableLabelEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' MaxLength limits what can be typed; OnOkPress separately checks the trimmed text against
        ' ConstLABEL_LENGTH.
        txtLabel.MaxLength = ConstSCANLABEL_LENGTH
        txtLabel.Text = m_ScanTableLabel.ScanTableLabel.ToString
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
        ' Trimming first means text of only spaces fails the blank check, and a padded label is
        ' compared and stored without its spaces.
        Dim Label As String = txtLabel.Text.Trim

        If Label = String.Empty Then
            Dim msg As String = "Label cannot be blank. Please try again."
            Dim Title As String = "Label Cannot be Empty"
            System.Windows.Forms.MessageBox.Show(Me, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Check label limit
        If Label.Length > ConstLABEL_LENGTH Then
            ' The message gives the limit and the current length, with the advice on a second line
            ' after the CR LF pair.
            Dim msg As String = String.Format("Label cannot be above {0} characters. Current length is {1}.{2}Please reduce label size. ", ConstLABEL_LENGTH, Label.Length, Chr(13) + Chr(10))
            Dim Title As String = "Label Too Long"
            System.Windows.Forms.MessageBox.Show(Me, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '
        ' Must be unique
        Dim i As Integer
        ' The loop bound comes from the parent cast to ScanTableLabelInfoCollection, while items
        ' are read through Parent directly.
        For i = 0 To CType(m_ScanTableLabel.Parent, BLL.ScanTableLabel.ScanTableLabelInfoCollection).Count - 1
            ' The edited label is skipped by reference identity, so keeping its current name is
            ' not a duplicate; e.g. renaming "A" to "A" passes, but renaming it to "B" when a
            ' sibling already holds "B" shows the duplicate message.
            If Me.m_ScanTableLabel Is m_ScanTableLabel.Parent.Item(i) Then
                Continue For
            ElseIf Label = Me.m_ScanTableLabel.Parent(i).ScanTableLabel Then
                Dim msg As String = String.Format("No duplicate labels are allowed.", ConstLABEL_LENGTH, Label.Length, Chr(13) + Chr(10))
                Dim Title As String = "Label Duplicate"
                System.Windows.Forms.MessageBox.Show(Me, msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Next
        ' Assigned only after every check passes, so a rejected entry leaves the object unchanged.
        m_ScanTableLabel.ScanTableLabel = Label
        m_ScanTableLabel.Parent.Update()
        Me.m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
        Me.Close()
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
        Me.Close()
        Me.m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
    End Sub

#End Region
End Class
End Namespace
