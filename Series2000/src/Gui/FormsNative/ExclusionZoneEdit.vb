' Dialog that edits the low and high frequency of an existing exclusion zone entry. On load, it
' sets limits on the inputs and shows the entry's hertz values in kilohertz. On OK, it converts
' the text back to hertz and asks the entry's Parent whether the new pair is acceptable. Only if
' it is does it write the values into the same entry and call Parent.Update. WindowCloseState
' tells the caller which button closed the form.
Imports BLL

Namespace Gui.FormsNative

    Public Class ExclusionZoneEdit

        ''' <summary>
        ''' The object whose Low and High are overwritten when OK succeeds.
        ''' </summary>
        Public m_ZoneEntry As ExclusionZoneEntry.ExclusionZoneEntryInfo
        Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed

        Public Sub New(ByVal ZoneEntry As ExclusionZoneEntry.ExclusionZoneEntryInfo)
            MyBase.New()

            m_ZoneEntry = ZoneEntry
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        Private Sub ExclusionZoneEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            txtLow.Minimum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(1600000L)
            txtLow.Maximum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(30000000L)
            txtLow.DecimalPlaces = 3   '<---- you can have additional.  adjust as needed.

            txtHigh.Minimum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(1600000L)
            txtHigh.Maximum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(30000000L)
            txtHigh.DecimalPlaces = 3   '<---- you can have additional.  adjust as needed.

            ' The stored hertz values are shown in kilohertz; KiloHertzToHertz reverses this
            ' conversion on OK.
            txtLow.Text = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(m_ZoneEntry.Low)

            txtHigh.Text = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(m_ZoneEntry.High)


        End Sub

        Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
            Get
                Return m_WindowCloseState
            End Get
        End Property

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            CommitModifiedExclusionZone()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
            Me.Close()
        End Sub

        Private Sub CommitModifiedExclusionZone()
            Dim tempHigh As Integer = 0
            Dim tempLow As Integer = 0

            ' If either conversion throws, nothing is changed and the dialog stays open with no
            ' message.
            Try
                tempLow = ExclusionZoneEntry.ExclusionZoneEntryInfo.KiloHertzToHertz(txtLow.Text.Trim())
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                tempHigh = ExclusionZoneEntry.ExclusionZoneEntryInfo.KiloHertzToHertz(txtHigh.Text.Trim())
            Catch ex As Exception
                Exit Sub
            End Try

            Dim canThisExclusionZoneExist As Boolean = False

            ' Unlike the add dialog, this passes the entry being edited as a third argument to the
            ' validity check.
            canThisExclusionZoneExist = m_ZoneEntry.Parent.IsValidZoneEntry(tempLow, tempHigh, m_ZoneEntry)

            If canThisExclusionZoneExist Then
                ' Low and High are written only after the check passes, so a rejected pair leaves
                ' the entry as it was.
                m_ZoneEntry.Low = tempLow
                m_ZoneEntry.High = tempHigh
                m_ZoneEntry.Parent.Update()

                Me.Close()

                m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
            Else
                ' The dialog stays open for another attempt, and the entry keeps its previous
                ' values.
                MessageBox.Show("Not valid. Please try again", "Invalid Entry", _
                                      MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Sub

    End Class

End Namespace
