' Dialog that takes a low and a high frequency in kilohertz, converts both to hertz, and adds them
' as a new exclusion zone entry for one transceiver. The load handler sets limits on both inputs.
' On OK, the pair is checked against the collection passed to the constructor, and only then is
' the entry created and Parent.Update called. WindowCloseState tells the caller whether OK or
' Cancel closed the form.
Imports BLL

Namespace Gui.FormsNative

    Public Class ExclusionZoneAdd

        ''' <summary>
        ''' Collection supplied by the caller; the new entry is checked against it and created from
        ''' it.
        ''' </summary>
        Private m_ExclusionZoneCollection As ExclusionZoneEntry.ExclusionZoneEntryInfoCollection
        ''' <summary>
        ''' Set only by a successful OK and Nothing until then, so callers should check
        ''' WindowCloseState before reading it.
        ''' </summary>
        Public zone As ExclusionZoneEntry.ExclusionZoneEntryInfo
        ''' <summary>
        ''' The constructor always replaces this default; the value is written to the new entry's
        ''' TransceiverID.
        ''' </summary>
        Private m_TransceiverID As Integer = -1
        ''' <summary>
        ''' Stays NotClosed if the form is closed by any means other than the OK or Cancel buttons.
        ''' </summary>
        Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed

        Public Sub New(ByVal ExclusionZoneCollection As ExclusionZoneEntry.ExclusionZoneEntryInfoCollection, ByVal TransceiverID As Integer)
            MyBase.New()

            m_ExclusionZoneCollection = ExclusionZoneCollection
            Me.m_TransceiverID = TransceiverID
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        Private Sub ExclusionZoneAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Both inputs share limits derived from 1,600,000 Hz and 30,000,000 Hz through
            ' HertzToKiloHertz, so the user works in kilohertz while the entry stores hertz.
            txtLow.Minimum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(1600000L)
            txtLow.Maximum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(30000000L)
            txtLow.DecimalPlaces = 3   '<---- you can have additional.  adjust as needed.
            txtHigh.Minimum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(1600000L)
            txtHigh.Maximum = ExclusionZoneEntry.ExclusionZoneEntryInfo.HertzToKiloHertz(30000000L)
            txtHigh.DecimalPlaces = 3   '<---- you can have additional.  adjust as needed.
        End Sub

        Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
            Get
                Return m_WindowCloseState
            End Get
        End Property

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            AddNewExclusionZoneEntry()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
            Me.Close()
        End Sub

        Private Sub AddNewExclusionZoneEntry()
            Dim tempHigh As Integer
            Dim tempLow As Integer

            Try
                ' If a conversion throws, the method returns without a message and the form stays
                ' open.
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

            ' The collection decides whether the pair is acceptable; the form only acts on the
            ' Boolean result.
            canThisExclusionZoneExist = m_ExclusionZoneCollection.IsValidZoneEntry(tempLow, tempHigh)

            If canThisExclusionZoneExist Then
                ' Create comes from the collection, and all fields are filled before Parent.Update
                ' is called.
                zone = m_ExclusionZoneCollection.Create
                zone.TransceiverID = m_TransceiverID
                zone.Low = tempLow
                zone.High = tempHigh
                zone.Parent.Update()
                Me.Close()
                m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
            Else
                ' The form stays open, so the user can correct the values and press OK again.
                MessageBox.Show("Not valid. Please try again", "Invalid Entry", _
                                       MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Sub


    End Class

End Namespace
